/*
 * Runs a bias-and-measure test on the DC resistance channel and keeps its settings in a database
 * table keyed by Setup. RunTest prepares the result objects. DoRunTestChannel then picks a gain
 * from MaxMeasVolt, applies the bias to one channel or to both, waits the soak time, and records
 * resistance, voltage, current and power. A bias in mA is written straight to the source. A bias
 * in mV or mW is reached by SetBiasmV or setbiasmW, which read back the level and the resistance
 * and scale the next level by the fractions from ParseBiasSteps. The x12 and HDWPTR fields are set
 * during RunTest and cleared in its finally, so the measuring helpers rely on being called inside
 * a run.
 */
using Quasi97;
using Q97Shared;

using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Data.OleDb;
using System.Windows.Forms;
using System.Data;
using System.Globalization;

namespace x12TestsApp
{
    public class clsAtBias : clsQSTTestNET
    {
        private const string ErrModID = "atBias: ";
        /// <summary>
        /// Hardware handle assigned in RunTest before DoRunTestChannel runs and set back to null in
        /// RunTest's finally block.
        /// </summary>
        private clsx12HGA x12;
        private QST2001Plus HDWPTR;
        /// <summary>
        /// Result for the second channel when CaptureBothChannels is on. In dual-channel mode the
        /// next RunTest takes it as its own result and sets this field to null.
        /// </summary>
        private ResultNet ch2Result;
        private OleDbConnection Dbptr;

        /// <summary>
        /// Holds one row of parameters per Setup and is used by the store, restore, remove and
        /// check methods.
        /// </summary>
        private string myTable = "x12tests_atBias";
        static public string SharedTestID = "x12 atBias";

        #region Suggestion lists - used for controls at the GUI
        public string[] MaxMeasVsuggestions = new string[] { "10", "3", "1", "0.3", "0.1" };
        /// <summary>
        /// The values 0 to 2 must match the positions in strBiasUnits, because BUnitLookup and the
        /// Bias setter cast an array index to this enum. unknown (-1) is the result of a failed
        /// IndexOf.
        /// </summary>
        public enum eBiasUnits
        {
            unknown = -1,
            mA = 0,
            mV,
            mW
        }
        public string[] strBiasUnits = new string[] { eBiasUnits.mA.ToString(), eBiasUnits.mV.ToString(), eBiasUnits.mW.ToString() };
        #endregion
        /// <summary>
        /// Stored as text. Bias validation and DoRunTestChannel map it through strBiasUnits.
        /// </summary>
        public string BiasUnits { get; set; } = eBiasUnits.mA.ToString();
        /// <summary>
        /// A position in this list is the gain-select value written to ResistanceGainSelect.
        /// MaxMeasVidx searches the first four entries from the end and falls back to the last one,
        /// 10.
        /// </summary>
        public List<float> x12VRanges = new List<float>(new float[] { 3, 1, 0.3f, 0.1f, 10 });

        #region Constructor, Destructor

        public clsAtBias() : base()
        {
            try
            {
                colParameters.Add(new clsTestParam(this, "Bias", "Bias", typeof(float), true));
                colParameters.Add(new clsTestParam(this, "Bias Unit", "BiasUnits", typeof(string), false));
                colParameters.Add(new clsTestParam(this, "Seed Bias (mA)", "SeedBias", typeof(float), false));
                colParameters.Add(new clsTestParam(this, "Bias Steps", "BiasSteps", typeof(string)));
                colParameters.Add(new clsTestParam(this, "Averages", "Averages", typeof(short), true));
                colParameters.Add(new clsTestParam(this, "Max Voltage (V)", "MaxMeasV", MaxMeasVolt.GetType()));
                colParameters.Add(new clsTestParam(this, "Keep Bias After Test", "KeepBiasAfterTest", typeof(bool)));
                colParameters.Add(new clsTestParam(this, "Step Delay (ms)", "StepDelay", typeof(float), true));
                colParameters.Add(new clsTestParam(this, "Soak Time (ms)", "SoakTime", typeof(float), true));

                // nvResObj is already built here, because field initializers run before the
                // constructor body.
                RegisterResults2(nvResObj);

                this.RequiredChannelInterface = new string[] { "iResChannel" };
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler(e);
            }
        }

        /// <summary>
        /// Maps unit text to the enum by its position in strBiasUnits. For example "mW" is at
        /// position 2 and gives mW. Any other text, including a different case such as "MA", gives
        /// unknown.
        /// </summary>
        public eBiasUnits BUnitLookup(string v)
        {
            var ix = Array.IndexOf(strBiasUnits, v);
            return ix < 0 ? eBiasUnits.unknown : (eBiasUnits)ix;
        }

        public override string TestID
        {
            get { return SharedTestID; }
        }

        public override bool TestNotAvailable
        {
            get { return modMain.gTestNotAvailable(this); }
        }

        #endregion

        #region Destructor

        ~clsAtBias()
        {
            Dbptr = null;
        }

        #endregion

        #region Parameters
        /// <summary>
        /// The default _MaxMeasV of 3 maps to gain index 0 in MaxMeasVidx.
        /// </summary>
        private double _Bias = 1.0, _SeedBias = 0.1, _MaxMeasV = 3;
        /// <summary>
        /// Walks 0.1, 0.3, 1 and 3 and returns the index of the first one that is at least
        /// _MaxMeasV. For example, 0.5 skips 0.1 and 0.3 and returns 1 (the 1 V range). Anything
        /// above 3 returns 4, the 10 V entry.
        /// </summary>
        private int MaxMeasVidx()
        {
            for (int i = x12VRanges.Count - 2; i >= 0; i--)
            {
                if (_MaxMeasV <= x12VRanges[i])
                    return i;
            }
            return x12VRanges.Count - 1;
        }

        private string _biasSteps;
        private float _stepDelayms, _soakTime;

        /// <summary>
        /// Starting level for the mV and mW searches. It is accepted only when ValidateItem passes
        /// it against the DC channel source's Min and Max at the time of the set.
        /// </summary>
        public double SeedBias
        {
            get { return _SeedBias; }
            set
            {
                iResChannel ch = modMain.qst.ChannelManager.DCChannel;
                if (modMain.ValidateItem(ref value, "Seed Bias", new double[] { ch.SRC.Min, ch.SRC.Max }))
                {
                    _SeedBias = value;
                }
            }
        }

        public bool KeepBiasAfterTest { get; set; }

        /// <summary>
        /// A negative input is stored as its magnitude, so -20 becomes 20. DoRunTestChannel waits
        /// this long after setting the bias.
        /// </summary>
        public float SoakTime
        {
            get { return _soakTime; }
            set
            { _soakTime = Math.Abs(value); }
        }

        /// <summary>
        /// Also stored as a magnitude. The bias searches wait this long after each level they
        /// write.
        /// </summary>
        public float StepDelay
        {
            get { return _stepDelayms; }
            set
            { _stepDelayms = Math.Abs(value); }
        }
        /// <summary>
        /// Semicolon-separated percentages such as "20;50;80". They are not checked here;
        /// ParseBiasSteps parses them at run time.
        /// </summary>
        public string BiasSteps
        {
            get { return _biasSteps; }
            set
            {
                _biasSteps = value;
            }
        }

        /// <summary>
        /// The allowed range depends on BiasUnits at the moment of the set, so changing the unit
        /// afterwards does not revalidate the stored value.
        /// </summary>
        public double Bias
        {
            get { return _Bias; }
            set
            {
                iResChannel ch = modMain.qst.ChannelManager.DCChannel;
                // IndexOf gives -1 for unmapped text, which casts to unknown and leaves _Bias
                // unchanged.
                eBiasUnits myUnit = (eBiasUnits)Array.IndexOf(strBiasUnits, BiasUnits);
                if ((int)myUnit >= 0)
                {
                    if (myUnit == eBiasUnits.mA)
                    {
                        if (modMain.ValidateItem(ref value, "Bias", new double[] { ch.SRC.Min, ch.SRC.Max }))
                        {
                            _Bias = value;
                        }
                    }
                    else if (myUnit == eBiasUnits.mV)
                    {
                        // An mV bias must lie between 1 and the measurement range in mV. For
                        // example, a MaxMeasVolt of 3 allows 1 to 3000.
                        if (modMain.ValidateItem(ref value, "Bias", new double[] { 1, 1000.0 * MaxMeasVolt }))
                        {
                            _Bias = value;
                        }
                    }
                    else
                    {
                        // The factors reduce to MaxMeasVolt × SRC.Max. For example, 3 and 10 allow
                        // -30 to 30.
                        double vx = (float)(1000.0 * (1000 * MaxMeasVolt / 1000.0) * (ch.SRC.Max / 1000.0));
                        if (modMain.ValidateItem(ref value, "Bias", new double[] { -vx, vx }))
                        {
                            _Bias = value;
                        }
                    }
                }
            }
        }
        public short Averages
        {
            get { return _Averages; }
            // The value is stored only when ValidateItem accepts it against 10 to 255.
            // RestoreParameters assigns through this setter, unlike the other values it loads.
            set { if (modMain.ValidateItem(ref value, "Averages", new short[] { 10, 255 })) _Averages = value; }
        }
        private short _Averages = 1;

        public double MaxMeasVolt
        {
            get { return _MaxMeasV; }
            set
            {
                // Spans 0.1 to 10, the same extremes as x12VRanges. This value also bounds Bias in
                // mV and mW.
                if (modMain.ValidateItem(ref value, "MaxVolt", new double[] { 0.1, 10.0 }))
                    _MaxMeasV = value;
            }
        }
        #endregion

        #region Methods

        /// <summary>
        /// Writes the current parameters into the row for Setup. Nothing is stored for Setup 0 or
        /// when there is no connection.
        /// </summary>
        public override void StoreParameters()
        {
            if (Setup == 0 | Dbptr == null)
                return;
            DataTable dbTbl = new DataTable();
            OleDbDataAdapter adapter = new OleDbDataAdapter("SELECT * FROM " + myTable + " WHERE Setup=?", Dbptr);
            adapter.SelectCommand.Parameters.AddWithValue("Setup", Setup);
            // Brackets quote the column names in the generated commands. Update also uses this
            // builder to create the insert command for a newly added row.
            OleDbCommandBuilder builder = new OleDbCommandBuilder(adapter) { QuotePrefix = "[", QuoteSuffix = "]" };
            try
            {
                Dbptr.Open();
                // A failure here is only shown in a message box, and the method still goes on to
                // Fill and Update.
                adapter.UpdateCommand = builder.GetUpdateCommand();
            }
            catch (Exception ex)
            {
                modMain.MyMesgBox(ex.Message, MessageBoxButtons.OK, "x12Tests");
            }

            // No rows means this Setup has nothing stored yet, so a blank row is added and Update
            // inserts it rather than updating.
            if (adapter.Fill(dbTbl) == 0)
            {
                dbTbl.Rows.Add();
            }
            dbTbl.Rows[0]["Setup"] = Setup;
            dbTbl.Rows[0]["BiasUnit"] = BiasUnits;
            dbTbl.Rows[0]["Bias"] = Bias;
            dbTbl.Rows[0]["SeedBias"] = _SeedBias;
            dbTbl.Rows[0]["BiasSteps"] = _biasSteps;
            dbTbl.Rows[0]["Averages"] = Averages;
            dbTbl.Rows[0]["MaxMeasV"] = MaxMeasVolt;
            dbTbl.Rows[0]["KeepBiasAfterTest"] = KeepBiasAfterTest;
            dbTbl.Rows[0]["StepDelay"] = _stepDelayms;
            dbTbl.Rows[0]["SoakTime"] = _soakTime;
            try
            {
                adapter.Update(dbTbl);
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
            finally
            {
                if (Dbptr.State != ConnectionState.Closed)
                    Dbptr.Close();
            }
        }

        /// <summary>
        /// Loads the row for Setup into the parameters. When no row exists, it first inserts one
        /// holding only Setup and reads that row back.
        /// </summary>
        public override void RestoreParameters()
        {
            if (Setup == 0)
                return;
            OleDbDataReader dbReader = null;
            try
            {
                if (Dbptr == null) { return; }
                Dbptr.Open();
                OleDbCommand lookup = new OleDbCommand("SELECT * FROM " + myTable + " WHERE Setup=?") { Connection = Dbptr };
                lookup.Parameters.AddWithValue("Setup", Setup);
                lookup.ExecuteScalar();
                dbReader = lookup.ExecuteReader();
                if (!dbReader.Read())
                {
                    dbReader.Close();
                    OleDbCommand add = new OleDbCommand("INSERT INTO " + myTable + " (Setup) VALUES (?)", Dbptr);
                    add.Parameters.AddWithValue("Setup", Setup);
                    add.ExecuteNonQuery();
                    lookup.ExecuteNonQuery();
                    dbReader = lookup.ExecuteReader();
                    dbReader.Read();
                }
                if (dbReader != null)
                {
                    // Most values go straight into the backing fields, so the setters' range
                    // checks are skipped. A conversion that throws stops the loading, and the
                    // later fields keep their previous values.
                    _MaxMeasV = Convert.ToDouble(dbReader["MaxMeasV"]);
                    // Bias, StepDelay, SoakTime and SeedBias parse the stored value's text with the
                    // current culture, in which ToString formats it.
                    _Bias = double.Parse(dbReader["Bias"].ToString());
                    Averages = Convert.ToInt16(dbReader["Averages"]);
                    BiasUnits = dbReader["BiasUnit"].ToString();
                    _SeedBias = double.Parse(dbReader["SeedBias"].ToString());
                    _biasSteps = Convert.ToString(dbReader["BiasSteps"]);
                    KeepBiasAfterTest = Convert.ToBoolean(dbReader["KeepBiasAfterTest"]);
                    _stepDelayms = float.Parse(dbReader["StepDelay"].ToString());
                    _soakTime = float.Parse(dbReader["SoakTime"].ToString());
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler(e);
            }
            finally
            {
                if (Dbptr != null && Dbptr.State != ConnectionState.Closed)
                    Dbptr.Close();
            }
        }

        public override void SetDBase(ref string NewDBase, ref object voidParam)
        {
            // Passes Dbptr by reference so the shared helper can set the connection that the store
            // and restore methods use.
            base.GenericSetDBase(ref Dbptr, NewDBase);
        }

        public override void RemoveRecord()
        {
            base.GenericRemoveRecord(ref Dbptr, myTable);
        }

        public override List<short> CheckRecords(string NewDBase)
        {
            return base.GenericCheckRecords(NewDBase, myTable);
        }

        private NVRes nvResObj = new NVRes();
        /// <summary>
        /// Result names. Their units are the ones the formulas in DoRunTestChannel produce.
        /// </summary>
        public class NVRes
        {
            public string Res = "Resistance (Ohm)";
            public string Volt = "Voltage (mV)";
            public string Curr = "Current (mA)";
            public string Pwr = "Power (mW)";
        }

        public override void ClearResults(bool doRefreshPlot = false)
        {
            colResults.Clear();
            base.RaiseResultsCleared(doRefreshPlot);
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
            get { return 53; }
        }

        /// <summary>
        /// Signatures of SetCHBias and GetCHBias, which are passed into the mV and mW searches.
        /// </summary>
        public delegate void DelSetBias(byte Ch, double VtoSet);
        public delegate double DelGetBias(byte Ch);
        public override void RunTest()
        {
            CStopWatchMM clsTimer = new CStopWatchMM();
            short myOrigGain = 0;
            ResultNet curRslt = null;
            short myChan = 0;
            try
            {
                // Saved so the finally block can put back the gain that DoRunTestChannel changes.
                // Its own try lets the test go on if the read fails.
                myOrigGain = modMain.qst.x12HGA.ResistanceGainSelect;
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
            try
            {
                if (modMain.qst.OptionsParameters.AutoClearResults)
                    ClearResults();
                {
                    modMain.qst.Normalization.GetAdaptParam2(TestID, Setup);
                }
                clsTimer.Reset();
                // Dual-channel mode reports the second-channel result filled by the previous run
                // instead of creating a new one.
                if (modMain.qst.QSTHardware.DualChanMode)
                {
                    curRslt = ch2Result;
                    ch2Result = null;
                }
                else
                {
                    if (modMain.qst.QuasiParameters.CaptureBothChannels)
                    {
                        curRslt = new ResultNet();
                        ch2Result = new ResultNet();
                    }
                    else
                    {
                        curRslt = new ResultNet();
                        ch2Result = null;
                    }
                }
                curRslt.Data.Columns.Clear();
                // The newest result is placed at position 0 of colResults.
                colResults.Insert(0, curRslt);
                HDWPTR = modMain.qst.QSTHardware;
                myChan = HDWPTR.MRChannel;
                x12 = modMain.qst.x12HGA;
                // Only single-channel mode measures. In dual-channel mode the taken result is
                // reported as it is.
                if (!modMain.qst.QSTHardware.DualChanMode)
                {
                    curRslt.AddParameters(colParameters);
                    if (ch2Result != null) { ch2Result.AddParameters(colParameters); }
                    DoRunTestChannel(ref curRslt, ref myChan);
                }
                RaiseNewDataAvailable(this.colResults.Count, 1, -1);
                modMain.qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", curRslt);
                // Only saved setups (Setup not 0) are graded, matching the store and restore
                // methods, which also skip Setup 0.
                if (Setup != 0)
                {
                    modMain.qst.GradingParameters.GradeTestNet2(this);
                }
                curRslt.AddInfo2(this, Convert.ToSingle(clsTimer.ElapsedTime / 1000.0), modMain.qst.QuasiParameters.CurInfo);
                // An aborted test keeps its result but raises no result events and logs nothing.
                if (!modMain.qst.QuasiParameters.AbortTest)
                {
                    RaiseNewResultsAvailable(new int[1]);
                    RaiseNewInfoAvailable();
                    if (!modMain.qst.QuasiParameters.ProductionMode)
                    {
                        modMain.qst.QuasiParameters.LogResults2(this, 0, 1, 1);
                    }
                }            
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
            finally
            {
                // Restores the gain that DoRunTestChannel changed; if the setup threw before x12
                // was assigned, x12 is null here and the gain was not changed.
                if (x12 != null)
                    x12.ResistanceGainSelect = myOrigGain;
                HDWPTR = null;
                x12 = null;
            }
        }


        /// <summary>
        /// Measures CurChan into rslt and, when CaptureBothChannels is on, the other channel into
        /// ch2Result, with one pass per result.
        /// </summary>
        private void DoRunTestChannel(ref ResultNet rslt, ref short CurChan)
        {
            double Vref = 0;
            float VosLo = 0;
            double mV_Bit = 0;

            try
            {
                iResChannel rc = modMain.qst.ChannelManager.DCChannel;
                // Selects the gain whose voltage range covers MaxMeasVolt.
                x12.ResistanceGainSelect = Convert.ToInt16(MaxMeasVidx());
                // The level read before any change. The finally block writes it back to CurChan
                // unless KeepBiasAfterTest is set.
                Vref = rc.get_Bias((short)(CurChan & 1));
                mV_Bit = rc.SRC.Resolution;
                int ix = 0;
                ResultNet[] rx; 
                if (modMain.qst.QuasiParameters.CaptureBothChannels)
                {
                    rx = new ResultNet[] { rslt, ch2Result };
                }
                else
                {
                    rx = new ResultNet[] { rslt };
                }
                for (ix = 0; ix < rx.Length; ix++)
                {
                    byte thisChan;
                    // The second pass uses 1 - CurChan, the other channel of the pair 0 and 1.
                    if (ix == 0)
                        thisChan = Convert.ToByte(CurChan);
                    else
                        thisChan = Convert.ToByte(1-CurChan);

                    eBiasUnits TheBiasUnit = BUnitLookup(BiasUnits);
                    // A zero Bias is written directly in any unit and skips the searches. Unit
                    // text that BUnitLookup cannot map, with a non-zero Bias, leaves the level
                    // unchanged.
                    if (TheBiasUnit == eBiasUnits.mA || Bias==0)
                    {
                        SetCHBias(thisChan, Bias);
                    }
                    else if (TheBiasUnit == eBiasUnits.mW && Bias != 0)
                    {
                        setbiasmW(SetCHBias, GetCHBias, thisChan, Convert.ToSingle(mV_Bit), Convert.ToSingle(modMain.qst.ChannelManager.DCChannel.SRC.Max));
                    }
                    else if (TheBiasUnit == eBiasUnits.mV)
                    {
                        SetBiasmV(SetCHBias, GetCHBias, thisChan, Convert.ToSingle(mV_Bit), Convert.ToSingle(modMain.qst.ChannelManager.DCChannel.SRC.Max));
                    }
                    modMain.gTimer.Wait(_soakTime);
                    float Vs = HDWPTR.GetBias((short)thisChan);
                    // Resistance averaged over Averages readings, taken after the soak wait so the
                    // level has settled.
                    VosLo = Convert.ToSingle(modMain.qst.ChannelManager.DCChannel.MeasureR((short)thisChan, Averages));
                    rx[ix].AddResult2(nvResObj.Res, Math.Round(VosLo, 3));
                    // Here the bias readback is a voltage. For example, Vs = 100 mV and R = 50
                    // give 2 mA and 1000 × 0.1² / 50 = 0.2 mW.
                    if (modMain.qst.QSTHardware.CurrentSenseMode)
                    {
                        rx[ix].AddResult2(nvResObj.Volt, Math.Round(Vs));
                        rx[ix].AddResult2(nvResObj.Curr, Math.Round(Vs / VosLo, 3));
                        rx[ix].AddResult2(nvResObj.Pwr, 1e3 * Math.Pow(Vs / 1000, 2) / VosLo);
                    }
                    else
                    {
                        // Here the readback is a current. For example, Vs = 2 mA and R = 50 give
                        // 100 mV and 50 × 1000 × 0.002² = 0.2 mW.
                        rx[ix].AddResult2(nvResObj.Volt, Math.Round(VosLo * Vs));
                        rx[ix].AddResult2(nvResObj.Curr, Math.Round(Vs, 3));
                        rx[ix].AddResult2(nvResObj.Pwr, VosLo * 1e3 * Math.Pow(Vs / 1000, 2));
                    }
                }
            }
            catch (System.Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
            finally
            {
                // Runs even after an exception, so the bias is returned to its level from before
                // the test unless it is meant to stay.
                if (!KeepBiasAfterTest)
                    SetCHBias(Convert.ToByte(CurChan), Convert.ToSingle(Vref));
            }
        }
        /// <summary>
        /// Searches for the current that gives a Bias-mV drop. Each pass applies the value computed
        /// on the previous pass, starting with SeedBias. It then reads back the level and the
        /// resistance and computes the next value as a fraction steps[nn] of Bias / R.
        /// ParseBiasSteps runs before the try, so a FormatException from it reaches
        /// DoRunTestChannel's handler.
        /// </summary>
        private void SetBiasmV(DelSetBias sbias, DelGetBias gbias, byte Chan, float Biaslsb, float MaxI)
        {
            float[] steps = ParseBiasSteps();

            double TargetSense = this.Bias;
            double valueToSet = SeedBias;
            dynamic nn = 0; // we start from the largest step
            dynamic sign = 0;
            double nowVs = 0, nowR = 0;
            try
            {
                if (TargetSense > 0)
                    sign = 1;
                else
                    sign = -1;
                do
                {
                    // Skips the write, and its step delay, when the new value is within half a
                    // resolution step of the level last read. On the first pass nowVs is 0, so the
                    // seed is written unless it is that close to 0.
                    if (Math.Abs(valueToSet - nowVs) > Biaslsb / 2)
                    {
                        sbias(Chan, valueToSet);
                        modMain.gTimer.Wait(_stepDelayms);
                    }

                    nowVs = gbias(Chan);
                    nowR = 1000.0f * modMain.CorrectForReadSenseResistor(HDWPTR.HReadLoGain(Convert.ToInt16(Chan % 2), Averages)) / nowVs;
                    // The current needed at the measured resistance. For example, a Bias of 100 mV
                    // at 50 gives 2, and a step of 0.5 makes the next value 1.
                    double inc = TargetSense / nowR;

                    // the next value we should set
                    valueToSet = inc * steps[nn];

                    // we found ourselves in the zero range.
                    if (Math.Abs(valueToSet) < 0.001)
                    {
                        valueToSet = sign * 0.001f;
                    }
                    // larger than our I in mA range: full scale
                    if (Math.Abs(valueToSet) > MaxI)
                    {
                        valueToSet = sign * MaxI;
                    }
                    // now to voltage
                    if (Math.Abs(valueToSet) > Biaslsb * 32768)
                    {
                        // All three clamps use the sign of the target, not the sign of the
                        // computed value. For example, a Biaslsb of 0.0005 caps the level at
                        // 16.384.
                        valueToSet = sign * Biaslsb * 32768;
                    }
                    // next step - we will never reach 0 :)
                    nn++;
                }
                while (nn <= steps.Length - 1);
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
        }

        /// <summary>
        /// Like SetBiasmV, but it targets power. The next level is sqrt(P / R) in mA, scaled by the
        /// current step fraction.
        /// </summary>
        private void setbiasmW(DelSetBias sbias, DelGetBias gbias, byte Chan, float Biaslsb, float MaxI)
        {
            float[] steps = ParseBiasSteps();

            // Converts mW to W, so a Bias of 0.2 becomes 0.0002.
            double TargetSense = this.Bias / 1000.0;
            dynamic valueToSet = SeedBias;
            dynamic nn = 0; // we start from the largest step
            double nowVs = 0, nowR = 0, sign = 0;
            try
            {
                if (TargetSense > 0)
                    sign = 1;
                else
                    sign = -1;
                do
                {
                    if (Math.Abs(valueToSet - nowVs) > Biaslsb / 2)
                    {
                        sbias(Chan, valueToSet);
                        modMain.gTimer.Wait(_stepDelayms);
                    }
                    nowVs = gbias(Chan);
                    nowR = 1000.0f * modMain.CorrectForReadSenseResistor(HDWPTR.HReadLoGain(Convert.ToInt16(Chan % 2), Averages)) / nowVs;

                    // For example, with 0.0002 W and R = 50, sqrt(0.0002 / 50) = 0.002, which ×
                    // 1000 gives 2. The sign comes from the target.
                    valueToSet = Convert.ToSingle(Math.Sqrt(Math.Abs(TargetSense / nowR)) * 1000 * sign);
                    valueToSet *= steps[nn];
                    // we found ourselves in the zero range.
                    if (Math.Abs(valueToSet) < 0.001)
                    {
                        valueToSet = sign * 0.001f;
                    }
                    // larger than our I in mA range: full scale
                    if (Math.Abs(valueToSet) > MaxI)
                    {
                        valueToSet = sign * MaxI;
                    }
                    // now to voltage
                    if (Math.Abs(valueToSet) > Biaslsb * 32768)
                    {
                        valueToSet = sign * Biaslsb * 32768.0;
                    }
                    // next step - we will never reach 0 :)
                    nn++;

                } while ((nn <= steps.Length - 1));
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
        }
        /// <summary>
        /// Writes the source level of one channel. Used for direct mA bias, for the searches, and
        /// for restoring the level.
        /// </summary>
        private void SetCHBias(byte ch, double vtoSet)
        {
            modMain.qst.ChannelManager.DCChannel.SRC.set_Level(ch, vtoSet);
        }
        /// <summary>
        /// Reads back the source level that the searches compare with and divide by.
        /// </summary>
        private double GetCHBias(byte ch)
        {
            return modMain.qst.ChannelManager.DCChannel.SRC.get_Level(ch);
        }

        private float[] ParseBiasSteps()
        {
            List<float> steps = new List<float>();
            // Splits the stored ";"-separated list of step percentages; an empty or null string
            // gives no steps, so only the final 100% pass is made.
            string[] x = (_biasSteps ?? "").Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < x.Length; i++)
            {
                // Each entry is parsed with the current culture as a percentage, so "20;50"
                // becomes 0.2 and 0.5 before the final 1 is added. Non-numeric text throws a
                // FormatException.
                steps.Add(Single.Parse(x[i]) * 0.01f);
            }
            // We definitely need to get to 100%...
            steps.Add(1);
            return steps.ToArray();
        }

        #endregion
    }
}
