// Stand-in for the vendor QPX library QPXLib2: the QPX2 board wrapped by EvteRen.clsWrapQPX2.
// No QPX2 board is attached here, so the board reports itself absent; only the members EvteRen calls exist.
using System;
using System.Windows.Forms;

namespace QPXLib2
{
    public class clsQPX2
    {
        public bool Present { get; private set; }
        public string FABNum => "";
        public string FABRev => "";
        public string DeviceName => "QPX2 (not present)";
        public bool isMyType(string boardid) => false;
        /// <summary>Looks for the QPX2 board on the given port; none is found.</summary>
        public void Initialize(ref string port) { Present = false; }
        public void ShutDownDevice() { Present = false; }
    }

    public class clsHOption { }

    /// <summary>The QPX diagnostics window: an empty form showing the device it was given.</summary>
    public class frmQPX2Diag : Form
    {
        public event Action<string> UpdateStatus;
        private clsQPX2 _dev;
        public clsQPX2 DeviceObj
        {
            get => _dev;
            set { _dev = value; Text = value?.DeviceName ?? ""; UpdateStatus?.Invoke(value != null && value.Present ? "QPX2 ready" : "QPX2 not present"); }
        }
    }
}
