/*
 * Holds the settings of one writer preamp and sends each change to its registers through wrIO,
 * then raises a property change. The write current is a 7-bit code of 0.5 mA steps, so it covers 0
 * to 63.5 mA. Active, PowerUp and PowerDown all work on register 0x00, where bit 0 is sleep and
 * bit 1 is write enable.
 */
using System;

namespace x12core
{
    /// <summary>
    /// Writer preamp of one head: write current DAC, write enable, sleep and fault registers,
    /// reached through its writer port.
    /// </summary>
    public class x12Preamp : BaseNotifyingModel
    {
        public class Reg00
        {
            public const short addr = 0x00;
            public const short Sleep = 0x01;
            public const short WriteEn = 0x02;
        }
        public class RegWC
        {
            public const short addr = 0x02;
            public const short Mask = 0x7F;
        }
        public class Reg18
        {
            public const short addr = 0x18;
            public const short WOPEN = 0x01;
            public const short WSHORT = 0x02;
            public const short WDATA = 0x04;
            public const short LVF = 0x08;
            public const short OTF = 0x10;
        }
        public class Reg1A
        {
            public const short addr = 0x1A;
            public const short HTROpen = 0x01;
            public const short TAD = 0x02;
        }

        public x12writerIO wrIO = new x12writerIO();

        public double WriteCurrentRes { get { return 0.5; } }
        public double WriteCurrentMin { get { return 0; } }
        /// <summary>
        /// 127 codes times 0.5 mA gives 63.5 mA, the top of the DAC.
        /// </summary>
        public double WriteCurrentMax { get { return RegWC.Mask * WriteCurrentRes; } }

        private int _wcCode;
        /// <summary>
        /// Write current in mA, set in steps of WriteCurrentRes; reads back the value the DAC
        /// holds.
        /// </summary>
        public double WriteCurrent
        {
            get { return _wcCode * WriteCurrentRes; }
            set
            {
                // Convert.ToInt32 rounds to the nearest code, with midpoints going to the even
                // code: 10.2 mA gives 20.4, so code 20, which reads back as 10.0. Asking for 100
                // mA gives 200, which is clamped to 127 (63.5 mA). Negative values become 0.
                int code = Convert.ToInt32(value / WriteCurrentRes);
                _wcCode = Math.Max(0, Math.Min(RegWC.Mask, code));
                wrIO.SetRegister(RegWC.addr, (short)_wcCode);
                OnPropertyChanged("WriteCurrent");
            }
        }

        private bool _active;
        public bool Active
        {
            get { return _active; }
            set
            {
                _active = value;
                wrIO.SetRegBits(Reg00.addr, Reg00.WriteEn, value ? Reg00.WriteEn : (short)0);
                OnPropertyChanged("Active");
            }
        }

        private x12BiasSource.GNDState _gnd;
        public x12BiasSource.GNDState GNDState
        {
            get { return _gnd; }
            set
            {
                _gnd = value;
                wrIO.SetGND(value);
                OnPropertyChanged("GNDState");
            }
        }

        public void PowerUp()
        {
            wrIO.SetRegBits(Reg00.addr, Reg00.Sleep, 0);
        }

        /// <summary>
        /// Sleeps the preamp with its write enable off.
        /// </summary>
        public void PowerDown()
        {
            // The mask covers both bits but only Sleep is set, so one write sleeps the preamp and
            // clears write enable. The cached flag is updated so Active then reads false.
            wrIO.SetRegBits(Reg00.addr, Reg00.Sleep | Reg00.WriteEn, Reg00.Sleep);
            _active = false;
        }
    }
}
