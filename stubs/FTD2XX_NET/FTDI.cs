// Stand-in for FTDI's D2XX .NET wrapper (FTD2XX_NET.FTDI), only the members the code calls. No FTDI device
// is attached: the device count is 0, opening finds nothing, and every call on the unopened device answers
// FT_DEVICE_NOT_OPENED with no bytes moved.
namespace FTD2XX_NET
{
    public class FTDI
    {
        public enum FT_STATUS
        {
            FT_OK = 0,
            FT_DEVICE_NOT_FOUND = 2,
            FT_DEVICE_NOT_OPENED,
        }

        public class FT_DEVICE_INFO_NODE
        {
            public uint Flags;
            public uint ID;
            public string SerialNumber = "";
            public string Description = "";
        }

        /// <summary>
        /// Fixed false here, while the real property turns true after a successful open.
        /// </summary>
        public bool IsOpen => false;

        public FT_STATUS GetNumberOfDevices(ref uint devcount) { devcount = 0; return FT_STATUS.FT_OK; }
        /// <summary>
        /// Leaves devicelist unfilled, whereas the real wrapper fills one node per attached device.
        /// </summary>
        public FT_STATUS GetDeviceList(FT_DEVICE_INFO_NODE[] devicelist) => FT_STATUS.FT_OK;
        public FT_STATUS OpenBySerialNumber(string serialnumber) => FT_STATUS.FT_DEVICE_NOT_FOUND;
        public FT_STATUS Close() => FT_STATUS.FT_DEVICE_NOT_OPENED;
        public FT_STATUS Purge(uint purgemask) => FT_STATUS.FT_DEVICE_NOT_OPENED;
        public FT_STATUS ResetDevice() => FT_STATUS.FT_DEVICE_NOT_OPENED;
        public FT_STATUS InTransferSize(uint InTransferSize) => FT_STATUS.FT_DEVICE_NOT_OPENED;
        public FT_STATUS SetCharacters(byte EventChar, bool EventCharEnable, byte ErrorChar, bool ErrorCharEnable) => FT_STATUS.FT_DEVICE_NOT_OPENED;
        public FT_STATUS SetTimeouts(uint ReadTimeout, uint WriteTimeout) => FT_STATUS.FT_DEVICE_NOT_OPENED;
        public FT_STATUS SetLatency(byte Latency) => FT_STATUS.FT_DEVICE_NOT_OPENED;
        public FT_STATUS SetBitMode(byte Mask, byte BitMode) => FT_STATUS.FT_DEVICE_NOT_OPENED;
        public FT_STATUS GetRxBytesAvailable(ref uint RxQueue) { RxQueue = 0; return FT_STATUS.FT_DEVICE_NOT_OPENED; }
        public FT_STATUS Read(byte[] dataBuffer, uint numBytesToRead, ref uint numBytesRead) { numBytesRead = 0; return FT_STATUS.FT_DEVICE_NOT_OPENED; }
        public FT_STATUS Write(byte[] dataBuffer, uint numBytesToWrite, ref uint numBytesWritten) { numBytesWritten = 0; return FT_STATUS.FT_DEVICE_NOT_OPENED; }
    }
}
