/*
 * Groups six bias sources under one device: the constructor gives each source its register address
 * and EEPROM, the IO setter hands the shared connection to every source, and Connect reports the
 * group present when any source is present.
 */
namespace x12core
{
    public class x12BiasDTC : ix12Board
    {
        private const int _BiasCtrlStartAddr = 0xc101;
        private string _deviceID = "";
        public x12BiasSource[] BiasSource = new x12BiasSource[6];

        public class Regs
        {
            public Regs()
            {
            }
        }

        public override void Connect()
        {
            Present = false;

            // Cancellation is checked before each source connects; on cancellation the method
            // returns without a status message, and Present covers only the sources tried so far.
            foreach (var s in BiasSource)
            {
                if (IO.CTS.IsCancellationRequested)
                {
                    return;
                }

                s.Connect();
                Present = Present | s.Present;
            }

            if (Present)
            {
                IO.UpdateUserStatus(DeviceID + @" FOUND");
            }
            else
            {
                IO.UpdateUserStatus(DeviceID + @" MISSING");
            }
        }

        public override clsRootCOM IO
        {
            get { return base.IO; }
            set
            {
                base.IO = value;
                foreach (var s in BiasSource)
                    s.IO = value;
                OnPropertyChanged("IO");
            }
        }

        public override int FirmwareVersion
        {
            get { return 0; }
        }

        public override int StatusRegister
        {
            get { return 0; }
        }

        private static readonly string[] easyNames = {"rd_01", "aux_01", "rd_23", "aux_23", "rd_45", "aux_45"};

        /// <summary>
        /// dbnum indexes easyNames, so it must be 0 to 5, and side is shown 1-based in the ID.
        /// Source addresses step by 2 from 0xc101 plus addrAppender plus 16 per dbnum: addrAppender
        /// 0, dbnum 2, i 3 gives 0xc127.
        /// </summary>
        public x12BiasDTC(int side, int addrAppender, int dbnum, x12FrontEnd par)
        {
            Children.Clear();
            EEPROMs.Clear();

            baseAddr = 0xc100 + addrAppender;
            _deviceID = "Bias DTC [" + (1 + side) + "] " + easyNames[dbnum];

            for (short i = 0; i < BiasSource.Length; i++)
            {
                var dbnumOffset = dbnum*16;
                var addr = _BiasCtrlStartAddr + addrAppender + dbnumOffset + (i << 1);
                BiasSource[i] = new x12BiasSource(addr, side, dbnum, i);
                BiasSource[i].Parent = par;
                EEPROMs.Add(BiasSource[i].EE);
            }
        }

        public override string DeviceID
        {
            get { return _deviceID; }
        }
    }
}
