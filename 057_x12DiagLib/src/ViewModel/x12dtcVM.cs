/*
 * Builds a view model for a DTC board that wraps each of the board's bias sources in a child view
 * model and runs batch calibration and measurement over them. Setting BModel rebuilds BiasSrcList
 * and subscribes to each child's AttentionNeeded. Clone requests are handled here by copying one
 * source's settings to every source, and all other requests are passed up. The commands hand work
 * to the board's IO.StartLongTask, and the work loops check IO.CTS for cancellation between steps.
 * MeasAll switches the front end's bias enable, mux root, output and mux selection for each
 * source, output and bias range, then reads voltage and current and reports the resistance as
 * status text.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using x12core;
using x12DiagLib;
using GalaSoft.MvvmLight.CommandWpf;
using System.Windows.Media.Media3D;

namespace x12DiagLib.ViewModel
{
    class x12dtcVM : TypedViewModelBase<x12BiasDTC>
    {
        /// <summary>
        /// Replacing the list also raises change notification for the three command properties, so
        /// bindings fetch them again. Assigning the same list instance raises nothing.
        /// </summary>
        public List<x12BiasSourceVM> BiasSrcList { get { return ar; }
            set
            {
                if (ar != value)
                {
                    ar = value;
                    OnPropertyChanged("CalBiasAllCMD");
                    OnPropertyChanged("MeasAllCMD");
                    OnPropertyChanged("MeasAllloopCMD");
                    OnPropertyChanged("BiasSrcList");
                }
            }
        }

        public override INotifyPropertyChanged BModel
        {
            get { return base.BModel; }
            set
            {
                base.BModel = value;
                // one view model per bias source of the board; their EEPROM and clone requests come here
                var l = new List<x12BiasSourceVM>();
                if (value != null)
                    foreach (var bs in ((x12BiasDTC)value).BiasSource)
                    {
                        var vm = new x12BiasSourceVM { BModel = bs };
                        vm.AttentionNeeded += Vm_AttentionNeeded;
                        l.Add(vm);
                    }
                // A null model still produces an empty list, so the commands then loop over no
                // sources.
                BiasSrcList = l;
            }
        }

        /// <summary>
        /// For cloneme, objPTR is cast to the child view model that asked to be copied. Any other
        /// request is re-raised upward with the same objPTR.
        /// </summary>
        private void Vm_AttentionNeeded(AttnType atp, unTypedViewModelBase sender, object objPTR)
        {
            if (atp == AttnType.cloneme)
                clonebs((x12BiasSourceVM)objPTR);
            else
                RaiseAttnNeeded(atp, objPTR);
        }

        /// <summary>
        /// The source itself is also in the list, so it is assigned its own values.
        /// </summary>
        private void clonebs(x12BiasSourceVM src)
        {
            foreach (var bs in BiasSrcList)
            {
                bs.Model.BiasRange = src.Model.BiasRange;
                bs.Model.BiasProp = src.Model.BiasProp;
                bs.Model.DynamicBEControl = src.Model.DynamicBEControl;
                bs.Model.Output = src.Model.Output;
                bs.Model.FloatOutput = src.Model.FloatOutput;
                bs.BiasTarget = src.BiasTarget;
                bs.CalibrateAt = src.CalibrateAt;
            }
        }

        public x12dtcVM() 
        {
            BiasSrcList = new List<x12BiasSourceVM>();
        }

        /// <summary>
        /// Detaches the handler from each child in the current list, so children stop calling into
        /// this disposed view model.
        /// </summary>
        public override void Dispose()
        {
            base.Dispose();
            foreach (var e in BiasSrcList)
                e.AttentionNeeded -= Vm_AttentionNeeded;

        }


        public ICommand CalBiasAllCMD
        {
            // Each read creates a new DelegateCommand. Model must be an ix12Board, or the cast
            // throws when the command runs.
            get { return new DelegateCommand(() =>
            {
                ((ix12Board)Model).IO.StartLongTask(CalibrateAll, "calibrating all bias sources");
            }); }
        }

        public ICommand MeasAllCMD
        {
            get
            {
                return new DelegateCommand(() =>
                {
                    ((ix12Board)Model).IO.StartLongTask(()=> { MeasAll(false); }, "calibrating all bias sources");
                });
            }
        }

        public ICommand MeasAllloopCMD
        {
            get
            {
                return new DelegateCommand(() =>
                {
                    ((ix12Board)Model).IO.StartLongTask(() => {
                        // Runs MeasAll with status text suppressed, over and over until
                        // cancellation. MeasAll also checks the token before each range and
                        // returns early.
                        while (!((ix12Board)Model).IO.CTS.IsCancellationRequested)
                        {
                            MeasAll(true);
                        }
                        }, "running loop. click abort to stop");
                });
            }
        }

        /// <summary>
        /// These are the three outputs measured on a high-power source. Each is visited in turn
        /// through outIdx.
        /// </summary>
        static readonly x12FrontEnd.eELGOut[] outputs = { x12FrontEnd.eELGOut.f_d1n, x12FrontEnd.eELGOut.f_d1p, x12FrontEnd.eELGOut.f_d2n }; 

        /// <summary>
        /// Indexed by outIdx. Entry 0 is never read, because output 0 takes its voltage mux from
        /// the source's VsenseLUT instead.
        /// </summary>
        static readonly x12FrontEnd.MuxConfig[] elgmux = {new x12FrontEnd.MuxConfig { Pos = x12FrontEnd.MuxConfig.posConst._1, Neg = x12FrontEnd.MuxConfig.negConst._r_15V },
            new x12FrontEnd.MuxConfig { Pos = x12FrontEnd.MuxConfig.posConst._1_2, Neg = x12FrontEnd.MuxConfig.negConst._r_15V },
            new x12FrontEnd.MuxConfig { P1 = x12FrontEnd.MuxConfig.p1Const._refp, Neg = x12FrontEnd.MuxConfig.negConst._r_15V }};

        void MeasAll(bool suppressFB=false)
        {
            foreach (var B in BiasSrcList)
            {
                x12FrontEnd FE = B.Model.Parent;
                // Derives front end, channel and sub-channel from the source numbers. For example,
                // myDTNum 5 and mybsrcNum 7 give fenum 2 (MuxRoot tp0+2), chenum 2 and chbnum 1.
                int fenum = B.Model.myDTNum / 2;
                int chenum = B.Model.mybsrcNum / 3;
                int chbnum = B.Model.mybsrcNum % 3;
                FE.rdBiasEnable = x12FrontEnd.eMultiChan.b01;
                FE.MuxRoot = (x12FrontEnd.eMuxRoot)( (int)x12FrontEnd.eMuxRoot.tp0 + fenum);


                // By default one output is measured: the enum's default value. Only a source with
                // a nonzero HPversion at sub-channel 0 gets all three outputs.
                x12FrontEnd.eELGOut[] outs = new x12FrontEnd.eELGOut[1];
                if (B.Model.HPversion != 0 && chbnum == 0)
                    outs = outputs;

                B.Model.Output = true;
                for (int outIdx = 0; outIdx < outs.Length; outIdx++) // hp probes have 3 outputs, but only one bias gen.
                {
                    var elgout = outs[outIdx];
                    FE.set_ELGout(fenum, chenum, elgout);

                    string ELG_SENS = $"{B.ID} [{Enum.GetName(typeof(x12FrontEnd.eELGOut), elgout)}]";
                    if (!suppressFB)
                        B.Model.IO.UpdateUserStatus($"Measuring on {ELG_SENS}");

                    // Distinct stops a range from being measured twice when two ERange names share
                    // a value, because Enum.GetValues returns both.
                    foreach (x12BiasSource.ERange range in System.Linq.Enumerable.Distinct(System.Linq.Enumerable.Cast<x12BiasSource.ERange>(Enum.GetValues(typeof(x12BiasSource.ERange)))))
                    {
                        if (B.Model.IO.CTS.IsCancellationRequested)
                            return;
                        B.Model.BiasRange = range;
                        B.Model.DynamicBEControl = x12BiasSource.DynBE.Off;
                        FE.DCGainSel = x12FrontEnd.eDCGain.OneX;
                        double R, V, I;
                        // The voltage range puts the reader in voltage mode and drives vbiasLev
                        // (200). Every other range drives ibiasLev (2).
                        if (range == x12BiasSource.ERange.Voltage)
                        {
                            FE.ReaderVoltageMode = true;
                            B.Model.Level = vbiasLev;
                        }
                        else
                        {
                            FE.ReaderVoltageMode = false;
                            B.Model.Level = ibiasLev;
                        }

                        //measure voltage
                        if (outIdx == 0)
                            FE.MuxSelect = B.Model.VsenseLUT[chbnum];
                        else
                            FE.MuxSelect = elgmux[outIdx];


                        V = FE.ReadADCSamples(B.Model.Channel, 255) * 1000;
                        FE.MuxSelect = B.Model.IsenseLUT[chbnum];
                        I = B.Model.MeasureI(255);
                        R = V / I;
                        if (!suppressFB)
                            B.Model.IO.UpdateUserStatus($"BR:{Enum.GetName(typeof(x12BiasSource.ERange), range)}  R:{R.ToString("F2")}  V:{V.ToString("F2")}  I:{I.ToString("F2")}  {ELG_SENS}");
                    }
                    if (!suppressFB)
                        B.Model.IO.UpdateUserStatus($"---");
                }
            }
        }


        /// <summary>
        /// These are the bias levels that MeasAll drives for the current ranges and the voltage
        /// range.
        /// </summary>
        const double ibiasLev = 2;
        const double vbiasLev = 200;

        List<x12BiasSourceVM> ar;
        /// <summary>
        /// Calibrates the sources in list order and checks for cancellation before each one. The
        /// first exception stops the rest and goes to Utils.ExceptionHandler.
        /// </summary>
        void CalibrateAll()
        {
            try
            {
                for (int i = 0; i < BiasSrcList.Count; i++)
                {
                    if (BiasSrcList[i].Model.IO.CTS.IsCancellationRequested)
                        return;
                    BiasSrcList[i].CalibrateBias();
                }
            }
            catch (Exception ex)
            {
                x12core.Utils.ExceptionHandler(ex);
            }
        }
    }
}
