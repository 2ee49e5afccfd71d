using System;
using x12core.EEs;

namespace x12core
{
    /// <summary>
    /// Writer board of one head pair: two writer preamps on serial register ports, with the
    /// calibrated write current used to measure the writer resistance.
    /// </summary>
    public class x12WRBoard : ix12Board
    {
        private const int _WRStartAddr = 0xC0A0;
        private class EEFields
        {
            public const int BoardID = 0;
            public const int CalWC = 4;
            public const int LeadR0 = 5;
        }
        private static readonly string[] _boardIDs = { "11789", "x12 WR" };
        private string _deviceID;
        public x12i2cEE EE;
        public x12Preamp[] Preamp = new x12Preamp[2];

        public x12WRBoard(int side, int addrAppender, int dtcNum)
        {
            baseAddr = _WRStartAddr + addrAppender + dtcNum * 8;
            _deviceID = "WR Board [" + (1 + side) + "] " + (1 + dtcNum);
            EE = new x12i2cEE();
            EE.ID = _deviceID;
            EE.Address = baseAddr + 7;
            EE.SubAddress = 0;
            EE.MaxFields = 16;
            EE.CRCField = 1;
            EE.AddItem("Board ID", _boardIDs[0]);
            EE.AddItem("CRC", "0");
            EE.AddItem("Board SN.", "001");
            EE.AddItem("Board Rev.", "A-A");
            EE.AddItem("Cal WC mA", "10");
            EE.AddItem("Lead R 0", "0");
            EE.AddItem("Lead R 1", "0");
            EEPROMs.Add(EE);
            for (int i = 0; i < Preamp.Length; i++)
                Preamp[i] = new x12Preamp { wrIO = new x12writerIO(baseAddr + 2 * i, baseAddr + 4, baseAddr + 5, i) };
        }

        public override string DeviceID
        {
            get { return _deviceID; }
        }

        public override clsRootCOM IO
        {
            get { return base.IO; }
            set
            {
                base.IO = value;
                foreach (var p in Preamp)
                    p.wrIO.IO = value;
            }
        }

        public override void Connect()
        {
            Present = false;
            EE.EEReceiveOrSkip();
            if (EE.EEGetReadField(EEFields.BoardID) == _boardIDs[0] && EE.Initialized == EEPROM.EEINIT.SUCCESS)
            {
                EE.EEImageCopyReadToWrite();
                Present = true;
            }
            IO.UpdateUserStatus(DeviceID + (Present ? " FOUND" : " MISSING"));
        }

        /// <summary>
        /// Write current (mA) applied while the writer voltage is measured.
        /// </summary>
        public double CalibratedWC
        {
            get { return double.Parse(EE.EEGetField(EEFields.CalWC)); }
        }

        /// <summary>
        /// Writer resistance (ohm) from the voltage (mV) measured at CalibratedWC, less the lead
        /// resistance of the channel.
        /// </summary>
        public double CalculateR(int ch, double v)
        {
            return v / CalibratedWC - double.Parse(EE.EEGetField(EEFields.LeadR0 + ch));
        }
    }
}
