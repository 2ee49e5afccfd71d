/*
 * Runs a pulsed-bias stress on up to twelve heads, worked as six pairs, and keeps its settings in
 * one OleDb table row per Setup. RunStress's doPartial picks the phases. Zero or more zeroes the
 * sources, programs each pair from a clsSystemGhost snapshot, searches non-mA biases on a new
 * start through AdjustVariableBias and FindBias, sets the field and pulse timing, and starts both
 * front ends. Exactly 0 also waits for pulsing to end, and zero or less restores the channels.
 * Per-head arrays carry levels found on a new start into later calls, and AllResults holds each
 * head's results for RunTest to publish.
 */
using Quasi97;
using System;
using System.Collections.Generic;
using System.Linq;
using x12TestsApp;
using System.Data.OleDb;
using System.Windows.Forms;
using System.Data;
using Microsoft.CSharp;
using System.Runtime.CompilerServices;
using x12core;

namespace x12TestsApp
{
    /// <summary>
    /// Every per-head array here has 12 entries indexed by head number 0 to 11; an even head and
    /// the odd head after it are set up together on one channel pair.
    /// </summary>
    public class cls12xPulsed : Quasi97.clsQSTTestNET, iStressModule
    {
        // Constants ////////////////////////////////////////////////////////////////
        public static String SharedTestID = "12x_PulsingBias";
        /// <summary>
        /// Tag passed with every ExceptionHandler call in this class, so logged errors point back
        /// here.
        /// </summary>
        private const string ErrModID = "clsPulsedBias6x:";

        // For easier coding
        public enum Device : short
        {
          RDA = 1,
          RDB = 2,
          RDC = 3,
          Aux = 4,
          ELG = 5,
          ELGD = 6
        }

        /// <summary>
        /// In SetBiasLL, FindBias and AdjustVariableBias any value other than ElgA or ElgB goes to
        /// the C channel, while sysResetELGA matches only the three members and touches no channel
        /// for any other value.
        /// </summary>
        public enum ELGpins
        {
            ElgA = 1,
            ElgB = 2,
            ElgC = 3
        }

        /// <summary>
        /// FindBias receives these as a short: 0 applies the value directly, 1 runs the voltage
        /// search and any other value the power search; NeedsBiasAdjust lets only non-mA elements
        /// reach the search.
        /// </summary>
        public enum eBiasUnits
        {
            mA = 0,
            mV = 1,
            mW = 2
        }

        /// <summary>
        /// Result names: the constructor passes this instance to RegisterResults2, and RunStress
        /// uses these strings as the names in AddResult2, so a text change here changes the names
        /// the results are filed under.
        /// </summary>
        private class NV
        {
            public string RABias = "Read A Bias";
            public string RBBias = "Read B Bias";
            public string RCBias = "Read C Bias";
            public string AuxBias = "Aux Bias";
            public string ELGBias = "ELG Bias";
            public string ELGDBias = "ELGD Bias";
            public string onTime = "ONTime (us)";
            public string OffTime = "OFFTime (us)";
            public string Cycles = "Cycles";
            public string MagField = "Magnetic Field (Oe)";
            public string Dur = "Duration (s)";
        }
        NV mynV = new NV();

        // Local variables /////////////////////////////////////////////////////////
        private OleDbConnection Dbptr; // local connection to the database.
        private string MyTableCommon = "HGA_PulsedBias_Common";
        /// <summary>
        /// One ResultNet per head. The constructor seeds each with every registered result at 0;
        /// RunStress clears and refills both heads of a pair, and RunTest publishes the current
        /// head's.
        /// </summary>
        Quasi97.ResultNet[] AllResults = new Quasi97.ResultNet[12];

        /// <summary>
        /// Read levels per head before BiasPercent scaling: RunStress applies (BiasPercent / 100)
        /// times these values. AdjustVariableBias stores the found level divided by that same
        /// scale, so multiplying back gives exactly the level it programmed.
        /// </summary>
        private float[] _stressBiasRA = new float[12];
        private float[] _stressBiasRB = new float[12];
        private float[] _stressBiasRC = new float[12];

        /// <summary>
        /// Read modes saved by the start phase of RunStress and written back by its finish phase.
        /// </summary>
        private int[,] RWmodeReset = new int[6,3];

        // These are internal alias variables that will be accessed directly only by their respective properties
        private float mvarClampingV;
        /// <summary>
        /// ReadBiasMin is where FindBias starts every search and the starting level of adjusted
        /// read elements on a new start; ReadBiasMax caps the magnitude of each search step.
        /// Neither setter checks its value.
        /// </summary>
        private float mvarReadBiasMin, mvarReadBiasMax;
        private float mvarMagneticField;
        private int mvarCycles;
        private float mvarOnTime;
        private float mvarOffTime;

        private bool[] mvarReadOn = new bool[12];
        private short[] mvarReadUnit = new short[12];
        private float[,] mvarReadBias = new float[12, 2];

        /// <summary>
        /// Aux, ELG and ELGD levels per head, held like the read arrays: unscaled by BiasPercent,
        /// refreshed on a new start and reused on later starts.
        /// </summary>
        private float[] mvarauxbias = new float[12];
        private float[] mvarelgbias = new float[12];
        private float[] mvarElgDbias = new float[12];

        /// <summary>
        /// One settings snapshot per head. RunStress fills the even head's entry of each pair and,
        /// on a new start, copies it into the odd head's; ActivateBoard writes a snapshot to the
        /// hardware.
        /// </summary>
        private clsSystemGhost[] objSystemGhost;
        public delegate void UpdateElapsedTimeEventHandler(string p1);
        /// <summary>
        /// Raised by RunStress with an empty string once per call that gets past setup, and with
        /// elapsed seconds to two decimals while it waits for pulsing.
        /// </summary>
        private event UpdateElapsedTimeEventHandler UpdateElapsedTimeEvent;
        public event UpdateElapsedTimeEventHandler UpdateElapsedTime
        {
            add { this.UpdateElapsedTimeEvent += value; }
            remove { this.UpdateElapsedTimeEvent -= value; }
        }

        /// <summary>
        /// Element selection: each flag starts false and RestoreParameters loads it. A false flag
        /// gives that element 0 in the snapshot and keeps it out of the bias search, since
        /// NeedsBiasAdjust requires the flag.
        /// </summary>
        public bool stressRA = false;
        public bool stressRB = false;
        public bool stressRC = false;
        public bool stressAux = false;
        public bool stressELG = false;
        public bool stressELGD = false;
        /// <summary>
        /// Besides choosing the write-current level, when true the finish phase of RunStress sets
        /// PrWrRdMode to 1 before zeroing the sources.
        /// </summary>
        public bool stressWR = false;  // stress the write head?

        /// <summary>Used to check whether RunStress is being called with a new "Start" condition or not.
        /// If yes, the test needs to run all the variable bias adjustments.
        /// Otherwise, even on new elements, it should run with the biases already adjusted.</summary>
        public DateTime StartDate
        {
            get { return _StartDate; }
            set { _StartDate = value; }
        }
        /// <summary>
        /// Both dates start at MinValue, so RunStress sees no new start until StartDate is set to a
        /// different value; the first call after that change, whatever its doPartial, counts as the
        /// new start and copies StartDate into LastStartDate, so later calls do not.
        /// </summary>
        private DateTime _StartDate = DateTime.MinValue;
        private DateTime LastStartDate = DateTime.MinValue;

        /// <summary>
        /// Reads default to Range500, Aux and ELG to RangeVR and ELGD to Range10V. An element on
        /// RangeVR is never searched, and biasRangeRA alone also picks RWMode 1 or 3 for all three
        /// read channels in the pulse pass.
        /// </summary>
        private x12core.x12BiasSource.ERange _bRangeRA = x12core.x12BiasSource.ERange.Range500;
        public x12core.x12BiasSource.ERange biasRangeRA
        {
            get { return _bRangeRA; }
            set { _bRangeRA = value; }
        }

        private x12core.x12BiasSource.ERange _bRangeRB = x12core.x12BiasSource.ERange.Range500;
        public x12core.x12BiasSource.ERange biasRangeRB
        {
            get { return _bRangeRB; }
            set { _bRangeRB = value; }
        }

        private x12core.x12BiasSource.ERange _bRangeRC = x12core.x12BiasSource.ERange.Range500;
        public x12core.x12BiasSource.ERange biasRangeRC
        {
            get { return _bRangeRC; }
            set { _bRangeRC = value; }
        }

        private x12core.x12BiasSource.ERange _bRangeAux = x12core.x12BiasSource.ERange.RangeVR;
        public x12core.x12BiasSource.ERange biasRangeAux
        {
            get { return _bRangeAux; }
            set { _bRangeAux = value; }
        }

        private x12core.x12BiasSource.ERange _bRangeELG = x12core.x12BiasSource.ERange.RangeVR;
        public x12core.x12BiasSource.ERange biasRangeELG
        {
            get { return _bRangeELG; }
            set { _bRangeELG = value; }
        }

        private x12core.x12BiasSource.ERange _bRangeELGD = x12core.x12BiasSource.ERange.Range10V;
        public x12core.x12BiasSource.ERange biasRangeELGD
        {
            get { return _bRangeELGD; }
            set { _bRangeELGD = value; }
        }

        /// <summary>
        /// Never initialised here, so until set it holds 0, which matches no ELGpins member and
        /// falls into the C-channel branches.
        /// </summary>
        private ELGpins _elgDevice;
        public ELGpins ElgDevice
        {
            get { return _elgDevice; }
            set { _elgDevice = value; }
        }

        /// <summary>
        /// Used as volts: mV biases are accepted from 1 to 1000 * 5 = 5000, and mW biases within
        /// plus or minus 5 times the channel source's Max.
        /// </summary>
        private float MaxVolt = 5;

        private eBiasUnits _biasModeRA = eBiasUnits.mA;
        public eBiasUnits BiasModeRA
        {
            get { return _biasModeRA; }
            set { _biasModeRA = value; }
        }

        private eBiasUnits _biasModeRB = eBiasUnits.mA;
        public eBiasUnits BiasModeRB
        {
            get { return _biasModeRB; }
            set { _biasModeRB = value; }
        }

        private eBiasUnits _biasModeRC = eBiasUnits.mA;
        public eBiasUnits BiasModeRC
        {
            get { return _biasModeRC; }
            set { _biasModeRC = value; }
        }

        private eBiasUnits _biasModeAux = eBiasUnits.mV;
        public eBiasUnits BiasModeAux
        {
            get { return _biasModeAux; }
            set { _biasModeAux = value; }
        } 
        private eBiasUnits _biasModeELG = eBiasUnits.mV;
        public eBiasUnits BiasModeELG
        {
            get { return _biasModeELG; }
            set { _biasModeELG = value; }
        }

        private eBiasUnits _biasModeELGD = eBiasUnits.mA;
        public eBiasUnits BiasModeELGD
        {
            get { return _biasModeELGD; }
            set { _biasModeELGD = value; }
        }


        /// <summary>
        /// Fixed text; BiasWR has no unit choice and is checked only against WR_CH's source range.
        /// </summary>
        public string BiasModeWR
        {
            get { return "mA"; }  // Don't ask...
        }

        private float _biasRA = 0.3f;
        public float BiasRA
        {
            get { return _biasRA; }
            set
            {
                // The limits depend on BiasModeRA at the moment of the set, so changing the mode
                // later does not recheck a stored value; when ValidateItem returns false the
                // previous value stays. With MaxVolt 5, mV accepts 1 to 5000 and mW accepts plus
                // or minus 5 times RA_CH.Src.Max.
                switch (BiasModeRA)
                {
                    case eBiasUnits.mA:
                        if (modMain.ValidateItem(ref value, "RA Bias", (float)modMain.qst.x12HGA.RA_CH.Src.Min, (float)modMain.qst.x12HGA.RA_CH.Src.Max))
                            _biasRA = value;
                        break;
                    case eBiasUnits.mV:
                        if (modMain.ValidateItem(ref value, "RA Bias", 1, 1000 * MaxVolt))
                            _biasRA = value;
                        break;
                    case eBiasUnits.mW:
                        float max_watts = Convert.ToSingle(MaxVolt * modMain.qst.x12HGA.RA_CH.Src.Max);
                        if (modMain.ValidateItem(ref value, "RA Bias", -max_watts, max_watts))
                            _biasRA = value;
                        break;
                }
            }
        }

        private float _biasRB = 0.3f;
        public float BiasRB
        {
            get { return _biasRB; }
            set
            {
                // Same rules as BiasRA, with RB_CH's limits and BiasModeRB.
                switch (BiasModeRB)
                {
                    case eBiasUnits.mA:
                        if (modMain.ValidateItem(ref value, "RB Bias", (float)modMain.qst.x12HGA.RB_CH.Src.Min, (float)modMain.qst.x12HGA.RB_CH.Src.Max))
                            _biasRB = value;
                        break;
                    case eBiasUnits.mV:
                        if (modMain.ValidateItem(ref value, "RB Bias", 1, 1000 * MaxVolt))
                            _biasRB = value;
                        break;
                    case eBiasUnits.mW:
                        float max_watts = Convert.ToSingle(MaxVolt * modMain.qst.x12HGA.RB_CH.Src.Max);
                        if (modMain.ValidateItem(ref value, "RB Bias", -max_watts, max_watts))
                            _biasRB = value;
                        break;
                }
            }
        }

        private float _biasRC = 0.3f;
        public float BiasRC
        {
            get { return _biasRC; }
            set
            {
                // Same rules as BiasRA, with RC_CH's limits and BiasModeRC.
                switch (BiasModeRC)
                {
                    case eBiasUnits.mA:
                        if (modMain.ValidateItem(ref value, "RC Bias", (float)modMain.qst.x12HGA.RC_CH.Src.Min, (float)modMain.qst.x12HGA.RC_CH.Src.Max))
                            _biasRC = value;
                        break;
                    case eBiasUnits.mV:
                        if (modMain.ValidateItem(ref value, "RC Bias", 1, 1000 * MaxVolt))
                            _biasRC = value;
                        break;
                    case eBiasUnits.mW:
                        float max_watts = Convert.ToSingle(MaxVolt * modMain.qst.x12HGA.RC_CH.Src.Max);
                        if (modMain.ValidateItem(ref value, "RC Bias", -max_watts, max_watts))
                            _biasRC = value;
                        break;
                }
            }
        }

        private float _biasAux = 100;
        public float BiasAux
        {
            get { return _biasAux; }
            set
            {
                // Same rules as the read biases, with X_ch limits; the default 100 is in mV.
                switch (BiasModeAux)
                {
                    case eBiasUnits.mA:
                        if (modMain.ValidateItem(ref value, "Aux Bias", (float)modMain.qst.x12HGA.X_ch.Src.Min, (float)modMain.qst.x12HGA.X_ch.Src.Max))
                            _biasAux = value;
                        break;
                    case eBiasUnits.mV:
                        if (modMain.ValidateItem(ref value, "Aux Bias", 1, 1000 * MaxVolt))
                            _biasAux = value;
                        break;
                    case eBiasUnits.mW:
                        float max_watts = Convert.ToSingle(MaxVolt * modMain.qst.x12HGA.X_ch.Src.Max);
                        if (modMain.ValidateItem(ref value, "Aux Bias", -max_watts, max_watts))
                            _biasAux = value;
                        break;
                }
            }
        }

        private float _biasELG = 100;
        public float BiasELG
        {
            get { return _biasELG; }
            set
            {
                // Same rules as the read biases, with EA_ch limits whichever pin ElgDevice names.
                switch (BiasModeELG)
                {
                    case eBiasUnits.mA:
                        if (modMain.ValidateItem(ref value, "ELG Bias", (float)modMain.qst.x12HGA.EA_ch.Src.Min, (float)modMain.qst.x12HGA.EA_ch.Src.Max))
                            _biasELG = value;
                        break;
                    case eBiasUnits.mV:
                        if (modMain.ValidateItem(ref value, "ELG Bias", 1, 1000 * MaxVolt))
                            _biasELG = value;
                        break;
                    case eBiasUnits.mW:
                        float max_watts = Convert.ToSingle(MaxVolt * modMain.qst.x12HGA.EA_ch.Src.Max);
                        if (modMain.ValidateItem(ref value, "ELG Bias", -max_watts, max_watts))
                            _biasELG = value;
                        break;
                }
            }
        }

        private float _biasELGD = 1;
        public float BiasELGD
        {
            get { return _biasELGD; }
            set
            {
                // Same rules as the read biases, with ED_ch limits; the default 1 is in mA.
                switch (BiasModeELGD)
                {
                    case eBiasUnits.mA:
                        if (modMain.ValidateItem(ref value, "ELGD Bias", (float)modMain.qst.x12HGA.ED_ch.Src.Min, (float)modMain.qst.x12HGA.ED_ch.Src.Max))
                            _biasELGD = value;
                        break;
                    case eBiasUnits.mV:
                        if (modMain.ValidateItem(ref value, "ELGD Bias", 1, 1000 * MaxVolt))
                            _biasELGD = value;
                        break;
                    case eBiasUnits.mW:
                        float max_watts = Convert.ToSingle(MaxVolt * modMain.qst.x12HGA.ED_ch.Src.Max);
                        if (modMain.ValidateItem(ref value, "ELGD Bias", -max_watts, max_watts))
                            _biasELGD = value;
                        break;
                }
            }
        }

        private float _biasWR;
        public float BiasWR
        {
            get { return _biasWR; }
            set
            {
                if (modMain.ValidateItem(ref value, "WR Bias", (float)modMain.qst.x12HGA.WR_CH.Src.Min, (float)modMain.qst.x12HGA.WR_CH.Src.Max))
                    _biasWR = value;
            }
        }

        public float MagneticField
        {
            get { return mvarMagneticField; }
            set
            {
                double newvalue = Convert.ToDouble(value);
                // Limits are plus and minus the absolute MaximumField, so the range is symmetric
                // even if the system value is negative; a rejected value leaves the old field.
                bool valok = modMain.ValidateItem(ref newvalue, TestID + "." + UserName + " : Magneticfield", - Math.Abs(modMain.qst.SystemParameters.MaximumField),Math.Abs(modMain.qst.SystemParameters.MaximumField));
                if (valok) 
                    mvarMagneticField = Convert.ToSingle(newvalue);
            }
        }

        public float OnTime
        {
            get
            {
                return mvarOnTime;
            }
            set
            {
                double newvalue = Convert.ToDouble(value);
                // The stored value is whatever ValidateItem leaves in newvalue, whichever result
                // it returns. The lower limit 6 keeps RunStress's (OnTime - 5) / 0.98 positive: 6
                // gives 1 / 0.98 = 1.02, truncated to 1.
                modMain.ValidateItem(ref newvalue, TestID + "." + UserName + " : OnTime", 6, 65000);
                // now if are things are right lets go for it
                mvarOnTime = Convert.ToSingle(newvalue);
            }
        }

        public float OffTime
        {
            get
            {
                return mvarOffTime;
            }
            set
            {
                double newvalue = Convert.ToDouble(value);
                // Same handling as OnTime; the value feeds PulseOffTime_us through the same (x -
                // 5) / 0.98 step.
                modMain.ValidateItem(ref newvalue, TestID + "." + UserName + " : OffTime", 6, 65000);

                // now if are things are right lets go for it
                mvarOffTime = Convert.ToSingle(newvalue);
            }
        }

        public override int Cycles
        {
            get
            {
                return mvarCycles;
            }
            set
            {
                double newvalue = Convert.ToDouble(value);
                // Stored as whatever ValidateItem leaves in newvalue; Convert.ToInt32 rounds to
                // the nearest integer, halves to even. It is also the pulse count given to both
                // front ends.
                modMain.ValidateItem(ref newvalue, TestID + "." + UserName + " : Cycles", 1, 65000);

                // now if are things are right lets go for it
                mvarCycles = Convert.ToInt32(newvalue);
            }
        }

        /// <summary>
        /// Only stored and restored here, as the Clamping column; RunStress programs ClampVoltage 2
        /// without reading it.
        /// </summary>
        public float ClampingV
        {
            get
            {
                return mvarClampingV;
            }
            set
            {
                mvarClampingV = value;
            }
        }

        public float ReadBiasMin
        {
            get
            {
                return mvarReadBiasMin;
            }
            set
            {
                mvarReadBiasMin = value;
            }
        }

        public float ReadBiasMax
        {
            get
            {
                return mvarReadBiasMax;
            }
            set
            {
                mvarReadBiasMax = value;
            }
        }

        private float _BiasPercent = 100;
        /// <summary>
        /// Percentage applied to read levels and to searched Aux, ELG and ELGD levels; 100 leaves
        /// them as set. At 0, AdjustVariableBias divides by zero in float arithmetic, which stores
        /// Infinity or NaN instead of throwing.
        /// </summary>
        public float BiasPercent
        {
            get { return _BiasPercent;}
            set {_BiasPercent = value;}
        }

        // Public properties ///////////////////////////////////////////////////////
        public override bool TestNotAvailable

        {
            get { return modMain.gTestNotAvailable(this); }
        }

        public float ExpectedExecutionTime
        {
            get
            {
                // Seconds: Cycles periods of OnTime + OffTime microseconds, plus 5. For example
                // 1000 cycles of 100 + 900 us give 1 s + 5 = 6 s.
                return Convert.ToSingle(Cycles * (OnTime + OffTime) / Math.Pow(10,6) + 5);
            }
        }

        // Constructors/Destructors ////////////////////////////////////////////////
        //New is called when a new instance of the test is created.
        public cls12xPulsed()
        {
            short j = 0;

            // Snapshots exist before any RunStress, so the new-start copy and ActivateBoard on odd
            // heads always have an object.
            objSystemGhost = new clsSystemGhost[12];
            for (j = 0; j < 12; j++)
            {
                objSystemGhost[j] = new clsSystemGhost();
            }

            short idx = 0;
            try
            {
                // Called before the loop below reads colResultNames.
                RegisterResults2(mynV);

                idx = 0;
                // Gives each of the 12 heads its own ResultNet with one entry per name in
                // colResultNames, each starting at 0.
                while (idx <= AllResults.Length - 1)
                {
                    AllResults[idx] = new ResultNet();
                    for (int jdx = 0; jdx <= (short)(colResultNames.Count() - 1); jdx++)
                        AllResults[idx].AddResult2(colResultNames[jdx].ResultID, 0, 1, true);
                    idx++;
                }

                // Each clsTestParam binds a display label to a property name on this object; all
                // five pass float, the type of BiasPercent.
                var parameter = new Quasi97.clsTestParam(this, "Bias (%)", "BiasPercent", (BiasPercent).GetType());
                colParameters.Add(parameter);
                parameter = new Quasi97.clsTestParam(this, "On Time (us)", "OnTime", (BiasPercent).GetType());
                colParameters.Add(parameter);
                parameter = new Quasi97.clsTestParam(this, "Off Time (us)", "OffTime", (BiasPercent).GetType());
                colParameters.Add(parameter);
                parameter = new Quasi97.clsTestParam(this, "Cycles", "Cycles", (BiasPercent).GetType());
                colParameters.Add(parameter);
                parameter = new Quasi97.clsTestParam(this, "Magnetic Field (Oe)", "MagneticField", (BiasPercent).GetType());
                colParameters.Add(parameter);
            }
            catch (Exception ex)
            {
                // A failure is logged and construction carries on, so steps after the failing one
                // are not done.
                modMain.ExceptionHandler("New", ex, ErrModID);
            }
        }

        //This is called when the test is released.
        ~cls12xPulsed()
        {
            // Drops the references this object holds to its results and connection.
            short idx = 0;
            for (idx = 0; idx <= (short)(AllResults.Length - 1); idx++)
                AllResults[idx] = null;
            Dbptr = null;
        }

        // Methods /////////////////////////////////////////////////////////////////
        // Performs the stress.
        public float RunStress(short doPartial)
        {
            // doPartial picks phases: 0 or more sets up and starts pulsing, 0 also waits for the
            // end, 0 or less restores the channels; so 1 only starts, -1 only stops and 0 does
            // all. The return is Cycles * OnTime / 1e6 seconds from calls that restore, else 0;
            // 1000 cycles at 100 us return 0.1.
            float timetotal = 0;
            short i = 0;
            CStopWatchMM clock = new CStopWatchMM();
            int[] timeSoFar = new int[6];
            int onTimeUs = 0, offTimeUs = 0;
            bool[] active = new bool[2];
            bool newStart = false;
            float curField = 0;

            // Checked before anything else, so without START every phase, stopping included, does
            // nothing and returns 0.
            if (modMain.qst.QuasiParameters.Start == false)
            {
                System.Windows.Forms.MessageBox.Show("START must be pressed before running this stress", "x12Tests", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return 0;
            }
            try
            {
                // Compared and updated on each call that passes the START check, so only the first
                // such call after StartDate changes reruns the bias searches.
                newStart = this.LastStartDate != this.StartDate;
                LastStartDate = this.StartDate;

                if (doPartial >= 0)
                {
                    // Clears any earlier abort request before this run's setup.
                    modMain.qst.QuasiParameters.AbortTest = false;
                    double testFrequency = modMain.qst.SynthBoardParameters.Frequency;
                    // Kept on for the stress; the finish phase restores it from
                    // SystemParameters.BiasOnInWriteMode.
                    modMain.qst.QSTHardware.BiasOnDuringWrite = true;

                    #region Initialize _stressBias to minimum
                    // On a new start, adjusted elements begin at their minimum so the search
                    // starts low; later calls keep the levels found then. Elements not adjusted
                    // take the configured bias value.
                    for (i = 0; i < 12; i++)
                    {
                        #region RA
                        // An adjusted element that is not on a new start keeps the level found
                        // earlier, since neither branch assigns it.
                        if (NeedsBiasAdjust(Device.RDA) && newStart)
                        {
                            _stressBiasRA[i] = ReadBiasMin;
                        }
                        else if (!NeedsBiasAdjust(Device.RDA))
                            _stressBiasRA[i] = BiasRA;
                        #endregion
                        #region RB
                        if (NeedsBiasAdjust(Device.RDB) && newStart)
                        {
                            _stressBiasRB[i] = ReadBiasMin;
                        }
                        else if (!NeedsBiasAdjust(Device.RDB))
                            _stressBiasRB[i] = BiasRB;
                        #endregion
                        #region RC
                        if (NeedsBiasAdjust(Device.RDC) && newStart)
                        {
                            _stressBiasRC[i] = ReadBiasMin;
                        }
                        else if (!NeedsBiasAdjust(Device.RDC))
                            _stressBiasRC[i] = BiasRC;
                        #endregion
                        #region Aux
                        if (NeedsBiasAdjust(Device.Aux) && newStart)
                        {
                            // Aux starts from X_ch's source minimum rather than ReadBiasMin.
                            mvarauxbias[i] = (float)modMain.qst.x12HGA.X_ch.Src.Min;
                        }
                        else if (!NeedsBiasAdjust(Device.Aux))
                            mvarauxbias[i] = BiasAux;
                        #endregion
                        #region ELGD
                        if (NeedsBiasAdjust(Device.ELGD) && newStart)
                        {
                            mvarElgDbias[i] = (float)modMain.qst.x12HGA.X_ch.Src.Min;
                        }
                        else if (!NeedsBiasAdjust(Device.ELGD))
                            mvarElgDbias[i] = BiasELGD;
                        #endregion
                        #region ELG
                        if (NeedsBiasAdjust(Device.ELG) && newStart)
                        {
                            mvarelgbias[i] = (float)modMain.qst.x12HGA.EA_ch.Src.Min;
                        }
                        else if (!NeedsBiasAdjust(Device.ELG))
                            mvarelgbias[i] = BiasELG;
                        #endregion
                    }
                    #endregion

                    #region Turn off Bias
                    // Each even i selects one head pair; zeroing channel indices 0 and 1 of every
                    // source before the snapshots are written leaves no earlier level on any of
                    // them.
                    for (i = 0; i <= 11; i += 2)
                    {
                        modMain.qst.x12HGA.AssignHeadPairToChannels(i);
                        modMain.qst.x12HGA.RA_CH.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.RA_CH.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.RB_CH.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.RB_CH.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.RC_CH.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.RC_CH.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.X_ch.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.X_ch.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.ED_ch.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.ED_ch.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.EA_ch.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.EA_ch.Src.set_Level(1, 0);


                        // Not sure if this is needed here...
                        modMain.qst.x12HGA.RA_CH.Src.set_Output(0, false);
                        modMain.qst.x12HGA.RA_CH.Src.set_Output(1, false);
                    }
                    #endregion

                    for (i = 0; i <= 11; i += 2)
                    {
                        modMain.qst.x12HGA.AssignHeadPairToChannels(i);
                        // clsHeadCtrlIDX turns the head number into side, dtcNum and channel
                        // index; MuxRoot and ABHVSelector route that side's front end to this pair
                        // before any channel is read or set.
                        clsx12HGA.clsHeadCtrlIDX curhead = new clsx12HGA.clsHeadCtrlIDX(); curhead.Head = i;
                        modMain.qst.x12HGA.objx12.x6FE[curhead.side].MuxRoot = (x12core.x12FrontEnd.eMuxRoot)(curhead.dtcNum);
                        modMain.qst.x12HGA.objx12.ABHVSelector = curhead.side;
                        // Saved here, before the pulse pass sets them to 1 or 3, and written back
                        // by the finish phase.
                        RWmodeReset[i%2,0] = modMain.qst.x12HGA.RA_CH.RWMode;
                        RWmodeReset[i%2,1] = modMain.qst.x12HGA.RB_CH.RWMode;
                        RWmodeReset[i%2,2] = modMain.qst.x12HGA.RC_CH.RWMode;

                        active[0] = Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[i, 1]);
                        active[1] = Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[(short)(i + 1), 1]);

                        // Both heads' rows are cleared so each run lists only the values added
                        // below.
                        AllResults[i].Results.Rows.Clear();
                        AllResults[1 + i].Results.Rows.Clear();

                        // The ElgDevice number later becomes OutMux in sysResetELGA.
                        objSystemGhost[i].ShieldDefault = Convert.ToInt32(ElgDevice);
                        // Convert.ToInt32 of a flag gives 1 or 0. On a new start an adjusted ELG
                        // gets BiasELG here only until AdjustVariableBias writes the found level
                        // into the snapshot; later starts use the stored level times BiasPercent /
                        // 100.
                        objSystemGhost[i].ShieldVolt[0] = stressELG ? (NeedsBiasAdjust(Device.ELG) && !newStart ? (BiasPercent / 100) * mvarelgbias[i] : BiasELG) : 0;
                        objSystemGhost[i].ShieldVoltEnable = Convert.ToInt32(stressELG);
                        objSystemGhost[i].ShieldBiasOnInReadMode = Convert.ToInt32(stressELG);
                        objSystemGhost[i].ShieldBiasMode = Convert.ToInt16(biasRangeELG);
                        objSystemGhost[i].ELGDBias = stressELGD ? (NeedsBiasAdjust(Device.ELGD) && !newStart ? (BiasPercent / 100) * mvarElgDbias[i] : BiasELGD) : 0;
                        objSystemGhost[i].ELGDBiasMode = Convert.ToInt16(biasRangeELGD);
                        objSystemGhost[i].ELGDRWMode = Convert.ToInt32(stressELGD);
                        objSystemGhost[i].ELGDVoltEnable = Convert.ToInt32(stressELGD);
                        objSystemGhost[i].ReadBiasMode = Convert.ToInt16(biasRangeRA);
                        // Read levels are scaled by BiasPercent here; Aux, ELG, ELGD and write use
                        // their configured values unscaled, but after a new start a searched Aux,
                        // ELG or ELGD gets its level found then. Elements not stressed get 0.
                        objSystemGhost[i].DefaultReadBiasCh1 = stressRA ? (BiasPercent / 100) * _stressBiasRA[i] : 0;
                        // Through LegacytoRWMode in sysResetRead this gives each stressed read
                        // channel RWMode 1 + (1 << 1) = 3.
                        objSystemGhost[i].BiasOnInWriteMode = 1;
                        objSystemGhost[i].ClampVoltage = 2;
                        objSystemGhost[i].ReadBiasModeRB = Convert.ToInt16(biasRangeRB);
                        objSystemGhost[i].DefaultReadBiasRB = stressRB ? (BiasPercent / 100) * _stressBiasRB[i] : 0;
                        objSystemGhost[i].ReadBiasModeRC = Convert.ToInt16(biasRangeRC);
                        objSystemGhost[i].DefaultReadBiasRC = stressRC ? (BiasPercent / 100) * _stressBiasRC[i] : 0;
                        objSystemGhost[i].DefaultWriteCurrent = stressWR ? BiasWR : 0;
                        objSystemGhost[i].AuxBiasOnInReadMode = Convert.ToInt32(stressAux);
                        objSystemGhost[i].AuxBiasMode = Convert.ToInt16(biasRangeAux);
                        objSystemGhost[i].AuxBiasCurrent[0] = stressAux ? (NeedsBiasAdjust(Device.Aux) && !newStart ? (BiasPercent / 100) * mvarauxbias[i] : BiasAux) : 0;
                        objSystemGhost[i].AuxBiasEnable = Convert.ToInt32(stressAux);

                        // On a new start the even head is activated first, so when FindBias
                        // measures, its channels already have the snapshot's ranges and modes; the
                        // odd head gets a copy of the even snapshot before its own search. Outside
                        // a new start the odd snapshot is not rebuilt and keeps what it last held.
                        if (newStart)
                        {
                            this.ActivateBoard(ref objSystemGhost[i], i);
                            objSystemGhost[(i + 1)] = new clsSystemGhost(objSystemGhost[i]);
                            this.ActivateBoard(ref objSystemGhost[(i + 1)], (i + 1));
                        this.AdjustVariableBias(i, ref objSystemGhost[i]);
                        this.AdjustVariableBias((short)(i + 1), ref objSystemGhost[(i + 1)]);
                        }

                        // Applies the snapshots again, now holding any found levels; ActivateBoard
                        // leaves heads not selected in hdSelect alone.
                        this.ActivateBoard(ref objSystemGhost[i], i);
                        this.ActivateBoard(ref objSystemGhost[(i + 1)], (i + 1));

                        // Recorded values are read back from the snapshots, so they show the
                        // levels programmed, with four decimals.
                        if (stressRA)
                        {
                            AllResults[i].AddResult2(mynV.RABias, objSystemGhost[i].DefaultReadBiasCh1.ToString("F4"), 1, false);
                            AllResults[i + 1].AddResult2(mynV.RABias, objSystemGhost[i + 1].DefaultReadBiasCh1.ToString("F4"), 1, false);
                        }
                        if (stressRB)
                        {
                            AllResults[i].AddResult2(mynV.RBBias, objSystemGhost[i].DefaultReadBiasRB.ToString("F4"), 1, false);
                            AllResults[i + 1].AddResult2(mynV.RBBias, objSystemGhost[i + 1].DefaultReadBiasRB.ToString("F4"), 1, false);
                        }
                        if (stressRC)
                        {
                            AllResults[i].AddResult2(mynV.RCBias, objSystemGhost[i].DefaultReadBiasRC.ToString("F4"), 1, false);
                            AllResults[i + 1].AddResult2(mynV.RCBias, objSystemGhost[i + 1].DefaultReadBiasRC.ToString("F4"), 1, false);
                        }
                        if (stressAux)
                        {
                            AllResults[i].AddResult2(mynV.AuxBias, objSystemGhost[i].AuxBiasCurrent[0].ToString("F4"), 1, false);
                            AllResults[i + 1].AddResult2(mynV.AuxBias, objSystemGhost[i + 1].AuxBiasCurrent[0].ToString("F4"), 1, false);
                        }
                        if (stressELG)
                        {
                            AllResults[i].AddResult2(mynV.ELGBias, objSystemGhost[i].ShieldVolt[0].ToString("F4"), 1, false);
                            AllResults[i + 1].AddResult2(mynV.ELGBias, objSystemGhost[i + 1].ShieldVolt[0].ToString("F4"), 1, false);
                        }
                        if (stressELGD)
                        {
                            AllResults[i].AddResult2(mynV.ELGDBias, objSystemGhost[i].ELGDBias.ToString("F4"), 1, false);
                            AllResults[i + 1].AddResult2(mynV.ELGDBias, objSystemGhost[i + 1].ELGDBias.ToString("F4"), 1, false);
                        }
                        // Timing and cycle values are recorded as configured, not measured.
                        AllResults[i].AddResult2(mynV.onTime, OnTime.ToString("F4"), 1, false);
                        AllResults[i + 1].AddResult2(mynV.onTime, OnTime.ToString("F4"), 1, false);
                        AllResults[i].AddResult2(mynV.OffTime, OffTime.ToString("F4"), 1, false);
                        AllResults[i + 1].AddResult2(mynV.OffTime, OffTime.ToString("F4"), 1, false);
                        AllResults[i].AddResult2(mynV.Cycles, Cycles.ToString("F4"), 1, false);
                        AllResults[i + 1].AddResult2(mynV.Cycles, Cycles.ToString("F4"), 1, false);

                        // Turns on the Aux, ELGD and ELG outputs at both channel indices of the
                        // current pair according to the stress flags.
                        EnableBias(true);
                    }

                    // The field is set only when non-zero, but the measured field is recorded for
                    // all 12 heads either way.
                    if (MagneticField != 0)
                    {
                        modMain.qst.QSTHardware.SetField(modMain.qst.QSTHardware.FieldChannel, MagneticField);
                    }
                    curField = modMain.qst.QSTHardware.GetField(modMain.qst.QSTHardware.FieldChannel);
                    for (i = 0; i <= 11; i += 2)
                    {
                        AllResults[i].AddResult2(mynV.MagField, curField.ToString("F4"), 1, false);
                        AllResults[i + 1].AddResult2(mynV.MagField, curField.ToString("F4"), 1, false);
                    }

                    //At this point all of the channels should be ready to go
                    //now configure clocks:
                    onTimeUs = (int) ((OnTime - 5) / 0.98);
                    modMain.qst.x12HGA.objx12.x6FE[0].PulseOnTime_us = onTimeUs;
                    modMain.qst.x12HGA.objx12.x6FE[1].PulseOnTime_us = onTimeUs;
                    offTimeUs = (int) ((OffTime - 5) / 0.98);
                    modMain.qst.x12HGA.objx12.x6FE[0].PulseOffTime_us = offTimeUs;
                    modMain.qst.x12HGA.objx12.x6FE[1].PulseOffTime_us = offTimeUs;

                    modMain.qst.x12HGA.objx12.x6FE[0].PulseCycles = Cycles;//Total Cycles
                    modMain.qst.x12HGA.objx12.x6FE[1].PulseCycles = Cycles;//Total Cycles

                    modMain.qst.x12HGA.objx12.x6FE[0].PulseModeEnable = true;
                    modMain.qst.x12HGA.objx12.x6FE[1].PulseModeEnable = true;

                    // A second pass over the pairs sets the read channels' RW modes and then their
                    // levels after all snapshots are applied; the mode for RA, RB and RC depends
                    // on biasRangeRA alone.
                    for (i = 0; i <= 11; i+=2)
                    {
                        modMain.qst.x12HGA.AssignHeadPairToChannels(i);
                        clsx12HGA.clsHeadCtrlIDX curhead = new clsx12HGA.clsHeadCtrlIDX(); curhead.Head = i;
                        modMain.qst.x12HGA.objx12.x6FE[curhead.side].MuxRoot = (x12core.x12FrontEnd.eMuxRoot)(curhead.dtcNum);
                        modMain.qst.x12HGA.objx12.ABHVSelector = curhead.side;

                        if (biasRangeRA == x12core.x12BiasSource.ERange.RangeVR)
                        {
                            modMain.qst.x12HGA.RA_CH.RWMode = 1;
                            modMain.qst.x12HGA.RB_CH.RWMode = 1;
                            modMain.qst.x12HGA.RC_CH.RWMode = 1;
                        }
                        else
                        {
                            modMain.qst.x12HGA.RA_CH.RWMode = 3;
                            modMain.qst.x12HGA.RB_CH.RWMode = 3;
                            modMain.qst.x12HGA.RC_CH.RWMode = 3;
                        }
                        curhead = new clsx12HGA.clsHeadCtrlIDX(); curhead.Head = i;
                        // Read levels go to each head's own channel index, scaled by BiasPercent;
                        // these are the first non-zero read levels, since sysResetRead leaves the
                        // read sources at 0.
                        if (stressRA)
                        { modMain.qst.x12HGA.RA_CH.Src.set_Level((short)curhead.ch, (BiasPercent / 100) * _stressBiasRA[i]); }
                        if (stressRB)
                        { modMain.qst.x12HGA.RB_CH.Src.set_Level((short)curhead.ch, (BiasPercent / 100) * _stressBiasRB[i]); }
                        if (stressRC)
                        { modMain.qst.x12HGA.RC_CH.Src.set_Level((short)curhead.ch, (BiasPercent / 100) * _stressBiasRC[i]); }
                        curhead = new clsx12HGA.clsHeadCtrlIDX(); curhead.Head = i + 1;
                        if (stressRA)
                        { modMain.qst.x12HGA.RA_CH.Src.set_Level((short)curhead.ch, (BiasPercent / 100) * _stressBiasRA[i + 1]); }
                        if (stressRB)
                        { modMain.qst.x12HGA.RB_CH.Src.set_Level((short)curhead.ch, (BiasPercent / 100) * _stressBiasRB[i + 1]); }
                        if (stressRC)
                        { modMain.qst.x12HGA.RC_CH.Src.set_Level((short)curhead.ch, (BiasPercent / 100) * _stressBiasRC[i + 1]); }
                    }

                    // Pulsing starts on both front ends together, and the clock is reset right
                    // after the start calls.
                    modMain.qst.x12HGA.objx12.x6FE[0].PulseStart();
                    modMain.qst.x12HGA.objx12.x6FE[1].PulseStart();
                    x12core.x12FrontEnd.ePulseState pulseStatus = modMain.qst.x12HGA.objx12.x6FE[1].PulseStatus;
                    pulseStatus = modMain.qst.x12HGA.objx12.x6FE[0].PulseStatus;
                    clock.Reset();
                    timeSoFar[0] = Convert.ToInt32(clock.ElapsedTimems());
                }

                if (UpdateElapsedTimeEvent != null)
                    this.UpdateElapsedTimeEvent("");

                // Only a doPartial of 0 blocks here. The loop ends as soon as either front end
                // leaves epsOperating.
                if (doPartial == 0)
                {
                    while (modMain.qst.x12HGA.objx12.x6FE[0].PulseStatus == x12core.x12FrontEnd.ePulseState.epsOperating && 
                           modMain.qst.x12HGA.objx12.x6FE[1].PulseStatus == x12core.x12FrontEnd.ePulseState.epsOperating)
                    {
                        if (UpdateElapsedTimeEvent != null)
                            this.UpdateElapsedTimeEvent((clock.ElapsedTimems() / 1000).ToString("F2"));
                        // Messages are pumped only once elapsed time passes the planned length in
                        // microseconds, (onTimeUs + offTimeUs) * Cycles; with 96, 896 and 1000
                        // cycles that is 992000 us, so about 992 ms of waiting before the first
                        // DoEvents.
                        if ((clock.ElapsedTimems() * 1000) > ((onTimeUs + offTimeUs) * Cycles))
                          System.Windows.Forms.Application.DoEvents();
                    }
                    if (UpdateElapsedTimeEvent != null)
                        this.UpdateElapsedTimeEvent((clock.ElapsedTimems() / 1000).ToString("F2"));
                }

                if (doPartial <= 0)
                {
                    // Should the entire board leave the device in Write mode?
                    if (stressWR)
                        modMain.qst.QSTHardware.PrWrRdMode = 1;

                    #region Return all channels to original state
                    // Restores each pair: every source to 0 and the saved read RW modes back, and
                    // records a duration computed from the settings, Cycles * (OnTime + OffTime) /
                    // 1e6 seconds.
                    for (i = 0; i <= 11; i+= 2)
                    {
                        modMain.qst.x12HGA.AssignHeadPairToChannels(i);
                        modMain.qst.x12HGA.RA_CH.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.RA_CH.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.RB_CH.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.RB_CH.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.RC_CH.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.RC_CH.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.X_ch.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.X_ch.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.ED_ch.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.ED_ch.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.EA_ch.Src.set_Level(0, 0);
                        modMain.qst.x12HGA.EA_ch.Src.set_Level(1, 0);
                        modMain.qst.x12HGA.RA_CH.RWMode = RWmodeReset[i%2,0];
                        modMain.qst.x12HGA.RB_CH.RWMode = RWmodeReset[i%2,1];
                        modMain.qst.x12HGA.RC_CH.RWMode = RWmodeReset[i%2,2];
                        AllResults[i].AddResult2(mynV.Dur, Convert.ToSingle(Cycles * (OnTime + OffTime) / Math.Pow(10, 6)), 1, false);
                        AllResults[i + 1].AddResult2(mynV.Dur, Convert.ToSingle(Cycles * (OnTime + OffTime) / Math.Pow(10, 6)), 1, false);
                    }
                    #endregion

                    // Pulse mode is turned off only after the sources are back at 0.
                    modMain.qst.x12HGA.objx12.x6FE[0].PulseModeEnable = false;
                    modMain.qst.x12HGA.objx12.x6FE[1].PulseModeEnable = false;

                    // The field is reset only when this test asked for a non-zero one.
                    if (MagneticField != 0)
                    {
                        modMain.qst.QSTHardware.SetField(modMain.qst.QSTHardware.FieldChannel, 0);
                    }
                    modMain.qst.QSTHardware.BiasOnDuringWrite = modMain.qst.SystemParameters.BiasOnInWriteMode;
                }
                if (doPartial <= 0)
                {
                    timetotal = Convert.ToSingle(Cycles * OnTime / Math.Pow(10,6));

                    // Routes the front end back to the head the system had selected, then
                    // ResetCurrentPair restores its pair.
                    clsx12HGA.clsHeadCtrlIDX curhead = new clsx12HGA.clsHeadCtrlIDX(); curhead.Head = modMain.qst.x12HGA._curhead.Head;
                    modMain.qst.x12HGA.objx12.x6FE[curhead.side].MuxRoot = (x12core.x12FrontEnd.eMuxRoot) (curhead.dtcNum);
                    modMain.qst.x12HGA.objx12.ABHVSelector = curhead.side;
                    modMain.qst.x12HGA.ResetCurrentPair();
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("RunStress", ex, ErrModID);
                // The nested call passes -1, which runs only the finish phase, and its own catch
                // cannot recurse again since -1 is below 0.
                timetotal = 0;
                // A start or run that fails is finished as Stress OFF finishes it, so no source,
                // pulsing or field is left on.
                if (doPartial >= 0)
                    RunStress(-1);
            }

            return timetotal;

        }

        private void EnableBias(bool doEnable)
        {
            // Sets the Aux, ELGD and ELG output switches on channel indices 0 and 1 of the pair
            // last assigned; with false all three turn off whatever the flags say.
            for(short i = 0; i < 2; i++) 
            {  
                modMain.qst.x12HGA.X_ch.Src.set_Output(i, doEnable && stressAux);
                modMain.qst.x12HGA.ED_ch.Src.set_Output(i, doEnable && stressELGD);
                modMain.qst.x12HGA.EA_ch.Src.set_Output(i, doEnable && stressELG);    
            }
        }
        private void AdjustVariableBias(short idx, ref clsSystemGhost systemghostObj)  
        {
            // Searches each adjustable element of head idx in turn, writes the found level into
            // the snapshot, stores it unscaled in the per-head array and sets the source back to 0
            // until ActivateBoard applies it. Heads not selected in hdSelect are skipped.
            float newBias = 0;
            try
            {
                if (Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[idx, 1]))
                {
                    clsx12HGA.clsHeadCtrlIDX curhead = new clsx12HGA.clsHeadCtrlIDX(); curhead.Head = idx;

                    #region RA
                    if (NeedsBiasAdjust(Device.RDA))
                    {
                        // Read searches aim at half the scaled target and the found level is
                        // doubled. With BiasPercent 80 and BiasRA 100 the target is 0.8 * 100 *
                        // 0.5 = 40; if FindBias returns 0.25, the snapshot gets 0.5 and the array
                        // 0.5 / 0.8 = 0.625, which later starts scale back to 0.5.
                        float realreadbias = (BiasPercent / 100) * BiasRA * .5F;
                        modMain.qst.x12HGA.RA_CH.SelectMe();
                        newBias = FindBias(Device.RDA, ref realreadbias, Convert.ToInt16(BiasModeRA), (short)curhead.ch);
                        _stressBiasRA[idx] = (newBias * 2) / (BiasPercent / 100);
                        modMain.qst.x12HGA.RA_CH.Src.set_Level((short)curhead.ch, 0);
                        systemghostObj.DefaultReadBiasCh1 = (newBias * 2);
                    }
                    #endregion
                    #region RB
                    if (NeedsBiasAdjust(Device.RDB))
                    {
                        float realreadbias = (BiasPercent / 100) * BiasRB * .5F;
                        modMain.qst.x12HGA.RB_CH.SelectMe();
                        newBias = FindBias(Device.RDB, ref realreadbias, Convert.ToInt16(BiasModeRB), (short)curhead.ch);
                        _stressBiasRB[idx] = (newBias * 2) / (BiasPercent / 100);
                        modMain.qst.x12HGA.RB_CH.Src.set_Level((short)curhead.ch, 0);
                        systemghostObj.DefaultReadBiasRB = (newBias * 2);
                    }
                    #endregion
                    #region RC
                    if (NeedsBiasAdjust(Device.RDC))
                    {
                        float realreadbias = (BiasPercent / 100) * BiasRC * .5F;
                        modMain.qst.x12HGA.RC_CH.SelectMe();
                        newBias = FindBias(Device.RDC, ref realreadbias, Convert.ToInt16(BiasModeRC), (short)curhead.ch);
                        _stressBiasRC[idx] = (newBias * 2) / (BiasPercent / 100);
                        modMain.qst.x12HGA.RC_CH.Src.set_Level((short)curhead.ch, 0);
                        systemghostObj.DefaultReadBiasRC = (newBias * 2);
                    }
                    #endregion
                    #region Aux
                    if (NeedsBiasAdjust(Device.Aux))
                    {
                        // Aux, ELG and ELGD are searched at the full scaled target, without the
                        // halving and doubling.
                        float realauxbias = (BiasPercent / 100) * BiasAux;
                        modMain.qst.x12HGA.X_ch.SelectMe();
                        newBias = FindBias(Device.Aux, ref realauxbias, Convert.ToInt16(BiasModeAux), (short)curhead.ch);
                        mvarauxbias[idx] = (newBias) / (BiasPercent / 100);
                        modMain.qst.x12HGA.X_ch.Src.set_Level((short)curhead.ch, 0);
                        systemghostObj.AuxBiasCurrent[0] = (newBias);
                    }
                    #endregion
                    #region ELG
                    if (NeedsBiasAdjust(Device.ELG))
                    {
                        float realelgbias = (BiasPercent / 100) * BiasELG;
                        // The search and the reset to 0 use the ELG pin chosen by ElgDevice;
                        // anything but A or B uses C.
                        if (ElgDevice == ELGpins.ElgA)
                        {
                            modMain.qst.x12HGA.EA_ch.SelectMe();
                            newBias = FindBias(Device.ELG, ref realelgbias, Convert.ToInt16(BiasModeELG), (short)curhead.ch);
                            modMain.qst.x12HGA.EA_ch.Src.set_Level((short)curhead.ch, 0);
                        }
                        else if (ElgDevice == ELGpins.ElgB)
                        {
                            modMain.qst.x12HGA.EB_ch.SelectMe();
                            newBias = FindBias(Device.ELG, ref realelgbias, Convert.ToInt16(BiasModeELG), (short)curhead.ch);
                            modMain.qst.x12HGA.EB_ch.Src.set_Level((short)curhead.ch, 0);
                        }
                        else//it must be C
                        {
                            modMain.qst.x12HGA.EC_ch.SelectMe();
                            newBias = FindBias(Device.ELG, ref realelgbias, Convert.ToInt16(BiasModeELG), (short)curhead.ch);
                            modMain.qst.x12HGA.EC_ch.Src.set_Level((short)curhead.ch, 0);
                        }
                        mvarelgbias[idx] = (newBias) / (BiasPercent / 100);
                        systemghostObj.ShieldVolt[0] = (newBias);
                    }
                    #endregion
                    #region ELGD
                    if (NeedsBiasAdjust(Device.ELGD))
                    {
                        float realelgdbias = (BiasPercent / 100) * BiasELGD;
                        modMain.qst.x12HGA.ED_ch.SelectMe();
                        newBias = FindBias(Device.ELGD, ref realelgdbias, Convert.ToInt16(BiasModeELGD), (short)curhead.ch);
                        mvarElgDbias[idx] = (newBias) / (BiasPercent / 100);
                        modMain.qst.x12HGA.ED_ch.Src.set_Level((short)curhead.ch, 0);
                        systemghostObj.ELGDBias = (newBias);
                    }
                    #endregion
                }
            }
            catch (Exception ex)
            {
                // A failure is logged, and the elements of this head not yet searched keep their
                // earlier levels.
                modMain.ExceptionHandler("AdjustVariableBias", ex, ErrModID);
            }
            return;

        }

        private bool NeedsBiasAdjust(Device RDdev)
        {
            // True only when the element is stressed, its unit is mV or mW and its range is not
            // RangeVR; mA elements are applied as entered and never searched. A Device value
            // outside the six cases returns false.
            bool functionReturnValue = false;
            switch (RDdev)
            {
                case Device.RDA:
                    if (stressRA  && BiasModeRA != eBiasUnits.mA && biasRangeRA != x12core.x12BiasSource.ERange.RangeVR)
                        functionReturnValue = true;
                    else
                        functionReturnValue = false;
                    break;
                case Device.RDB:
                    if (stressRB && BiasModeRB != eBiasUnits.mA && biasRangeRB != x12core.x12BiasSource.ERange.RangeVR) 
                        functionReturnValue = true;
                    else
                        functionReturnValue = false;
                    break;
                case Device.RDC:
                    if (stressRC && BiasModeRC != eBiasUnits.mA && biasRangeRC != x12core.x12BiasSource.ERange.RangeVR)
                        functionReturnValue = true;
                    else
                        functionReturnValue = false;
                    break;
                case Device.Aux:
                    if (stressAux && BiasModeAux != eBiasUnits.mA && biasRangeAux != x12core.x12BiasSource.ERange.RangeVR) 
                        functionReturnValue = true;
                    else
                        functionReturnValue = false;
                    break;
                case Device.ELG:
                    if (stressELG && BiasModeELG != eBiasUnits.mA && biasRangeELG != x12core.x12BiasSource.ERange.RangeVR)
                        functionReturnValue = true;
                    else
                        functionReturnValue = false;
                    break;
                case Device.ELGD:
                    if (stressELGD && BiasModeELGD != eBiasUnits.mA && biasRangeELGD != x12core.x12BiasSource.ERange.RangeVR)
                        functionReturnValue = true;
                    else
                        functionReturnValue = false;
                    break;
            }
            return functionReturnValue;
        }

        private void SetBiasLL(Device dev, float bias, short idx)
        {

            // Sets one level directly at the channel index for head idx, choosing the ELG channel
            // from ElgDevice as FindBias does.
            clsx12HGA.clsHeadCtrlIDX curhead = new clsx12HGA.clsHeadCtrlIDX(); curhead.Head = idx;
            switch (dev)
            {

                case Device.RDA:
                    modMain.qst.x12HGA.RA_CH.Src.set_Level((short)curhead.ch, bias);
                    break;
                case Device.RDB:
                    modMain.qst.x12HGA.RB_CH.Src.set_Level((short)curhead.ch, bias);
                    break;
                case Device.RDC:
                    modMain.qst.x12HGA.RC_CH.Src.set_Level((short)curhead.ch, bias);
                    break;
                case Device.Aux:
                    modMain.qst.x12HGA.X_ch.Src.set_Level((short)curhead.ch, bias);
                    break;
                case Device.ELG:
                    if (ElgDevice == ELGpins.ElgA)
                        modMain.qst.x12HGA.EA_ch.Src.set_Level((short)curhead.ch, bias);
                    else if (ElgDevice == ELGpins.ElgB)
                        modMain.qst.x12HGA.EB_ch.Src.set_Level((short)curhead.ch, bias);
                    else
                        modMain.qst.x12HGA.EC_ch.Src.set_Level((short)curhead.ch, bias);
                    break;
                case Device.ELGD:
                    modMain.qst.x12HGA.ED_ch.Src.set_Level((short)curhead.ch, bias);
                    break;
            }
        }

        public float FindBias(Device dev, ref float Bias, short biasunit, short idx)
        {
            // Looks for the source level that gives element idx the target Bias in mV or mW,
            // measuring after each setting, and returns the last level it applied. Bias is only
            // read. With biasunit 0 it sets Bias as the level and returns 0.
            float newBias = 0, maxBiasPower = 0, nextBias = 0, DeltaLevel = 0;
            float triedBias = 0, targetwatts = 0, WattsPerBit = 0, actualVolt = 0;
            // Damping per pass: the first step goes half way, the second 0.9 of the way, later
            // ones in full; six entries match the six passes iLoop allows.
            float[] Factor = new float[] { 0.5F, 0.9F, 1.0F , 1.0F , 1.0F , 1.0F };
            short iLoop = 0, realsign = 0;

            // Save the current read gain            
            short olvl = modMain.qst.x12HGA.ResistanceGainSelect;
            // Fallback channel if dev matches no case below.
            clsQuasiResChannel alias = modMain.qst.x12HGA.RA_CH;

            newBias = 0;
            try
            {
                switch (dev)
                {
                    case Device.RDA:
                        alias = modMain.qst.x12HGA.RA_CH;
                        break;
                    case Device.RDB:
                        alias = modMain.qst.x12HGA.RB_CH;
                        break;
                    case Device.RDC:
                        alias = modMain.qst.x12HGA.RC_CH;
                        break;
                    case Device.Aux:
                        alias = modMain.qst.x12HGA.X_ch;
                        break;
                    case Device.ELG:
                        if (ElgDevice == ELGpins.ElgA)
                            alias = modMain.qst.x12HGA.EA_ch;
                        else if (ElgDevice == ELGpins.ElgB)
                            alias = modMain.qst.x12HGA.EB_ch;
                        else
                            alias = modMain.qst.x12HGA.EC_ch;
                        break;
                    case Device.ELGD:
                        alias = modMain.qst.x12HGA.ED_ch;
                        break;
                }
                
                // Just set the level if already in mA
                if (biasunit == 0) // mA
                {
                  alias.Src.set_Level(idx, Bias);
                }
                else
                {
                    // One source step is the full scale split into 8192 parts; a change smaller
                    // than half a step ends the search.
                    DeltaLevel = Convert.ToSingle(alias.Src.Max / 8192);

                    // Set the resistance channel to the lowest gain
                    modMain.qst.x12HGA.ResistanceGainSelect = 4;
                    // The ceiling comes from MaxVoltage, and WattsPerBit splits it into 8192
                    // parts, three of which form the tolerance around the target.
                    maxBiasPower = MaxVoltage();
                    WattsPerBit = maxBiasPower / 8192;

                    // get the target and its sign
                    targetwatts = Bias;
                    // A target of 0 or less gives sign -1, so clamped steps go negative.
                    if (targetwatts > 0)
                        realsign = 1;
                    else
                        realsign = -1;

                    // Every search begins at ReadBiasMin, for Aux, ELG and ELGD as well.
                    nextBias = ReadBiasMin;
                    if (biasunit == 1) // mV
                    {
                        do
                        {
                            triedBias = nextBias;
                            alias.Src.set_Level(idx, triedBias);
                            // The level is applied before this check, so the source gets the real
                            // value and only the arithmetic below uses 0.001.
                            if (triedBias == 0.0)
                                triedBias = 0.001f;

                            // Get the resistance of the element
                            actualVolt = Convert.ToSingle(alias.MeasureR(idx, 10, 0));
                            // A zero reading becomes 0.001 so the division below stays finite.
                            if (actualVolt == 0.0)
                                actualVolt = 0.001f;

                            // Next level is target / R times the damping factor, then clamped to
                            // at least 0.001, at most ReadBiasMax and at most the source full
                            // scale. With target 100 and R 50: pass one gives 100 / 50 * 0.5 = 1,
                            // pass two 2 * 0.9 = 1.8, pass three 2.
                            nextBias = targetwatts / actualVolt * Factor[iLoop];
                            // make sure the change is above 1 MICRO amp.
                            if (Math.Abs(nextBias) < 0.001)
                                nextBias = realsign * 0.001f;
                            if (Math.Abs(nextBias) > ReadBiasMax)
                                nextBias = realsign * ReadBiasMax;
                            if (Math.Abs(nextBias) > DeltaLevel * 8192)
                                nextBias = realsign * DeltaLevel * 8192;

                            // Passes end at the break, when R times the level exceeds the
                            // MaxVoltage ceiling, or after the sixth pass.
                            iLoop = Convert.ToInt16(iLoop + 1);

                            // stop when the step is below half a level or the result is within three bits of the target
                            if (Math.Abs(nextBias - triedBias) < DeltaLevel / 2 ||
                                (actualVolt * triedBias < targetwatts + WattsPerBit * 3 && actualVolt * triedBias > targetwatts - WattsPerBit * 3))
                                break;
                        } while (actualVolt * triedBias <= maxBiasPower && iLoop <= 5);
                        // The level returned is the one last applied and measured, not the last
                        // computed step.
                        newBias = triedBias;
                    }
                    // mW
                    else
                    {
                        do
                        {
                            triedBias = nextBias;
                            alias.Src.set_Level(idx, triedBias);

                            if (triedBias == 0.0)
                                triedBias = 0.001f;

                            // Get the resistance of the element
                            actualVolt = Convert.ToSingle(alias.MeasureR(idx, 10, 0));
                            if (actualVolt == 0.0)
                                actualVolt = 0.001f;

                            // For power the level is 1000 * sqrt(|target * 0.001| / R), damped and
                            // clamped as above. With target 10 and R 40: sqrt(0.01 / 40) = 0.0158,
                            // times 1000 is 15.8, and the first pass uses half, 7.9.
                            nextBias = Convert.ToSingle(realsign * (1000 * Math.Sqrt(Math.Abs(targetwatts * 0.001f) / actualVolt)) * Factor[iLoop]);
                            // make sure the change is above 1 MICRO amp.
                            if (Math.Abs(nextBias) < 0.001)
                                nextBias = realsign * 0.001f;
                            if (Math.Abs(nextBias) > ReadBiasMax)
                                nextBias = realsign * ReadBiasMax;
                            if (Math.Abs(nextBias) > DeltaLevel * 8192)
                                nextBias = realsign * DeltaLevel * 8192;

                            // The loop goes on only while the step is at least half a source step,
                            // 1000 * sqrt(|target * 0.001 * R|) still differs from level times R
                            // by three WattsPerBit or more, level times R is within the ceiling
                            // and fewer than six passes have run. In the example that voltage is
                            // 1000 * sqrt(0.4) = 632.
                            iLoop = Convert.ToInt16(iLoop + 1);
                        } while (Math.Abs(nextBias - triedBias) >= DeltaLevel / 2 && Math.Abs(1000 * Math.Sqrt(Math.Abs(targetwatts * 0.001 * actualVolt)) - triedBias * actualVolt) >= WattsPerBit * 3 && actualVolt * triedBias <= maxBiasPower && iLoop <= 5);

                        newBias = triedBias;
                    }
                }
            }
            catch (Exception ex)
            {
                // On failure the result stays 0, because newBias is assigned only after a loop
                // ends.
                modMain.ExceptionHandler("FindBias", ex, ErrModID);
            }
            finally
            {
                // The saved gain comes back on every exit, failure included.
                modMain.qst.x12HGA.ResistanceGainSelect = olvl;
            }

            return newBias;
        }

        private float MaxVoltage()
        {
            // Maps SystemParameters.ResGain to the ceiling FindBias uses: 0 gives 3000, 1 gives
            // 1000, 2 gives 300, 3 gives 100 and any other value 5000.
            float functionReturnValue = 0;

            if (modMain.qst.SystemParameters.ResGain == 0) // 3 Volts
            {
                functionReturnValue = 3000;

            }
            else if (modMain.qst.SystemParameters.ResGain == 1) // 1 Volt
            {
                functionReturnValue = 1000;
            }
            else if (modMain.qst.SystemParameters.ResGain == 2) // 300 mV
            {
                functionReturnValue = 300;
            }
            else if (modMain.qst.SystemParameters.ResGain == 3) // 100 mV
            {
                functionReturnValue = 100;
            }
            else // Constant Bias, 5 Volts
            {
                functionReturnValue = 5000;
            }

            return functionReturnValue;

        }

        public void FinalCleanup()
        {
        }

        // Required methods /////////////////////////////////////////////////////////

        // Checks the database for corruption.
        public override List<short> CheckRecords(string NewDBase)
        {
            // Hands the check to the shared routine for this class's table.
            return GenericCheckRecords(NewDBase, MyTableCommon);
        }

        // Clears out all stored test data.
        public override void ClearResults(bool doRefreshPlot = false)
        {
            // Empties only the published list; the per-head ResultNets in AllResults keep their
            // rows.
            colResults.Clear();
            RaiseResultsCleared(doRefreshPlot);
        }

        public override short ContainsGraph
        {
            get { return (short)0; }
        }

        public override bool ContainsResultPerCycle
        {
            get { return false; }
        }

        public override bool DualChannelCapable
        {
            get { return true; }
        }

        public override uint FeatureVector
        {
            get
            {
                return 115;
            }
        }

        // Removes the database record for this instance of the test.
        public override void RemoveRecord()
        {
            // After removal the connection is dropped, so storing and restoring do nothing until
            // SetDBase runs again.
            GenericRemoveRecord(ref Dbptr, MyTableCommon);
            Dbptr = null;
        }

        // Reads all Public Test parameters for this instance of the test from the database.
        public override void RestoreParameters()
        {
            if (Dbptr == null)
                return;   // database doesn't exist yet
            try
            {
                //Open the database
                Dbptr.Open();

                //Read the record for this instance of the test.
                OleDbCommand cmdSetup = new OleDbCommand("SELECT * FROM " + MyTableCommon + " WHERE Setup=" + Setup, Dbptr);
                OleDbDataReader dr = null;
                cmdSetup.ExecuteScalar();
                dr = cmdSetup.ExecuteReader();
                // With no row, one holding only Setup is inserted and read again; any column that
                // then holds DBNull makes its Convert throw into the catch, leaving the fields
                // after it as they were.
                if ((!dr.Read()))
                {
                    dr.Close();
                    OleDbCommand cmd = new OleDbCommand("INSERT INTO " + MyTableCommon + " (Setup) VALUES (" + Setup + ")", Dbptr);
                    cmd.ExecuteNonQuery();
                    cmdSetup.ExecuteNonQuery();
                    dr = cmdSetup.ExecuteReader();
                    dr.Read();
                }

                if ((dr != null))
                {
                    // Timing, limits and field go straight into the backing fields, skipping the
                    // setters' checks.
                    mvarCycles = Convert.ToInt32(dr["Cycles"]);
                    mvarOnTime = Convert.ToSingle(dr["OnTime"]);
                    mvarOffTime = Convert.ToSingle(dr["Offtime"]);
                    mvarClampingV = Convert.ToSingle(dr["Clamping"]);
                    mvarReadBiasMin = Convert.ToSingle(dr["ReadBiasMin"]);
                    mvarReadBiasMax = Convert.ToSingle(dr["ReadBiasMax"]);
                    mvarMagneticField = Convert.ToSingle(dr["MagField"]);
                    BiasPercent = Convert.ToSingle(dr["BiasPercent"]);

                    // Casting to the enum keeps any integer, including ones that match no member.
                    ElgDevice = (ELGpins)Convert.ToInt32(dr["OutELG"]);

                    stressRA = Convert.ToBoolean(dr["StressRA"]);
                    stressRB = Convert.ToBoolean(dr["StressRB"]);
                    stressRC = Convert.ToBoolean(dr["StressRC"]);
                    stressAux = Convert.ToBoolean(dr["StressAux"]);
                    stressELG = Convert.ToBoolean(dr["StressELG"]);
                    stressELGD = Convert.ToBoolean(dr["StressELGD"]);
                    stressWR = Convert.ToBoolean(dr["StressWR"]);

                    biasRangeRA = (x12core.x12BiasSource.ERange)Convert.ToInt32(dr["BiasRangeRA"]);
                    biasRangeRB = (x12core.x12BiasSource.ERange)Convert.ToInt32(dr["BiasRangeRB"]);
                    biasRangeRC = (x12core.x12BiasSource.ERange)Convert.ToInt32(dr["BiasRangeRC"]);
                    biasRangeAux = (x12core.x12BiasSource.ERange)Convert.ToInt32(dr["BiasRangeAux"]);
                    biasRangeELG = (x12core.x12BiasSource.ERange)Convert.ToInt32(dr["BiasRangeELG"]);
                    biasRangeELGD = (x12core.x12BiasSource.ERange)Convert.ToInt32(dr["BiasRangeELGD"]);

                    // These are unboxing casts, so they succeed only when the provider returns the
                    // column as a 32-bit integer. They come before the biases so each bias setter
                    // validates against its stored unit.
                    BiasModeRA = (eBiasUnits)dr["BiasModeRA"];
                    BiasModeRB = (eBiasUnits)dr["BiasModeRB"];
                    BiasModeRC = (eBiasUnits)dr["BiasModeRC"];
                    BiasModeAux = (eBiasUnits)dr["BiasModeAux"];
                    BiasModeELG = (eBiasUnits)dr["BiasModeELG"];
                    BiasModeELGD = (eBiasUnits)dr["BiasModeELGD"];

                    // Biases go through their setters, so a value ValidateItem rejects leaves the
                    // previous one.
                    BiasRA = Convert.ToSingle(dr["BiasRA"]);
                    BiasRB = Convert.ToSingle(dr["BiasRB"]);
                    BiasRC = Convert.ToSingle(dr["BiasRC"]);
                    BiasAux = Convert.ToSingle(dr["BiasAux"]);
                    BiasELG = Convert.ToSingle(dr["BiasELG"]);
                    BiasELGD = Convert.ToSingle(dr["BiasELGD"]);
                    BiasWR = Convert.ToSingle(dr["BiasWR"]);
                }
                dr.Close();

            }
            //Handle errors.
            catch (Exception ex)
            {
                modMain.ExceptionHandler("RestoreParameters", ex, ErrModID);
            }
            finally
            {
                //Close the database.
                if (Dbptr.State != System.Data.ConnectionState.Closed)
                    Dbptr.Close();
            }
        }

        public override void RunTest()
        {
            ResultNet currentResult = null;
            try
            {
                ClearResults();
                // CurrentHead indexes AllResults directly, so it must be 0 to 11; any other value
                // throws into the catch.
                currentResult = AllResults[modMain.qst.QuasiParameters.CurrentHead];
                if (this.StartDate == DateTime.MinValue)
                    foreach (DataRow dr in currentResult.Results.Rows)
                        dr[1] = 0;  // Clear the results to show initial resistance as it's new
                // Since ClearResults ran first, exactly one ResultNet is listed; AddInfo2 then
                // attaches the current info before listeners are told.
                colResults.Add(currentResult);

                currentResult.AddInfo2(this, 0, modMain.qst.QuasiParameters.CurInfo);

                RaiseNewInfoAvailable();

            }
            //Handle errors.
            catch (Exception ex)
            {
                modMain.ExceptionHandler("RunTest", ex, ErrModID);
            }
        }

        // Set the db name to NewDBase, creates database if it does not exist
        public override void SetDBase(ref string NewDBase, ref Object voidParam)
        {
            // Sets Dbptr, which StoreParameters and RestoreParameters need before they do
            // anything.
            GenericSetDBase(ref Dbptr, NewDBase);
        }

        // Saves all Public Test parameters for this instance of the test to the database.
        public override void StoreParameters()
        {
            if (Dbptr == null)
                return;   // database doesn't exist yet

            DataTable dt = new DataTable();
            // Selects this Setup's row; the command builder, quoting names in brackets, derives
            // its write commands from that query.
            OleDbDataAdapter dadapt = new OleDbDataAdapter("SELECT * FROM " + MyTableCommon + " WHERE Setup=" + Setup, Dbptr);
            OleDbCommandBuilder cb = new OleDbCommandBuilder(dadapt);
            cb.QuotePrefix = "[";
            cb.QuoteSuffix = "]";

            try
            {
                Dbptr.Open();
                dadapt.UpdateCommand = cb.GetUpdateCommand();
                try
                {
                    // An empty fill adds a blank row, which Update then inserts; otherwise row 0
                    // is updated in place.
                    if (dadapt.Fill(dt) == 0)  //Create record if it doesn't exist
                        dt.Rows.Add();
                    dt.Rows[0]["Setup"] = Setup;
                    dt.Rows[0]["Cycles"] = Cycles;
                    dt.Rows[0]["OnTime"] = OnTime;
                    dt.Rows[0]["OffTime"] = OffTime;
                    dt.Rows[0]["Clamping"] = mvarClampingV;
                    dt.Rows[0]["ReadBiasMin"] = mvarReadBiasMin;
                    dt.Rows[0]["ReadBiasMax"] = mvarReadBiasMax;
                    dt.Rows[0]["BiasPercent"] = BiasPercent;
                    dt.Rows[0]["MagField"] = mvarMagneticField;

                    dt.Rows[0]["StressRA"] = stressRA;
                    dt.Rows[0]["StressRB"] = stressRB;
                    dt.Rows[0]["StressRC"] = stressRC;
                    dt.Rows[0]["StressAux"] = stressAux;
                    dt.Rows[0]["StressELG"] = stressELG;
                    dt.Rows[0]["StressELGD"] = stressELGD;
                    dt.Rows[0]["StressWR"] = stressWR;

                    dt.Rows[0]["OutELG"] = ElgDevice;
                
                    dt.Rows[0]["BiasRangeRA"] = biasRangeRA;
                    dt.Rows[0]["BiasRangeRB"] = biasRangeRB;
                    dt.Rows[0]["BiasRangeRC"] = biasRangeRC;
                    dt.Rows[0]["BiasRangeAux"] = biasRangeAux;
                    dt.Rows[0]["BiasRangeELG"] = biasRangeELG;
                    dt.Rows[0]["BiasRangeELGD"] = biasRangeELGD;

                    dt.Rows[0]["BiasRA"] = BiasRA;
                    dt.Rows[0]["BiasRB"] = BiasRB;
                    dt.Rows[0]["BiasRC"] = BiasRC;
                    dt.Rows[0]["BiasAux"] = BiasAux;
                    dt.Rows[0]["BiasELG"] = BiasELG;
                    dt.Rows[0]["BiasELGD"] = BiasELGD;
                    dt.Rows[0]["BiasWR"] = BiasWR;

                    dt.Rows[0]["BiasModeRA"] = BiasModeRA;
                    dt.Rows[0]["BiasModeRB"] = BiasModeRB;
                    dt.Rows[0]["BiasModeRC"] = BiasModeRC;
                    dt.Rows[0]["BiasModeAux"] = BiasModeAux;
                    dt.Rows[0]["BiasModeELG"] = BiasModeELG;
                    dt.Rows[0]["BiasModeELGD"] = BiasModeELGD;

                    // Writes the row; a failure here is logged as StoreParameters2 and the finally
                    // still closes the connection.
                    dadapt.Update(dt);

                }
                catch (Exception ex)
                {
                    modMain.ExceptionHandler("StoreParameters2", ex, ErrModID);
                }
            }
            //Handle errors.
            catch (Exception ex)
            {
                modMain.ExceptionHandler("StoreParameters", ex, ErrModID);
            }
            finally
            {
                //Close the database.
                if (Dbptr.State != System.Data.ConnectionState.Closed)
                    Dbptr.Close();

            }
        }

        public override String TestID
        {
            get { return SharedTestID; }
        }

        private void ActivateBoard(ref clsSystemGhost sysGhost, int head)
        {
            try
            {
                // For a selected head, writes the snapshot to its channel index in the order
                // write, Aux, ELG, ELGD, read; unselected heads are left alone and errors are
                // logged.
                if (Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[(short)head, 1]))
                {
                    clsx12HGA.clsHeadCtrlIDX curhead = new clsx12HGA.clsHeadCtrlIDX(); curhead.Head = head;

                    this.sysResetWrite(ref sysGhost, (short)curhead.ch);
                    this.sysResetAux(ref sysGhost, (short)curhead.ch);
                    this.sysResetELGA(ref sysGhost, (short)curhead.ch);
                    this.sysResetELGD(ref sysGhost, (short)curhead.ch);
                    this.sysResetRead(ref sysGhost, (short)curhead.ch);
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("ActivateBoard", ex, ErrModID);
            }
            return;
        }

        private void sysResetWrite(ref clsSystemGhost sysGhost, short ch)
        {
            // Write current is set straight from the snapshot, which holds 0 when stressWR is off.
            modMain.qst.x12HGA.WR_CH.Src.set_Level(ch, sysGhost.DefaultWriteCurrent);
        }

        private void sysResetAux(ref clsSystemGhost sysGhost, short ch)
        {
            // Level goes to 0 before range and mode change, then the snapshot level is set under
            // the new settings.
            modMain.qst.x12HGA.X_ch.Src.set_Level(ch, 0);
            modMain.qst.x12HGA.X_ch.BiasRange = (short)sysGhost.AuxBiasMode;
            modMain.qst.x12HGA.X_ch.RWMode = this.LegacytoRWMode(sysGhost.AuxBiasOnInReadMode, sysGhost.AuxBiasEnable);
            modMain.qst.x12HGA.X_ch.Src.set_Level(ch, sysGhost.AuxBiasCurrent[0]);
        }

        private int LegacytoRWMode(int OnInRead, int OnInWrite)
        {
            // Packs two flags into one mode, the first in bit 0 and the second in bit 1: (1, 1)
            // gives 3, (1, 0) gives 1, (0, 1) gives 2.
            return OnInRead + (OnInWrite << 1);
        }

        private void sysResetELGA(ref clsSystemGhost sysGhost, short ch)
        {
            // Only the pin ElgDevice names is set up, zeroed first as in sysResetAux, with OutMux
            // taken from ShieldDefault.
            switch (ElgDevice)
            {
                case ELGpins.ElgA:
                    modMain.qst.x12HGA.EA_ch.Src.set_Level(ch, 0);
                    modMain.qst.x12HGA.EA_ch.BiasRange = sysGhost.ShieldBiasMode;
                    modMain.qst.x12HGA.EA_ch.OutMux = sysGhost.ShieldDefault;
                    modMain.qst.x12HGA.EA_ch.RWMode = LegacytoRWMode(sysGhost.ShieldBiasOnInReadMode, sysGhost.ShieldVoltEnable);
                    modMain.qst.x12HGA.EA_ch.Src.set_Level(ch, sysGhost.ShieldVolt[0]);
                    break;
                case ELGpins.ElgB:
                    modMain.qst.x12HGA.EB_ch.Src.set_Level(ch, 0);
                    modMain.qst.x12HGA.EB_ch.BiasRange = sysGhost.ShieldBiasMode;
                    modMain.qst.x12HGA.EB_ch.OutMux = sysGhost.ShieldDefault;
                    modMain.qst.x12HGA.EB_ch.RWMode = LegacytoRWMode(sysGhost.ShieldBiasOnInReadMode, sysGhost.ShieldVoltEnable);
                    modMain.qst.x12HGA.EB_ch.Src.set_Level(ch, sysGhost.ShieldVolt[0]);
                    break;
                case ELGpins.ElgC:
                    modMain.qst.x12HGA.EC_ch.Src.set_Level(ch, 0);
                    modMain.qst.x12HGA.EC_ch.BiasRange = sysGhost.ShieldBiasMode;
                    modMain.qst.x12HGA.EC_ch.OutMux = sysGhost.ShieldDefault;
                    modMain.qst.x12HGA.EC_ch.RWMode = LegacytoRWMode(sysGhost.ShieldBiasOnInReadMode, sysGhost.ShieldVoltEnable);
                    modMain.qst.x12HGA.EC_ch.Src.set_Level(ch, sysGhost.ShieldVolt[0]);
                    break;
            }
        }

        private void sysResetELGD(ref clsSystemGhost sysGhost, short ch)
        {
            // Same zero, configure, set order as sysResetAux, using the snapshot's ELGD fields.
            modMain.qst.x12HGA.ED_ch.Src.set_Level(ch, 0);
            modMain.qst.x12HGA.ED_ch.BiasRange = sysGhost.ELGDBiasMode;
            modMain.qst.x12HGA.ED_ch.RWMode = this.LegacytoRWMode(sysGhost.ELGDRWMode, sysGhost.ELGDVoltEnable);
            modMain.qst.x12HGA.ED_ch.Src.set_Level(ch, sysGhost.ELGDBias);
        }

        private void sysResetRead(ref clsSystemGhost sysGhost, short ch)
        {
            // Only stressed read channels are touched; each is left at 0 with the snapshot range
            // and RW mode, and RunStress sets the read levels later in its pulse pass.
            if (stressRA)
            {
                modMain.qst.x12HGA.RA_CH.Src.set_Level(ch, 0);
                modMain.qst.x12HGA.RA_CH.BiasRange = sysGhost.ReadBiasMode;
                modMain.qst.x12HGA.RA_CH.RWMode = LegacytoRWMode(Convert.ToInt32(stressRA), sysGhost.BiasOnInWriteMode);
            }
            if (stressRB)
            {
                modMain.qst.x12HGA.RB_CH.Src.set_Level(ch, 0);
                modMain.qst.x12HGA.RB_CH.BiasRange = sysGhost.ReadBiasModeRB;
                modMain.qst.x12HGA.RB_CH.RWMode = LegacytoRWMode(Convert.ToInt32(stressRB), sysGhost.BiasOnInWriteMode);
            }
            if (stressRC)
            {
                modMain.qst.x12HGA.RC_CH.Src.set_Level(ch, 0);
                modMain.qst.x12HGA.RC_CH.BiasRange = sysGhost.ReadBiasModeRC;
                modMain.qst.x12HGA.RC_CH.RWMode = LegacytoRWMode(Convert.ToInt32(stressRC), sysGhost.BiasOnInWriteMode);
            }
        }

    }
}
