using System;
using x12core.EEs;

namespace x12core
{
    /// <summary>
    /// Adaptor board between the front end and the head cartridge: identifies itself through its
    /// EEPROM and switches the shunt of each head's PZT elements.
    /// </summary>
    public class x12HLCAdaptor : ix12Board
    {
        private static readonly string[] _boardIDs = { "11790", "x12 HLC Adaptor" };
        private string _deviceID;
        public x12i2cEE EE;

        private const int EEFieldPZT0 = 4;

        public x12HLCAdaptor(int side, int regAddr, int eeAddr)
        {
            baseAddr = regAddr;
            _deviceID = "HLC Adaptor [" + (1 + side) + "]";
            EE = new x12i2cEE();
            EE.ID = _deviceID;
            EE.Address = eeAddr;
            // Shares the side's EEPROM bus with the bias DTCs (sub addresses 1..6).
            EE.SubAddress = 7;
            EE.CRCField = 1;
            EE.AddItem("Board ID", _boardIDs[0]);
            EE.AddItem("CRC", "0");
            EE.AddItem("Board SN.", "001");
            EE.AddItem("Features", "0");
            // Shunt resistance (ohm) of PZT A and B for each of the six heads of the side.
            for (int h = 0; h < 6; h++)
                for (int c = 0; c < 2; c++)
                    EE.AddItem("PZT Shunt " + h + (c == 0 ? "A" : "B"), "0");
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
        /// Switches in the shunt of PZT element channel (0 A, 1 B) of head (0..5) and returns its
        /// resistance from the EEPROM.
        /// </summary>
        public double getPZTshunt(int head, int channel)
        {
            if (IO != null)
                IO.SetW(baseAddr, 1 + 2 * head + channel);
            return double.Parse(EE.EEGetField(EEFieldPZT0 + 2 * head + channel));
        }
    }
}
