Partial Class ucPopcorn
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.grdSweep = New System.Windows.Forms.DataGridView()
        Me.colSweepParam = New Quasi97.clsDGVSuggestColumn()
        Me.colSweepOpt = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.SwOptionBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.colSwTo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSwInc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSwFrom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSwDiscrete = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SwArrayItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.cmbTestMode = New System.Windows.Forms.ComboBox()
        Me.cmbFilter = New System.Windows.Forms.ComboBox()
        Me.txtCycleDelay = New System.Windows.Forms.TextBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.cmbFieldType = New System.Windows.Forms.ComboBox()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.lblField = New System.Windows.Forms.Label()
        Me.chkMeasureResistance = New System.Windows.Forms.CheckBox()
        Me.chkBiasOnDuringWrite = New System.Windows.Forms.CheckBox()
        Me.chkNoWrite = New System.Windows.Forms.CheckBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.chkDigitize = New System.Windows.Forms.CheckBox()
        Me.chkMultiEventPerCycle = New System.Windows.Forms.CheckBox()
        Me.chkAmpQual = New System.Windows.Forms.CheckBox()
        Me.chkRateQual = New System.Windows.Forms.CheckBox()
        Me.txtRateThreshold = New System.Windows.Forms.TextBox()
        Me.txtWriteDuration = New System.Windows.Forms.TextBox()
        Me.txtFreq = New System.Windows.Forms.TextBox()
        Me.txtWriteCurrent = New System.Windows.Forms.TextBox()
        Me.txtThreshold = New System.Windows.Forms.TextBox()
        Me.txtReadDuration = New System.Windows.Forms.TextBox()
        Me.txtDelayDuration = New System.Windows.Forms.TextBox()
        Me.lblPreampGainVal = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnStress = New System.Windows.Forms.Button()
        Me.btnPreConditioning = New System.Windows.Forms.Button()
        Me.lblPreampGain = New System.Windows.Forms.Label()
        Me.lblRateThreshold = New System.Windows.Forms.Label()
        Me.lblTestMode = New System.Windows.Forms.Label()
        Me.lblWriteLength = New System.Windows.Forms.Label()
        Me.lblFreq = New System.Windows.Forms.Label()
        Me.lblWriteCurrent = New System.Windows.Forms.Label()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTheshold = New System.Windows.Forms.Label()
        Me.lblReadLength = New System.Windows.Forms.Label()
        Me.lblDelayLength = New System.Windows.Forms.Label()
        Me.tabPopcorn = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.grfdata3d = New Gigasoft.ProEssentials.Pe3do()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.grfDigitizer = New Gigasoft.ProEssentials.Pesgo()
        Me.tb2dHost = New System.Windows.Forms.TabPage()
        Me.grfdata2D = New Gigasoft.ProEssentials.Pesgo()
        Me.optFieldType = New System.Windows.Forms.ComboBox()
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
        Me.StatDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OperDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestGradeTypeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ResArrayItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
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
        Me.pnlParams.SuspendLayout()
        CType(Me.grdSweep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SwOptionBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SwArrayItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.tabPopcorn.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.tb2dHost.SuspendLayout()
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
        Me.TabPage1.SuspendLayout()
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestGradeTypeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResArrayItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.Controls.Add(Me.grdSweep)
        Me.pnlParams.Controls.Add(Me.cmbTestMode)
        Me.pnlParams.Controls.Add(Me.cmbFilter)
        Me.pnlParams.Controls.Add(Me.txtCycleDelay)
        Me.pnlParams.Controls.Add(Me.Frame1)
        Me.pnlParams.Controls.Add(Me.chkMeasureResistance)
        Me.pnlParams.Controls.Add(Me.chkBiasOnDuringWrite)
        Me.pnlParams.Controls.Add(Me.chkNoWrite)
        Me.pnlParams.Controls.Add(Me.txtCycles)
        Me.pnlParams.Controls.Add(Me.chkDigitize)
        Me.pnlParams.Controls.Add(Me.chkMultiEventPerCycle)
        Me.pnlParams.Controls.Add(Me.chkAmpQual)
        Me.pnlParams.Controls.Add(Me.chkRateQual)
        Me.pnlParams.Controls.Add(Me.txtRateThreshold)
        Me.pnlParams.Controls.Add(Me.txtWriteDuration)
        Me.pnlParams.Controls.Add(Me.txtFreq)
        Me.pnlParams.Controls.Add(Me.txtWriteCurrent)
        Me.pnlParams.Controls.Add(Me.txtThreshold)
        Me.pnlParams.Controls.Add(Me.txtReadDuration)
        Me.pnlParams.Controls.Add(Me.txtDelayDuration)
        Me.pnlParams.Controls.Add(Me.lblPreampGainVal)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.btnStress)
        Me.pnlParams.Controls.Add(Me.btnPreConditioning)
        Me.pnlParams.Controls.Add(Me.lblPreampGain)
        Me.pnlParams.Controls.Add(Me.lblRateThreshold)
        Me.pnlParams.Controls.Add(Me.lblTestMode)
        Me.pnlParams.Controls.Add(Me.lblWriteLength)
        Me.pnlParams.Controls.Add(Me.lblFreq)
        Me.pnlParams.Controls.Add(Me.lblWriteCurrent)
        Me.pnlParams.Controls.Add(Me.lblFilter)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.lblTheshold)
        Me.pnlParams.Controls.Add(Me.lblReadLength)
        Me.pnlParams.Controls.Add(Me.lblDelayLength)
        Me.pnlParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParams.Location = New System.Drawing.Point(0, 0)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(416, 315)
        Me.pnlParams.TabIndex = 9
        '
        'grdSweep
        '
        Me.grdSweep.AllowUserToAddRows = False
        Me.grdSweep.AllowUserToDeleteRows = False
        Me.grdSweep.AllowUserToResizeRows = False
        Me.grdSweep.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdSweep.AutoGenerateColumns = False
        Me.grdSweep.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSweep.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSweepParam, Me.colSweepOpt, Me.colSwTo, Me.colSwInc, Me.colSwFrom, Me.colSwDiscrete})
        Me.grdSweep.DataSource = Me.SwArrayItemBindingSource
        Me.grdSweep.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdSweep.Location = New System.Drawing.Point(7, 224)
        Me.grdSweep.Name = "grdSweep"
        Me.grdSweep.RowHeadersVisible = False
        Me.grdSweep.Size = New System.Drawing.Size(390, 88)
        Me.grdSweep.TabIndex = 54
        '
        'colSweepParam
        '
        Me.colSweepParam.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colSweepParam.DataPropertyName = "GenParameter"
        Me.colSweepParam.HeaderText = "Sweep Param"
        Me.colSweepParam.Name = "colSweepParam"
        Me.colSweepParam.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSweepParam.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colSweepOpt
        '
        Me.colSweepOpt.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colSweepOpt.DataPropertyName = "GenSweepOption"
        Me.colSweepOpt.DataSource = Me.SwOptionBindingSource
        Me.colSweepOpt.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.colSweepOpt.HeaderText = "Enable"
        Me.colSweepOpt.Name = "colSweepOpt"
        Me.colSweepOpt.Width = 46
        '
        'SwOptionBindingSource
        '
        Me.SwOptionBindingSource.DataSource = GetType(swArrayItem.SwOption)
        '
        'colSwTo
        '
        Me.colSwTo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colSwTo.DataPropertyName = "GenFrom"
        Me.colSwTo.FillWeight = 50.0!
        Me.colSwTo.HeaderText = "From"
        Me.colSwTo.Name = "colSwTo"
        '
        'colSwInc
        '
        Me.colSwInc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colSwInc.DataPropertyName = "GenTo"
        Me.colSwInc.FillWeight = 50.0!
        Me.colSwInc.HeaderText = "To"
        Me.colSwInc.Name = "colSwInc"
        '
        'colSwFrom
        '
        Me.colSwFrom.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colSwFrom.DataPropertyName = "GenInc"
        Me.colSwFrom.FillWeight = 50.0!
        Me.colSwFrom.HeaderText = "Inc"
        Me.colSwFrom.Name = "colSwFrom"
        '
        'colSwDiscrete
        '
        Me.colSwDiscrete.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colSwDiscrete.DataPropertyName = "GenDiscrete"
        Me.colSwDiscrete.FillWeight = 75.0!
        Me.colSwDiscrete.HeaderText = "Discrete"
        Me.colSwDiscrete.Name = "colSwDiscrete"
        '
        'SwArrayItemBindingSource
        '
        Me.SwArrayItemBindingSource.DataSource = GetType(swArrayItem)
        '
        'cmbTestMode
        '
        Me.cmbTestMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTestMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTestMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTestMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTestMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTestMode.Items.AddRange(New Object() {"Popcorn", "Popcorn Sweep"})
        Me.cmbTestMode.Location = New System.Drawing.Point(108, 50)
        Me.cmbTestMode.Name = "cmbTestMode"
        Me.cmbTestMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTestMode.Size = New System.Drawing.Size(163, 22)
        Me.cmbTestMode.TabIndex = 53
        '
        'cmbFilter
        '
        Me.cmbFilter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilter.Location = New System.Drawing.Point(108, 28)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFilter.Size = New System.Drawing.Size(201, 22)
        Me.cmbFilter.TabIndex = 52
        '
        'txtCycleDelay
        '
        Me.txtCycleDelay.AcceptsReturn = True
        Me.txtCycleDelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycleDelay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycleDelay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCycleDelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycleDelay.Location = New System.Drawing.Point(350, 112)
        Me.txtCycleDelay.MaxLength = 0
        Me.txtCycleDelay.Name = "txtCycleDelay"
        Me.txtCycleDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycleDelay.Size = New System.Drawing.Size(49, 20)
        Me.txtCycleDelay.TabIndex = 30
        Me.txtCycleDelay.Text = "8"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.cmbFieldType)
        Me.Frame1.Controls.Add(Me.txtField)
        Me.Frame1.Controls.Add(Me.lblField)
        Me.Frame1.Location = New System.Drawing.Point(4, 185)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(395, 37)
        Me.Frame1.TabIndex = 25
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Field Parameters"
        '
        'cmbFieldType
        '
        Me.cmbFieldType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFieldType.FormattingEnabled = True
        Me.cmbFieldType.Items.AddRange(New Object() {"DC Field", "AC Field"})
        Me.cmbFieldType.Location = New System.Drawing.Point(9, 12)
        Me.cmbFieldType.Name = "cmbFieldType"
        Me.cmbFieldType.Size = New System.Drawing.Size(184, 21)
        Me.cmbFieldType.TabIndex = 30
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.BackColor = System.Drawing.SystemColors.Window
        Me.txtField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField.Location = New System.Drawing.Point(331, 13)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtField.Size = New System.Drawing.Size(49, 20)
        Me.txtField.TabIndex = 26
        Me.txtField.Tag = "Averages"
        '
        'lblField
        '
        Me.lblField.AutoSize = True
        Me.lblField.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblField.Location = New System.Drawing.Point(273, 16)
        Me.lblField.Name = "lblField"
        Me.lblField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblField.Size = New System.Drawing.Size(52, 13)
        Me.lblField.TabIndex = 29
        Me.lblField.Text = "Field (Oe)"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkMeasureResistance
        '
        Me.chkMeasureResistance.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMeasureResistance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMeasureResistance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMeasureResistance.Location = New System.Drawing.Point(259, 152)
        Me.chkMeasureResistance.Name = "chkMeasureResistance"
        Me.chkMeasureResistance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMeasureResistance.Size = New System.Drawing.Size(140, 40)
        Me.chkMeasureResistance.TabIndex = 24
        Me.chkMeasureResistance.Text = "Measure Resistance at Start and End of Test"
        Me.chkMeasureResistance.UseVisualStyleBackColor = False
        '
        'chkBiasOnDuringWrite
        '
        Me.chkBiasOnDuringWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBiasOnDuringWrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBiasOnDuringWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBiasOnDuringWrite.Location = New System.Drawing.Point(278, 52)
        Me.chkBiasOnDuringWrite.Name = "chkBiasOnDuringWrite"
        Me.chkBiasOnDuringWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBiasOnDuringWrite.Size = New System.Drawing.Size(138, 18)
        Me.chkBiasOnDuringWrite.TabIndex = 23
        Me.chkBiasOnDuringWrite.Text = "Bias On During Write"
        Me.chkBiasOnDuringWrite.UseVisualStyleBackColor = False
        '
        'chkNoWrite
        '
        Me.chkNoWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoWrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoWrite.Location = New System.Drawing.Point(278, 132)
        Me.chkNoWrite.Name = "chkNoWrite"
        Me.chkNoWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoWrite.Size = New System.Drawing.Size(106, 18)
        Me.chkNoWrite.TabIndex = 22
        Me.chkNoWrite.Text = "Do Not Write"
        Me.chkNoWrite.UseVisualStyleBackColor = False
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(108, 8)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 21
        Me.txtCycles.Tag = "Averages"
        Me.txtCycles.Text = "8"
        '
        'chkDigitize
        '
        Me.chkDigitize.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDigitize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDigitize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDigitize.Location = New System.Drawing.Point(166, 134)
        Me.chkDigitize.Name = "chkDigitize"
        Me.chkDigitize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDigitize.Size = New System.Drawing.Size(97, 18)
        Me.chkDigitize.TabIndex = 20
        Me.chkDigitize.Text = "Digitize Pulse"
        Me.chkDigitize.UseVisualStyleBackColor = False
        '
        'chkMultiEventPerCycle
        '
        Me.chkMultiEventPerCycle.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMultiEventPerCycle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultiEventPerCycle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMultiEventPerCycle.Location = New System.Drawing.Point(19, 134)
        Me.chkMultiEventPerCycle.Name = "chkMultiEventPerCycle"
        Me.chkMultiEventPerCycle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMultiEventPerCycle.Size = New System.Drawing.Size(138, 18)
        Me.chkMultiEventPerCycle.TabIndex = 19
        Me.chkMultiEventPerCycle.Text = "Multi Events Per Cycle"
        Me.chkMultiEventPerCycle.UseVisualStyleBackColor = False
        '
        'chkAmpQual
        '
        Me.chkAmpQual.Location = New System.Drawing.Point(185, 10)
        Me.chkAmpQual.Name = "chkAmpQual"
        Me.chkAmpQual.Size = New System.Drawing.Size(87, 16)
        Me.chkAmpQual.TabIndex = 18
        Me.chkAmpQual.Text = "Amp Qualify"
        '
        'chkRateQual
        '
        Me.chkRateQual.Location = New System.Drawing.Point(278, 10)
        Me.chkRateQual.Name = "chkRateQual"
        Me.chkRateQual.Size = New System.Drawing.Size(85, 16)
        Me.chkRateQual.TabIndex = 17
        Me.chkRateQual.Text = "Rate Qualify"
        '
        'txtRateThreshold
        '
        Me.txtRateThreshold.AcceptsReturn = True
        Me.txtRateThreshold.BackColor = System.Drawing.SystemColors.Window
        Me.txtRateThreshold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRateThreshold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRateThreshold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRateThreshold.Location = New System.Drawing.Point(350, 72)
        Me.txtRateThreshold.MaxLength = 0
        Me.txtRateThreshold.Name = "txtRateThreshold"
        Me.txtRateThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRateThreshold.Size = New System.Drawing.Size(49, 20)
        Me.txtRateThreshold.TabIndex = 16
        Me.txtRateThreshold.Tag = "Averages"
        Me.txtRateThreshold.Text = "8"
        '
        'txtWriteDuration
        '
        Me.txtWriteDuration.AcceptsReturn = True
        Me.txtWriteDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteDuration.Location = New System.Drawing.Point(108, 112)
        Me.txtWriteDuration.MaxLength = 0
        Me.txtWriteDuration.Name = "txtWriteDuration"
        Me.txtWriteDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteDuration.TabIndex = 15
        Me.txtWriteDuration.Tag = "Averages"
        Me.txtWriteDuration.Text = "8"
        '
        'txtFreq
        '
        Me.txtFreq.AcceptsReturn = True
        Me.txtFreq.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreq.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreq.Location = New System.Drawing.Point(350, 92)
        Me.txtFreq.MaxLength = 0
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreq.Size = New System.Drawing.Size(49, 20)
        Me.txtFreq.TabIndex = 14
        Me.txtFreq.Tag = "Averages"
        Me.txtFreq.Text = "8"
        '
        'txtWriteCurrent
        '
        Me.txtWriteCurrent.AcceptsReturn = True
        Me.txtWriteCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteCurrent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteCurrent.Location = New System.Drawing.Point(108, 92)
        Me.txtWriteCurrent.MaxLength = 0
        Me.txtWriteCurrent.Name = "txtWriteCurrent"
        Me.txtWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteCurrent.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteCurrent.TabIndex = 13
        Me.txtWriteCurrent.Tag = "Averages"
        Me.txtWriteCurrent.Text = "8"
        '
        'txtThreshold
        '
        Me.txtThreshold.AcceptsReturn = True
        Me.txtThreshold.BackColor = System.Drawing.SystemColors.Window
        Me.txtThreshold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtThreshold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtThreshold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtThreshold.Location = New System.Drawing.Point(108, 72)
        Me.txtThreshold.MaxLength = 0
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtThreshold.Size = New System.Drawing.Size(49, 20)
        Me.txtThreshold.TabIndex = 12
        Me.txtThreshold.Tag = "Averages"
        Me.txtThreshold.Text = "8"
        '
        'txtReadDuration
        '
        Me.txtReadDuration.AcceptsReturn = True
        Me.txtReadDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtReadDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReadDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReadDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReadDuration.Location = New System.Drawing.Point(270, 112)
        Me.txtReadDuration.MaxLength = 0
        Me.txtReadDuration.Name = "txtReadDuration"
        Me.txtReadDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReadDuration.Size = New System.Drawing.Size(47, 20)
        Me.txtReadDuration.TabIndex = 11
        Me.txtReadDuration.Tag = "Averages"
        Me.txtReadDuration.Text = "8"
        '
        'txtDelayDuration
        '
        Me.txtDelayDuration.AcceptsReturn = True
        Me.txtDelayDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtDelayDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDelayDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelayDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDelayDuration.Location = New System.Drawing.Point(194, 112)
        Me.txtDelayDuration.MaxLength = 0
        Me.txtDelayDuration.Name = "txtDelayDuration"
        Me.txtDelayDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDelayDuration.Size = New System.Drawing.Size(43, 20)
        Me.txtDelayDuration.TabIndex = 10
        Me.txtDelayDuration.Tag = "Averages"
        Me.txtDelayDuration.Text = "8"
        '
        'lblPreampGainVal
        '
        Me.lblPreampGainVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreampGainVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPreampGainVal.Location = New System.Drawing.Point(350, 30)
        Me.lblPreampGainVal.Name = "lblPreampGainVal"
        Me.lblPreampGainVal.Size = New System.Drawing.Size(47, 18)
        Me.lblPreampGainVal.TabIndex = 46
        Me.lblPreampGainVal.Text = "8"
        Me.lblPreampGainVal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(319, 115)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(34, 14)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Delay"
        '
        'btnStress
        '
        Me.btnStress.Image = My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(144, 156)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(109, 28)
        Me.btnStress.TabIndex = 44
        Me.btnStress.Text = "Stress"
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(12, 157)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(126, 27)
        Me.btnPreConditioning.TabIndex = 43
        Me.btnPreConditioning.Text = "Preconditioning"
        '
        'lblPreampGain
        '
        Me.lblPreampGain.AutoSize = True
        Me.lblPreampGain.Location = New System.Drawing.Point(315, 31)
        Me.lblPreampGain.Name = "lblPreampGain"
        Me.lblPreampGain.Size = New System.Drawing.Size(29, 13)
        Me.lblPreampGain.TabIndex = 42
        Me.lblPreampGain.Text = "Gain"
        Me.lblPreampGain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRateThreshold
        '
        Me.lblRateThreshold.AutoSize = True
        Me.lblRateThreshold.Location = New System.Drawing.Point(211, 75)
        Me.lblRateThreshold.Name = "lblRateThreshold"
        Me.lblRateThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRateThreshold.Size = New System.Drawing.Size(133, 13)
        Me.lblRateThreshold.TabIndex = 41
        Me.lblRateThreshold.Text = "Rate Threshold (uV/15 ns)"
        Me.lblRateThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTestMode
        '
        Me.lblTestMode.AutoSize = True
        Me.lblTestMode.Location = New System.Drawing.Point(44, 53)
        Me.lblTestMode.Name = "lblTestMode"
        Me.lblTestMode.Size = New System.Drawing.Size(58, 13)
        Me.lblTestMode.TabIndex = 40
        Me.lblTestMode.Text = "Test Mode"
        Me.lblTestMode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWriteLength
        '
        Me.lblWriteLength.AutoSize = True
        Me.lblWriteLength.Location = New System.Drawing.Point(50, 115)
        Me.lblWriteLength.Name = "lblWriteLength"
        Me.lblWriteLength.Size = New System.Drawing.Size(52, 13)
        Me.lblWriteLength.TabIndex = 39
        Me.lblWriteLength.Text = "Write (us)"
        Me.lblWriteLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFreq
        '
        Me.lblFreq.AutoSize = True
        Me.lblFreq.Location = New System.Drawing.Point(256, 95)
        Me.lblFreq.Name = "lblFreq"
        Me.lblFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFreq.Size = New System.Drawing.Size(88, 13)
        Me.lblFreq.TabIndex = 38
        Me.lblFreq.Text = "Frequency (MHz)"
        Me.lblFreq.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWriteCurrent
        '
        Me.lblWriteCurrent.AutoSize = True
        Me.lblWriteCurrent.Location = New System.Drawing.Point(9, 95)
        Me.lblWriteCurrent.Name = "lblWriteCurrent"
        Me.lblWriteCurrent.Size = New System.Drawing.Size(93, 13)
        Me.lblWriteCurrent.TabIndex = 37
        Me.lblWriteCurrent.Text = "Write Current (mA)"
        Me.lblWriteCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Location = New System.Drawing.Point(73, 31)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(29, 13)
        Me.lblFilter.TabIndex = 36
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(64, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Cycles"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTheshold
        '
        Me.lblTheshold.AutoSize = True
        Me.lblTheshold.Location = New System.Drawing.Point(2, 75)
        Me.lblTheshold.Name = "lblTheshold"
        Me.lblTheshold.Size = New System.Drawing.Size(100, 13)
        Me.lblTheshold.TabIndex = 34
        Me.lblTheshold.Text = "Amp Threshold (uV)"
        Me.lblTheshold.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReadLength
        '
        Me.lblReadLength.AutoSize = True
        Me.lblReadLength.BackColor = System.Drawing.Color.Transparent
        Me.lblReadLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReadLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReadLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReadLength.Location = New System.Drawing.Point(239, 115)
        Me.lblReadLength.Name = "lblReadLength"
        Me.lblReadLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReadLength.Size = New System.Drawing.Size(32, 14)
        Me.lblReadLength.TabIndex = 33
        Me.lblReadLength.Text = "Read"
        Me.lblReadLength.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDelayLength
        '
        Me.lblDelayLength.AutoSize = True
        Me.lblDelayLength.BackColor = System.Drawing.Color.Transparent
        Me.lblDelayLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDelayLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDelayLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDelayLength.Location = New System.Drawing.Point(163, 115)
        Me.lblDelayLength.Name = "lblDelayLength"
        Me.lblDelayLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDelayLength.Size = New System.Drawing.Size(34, 14)
        Me.lblDelayLength.TabIndex = 32
        Me.lblDelayLength.Text = "Delay"
        Me.lblDelayLength.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabPopcorn
        '
        Me.tbChartButtons.SetColumnSpan(Me.tabPopcorn, 3)
        Me.tabPopcorn.Controls.Add(Me.TabPage5)
        Me.tabPopcorn.Controls.Add(Me.TabPage6)
        Me.tabPopcorn.Controls.Add(Me.tb2dHost)
        Me.tabPopcorn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabPopcorn.Location = New System.Drawing.Point(3, 3)
        Me.tabPopcorn.Name = "tabPopcorn"
        Me.tabPopcorn.SelectedIndex = 0
        Me.tabPopcorn.Size = New System.Drawing.Size(374, 326)
        Me.tabPopcorn.TabIndex = 51
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.grfdata3d)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(366, 300)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "3D Sweep Plot"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'grfdata3d
        '
        Me.grfdata3d.BackColor = System.Drawing.SystemColors.Window
        Me.grfdata3d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfdata3d.Location = New System.Drawing.Point(3, 3)
        Me.grfdata3d.Name = "grfdata3d"
        Me.grfdata3d.Size = New System.Drawing.Size(360, 294)
        Me.grfdata3d.TabIndex = 54
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.grfDigitizer)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(366, 300)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Digitizer"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'grfDigitizer
        '
        Me.grfDigitizer.BackColor = System.Drawing.SystemColors.Window
        Me.grfDigitizer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfDigitizer.Location = New System.Drawing.Point(3, 3)
        Me.grfDigitizer.Name = "grfDigitizer"
        Me.grfDigitizer.Size = New System.Drawing.Size(364, 298)
        Me.grfDigitizer.TabIndex = 55
        '
        'tb2dHost
        '
        Me.tb2dHost.Controls.Add(Me.grfdata2D)
        Me.tb2dHost.Location = New System.Drawing.Point(4, 22)
        Me.tb2dHost.Name = "tb2dHost"
        Me.tb2dHost.Padding = New System.Windows.Forms.Padding(3)
        Me.tb2dHost.Size = New System.Drawing.Size(366, 300)
        Me.tb2dHost.TabIndex = 2
        Me.tb2dHost.Text = "2D Sweep Plot"
        Me.tb2dHost.UseVisualStyleBackColor = True
        '
        'grfdata2D
        '
        Me.grfdata2D.BackColor = System.Drawing.SystemColors.Window
        Me.grfdata2D.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfdata2D.Location = New System.Drawing.Point(3, 3)
        Me.grfdata2D.Name = "grfdata2D"
        Me.grfdata2D.Size = New System.Drawing.Size(364, 298)
        Me.grfdata2D.TabIndex = 3
        Me.grfdata2D.Text = "2D"
        '
        'optFieldType
        '
        Me.optFieldType.Location = New System.Drawing.Point(0, 0)
        Me.optFieldType.Name = "optFieldType"
        Me.optFieldType.Size = New System.Drawing.Size(121, 21)
        Me.optFieldType.TabIndex = 0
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
        Me.pnlMain.Panel2.Controls.Add(Me.pnlParamResult)
        Me.pnlMain.Size = New System.Drawing.Size(804, 443)
        Me.pnlMain.SplitterDistance = 382
        Me.pnlMain.TabIndex = 52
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
        Me.pnlInfoPlot.Size = New System.Drawing.Size(382, 443)
        Me.pnlInfoPlot.SplitterDistance = 75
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
        Me.grdInfo.Size = New System.Drawing.Size(380, 73)
        Me.grdInfo.TabIndex = 2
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
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.11037!))
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.44482!))
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.44482!))
        Me.tbChartButtons.Controls.Add(Me.btnShowAll, 2, 1)
        Me.tbChartButtons.Controls.Add(Me.tabPopcorn, 0, 0)
        Me.tbChartButtons.Controls.Add(Me.btnReset, 1, 1)
        Me.tbChartButtons.Controls.Add(Me.btnClearResults, 0, 1)
        Me.tbChartButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbChartButtons.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tbChartButtons.Location = New System.Drawing.Point(0, 0)
        Me.tbChartButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tbChartButtons.Name = "tbChartButtons"
        Me.tbChartButtons.RowCount = 2
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbChartButtons.Size = New System.Drawing.Size(380, 362)
        Me.tbChartButtons.TabIndex = 1
        '
        'btnShowAll
        '
        Me.btnShowAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnShowAll.Location = New System.Drawing.Point(255, 335)
        Me.btnShowAll.Name = "btnShowAll"
        Me.btnShowAll.Size = New System.Drawing.Size(122, 24)
        Me.btnShowAll.TabIndex = 13
        Me.btnShowAll.Text = "Show All"
        Me.btnShowAll.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReset.Location = New System.Drawing.Point(128, 335)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(121, 24)
        Me.btnReset.TabIndex = 12
        Me.btnReset.Text = "Reset Plot"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnClearResults
        '
        Me.btnClearResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClearResults.Location = New System.Drawing.Point(3, 335)
        Me.btnClearResults.Name = "btnClearResults"
        Me.btnClearResults.Size = New System.Drawing.Size(119, 24)
        Me.btnClearResults.TabIndex = 10
        Me.btnClearResults.Text = "Clear Results"
        Me.btnClearResults.UseVisualStyleBackColor = True
        '
        'pnlParamResult
        '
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
        Me.pnlParamResult.Size = New System.Drawing.Size(418, 443)
        Me.pnlParamResult.SplitterDistance = 317
        Me.pnlParamResult.TabIndex = 0
        '
        'tbResults
        '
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
        Me.tbResults.Size = New System.Drawing.Size(416, 120)
        Me.tbResults.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdStats)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(408, 94)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Results"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grdStats
        '
        Me.grdStats.AllowUserToAddRows = False
        Me.grdStats.AllowUserToDeleteRows = False
        Me.grdStats.AllowUserToResizeRows = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStats.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.grdStats.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdStats.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColResultName, Me.ColAvg, Me.colMax, Me.colMin, Me.colRange, Me.colSTD, Me.colCOD, Me.colCOV})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdStats.DefaultCellStyle = DataGridViewCellStyle6
        Me.grdStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStats.Location = New System.Drawing.Point(0, 0)
        Me.grdStats.Margin = New System.Windows.Forms.Padding(0)
        Me.grdStats.Name = "grdStats"
        Me.grdStats.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStats.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.grdStats.RowHeadersVisible = False
        Me.grdStats.RowHeadersWidth = 22
        Me.grdStats.RowTemplate.Height = 18
        Me.grdStats.Size = New System.Drawing.Size(408, 94)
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
        Me.TabPage2.Size = New System.Drawing.Size(408, 94)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Data"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.AllowUserToAddRows = False
        Me.grdResults.AllowUserToDeleteRows = False
        Me.grdResults.AllowUserToResizeRows = False
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResults.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.grdResults.ColumnHeadersHeight = 21
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdResults.DefaultCellStyle = DataGridViewCellStyle1
        Me.grdResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResults.Location = New System.Drawing.Point(0, 0)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResults.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdResults.RowHeadersVisible = False
        Me.grdResults.RowHeadersWidth = 20
        Me.grdResults.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.RowTemplate.Height = 18
        Me.grdResults.RowTemplate.ReadOnly = True
        Me.grdResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdResults.Size = New System.Drawing.Size(410, 98)
        Me.grdResults.TabIndex = 2
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grdResultParams)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(408, 94)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Parameters"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grdResultParams
        '
        Me.grdResultParams.AllowUserToAddRows = False
        Me.grdResultParams.AllowUserToDeleteRows = False
        Me.grdResultParams.AllowUserToResizeRows = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResultParams.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grdResultParams.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdResultParams.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colParam, Me.colValue})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdResultParams.DefaultCellStyle = DataGridViewCellStyle4
        Me.grdResultParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResultParams.Location = New System.Drawing.Point(0, 0)
        Me.grdResultParams.Margin = New System.Windows.Forms.Padding(0)
        Me.grdResultParams.Name = "grdResultParams"
        Me.grdResultParams.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResultParams.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.grdResultParams.RowHeadersVisible = False
        Me.grdResultParams.RowHeadersWidth = 20
        Me.grdResultParams.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResultParams.RowTemplate.Height = 18
        Me.grdResultParams.Size = New System.Drawing.Size(410, 98)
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
        Me.TabPage4.Size = New System.Drawing.Size(408, 94)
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
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdGrades.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.grdGrades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrades.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.StatDataGridViewTextBoxColumn, Me.Column2, Me.OperDataGridViewTextBoxColumn, Me.Column5})
        Me.grdGrades.DataSource = Me.TestGradeTypeBindingSource
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdGrades.DefaultCellStyle = DataGridViewCellStyle11
        Me.grdGrades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGrades.Location = New System.Drawing.Point(0, 0)
        Me.grdGrades.Name = "grdGrades"
        Me.grdGrades.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdGrades.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.grdGrades.RowHeadersVisible = False
        Me.grdGrades.RowHeadersWidth = 20
        Me.grdGrades.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdGrades.RowTemplate.Height = 18
        Me.grdGrades.Size = New System.Drawing.Size(410, 98)
        Me.grdGrades.TabIndex = 2
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "ResName"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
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
        'TestGradeTypeBindingSource
        '
        Me.TestGradeTypeBindingSource.DataSource = GetType(Quasi97.TestGradeType)
        '
        'ResArrayItemBindingSource
        '
        Me.ResArrayItemBindingSource.DataSource = GetType(Quasi97.clsSweepTest.ResArrayItem)
        '
        'contextMenuParams
        '
        Me.contextMenuParams.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowHideParams, Me.ShowHideInfoToolStripMenuItem, Me.StatisticsToolStripMenuItem})
        Me.contextMenuParams.Name = "contextMenuParams"
        Me.contextMenuParams.Size = New System.Drawing.Size(195, 70)
        '
        'mnuShowHideParams
        '
        Me.mnuShowHideParams.Name = "mnuShowHideParams"
        Me.mnuShowHideParams.Size = New System.Drawing.Size(194, 22)
        Me.mnuShowHideParams.Text = "Show/Hide &Parameters"
        '
        'ShowHideInfoToolStripMenuItem
        '
        Me.ShowHideInfoToolStripMenuItem.Name = "ShowHideInfoToolStripMenuItem"
        Me.ShowHideInfoToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.ShowHideInfoToolStripMenuItem.Text = "Show/Hide &Info"
        '
        'StatisticsToolStripMenuItem
        '
        Me.StatisticsToolStripMenuItem.Name = "StatisticsToolStripMenuItem"
        Me.StatisticsToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.StatisticsToolStripMenuItem.Text = "Statistics"
        '
        'AVGToolStripMenuItem
        '
        Me.AVGToolStripMenuItem.CheckOnClick = True
        Me.AVGToolStripMenuItem.Name = "AVGToolStripMenuItem"
        Me.AVGToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AVGToolStripMenuItem.Tag = "1"
        Me.AVGToolStripMenuItem.Text = "AVG"
        '
        'MaxToolStripMenuItem
        '
        Me.MaxToolStripMenuItem.CheckOnClick = True
        Me.MaxToolStripMenuItem.Name = "MaxToolStripMenuItem"
        Me.MaxToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.MaxToolStripMenuItem.Tag = "2"
        Me.MaxToolStripMenuItem.Text = "MAX"
        '
        'MinToolStripMenuItem
        '
        Me.MinToolStripMenuItem.CheckOnClick = True
        Me.MinToolStripMenuItem.Name = "MinToolStripMenuItem"
        Me.MinToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.MinToolStripMenuItem.Tag = "3"
        Me.MinToolStripMenuItem.Text = "MIN"
        '
        'RangeToolStripMenuItem
        '
        Me.RangeToolStripMenuItem.CheckOnClick = True
        Me.RangeToolStripMenuItem.Name = "RangeToolStripMenuItem"
        Me.RangeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RangeToolStripMenuItem.Tag = "4"
        Me.RangeToolStripMenuItem.Text = "RANGE"
        '
        'StdToolStripMenuItem
        '
        Me.StdToolStripMenuItem.CheckOnClick = True
        Me.StdToolStripMenuItem.Name = "StdToolStripMenuItem"
        Me.StdToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.StdToolStripMenuItem.Tag = "5"
        Me.StdToolStripMenuItem.Text = "STD"
        '
        'CODToolStripMenuItem
        '
        Me.CODToolStripMenuItem.CheckOnClick = True
        Me.CODToolStripMenuItem.Name = "CODToolStripMenuItem"
        Me.CODToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CODToolStripMenuItem.Tag = "6"
        Me.CODToolStripMenuItem.Text = "COD"
        '
        'COVToolStripMenuItem
        '
        Me.COVToolStripMenuItem.CheckOnClick = True
        Me.COVToolStripMenuItem.Name = "COVToolStripMenuItem"
        Me.COVToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.COVToolStripMenuItem.Tag = "7"
        Me.COVToolStripMenuItem.Text = "COV"
        '
        'CLOSEToolStripMenuItem
        '
        Me.CLOSEToolStripMenuItem.Name = "CLOSEToolStripMenuItem"
        Me.CLOSEToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CLOSEToolStripMenuItem.Tag = "0"
        Me.CLOSEToolStripMenuItem.Text = "CLOSE"
        '
        'ucPopcorn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlMain)
        Me.Location = New System.Drawing.Point(79, 141)
        Me.Name = "ucPopcorn"
        Me.Size = New System.Drawing.Size(804, 443)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        CType(Me.grdSweep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SwOptionBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SwArrayItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.tabPopcorn.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.tb2dHost.ResumeLayout(False)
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
        Me.TabPage1.ResumeLayout(False)
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestGradeTypeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResArrayItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuParams.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
