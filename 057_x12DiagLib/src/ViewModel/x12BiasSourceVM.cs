/*
 * View model for one bias source, exposing formatted model values, enum lists for pickers, and
 * commands to measure, set, clone, show the EEPROM and calibrate. CalBiasCMD runs CalibrateBias as
 * a long task: it fits DAC gain and offset for four current ranges from meter readings, then calls
 * CalibrateV to fit the voltage range from ADC readings. Both drive the DAC to two symmetric set
 * points, fit a line and reject implausible fits. Properties tagged with InjectModelDependency
 * name the model properties they follow, and the constructor passes the type to
 * InitModelDependencies only outside the designer.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using System.Collections.Generic;
using x12core;
using x12DiagLib.Helper;


namespace x12DiagLib.ViewModel
{
    public class x12BiasSourceVM : TypedViewModelBase<x12BiasSource>
    {
        static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Percentage of DacMaxmVolt used for calibration set points; both calibration methods
        /// divide it by 100 and fall back to 0.75 when the result lies outside 0 to 1.
        /// </summary>
        double _calibrCperc = 0;

        public x12BiasSourceVM() : base()
        {
            CalibrateAt = 50;

            // Skipped when a designer hosts the view, so dependency setup runs only at run time.
            if (!DesignerProperties.GetIsInDesignMode(new DependencyObject()))
            {
                InitModelDependencies(GetType());
            }
        }

        public List<KeyValuePair<string, x12BiasSource.GNDState>> GroundingStates =>
            Utils.EnumAsDS<x12BiasSource.GNDState>();

        public List<KeyValuePair<string, x12BiasSource.DynBE>> DynBEList =>
           Utils.EnumAsDS<x12BiasSource.DynBE>();

        /// <summary>
        /// Null while no model is attached; the selector asks the model for each range's maximum.
        /// </summary>
        public List<KeyValuePair<string, x12BiasSource.ERange>> BRanges =>
            Model == null ? null : Utils.EnumAsDS((x12BiasSource.ERange range) => Model.MaxInRange(range));

        public string ID => ((x12core.EEs.EEPROM)Model.EE).ID;
        public string BaseAddress => Model.ctrlAddr.ToString("X");
        [InjectModelDependency(nameof(Model.BiasProp),
            nameof(Model.BiasRange))]
        public string DACvalue => Model.IO.GetImage(Model.dacAddr, 0xFFFF).ToString("X");

        public double CalibrateAt
        {
            get
            {
                return _calibrCperc;
            }
            set
            {
                if (_calibrCperc == value)
                    return;
                _calibrCperc = value;
                // The command getter builds a new DelegateCommand on every read, so raising its
                // name makes bindings fetch a fresh one.
                OnPropertyChanged(nameof(CalBiasCMD));
                OnPropertyChanged();
            }
        }

        string _biasSense;

        public string BiasSense
        {
            get
            {
                return _biasSense;
            }
            set
            {
                if (string.Equals(_biasSense, value))
                    return;
                _biasSense = value;
                OnPropertyChanged();
            }
        }

        [InjectModelDependency(nameof(Model.BiasProp),
            nameof(Model.BiasRange))]
        public string BiasValue
        {
            get
            {
                double dc = Model.Level;
                string mf = "mA";
                // Only RangeV0 is a voltage range; e.g. Level 1.23456 in a current range shows as
                // "1.2346mA".
                if (Model.BiasRange == x12BiasSource.ERange.RangeV0)
                    mf = "mV";
                return dc.ToString("0.####") + mf;
            }
        }

        string _bsTarget = "0";


        public string BiasTarget
        {
            get
            {
                return _bsTarget;
            }
            set
            {
                // Parsing uses the current culture and throws on non-numeric text before _bsTarget
                // changes, so the stored text stays the last value the model accepted.
                Model.Level = double.Parse(value);
                _bsTarget = value;
                OnPropertyChanged(nameof(SetBiasCMD));
                OnPropertyChanged();
            }
        }

        public ICommand MeasureBiasCMD => new DelegateCommand(
                ()=>
                {
                    BiasSense = Model.MeasureI(10).ToString("F3");
                });


        /// <summary>
        /// SetBias reassigns the stored target, which parses it again and rewrites Model.Level.
        /// </summary>
        public ICommand SetBiasCMD => new DelegateCommand(SetBias);

        public ICommand ShowEEPROMCMD => new DelegateCommand(ShowEEPROM);

        public ICommand MakeLikeMeCMD => new DelegateCommand(MakeLikeMe);

        private void MakeLikeMe()
        {          
            RaiseAttnNeeded(AttnType.cloneme, this);
        }

        public ICommand CalBiasCMD => new DelegateCommand(() =>
        {
            Model.IO.StartLongTask(CalibrateBias, "Calibrating Bias"); 
        });

        public
        void CalibrateV()
        {
            const int CalPoints = 2;
            double max = Model.DacMaxmVolt;
            double[] vbuf = new double[CalPoints];
            double[] xbuf = new double[CalPoints];

            var oldMode = Model.Parent.ReaderVoltageMode;
            // Example: CalibrateAt 50 gives 0.5; CalibrateAt 150 gives 1.5, which is replaced by
            // 0.75.
            double _cCent = CalibrateAt / 100;
            if (_cCent < 0 || _cCent > 1)
                _cCent = 0.75;
            // With HPversion 0 the set point is capped at 900: max 2000 at 0.5 would be 1000, so
            // the fraction becomes 0.45.
            if (Model.HPversion == 0 && max * _cCent > 900)
            {
                _cCent = 900 / max;
            }

            // With two points the buffer becomes {-max*fraction, +max*fraction}, e.g. {-900, 900}
            // for max 2000 at 0.45.
            double step = 2 * (max * _cCent) / (CalPoints - 1);
            for (int i = 0; i < CalPoints; i++)
            {
                xbuf[i] = -max * _cCent + i * step;
            }

            Model.DynamicBEControl = x12BiasSource.DynBE.Range;
            Model.FloatOutput = x12BiasSource.GNDState.Grounded;
            Model.Output = true;
            // HP hardware routes the channel through the V path at gain x1; other hardware uses
            // clamp 2, bias on channel 1, gain x10 and reader voltage mode.
            if (Model.HPversion != 0)
            {
                Model.Parent.set_ELGout(Model.myDTNum / 2, Model.Channel,
                    x12FrontEnd.eELGOut.PathV);
                Model.Parent.DCGainSel = x12FrontEnd.eDCGain.x1;
            }
            else
            {
                Model.Parent.rdClampVoltage = 2;
                Model.Parent.rdBiasEnable = x12FrontEnd.eMultiChan.Chan1;
                Model.Parent.DCGainSel = x12FrontEnd.eDCGain.x10;
                Model.Parent.ReaderVoltageMode = true;
            }
            Model.SelectMuxVBias();
            string ccaption = "VBiasCal " + ID;
            try
            {
                var ranges = new x12BiasSource.ERange[]
                {
                    x12BiasSource.ERange.RangeV0,
                };
                for (int i = 0; i < ranges.Length; i++)
                {
                    Model.BiasRange = ranges[i];
                    // Gain 1 and offset 0 clear the previous correction so the readings reflect
                    // the raw DAC response.
                    Model.set_DACGain(Model.BiasRange, 1);
                    Model.set_DACOffs(Model.BiasRange, 0);
                    for (int s = 0; s < CalPoints; s++)
                    {
                        Model.Level = xbuf[s];
                        vbuf[s] = 1000 * Model.Parent.ReadADCSamples(Model.Channel, 255);
                        logger.Debug(ccaption + " STP:{0} BIAS:{1}", s, vbuf[s]);
                    }

                    var off = 0.0;
                    var gain = 0.0;
                    var sd = 0.0;
                    // Fits a line through the measured and requested pairs, passing CalPoints - 1
                    // as the count argument.
                    x12core.Utils.RegressionLin(vbuf, xbuf, CalPoints - 1, ref off, ref gain, ref sd);
                    Model.IO.UpdateUserStatus(string.Format("{0} Range:{1} G:{2} O:{3}",
                        ccaption, i, gain.ToString("F3"),
                        off.ToString("F3")));
                    // A rejected fit throws, and the catch below only reports it, so the old
                    // correction is not replaced.
                    if (Math.Abs(gain) > 10000 || Math.Abs(off) > 1000
                        || Math.Pow(sd, 2) < 0.9 ||
                        double.IsInfinity(off) ||
                        double.IsInfinity(gain) ||
                        double.IsNaN(gain) ||
                        double.IsInfinity(off))
                        throw new ProcedureAbortedException(ccaption + " failed");

                    Model.set_DACGain(Model.BiasRange, (float)gain);
                    Model.set_DACOffs(Model.BiasRange, (float)off);
                    // With one range this stays 0 inside the loop.
                    Model.IO.exactProgress = 100f * i / ranges.Length;
                }
            }
            catch (Exception e)
            {
                Model.IO.UpdateUserStatus(ccaption + " Aborted at " + e.Message);
            }
            finally
            {
                // Restores the mode saved before the hardware was reconfigured, on success and on
                // failure.
                Model.Parent.ReaderVoltageMode = oldMode;
            }
        }

        public void CalibrateBias()
        {
            const int CalPoints = 2;
            double max = Model.DacMaxmVolt;
            double[] ibuf = new double[CalPoints];
            double[] xbuf = new double[CalPoints];
            DMM dmm = Utils.gMM;

            double _cCent = CalibrateAt / 100;
            if (_cCent < 0 || _cCent > 1)
                _cCent = 0.75;
            double step = 2 * (max * _cCent) / (CalPoints - 1);
            for (int i = 0; i < CalPoints; i++)
            {
                xbuf[i] = -max * _cCent + i * step;
            }
            string ccaption = "IBiasCal " + ID;
            try
            {
                Model.DynamicBEControl = x12BiasSource.DynBE.Range;
                Model.Output = true;
                // DisChan is used during current measurement; the finally block below grounds the
                // output again.
                Model.FloatOutput = x12BiasSource.GNDState.DisChan;

                // The operator is asked to attach an ammeter with no load before any range is
                // driven.
                dmm.PrepareInputDevice(true, caption: "Connect amper meter to " + ID + ". Remove any load.");
                var ranges = new x12BiasSource.ERange[] { x12BiasSource.ERange.RangeI0,
                    x12BiasSource.ERange.RangeI1,x12BiasSource.ERange.RangeI2,x12BiasSource.ERange.RangeI3 };
                for (int i = 0; i < ranges.Length; i++)
                {
                    // Cancellation is checked before each range; returning skips CalibrateV, but
                    // the finally block still grounds the output.
                    if (Model.IO.CTS.IsCancellationRequested)
                        return;
                    Model.BiasRange = ranges[i];
                    Model.set_DACGain(Model.BiasRange, 1);
                    Model.set_DACOffs(Model.BiasRange, 0);

                    for (int s = 0; s < CalPoints; s++)
                    {
                        Model.Level = xbuf[s];
                        // Waits the meter's configured delay after each level change before
                        // reading.
                        Model.IO.LongWait(Utils.gMM.Delay_s);
                        ibuf[s] = dmm.dmmPtr.Measure(1, "Enter value in mA");
                        logger.Debug(ccaption + " STP:{0} BIAS:{1}", s, ibuf[s]);
                    }

                    var off = 0.0;
                    var gain = 0.0;
                    var sd = 0.0;
                    x12core.Utils.RegressionLin(ibuf, xbuf, CalPoints - 1, ref off, ref gain, ref sd);
                    Model.IO.UpdateUserStatus(string.Format("{0} Range:{1} G:{2} O:{3}",
                        ccaption, i, gain.ToString("F3"),
                        off.ToString("F3")));

                    // A negative slope is reported separately as reversed probes, before the
                    // general plausibility check.
                    if (Math.Sign(gain) < 0)
                        throw new ProcedureAbortedException(ccaption + " Negative Gain detected, check probes polarity");
                    if (Math.Abs(gain) > 10000 || Math.Abs(off) > 1000
                        || Math.Pow(sd, 2) < 0.9 ||
                        double.IsInfinity(off) ||
                        double.IsInfinity(gain) ||
                        double.IsNaN(gain) ||
                        double.IsInfinity(off))
                        throw new ProcedureAbortedException(ccaption + " failed");

                    Model.set_DACGain(Model.BiasRange, (float)gain);
                    Model.set_DACOffs(Model.BiasRange, (float)off);
                    // Progress reads 0, 25, 50 and 75 across the four ranges, then 100 after the
                    // loop.
                    Model.IO.exactProgress = 100f * i / ranges.Length;
                }
                Model.IO.exactProgress = 100;
                // Voltage calibration runs only after all four current ranges pass.
                CalibrateV();
            }
            catch (Exception e)
            {
                Model.IO.UpdateUserStatus(ccaption + " Aborted at " + e.Message);
                // Signals the shared cancellation token so work that checks CTS sees the abort.
                Model.IO.CTS.Cancel();
            }
            finally
            {
                Model.FloatOutput = x12BiasSource.GNDState.Grounded;
            }
        }

        private void ShowEEPROM()
        {
            RaiseAttnNeeded(AttnType.showEE, Model.EE);
        }

        [InjectModelDependency(nameof(Model.BiasRange))]
        public string MaxBias => Model.Max.ToString("F2");
        [InjectModelDependency(nameof(Model.BiasRange))]
        public string MinBias => (-Model.Max).ToString("F2");
        [InjectModelDependency(nameof(Model.BiasRange))]
        public string BiasStep => (Model.defaultMax[(int)Model.BiasRange] / 20).ToString("F2");

        void SetBias()
        {
            BiasTarget = _bsTarget;
        }

        /// <summary>
        /// False only for RangeV0 on HPversion 0 hardware while reader voltage mode is off.
        /// </summary>
        [InjectModelDependency(nameof(Model.BiasRange))]
        public bool RangeValid => Model.Parent.ReaderVoltageMode ||
!(Model.BiasRange == x12BiasSource.ERange.RangeV0 && Model.HPversion == 0);
    }
}
