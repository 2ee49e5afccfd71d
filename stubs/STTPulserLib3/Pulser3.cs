// Stand-in for the vendor pulser library STTPulserLib3: the pulser board wrapped by EvteRen.clsWrapPulser3.
// No pulser is attached here, so the board reports itself absent; only the members EvteRen calls exist.
using System;
using System.Windows.Forms;

namespace STTPulserLib3
{
    /// <summary>The pulser's events as the library publishes them.</summary>
    public interface iQSTPulser3
    {
        /// <summary>Raised while the pulser waits, so the caller can pump its messages.</summary>
        event Action PulserDoEvents;
    }

    public class clsPulser3 : iQSTPulser3
    {
        public event Action PulserDoEvents;
        public bool Present { get; private set; }
        public string FABNum => "";
        public string FABRev => "";
        public string DeviceName => "Pulser (not present)";
        public bool isMyType(string boardid) => false;
        /// <summary>Looks for the pulser on the given port; none is found.</summary>
        public void Initialize(ref string port, ref short slot) { Present = false; }
        public void ShutDownDevice() { Present = false; }
    }

    public class clsHOption { }

    /// <summary>The pulser's diagnostics window: an empty form showing the device it was given.</summary>
    public class frmPulserDiag3 : Form
    {
        public event Action<string> UpdateStatus;
        private clsPulser3 _dev;
        public clsPulser3 DeviceObj
        {
            get => _dev;
            set { _dev = value; Text = value?.DeviceName ?? ""; UpdateStatus?.Invoke(value != null && value.Present ? "Pulser ready" : "Pulser not present"); }
        }
    }
}
