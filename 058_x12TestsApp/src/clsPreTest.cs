/*
 * Runs a configured list of other tests on each selected head as one pre-test step. It copies
 * their statistics and parameters into per-head results under names of the form "UserName.Name -
 * TestID". It then checks those copied rows against fail-on rules and deselects failing heads in
 * the head selection table. RunTest builds ColRSLTCrossRef, which maps an absolute head number to
 * a result index or -1, and then calls DoRunSingleIteration and TestAllResults in that order;
 * GetSingleResult and GetGrades also read that map. RunStress calls RunTest and then pumps the
 * message loop until HeadSelectionOccured is set or the run is aborted. RestoreParameters and
 * StoreParameters load and save both lists in two database tables keyed by Setup, and they
 * re-resolve each entry's test key from its test ID and setup.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Linq;
using System.Windows.Forms;
using Quasi97;
namespace x12TestsApp
{
public class clsPreTest : clsQSTTestNET, iStressModule
{
    /// <summary>
    /// Compared with LastStartDate at the start of each iteration; a new value resets the iteration
    /// counter DoRunSingleIteration_VirtualCycle to 0.
    /// </summary>
    public DateTime StartDate { get; set; } = DateTime.MinValue;
    private DateTime LastStartDate = DateTime.MinValue;

    /// <summary>
    /// Key of the test that was current when RunTest began. RunTest uses it to make that test
    /// current again when it finishes without pausing.
    /// </summary>
    internal string SavedCurTestKey= "";

    /// <summary>
    /// Static value returned by the TestID property, and so shared by every instance.
    /// </summary>
    public static string SharedTestID = "12x_Pretest";
    private OleDbConnection Dbptr;


    public event EventHandler StartingTestEvent;

    /// <summary>
    /// One fail-on rule. pStat is used directly as a column index into a copied result row, and
    /// pMin and pmax are the limits checked in TestOneResult. pTestkey is resolved from pTestID and
    /// pSetup, and it stays "" when no such test exists.
    /// </summary>
    public class PreTestFE
    {
        public bool pEnable { get; set; }
        public string pTestkey { get; set; } = "";
        public float pMin { get; set; }
        public float pmax { get; set; }
        public short pSetup { get; set; }
        public string pResult { get; set; } = "";
        public Result.ResultStats pStat { get; set; } = Result.ResultStats.AVG;
        public string pTestID { get; set; } = "";
    }

    /// <summary>
    /// One entry in the list of tests run on each head. It is run only when pEnable is set and
    /// pTestkey names a test in TestListLegacy.
    /// </summary>
    public class PreTestTe
    {
        public bool pEnable { get; set; } = true;
        public short pSetup { get; set; }
        public string pTestkey { get; set; } = "";
        public string pTestID { get; set; } = "";
    }

    /// <summary>
    /// Prefix passed to modMain.ExceptionHandler with every caught exception in this class.
    /// </summary>
    private const string ErrModID = "clsHeadTestSeq: ";
    /// <summary>
    /// Result object of the head currently being filled by DoRunSingleIteration. The copied
    /// statistics and parameters are written into it.
    /// </summary>
    private ResultNet rslt;
    string myFailonsTable = "HGA_Prelifestress_Failons";
    string myTestsTable = "HGA_Prelifestress_Tests";
    /// <summary>
    /// Indexed by absolute head number. Each entry holds that head's index in colResults, or -1
    /// when the head was not selected at the start of RunTest. It is null until RunTest first runs.
    /// </summary>
    private short[] ColRSLTCrossRef;
    public List<PreTestTe> TestsAr = new List<PreTestTe>();
    public List<PreTestFE> FailOns = new List<PreTestFE>();
    public List<HeadEnab> HeadEnableArray = new List<HeadEnab>();
    /// <summary>
    /// Per-head status, indexed like the rows of hdSelect. TestAllResults resizes the array and
    /// fills it.
    /// </summary>
    public class HeadEnab
    {
        public string HeadName { get; set; } = "";
        public bool EnabByUser { get; set; } = true;
        public string TestOutcome { get; set; } = "";
        public bool EnabledByFailOn { get; set; } = true;
        public bool EnabledBeforeTest { get; set; } = true;
    }

    /// <summary>
    /// RunTest clears this when it raises results for viewing, and RunStress spins until it turns
    /// true or AbortTest is set.
    /// </summary>
    public bool HeadSelectionOccured;
    public bool PauseOption;
    /// <summary>
    /// Raised at the end of RunStress, and by RunTest when it finishes without pausing for head
    /// selection.
    /// </summary>
    private event EventHandler DoneWithTheFormEvent;
    /// <summary>
    /// Count of completed iterations. DoRunSingleIteration increments it even after an abort, and
    /// resets it when StartDate changes.
    /// </summary>
    private int DoRunSingleIteration_VirtualCycle;

    public clsPreTest() : base()
    {
            TestsAr.Clear();
            FailOns.Clear();

            // Exposes PauseOption as an editable parameter. Its type is taken from the field's
            // current value.
            colParameters.Add(new clsTestParam(this, "Pause Option", "PauseOption", PauseOption.GetType(), true, null));

    }
    public float ExpectedExecutionTime
    {
        get
        {
            return 0f;
        }
    }
    /// <summary>
    /// Returns column 1 of row RsltIDX in the head's results, parsed as a float. It returns 0 when
    /// the head has no results, when the row index is past the end, or when lookup or parsing
    /// throws, which includes calls made before RunTest has built ColRSLTCrossRef.
    /// </summary>
    public float GetSingleResult(short HeadNum, short RsltIDX)
    {
        try
        {
            if (ColRSLTCrossRef[HeadNum] < 0)
            {
                return 0f;
            }

            if (RsltIDX < colResults[ColRSLTCrossRef[HeadNum]].Results.Rows.Count)
            {
                return float.Parse(colResults[ColRSLTCrossRef[HeadNum]].Results.Rows[RsltIDX][1].ToString());
            }
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("GetSingleResult", ex, ErrModID);
        }

        return 0f;
    }
    /// <summary>
    /// Reads EnabByUser as TestAllResults last copied it from hdSelect. An index out of range is
    /// reported and gives false.
    /// </summary>
    public bool HeadEnabled(short AbsoluteHeadNum)
    {
        try
        {
            return HeadEnableArray[AbsoluteHeadNum].EnabByUser;
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("AbsoluteHeadNum", ex, ErrModID);
            return false;
        }
    }
    /// <summary>
    /// Runs every enabled test in TestsAr for each head in head order, then appends info and logs
    /// the head's results. ProductionMode is forced to true for the run and restored in finally,
    /// even when the run throws.
    /// </summary>
    public void DoRunSingleIteration()
    {
        short ihd, AbsHeadNum;
        CStopWatchMM wt = new CStopWatchMM();
        short RealHdNum = 0;
        List<KeyValuePair<short, short>> HeadOrder = null;
        short LastRealHeadNum = 0;
        string tTestID = "";
        string tUserName = "";
        TestShell tptr;
        clsQSTTestNET tstTest;
        bool tPrduction;

        tPrduction= modMain.qst.QuasiParameters.ProductionMode;
        try
        {
            modMain.qst.QuasiParameters.ProductionMode= true;
            bool newdate = StartDate != LastStartDate;
            LastStartDate = StartDate;

            if (newdate)
            {
                DoRunSingleIteration_VirtualCycle = 0;
            }

            // Each pair's Key is an absolute head number. The loop below replaces each Value with
            // that head's result index. For example, with ColRSLTCrossRef {0,-1,1} and order
            // 0,1,2, the pairs become (0,0),(1,-1),(2,1).
            HeadOrder = modMain.GenerateHeadOrder(modMain.qst.OptionsParameters.hdSelect.Table);

            var loopTo = HeadOrder.Count - 1;
            // now convert the result array references...
            for (ihd = 0; ihd <= loopTo; ihd++)
                HeadOrder[ihd] = new KeyValuePair<short, short>(HeadOrder[ihd].Key, ColRSLTCrossRef[HeadOrder[ihd].Key]);

            // Find the last head that has results.
            for (ihd = Convert.ToInt16(HeadOrder.Count - 1); ihd >= 0; ihd--)
            {
                // LastRealHeadNum is a position in HeadOrder, not a head number. It is compared
                // with AbsHeadNum, also a position, to flag the last logged head. In the example
                // it is 2.
                if (HeadOrder[ihd].Value >= 0)
                {
                    LastRealHeadNum = ihd;
                    break;
                }
            }

            // Reset once for all heads, so the elapsed time given to each head's AddInfo2 counts
            // from the start of the iteration, not from the start of that head.
            wt.Reset();

            var loopTo1 = Convert.ToInt16(HeadOrder.Count - 1);
            for (AbsHeadNum = 0; AbsHeadNum <= loopTo1; AbsHeadNum++)
            {
                if (HeadOrder[AbsHeadNum].Value >= 0)
                {
                    // Adaptive normalization state is reset for every head before its tests run.
                    modMain.qst.Normalization.ResetAdaptivevars();
                    modMain.qst.QuasiParameters.CurrentHead = HeadOrder[AbsHeadNum].Key;
                    rslt = colResults[HeadOrder[AbsHeadNum].Value];

                    // do tests foreach head
                    var loopTo2 = TestsAr.Count - 1;

                    for (ihd = 0; ihd <= loopTo2; ihd++)
                    {
                        if (TestsAr[ihd].pEnable)
                        {
                            // modifications for update of test objects..
                            try
                            {
                                // An unknown key or a failing sub-test is reported, and the rest
                                // of the list still runs.
                                tptr = modMain.qst.QuasiParameters.TestListLegacy[TestsAr[ihd].pTestkey];
                                // The ID and user name are read before RunTest so they can form
                                // the copied row and parameter names.
                                tTestID = tptr.TestID;
                                tUserName = tptr.UserName;
                                tptr.RunTest();
                                tstTest = (clsQSTTestNET)tptr.TestPtr;
                                // With individual logging on, each sub-test's own results are also
                                // logged.
                                if (modMain.qst.OptionsParameters.LogIndividualInProduction)
                                {
                                    modMain.qst.QuasiParameters.LogResults2(tstTest, 0, 1, 1);
                                }

                                if (tstTest.colResults.Count > 0)
                                {
                                    // Only the sub-test's first result object is copied. A
                                    // sub-test with no results adds nothing for this head.
                                    CopyStatistics(tTestID, tUserName, tstTest.colResults[0].Results, rslt.Results);
                                    CopyParameters(tTestID, tUserName, tstTest.colResults[0].Parameters, rslt.Parameters);
                                }
                            }
                            catch (Exception ex)
                            {
                                modMain.ExceptionHandler("DoRunSingleIteration", ex, ErrModID);
                            }

                        }
                    }

                    // SwapRows is called with 0 and this head's result index around AddInfo2, then
                    // again with the arguments reversed, bracketing the info call.
                    RealHdNum = 0;
                    short temp = HeadOrder[AbsHeadNum].Value;
                    modMain.SwapRows(ref colResults, ref RealHdNum, ref temp);
                    rslt.AddInfo2(this, wt.ElapsedTimems() / 1000f, modMain.qst.QuasiParameters.CurInfo);
                    temp = HeadOrder[AbsHeadNum].Value;
                    modMain.SwapRows(ref colResults, ref temp, ref RealHdNum);
                    // The last-head flag is true only when this position equals LastRealHeadNum.
                    modMain.qst.QuasiParameters.LogResultsCustom(this, HeadOrder[AbsHeadNum].Value, 0, 1, (AbsHeadNum == LastRealHeadNum), 72);

                    // An abort stops the head loop after the current head has been logged. The
                    // cycle counter below is still incremented.
                    if (modMain.qst.QuasiParameters.AbortTest)
                        break;


                }
            }
            // now complete the cycle....
            DoRunSingleIteration_VirtualCycle += 1;
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("DoRunSingleIteration", ex, ErrModID);
        }
        finally
        {
            modMain.qst.QuasiParameters.ProductionMode = tPrduction;
        }
    }

    /// <summary>
    /// Appends one destination row per source row. Column 0 gets "UserName.RowName - TestID", for
    /// example "Std.Amp - TAA", and columns 1 onward get the source values as strings.
    /// TestOneResult looks rows up by this same name format.
    /// </summary>
    private void CopyStatistics(string tTestID, string tUserName, DataTable frmRslt, DataTable toRslt)
    {
        short cn;
        short rwn;
        string prest = "";
        string suf = "";

        try
        {
            suf = tTestID;
            prest = tUserName + ".";
            var loopTo = Convert.ToInt16(frmRslt.Rows.Count - 1);
            for (rwn = 0; rwn <= loopTo; rwn++)
            {
                DataRow row = frmRslt.Rows[rwn];
                short MaxSTat = Convert.ToInt16(frmRslt.Columns.Count - 1);
                // At most 7 statistic columns are copied. A source with 10 columns copies columns
                // 1 to 7, and one with 4 copies columns 1 to 3.
                if (MaxSTat > 7)
                {
                    MaxSTat = Convert.ToInt16(7);
                }

                var dr = toRslt.Rows.Add(new[] { prest + row[0].ToString() + " - " + suf });

                var loopTo1 = MaxSTat;
                for (cn = 1; cn <= loopTo1; cn++)
                {
                    dr[cn] = row[cn].ToString();
                }
            }
        }
        catch (Exception ex) 
        {

            modMain.ExceptionHandler("CopyStatistics", ex, ErrModID);
        }
    }

    /// <summary>
    /// Grades each selected head against FailOns. It marks failing heads FAIL and deselects them in
    /// hdSelect, marks other selected heads PASS, and marks unselected heads SKIPPED. It then
    /// refreshes each head's name and user enable from hdSelect.
    /// </summary>
    public void TestAllResults(short Cycle)
    {
        short col;
        try
        {
            // Get all the enable bits...
            while (HeadEnableArray.Count > modMain.qst.OptionsParameters.hdSelect.Table.Rows.Count)
                HeadEnableArray.RemoveAt(HeadEnableArray.Count - 1);

            while (HeadEnableArray.Count < modMain.qst.OptionsParameters.hdSelect.Table.Rows.Count)
                HeadEnableArray.Add(new HeadEnab());    // fill out the head enable array ...

            // now check head results
            var loopTo = (short)(ColRSLTCrossRef.Length - 1);
            // Walks ColRSLTCrossRef, whose length comes from hdSelect's upper bound, so
            // HeadEnableArray must be at least that long.
            for (col = 0; col <= loopTo; col++)
            {
                if (ColRSLTCrossRef[col] >= 0)
                {
                    var tTestGrade = TestOneResult(colResults[ColRSLTCrossRef[col]].Results, FailOns);
                    // A head fails only when at least one grade comes back. A null result, whether
                    // from empty results or an exception in TestOneResult, counts as PASS.
                    if (tTestGrade is object && tTestGrade.Length > 0)
                    {
                        HeadEnableArray[col].TestOutcome = "FAIL";
                        modMain.qst.OptionsParameters.hdSelect[col, 1] = false;
                        // The head's old grades are replaced by this run's grades, and GetGrades
                        // returns them.
                        colResults[ColRSLTCrossRef[col]].Grades.Clear();
                        for (int i = 0, loopTo1 = tTestGrade.Length - 1; i <= loopTo1; i++)
                        {
                            colResults[ColRSLTCrossRef[col]].Grades.Add(tTestGrade[i]);
                        }

                        HeadEnableArray[col].EnabledByFailOn = false;
                    }
                    else
                    {
                        HeadEnableArray[col].TestOutcome = "PASS";
                        HeadEnableArray[col].EnabledByFailOn = true;
                    }

                    HeadEnableArray[col].EnabledBeforeTest = true;
                }
                else
                {
                    // Heads with no result object were not run, so they are excluded both by
                    // fail-on and as before-test enabled.
                    HeadEnableArray[col].TestOutcome = "SKIPPED";
                    HeadEnableArray[col].EnabledByFailOn = false;
                    HeadEnableArray[col].EnabledBeforeTest = false;
                }
            }

            // Runs after failing heads were deselected, so EnabByUser is false for any head that
            // just failed.
            var loopTo2 = Convert.ToInt16(HeadEnableArray.Count - 1);
            for (int tempLoopVar_col = 0; tempLoopVar_col <= loopTo2; tempLoopVar_col++)
            {
                col = (short)tempLoopVar_col;
                HeadEnableArray[col].HeadName = modMain.qst.OptionsParameters.hdSelect[col, 2].ToString();
                HeadEnableArray[col].EnabByUser = Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[col, 1]);
            }
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("TestAllResults", ex, ErrModID);
        }
    }

    /// <summary>
    /// Checks each enabled rule whose test key resolves. It finds the row named "UserName.pResult -
    /// TestID" and reads column pStat. At most one grade is added per rule, using the "&lt;" check
    /// against pMin first and otherwise the "&gt;" check against pmax. An empty array means no rule
    /// fired.
    /// </summary>
    public TestGradeType[] TestOneResult(DataTable MeasVals, List<PreTestFE> RulesAr)
    {
        short i;
        List<TestGradeType> temp = new List<TestGradeType>();
        string tstName = "";
        string tuName = "";
        TestShell tptr = default;

        // No measured rows returns null, which TestAllResults treats as a pass.
        if (MeasVals.Rows.Count - 1 < 0)
            return null;

        try
        {
            var loopTo = Convert.ToInt16(RulesAr.Count - 1);
            for (i = 0; i <= loopTo; i++)
            {
                if (RulesAr[i].pEnable)
                {
                    try
                    {
                        // A rule whose key is not in TestListLegacy is skipped without a grade or
                        // report.
                        tptr = modMain.qst.QuasiParameters.TestListLegacy[RulesAr[i].pTestkey];
                    }
                    catch
                    {
                        tptr = null;
                    }

                    if (tptr is object)
                    {
                        tuName = tptr.TestID;
                        tstName = tptr.UserName;
                        if (!string.IsNullOrEmpty(tstName))
                        {
                            tstName = tstName + "." + RulesAr[i].pResult + " - " + tuName;
                        }
                        else
                        {
                            // With an empty user name the row name starts with ".", matching how
                            // CopyStatistics builds names from an empty name.
                            tstName = "." + RulesAr[i].pResult + " - " + tuName;
                        }

                        var row = MeasVals.Rows.Find(tstName);
                        if (row is object)
                        {
                            // The enum value indexes the row directly. Column 0 holds the name, so
                            // statistics start at column 1, which matches the +1 applied when
                            // rules are loaded.
                            if (modMain.TestFail(RulesAr[i].pMin, Convert.ToDouble(row[(int)RulesAr[i].pStat])))
                            {
                                temp.Add(new TestGradeType($"{tptr.TestID}.{tptr.UserName}", row[(int)RulesAr[i].pStat].ToString(), ResultNet.GetStatColumnNameByIDX[(int)RulesAr[i].pStat], "<", RulesAr[i].pMin.ToString(), TestID + "." + UserName));
                            }
                            else if (modMain.TestFail(Convert.ToDouble(row[(int)RulesAr[i].pStat]), RulesAr[i].pmax))
                            {
                                temp.Add(new TestGradeType($"{tptr.TestID}.{tptr.UserName}", row[(int)RulesAr[i].pStat].ToString(), ResultNet.GetStatColumnNameByIDX[(int)RulesAr[i].pStat], ">", RulesAr[i].pmax.ToString(), TestID + "." + UserName));
                            }
                        }
                    }
                }
            }

            return temp.ToArray();
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("TestOneResult", ex, ErrModID);
            return null;
        }
    }

    /// <summary>
    /// Returns the grades TestAllResults stored for this head. For an unselected head the index is
    /// -1, so the lookup throws, is reported and gives null.
    /// </summary>
    public List<TestGradeType> GetGrades(short AbsHeadNum)
    {
        try
        {
            return colResults[ColRSLTCrossRef[AbsHeadNum]].Grades;
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("AbsHeadNum", ex, ErrModID);
            return null;
        }
    }

    /// <summary>
    /// True when the key is used by any test entry or any fail-on rule, whether enabled or not.
    /// </summary>
    public override bool TestActionPending(ref string TestUniqueKey)
    {
        short i;

        try
        {
            var loopTo = Convert.ToInt16(TestsAr.Count - 1);
            for (i = 0; i <= loopTo; i++)
            {
                if (TestsAr[i].pTestkey == TestUniqueKey)
                {
                    return true;
                }
            }

            var loopTo1 = Convert.ToInt16(FailOns.Count - 1);
            for (i = 0; i <= loopTo1; i++)
            {
                if (FailOns[i].pTestkey == TestUniqueKey)
                {
                    return true;
                }
            }
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("TestActionPending", ex, ErrModID);
        }

        return false;
    }

    /// <summary>
    /// First re-resolves every key in both lists from test ID and setup. It then replaces TestsAr
    /// entries matching TestUniqueKey with Substitute, or removes them when Substitute is "", and
    /// saves. FailOns keys are only re-resolved, not substituted.
    /// </summary>
    public override void QuasiTestsUpdated(ref string TestUniqueKey, ref string Substitute)
    {
        try
        {
            for (int i = 0; i < TestsAr.Count; i++)
            {
                TestsAr[i].pTestkey = "";
                string tid = TestsAr[i].pTestID;
                short tst = TestsAr[i].pSetup;
                var tptrTwo = modMain.qst.QuasiParameters.TestObj(ref tid, ref tst);

                if (tptrTwo is object)
                {
                    TestsAr[i].pTestkey = tptrTwo.Key;
                }
                else
                {
                    TestsAr[i].pTestkey = "";
                }
            }

            for (int i = 0; i < FailOns.Count; i++)
            {
                string tid = FailOns[i].pTestID;
                short tst = FailOns[i].pSetup;
                var tptrTwo = modMain.qst.QuasiParameters.TestObj(ref tid, ref tst);

                if (tptrTwo is object)
                {
                    FailOns[i].pTestkey = tptrTwo.Key;
                }
                else
                {
                    FailOns[i].pTestkey = "";
                }
            }

            short i2 = 0;
            // The index is not advanced after a removal, because the next entry shifts into the
            // freed slot.
            while (i2 < TestsAr.Count)
            {
                if (TestsAr[i2].pTestkey == TestUniqueKey)
                {
                    if (Substitute == "")
                    {
                        TestsAr.RemoveAt(i2);
                    }
                    else
                    {
                        TestsAr[i2].pTestkey = Substitute;
                        i2 += 1;
                    }
                }
                else
                {
                    i2 += 1;
                }
            }

            // Persists the updated lists. This returns at once when no database is set.
            StoreParameters();
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("QuasitestsUpdated", ex, ErrModID);
        }
    }

    ~clsPreTest()
    {
            Dbptr = null;       // must be   do not destroy this the main does it....
    }

    /// <summary>
    /// Runs one pass, then pumps Windows messages until head selection happens or the run is
    /// aborted. It always returns 0.
    /// </summary>
    public float RunStress(short Partial_Renamed)
    {

        // now decide if we need to reset the external system to do a fresh set tests
        bool newdate = StartDate != LastStartDate;
        LastStartDate = StartDate;
        RunTest();
        while (!HeadSelectionOccured && !modMain.qst.QuasiParameters.AbortTest)
            System.Windows.Forms.Application.DoEvents();

        if (DoneWithTheFormEvent is object)
        {
            DoneWithTheFormEvent(this, new EventArgs());
        }

        return 0f;
    }

    public void FinalCleanup()
    {
    }

    /// <summary>
    /// Opens the given Access file through the ACE OLE DB provider and returns each distinct Setup
    /// in the tests table in ascending order, for example rows 1,1,3 give [1,3]. An empty path
    /// gives an empty list, and an error returns whatever was read so far.
    /// </summary>
    public override List<short> CheckRecords(string NewDBase)
    {
        OleDbConnection newDbPtr = null;
        var MdbC = new OleDbConnectionStringBuilder();
        var Dc = new OleDbCommand();
        OleDbDataReader Dr = null;
        var T = new List<short>();
        if (NewDBase != "")
        {
            try
            {
                newDbPtr = new OleDbConnection();
                MdbC.Provider = "Microsoft.ACE.OLEDB.12.0";
                MdbC.DataSource = NewDBase;
                newDbPtr.ConnectionString = MdbC.ConnectionString;
                newDbPtr.Open();
                Dc.CommandText = "SELECT Setup FROM " + myTestsTable + " ORDER BY Setup";
                Dc.Connection = newDbPtr;
                Dr = Dc.ExecuteReader();
                int PrevSetup = -1;
                while (Dr.Read())
                {
                    var Stp = Convert.ToInt16(Dr["Setup"]);
                    // Skipping repeats against the previous value works only because the query
                    // sorts by Setup.
                    if (Stp != PrevSetup)
                    {
                        T.Add(Stp);
                        PrevSetup = Stp;
                    }
                }

                if (newDbPtr.State != System.Data.ConnectionState.Closed)
                    newDbPtr.Close();
            }
            catch (Exception ex)
            {

                modMain.ExceptionHandler("CheckRecords ", ex, ErrModID);
            }
        }

        return T;
    }

    /// <summary>
    /// Empties colResults and raises the cleared notification, passing the refresh flag through.
    /// </summary>
    public override void ClearResults(bool doRefreshPlot = false)
    {
        try
        {
            colResults.Clear();
            RaiseResultsCleared(doRefreshPlot);
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler(" ClearResult", ex, ErrModID);
        }
    }
    public override short ContainsGraph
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
            return true;
        }
    }





    public override uint FeatureVector
    {
        get
        {
            return 115u;
        }
    }
    /// <summary>
    /// Deletes this test's records from both tables, then drops the connection. RestoreParameters
    /// and StoreParameters return early until SetDBase is called again.
    /// </summary>
    public override void RemoveRecord()
    {
        GenericRemoveRecord(ref Dbptr, myFailonsTable);
        GenericRemoveRecord(ref Dbptr, myTestsTable);
        Dbptr = null;
    }
    /// <summary>
    /// Reloads FailOns and TestsAr for the current Setup in SortIndex order. Each key is resolved
    /// from test ID and setup and is left "" when no match exists. Both lists are cleared only
    /// after the first query succeeds.
    /// </summary>
    public override void RestoreParameters()
    {
            if (Dbptr is null)
                return;

            try
            {
                Dbptr.Open();
                TestShell tPtr = null;
                var c1 = new OleDbCommand("SELECT * FROM " + myFailonsTable + " WHERE Setup=" + Setup + " ORDER BY SortIndex", Dbptr);
                var dr1 = c1.ExecuteReader();

                this.FailOns.Clear();
                while (dr1.Read())
                {
                    PreTestFE tx = new clsPreTest.PreTestFE();
                    
                    tx.pTestID = dr1["Test"].ToString();
                    tx.pSetup = Convert.ToInt16(dr1["TestSetup"]);
                    tx.pResult = dr1["Result"].ToString();
                    // Stat is stored zero-based, and the enum is one-based so that it lines up
                    // with the statistic columns; a stored 0 loads as 1.
                    tx.pStat = (Result.ResultStats)(Convert.ToByte(dr1["Stat"]) + 1);
                    tx.pEnable = Convert.ToBoolean(dr1["FailCheck"]);
                    tx.pMin = Convert.ToSingle(dr1["Min"]);
                    tx.pmax = Convert.ToSingle(dr1["Max"]);

                {

                    var tid = tx.pTestID;
                    var tst = tx.pSetup;
                    tPtr = modMain.qst.QuasiParameters.TestObj(ref tid, ref tst);

                    if (tPtr is object)
                    {
                        tx.pTestkey = tPtr.Key;
                    }
                }
                    tPtr = null;
                    this.FailOns.Add(tx);
                }

                dr1.Close();
                c1.CommandText = "SELECT * FROM " + myTestsTable + " WHERE Setup=" + Setup + " ORDER BY SortIndex";

                var dr2 = c1.ExecuteReader();

                this.TestsAr.Clear();
                while (dr2.Read())
                {
                    // Every test row carries PauseOption, so the last row read wins. An empty
                    // table leaves the current value.
                    this.PauseOption = Convert.ToBoolean(dr2["PauseOption"]);
                    PreTestTe tx = new clsPreTest.PreTestTe();
                    
                    tx.pTestID = dr2["Test"].ToString();
                    tx.pSetup = Convert.ToInt16(dr2["TestSetup"]);
                    tx.pEnable = Convert.ToBoolean(dr2["Enable"]);

                    {

                        var tid = tx.pTestID;
                        var tst = tx.pSetup;
                        tPtr = modMain.qst.QuasiParameters.TestObj(ref tid, ref tst);

                        if (tPtr is object)
                        {
                            tx.pTestkey = tPtr.Key;
                        }
                    }
                
                    tPtr = null;
                    this.TestsAr.Add(tx);
                }

                dr2.Close();
            }
            catch (Exception ex)
            {

                modMain.ExceptionHandler("RestoreParameters", ex, ErrModID);
            }
            finally
            {
                if (Dbptr.State != System.Data.ConnectionState.Closed)
                    Dbptr.Close();
            }
    }
    /// <summary>
    /// Makes this the current test and opens the sub-test menus. It then builds one result object
    /// per selected head, runs the iteration and grades the heads. Afterwards it either pauses for
    /// head selection or hands control back to the previous test.
    /// </summary>
    public override void RunTest()
    {
        short CurHead, cn;
        short ui = 0;
        short nh;
        bool currentTest;
        try
        {
            currentTest = modMain.qst.CurTestParameters == this;
            // Saved before CurTestParameters is replaced below, so the previous test can be
            // restored at the end.
            this.SavedCurTestKey = modMain.qst.QuasiParameters.TestObj(modMain.qst.CurTestParameters).Key;

            // Display the test menu subfroms.
            string[]  strArr = (from f in TestsAr.Distinct().Select(f => f)
                                  select f.pTestkey).ToArray();

            // Invoked on the root form so the menus open on its UI thread. The array is cast to
            // object so it is passed as one argument.
            modMain.qst.GetMainModNew.RootForm.Invoke(new clsSubModMain.dOpenTestMenus(modMain.qst.GetMainModNew.OpenTestMenus),(object)strArr);

            modMain.qst.CurTestParameters = this;
            System.Windows.Forms.Application.DoEvents();
            ClearResults(false);




            
            // Run Test
            nh = modMain.qst.SystemParameters.NumberOfHeads;

            ui = 0;

            if (StartingTestEvent is object)
            {
                StartingTestEvent(this, new EventArgs());
            }

            // create result array
            ColRSLTCrossRef = new short[modMain.qst.OptionsParameters.hdSelect.Upperbound(1) + 1];
            colResults.Clear();
            for (cn = 0; cn <= nh - 1; cn++)
            {
                if (Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[cn, 1]))
                {
                    colResults.Insert(0, new ResultNet());

                    ColRSLTCrossRef[cn] = ui;
                    ui += 1;
                }
                else
                {
                    ColRSLTCrossRef[cn] = -1;
                }
            }

            // do the tests...
            DoRunSingleIteration();

            // check the tests against rules
            TestAllResults(Convert.ToInt16(cn + 1));

            // When this test was already current or PauseOption is set, results are raised and
            // HeadSelectionOccured is cleared, so RunStress waits for the user. Otherwise the done
            // event fires and the saved test becomes current again.
            if (currentTest || this.PauseOption)
            {
                this.HeadSelectionOccured = false;
                if (!modMain.qst.QuasiParameters.AbortTest)
                    RaiseNewInfoAvailable();
            }
            else
            {
                if (DoneWithTheFormEvent is object)
                {
                    DoneWithTheFormEvent(this, new EventArgs());
                }
                // Throws if SavedCurTestKey is not in TestListLegacy. The exception is caught
                // below and reported.
                modMain.qst.CurTestParameters = modMain.qst.QuasiParameters.TestListLegacy[SavedCurTestKey].TestPtr;
                SavedCurTestKey = "";
            }


        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("RunTest", ex, ErrModID);
        }
    }
    public override void SetDBase(ref string NewDBase, ref object voidParam)
    {
        // Only stores the connection reference, which StoreParameters, RestoreParameters and
        // RemoveRecord later open and close.
        GenericSetDBase(ref Dbptr, NewDBase);
    }
    /// <summary>
    /// Deletes all rows for this Setup in both tables, then reinserts each entry with SortIndex set
    /// to its list position, so RestoreParameters reloads the same order. With FeatureVector 115
    /// the 256 bit is clear, so the deletes filter by Setup alone.
    /// </summary>
    public override void StoreParameters()
    {
            short i;

            if (Dbptr is null)
                return;

            try
            {
                var kW = "";
                if ((FeatureVector & 256u) != 0)
                {
                    kW = " AND TestID=?";
                }

                var Dc = new OleDbCommand("DELETE * FROM " + myTestsTable + " WHERE Setup=" + Setup + kW, Dbptr);
                var Dc2 = new OleDbCommand("DELETE * FROM " + myFailonsTable + " WHERE Setup=" + Setup + kW, Dbptr);
                if (kW != "")
                {
                    Dc.Parameters.AddWithValue("@TestID", TestID ?? "");
                    Dc2.Parameters.AddWithValue("@TestID", TestID ?? "");
                }
                Dbptr.Open();
                Dc.ExecuteNonQuery();
                Dc2.ExecuteNonQuery();

                OleDbCommand Dc1 = new OleDbCommand("", Dbptr);

                string tQuery = "INSERT INTO " + myFailonsTable + " (Setup,SortIndex,[Test],TestSetup,[Result],Stat,FailCheck,[Min],[Max]) VALUES (?,?,?,?,?,?,?,?,?)";
                var loopTo = Convert.ToInt16(FailOns.Count - 1);
                for (i = 0; i <= loopTo; i++)
                {
                    var ta = FailOns[i];
                    // When the key still resolves, the stored ID and setup are refreshed from the
                    // live test. Otherwise the previously saved ID and setup are written
                    // unchanged.
                    modMain.qst.QuasiParameters.TestListLegacy.TryGetValue(ta.pTestkey, out var tTest);

                    if (tTest is object)
                    {
                        ta.pTestID = tTest.TestID;
                        ta.pSetup = tTest.Setup;
                    }

                    Dc1.CommandText = tQuery;
                    Dc1.Parameters.Clear();
                    Dc1.Parameters.AddWithValue("@Setup", Setup);
                    Dc1.Parameters.AddWithValue("@SortIndex", i);
                    Dc1.Parameters.AddWithValue("@Test", ta.pTestID ?? "");
                    Dc1.Parameters.AddWithValue("@TestSetup", ta.pSetup);
                    Dc1.Parameters.AddWithValue("@Result", ta.pResult ?? "");
                    // Converted back to zero-based, the inverse of the +1 applied in
                    // RestoreParameters.
                    Dc1.Parameters.AddWithValue("@Stat", Convert.ToByte(ta.pStat) - 1);
                    Dc1.Parameters.AddWithValue("@FailCheck", ta.pEnable);
                    Dc1.Parameters.AddWithValue("@Min", ta.pMin);
                    Dc1.Parameters.AddWithValue("@Max", ta.pmax);
                    Dc1.ExecuteNonQuery();
                }

                tQuery = "INSERT INTO " + myTestsTable + " (Setup,SortIndex,Test,TestSetup,Enable,PauseOption) VALUES (?,?,?,?,?,?)";
                var loopTo1 = Convert.ToInt16(TestsAr.Count - 1);
                for (i = 0; i <= loopTo1; i++)
                {
                    var ta = TestsAr[i];
                    modMain.qst.QuasiParameters.TestListLegacy.TryGetValue(ta.pTestkey, out var tTest);

                    if (tTest is object)
                    {
                        ta.pTestID = tTest.TestID;
                        ta.pSetup = tTest.Setup;
                    }

                    Dc1.CommandText = tQuery;
                    Dc1.Parameters.Clear();
                    Dc1.Parameters.AddWithValue("@Setup", Setup);
                    Dc1.Parameters.AddWithValue("@SortIndex", i);
                    Dc1.Parameters.AddWithValue("@Test", ta.pTestID ?? "");
                    Dc1.Parameters.AddWithValue("@TestSetup", ta.pSetup);
                    Dc1.Parameters.AddWithValue("@Enable", ta.pEnable);
                    // The single PauseOption value is written on every test row, and
                    // RestoreParameters reads it back from them.
                    Dc1.Parameters.AddWithValue("@PauseOption", PauseOption);
                    Dc1.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {

                modMain.ExceptionHandler("clsHeadTestSeq", ex, ErrModID);
            }
            finally
            {
                if (Dbptr.State != System.Data.ConnectionState.Closed)
                    Dbptr.Close();
            }
    }
    public override string TestID
    {
        get
        {
            return SharedTestID;
        }
    }
    public override bool TestNotAvailable
    {
        get
        {
            return modMain.gTestNotAvailable(this);
        }
    }

    /// <summary>
    /// Copies each parameter under the name "UserName.Key - TestID". An existing entry with that
    /// name is removed first, so reruns replace values instead of adding duplicates, and the
    /// replaced entry moves to the end of the list.
    /// </summary>
    private void CopyParameters(string tid, string uname, List<KeyValuePair<string, object>> fromParams, List<KeyValuePair<string, object>> toParams)
    {
        short cn;
        string prest = "";
        string suf = "";
        try
        {
            suf = tid;
            prest = uname + ".";
            var loopTo = Convert.ToInt16(fromParams.Count - 1);
            for (cn = 0; cn <= loopTo; cn++)
            {
                string tStr = prest + fromParams[cn].Key + " - " + suf;
                int tidx = toParams.FindIndex(a => a.Key == tStr);
                if (tidx >= 0) toParams.RemoveAt(tidx);
                toParams.Add(new KeyValuePair<string, object>(tStr, fromParams[cn].Value));
            }
        }
        catch (Exception ex)
        {

            modMain.ExceptionHandler("CopyParameters", ex, ErrModID);
        }
    }
}
}
