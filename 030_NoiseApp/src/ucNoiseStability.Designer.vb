<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucNoiseStability
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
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
        Me.grfdata2D = New Gigasoft.ProEssentials.Pesgo()
        Me.grfDigitizer = New Gigasoft.ProEssentials.Pesgo()
        Me.pnlParamResult = New System.Windows.Forms.SplitContainer()
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.chkFixedField = New System.Windows.Forms.CheckBox()
        Me.txtTimeRes = New System.Windows.Forms.TextBox()
        Me.txtFromField = New System.Windows.Forms.TextBox()
        Me.lblTimeRes = New System.Windows.Forms.Label()
        Me.txtToField = New System.Windows.Forms.TextBox()
        Me.txtIncField = New System.Windows.Forms.TextBox()
        Me.lblFieldFrom = New System.Windows.Forms.Label()
        Me.lblToField = New System.Windows.Forms.Label()
        Me.lblIncField = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtHighNoiseThr = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbFilter = New System.Windows.Forms.ComboBox()
        Me.txtDuration = New System.Windows.Forms.TextBox()
        Me.txtTimeThreshold = New System.Windows.Forms.TextBox()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.lblPreampGainVal = New System.Windows.Forms.Label()
        Me.lblPreampGain = New System.Windows.Forms.Label()
        Me.btnPreConditioning = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblInitThr = New System.Windows.Forms.Label()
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
        Me.grdResults = New NoiseApp.nonSortingDataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grdResultParams = New System.Windows.Forms.DataGridView()
        Me.colParam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grdGrades = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestGradeTypeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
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
        Me.pnlParams.SuspendLayout()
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
        Me.SuspendLayout()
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
        Me.pnlMain.Size = New System.Drawing.Size(772, 499)
        Me.pnlMain.SplitterDistance = 338
        Me.pnlMain.TabIndex = 54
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
        Me.pnlInfoPlot.Size = New System.Drawing.Size(338, 499)
        Me.pnlInfoPlot.SplitterDistance = 90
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
        Me.grdInfo.Size = New System.Drawing.Size(336, 88)
        Me.grdInfo.TabIndex = 3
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
        Me.tbChartButtons.Controls.Add(Me.btnShowAll, 2, 2)
        Me.tbChartButtons.Controls.Add(Me.btnReset, 1, 2)
        Me.tbChartButtons.Controls.Add(Me.btnClearResults, 0, 2)
        Me.tbChartButtons.Controls.Add(Me.grfdata2D, 0, 1)
        Me.tbChartButtons.Controls.Add(Me.grfDigitizer, 0, 0)
        Me.tbChartButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbChartButtons.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tbChartButtons.Location = New System.Drawing.Point(0, 0)
        Me.tbChartButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tbChartButtons.Name = "tbChartButtons"
        Me.tbChartButtons.RowCount = 3
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 51.9174!))
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 48.0826!))
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbChartButtons.Size = New System.Drawing.Size(336, 403)
        Me.tbChartButtons.TabIndex = 0
        '
        'btnShowAll
        '
        Me.btnShowAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnShowAll.Location = New System.Drawing.Point(225, 360)
        Me.btnShowAll.Name = "btnShowAll"
        Me.btnShowAll.Size = New System.Drawing.Size(108, 40)
        Me.btnShowAll.TabIndex = 60
        Me.btnShowAll.Text = "Show All"
        Me.btnShowAll.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReset.Location = New System.Drawing.Point(114, 360)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(105, 40)
        Me.btnReset.TabIndex = 59
        Me.btnReset.Text = "Reset Plot"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnClearResults
        '
        Me.btnClearResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClearResults.Location = New System.Drawing.Point(3, 360)
        Me.btnClearResults.Name = "btnClearResults"
        Me.btnClearResults.Size = New System.Drawing.Size(105, 40)
        Me.btnClearResults.TabIndex = 58
        Me.btnClearResults.Text = "Clear Results"
        Me.btnClearResults.UseVisualStyleBackColor = True
        '
        'grfdata2D
        '
        Me.grfdata2D.BackColor = System.Drawing.SystemColors.Window
        Me.tbChartButtons.SetColumnSpan(Me.grfdata2D, 3)
        Me.grfdata2D.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfdata2D.Location = New System.Drawing.Point(3, 188)
        Me.grfdata2D.Name = "grfdata2D"
        Me.grfdata2D.Size = New System.Drawing.Size(330, 166)
        Me.grfdata2D.TabIndex = 57
        '
        'grfDigitizer
        '
        Me.grfDigitizer.BackColor = System.Drawing.SystemColors.Window
        Me.tbChartButtons.SetColumnSpan(Me.grfDigitizer, 3)
        Me.grfDigitizer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfDigitizer.Location = New System.Drawing.Point(3, 3)
        Me.grfDigitizer.Name = "grfDigitizer"
        Me.grfDigitizer.Size = New System.Drawing.Size(330, 179)
        Me.grfDigitizer.TabIndex = 56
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
        Me.pnlParamResult.Size = New System.Drawing.Size(430, 499)
        Me.pnlParamResult.SplitterDistance = 209
        Me.pnlParamResult.TabIndex = 0
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.chkFixedField)
        Me.pnlParams.Controls.Add(Me.txtTimeRes)
        Me.pnlParams.Controls.Add(Me.txtFromField)
        Me.pnlParams.Controls.Add(Me.lblTimeRes)
        Me.pnlParams.Controls.Add(Me.txtToField)
        Me.pnlParams.Controls.Add(Me.txtIncField)
        Me.pnlParams.Controls.Add(Me.lblFieldFrom)
        Me.pnlParams.Controls.Add(Me.lblToField)
        Me.pnlParams.Controls.Add(Me.lblIncField)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.txtHighNoiseThr)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.cmbFilter)
        Me.pnlParams.Controls.Add(Me.txtDuration)
        Me.pnlParams.Controls.Add(Me.txtTimeThreshold)
        Me.pnlParams.Controls.Add(Me.lblFilter)
        Me.pnlParams.Controls.Add(Me.lblPreampGainVal)
        Me.pnlParams.Controls.Add(Me.lblPreampGain)
        Me.pnlParams.Controls.Add(Me.btnPreConditioning)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.lblInitThr)
        Me.pnlParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParams.Location = New System.Drawing.Point(0, 0)
        Me.pnlParams.MinimumSize = New System.Drawing.Size(420, 180)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(428, 207)
        Me.pnlParams.TabIndex = 51
        '
        'chkFixedField
        '
        Me.chkFixedField.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFixedField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFixedField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFixedField.Location = New System.Drawing.Point(17, 160)
        Me.chkFixedField.Name = "chkFixedField"
        Me.chkFixedField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFixedField.Size = New System.Drawing.Size(107, 18)
        Me.chkFixedField.TabIndex = 58
        Me.chkFixedField.Text = "Fixed Field"
        Me.chkFixedField.UseVisualStyleBackColor = False
        '
        'txtTimeRes
        '
        Me.txtTimeRes.Location = New System.Drawing.Point(230, 218)
        Me.txtTimeRes.Name = "txtTimeRes"
        Me.txtTimeRes.Size = New System.Drawing.Size(49, 20)
        Me.txtTimeRes.TabIndex = 53
        Me.txtTimeRes.Visible = False
        '
        'txtFromField
        '
        Me.txtFromField.AcceptsReturn = True
        Me.txtFromField.Location = New System.Drawing.Point(122, 121)
        Me.txtFromField.MaxLength = 0
        Me.txtFromField.Name = "txtFromField"
        Me.txtFromField.Size = New System.Drawing.Size(49, 20)
        Me.txtFromField.TabIndex = 54
        Me.txtFromField.Tag = "Averages"
        '
        'lblTimeRes
        '
        Me.lblTimeRes.AutoSize = True
        Me.lblTimeRes.Location = New System.Drawing.Point(119, 218)
        Me.lblTimeRes.Name = "lblTimeRes"
        Me.lblTimeRes.Size = New System.Drawing.Size(105, 13)
        Me.lblTimeRes.TabIndex = 52
        Me.lblTimeRes.Text = "Time Resolution (uS)"
        Me.lblTimeRes.Visible = False
        '
        'txtToField
        '
        Me.txtToField.AcceptsReturn = True
        Me.txtToField.Location = New System.Drawing.Point(244, 121)
        Me.txtToField.MaxLength = 0
        Me.txtToField.Name = "txtToField"
        Me.txtToField.Size = New System.Drawing.Size(49, 20)
        Me.txtToField.TabIndex = 53
        Me.txtToField.Tag = "Averages"
        '
        'txtIncField
        '
        Me.txtIncField.AcceptsReturn = True
        Me.txtIncField.Location = New System.Drawing.Point(345, 121)
        Me.txtIncField.MaxLength = 0
        Me.txtIncField.Name = "txtIncField"
        Me.txtIncField.Size = New System.Drawing.Size(49, 20)
        Me.txtIncField.TabIndex = 52
        Me.txtIncField.Tag = "Averages"
        '
        'lblFieldFrom
        '
        Me.lblFieldFrom.AutoSize = True
        Me.lblFieldFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFieldFrom.Location = New System.Drawing.Point(39, 124)
        Me.lblFieldFrom.Name = "lblFieldFrom"
        Me.lblFieldFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFieldFrom.Size = New System.Drawing.Size(78, 13)
        Me.lblFieldFrom.TabIndex = 57
        Me.lblFieldFrom.Text = "From Field (Oe)"
        Me.lblFieldFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblToField
        '
        Me.lblToField.AutoSize = True
        Me.lblToField.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblToField.Location = New System.Drawing.Point(177, 124)
        Me.lblToField.Name = "lblToField"
        Me.lblToField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblToField.Size = New System.Drawing.Size(68, 13)
        Me.lblToField.TabIndex = 56
        Me.lblToField.Text = "To Field (Oe)"
        Me.lblToField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblIncField
        '
        Me.lblIncField.AutoSize = True
        Me.lblIncField.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIncField.Location = New System.Drawing.Point(299, 124)
        Me.lblIncField.Name = "lblIncField"
        Me.lblIncField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIncField.Size = New System.Drawing.Size(45, 13)
        Me.lblIncField.TabIndex = 55
        Me.lblIncField.Text = "Inc (Oe)"
        Me.lblIncField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(172, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 13)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "% Above Min RMS"
        '
        'txtHighNoiseThr
        '
        Me.txtHighNoiseThr.Location = New System.Drawing.Point(122, 93)
        Me.txtHighNoiseThr.Name = "txtHighNoiseThr"
        Me.txtHighNoiseThr.Size = New System.Drawing.Size(49, 20)
        Me.txtHighNoiseThr.TabIndex = 48
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "High Noise Threshold"
        '
        'cmbFilter
        '
        Me.cmbFilter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilter.Location = New System.Drawing.Point(94, 8)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFilter.Size = New System.Drawing.Size(201, 22)
        Me.cmbFilter.TabIndex = 46
        '
        'txtDuration
        '
        Me.txtDuration.AcceptsReturn = True
        Me.txtDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDuration.Location = New System.Drawing.Point(122, 35)
        Me.txtDuration.MaxLength = 0
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtDuration.TabIndex = 18
        Me.txtDuration.Tag = "Averages"
        '
        'txtTimeThreshold
        '
        Me.txtTimeThreshold.AcceptsReturn = True
        Me.txtTimeThreshold.BackColor = System.Drawing.SystemColors.Window
        Me.txtTimeThreshold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTimeThreshold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeThreshold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTimeThreshold.Location = New System.Drawing.Point(122, 64)
        Me.txtTimeThreshold.MaxLength = 0
        Me.txtTimeThreshold.Name = "txtTimeThreshold"
        Me.txtTimeThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTimeThreshold.Size = New System.Drawing.Size(49, 20)
        Me.txtTimeThreshold.TabIndex = 17
        Me.txtTimeThreshold.Tag = "Averages"
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilter.Location = New System.Drawing.Point(62, 11)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilter.Size = New System.Drawing.Size(30, 14)
        Me.lblFilter.TabIndex = 43
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPreampGainVal
        '
        Me.lblPreampGainVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreampGainVal.Location = New System.Drawing.Point(370, 8)
        Me.lblPreampGainVal.Name = "lblPreampGainVal"
        Me.lblPreampGainVal.Size = New System.Drawing.Size(47, 19)
        Me.lblPreampGainVal.TabIndex = 42
        '
        'lblPreampGain
        '
        Me.lblPreampGain.AutoSize = True
        Me.lblPreampGain.BackColor = System.Drawing.Color.Transparent
        Me.lblPreampGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPreampGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreampGain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPreampGain.Location = New System.Drawing.Point(340, 10)
        Me.lblPreampGain.Name = "lblPreampGain"
        Me.lblPreampGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPreampGain.Size = New System.Drawing.Size(32, 14)
        Me.lblPreampGain.TabIndex = 41
        Me.lblPreampGain.Text = "Gain:"
        Me.lblPreampGain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(280, 160)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(137, 30)
        Me.btnPreConditioning.TabIndex = 32
        Me.btnPreConditioning.Text = "Preconditioning"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(69, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(51, 14)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Iterations"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInitThr
        '
        Me.lblInitThr.AutoSize = True
        Me.lblInitThr.BackColor = System.Drawing.Color.Transparent
        Me.lblInitThr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInitThr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInitThr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInitThr.Location = New System.Drawing.Point(14, 67)
        Me.lblInitThr.Name = "lblInitThr"
        Me.lblInitThr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInitThr.Size = New System.Drawing.Size(106, 14)
        Me.lblInitThr.TabIndex = 30
        Me.lblInitThr.Text = "Noise Width Min (us)"
        Me.lblInitThr.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        Me.tbResults.Size = New System.Drawing.Size(428, 284)
        Me.tbResults.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdStats)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(420, 258)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Results"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grdStats
        '
        Me.grdStats.AllowUserToAddRows = False
        Me.grdStats.AllowUserToDeleteRows = False
        Me.grdStats.AllowUserToResizeRows = False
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
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdStats.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStats.Location = New System.Drawing.Point(0, 0)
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
        Me.grdStats.Size = New System.Drawing.Size(420, 258)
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
        Me.TabPage2.Size = New System.Drawing.Size(420, 258)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Data"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.AllowUserToAddRows = False
        Me.grdResults.AllowUserToDeleteRows = False
        Me.grdResults.AllowUserToResizeRows = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResults.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdResults.ColumnHeadersHeight = 21
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdResults.DefaultCellStyle = DataGridViewCellStyle5
        Me.grdResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResults.Location = New System.Drawing.Point(0, 0)
        Me.grdResults.Margin = New System.Windows.Forms.Padding(0)
        Me.grdResults.MultiSelect = False
        Me.grdResults.Name = "grdResults"
        Me.grdResults.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResults.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.grdResults.RowHeadersVisible = False
        Me.grdResults.RowHeadersWidth = 20
        Me.grdResults.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.grdResults.RowTemplate.ReadOnly = True
        Me.grdResults.Size = New System.Drawing.Size(420, 258)
        Me.grdResults.TabIndex = 3
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grdResultParams)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(420, 258)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Parameters"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grdResultParams
        '
        Me.grdResultParams.AllowUserToAddRows = False
        Me.grdResultParams.AllowUserToDeleteRows = False
        Me.grdResultParams.AllowUserToResizeRows = False
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdResultParams.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.grdResultParams.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdResultParams.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colParam, Me.colValue})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdResultParams.DefaultCellStyle = DataGridViewCellStyle8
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
        Me.grdResultParams.Size = New System.Drawing.Size(420, 258)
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
        Me.TabPage4.Size = New System.Drawing.Size(420, 258)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Grades"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grdGrades
        '
        Me.grdGrades.AllowUserToAddRows = False
        Me.grdGrades.AllowUserToDeleteRows = False
        Me.grdGrades.AllowUserToResizeRows = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdGrades.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.grdGrades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrades.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.Column2, Me.Column5})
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
        Me.grdGrades.Size = New System.Drawing.Size(420, 258)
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
        'TestGradeTypeBindingSource
        '
        Me.TestGradeTypeBindingSource.DataSource = GetType(Quasi97.TestGradeType)
        '
        'ucNoiseStability
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "ucNoiseStability"
        Me.Size = New System.Drawing.Size(772, 499)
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
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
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
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtTimeRes As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeRes As System.Windows.Forms.Label
    Friend WithEvents pnlInfoPlot As System.Windows.Forms.SplitContainer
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
    Public WithEvents pnlParamResult As System.Windows.Forms.SplitContainer
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Public WithEvents chkFixedField As System.Windows.Forms.CheckBox
    Public WithEvents txtFromField As System.Windows.Forms.TextBox
    Public WithEvents txtToField As System.Windows.Forms.TextBox
    Public WithEvents txtIncField As System.Windows.Forms.TextBox
    Public WithEvents lblFieldFrom As System.Windows.Forms.Label
    Public WithEvents lblToField As System.Windows.Forms.Label
    Public WithEvents lblIncField As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtHighNoiseThr As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Public WithEvents txtDuration As System.Windows.Forms.TextBox
    Public WithEvents txtTimeThreshold As System.Windows.Forms.TextBox
    Public WithEvents lblFilter As System.Windows.Forms.Label
    Public WithEvents lblPreampGainVal As System.Windows.Forms.Label
    Public WithEvents lblPreampGain As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblInitThr As System.Windows.Forms.Label
    Public WithEvents tbResults As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents grdStats As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents grdResultParams As System.Windows.Forms.DataGridView
    Friend WithEvents colParam As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grdGrades As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestGradeTypeBindingSource As System.Windows.Forms.BindingSource
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Friend WithEvents tbChartButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnShowAll As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnClearResults As System.Windows.Forms.Button
    Friend WithEvents grfdata2D As Gigasoft.ProEssentials.Pesgo
    Public WithEvents grfDigitizer As Gigasoft.ProEssentials.Pesgo
    Public WithEvents pnlMain As System.Windows.Forms.SplitContainer
    Friend WithEvents ColResultName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColAvg As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRange As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSTD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCOD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCOV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grdResults As NoiseApp.nonSortingDataGridView

End Class
