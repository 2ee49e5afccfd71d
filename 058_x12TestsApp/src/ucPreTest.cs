/*
 * A WinForms user control for a pre-test: it edits the owner test's test list and fail-on rules,
 * and shows per-head results as a two-subset bar chart. RunTimeInit must be called before the
 * control loads, because Load returns early while OwnerTest is null and only then binds the grids
 * to OwnerTest's collections. Result updates arrive through NewInfoAvail or DisplayResults. These
 * bind the statistics grids for one head and redraw the chart through PlotResults. Head enable
 * changes come from the grdBar ON column, the chart's hot spots and the Apply/Enable All buttons;
 * Submit & Continue writes them into the global head selection and persists it. Methods that can
 * be called off the UI thread marshal themselves through Invoke before touching controls.
 */
using Gigasoft.ProEssentials;
using Gigasoft.ProEssentials.Enums;
using Quasi97;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace x12TestsApp
{
    public class ucPreTest : UserControl, iQSTUserControl
    {
        /// <summary>
        /// Assigned by RunTimeInit and set back to null when the control is disposed; Load does
        /// nothing while it is null.
        /// </summary>
        public clsPreTest OwnerTest;

        /// <summary>
        /// Module identifier passed to every modMain.ExceptionHandler call in this control.
        /// </summary>
        private const string ErrModID = "ucPretest";
        readonly bool _ResultsAvailable;

        private IContainer components;
        internal DataGridViewTextBoxColumn ColAvg;
        public ToolTip ToolTip1;
        internal DataGridViewTextBoxColumn colMax;
        internal DataGridViewTextBoxColumn ColResultName;
        internal DataGridViewTextBoxColumn colMin;
        protected Button btnReset;
        protected DataGridView grdStats;
        internal DataGridViewTextBoxColumn colRange;
        internal DataGridViewTextBoxColumn colSTD;
        internal DataGridViewTextBoxColumn colCOD;
        internal DataGridViewTextBoxColumn colCOV;
        public TabControl tbResults;
        internal TabPage tbResStats;
        internal TabPage tbResGrades;
        internal DataGridView grdGrades;
        internal DataGridViewTextBoxColumn colGradingResName;
        internal DataGridViewTextBoxColumn ColGradingStat;
        internal DataGridViewTextBoxColumn colGradingResValue;
        internal DataGridViewTextBoxColumn colGradingOperator;
        internal DataGridViewTextBoxColumn colGradingSpec;
        internal BindingSource TestGradeTypeBindingSource;
        internal SplitContainer splParamResult;
        internal TabControl tabCTRLTestParams;
        internal TabPage TabPage1;
        internal SplitContainer SplitContainer1;
        public CheckBox chkPause;
        public DataGridView grdPreStressTests;
        public DataGridView grdPreStressFailOns;
        internal TabPage TabPage2;
        public DataGridView grdBar;
        internal BindingSource HeadEnabBindingSource;
        public Label lblHDResults;
        public Button cmdApplyFailOn;
        public Button cmdContinue;
        public Button cmdEnableAll;
        public Button cmdRefresh;
        protected Pesgo grfdata;
        internal TableLayoutPanel TableLayoutPanel1;
        protected Button btnClearResults;
        internal SplitContainer splMain;
        private DataGridViewComboBoxColumn colTETest;
        private DataGridViewCheckBoxColumn colTEEnab;
        private BindingSource preTestTeBindingSource;
        private BindingSource preTestFEBindingSource;
        private DataGridViewTextBoxColumn HeadNameDataGridViewTextBoxColumn;
        private DataGridViewCheckBoxColumn EnabByUserDataGridViewCheckBoxColumn;
        private DataGridViewTextBoxColumn TestOutcomeDataGridViewTextBoxColumn;
        private DataGridViewComboBoxColumn colTestFailOn;
        private clsDGVSuggestColumn colResult;
        private DataGridViewComboBoxColumn colStat;
        private DataGridViewCheckBoxColumn pEnableDataGridViewCheckBoxColumn;
        private DataGridViewTextBoxColumn pMinDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn pmaxDataGridViewTextBoxColumn;

        /// <summary>
        /// Two slots filled in Load: index 0 wraps grdPreStressFailOns and index 1 wraps
        /// grdPreStressTests. The field keeps both helper objects reachable for the life of the
        /// control.
        /// </summary>
        private clsGridCopyPaste[] EnhGrid = new clsGridCopyPaste[2];

        public ucPreTest()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Load assigns myActivate to this delegate.
        /// </summary>
        public MethodInvoker Activate { get; set; }

        /// <summary>
        /// Returns the current chart as an image. SizeXmm and SizeYmm are each multiplied by 100
        /// before EmfToStream, so a 50 mm width is passed as 5000.
        /// </summary>
        public Image GetChart(int SizeXmm, int SizeYmm)
        {
            if (this.InvokeRequired)
            {
                // Re-enters this method on the UI thread and casts the boxed result back to Image.
                return (Image)Invoke(new iQSTUserControl.dGetChart(GetChart), SizeXmm, SizeYmm);
            }
            else
            {
                // Lets queued window messages, such as a pending repaint of the chart, run before
                // the export.
                System.Windows.Forms.Application.DoEvents();
                MemoryStream mem =
                    grfdata.PeFunction.Image.EmfToStream(
                       100 * SizeXmm, 100 * SizeYmm, EmfType.EmfPlusOnly, EmfDC.SameAsGraph, true);
                // The image is built from a copy of the stream, so closing the original stream
                // right after does not affect later use of the returned image.
                Image retVal = Image.FromStream(new MemoryStream(mem.ToArray()));
                mem.Close();
                return retVal;
            }
        }

        /// <summary>
        /// LongLabel and ShortLabel both return the same TestIDandSetup string.
        /// </summary>
        public string LongLabel
        {
            get { return OwnerTest.TestIDandSetup; }
        }

        public string ShortLabel
        {
            get { return OwnerTest.TestIDandSetup; }
        }

        public UserControl MenuPTR
        {
            get { return this; }
        }

        public string OwnerTestKey { get; set; }

        /// <summary>
        /// Intentionally empty; selecting a result has no effect in this control.
        /// </summary>
        public void PickResult(short rsidx)
        { }

        /// <summary>
        /// The cast throws InvalidCastException if the test passed in is not a clsPreTest.
        /// </summary>
        public void RunTimeInit(ref clsQSTTestNET lOwnerTest)
        {
            OwnerTestKey = lOwnerTest.Key;
            OwnerTest = (clsPreTest)lOwnerTest;
        }

        /// <summary>
        /// Restores the saved current test, if there is one, and then disposes the control. The
        /// IsDisposed check turns any later call into a no-op.
        /// </summary>
        private void DoneWithForm()
        {
            if (IsDisposed) return;
            // Disposal is marshalled to the UI thread. The Invoke path re-enters this method, so
            // the restore below still runs.
            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(DoneWithForm));
                return;
            }
            // An empty SavedCurTestKey means no test was saved, so CurTestParameters is left
            // unchanged.
            if (OwnerTest.SavedCurTestKey != "")
            {
                modMain.qst.CurTestParameters = modMain.qst.QuasiParameters.TestListLegacy[OwnerTest.SavedCurTestKey].TestPtr;
            }

            Dispose();
        }

        /// <summary>
        /// Switches to the Run-Time tab and enables only that tab (mask 2).
        /// </summary>
        private void StartingTest()
        {

            if (InvokeRequired)
            {
                Invoke(new MethodInvoker(StartingTest));
                return;
            }

            tabCTRLTestParams.SelectedIndex = 1;
            EnableTab(2);
        }

        public bool ResultsAvailable
        {
            get { return _ResultsAvailable; }
        }

        private void chkPause_checkedchanged(Object eventSender, EventArgs eventArgs)
        {
            OwnerTest.PauseOption = chkPause.Checked;
        }

        /// <summary>
        /// Sets every head's user enable flag to the value the fail-on rules decided, then
        /// refreshes the grid and the chart.
        /// </summary>
        private void cmdApplyFailOn_Click(Object eventSender, EventArgs eventArgs)
        {
            try
            {
                // The bound is Count-1 converted to short, so with no heads it is -1 and the loop
                // does not run. A count above 32768 makes Convert.ToInt16 throw OverflowException,
                // which the catch below handles.
                for (int i = 0; i <= Convert.ToInt16(OwnerTest.HeadEnableArray.Count - 1); i++)
                {
                    OwnerTest.HeadEnableArray[i].EnabByUser = OwnerTest.HeadEnableArray[i].EnabledByFailOn;
                }

                // Makes grdBar re-read the EnabByUser values changed in place above; passing false
                // keeps the same schema.
                HeadEnabBindingSource.ResetBindings(false);
                PlotResults();

            }

            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdApplyFailOn_Click", ex, ErrModID);
            }
        }

        /// <summary>
        /// Runs outside a try block. It marks head selection as done and returns the UI to Setup
        /// only (mask 1). It then copies each head's EnabByUser into column 1 of the global
        /// hdSelect table and stores the options.
        /// </summary>
        private void cmdContinue_Click(Object eventSender, EventArgs eventArgs)
        {

            OwnerTest.HeadSelectionOccured = true;
            tabCTRLTestParams.SelectedIndex = 0;
            EnableTab(1);
            for (int i = 0; i <= Convert.ToInt16(OwnerTest.HeadEnableArray.Count - 1); i++)
            {
                modMain.qst.OptionsParameters.hdSelect[(short)i, 1] = OwnerTest.HeadEnableArray[i].EnabByUser;
            }
            modMain.qst.OptionsParameters.StoreParameters();

        }

        /// <summary>
        /// Resets each head's user flag to its state from before the test, which undoes both manual
        /// toggles and Apply Fail-On.
        /// </summary>
        private void cmdEnableAll_Click(Object eventSender, EventArgs eventArgs)
        {
            try
            {
                for (var i = 0; i <= Convert.ToInt16(OwnerTest.HeadEnableArray.Count - 1); i++)
                {
                    OwnerTest.HeadEnableArray[i].EnabByUser = OwnerTest.HeadEnableArray[i].EnabledBeforeTest;
                }

                HeadEnabBindingSource.ResetBindings(false);
                PlotResults();
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdEnableAll", ex, ErrModID);
            }
        }

        /// <summary>
        /// The row index of grdBar's current cell is used directly as the absolute head number.
        /// Heads with an empty HeadName are skipped.
        /// </summary>
        private void cmdRefresh_Click(Object eventSender, EventArgs eventArgs)
        {
            int absHdNum = 0;
            try
            {
                if (grdBar.CurrentCell == null) return;

                absHdNum = grdBar.CurrentCell.RowIndex;

                if (OwnerTest.HeadEnableArray[absHdNum].HeadName == "") return;
                lblHDResults.Text = "HD " + absHdNum.ToString();
                RefreshGRDStat();
                PlotResults();
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdRefresh_Click", ex, ErrModID);
            }
        }

        private void myActivate()
        {
        }

        /// <summary>
        /// An AbsHdNum of -1 means "use grdBar's current row". Heads that were not enabled before
        /// the test leave the result grids as they were.
        /// </summary>
        void RefreshGRDStat(int AbsHdNum = -1)
        {
            try
            {
                if (AbsHdNum == -1)
                {
                    AbsHdNum = grdBar.CurrentCell.RowIndex;
                }

                if (!OwnerTest.HeadEnableArray[AbsHdNum].EnabledBeforeTest) return;
                if (AbsHdNum > -1)
                {
                    // grdStats is bound straight to the head's Results table, while the grades
                    // grid goes through TestGradeTypeBindingSource.
                    grdStats.DataSource = OwnerTest.colResults[AbsHdNum].Results;
                    TestGradeTypeBindingSource.DataSource = OwnerTest.colResults[AbsHdNum].Grades;
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("RefreshGrdStat", ex, ErrModID);
            }
        }

        /// <summary>
        /// Builds one bar per head at X = head index + 1. An enabled head's value goes into subset
        /// 0 (blue) and a disabled head's into subset 1 (red); the other subset gets 0 at that
        /// point. For example, with 3 heads valued 5, 7 and 9 where head 1 is disabled: X=[1,2,3],
        /// Y1=[5,0,9], Y2=[0,7,0].
        /// </summary>
        public void PlotResults()
        {

            float[] X = null;
            float[] Y1 = null;
            float[] Y2 = null;

            short hds = 0;
            short tests = 0;
            short hdCount = 0;
            var strResultName = "";


            try
            {
                hdCount = Convert.ToInt16(OwnerTest.HeadEnableArray.Count);
                // hdCount - 1 + 1 is simply hdCount, so each array has one slot per head.
                X = new float[hdCount - 1 + 1];
                Y1 = new float[hdCount - 1 + 1];
                Y2 = new float[hdCount - 1 + 1];

                // The selected grdStats row chooses which result is plotted. With no selection,
                // the first cell is selected and row 0 is used.
                if (grdStats.CurrentCell != null)
                {
                    tests = Convert.ToInt16(grdStats.CurrentCell.RowIndex);
                }
                else
                {
                    grdStats.CurrentCell = grdStats.Rows[0].Cells[0];
                }

                for (hds = 0; hds <= hdCount - 1; hds++)
                {
                    X[hds] = hds + 1;
                    if (OwnerTest.HeadEnabled(hds))
                    {
                        Y1[hds] = OwnerTest.GetSingleResult(hds, tests);
                        Y2[hds] = 0f;
                    }
                    else
                    {
                        Y1[hds] = 0f;
                        Y2[hds] = OwnerTest.GetSingleResult(hds, tests);
                    }
                }

                Pesgo grf = this.grfdata;
                grf.PeString.MainTitle = OwnerTest.TestID + "." + OwnerTest.UserName;
                // The subtitle is column 0 of head 0's Results table at the selected row index.
                strResultName = OwnerTest.colResults[0].Results.Rows[tests][0].ToString();
                grf.PeString.SubTitle = strResultName;
                grf.PeData.SubsetByPoint = true;
                grf.PeData.ScaleForXData = 0;
                grf.PeData.ScaleForYData = 0;
                grf.PePlot.Method = SGraphPlottingMethod.Bar;
                grf.PeUserInterface.HotSpot.Data = true;

                grf.PeColor.SubsetColors[0] = Color.Blue;
                grf.PeColor.SubsetColors[1] = Color.Red;
                grf.PePlot.SubsetLineTypes[0] = LineType.ThinSolid;
                grf.PePlot.SubsetLineTypes[1] = LineType.ThinSolid;

                grf.PeString.SubsetLabels[0] = "Enabled Heads";
                grf.PeString.SubsetLabels[1] = "Disabled Heads";
                grf.PeLegend.SubsetsToLegend[0] = 0;
                grf.PeLegend.SubsetsToLegend[1] = 1;

                grf.PeData.RandomSubsetsToGraph[-1] = 0;
                grf.PeData.Subsets = 2;

                // Points grows to at least the head count but is never reduced here.
                if (grf.PeData.Points < X.Length)
                    grf.PeData.Points = X.Length;
                float temp = 0f;
                // Each pair of calls writes two blocks of X.Length values, one starting at index 0
                // and one at X.Length. X goes into both blocks of the first property, while the
                // second pair puts Y1 in the first block and Y2 in the second.
                Api.PEvsetEx(grf.PeSpecial.HObject, 2135, 0, X.Length, X, ref temp);
                Api.PEvsetEx(grf.PeSpecial.HObject, 2135, X.Length, X.Length, X, ref temp);

                Api.PEvsetEx(grf.PeSpecial.HObject, 2140, 0, Y1.Length, Y1, ref temp);
                Api.PEvsetEx(grf.PeSpecial.HObject, 2140, Y1.Length, Y1.Length, Y2, ref temp);

                grf.PeData.RandomSubsetsToGraph[0] = 0;
                grf.PeData.RandomSubsetsToGraph[1] = 1;

                // The image is rebuilt from the new data and then invalidated so the control
                // repaints.
                grf.PeFunction.ReinitializeResetImage();
                grf.Invalidate();
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("PlotResults", ex, ErrModID);
            }
        }

        /// <summary>
        /// Updates a single head's bar in place without rebuilding the whole chart. State true puts
        /// the value in subset 0, and false moves it to subset 1. A negative HeadNum skips the
        /// update but still redraws, and HeadNum is never modified despite being passed by ref.
        /// </summary>
        public void PlotHeadState(ref short HeadNum, bool State)
        {
            try
            {

                // The plotted result row comes from grdStats, so with nothing selected there is
                // nothing to update.
                if (grdStats.CurrentCell == null) return;
                short tests = Convert.ToInt16(grdStats.CurrentCell.RowIndex);

                grfdata.PeData.AutoScaleData = false;

                if (HeadNum >= 0)
                {
                    if (State)
                    {
                        grfdata.PeData.Y[0, HeadNum] = OwnerTest.GetSingleResult(HeadNum, tests);
                        grfdata.PeData.Y[1, HeadNum] = 0f;
                    }
                    else
                    {
                        grfdata.PeData.Y[0, HeadNum] = 0f;
                        grfdata.PeData.Y[1, HeadNum] = OwnerTest.GetSingleResult(HeadNum, tests);
                    }
                }

                grfdata.PeFunction.ReinitializeResetImage();
                grfdata.Invalidate();

            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("PlotHeadState", ex, ErrModID);
            }
        }

        /// <summary>
        /// For each head the user has enabled, this selects that row's ON cell and runs the Refresh
        /// handler. The last enabled head is the one left displayed: with heads 1 and 3 enabled,
        /// lblHDResults ends as "HD 3".
        /// </summary>
        public void DisplayResults()
        {
            try
            {
                HeadEnabBindingSource.ResetBindings(false);
                for (var i = 0; i <= Convert.ToInt16(OwnerTest.HeadEnableArray.Count - 1); i++)
                {
                    if (OwnerTest.HeadEnableArray[i].EnabByUser)
                    {
                        grdBar.CurrentCell = grdBar.Rows[i].Cells[1];
                        cmdRefresh_Click(cmdRefresh, new System.EventArgs());
                    }
                }

            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("DisplayResults", ex, ErrModID);
            }
        }

        /// <summary>
        /// Marshals to the UI thread, rebinds the head list, then shows head 0's statistics and
        /// replots.
        /// </summary>
        private void NewInfoAvail()
        {
            if (this.InvokeRequired)
            {
                Invoke(new MethodInvoker(NewInfoAvail));
                return;
            }
            HeadEnabBindingSource.DataSource = OwnerTest.HeadEnableArray;

            var oldRow = 0;
            RefreshGRDStat(oldRow);
            PlotResults();
        }

        #region Parent Form Operations

        /// <summary>
        /// Chart settings are applied first, then parameters are restored and the grids are bound.
        /// </summary>
        private void frmPreLifeStress_Load(Object eventSender, EventArgs eventArgs)
        {
            if (OwnerTest == null) return;

            try
            {
                Pesgo grf = this.grfdata;
                
                grf.PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert;
                grf.PePlot.Option.CurveGranularity = CurveGranularity.Pixel2;

                grf.PeAnnotation.Graph.TextSize = 50;
                grf.PeAnnotation.Line.TextSize = 50;
                grf.PePlot.Option.HiddenLinesInArea = true;

                grf.PeSpecial.CustomParms = true;
                grf.PeString.SubTitle = "";
                grf.PeString.MainTitle = OwnerTest.TestID + "." + OwnerTest.UserName;

                // Runs before chkPause and the binding sources read OwnerTest, so they pick up the
                // restored values.
                OwnerTest.RestoreParameters();

                chkPause.Checked = OwnerTest.PauseOption;

                EnhGrid[0] = new clsGridCopyPaste(grdPreStressFailOns);
                EnhGrid[1] = new clsGridCopyPaste(grdPreStressTests);

                // The Stat drop-down lists every value of the ResultStats enum.
                colStat.DataSource = Enum.GetValues(typeof(Result.ResultStats));

                // A two-column value/display table that both test combo columns share. The empty
                // row is added before FillTestItems appends its entries.
                DataTable tbl = new DataTable();
                tbl.Columns.Add("V");
                tbl.Columns.Add("D");
                tbl.Rows.Add("", "");
                modMain.FillTestItems(tbl, 2);
                colTETest.ValueMember = "V";
                colTETest.DisplayMember = "D";
                colTETest.DataSource = tbl;
                colTestFailOn.ValueMember = "V";
                colTestFailOn.DisplayMember = "D";
                colTestFailOn.DataSource = tbl;

                preTestTeBindingSource.DataSource = OwnerTest.TestsAr;
                preTestFEBindingSource.DataSource = OwnerTest.FailOns;

                // With no heads, grdBar gets no data source, so it shows no rows.
                if (OwnerTest.HeadEnableArray.Count == 0)
                    HeadEnabBindingSource.DataSource = null;
                else
                    HeadEnabBindingSource.DataSource = OwnerTest.HeadEnableArray;



                // Only the Setup tab is enabled at load; StartingTest later switches to the
                // run-time mask.
                EnableTab(1);
                Activate = myActivate;
                myActivate();
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("LOAD", ex, ErrModID);
            }
        }

        /// <summary>
        /// Bit 0 (value 1) enables the Setup tab and the fail-on grid, and bit 1 (value 2) enables
        /// the Run-Time tab and grdBar. A disabled tab's caption is wrapped in brackets.
        /// EnableTab(2) gives "[Setup]" disabled and "Run-Time" enabled, and 3 enables both.
        /// </summary>
        public void EnableTab(int tabMask)
        {
            var setup = (tabMask & 1) != 0;
            var runtime = (tabMask & 2) != 0;

            this.tabCTRLTestParams.TabPages[0].Enabled = setup;
            if (setup)
                this.tabCTRLTestParams.TabPages[0].Text = "Setup";
            else
                this.tabCTRLTestParams.TabPages[0].Text = "[Setup]";

            this.grdPreStressFailOns.Enabled = setup;
            this.grdPreStressFailOns.Enabled = setup;

            this.tabCTRLTestParams.TabPages[1].Enabled = runtime;
            this.grdBar.Enabled = runtime;
            if (runtime)
                this.tabCTRLTestParams.TabPages[1].Text = "Run-Time";
            else
                this.tabCTRLTestParams.TabPages[1].Text = "[Run-Time]";
        }


        /// <summary>
        /// Persists the test's parameters with head selection marked as done, then drops the
        /// reference. The null check makes a second Disposed event do nothing.
        /// </summary>
        private void frmPreLifeStress_Disposed(object sender, System.EventArgs e)
        {
            if (OwnerTest != null)
            {
                OwnerTest.HeadSelectionOccured = true;
                OwnerTest.StoreParameters();
                OwnerTest = null;

            }
        }


        #endregion


        #region Grids

        /// <summary>
        /// Column 1 is the bound EnabByUser check box (see the grdBar column order in
        /// InitializeComponent). Its new value moves that head's bar between the two subsets.
        /// </summary>
        private void grdBar_CellValueChanged(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
        {
            if (grdBar.CurrentCell == null) return;
            try
            {
                if (e.ColumnIndex == 1)
                {
                    short Anhead = Convert.ToInt16(grdBar.CurrentCell.RowIndex);
                    PlotHeadState(ref Anhead, Convert.ToBoolean(grdBar.CurrentCell.Value));
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("grdBar_AftercolUpdate", ex, ErrModID);
            }
        }



        /// <summary>
        /// Fills the drop-down editor of the fail-on grid with the result names for the test key of
        /// the row being edited. The list is cleared first so entries from a previous row do not
        /// accumulate. The cast to ComboBox requires dgvEditControl to be a ComboBox.
        /// </summary>
        private void grdPreStressFailOns_EditingControlShowing(object sender, System.Windows.Forms.DataGridViewEditingControlShowingEventArgs e)
        {
            if (grdPreStressFailOns.CurrentCell == null) return;
            if (!(e.Control is dgvEditControl)) return;
            var ctrl = ((dgvEditControl)e.Control);
            string[] q = modMain.FillResultItems(OwnerTest.FailOns[grdPreStressFailOns.CurrentRow.Index].pTestkey);
            ComboBox g = (ComboBox)ctrl;
            g.Items.Clear();
            g.Items.AddRange(q);
        }
        #endregion

        /// <summary>
        /// Ends any cell edit still open in the three grids, so typed values are pushed to their
        /// data sources when the tab control gains focus.
        /// </summary>
        private void tabCTRLTestParams_GotFocus(object sender, System.EventArgs e)
        {
            grdBar.EndEdit();
            grdPreStressFailOns.EndEdit();
            grdPreStressTests.EndEdit();
        }

        /// <summary>
        /// PointIndex is the head index; points beyond the head count are ignored. A single click
        /// only selects the head's row. A double click on subset 0 (enabled) disables the head, and
        /// on subset 1 enables it: double-clicking head 2's red bar gives SubsetIndex 1, nstate
        /// false, and EnabByUser true.
        /// </summary>
        private void grfdata_PeDataHotSpot(object sender, Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs e)
        {
            short HD = 0;
            var nstate = false;
            try
            {
                if (e.PointIndex >= OwnerTest.HeadEnableArray.Count) return;
                HD = Convert.ToInt16(e.PointIndex);

                if (e.DoubleClick)
                {
                    nstate = e.SubsetIndex == 0;
                    OwnerTest.HeadEnableArray[HD].EnabByUser = !nstate;
                    HeadEnabBindingSource.ResetBindings(false);
                    grdBar.CurrentCell = grdBar.Rows[HD].Cells[1];
                    {
                        short headNum = Convert.ToInt16(e.PointIndex);
                        PlotHeadState(ref headNum, !nstate);
                    }
                }
                else
                {
                    grdBar.CurrentCell = grdBar.Rows[HD].Cells[1];
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("DataHotSpot", ex, ErrModID);
            }
        }

        /// <summary>
        /// Shared by all three editable grids; it cancels the grid's default data-error handling.
        /// </summary>
        private void grdBar_DataError(object sender, System.Windows.Forms.DataGridViewDataErrorEventArgs e)
        {
            e.Cancel = true;
        }

        private void btnReset_Click(object sender, System.EventArgs e)
        {
            grfdata.PeFunction.UndoZoom();
        }

        private void btnClearResults_Click(object sender, System.EventArgs e)
        {
            OwnerTest.ClearResults(true);
        }

        /// <summary>
        /// Commits a check-box edit as soon as it is clicked, so CellValueChanged fires immediately
        /// rather than when the cell loses focus.
        /// </summary>
        public void grdBar_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            if (grdBar.CurrentCell == null) return;

            if (grdBar.CurrentCell.ColumnIndex != 1) return;

            //Commit the value immediately.
            if (grdBar.IsCurrentCellDirty) 
            {
                grdBar.CommitEdit(
                    DataGridViewDataErrorContexts.Commit);
            }
        }

        /// <summary>
        /// Unbinds both result grids so they show no rows.
        /// </summary>
        protected void onResultsCleared()
        {
            grdStats.DataSource = null;
            TestGradeTypeBindingSource.DataSource = null;

        }

        /// <summary>
        /// Creates and lays out the controls and wires their handlers. The binding sources start
        /// with a type as DataSource, which gives the grids their columns until Load assigns the
        /// real lists. grdBar's columns are HeadName, EnabByUser and TestOutcome in that order, and
        /// the handlers depend on index 1 being EnabByUser.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            DataGridViewCellStyle statsHeaderStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle statsRowHeaderStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle gradesHeaderStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle gradesRowHeaderStyle = new DataGridViewCellStyle();
            this.ColAvg = new DataGridViewTextBoxColumn();
            this.ToolTip1 = new ToolTip(this.components);
            this.colMax = new DataGridViewTextBoxColumn();
            this.ColResultName = new DataGridViewTextBoxColumn();
            this.colMin = new DataGridViewTextBoxColumn();
            this.btnReset = new Button();
            this.grdStats = new DataGridView();
            this.colRange = new DataGridViewTextBoxColumn();
            this.colSTD = new DataGridViewTextBoxColumn();
            this.colCOD = new DataGridViewTextBoxColumn();
            this.colCOV = new DataGridViewTextBoxColumn();
            this.tbResults = new TabControl();
            this.tbResStats = new TabPage();
            this.tbResGrades = new TabPage();
            this.grdGrades = new DataGridView();
            this.colGradingResName = new DataGridViewTextBoxColumn();
            this.ColGradingStat = new DataGridViewTextBoxColumn();
            this.colGradingResValue = new DataGridViewTextBoxColumn();
            this.colGradingOperator = new DataGridViewTextBoxColumn();
            this.colGradingSpec = new DataGridViewTextBoxColumn();
            this.TestGradeTypeBindingSource = new BindingSource(this.components);
            this.splParamResult = new SplitContainer();
            this.tabCTRLTestParams = new TabControl();
            this.TabPage1 = new TabPage();
            this.SplitContainer1 = new SplitContainer();
            this.chkPause = new CheckBox();
            this.grdPreStressTests = new DataGridView();
            this.grdPreStressFailOns = new DataGridView();
            this.TabPage2 = new TabPage();
            this.grdBar = new DataGridView();
            this.HeadEnabBindingSource = new BindingSource(this.components);
            this.lblHDResults = new Label();
            this.cmdApplyFailOn = new Button();
            this.cmdContinue = new Button();
            this.cmdEnableAll = new Button();
            this.cmdRefresh = new Button();
            this.grfdata = new Pesgo();
            this.splMain = new SplitContainer();
            this.TableLayoutPanel1 = new TableLayoutPanel();
            this.btnClearResults = new Button();
            this.preTestTeBindingSource = new BindingSource(this.components);
            this.colTETest = new DataGridViewComboBoxColumn();
            this.colTEEnab = new DataGridViewCheckBoxColumn();
            this.preTestFEBindingSource = new BindingSource(this.components);
            this.HeadNameDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.EnabByUserDataGridViewCheckBoxColumn = new DataGridViewCheckBoxColumn();
            this.TestOutcomeDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.colTestFailOn = new DataGridViewComboBoxColumn();
            this.colResult = new clsDGVSuggestColumn();
            this.colStat = new DataGridViewComboBoxColumn();
            this.pEnableDataGridViewCheckBoxColumn = new DataGridViewCheckBoxColumn();
            this.pMinDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            this.pmaxDataGridViewTextBoxColumn = new DataGridViewTextBoxColumn();
            ((ISupportInitialize)this.grdStats).BeginInit();
            this.tbResults.SuspendLayout();
            this.tbResStats.SuspendLayout();
            this.tbResGrades.SuspendLayout();
            ((ISupportInitialize)this.grdGrades).BeginInit();
            ((ISupportInitialize)this.TestGradeTypeBindingSource).BeginInit();
            ((ISupportInitialize)this.splParamResult).BeginInit();
            this.splParamResult.Panel1.SuspendLayout();
            this.splParamResult.Panel2.SuspendLayout();
            this.splParamResult.SuspendLayout();
            this.tabCTRLTestParams.SuspendLayout();
            this.TabPage1.SuspendLayout();
            ((ISupportInitialize)this.SplitContainer1).BeginInit();
            this.SplitContainer1.Panel1.SuspendLayout();
            this.SplitContainer1.Panel2.SuspendLayout();
            this.SplitContainer1.SuspendLayout();
            ((ISupportInitialize)this.grdPreStressTests).BeginInit();
            ((ISupportInitialize)this.grdPreStressFailOns).BeginInit();
            this.TabPage2.SuspendLayout();
            ((ISupportInitialize)this.grdBar).BeginInit();
            ((ISupportInitialize)this.HeadEnabBindingSource).BeginInit();
            ((ISupportInitialize)this.splMain).BeginInit();
            this.splMain.Panel1.SuspendLayout();
            this.splMain.Panel2.SuspendLayout();
            this.splMain.SuspendLayout();
            this.TableLayoutPanel1.SuspendLayout();
            ((ISupportInitialize)this.preTestTeBindingSource).BeginInit();
            ((ISupportInitialize)this.preTestFEBindingSource).BeginInit();
            this.SuspendLayout();
            // 
            // ColAvg
            // 
            this.ColAvg.DataPropertyName = "AVG";
            this.ColAvg.HeaderText = "Avg";
            this.ColAvg.Name = "ColAvg";
            this.ColAvg.ReadOnly = true;
            this.ColAvg.Width = 50;
            // 
            // colMax
            // 
            this.colMax.DataPropertyName = "MAX";
            this.colMax.HeaderText = "Max";
            this.colMax.Name = "colMax";
            this.colMax.ReadOnly = true;
            this.colMax.Width = 50;
            // 
            // ColResultName
            // 
            this.ColResultName.DataPropertyName = "Name";
            this.ColResultName.Frozen = true;
            this.ColResultName.HeaderText = "Result";
            this.ColResultName.Name = "ColResultName";
            this.ColResultName.ReadOnly = true;
            this.ColResultName.Width = 150;
            // 
            // colMin
            // 
            this.colMin.DataPropertyName = "MIN";
            this.colMin.HeaderText = "Min";
            this.colMin.Name = "colMin";
            this.colMin.ReadOnly = true;
            this.colMin.Width = 50;
            // 
            // btnReset
            // 
            this.btnReset.Dock = DockStyle.Fill;
            this.btnReset.Location = new Point(252, 688);
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new Size(243, 24);
            this.btnReset.TabIndex = 13;
            this.btnReset.Text = "Reset Plot";
            this.btnReset.UseVisualStyleBackColor = true;
            this.btnReset.Click += new EventHandler(this.btnReset_Click);
            // 
            // grdStats
            // 
            this.grdStats.AllowUserToAddRows = false;
            this.grdStats.AllowUserToDeleteRows = false;
            this.grdStats.AllowUserToResizeRows = false;
            statsHeaderStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            statsHeaderStyle.BackColor = SystemColors.Control;
            statsHeaderStyle.ForeColor = SystemColors.WindowText;
            statsHeaderStyle.SelectionBackColor = SystemColors.Highlight;
            statsHeaderStyle.SelectionForeColor = SystemColors.HighlightText;
            statsHeaderStyle.WrapMode = DataGridViewTriState.True;
            this.grdStats.ColumnHeadersDefaultCellStyle = statsHeaderStyle;
            this.grdStats.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdStats.Columns.AddRange(new DataGridViewColumn[] {
                this.ColResultName,
                this.ColAvg,
                this.colMax,
                this.colMin,
                this.colRange,
                this.colSTD,
                this.colCOD,
                this.colCOV});
            this.grdStats.Dock = DockStyle.Fill;
            this.grdStats.Location = new Point(0, 0);
            this.grdStats.Margin = new Padding(0);
            this.grdStats.Name = "grdStats";
            this.grdStats.ReadOnly = true;
            statsRowHeaderStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            statsRowHeaderStyle.BackColor = SystemColors.Control;
            statsRowHeaderStyle.ForeColor = SystemColors.WindowText;
            statsRowHeaderStyle.SelectionBackColor = SystemColors.Highlight;
            statsRowHeaderStyle.SelectionForeColor = SystemColors.HighlightText;
            statsRowHeaderStyle.WrapMode = DataGridViewTriState.True;
            this.grdStats.RowHeadersDefaultCellStyle = statsRowHeaderStyle;
            this.grdStats.RowHeadersVisible = false;
            this.grdStats.RowHeadersWidth = 22;
            this.grdStats.RowTemplate.Height = 18;
            this.grdStats.Size = new Size(354, 317);
            this.grdStats.TabIndex = 0;
            // 
            // colRange
            // 
            this.colRange.DataPropertyName = "RNG";
            this.colRange.HeaderText = "Range";
            this.colRange.Name = "colRange";
            this.colRange.ReadOnly = true;
            this.colRange.Width = 50;
            // 
            // colSTD
            // 
            this.colSTD.DataPropertyName = "STD";
            this.colSTD.HeaderText = "STD";
            this.colSTD.Name = "colSTD";
            this.colSTD.ReadOnly = true;
            this.colSTD.Width = 50;
            // 
            // colCOD
            // 
            this.colCOD.DataPropertyName = "COD";
            this.colCOD.HeaderText = "COD";
            this.colCOD.Name = "colCOD";
            this.colCOD.ReadOnly = true;
            this.colCOD.Width = 50;
            // 
            // colCOV
            // 
            this.colCOV.DataPropertyName = "COV";
            this.colCOV.HeaderText = "COV";
            this.colCOV.Name = "colCOV";
            this.colCOV.ReadOnly = true;
            this.colCOV.Width = 50;
            // 
            // tbResults
            // 
            this.tbResults.Controls.Add(this.tbResStats);
            this.tbResults.Controls.Add(this.tbResGrades);
            this.tbResults.Dock = DockStyle.Fill;
            this.tbResults.Location = new Point(0, 0);
            this.tbResults.Name = "tbResults";
            this.tbResults.Padding = new Point(0, 0);
            this.tbResults.SelectedIndex = 0;
            this.tbResults.Size = new Size(362, 343);
            this.tbResults.TabIndex = 1;
            // 
            // tbResStats
            // 
            this.tbResStats.Controls.Add(this.grdStats);
            this.tbResStats.Location = new Point(4, 22);
            this.tbResStats.Name = "tbResStats";
            this.tbResStats.Size = new Size(354, 317);
            this.tbResStats.TabIndex = 0;
            this.tbResStats.Text = "Results";
            this.tbResStats.UseVisualStyleBackColor = true;
            // 
            // tbResGrades
            // 
            this.tbResGrades.Controls.Add(this.grdGrades);
            this.tbResGrades.Location = new Point(4, 22);
            this.tbResGrades.Name = "tbResGrades";
            this.tbResGrades.Size = new Size(354, 317);
            this.tbResGrades.TabIndex = 3;
            this.tbResGrades.Text = "Grades";
            this.tbResGrades.UseVisualStyleBackColor = true;
            // 
            // grdGrades
            // 
            this.grdGrades.AllowUserToAddRows = false;
            this.grdGrades.AllowUserToDeleteRows = false;
            this.grdGrades.AllowUserToResizeRows = false;
            this.grdGrades.AutoGenerateColumns = false;
            gradesHeaderStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            gradesHeaderStyle.BackColor = SystemColors.Control;
            gradesHeaderStyle.ForeColor = SystemColors.WindowText;
            gradesHeaderStyle.SelectionBackColor = SystemColors.Highlight;
            gradesHeaderStyle.SelectionForeColor = SystemColors.HighlightText;
            gradesHeaderStyle.WrapMode = DataGridViewTriState.True;
            this.grdGrades.ColumnHeadersDefaultCellStyle = gradesHeaderStyle;
            this.grdGrades.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdGrades.Columns.AddRange(new DataGridViewColumn[] {
                this.colGradingResName,
                this.ColGradingStat,
                this.colGradingResValue,
                this.colGradingOperator,
                this.colGradingSpec});
            this.grdGrades.DataSource = this.TestGradeTypeBindingSource;
            this.grdGrades.Dock = DockStyle.Fill;
            this.grdGrades.Location = new Point(0, 0);
            this.grdGrades.Name = "grdGrades";
            this.grdGrades.ReadOnly = true;
            gradesRowHeaderStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            gradesRowHeaderStyle.BackColor = SystemColors.Control;
            gradesRowHeaderStyle.ForeColor = SystemColors.WindowText;
            gradesRowHeaderStyle.SelectionBackColor = SystemColors.Highlight;
            gradesRowHeaderStyle.SelectionForeColor = SystemColors.HighlightText;
            gradesRowHeaderStyle.WrapMode = DataGridViewTriState.True;
            this.grdGrades.RowHeadersDefaultCellStyle = gradesRowHeaderStyle;
            this.grdGrades.RowHeadersVisible = false;
            this.grdGrades.RowHeadersWidth = 20;
            this.grdGrades.RowTemplate.Height = 18;
            this.grdGrades.Size = new Size(354, 317);
            this.grdGrades.TabIndex = 1;
            // 
            // colGradingResName
            // 
            this.colGradingResName.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.colGradingResName.DataPropertyName = "ResName";
            this.colGradingResName.HeaderText = "Result";
            this.colGradingResName.Name = "colGradingResName";
            this.colGradingResName.ReadOnly = true;
            // 
            // ColGradingStat
            // 
            this.ColGradingStat.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.ColGradingStat.DataPropertyName = "Stat";
            this.ColGradingStat.HeaderText = "Stat";
            this.ColGradingStat.Name = "ColGradingStat";
            this.ColGradingStat.ReadOnly = true;
            this.ColGradingStat.Width = 51;
            // 
            // colGradingResValue
            // 
            this.colGradingResValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.colGradingResValue.DataPropertyName = "ResValue";
            this.colGradingResValue.FillWeight = 25f;
            this.colGradingResValue.HeaderText = "Value";
            this.colGradingResValue.MinimumWidth = 25;
            this.colGradingResValue.Name = "colGradingResValue";
            this.colGradingResValue.ReadOnly = true;
            // 
            // colGradingOperator
            // 
            this.colGradingOperator.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.colGradingOperator.DataPropertyName = "Oper";
            this.colGradingOperator.FillWeight = 50f;
            this.colGradingOperator.HeaderText = "Oper";
            this.colGradingOperator.Name = "colGradingOperator";
            this.colGradingOperator.ReadOnly = true;
            this.colGradingOperator.Width = 55;
            // 
            // colGradingSpec
            // 
            this.colGradingSpec.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.colGradingSpec.DataPropertyName = "Value";
            this.colGradingSpec.FillWeight = 25f;
            this.colGradingSpec.HeaderText = "Spec";
            this.colGradingSpec.MinimumWidth = 25;
            this.colGradingSpec.Name = "colGradingSpec";
            this.colGradingSpec.ReadOnly = true;
            // 
            // TestGradeTypeBindingSource
            // 
            this.TestGradeTypeBindingSource.DataSource = typeof(TestGradeType);
            // 
            // splParamResult
            // 
            this.splParamResult.BorderStyle = BorderStyle.FixedSingle;
            this.splParamResult.Dock = DockStyle.Fill;
            this.splParamResult.Location = new Point(0, 0);
            this.splParamResult.Name = "splParamResult";
            this.splParamResult.Orientation = Orientation.Horizontal;
            this.splParamResult.Panel1.BackColor = SystemColors.Control;
            this.splParamResult.Panel1.Controls.Add(this.tabCTRLTestParams);
            this.splParamResult.Panel2.BackColor = SystemColors.Control;
            this.splParamResult.Panel2.Controls.Add(this.tbResults);
            this.splParamResult.Size = new Size(364, 717);
            this.splParamResult.SplitterDistance = 368;
            this.splParamResult.TabIndex = 0;
            // 
            // tabCTRLTestParams
            // 
            this.tabCTRLTestParams.Controls.Add(this.TabPage1);
            this.tabCTRLTestParams.Controls.Add(this.TabPage2);
            this.tabCTRLTestParams.Dock = DockStyle.Fill;
            this.tabCTRLTestParams.Location = new Point(0, 0);
            this.tabCTRLTestParams.Name = "tabCTRLTestParams";
            this.tabCTRLTestParams.SelectedIndex = 0;
            this.tabCTRLTestParams.Size = new Size(362, 366);
            this.tabCTRLTestParams.TabIndex = 27;
            this.tabCTRLTestParams.GotFocus += new EventHandler(this.tabCTRLTestParams_GotFocus);
            // 
            // TabPage1
            // 
            this.TabPage1.Controls.Add(this.SplitContainer1);
            this.TabPage1.Location = new Point(4, 22);
            this.TabPage1.Name = "TabPage1";
            this.TabPage1.Padding = new Padding(3);
            this.TabPage1.Size = new Size(354, 340);
            this.TabPage1.TabIndex = 0;
            this.TabPage1.Text = "Setup";
            this.TabPage1.UseVisualStyleBackColor = true;
            // 
            // SplitContainer1
            // 
            this.SplitContainer1.Dock = DockStyle.Fill;
            this.SplitContainer1.Location = new Point(3, 3);
            this.SplitContainer1.Name = "SplitContainer1";
            this.SplitContainer1.Orientation = Orientation.Horizontal;
            this.SplitContainer1.Panel1.Controls.Add(this.chkPause);
            this.SplitContainer1.Panel1.Controls.Add(this.grdPreStressTests);
            this.SplitContainer1.Panel2.Controls.Add(this.grdPreStressFailOns);
            this.SplitContainer1.Size = new Size(348, 334);
            this.SplitContainer1.SplitterDistance = 186;
            this.SplitContainer1.TabIndex = 28;
            // 
            // chkPause
            // 
            this.chkPause.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.chkPause.CheckAlign = ContentAlignment.MiddleRight;
            this.chkPause.ForeColor = SystemColors.ControlText;
            this.chkPause.Location = new Point(220, 3);
            this.chkPause.Name = "chkPause";
            this.chkPause.Size = new Size(125, 17);
            this.chkPause.TabIndex = 24;
            this.chkPause.Text = "Pause In Lifecycle";
            this.chkPause.CheckedChanged += new EventHandler(this.chkPause_checkedchanged);
            // 
            // grdPreStressTests
            // 
            this.grdPreStressTests.AllowUserToResizeRows = false;
            this.grdPreStressTests.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.grdPreStressTests.AutoGenerateColumns = false;
            this.grdPreStressTests.Columns.AddRange(new DataGridViewColumn[] {
                this.colTETest,
                this.colTEEnab});
            this.grdPreStressTests.DataSource = this.preTestTeBindingSource;
            this.grdPreStressTests.Location = new Point(3, 3);
            this.grdPreStressTests.Name = "grdPreStressTests";
            this.grdPreStressTests.RowHeadersWidth = 25;
            this.grdPreStressTests.Size = new Size(211, 180);
            this.grdPreStressTests.TabIndex = 17;
            this.grdPreStressTests.DataError += new DataGridViewDataErrorEventHandler(this.grdBar_DataError);
            // 
            // grdPreStressFailOns
            // 
            this.grdPreStressFailOns.AllowUserToResizeRows = false;
            this.grdPreStressFailOns.AutoGenerateColumns = false;
            this.grdPreStressFailOns.Columns.AddRange(new DataGridViewColumn[] {
                this.colTestFailOn,
                this.colResult,
                this.colStat,
                this.pEnableDataGridViewCheckBoxColumn,
                this.pMinDataGridViewTextBoxColumn,
                this.pmaxDataGridViewTextBoxColumn});
            this.grdPreStressFailOns.DataSource = this.preTestFEBindingSource;
            this.grdPreStressFailOns.Dock = DockStyle.Fill;
            this.grdPreStressFailOns.Location = new Point(0, 0);
            this.grdPreStressFailOns.Name = "grdPreStressFailOns";
            this.grdPreStressFailOns.RowHeadersWidth = 25;
            this.grdPreStressFailOns.Size = new Size(348, 144);
            this.grdPreStressFailOns.TabIndex = 18;
            this.grdPreStressFailOns.DataError += new DataGridViewDataErrorEventHandler(this.grdBar_DataError);
            this.grdPreStressFailOns.EditingControlShowing += new DataGridViewEditingControlShowingEventHandler(this.grdPreStressFailOns_EditingControlShowing);
            // 
            // TabPage2
            // 
            this.TabPage2.Controls.Add(this.grdBar);
            this.TabPage2.Controls.Add(this.lblHDResults);
            this.TabPage2.Controls.Add(this.cmdApplyFailOn);
            this.TabPage2.Controls.Add(this.cmdContinue);
            this.TabPage2.Controls.Add(this.cmdEnableAll);
            this.TabPage2.Controls.Add(this.cmdRefresh);
            this.TabPage2.Location = new Point(4, 22);
            this.TabPage2.Name = "TabPage2";
            this.TabPage2.Padding = new Padding(3);
            this.TabPage2.Size = new Size(354, 340);
            this.TabPage2.TabIndex = 1;
            this.TabPage2.Text = "Run-Time";
            this.TabPage2.UseVisualStyleBackColor = true;
            // 
            // grdBar
            // 
            this.grdBar.AllowUserToAddRows = false;
            this.grdBar.AllowUserToDeleteRows = false;
            this.grdBar.AllowUserToResizeRows = false;
            this.grdBar.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.grdBar.AutoGenerateColumns = false;
            this.grdBar.Columns.AddRange(new DataGridViewColumn[] {
                this.HeadNameDataGridViewTextBoxColumn,
                this.EnabByUserDataGridViewCheckBoxColumn,
                this.TestOutcomeDataGridViewTextBoxColumn});
            this.grdBar.DataSource = this.HeadEnabBindingSource;
            this.grdBar.Location = new Point(145, 2);
            this.grdBar.Name = "grdBar";
            this.grdBar.RowHeadersVisible = false;
            this.grdBar.RowHeadersWidth = 25;
            this.grdBar.Size = new Size(203, 335);
            this.grdBar.TabIndex = 14;
            this.grdBar.CellValueChanged += new DataGridViewCellEventHandler(this.grdBar_CellValueChanged);
            this.grdBar.CurrentCellDirtyStateChanged += new EventHandler(this.grdBar_CurrentCellDirtyStateChanged);
            this.grdBar.DataError += new DataGridViewDataErrorEventHandler(this.grdBar_DataError);
            // 
            // HeadEnabBindingSource
            // 
            this.HeadEnabBindingSource.DataSource = typeof(clsPreTest.HeadEnab);
            // 
            // lblHDResults
            // 
            this.lblHDResults.BackColor = SystemColors.Window;
            this.lblHDResults.BorderStyle = BorderStyle.FixedSingle;
            this.lblHDResults.ForeColor = SystemColors.WindowText;
            this.lblHDResults.Location = new Point(17, 23);
            this.lblHDResults.Name = "lblHDResults";
            this.lblHDResults.Size = new Size(108, 19);
            this.lblHDResults.TabIndex = 23;
            // 
            // cmdApplyFailOn
            // 
            this.cmdApplyFailOn.ForeColor = SystemColors.ControlText;
            this.cmdApplyFailOn.Location = new Point(17, 75);
            this.cmdApplyFailOn.Name = "cmdApplyFailOn";
            this.cmdApplyFailOn.Size = new Size(108, 31);
            this.cmdApplyFailOn.TabIndex = 22;
            this.cmdApplyFailOn.Text = "Apply Fail-On";
            this.cmdApplyFailOn.Click += new EventHandler(this.cmdApplyFailOn_Click);
            // 
            // cmdContinue
            // 
            this.cmdContinue.ForeColor = SystemColors.ControlText;
            this.cmdContinue.Location = new Point(11, 165);
            this.cmdContinue.Name = "cmdContinue";
            this.cmdContinue.Size = new Size(120, 43);
            this.cmdContinue.TabIndex = 19;
            this.cmdContinue.Text = "Submit && Continue";
            this.cmdContinue.Click += new EventHandler(this.cmdContinue_Click);
            // 
            // cmdEnableAll
            // 
            this.cmdEnableAll.ForeColor = SystemColors.ControlText;
            this.cmdEnableAll.Location = new Point(17, 107);
            this.cmdEnableAll.Name = "cmdEnableAll";
            this.cmdEnableAll.Size = new Size(108, 31);
            this.cmdEnableAll.TabIndex = 21;
            this.cmdEnableAll.Text = "Enable All";
            this.cmdEnableAll.Click += new EventHandler(this.cmdEnableAll_Click);
            // 
            // cmdRefresh
            // 
            this.cmdRefresh.ForeColor = SystemColors.ControlText;
            this.cmdRefresh.Location = new Point(17, 45);
            this.cmdRefresh.Name = "cmdRefresh";
            this.cmdRefresh.Size = new Size(108, 23);
            this.cmdRefresh.TabIndex = 20;
            this.cmdRefresh.Text = "Refresh";
            this.cmdRefresh.Click += new EventHandler(this.cmdRefresh_Click);
            // 
            // grfdata
            // 
            this.TableLayoutPanel1.SetColumnSpan(this.grfdata, 3);
            this.grfdata.Dock = DockStyle.Fill;
            this.grfdata.Location = new Point(3, 3);
            this.grfdata.Name = "grfdata";
            this.grfdata.Size = new Size(743, 679);
            this.grfdata.TabIndex = 3;
            this.grfdata.Text = "Pesgo1";
            this.grfdata.PeDataHotSpot += new Pesgo.DataHotSpotEventHandler(this.grfdata_PeDataHotSpot);
            // 
            // splMain
            // 
            this.splMain.BackColor = SystemColors.ControlLightLight;
            this.splMain.BorderStyle = BorderStyle.FixedSingle;
            this.splMain.Dock = DockStyle.Fill;
            this.splMain.FixedPanel = FixedPanel.Panel2;
            this.splMain.Location = new Point(0, 0);
            this.splMain.Name = "splMain";
            this.splMain.Panel1.BackColor = SystemColors.Control;
            this.splMain.Panel1.Controls.Add(this.TableLayoutPanel1);
            this.splMain.Panel2.Controls.Add(this.splParamResult);
            this.splMain.Size = new Size(1119, 717);
            this.splMain.SplitterDistance = 751;
            this.splMain.TabIndex = 29;
            // 
            // TableLayoutPanel1
            // 
            this.TableLayoutPanel1.ColumnCount = 3;
            this.TableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 33.33333f));
            this.TableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 33.33334f));
            this.TableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 33.33334f));
            this.TableLayoutPanel1.Controls.Add(this.btnReset, 1, 1);
            this.TableLayoutPanel1.Controls.Add(this.btnClearResults, 0, 1);
            this.TableLayoutPanel1.Controls.Add(this.grfdata, 0, 0);
            this.TableLayoutPanel1.Dock = DockStyle.Fill;
            this.TableLayoutPanel1.Location = new Point(0, 0);
            this.TableLayoutPanel1.Name = "TableLayoutPanel1";
            this.TableLayoutPanel1.RowCount = 2;
            this.TableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 100f));
            this.TableLayoutPanel1.RowStyles.Add(new RowStyle());
            this.TableLayoutPanel1.Size = new Size(749, 715);
            this.TableLayoutPanel1.TabIndex = 0;
            // 
            // btnClearResults
            // 
            this.btnClearResults.Dock = DockStyle.Fill;
            this.btnClearResults.Location = new Point(3, 688);
            this.btnClearResults.Name = "btnClearResults";
            this.btnClearResults.Size = new Size(243, 24);
            this.btnClearResults.TabIndex = 11;
            this.btnClearResults.Text = "Clear Results";
            this.btnClearResults.UseVisualStyleBackColor = true;
            this.btnClearResults.Click += new EventHandler(this.btnClearResults_Click);
            // 
            // preTestTeBindingSource
            // 
            this.preTestTeBindingSource.DataSource = typeof(clsPreTest.PreTestTe);
            // 
            // colTETest
            // 
            this.colTETest.DataPropertyName = "pTestkey";
            this.colTETest.HeaderText = "Test";
            this.colTETest.Name = "colTETest";
            this.colTETest.Resizable = DataGridViewTriState.True;
            this.colTETest.SortMode = DataGridViewColumnSortMode.Automatic;
            // 
            // colTEEnab
            // 
            this.colTEEnab.DataPropertyName = "pEnable";
            this.colTEEnab.HeaderText = "Enable";
            this.colTEEnab.Name = "colTEEnab";
            // 
            // preTestFEBindingSource
            // 
            this.preTestFEBindingSource.DataSource = typeof(clsPreTest.PreTestFE);
            // 
            // HeadNameDataGridViewTextBoxColumn
            // 
            this.HeadNameDataGridViewTextBoxColumn.DataPropertyName = "HeadName";
            this.HeadNameDataGridViewTextBoxColumn.HeaderText = "Head ID";
            this.HeadNameDataGridViewTextBoxColumn.Name = "HeadNameDataGridViewTextBoxColumn";
            this.HeadNameDataGridViewTextBoxColumn.ReadOnly = true;
            this.HeadNameDataGridViewTextBoxColumn.Width = 55;
            // 
            // EnabByUserDataGridViewCheckBoxColumn
            // 
            this.EnabByUserDataGridViewCheckBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.EnabByUserDataGridViewCheckBoxColumn.DataPropertyName = "EnabByUser";
            this.EnabByUserDataGridViewCheckBoxColumn.HeaderText = "ON";
            this.EnabByUserDataGridViewCheckBoxColumn.Name = "EnabByUserDataGridViewCheckBoxColumn";
            this.EnabByUserDataGridViewCheckBoxColumn.Resizable = DataGridViewTriState.True;
            this.EnabByUserDataGridViewCheckBoxColumn.Width = 29;
            // 
            // TestOutcomeDataGridViewTextBoxColumn
            // 
            this.TestOutcomeDataGridViewTextBoxColumn.DataPropertyName = "TestOutcome";
            this.TestOutcomeDataGridViewTextBoxColumn.HeaderText = "Grade";
            this.TestOutcomeDataGridViewTextBoxColumn.Name = "TestOutcomeDataGridViewTextBoxColumn";
            this.TestOutcomeDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // colTestFailOn
            // 
            this.colTestFailOn.DataPropertyName = "pTestkey";
            this.colTestFailOn.HeaderText = "Test";
            this.colTestFailOn.Name = "colTestFailOn";
            // 
            // colResult
            // 
            this.colResult.DataPropertyName = "pResult";
            this.colResult.HeaderText = "Result";
            this.colResult.Name = "colResult";
            // 
            // colStat
            // 
            this.colStat.DataPropertyName = "pStat";
            this.colStat.HeaderText = "Stat";
            this.colStat.Name = "colStat";
            this.colStat.Width = 55;
            // 
            // pEnableDataGridViewCheckBoxColumn
            // 
            this.pEnableDataGridViewCheckBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.pEnableDataGridViewCheckBoxColumn.DataPropertyName = "pEnable";
            this.pEnableDataGridViewCheckBoxColumn.HeaderText = "Grade";
            this.pEnableDataGridViewCheckBoxColumn.Name = "pEnableDataGridViewCheckBoxColumn";
            this.pEnableDataGridViewCheckBoxColumn.Width = 42;
            // 
            // pMinDataGridViewTextBoxColumn
            // 
            this.pMinDataGridViewTextBoxColumn.DataPropertyName = "pMin";
            this.pMinDataGridViewTextBoxColumn.HeaderText = "Min";
            this.pMinDataGridViewTextBoxColumn.Name = "pMinDataGridViewTextBoxColumn";
            this.pMinDataGridViewTextBoxColumn.Width = 55;
            // 
            // pmaxDataGridViewTextBoxColumn
            // 
            this.pmaxDataGridViewTextBoxColumn.DataPropertyName = "pmax";
            this.pmaxDataGridViewTextBoxColumn.HeaderText = "Max";
            this.pmaxDataGridViewTextBoxColumn.Name = "pmaxDataGridViewTextBoxColumn";
            this.pmaxDataGridViewTextBoxColumn.Width = 55;
            // 
            // ucPreTest
            // 
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.splMain);
            this.Name = "ucPreTest";
            this.Size = new Size(1119, 717);
            this.Load += new EventHandler(this.frmPreLifeStress_Load);
            this.Disposed += new EventHandler(this.frmPreLifeStress_Disposed);
            ((ISupportInitialize)this.grdStats).EndInit();
            this.tbResults.ResumeLayout(false);
            this.tbResStats.ResumeLayout(false);
            this.tbResGrades.ResumeLayout(false);
            ((ISupportInitialize)this.grdGrades).EndInit();
            ((ISupportInitialize)this.TestGradeTypeBindingSource).EndInit();
            this.splParamResult.Panel1.ResumeLayout(false);
            this.splParamResult.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.splParamResult).EndInit();
            this.splParamResult.ResumeLayout(false);
            this.tabCTRLTestParams.ResumeLayout(false);
            this.TabPage1.ResumeLayout(false);
            this.SplitContainer1.Panel1.ResumeLayout(false);
            this.SplitContainer1.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.SplitContainer1).EndInit();
            this.SplitContainer1.ResumeLayout(false);
            ((ISupportInitialize)this.grdPreStressTests).EndInit();
            ((ISupportInitialize)this.grdPreStressFailOns).EndInit();
            this.TabPage2.ResumeLayout(false);
            ((ISupportInitialize)this.grdBar).EndInit();
            ((ISupportInitialize)this.HeadEnabBindingSource).EndInit();
            this.splMain.Panel1.ResumeLayout(false);
            this.splMain.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.splMain).EndInit();
            this.splMain.ResumeLayout(false);
            this.TableLayoutPanel1.ResumeLayout(false);
            ((ISupportInitialize)this.preTestTeBindingSource).EndInit();
            ((ISupportInitialize)this.preTestFEBindingSource).EndInit();
            this.ResumeLayout(false);
        }

    }
}
