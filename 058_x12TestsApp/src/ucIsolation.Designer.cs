using System;
using System.Windows.Forms;

namespace x12TestsApp
{
    public partial class ucIsolation : global::System.Windows.Forms.UserControl
    {

        // UserControl overrides dispose to clean up the component list.
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components is not null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        // Required by the Windows Form Designer
        private global::System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new global::System.ComponentModel.Container();
            var DataGridViewCellStyle3 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle8 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle6 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle7 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle1 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle2 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle13 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle4 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle10 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle5 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle11 = new global::System.Windows.Forms.DataGridViewCellStyle();
            var DataGridViewCellStyle12 = new global::System.Windows.Forms.DataGridViewCellStyle();
            ToolTip1 = new global::System.Windows.Forms.ToolTip(components);
            ClsTestResultBindingSource = new global::System.Windows.Forms.BindingSource(components);
            contextMenuParams = new global::System.Windows.Forms.ContextMenuStrip(components);
            mnuShowHideParams = new global::System.Windows.Forms.ToolStripMenuItem();
            ShowHideInfoToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            StatisticsToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            AVGToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            MaxToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            MinToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            RangeToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            StdToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            CODToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            COVToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            CLOSEToolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
            TestGradeTypeBindingSource = new global::System.Windows.Forms.BindingSource(components);
            pnlMain = new global::System.Windows.Forms.SplitContainer();
            pnlInfoPlot = new global::System.Windows.Forms.SplitContainer();
            grdInfo = new global::System.Windows.Forms.DataGridView();
            HeadDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            GradeDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            CyclesDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            TestTimeDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            TestNameDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            DatecolDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            TimeColDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            PartIDDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            OperatorIDDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            TesterIDDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            SpecIDDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            LotIDDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            CommentsDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            FailCodeDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            DataReferenceDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            PartRefDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            tbChartButtons = new global::System.Windows.Forms.TableLayoutPanel();
            btnShowAll = new global::System.Windows.Forms.Button();
            btnReset = new global::System.Windows.Forms.Button();
            grfData = new Gigasoft.ProEssentials.Pego();
            btnClearResults = new global::System.Windows.Forms.Button();
            pnlParamResult = new global::System.Windows.Forms.SplitContainer();
            pnlParams = new global::System.Windows.Forms.Panel();
            txtAvg = new global::System.Windows.Forms.TextBox();
            txtAvg.Leave += new EventHandler(txtAvg_Leave);
            txtCycles = new global::System.Windows.Forms.TextBox();
            txtCycles.Leave += new EventHandler(txtCycles_Leave);
            txtTrimRes = new global::System.Windows.Forms.TextBox();
            txtTrimRes.Leave += new EventHandler(txtTrimRes_Leave);
            grdParams = new global::System.Windows.Forms.DataGridView();
            grdParams.CellContentClick += new DataGridViewCellEventHandler(grdParams_CellContentClick);
            grdParams.EditingControlShowing += new DataGridViewEditingControlShowingEventHandler(grdParams_EditingControlShowing);
            sourceDataGridViewTextBoxColumn = new Quasi97.clsDGVSuggestColumn();
            groundDataGridViewTextBoxColumn = new Quasi97.clsDGVSuggestColumn();
            enableDataGridViewCheckBoxColumn = new global::System.Windows.Forms.DataGridViewCheckBoxColumn();
            grdResRange = new Quasi97.clsDGVSuggestColumn();
            clsISOTestBindingSource1 = new global::System.Windows.Forms.BindingSource(components);
            cmdReset = new global::System.Windows.Forms.Button();
            cmdReset.Click += new EventHandler(cmdReset_Click);
            Label4 = new global::System.Windows.Forms.Label();
            Label3 = new global::System.Windows.Forms.Label();
            lblTrimNumbers = new global::System.Windows.Forms.Label();
            tbResults = new global::System.Windows.Forms.TabControl();
            TabPage1 = new global::System.Windows.Forms.TabPage();
            grdStats = new global::System.Windows.Forms.DataGridView();
            ColResultName = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            ColAvg = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            colMax = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            colMin = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            colRange = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            colSTD = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            colCOD = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            colCOV = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            TabPage2 = new global::System.Windows.Forms.TabPage();
            grdResults = new global::System.Windows.Forms.DataGridView();
            TabPage3 = new global::System.Windows.Forms.TabPage();
            grdResultParams = new global::System.Windows.Forms.DataGridView();
            colParam = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            colValue = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            TabPage4 = new global::System.Windows.Forms.TabPage();
            grdGrades = new global::System.Windows.Forms.DataGridView();
            DataGridViewTextBoxColumn1 = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            Column2 = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            Column5 = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            ResNameDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            ResValueDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            StatDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            OperDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            ValueDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            GradeNameDataGridViewTextBoxColumn = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            HeadDataGridViewTextBoxColumn1 = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)ClsTestResultBindingSource).BeginInit();
            contextMenuParams.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)TestGradeTypeBindingSource).BeginInit();
            ((System.ComponentModel.ISupportInitialize)pnlMain).BeginInit();
            pnlMain.Panel1.SuspendLayout();
            pnlMain.Panel2.SuspendLayout();
            pnlMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pnlInfoPlot).BeginInit();
            pnlInfoPlot.Panel1.SuspendLayout();
            pnlInfoPlot.Panel2.SuspendLayout();
            pnlInfoPlot.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)grdInfo).BeginInit();
            tbChartButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pnlParamResult).BeginInit();
            pnlParamResult.Panel1.SuspendLayout();
            pnlParamResult.Panel2.SuspendLayout();
            pnlParamResult.SuspendLayout();
            pnlParams.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)grdParams).BeginInit();
            ((System.ComponentModel.ISupportInitialize)clsISOTestBindingSource1).BeginInit();
            tbResults.SuspendLayout();
            TabPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)grdStats).BeginInit();
            TabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)grdResults).BeginInit();
            TabPage3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)grdResultParams).BeginInit();
            TabPage4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)grdGrades).BeginInit();
            SuspendLayout();
            // 
            // ClsTestResultBindingSource
            // 
            ClsTestResultBindingSource.DataSource = typeof(Quasi97.ResultNet);
            // 
            // contextMenuParams
            // 
            contextMenuParams.Items.AddRange(new global::System.Windows.Forms.ToolStripItem[] { mnuShowHideParams, ShowHideInfoToolStripMenuItem, StatisticsToolStripMenuItem });
            contextMenuParams.Name = "contextMenuParams";
            contextMenuParams.Size = new global::System.Drawing.Size(196, 70);
            // 
            // mnuShowHideParams
            // 
            mnuShowHideParams.Name = "mnuShowHideParams";
            mnuShowHideParams.Size = new global::System.Drawing.Size(195, 22);
            mnuShowHideParams.Text = "Show/Hide &Parameters";
            // 
            // ShowHideInfoToolStripMenuItem
            // 
            ShowHideInfoToolStripMenuItem.Name = "ShowHideInfoToolStripMenuItem";
            ShowHideInfoToolStripMenuItem.Size = new global::System.Drawing.Size(195, 22);
            ShowHideInfoToolStripMenuItem.Text = "Show/Hide &Info";
            // 
            // StatisticsToolStripMenuItem
            // 
            StatisticsToolStripMenuItem.DropDownItems.AddRange(new global::System.Windows.Forms.ToolStripItem[] { AVGToolStripMenuItem, MaxToolStripMenuItem, MinToolStripMenuItem, RangeToolStripMenuItem, StdToolStripMenuItem, CODToolStripMenuItem, COVToolStripMenuItem, CLOSEToolStripMenuItem });
            StatisticsToolStripMenuItem.Name = "StatisticsToolStripMenuItem";
            StatisticsToolStripMenuItem.Size = new global::System.Drawing.Size(195, 22);
            StatisticsToolStripMenuItem.Text = "Statistics";
            // 
            // AVGToolStripMenuItem
            // 
            AVGToolStripMenuItem.CheckOnClick = true;
            AVGToolStripMenuItem.Name = "AVGToolStripMenuItem";
            AVGToolStripMenuItem.Size = new global::System.Drawing.Size(112, 22);
            AVGToolStripMenuItem.Tag = "1";
            AVGToolStripMenuItem.Text = "AVG";
            // 
            // MaxToolStripMenuItem
            // 
            MaxToolStripMenuItem.CheckOnClick = true;
            MaxToolStripMenuItem.Name = "MaxToolStripMenuItem";
            MaxToolStripMenuItem.Size = new global::System.Drawing.Size(112, 22);
            MaxToolStripMenuItem.Tag = "2";
            MaxToolStripMenuItem.Text = "MAX";
            // 
            // MinToolStripMenuItem
            // 
            MinToolStripMenuItem.CheckOnClick = true;
            MinToolStripMenuItem.Name = "MinToolStripMenuItem";
            MinToolStripMenuItem.Size = new global::System.Drawing.Size(112, 22);
            MinToolStripMenuItem.Tag = "3";
            MinToolStripMenuItem.Text = "MIN";
            // 
            // RangeToolStripMenuItem
            // 
            RangeToolStripMenuItem.CheckOnClick = true;
            RangeToolStripMenuItem.Name = "RangeToolStripMenuItem";
            RangeToolStripMenuItem.Size = new global::System.Drawing.Size(112, 22);
            RangeToolStripMenuItem.Tag = "4";
            RangeToolStripMenuItem.Text = "RANGE";
            // 
            // StdToolStripMenuItem
            // 
            StdToolStripMenuItem.CheckOnClick = true;
            StdToolStripMenuItem.Name = "StdToolStripMenuItem";
            StdToolStripMenuItem.Size = new global::System.Drawing.Size(112, 22);
            StdToolStripMenuItem.Tag = "5";
            StdToolStripMenuItem.Text = "STD";
            // 
            // CODToolStripMenuItem
            // 
            CODToolStripMenuItem.CheckOnClick = true;
            CODToolStripMenuItem.Name = "CODToolStripMenuItem";
            CODToolStripMenuItem.Size = new global::System.Drawing.Size(112, 22);
            CODToolStripMenuItem.Tag = "6";
            CODToolStripMenuItem.Text = "COD";
            // 
            // COVToolStripMenuItem
            // 
            COVToolStripMenuItem.CheckOnClick = true;
            COVToolStripMenuItem.Name = "COVToolStripMenuItem";
            COVToolStripMenuItem.Size = new global::System.Drawing.Size(112, 22);
            COVToolStripMenuItem.Tag = "7";
            COVToolStripMenuItem.Text = "COV";
            // 
            // CLOSEToolStripMenuItem
            // 
            CLOSEToolStripMenuItem.Name = "CLOSEToolStripMenuItem";
            CLOSEToolStripMenuItem.Size = new global::System.Drawing.Size(112, 22);
            CLOSEToolStripMenuItem.Tag = "0";
            CLOSEToolStripMenuItem.Text = "CLOSE";
            // 
            // TestGradeTypeBindingSource
            // 
            TestGradeTypeBindingSource.DataSource = typeof(Quasi97.TestGradeType);
            // 
            // pnlMain
            // 
            pnlMain.BackColor = global::System.Drawing.SystemColors.ControlLightLight;
            pnlMain.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
            pnlMain.Dock = global::System.Windows.Forms.DockStyle.Fill;
            pnlMain.FixedPanel = global::System.Windows.Forms.FixedPanel.Panel2;
            pnlMain.Location = new global::System.Drawing.Point(0, 0);
            pnlMain.Name = "pnlMain";
            // 
            // pnlMain.Panel1
            // 
            pnlMain.Panel1.Controls.Add(pnlInfoPlot);
            // 
            // pnlMain.Panel2
            // 
            pnlMain.Panel2.BackColor = global::System.Drawing.SystemColors.Control;
            pnlMain.Panel2.Controls.Add(pnlParamResult);
            pnlMain.Size = new global::System.Drawing.Size(736, 476);
            pnlMain.SplitterDistance = 338;
            pnlMain.TabIndex = 56;
            // 
            // pnlInfoPlot
            // 
            pnlInfoPlot.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
            pnlInfoPlot.Dock = global::System.Windows.Forms.DockStyle.Fill;
            pnlInfoPlot.Location = new global::System.Drawing.Point(0, 0);
            pnlInfoPlot.Name = "pnlInfoPlot";
            pnlInfoPlot.Orientation = global::System.Windows.Forms.Orientation.Horizontal;
            // 
            // pnlInfoPlot.Panel1
            // 
            pnlInfoPlot.Panel1.BackColor = global::System.Drawing.SystemColors.Control;
            pnlInfoPlot.Panel1.Controls.Add(grdInfo);
            pnlInfoPlot.Panel1MinSize = 75;
            // 
            // pnlInfoPlot.Panel2
            // 
            pnlInfoPlot.Panel2.BackColor = global::System.Drawing.SystemColors.Control;
            pnlInfoPlot.Panel2.Controls.Add(tbChartButtons);
            pnlInfoPlot.Size = new global::System.Drawing.Size(338, 476);
            pnlInfoPlot.SplitterDistance = 85;
            pnlInfoPlot.TabIndex = 0;
            // 
            // grdInfo
            // 
            grdInfo.AllowDrop = true;
            grdInfo.AllowUserToAddRows = false;
            grdInfo.AllowUserToResizeRows = false;
            grdInfo.AutoGenerateColumns = false;
            grdInfo.ColumnHeadersHeightSizeMode = global::System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            grdInfo.Columns.AddRange(new global::System.Windows.Forms.DataGridViewColumn[] { HeadDataGridViewTextBoxColumn, GradeDataGridViewTextBoxColumn, CyclesDataGridViewTextBoxColumn, TestTimeDataGridViewTextBoxColumn, TestNameDataGridViewTextBoxColumn, DatecolDataGridViewTextBoxColumn, TimeColDataGridViewTextBoxColumn, PartIDDataGridViewTextBoxColumn, OperatorIDDataGridViewTextBoxColumn, TesterIDDataGridViewTextBoxColumn, SpecIDDataGridViewTextBoxColumn, LotIDDataGridViewTextBoxColumn, CommentsDataGridViewTextBoxColumn, FailCodeDataGridViewTextBoxColumn, DataReferenceDataGridViewTextBoxColumn, PartRefDataGridViewTextBoxColumn });
            grdInfo.DataSource = ClsTestResultBindingSource;
            grdInfo.Dock = global::System.Windows.Forms.DockStyle.Fill;
            grdInfo.Location = new global::System.Drawing.Point(0, 0);
            grdInfo.Margin = new global::System.Windows.Forms.Padding(0);
            grdInfo.Name = "grdInfo";
            grdInfo.ReadOnly = true;
            grdInfo.RowHeadersWidth = 22;
            grdInfo.RowTemplate.Height = 18;
            grdInfo.RowTemplate.ReadOnly = true;
            grdInfo.Size = new global::System.Drawing.Size(336, 83);
            grdInfo.TabIndex = 4;
            grdInfo.CurrentCellChanged += new EventHandler(grdInfo_CurrentCellChanged);
            grdInfo.DataError += new DataGridViewDataErrorEventHandler(grdInfo_DataError);
            grdInfo.DragEnter += new DragEventHandler(grdInfo_DragEnter);
            // 
            // HeadDataGridViewTextBoxColumn
            // 
            HeadDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            HeadDataGridViewTextBoxColumn.DataPropertyName = "Head";
            HeadDataGridViewTextBoxColumn.HeaderText = "Head";
            HeadDataGridViewTextBoxColumn.Name = "HeadDataGridViewTextBoxColumn";
            HeadDataGridViewTextBoxColumn.ReadOnly = true;
            HeadDataGridViewTextBoxColumn.Width = 58;
            // 
            // GradeDataGridViewTextBoxColumn
            // 
            GradeDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            GradeDataGridViewTextBoxColumn.DataPropertyName = "Grade";
            GradeDataGridViewTextBoxColumn.HeaderText = "Grade";
            GradeDataGridViewTextBoxColumn.Name = "GradeDataGridViewTextBoxColumn";
            GradeDataGridViewTextBoxColumn.ReadOnly = true;
            GradeDataGridViewTextBoxColumn.Width = 61;
            // 
            // CyclesDataGridViewTextBoxColumn
            // 
            CyclesDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            CyclesDataGridViewTextBoxColumn.DataPropertyName = "Cycles";
            CyclesDataGridViewTextBoxColumn.HeaderText = "Cycles";
            CyclesDataGridViewTextBoxColumn.Name = "CyclesDataGridViewTextBoxColumn";
            CyclesDataGridViewTextBoxColumn.ReadOnly = true;
            CyclesDataGridViewTextBoxColumn.Width = 63;
            // 
            // TestTimeDataGridViewTextBoxColumn
            // 
            TestTimeDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            TestTimeDataGridViewTextBoxColumn.DataPropertyName = "TestTime";
            TestTimeDataGridViewTextBoxColumn.HeaderText = "TestTime";
            TestTimeDataGridViewTextBoxColumn.Name = "TestTimeDataGridViewTextBoxColumn";
            TestTimeDataGridViewTextBoxColumn.ReadOnly = true;
            TestTimeDataGridViewTextBoxColumn.Width = 76;
            // 
            // TestNameDataGridViewTextBoxColumn
            // 
            TestNameDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            TestNameDataGridViewTextBoxColumn.DataPropertyName = "TestName";
            TestNameDataGridViewTextBoxColumn.HeaderText = "TestName";
            TestNameDataGridViewTextBoxColumn.Name = "TestNameDataGridViewTextBoxColumn";
            TestNameDataGridViewTextBoxColumn.ReadOnly = true;
            TestNameDataGridViewTextBoxColumn.Width = 81;
            // 
            // DatecolDataGridViewTextBoxColumn
            // 
            DatecolDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            DatecolDataGridViewTextBoxColumn.DataPropertyName = "Datecol";
            DatecolDataGridViewTextBoxColumn.HeaderText = "Datecol";
            DatecolDataGridViewTextBoxColumn.Name = "DatecolDataGridViewTextBoxColumn";
            DatecolDataGridViewTextBoxColumn.ReadOnly = true;
            DatecolDataGridViewTextBoxColumn.Width = 69;
            // 
            // TimeColDataGridViewTextBoxColumn
            // 
            TimeColDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            TimeColDataGridViewTextBoxColumn.DataPropertyName = "TimeCol";
            TimeColDataGridViewTextBoxColumn.HeaderText = "TimeCol";
            TimeColDataGridViewTextBoxColumn.Name = "TimeColDataGridViewTextBoxColumn";
            TimeColDataGridViewTextBoxColumn.ReadOnly = true;
            TimeColDataGridViewTextBoxColumn.Width = 70;
            // 
            // PartIDDataGridViewTextBoxColumn
            // 
            PartIDDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            PartIDDataGridViewTextBoxColumn.DataPropertyName = "PartID";
            PartIDDataGridViewTextBoxColumn.HeaderText = "PartID";
            PartIDDataGridViewTextBoxColumn.Name = "PartIDDataGridViewTextBoxColumn";
            PartIDDataGridViewTextBoxColumn.ReadOnly = true;
            PartIDDataGridViewTextBoxColumn.Width = 62;
            // 
            // OperatorIDDataGridViewTextBoxColumn
            // 
            OperatorIDDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            OperatorIDDataGridViewTextBoxColumn.DataPropertyName = "OperatorID";
            OperatorIDDataGridViewTextBoxColumn.HeaderText = "OperatorID";
            OperatorIDDataGridViewTextBoxColumn.Name = "OperatorIDDataGridViewTextBoxColumn";
            OperatorIDDataGridViewTextBoxColumn.ReadOnly = true;
            OperatorIDDataGridViewTextBoxColumn.Width = 84;
            // 
            // TesterIDDataGridViewTextBoxColumn
            // 
            TesterIDDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            TesterIDDataGridViewTextBoxColumn.DataPropertyName = "TesterID";
            TesterIDDataGridViewTextBoxColumn.HeaderText = "TesterID";
            TesterIDDataGridViewTextBoxColumn.Name = "TesterIDDataGridViewTextBoxColumn";
            TesterIDDataGridViewTextBoxColumn.ReadOnly = true;
            TesterIDDataGridViewTextBoxColumn.Width = 73;
            // 
            // SpecIDDataGridViewTextBoxColumn
            // 
            SpecIDDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            SpecIDDataGridViewTextBoxColumn.DataPropertyName = "SpecID";
            SpecIDDataGridViewTextBoxColumn.HeaderText = "SpecID";
            SpecIDDataGridViewTextBoxColumn.Name = "SpecIDDataGridViewTextBoxColumn";
            SpecIDDataGridViewTextBoxColumn.ReadOnly = true;
            SpecIDDataGridViewTextBoxColumn.Width = 68;
            // 
            // LotIDDataGridViewTextBoxColumn
            // 
            LotIDDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            LotIDDataGridViewTextBoxColumn.DataPropertyName = "LotID";
            LotIDDataGridViewTextBoxColumn.HeaderText = "LotID";
            LotIDDataGridViewTextBoxColumn.Name = "LotIDDataGridViewTextBoxColumn";
            LotIDDataGridViewTextBoxColumn.ReadOnly = true;
            LotIDDataGridViewTextBoxColumn.Width = 58;
            // 
            // CommentsDataGridViewTextBoxColumn
            // 
            CommentsDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            CommentsDataGridViewTextBoxColumn.DataPropertyName = "Comments";
            CommentsDataGridViewTextBoxColumn.HeaderText = "Comments";
            CommentsDataGridViewTextBoxColumn.Name = "CommentsDataGridViewTextBoxColumn";
            CommentsDataGridViewTextBoxColumn.ReadOnly = true;
            CommentsDataGridViewTextBoxColumn.Width = 81;
            // 
            // FailCodeDataGridViewTextBoxColumn
            // 
            FailCodeDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            FailCodeDataGridViewTextBoxColumn.DataPropertyName = "FailCode";
            FailCodeDataGridViewTextBoxColumn.HeaderText = "FailCode";
            FailCodeDataGridViewTextBoxColumn.Name = "FailCodeDataGridViewTextBoxColumn";
            FailCodeDataGridViewTextBoxColumn.ReadOnly = true;
            FailCodeDataGridViewTextBoxColumn.Width = 73;
            // 
            // DataReferenceDataGridViewTextBoxColumn
            // 
            DataReferenceDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            DataReferenceDataGridViewTextBoxColumn.DataPropertyName = "DataReference";
            DataReferenceDataGridViewTextBoxColumn.HeaderText = "DataReference";
            DataReferenceDataGridViewTextBoxColumn.Name = "DataReferenceDataGridViewTextBoxColumn";
            DataReferenceDataGridViewTextBoxColumn.ReadOnly = true;
            DataReferenceDataGridViewTextBoxColumn.Width = 105;
            // 
            // PartRefDataGridViewTextBoxColumn
            // 
            PartRefDataGridViewTextBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            PartRefDataGridViewTextBoxColumn.DataPropertyName = "PartRef";
            PartRefDataGridViewTextBoxColumn.HeaderText = "PartRef";
            PartRefDataGridViewTextBoxColumn.Name = "PartRefDataGridViewTextBoxColumn";
            PartRefDataGridViewTextBoxColumn.ReadOnly = true;
            PartRefDataGridViewTextBoxColumn.Width = 68;
            // 
            // tbChartButtons
            // 
            tbChartButtons.AutoSize = true;
            tbChartButtons.ColumnCount = 3;
            tbChartButtons.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 33.3f));
            tbChartButtons.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 33.3f));
            tbChartButtons.ColumnStyles.Add(new global::System.Windows.Forms.ColumnStyle(global::System.Windows.Forms.SizeType.Percent, 33.4f));
            tbChartButtons.Controls.Add(btnShowAll, 2, 1);
            tbChartButtons.Controls.Add(btnReset, 1, 1);
            tbChartButtons.Controls.Add(grfData, 0, 0);
            tbChartButtons.Controls.Add(btnClearResults, 0, 1);
            tbChartButtons.Dock = global::System.Windows.Forms.DockStyle.Fill;
            tbChartButtons.GrowStyle = global::System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            tbChartButtons.Location = new global::System.Drawing.Point(0, 0);
            tbChartButtons.Margin = new global::System.Windows.Forms.Padding(0);
            tbChartButtons.Name = "tbChartButtons";
            tbChartButtons.RowCount = 2;
            tbChartButtons.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Percent, 100F));
            tbChartButtons.RowStyles.Add(new global::System.Windows.Forms.RowStyle());
            tbChartButtons.RowStyles.Add(new global::System.Windows.Forms.RowStyle(global::System.Windows.Forms.SizeType.Absolute, 20F));
            tbChartButtons.Size = new global::System.Drawing.Size(336, 385);
            tbChartButtons.TabIndex = 0;
            // 
            // btnShowAll
            // 
            btnShowAll.Dock = global::System.Windows.Forms.DockStyle.Fill;
            btnShowAll.Location = new global::System.Drawing.Point(225, 341);
            btnShowAll.Name = "btnShowAll";
            btnShowAll.Size = new global::System.Drawing.Size(108, 41);
            btnShowAll.TabIndex = 60;
            btnShowAll.Text = "Show All";
            btnShowAll.UseVisualStyleBackColor = true;
            // 
            // btnReset
            // 
            btnReset.Dock = global::System.Windows.Forms.DockStyle.Fill;
            btnReset.Location = new global::System.Drawing.Point(114, 341);
            btnReset.Name = "btnReset";
            btnReset.Size = new global::System.Drawing.Size(105, 41);
            btnReset.TabIndex = 59;
            btnReset.Text = "Reset Plot";
            btnReset.UseVisualStyleBackColor = true;
            btnReset.Click += new EventHandler(cmdReset_Click);
            // 
            // grfData
            // 
            tbChartButtons.SetColumnSpan(grfData, 3);
            grfData.Dock = global::System.Windows.Forms.DockStyle.Fill;
            grfData.Location = new global::System.Drawing.Point(3, 3);
            grfData.Name = "grfData";
            grfData.Size = new global::System.Drawing.Size(330, 332);
            grfData.TabIndex = 29;
            // 
            // btnClearResults
            // 
            btnClearResults.Dock = global::System.Windows.Forms.DockStyle.Fill;
            btnClearResults.Location = new global::System.Drawing.Point(3, 341);
            btnClearResults.Name = "btnClearResults";
            btnClearResults.Size = new global::System.Drawing.Size(105, 41);
            btnClearResults.TabIndex = 58;
            btnClearResults.Text = "Clear Results";
            btnClearResults.UseVisualStyleBackColor = true;
            btnClearResults.Click += new EventHandler(btnClearResults_Click);
            // 
            // pnlParamResult
            // 
            pnlParamResult.BackColor = global::System.Drawing.SystemColors.ControlLightLight;
            pnlParamResult.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
            pnlParamResult.Dock = global::System.Windows.Forms.DockStyle.Fill;
            pnlParamResult.FixedPanel = global::System.Windows.Forms.FixedPanel.Panel1;
            pnlParamResult.Location = new global::System.Drawing.Point(0, 0);
            pnlParamResult.Name = "pnlParamResult";
            pnlParamResult.Orientation = global::System.Windows.Forms.Orientation.Horizontal;
            // 
            // pnlParamResult.Panel1
            // 
            pnlParamResult.Panel1.BackColor = global::System.Drawing.SystemColors.Control;
            pnlParamResult.Panel1.Controls.Add(pnlParams);
            // 
            // pnlParamResult.Panel2
            // 
            pnlParamResult.Panel2.BackColor = global::System.Drawing.SystemColors.Control;
            pnlParamResult.Panel2.Controls.Add(tbResults);
            pnlParamResult.Size = new global::System.Drawing.Size(394, 476);
            pnlParamResult.SplitterDistance = 223;
            pnlParamResult.TabIndex = 0;
            // 
            // pnlParams
            // 
            pnlParams.Controls.Add(txtAvg);
            pnlParams.Controls.Add(txtCycles);
            pnlParams.Controls.Add(txtTrimRes);
            pnlParams.Controls.Add(grdParams);
            pnlParams.Controls.Add(cmdReset);
            pnlParams.Controls.Add(Label4);
            pnlParams.Controls.Add(Label3);
            pnlParams.Controls.Add(lblTrimNumbers);
            pnlParams.Dock = global::System.Windows.Forms.DockStyle.Fill;
            pnlParams.Location = new global::System.Drawing.Point(0, 0);
            pnlParams.Name = "pnlParams";
            pnlParams.Size = new global::System.Drawing.Size(392, 221);
            pnlParams.TabIndex = 13;
            // 
            // txtAvg
            // 
            txtAvg.AcceptsReturn = true;
            txtAvg.BackColor = global::System.Drawing.SystemColors.Window;
            txtAvg.ForeColor = global::System.Drawing.SystemColors.WindowText;
            txtAvg.Location = new global::System.Drawing.Point(66, 27);
            txtAvg.Name = "txtAvg";
            txtAvg.Size = new global::System.Drawing.Size(57, 20);
            txtAvg.TabIndex = 19;
            txtAvg.Text = "Text1";
            // 
            // txtCycles
            // 
            txtCycles.AcceptsReturn = true;
            txtCycles.BackColor = global::System.Drawing.SystemColors.Window;
            txtCycles.ForeColor = global::System.Drawing.SystemColors.WindowText;
            txtCycles.Location = new global::System.Drawing.Point(66, 7);
            txtCycles.Name = "txtCycles";
            txtCycles.Size = new global::System.Drawing.Size(57, 20);
            txtCycles.TabIndex = 18;
            txtCycles.Text = "Text1";
            // 
            // txtTrimRes
            // 
            txtTrimRes.AcceptsReturn = true;
            txtTrimRes.BackColor = global::System.Drawing.SystemColors.Window;
            txtTrimRes.ForeColor = global::System.Drawing.SystemColors.WindowText;
            txtTrimRes.Location = new global::System.Drawing.Point(66, 47);
            txtTrimRes.Name = "txtTrimRes";
            txtTrimRes.Size = new global::System.Drawing.Size(57, 20);
            txtTrimRes.TabIndex = 14;
            txtTrimRes.Text = "Text1";
            // 
            // grdParams
            // 
            grdParams.AllowUserToResizeRows = false;
            grdParams.Anchor = (global::System.Windows.Forms.AnchorStyles)(global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Bottom | global::System.Windows.Forms.AnchorStyles.Left | global::System.Windows.Forms.AnchorStyles.Right);
            grdParams.AutoGenerateColumns = false;
            grdParams.Columns.AddRange(new global::System.Windows.Forms.DataGridViewColumn[] { sourceDataGridViewTextBoxColumn, groundDataGridViewTextBoxColumn, enableDataGridViewCheckBoxColumn, grdResRange });
            grdParams.DataSource = clsISOTestBindingSource1;
            grdParams.Location = new global::System.Drawing.Point(4, 73);
            grdParams.Name = "grdParams";
            grdParams.RowHeadersWidth = 25;
            grdParams.Size = new global::System.Drawing.Size(384, 145);
            grdParams.TabIndex = 20;
            // 
            // sourceDataGridViewTextBoxColumn
            // 
            sourceDataGridViewTextBoxColumn.DataPropertyName = "Source";
            sourceDataGridViewTextBoxColumn.HeaderText = "Source";
            sourceDataGridViewTextBoxColumn.Name = "sourceDataGridViewTextBoxColumn";
            sourceDataGridViewTextBoxColumn.Resizable = global::System.Windows.Forms.DataGridViewTriState.True;
            sourceDataGridViewTextBoxColumn.SortMode = global::System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            sourceDataGridViewTextBoxColumn.Width = 90;
            // 
            // groundDataGridViewTextBoxColumn
            // 
            groundDataGridViewTextBoxColumn.DataPropertyName = "ground";
            groundDataGridViewTextBoxColumn.HeaderText = "Ground";
            groundDataGridViewTextBoxColumn.Name = "groundDataGridViewTextBoxColumn";
            groundDataGridViewTextBoxColumn.Resizable = global::System.Windows.Forms.DataGridViewTriState.True;
            groundDataGridViewTextBoxColumn.SortMode = global::System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            groundDataGridViewTextBoxColumn.Width = 90;
            // 
            // enableDataGridViewCheckBoxColumn
            // 
            enableDataGridViewCheckBoxColumn.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            enableDataGridViewCheckBoxColumn.DataPropertyName = "Enable";
            enableDataGridViewCheckBoxColumn.HeaderText = "Enable";
            enableDataGridViewCheckBoxColumn.Name = "enableDataGridViewCheckBoxColumn";
            enableDataGridViewCheckBoxColumn.Width = 46;
            // 
            // grdResRange
            // 
            grdResRange.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            grdResRange.DataPropertyName = "eMinReskOhm";
            grdResRange.HeaderText = "Min Res (kOhm)";
            grdResRange.Name = "grdResRange";
            grdResRange.Resizable = global::System.Windows.Forms.DataGridViewTriState.True;
            grdResRange.SortMode = global::System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            grdResRange.Width = 108;
            // 
            // clsISOTestBindingSource1
            // 
            clsISOTestBindingSource1.DataSource = typeof(clsIsolation.clsISOTest);
            // 
            // cmdReset
            // 
            cmdReset.BackColor = global::System.Drawing.SystemColors.Control;
            cmdReset.ForeColor = global::System.Drawing.SystemColors.ControlText;
            cmdReset.Location = new global::System.Drawing.Point(138, 10);
            cmdReset.Name = "cmdReset";
            cmdReset.Size = new global::System.Drawing.Size(117, 22);
            cmdReset.TabIndex = 23;
            cmdReset.Text = "Reset";
            cmdReset.UseVisualStyleBackColor = true;
            // 
            // Label4
            // 
            Label4.AutoSize = true;
            Label4.BackColor = global::System.Drawing.SystemColors.Control;
            Label4.ForeColor = global::System.Drawing.SystemColors.ControlText;
            Label4.Location = new global::System.Drawing.Point(20, 10);
            Label4.Name = "Label4";
            Label4.Size = new global::System.Drawing.Size(38, 13);
            Label4.TabIndex = 28;
            Label4.Text = "Cycles";
            // 
            // Label3
            // 
            Label3.AutoSize = true;
            Label3.BackColor = global::System.Drawing.SystemColors.Control;
            Label3.ForeColor = global::System.Drawing.SystemColors.ControlText;
            Label3.Location = new global::System.Drawing.Point(11, 30);
            Label3.Name = "Label3";
            Label3.Size = new global::System.Drawing.Size(52, 13);
            Label3.TabIndex = 27;
            Label3.Text = "Averages";
            // 
            // lblTrimNumbers
            // 
            lblTrimNumbers.AutoSize = true;
            lblTrimNumbers.BackColor = global::System.Drawing.SystemColors.Control;
            lblTrimNumbers.ForeColor = global::System.Drawing.SystemColors.ControlText;
            lblTrimNumbers.Location = new global::System.Drawing.Point(17, 49);
            lblTrimNumbers.Name = "lblTrimNumbers";
            lblTrimNumbers.Size = new global::System.Drawing.Size(41, 13);
            lblTrimNumbers.TabIndex = 22;
            lblTrimNumbers.Text = "Trim @";
            // 
            // tbResults
            // 
            tbResults.ContextMenuStrip = contextMenuParams;
            tbResults.Controls.Add(TabPage1);
            tbResults.Controls.Add(TabPage2);
            tbResults.Controls.Add(TabPage3);
            tbResults.Controls.Add(TabPage4);
            tbResults.Dock = global::System.Windows.Forms.DockStyle.Fill;
            tbResults.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            tbResults.Location = new global::System.Drawing.Point(0, 0);
            tbResults.Name = "tbResults";
            tbResults.Padding = new global::System.Drawing.Point(0, 0);
            tbResults.SelectedIndex = 0;
            tbResults.Size = new global::System.Drawing.Size(392, 247);
            tbResults.TabIndex = 1;
            // 
            // TabPage1
            // 
            TabPage1.Controls.Add(grdStats);
            TabPage1.Location = new global::System.Drawing.Point(4, 22);
            TabPage1.Name = "TabPage1";
            TabPage1.Size = new global::System.Drawing.Size(384, 221);
            TabPage1.TabIndex = 0;
            TabPage1.Text = "Results";
            TabPage1.UseVisualStyleBackColor = true;
            // 
            // grdStats
            // 
            grdStats.AllowUserToAddRows = false;
            grdStats.AllowUserToDeleteRows = false;
            grdStats.AllowUserToResizeRows = false;
            DataGridViewCellStyle3.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle3.BackColor = global::System.Drawing.SystemColors.Control;
            DataGridViewCellStyle3.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle3.ForeColor = global::System.Drawing.SystemColors.WindowText;
            DataGridViewCellStyle3.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle3.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle3.WrapMode = global::System.Windows.Forms.DataGridViewTriState.True;
            grdStats.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3;
            grdStats.ColumnHeadersHeightSizeMode = global::System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            grdStats.Columns.AddRange(new global::System.Windows.Forms.DataGridViewColumn[] { ColResultName, ColAvg, colMax, colMin, colRange, colSTD, colCOD, colCOV });
            DataGridViewCellStyle8.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle8.BackColor = global::System.Drawing.SystemColors.Window;
            DataGridViewCellStyle8.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle8.ForeColor = global::System.Drawing.SystemColors.ControlText;
            DataGridViewCellStyle8.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle8.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle8.WrapMode = global::System.Windows.Forms.DataGridViewTriState.False;
            grdStats.DefaultCellStyle = DataGridViewCellStyle8;
            grdStats.Dock = global::System.Windows.Forms.DockStyle.Fill;
            grdStats.Location = new global::System.Drawing.Point(0, 0);
            grdStats.Margin = new global::System.Windows.Forms.Padding(0);
            grdStats.Name = "grdStats";
            grdStats.ReadOnly = true;
            DataGridViewCellStyle6.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle6.BackColor = global::System.Drawing.SystemColors.Control;
            DataGridViewCellStyle6.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle6.ForeColor = global::System.Drawing.SystemColors.WindowText;
            DataGridViewCellStyle6.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle6.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle6.WrapMode = global::System.Windows.Forms.DataGridViewTriState.True;
            grdStats.RowHeadersDefaultCellStyle = DataGridViewCellStyle6;
            grdStats.RowHeadersVisible = false;
            grdStats.RowHeadersWidth = 22;
            grdStats.RowTemplate.Height = 18;
            grdStats.Size = new global::System.Drawing.Size(384, 221);
            grdStats.TabIndex = 1;
            // 
            // ColResultName
            // 
            ColResultName.DataPropertyName = "Name";
            ColResultName.Frozen = true;
            ColResultName.HeaderText = "Result";
            ColResultName.Name = "ColResultName";
            ColResultName.ReadOnly = true;
            ColResultName.Width = 150;
            // 
            // ColAvg
            // 
            ColAvg.DataPropertyName = "AVG";
            ColAvg.HeaderText = "Avg";
            ColAvg.Name = "ColAvg";
            ColAvg.ReadOnly = true;
            ColAvg.Width = 50;
            // 
            // colMax
            // 
            colMax.DataPropertyName = "MAX";
            colMax.HeaderText = "Max";
            colMax.Name = "colMax";
            colMax.ReadOnly = true;
            colMax.Width = 50;
            // 
            // colMin
            // 
            colMin.DataPropertyName = "MIN";
            colMin.HeaderText = "Min";
            colMin.Name = "colMin";
            colMin.ReadOnly = true;
            colMin.Width = 50;
            // 
            // colRange
            // 
            colRange.DataPropertyName = "RNG";
            colRange.HeaderText = "Range";
            colRange.Name = "colRange";
            colRange.ReadOnly = true;
            colRange.Width = 50;
            // 
            // colSTD
            // 
            colSTD.DataPropertyName = "STD";
            colSTD.HeaderText = "STD";
            colSTD.Name = "colSTD";
            colSTD.ReadOnly = true;
            colSTD.Width = 50;
            // 
            // colCOD
            // 
            colCOD.DataPropertyName = "COD";
            colCOD.HeaderText = "COD";
            colCOD.Name = "colCOD";
            colCOD.ReadOnly = true;
            colCOD.Width = 50;
            // 
            // colCOV
            // 
            colCOV.DataPropertyName = "COV";
            colCOV.HeaderText = "COV";
            colCOV.Name = "colCOV";
            colCOV.ReadOnly = true;
            colCOV.Width = 50;
            // 
            // TabPage2
            // 
            TabPage2.Controls.Add(grdResults);
            TabPage2.Location = new global::System.Drawing.Point(4, 22);
            TabPage2.Name = "TabPage2";
            TabPage2.Size = new global::System.Drawing.Size(384, 221);
            TabPage2.TabIndex = 1;
            TabPage2.Text = "Data";
            TabPage2.UseVisualStyleBackColor = true;
            // 
            // grdResults
            // 
            grdResults.AllowUserToAddRows = false;
            grdResults.AllowUserToDeleteRows = false;
            grdResults.AllowUserToResizeRows = false;
            DataGridViewCellStyle7.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle7.BackColor = global::System.Drawing.SystemColors.Control;
            DataGridViewCellStyle7.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle7.ForeColor = global::System.Drawing.SystemColors.WindowText;
            DataGridViewCellStyle7.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle7.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle7.WrapMode = global::System.Windows.Forms.DataGridViewTriState.True;
            grdResults.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7;
            grdResults.ColumnHeadersHeight = 21;
            DataGridViewCellStyle1.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle1.BackColor = global::System.Drawing.SystemColors.Window;
            DataGridViewCellStyle1.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle1.ForeColor = global::System.Drawing.SystemColors.ControlText;
            DataGridViewCellStyle1.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle1.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle1.WrapMode = global::System.Windows.Forms.DataGridViewTriState.False;
            grdResults.DefaultCellStyle = DataGridViewCellStyle1;
            grdResults.Dock = global::System.Windows.Forms.DockStyle.Fill;
            grdResults.Location = new global::System.Drawing.Point(0, 0);
            grdResults.Name = "grdResults";
            grdResults.ReadOnly = true;
            DataGridViewCellStyle2.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle2.BackColor = global::System.Drawing.SystemColors.Control;
            DataGridViewCellStyle2.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle2.ForeColor = global::System.Drawing.SystemColors.WindowText;
            DataGridViewCellStyle2.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle2.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle2.WrapMode = global::System.Windows.Forms.DataGridViewTriState.True;
            grdResults.RowHeadersDefaultCellStyle = DataGridViewCellStyle2;
            grdResults.RowHeadersVisible = false;
            grdResults.RowHeadersWidth = 20;
            grdResults.RowTemplate.DefaultCellStyle.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            grdResults.RowTemplate.Height = 18;
            grdResults.RowTemplate.ReadOnly = true;
            grdResults.SelectionMode = global::System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            grdResults.Size = new global::System.Drawing.Size(384, 221);
            grdResults.TabIndex = 3;
            // 
            // TabPage3
            // 
            TabPage3.Controls.Add(grdResultParams);
            TabPage3.Location = new global::System.Drawing.Point(4, 22);
            TabPage3.Name = "TabPage3";
            TabPage3.Size = new global::System.Drawing.Size(384, 221);
            TabPage3.TabIndex = 2;
            TabPage3.Text = "Parameters";
            TabPage3.UseVisualStyleBackColor = true;
            // 
            // grdResultParams
            // 
            grdResultParams.AllowUserToAddRows = false;
            grdResultParams.AllowUserToDeleteRows = false;
            grdResultParams.AllowUserToResizeRows = false;
            DataGridViewCellStyle13.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle13.BackColor = global::System.Drawing.SystemColors.Control;
            DataGridViewCellStyle13.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle13.ForeColor = global::System.Drawing.SystemColors.WindowText;
            DataGridViewCellStyle13.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle13.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle13.WrapMode = global::System.Windows.Forms.DataGridViewTriState.True;
            grdResultParams.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13;
            grdResultParams.ColumnHeadersHeightSizeMode = global::System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            grdResultParams.Columns.AddRange(new global::System.Windows.Forms.DataGridViewColumn[] { colParam, colValue });
            DataGridViewCellStyle4.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle4.BackColor = global::System.Drawing.SystemColors.Window;
            DataGridViewCellStyle4.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle4.ForeColor = global::System.Drawing.SystemColors.ControlText;
            DataGridViewCellStyle4.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle4.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle4.WrapMode = global::System.Windows.Forms.DataGridViewTriState.False;
            grdResultParams.DefaultCellStyle = DataGridViewCellStyle4;
            grdResultParams.Dock = global::System.Windows.Forms.DockStyle.Fill;
            grdResultParams.Location = new global::System.Drawing.Point(0, 0);
            grdResultParams.Margin = new global::System.Windows.Forms.Padding(0);
            grdResultParams.Name = "grdResultParams";
            grdResultParams.ReadOnly = true;
            DataGridViewCellStyle10.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle10.BackColor = global::System.Drawing.SystemColors.Control;
            DataGridViewCellStyle10.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle10.ForeColor = global::System.Drawing.SystemColors.WindowText;
            DataGridViewCellStyle10.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle10.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle10.WrapMode = global::System.Windows.Forms.DataGridViewTriState.True;
            grdResultParams.RowHeadersDefaultCellStyle = DataGridViewCellStyle10;
            grdResultParams.RowHeadersVisible = false;
            grdResultParams.RowHeadersWidth = 20;
            grdResultParams.RowTemplate.DefaultCellStyle.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            grdResultParams.RowTemplate.Height = 18;
            grdResultParams.Size = new global::System.Drawing.Size(384, 221);
            grdResultParams.TabIndex = 1;
            // 
            // colParam
            // 
            colParam.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            colParam.DataPropertyName = "Key";
            colParam.FillWeight = 300.0F;
            colParam.HeaderText = "Parameter";
            colParam.Name = "colParam";
            colParam.ReadOnly = true;
            // 
            // colValue
            // 
            colValue.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            colValue.DataPropertyName = "Value";
            colValue.HeaderText = "Value";
            colValue.Name = "colValue";
            colValue.ReadOnly = true;
            // 
            // TabPage4
            // 
            TabPage4.Controls.Add(grdGrades);
            TabPage4.Location = new global::System.Drawing.Point(4, 22);
            TabPage4.Name = "TabPage4";
            TabPage4.Size = new global::System.Drawing.Size(384, 221);
            TabPage4.TabIndex = 3;
            TabPage4.Text = "Grades";
            TabPage4.UseVisualStyleBackColor = true;
            // 
            // grdGrades
            // 
            grdGrades.AllowUserToAddRows = false;
            grdGrades.AllowUserToDeleteRows = false;
            grdGrades.AllowUserToResizeRows = false;
            grdGrades.AutoGenerateColumns = false;
            DataGridViewCellStyle11.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle11.BackColor = global::System.Drawing.SystemColors.Control;
            DataGridViewCellStyle11.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle11.ForeColor = global::System.Drawing.SystemColors.WindowText;
            DataGridViewCellStyle11.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle11.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle11.WrapMode = global::System.Windows.Forms.DataGridViewTriState.True;
            grdGrades.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11;
            grdGrades.ColumnHeadersHeightSizeMode = global::System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            grdGrades.Columns.AddRange(new global::System.Windows.Forms.DataGridViewColumn[] { DataGridViewTextBoxColumn1, Column2, Column5, ResNameDataGridViewTextBoxColumn, ResValueDataGridViewTextBoxColumn, StatDataGridViewTextBoxColumn, OperDataGridViewTextBoxColumn, ValueDataGridViewTextBoxColumn, GradeNameDataGridViewTextBoxColumn, HeadDataGridViewTextBoxColumn1 });
            grdGrades.DataSource = TestGradeTypeBindingSource;
            DataGridViewCellStyle5.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle5.BackColor = global::System.Drawing.SystemColors.Window;
            DataGridViewCellStyle5.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle5.ForeColor = global::System.Drawing.SystemColors.ControlText;
            DataGridViewCellStyle5.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle5.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle5.WrapMode = global::System.Windows.Forms.DataGridViewTriState.False;
            grdGrades.DefaultCellStyle = DataGridViewCellStyle5;
            grdGrades.Dock = global::System.Windows.Forms.DockStyle.Fill;
            grdGrades.Location = new global::System.Drawing.Point(0, 0);
            grdGrades.Name = "grdGrades";
            grdGrades.ReadOnly = true;
            DataGridViewCellStyle12.Alignment = global::System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            DataGridViewCellStyle12.BackColor = global::System.Drawing.SystemColors.Control;
            DataGridViewCellStyle12.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            DataGridViewCellStyle12.ForeColor = global::System.Drawing.SystemColors.WindowText;
            DataGridViewCellStyle12.SelectionBackColor = global::System.Drawing.SystemColors.Highlight;
            DataGridViewCellStyle12.SelectionForeColor = global::System.Drawing.SystemColors.HighlightText;
            DataGridViewCellStyle12.WrapMode = global::System.Windows.Forms.DataGridViewTriState.True;
            grdGrades.RowHeadersDefaultCellStyle = DataGridViewCellStyle12;
            grdGrades.RowHeadersVisible = false;
            grdGrades.RowHeadersWidth = 20;
            grdGrades.RowTemplate.DefaultCellStyle.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            grdGrades.RowTemplate.Height = 18;
            grdGrades.Size = new global::System.Drawing.Size(384, 221);
            grdGrades.TabIndex = 3;
            // 
            // DataGridViewTextBoxColumn1
            // 
            DataGridViewTextBoxColumn1.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            DataGridViewTextBoxColumn1.DataPropertyName = "ResName";
            DataGridViewTextBoxColumn1.HeaderText = "Result";
            DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1";
            DataGridViewTextBoxColumn1.ReadOnly = true;
            // 
            // Column2
            // 
            Column2.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            Column2.DataPropertyName = "ResValue";
            Column2.FillWeight = 25F;
            Column2.HeaderText = "Value";
            Column2.MinimumWidth = 25;
            Column2.Name = "Column2";
            Column2.ReadOnly = true;
            // 
            // Column5
            // 
            Column5.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            Column5.DataPropertyName = "Value";
            Column5.FillWeight = 25F;
            Column5.HeaderText = "Spec";
            Column5.MinimumWidth = 25;
            Column5.Name = "Column5";
            Column5.ReadOnly = true;
            // 
            // ResNameDataGridViewTextBoxColumn
            // 
            ResNameDataGridViewTextBoxColumn.DataPropertyName = "ResName";
            ResNameDataGridViewTextBoxColumn.HeaderText = "ResName";
            ResNameDataGridViewTextBoxColumn.Name = "ResNameDataGridViewTextBoxColumn";
            ResNameDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // ResValueDataGridViewTextBoxColumn
            // 
            ResValueDataGridViewTextBoxColumn.DataPropertyName = "ResValue";
            ResValueDataGridViewTextBoxColumn.HeaderText = "ResValue";
            ResValueDataGridViewTextBoxColumn.Name = "ResValueDataGridViewTextBoxColumn";
            ResValueDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // StatDataGridViewTextBoxColumn
            // 
            StatDataGridViewTextBoxColumn.DataPropertyName = "Stat";
            StatDataGridViewTextBoxColumn.HeaderText = "Stat";
            StatDataGridViewTextBoxColumn.Name = "StatDataGridViewTextBoxColumn";
            StatDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // OperDataGridViewTextBoxColumn
            // 
            OperDataGridViewTextBoxColumn.DataPropertyName = "Oper";
            OperDataGridViewTextBoxColumn.HeaderText = "Oper";
            OperDataGridViewTextBoxColumn.Name = "OperDataGridViewTextBoxColumn";
            OperDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // ValueDataGridViewTextBoxColumn
            // 
            ValueDataGridViewTextBoxColumn.DataPropertyName = "Value";
            ValueDataGridViewTextBoxColumn.HeaderText = "Value";
            ValueDataGridViewTextBoxColumn.Name = "ValueDataGridViewTextBoxColumn";
            ValueDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // GradeNameDataGridViewTextBoxColumn
            // 
            GradeNameDataGridViewTextBoxColumn.DataPropertyName = "GradeName";
            GradeNameDataGridViewTextBoxColumn.HeaderText = "GradeName";
            GradeNameDataGridViewTextBoxColumn.Name = "GradeNameDataGridViewTextBoxColumn";
            GradeNameDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // HeadDataGridViewTextBoxColumn1
            // 
            HeadDataGridViewTextBoxColumn1.DataPropertyName = "Head";
            HeadDataGridViewTextBoxColumn1.HeaderText = "Head";
            HeadDataGridViewTextBoxColumn1.Name = "HeadDataGridViewTextBoxColumn1";
            HeadDataGridViewTextBoxColumn1.ReadOnly = true;
            // 
            // ucIsolation
            // 
            AutoScaleDimensions = new global::System.Drawing.SizeF(6.0F, 13.0F);
            AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(pnlMain);
            Name = "ucIsolation";
            Size = new global::System.Drawing.Size(736, 476);
            Load += new EventHandler(frmIsolation_Load);
            Disposed += new EventHandler(ucGenericTestForm_Disposed);
            ((System.ComponentModel.ISupportInitialize)ClsTestResultBindingSource).EndInit();
            contextMenuParams.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)TestGradeTypeBindingSource).EndInit();
            pnlMain.Panel1.ResumeLayout(false);
            pnlMain.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pnlMain).EndInit();
            pnlMain.ResumeLayout(false);
            pnlInfoPlot.Panel1.ResumeLayout(false);
            pnlInfoPlot.Panel2.ResumeLayout(false);
            pnlInfoPlot.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)pnlInfoPlot).EndInit();
            pnlInfoPlot.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)grdInfo).EndInit();
            tbChartButtons.ResumeLayout(false);
            pnlParamResult.Panel1.ResumeLayout(false);
            pnlParamResult.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pnlParamResult).EndInit();
            pnlParamResult.ResumeLayout(false);
            pnlParams.ResumeLayout(false);
            pnlParams.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)grdParams).EndInit();
            ((System.ComponentModel.ISupportInitialize)clsISOTestBindingSource1).EndInit();
            tbResults.ResumeLayout(false);
            TabPage1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)grdStats).EndInit();
            TabPage2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)grdResults).EndInit();
            TabPage3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)grdResultParams).EndInit();
            TabPage4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)grdGrades).EndInit();
            ResumeLayout(false);
        }

        private Quasi97.clsDGVSuggestColumn sourceDataGridViewTextBoxColumn;
        private Quasi97.clsDGVSuggestColumn groundDataGridViewTextBoxColumn;
        private DataGridViewCheckBoxColumn enableDataGridViewCheckBoxColumn;
        private Quasi97.clsDGVSuggestColumn grdResRange;

        public ToolTip ToolTip1;
        internal BindingSource ClsTestResultBindingSource;
        public ContextMenuStrip contextMenuParams;
        internal ToolStripMenuItem mnuShowHideParams;
        internal ToolStripMenuItem ShowHideInfoToolStripMenuItem;
        internal ToolStripMenuItem StatisticsToolStripMenuItem;
        internal ToolStripMenuItem AVGToolStripMenuItem;
        internal ToolStripMenuItem MaxToolStripMenuItem;
        internal ToolStripMenuItem MinToolStripMenuItem;
        internal ToolStripMenuItem RangeToolStripMenuItem;
        internal ToolStripMenuItem StdToolStripMenuItem;
        internal ToolStripMenuItem CODToolStripMenuItem;
        internal ToolStripMenuItem COVToolStripMenuItem;
        internal ToolStripMenuItem CLOSEToolStripMenuItem;
        internal BindingSource TestGradeTypeBindingSource;
        public SplitContainer pnlMain;
        internal SplitContainer pnlInfoPlot;
        internal DataGridView grdInfo;
        internal DataGridViewTextBoxColumn HeadDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn GradeDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn CyclesDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn TestTimeDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn TestNameDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn DatecolDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn TimeColDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn PartIDDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn OperatorIDDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn TesterIDDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn SpecIDDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn LotIDDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn CommentsDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn FailCodeDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn DataReferenceDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn PartRefDataGridViewTextBoxColumn;
        internal TableLayoutPanel tbChartButtons;
        internal Button btnShowAll;
        internal Button btnReset;
        public Gigasoft.ProEssentials.Pego grfData;
        internal Button btnClearResults;
        public SplitContainer pnlParamResult;
        public Panel pnlParams;
        public TextBox txtAvg;
        public TextBox txtCycles;
        public TextBox txtTrimRes;
        public DataGridView grdParams;
        public Button cmdReset;
        public Label Label4;
        public Label Label3;
        public Label lblTrimNumbers;
        public TabControl tbResults;
        internal TabPage TabPage1;
        internal DataGridView grdStats;
        internal DataGridViewTextBoxColumn ColResultName;
        internal DataGridViewTextBoxColumn ColAvg;
        internal DataGridViewTextBoxColumn colMax;
        internal DataGridViewTextBoxColumn colMin;
        internal DataGridViewTextBoxColumn colRange;
        internal DataGridViewTextBoxColumn colSTD;
        internal DataGridViewTextBoxColumn colCOD;
        internal DataGridViewTextBoxColumn colCOV;
        internal TabPage TabPage2;
        internal DataGridView grdResults;
        internal TabPage TabPage3;
        internal DataGridView grdResultParams;
        internal DataGridViewTextBoxColumn colParam;
        internal DataGridViewTextBoxColumn colValue;
        internal TabPage TabPage4;
        internal DataGridView grdGrades;
        internal DataGridViewTextBoxColumn DataGridViewTextBoxColumn1;
        internal DataGridViewTextBoxColumn Column2;
        internal DataGridViewTextBoxColumn Column5;
        internal DataGridViewTextBoxColumn ResNameDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn ResValueDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn StatDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn OperDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn ValueDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn GradeNameDataGridViewTextBoxColumn;
        internal DataGridViewTextBoxColumn HeadDataGridViewTextBoxColumn1;
        private BindingSource clsISOTestBindingSource1;
    }
}
