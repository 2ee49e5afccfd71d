// Stand-in for the vendor pulser library STTPulserLib2: the pulser board wrapped by EvteRen.clsWrapPulser.
// No pulser is attached here, so the board reports itself absent; only the members EvteRen calls exist.
using System;
using System.Windows.Forms;

namespace STTPulserLib2
{
    public class clsPulser
    {
        public bool Present { get; private set; }
        public string FABNum => "";
        public string FABRev => "";
        public string DeviceName => "Pulser (not present)";
        public ushort FirmwareRevision => 0;
        public bool isMyType(string boardid) => false;
        /// <summary>Looks for the pulser on the given port; none is found.</summary>
        public void Initialize(ref string port) { Present = false; }
        public void ShutDownDevice() { Present = false; }
    }

    public class clsHOption { }

    /// <summary>The pulser's diagnostics window: an empty form showing the device it was given.</summary>
    public class frmPulserDiag : Form
    {
        public event Action<string> UpdateStatus;
        private clsPulser _dev;
        public clsPulser DeviceObj
        {
            get => _dev;
            set { _dev = value; Text = value?.DeviceName ?? ""; UpdateStatus?.Invoke(value != null && value.Present ? "Pulser ready" : "Pulser not present"); }
        }
    }
}
