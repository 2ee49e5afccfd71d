<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucNoiseProfile
    Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponent()

        Dim ndg As DataGridView

        ndg = grdStats
        DoubleBufferedDGV(ndg, True)
        grdStats = ndg
        ndg = grdInfo
        DoubleBufferedDGV(ndg, True)
        grdInfo = ndg
        ndg = grdResults
        DoubleBufferedDGV(ndg, True)
        grdResults = ndg
        ndg = grdStats
        DoubleBufferedDGV(ndg, True)
        grdStats = ndg
        ndg = grdGrades
        DoubleBufferedDGV(ndg, True)
        grdGrades = ndg
        ndg = grdResultParams
        DoubleBufferedDGV(ndg, True)
        grdResultParams = ndg

        grdStats.AutoGenerateColumns = False
        grdGrades.AutoGenerateColumns = False
        grdStats.AutoGenerateColumns = False
        grdResultParams.AutoGenerateColumns = False
        grdGrades.AutoGenerateColumns = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents grfDigitizer As Gigasoft.ProEssentials.Pesgo
	Public WithEvents grf3d As Gigasoft.ProEssentials.Pesgo
    Public WithEvents sldSpeed As System.Windows.Forms.TrackBar
    Public WithEvents cmdSlideshow As System.Windows.Forms.CheckBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmbFilter As System.Windows.Forms.ComboBox
	Public WithEvents txtFromField As System.Windows.Forms.TextBox
	Public WithEvents txtToField As System.Windows.Forms.TextBox
	Public WithEvents txtIncField As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtThreshold As System.Windows.Forms.TextBox
    Public WithEvents chkFixedField As System.Windows.Forms.CheckBox
	Public WithEvents chkEarlyOut As System.Windows.Forms.CheckBox
    Public WithEvents txtMaxErrorCnt As System.Windows.Forms.TextBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents txtNumPlots As System.Windows.Forms.TextBox
    Public WithEvents lblFilter As System.Windows.Forms.Label
	Public WithEvents lblPreampGainVal As System.Windows.Forms.Label
	Public WithEvents lblPreampGain As System.Windows.Forms.Label
	Public WithEvents lblFieldFrom As System.Windows.Forms.Label
	Public WithEvents lblToField As System.Windows.Forms.Label
    Public WithEvents lblIncField As System.Windows.Forms.Label
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblInitThr As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblPlots As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grfDigitizer = New Gigasoft.ProEssentials.Pesgo
        Me.grf3d = New Gigasoft.ProEssentials.Pesgo
        Me.sldSpeed = New System.Windows.Forms.TrackBar
        Me.cmdSlideshow = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.pnlParams = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmbFilter = New System.Windows.Forms.ComboBox
        Me.txtFromField = New System.Windows.Forms.TextBox
        Me.txtToField = New System.Windows.Forms.TextBox
        Me.txtIncField = New System.Windows.Forms.TextBox
        Me.txtCycles = New System.Windows.Forms.TextBox
        Me.txtThreshold = New System.Windows.Forms.TextBox
        Me.chkFixedField = New System.Windows.Forms.CheckBox
        Me.chkEarlyOut = New System.Windows.Forms.CheckBox
        Me.txtMaxErrorCnt = New System.Windows.Forms.TextBox
        Me.txtNumPlots = New System.Windows.Forms.TextBox
        Me.lblFilter = New System.Windows.Forms.Label
        Me.lblPreampGainVal = New System.Windows.Forms.Label
        Me.lblPreampGain = New System.Windows.Forms.Label
        Me.lblFieldFrom = New System.Windows.Forms.Label
        Me.lblToField = New System.Windows.Forms.Label
        Me.lblIncField = New System.Windows.Forms.Label
        Me.btnPreConditioning = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblInitThr = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPlots = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.SwOptionBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ResArrayItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TestGradeTypeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ClsTestResultBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.contextMenuParams = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuShowHideParams = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowHideInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlMain = New System.Windows.Forms.SplitContainer
        Me.pnlInfoPlot = New System.Windows.Forms.SplitContainer
        Me.grdInfo = New System.Windows.Forms.DataGridView
        Me.HeadDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GradeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CyclesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TestTimeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TestNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DatecolDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TimeColDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PartIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OperatorIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TesterIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SpecIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LotIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CommentsDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FailCodeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataReferenceDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PartRefDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tbChartButtons = New System.Windows.Forms.TableLayoutPanel
        Me.btnShowAll = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnClearResults = New System.Windows.Forms.Button
        Me.pnlParamResult = New System.Windows.Forms.SplitContainer
        Me.tbResults = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.grdStats = New System.Windows.Forms.DataGridView
        Me.ColResultName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColAvg = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMax = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMin = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colRange = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSTD = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCOD = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCOV = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.grdResults = New System.Windows.Forms.DataGridView
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.grdResultParams = New System.Windows.Forms.DataGridView
        Me.colParam = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.grdGrades = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.StatDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OperDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SwArrayItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.sldSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParams.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        CType(Me.SwOptionBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResArrayItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestGradeTypeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsTestResultBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuParams.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel1.SuspendLayout()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbChartButtons.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel1.SuspendLayout()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        Me.tbResults.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SwArrayItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grfDigitizer
        '
        Me.grfDigitizer.BackColor = System.Drawing.SystemColors.Window
        Me.grfDigitizer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfDigitizer.Location = New System.Drawing.Point(3, 3)
        Me.grfDigitizer.Name = "grfDigitizer"
        Me.grfDigitizer.Size = New System.Drawing.Size(368, 236)
        Me.grfDigitizer.TabIndex = 43
        '
        'grf3d
        '
        Me.grf3d.BackColor = System.Drawing.SystemColors.Window
        Me.grf3d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grf3d.Location = New System.Drawing.Point(3, 3)
        Me.grf3d.Name = "grf3d"
        Me.grf3d.Size = New System.Drawing.Size(368, 236)
        Me.grf3d.TabIndex = 44
        '
        'sldSpeed
        '
        Me.sldSpeed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sldSpeed.Location = New System.Drawing.Point(161, 20)
        Me.sldSpeed.Maximum = 1000
        Me.sldSpeed.Minimum = 100
        Me.sldSpeed.Name = "sldSpeed"
        Me.sldSpeed.Size = New System.Drawing.Size(199, 45)
        Me.sldSpeed.SmallChange = 10
        Me.sldSpeed.TabIndex = 16
        Me.sldSpeed.TickFrequency = 20
        Me.sldSpeed.Value = 100
        '
        'cmdSlideshow
        '
        Me.cmdSlideshow.Appearance = System.Windows.Forms.Appearance.Button
        Me.cmdSlideshow.Location = New System.Drawing.Point(5, 20)
        Me.cmdSlideshow.Name = "cmdSlideshow"
        Me.cmdSlideshow.Size = New System.Drawing.Size(150, 45)
        Me.cmdSlideshow.TabIndex = 18
        Me.cmdSlideshow.Text = "Start SlideShow"
        Me.cmdSlideshow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(235, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(125, 14)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Faster<---------->Slower"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlParams
        '
        Me.pnlParams.BackColor = System.Drawing.SystemColors.Control
        Me.pnlParams.Controls.Add(Me.GroupBox1)
        Me.pnlParams.Controls.Add(Me.cmbFilter)
        Me.pnlParams.Controls.Add(Me.txtFromField)
        Me.pnlParams.Controls.Add(Me.txtToField)
        Me.pnlParams.Controls.Add(Me.txtIncField)
        Me.pnlParams.Controls.Add(Me.txtCycles)
        Me.pnlParams.Controls.Add(Me.txtThreshold)
        Me.pnlParams.Controls.Add(Me.chkFixedField)
        Me.pnlParams.Controls.Add(Me.chkEarlyOut)
        Me.pnlParams.Controls.Add(Me.txtMaxErrorCnt)
        Me.pnlParams.Controls.Add(Me.txtNumPlots)
        Me.pnlParams.Controls.Add(Me.lblFilter)
        Me.pnlParams.Controls.Add(Me.lblPreampGainVal)
        Me.pnlParams.Controls.Add(Me.lblPreampGain)
        Me.pnlParams.Controls.Add(Me.lblFieldFrom)
        Me.pnlParams.Controls.Add(Me.lblToField)
        Me.pnlParams.Controls.Add(Me.lblIncField)
        Me.pnlParams.Controls.Add(Me.btnPreConditioning)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.lblInitThr)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.lblPlots)
        Me.pnlParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParams.Location = New System.Drawing.Point(0, 0)
        Me.pnlParams.MinimumSize = New System.Drawing.Size(380, 240)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(380, 240)
        Me.pnlParams.TabIndex = 20
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdSlideshow)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.sldSpeed)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 154)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 78)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Slide Show"
        '
        'cmbFilter
        '
        Me.cmbFilter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilter.Location = New System.Drawing.Point(101, 2)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFilter.Size = New System.Drawing.Size(184, 22)
        Me.cmbFilter.TabIndex = 42
        '
        'txtFromField
        '
        Me.txtFromField.AcceptsReturn = True
        Me.txtFromField.BackColor = System.Drawing.SystemColors.Window
        Me.txtFromField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFromField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFromField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFromField.Location = New System.Drawing.Point(101, 64)
        Me.txtFromField.MaxLength = 0
        Me.txtFromField.Name = "txtFromField"
        Me.txtFromField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFromField.Size = New System.Drawing.Size(49, 20)
        Me.txtFromField.TabIndex = 29
        Me.txtFromField.Tag = "Averages"
        '
        'txtToField
        '
        Me.txtToField.AcceptsReturn = True
        Me.txtToField.BackColor = System.Drawing.SystemColors.Window
        Me.txtToField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtToField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtToField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtToField.Location = New System.Drawing.Point(210, 64)
        Me.txtToField.MaxLength = 0
        Me.txtToField.Name = "txtToField"
        Me.txtToField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtToField.Size = New System.Drawing.Size(49, 20)
        Me.txtToField.TabIndex = 28
        Me.txtToField.Tag = "Averages"
        '
        'txtIncField
        '
        Me.txtIncField.AcceptsReturn = True
        Me.txtIncField.BackColor = System.Drawing.SystemColors.Window
        Me.txtIncField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIncField.Location = New System.Drawing.Point(324, 64)
        Me.txtIncField.MaxLength = 0
        Me.txtIncField.Name = "txtIncField"
        Me.txtIncField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIncField.Size = New System.Drawing.Size(49, 20)
        Me.txtIncField.TabIndex = 27
        Me.txtIncField.Tag = "Averages"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(101, 24)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 26
        Me.txtCycles.Tag = "Averages"
        '
        'txtThreshold
        '
        Me.txtThreshold.AcceptsReturn = True
        Me.txtThreshold.BackColor = System.Drawing.SystemColors.Window
        Me.txtThreshold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtThreshold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtThreshold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtThreshold.Location = New System.Drawing.Point(101, 44)
        Me.txtThreshold.MaxLength = 0
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtThreshold.Size = New System.Drawing.Size(49, 20)
        Me.txtThreshold.TabIndex = 25
        Me.txtThreshold.Tag = "Averages"
        '
        'chkFixedField
        '
        Me.chkFixedField.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFixedField.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFixedField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFixedField.Location = New System.Drawing.Point(287, 35)
        Me.chkFixedField.Name = "chkFixedField"
        Me.chkFixedField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFixedField.Size = New System.Drawing.Size(86, 18)
        Me.chkFixedField.TabIndex = 24
        Me.chkFixedField.Text = "Fixed Field"
        Me.chkFixedField.UseVisualStyleBackColor = False
        '
        'chkEarlyOut
        '
        Me.chkEarlyOut.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEarlyOut.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEarlyOut.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEarlyOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEarlyOut.Location = New System.Drawing.Point(8, 91)
        Me.chkEarlyOut.Name = "chkEarlyOut"
        Me.chkEarlyOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEarlyOut.Size = New System.Drawing.Size(205, 18)
        Me.chkEarlyOut.TabIndex = 23
        Me.chkEarlyOut.Text = "Enable Early Abort on Max Error Count"
        Me.chkEarlyOut.UseVisualStyleBackColor = False
        '
        'txtMaxErrorCnt
        '
        Me.txtMaxErrorCnt.AcceptsReturn = True
        Me.txtMaxErrorCnt.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxErrorCnt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxErrorCnt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxErrorCnt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxErrorCnt.Location = New System.Drawing.Point(164, 110)
        Me.txtMaxErrorCnt.MaxLength = 0
        Me.txtMaxErrorCnt.Name = "txtMaxErrorCnt"
        Me.txtMaxErrorCnt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxErrorCnt.Size = New System.Drawing.Size(49, 20)
        Me.txtMaxErrorCnt.TabIndex = 22
        Me.txtMaxErrorCnt.Tag = "Averages"
        '
        'txtNumPlots
        '
        Me.txtNumPlots.AcceptsReturn = True
        Me.txtNumPlots.BackColor = System.Drawing.SystemColors.Window
        Me.txtNumPlots.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNumPlots.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumPlots.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNumPlots.Location = New System.Drawing.Point(164, 130)
        Me.txtNumPlots.MaxLength = 0
        Me.txtNumPlots.Name = "txtNumPlots"
        Me.txtNumPlots.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNumPlots.Size = New System.Drawing.Size(49, 20)
        Me.txtNumPlots.TabIndex = 21
        Me.txtNumPlots.Tag = "Averages"
        Me.txtNumPlots.Text = "0"
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Location = New System.Drawing.Point(66, 5)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilter.Size = New System.Drawing.Size(29, 13)
        Me.lblFilter.TabIndex = 40
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPreampGainVal
        '
        Me.lblPreampGainVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreampGainVal.Location = New System.Drawing.Point(326, 4)
        Me.lblPreampGainVal.Name = "lblPreampGainVal"
        Me.lblPreampGainVal.Size = New System.Drawing.Size(47, 18)
        Me.lblPreampGainVal.TabIndex = 39
        '
        'lblPreampGain
        '
        Me.lblPreampGain.AutoSize = True
        Me.lblPreampGain.Location = New System.Drawing.Point(291, 5)
        Me.lblPreampGain.Name = "lblPreampGain"
        Me.lblPreampGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPreampGain.Size = New System.Drawing.Size(29, 13)
        Me.lblPreampGain.TabIndex = 38
        Me.lblPreampGain.Text = "Gain"
        Me.lblPreampGain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFieldFrom
        '
        Me.lblFieldFrom.AutoSize = True
        Me.lblFieldFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFieldFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFieldFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFieldFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFieldFrom.Location = New System.Drawing.Point(14, 67)
        Me.lblFieldFrom.Name = "lblFieldFrom"
        Me.lblFieldFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFieldFrom.Size = New System.Drawing.Size(81, 14)
        Me.lblFieldFrom.TabIndex = 37
        Me.lblFieldFrom.Text = "From Field (Oe)"
        Me.lblFieldFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblToField
        '
        Me.lblToField.AutoSize = True
        Me.lblToField.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblToField.Location = New System.Drawing.Point(161, 67)
        Me.lblToField.Name = "lblToField"
        Me.lblToField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblToField.Size = New System.Drawing.Size(43, 13)
        Me.lblToField.TabIndex = 36
        Me.lblToField.Text = "To (Oe)"
        Me.lblToField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIncField
        '
        Me.lblIncField.AutoSize = True
        Me.lblIncField.Location = New System.Drawing.Point(265, 67)
        Me.lblIncField.Name = "lblIncField"
        Me.lblIncField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIncField.Size = New System.Drawing.Size(45, 13)
        Me.lblIncField.TabIndex = 35
        Me.lblIncField.Text = "Inc (Oe)"
        Me.lblIncField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(241, 100)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(132, 39)
        Me.btnPreConditioning.TabIndex = 34
        Me.btnPreConditioning.Text = "Preconditioning"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(55, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(40, 14)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Cycles"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInitThr
        '
        Me.lblInitThr.AutoSize = True
        Me.lblInitThr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInitThr.Location = New System.Drawing.Point(19, 47)
        Me.lblInitThr.Name = "lblInitThr"
        Me.lblInitThr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInitThr.Size = New System.Drawing.Size(76, 13)
        Me.lblInitThr.TabIndex = 32
        Me.lblInitThr.Text = "Threshold (uV)"
        Me.lblInitThr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(73, 113)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(85, 14)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Max Error Count"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPlots
        '
        Me.lblPlots.AutoSize = True
        Me.lblPlots.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPlots.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlots.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPlots.Location = New System.Drawing.Point(35, 133)
        Me.lblPlots.Name = "lblPlots"
        Me.lblPlots.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlots.Size = New System.Drawing.Size(123, 14)
        Me.lblPlots.TabIndex = 30
        Me.lblPlots.Text = "Number of plots to Save"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'TabControl1
        '
        Me.tbChartButtons.SetColumnSpan(Me.TabControl1, 3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(382, 268)
        Me.TabControl1.TabIndex = 45
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.grfDigitizer)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(374, 242)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Digitizer"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.grf3d)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(374, 242)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Sweep Plot"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'SwOptionBindingSource
        '
        Me.SwOptionBindingSource.DataSource = GetType(swArrayItem.SwOption)
        '
        'ResArrayItemBindingSource
        '
        Me.ResArrayItemBindingSource.DataSource = GetType(Quasi97.clsSweepTest.ResArrayItem)
        '
        'TestGradeTypeBindingSource
        '
        Me.TestGradeTypeBindingSource.DataSource = GetType(Quasi97.TestGradeType)
        '
        'ClsTestResultBindingSource
        '
        Me.ClsTestResultBindingSource.DataSource = GetType(Quasi97.ResultNet)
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
        Me.StatisticsToolStripMenuItem.Name = "StatisticsToolStripMenuItem"
        Me.StatisticsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.StatisticsToolStripMenuItem.Text = "Statistics"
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
        Me.pnlMain.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMain.Panel1.Controls.Add(Me.pnlInfoPlot)
        '
        'pnlMain.Panel2
        '
        Me.pnlMain.Panel2.Controls.Add(Me.pnlParamResult)
        Me.pnlMain.Size = New System.Drawing.Size(775, 383)
        Me.pnlMain.SplitterDistance = 390
        Me.pnlMain.TabIndex = 53
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlInfoPlot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInfoPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfoPlot.Location = New System.Drawing.Point(0, 0)
        Me.pnlInfoPlot.Name = "pnlInfoPlot"
        Me.pnlInfoPlot.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'pnlInfoPlot.Panel1
        '
        Me.pnlInfoPlot.Panel1.Controls.Add(Me.grdInfo)
        Me.pnlInfoPlot.Panel1MinSize = 75
        '
        'pnlInfoPlot.Panel2
        '
        Me.pnlInfoPlot.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlInfoPlot.Panel2.Controls.Add(Me.tbChartButtons)
        Me.pnlInfoPlot.Size = New System.Drawing.Size(390, 383)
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
        Me.grdInfo.Size = New System.Drawing.Size(388, 73)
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
        'tbChartButtons
        '
        Me.tbChartButtons.AutoSize = True
        Me.tbChartButtons.ColumnCount = 3
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.11037!))
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.44482!))
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.44482!))
        Me.tbChartButtons.Controls.Add(Me.btnShowAll, 2, 1)
        Me.tbChartButtons.Controls.Add(Me.TabControl1, 0, 0)
        Me.tbChartButtons.Controls.Add(Me.btnReset, 1, 1)
        Me.tbChartButtons.Controls.Add(Me.btnClearResults, 0, 1)
        Me.tbChartButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbChartButtons.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tbChartButtons.Location = New System.Drawing.Point(0, 0)
        Me.tbChartButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tbChartButtons.Name = "tbChartButtons"
        Me.tbChartButtons.RowCount = 2
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tbChartButtons.Size = New System.Drawing.Size(388, 302)
        Me.tbChartButtons.TabIndex = 1
        '
        'btnShowAll
        '
        Me.btnShowAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnShowAll.Location = New System.Drawing.Point(260, 277)
        Me.btnShowAll.Name = "btnShowAll"
        Me.btnShowAll.Size = New System.Drawing.Size(125, 22)
        Me.btnShowAll.TabIndex = 13
        Me.btnShowAll.Text = "Show All"
        Me.btnShowAll.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReset.Location = New System.Drawing.Point(131, 277)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(123, 22)
        Me.btnReset.TabIndex = 12
        Me.btnReset.Text = "Reset Plot"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnClearResults
        '
        Me.btnClearResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClearResults.Location = New System.Drawing.Point(3, 277)
        Me.btnClearResults.Name = "btnClearResults"
        Me.btnClearResults.Size = New System.Drawing.Size(122, 22)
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
        Me.pnlParamResult.Panel1.Controls.Add(Me.pnlParams)
        '
        'pnlParamResult.Panel2
        '
        Me.pnlParamResult.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlParamResult.Panel2.Controls.Add(Me.tbResults)
        Me.pnlParamResult.Size = New System.Drawing.Size(381, 383)
        Me.pnlParamResult.SplitterDistance = 236
        Me.pnlParamResult.TabIndex = 0
        '
        'tbResults
        '
        Me.tbResults.ContextMenuStrip = Me.contextMenuParams
        Me.tbResults.Controls.Add(Me.TabPage3)
        Me.tbResults.Controls.Add(Me.TabPage4)
        Me.tbResults.Controls.Add(Me.TabPage7)
        Me.tbResults.Controls.Add(Me.TabPage8)
        Me.tbResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbResults.Location = New System.Drawing.Point(0, 0)
        Me.tbResults.Name = "tbResults"
        Me.tbResults.Padding = New System.Drawing.Point(0, 0)
        Me.tbResults.SelectedIndex = 0
        Me.tbResults.Size = New System.Drawing.Size(379, 141)
        Me.tbResults.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grdStats)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(371, 115)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Results"
        Me.TabPage3.UseVisualStyleBackColor = True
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
        Me.grdStats.Size = New System.Drawing.Size(371, 115)
        Me.grdStats.TabIndex = 2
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
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grdResults)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(371, 115)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "Data"
        Me.TabPage4.UseVisualStyleBackColor = True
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
        Me.grdResults.RowHeadersWidth = 20
        Me.grdResults.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.RowTemplate.Height = 18
        Me.grdResults.RowTemplate.ReadOnly = True
        Me.grdResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdResults.Size = New System.Drawing.Size(371, 115)
        Me.grdResults.TabIndex = 2
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.grdResultParams)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(371, 115)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "Parameters"
        Me.TabPage7.UseVisualStyleBackColor = True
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
        Me.grdResultParams.Size = New System.Drawing.Size(371, 115)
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
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.grdGrades)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(371, 115)
        Me.TabPage8.TabIndex = 3
        Me.TabPage8.Text = "Grades"
        Me.TabPage8.UseVisualStyleBackColor = True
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
        Me.grdGrades.Size = New System.Drawing.Size(371, 115)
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
        'SwArrayItemBindingSource
        '
        Me.SwArrayItemBindingSource.DataSource = GetType(swArrayItem)
        '
        'ucNoiseProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlMain)
        Me.Location = New System.Drawing.Point(159, 11)
        Me.Name = "ucNoiseProfile"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(775, 383)
        CType(Me.sldSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        CType(Me.SwOptionBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResArrayItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestGradeTypeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsTestResultBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuParams.ResumeLayout(False)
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
        Me.tbChartButtons.ResumeLayout(False)
        Me.pnlParamResult.Panel1.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.tbResults.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SwArrayItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents SwOptionBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ResArrayItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents TestGradeTypeBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ClsTestResultBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SwArrayItemBindingSource As System.Windows.Forms.BindingSource
    Public WithEvents contextMenuParams As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuShowHideParams As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowHideInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbChartButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnShowAll As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnClearResults As System.Windows.Forms.Button
    Public WithEvents pnlMain As System.Windows.Forms.SplitContainer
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
    Public WithEvents pnlParamResult As System.Windows.Forms.SplitContainer
    Public WithEvents tbResults As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grdResults As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents grdResultParams As System.Windows.Forms.DataGridView
    Friend WithEvents colParam As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents grdGrades As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OperDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grdStats As System.Windows.Forms.DataGridView
    Friend WithEvents ColResultName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColAvg As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRange As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSTD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCOD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCOV As System.Windows.Forms.DataGridViewTextBoxColumn
#End Region
End Class
