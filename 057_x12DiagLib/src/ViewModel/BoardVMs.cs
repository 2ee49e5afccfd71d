using System.Collections.Generic;
using System.Windows.Input;
using x12core;
using static x12core.x12FrontEnd;

namespace x12DiagLib.ViewModel
{
    /// <summary>
    /// The main window's view model: the root board and the log level chosen in its tool bar
    /// (0 off, 1 info, 2 debug, 3 trace).
    /// </summary>
    public class x12rootVM : TypedViewModelBase<x12main>
    {
        public new x12main Model
        {
            get { return (x12main)BModel; }
            set { BModel = value; }
        }

        int _logLevel = 1;
        public int logLevel
        {
            get { return _logLevel; }
            set { _logLevel = value; OnPropertyChanged(nameof(logLevel)); }
        }
    }

    /// <summary>
    /// The tester page: the ADC of each side read as a block of samples, shown as max / min / average (mV),
    /// and the high-frequency route.
    /// </summary>
    class x12mainVM : TypedViewModelBase<x12main>
    {
        public List<ReadADCVM> ADCList { get; } = new List<ReadADCVM>();
        public int Samples { get; set; } = 100;

        public int HFRoute
        {
            get { return Model.HFRoute; }
            set { Model.HFRoute = value; }
        }

        public ICommand ReadADCCMD => new DelegateCommand(ReadADC);

        /// <summary>Reads Samples single conversions of each ADC channel of each side.</summary>
        public void ReadADC()
        {
            ADCList.Clear();
            foreach (var fe in Model.x6FE)
                for (int ch = 0; ch < 2; ch++)
                {
                    var buf = new double[Samples];
                    for (int i = 0; i < Samples; i++)
                        buf[i] = fe.ReadADCSamples(ch, 1);
                    var r = new ReadADCVM { ID = fe.DeviceID + " ch" + ch };
                    r.CalcADCStats(buf);
                    ADCList.Add(r);
                }
            OnPropertyChanged(nameof(ADCList));
        }
    }

    /// <summary>
    /// A side's front end: DC gain, mux root and selection, isolation output, bias enables.
    /// </summary>
    public class x12frontendVM : TypedViewModelBase<x12FrontEnd>
    {
        public x12frontendVM()
        {
            InitModelDependencies(GetType());
        }

        public List<KeyValuePair<string, eDCGain>> DCGainList => Utils.EnumAsDS<eDCGain>();
        public List<KeyValuePair<string, eMuxRoot>> MuxRootList => Utils.EnumAsDS<eMuxRoot>();
        public List<KeyValuePair<string, eISO>> ISOList => Utils.EnumAsDS<eISO>();
        public List<KeyValuePair<string, eMultiChan>> MultiChanList => Utils.EnumAsDS<eMultiChan>();
        public List<KeyValuePair<string, MuxConfig.posConst>> PosList => Utils.EnumAsDS<MuxConfig.posConst>();
        public List<KeyValuePair<string, MuxConfig.negConst>> NegList => Utils.EnumAsDS<MuxConfig.negConst>();

        public eDCGain DCGainSel { get { return Model.DCGainSel; } set { Model.DCGainSel = value; } }
        public eMuxRoot MuxRoot { get { return Model.MuxRoot; } set { Model.MuxRoot = value; } }
        public eISO ISOout { get { return Model.ISOout; } set { Model.ISOout = value; } }
        public eMultiChan rdBiasEnable { get { return Model.rdBiasEnable; } set { Model.rdBiasEnable = value; } }
        public bool ReaderVoltageMode { get { return Model.ReaderVoltageMode; } set { Model.ReaderVoltageMode = value; } }
        public bool DynamicACEnable { get { return Model.DynamicACEnable; } set { Model.DynamicACEnable = value; } }

        [InjectModelDependency(nameof(x12FrontEnd.MuxSelect))]
        public MuxConfig.posConst MuxPos
        {
            get { return Model.MuxSelect.Pos; }
            set { Model.MuxSelect = new MuxConfig(value, Model.MuxSelect.Neg, Model.MuxSelect.P0, Model.MuxSelect.P1, Model.MuxSelect.N1); }
        }

        [InjectModelDependency(nameof(x12FrontEnd.MuxSelect))]
        public MuxConfig.negConst MuxNeg
        {
            get { return Model.MuxSelect.Neg; }
            set { Model.MuxSelect = new MuxConfig(Model.MuxSelect.Pos, value, Model.MuxSelect.P0, Model.MuxSelect.P1, Model.MuxSelect.N1); }
        }
    }

    /// <summary>
    /// A writer board: its two preamps' write current and activity, and the board's calibrated write current.
    /// </summary>
    public class x12twowriterVM : TypedViewModelBase<x12WRBoard>
    {
        public x12Preamp[] Preamps => Model.Preamp;
        public double CalibratedWC => Model.CalibratedWC;
        public ICommand ShowEEPROMCMD => new DelegateCommand(() => RaiseAttnNeeded(AttnType.showEE, Model.EE));
    }
}
