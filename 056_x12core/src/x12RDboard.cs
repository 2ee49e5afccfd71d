/*
 * Describes the reader board of one head pair and how its EEPROM is laid out. Connect reads the
 * EEPROM. The board counts as present only when field 0 holds the ID "11788" and the read
 * succeeded; the read image is then copied into the write image.
 */
using System;
using x12core.EEs;

namespace x12core
{
    /// <summary>
    /// Reader board of one head pair: carries the AC preamplifiers of the six read sources,
    /// whose gains are stored in its EEPROM.
    /// </summary>
    public class x12RDboard : ix12Board
    {
        private const int _RDStartAddr = 0xC080;
        private const int EEFieldACGain0 = 4;
        private static readonly string[] _boardIDs = { "11788", "x12 RD" };
        private string _deviceID;
        public x12i2cEE EE;

        public x12RDboard(int side, int addrAppender, int dtcNum = 0)
        {
            // Each board takes 8 addresses, and the last of them (offset 7) is its EEPROM. For
            // example, with addrAppender 0 and dtcNum 2 the base is 0xC090 and the EEPROM is at
            // 0xC097.
            baseAddr = _RDStartAddr + addrAppender + dtcNum * 8;
            _deviceID = "RD Board [" + (1 + side) + "] " + (1 + dtcNum);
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
            for (int i = 0; i < 6; i++)
                EE.AddItem("AC Gain " + i, "100");
            EEPROMs.Add(EE);
        }

        public override string DeviceID
        {
            get { return _deviceID; }
        }

        public override void Connect()
        {
            Present = false;
            EE.EEReceiveOrSkip();
            if (EE.EEGetReadField(0) == _boardIDs[0] && EE.Initialized == EEPROM.EEINIT.SUCCESS)
            {
                EE.EEImageCopyReadToWrite();
                Present = true;
            }
            IO.UpdateUserStatus(DeviceID + (Present ? " FOUND" : " MISSING"));
        }

        /// <summary>
        /// AC gain of the preamplifier for bias source bsrcNum (0..5).
        /// </summary>
        public double ACGain(int bsrcNum)
        {
            // The four header fields (ID, CRC, serial, revision) come first, so source 3 is field
            // 7. double.Parse throws if the stored text is not a number.
            return double.Parse(EE.EEGetField(EEFieldACGain0 + bsrcNum));
        }
    }
}
