Partial Class ucProductionSetup
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.AVGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.contextMenuParams = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuShowHideParams = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowHideInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CODToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.COVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CLOSEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.splParamResults = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClearResults = New System.Windows.Forms.Button()
        Me.splParams = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAltSeq = New System.Windows.Forms.RadioButton()
        Me.grdTests = New System.Windows.Forms.DataGridView()
        Me.ColTests = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.EnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RetestOnFailDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TSeqTestsBindSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnTestSeq = New System.Windows.Forms.RadioButton()
        Me.btnGrading = New System.Windows.Forms.Button()
        Me.cmdCustomRes = New System.Windows.Forms.Button()
        Me.cmdProductionDisplay = New System.Windows.Forms.Button()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.TSeqParametersBindSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkBeepOnTestEnd = New System.Windows.Forms.CheckBox()
        Me.chkDisplayPlots = New System.Windows.Forms.CheckBox()
        Me.chkCalibReqd = New System.Windows.Forms.CheckBox()
        Me.chkTestPreamp = New System.Windows.Forms.CheckBox()
        Me.chkAbortonTestFailure = New System.Windows.Forms.CheckBox()
        Me.frmPreTest = New System.Windows.Forms.GroupBox()
        Me.chkPreTestEna = New System.Windows.Forms.CheckBox()
        Me.txtPreTestBias = New System.Windows.Forms.TextBox()
        Me.txtMaxRes = New System.Windows.Forms.TextBox()
        Me.txtMinRes = New System.Windows.Forms.TextBox()
        Me.lblCapBias = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblMaxRes = New System.Windows.Forms.Label()
        Me.chkClampOnContact = New System.Windows.Forms.CheckBox()
        Me.lblCycles = New System.Windows.Forms.Label()
        Me.tbResults = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grdStats = New System.Windows.Forms.DataGridView()
        Me.ColResultName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColAvg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRange = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSTD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCOD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCOV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grdResults = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grdResultParams = New System.Windows.Forms.DataGridView()
        Me.colParam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grdGrades = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OperDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GradesBindSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.tbPlot = New System.Windows.Forms.TabPage()
        Me.grfdata = New System.Windows.Forms.PictureBox()
        Me.tbGradeSummary = New System.Windows.Forms.TabPage()
        Me.grdGradeSummary = New System.Windows.Forms.DataGridView()
        Me.HeadDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GradeNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ResNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ResValueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OperDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GradeSummaryBindSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.grdHeadGrades = New System.Windows.Forms.DataGridView()
        Me.lblProductionTest = New System.Windows.Forms.Label()
        Me.lblOutcome = New System.Windows.Forms.Label()
        Me.splInfoMonitor = New System.Windows.Forms.SplitContainer()
        Me.grdInfo = New System.Windows.Forms.DataGridView()
        Me.ClsTestResultBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlTests = New System.Windows.Forms.Panel()
        Me.pnlProdDisplay = New System.Windows.Forms.Panel()
        Me.grdProductionDisplay = New System.Windows.Forms.DataGridView()
        Me.DisplayNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GaugeValueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProdDisplayItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.splMain = New System.Windows.Forms.SplitContainer()
        Me.splInfoParams = New System.Windows.Forms.SplitContainer()
        Me.dtaParam = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn35 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn36 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn37 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn38 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn39 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn40 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClsDGVSuggestColumn1 = New clsDGVSuggestColumn()
        Me.ClsTestParamBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.HeadDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Channel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestTimeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GradeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FailCodeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DatecolDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeColDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PartIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommentsDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OperatorIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TesterIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SpecIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LotIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataReferenceDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PartRefDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CyclesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.contextMenuParams.SuspendLayout()
        CType(Me.splParamResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splParamResults.Panel1.SuspendLayout()
        Me.splParamResults.Panel2.SuspendLayout()
        Me.splParamResults.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.splParams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splParams.Panel1.SuspendLayout()
        Me.splParams.Panel2.SuspendLayout()
        Me.splParams.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.grdTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TSeqTestsBindSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TSeqParametersBindSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmPreTest.SuspendLayout()
        Me.tbResults.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GradesBindSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbPlot.SuspendLayout()
        CType(Me.grfdata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbGradeSummary.SuspendLayout()
        CType(Me.grdGradeSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GradeSummaryBindSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.grdHeadGrades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splInfoMonitor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splInfoMonitor.Panel1.SuspendLayout()
        Me.splInfoMonitor.Panel2.SuspendLayout()
        Me.splInfoMonitor.SuspendLayout()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsTestResultBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProdDisplay.SuspendLayout()
        CType(Me.grdProductionDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProdDisplayItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        CType(Me.splInfoParams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splInfoParams.Panel1.SuspendLayout()
        Me.splInfoParams.Panel2.SuspendLayout()
        Me.splInfoParams.SuspendLayout()
        CType(Me.ClsTestParamBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AVGToolStripMenuItem
        '
        Me.AVGToolStripMenuItem.CheckOnClick = True
        Me.AVGToolStripMenuItem.Name = "AVGToolStripMenuItem"
        Me.AVGToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.AVGToolStripMenuItem.Tag = "1"
        Me.AVGToolStripMenuItem.Text = "AVG"
        '
        'contextMenuParams
        '
        Me.contextMenuParams.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowHideParams, Me.ShowHideInfoToolStripMenuItem, Me.StatisticsToolStripMenuItem})
        Me.contextMenuParams.Name = "contextMenuParams"
        Me.contextMenuParams.Size = New System.Drawing.Size(196, 70)
        '
        'mnuShowHideParams
        '
        Me.mnuShowHideParams.Name = "mnuShowHideParams"
        Me.mnuShowHideParams.Size = New System.Drawing.Size(195, 22)
        Me.mnuShowHideParams.Text = "Show/Hide &Parameters"
        '
        'ShowHideInfoToolStripMenuItem
        '
        Me.ShowHideInfoToolStripMenuItem.Name = "ShowHideInfoToolStripMenuItem"
        Me.ShowHideInfoToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.ShowHideInfoToolStripMenuItem.Text = "Show/Hide &Info"
        '
        'StatisticsToolStripMenuItem
        '
        Me.StatisticsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AVGToolStripMenuItem, Me.MaxToolStripMenuItem, Me.MinToolStripMenuItem, Me.RangeToolStripMenuItem, Me.StdToolStripMenuItem, Me.CODToolStripMenuItem, Me.COVToolStripMenuItem, Me.CLOSEToolStripMenuItem})
        Me.StatisticsToolStripMenuItem.Name = "StatisticsToolStripMenuItem"
        Me.StatisticsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.StatisticsToolStripMenuItem.Text = "Statistics"
        '
        'MaxToolStripMenuItem
        '
        Me.MaxToolStripMenuItem.CheckOnClick = True
        Me.MaxToolStripMenuItem.Name = "MaxToolStripMenuItem"
        Me.MaxToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.MaxToolStripMenuItem.Tag = "2"
        Me.MaxToolStripMenuItem.Text = "MAX"
        '
        'MinToolStripMenuItem
        '
        Me.MinToolStripMenuItem.CheckOnClick = True
        Me.MinToolStripMenuItem.Name = "MinToolStripMenuItem"
        Me.MinToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.MinToolStripMenuItem.Tag = "3"
        Me.MinToolStripMenuItem.Text = "MIN"
        '
        'RangeToolStripMenuItem
        '
        Me.RangeToolStripMenuItem.CheckOnClick = True
        Me.RangeToolStripMenuItem.Name = "RangeToolStripMenuItem"
        Me.RangeToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.RangeToolStripMenuItem.Tag = "4"
        Me.RangeToolStripMenuItem.Text = "RANGE"
        '
        'StdToolStripMenuItem
        '
        Me.StdToolStripMenuItem.CheckOnClick = True
        Me.StdToolStripMenuItem.Name = "StdToolStripMenuItem"
        Me.StdToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.StdToolStripMenuItem.Tag = "5"
        Me.StdToolStripMenuItem.Text = "STD"
        '
        'CODToolStripMenuItem
        '
        Me.CODToolStripMenuItem.CheckOnClick = True
        Me.CODToolStripMenuItem.Name = "CODToolStripMenuItem"
        Me.CODToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.CODToolStripMenuItem.Tag = "6"
        Me.CODToolStripMenuItem.Text = "COD"
        '
        'COVToolStripMenuItem
        '
        Me.COVToolStripMenuItem.CheckOnClick = True
        Me.COVToolStripMenuItem.Name = "COVToolStripMenuItem"
        Me.COVToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.COVToolStripMenuItem.Tag = "7"
        Me.COVToolStripMenuItem.Text = "COV"
        '
        'CLOSEToolStripMenuItem
        '
        Me.CLOSEToolStripMenuItem.Name = "CLOSEToolStripMenuItem"
        Me.CLOSEToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.CLOSEToolStripMenuItem.Tag = "0"
        Me.CLOSEToolStripMenuItem.Text = "CLOSE"
        '
        'splParamResults
        '
        Me.splParamResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splParamResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splParamResults.Location = New System.Drawing.Point(0, 0)
        Me.splParamResults.Name = "splParamResults"
        '
        'splParamResults.Panel1
        '
        Me.splParamResults.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.splParamResults.Panel1.Controls.Add(Me.TableLayoutPanel3)
        '
        'splParamResults.Panel2
        '
        Me.splParamResults.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splParamResults.Panel2.Controls.Add(Me.tbResults)
        Me.splParamResults.Size = New System.Drawing.Size(883, 404)
        Me.splParamResults.SplitterDistance = 457
        Me.splParamResults.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.btnClearResults, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.splParams, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(455, 402)
        Me.TableLayoutPanel3.TabIndex = 27
        '
        'btnClearResults
        '
        Me.TableLayoutPanel3.SetColumnSpan(Me.btnClearResults, 2)
        Me.btnClearResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClearResults.Location = New System.Drawing.Point(3, 370)
        Me.btnClearResults.Name = "btnClearResults"
        Me.btnClearResults.Size = New System.Drawing.Size(449, 29)
        Me.btnClearResults.TabIndex = 26
        Me.btnClearResults.Text = "Clear Results"
        Me.btnClearResults.UseVisualStyleBackColor = True
        '
        'splParams
        '
        Me.TableLayoutPanel3.SetColumnSpan(Me.splParams, 2)
        Me.splParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splParams.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splParams.Location = New System.Drawing.Point(3, 3)
        Me.splParams.Name = "splParams"
        '
        'splParams.Panel1
        '
        Me.splParams.Panel1.AutoScroll = True
        Me.splParams.Panel1.AutoScrollMinSize = New System.Drawing.Size(175, 0)
        Me.splParams.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.splParams.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.splParams.Panel1MinSize = 175
        '
        'splParams.Panel2
        '
        Me.splParams.Panel2.AutoScroll = True
        Me.splParams.Panel2.AutoScrollMinSize = New System.Drawing.Size(150, 300)
        Me.splParams.Panel2.Controls.Add(Me.btnGrading)
        Me.splParams.Panel2.Controls.Add(Me.cmdCustomRes)
        Me.splParams.Panel2.Controls.Add(Me.cmdProductionDisplay)
        Me.splParams.Panel2.Controls.Add(Me.txtCycles)
        Me.splParams.Panel2.Controls.Add(Me.chkBeepOnTestEnd)
        Me.splParams.Panel2.Controls.Add(Me.chkDisplayPlots)
        Me.splParams.Panel2.Controls.Add(Me.chkCalibReqd)
        Me.splParams.Panel2.Controls.Add(Me.chkTestPreamp)
        Me.splParams.Panel2.Controls.Add(Me.chkAbortonTestFailure)
        Me.splParams.Panel2.Controls.Add(Me.frmPreTest)
        Me.splParams.Panel2.Controls.Add(Me.lblCycles)
        Me.splParams.Panel2MinSize = 175
        Me.splParams.Size = New System.Drawing.Size(449, 361)
        Me.splParams.SplitterDistance = 259
        Me.splParams.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnAltSeq, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.grdTests, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTestSeq, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(259, 361)
        Me.TableLayoutPanel2.TabIndex = 45
        '
        'btnAltSeq
        '
        Me.btnAltSeq.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnAltSeq.AutoSize = True
        Me.btnAltSeq.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAltSeq.Location = New System.Drawing.Point(132, 3)
        Me.btnAltSeq.Name = "btnAltSeq"
        Me.btnAltSeq.Size = New System.Drawing.Size(124, 23)
        Me.btnAltSeq.TabIndex = 1
        Me.btnAltSeq.Text = "Alt Sequence"
        Me.btnAltSeq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAltSeq.UseVisualStyleBackColor = True
        '
        'grdTests
        '
        Me.grdTests.AllowUserToResizeColumns = False
        Me.grdTests.AllowUserToResizeRows = False
        Me.grdTests.AutoGenerateColumns = False
        Me.grdTests.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColTests, Me.EnableDataGridViewCheckBoxColumn, Me.RetestOnFailDataGridViewCheckBoxColumn})
        Me.TableLayoutPanel2.SetColumnSpan(Me.grdTests, 2)
        Me.grdTests.DataSource = Me.TSeqTestsBindSource
        Me.grdTests.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTests.Location = New System.Drawing.Point(3, 32)
        Me.grdTests.Name = "grdTests"
        Me.grdTests.RowHeadersWidth = 25
        Me.grdTests.RowTemplate.Height = 20
        Me.grdTests.Size = New System.Drawing.Size(253, 326)
        Me.grdTests.TabIndex = 44
        '
        'ColTests
        '
        Me.ColTests.DataPropertyName = "TestKey"
        Me.ColTests.DisplayStyleForCurrentCellOnly = True
        Me.ColTests.HeaderText = "Test"
        Me.ColTests.Name = "ColTests"
        Me.ColTests.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColTests.Width = 140
        '
        'EnableDataGridViewCheckBoxColumn
        '
        Me.EnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnableDataGridViewCheckBoxColumn.DataPropertyName = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.HeaderText = "ON"
        Me.EnableDataGridViewCheckBoxColumn.Name = "EnableDataGridViewCheckBoxColumn"
        Me.EnableDataGridViewCheckBoxColumn.Width = 29
        '
        'RetestOnFailDataGridViewCheckBoxColumn
        '
        Me.RetestOnFailDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.RetestOnFailDataGridViewCheckBoxColumn.DataPropertyName = "RetestOnFail"
        Me.RetestOnFailDataGridViewCheckBoxColumn.HeaderText = "Retest"
        Me.RetestOnFailDataGridViewCheckBoxColumn.Name = "RetestOnFailDataGridViewCheckBoxColumn"
        Me.RetestOnFailDataGridViewCheckBoxColumn.Width = 44
        '
        'TSeqTestsBindSource
        '
        Me.TSeqTestsBindSource.AllowNew = True
        Me.TSeqTestsBindSource.DataSource = GetType(clsTestSeqNET.TestSeqItem)
        '
        'btnTestSeq
        '
        Me.btnTestSeq.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnTestSeq.AutoSize = True
        Me.btnTestSeq.Checked = True
        Me.btnTestSeq.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTestSeq.Location = New System.Drawing.Point(3, 3)
        Me.btnTestSeq.Name = "btnTestSeq"
        Me.btnTestSeq.Size = New System.Drawing.Size(123, 23)
        Me.btnTestSeq.TabIndex = 0
        Me.btnTestSeq.TabStop = True
        Me.btnTestSeq.Text = "Test Sequence"
        Me.btnTestSeq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnTestSeq.UseVisualStyleBackColor = True
        '
        'btnGrading
        '
        Me.btnGrading.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGrading.Location = New System.Drawing.Point(3, 3)
        Me.btnGrading.Name = "btnGrading"
        Me.btnGrading.Size = New System.Drawing.Size(169, 27)
        Me.btnGrading.TabIndex = 57
        Me.btnGrading.Text = "Grading Setup"
        Me.btnGrading.UseVisualStyleBackColor = True
        '
        'cmdCustomRes
        '
        Me.cmdCustomRes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCustomRes.Location = New System.Drawing.Point(3, 30)
        Me.cmdCustomRes.Name = "cmdCustomRes"
        Me.cmdCustomRes.Size = New System.Drawing.Size(169, 27)
        Me.cmdCustomRes.TabIndex = 56
        Me.cmdCustomRes.Text = "Custom Results"
        Me.cmdCustomRes.UseVisualStyleBackColor = True
        '
        'cmdProductionDisplay
        '
        Me.cmdProductionDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdProductionDisplay.Location = New System.Drawing.Point(3, 57)
        Me.cmdProductionDisplay.Name = "cmdProductionDisplay"
        Me.cmdProductionDisplay.Size = New System.Drawing.Size(169, 27)
        Me.cmdProductionDisplay.TabIndex = 55
        Me.cmdProductionDisplay.Text = "Production Display"
        Me.cmdProductionDisplay.UseVisualStyleBackColor = True
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.TSeqParametersBindSource, "Cycles", True))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(61, 89)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(111, 20)
        Me.txtCycles.TabIndex = 53
        '
        'TSeqParametersBindSource
        '
        Me.TSeqParametersBindSource.AllowNew = False
        Me.TSeqParametersBindSource.DataSource = GetType(clsTestSeqNET)
        '
        'chkBeepOnTestEnd
        '
        Me.chkBeepOnTestEnd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkBeepOnTestEnd.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBeepOnTestEnd.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.TSeqParametersBindSource, "BeepOnTestEnd", True))
        Me.chkBeepOnTestEnd.Location = New System.Drawing.Point(9, 112)
        Me.chkBeepOnTestEnd.Name = "chkBeepOnTestEnd"
        Me.chkBeepOnTestEnd.Size = New System.Drawing.Size(163, 19)
        Me.chkBeepOnTestEnd.TabIndex = 52
        Me.chkBeepOnTestEnd.Text = "Beep on Test Completion"
        Me.chkBeepOnTestEnd.UseVisualStyleBackColor = True
        '
        'chkDisplayPlots
        '
        Me.chkDisplayPlots.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDisplayPlots.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDisplayPlots.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.TSeqParametersBindSource, "DisplayPlots", True))
        Me.chkDisplayPlots.Location = New System.Drawing.Point(9, 131)
        Me.chkDisplayPlots.Name = "chkDisplayPlots"
        Me.chkDisplayPlots.Size = New System.Drawing.Size(163, 19)
        Me.chkDisplayPlots.TabIndex = 51
        Me.chkDisplayPlots.Text = "Display Plots"
        Me.chkDisplayPlots.UseVisualStyleBackColor = True
        '
        'chkCalibReqd
        '
        Me.chkCalibReqd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCalibReqd.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCalibReqd.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.TSeqParametersBindSource, "CalibReqd", True))
        Me.chkCalibReqd.Location = New System.Drawing.Point(9, 150)
        Me.chkCalibReqd.Name = "chkCalibReqd"
        Me.chkCalibReqd.Size = New System.Drawing.Size(163, 19)
        Me.chkCalibReqd.TabIndex = 50
        Me.chkCalibReqd.Text = "Calibration Required"
        Me.chkCalibReqd.UseVisualStyleBackColor = True
        '
        'chkTestPreamp
        '
        Me.chkTestPreamp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTestPreamp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTestPreamp.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.TSeqParametersBindSource, "TestPreamp", True))
        Me.chkTestPreamp.Location = New System.Drawing.Point(9, 169)
        Me.chkTestPreamp.Name = "chkTestPreamp"
        Me.chkTestPreamp.Size = New System.Drawing.Size(163, 19)
        Me.chkTestPreamp.TabIndex = 49
        Me.chkTestPreamp.Text = "Test Preamp Comunication"
        Me.chkTestPreamp.UseVisualStyleBackColor = True
        '
        'chkAbortonTestFailure
        '
        Me.chkAbortonTestFailure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAbortonTestFailure.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAbortonTestFailure.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.TSeqParametersBindSource, "EarlyAbortOnFailure", True))
        Me.chkAbortonTestFailure.Location = New System.Drawing.Point(9, 188)
        Me.chkAbortonTestFailure.Name = "chkAbortonTestFailure"
        Me.chkAbortonTestFailure.Size = New System.Drawing.Size(163, 19)
        Me.chkAbortonTestFailure.TabIndex = 48
        Me.chkAbortonTestFailure.Text = "Skip Tests on Head Failure"
        Me.chkAbortonTestFailure.UseVisualStyleBackColor = True
        '
        'frmPreTest
        '
        Me.frmPreTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frmPreTest.Controls.Add(Me.chkPreTestEna)
        Me.frmPreTest.Controls.Add(Me.txtPreTestBias)
        Me.frmPreTest.Controls.Add(Me.txtMaxRes)
        Me.frmPreTest.Controls.Add(Me.txtMinRes)
        Me.frmPreTest.Controls.Add(Me.lblCapBias)
        Me.frmPreTest.Controls.Add(Me.Label1)
        Me.frmPreTest.Controls.Add(Me.lblMaxRes)
        Me.frmPreTest.Controls.Add(Me.chkClampOnContact)
        Me.frmPreTest.Location = New System.Drawing.Point(9, 222)
        Me.frmPreTest.Name = "frmPreTest"
        Me.frmPreTest.Padding = New System.Windows.Forms.Padding(0)
        Me.frmPreTest.Size = New System.Drawing.Size(167, 122)
        Me.frmPreTest.TabIndex = 47
        Me.frmPreTest.TabStop = False
        Me.frmPreTest.Text = "Pre-Test Limits"
        '
        'chkPreTestEna
        '
        Me.chkPreTestEna.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPreTestEna.BackColor = System.Drawing.SystemColors.Control
        Me.chkPreTestEna.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPreTestEna.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.TSeqParametersBindSource, "PreTestEna", True))
        Me.chkPreTestEna.Location = New System.Drawing.Point(5, 13)
        Me.chkPreTestEna.Name = "chkPreTestEna"
        Me.chkPreTestEna.Size = New System.Drawing.Size(158, 16)
        Me.chkPreTestEna.TabIndex = 12
        Me.chkPreTestEna.Text = "Enabled"
        Me.chkPreTestEna.UseVisualStyleBackColor = True
        '
        'txtPreTestBias
        '
        Me.txtPreTestBias.AcceptsReturn = True
        Me.txtPreTestBias.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPreTestBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtPreTestBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPreTestBias.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.TSeqParametersBindSource, "PreTestAtBias", True))
        Me.txtPreTestBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPreTestBias.Location = New System.Drawing.Point(111, 29)
        Me.txtPreTestBias.MaxLength = 0
        Me.txtPreTestBias.Name = "txtPreTestBias"
        Me.txtPreTestBias.Size = New System.Drawing.Size(53, 20)
        Me.txtPreTestBias.TabIndex = 11
        Me.txtPreTestBias.Text = "33"
        '
        'txtMaxRes
        '
        Me.txtMaxRes.AcceptsReturn = True
        Me.txtMaxRes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxRes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxRes.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.TSeqParametersBindSource, "MaxRes", True))
        Me.txtMaxRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxRes.Location = New System.Drawing.Point(111, 69)
        Me.txtMaxRes.MaxLength = 0
        Me.txtMaxRes.Name = "txtMaxRes"
        Me.txtMaxRes.Size = New System.Drawing.Size(53, 20)
        Me.txtMaxRes.TabIndex = 10
        Me.txtMaxRes.Text = "33"
        '
        'txtMinRes
        '
        Me.txtMinRes.AcceptsReturn = True
        Me.txtMinRes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMinRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinRes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinRes.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.TSeqParametersBindSource, "MinRes", True))
        Me.txtMinRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinRes.Location = New System.Drawing.Point(111, 49)
        Me.txtMinRes.MaxLength = 0
        Me.txtMinRes.Name = "txtMinRes"
        Me.txtMinRes.Size = New System.Drawing.Size(53, 20)
        Me.txtMinRes.TabIndex = 9
        Me.txtMinRes.Text = "33"
        '
        'lblCapBias
        '
        Me.lblCapBias.AutoSize = True
        Me.lblCapBias.Location = New System.Drawing.Point(6, 32)
        Me.lblCapBias.Name = "lblCapBias"
        Me.lblCapBias.Size = New System.Drawing.Size(27, 13)
        Me.lblCapBias.TabIndex = 14
        Me.lblCapBias.Text = "Bias"
        Me.lblCapBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Max MRR (Ohm)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMaxRes
        '
        Me.lblMaxRes.AutoSize = True
        Me.lblMaxRes.Location = New System.Drawing.Point(6, 52)
        Me.lblMaxRes.Name = "lblMaxRes"
        Me.lblMaxRes.Size = New System.Drawing.Size(83, 13)
        Me.lblMaxRes.TabIndex = 13
        Me.lblMaxRes.Text = "Min MRR (Ohm)"
        Me.lblMaxRes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkClampOnContact
        '
        Me.chkClampOnContact.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkClampOnContact.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkClampOnContact.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.TSeqParametersBindSource, "SkipOnClampActive", True))
        Me.chkClampOnContact.Location = New System.Drawing.Point(5, 95)
        Me.chkClampOnContact.Name = "chkClampOnContact"
        Me.chkClampOnContact.Size = New System.Drawing.Size(158, 19)
        Me.chkClampOnContact.TabIndex = 48
        Me.chkClampOnContact.Text = "Skip on Clamp Active"
        Me.chkClampOnContact.UseVisualStyleBackColor = True
        '
        'lblCycles
        '
        Me.lblCycles.AutoSize = True
        Me.lblCycles.Location = New System.Drawing.Point(12, 89)
        Me.lblCycles.Name = "lblCycles"
        Me.lblCycles.Size = New System.Drawing.Size(41, 13)
        Me.lblCycles.TabIndex = 54
        Me.lblCycles.Text = "Passes"
        Me.lblCycles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbResults
        '
        Me.tbResults.ContextMenuStrip = Me.contextMenuParams
        Me.tbResults.Controls.Add(Me.TabPage1)
        Me.tbResults.Controls.Add(Me.TabPage2)
        Me.tbResults.Controls.Add(Me.TabPage3)
        Me.tbResults.Controls.Add(Me.TabPage4)
        Me.tbResults.Controls.Add(Me.tbPlot)
        Me.tbResults.Controls.Add(Me.tbGradeSummary)
        Me.tbResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbResults.Location = New System.Drawing.Point(0, 0)
        Me.tbResults.Name = "tbResults"
        Me.tbResults.SelectedIndex = 0
        Me.tbResults.Size = New System.Drawing.Size(420, 402)
        Me.tbResults.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdStats)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(412, 376)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Results"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grdStats
        '
        Me.grdStats.AllowUserToAddRows = False
        Me.grdStats.AllowUserToDeleteRows = False
        Me.grdStats.AllowUserToResizeRows = False
        Me.grdStats.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStats.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdStats.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdStats.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColResultName, Me.ColAvg, Me.colMax, Me.colMin, Me.colRange, Me.colSTD, Me.colCOD, Me.colCOV})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStats.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStats.Location = New System.Drawing.Point(3, 3)
        Me.grdStats.Margin = New System.Windows.Forms.Padding(0)
        Me.grdStats.Name = "grdStats"
        Me.grdStats.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStats.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grdStats.RowHeadersVisible = False
        Me.grdStats.RowHeadersWidth = 22
        Me.grdStats.RowTemplate.Height = 18
        Me.grdStats.Size = New System.Drawing.Size(406, 370)
        Me.grdStats.TabIndex = 1
        '
        'ColResultName
        '
        Me.ColResultName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColResultName.DataPropertyName = "Name"
        Me.ColResultName.FillWeight = 200.0!
        Me.ColResultName.HeaderText = "Result"
        Me.ColResultName.Name = "ColResultName"
        Me.ColResultName.ReadOnly = True
        '
        'ColAvg
        '
        Me.ColAvg.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColAvg.DataPropertyName = "AVG"
        Me.ColAvg.HeaderText = "Avg"
        Me.ColAvg.Name = "ColAvg"
        Me.ColAvg.ReadOnly = True
        '
        'colMax
        '
        Me.colMax.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colMax.DataPropertyName = "MAX"
        Me.colMax.HeaderText = "Max"
        Me.colMax.Name = "colMax"
        Me.colMax.ReadOnly = True
        '
        'colMin
        '
        Me.colMin.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colMin.DataPropertyName = "MIN"
        Me.colMin.HeaderText = "Min"
        Me.colMin.Name = "colMin"
        Me.colMin.ReadOnly = True
        '
        'colRange
        '
        Me.colRange.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colRange.DataPropertyName = "RNG"
        Me.colRange.HeaderText = "Range"
        Me.colRange.Name = "colRange"
        Me.colRange.ReadOnly = True
        '
        'colSTD
        '
        Me.colSTD.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colSTD.DataPropertyName = "STD"
        Me.colSTD.HeaderText = "STD"
        Me.colSTD.Name = "colSTD"
        Me.colSTD.ReadOnly = True
        '
        'colCOD
        '
        Me.colCOD.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colCOD.DataPropertyName = "COD"
        Me.colCOD.HeaderText = "COD"
        Me.colCOD.Name = "colCOD"
        Me.colCOD.ReadOnly = True
        '
        'colCOV
        '
        Me.colCOV.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colCOV.DataPropertyName = "COV"
        Me.colCOV.HeaderText = "COV"
        Me.colCOV.Name = "colCOV"
        Me.colCOV.ReadOnly = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grdResults)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(412, 374)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Data"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.AllowUserToAddRows = False
        Me.grdResults.AllowUserToDeleteRows = False
        Me.grdResults.AllowUserToResizeRows = False
        Me.grdResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResults.Location = New System.Drawing.Point(3, 3)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.ReadOnly = True
        Me.grdResults.RowHeadersVisible = False
        Me.grdResults.RowHeadersWidth = 20
        Me.grdResults.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.RowTemplate.Height = 18
        Me.grdResults.RowTemplate.ReadOnly = True
        Me.grdResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdResults.Size = New System.Drawing.Size(406, 368)
        Me.grdResults.TabIndex = 3
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grdResultParams)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(412, 374)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Parameters"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grdResultParams
        '
        Me.grdResultParams.AllowUserToAddRows = False
        Me.grdResultParams.AllowUserToDeleteRows = False
        Me.grdResultParams.AllowUserToResizeRows = False
        Me.grdResultParams.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdResultParams.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colParam, Me.colValue})
        Me.grdResultParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResultParams.Location = New System.Drawing.Point(3, 3)
        Me.grdResultParams.Margin = New System.Windows.Forms.Padding(0)
        Me.grdResultParams.Name = "grdResultParams"
        Me.grdResultParams.ReadOnly = True
        Me.grdResultParams.RowHeadersVisible = False
        Me.grdResultParams.RowHeadersWidth = 20
        Me.grdResultParams.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResultParams.RowTemplate.Height = 18
        Me.grdResultParams.Size = New System.Drawing.Size(406, 368)
        Me.grdResultParams.TabIndex = 2
        '
        'colParam
        '
        Me.colParam.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colParam.DataPropertyName = "Key"
        Me.colParam.FillWeight = 300.0!
        Me.colParam.HeaderText = "Parameter"
        Me.colParam.Name = "colParam"
        Me.colParam.ReadOnly = True
        '
        'colValue
        '
        Me.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colValue.DataPropertyName = "Value"
        Me.colValue.HeaderText = "Value"
        Me.colValue.Name = "colValue"
        Me.colValue.ReadOnly = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grdGrades)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(412, 374)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Grades"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grdGrades
        '
        Me.grdGrades.AllowUserToAddRows = False
        Me.grdGrades.AllowUserToDeleteRows = False
        Me.grdGrades.AllowUserToResizeRows = False
        Me.grdGrades.AutoGenerateColumns = False
        Me.grdGrades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrades.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.StatDataGridViewTextBoxColumn, Me.Column2, Me.OperDataGridViewTextBoxColumn, Me.Column5})
        Me.grdGrades.DataSource = Me.GradesBindSource
        Me.grdGrades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGrades.Location = New System.Drawing.Point(3, 3)
        Me.grdGrades.Name = "grdGrades"
        Me.grdGrades.ReadOnly = True
        Me.grdGrades.RowHeadersVisible = False
        Me.grdGrades.RowHeadersWidth = 20
        Me.grdGrades.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdGrades.RowTemplate.Height = 18
        Me.grdGrades.Size = New System.Drawing.Size(406, 368)
        Me.grdGrades.TabIndex = 2
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.DataPropertyName = "ResName"
        Me.Column1.HeaderText = "Result"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'StatDataGridViewTextBoxColumn
        '
        Me.StatDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.StatDataGridViewTextBoxColumn.DataPropertyName = "Stat"
        Me.StatDataGridViewTextBoxColumn.HeaderText = "Stat"
        Me.StatDataGridViewTextBoxColumn.Name = "StatDataGridViewTextBoxColumn"
        Me.StatDataGridViewTextBoxColumn.ReadOnly = True
        Me.StatDataGridViewTextBoxColumn.Width = 51
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.DataPropertyName = "ResValue"
        Me.Column2.FillWeight = 25.0!
        Me.Column2.HeaderText = "Value"
        Me.Column2.MinimumWidth = 25
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'OperDataGridViewTextBoxColumn
        '
        Me.OperDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.OperDataGridViewTextBoxColumn.DataPropertyName = "Oper"
        Me.OperDataGridViewTextBoxColumn.FillWeight = 50.0!
        Me.OperDataGridViewTextBoxColumn.HeaderText = "Oper"
        Me.OperDataGridViewTextBoxColumn.Name = "OperDataGridViewTextBoxColumn"
        Me.OperDataGridViewTextBoxColumn.ReadOnly = True
        Me.OperDataGridViewTextBoxColumn.Width = 55
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column5.DataPropertyName = "Value"
        Me.Column5.FillWeight = 25.0!
        Me.Column5.HeaderText = "Spec"
        Me.Column5.MinimumWidth = 25
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        '
        'GradesBindSource
        '
        Me.GradesBindSource.DataSource = GetType(TestGradeType)
        '
        'tbPlot
        '
        Me.tbPlot.Controls.Add(Me.grfdata)
        Me.tbPlot.Location = New System.Drawing.Point(4, 22)
        Me.tbPlot.Name = "tbPlot"
        Me.tbPlot.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPlot.Size = New System.Drawing.Size(412, 374)
        Me.tbPlot.TabIndex = 4
        Me.tbPlot.Text = "Plots"
        Me.tbPlot.UseVisualStyleBackColor = True
        '
        'grfdata
        '
        Me.grfdata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grfdata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfdata.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grfdata.Location = New System.Drawing.Point(3, 3)
        Me.grfdata.Name = "grfdata"
        Me.grfdata.Size = New System.Drawing.Size(406, 368)
        Me.grfdata.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.grfdata.TabIndex = 33
        Me.grfdata.TabStop = False
        '
        'tbGradeSummary
        '
        Me.tbGradeSummary.Controls.Add(Me.grdGradeSummary)
        Me.tbGradeSummary.Location = New System.Drawing.Point(4, 22)
        Me.tbGradeSummary.Name = "tbGradeSummary"
        Me.tbGradeSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGradeSummary.Size = New System.Drawing.Size(412, 374)
        Me.tbGradeSummary.TabIndex = 5
        Me.tbGradeSummary.Text = "Summary"
        Me.tbGradeSummary.UseVisualStyleBackColor = True
        '
        'grdGradeSummary
        '
        Me.grdGradeSummary.AllowUserToAddRows = False
        Me.grdGradeSummary.AllowUserToDeleteRows = False
        Me.grdGradeSummary.AllowUserToResizeColumns = False
        Me.grdGradeSummary.AllowUserToResizeRows = False
        Me.grdGradeSummary.AutoGenerateColumns = False
        Me.grdGradeSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGradeSummary.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.HeadDataGridViewTextBoxColumn1, Me.GradeNameDataGridViewTextBoxColumn, Me.ResNameDataGridViewTextBoxColumn, Me.ResValueDataGridViewTextBoxColumn, Me.StatDataGridViewTextBoxColumn1, Me.OperDataGridViewTextBoxColumn1, Me.ValueDataGridViewTextBoxColumn})
        Me.grdGradeSummary.DataSource = Me.GradeSummaryBindSource
        Me.grdGradeSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGradeSummary.Location = New System.Drawing.Point(3, 3)
        Me.grdGradeSummary.Name = "grdGradeSummary"
        Me.grdGradeSummary.ReadOnly = True
        Me.grdGradeSummary.RowHeadersVisible = False
        Me.grdGradeSummary.RowTemplate.Height = 20
        Me.grdGradeSummary.Size = New System.Drawing.Size(406, 368)
        Me.grdGradeSummary.TabIndex = 0
        '
        'HeadDataGridViewTextBoxColumn1
        '
        Me.HeadDataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.HeadDataGridViewTextBoxColumn1.DataPropertyName = "Head"
        Me.HeadDataGridViewTextBoxColumn1.HeaderText = "Head"
        Me.HeadDataGridViewTextBoxColumn1.Name = "HeadDataGridViewTextBoxColumn1"
        Me.HeadDataGridViewTextBoxColumn1.ReadOnly = True
        Me.HeadDataGridViewTextBoxColumn1.Width = 58
        '
        'GradeNameDataGridViewTextBoxColumn
        '
        Me.GradeNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.GradeNameDataGridViewTextBoxColumn.DataPropertyName = "GradeName"
        Me.GradeNameDataGridViewTextBoxColumn.HeaderText = "Grade"
        Me.GradeNameDataGridViewTextBoxColumn.Name = "GradeNameDataGridViewTextBoxColumn"
        Me.GradeNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ResNameDataGridViewTextBoxColumn
        '
        Me.ResNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ResNameDataGridViewTextBoxColumn.DataPropertyName = "ResName"
        Me.ResNameDataGridViewTextBoxColumn.HeaderText = "Result"
        Me.ResNameDataGridViewTextBoxColumn.Name = "ResNameDataGridViewTextBoxColumn"
        Me.ResNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ResValueDataGridViewTextBoxColumn
        '
        Me.ResValueDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.ResValueDataGridViewTextBoxColumn.DataPropertyName = "ResValue"
        Me.ResValueDataGridViewTextBoxColumn.HeaderText = "Value"
        Me.ResValueDataGridViewTextBoxColumn.Name = "ResValueDataGridViewTextBoxColumn"
        Me.ResValueDataGridViewTextBoxColumn.ReadOnly = True
        Me.ResValueDataGridViewTextBoxColumn.Width = 59
        '
        'StatDataGridViewTextBoxColumn1
        '
        Me.StatDataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.StatDataGridViewTextBoxColumn1.DataPropertyName = "Stat"
        Me.StatDataGridViewTextBoxColumn1.HeaderText = "Stat"
        Me.StatDataGridViewTextBoxColumn1.Name = "StatDataGridViewTextBoxColumn1"
        Me.StatDataGridViewTextBoxColumn1.ReadOnly = True
        Me.StatDataGridViewTextBoxColumn1.Width = 51
        '
        'OperDataGridViewTextBoxColumn1
        '
        Me.OperDataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.OperDataGridViewTextBoxColumn1.DataPropertyName = "Oper"
        Me.OperDataGridViewTextBoxColumn1.HeaderText = "Oper"
        Me.OperDataGridViewTextBoxColumn1.Name = "OperDataGridViewTextBoxColumn1"
        Me.OperDataGridViewTextBoxColumn1.ReadOnly = True
        Me.OperDataGridViewTextBoxColumn1.Width = 55
        '
        'ValueDataGridViewTextBoxColumn
        '
        Me.ValueDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.ValueDataGridViewTextBoxColumn.DataPropertyName = "Value"
        Me.ValueDataGridViewTextBoxColumn.HeaderText = "Spec"
        Me.ValueDataGridViewTextBoxColumn.Name = "ValueDataGridViewTextBoxColumn"
        Me.ValueDataGridViewTextBoxColumn.ReadOnly = True
        Me.ValueDataGridViewTextBoxColumn.Width = 57
        '
        'GradeSummaryBindSource
        '
        Me.GradeSummaryBindSource.DataSource = GetType(TestGradeType)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grdHeadGrades, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblProductionTest, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblOutcome, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(881, 45)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'grdHeadGrades
        '
        Me.grdHeadGrades.AllowUserToAddRows = False
        Me.grdHeadGrades.AllowUserToDeleteRows = False
        Me.grdHeadGrades.AllowUserToResizeColumns = False
        Me.grdHeadGrades.AllowUserToResizeRows = False
        Me.grdHeadGrades.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdHeadGrades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdHeadGrades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdHeadGrades.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdHeadGrades.Location = New System.Drawing.Point(38, 3)
        Me.grdHeadGrades.Name = "grdHeadGrades"
        Me.grdHeadGrades.ReadOnly = True
        Me.grdHeadGrades.RowHeadersVisible = False
        Me.TableLayoutPanel1.SetRowSpan(Me.grdHeadGrades, 2)
        Me.grdHeadGrades.Size = New System.Drawing.Size(840, 39)
        Me.grdHeadGrades.TabIndex = 47
        '
        'lblProductionTest
        '
        Me.lblProductionTest.AutoSize = True
        Me.lblProductionTest.BackColor = System.Drawing.SystemColors.Window
        Me.lblProductionTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProductionTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductionTest.ForeColor = System.Drawing.Color.Black
        Me.lblProductionTest.Location = New System.Drawing.Point(3, 0)
        Me.lblProductionTest.Name = "lblProductionTest"
        Me.lblProductionTest.Size = New System.Drawing.Size(29, 22)
        Me.lblProductionTest.TabIndex = 2
        Me.lblProductionTest.Text = "run"
        Me.lblProductionTest.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOutcome
        '
        Me.lblOutcome.AutoSize = True
        Me.lblOutcome.BackColor = System.Drawing.SystemColors.Window
        Me.lblOutcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOutcome.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutcome.ForeColor = System.Drawing.Color.Black
        Me.lblOutcome.Location = New System.Drawing.Point(3, 22)
        Me.lblOutcome.Name = "lblOutcome"
        Me.lblOutcome.Size = New System.Drawing.Size(29, 23)
        Me.lblOutcome.TabIndex = 3
        Me.lblOutcome.Text = "..."
        Me.lblOutcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'splInfoMonitor
        '
        Me.splInfoMonitor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splInfoMonitor.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splInfoMonitor.Location = New System.Drawing.Point(0, 0)
        Me.splInfoMonitor.Name = "splInfoMonitor"
        '
        'splInfoMonitor.Panel1
        '
        Me.splInfoMonitor.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.splInfoMonitor.Panel1.Controls.Add(Me.grdInfo)
        Me.splInfoMonitor.Panel1.Controls.Add(Me.pnlTests)
        '
        'splInfoMonitor.Panel2
        '
        Me.splInfoMonitor.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splInfoMonitor.Panel2.Controls.Add(Me.pnlProdDisplay)
        Me.splInfoMonitor.Size = New System.Drawing.Size(881, 88)
        Me.splInfoMonitor.SplitterDistance = 651
        Me.splInfoMonitor.TabIndex = 0
        '
        'grdInfo
        '
        Me.grdInfo.AllowDrop = True
        Me.grdInfo.AllowUserToAddRows = False
        Me.grdInfo.AllowUserToResizeRows = False
        Me.grdInfo.AutoGenerateColumns = False
        Me.grdInfo.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdInfo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.HeadDataGridViewTextBoxColumn, Me.Channel, Me.TestTimeDataGridViewTextBoxColumn, Me.GradeDataGridViewTextBoxColumn, Me.FailCodeDataGridViewTextBoxColumn, Me.DatecolDataGridViewTextBoxColumn, Me.TimeColDataGridViewTextBoxColumn, Me.PartIDDataGridViewTextBoxColumn, Me.CommentsDataGridViewTextBoxColumn, Me.TestNameDataGridViewTextBoxColumn, Me.OperatorIDDataGridViewTextBoxColumn, Me.TesterIDDataGridViewTextBoxColumn, Me.SpecIDDataGridViewTextBoxColumn, Me.LotIDDataGridViewTextBoxColumn, Me.DataReferenceDataGridViewTextBoxColumn, Me.PartRefDataGridViewTextBoxColumn, Me.CyclesDataGridViewTextBoxColumn})
        Me.grdInfo.DataSource = Me.ClsTestResultBindingSource
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdInfo.DefaultCellStyle = DataGridViewCellStyle4
        Me.grdInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.grdInfo.Name = "grdInfo"
        Me.grdInfo.ReadOnly = True
        Me.grdInfo.RowHeadersWidth = 22
        Me.grdInfo.RowTemplate.Height = 18
        Me.grdInfo.RowTemplate.ReadOnly = True
        Me.grdInfo.Size = New System.Drawing.Size(651, 88)
        Me.grdInfo.TabIndex = 3
        '
        'ClsTestResultBindingSource
        '
        Me.ClsTestResultBindingSource.AllowNew = False
        Me.ClsTestResultBindingSource.DataSource = GetType(ResultNet)
        '
        'pnlTests
        '
        Me.pnlTests.Location = New System.Drawing.Point(239, 48)
        Me.pnlTests.Name = "pnlTests"
        Me.pnlTests.Size = New System.Drawing.Size(394, 348)
        Me.pnlTests.TabIndex = 51
        '
        'pnlProdDisplay
        '
        Me.pnlProdDisplay.Controls.Add(Me.grdProductionDisplay)
        Me.pnlProdDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProdDisplay.Location = New System.Drawing.Point(0, 0)
        Me.pnlProdDisplay.Name = "pnlProdDisplay"
        Me.pnlProdDisplay.Size = New System.Drawing.Size(226, 88)
        Me.pnlProdDisplay.TabIndex = 28
        '
        'grdProductionDisplay
        '
        Me.grdProductionDisplay.AllowUserToAddRows = False
        Me.grdProductionDisplay.AllowUserToDeleteRows = False
        Me.grdProductionDisplay.AllowUserToResizeColumns = False
        Me.grdProductionDisplay.AllowUserToResizeRows = False
        Me.grdProductionDisplay.AutoGenerateColumns = False
        Me.grdProductionDisplay.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdProductionDisplay.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DisplayNameDataGridViewTextBoxColumn, Me.GaugeValueDataGridViewTextBoxColumn})
        Me.grdProductionDisplay.DataSource = Me.ProdDisplayItemBindingSource
        Me.grdProductionDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdProductionDisplay.Location = New System.Drawing.Point(0, 0)
        Me.grdProductionDisplay.Name = "grdProductionDisplay"
        Me.grdProductionDisplay.ReadOnly = True
        Me.grdProductionDisplay.RowHeadersVisible = False
        Me.grdProductionDisplay.RowTemplate.Height = 20
        Me.grdProductionDisplay.Size = New System.Drawing.Size(226, 88)
        Me.grdProductionDisplay.TabIndex = 0
        '
        'DisplayNameDataGridViewTextBoxColumn
        '
        Me.DisplayNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DisplayNameDataGridViewTextBoxColumn.DataPropertyName = "DisplayName"
        Me.DisplayNameDataGridViewTextBoxColumn.FillWeight = 150.0!
        Me.DisplayNameDataGridViewTextBoxColumn.HeaderText = "Production Monitor"
        Me.DisplayNameDataGridViewTextBoxColumn.Name = "DisplayNameDataGridViewTextBoxColumn"
        Me.DisplayNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'GaugeValueDataGridViewTextBoxColumn
        '
        Me.GaugeValueDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.GaugeValueDataGridViewTextBoxColumn.DataPropertyName = "GaugeValue"
        Me.GaugeValueDataGridViewTextBoxColumn.HeaderText = "Value"
        Me.GaugeValueDataGridViewTextBoxColumn.Name = "GaugeValueDataGridViewTextBoxColumn"
        Me.GaugeValueDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ProdDisplayItemBindingSource
        '
        Me.ProdDisplayItemBindingSource.AllowNew = False
        Me.ProdDisplayItemBindingSource.DataSource = GetType(clsTestSeqNET.ProdDisplayItem)
        '
        'splMain
        '
        Me.splMain.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.splMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMain.Location = New System.Drawing.Point(0, 0)
        Me.splMain.Name = "splMain"
        Me.splMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.Controls.Add(Me.splInfoParams)
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.Controls.Add(Me.splParamResults)
        Me.splMain.Size = New System.Drawing.Size(883, 547)
        Me.splMain.SplitterDistance = 139
        Me.splMain.TabIndex = 49
        '
        'splInfoParams
        '
        Me.splInfoParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splInfoParams.Location = New System.Drawing.Point(0, 0)
        Me.splInfoParams.Name = "splInfoParams"
        Me.splInfoParams.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splInfoParams.Panel1
        '
        Me.splInfoParams.Panel1.Controls.Add(Me.splInfoMonitor)
        '
        'splInfoParams.Panel2
        '
        Me.splInfoParams.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splInfoParams.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.splInfoParams.Size = New System.Drawing.Size(881, 137)
        Me.splInfoParams.SplitterDistance = 88
        Me.splInfoParams.TabIndex = 0
        '
        'dtaParam
        '
        Me.dtaParam.BackColor = System.Drawing.Color.Red
        Me.dtaParam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dtaParam.ForeColor = System.Drawing.Color.Black
        Me.dtaParam.Location = New System.Drawing.Point(10, 48)
        Me.dtaParam.Name = "dtaParam"
        Me.dtaParam.Size = New System.Drawing.Size(147, 23)
        Me.dtaParam.TabIndex = 48
        Me.dtaParam.Text = "dtaParam"
        Me.dtaParam.Visible = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Name"
        Me.DataGridViewTextBoxColumn1.FillWeight = 200.0!
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "AVG"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Avg"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 75
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "resultstats.max"
        Me.DataGridViewTextBoxColumn3.FillWeight = 200.0!
        Me.DataGridViewTextBoxColumn3.Frozen = True
        Me.DataGridViewTextBoxColumn3.HeaderText = "Max"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "resultstats.min"
        Me.DataGridViewTextBoxColumn4.Frozen = True
        Me.DataGridViewTextBoxColumn4.HeaderText = "Min"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "RANGE"
        Me.DataGridViewTextBoxColumn5.HeaderText = "Range"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "STD"
        Me.DataGridViewTextBoxColumn6.HeaderText = "STD"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "COD"
        Me.DataGridViewTextBoxColumn7.HeaderText = "COD"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "COV"
        Me.DataGridViewTextBoxColumn8.HeaderText = "COV"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "Key"
        Me.DataGridViewTextBoxColumn9.FillWeight = 300.0!
        Me.DataGridViewTextBoxColumn9.HeaderText = "Parameter"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "Value"
        Me.DataGridViewTextBoxColumn10.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "ResName"
        Me.DataGridViewTextBoxColumn11.FillWeight = 300.0!
        Me.DataGridViewTextBoxColumn11.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "ResValue"
        Me.DataGridViewTextBoxColumn12.FillWeight = 25.0!
        Me.DataGridViewTextBoxColumn12.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn12.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "Stat"
        Me.DataGridViewTextBoxColumn13.FillWeight = 25.0!
        Me.DataGridViewTextBoxColumn13.HeaderText = "Stat"
        Me.DataGridViewTextBoxColumn13.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "Oper"
        Me.DataGridViewTextBoxColumn14.FillWeight = 25.0!
        Me.DataGridViewTextBoxColumn14.HeaderText = "Oper"
        Me.DataGridViewTextBoxColumn14.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "Spec"
        Me.DataGridViewTextBoxColumn15.FillWeight = 25.0!
        Me.DataGridViewTextBoxColumn15.HeaderText = "Spec"
        Me.DataGridViewTextBoxColumn15.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "Grade"
        Me.DataGridViewTextBoxColumn16.HeaderText = "Grade"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn17.DataPropertyName = "DisplayName"
        Me.DataGridViewTextBoxColumn17.FillWeight = 150.0!
        Me.DataGridViewTextBoxColumn17.HeaderText = "Production Monitor"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn18.DataPropertyName = "GaugeValue"
        Me.DataGridViewTextBoxColumn18.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn19.DataPropertyName = "Name"
        Me.DataGridViewTextBoxColumn19.FillWeight = 200.0!
        Me.DataGridViewTextBoxColumn19.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn20.DataPropertyName = "AVG"
        Me.DataGridViewTextBoxColumn20.HeaderText = "Avg"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn21.DataPropertyName = "MAX"
        Me.DataGridViewTextBoxColumn21.HeaderText = "Max"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn22.DataPropertyName = "MIN"
        Me.DataGridViewTextBoxColumn22.HeaderText = "Min"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn23.DataPropertyName = "RNG"
        Me.DataGridViewTextBoxColumn23.HeaderText = "Range"
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn24.DataPropertyName = "STD"
        Me.DataGridViewTextBoxColumn24.HeaderText = "STD"
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn25.DataPropertyName = "COD"
        Me.DataGridViewTextBoxColumn25.HeaderText = "COD"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn26.DataPropertyName = "COV"
        Me.DataGridViewTextBoxColumn26.HeaderText = "COV"
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn27.DataPropertyName = "Key"
        Me.DataGridViewTextBoxColumn27.FillWeight = 300.0!
        Me.DataGridViewTextBoxColumn27.HeaderText = "Parameter"
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn28.DataPropertyName = "Value"
        Me.DataGridViewTextBoxColumn28.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn29.DataPropertyName = "ResName"
        Me.DataGridViewTextBoxColumn29.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        '
        'DataGridViewTextBoxColumn30
        '
        Me.DataGridViewTextBoxColumn30.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn30.DataPropertyName = "Stat"
        Me.DataGridViewTextBoxColumn30.HeaderText = "Stat"
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn31.DataPropertyName = "ResValue"
        Me.DataGridViewTextBoxColumn31.FillWeight = 25.0!
        Me.DataGridViewTextBoxColumn31.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn31.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn32.DataPropertyName = "Oper"
        Me.DataGridViewTextBoxColumn32.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn32.HeaderText = "Oper"
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn33.DataPropertyName = "Value"
        Me.DataGridViewTextBoxColumn33.FillWeight = 25.0!
        Me.DataGridViewTextBoxColumn33.HeaderText = "Spec"
        Me.DataGridViewTextBoxColumn33.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn34.DataPropertyName = "Head"
        Me.DataGridViewTextBoxColumn34.HeaderText = "Head"
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn35.DataPropertyName = "GradeName"
        Me.DataGridViewTextBoxColumn35.HeaderText = "Grade"
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn36.DataPropertyName = "ResName"
        Me.DataGridViewTextBoxColumn36.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn37.DataPropertyName = "ResValue"
        Me.DataGridViewTextBoxColumn37.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn38.DataPropertyName = "Stat"
        Me.DataGridViewTextBoxColumn38.HeaderText = "Stat"
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        '
        'DataGridViewTextBoxColumn39
        '
        Me.DataGridViewTextBoxColumn39.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn39.DataPropertyName = "Oper"
        Me.DataGridViewTextBoxColumn39.HeaderText = "Oper"
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn40.DataPropertyName = "Value"
        Me.DataGridViewTextBoxColumn40.HeaderText = "Spec"
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.DataPropertyName = "Channel"
        Me.ClsDGVSuggestColumn1.HeaderText = "Chan"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        Me.ClsDGVSuggestColumn1.Width = 52
        '
        'ClsTestParamBindingSource
        '
        Me.ClsTestParamBindingSource.DataSource = GetType(clsTestParam)
        '
        'HeadDataGridViewTextBoxColumn
        '
        Me.HeadDataGridViewTextBoxColumn.DataPropertyName = "Head"
        Me.HeadDataGridViewTextBoxColumn.HeaderText = "Head"
        Me.HeadDataGridViewTextBoxColumn.Name = "HeadDataGridViewTextBoxColumn"
        Me.HeadDataGridViewTextBoxColumn.ReadOnly = True
        Me.HeadDataGridViewTextBoxColumn.Width = 58
        '
        'Channel
        '
        Me.Channel.DataPropertyName = "Channel"
        Me.Channel.HeaderText = "Channel"
        Me.Channel.Name = "Channel"
        Me.Channel.ReadOnly = True
        Me.Channel.Width = 55
        '
        'TestTimeDataGridViewTextBoxColumn
        '
        Me.TestTimeDataGridViewTextBoxColumn.DataPropertyName = "TestTime"
        Me.TestTimeDataGridViewTextBoxColumn.HeaderText = "TestTime"
        Me.TestTimeDataGridViewTextBoxColumn.Name = "TestTimeDataGridViewTextBoxColumn"
        Me.TestTimeDataGridViewTextBoxColumn.ReadOnly = True
        Me.TestTimeDataGridViewTextBoxColumn.Width = 55
        '
        'GradeDataGridViewTextBoxColumn
        '
        Me.GradeDataGridViewTextBoxColumn.DataPropertyName = "Grade"
        Me.GradeDataGridViewTextBoxColumn.HeaderText = "Grade"
        Me.GradeDataGridViewTextBoxColumn.MinimumWidth = 75
        Me.GradeDataGridViewTextBoxColumn.Name = "GradeDataGridViewTextBoxColumn"
        Me.GradeDataGridViewTextBoxColumn.ReadOnly = True
        Me.GradeDataGridViewTextBoxColumn.Width = 75
        '
        'FailCodeDataGridViewTextBoxColumn
        '
        Me.FailCodeDataGridViewTextBoxColumn.DataPropertyName = "FailCodeHex"
        Me.FailCodeDataGridViewTextBoxColumn.HeaderText = "FailCode"
        Me.FailCodeDataGridViewTextBoxColumn.Name = "FailCodeDataGridViewTextBoxColumn"
        Me.FailCodeDataGridViewTextBoxColumn.ReadOnly = True
        Me.FailCodeDataGridViewTextBoxColumn.Width = 73
        '
        'DatecolDataGridViewTextBoxColumn
        '
        Me.DatecolDataGridViewTextBoxColumn.DataPropertyName = "Datecol"
        Me.DatecolDataGridViewTextBoxColumn.HeaderText = "Datecol"
        Me.DatecolDataGridViewTextBoxColumn.Name = "DatecolDataGridViewTextBoxColumn"
        Me.DatecolDataGridViewTextBoxColumn.ReadOnly = True
        Me.DatecolDataGridViewTextBoxColumn.Width = 69
        '
        'TimeColDataGridViewTextBoxColumn
        '
        Me.TimeColDataGridViewTextBoxColumn.DataPropertyName = "TimeCol"
        Me.TimeColDataGridViewTextBoxColumn.HeaderText = "TimeCol"
        Me.TimeColDataGridViewTextBoxColumn.Name = "TimeColDataGridViewTextBoxColumn"
        Me.TimeColDataGridViewTextBoxColumn.ReadOnly = True
        Me.TimeColDataGridViewTextBoxColumn.Width = 70
        '
        'PartIDDataGridViewTextBoxColumn
        '
        Me.PartIDDataGridViewTextBoxColumn.DataPropertyName = "PartID"
        Me.PartIDDataGridViewTextBoxColumn.HeaderText = "PartID"
        Me.PartIDDataGridViewTextBoxColumn.Name = "PartIDDataGridViewTextBoxColumn"
        Me.PartIDDataGridViewTextBoxColumn.ReadOnly = True
        '
        'CommentsDataGridViewTextBoxColumn
        '
        Me.CommentsDataGridViewTextBoxColumn.DataPropertyName = "Comments"
        Me.CommentsDataGridViewTextBoxColumn.HeaderText = "Comments"
        Me.CommentsDataGridViewTextBoxColumn.Name = "CommentsDataGridViewTextBoxColumn"
        Me.CommentsDataGridViewTextBoxColumn.ReadOnly = True
        Me.CommentsDataGridViewTextBoxColumn.Width = 81
        '
        'TestNameDataGridViewTextBoxColumn
        '
        Me.TestNameDataGridViewTextBoxColumn.DataPropertyName = "TestName"
        Me.TestNameDataGridViewTextBoxColumn.HeaderText = "TestName"
        Me.TestNameDataGridViewTextBoxColumn.Name = "TestNameDataGridViewTextBoxColumn"
        Me.TestNameDataGridViewTextBoxColumn.ReadOnly = True
        Me.TestNameDataGridViewTextBoxColumn.Width = 81
        '
        'OperatorIDDataGridViewTextBoxColumn
        '
        Me.OperatorIDDataGridViewTextBoxColumn.DataPropertyName = "OperatorID"
        Me.OperatorIDDataGridViewTextBoxColumn.HeaderText = "OperatorID"
        Me.OperatorIDDataGridViewTextBoxColumn.Name = "OperatorIDDataGridViewTextBoxColumn"
        Me.OperatorIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.OperatorIDDataGridViewTextBoxColumn.Width = 84
        '
        'TesterIDDataGridViewTextBoxColumn
        '
        Me.TesterIDDataGridViewTextBoxColumn.DataPropertyName = "TesterID"
        Me.TesterIDDataGridViewTextBoxColumn.HeaderText = "TesterID"
        Me.TesterIDDataGridViewTextBoxColumn.Name = "TesterIDDataGridViewTextBoxColumn"
        Me.TesterIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.TesterIDDataGridViewTextBoxColumn.Width = 73
        '
        'SpecIDDataGridViewTextBoxColumn
        '
        Me.SpecIDDataGridViewTextBoxColumn.DataPropertyName = "SpecID"
        Me.SpecIDDataGridViewTextBoxColumn.HeaderText = "SpecID"
        Me.SpecIDDataGridViewTextBoxColumn.Name = "SpecIDDataGridViewTextBoxColumn"
        Me.SpecIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.SpecIDDataGridViewTextBoxColumn.Width = 68
        '
        'LotIDDataGridViewTextBoxColumn
        '
        Me.LotIDDataGridViewTextBoxColumn.DataPropertyName = "LotID"
        Me.LotIDDataGridViewTextBoxColumn.HeaderText = "LotID"
        Me.LotIDDataGridViewTextBoxColumn.Name = "LotIDDataGridViewTextBoxColumn"
        Me.LotIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.LotIDDataGridViewTextBoxColumn.Width = 58
        '
        'DataReferenceDataGridViewTextBoxColumn
        '
        Me.DataReferenceDataGridViewTextBoxColumn.DataPropertyName = "DataReference"
        Me.DataReferenceDataGridViewTextBoxColumn.HeaderText = "DataReference"
        Me.DataReferenceDataGridViewTextBoxColumn.Name = "DataReferenceDataGridViewTextBoxColumn"
        Me.DataReferenceDataGridViewTextBoxColumn.ReadOnly = True
        Me.DataReferenceDataGridViewTextBoxColumn.Width = 105
        '
        'PartRefDataGridViewTextBoxColumn
        '
        Me.PartRefDataGridViewTextBoxColumn.DataPropertyName = "PartRef"
        Me.PartRefDataGridViewTextBoxColumn.HeaderText = "PartRef"
        Me.PartRefDataGridViewTextBoxColumn.Name = "PartRefDataGridViewTextBoxColumn"
        Me.PartRefDataGridViewTextBoxColumn.ReadOnly = True
        Me.PartRefDataGridViewTextBoxColumn.Width = 68
        '
        'CyclesDataGridViewTextBoxColumn
        '
        Me.CyclesDataGridViewTextBoxColumn.DataPropertyName = "Cycles"
        Me.CyclesDataGridViewTextBoxColumn.HeaderText = "Cycles"
        Me.CyclesDataGridViewTextBoxColumn.Name = "CyclesDataGridViewTextBoxColumn"
        Me.CyclesDataGridViewTextBoxColumn.ReadOnly = True
        Me.CyclesDataGridViewTextBoxColumn.Width = 63
        '
        'ucProductionSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.dtaParam)
        Me.Name = "ucProductionSetup"
        Me.Size = New System.Drawing.Size(883, 547)
        Me.contextMenuParams.ResumeLayout(False)
        Me.splParamResults.Panel1.ResumeLayout(False)
        Me.splParamResults.Panel2.ResumeLayout(False)
        CType(Me.splParamResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splParamResults.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.splParams.Panel1.ResumeLayout(False)
        Me.splParams.Panel2.ResumeLayout(False)
        Me.splParams.Panel2.PerformLayout()
        CType(Me.splParams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splParams.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.grdTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TSeqTestsBindSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TSeqParametersBindSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmPreTest.ResumeLayout(False)
        Me.frmPreTest.PerformLayout()
        Me.tbResults.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GradesBindSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbPlot.ResumeLayout(False)
        CType(Me.grfdata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbGradeSummary.ResumeLayout(False)
        CType(Me.grdGradeSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GradeSummaryBindSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.grdHeadGrades, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splInfoMonitor.Panel1.ResumeLayout(False)
        Me.splInfoMonitor.Panel2.ResumeLayout(False)
        CType(Me.splInfoMonitor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splInfoMonitor.ResumeLayout(False)
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsTestResultBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProdDisplay.ResumeLayout(False)
        CType(Me.grdProductionDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProdDisplayItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel2.ResumeLayout(False)
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.ResumeLayout(False)
        Me.splInfoParams.Panel1.ResumeLayout(False)
        Me.splInfoParams.Panel2.ResumeLayout(False)
        CType(Me.splInfoParams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splInfoParams.ResumeLayout(False)
        CType(Me.ClsTestParamBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
