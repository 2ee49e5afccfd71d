/*
 * Runs an isolation-resistance test: for each enabled source/ground pair it routes the source node
 * through the front end's isolation mux, measures voltage twice with the ground node switched
 * between resistive and biasable states, and combines the two readings into one resistance per
 * cycle. The test list and the shared settings are loaded per Setup from an OLE DB table by
 * RestoreParameters and written back by StoreParameters, both over the connection handed in
 * through SetDBase. RunTest reads Tests and the fixed SourcePoints table built in the constructor,
 * and fills a ResultNet table with one row per cycle and one column per pair. Bias is switched off
 * for the run and switched back on in its finally block.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Drawing;
using System.Linq;
using Quasi97;
using Q97Shared;
using static x12TestsApp.modMain;

namespace x12TestsApp
{
    public class clsIsolation : clsQSTTestNET
    {
        public float TrimResistance { get; set; } = 0;

        /// <summary>
        /// Kept in RunIndex order as loaded; that order sets the column order in RunTest and the
        /// RunIndex written by StoreParameters.
        /// </summary>
        public List<clsISOTest> Tests = new List<clsISOTest>();
        /// <summary>
        /// Lookup table searched by nodeName; a test whose Source or ground string matches no entry
        /// is skipped in RunTest, although it still gets a data column.
        /// </summary>
        public List<clsNodeInfo> SourcePoints = new List<clsNodeInfo>();
        /// <summary>
        /// Parallel to ResGainList: the numeric value of label i is the lower bound of a range
        /// whose gain is ResGainList[i]. Both arrays must have the same length and ascending
        /// labels, because LookUpDCGain scans from the end.
        /// </summary>
        public string[] MeasRangeLabels = { "0", "0.2", "2.5", "11", "35" };
        public Int16[] ResGainList = { 4, 0, 1, 2, 3 };

        private const string ErrModID = "clsIsolation: ";

        private const string myTable = "x12tests_Isolation";

        private const float MINCURRENT = 1E+07f;
        private OleDbConnection Dbptr;
        private Int16 mvarAverages;
        private Int16 mvarCycles;

        public Int16 Averages
        {
            get
            {
                return mvarAverages;
            }

            set
            {
                int valueNew = value;
                // The stored value is assigned only when ValidateItem, given the range 10 to 255,
                // returns true.
                if (ValidateItem(ref valueNew, nameof(Averages), 10, 255))
                {
                    this.mvarAverages = value;
                }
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
                // Clamping first keeps Convert.ToInt16 from overflowing on large inputs; for
                // example 40000 becomes 16000 and then passes validation.
                if (value > 16000)
                {
                    value = 16000;
                }

                int valueNew = Convert.ToInt16(value);
                if (ValidateItem(ref valueNew, nameof(Cycles), 1, 16000))
                {
                    mvarCycles = (Int16)valueNew;
                }
            }
        }

        public override bool TestNotAvailable
        {
            get
            {
                return gTestNotAvailable(this);
            }
        }

        public void RegisterAllResults()
        {
            try
            {
                // Rebuilt from scratch so result names match the currently enabled tests only;
                // disabled tests get no result name.
                colResultNames.Clear();
                foreach (var t in Tests.Where(a => a.Enable))
                {
                    colResultNames.Add(new ResultName(t.ResName()));
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler(ex);
            }
        }

        private Dictionary<string, x12core.x12FrontEnd.eISO> ISOoutDict = new Dictionary<string, x12core.x12FrontEnd.eISO>();

        public clsIsolation()
        {
            try
            {
                SourcePoints.Clear();
                // Each entry holds the node name, a known series resistance in ohms that RunTest
                // subtracts from every computed result, the isolation mux selection and the
                // channel whose source is grounded or biased. WR uses 10000 where the others use
                // 1040.
                SourcePoints.Add(new clsNodeInfo(clsChannelManager.commonCHTags.RA, 1040f, x12core.x12FrontEnd.eISO.ISO_RK_A, qst.x12HGA.RA_CH));
                SourcePoints.Add(new clsNodeInfo(clsChannelManager.commonCHTags.RB, 1040f, x12core.x12FrontEnd.eISO.ISO_RK_B, qst.x12HGA.RB_CH));
                SourcePoints.Add(new clsNodeInfo(clsChannelManager.commonCHTags.RC, 1040f, x12core.x12FrontEnd.eISO.ISO_RK_C, qst.x12HGA.RC_CH));
                SourcePoints.Add(new clsNodeInfo(clsChannelManager.commonCHTags.AUX, 1040f, x12core.x12FrontEnd.eISO.ISO_RK_X, qst.x12HGA.X_ch));
                SourcePoints.Add(new clsNodeInfo(clsChannelManager.commonCHTags.WR , 10000f, x12core.x12FrontEnd.eISO.ISO_Heat, qst.x12HGA.WR_CH));
                SourcePoints.Add(new clsNodeInfo(clsChannelManager.commonCHTags.EA, 1040f, x12core.x12FrontEnd.eISO.ISO_EK_A, qst.x12HGA.EA_ch));
                SourcePoints.Add(new clsNodeInfo(clsChannelManager.commonCHTags.EB, 1040f, x12core.x12FrontEnd.eISO.ISO_EK_B, qst.x12HGA.EB_ch));
                SourcePoints.Add(new clsNodeInfo(clsChannelManager.commonCHTags.EC, 1040f, x12core.x12FrontEnd.eISO.ISO_EK_C, qst.x12HGA.EC_ch));
                SourcePoints.Add(new clsNodeInfo(clsChannelManager.commonCHTags.ED, 1040f, x12core.x12FrontEnd.eISO.ISO_EK_D, qst.x12HGA.ED_ch));

                // Registers the display name, the property name and the type of each editable
                // setting.
                colParameters.Add(new clsTestParam(this, "Cycles", nameof(Cycles)            , mvarCycles.GetType()     , true));
                colParameters.Add(new clsTestParam(this, "Averages", nameof(Averages)        , mvarAverages.GetType()   , true));
                colParameters.Add(new clsTestParam(this, "Trim Resistance (Ohm)", nameof(TrimResistance), TrimResistance.GetType()  , false));
            }
            catch (Exception ex)
            {
                ExceptionHandler(ex);
            }
        }
        ~clsIsolation()
        {
            // Disconnect database:
            Dbptr = null;
        }

        /// <summary>
        /// Opens the given database file with the Jet provider, reads the Setup column sorted
        /// ascending and keeps each value once; for example rows 1, 1, 2, 5, 5 return [1, 2, 5]. A
        /// null or empty path returns an empty list, and an error goes to ExceptionHandler and
        /// returns whatever was collected before it.
        /// </summary>
        public override List<short> CheckRecords(string NewDBase)
        {

            OleDbConnection tDB = null;

            var connectionStringBuilder = new OleDbConnectionStringBuilder();
            var Query = new OleDbCommand();

            OleDbDataReader readpoint = null;

            List<Int16> useableSetups = new List<short>();

            if (!string.IsNullOrEmpty(NewDBase))
            {
                tDB = new OleDbConnection();

                try
                {
                    connectionStringBuilder.Provider = "Microsoft.Jet.OLEDB.4.0";
                    connectionStringBuilder.DataSource = NewDBase;
                    tDB.ConnectionString = connectionStringBuilder.ConnectionString;
                    tDB.Open();

                    Query.CommandText = "SELECT Setup FROM " + myTable + " ORDER BY Setup";
                    Query.Connection = tDB;

                    readpoint = Query.ExecuteReader();
                    // Because the rows are sorted, comparing with the previous value is enough to
                    // drop duplicates; -1 only serves as a start value that differs from the first
                    // Setup read.
                    Int16 lastidx = -1;
                    while (readpoint.Read())
                    {
                        if (Convert.ToInt16(readpoint["Setup"]) != lastidx)
                        {
                            useableSetups.Add(Convert.ToInt16(readpoint["Setup"]));
                            lastidx = Convert.ToInt16(readpoint["Setup"]);
                        }
                    }
                }
                catch(Exception ex)
                {
                    ExceptionHandler(ex);
                }
                finally
                {
                    // tDB is always non-null here because it is created before the try.
                    if (tDB.State != System.Data.ConnectionState.Closed)
                        tDB.Close();
                }
            }
            return useableSetups;
        }

        public override void ClearResults(bool doRefreshPlot = false)
        {
            // Remove all results from collection:  
            colResults.Clear();

            // Raise event: 
            RaiseResultsCleared(doRefreshPlot);

        }

        public override Int16 ContainsGraph
        {
            get
            {
                return -1;
            }
        }

        public override bool ContainsResultPerCycle
        {
            get
            {
                return false;
            }
        }
        public override bool DualChannelCapable
        {
            get
            {
                return false;
            }
        }

        public override uint FeatureVector
        {
            get
            {
                return 53u;
            }
        }

        public override void RemoveRecord()
        {
            // Deletes this test's record from myTable over the connection set by SetDBase.
            base.GenericRemoveRecord(ref Dbptr, myTable);
        }

        /// <summary>
        /// Loads the rows for the current Setup ordered by RunIndex into Tests. If the setup has no
        /// rows, one row holding just the Setup value is inserted and the query is rerun, so a new
        /// setup starts with one default test. Every row sets the shared Averages, Cycles and
        /// TrimResistance, so the last row's values remain; StoreParameters writes the same values
        /// into each row.
        /// </summary>
        public override void RestoreParameters()
        {
            OleDbDataReader readpoint = null;

            // Without a connection from SetDBase nothing is loaded and Tests keeps its current
            // contents.
            if (Dbptr == null)
                return;

            try
            {
                Dbptr.Open();

                var Query = new OleDbCommand("SELECT * FROM [" + myTable + "] WHERE Setup=" + Setup + " ORDER BY RunIndex") { Connection = Dbptr };
                Query.ExecuteScalar();
                readpoint = Query.ExecuteReader();

                if(!readpoint.HasRows)
                {
                    readpoint.Close();
                    var cmd = new OleDbCommand("INSERT INTO [" + myTable + "] (Setup) VALUES (" + Setup + ")",Dbptr);
                    cmd.ExecuteNonQuery();
                    Query.ExecuteNonQuery();
                    readpoint = Query.ExecuteReader();
                }

                Tests.Clear();
                

                while (readpoint.Read())
                {
                    clsISOTest newtest = new clsISOTest();

                    Averages         = Convert.ToInt16(readpoint["Averages"]);
                    Cycles           = Convert.ToInt32(readpoint["Cycles"]);
                    TrimResistance   = Convert.ToSingle(readpoint["TrimResistance"]);
                    newtest.Source   = readpoint["Source"].ToString();
                    newtest.ground   = readpoint["Ground"].ToString();
                    // The stored range minimum is a single, so fractional range labels such as 0.2
                    // load as stored.
                    newtest.eMinReskOhm = Convert.ToSingle(readpoint["ResistanceRangeMin"]);
                    newtest.Enable   = Convert.ToBoolean(readpoint["Enable"]);
                    Tests.Add(newtest);
                }
                // Result names are rebuilt from the freshly loaded tests before listeners are told
                // that parameters were restored.
                RegisterAllResults();

                RaiseRestoreParams();
            }
            catch (Exception ex)
            {
                ExceptionHandler(ex);

            }

            finally
            {
                // Closing here lets the next Dbptr.Open call in RestoreParameters or
                // StoreParameters succeed; OleDbConnection.Open throws on a connection that is
                // already open.
                if (Dbptr.State != System.Data.ConnectionState.Closed)
                    Dbptr.Close();
            }
        }

        /// <summary>
        /// With false, bias is disabled through EnableBias and the listed sources are set to
        /// ResistiveSource; with true, they go back to Default and board 1 is activated. The EA
        /// channel is cast to auxChannel to reach its bSource.
        /// </summary>
        private void ReadBias(bool value)
        {
            List<Quasi97.x12tconfig.iISOSource> BiasNonCapableCH = new List<Quasi97.x12tconfig.iISOSource>();
            var hga = qst.x12HGA;


            BiasNonCapableCH.AddRange(new Quasi97.x12tconfig.iISOSource[]{
                hga.RA_CH.bSource,
                hga.RB_CH.bSource,
                hga.RC_CH.bSource,
                hga.X_ch.bSource,
                ((Quasi97.x12tconfig.auxChannel)hga.EA_ch).bSource,
                hga.ED_ch.bSource,
                hga.WR_CH.bsource
                    
            });
            try
            {
                if (value == false)
                {
                    qst.x12HGA.EnableBias(value, qst.SystemParameters);

                    foreach (var item in BiasNonCapableCH)
                    {
                        item.GNDState = x12core.x12BiasSource.GNDState.ResistiveSource;
                    }
                }
                else
                {
                    foreach (var item in BiasNonCapableCH)
                    {
                        item.GNDState = x12core.x12BiasSource.GNDState.Default;
                    }

                    short boardNum = 1;
                    qst.x12HGA.ActivateBoard(qst.SystemParameters, ref boardNum);
                }
            }

            catch (Exception ex)
            {
                ExceptionHandler(ex);
            }
        }

        public override void RunTest()
        {
            double[] tempdouble = new double[2];
            bool initBias = true;
            Int16 dacValue = 0;

            CStopWatchMM stopWatch = new CStopWatchMM();

            Quasi97.ResultNet qr = null;
            Int16 ccCount = 0;
            List<clsISOTest> testList = new List<clsISOTest>();

            try
            {
                // Setup 0 always starts from an empty result collection; other setups are cleared
                // only when AutoClearResults is set.
                if (Setup == 0 || qst.OptionsParameters.AutoClearResults)
                {
                    ClearResults();
                }

                if (Setup != 0)
                {
                    qst.Normalization.GetAdaptParam2(TestID, Setup);
                }

                stopWatch.Reset();
                // Create temporary Result object:
                qr = new ResultNet();

                // The new result is inserted at index 0, ahead of earlier results.
                colResults.Insert(0, qr);

                qr.AddParameters(colParameters);

                testList.AddRange(Tests.Where(t => t.Enable == true).ToList());

                // For each enabled test, in list order, this adds a "<source>-<ground> Gain"
                // parameter holding eMinReskOhm, a result entry and a float data column with the
                // same "(Ohm)" name that ResName produces.
                foreach (var t in testList)
                {
                    ccCount++;
                    var tempName = t.Source + "-" + t.ground;
                    qr.AddParameter(tempName+" Gain"      , t.eMinReskOhm);
                    qr.AddResult2(tempName + " (Ohm)", 0, 1);
                    qr.Data.Columns.Add(tempName + " (Ohm)", typeof(float));
                }
                
                // One row per cycle, with column 0 holding the cycle number; for example Cycles =
                // 3 gives rows numbered 1, 2 and 3.
                for (dacValue = 0; dacValue <= mvarCycles - 1; dacValue++)
                    qr.Data.Rows.Add(dacValue + 1);

                // Bias is turned off before any measurement; the finally block turns it back on.
                ReadBias(false);

                var curhead = qst.x12HGA._curhead;
                var fe = qst.x12HGA.objx12.x6FE[curhead.side];
                // The mux and gain in effect before the test are saved so they can be put back
                // after the loop.
                var originalMux = fe.MuxSelect;
                var originalGain = qst.x12HGA.ResistanceGainSelect;

                fe.MuxSelect = x12core.x12FrontEnd.MuxCombos.ISOMuxConfig;

                int chIndex = 0;
                foreach (var t in testList)
                {
                    clsISOTest itest = t;
                    var itestSource = SourcePoints.Find(a => a.nodeName == itest.Source);
                    var itestGround = SourcePoints.Find(a => a.nodeName == itest.ground);

                    chIndex++;

                    if (itestSource != null && itestGround != null)
                    { 

                        var itestsn = (Quasi97.x12tconfig.iISOSource)itestSource.chPath.Src;
                        var itestgnd = (Quasi97.x12tconfig.iISOSource)itestGround.chPath.Src;

                        // Each cycle sets the gain, routes the source, measures once with the
                        // ground node resistive and once with it biasable, then stores the
                        // combined value in this cycle's row.
                        for (dacValue = 1; dacValue <= Cycles; dacValue++)
                        {
                            // The gain follows the test's range minimum through LookUpDCGain.
                            qst.x12HGA.ResistanceGainSelect = LookUpDCGain(itest.eMinReskOhm);
                            fe.ISOout = itestSource.eISOSource;

                            var oldGND = itestgnd.GNDState;
                            itestgnd.GNDState = x12core.x12BiasSource.GNDState.ResistiveSource;

                            gTimer.Wait(10);
                            var m1 = qst.TConfig.MeasureV(Convert.ToInt16(curhead.ch), mvarAverages);

                            double m1ADC;
                            double rp1 = fe.CalcISO(curhead.dtcNum, curhead.ch, m1, out m1ADC);

                            itestgnd.GNDState = x12core.x12BiasSource.GNDState.BiasableSource;
                            gTimer.Wait(10);
                            var m2 = qst.TConfig.MeasureV(Convert.ToInt16(curhead.ch), mvarAverages);

                            double m2ADC;
                            double rp2 = fe.CalcISO(curhead.dtcNum, curhead.ch, m2, out m2ADC);

                            // The two readings are combined like parallel resistors, and the
                            // node's known series resistance is subtracted. For example, rp1 = rp2
                            // = 4000 gives 1/(1/4000 + 1/4000) = 2000, and minus 1040 gives 960.
                            double OneOverResult2 = 1 / (1 / rp2 + 1 / rp1) - itestSource.KnownInSeriesRes;
                            // Any value above TrimResistance is clamped down to it; a
                            // TrimResistance of 0 (the default) leaves results as measured.
                            if (TrimResistance > 0 && OneOverResult2 > TrimResistance)
                                OneOverResult2 = TrimResistance;

                            // Column 0 holds the cycle number, so the running chIndex (starting at
                            // 1) selects this pair's column; it is counted even when the source or
                            // ground is not found, which keeps columns aligned with the order in
                            // which they were added.
                            qr.Data.Rows[dacValue-1][chIndex] = OneOverResult2;
                            // The isolation output is set back to ISO_NONE after every cycle, so
                            // no source stays routed between cycles or pairs.
                            fe.ISOout = x12core.x12FrontEnd.eISO.ISO_NONE;
                        }

                        // Added only for pairs whose source and ground were both found.
                        qr.AddResult2(itest.ResName(), 0, 1);
                    }
                    
                }
                qr.CalcStats2(true);

                fe.MuxSelect = originalMux;
                qst.x12HGA.ResistanceGainSelect = originalGain;

                // Update values of measured parameters
                RaiseNewDataAvailable(colResults.Count, 1, -1, 0);

                qr.CalcStats2(true);


                foreach (System.Data.DataRow rr in qr.Results.Rows)
                    for (Int16 i = 1; i <= 7; i++)
                        rr[i] = rr[i].ToString();

                // Hands the finished result to Normalization under this TestID and Setup.
                qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", qr);

                if (Setup != 0)
                {
                    qst.GradingParameters.GradeTestNet2(this);
                }

                qr.AddInfo2(this, Convert.ToSingle(stopWatch.ElapsedTime / 1000.0), qst.QuasiParameters.CurInfo);

                // Result events and logging happen only when the test was not aborted and Setup is
                // not 0; logging is also skipped in production mode.
                if ((!qst.QuasiParameters.AbortTest) & (Setup != 0))
                {
                    RaiseNewResultsAvailable(new int[] { 0 });
                    RaiseNewInfoAvailable();
                    if ((Setup != 0) && (!qst.QuasiParameters.ProductionMode))
                    { 
                        qst.QuasiParameters.LogResults2(this, 0, 1, 1);
                    }
                }
            }

            catch (Exception ex)
            {
                ExceptionHandler(ex);
            }
            finally
            {
                // initBias is true here, so bias is switched back on even when the run threw.
                ReadBias(initBias);
            }
        }
        
        /// <summary>
        /// Scans the labels from the largest down and returns the gain for the first label not
        /// above eMinReskOhm. For example, 3 fails 35 and 11, matches 2.5 at index 2 and returns 1;
        /// 40 returns 3; 0.1 matches "0" and returns 4. Only a value below 0 reaches the fallback
        /// of 0.
        /// </summary>
        private Int16 LookUpDCGain(float eMinReskOhm)
        {
            
            for (int i = MeasRangeLabels.Length-1; i >= 0; i--)
            {
                if (Double.Parse(MeasRangeLabels[i]) <= eMinReskOhm)
                    return ResGainList[i];
            }

            return 0;
        }

        public override void SetDBase(ref string NewDBase, ref object voidParam)
        {
            // Stores the connection for the new database in Dbptr, which RestoreParameters,
            // StoreParameters and RemoveRecord then use.
            base.GenericSetDBase(ref Dbptr, NewDBase);
        }

        /// <summary>
        /// Replaces all rows of the current Setup: it deletes them, then inserts one row per test
        /// with RunIndex equal to its list position and the shared settings repeated in each row.
        /// Setup 0 is never stored. With an empty Tests list the setup is left without rows, so the
        /// next RestoreParameters call inserts a default row.
        /// </summary>
        public override void StoreParameters()
        {
            Int16 testnum;

            // DUMMY test
            if (this.Setup == 0)
                return;

            if (Dbptr == null)
                return;

            var Query = new OleDbCommand("", Dbptr);

            try
            {
                Dbptr.Open();

                var cmd = new OleDbCommand("DELETE * FROM [" + myTable + "] WHERE Setup=" + Setup, Dbptr);
                cmd.ExecuteNonQuery();


                for (testnum = 0; testnum <= Convert.ToInt16(Tests.Count - 1); testnum++)
                {
                    var QueryText = "INSERT INTO [" + myTable + "] (setup,RunIndex,Source,Ground,Enable," +
                        "ResistanceRangeMin,TrimResistance,Averages,Cycles) VALUES (" +
                        Setup + "," +
                        testnum + ",?,?, " +
                        Tests[testnum].Enable + "," +
                        Tests[testnum].eMinReskOhm + ", " +
                        TrimResistance + ", " +
                        mvarAverages + ", " +
                        mvarCycles + ")";

                    Query.CommandText = QueryText;
                    // Query is reused for every insert, so the previous row's parameters must be
                    // removed first. OLE DB binds the ? placeholders by position, so the Source
                    // value must be added before the Ground value.
                    Query.Parameters.Clear();
                    // A null Source or ground is stored as an empty string.
                    Query.Parameters.AddWithValue("@Source", Tests[testnum].Source ?? "");
                    Query.Parameters.AddWithValue("@Ground", Tests[testnum].ground ?? "");
                    Query.ExecuteNonQuery();
                }

            }
            catch (Exception ex)
            {
                ExceptionHandler(ex);
            }

            finally
            {
                if (Dbptr.State != System.Data.ConnectionState.Closed)
                    Dbptr.Close();
            }
        }

        /// <summary>
        /// Describes one measurable node: its name, the mux selection that routes it, the series
        /// resistance subtracted from results and the channel whose source is grounded or biased
        /// during a measurement.
        /// </summary>
        public class clsNodeInfo
        {
            public string nodeName { get; set; }
            public x12core.x12FrontEnd.eISO eISOSource;
            public float KnownInSeriesRes { get; set; }
            public clsResChannelBase chPath;
            public clsNodeInfo(string nName, float SerRes, x12core.x12FrontEnd.eISO muxselect, Q97Shared.clsResChannelBase cp)
            {
                this.nodeName = nName;
                this.KnownInSeriesRes = SerRes;
                this.eISOSource = muxselect;
                this.chPath = cp; 
            }
        }
    
        /// <summary>
        /// One source/ground pair to measure, with its enable flag and the range minimum that picks
        /// the gain.
        /// </summary>
        public class clsISOTest
        {
            public string Source { get; set; }
            public string ground { get; set; }
            public bool Enable { get; set; }

            public float eMinReskOhm  { get; set; }

            
            public clsISOTest(){}

            public clsISOTest(string s, string g, bool En, float minR)
            {
                this.Source =s;
                this.ground = g;
                this.Enable = En;
                this.eMinReskOhm = minR;
            }
            public string ResName()
            {
                // Must produce the same text RunTest uses for the data column and result entry,
                // "<source>-<ground> (Ohm)", since RegisterAllResults registers result names
                // through this method.
                return this.Source + "-" + this.ground + " (Ohm)";
            }
        }

        public override string TestID
        {
            get
            {
                return SharedTestID;
            }
        }

        public override void GetSeriesColor(int Ridx,int dataColIDX, ref Color cl, ref int LineType)
        {
            // The index is offset by 8 and wrapped with the modulo, so any Ridx that is zero or
            // above picks a valid entry of VividColors.
            cl = VividColors[(8+Ridx)%VividColors.Length];
            LineType = 5;
        }
        /// <summary>
        /// Static so that every instance returns the same string through TestID.
        /// </summary>
        public static string SharedTestID = "x12 Isolation";
    }
}
