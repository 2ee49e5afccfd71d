// Stand-in for the vendor QPX library QPXLib: the QPX board wrapped by EvteRen.clsWrapQPX.
// No QPX board is attached here, so the board reports itself absent; only the members EvteRen calls exist.
using System;
using System.Windows.Forms;

namespace QPXLib
{
    public class clsQPX
    {
        public bool Present { get; private set; }
        public string FABNum => "";
        public string FABRev => "";
        public string DeviceName => "QPX (not present)";
        public bool isMyType(string boardid) => false;
        /// <summary>Looks for the QPX board on the given port; none is found.</summary>
        public void Initialize(ref string port) { Present = false; }
        public void ShutDownDevice() { Present = false; }
    }

    public class clsHOption { }

    /// <summary>The QPX diagnostics window: an empty form showing the device it was given.</summary>
    public class frmQPXDiag : Form
    {
        public event Action<string> UpdateStatus;
        private clsQPX _dev;
        public clsQPX DeviceObj
        {
            get => _dev;
            set { _dev = value; Text = value?.DeviceName ?? ""; UpdateStatus?.Invoke(value != null && value.Present ? "QPX ready" : "QPX not present"); }
        }
    }
}
