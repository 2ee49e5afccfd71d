<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucIsolation
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grfData = New Gigasoft.ProEssentials.Pego()
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.cmdDisAll = New System.Windows.Forms.Button()
        Me.cmdEnbAll = New System.Windows.Forms.Button()
        Me.txtDelay = New System.Windows.Forms.TextBox()
        Me.lblDelay = New System.Windows.Forms.Label()
        Me.chkContinuous = New System.Windows.Forms.CheckBox()
        Me.chkBiasBothChannels = New System.Windows.Forms.CheckBox()
        Me.txtWriterEXRes = New System.Windows.Forms.TextBox()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.chkSubtractReader = New System.Windows.Forms.CheckBox()
        Me.chkExcludeWR = New System.Windows.Forms.CheckBox()
        Me.txtReaderEXRes = New System.Windows.Forms.TextBox()
        Me.txtTrimRes = New System.Windows.Forms.TextBox()
        Me.grdParams = New System.Windows.Forms.DataGridView()
        Me.grdColSource = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.grdColGround = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.EnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.VoltageDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grdColRange = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ClsISOTestBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblTrimNumbers = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.SplitContainer()
        Me.pnlInfoPlot = New System.Windows.Forms.SplitContainer()
        Me.grdInfo = New System.Windows.Forms.DataGridView()
        Me.HeadDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GradeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CyclesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestTimeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DatecolDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeColDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PartIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OperatorIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TesterIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SpecIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LotIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommentsDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FailCodeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataReferenceDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PartRefDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClsTestResultBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.tbChartButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnShowAll = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnClearResults = New System.Windows.Forms.Button()
        Me.pnlParamResult = New System.Windows.Forms.SplitContainer()
        Me.tbResults = New System.Windows.Forms.TabControl()
        Me.contextMenuParams = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuShowHideParams = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowHideInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AVGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CODToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.COVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CLOSEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ResNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ResValueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OperDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GradeNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HeadDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestGradeTypeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlParams.SuspendLayout()
        CType(Me.grdParams, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsISOTestBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel1.SuspendLayout()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsTestResultBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbChartButtons.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel1.SuspendLayout()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        Me.tbResults.SuspendLayout()
        Me.contextMenuParams.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestGradeTypeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grfData
        '
        Me.tbChartButtons.SetColumnSpan(Me.grfData, 3)
        Me.grfData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfData.Location = New System.Drawing.Point(3, 3)
        Me.grfData.Name = "grfData"
        Me.grfData.Size = New System.Drawing.Size(380, 453)
        Me.grfData.TabIndex = 29
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.cmdDisAll)
        Me.pnlParams.Controls.Add(Me.cmdEnbAll)
        Me.pnlParams.Controls.Add(Me.txtDelay)
        Me.pnlParams.Controls.Add(Me.lblDelay)
        Me.pnlParams.Controls.Add(Me.chkContinuous)
        Me.pnlParams.Controls.Add(Me.chkBiasBothChannels)
        Me.pnlParams.Controls.Add(Me.txtWriterEXRes)
        Me.pnlParams.Controls.Add(Me.txtAvg)
        Me.pnlParams.Controls.Add(Me.txtCycles)
        Me.pnlParams.Controls.Add(Me.chkSubtractReader)
        Me.pnlParams.Controls.Add(Me.chkExcludeWR)
        Me.pnlParams.Controls.Add(Me.txtReaderEXRes)
        Me.pnlParams.Controls.Add(Me.txtTrimRes)
        Me.pnlParams.Controls.Add(Me.grdParams)
        Me.pnlParams.Controls.Add(Me.cmdReset)
        Me.pnlParams.Controls.Add(Me.Label4)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.lblTrimNumbers)
        Me.pnlParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParams.Location = New System.Drawing.Point(0, 0)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(392, 296)
        Me.pnlParams.TabIndex = 13
        '
        'cmdDisAll
        '
        Me.cmdDisAll.Location = New System.Drawing.Point(90, 102)
        Me.cmdDisAll.Name = "cmdDisAll"
        Me.cmdDisAll.Size = New System.Drawing.Size(83, 23)
        Me.cmdDisAll.TabIndex = 16
        Me.cmdDisAll.Text = "Disable All"
        Me.cmdDisAll.UseVisualStyleBackColor = True
        '
        'cmdEnbAll
        '
        Me.cmdEnbAll.Location = New System.Drawing.Point(4, 102)
        Me.cmdEnbAll.Name = "cmdEnbAll"
        Me.cmdEnbAll.Size = New System.Drawing.Size(83, 23)
        Me.cmdEnbAll.TabIndex = 15
        Me.cmdEnbAll.Text = "Enable All"
        Me.cmdEnbAll.UseVisualStyleBackColor = True
        '
        'txtDelay
        '
        Me.txtDelay.Location = New System.Drawing.Point(201, 27)
        Me.txtDelay.Name = "txtDelay"
        Me.txtDelay.Size = New System.Drawing.Size(30, 20)
        Me.txtDelay.TabIndex = 6
        Me.txtDelay.Visible = False
        '
        'lblDelay
        '
        Me.lblDelay.AutoSize = True
        Me.lblDelay.Location = New System.Drawing.Point(147, 30)
        Me.lblDelay.Name = "lblDelay"
        Me.lblDelay.Size = New System.Drawing.Size(48, 13)
        Me.lblDelay.TabIndex = 5
        Me.lblDelay.Text = "Delay (s)"
        Me.lblDelay.Visible = False
        '
        'chkContinuous
        '
        Me.chkContinuous.AutoSize = True
        Me.chkContinuous.Location = New System.Drawing.Point(150, 10)
        Me.chkContinuous.Name = "chkContinuous"
        Me.chkContinuous.Size = New System.Drawing.Size(79, 17)
        Me.chkContinuous.TabIndex = 2
        Me.chkContinuous.Text = "Continuous"
        Me.chkContinuous.UseVisualStyleBackColor = True
        Me.chkContinuous.Visible = False
        '
        'chkBiasBothChannels
        '
        Me.chkBiasBothChannels.AutoSize = True
        Me.chkBiasBothChannels.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBiasBothChannels.Location = New System.Drawing.Point(253, 72)
        Me.chkBiasBothChannels.Name = "chkBiasBothChannels"
        Me.chkBiasBothChannels.Size = New System.Drawing.Size(117, 17)
        Me.chkBiasBothChannels.TabIndex = 14
        Me.chkBiasBothChannels.Text = "Subtract Cross Ch I"
        Me.chkBiasBothChannels.UseVisualStyleBackColor = True
        '
        'txtWriterEXRes
        '
        Me.txtWriterEXRes.AcceptsReturn = True
        Me.txtWriterEXRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriterEXRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriterEXRes.Location = New System.Drawing.Point(150, 69)
        Me.txtWriterEXRes.Name = "txtWriterEXRes"
        Me.txtWriterEXRes.Size = New System.Drawing.Size(81, 20)
        Me.txtWriterEXRes.TabIndex = 10
        Me.txtWriterEXRes.Text = "Text1"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.BackColor = System.Drawing.SystemColors.Window
        Me.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvg.Location = New System.Drawing.Point(66, 27)
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(57, 20)
        Me.txtAvg.TabIndex = 4
        Me.txtAvg.Text = "Text1"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(66, 7)
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(57, 20)
        Me.txtCycles.TabIndex = 1
        Me.txtCycles.Text = "Text1"
        '
        'chkSubtractReader
        '
        Me.chkSubtractReader.AutoSize = True
        Me.chkSubtractReader.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubtractReader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubtractReader.Location = New System.Drawing.Point(4, 50)
        Me.chkSubtractReader.Name = "chkSubtractReader"
        Me.chkSubtractReader.Size = New System.Drawing.Size(136, 17)
        Me.chkSubtractReader.TabIndex = 7
        Me.chkSubtractReader.Text = "Exclude RD if less than"
        Me.chkSubtractReader.UseVisualStyleBackColor = False
        '
        'chkExcludeWR
        '
        Me.chkExcludeWR.AutoSize = True
        Me.chkExcludeWR.BackColor = System.Drawing.SystemColors.Control
        Me.chkExcludeWR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeWR.Location = New System.Drawing.Point(4, 69)
        Me.chkExcludeWR.Name = "chkExcludeWR"
        Me.chkExcludeWR.Size = New System.Drawing.Size(139, 17)
        Me.chkExcludeWR.TabIndex = 9
        Me.chkExcludeWR.Text = "Exclude WR if less than"
        Me.chkExcludeWR.UseVisualStyleBackColor = False
        '
        'txtReaderEXRes
        '
        Me.txtReaderEXRes.AcceptsReturn = True
        Me.txtReaderEXRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtReaderEXRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReaderEXRes.Location = New System.Drawing.Point(150, 48)
        Me.txtReaderEXRes.Name = "txtReaderEXRes"
        Me.txtReaderEXRes.Size = New System.Drawing.Size(81, 20)
        Me.txtReaderEXRes.TabIndex = 8
        Me.txtReaderEXRes.Text = "Text1"
        '
        'txtTrimRes
        '
        Me.txtTrimRes.AcceptsReturn = True
        Me.txtTrimRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtTrimRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTrimRes.Location = New System.Drawing.Point(305, 50)
        Me.txtTrimRes.Name = "txtTrimRes"
        Me.txtTrimRes.Size = New System.Drawing.Size(65, 20)
        Me.txtTrimRes.TabIndex = 13
        Me.txtTrimRes.Text = "Text1"
        '
        'grdParams
        '
        Me.grdParams.AllowUserToResizeRows = False
        Me.grdParams.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdParams.AutoGenerateColumns = False
        Me.grdParams.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.grdColSource, Me.grdColGround, Me.EnableDataGridViewCheckBoxColumn, Me.VoltageDataGridViewTextBoxColumn, Me.grdColRange})
        Me.grdParams.DataSource = Me.ClsISOTestBindingSource
        Me.grdParams.Location = New System.Drawing.Point(4, 131)
        Me.grdParams.Name = "grdParams"
        Me.grdParams.RowHeadersWidth = 25
        Me.grdParams.Size = New System.Drawing.Size(384, 162)
        Me.grdParams.TabIndex = 17
        '
        'grdColSource
        '
        Me.grdColSource.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.grdColSource.DataPropertyName = "Source"
        Me.grdColSource.DisplayStyleForCurrentCellOnly = True
        Me.grdColSource.Frozen = True
        Me.grdColSource.HeaderText = "Source"
        Me.grdColSource.MinimumWidth = 80
        Me.grdColSource.Name = "grdColSource"
        Me.grdColSource.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdColSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.grdColSource.Width = 80
        '
        'grdColGround
        '
        Me.grdColGround.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.grdColGround.DataPropertyName = "ground"
        Me.grdColGround.DisplayStyleForCurrentCellOnly = True
        Me.grdColGround.Frozen = True
        Me.grdColGround.HeaderText = "Ground"
        Me.grdColGround.MinimumWidth = 80
        Me.grdColGround.Name = "grdColGround"
        Me.grdColGround.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdColGround.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.grdColGround.Width = 80
        '
        'EnableDataGridViewCheckBoxColumn
        '
        Me.EnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnableDataGridViewCheckBoxColumn.DataPropertyName = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.HeaderText = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.Name = "EnableDataGridViewCheckBoxColumn"
        Me.EnableDataGridViewCheckBoxColumn.Width = 46
        '
        'VoltageDataGridViewTextBoxColumn
        '
        Me.VoltageDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.VoltageDataGridViewTextBoxColumn.DataPropertyName = "Voltage"
        Me.VoltageDataGridViewTextBoxColumn.HeaderText = "V (mV)"
        Me.VoltageDataGridViewTextBoxColumn.Name = "VoltageDataGridViewTextBoxColumn"
        Me.VoltageDataGridViewTextBoxColumn.Width = 63
        '
        'grdColRange
        '
        Me.grdColRange.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.grdColRange.DataPropertyName = "eMeasureGain"
        Me.grdColRange.DisplayStyleForCurrentCellOnly = True
        Me.grdColRange.HeaderText = "Range"
        Me.grdColRange.MinimumWidth = 75
        Me.grdColRange.Name = "grdColRange"
        Me.grdColRange.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdColRange.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.grdColRange.Width = 75
        '
        'ClsISOTestBindingSource
        '
        Me.ClsISOTestBindingSource.DataSource = GetType(Global.PR2XBARG3.clsIsolation.clsISOTest)
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(263, 2)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(107, 22)
        Me.cmdReset.TabIndex = 11
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(20, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Cycles"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Averages"
        '
        'lblTrimNumbers
        '
        Me.lblTrimNumbers.AutoSize = True
        Me.lblTrimNumbers.BackColor = System.Drawing.SystemColors.Control
        Me.lblTrimNumbers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTrimNumbers.Location = New System.Drawing.Point(237, 55)
        Me.lblTrimNumbers.Name = "lblTrimNumbers"
        Me.lblTrimNumbers.Size = New System.Drawing.Size(64, 13)
        Me.lblTrimNumbers.TabIndex = 12
        Me.lblTrimNumbers.Text = "Truncate @"
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        '
        'pnlMain.Panel1
        '
        Me.pnlMain.Panel1.Controls.Add(Me.pnlInfoPlot)
        '
        'pnlMain.Panel2
        '
        Me.pnlMain.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMain.Panel2.Controls.Add(Me.pnlParamResult)
        Me.pnlMain.Size = New System.Drawing.Size(786, 624)
        Me.pnlMain.SplitterDistance = 388
        Me.pnlMain.TabIndex = 55
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInfoPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfoPlot.Location = New System.Drawing.Point(0, 0)
        Me.pnlInfoPlot.Name = "pnlInfoPlot"
        Me.pnlInfoPlot.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'pnlInfoPlot.Panel1
        '
        Me.pnlInfoPlot.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlInfoPlot.Panel1.Controls.Add(Me.grdInfo)
        Me.pnlInfoPlot.Panel1MinSize = 75
        '
        'pnlInfoPlot.Panel2
        '
        Me.pnlInfoPlot.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlInfoPlot.Panel2.Controls.Add(Me.tbChartButtons)
        Me.pnlInfoPlot.Size = New System.Drawing.Size(388, 624)
        Me.pnlInfoPlot.SplitterDistance = 112
        Me.pnlInfoPlot.TabIndex = 0
        '
        'grdInfo
        '
        Me.grdInfo.AllowDrop = True
        Me.grdInfo.AllowUserToAddRows = False
        Me.grdInfo.AllowUserToResizeRows = False
        Me.grdInfo.AutoGenerateColumns = False
        Me.grdInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdInfo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.HeadDataGridViewTextBoxColumn, Me.GradeDataGridViewTextBoxColumn, Me.CyclesDataGridViewTextBoxColumn, Me.TestTimeDataGridViewTextBoxColumn, Me.TestNameDataGridViewTextBoxColumn, Me.DatecolDataGridViewTextBoxColumn, Me.TimeColDataGridViewTextBoxColumn, Me.PartIDDataGridViewTextBoxColumn, Me.OperatorIDDataGridViewTextBoxColumn, Me.TesterIDDataGridViewTextBoxColumn, Me.SpecIDDataGridViewTextBoxColumn, Me.LotIDDataGridViewTextBoxColumn, Me.CommentsDataGridViewTextBoxColumn, Me.FailCodeDataGridViewTextBoxColumn, Me.DataReferenceDataGridViewTextBoxColumn, Me.PartRefDataGridViewTextBoxColumn})
        Me.grdInfo.DataSource = Me.ClsTestResultBindingSource
        Me.grdInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.grdInfo.Name = "grdInfo"
        Me.grdInfo.ReadOnly = True
        Me.grdInfo.RowHeadersWidth = 22
        Me.grdInfo.RowTemplate.Height = 18
        Me.grdInfo.RowTemplate.ReadOnly = True
        Me.grdInfo.Size = New System.Drawing.Size(386, 110)
        Me.grdInfo.TabIndex = 4
        '
        'HeadDataGridViewTextBoxColumn
        '
        Me.HeadDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.HeadDataGridViewTextBoxColumn.DataPropertyName = "Head"
        Me.HeadDataGridViewTextBoxColumn.HeaderText = "Head"
        Me.HeadDataGridViewTextBoxColumn.Name = "HeadDataGridViewTextBoxColumn"
        Me.HeadDataGridViewTextBoxColumn.ReadOnly = True
        Me.HeadDataGridViewTextBoxColumn.Width = 58
        '
        'GradeDataGridViewTextBoxColumn
        '
        Me.GradeDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.GradeDataGridViewTextBoxColumn.DataPropertyName = "Grade"
        Me.GradeDataGridViewTextBoxColumn.HeaderText = "Grade"
        Me.GradeDataGridViewTextBoxColumn.Name = "GradeDataGridViewTextBoxColumn"
        Me.GradeDataGridViewTextBoxColumn.ReadOnly = True
        Me.GradeDataGridViewTextBoxColumn.Width = 61
        '
        'CyclesDataGridViewTextBoxColumn
        '
        Me.CyclesDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.CyclesDataGridViewTextBoxColumn.DataPropertyName = "Cycles"
        Me.CyclesDataGridViewTextBoxColumn.HeaderText = "Cycles"
        Me.CyclesDataGridViewTextBoxColumn.Name = "CyclesDataGridViewTextBoxColumn"
        Me.CyclesDataGridViewTextBoxColumn.ReadOnly = True
        Me.CyclesDataGridViewTextBoxColumn.Width = 63
        '
        'TestTimeDataGridViewTextBoxColumn
        '
        Me.TestTimeDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.TestTimeDataGridViewTextBoxColumn.DataPropertyName = "TestTime"
        Me.TestTimeDataGridViewTextBoxColumn.HeaderText = "TestTime"
        Me.TestTimeDataGridViewTextBoxColumn.Name = "TestTimeDataGridViewTextBoxColumn"
        Me.TestTimeDataGridViewTextBoxColumn.ReadOnly = True
        Me.TestTimeDataGridViewTextBoxColumn.Width = 76
        '
        'TestNameDataGridViewTextBoxColumn
        '
        Me.TestNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.TestNameDataGridViewTextBoxColumn.DataPropertyName = "TestName"
        Me.TestNameDataGridViewTextBoxColumn.HeaderText = "TestName"
        Me.TestNameDataGridViewTextBoxColumn.Name = "TestNameDataGridViewTextBoxColumn"
        Me.TestNameDataGridViewTextBoxColumn.ReadOnly = True
        Me.TestNameDataGridViewTextBoxColumn.Width = 81
        '
        'DatecolDataGridViewTextBoxColumn
        '
        Me.DatecolDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DatecolDataGridViewTextBoxColumn.DataPropertyName = "Datecol"
        Me.DatecolDataGridViewTextBoxColumn.HeaderText = "Datecol"
        Me.DatecolDataGridViewTextBoxColumn.Name = "DatecolDataGridViewTextBoxColumn"
        Me.DatecolDataGridViewTextBoxColumn.ReadOnly = True
        Me.DatecolDataGridViewTextBoxColumn.Width = 69
        '
        'TimeColDataGridViewTextBoxColumn
        '
        Me.TimeColDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.TimeColDataGridViewTextBoxColumn.DataPropertyName = "TimeCol"
        Me.TimeColDataGridViewTextBoxColumn.HeaderText = "TimeCol"
        Me.TimeColDataGridViewTextBoxColumn.Name = "TimeColDataGridViewTextBoxColumn"
        Me.TimeColDataGridViewTextBoxColumn.ReadOnly = True
        Me.TimeColDataGridViewTextBoxColumn.Width = 70
        '
        'PartIDDataGridViewTextBoxColumn
        '
        Me.PartIDDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.PartIDDataGridViewTextBoxColumn.DataPropertyName = "PartID"
        Me.PartIDDataGridViewTextBoxColumn.HeaderText = "PartID"
        Me.PartIDDataGridViewTextBoxColumn.Name = "PartIDDataGridViewTextBoxColumn"
        Me.PartIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.PartIDDataGridViewTextBoxColumn.Width = 62
        '
        'OperatorIDDataGridViewTextBoxColumn
        '
        Me.OperatorIDDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.OperatorIDDataGridViewTextBoxColumn.DataPropertyName = "OperatorID"
        Me.OperatorIDDataGridViewTextBoxColumn.HeaderText = "OperatorID"
        Me.OperatorIDDataGridViewTextBoxColumn.Name = "OperatorIDDataGridViewTextBoxColumn"
        Me.OperatorIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.OperatorIDDataGridViewTextBoxColumn.Width = 84
        '
        'TesterIDDataGridViewTextBoxColumn
        '
        Me.TesterIDDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.TesterIDDataGridViewTextBoxColumn.DataPropertyName = "TesterID"
        Me.TesterIDDataGridViewTextBoxColumn.HeaderText = "TesterID"
        Me.TesterIDDataGridViewTextBoxColumn.Name = "TesterIDDataGridViewTextBoxColumn"
        Me.TesterIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.TesterIDDataGridViewTextBoxColumn.Width = 73
        '
        'SpecIDDataGridViewTextBoxColumn
        '
        Me.SpecIDDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.SpecIDDataGridViewTextBoxColumn.DataPropertyName = "SpecID"
        Me.SpecIDDataGridViewTextBoxColumn.HeaderText = "SpecID"
        Me.SpecIDDataGridViewTextBoxColumn.Name = "SpecIDDataGridViewTextBoxColumn"
        Me.SpecIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.SpecIDDataGridViewTextBoxColumn.Width = 68
        '
        'LotIDDataGridViewTextBoxColumn
        '
        Me.LotIDDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.LotIDDataGridViewTextBoxColumn.DataPropertyName = "LotID"
        Me.LotIDDataGridViewTextBoxColumn.HeaderText = "LotID"
        Me.LotIDDataGridViewTextBoxColumn.Name = "LotIDDataGridViewTextBoxColumn"
        Me.LotIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.LotIDDataGridViewTextBoxColumn.Width = 58
        '
        'CommentsDataGridViewTextBoxColumn
        '
        Me.CommentsDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.CommentsDataGridViewTextBoxColumn.DataPropertyName = "Comments"
        Me.CommentsDataGridViewTextBoxColumn.HeaderText = "Comments"
        Me.CommentsDataGridViewTextBoxColumn.Name = "CommentsDataGridViewTextBoxColumn"
        Me.CommentsDataGridViewTextBoxColumn.ReadOnly = True
        Me.CommentsDataGridViewTextBoxColumn.Width = 81
        '
        'FailCodeDataGridViewTextBoxColumn
        '
        Me.FailCodeDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.FailCodeDataGridViewTextBoxColumn.DataPropertyName = "FailCode"
        Me.FailCodeDataGridViewTextBoxColumn.HeaderText = "FailCode"
        Me.FailCodeDataGridViewTextBoxColumn.Name = "FailCodeDataGridViewTextBoxColumn"
        Me.FailCodeDataGridViewTextBoxColumn.ReadOnly = True
        Me.FailCodeDataGridViewTextBoxColumn.Width = 73
        '
        'DataReferenceDataGridViewTextBoxColumn
        '
        Me.DataReferenceDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataReferenceDataGridViewTextBoxColumn.DataPropertyName = "DataReference"
        Me.DataReferenceDataGridViewTextBoxColumn.HeaderText = "DataReference"
        Me.DataReferenceDataGridViewTextBoxColumn.Name = "DataReferenceDataGridViewTextBoxColumn"
        Me.DataReferenceDataGridViewTextBoxColumn.ReadOnly = True
        Me.DataReferenceDataGridViewTextBoxColumn.Width = 105
        '
        'PartRefDataGridViewTextBoxColumn
        '
        Me.PartRefDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.PartRefDataGridViewTextBoxColumn.DataPropertyName = "PartRef"
        Me.PartRefDataGridViewTextBoxColumn.HeaderText = "PartRef"
        Me.PartRefDataGridViewTextBoxColumn.Name = "PartRefDataGridViewTextBoxColumn"
        Me.PartRefDataGridViewTextBoxColumn.ReadOnly = True
        Me.PartRefDataGridViewTextBoxColumn.Width = 68
        '
        'ClsTestResultBindingSource
        '
        Me.ClsTestResultBindingSource.DataSource = GetType(Quasi97.ResultNet)
        '
        'tbChartButtons
        '
        Me.tbChartButtons.AutoSize = True
        Me.tbChartButtons.ColumnCount = 3
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.4!))
        Me.tbChartButtons.Controls.Add(Me.btnShowAll, 2, 1)
        Me.tbChartButtons.Controls.Add(Me.btnReset, 1, 1)
        Me.tbChartButtons.Controls.Add(Me.grfData, 0, 0)
        Me.tbChartButtons.Controls.Add(Me.btnClearResults, 0, 1)
        Me.tbChartButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbChartButtons.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tbChartButtons.Location = New System.Drawing.Point(0, 0)
        Me.tbChartButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tbChartButtons.Name = "tbChartButtons"
        Me.tbChartButtons.RowCount = 2
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbChartButtons.Size = New System.Drawing.Size(386, 506)
        Me.tbChartButtons.TabIndex = 0
        '
        'btnShowAll
        '
        Me.btnShowAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnShowAll.Location = New System.Drawing.Point(259, 462)
        Me.btnShowAll.Name = "btnShowAll"
        Me.btnShowAll.Size = New System.Drawing.Size(124, 41)
        Me.btnShowAll.TabIndex = 60
        Me.btnShowAll.Text = "Show All"
        Me.btnShowAll.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReset.Location = New System.Drawing.Point(131, 462)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(122, 41)
        Me.btnReset.TabIndex = 59
        Me.btnReset.Text = "Reset Plot"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnClearResults
        '
        Me.btnClearResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClearResults.Location = New System.Drawing.Point(3, 462)
        Me.btnClearResults.Name = "btnClearResults"
        Me.btnClearResults.Size = New System.Drawing.Size(122, 41)
        Me.btnClearResults.TabIndex = 58
        Me.btnClearResults.Text = "Clear Results"
        Me.btnClearResults.UseVisualStyleBackColor = True
        '
        'pnlParamResult
        '
        Me.pnlParamResult.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlParamResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlParamResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParamResult.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.pnlParamResult.Location = New System.Drawing.Point(0, 0)
        Me.pnlParamResult.Name = "pnlParamResult"
        Me.pnlParamResult.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'pnlParamResult.Panel1
        '
        Me.pnlParamResult.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlParamResult.Panel1.Controls.Add(Me.pnlParams)
        '
        'pnlParamResult.Panel2
        '
        Me.pnlParamResult.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlParamResult.Panel2.Controls.Add(Me.tbResults)
        Me.pnlParamResult.Size = New System.Drawing.Size(394, 624)
        Me.pnlParamResult.SplitterDistance = 298
        Me.pnlParamResult.TabIndex = 0
        '
        'tbResults
        '
        Me.tbResults.ContextMenuStrip = Me.contextMenuParams
        Me.tbResults.Controls.Add(Me.TabPage1)
        Me.tbResults.Controls.Add(Me.TabPage2)
        Me.tbResults.Controls.Add(Me.TabPage3)
        Me.tbResults.Controls.Add(Me.TabPage4)
        Me.tbResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbResults.Location = New System.Drawing.Point(0, 0)
        Me.tbResults.Name = "tbResults"
        Me.tbResults.Padding = New System.Drawing.Point(0, 0)
        Me.tbResults.SelectedIndex = 0
        Me.tbResults.Size = New System.Drawing.Size(392, 320)
        Me.tbResults.TabIndex = 1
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
        'AVGToolStripMenuItem
        '
        Me.AVGToolStripMenuItem.CheckOnClick = True
        Me.AVGToolStripMenuItem.Name = "AVGToolStripMenuItem"
        Me.AVGToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.AVGToolStripMenuItem.Tag = "1"
        Me.AVGToolStripMenuItem.Text = "AVG"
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
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdStats)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(384, 294)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Results"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grdStats
        '
        Me.grdStats.AllowUserToAddRows = False
        Me.grdStats.AllowUserToDeleteRows = False
        Me.grdStats.AllowUserToResizeRows = False
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStats.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.grdStats.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdStats.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColResultName, Me.ColAvg, Me.colMax, Me.colMin, Me.colRange, Me.colSTD, Me.colCOD, Me.colCOV})
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdStats.DefaultCellStyle = DataGridViewCellStyle20
        Me.grdStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStats.Location = New System.Drawing.Point(0, 0)
        Me.grdStats.Margin = New System.Windows.Forms.Padding(0)
        Me.grdStats.Name = "grdStats"
        Me.grdStats.ReadOnly = True
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStats.RowHeadersDefaultCellStyle = DataGridViewCellStyle21
        Me.grdStats.RowHeadersVisible = False
        Me.grdStats.RowHeadersWidth = 22
        Me.grdStats.RowTemplate.Height = 18
        Me.grdStats.Size = New System.Drawing.Size(384, 294)
        Me.grdStats.TabIndex = 1
        '
        'ColResultName
        '
        Me.ColResultName.DataPropertyName = "Name"
        Me.ColResultName.Frozen = True
        Me.ColResultName.HeaderText = "Result"
        Me.ColResultName.Name = "ColResultName"
        Me.ColResultName.ReadOnly = True
        Me.ColResultName.Width = 150
        '
        'ColAvg
        '
        Me.ColAvg.DataPropertyName = "AVG"
        Me.ColAvg.HeaderText = "Avg"
        Me.ColAvg.Name = "ColAvg"
        Me.ColAvg.ReadOnly = True
        Me.ColAvg.Width = 50
        '
        'colMax
        '
        Me.colMax.DataPropertyName = "MAX"
        Me.colMax.HeaderText = "Max"
        Me.colMax.Name = "colMax"
        Me.colMax.ReadOnly = True
        Me.colMax.Width = 50
        '
        'colMin
        '
        Me.colMin.DataPropertyName = "MIN"
        Me.colMin.HeaderText = "Min"
        Me.colMin.Name = "colMin"
        Me.colMin.ReadOnly = True
        Me.colMin.Width = 50
        '
        'colRange
        '
        Me.colRange.DataPropertyName = "RNG"
        Me.colRange.HeaderText = "Range"
        Me.colRange.Name = "colRange"
        Me.colRange.ReadOnly = True
        Me.colRange.Width = 50
        '
        'colSTD
        '
        Me.colSTD.DataPropertyName = "STD"
        Me.colSTD.HeaderText = "STD"
        Me.colSTD.Name = "colSTD"
        Me.colSTD.ReadOnly = True
        Me.colSTD.Width = 50
        '
        'colCOD
        '
        Me.colCOD.DataPropertyName = "COD"
        Me.colCOD.HeaderText = "COD"
        Me.colCOD.Name = "colCOD"
        Me.colCOD.ReadOnly = True
        Me.colCOD.Width = 50
        '
        'colCOV
        '
        Me.colCOV.DataPropertyName = "COV"
        Me.colCOV.HeaderText = "COV"
        Me.colCOV.Name = "colCOV"
        Me.colCOV.ReadOnly = True
        Me.colCOV.Width = 50
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grdResults)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(384, 294)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Data"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.AllowUserToAddRows = False
        Me.grdResults.AllowUserToDeleteRows = False
        Me.grdResults.AllowUserToResizeRows = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResults.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grdResults.ColumnHeadersHeight = 21
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdResults.DefaultCellStyle = DataGridViewCellStyle4
        Me.grdResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResults.Location = New System.Drawing.Point(0, 0)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.ReadOnly = True
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResults.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.grdResults.RowHeadersVisible = False
        Me.grdResults.RowHeadersWidth = 20
        Me.grdResults.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.RowTemplate.Height = 18
        Me.grdResults.RowTemplate.ReadOnly = True
        Me.grdResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdResults.Size = New System.Drawing.Size(384, 294)
        Me.grdResults.TabIndex = 3
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grdResultParams)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(384, 294)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Parameters"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grdResultParams
        '
        Me.grdResultParams.AllowUserToAddRows = False
        Me.grdResultParams.AllowUserToDeleteRows = False
        Me.grdResultParams.AllowUserToResizeRows = False
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResultParams.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.grdResultParams.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdResultParams.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colParam, Me.colValue})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdResultParams.DefaultCellStyle = DataGridViewCellStyle7
        Me.grdResultParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResultParams.Location = New System.Drawing.Point(0, 0)
        Me.grdResultParams.Margin = New System.Windows.Forms.Padding(0)
        Me.grdResultParams.Name = "grdResultParams"
        Me.grdResultParams.ReadOnly = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResultParams.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdResultParams.RowHeadersVisible = False
        Me.grdResultParams.RowHeadersWidth = 20
        Me.grdResultParams.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResultParams.RowTemplate.Height = 18
        Me.grdResultParams.Size = New System.Drawing.Size(384, 294)
        Me.grdResultParams.TabIndex = 1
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
        Me.TabPage4.Size = New System.Drawing.Size(384, 294)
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
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdGrades.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.grdGrades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrades.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.Column2, Me.Column5, Me.ResNameDataGridViewTextBoxColumn, Me.ResValueDataGridViewTextBoxColumn, Me.StatDataGridViewTextBoxColumn, Me.OperDataGridViewTextBoxColumn, Me.ValueDataGridViewTextBoxColumn, Me.GradeNameDataGridViewTextBoxColumn, Me.HeadDataGridViewTextBoxColumn1})
        Me.grdGrades.DataSource = Me.TestGradeTypeBindingSource
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdGrades.DefaultCellStyle = DataGridViewCellStyle9
        Me.grdGrades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGrades.Location = New System.Drawing.Point(0, 0)
        Me.grdGrades.Name = "grdGrades"
        Me.grdGrades.ReadOnly = True
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdGrades.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.grdGrades.RowHeadersVisible = False
        Me.grdGrades.RowHeadersWidth = 20
        Me.grdGrades.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdGrades.RowTemplate.Height = 18
        Me.grdGrades.Size = New System.Drawing.Size(384, 294)
        Me.grdGrades.TabIndex = 3
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "ResName"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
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
        'ResNameDataGridViewTextBoxColumn
        '
        Me.ResNameDataGridViewTextBoxColumn.DataPropertyName = "ResName"
        Me.ResNameDataGridViewTextBoxColumn.HeaderText = "ResName"
        Me.ResNameDataGridViewTextBoxColumn.Name = "ResNameDataGridViewTextBoxColumn"
        Me.ResNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ResValueDataGridViewTextBoxColumn
        '
        Me.ResValueDataGridViewTextBoxColumn.DataPropertyName = "ResValue"
        Me.ResValueDataGridViewTextBoxColumn.HeaderText = "ResValue"
        Me.ResValueDataGridViewTextBoxColumn.Name = "ResValueDataGridViewTextBoxColumn"
        Me.ResValueDataGridViewTextBoxColumn.ReadOnly = True
        '
        'StatDataGridViewTextBoxColumn
        '
        Me.StatDataGridViewTextBoxColumn.DataPropertyName = "Stat"
        Me.StatDataGridViewTextBoxColumn.HeaderText = "Stat"
        Me.StatDataGridViewTextBoxColumn.Name = "StatDataGridViewTextBoxColumn"
        Me.StatDataGridViewTextBoxColumn.ReadOnly = True
        '
        'OperDataGridViewTextBoxColumn
        '
        Me.OperDataGridViewTextBoxColumn.DataPropertyName = "Oper"
        Me.OperDataGridViewTextBoxColumn.HeaderText = "Oper"
        Me.OperDataGridViewTextBoxColumn.Name = "OperDataGridViewTextBoxColumn"
        Me.OperDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ValueDataGridViewTextBoxColumn
        '
        Me.ValueDataGridViewTextBoxColumn.DataPropertyName = "Value"
        Me.ValueDataGridViewTextBoxColumn.HeaderText = "Value"
        Me.ValueDataGridViewTextBoxColumn.Name = "ValueDataGridViewTextBoxColumn"
        Me.ValueDataGridViewTextBoxColumn.ReadOnly = True
        '
        'GradeNameDataGridViewTextBoxColumn
        '
        Me.GradeNameDataGridViewTextBoxColumn.DataPropertyName = "GradeName"
        Me.GradeNameDataGridViewTextBoxColumn.HeaderText = "GradeName"
        Me.GradeNameDataGridViewTextBoxColumn.Name = "GradeNameDataGridViewTextBoxColumn"
        Me.GradeNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'HeadDataGridViewTextBoxColumn1
        '
        Me.HeadDataGridViewTextBoxColumn1.DataPropertyName = "Head"
        Me.HeadDataGridViewTextBoxColumn1.HeaderText = "Head"
        Me.HeadDataGridViewTextBoxColumn1.Name = "HeadDataGridViewTextBoxColumn1"
        Me.HeadDataGridViewTextBoxColumn1.ReadOnly = True
        '
        'TestGradeTypeBindingSource
        '
        Me.TestGradeTypeBindingSource.DataSource = GetType(Global.Quasi97.TestGradeType)
        '
        'ucIsolation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlMain)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "ucIsolation"
        Me.Size = New System.Drawing.Size(786, 624)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        CType(Me.grdParams, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsISOTestBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlInfoPlot.Panel1.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.PerformLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoPlot.ResumeLayout(False)
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsTestResultBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbChartButtons.ResumeLayout(False)
        Me.pnlParamResult.Panel1.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.tbResults.ResumeLayout(False)
        Me.contextMenuParams.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestGradeTypeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents grfData As Gigasoft.ProEssentials.Pego
    Public WithEvents txtWriterEXRes As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents chkSubtractReader As System.Windows.Forms.CheckBox
    Public WithEvents chkExcludeWR As System.Windows.Forms.CheckBox
    Public WithEvents txtReaderEXRes As System.Windows.Forms.TextBox
    Public WithEvents txtTrimRes As System.Windows.Forms.TextBox
    Public WithEvents grdParams As System.Windows.Forms.DataGridView
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblTrimNumbers As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Friend WithEvents tbChartButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnShowAll As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnClearResults As System.Windows.Forms.Button
    Public WithEvents pnlMain As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlInfoPlot As System.Windows.Forms.SplitContainer
    Public WithEvents pnlParamResult As System.Windows.Forms.SplitContainer
    Public WithEvents tbResults As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents grdStats As System.Windows.Forms.DataGridView
    Friend WithEvents ColResultName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColAvg As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRange As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSTD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCOD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCOV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents grdResultParams As System.Windows.Forms.DataGridView
    Friend WithEvents colParam As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grdInfo As System.Windows.Forms.DataGridView
    Friend WithEvents HeadDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GradeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CyclesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestTimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DatecolDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimeColDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OperatorIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TesterIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SpecIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LotIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CommentsDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FailCodeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataReferenceDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartRefDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClsTestResultBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents grdGrades As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestGradeTypeBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ClsISOTestBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ResNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ResValueDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OperDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GradeNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HeadDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grdResults As System.Windows.Forms.DataGridView
    Public WithEvents contextMenuParams As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuShowHideParams As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowHideInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AVGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CODToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CLOSEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grdColSource As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents grdColGround As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents EnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents VoltageDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grdColRange As System.Windows.Forms.DataGridViewComboBoxColumn
    Public WithEvents chkBiasBothChannels As System.Windows.Forms.CheckBox
    Friend WithEvents chkContinuous As System.Windows.Forms.CheckBox
    Friend WithEvents txtDelay As System.Windows.Forms.TextBox
    Friend WithEvents lblDelay As System.Windows.Forms.Label
    Friend WithEvents cmdDisAll As System.Windows.Forms.Button
    Friend WithEvents cmdEnbAll As System.Windows.Forms.Button
End Class
