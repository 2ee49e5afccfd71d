<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTransvIB
	Inherits Quasi97.ucGenericTestForm
#Region "Windows Form Designer generated code "
	'This call is required by the Windows Form Designer.
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
    Public WithEvents txtMeasureMRRat As System.Windows.Forms.TextBox
    Public WithEvents cmbCycleCharting As System.Windows.Forms.ComboBox
    Public WithEvents cmbAmpUnits As System.Windows.Forms.ComboBox
    Public WithEvents txtCoarseSweep As System.Windows.Forms.TextBox
    Public WithEvents txtSweepCenter As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents txtIBias As System.Windows.Forms.TextBox
    Public WithEvents cmbDevice As System.Windows.Forms.ComboBox
    Public WithEvents txtFineSweep As System.Windows.Forms.TextBox
    Public WithEvents txtFineInc As System.Windows.Forms.TextBox
    Public WithEvents txtCoarseInc As System.Windows.Forms.TextBox
    Public WithEvents cmbMeasRange As System.Windows.Forms.ComboBox
    Public WithEvents cmdPrecond As CheckButton
    Public WithEvents btnStress As CheckButton
    Public WithEvents cmdDefineResults As CheckButton
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblCapMultiCurve As System.Windows.Forms.Label
    Public WithEvents lblCapUnits As System.Windows.Forms.Label
    Public WithEvents lblCapAverages As System.Windows.Forms.Label
    Public WithEvents lblCapCycles As System.Windows.Forms.Label
    Public WithEvents lblCapFieldTo As System.Windows.Forms.Label
    Public WithEvents lblCapFieldFrom As System.Windows.Forms.Label
    Public WithEvents lblCapMeasRange As System.Windows.Forms.Label
    Public WithEvents lblIBias As System.Windows.Forms.Label
    Public WithEvents lblCapDevice As System.Windows.Forms.Label
    Public WithEvents lblCapExtInc As System.Windows.Forms.Label
    Public WithEvents lblCapExtFrom As System.Windows.Forms.Label
    Public WithEvents lblCapFieldInc As System.Windows.Forms.Label
    Public WithEvents pnlParameters As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucTransvIB))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParameters = New System.Windows.Forms.Panel
        Me.grpXYOffsFld = New System.Windows.Forms.GroupBox
        Me.txtXYAngle = New System.Windows.Forms.TextBox
        Me.lblXYAngle = New System.Windows.Forms.Label
        Me.txtXYOffsFld = New System.Windows.Forms.TextBox
        Me.lblXYOffsFld = New System.Windows.Forms.Label
        Me.chkXYOffsFld = New System.Windows.Forms.CheckBox
        Me.cmbChnl = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblOffsFld = New System.Windows.Forms.Label
        Me.txtOffsFld = New System.Windows.Forms.TextBox
        Me.chkThermalComp = New System.Windows.Forms.CheckBox
        Me.chkUseBestRange = New System.Windows.Forms.CheckBox
        Me.txtVBias = New System.Windows.Forms.TextBox
        Me.lblVBias = New System.Windows.Forms.Label
        Me.chkBridgeMeasure = New System.Windows.Forms.CheckBox
        Me.chkRunStressAfterDevSelect = New System.Windows.Forms.CheckBox
        Me.btnIterator = New CheckButton
        Me.cmbForwCurveOption = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMeasureMRRat = New System.Windows.Forms.TextBox
        Me.cmbCycleCharting = New System.Windows.Forms.ComboBox
        Me.cmbAmpUnits = New System.Windows.Forms.ComboBox
        Me.txtCoarseSweep = New System.Windows.Forms.TextBox
        Me.txtSweepCenter = New System.Windows.Forms.TextBox
        Me.txtCycles = New System.Windows.Forms.TextBox
        Me.txtAvg = New System.Windows.Forms.TextBox
        Me.txtIBias = New System.Windows.Forms.TextBox
        Me.cmbDevice = New System.Windows.Forms.ComboBox
        Me.txtFineSweep = New System.Windows.Forms.TextBox
        Me.txtFineInc = New System.Windows.Forms.TextBox
        Me.txtCoarseInc = New System.Windows.Forms.TextBox
        Me.cmbMeasRange = New System.Windows.Forms.ComboBox
        Me.cmdPrecond = New CheckButton
        Me.btnStress = New CheckButton
        Me.cmdDefineResults = New CheckButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblCapMultiCurve = New System.Windows.Forms.Label
        Me.lblCapUnits = New System.Windows.Forms.Label
        Me.lblCapAverages = New System.Windows.Forms.Label
        Me.lblCapCycles = New System.Windows.Forms.Label
        Me.lblCapFieldTo = New System.Windows.Forms.Label
        Me.lblCapFieldFrom = New System.Windows.Forms.Label
        Me.lblCapMeasRange = New System.Windows.Forms.Label
        Me.lblIBias = New System.Windows.Forms.Label
        Me.lblCapDevice = New System.Windows.Forms.Label
        Me.lblCapExtInc = New System.Windows.Forms.Label
        Me.lblCapExtFrom = New System.Windows.Forms.Label
        Me.lblCapFieldInc = New System.Windows.Forms.Label
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        Me.pnlParameters.SuspendLayout()
        Me.grpXYOffsFld.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 151)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(500, 349)
        Me.pnlMain.SplitterDistance = 173
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 349)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(171, 238)
        Me.grfdata.TabIndex = 0
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(173, 349)
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(364, 273)
        Me.pnlParameters.Controls.Add(Me.grpXYOffsFld)
        Me.pnlParameters.Controls.Add(Me.cmbChnl)
        Me.pnlParameters.Controls.Add(Me.Label4)
        Me.pnlParameters.Controls.Add(Me.lblOffsFld)
        Me.pnlParameters.Controls.Add(Me.txtOffsFld)
        Me.pnlParameters.Controls.Add(Me.chkThermalComp)
        Me.pnlParameters.Controls.Add(Me.chkUseBestRange)
        Me.pnlParameters.Controls.Add(Me.txtVBias)
        Me.pnlParameters.Controls.Add(Me.lblVBias)
        Me.pnlParameters.Controls.Add(Me.chkBridgeMeasure)
        Me.pnlParameters.Controls.Add(Me.chkRunStressAfterDevSelect)
        Me.pnlParameters.Controls.Add(Me.btnIterator)
        Me.pnlParameters.Controls.Add(Me.cmbForwCurveOption)
        Me.pnlParameters.Controls.Add(Me.Label3)
        Me.pnlParameters.Controls.Add(Me.txtMeasureMRRat)
        Me.pnlParameters.Controls.Add(Me.cmbCycleCharting)
        Me.pnlParameters.Controls.Add(Me.cmbAmpUnits)
        Me.pnlParameters.Controls.Add(Me.txtCoarseSweep)
        Me.pnlParameters.Controls.Add(Me.txtSweepCenter)
        Me.pnlParameters.Controls.Add(Me.txtCycles)
        Me.pnlParameters.Controls.Add(Me.txtAvg)
        Me.pnlParameters.Controls.Add(Me.txtIBias)
        Me.pnlParameters.Controls.Add(Me.cmbDevice)
        Me.pnlParameters.Controls.Add(Me.txtFineSweep)
        Me.pnlParameters.Controls.Add(Me.txtFineInc)
        Me.pnlParameters.Controls.Add(Me.txtCoarseInc)
        Me.pnlParameters.Controls.Add(Me.cmbMeasRange)
        Me.pnlParameters.Controls.Add(Me.cmdPrecond)
        Me.pnlParameters.Controls.Add(Me.btnStress)
        Me.pnlParameters.Controls.Add(Me.cmdDefineResults)
        Me.pnlParameters.Controls.Add(Me.Label2)
        Me.pnlParameters.Controls.Add(Me.Label1)
        Me.pnlParameters.Controls.Add(Me.lblCapMultiCurve)
        Me.pnlParameters.Controls.Add(Me.lblCapUnits)
        Me.pnlParameters.Controls.Add(Me.lblCapAverages)
        Me.pnlParameters.Controls.Add(Me.lblCapCycles)
        Me.pnlParameters.Controls.Add(Me.lblCapFieldTo)
        Me.pnlParameters.Controls.Add(Me.lblCapFieldFrom)
        Me.pnlParameters.Controls.Add(Me.lblCapMeasRange)
        Me.pnlParameters.Controls.Add(Me.lblIBias)
        Me.pnlParameters.Controls.Add(Me.lblCapDevice)
        Me.pnlParameters.Controls.Add(Me.lblCapExtInc)
        Me.pnlParameters.Controls.Add(Me.lblCapExtFrom)
        Me.pnlParameters.Controls.Add(Me.lblCapFieldInc)
        Me.pnlParameters.Location = New System.Drawing.Point(520, 2)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(364, 407)
        Me.pnlParameters.TabIndex = 0
        '
        'grpXYOffsFld
        '
        Me.grpXYOffsFld.Controls.Add(Me.txtXYAngle)
        Me.grpXYOffsFld.Controls.Add(Me.lblXYAngle)
        Me.grpXYOffsFld.Controls.Add(Me.txtXYOffsFld)
        Me.grpXYOffsFld.Controls.Add(Me.lblXYOffsFld)
        Me.grpXYOffsFld.Controls.Add(Me.chkXYOffsFld)
        Me.grpXYOffsFld.Location = New System.Drawing.Point(12, 168)
        Me.grpXYOffsFld.Name = "grpXYOffsFld"
        Me.grpXYOffsFld.Size = New System.Drawing.Size(326, 56)
        Me.grpXYOffsFld.TabIndex = 27
        Me.grpXYOffsFld.TabStop = False
        '
        'txtXYAngle
        '
        Me.txtXYAngle.Location = New System.Drawing.Point(242, 23)
        Me.txtXYAngle.Name = "txtXYAngle"
        Me.txtXYAngle.Size = New System.Drawing.Size(49, 20)
        Me.txtXYAngle.TabIndex = 5
        '
        'lblXYAngle
        '
        Me.lblXYAngle.AutoSize = True
        Me.lblXYAngle.Location = New System.Drawing.Point(154, 26)
        Me.lblXYAngle.Name = "lblXYAngle"
        Me.lblXYAngle.Size = New System.Drawing.Size(80, 13)
        Me.lblXYAngle.TabIndex = 3
        Me.lblXYAngle.Text = "XY Angle (Deg)"
        '
        'txtXYOffsFld
        '
        Me.txtXYOffsFld.Location = New System.Drawing.Point(99, 23)
        Me.txtXYOffsFld.Name = "txtXYOffsFld"
        Me.txtXYOffsFld.Size = New System.Drawing.Size(49, 20)
        Me.txtXYOffsFld.TabIndex = 2
        '
        'lblXYOffsFld
        '
        Me.lblXYOffsFld.AutoSize = True
        Me.lblXYOffsFld.Location = New System.Drawing.Point(3, 26)
        Me.lblXYOffsFld.Name = "lblXYOffsFld"
        Me.lblXYOffsFld.Size = New System.Drawing.Size(76, 13)
        Me.lblXYOffsFld.TabIndex = 1
        Me.lblXYOffsFld.Text = "Side Field (Oe)"
        '
        'chkXYOffsFld
        '
        Me.chkXYOffsFld.AutoSize = True
        Me.chkXYOffsFld.Location = New System.Drawing.Point(6, 0)
        Me.chkXYOffsFld.Name = "chkXYOffsFld"
        Me.chkXYOffsFld.Size = New System.Drawing.Size(100, 17)
        Me.chkXYOffsFld.TabIndex = 0
        Me.chkXYOffsFld.Text = "X/Y Plane Field"
        Me.chkXYOffsFld.UseVisualStyleBackColor = True
        '
        'cmbChnl
        '
        Me.cmbChnl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChnl.Items.AddRange(New Object() {"Default", "CH0", "CH1"})
        Me.cmbChnl.Location = New System.Drawing.Point(84, 375)
        Me.cmbChnl.Name = "cmbChnl"
        Me.cmbChnl.Size = New System.Drawing.Size(84, 21)
        Me.cmbChnl.TabIndex = 42
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 378)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "Channel"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOffsFld
        '
        Me.lblOffsFld.AutoSize = True
        Me.lblOffsFld.Location = New System.Drawing.Point(13, 146)
        Me.lblOffsFld.Name = "lblOffsFld"
        Me.lblOffsFld.Size = New System.Drawing.Size(93, 13)
        Me.lblOffsFld.TabIndex = 25
        Me.lblOffsFld.Text = "Z Offset Field (Oe)"
        Me.lblOffsFld.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOffsFld
        '
        Me.txtOffsFld.AcceptsReturn = True
        Me.txtOffsFld.Location = New System.Drawing.Point(112, 143)
        Me.txtOffsFld.MaxLength = 0
        Me.txtOffsFld.Name = "txtOffsFld"
        Me.txtOffsFld.Size = New System.Drawing.Size(49, 20)
        Me.txtOffsFld.TabIndex = 26
        Me.txtOffsFld.Tag = "FromField"
        '
        'chkThermalComp
        '
        Me.chkThermalComp.AutoSize = True
        Me.chkThermalComp.Location = New System.Drawing.Point(35, 355)
        Me.chkThermalComp.Name = "chkThermalComp"
        Me.chkThermalComp.Size = New System.Drawing.Size(186, 17)
        Me.chkThermalComp.TabIndex = 38
        Me.chkThermalComp.Text = "Compensate for Thermal Changes"
        Me.chkThermalComp.UseVisualStyleBackColor = True
        '
        'chkUseBestRange
        '
        Me.chkUseBestRange.AutoSize = True
        Me.chkUseBestRange.Location = New System.Drawing.Point(237, 332)
        Me.chkUseBestRange.Name = "chkUseBestRange"
        Me.chkUseBestRange.Size = New System.Drawing.Size(104, 17)
        Me.chkUseBestRange.TabIndex = 40
        Me.chkUseBestRange.Text = "Use Best Range"
        Me.chkUseBestRange.UseVisualStyleBackColor = True
        '
        'txtVBias
        '
        Me.txtVBias.AcceptsReturn = True
        Me.txtVBias.Location = New System.Drawing.Point(306, 30)
        Me.txtVBias.MaxLength = 0
        Me.txtVBias.Name = "txtVBias"
        Me.txtVBias.Size = New System.Drawing.Size(49, 20)
        Me.txtVBias.TabIndex = 10
        Me.txtVBias.Tag = "VBias to be used during the test"
        '
        'lblVBias
        '
        Me.lblVBias.AutoSize = True
        Me.lblVBias.Location = New System.Drawing.Point(242, 34)
        Me.lblVBias.Name = "lblVBias"
        Me.lblVBias.Size = New System.Drawing.Size(58, 13)
        Me.lblVBias.TabIndex = 9
        Me.lblVBias.Text = "VBias (mV)"
        Me.lblVBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkBridgeMeasure
        '
        Me.chkBridgeMeasure.AutoSize = True
        Me.chkBridgeMeasure.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBridgeMeasure.Location = New System.Drawing.Point(111, 32)
        Me.chkBridgeMeasure.Name = "chkBridgeMeasure"
        Me.chkBridgeMeasure.Size = New System.Drawing.Size(88, 17)
        Me.chkBridgeMeasure.TabIndex = 2
        Me.chkBridgeMeasure.Text = "Bridge Circuit"
        Me.chkBridgeMeasure.UseVisualStyleBackColor = True
        '
        'chkRunStressAfterDevSelect
        '
        Me.chkRunStressAfterDevSelect.AutoSize = True
        Me.chkRunStressAfterDevSelect.Location = New System.Drawing.Point(35, 332)
        Me.chkRunStressAfterDevSelect.Name = "chkRunStressAfterDevSelect"
        Me.chkRunStressAfterDevSelect.Size = New System.Drawing.Size(155, 17)
        Me.chkRunStressAfterDevSelect.TabIndex = 37
        Me.chkRunStressAfterDevSelect.Text = "Precon After Device Select"
        Me.chkRunStressAfterDevSelect.UseVisualStyleBackColor = True
        '
        'btnIterator
        '
        Me.btnIterator.Checked = False
        Me.btnIterator.Image = CType(resources.GetObject("btnIterator.Image"), System.Drawing.Image)
        Me.btnIterator.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIterator.Location = New System.Drawing.Point(237, 299)
        Me.btnIterator.Name = "btnIterator"
        Me.btnIterator.Size = New System.Drawing.Size(116, 29)
        Me.btnIterator.TabIndex = 39
        Me.btnIterator.Text = "Multi-Channel"
        Me.btnIterator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnIterator.UseVisualStyleBackColor = True
        '
        'cmbForwCurveOption
        '
        Me.cmbForwCurveOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbForwCurveOption.Items.AddRange(New Object() {"Spliced", "Continuous"})
        Me.cmbForwCurveOption.Location = New System.Drawing.Point(251, 76)
        Me.cmbForwCurveOption.Name = "cmbForwCurveOption"
        Me.cmbForwCurveOption.Size = New System.Drawing.Size(102, 21)
        Me.cmbForwCurveOption.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(187, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Forw Curve"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMeasureMRRat
        '
        Me.txtMeasureMRRat.AcceptsReturn = True
        Me.txtMeasureMRRat.Location = New System.Drawing.Point(304, 56)
        Me.txtMeasureMRRat.MaxLength = 0
        Me.txtMeasureMRRat.Name = "txtMeasureMRRat"
        Me.txtMeasureMRRat.Size = New System.Drawing.Size(49, 20)
        Me.txtMeasureMRRat.TabIndex = 12
        Me.txtMeasureMRRat.Tag = "ToField"
        '
        'cmbCycleCharting
        '
        Me.cmbCycleCharting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCycleCharting.Items.AddRange(New Object() {"Multiple Curves", "Avg Curve", "Range Curve"})
        Me.cmbCycleCharting.Location = New System.Drawing.Point(112, 272)
        Me.cmbCycleCharting.Name = "cmbCycleCharting"
        Me.cmbCycleCharting.Size = New System.Drawing.Size(119, 21)
        Me.cmbCycleCharting.TabIndex = 33
        '
        'cmbAmpUnits
        '
        Me.cmbAmpUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmpUnits.Items.AddRange(New Object() {"uV", "mV", "Ohm"})
        Me.cmbAmpUnits.Location = New System.Drawing.Point(112, 251)
        Me.cmbAmpUnits.Name = "cmbAmpUnits"
        Me.cmbAmpUnits.Size = New System.Drawing.Size(65, 21)
        Me.cmbAmpUnits.TabIndex = 31
        '
        'txtCoarseSweep
        '
        Me.txtCoarseSweep.AcceptsReturn = True
        Me.txtCoarseSweep.Location = New System.Drawing.Point(112, 103)
        Me.txtCoarseSweep.MaxLength = 0
        Me.txtCoarseSweep.Name = "txtCoarseSweep"
        Me.txtCoarseSweep.Size = New System.Drawing.Size(49, 20)
        Me.txtCoarseSweep.TabIndex = 16
        Me.txtCoarseSweep.Tag = "FromField"
        '
        'txtSweepCenter
        '
        Me.txtSweepCenter.AcceptsReturn = True
        Me.txtSweepCenter.Location = New System.Drawing.Point(304, 123)
        Me.txtSweepCenter.MaxLength = 0
        Me.txtSweepCenter.Name = "txtSweepCenter"
        Me.txtSweepCenter.Size = New System.Drawing.Size(49, 20)
        Me.txtSweepCenter.TabIndex = 24
        Me.txtSweepCenter.Tag = "ToField"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.Location = New System.Drawing.Point(112, 55)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 4
        Me.txtCycles.Tag = "Averages"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.Location = New System.Drawing.Point(112, 75)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 6
        Me.txtAvg.Tag = "Averages"
        '
        'txtIBias
        '
        Me.txtIBias.AcceptsReturn = True
        Me.txtIBias.Location = New System.Drawing.Point(306, 8)
        Me.txtIBias.MaxLength = 0
        Me.txtIBias.Name = "txtIBias"
        Me.txtIBias.Size = New System.Drawing.Size(49, 20)
        Me.txtIBias.TabIndex = 8
        Me.txtIBias.Tag = "VBias to be used during the test"
        '
        'cmbDevice
        '
        Me.cmbDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevice.Location = New System.Drawing.Point(112, 6)
        Me.cmbDevice.Name = "cmbDevice"
        Me.cmbDevice.Size = New System.Drawing.Size(119, 21)
        Me.cmbDevice.TabIndex = 1
        '
        'txtFineSweep
        '
        Me.txtFineSweep.AcceptsReturn = True
        Me.txtFineSweep.Location = New System.Drawing.Point(112, 123)
        Me.txtFineSweep.MaxLength = 0
        Me.txtFineSweep.Name = "txtFineSweep"
        Me.txtFineSweep.Size = New System.Drawing.Size(49, 20)
        Me.txtFineSweep.TabIndex = 20
        Me.txtFineSweep.Tag = "FromField"
        '
        'txtFineInc
        '
        Me.txtFineInc.AcceptsReturn = True
        Me.txtFineInc.Location = New System.Drawing.Point(219, 123)
        Me.txtFineInc.MaxLength = 0
        Me.txtFineInc.Name = "txtFineInc"
        Me.txtFineInc.Size = New System.Drawing.Size(49, 20)
        Me.txtFineInc.TabIndex = 22
        Me.txtFineInc.Tag = "IncField"
        '
        'txtCoarseInc
        '
        Me.txtCoarseInc.AcceptsReturn = True
        Me.txtCoarseInc.Location = New System.Drawing.Point(219, 103)
        Me.txtCoarseInc.MaxLength = 0
        Me.txtCoarseInc.Name = "txtCoarseInc"
        Me.txtCoarseInc.Size = New System.Drawing.Size(49, 20)
        Me.txtCoarseInc.TabIndex = 18
        Me.txtCoarseInc.Tag = "IncField"
        '
        'cmbMeasRange
        '
        Me.cmbMeasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasRange.Items.AddRange(New Object() {"6500 ", "3000 ", "1000 ", "300 ", "100 ", "65 ", "30 ", "10 ", "3 ", "1 "})
        Me.cmbMeasRange.Location = New System.Drawing.Point(112, 230)
        Me.cmbMeasRange.Name = "cmbMeasRange"
        Me.cmbMeasRange.Size = New System.Drawing.Size(101, 21)
        Me.cmbMeasRange.TabIndex = 29
        '
        'cmdPrecond
        '
        Me.cmdPrecond.Checked = False
        Me.cmdPrecond.Image = CType(resources.GetObject("cmdPrecond.Image"), System.Drawing.Image)
        Me.cmdPrecond.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPrecond.Location = New System.Drawing.Point(237, 233)
        Me.cmdPrecond.Name = "cmdPrecond"
        Me.cmdPrecond.Size = New System.Drawing.Size(116, 29)
        Me.cmdPrecond.TabIndex = 34
        Me.cmdPrecond.Text = "Preconditioning"
        Me.cmdPrecond.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnStress
        '
        Me.btnStress.Checked = False
        Me.btnStress.Image = CType(resources.GetObject("btnStress.Image"), System.Drawing.Image)
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(237, 262)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(116, 29)
        Me.btnStress.TabIndex = 35
        Me.btnStress.Text = "Stress"
        Me.btnStress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdDefineResults
        '
        Me.cmdDefineResults.Checked = False
        Me.cmdDefineResults.Image = CType(resources.GetObject("cmdDefineResults.Image"), System.Drawing.Image)
        Me.cmdDefineResults.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDefineResults.Location = New System.Drawing.Point(35, 299)
        Me.cmdDefineResults.Name = "cmdDefineResults"
        Me.cmdDefineResults.Size = New System.Drawing.Size(196, 29)
        Me.cmdDefineResults.TabIndex = 36
        Me.cmdDefineResults.Text = "Result Definition"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(187, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Measure MRR @ (Oe)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(341, 273)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapMultiCurve
        '
        Me.lblCapMultiCurve.AutoSize = True
        Me.lblCapMultiCurve.Location = New System.Drawing.Point(40, 275)
        Me.lblCapMultiCurve.Name = "lblCapMultiCurve"
        Me.lblCapMultiCurve.Size = New System.Drawing.Size(66, 13)
        Me.lblCapMultiCurve.TabIndex = 32
        Me.lblCapMultiCurve.Text = "Chart Option"
        Me.lblCapMultiCurve.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapUnits
        '
        Me.lblCapUnits.AutoSize = True
        Me.lblCapUnits.Location = New System.Drawing.Point(51, 254)
        Me.lblCapUnits.Name = "lblCapUnits"
        Me.lblCapUnits.Size = New System.Drawing.Size(55, 13)
        Me.lblCapUnits.TabIndex = 30
        Me.lblCapUnits.Text = "Amp Units"
        Me.lblCapUnits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapAverages
        '
        Me.lblCapAverages.AutoSize = True
        Me.lblCapAverages.Location = New System.Drawing.Point(54, 78)
        Me.lblCapAverages.Name = "lblCapAverages"
        Me.lblCapAverages.Size = New System.Drawing.Size(52, 13)
        Me.lblCapAverages.TabIndex = 5
        Me.lblCapAverages.Text = "Averages"
        Me.lblCapAverages.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapCycles
        '
        Me.lblCapCycles.AutoSize = True
        Me.lblCapCycles.Location = New System.Drawing.Point(68, 58)
        Me.lblCapCycles.Name = "lblCapCycles"
        Me.lblCapCycles.Size = New System.Drawing.Size(38, 13)
        Me.lblCapCycles.TabIndex = 3
        Me.lblCapCycles.Text = "Cycles"
        Me.lblCapCycles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldTo
        '
        Me.lblCapFieldTo.AutoSize = True
        Me.lblCapFieldTo.Location = New System.Drawing.Point(292, 106)
        Me.lblCapFieldTo.Name = "lblCapFieldTo"
        Me.lblCapFieldTo.Size = New System.Drawing.Size(61, 13)
        Me.lblCapFieldTo.TabIndex = 23
        Me.lblCapFieldTo.Text = "Center (Oe)"
        Me.lblCapFieldTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldFrom
        '
        Me.lblCapFieldFrom.AutoSize = True
        Me.lblCapFieldFrom.Location = New System.Drawing.Point(32, 106)
        Me.lblCapFieldFrom.Name = "lblCapFieldFrom"
        Me.lblCapFieldFrom.Size = New System.Drawing.Size(74, 13)
        Me.lblCapFieldFrom.TabIndex = 15
        Me.lblCapFieldFrom.Text = "Sweep +/- Oe"
        Me.lblCapFieldFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapMeasRange
        '
        Me.lblCapMeasRange.AutoSize = True
        Me.lblCapMeasRange.Location = New System.Drawing.Point(29, 233)
        Me.lblCapMeasRange.Name = "lblCapMeasRange"
        Me.lblCapMeasRange.Size = New System.Drawing.Size(77, 13)
        Me.lblCapMeasRange.TabIndex = 28
        Me.lblCapMeasRange.Text = "Range (+/-mV)"
        Me.lblCapMeasRange.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIBias
        '
        Me.lblIBias.AutoSize = True
        Me.lblIBias.Location = New System.Drawing.Point(248, 11)
        Me.lblIBias.Name = "lblIBias"
        Me.lblIBias.Size = New System.Drawing.Size(52, 13)
        Me.lblIBias.TabIndex = 7
        Me.lblIBias.Text = "IBias (uA)"
        Me.lblIBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapDevice
        '
        Me.lblCapDevice.AutoSize = True
        Me.lblCapDevice.Location = New System.Drawing.Point(65, 9)
        Me.lblCapDevice.Name = "lblCapDevice"
        Me.lblCapDevice.Size = New System.Drawing.Size(41, 13)
        Me.lblCapDevice.TabIndex = 0
        Me.lblCapDevice.Text = "Device"
        Me.lblCapDevice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapExtInc
        '
        Me.lblCapExtInc.AutoSize = True
        Me.lblCapExtInc.Location = New System.Drawing.Point(165, 126)
        Me.lblCapExtInc.Name = "lblCapExtInc"
        Me.lblCapExtInc.Size = New System.Drawing.Size(48, 13)
        Me.lblCapExtInc.TabIndex = 21
        Me.lblCapExtInc.Text = "Fine Inc "
        Me.lblCapExtInc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapExtFrom
        '
        Me.lblCapExtFrom.AutoSize = True
        Me.lblCapExtFrom.Location = New System.Drawing.Point(9, 126)
        Me.lblCapExtFrom.Name = "lblCapExtFrom"
        Me.lblCapExtFrom.Size = New System.Drawing.Size(97, 13)
        Me.lblCapExtFrom.TabIndex = 19
        Me.lblCapExtFrom.Text = "Fine Sweep +/- Oe"
        Me.lblCapExtFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldInc
        '
        Me.lblCapFieldInc.AutoSize = True
        Me.lblCapFieldInc.Location = New System.Drawing.Point(177, 106)
        Me.lblCapFieldInc.Name = "lblCapFieldInc"
        Me.lblCapFieldInc.Size = New System.Drawing.Size(22, 13)
        Me.lblCapFieldInc.TabIndex = 17
        Me.lblCapFieldInc.Text = "Inc"
        Me.lblCapFieldInc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucTransvIB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "ucTransvIB"
        Me.Size = New System.Drawing.Size(886, 604)
        Me.Controls.SetChildIndex(Me.pnlParameters, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.PerformLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoPlot.ResumeLayout(False)
        Me.pnlParameters.ResumeLayout(False)
        Me.pnlParameters.PerformLayout()
        Me.grpXYOffsFld.ResumeLayout(False)
        Me.grpXYOffsFld.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmbForwCurveOption As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents btnIterator As CheckButton
    Friend WithEvents chkRunStressAfterDevSelect As System.Windows.Forms.CheckBox
    Public WithEvents txtVBias As System.Windows.Forms.TextBox
    Public WithEvents lblVBias As System.Windows.Forms.Label
    Friend WithEvents chkBridgeMeasure As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseBestRange As System.Windows.Forms.CheckBox
    Friend WithEvents chkThermalComp As System.Windows.Forms.CheckBox
    Public WithEvents lblOffsFld As System.Windows.Forms.Label
    Public WithEvents txtOffsFld As System.Windows.Forms.TextBox
    Public WithEvents cmbChnl As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpXYOffsFld As System.Windows.Forms.GroupBox
    Friend WithEvents lblXYAngle As System.Windows.Forms.Label
    Friend WithEvents txtXYOffsFld As System.Windows.Forms.TextBox
    Friend WithEvents lblXYOffsFld As System.Windows.Forms.Label
    Friend WithEvents chkXYOffsFld As System.Windows.Forms.CheckBox
    Friend WithEvents txtXYAngle As System.Windows.Forms.TextBox
#End Region
End Class
