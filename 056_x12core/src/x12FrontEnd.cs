using System;

namespace x12core
{
    /// <summary>
    /// One side of the tester: the measurement mux, DC amplifier and ADC, the AC routing, and the
    /// bias, read and write boards of its three head pairs.
    /// </summary>
    public class x12FrontEnd : ix12Board
    {
        /// <summary>
        /// Register offsets from the side's base address (0xC300 for side 0, 0xC100 for side 1).
        /// </summary>
        private class Regs
        {
            public const int MuxRoot = 0x60;
            public const int Mux = 0x61;     // Pos, Neg, P0, P1, N1 at 0x61..0x65
            public const int Ctrl = 0x66;
            public const int Enable = 0x67;
            public const int ByPass = 0x68;
            public const int ISO = 0x69;
            public const int Clamp = 0x6A;
            public const int ELG = 0x6B;
            public const int ACRoute = 0x6C; // one per route, 0x6C..0x6E
            public const int ADCCtrl = 0x71;
            public const int ADCData = 0x72; // one per ADC channel, 0x72..0x73
            public const int PulseConfig = 0x74;
            public const int PulseStatus = 0x75;
            public const int PulseOn = 0x76;
            public const int PulseOff = 0x77;
            public const int PulseCycles = 0x78;
            public const int PulseStart = 0x79;
            public const int PZT = 0x7A;
            public const int HLC = 0x7C;
        }
        private class CtrlBits
        {
            public const int DCGain = 7 << 0;
            public const int ReaderVoltageMode = 1 << 3;
            public const int DynamicAC = 1 << 4;
            public const int FloatUnused = 1 << 5;
            public const int QSTADC = 1 << 6;
        }

        public enum eMuxRoot { EDLeft, EDCenter, EDRight, tp0 = EDLeft }
        /// <summary>
        /// Indexed like the legacy gain selection; index 4 is the widest (unity) range.
        /// </summary>
        public enum eDCGain { gx1, gx3, gx10, gx30, gx100, idx12dB = gx1, idx18dB = gx3, idx24dB = gx10, idx33dB = gx30, x1 = gx100, OneX = gx100, x10 = gx10 }
        /// <summary>
        /// Bit 0 is channel 0 and bit 1 channel 1.
        /// </summary>
        public enum eMultiChan { off, idxCh0, idxCh1, idxBoth, b01 = idxBoth, Chan1 = idxCh1 }
        public enum eELGOut { idxOff, idxELGA, idxELGB, idxELGC, PathV = idxOff, f_d1n = idxELGA, f_d1p = idxELGB, f_d2n = idxELGC }
        public enum ePulseState { epsIdle, epsOperating, epsDone }
        public enum eISO { ISO_NONE, ISO_RK_A, ISO_RK_B, ISO_RK_C, ISO_RK_X, ISO_Heat, ISO_EK_A, ISO_EK_B, ISO_EK_C, ISO_EK_D, idxPreamp }

        /// <summary>
        /// Selection of the five measurement muxes; an input left at None stays open.
        /// </summary>
        public class MuxConfig
        {
            public enum posConst { None, Vpos, V2A, I, ISO, Pos_ADC1r0, Pos_ADC1r1, Pos_ADC2r0, Pos_ELGA0, Pos_ELGA2, Pos_ELGB1, Pos_ELGB2, Pos_ELGC0, EA_P, X_P, ED_P, _1, _1_2 }
            public enum negConst { None, Vpos, V2A, R, DUTA, DUTB, DUTF, DUTE_WS, GND, GND_sN, Neg_ADC1r1, Neg_ADC2r1, Neg_ELGA1, Neg_ELGC0, Neg_ELGC1, _r_15V }
            public enum p0Const { None, DUTA, DUTB, DUTE_WS, DUTF, DUTG, RA_V2, RB_V2, RC_V2, RA_I_sP, RB_I_sP, E_I_sP, X_I_sP, ED_I_sP, P0_ELGIout0, P0_IAUX0r1, P0_IAUX1r1 }
            public enum p1Const { None, Vpos, V2A, DUTC, DUTD, DUTC_WS, RC_I_sP, P1_ELGA1, P1_ELGC2, _refp }
            public enum n1Const { None, Vpos, V2A, DUTC, DUTD, N1_ELGA1 }

            public posConst Pos { get; set; }
            public negConst Neg { get; set; }
            public p0Const P0 { get; set; }
            public p1Const P1 { get; set; }
            public n1Const N1 { get; set; }

            public MuxConfig(posConst Pos = posConst.None, negConst Neg = negConst.None, p0Const P0 = p0Const.None,
                             p1Const P1 = p1Const.None, n1Const N1 = n1Const.None)
            {
                this.Pos = Pos;
                this.Neg = Neg;
                this.P0 = P0;
                this.P1 = P1;
                this.N1 = N1;
            }

            internal int[] RegValues()
            {
                return new int[] { (int)Pos, (int)Neg, (int)P0, (int)P1, (int)N1 };
            }
        }

        /// <summary>
        /// AC (high frequency) routing of one head pair: which reader goes to the AC path and from
        /// which channel of the pair.
        /// </summary>
        public class ACRoute : BaseNotifyingModel
        {
            public enum eReadRoute { off, RC, RB, RA }
            private readonly x12FrontEnd fe;
            private readonly int addr;
            private eReadRoute _route;
            private int _chan;

            public ACRoute(x12FrontEnd parent, int regAddr)
            {
                fe = parent;
                addr = regAddr;
            }

            public eReadRoute RDACRoute
            {
                get { return _route; }
                set
                {
                    _route = value;
                    Write();
                    OnPropertyChanged("RDACRoute");
                }
            }

            public int RDACChan
            {
                get { return _chan; }
                set
                {
                    _chan = value;
                    Write();
                    OnPropertyChanged("RDACChan");
                }
            }

            private void Write()
            {
                // bits 0-1 route, bit 2 channel
                if (fe.IO != null)
                    fe.IO.SetB(addr, 7, ((int)_route & 3) | ((_chan & 1) << 2));
            }
        }

        private string _deviceID;
        public int mySide;

        public x12BiasDTC[] biasDTC = new x12BiasDTC[6];
        public x12RDboard[] rdBrd = new x12RDboard[3];
        public x12WRBoard[] wrBrd = new x12WRBoard[3];
        public ACRoute[] ACRoutes = new ACRoute[3];
        public x12HLCAdaptor hlcBrd;

        /// <summary>
        /// The tester configuration object that drives this side (kept for the caller).
        /// </summary>
        public object tConfig;

        public x12FrontEnd(int side, x12main par)
        {
            mySide = side;
            Parent = par;
            baseAddr = side == 0 ? 0xC300 : 0xC100;
            _deviceID = "x12 Front End [" + (1 + side) + "]";
            int addrAppender = baseAddr - 0xC100;
            Children.Clear();
            EEPROMs.Clear();
            for (int i = 0; i < biasDTC.Length; i++)
            {
                biasDTC[i] = new x12BiasDTC(side, addrAppender, i, this);
                biasDTC[i].Parent = this;
                Children.Add(biasDTC[i]);
            }
            for (int i = 0; i < rdBrd.Length; i++)
            {
                rdBrd[i] = new x12RDboard(side, addrAppender, i);
                rdBrd[i].Parent = this;
                Children.Add(rdBrd[i]);
                wrBrd[i] = new x12WRBoard(side, addrAppender, i);
                wrBrd[i].Parent = this;
                Children.Add(wrBrd[i]);
                ACRoutes[i] = new ACRoute(this, baseAddr + Regs.ACRoute + i);
            }
            hlcBrd = new x12HLCAdaptor(side, baseAddr + Regs.HLC, baseAddr + 0x8B);
            hlcBrd.Parent = this;
            Children.Add(hlcBrd);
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
                foreach (var c in Children)
                    c.IO = value;
            }
        }

        /// <summary>
        /// The front end has no identity of its own: it is present when any of its boards is (see
        /// x12main.ConnectDeep, which connects the boards first).
        /// </summary>
        public override void Connect()
        {
            Present = false;
            foreach (var c in Children)
                Present = Present | c.Present;
            IO.UpdateUserStatus(DeviceID + (Present ? " FOUND" : " MISSING"));
        }

        private void SetCtrl(int mask, int value)
        {
            if (IO != null)
                IO.SetB(baseAddr + Regs.Ctrl, mask, value);
        }

        #region mux and amplifier
        private eMuxRoot _muxRoot;
        public eMuxRoot MuxRoot
        {
            get { return _muxRoot; }
            set
            {
                _muxRoot = value;
                if (IO != null)
                    IO.SetW(baseAddr + Regs.MuxRoot, (int)value);
                OnPropertyChanged("MuxRoot");
            }
        }

        private MuxConfig _muxSelect = new MuxConfig();
        public MuxConfig MuxSelect
        {
            get { return _muxSelect; }
            set
            {
                _muxSelect = value;
                if (IO != null)
                {
                    int[] v = value.RegValues();
                    for (int i = 0; i < v.Length; i++)
                        IO.SetW(baseAddr + Regs.Mux + i, v[i]);
                }
                OnPropertyChanged("MuxSelect");
            }
        }

        private eDCGain _dcGain = eDCGain.gx100;
        public eDCGain DCGainSel
        {
            get { return _dcGain; }
            set
            {
                _dcGain = value;
                SetCtrl(CtrlBits.DCGain, (int)value);
                OnPropertyChanged("DCGainSel");
            }
        }

        /// <summary>
        /// Full scale of the DC channel in volts for each gain (3 V, 1 V, 0.3 V, 0.1 V, 5 V).
        /// </summary>
        private static readonly double[] maxVolt = { 3.0, 1.0, 0.3, 0.1, 5.0 };

        public double MaxVolt(eDCGain gain)
        {
            return maxVolt[(int)gain];
        }

        /// <summary>
        /// Calibration of the DC channel per ADC channel and gain; nominal gain is the unity range
        /// over the gain's full scale, nominal offset zero.
        /// </summary>
        private double[,] dcGain = new double[2, 5];
        private double[,] dcOffs = new double[2, 5];

        /// <summary>
        /// gain -1 means the gain now selected.
        /// </summary>
        public double DCGain(int ch, int gain)
        {
            if (gain < 0) gain = (int)DCGainSel;
            if (dcGain[ch, gain] == 0)
                dcGain[ch, gain] = maxVolt[(int)eDCGain.gx100] / maxVolt[gain];
            return dcGain[ch, gain];
        }

        public double DCOffs(int ch, int gain)
        {
            if (gain < 0) gain = (int)DCGainSel;
            return dcOffs[ch, gain];
        }

        private bool _readerVoltageMode;
        public bool ReaderVoltageMode
        {
            get { return _readerVoltageMode; }
            set
            {
                _readerVoltageMode = value;
                SetCtrl(CtrlBits.ReaderVoltageMode, value ? CtrlBits.ReaderVoltageMode : 0);
                OnPropertyChanged("ReaderVoltageMode");
            }
        }

        private bool _dynamicACEnable;
        public bool DynamicACEnable
        {
            get { return _dynamicACEnable; }
            set
            {
                _dynamicACEnable = value;
                SetCtrl(CtrlBits.DynamicAC, value ? CtrlBits.DynamicAC : 0);
                OnPropertyChanged("DynamicACEnable");
            }
        }

        private bool _floatUnused;
        public bool FloatUnusedReturns
        {
            get { return _floatUnused; }
            set
            {
                _floatUnused = value;
                SetCtrl(CtrlBits.FloatUnused, value ? CtrlBits.FloatUnused : 0);
                OnPropertyChanged("FloatUnusedReturns");
            }
        }

        private bool _useQSTADC;
        /// <summary>
        /// Routes the DC channel to the tester's own ADC instead of the front end's.
        /// </summary>
        public bool useQSTADC
        {
            get { return _useQSTADC; }
            set
            {
                _useQSTADC = value;
                SetCtrl(CtrlBits.QSTADC, value ? CtrlBits.QSTADC : 0);
                OnPropertyChanged("useQSTADC");
            }
        }

        /// <summary>
        /// Averages samples readings of one ADC channel and returns volts at the amplifier input.
        /// The 16-bit result is two's complement over the selected gain's full scale.
        /// </summary>
        public double ReadADCSamples(int channel, int samples)
        {
            if (samples < 1) samples = 1;
            int[] buf = new int[samples];
            if (IO != null)
            {
                IO.SetW(baseAddr + Regs.ADCCtrl, channel & 1);
                IO.GetBlock(baseAddr + Regs.ADCData + (channel & 1), buf, true);
            }
            double sum = 0;
            foreach (int v in buf)
                sum += (short)(v & 0xFFFF);
            double counts = sum / samples;
            return (counts / 32768.0 * maxVolt[(int)eDCGain.gx100] - DCOffs(channel & 1, -1)) / DCGain(channel & 1, -1);
        }
        #endregion

        #region bias and write enables
        private eMultiChan _rdBiasEnable;
        public eMultiChan rdBiasEnable
        {
            get { return _rdBiasEnable; }
            set
            {
                _rdBiasEnable = value;
                if (IO != null)
                    IO.SetB(baseAddr + Regs.Enable, 3, (int)value);
                OnPropertyChanged("rdBiasEnable");
            }
        }

        private eMultiChan _writeEnable;
        public eMultiChan WriteEnable
        {
            get { return _writeEnable; }
            set
            {
                _writeEnable = value;
                if (IO != null)
                    IO.SetB(baseAddr + Regs.Enable, 3 << 2, (int)value << 2);
                OnPropertyChanged("WriteEnable");
            }
        }

        private int _byPassRdEnable;
        /// <summary>
        /// 0: read bias enable gates the sources (legacy), 1: bypassed, 2: bypassed and the
        /// source isolation is only pulsed.
        /// </summary>
        public int byPassRdEnable
        {
            get { return _byPassRdEnable; }
            set
            {
                _byPassRdEnable = value;
                if (IO != null)
                    IO.SetW(baseAddr + Regs.ByPass, value);
                OnPropertyChanged("byPassRdEnable");
            }
        }

        private eISO _iso;
        public eISO ISOout
        {
            get { return _iso; }
            set
            {
                _iso = value;
                if (IO != null)
                    IO.SetW(baseAddr + Regs.ISO, (int)value);
                OnPropertyChanged("ISOout");
            }
        }

        private const double ClampFullScale = 5.0;
        private int _clampCounts;
        /// <summary>
        /// Reader clamp voltage in volts, set on a 16-bit DAC over 0..5 V; reads back the value
        /// the DAC holds.
        /// </summary>
        public double rdClampVoltage
        {
            get { return _clampCounts * ClampFullScale / 0xFFFF; }
            set
            {
                double v = Math.Max(0, Math.Min(ClampFullScale, value));
                _clampCounts = Convert.ToInt32(v / ClampFullScale * 0xFFFF);
                if (IO != null)
                    IO.SetW(baseAddr + Regs.Clamp, _clampCounts);
                OnPropertyChanged("rdClampVoltage");
            }
        }

        private eELGOut[,] _elgOut = new eELGOut[3, 2];

        public eELGOut get_ELGout(int route, int ch)
        {
            return _elgOut[route, ch];
        }

        /// <summary>
        /// Two bits per route and channel in one register.
        /// </summary>
        public void set_ELGout(int route, int ch, eELGOut value)
        {
            _elgOut[route, ch] = value;
            int shift = 2 * (2 * route + ch);
            if (IO != null)
                IO.SetB(baseAddr + Regs.ELG, 3 << shift, ((int)value & 3) << shift);
            OnPropertyChanged("ELGout");
        }

        /// <summary>
        /// Indexed access for callers that write ELGout(route, ch) = value.
        /// </summary>
        public ELGoutIndexer ELGout
        {
            get { return new ELGoutIndexer(this); }
        }

        public class ELGoutIndexer
        {
            private readonly x12FrontEnd fe;
            public ELGoutIndexer(x12FrontEnd parent) { fe = parent; }
            public eELGOut this[int route, int ch]
            {
                get { return fe.get_ELGout(route, ch); }
                set { fe.set_ELGout(route, ch, value); }
            }
        }
        #endregion

        #region pulsed bias
        private int _pulseOn, _pulseOff, _pulseCycles;
        private bool _pulseMode;
        /// <summary>
        /// Pulse timing in microseconds, written as counts of 1 us.
        /// </summary>
        public int PulseOnTime_us
        {
            get { return _pulseOn; }
            set
            {
                _pulseOn = value;
                if (IO != null)
                    IO.SetW(baseAddr + Regs.PulseOn, value & 0xFFFF);
                OnPropertyChanged("PulseOnTime_us");
            }
        }

        public int PulseOffTime_us
        {
            get { return _pulseOff; }
            set
            {
                _pulseOff = value;
                if (IO != null)
                    IO.SetW(baseAddr + Regs.PulseOff, value & 0xFFFF);
                OnPropertyChanged("PulseOffTime_us");
            }
        }

        /// <summary>
        /// Number of on/off cycles one start runs.
        /// </summary>
        public int PulseCycles
        {
            get { return _pulseCycles; }
            set
            {
                _pulseCycles = value;
                if (IO != null)
                    IO.SetW(baseAddr + Regs.PulseCycles, value & 0xFFFF);
                OnPropertyChanged("PulseCycles");
            }
        }

        /// <summary>
        /// While enabled the bias outputs follow the pulse sequencer instead of staying on.
        /// </summary>
        public bool PulseModeEnable
        {
            get { return _pulseMode; }
            set
            {
                _pulseMode = value;
                if (IO != null)
                    IO.SetB(baseAddr + Regs.PulseConfig, 1, value ? 1 : 0);
                OnPropertyChanged("PulseModeEnable");
            }
        }

        public void PulseStart()
        {
            if (IO != null)
                IO.SetW(baseAddr + Regs.PulseStart, 1);
        }

        /// <summary>
        /// The sequencer's state from its status register; idle when no board answers.
        /// </summary>
        public ePulseState PulseStatus
        {
            get
            {
                if (IO == null || !IO.Present)
                    return ePulseState.epsIdle;
                return (ePulseState)(IO.GetB(baseAddr + Regs.PulseStatus, 3) % 3);
            }
        }
        #endregion

        #region PZT
        private int _pztChannel;
        /// <summary>
        /// PZT line routed to the capacitance meter: 0 none, else 1 + 2 * head pair + channel,
        /// plus 7 for the B element.
        /// </summary>
        public int PZTChannel
        {
            get { return _pztChannel; }
            set
            {
                _pztChannel = value;
                if (IO != null)
                    IO.SetW(baseAddr + Regs.PZT, value);
                OnPropertyChanged("PZTChannel");
            }
        }
        #endregion

        #region isolation
        /// <summary>
        /// Mux settings used by the callers for particular measurements.
        /// </summary>
        public static class MuxCombos
        {
            /// <summary>
            /// The isolation sense node against ground.
            /// </summary>
            public static readonly MuxConfig ISOMuxConfig = new MuxConfig(Pos: MuxConfig.posConst.ISO, Neg: MuxConfig.negConst.GND);
        }

        /// <summary>
        /// Isolation source: ISOSourcemV through ISORefOhm into the node selected by ISOout.
        /// </summary>
        public const double ISOSourcemV = 5000;
        public const double ISORefOhm = 10000;

        /// <summary>
        /// Resistance (ohm) from the node to ground for the voltage measured on it (mV); adc gives
        /// the reading in ADC counts (saturating) at the selected gain of channel ch (route: the head
        /// pair).
        /// </summary>
        public double CalcISO(int route, int ch, double mV, out double adc)
        {
            adc = Math.Round(mV / 1000.0 * DCGain(ch & 1, -1) / maxVolt[(int)eDCGain.gx100] * 32768.0);
            adc = Math.Max(-32768, Math.Min(32767, adc));
            return ISORefOhm * mV / (ISOSourcemV - mV);
        }
        #endregion
    }
}
