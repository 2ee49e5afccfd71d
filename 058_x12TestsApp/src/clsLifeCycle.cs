/*
 * Runs a configurable sequence of stress runs and measurement passes described by a tree of loop
 * nodes in NodeAr: Repeat, Sweep and Discrete nodes iterate their children, Update nodes set a
 * parameter on a test module, and Run nodes either run a stress module or, when no test is named,
 * run one measurement pass over the selected heads. RunTest prepares results rows, the data table
 * and saved options, then arms a one-shot timer whose tick calls RunLifeStressProc.
 * RunLifeStressProc first calls CalculateETA, which walks the same tree without running anything,
 * and then walks it for real. Parameters changed during either walk are backed up in
 * ValuesBeforeUpdate and written back when the walk ends. Each measurement pass copies chosen
 * statistics of the result tests in TestsAr into per-head rows, grades them against min, max and
 * delta limits, deselects failing heads and appends rows to a per-user data table, while TestsAr
 * and NodeAr are saved to and loaded from two tables keyed by Setup.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Drawing.Drawing2D;
using Quasi97;
using System.Data;

namespace x12TestsApp
{
    /// <summary>
    /// RunTest has to run before RunLifeStressProc, because it builds ColRSLTCrossRef, colResults,
    /// RunningOrder, DataPTR and DataPtrInsertString, which the measurement pass reads directly.
    /// The sibling navigation on NodeAr assumes the ParentUID, SortIndex order that
    /// RestoreParameters reads and CalculateETA sorts into.
    /// </summary>
    public class clsLifeCycle : clsQSTTestNET
    {
        private const string ErrModID = "clsLifecycle";
        /// <summary>
        /// Table names handed to GenericRemoveRecord; the SQL in RestoreParameters, StoreParameters
        /// and CheckRecords spells the same names out in full, so a rename has to touch both
        /// places.
        /// </summary>
        private const string myTestsTable = @"HGA_Lifecycle_Tests";
        private const string MyLoopTable = @"HGA_Lifecycle_Loop";

        /// <summary>
        /// Connection to the settings database, assigned by SetDBase through GenericSetDBase. While
        /// it is null, StoreParameters and RestoreParameters return at once; RemoveRecord sets it
        /// to null after its deletes.
        /// </summary>
        private OleDbConnection Dbptr;
        /// <summary>
        /// Connection to the per-run data file, rebuilt by PrepareDataColumns on each RunTest and
        /// opened and closed around every insert in DoRunSingleIteration.
        /// </summary>
        private OleDbConnection DataPTR;
        /// <summary>
        /// Head order from GenerateHeadOrder in RunTest; DoRunSingleIteration uses its Count as the
        /// number of head indexes to visit and the Key of the following entry in its pairing check.
        /// </summary>
        private List<KeyValuePair<short, short>> RunningOrder;
        /// <summary>
        /// Value of AutoClearResults captured in RunTest before RunTest forces that option to true.
        /// </summary>
        private bool SavedAutoClearResults;
        /// <summary>
        /// Maps a head index (first dimension of hdSelect) to that head's row in colResults, or -1
        /// when the head was not selected when FillColResults ran. Example: selections true, false,
        /// true give 0, -1, 1.
        /// </summary>
        private short[] ColRSLTCrossRef;
        /// <summary>
        /// Estimated total stress seconds, filled by CalculateETA; DoRunSingleIteration subtracts
        /// ElapsedEstimatedStress from it to predict the completion date.
        /// </summary>
        private float OverallStresstime;
        /// <summary>
        /// Estimated number of measurement passes from CalculateETA, compared with
        /// ElapsedEstimatedTests for the completion estimate.
        /// </summary>
        private int nTests;
        /// <summary>
        /// Sum of ExpectedExecutionTime of the stress runs started so far, added in RunStress.
        /// </summary>
        private float ElapsedEstimatedStress;
        /// <summary>
        /// Count of measurement passes started, incremented in DoRunSingleIteration once the
        /// cool-down has passed and there are rules to measure.
        /// </summary>
        private int ElapsedEstimatedTests;
        /// <summary>
        /// Number of completed measurement passes since RunTest set it to 0. At 0 the data columns
        /// are built; TestOneResult applies the min and max checks from 1 on and the delta check
        /// from 2 on.
        /// </summary>
        private int VirtualCycle;
        /// <summary>
        /// Value of SelectLoggedResults captured in RunTest.
        /// </summary>
        private bool SavedSelectLogged;

        #region public_definitions

        /// <summary>
        /// Returned by TestID, which DoRunSingleIteration appends to each head's time stamp row
        /// label.
        /// </summary>
        public static string SharedTestID = "HGA Lifecycle";

        /// <summary>
        /// Stored as its integer value in the Type column of the loop table and used as the tree
        /// image index in BuildTree, so reordering the members changes the meaning of saved rows
        /// and the images shown. LoopValue formats: lRepeat takes a count, lSweep "min;max;step",
        /// lDiscrete a ';' separated list, and lRun and lUpdate a single value written to the
        /// node's parameter.
        /// </summary>
        public enum LoopOptions
        {
            lRepeat,
            lRun,
            lUpdate,
            lSweep,
            lDiscrete
        }

        public enum CurTestPhaseE
        {
            Stopped,
            lifestressstarting,
            lifestressrunning,
            LifeStressTerminating
        }
        #endregion

        #region publicvars
        public override string TestID
        {
            get
            {
                return SharedTestID;
            }
        }

        public override bool ContainsResultPerCycle
        {
            get { return false; }
        }

        public override bool DualChannelCapable
        {
            get { return true; }
        }

        public override short ContainsGraph
        {
            get { return -1; }
        }

        public override uint FeatureVector
        {
            get { return 115u; }
        }

        public override bool TestNotAvailable
        {
            get { return modMain.gTestNotAvailable(this); }
        }

        /// <summary>
        /// One node of the loop tree. UniqueID and ParentUID link nodes, with an empty ParentUID
        /// marking a root, and SortIndex orders siblings. CurrentIDX and CurrentVal are run-time
        /// counters that are cleared before each walk and are not written to the database.
        /// </summary>
        public class NodeArE : ICloneable
        {
            /// <summary>
            /// Key of the form "~N" produced by NextKey; BuildTree also uses it as the TreeNode
            /// key.
            /// </summary>
            public string UniqueID { get; set; } = "";
            public string ParentUID { get; set; } = "";
            public int SortIndex { get; set; }
            public bool Enabled { get; set; } = true;
            public LoopOptions LoopOption { get; set; }
            /// <summary>
            /// Test ID of the module the node acts on; empty means this module itself, which
            /// UpdateNodeParameter targets and which a Run node treats as a measurement pass.
            /// </summary>
            public string lTestID { get; set; } = "";
            public short TestSetup { get; set; }
            public string Loopparameter { get; set; } = "";
            public string LoopValue { get; set; } = "";
            public string LoopComment { get; set; } = "";
            public string CurrentVal { get; set; } = "";
            public int CurrentIDX { get; set; }

            /// <summary>
            /// MemberwiseClone copies every property, and all of them are strings, numbers, bools
            /// or an enum, so the copy can be sorted and changed without touching the original; the
            /// final cleanup in RunLifeStressProc relies on this to sort without disturbing NodeAr.
            /// </summary>
            public NodeArE Clone()
            {
                return (NodeArE)(this.MemberwiseClone());
            }

            object ICloneable.Clone()
            {
                return Clone();
            }

            /// <summary>
            /// Orders by lTestID, then TestSetup, so nodes naming the same module end up next to
            /// each other; RunLifeStressProc uses this to call FinalCleanup once per module.
            /// </summary>
            public static int sortcomp(NodeArE a, NodeArE b)
            {
                if (a.lTestID == b.lTestID)
                {
                    return a.TestSetup.CompareTo(b.TestSetup);
                }
                else
                {
                    return a.lTestID.CompareTo(b.lTestID);
                }
            }

            /// <summary>
            /// Groups siblings: by ParentUID, then SortIndex. Roots have an empty ParentUID, which
            /// compares below any non-empty string, so they come first. xdbChildren and xdbNext
            /// only scan forward through a contiguous run of equal ParentUID, so NodeAr must be in
            /// this order before a walk.
            /// </summary>
            public static int SortByParentUID(NodeArE a, NodeArE b)
            {
                if (a.ParentUID == b.ParentUID)
                {
                    return a.SortIndex.CompareTo(b.SortIndex);
                }
                else
                {
                    return a.ParentUID.CompareTo(b.ParentUID);
                }
            }

            // Returns LoopIndex either of child or parent
            public static int xdbFirstChild(List<NodeArE> nodeAr, int ofidx)
            {
                // Finds the first node whose ParentUID is this node's UniqueID; if that one is
                // disabled, xdbNext moves on to the next enabled sibling. The result is -1 when
                // there is no enabled child.
                string Parentkey = "";
                Parentkey = nodeAr[ofidx].UniqueID;
                int first = nodeAr.FindIndex((NodeArE a) => a.ParentUID == Parentkey);
                if (first >= 0 && !nodeAr[first].Enabled)
                    first = xdbNext(nodeAr, ref first);
                // Convert.ToInt16 throws OverflowException for an index above 32767, which bounds
                // the usable size of the list.
                return Convert.ToInt16(first);
            }

            /// <summary>
            /// Counts enabled children by starting at the first node whose ParentUID matches and
            /// stepping forward while the next node has the same ParentUID; disabled children are
            /// passed but not counted. Example: children A enabled, B disabled, C enabled stored
            /// together give 2.
            /// </summary>
            public static int xdbChildren(List<NodeArE> nodeAr, int ofidx)
            {
                string Parentkey = "";
                Int16 idx = -1;
                Int16 ak = 0;
                Parentkey = nodeAr[ofidx].UniqueID;
                idx = Convert.ToInt16((nodeAr.FindIndex((NodeArE a) => a.ParentUID == Parentkey)));
                while (idx >= 0)
                {
                    if (nodeAr[idx].Enabled)
                    {
                        ak += 1;
                    }

                    // The scan stops at the end of the list or at the first node with another
                    // parent, so it finds every child only when siblings are stored together.
                    if (idx + 1 > nodeAr.Count - 1)
                    {
                        idx = -1;
                    }
                    else if (nodeAr[idx + 1].ParentUID != Parentkey)
                    {
                        idx = -1;
                    }
                    else
                    {
                        idx += 1;
                    }
                }

                return ak;
            }

            /// <summary>
            /// Returns the index of the next enabled sibling after ofidx, or -1 when the run of
            /// siblings ends. ofidx is moved forward past each disabled sibling skipped, so after a
            /// -1 it may point at a later sibling of the same parent; callers then pass it to
            /// XdbParent, which yields the same parent.
            /// </summary>
            public static int xdbNext(List<NodeArE> nodeAr, ref int ofidx)
            {
                int ak = 0;
                string Parentkey = "";
                Parentkey = nodeAr[ofidx].ParentUID;
                ak = 0;
                do
                {
                    if (ofidx + 1 > nodeAr.Count - 1)
                    {
                        ak = -1;
                    }
                    else if (nodeAr[ofidx + 1].ParentUID != Parentkey)
                    {
                        ak = -1;
                    }
                    else if (!(nodeAr[ofidx + 1].Enabled))
                    {
                        ofidx += 1;
                    }
                    else
                    {
                        ak = ofidx + 1;
                        break;
                    }
                }
                while (ak != -1);
                return ak;
            }

            /// <summary>
            /// Returns -1 for a root (empty ParentUID), otherwise the index of the node whose
            /// UniqueID equals ParentUID, or -1 if none does; RunLifeStressProc and CalculateETA
            /// treat -1 as the end of the walk.
            /// </summary>
            public static int XdbParent(List<NodeArE> nodeAr, int ofidx)
            {
                int aj = 0;
                string Parentkey = "";
                Parentkey = nodeAr[ofidx].ParentUID;
                if (string.IsNullOrEmpty(Parentkey))
                {
                    aj = -1;
                }
                else
                {
                    aj = Convert.ToInt16((nodeAr.FindIndex((NodeArE a) => a.UniqueID == Parentkey)));
                }

                return aj;
            }
        }

        /// <summary>
        /// Payload of NodeUpdated: the node's UniqueID, its label from GenerateLabel with the
        /// current value, and whether it is active. RunLifeStressProc passes true for the node it
        /// is about to visit and while a Run node executes, and false once a node has been handled.
        /// </summary>
        public class NodeUpdatedEventParams
        {
            public bool nodeActive;
            public string uID = "";
            public string newLabel = "";
            public NodeUpdatedEventParams(string u, string l, bool nActive)
            {
                this.uID = u;
                this.newLabel = l;
                this.nodeActive = nActive;
            }
        }

        /// <summary>
        /// Raised with TimerSynchParams; the senders in this class pass -1 or DateTime.MinValue in
        /// the fields they are not setting.
        /// </summary>
        public event EventHandler<TimerSynchParams> TimerSynch;

        public event EventHandler HeadChanged;

        public event EventHandler TestsUpdated;

        public event EventHandler StartingTest;

        public event EventHandler<NodeUpdatedEventParams> NodeUpdated;

        public event EventHandler<bool> ShowTreeSpecial;

        public event EventHandler stoppingTest;

        // this structure is useful in order to handle loop forms
        public class VaprioryE
        {
            public string vTestID { get; set; } = "";
            public short vTestSetup { get; set; }
            public string vParameter { get; set; } = "";
            /// <summary>
            /// Text of the parameter's value before its first change, stored by UpdateNodeParameter
            /// and written back after each walk; left empty when the node names no parameter or the
            /// value was null.
            /// </summary>
            public string VOriginalValue { get; set; } = "";
        }

        // this structure is useful in order to handle test logging
        private class NV
        {
            /// <summary>
            /// Used both as the name of the first data column, which holds the accumulated stress
            /// time, and as part of the label of the first results row; the instance is registered
            /// with RegisterResults2 in the constructor.
            /// </summary>
            public string TimeStamp = "TimeStamp (s)";
        }

        private NV myNV = new NV();

        // holds the testing procedures data
        public List<Application.TestsArE> TestsAr = new List<Application.TestsArE>();
        // holds the nodes of the loop tree
        public List<NodeArE> NodeAr = new List<NodeArE>();

        // this structure is useful in order to restore initial values of tests
        List<VaprioryE> ValuesBeforeUpdate = new List<VaprioryE>();

        public bool lFilter = true;

        /// <summary>
        /// Set to DateTime.Now by RunTest and again when RunLifeStressProc starts; RunStress hands
        /// it to each stress module it runs.
        /// </summary>
        public DateTime StartDate { get; set; } = DateTime.MinValue;
        #endregion

        #region localvars
        /// <summary>
        /// Six statistic options captured in RunTest, in the order Avg, Max, Min, Range, Cod, Cov.
        /// </summary>
        private bool[] SavedStats = new bool[6];

        /// <summary>
        /// One-shot timer: RunTest enables it after setting Interval to 100 ms, and TmrMain_Tick
        /// disables it before calling RunLifeStressProc, so each RunTest starts the walk once,
        /// after RunTest itself has returned.
        /// </summary>
        System.Windows.Forms.Timer tmrMain = new Timer() { Enabled = false, Interval = 15 };
        /// <summary>
        /// Offset from which the recorded stress time starts; RunLifeStressProc copies it and adds
        /// the time each stress module reports.
        /// </summary>
        public float StartingTime;
        #endregion

        /// <summary>
        /// Wires the timer, registers myNV as the result definition and adds CoolDownTime as a user
        /// parameter. The parameter lookups in this class try Parameter first and then PropName, so
        /// a node can address it by either of the two names given here.
        /// </summary>
        public clsLifeCycle()
        {
            try
            {
                this.tmrMain.Tick += new EventHandler(this.TmrMain_Tick);
                this.RegisterResults2(this.myNV);
                NodeAr.Clear();
                ValuesBeforeUpdate.Clear();
                RefreshLogHeader = true;
                colParameters.Add(new clsTestParam(this, "CoolDownTime (s)", "CoolDownTime", CoolDownTime.GetType(), true));
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("New", e,ErrModID);
            }
        }

        /// <summary>
        /// The timer is disabled before the long walk so it cannot fire again while
        /// RunLifeStressProc is running and pumping messages through DoEvents.
        /// </summary>
        private void TmrMain_Tick(object sender, System.EventArgs e)
        {
            this.tmrMain.Enabled = false;
            this.RunLifeStressProc();
        }

        /// <summary>
        /// Builds the next node key by parsing the number after the first character of every
        /// non-empty UniqueID and adding one to the largest. Example: "~3" and "~7" give "~8"; with
        /// no keys it gives "~1". int.Parse throws if a key's tail is not a whole number.
        /// </summary>
        public string NextKey()
        {
            int max = 0;
            if (NodeAr.Exists(n => n.UniqueID != ""))
            {
                max = NodeAr.Cast<NodeArE>().Where(nd => nd.UniqueID != "").Max(nd => int.Parse(nd.UniqueID.Substring(1, nd.UniqueID.Length - 1)));
            }
            else
            {
                max = 0;
            }

            return "~" + ((max + 1).ToString());
        }

        /// <summary>
        /// RsltIDX is one-based: head 1 reads row 0 of hdSelect. Column 1 is the selection flag
        /// used throughout this class; any exception, such as an index outside the table, is
        /// reported and gives false.
        /// </summary>
        public bool HeadEnabled(short RsltIDX)
        {
            try
            {
                return Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[(short)(RsltIDX - 1), 1]);
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("HeadEnabled", e, ErrModID);
                return false;
            }
        }

        /// <summary>
        /// Tells the host whether the test with TestUniqueKey is in use here: true if a result rule
        /// holds that key or a loop node names the same TestID and setup; an empty key gives false.
        /// Rules whose TestKey is still empty, as RestoreParameters leaves them when their test was
        /// not found, first receive the key of their TestID and setup if that test exists now.
        /// </summary>
        public override bool TestActionPending(ref string TestUniqueKey)
        {
            bool teststbd = false;
            Int16 i = 0;
            string tstmp = "";
            Int16 tstmp1 = 0;
            teststbd = false;
            if (TestUniqueKey == "")
                return false;

            foreach (var T in TestsAr.Where(tt => tt.TestKey == ""))
                if (modMain.qst.QuasiParameters.TestObj(ref T.TestID, ref T.TestSetup) != null)
                    T.TestKey = modMain.qst.QuasiParameters.TestObj(ref T.TestID, ref T.TestSetup).Key;

            for (i = 0; i <= Convert.ToInt16((TestsAr.Count - 1)); i++)
            {
                // the test is used for results
                if (TestsAr[i].TestKey == TestUniqueKey)
                {
                    return true;
                }
            }

            // The key is resolved to TestID and setup because nodes store those rather than keys.
            tstmp = modMain.qst.QuasiParameters.TestListLegacy[TestUniqueKey].TestID;
            tstmp1 = modMain.qst.QuasiParameters.TestListLegacy[TestUniqueKey].Setup;
            for (i = 0; i <= Convert.ToInt16((NodeAr.Count - 1)); i++)
            {
                // the test is used in the loop tree
                if ((NodeAr[i].lTestID == tstmp) & (NodeAr[i].TestSetup == tstmp1))
                    return true;
            }

            return teststbd;
        }

        /// <summary>
        /// Applies the removal or substitution of a test: with an empty Substitute every rule and
        /// node referring to it is removed, otherwise rules take the new key and nodes the
        /// substitute's TestID and setup. The result is saved with StoreParameters and announced
        /// with TestsUpdated.
        /// </summary>
        public override void QuasiTestsUpdated(ref string TestUniqueKey, ref string Substitute)
        {
            // go back to the originating tests and eliminate, substitute or do nothing
            int i = 0;
            string tmp = "";
            Int16 tmp1 = 0;

            try
            {
                foreach (var T in TestsAr.Where(tt => tt.TestKey == ""))
                    if (modMain.qst.QuasiParameters.TestObj(ref T.TestID, ref T.TestSetup) != null)
                        T.TestKey = modMain.qst.QuasiParameters.TestObj(ref T.TestID, ref T.TestSetup).Key;

                // Now it's time to eliminate items
                i = 0;
                // The index advances only when nothing was removed, because RemoveAt shifts the
                // next entry into position i.
                while (i <= (TestsAr.Count - 1))
                {
                    if (TestsAr[i].TestKey == TestUniqueKey)
                    {
                        if (Substitute == "")
                        {
                            TestsAr.RemoveAt(i);
                        }
                        else
                        {
                            TestsAr[i].TestKey = Substitute;
                            i += 1;
                        }
                    }
                    else
                    {
                        i += 1;
                    }
                }

                // go back to the loop nodes and eliminate, substitute or do nothing; the empty key
                // that NotifyTestUpdate passes names no test, so it leaves the nodes as they are
                if (TestUniqueKey != "")
                {
                    tmp = modMain.qst.QuasiParameters.TestListLegacy[TestUniqueKey].TestID;
                    tmp1 = modMain.qst.QuasiParameters.TestListLegacy[TestUniqueKey].Setup;
                }
                i = 0;
                while ((TestUniqueKey != "") && (i <= (NodeAr.Count - 1)))
                {
                    if ((NodeAr[i].lTestID == tmp) & (NodeAr[i].TestSetup == tmp1))
                    {
                        if (Substitute == "")
                        {
                            NodeAr.RemoveAt(i);
                        }
                        else
                        {
                            NodeAr[i].lTestID = (modMain.qst.QuasiParameters.TestListLegacy[Substitute].TestID);
                            NodeAr[i].TestSetup = (modMain.qst.QuasiParameters.TestListLegacy[Substitute].Setup);
                            i += 1;
                        }
                    }
                    else
                    {
                        i += 1;
                    }
                }
                StoreParameters();
                TestsUpdated?.Invoke(this, new EventArgs());  // Raise this event so that the main unit updates the table's data
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("QuasiTestsUpdated", e,ErrModID);
            }
        }

        /// <summary>
        /// Logs one results row per selected head through LogResultsCustom, passing the row given
        /// by ColRSLTCrossRef. The highest selected head index is found first so the call for that
        /// head can be flagged as the last one. Nothing is logged once AbortTest is set, and
        /// LastRun selects between two option masks.
        /// </summary>
        public void LogResults(bool LastRun, bool RefreshHeader)
        {
            Int32 i = 0;
            Int32 csr = 0;

            try
            {
                // Only a starting value; it is replaced by the highest selected head index
                // whenever any head is selected.
                csr = colResults.Count();
                if (modMain.qst.QuasiParameters.AbortTest)
                    return;

                i = modMain.qst.OptionsParameters.hdSelect.Upperbound(1);
                while (i >= 0)
                {
                    if (Convert.ToBoolean((modMain.qst.OptionsParameters.hdSelect[(short)i, 1])))
                    {
                        csr = i;
                        break;
                    }

                    i -= 1;
                }

                i = 0;
                while (i <= modMain.qst.OptionsParameters.hdSelect.Upperbound(1))
                {
                    if (Convert.ToBoolean((modMain.qst.OptionsParameters.hdSelect[(short)i, 1])))
                    {
                        if (LastRun)
                        {
                            modMain.qst.QuasiParameters.LogResultsCustom(this, ColRSLTCrossRef[i], 0, 1, (i == csr), 64);
                        }
                        else
                        {
                            modMain.qst.QuasiParameters.LogResultsCustom(this, ColRSLTCrossRef[i], 0, 1, (i == csr), (4+8+32+64));
                        }
                    }
                    i += 1;
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("LogResults", e,ErrModID);
            }
        }

        /// <summary>
        /// Adds one ResultNet to colResults for each selected head, in head order, and records its
        /// row in ColRSLTCrossRef, with -1 for unselected heads. CurrentHead is switched before
        /// AddInfo2 so each row takes the info of its own head. Example: heads 0 and 2 of three
        /// selected give rows 0 and 1 and cross references 0, -1, 1.
        /// </summary>
        private void FillColResults()
        {
            Int16 i = 0;
            Int16 j = 0;

            try
            {
                j = 0;
                // The array covers every head index of hdSelect, selected or not, so it can be
                // indexed by head number.
                ColRSLTCrossRef = new short[modMain.qst.OptionsParameters.hdSelect.Upperbound(1) + 1];
                i = 0;
                while (i <= Convert.ToInt16((modMain.qst.OptionsParameters.hdSelect.Upperbound(1))))
                {
                    ResultNet RowRslt = new ResultNet();
                    RowRslt.Grades.Clear();
                    if (Convert.ToBoolean((modMain.qst.OptionsParameters.hdSelect[i, 1])))
                    {
                        colResults.Add(RowRslt);
                        ColRSLTCrossRef[i] = j;
                        modMain.qst.QuasiParameters.CurrentHead = i;
                        RowRslt.AddInfo2(this, 0.0f, modMain.qst.QuasiParameters.CurInfo);
                        j += 1;
                    }
                    else
                    {
                        ColRSLTCrossRef[i] = -1;
                    }
                    i += 1;
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("FillcolResults", e,ErrModID);
            }
        }

        /// <summary>
        /// Seconds DoRunSingleIteration waits before each measurement pass; 0 or less skips the
        /// wait.
        /// </summary>
        public float CoolDownTime { get; set; }

        /// <summary>
        /// Clears CurrentIDX and CurrentVal of each enabled direct child, so a Repeat, Sweep or
        /// Discrete child starts its count afresh on every new pass of its parent. Deeper levels
        /// are cleared in turn when their own parent is entered again.
        /// </summary>
        private void ResetAllchildren(int ParentIDX)
        {
            int xIdx = 0;
            if (NodeArE.xdbChildren(NodeAr, ParentIDX) == 0)
                return;

            xIdx = NodeArE.xdbFirstChild(NodeAr, ParentIDX);
            while (xIdx >= 0)
            {
                var CurNode = NodeAr[xIdx];
                CurNode.CurrentIDX = 0;
                CurNode.CurrentVal = "";
                xIdx = NodeArE.xdbNext(NodeAr, ref xIdx);
            }
        }

        /// <summary>
        /// Executes the loop tree. Each pass of the while loop handles the node at IDX and chooses
        /// the next index i: a loop node with values left goes to its first enabled child, or
        /// repeats itself when it has none, and a finished node goes to its next enabled sibling or
        /// else back to its parent, which then decides whether to iterate again. The walk ends when
        /// a root has no next sibling or AbortTest is set; then parameters are restored and
        /// FinalCleanup runs per stress module.
        /// </summary>
        public void RunLifeStressProc()
        {
            CStopWatchMM HiResTimer = new CStopWatchMM();
            float OriStartingTime = 0.0f;
            Int32 x = 0;
            CStopWatchMM SimulTimer = new CStopWatchMM();
            bool finished = false;
            int IDX = 0;
            Int16 j = 0;
            int i = 0;

            float[] discretevalues;
            float dMax = 0;
            float dMin = 0;
            float dStep = 0;
            Int32 initval = 0;
            Int16 dataRef = 0;
            List<NodeArE> ActNodeAr = new List<NodeArE>();
            string ActParameterSelected = "";
            try
            {
                // Sensors are switched off and the main controls disabled for the whole walk; the
                // finally block switches the sensors back on.
                modMain.qst.QSTHardware.SensorsEnabled = false;
                modMain.EnableQSTControls(false);
                this.StartDate = DateTime.Now;

                // AbortTest is cleared before CalculateETA because that walk also stops on it, and
                // RunTest leaves it set.
                modMain.qst.QuasiParameters.AbortTest = false;
                // the estimated stress time and number of tests are calculated
                this.CalculateETA(ref this.OverallStresstime, ref this.nTests);

                this.ElapsedEstimatedStress = 0.0f;
                this.ElapsedEstimatedTests = 0;

                // clear all counters and values of cycles
                for (j = 0; j <= (Convert.ToInt16((NodeAr.Count - 1))); j++)
                {
                    NodeAr[j].CurrentIDX = 0;
                    NodeAr[j].CurrentVal = "";
                }

                // The estimate already wrote its backups back, so clearing here lets this walk
                // record the original values again.
                ValuesBeforeUpdate.Clear();
                finished = false;

                // get rootnode: the first enabled root node
                for (IDX = 0; IDX <= (Convert.ToInt16((NodeAr.Count - 1))); IDX++)
                {
                    if (NodeAr[IDX].Enabled)
                        break;

                    // Roots sort first, so reaching a disabled node that has a parent means no
                    // enabled root came before it, and finished is set. With an empty NodeAr the
                    // loop body never runs, IDX stays 0 and the first NodeAr[IDX] below throws,
                    // which the catch reports.
                    if (NodeAr[IDX].ParentUID != "")
                    {
                        finished = true;
                    }
                }

                // OriStartingTime accumulates the stress time returned by each stress run and is
                // what each measurement pass records as its time stamp.
                OriStartingTime = StartingTime;
                ShowTreeSpecial?.Invoke(this, true);

                while (!finished && !AbortTest)
                {
                    // Update: sets the node's parameter to LoopValue and moves on to the next
                    // sibling or the parent; the node is shown inactive since it does nothing
                    // more.
                    if (NodeAr[IDX].LoopOption == LoopOptions.lUpdate)
                    {
                        NodeAr[IDX].CurrentVal = UpdateNodeParameter(ref IDX, NodeAr[IDX].LoopValue);
                        NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), false));

                        i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref IDX)));
                        if (i < 0)
                        {
                            i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, IDX)));
                            if (i < 0)
                                finished = true;
                        }
                    }
                    // is a node
                    else if (NodeAr[IDX].LoopOption == LoopOptions.lRun)
                    {
                        NodeAr[IDX].CurrentVal = UpdateNodeParameter(ref IDX, NodeAr[IDX].LoopValue);
                        NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), true));

                        // A Run node without a test ID is a measurement pass: a new data reference
                        // is appended and DoRunSingleIteration records OriStartingTime as its time
                        // stamp. With a test ID the node runs that stress module and adds the time
                        // it returns.
                        if (NodeAr[IDX].lTestID == "")
                        {
                            bool createNew = true;
                            modMain.qst.QuasiParameters.AppendDataReference(ref dataRef, ref createNew);

                            DoRunSingleIteration(OriStartingTime);
                        }
                        else
                        {
                            OriStartingTime += RunStress(IDX);
                        }

                        NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), false));
                        // Reports the accumulated stress time, passing -1 for the wait time and
                        // DateTime.MinValue for the completion date.
                        TimerSynch?.Invoke(this, new TimerSynchParams(OriStartingTime, -1.0f, DateTime.MinValue));

                        i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref IDX)));
                        if (i < 0)
                        {
                            i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, IDX)));
                            if (i < 0)
                                finished = true;
                        }
                    }
                    else if (NodeAr[IDX].LoopOption == LoopOptions.lRepeat)
                    {
                        // Repeat: LoopValue is the count and CurrentIDX the passes started.
                        // Example with count 2 and one child: CurrentIDX goes 0 to 1 and the child
                        // runs, the walk returns to the parent, 1 to 2 and the child runs again,
                        // then 2 is not below 2 and the walk moves on. A childless Repeat sets i
                        // to itself and only counts. A non-numeric LoopValue throws into the
                        // catch.
                        dMax = Convert.ToSingle((NodeAr[IDX].LoopValue));
                        if (NodeAr[IDX].CurrentIDX < dMax)
                        {
                            NodeAr[IDX].CurrentIDX = NodeAr[IDX].CurrentIDX + 1;
                            NodeAr[IDX].CurrentVal = NodeAr[IDX].CurrentIDX.ToString();

                            if (NodeArE.xdbChildren(NodeAr, IDX) == 0)
                            {
                                i = IDX;
                            }
                            else
                            {
                                i = Convert.ToInt16((NodeArE.xdbFirstChild(NodeAr, IDX)));
                                ResetAllchildren(IDX);
                            }
                            NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), false));
                        }
                        else
                        {
                            NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), false));
                            i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref IDX)));
                            if (i < 0)
                            {
                                i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, IDX)));
                                if (i < 0)
                                    finished = true;
                            }
                        }
                    }
                    else if (NodeAr[IDX].LoopOption == LoopOptions.lSweep)
                    {
                        // The sweep expects "min;max;step". Values are generated from min while
                        // they do not exceed max; the fixed array holds up to 10001 of them.
                        // Example: "0;1;0.25" gives 0, 0.25, 0.5, 0.75, 1. A step of 0 or below
                        // never ends the loop.
                        discretevalues = new float[10001];
                        string[] teststr = NodeAr[IDX].LoopValue.Split(new char[] { ';' });
                        dMin = float.Parse(teststr[0]);
                        dMax = float.Parse(teststr[1]);
                        dStep = float.Parse(teststr[2]);
                        initval = 0;
                        do
                        {
                            discretevalues[initval] = dMin;
                            initval++;
                            dMin += dStep;
                        }
                        while (!(dMin > dMax));

                        // The array is cut to the initval values actually generated, so CurrentIDX
                        // is checked against that count.
                        Array.Resize(ref discretevalues, (initval - 1) + 1);
                        // CurrentIDX is the index of the next value to apply; it is advanced after
                        // the parameter is set, and CurrentVal holds the value just applied.
                        if (NodeAr[IDX].CurrentIDX <= (initval - 1))
                        {
                            // float.Parse and float.ToString both use the current culture, so
                            // LoopValue must be written in that culture's number format, and the
                            // parameter receives the text form of the float.
                            NodeAr[IDX].CurrentVal = UpdateNodeParameter(ref IDX, discretevalues[NodeAr[IDX].CurrentIDX].ToString());
                            NodeAr[IDX].CurrentIDX = NodeAr[IDX].CurrentIDX + 1;

                            if (NodeArE.xdbChildren(NodeAr, IDX) == 0)
                            {
                                i = IDX;
                            }
                            else
                            {
                                i = Convert.ToInt16((NodeArE.xdbFirstChild(NodeAr, IDX)));
                                ResetAllchildren(IDX);
                            }
                            NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), false));
                        }
                        else
                        {
                            NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), false));
                            i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref IDX)));
                            if (i < 0)
                            {
                                i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, IDX)));
                                if (i < 0)
                                    finished = true;
                            }
                        }
                    }
                    else if (NodeAr[IDX].LoopOption == LoopOptions.lDiscrete)
                    {
                        // Discrete: LoopValue is a ';' separated list such as "5;10;20", applied
                        // one value per pass of the node in list order, with the children walked
                        // after each value. Any item float.Parse rejects, including an empty item
                        // from a trailing ';', throws and ends the walk through the catch.
                        initval = 0;
                        string[] teststr2 = NodeAr[IDX].LoopValue.Split(new char[] { ';' });
                        discretevalues = new float[teststr2.Length];
                        foreach (var s in teststr2)
                        {
                            discretevalues[initval] = float.Parse(s);
                            initval++;
                        }

                        if (NodeAr[IDX].CurrentIDX <= (initval - 1))
                        {
                            NodeAr[IDX].CurrentVal = UpdateNodeParameter(ref IDX, discretevalues[NodeAr[IDX].CurrentIDX].ToString());
                            NodeAr[IDX].CurrentIDX = NodeAr[IDX].CurrentIDX + 1;

                            if (NodeArE.xdbChildren(NodeAr, IDX) == 0)
                            {
                                i = IDX;
                            }
                            else
                            {
                                i = Convert.ToInt16((NodeArE.xdbFirstChild(NodeAr, IDX)));
                                ResetAllchildren(IDX);
                            }
                            NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), false));
                        }
                        else
                        {
                            NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), false));
                            i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref IDX)));
                            if (i < 0)
                            {
                                i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, IDX)));
                                if (i < 0)
                                    finished = true;
                            }
                        }
                    }

                    // The chosen next node is shown active before it is handled; DoEvents lets the
                    // window process its messages between nodes.
                    IDX = i;
                    if (IDX >= 0)
                        NodeUpdated?.Invoke(this, new NodeUpdatedEventParams(NodeAr[IDX].UniqueID, GenerateLabel(NodeAr[IDX], true), true));

                    System.Windows.Forms.Application.DoEvents();
                }

                // restore the original values of the lifestress values
                for (i = 0; i <= (Convert.ToInt16((ValuesBeforeUpdate.Count - 1))); i++)
                {
                    clsQSTTestNET ActPtr = null;
                    // An empty vTestID refers to this module itself, the same rule
                    // UpdateNodeParameter applies when taking the backup.
                    if (ValuesBeforeUpdate[i].vTestID == "")
                    {
                        ActPtr = this;
                    }
                    else
                    {
                        short vSetup = ValuesBeforeUpdate[i].vTestSetup;
                        string vID = ValuesBeforeUpdate[i].vTestID;
                        ActPtr = (clsQSTTestNET)modMain.qst.QuasiParameters.TestObj(ref vID, ref vSetup).TestPtr;
                    }

                    if (ValuesBeforeUpdate[i].vParameter != "")
                    {
                        // Quiet validation is in effect while the saved text is written back, and
                        // normal validation is set again afterwards.
                        ActPtr.ValidateOption = Convert.ToInt16(modMain.ValidateOptions.eQuiet);
                        ActParameterSelected = ValuesBeforeUpdate[i].vParameter;
                        clsTestParam ActLp = ActPtr.colParameters.Find(delegate (clsTestParam o) { return o.Parameter == ActParameterSelected; });
                        if (ActLp is null)
                            ActLp = ActPtr.colParameters.Find(delegate (clsTestParam o) { return o.PropName == ActParameterSelected; });

                        ActLp.Value = ValuesBeforeUpdate[i].VOriginalValue;
                        ActPtr.ValidateOption = Convert.ToInt16(modMain.ValidateOptions.enormal);
                    }
                }

                // run the final cleanup once per stress module
                foreach (NodeArE n in NodeAr)
                    ActNodeAr.Add(n.Clone());

                // Clones are sorted so NodeAr keeps its ParentUID order. After sorting, nodes of
                // the same module are adjacent and ActParameterSelected holds the last key
                // handled, so FinalCleanup is called once per module; every node naming a test,
                // Update and loop nodes included, has its module cast to iStressModule.
                ActNodeAr.Sort(NodeArE.sortcomp);
                ActParameterSelected = "";
                for (i = 0; i <= (Convert.ToInt16((ActNodeAr.Count - 1))); i++)
                {
                    if (ActNodeAr[i].lTestID != "")
                    {
                        string wID = ActNodeAr[i].lTestID;
                        short wSetup = ActNodeAr[i].TestSetup;
                        var WTestPtr = modMain.qst.QuasiParameters.TestObj(ref wID, ref wSetup);
                        if (WTestPtr != null && ActParameterSelected != WTestPtr.Key)
                        {
                            ActParameterSelected = WTestPtr.Key;
                            ((iStressModule)WTestPtr.TestPtr).FinalCleanup();
                        }
                    }
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("RunLifeStressProc", e,ErrModID);
            }
            finally
            {
                // Leaves AbortTest set and re-selects every head that has a results row, undoing
                // the deselection TestAllResults applies to failing heads; ColRSLTCrossRef comes
                // from FillColResults in RunTest.
                modMain.qst.QuasiParameters.AbortTest = true;
                // make sure that the heads are selected again
                for (x = 0; x <= (ColRSLTCrossRef.Length - 1); x++)
                {
                    if (ColRSLTCrossRef[x] >= 0)
                        modMain.qst.OptionsParameters.hdSelect[(short)x, 1] = true;
                }
                ShowTreeSpecial?.Invoke(this, false);
                stoppingTest?.Invoke(this, new EventArgs());
                modMain.qst.QSTHardware.SensorsEnabled = true;
                // Pairs with RunTest, which turned ProductionMode on for the run.
                modMain.qst.QuasiParameters.ProductionMode = false;
            }
        }

        /// <summary>
        /// execute an update node action
        /// </summary>
        /// <param name="idx"></param>
        public string UpdateNodeParameter(ref int idx, string currentparameter)
        {
            // Applies currentparameter to the parameter named by the node's Loopparameter on the
            // module it targets, this module when lTestID is empty, else the module for lTestID
            // and TestSetup. Returns the value read back as text, or "" when the node names no
            // parameter or the call fails.
            string vl = "";
            clsQSTTestNET ActPtr = default;
            int IDX = 0;
            string ActParameterSelected = "";

            vl = "";
            try
            {
                clsTestParam ActLp = default;
                if (NodeAr[idx].lTestID == "")
                {
                    ActPtr = this;
                    // FirstNodeRun searches for a backup before TestSetup is forced to 1; the
                    // backup then records setup 1, so later calls for this node match it.
                    IDX = FirstNodeRun("", NodeAr[idx].TestSetup, NodeAr[idx].Loopparameter);
                    NodeAr[idx].TestSetup = 1; // force Setup to 1
                }
                else
                {
                    string w1 = NodeAr[idx].lTestID;
                    short w2 = NodeAr[idx].TestSetup;
                    ActPtr = (clsQSTTestNET)modMain.qst.QuasiParameters.TestObj(ref w1, ref w2).TestPtr;
                    IDX = FirstNodeRun((NodeAr[idx].lTestID), NodeAr[idx].TestSetup, NodeAr[idx].Loopparameter);
                }

                ActParameterSelected = NodeAr[idx].Loopparameter;
                ActLp = ActPtr.colParameters.Find(delegate (clsTestParam o) { return o.Parameter == ActParameterSelected; });
                if (ActLp is null)
                    ActLp = ActPtr.colParameters.Find(delegate (clsTestParam o) { return o.PropName == ActParameterSelected; });

                // store the backup value
                if (IDX > ValuesBeforeUpdate.Count - 1)
                {
                    var actTest = new VaprioryE();
                    actTest.vTestID = NodeAr[idx].lTestID;
                    actTest.vTestSetup = NodeAr[idx].TestSetup;
                    actTest.vParameter = NodeAr[idx].Loopparameter;
                    // A node without a parameter still gets a backup entry, with an empty
                    // vParameter, which the restore loops skip.
                    if (actTest.vParameter != "")
                    {
                        if (ActLp is null)
                        {
                            // A parameter that cannot be found shows a message, sets AbortTest so
                            // the walk stops, and returns an empty value.
                            modMain.MyMesgBox("Trying to sweep parameter [" + ActParameterSelected + "]that does not exist in the module [" + ActPtr.TestIDandSetup + "]", MessageBoxButtons.OK, "x12Tests");
                            modMain.qst.QuasiParameters.AbortTest = true;
                            return "";
                        }
                        if (ActLp.Value != null)
                            actTest.VOriginalValue = ActLp.Value.ToString();
                    }
                    ValuesBeforeUpdate.Add(actTest);
                }

                ActPtr.ValidateOption = 1;
                // if a parameter is not empty
                if (NodeAr[idx].Loopparameter != "")
                {
                    ActLp.Value = currentparameter;
                    // The value is read back after the assignment, so the returned text, which
                    // labels display, is whatever the parameter holds at that point.
                    var v1 = ActLp.Value;
                    ActPtr.ValidateOption = 0;
                    vl = v1.ToString();
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("UpdateNodeParameter", e,  ErrModID);
            }

            return vl;
        }

        /// <summary>
        /// Estimates the run by walking the tree like RunLifeStressProc without running tests or
        /// stress modules: a measurement node adds the multiplier VirtVal to NumberofTests, a
        /// stress node adds VirtVal times its ExpectedExecutionTime to OverallStresstime. A Repeat
        /// with children is entered once and multiplies VirtVal by its count instead of being
        /// walked count times; Sweep and Discrete nodes are walked once per value, so their
        /// children are counted by the walk itself.
        /// </summary>
        public void CalculateETA(ref float OverallStresstime, ref int NumberofTests)
        {
            CStopWatchMM HiResTimer = new CStopWatchMM();
            CStopWatchMM SimulTimer = new CStopWatchMM();
            bool finished = false;
            int idx = 0;
            Int16 j = 0;
            int i = 0;
            float[] discretevalues;
            float dMax = 0;
            float dMin = 0;
            float dStep = 0;
            float VirtVal = 0;
            Int32 initval = 0;
            Int16 progressStep = 0;
            try
            {
                modMain.qst.QstStatus.Message = "Calculating Completion Date";
                // Sorting here puts siblings together in SortIndex order, both for this walk and
                // for the real walk in RunLifeStressProc that follows.
                NodeAr.Sort(NodeArE.SortByParentUID);
                // clear all counters of cycles
                for (j = 0; j <= (Convert.ToInt16((NodeAr.Count - 1))); j++)
                {
                    // Only CurrentIDX is cleared; CurrentVal plays no part in the estimate.
                    NodeAr[j].CurrentIDX = 0;
                }

                ValuesBeforeUpdate.Clear();
                finished = false;

                // Initialize variables
                idx = 0;
                OverallStresstime = 0.0f;
                NumberofTests = 0;
                // get rootnode: the first enabled root node
                for (idx = 0; idx <= (Convert.ToInt16((NodeAr.Count - 1))); idx++)
                {
                    if (NodeAr[idx].Enabled)
                        break;

                    if (NodeAr[idx].ParentUID != "")
                    {
                        finished = true;
                    }
                }

                VirtVal = 1;
                while (!finished & !modMain.qst.QuasiParameters.AbortTest)
                {
                    if (NodeAr[idx].LoopOption == LoopOptions.lUpdate)
                    {
                        // Parameters are set during the estimate just as in the real walk, so
                        // ExpectedExecutionTime is read after earlier nodes have applied their
                        // values; the backups are restored at the end.
                        UpdateNodeParameter(ref idx, NodeAr[idx].LoopValue);
                        i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref idx)));
                        if (i < 0)
                        {
                            i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, idx)));
                            if (i < 0)
                                finished = true;
                        }
                    }
                    // is a node
                    else if (NodeAr[idx].LoopOption == LoopOptions.lRun)
                    {
                        UpdateNodeParameter(ref idx, NodeAr[idx].LoopValue);
                        // Example: inside a Repeat of 4, a measurement node adds 4 passes and a
                        // stress module expecting 30 s adds 120 s.
                        if (NodeAr[idx].lTestID == "")
                        {
                            NumberofTests = NumberofTests + Convert.ToInt32(VirtVal);
                        }
                        else
                        {
                            iStressModule TestPtr = null;
                            string w1 = NodeAr[idx].lTestID;
                            short w2 = NodeAr[idx].TestSetup;
                            TestPtr = (iStressModule)modMain.qst.QuasiParameters.TestObj(ref w1, ref w2).TestPtr;
                            OverallStresstime = OverallStresstime + VirtVal * TestPtr.ExpectedExecutionTime;
                        }
                        i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref idx)));
                        if (i < 0)
                        {
                            i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, idx)));
                            if (i < 0)
                                finished = true;
                        }
                    }
                    else if (NodeAr[idx].LoopOption == LoopOptions.lRepeat)
                    {
                        // Here the count must be a whole number: Convert.ToInt32 throws on text
                        // such as "2.5", which ends the estimate through the catch.
                        initval = Convert.ToInt32((NodeAr[idx].LoopValue));
                        // A count of 0 or less goes straight to the else branch, which moves on
                        // without entering the children or dividing.
                        if (initval > 0 && NodeAr[idx].CurrentIDX < 1)
                        {
                            NodeAr[idx].CurrentIDX = 1;

                            if (NodeArE.xdbChildren(NodeAr, idx) == 0)
                            {
                                i = idx;
                            }
                            else
                            {
                                // Example: Repeat 5 holding Repeat 3 holding one measurement node
                                // makes VirtVal 5, then 15; the node adds 15 passes, and each
                                // Repeat divides its count back out when the walk returns to it.
                                VirtVal = VirtVal * initval;
                                i = Convert.ToInt16((NodeArE.xdbFirstChild(NodeAr, idx)));
                                ResetAllchildren(idx);
                            }
                        }
                        else
                        {
                            if (initval > 0)
                                VirtVal = VirtVal / initval;

                            i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref idx)));
                            if (i < 0)
                            {
                                i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, idx)));
                                if (i < 0)
                                    finished = true;
                            }
                        }
                    }
                    else if (NodeAr[idx].LoopOption == LoopOptions.lSweep)
                    {
                        // Sized for up to 10001 values, as in RunLifeStressProc.
                        discretevalues = new float[10001];
                        string[] teststr = NodeAr[idx].LoopValue.Split(new char[] { ';' });
                        dMin = float.Parse(teststr[0]);
                        dMax = float.Parse(teststr[1]);
                        dStep = float.Parse(teststr[2]);
                        initval = 0;
                        do
                        {
                            discretevalues[initval] = dMin;
                            initval += 1;
                            dMin += dStep;
                        }
                        while (!(dMin > dMax));

                        Array.Resize(ref discretevalues, (initval - 1) + 1);
                        if (NodeAr[idx].CurrentIDX <= (initval - 1))
                        {
                            UpdateNodeParameter(ref idx, discretevalues[NodeAr[idx].CurrentIDX].ToString());
                            NodeAr[idx].CurrentIDX = NodeAr[idx].CurrentIDX + 1;

                            if (NodeArE.xdbChildren(NodeAr, idx) == 0)
                            {
                                i = idx;
                            }
                            else
                            {
                                i = NodeArE.xdbFirstChild(NodeAr, idx);
                                ResetAllchildren(idx);
                            }
                        }
                        else
                        {
                            i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref idx)));
                            if (i < 0)
                            {
                                i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, idx)));
                                if (i < 0)
                                    finished = true;
                            }
                        }
                    }
                    else if (NodeAr[idx].LoopOption == LoopOptions.lDiscrete)
                    {
                        initval = 0;
                        string[] teststr2 = NodeAr[idx].LoopValue.Split(new char[] { ';' });
                        discretevalues = new float[teststr2.Length];
                        foreach (var s in teststr2)
                        {
                            discretevalues[initval] = float.Parse(s);
                            initval += 1;
                        }

                        if (NodeAr[idx].CurrentIDX <= (initval - 1))
                        {
                            UpdateNodeParameter(ref idx, discretevalues[NodeAr[idx].CurrentIDX].ToString());
                            NodeAr[idx].CurrentIDX = NodeAr[idx].CurrentIDX + 1;

                            if (NodeArE.xdbChildren(NodeAr, idx) == 0)
                            {
                                i = idx;
                            }
                            else
                            {
                                i = Convert.ToInt16((NodeArE.xdbFirstChild(NodeAr, idx)));
                                ResetAllchildren(idx);
                            }
                        }
                        else
                        {
                            i = Convert.ToInt16((NodeArE.xdbNext(NodeAr, ref idx)));
                            if (i < 0)
                            {
                                i = Convert.ToInt16((NodeArE.XdbParent(NodeAr, idx)));
                                if (i < 0)
                                    finished = true;
                            }
                        }
                    }

                    // progressStep counts passes modulo 1000 and every tenth pass sets Progress to
                    // progressStep / 10, so the bar climbs from 0 to 99 and starts over while the
                    // estimate runs.
                    idx = i;
                    if ((progressStep % 10) == 0)
                    {
                        modMain.qst.QstStatus.Progress = progressStep / 10.0f;
                    }

                    progressStep = Convert.ToInt16(((progressStep + 1) % 1000));
                }

                // restore the original values of the lifestress values
                for (i = 0; i <= (Convert.ToInt16((ValuesBeforeUpdate.Count - 1))); i++)
                {
                    clsQSTTestNET ActPtr = null;
                    if (ValuesBeforeUpdate[i].vTestID == "")
                    {
                        ActPtr = this;
                    }
                    else
                    {
                        short vSetup = ValuesBeforeUpdate[i].vTestSetup;
                        string vID = ValuesBeforeUpdate[i].vTestID;
                        ActPtr = (clsQSTTestNET)modMain.qst.QuasiParameters.TestObj(ref vID, ref vSetup).TestPtr;
                    }
                    if (ValuesBeforeUpdate[i].vParameter != "")
                    {
                        ActPtr.ValidateOption = 1;
                        string ActParameterSelected = ValuesBeforeUpdate[i].vParameter;
                        clsTestParam ActLp = ActPtr.colParameters.Find(delegate (clsTestParam o) { return o.Parameter == ActParameterSelected; });
                        if (ActLp is null)
                            ActLp = ActPtr.colParameters.Find(delegate (clsTestParam o) { return o.PropName == ActParameterSelected; });

                        ActLp.Value = ValuesBeforeUpdate[i].VOriginalValue;
                    }
                }

                modMain.qst.QstStatus.Message = "";
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("CalculateETA", e,  ErrModID);
            }
        }

        /// <summary>
        /// Runs the stress module of node nidx and returns the stress time its RunStress call
        /// reports, or 0 when no module is found or the call throws. Before the run the expected
        /// duration is added to ElapsedEstimatedStress and announced through TimerSynch; afterwards
        /// a wait time of 0 is announced.
        /// </summary>
        public float RunStress(int nidx)
        {
            float functot = 0.0f;
            iStressModule TestPtr = null;

            functot = 0.0f;
            try
            {
                string w1 = NodeAr[nidx].lTestID.ToString();
                short w2 = NodeAr[nidx].TestSetup;

                TestPtr = (iStressModule)modMain.qst.QuasiParameters.TestObj(ref w1, ref w2).TestPtr;

                if (TestPtr != null)
                {
                    TestPtr.StartDate = this.StartDate;

                    TimerSynch?.Invoke(this, new TimerSynchParams(-1.0f, TestPtr.ExpectedExecutionTime, DateTime.MinValue));
                    ElapsedEstimatedStress += TestPtr.ExpectedExecutionTime;
                    functot = TestPtr.RunStress(0);
                    TimerSynch?.Invoke(this, new TimerSynchParams(-1.0f, 0.0f, DateTime.MinValue));
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("RunStress", e,  ErrModID);
            }
            return functot;
        }

        /// <summary>
        /// Grades the current values of every head that has a results row and is still selected. A
        /// head with at least one failed rule is deselected in hdSelect, so later measurement
        /// passes skip it, and its failures replace the row's Grades; passing heads keep their
        /// earlier grades.
        /// </summary>
        public void TestAllResults()
        {
            Int16 Rw = 0;
            Int16 Col = 0;
            TestGradeType[] grd = null;
            ResultNet Row = null;

            try
            {
                Rw = 0;
                while (Rw <= (ColRSLTCrossRef.Length - 1))
                {
                    if ((ColRSLTCrossRef[Rw] >= 0) && Convert.ToBoolean((modMain.qst.OptionsParameters.hdSelect[Rw, 1])))
                    {
                        Row = colResults[ColRSLTCrossRef[Rw]];
                        grd = TestOneResult(Row.Data, TestsAr);
                        if (grd.Length != 0)
                        {
                            modMain.qst.OptionsParameters.hdSelect[Rw, 1] = false;
                            Row.Grades.Clear();
                            Col = 0;
                            while (Col <= (grd.Length - 1))
                            {
                                Row.Grades.Add(grd[Col]);
                                Col += 1;
                            }
                        }
                    }

                    Rw += 1;
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("TestAllResults", e,  ErrModID);
            }
        }

        /// <summary>
        /// Grades one head's data table against the rules, where rule n reads column n + 1 (column
        /// 0 is the time stamp), row 0 holds this pass and row 1 the previous one. Each checked
        /// rule yields at most one grade; the Min and Max checks run after the Delta check and
        /// overwrite its grade. The grade names the test as TestID.UserName together with the
        /// rule's result and statistic.
        /// </summary>
        public TestGradeType[] TestOneResult(DataTable MeasVals, List<Application.TestsArE> RulesAr)
        {
            TestGradeType[] vtmp = null;
            Int16 chInfo = 0;
            Int16 chParameters = 0;
            List<TestGradeType> tmp = new List<TestGradeType>();
            string[] tmpgrd = new string[3];
            vtmp = null;

            try
            {
                chParameters = Convert.ToInt16((MeasVals.Rows.Count - 1));

                TestShell TestPtr = null;

                for (chInfo = 0; chInfo <= Convert.ToInt16((RulesAr.Count - 1)); chInfo++)
                {
                    tmpgrd[0] = "";

                    if (RulesAr[chInfo].Check)
                    {
                        double tDouble;
                        if ((VirtualCycle > 1) && double.TryParse(MeasVals.Rows[1][chInfo + 1].ToString(), out tDouble))
                        {
                            // the relative change is tested from the second iteration on
                            if (double.TryParse(MeasVals.Rows[0][chInfo + 1].ToString(), out tDouble))
                            {
                                // The relative change uses the previous value as base and Delta as
                                // a percentage. Example: previous 100, current 112 and Delta 10
                                // compare 0.12 with 0.10. A previous value of 0 or a Delta of 0
                                // skips the check.
                                if ((Convert.ToDouble(MeasVals.Rows[1][chInfo + 1]) != 0) && (RulesAr[chInfo].Delta != 0))
                                {
                                    if (modMain.TestFail((Convert.ToDouble(MeasVals.Rows[0][chInfo + 1]) - Convert.ToDouble(MeasVals.Rows[1][chInfo + 1])) / Convert.ToDouble(MeasVals.Rows[1][chInfo + 1]), RulesAr[chInfo].Delta / 100.0f))
                                    {
                                        tmpgrd[0] = ">";
                                        tmpgrd[1] = RulesAr[chInfo].Delta.ToString();
                                        tmpgrd[2] = "Delta";
                                    }
                                }
                            }
                        }
                        if ((VirtualCycle >= 1) && double.TryParse(MeasVals.Rows[0][chInfo + 1].ToString(), out tDouble))
                        {
                            // TestFail receives Min before the measured value and the measured
                            // value before Max, so one comparison serves both limits; Max is only
                            // checked when Min does not fail.
                            if (modMain.TestFail(RulesAr[chInfo].Min, Convert.ToDouble(MeasVals.Rows[0][chInfo + 1])))
                            {
                                tmpgrd[0] = "<";
                                tmpgrd[1] = RulesAr[chInfo].Min.ToString();
                                tmpgrd[2] = "Min";
                            }
                            else if (modMain.TestFail(Convert.ToDouble(MeasVals.Rows[0][chInfo + 1]), RulesAr[chInfo].max))
                            {

                                tmpgrd[0] = ">";
                                tmpgrd[1] = RulesAr[chInfo].max.ToString();
                                tmpgrd[2] = "Max";
                            }
                        }

                        if (tmpgrd[0] != "")
                        {
                            TestPtr = modMain.qst.QuasiParameters.TestListLegacy[RulesAr[chInfo].TestKey];
                            var testResult = new TestGradeType((TestPtr.TestID + "." + TestPtr.UserName), RulesAr[chInfo].Result, ResultNet.GetStatColumnNameByIDX[(int)RulesAr[chInfo].Stat], tmpgrd[0], tmpgrd[1], tmpgrd[2]);
                            tmp.Add(testResult);
                        }
                    }
                }

                return tmp.ToArray();
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("TestOneResult", e,  ErrModID);
            }
            // Reached only after an exception, in which case the result is null.
            return vtmp;
        }

        /// <summary>
        /// Only clears the two connection fields.
        /// </summary>
        ~clsLifeCycle()
        {
            DataPTR = null;
            Dbptr = null;
        }

        /// <summary>
        /// Builds the tree text for a node. A loop parameter appears as " name=LoopValue", and with
        /// includecurvalue the current value follows in brackets. Example: a Sweep node for test X
        /// whose module has user name U, parameter P, value "0;1;0.25" and current value 0.5 gives
        /// "X.U P=0;1;0.25 [0.5]"; a Repeat of 3 in its second pass gives "Repeat 3 times [2]".
        /// </summary>
        public string GenerateLabel(NodeArE LP, bool includecurvalue = false)
        {
            string aToRet = "";
            string ParentRunName = "";
            string parenthicurrent = "";
            string argLpParam = "";

            aToRet = "";
            if (LP.lTestID != "")
            {
                string argTestID = LP.lTestID;
                short wTestSetup = LP.TestSetup;
                TestShell wTest = modMain.qst.QuasiParameters.TestObj(ref argTestID, ref wTestSetup);
                // When no module is found for the test ID, the label shows the ID without a user
                // name.
                if (wTest != null)
                {
                    ParentRunName = "." + wTest.UserName;
                }
            }

            try
            {

                if (includecurvalue)
                {
                    parenthicurrent = " [" + LP.CurrentVal + "]";
                }

                if (LP.Loopparameter != "") { argLpParam = " " + LP.Loopparameter + "=" + LP.LoopValue; } else { argLpParam = ""; }
                switch (LP.LoopOption)
                {
                    case LoopOptions.lRepeat:
                        return "Repeat " + LP.LoopValue + " times" + parenthicurrent;

                    case LoopOptions.lRun:
                        // A Run node without a test is a measurement pass and is labelled TEST.
                        if (LP.lTestID == "")
                            return "TEST" + argLpParam + parenthicurrent;
                        else
                            return LP.lTestID + ParentRunName + argLpParam + parenthicurrent;

                    case LoopOptions.lSweep:
                        return LP.lTestID + ParentRunName + argLpParam + parenthicurrent;

                    case LoopOptions.lUpdate:
                        return LP.lTestID + ParentRunName + argLpParam + parenthicurrent;

                    case LoopOptions.lDiscrete:
                        return LP.lTestID + ParentRunName + argLpParam + parenthicurrent;

                    default:
                        break;
                }
            }
            catch
            {
            }

            return aToRet;
        }

        /// <summary>
        /// Adds, depth first, every node of SortedNodeArray whose ParentUID equals ParentUID, then
        /// recurses with that node's UniqueID to add its children, so a parent is always in the
        /// tree before Find looks it up. The image index is the LoopOption value, or 5 for a Run
        /// node without a test; siblings appear in their order in SortedNodeArray.
        /// </summary>
        public void BuildTree(ref TreeNodeCollection Nodescol, ref List<NodeArE> SortedNodeArray, string ParentUID = "")
        {
            Int16 IDX = 0;
            int newnode = 0;
            TreeNode thisNode = null;
            try
            {
                for (IDX = 0; IDX <= (Convert.ToInt16((SortedNodeArray.Count - 1))); IDX++)
                {
                    if (SortedNodeArray[IDX].ParentUID == ParentUID)
                    {
                        if (SortedNodeArray[IDX].LoopOption == LoopOptions.lRun && SortedNodeArray[IDX].lTestID == "")
                            newnode = 5;
                        else
                            newnode = Convert.ToInt16(SortedNodeArray[IDX].LoopOption);

                        // a Parent node is present
                        if (ParentUID != "")
                        {
                            // Find searches all levels for the key and the first match is used, so
                            // UniqueID values need to be distinct.
                            thisNode = Nodescol.Find(ParentUID, true)[0].Nodes.Add(SortedNodeArray[IDX].UniqueID, GenerateLabel(SortedNodeArray[IDX]), newnode, newnode);
                        }
                        else
                        {
                            thisNode = Nodescol.Add(SortedNodeArray[IDX].UniqueID, GenerateLabel(SortedNodeArray[IDX]), newnode, newnode);
                        }

                        modMain.ShowNodeEnabled(thisNode, SortedNodeArray[IDX].Enabled);
                        thisNode.EnsureVisible();
                        BuildTree(ref Nodescol, ref SortedNodeArray, SortedNodeArray[IDX].UniqueID);
                    }
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("BuildTree", e,  ErrModID);
            }
        }

        /// <summary>
        /// Returns the index of the backup in ValuesBeforeUpdate for the given test ID, setup and
        /// parameter, or ValuesBeforeUpdate.Count when none matches, which callers read as no
        /// backup yet. A null parameter matches any parameter.
        /// </summary>
        private short FirstNodeRun(string ofTestid, short ofTestSetup, string ofparameter)
        {
            short result = 0;
            result = 0;
            while (result <= (Convert.ToInt16((ValuesBeforeUpdate.Count - 1))))
            {
                if ((ValuesBeforeUpdate[result].vTestID == ofTestid) & (ValuesBeforeUpdate[result].vTestSetup == ofTestSetup) && (ofparameter == null || ValuesBeforeUpdate[result].vParameter == ofparameter))
                {
                    break;
                }

                result += 1;
            }

            return result;
        }

        /// <summary>
        /// Appends each row of a test's result table to this head's result table, keyed
        /// "UserName.rowname - TestID" so rows of different tests do not clash, and copies value
        /// columns 1 to at most 7, writing "" for DBNull. Example: a source with 10 columns copies
        /// columns 1 to 7; one with 4 copies 1 to 3. DoRunSingleIteration rebuilds the same key to
        /// find a rule's row.
        /// </summary>
        private void CopyStatistics(string tTestID, string tUserName, DataTable frmRslt, DataTable toRslt)
        {
            Int16 rw = 0;
            Int16 cl = 0;
            string UName = "";
            string TID = "";
            Int16 sizeofRslt = 0;

            try
            {
                Int16 tmp = Convert.ToInt16((toRslt.Rows.Count));
                TID = tTestID;
                UName = tUserName + ".";
                for (rw = 0; rw <= (Convert.ToInt16((frmRslt.Rows.Count - 1))); rw++)
                {
                    DataRow ro = frmRslt.Rows[rw];
                    sizeofRslt = Convert.ToInt16((frmRslt.Columns.Count - 1));
                    if (sizeofRslt > 7)
                        sizeofRslt = (byte)7;

                    DataRow toRow = toRslt.Rows.Add(new object[] { UName + frmRslt.Rows[rw][0].ToString() + " - " + TID });

                    cl = 1;
                    while (cl <= sizeofRslt)
                    {
                        if (ro[cl] == System.DBNull.Value)
                        {
                            toRow[cl] = "";
                        }
                        else
                        {
                            toRow[cl] = ro[cl].ToString();
                        }

                        cl += 1;
                    }
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("CopyStatistics", e,  ErrModID);
            }
        }

        /// <summary>
        /// Empties colResults, after which FillColResults must run again before ColRSLTCrossRef can
        /// be used to index it.
        /// </summary>
        public override void ClearResults(bool doRefreshPlot = false)
        {
            colResults.Clear();
            this.RaiseResultsCleared(doRefreshPlot);
        }

        /// <summary>
        /// Calls GenericRemoveRecord for both tables with copies of the connection, then drops it,
        /// so StoreParameters and RestoreParameters do nothing until SetDBase is called again.
        /// </summary>
        public override void RemoveRecord()
        {
            var temptest = Dbptr;
            this.GenericRemoveRecord(ref temptest, myTestsTable);
            temptest = Dbptr;
            this.GenericRemoveRecord(ref temptest, MyLoopTable);
            Dbptr = null;
        }

        /// <summary>
        /// Loads the result rules and the loop tree of the current Setup from the two tables,
        /// replacing TestsAr and NodeAr. Rules come in SortIndex order and nodes in ParentUID,
        /// SortIndex order, the layout the sibling navigation needs; the connection is closed in
        /// finally even when reading fails.
        /// </summary>
        public override void RestoreParameters()
        {
            if (Dbptr is null)
                return;

            try
            {
                Dbptr.Open();
                OleDbCommand mCmd = new OleDbCommand(@"SELECT * FROM HGA_Lifecycle_Tests WHERE Setup=" + Setup + " ORDER BY SortIndex",
                  Dbptr);
                OleDbDataReader myDB = mCmd.ExecuteReader();
                TestsAr.Clear();
                while (myDB.Read())
                {
                    var Trow = new Application.TestsArE();
                    Trow.TestID = myDB["Test"].ToString();
                    Trow.TestSetup =  Convert.ToInt16(myDB["TestSetup"]);
                    Trow.Result = myDB["Result"].ToString();
                    // Stat is stored zero-based and held in memory one higher; StoreParameters
                    // subtracts the 1 again.
                    Trow.Stat = (Result.ResultStats)(byte)(Convert.ToByte(myDB["Stat"])+1);
                    Trow.Check = Convert.ToBoolean(myDB["FailCheck"]);
                    Trow.Plot = Convert.ToBoolean(myDB["Plot"]);
                    Trow.Delta = Convert.ToInt16(myDB["Delta"]);
                    Trow.Min = Convert.ToSingle(myDB["Min"]);
                    Trow.max = Convert.ToSingle(myDB["Max"]);
                    Trow.ShowPerCent = Convert.ToBoolean(myDB["ShowPerCent"]);

                    TestShell xTest = null;
                    // A rule whose test cannot be resolved keeps an empty TestKey;
                    // TestActionPending and QuasiTestsUpdated fill such keys in later if the test
                    // exists then.
                    try
                    {
                        xTest = modMain.qst.QuasiParameters.TestObj(ref Trow.TestID, ref Trow.TestSetup);
                    }
                    catch 
                    {
                        xTest = null;
                    }
                    if (xTest != null)
                    {
                        Trow.TestKey = xTest.Key;
                    }

                    xTest = null;

                    TestsAr.Add(Trow);
                }

                myDB.Close();

                mCmd.CommandText = @"SELECT * FROM HGA_Lifecycle_Loop WHERE Setup=" + Setup + " ORDER BY ParentUID, SortIndex";
                var loopDB = mCmd.ExecuteReader();
                NodeAr.Clear();
                while (loopDB.Read())
                {
                    var lrow = new NodeArE();
                    lrow.Enabled = Convert.ToBoolean(loopDB["Enable"]);
                    lrow.LoopComment = loopDB["Comment"].ToString();
                    lrow.LoopOption = (LoopOptions)loopDB["Type"];
                    lrow.Loopparameter = loopDB["Parameter"].ToString();
                    lrow.LoopValue = loopDB["Value"].ToString();
                    lrow.ParentUID = loopDB["ParentUID"].ToString();
                    lrow.SortIndex = Convert.ToInt32(loopDB["SortIndex"]);
                    lrow.lTestID = loopDB["STestID"].ToString();
                    lrow.TestSetup = Convert.ToInt16(loopDB["STestSetup"]);
                    lrow.UniqueID = loopDB["MyUID"].ToString();
                    // Repairs a node that names itself as parent: when both are empty it gets a
                    // fresh key from NextKey, which sees the nodes added so far; otherwise it
                    // becomes a root.
                    if (lrow.ParentUID == lrow.UniqueID)
                        if (lrow.ParentUID == "")
                            lrow.UniqueID = NextKey();
                        else
                            lrow.ParentUID = "";

                    NodeAr.Add(lrow);
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("RestoreParameters", e,  ErrModID);
            }
            finally
            {
                if (Dbptr.State != ConnectionState.Closed) Dbptr.Close();
            }
        }

        /// <summary>
        /// Prepares a run and returns without measuring: it saves logging options, opens the menus
        /// of the result tests, resets VirtualCycle and the head order, forces AutoClearResults on,
        /// builds the data table and one results row per selected head. The finally block sets
        /// AbortTest and enables tmrMain, whose tick starts RunLifeStressProc, which clears
        /// AbortTest again.
        /// </summary>
        public override void RunTest()
        {
            try
            {
                TestsUpdated?.Invoke(this, new EventArgs());
                TimerSynch?.Invoke(this, new TimerSynchParams(0.0f, 0.0f, DateTime.Now));
                SavedSelectLogged = modMain.qst.OptionsParameters.SelectLoggedResults;
                SavedStats[0] = modMain.qst.OptionsParameters.StatAvg;
                SavedStats[1] = modMain.qst.OptionsParameters.StatMax;
                SavedStats[2] = modMain.qst.OptionsParameters.StatMin;
                SavedStats[3] = modMain.qst.OptionsParameters.StatRange;
                SavedStats[4] = modMain.qst.OptionsParameters.StatCod;
                SavedStats[5] = modMain.qst.OptionsParameters.StatCov;

                // Collects the TestKey of the rules and has the main form open those tests' menus
                // through Invoke, on the thread that owns the form.
                var opennedkeys = (from f in TestsAr select f).Distinct().Select(f => f.TestKey).ToArray();

                modMain.qst.GetMainModNew.RootForm.Invoke(new clsSubModMain.dOpenTestMenus(modMain.qst.GetMainModNew.OpenTestMenus), new object[] { opennedkeys });

                StartDate = DateTime.Now;
                VirtualCycle = 0;
                RunningOrder = modMain.GenerateHeadOrder(modMain.qst.OptionsParameters.hdSelect.Table);
                SavedAutoClearResults = modMain.qst.OptionsParameters.AutoClearResults;
                modMain.qst.OptionsParameters.AutoClearResults = true;
                this.ClearResults(false);

                tmrMain.Enabled = false;
                PrepareDataColumns();
                for (short i = 0; i <= (Convert.ToInt16((TestsAr.Count - 1))); i++)
                {
                    // Result tests whose modules are stress modules have their StartDate reset to
                    // DateTime.MinValue before the run.
                    TestShell TestPtr = modMain.qst.QuasiParameters.TestListLegacy[TestsAr[i].TestKey];
                    if (TestPtr.TestPtr is iStressModule)
                    {
                        ((iStressModule)TestPtr.TestPtr).StartDate = DateTime.MinValue;
                    }
                }

                modMain.qst.QuasiParameters.AbortTest = false;
                modMain.qst.QuasiParameters.ProductionMode = true;
                // The timer fires 100 ms after the finally block enables it.
                tmrMain.Interval = 100;
                FillColResults();

                StartingTest?.Invoke(this, new EventArgs());
                this.RaiseNewInfoAvailable();
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("RunTest", e, ErrModID);
            }
            finally
            {
                modMain.qst.QuasiParameters.AbortTest = true;
                tmrMain.Enabled = true;
            }
        }

        public override void SetDBase(ref string NewDBase, ref object voidParam)
        {
            this.GenericSetDBase(ref Dbptr, NewDBase);
        }

        /// <summary>
        /// Rewrites this Setup's rows in both tables: existing rows are deleted, then each rule and
        /// node is inserted. Rules take SortIndex from their position in TestsAr and refresh TestID
        /// and TestSetup from the live test for their key, so a renamed test is saved under its
        /// current identity; nodes keep their own SortIndex.
        /// </summary>
        public override void StoreParameters()
        {
            Int16 i = 0;
            if (Dbptr is null)
                return;

            try
            {
                string condbase = "";
                // diferenciate between uni and multiref devices
                if ((FeatureVector & 0x000100) != 0)
                {
                    condbase = " AND TestID=?";
                }
                var acmd = new OleDbCommand("DELETE * FROM HGA_Lifecycle_Loop WHERE Setup=" + Setup + condbase, Dbptr);
                var acmd2 = new OleDbCommand("DELETE * FROM HGA_Lifecycle_Tests WHERE Setup=" + Setup + condbase, Dbptr);
                if (condbase != "")
                {
                    acmd.Parameters.AddWithValue("@TestID", this.TestID ?? "");
                    acmd2.Parameters.AddWithValue("@TestID", this.TestID ?? "");
                }
                Dbptr.Open();
                acmd.ExecuteNonQuery();
                acmd2.ExecuteNonQuery();

                var mCmd = new OleDbCommand("", Dbptr);

                // STORE OPTIONS
                string tmpSQL = "INSERT INTO HGA_Lifecycle_Tests (Setup,SortIndex,Test,TestSetup,Result,Stat,Plot,FailCheck,Delta,[Min],[Max],ShowPercent) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)";
                // OleDb binds ? placeholders by position, not by name, so the AddWithValue calls
                // must follow the column order of the INSERT.
                for (i = 0; i <= Convert.ToInt16((TestsAr.Count - 1)); i++)
                {
                    Application.TestsArE ActTest = TestsAr[i];
                    TestShell xTest = modMain.qst.QuasiParameters.TestListLegacy[ActTest.TestKey];
                    if (xTest != null)
                    {
                        ActTest.TestID = xTest.TestID;
                        ActTest.TestSetup = xTest.Setup;
                    }

                    mCmd.CommandText = tmpSQL;
                    mCmd.Parameters.Clear();
                    mCmd.Parameters.AddWithValue("@Setup", Setup);
                    mCmd.Parameters.AddWithValue("@SortIndex", i);
                    mCmd.Parameters.AddWithValue("@Test", ActTest.TestID ?? "");
                    mCmd.Parameters.AddWithValue("@TestSetup", ActTest.TestSetup);
                    mCmd.Parameters.AddWithValue("@Result", ActTest.Result ?? "");
                    mCmd.Parameters.AddWithValue("@Stat", (Convert.ToByte(ActTest.Stat) - 1));
                    mCmd.Parameters.AddWithValue("@Plot", ActTest.Plot);
                    mCmd.Parameters.AddWithValue("@FailCheck", ActTest.Check);
                    mCmd.Parameters.AddWithValue("@Delta", ActTest.Delta);
                    mCmd.Parameters.AddWithValue("@Min", ActTest.Min);
                    mCmd.Parameters.AddWithValue("@Max", ActTest.max);
                    mCmd.Parameters.AddWithValue("@ShowPercent", ActTest.ShowPerCent);
                    mCmd.ExecuteNonQuery();
                }

                // SAVE LOOP TABLE
                tmpSQL = "INSERT INTO HGA_Lifecycle_Loop (Setup,SortIndex,STestID,STestSetup,MyUID,ParentUID,Parameter,[Type],Comment,[Value],Enable) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)";
                // Only persistent fields are written; CurrentIDX and CurrentVal are run-time
                // state.
                for (i = 0; i <= Convert.ToInt16((NodeAr.Count - 1)); i++)
                {
                    NodeArE LpRow = NodeAr[i];

                    mCmd.CommandText = tmpSQL;
                    mCmd.Parameters.Clear();
                    mCmd.Parameters.AddWithValue("@Setup", Setup);
                    mCmd.Parameters.AddWithValue("@SortIndex", LpRow.SortIndex);
                    mCmd.Parameters.AddWithValue("@STestID", LpRow.lTestID ?? "");
                    mCmd.Parameters.AddWithValue("@STestSetup", LpRow.TestSetup);
                    mCmd.Parameters.AddWithValue("@MyUID", LpRow.UniqueID ?? "");
                    mCmd.Parameters.AddWithValue("@ParentUID", LpRow.ParentUID ?? "");
                    mCmd.Parameters.AddWithValue("@Parameter", LpRow.Loopparameter ?? "");
                    mCmd.Parameters.AddWithValue("@Type", (Int32)LpRow.LoopOption);
                    mCmd.Parameters.AddWithValue("@Comment", LpRow.LoopComment ?? "");
                    mCmd.Parameters.AddWithValue("@Value", LpRow.LoopValue ?? "");
                    mCmd.Parameters.AddWithValue("@Enable", LpRow.Enabled);
                    mCmd.ExecuteNonQuery();
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("StoreParameters", e,  ErrModID);
            }
            finally
            {
                if (Dbptr.State != ConnectionState.Closed) Dbptr.Close();
            }
        }

        /// <summary>
        /// Runs one measurement pass after the cool-down: for each selected head, or pair captured
        /// together, it runs every result test once, copies statistics and parameters into the
        /// head's results row, puts each rule's statistic into data row 0 while row 1 keeps the
        /// previous pass, logs the head and inserts a data table row. It then updates the
        /// completion estimate, increments VirtualCycle, grades and logs. RealStressTime is the
        /// pass's time stamp.
        /// </summary>
        public void DoRunSingleIteration(float RealStressTime)
        {
            Int16 xx = 0;
            bool[,] WasRun;
            string ResTmp = "";
            Int16 Idx = 0;
            Int16 LoggedCount = 0;
            Int16 TmpInt = 0;
            CStopWatchMM[] HiResTimer = new CStopWatchMM[2];
            Int16 TmpInt2 = 0;
            Int16 TmpInt3 = 0;
            Int16 TmpInt4 = 0;
            bool TmpBool2 = false;
            string TmpStr2 = "";
            string TmpStr3 = "";
            ResultNet RowRslt = null;

            try
            {
                modMain.qst.QstStatus.Message = "Testing...";

                // wait for the specified time in between cycles
                HiResTimer[0] = new CStopWatchMM();
                HiResTimer[1] = new CStopWatchMM();
                HiResTimer[0].Reset();
                // Busy wait with DoEvents that shows progress as a percentage of CoolDownTime.
                // Example: CoolDownTime 2 s after 500 ms shows 25.
                while (HiResTimer[0].ElapsedTimems() < this.CoolDownTime * 1000.0f)
                {
                    modMain.qst.QstStatus.Progress = 100.0f * (HiResTimer[0].ElapsedTimems() / (this.CoolDownTime * 1000.0f));
                    System.Windows.Forms.Application.DoEvents();
                }

                // nothing to measure without result tests
                if (TestsAr.Count == 0)
                {
                    // VirtualCycle is not advanced on this early return.
                    return;
                }

                LoggedCount = 0;
                modMain.QSTStatus = "Testing";
                ElapsedEstimatedTests += 1;

                TimerSynch?.Invoke(this, new TimerSynchParams(-1.0f, 0.0f, DateTime.MinValue));

                Idx = 0;
                do
                {
                    // Idx serves as the head index into hdSelect and ColRSLTCrossRef; heads
                    // without a results row, or deselected after failing, are skipped.
                    if (ColRSLTCrossRef[Idx] >= 0 && Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[Idx, 1]))
                    {
                        // check whether the next head is captured together with this one
                        TmpInt4 = 0;
                        // TmpInt4 becomes 1 when a next entry exists, the next head is selected,
                        // this head's column 4 flag is clear and the head named by the next
                        // RunningOrder key has its column 4 flag set. The loops below then handle
                        // Idx and Idx + 1 together and Idx advances by 2.
                        if (Idx < RunningOrder.Count - 1 && Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[(short)(Idx + 1), 1]) && !Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[Idx, 4]))
                        {
                            if (Convert.ToBoolean(modMain.qst.OptionsParameters.hdSelect[RunningOrder[Idx + 1].Key, 4]))
                            {
                                TmpInt4 = 1;
                            }
                        }

                        HiResTimer[0].Reset();
                        HiResTimer[1].Reset();
                        for (TmpInt3 = 0; TmpInt3 <= TmpInt4; TmpInt3++)
                        {
                            HiResTimer[TmpInt3].StartTiming();
                            if (TmpInt == 0)
                            {
                                // TmpInt keeps the first non-zero results row reached and is
                                // checked at the end before results are announced.
                                TmpInt = ColRSLTCrossRef[Idx + TmpInt3];
                            }

                            modMain.qst.Normalization.ResetAdaptivevars();

                            RowRslt = colResults[ColRSLTCrossRef[Idx + TmpInt3]];
                            RowRslt.Results.Rows.Clear();
                            RowRslt.Parameters.Clear();   // Start new set of parameters

                            // On the first pass the data table gets one double column per entry of
                            // _DataColumns, time stamp first and then one per rule, and a single
                            // empty row.
                            if (VirtualCycle == 0)
                            {
                                RowRslt.Data.Columns.Clear();
                                for (int ch = 0; ch <= (_DataColumns.Count - 1); ch++)
                                {
                                    RowRslt.Data.Columns.Add(_DataColumns[ch], typeof(double));
                                }
                                RowRslt.Data.Rows.Clear();
                                RowRslt.Data.Rows.Add(new object[] { });
                            }

                            RowRslt.Results.Rows.Add(new object[] { UserName + "." + myNV.TimeStamp + " - " + TestID });

                            // Keeps two rows: any older row 1 is removed and a copy of row 0
                            // appended, so row 1 holds the previous pass while row 0 is
                            // overwritten by this one, which is what TestOneResult compares.
                            if (RowRslt.Data.Rows.Count >= 2)
                                RowRslt.Data.Rows.RemoveAt(1);
                            RowRslt.Data.Rows.Add(RowRslt.Data.Rows[0].ItemArray);

                            modMain.qst.QuasiParameters.CurrentHead = (Int16)(Idx + TmpInt3);
                            HeadChanged?.Invoke(this, new EventArgs());

                            // The time stamp goes into column 1 of the results row and column 0 of
                            // the data row, formatted with seven decimals.
                            RowRslt.Results.Rows[0][1] = (RealStressTime).ToString("F7");
                            RowRslt.Data.Rows[0][0] = RowRslt.Results.Rows[0][1];
                            HiResTimer[TmpInt3].StopTiming();
                        }

                        modMain.qst.Normalization.ResetAdaptivevars();

                        // WasRun marks, per rule and per head of the pair, that the rule's test
                        // has run; all rules with the same key are marked once that test's results
                        // are copied, so the test is not run again for the other rules.
                        WasRun = new bool[TestsAr.Count, 2];
                        for (xx = 0; xx <= Convert.ToInt16(WasRun.GetUpperBound(0)); xx++)
                        {
                            WasRun[xx, 0] = false;
                            WasRun[xx, 1] = false;
                        }

                        for (TmpInt2 = 0; TmpInt2 <= Convert.ToInt16((TestsAr.Count - 1)); TmpInt2++)
                        {
                            TestShell TestPtr = modMain.qst.QuasiParameters.TestListLegacy[TestsAr[TmpInt2].TestKey];
                            if (TestPtr != null && WasRun[TmpInt2, 0] == false)
                            {
                                for (TmpInt3 = 0; TmpInt3 <= TmpInt4; TmpInt3++)
                                {
                                    HiResTimer[TmpInt3].StartTiming();
                                    modMain.qst.QuasiParameters.CaptureBothChannels = false;
                                    if (modMain.qst.QuasiParameters.CurrentHead != (Int16)(Idx + TmpInt3))
                                    {
                                        modMain.qst.QuasiParameters.CurrentHead = (Int16)(Idx + TmpInt3);
                                    }

                                    RowRslt = colResults[ColRSLTCrossRef[Idx + TmpInt3]];
                                    TmpBool2 = modMain.qst.Normalization.HasAdaptiveParameter(TestPtr.Key);
                                    // The first head of a pair, or a test with an adaptive
                                    // parameter, runs with CaptureBothChannels set to whether
                                    // heads are paired; the second head of a pair runs the test
                                    // with DualChanMode switched on for the call.
                                    if ((TmpInt3 == 0) | TmpBool2)
                                    {
                                        modMain.qst.QuasiParameters.CaptureBothChannels = Convert.ToBoolean(TmpInt4);
                                        TestPtr.RunTest();
                                    }
                                    else
                                    {
                                        modMain.qst.QSTHardware.DualChanMode = true;
                                        TestPtr.RunTest();
                                        modMain.qst.QSTHardware.DualChanMode = false;
                                    }

                                    if (modMain.qst.OptionsParameters.LogIndividualInProduction)
                                    {
                                        modMain.qst.QuasiParameters.LogResults2(TestPtr.TestPtr, 0, 1, 1, true);
                                    }

                                    TmpStr2 = TestPtr.TestID;
                                    TmpStr3 = TestPtr.UserName;
                                    clsQSTTestNET RunTestObj = (clsQSTTestNET)TestPtr.TestPtr;
                                    if (RunTestObj.colResults.Count > 0)
                                    {
                                        CopyStatistics(TmpStr2, TmpStr3, RunTestObj.colResults[0].Results, RowRslt.Results);
                                        CopyParameters(TmpStr2, TmpStr3, RunTestObj.colResults[0].Parameters, RowRslt.Parameters);

                                        DataRow dataRow = RowRslt.Data.Rows[0];
                                        // For each rule of this test, the statistic chosen by the
                                        // rule's Stat (held one higher, hence the - 1) is read
                                        // from the row "UserName.Result - TestID" and placed in
                                        // data column xx + 1; when that row is absent the column
                                        // keeps its value.
                                        for (xx = 0; xx <= Convert.ToInt16(TestsAr.Count - 1); xx++)
                                        {
                                            if (TestsAr[xx].TestKey == TestPtr.Key)
                                            {
                                                ResTmp = TestsAr[xx].Result;
                                                string rowKey = TmpStr3 + "." + ResTmp + " - " + TmpStr2;
                                                if (RowRslt.Results.Rows.Contains(rowKey))
                                                {
                                                    byte temp = Convert.ToByte((int)TestsAr[xx].Stat - 1);
                                                    dataRow[xx + 1] = RowRslt.GetResultStatistic(rowKey, ref temp);
                                                }
                                                WasRun[xx, TmpInt3] = true;
                                            }
                                        }
                                    }
                                    HiResTimer[TmpInt3].StopTiming();
                                }
                            }
                        }

                        for (TmpInt3 = 0; TmpInt3 <= TmpInt4; TmpInt3++)
                        {
                            RowRslt = colResults[ColRSLTCrossRef[Idx + TmpInt3]];
                            if (modMain.qst.QuasiParameters.CurrentHead != (Int16)(Idx + TmpInt3))
                            {
                                modMain.qst.QuasiParameters.CurrentHead = (Int16)(Idx + TmpInt3);
                            }

                            LoggedCount += 1;
                            short zero = 0;
                            // With paired heads, AddInfo2 runs between two SwapRows calls that
                            // pass the row index and 0 in opposite orders.
                            if (TmpInt4 != 0) { modMain.SwapRows(ref colResults, ref zero, ref ColRSLTCrossRef[Idx + TmpInt3]); }

                            RowRslt.AddInfo2(this, HiResTimer[TmpInt3].ElapsedTimems() / 1000.0f, modMain.qst.QuasiParameters.CurInfo);

                            if (TmpInt4 != 0) { modMain.SwapRows(ref colResults, ref ColRSLTCrossRef[Idx + TmpInt3], ref zero); }

                            // write the data row of this head to the data file
                            StringBuilder vform = new StringBuilder();
                            // Each insert lists HD (the head's colResults row), CYCLE
                            // (VirtualCycle before it is incremented, so the first pass writes 0)
                            // and every data column as quoted text in _DataColumns order, matching
                            // DataPtrInsertString; DBNull becomes '0'.
                            vform.Append(ColRSLTCrossRef[Idx + TmpInt3].ToString() + ",");
                            vform.Append(VirtualCycle.ToString());

                            DataRow vaRow = RowRslt.Data.Rows[0];
                            for (int ix = 0; ix <= RowRslt.Data.Columns.Count - 1; ix++)
                            {
                                if (vaRow[ix] == System.DBNull.Value)
                                {
                                    vform.Append(",'0'");
                                }
                                else
                                {
                                    vform.Append(",'" + Convert.ToDouble(vaRow[ix]).ToString() + "'");
                                }
                            }

                            try
                            {
                                // Opening and closing for each insert, with errors reported per
                                // head, keeps one failed insert from stopping the pass.
                                DataPTR.Open();
                                var bcmd = new OleDbCommand(DataPtrInsertString + " (" + vform.ToString() + ")", DataPTR);
                                bcmd.ExecuteNonQuery();
                            }
                            catch (Exception e)
                            {
                                modMain.ExceptionHandler("Log Data", e, ErrModID);
                            }
                            finally
                            {
                                if (DataPTR.State != System.Data.ConnectionState.Closed)
                                    DataPTR.Close();
                            }
                        }

                        // An abort stops the head loop after the current head or pair.
                        if (AbortTest)
                            break;
                    }

                    Idx += (Int16)(1 + TmpInt4);
                }
                while (Idx <= RunningOrder.Count - 1);

                // Completion date is now plus the remaining stress seconds plus the remaining
                // passes times the last handled head's timed duration. Example: OverallStresstime
                // 600, ElapsedEstimatedStress 200, nTests 10, ElapsedEstimatedTests 4 and 5 s
                // measured give now plus 400 + 30 = 430 s; the sum is cast to whole seconds.
                TimerSynch?.Invoke(this, new TimerSynchParams(-1.0f, -1.0f, DateTime.Now.Add(new TimeSpan(0, 0, (int)(OverallStresstime - ElapsedEstimatedStress + (nTests - ElapsedEstimatedTests) * (HiResTimer[0].ElapsedTimems() / 1000.0f))))));

                VirtualCycle++;
                // When no head was measured, as when every head has been deselected after failing,
                // AbortTest is set.
                if (LoggedCount == 0)
                {
                    modMain.qst.QuasiParameters.AbortTest = true;
                }

                // first test all results
                TestAllResults();
                LogResults(false, VirtualCycle < 2);

                // Results are announced unless the last pairing decision paired heads and TmpInt
                // is still 0.
                if (TmpInt4 == 0 || (TmpInt4 != 0 && TmpInt > 0))
                    this.RaiseNewResultsAvailable(new int[] { 0 });
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("DoRunSingleIteration", e,  ErrModID);
            }
            finally
            {
                modMain.qst.QstStatus.Clear();
            }
        }

        /// <summary>
        /// Lists the distinct Setup values in the loop table of the database at NewDBase. Rows
        /// arrive sorted, so a value is added only when it differs from the previous one. Example:
        /// 1, 1, 2, 5, 5 give 1, 2, 5. An empty path gives an empty list and an error the values
        /// read so far.
        /// </summary>
        public override List<Int16> CheckRecords(string NewDBase)
        {
            string tmpCs = "";

            OleDbConnection mDB = null;

            OleDbConnectionStringBuilder csBuilder = new OleDbConnectionStringBuilder();
            var mCmd = new OleDbCommand();
            OleDbDataReader oRsRslt = null;
            List<Int16> tmp = new List<Int16>();

            if (NewDBase != "")
            {
                try
                {
                    mDB = new OleDbConnection();
                    csBuilder.Provider = "Microsoft.ACE.OLEDB.12.0";
                    csBuilder.DataSource = NewDBase;
                    tmpCs = csBuilder.ConnectionString;
                    mDB.ConnectionString = tmpCs;
                    mDB.Open();
                    mCmd.CommandText = @"SELECT Setup FROM HGA_Lifecycle_Loop ORDER BY Setup";
                    mCmd.Connection = mDB;
                    oRsRslt = mCmd.ExecuteReader();
                    int i = -1;
                    while (oRsRslt.Read())
                    {
                        Int16 j = Convert.ToInt16(oRsRslt["Setup"]);
                        if (j != i)
                        {
                            tmp.Add(j);
                            i = j;
                        }
                    }

                    if (mDB.State != ConnectionState.Closed) mDB.Close();
                }
                catch (Exception e)
                {
                    modMain.ExceptionHandler("CheckRecords ", e,  ErrModID);
                }
            }
            return tmp;
        }

        /// <summary>
        /// Data column names built by PrepareDataColumns: the time stamp name, then one per rule in
        /// TestsAr order, which fixes the column each rule's statistic occupies.
        /// </summary>
        List<string> _DataColumns = new List<string>();
        /// <summary>
        /// Start of the INSERT for the data table up to VALUES; DoRunSingleIteration appends each
        /// row's bracketed values.
        /// </summary>
        string DataPtrInsertString = "";

        /// <summary>
        /// Builds _DataColumns and recreates this module's table in the data file under
        /// AppDataPath: a table of the same name is dropped and a new one created with HD, CYCLE
        /// and one 20-character text column per data column. The matching INSERT prefix is saved in
        /// DataPtrInsertString.
        /// </summary>
        private void PrepareDataColumns()
        {
            Int16 tmp = 0;
            string cname = "";

            try
            {
                _DataColumns.Clear();
                _DataColumns.Add(this.myNV.TimeStamp);
                tmp = 0;
                while (tmp <= Convert.ToInt16(TestsAr.Count - 1))
                {
                    // The name joins statistic, result, test ID and user name, with every '.'
                    // turned into '_'. Example: statistic name S, result R, test T and user name U
                    // give "S-R-T_U".
                    cname = (ResultNet.GetStatColumnNameByIDX[(int)TestsAr[tmp].Stat] + "-" + TestsAr[tmp].Result + "-" + TestsAr[tmp].TestID + "." + modMain.qst.QuasiParameters.TestListLegacy[TestsAr[tmp].TestKey].UserName).Replace(".","_");
                    _DataColumns.Add(cname);
                    tmp += 1;
                }

                // Get the datapoint file connection
                if (DataPTR != null)
                {
                    if (DataPTR.State != ConnectionState.Closed) DataPTR.Close();
                }

                var csBuilder = new OleDbConnectionStringBuilder();
                DataPTR = new OleDbConnection();
                csBuilder.Provider = "Microsoft.ACE.OLEDB.12.0";
                csBuilder.DataSource = modMain.AppDataPath + @"\lifecycle_data.accdb";
                DataPTR.ConnectionString = csBuilder.ConnectionString;

                // The table name is Data_ followed by UserName with characters other than letters,
                // digits and '_' replaced by '_'.
                string UserA = StripIllegalChars(UserName);

                string TableNamePrefix = "";

                try
                {
                    OleDbCommand mCmd = new OleDbCommand("", DataPTR);
                    DataPTR.Open();

                    TableNamePrefix = "Data_" + UserA;
                    // if the table already exists then it is dropped and created again
                    DataTable UsersTable = DataPTR.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, TableNamePrefix, "TABLE" });
                    if (UsersTable.Rows.Count > 0)
                    {
                        try
                        {
                            mCmd.CommandText = @"DROP TABLE [" + TableNamePrefix + "]";
                            mCmd.ExecuteNonQuery();
                        }
                        catch (OleDbException e)
                        {
                            modMain.ExceptionHandler("Drop Table", e, ErrModID);
                        }
                    }

                    try
                    {
                        var fld = new StringBuilder();
                        var vfld = new StringBuilder();
                        fld.Clear();
                        vfld.Append("INSERT INTO [" + TableNamePrefix + "] (HD, CYCLE");
                        fld.Append("[HD] Integer, ");
                        fld.Append("[CYCLE] Long");
                        for (tmp = 0; tmp <= Convert.ToInt16(_DataColumns.Count - 1); tmp++)
                        {
                            vfld.Append(",[" + _DataColumns[tmp] + "]");
                            fld.Append(", [" + _DataColumns[tmp] + "] Text(20)");
                        }

                        mCmd.CommandText = @"CREATE TABLE [" + TableNamePrefix + "] (" + fld.ToString() + ")";
                        mCmd.ExecuteNonQuery();
                        DataPtrInsertString = vfld.ToString() + ") VALUES ";
                    }
                    catch (OleDbException e)
                    {
                        modMain.ExceptionHandler("CreateTable ", e, ErrModID);
                    }
                }
                catch (Exception e)
                {
                    modMain.ExceptionHandler("PrepareDataColumns-ConnecttoDB", e, ErrModID);
                }
                finally
                {
                    if (DataPTR.State != ConnectionState.Closed) DataPTR.Close();
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("PrepareDataColumns", e, ErrModID);
            }
        }

        /// <summary>
        /// Appends each parameter of a test to this head's list under the key "UserName.name -
        /// TestID", the same scheme CopyStatistics uses for rows.
        /// </summary>
        private void CopyParameters(string tid, string uname, List<KeyValuePair<string, object>> fromParams, List<KeyValuePair<string, object>> toParams)
        {
            Int16 rw = 0;
            string un = "";
            string UName = "";
            string TID = "";

            try
            {
                TID = tid;
                UName = uname + ".";

                for (rw = 0; rw <= (Convert.ToInt16((fromParams.Count - 1))); rw++)
                {
                    un = UName + fromParams[rw].Key + " - " + TID;
                    toParams.Add(new KeyValuePair<string, object>(un, fromParams[rw].Value));
                }
            }
            catch (Exception e)
            {
                modMain.ExceptionHandler("CopyParameters", e,  ErrModID);
            }
        }
        #region HelperMethods

        /// <summary>
        /// Carries the elapsed stress time, the wait time of the current step and a completion date
        /// to TimerSynch handlers.
        /// </summary>
        public class TimerSynchParams
        {
            public float ElapsedTime;
            public float CurrentWaitTime;
            public DateTime CompletionDate;
            public TimerSynchParams(float et, float cwt, DateTime dt)
            {
                this.ElapsedTime = et;
                this.CurrentWaitTime = cwt;
                this.CompletionDate = dt;
            }
        }

        /// <summary>
        /// Replaces every character that is not a letter, digit or '_' with '_', keeping the
        /// length. Example: "Head 1.A" gives "Head_1_A". A null argument throws.
        /// </summary>
        public static string StripIllegalChars(string p1)
        {
            StringBuilder name = new StringBuilder();

            for (int i = 0; i <= p1.Length - 1; i++)
            {
                if (char.IsLetterOrDigit(p1[i]) || p1[i] == '_')
                {
                    name.Append(p1[i]);
                }
                else
                {
                    name.Append("_");
                }
            }

            return name.ToString();
        }
        #endregion

    }

}
