/*
 * Shows an isolation test's results and its editable table of source/ground pairs, and plots one
 * conductance curve per result data column. RunTimeInit must run first: it attaches the owner
 * test, whose events are then routed through the lOwnerTest setter. It also creates the delegates
 * that those event handlers queue with BeginInvoke, then sets up the statistics menu and the chart
 * and plots any results already present. AddSubset, ShowSubsets and ClearResults share the chart
 * state and SubsetRsltCrossRef. DisplayInfo and DisplayResults rebind the grids to the owner's
 * colResults. On dispose the test's parameters are stored and its events detached.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Quasi97;
using Gigasoft.ProEssentials.Enums;

namespace x12TestsApp
{
    public partial class ucIsolation : UserControl, iQSTUserControl
    {
        /// <summary>
        /// Set by AddSubset when the chart's point count has to grow while more than one result
        /// exists. ShowSubsets then rebuilds every subset and clears the flag, and ClearResults
        /// also clears it.
        /// </summary>
        protected bool NumberOfPointsChanged = false;
        public ucIsolation()
        {
            InitializeComponent();
            // With auto generation off, these grids show only their designer columns, plus any
            // columns DisplayResults adds to grdStats, rather than one column per bound property.
            grdStats.AutoGenerateColumns = false;
            grdResultParams.AutoGenerateColumns = false;
            grdGrades.AutoGenerateColumns = false;
        }
        public clsIsolation OwnerTest;
        private clsQSTTestNET _lOwnerTest;
        public clsQSTTestNET lOwnerTest
        {
            get
            {
                return _lOwnerTest;
            }
            // The old test's handlers are removed before the new one is stored, so the control
            // never listens to two tests or subscribes twice. Assigning null, as the Disposed
            // handler does, only detaches.
            set
            {
                if (_lOwnerTest is not null)
                {
                    _lOwnerTest.ResultsCleared -= OnResultsCleared;
                    _lOwnerTest.NewDataAvailable -= onNewDataAvailable;
                    _lOwnerTest.NewInfoAvailable -= onNewInfoAvailable;
                    _lOwnerTest.NewResultsAvailable -= onNewResultsAvailable;
                    _lOwnerTest.RestoreParams -= onRestoreParams;
                }
                _lOwnerTest = value;
                if (_lOwnerTest != null)
                {
                    _lOwnerTest.ResultsCleared += OnResultsCleared;
                    _lOwnerTest.NewDataAvailable += onNewDataAvailable;
                    _lOwnerTest.NewInfoAvailable += onNewInfoAvailable;
                    _lOwnerTest.NewResultsAvailable += onNewResultsAvailable;
                    _lOwnerTest.RestoreParams += onRestoreParams;
                }
            }
        }


        protected virtual void OnResultsCleared(bool doRefreshMenu)
        {
            // Each handler only queues its delegate with BeginInvoke, so the test may raise events
            // from any thread and the work runs later on the UI thread. The delegates are assigned
            // in RunTimeInit, and BeginInvoke needs the control's window handle to exist.
            BeginInvoke(ptrClearResults, doRefreshMenu);
        }
        protected virtual void onNewDataAvailable(int ColResultsCount, int colidx, int DataPointNum, int subsnum)
        {
            BeginInvoke(ptrNewData, ColResultsCount, colidx, DataPointNum, subsnum);
        }
        protected virtual void onNewInfoAvailable()
        {
            BeginInvoke(ptrDisplayInfo);
        }

        protected virtual void onNewResultsAvailable(int[] rsList)
        {
            BeginInvoke(ptrDisplayResult, rsList);
        }
        /// <summary>
        /// Subscribed to, but does nothing in this class; it is virtual so a derived control can
        /// react.
        /// </summary>
        protected virtual void onRestoreParams()
        {
        }

        /// <summary>
        /// Entry i names the ResultNet whose data occupies chart subset i. One result can fill
        /// several entries, one per plotted data column, and matching is by object reference.
        /// </summary>
        private List<ResultNet> SubsetRsltCrossRef = new List<ResultNet>();
        /// <summary>
        /// RunTimeInit hands this to the chart as its null-data value.
        /// </summary>
        public const double ChartNullY = 1e7d;
        private const string ErrModID = "ucIsolation: ";

        private iQSTUserControl.dGetChart ptrGetChart;
        private MethodInvoker ptrDisplayInfo;
        private clsQSTTestNET.dDisplayResult ptrDisplayResult;
        private clsQSTTestNET.dClearResults ptrClearResults;
        private clsQSTTestNET.dNewData ptrNewData;




        /// <summary>
        /// The cross-reference and the chart are cut back to one subset with one point. Only when
        /// DoRefreshMenu is true is the chart redrawn and the info and result grids reloaded, with
        /// DisplayResults falling back to the first result.
        /// </summary>
        public void ClearResults(bool DoRefreshMenu = false)
        {
            SubsetRsltCrossRef.Clear();
            grfData.PeData.Subsets = 1;
            grfData.PeData.Points = 1;
            grfData.PeData.X[0, -1] = 0.0F;
            grfData.PeData.Y[0, -1] = 0.0F;
            if (DoRefreshMenu)
            {
                grfData.PeFunction.ReinitializeResetImage();
                grfData.Invalidate();
                DisplayInfo();
                DisplayResults();
            }
            NumberOfPointsChanged = false;
        }
        public void DisplayInfo()
        {
            // Detached while the grid is rebound, so the rebinding's own current-cell changes do
            // not each trigger a DisplayResults call.
            grdInfo.CurrentCellChanged -= grdInfo_CurrentCellChanged;
            ClsTestResultBindingSource.DataSource = lOwnerTest.colResults;
            ClsTestResultBindingSource.ResetBindings(false);
            grdInfo.CurrentCellChanged += grdInfo_CurrentCellChanged;
            grfData.PeString.MainTitle = lOwnerTest.TestIDandSetup;
        }

        private void grdInfo_CurrentCellChanged(object sender, EventArgs e)
        {
            if (grdInfo.CurrentCell is null)
                return;
            // grdInfo is bound to colResults, so the current row index is also the index of the
            // result to show.
            DisplayResults(new int[] { grdInfo.CurrentCell.RowIndex });
        }
        public void DisplayResults(int[] rsList = null)
        {
            int rsidx = 0;
            ResultNet rs = null;
            // A null list becomes {0}, the first result. Only the first entry decides what the
            // grids show, while ShowSubsets receives the whole list.
            if (rsList is null)
                rsList = new int[1];
            rsidx = rsList[0];
            // An index past the end, including index 0 when colResults is empty, unbinds all
            // result grids and sets the subtitle to "-".
            if (rsidx < lOwnerTest.colResults.Count)
            {
                rs = lOwnerTest.colResults[rsidx];
                grdResults.DataSource = rs.Data.DefaultView;
                // Extra columns are cloned from the cell template of grdStats column 1. Example: 8
                // existing columns and a Results table with 10 adds columns 8 and 9, named after
                // the table's columns. Columns are never removed here.
                if (grdStats.Columns.Count < rs.Results.Columns.Count)
                {
                    for (int i = grdStats.Columns.Count, loopTo = rs.Results.Columns.Count - 1; i <= loopTo; i++)
                    {
                        var resName = rs.Results.Columns[i].ColumnName;
                        grdStats.Columns.Add(new DataGridViewColumn(grdStats.Columns[1].CellTemplate) { HeaderText = resName, DataPropertyName = resName });
                        grdStats.Columns[i].Name = resName;
                    }
                }
                grdStats.DataSource = rs.Results.DefaultView;
                // Wrapped in a BindingList so the grid's Key and Value columns can bind to the
                // pairs.
                grdResultParams.DataSource = new BindingList<KeyValuePair<string, object>>(rs.Parameters);
                TestGradeTypeBindingSource.DataSource = rs.Grades;
                TestGradeTypeBindingSource.ResetBindings(false);
                ShowSubsets(rsList);
                grfData.PeString.SubTitle = "ID=" + rs.PartID + " Hd=" + rs.Head + " DR=" + rs.DataReference;
            }
            else
            {
                grdResults.DataSource = null;
                grdStats.DataSource = null;
                grdResultParams.DataSource = null;
                TestGradeTypeBindingSource.DataSource = null;
                grfData.PeString.SubTitle = "-";
            }
        }
        protected virtual void ShowSubsets(int[] rslist)
        {
            int RSidx = 0;
            int RSSidx = 0;
            int subsetNum = 0;
            ResultNet rslt = null;
            int curPts = 0;
            try
            {
                grfData.PeData.RandomSubsetsToGraph[-1] = 0;
                // hide all existing subsets
                if (NumberOfPointsChanged & (rslist.Length > 2 || rslist[0] != 0))
                {
                    // The rebuild runs only when the flag is set and the list has more than two
                    // entries or does not start with 0; for {0} it is skipped. It keeps the point
                    // count and wipes the data, then replots data columns 1 and up of every
                    // result. The cross-reference is kept, so each result returns to its old
                    // subset index.
                    curPts = grfData.PeData.Points;
                    grfData.PeData.Subsets = 1;
                    grfData.PeData.X.Clear();
                    grfData.PeData.Y.Clear();
                    grfData.PeData.Points = curPts;
                    for (RSidx = 0; RSidx <= lOwnerTest.colResults.Count - 1; RSidx++)
                    {
                        rslt = lOwnerTest.colResults[RSidx];
                        for (RSSidx = 1; RSSidx <= rslt.Data.Columns.Count - 1; RSSidx++)
                            AddSubset(RSidx + 1, RSSidx);
                    }
                    NumberOfPointsChanged = false;
                }
                // For each selected result, every subset index mapped to that same object fills
                // the next visible slot. Example: cross-reference [A, A, B, B] with B selected
                // fills slots 0 and 1 with subsets 2 and 3.
                for (RSidx = 0; RSidx < rslist.Length; RSidx++)
                {
                    rslt = lOwnerTest.colResults[rslist[RSidx]];
                    for (RSSidx = 0; RSSidx <= SubsetRsltCrossRef.Count - 1; RSSidx++)
                    {
                        if ((object)SubsetRsltCrossRef[RSSidx] == (object)rslt)
                        {
                            grfData.PeData.RandomSubsetsToGraph[subsetNum] = RSSidx;
                            subsetNum += 1;
                        }
                    }
                }
                grfData.PeFunction.ReinitializeResetImage();
                grfData.Invalidate();
            }
            catch (Exception ex)
            {
                // Errors are reported through modMain.ExceptionHandler instead of escaping a call
                // that usually arrives through BeginInvoke.
                modMain.ExceptionHandler(ex);
            }
        }
        public void AddSubset(int ColResultsCount, int colIDX, int DataPointNum = -1, int subsnum = -1)
        {
            float[] xy = null;
            // ColResultsCount counts back from the end of colResults. With 3 results, 1 selects
            // index 2 and 3 selects index 0, which is why callers pass rsidx + 1.
            var colIdx = lOwnerTest.colResults.Count - ColResultsCount;
            var rslt = lOwnerTest.colResults[colIdx];
            int actualSubsetNum = 0;
            try
            {
                var Pe = grfData;
                float fVal2 = 0.0F;
                // Y values come from column 1 of the result's Results rows. Text that fails to
                // parse becomes 0, values below 10 plot as 0, and others as their reciprocal, so
                // 2,000,000 plots as 5e-7. colIDX affects only the label, colour and default slot.
                xy = new float[rslt.Results.Rows.Count];
                for (int i = 0; i < xy.Length; i++)
                {
                    float.TryParse(rslt.Results.Rows[i][1].ToString(), out fVal2);
                    if (fVal2 < 10.0F)
                        xy[i] = 0.0F;
                    else
                        xy[i] = 1.0F / fVal2;
                }
                // By default data column 1 maps to offset 0 within the result's block of subsets.
                if (subsnum < 0)
                    subsnum = Convert.ToInt16(colIDX - 1);
                var subsetIdx = -1;
                subsetIdx = SubsetRsltCrossRef.FindIndex(r => (object)r == (object)rslt);
                // A result not yet charted starts at subset 0 if nothing is charted, otherwise at
                // the current subset count. Example: 3 subsets gives a new result index 3.
                if (subsetIdx < 0)
                {
                    if (SubsetRsltCrossRef.Count == 0)
                        subsetIdx = 0;
                    else
                        subsetIdx = grfData.PeData.Subsets;
                    SubsetRsltCrossRef.Add(rslt);
                    Pe.PeData.RandomSubsetsToGraph[-1] = 0;
                }
                // Points grows to the longest result. Values are written at offset Points ×
                // subset, so data stored under the old count no longer lines up. The flag
                // therefore asks ShowSubsets for a rebuild whenever other results exist.
                if (grfData.PeData.Points < xy.Length)
                {
                    NumberOfPointsChanged = (lOwnerTest.colResults.Count > 1);
                    grfData.PeData.Points = xy.Length;
                }
                // Example: subsetIdx 3 and subsnum 1 give subset 4, so Subsets grows from 4 to 5,
                // and the cross-reference gains an entry if it is still shorter than that.
                actualSubsetNum = subsetIdx + subsnum;
                if (actualSubsetNum >= grfData.PeData.Subsets)
                    grfData.PeData.Subsets = actualSubsetNum + 1;
                if (actualSubsetNum >= SubsetRsltCrossRef.Count)
                    SubsetRsltCrossRef.Add(rslt);
                // Point labels come from column 0 of the Results rows and are shared by every
                // subset.
                for (var j = 0; j <= rslt.Results.Rows.Count - 1; j++)
                    Pe.PeString.PointLabels[j] = Convert.ToString(rslt.Results.Rows[j][0]);
                float v = 0.0F;
                // Writes xy.Length values from offset Points × actualSubsetNum. Example: with 6
                // points, subset 2 starts at value 12.
                Gigasoft.ProEssentials.Api.PEvsetEx(Pe.PeSpecial.HObject, 2140, Pe.PeData.Points * actualSubsetNum, xy.Length, xy, ref v);
                Pe.PeString.SubsetLabels[actualSubsetNum] = rslt.Data.Columns[colIDX].ColumnName;
                int lType = 0;
                var c = new Color();
                // The colour and line type are chosen by the owner test from the count-from-end
                // position and the data column number.
                lOwnerTest.GetSeriesColor(lOwnerTest.colResults.Count - colIdx, colIDX, ref c, ref lType);
                Pe.PePlot.SubsetLineTypes[actualSubsetNum] = (Gigasoft.ProEssentials.Enums.LineType)lType;
                Pe.PePlot.SubsetColors[actualSubsetNum] = c;
                Pe.PeData.RandomSubsetsToGraph[subsnum] = actualSubsetNum;
                Pe.PeFunction.ReinitializeResetImage();
                grfData.Invalidate();
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
        }
        private void grdInfo_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // Handling DataError suppresses the grid's default error dialog for values that cannot
            // be displayed.
            e.Cancel = true;
        }
        private void btnClearResults_Click(object sender, EventArgs e)
        {
            // Clearing goes through the owner test, and its ResultsCleared event refreshes this
            // control via OnResultsCleared.
            lOwnerTest.ClearResults(true);
        }
        private void UpdateStats(object sender, EventArgs e)
        {
            var menuItem = (ToolStripMenuItem)sender;
            // Tag holds a bit number in StatsToHide. Checking an item clears its bit and
            // unchecking sets it; for example, MAX with Tag 2 toggles mask 4.
            int bit = int.Parse(menuItem.Tag.ToString());
            if (menuItem.Checked)
                lOwnerTest.StatsToHide = lOwnerTest.StatsToHide & ~(1 << bit);
            else
                lOwnerTest.StatsToHide = lOwnerTest.StatsToHide | (1 << bit);
            clsQSTTestNET.RefreshStatColumns(ref grdStats, lOwnerTest.StatsToHide);
        }
        private void grdInfo_DragEnter(object sender, DragEventArgs e)
        {
            e.Effect = DragDropEffects.Copy;
        }
        private void ucGenericTestForm_Disposed(object sender, EventArgs e)
        {
            if (lOwnerTest is not null)
            {
                // Parameters are stored before detaching, and setting the property to null
                // unsubscribes all five events.
                lOwnerTest.StoreParameters();
                lOwnerTest = null;
            }
        }
        private void myActivate()
        {
            try
            {
                if (OwnerTest is null)
                    return;
                Text = OwnerTest.TestID + "." + OwnerTest.UserName;
                grfData.PeString.MainTitle = Text;
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
        }

        private void frmIsolation_Load(object eventSender, EventArgs eventArgs)
        {
            try
            {
                if (OwnerTest is null)
                    return;
                // Restores saved parameters before showing them, so the text boxes display the
                // restored cycles, averages and trim resistance.
                OwnerTest.RestoreParameters();
                txtAvg.Text = Convert.ToString(OwnerTest.Averages);
                txtCycles.Text = Convert.ToString(OwnerTest.Cycles);
                txtTrimRes.Text = Convert.ToString(OwnerTest.TrimResistance);
                var source1 = new DataTable();
                source1.Columns.Add("Disp", typeof(string));
                source1.Columns.Add("V", typeof(byte));
                DataTable source2;
                int dt1Cnt;
                for (dt1Cnt = 0; dt1Cnt <= OwnerTest.SourcePoints.Count - 1; dt1Cnt++)
                    source1.Rows.Add(OwnerTest.SourcePoints[dt1Cnt].nodeName, dt1Cnt);
                source2 = new DataTable();
                source2.Columns.Add("Disp", typeof(string));
                source2.Columns.Add("V", typeof(byte));
                for (dt1Cnt = 0; dt1Cnt <= OwnerTest.SourcePoints.Count - 1; dt1Cnt++)
                    source2.Rows.Add(OwnerTest.SourcePoints[dt1Cnt].nodeName, dt1Cnt);
                // Binds grdParams to the test's pair list, and cmdReset_Click rebuilds that same
                // list.
                clsISOTestBindingSource1.DataSource = OwnerTest.Tests;
                myActivate();
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
        }
        public string OwnerTestKey { get; set; }

        #region iQSTUserControl imp
        public MethodInvoker Activate { get; set; }
        public string LongLabel
        {
            get
            {
                // LongLabel and ShortLabel both return TestIDandSetup.
                return lOwnerTest.TestIDandSetup;
            }
        }

        public string ShortLabel
        {
            get
            {
                return lOwnerTest.TestIDandSetup;
            }
        }
        public UserControl MenuPTR
        {
            get
            {
                return this;
            }
        }

        public virtual void RunTimeInit(ref clsQSTTestNET OwnerTestptr)
        {
            // Order matters here: lOwnerTest subscribes to the test's events before the delegates
            // those handlers use are assigned. The cast throws InvalidCastException if the test is
            // not a clsIsolation.
            lOwnerTest = OwnerTestptr;
            OwnerTestKey = lOwnerTest.Key;
            OwnerTest = (clsIsolation)OwnerTestptr;
            ptrGetChart = GetChart;
            ptrDisplayInfo = DisplayInfo;
            ptrDisplayResult = DisplayResults;
            ptrClearResults = ClearResults;
            ptrNewData = AddSubset;
            grfData.PeColor.Text = Color.Black;
            grfData.PeColor.Desk = Color.White;
            grfData.PeData.NullDataValue = ChartNullY;
            grfData.PeFunction.ReinitializeResetImage();
            grfData.PeConfigure.PrepareImages = true;
            // Stats menu initialization
            long hider = lOwnerTest.StatsToHide;
            // An item is checked when its bit in StatsToHide is clear. CLOSE, with Tag 0, is left
            // alone. Example: StatsToHide 8 sets bit 3, so MIN starts unchecked.
            foreach (ToolStripMenuItem item in StatisticsToolStripMenuItem.DropDownItems)
            {
                string val = item.Tag.ToString();
                if (int.Parse(val) != 0)
                    item.Checked = (hider & (1 << int.Parse(val))) == 0;
            }
            clsQSTTestNET.RefreshStatColumns(ref grdStats, lOwnerTest.StatsToHide);
            // Keeps the drop-down open so several statistics can be toggled in one visit.
            StatisticsToolStripMenuItem.DropDown.AutoClose = false;
            AVGToolStripMenuItem.Click += UpdateStats;
            MinToolStripMenuItem.Click += UpdateStats;
            MaxToolStripMenuItem.Click += UpdateStats;
            RangeToolStripMenuItem.Click += UpdateStats;
            StdToolStripMenuItem.Click += UpdateStats;
            CODToolStripMenuItem.Click += UpdateStats;
            COVToolStripMenuItem.Click += UpdateStats;

            // plot initialization
            var Pe = grfData;
            Pe.PePlot.Method = (GraphPlottingMethod)17;
            Pe.PeData.Points = 1;
            Pe.PeData.Subsets = 1;
            Pe.PeData.SubsetByPoint = true;
            Pe.PeString.XAxisLabel = "Pair";
            Pe.PeString.YAxisLabel = "Conductance (1/Ohm)";
            Pe.PeUserInterface.Allow.Customization = true;
            Pe.PeUserInterface.Allow.Zooming = (AllowZooming)3;
            Pe.PeUserInterface.Allow.ZoomStyle = (ZoomStyle)1;
            Pe.PeString.SubTitle = "";
            Pe.PeColor.Text = Color.Black;
            Pe.PeConfigure.PrepareImages = true;
            Pe.PeConfigure.AntiAliasGraphics = true;
            Pe.PeConfigure.AntiAliasText = true;
            Pe.PePlot.SubsetColors[0] = Color.Green;
            try
            {
                // Replots data columns 1 and up of each stored result, using the count-from-end
                // index that AddSubset expects.
                if (lOwnerTest.colResults.Count > 0)
                {
                    for (int rsidx = 0; rsidx <= lOwnerTest.colResults.Count - 1; rsidx++)
                    {
                        ResultNet rs = lOwnerTest.colResults[rsidx];
                        for (int colidx = 1; colidx <= rs.Data.Columns.Count - 1; colidx++)
                            AddSubset(rsidx + 1, colidx);
                    }
                }
                DisplayInfo();
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
        }
        public System.Drawing.Image GetChart(int SizeXmm, int SizeYmm)
        {
            // Calls from other threads are sent synchronously to the UI thread, where the chart
            // can be exported.
            if (InvokeRequired)
                return (Image)Invoke(ptrGetChart, SizeXmm, SizeYmm);
            System.Windows.Forms.Application.DoEvents();
            // Each millimetre of the requested size is passed to the export as 100 units.
            var ImageStream = grfData.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, (EmfType)0, (EmfDC)1, true);
            // The image is built from a copy of the stream, so closing the original stream
            // right after does not affect later use of the returned image.
            Image img = Image.FromStream(new System.IO.MemoryStream(ImageStream.ToArray()));
            ImageStream.Close();
            return img;
        }
        public void PickResult(short rsidx)
        {
            DisplayResults(new int[] { rsidx });
        }
        #endregion

        private void onDataerror(object sender, DataGridViewDataErrorEventArgs e)
        {
            e.Cancel = true;
        }
        private void grdParams_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            e.Cancel = true;
        }

        private void grdParams_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            // Only the suggest-column editor is filled. The Min Res column lists the test's range
            // labels, and the other suggest columns list every source point's node name.
            if (e.Control.GetType() != typeof(dgvEditControl))
                return; //not interested
            var dgv = (DataGridView)sender;
            var cb = (dgvEditControl)e.Control;
            cb.Items.Clear();
            if (dgv.CurrentCell.OwningColumn.DataPropertyName == "eMinReskOhm")
            {
                cb.Items.AddRange(OwnerTest.MeasRangeLabels);
            }
            else
            {
                for (int i = 0; i <= OwnerTest.SourcePoints.Count - 1; i++)
                    cb.Items.Add(OwnerTest.SourcePoints[i].nodeName);
            }
        }

        private void cmdReset_Click(object sender, EventArgs e)
        {
            try
            {
                // Only Yes rebuilds the table. Each unordered pair of source points is added once,
                // the later point first, so 4 points give 6 rows: 1-0, 2-0, 3-0, 2-1, 3-1 and 3-2.
                if (modMain.MyMesgBox("Are you sure you want to reset isolation measurement table?", MessageBoxButtons.YesNoCancel, "x12Tests") == DialogResult.Yes)
                {
                    OwnerTest.Tests.Clear();
                    int s_i = 0, g_i = 0;
                    for (s_i = 0; s_i <= Convert.ToInt16(OwnerTest.SourcePoints.Count - 1); s_i++)
                    {
                        for (g_i = s_i + 1; g_i < OwnerTest.SourcePoints.Count; g_i++)
                        {
                            OwnerTest.Tests.Add(new clsIsolation.clsISOTest(OwnerTest.SourcePoints[g_i].nodeName, OwnerTest.SourcePoints[s_i].nodeName, true, 0f));
                        }
                    }
                    // Resetting the binding makes grdParams reread the rebuilt list.
                    clsISOTestBindingSource1.ResetBindings(false);
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler(ex);
            }
        }

        private void grdParams_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {

        }

        private void txtCycles_Leave(object sender, EventArgs e)
        {
            // Non-numeric text is ignored. Writing back shows the value the test actually holds.
            if (int.TryParse(txtCycles.Text, out int cycles)) OwnerTest.Cycles = cycles;
            txtCycles.Text = OwnerTest.Cycles.ToString();
        }

        private void txtAvg_Leave(object sender, EventArgs e)
        {
            // Averages is a short, so values outside -32768..32767 are ignored too.
            if (short.TryParse(txtAvg.Text, out short avg)) OwnerTest.Averages = avg;
            txtAvg.Text = OwnerTest.Averages.ToString();
        }

        private void txtTrimRes_Leave(object sender, EventArgs e)
        {
            // Follows the same pattern, and parsing uses the current culture's decimal separator.
            if (float.TryParse(txtTrimRes.Text, out float trimRes)) OwnerTest.TrimResistance = trimRes;
            txtTrimRes.Text = OwnerTest.TrimResistance.ToString();
        }
    }
}
