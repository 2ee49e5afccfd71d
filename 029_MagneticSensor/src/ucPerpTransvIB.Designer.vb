Imports QPSSplitLib
Imports Quasi97

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucPerpTransvIB
    Inherits ucGenericTestForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucPerpTransvIB))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParameters = New System.Windows.Forms.Panel()
        Me.lblXYField = New System.Windows.Forms.Label()
        Me.lblXYAngle = New System.Windows.Forms.Label()
        Me.txtXYField = New System.Windows.Forms.TextBox()
        Me.txtXYAngle = New System.Windows.Forms.TextBox()
        Me.chkThermalComp = New System.Windows.Forms.CheckBox()
        Me.chkUseBestRange = New System.Windows.Forms.CheckBox()
        Me.txtVBias = New System.Windows.Forms.TextBox()
        Me.lblVBias = New System.Windows.Forms.Label()
        Me.chkBridgeMeasure = New System.Windows.Forms.CheckBox()
        Me.chkRunStressAfterDevSelect = New System.Windows.Forms.CheckBox()
        Me.btnIterator = New MagneticSensor.CheckButton()
        Me.cmbForwCurveOption = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMeasureMRRat = New System.Windows.Forms.TextBox()
        Me.cmbCycleCharting = New System.Windows.Forms.ComboBox()
        Me.cmbAmpUnits = New System.Windows.Forms.ComboBox()
        Me.txtCoarseSweep = New System.Windows.Forms.TextBox()
        Me.txtSweepCenter = New System.Windows.Forms.TextBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.txtIBias = New System.Windows.Forms.TextBox()
        Me.cmbDevice = New System.Windows.Forms.ComboBox()
        Me.txtFineSweep = New System.Windows.Forms.TextBox()
        Me.txtFineInc = New System.Windows.Forms.TextBox()
        Me.txtCoarseInc = New System.Windows.Forms.TextBox()
        Me.cmbMeasRange = New System.Windows.Forms.ComboBox()
        Me.cmdPrecond = New MagneticSensor.CheckButton()
        Me.btnStress = New MagneticSensor.CheckButton()
        Me.cmdDefineResults = New MagneticSensor.CheckButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCapMultiCurve = New System.Windows.Forms.Label()
        Me.lblCapUnits = New System.Windows.Forms.Label()
        Me.lblCapAverages = New System.Windows.Forms.Label()
        Me.lblCapCycles = New System.Windows.Forms.Label()
        Me.lblCapFieldTo = New System.Windows.Forms.Label()
        Me.lblCapFieldFrom = New System.Windows.Forms.Label()
        Me.lblCapMeasRange = New System.Windows.Forms.Label()
        Me.lblIBias = New System.Windows.Forms.Label()
        Me.lblCapDevice = New System.Windows.Forms.Label()
        Me.lblCapExtInc = New System.Windows.Forms.Label()
        Me.lblCapExtFrom = New System.Windows.Forms.Label()
        Me.lblCapFieldInc = New System.Windows.Forms.Label()
        Me.cmbChnl = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout
        Me.pnlMain.Panel2.SuspendLayout
        Me.pnlMain.SuspendLayout
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout
        Me.pnlParamResult.SuspendLayout
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel2.SuspendLayout
        Me.pnlInfoPlot.SuspendLayout
        Me.pnlParameters.SuspendLayout
        Me.SuspendLayout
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
        Me.pnlParameters.AutoScroll = true
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(364, 273)
        Me.pnlParameters.Controls.Add(Me.cmbChnl)
        Me.pnlParameters.Controls.Add(Me.Label4)
        Me.pnlParameters.Controls.Add(Me.lblXYField)
        Me.pnlParameters.Controls.Add(Me.lblXYAngle)
        Me.pnlParameters.Controls.Add(Me.txtXYField)
        Me.pnlParameters.Controls.Add(Me.txtXYAngle)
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
        Me.pnlParameters.Size = New System.Drawing.Size(364, 346)
        Me.pnlParameters.TabIndex = 0
        '
        'lblXYField
        '
        Me.lblXYField.AutoSize = true
        Me.lblXYField.Location = New System.Drawing.Point(13, 148)
        Me.lblXYField.Name = "lblXYField"
        Me.lblXYField.Size = New System.Drawing.Size(94, 13)
        Me.lblXYField.TabIndex = 25
        Me.lblXYField.Text = "XY Offset Field Oe"
        Me.lblXYField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblXYAngle
        '
        Me.lblXYAngle.AutoSize = True
        Me.lblXYAngle.Location = New System.Drawing.Point(164, 148)
        Me.lblXYAngle.Name = "lblXYAngle"
        Me.lblXYAngle.Size = new System.Drawing.Size(51, 13)
        Me.lblXYAngle.TabIndex = 27
        Me.lblXYAngle.Text = "XY Angle"
        Me.lblXYAngle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtXYField
        '
        Me.txtXYField.AcceptsReturn = true
        Me.txtXYField.Location = New System.Drawing.Point(112, 144)
        Me.txtXYField.MaxLength = 0
        Me.txtXYField.Name = "txtXYField"
        Me.txtXYField.Size = New System.Drawing.Size(49, 20)
        Me.txtXYField.TabIndex = 26
        Me.txtXYField.Tag = "FromField"
        '
        'txtXYAngle
        '
        Me.txtXYAngle.AcceptsReturn = true
        Me.txtXYAngle.Location = New System.Drawing.Point(219, 144)
        Me.txtXYAngle.MaxLength = 0
        Me.txtXYAngle.Name = "txtXYAngle"
        Me.txtXYAngle.Size = New System.Drawing.Size(49, 20)
        Me.txtXYAngle.TabIndex = 28
        Me.txtXYAngle.Tag = "FromField"
        '
        'chkThermalComp
        '
        Me.chkThermalComp.AutoSize = true
        Me.chkThermalComp.Location = New System.Drawing.Point(35, 290)
        Me.chkThermalComp.Name = "chkThermalComp"
        Me.chkThermalComp.Size = new System.Drawing.Size(186, 17)
        Me.chkThermalComp.TabIndex = 39
        Me.chkThermalComp.Text = "Compensate for Thermal Changes"
        Me.chkThermalComp.UseVisualStyleBackColor = true
        '
        'chkUseBestRange
        '
        Me.chkUseBestRange.AutoSize = true
        Me.chkUseBestRange.Location = New System.Drawing.Point(237, 267)
        Me.chkUseBestRange.Name = "chkUseBestRange"
        Me.chkUseBestRange.Size = new System.Drawing.Size(104, 17)
        Me.chkUseBestRange.TabIndex = 41
        Me.chkUseBestRange.Text = "Use Best Range"
        Me.chkUseBestRange.UseVisualStyleBackColor = true
        '
        'txtVBias
        '
        Me.txtVBias.AcceptsReturn = true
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
        Me.chkBridgeMeasure.AutoSize = true
        Me.chkBridgeMeasure.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBridgeMeasure.Location = New System.Drawing.Point(111, 32)
        Me.chkBridgeMeasure.Name = "chkBridgeMeasure"
        Me.chkBridgeMeasure.Size = new System.Drawing.Size(88, 17)
        Me.chkBridgeMeasure.TabIndex = 2
        Me.chkBridgeMeasure.Text = "Bridge Circuit"
        Me.chkBridgeMeasure.UseVisualStyleBackColor = true
        '
        'chkRunStressAfterDevSelect
        '
        Me.chkRunStressAfterDevSelect.AutoSize = True
        Me.chkRunStressAfterDevSelect.Location = New System.Drawing.Point(35, 267)
        Me.chkRunStressAfterDevSelect.Name = "chkRunStressAfterDevSelect"
        Me.chkRunStressAfterDevSelect.Size = new System.Drawing.Size(155, 17)
        Me.chkRunStressAfterDevSelect.TabIndex = 38
        Me.chkRunStressAfterDevSelect.Text = "Precon After Device Select"
        Me.chkRunStressAfterDevSelect.UseVisualStyleBackColor = True
        '
        'btnIterator
        '
        Me.btnIterator.Checked = false
        Me.btnIterator.Image = CType(resources.GetObject("btnIterator.Image"),System.Drawing.Image)
        Me.btnIterator.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIterator.Location = New System.Drawing.Point(237, 234)
        Me.btnIterator.Name = "btnIterator"
        Me.btnIterator.Size = new System.Drawing.Size(116, 29)
        Me.btnIterator.TabIndex = 40
        Me.btnIterator.Text = "Multi-Channel"
        Me.btnIterator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnIterator.UseVisualStyleBackColor = true
        '
        'cmbForwCurveOption
        '
        Me.cmbForwCurveOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbForwCurveOption.Items.AddRange(new Object() {"Spliced", "Continuous"})
        Me.cmbForwCurveOption.Location = new System.Drawing.Point(251, 76)
        Me.cmbForwCurveOption.Name = "cmbForwCurveOption"
        Me.cmbForwCurveOption.Size = new System.Drawing.Size(102, 21)
        Me.cmbForwCurveOption.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(187, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = new System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Forw Curve"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMeasureMRRat
        '
        Me.txtMeasureMRRat.AcceptsReturn = true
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
        Me.cmbCycleCharting.Items.AddRange(new Object() {"Multiple Curves", "Avg Curve", "Range Curve"})
        Me.cmbCycleCharting.Location = new System.Drawing.Point(112, 207)
        Me.cmbCycleCharting.Name = "cmbCycleCharting"
        Me.cmbCycleCharting.Size = new System.Drawing.Size(119, 21)
        Me.cmbCycleCharting.TabIndex = 34
        '
        'cmbAmpUnits
        '
        Me.cmbAmpUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmpUnits.Items.AddRange(new Object() {"uV", "mV", "Ohm"})
        Me.cmbAmpUnits.Location = new System.Drawing.Point(112, 186)
        Me.cmbAmpUnits.Name = "cmbAmpUnits"
        Me.cmbAmpUnits.Size = new System.Drawing.Size(65, 21)
        Me.cmbAmpUnits.TabIndex = 32
        '
        'txtCoarseSweep
        '
        Me.txtCoarseSweep.AcceptsReturn = true
        Me.txtCoarseSweep.Location = new System.Drawing.Point(112, 103)
        Me.txtCoarseSweep.MaxLength = 0
        Me.txtCoarseSweep.Name = "txtCoarseSweep"
        Me.txtCoarseSweep.Size = New System.Drawing.Size(49, 20)
        Me.txtCoarseSweep.TabIndex = 16
        Me.txtCoarseSweep.Tag = "FromField"
        '
        'txtSweepCenter
        '
        Me.txtSweepCenter.AcceptsReturn = true
        Me.txtSweepCenter.Location = New System.Drawing.Point(304, 123)
        Me.txtSweepCenter.MaxLength = 0
        Me.txtSweepCenter.Name = "txtSweepCenter"
        Me.txtSweepCenter.Size = New System.Drawing.Size(49, 20)
        Me.txtSweepCenter.TabIndex = 24
        Me.txtSweepCenter.Tag = "ToField"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = true
        Me.txtCycles.Location = New System.Drawing.Point(112, 55)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 4
        Me.txtCycles.Tag = "Averages"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = true
        Me.txtAvg.Location = New System.Drawing.Point(112, 75)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 6
        Me.txtAvg.Tag = "Averages"
        '
        'txtIBias
        '
        Me.txtIBias.AcceptsReturn = true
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
        Me.txtFineSweep.AcceptsReturn = true
        Me.txtFineSweep.Location = New System.Drawing.Point(112, 123)
        Me.txtFineSweep.MaxLength = 0
        Me.txtFineSweep.Name = "txtFineSweep"
        Me.txtFineSweep.Size = New System.Drawing.Size(49, 20)
        Me.txtFineSweep.TabIndex = 20
        Me.txtFineSweep.Tag = "FromField"
        '
        'txtFineInc
        '
        Me.txtFineInc.AcceptsReturn = true
        Me.txtFineInc.Location = New System.Drawing.Point(219, 123)
        Me.txtFineInc.MaxLength = 0
        Me.txtFineInc.Name = "txtFineInc"
        Me.txtFineInc.Size = New System.Drawing.Size(49, 20)
        Me.txtFineInc.TabIndex = 22
        Me.txtFineInc.Tag = "IncField"
        '
        'txtCoarseInc
        '
        Me.txtCoarseInc.AcceptsReturn = true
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
        Me.cmbMeasRange.Items.AddRange(new Object() {"6500 ", "3000 ", "1000 ", "300 ", "100 ", "65 ", "30 ", "10 ", "3 ", "1 "})
        Me.cmbMeasRange.Location = New System.Drawing.Point(112, 165)
        Me.cmbMeasRange.Name = "cmbMeasRange"
        Me.cmbMeasRange.Size = New System.Drawing.Size(101, 21)
        Me.cmbMeasRange.TabIndex = 30
        '
        'cmdPrecond
        '
        Me.cmdPrecond.Checked = false
        Me.cmdPrecond.Image = CType(resources.GetObject("cmdPrecond.Image"),System.Drawing.Image)
        Me.cmdPrecond.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPrecond.Location = New System.Drawing.Point(237, 168)
        Me.cmdPrecond.Name = "cmdPrecond"
        Me.cmdPrecond.Size = new System.Drawing.Size(116, 29)
        Me.cmdPrecond.TabIndex = 35
        Me.cmdPrecond.Text = "Preconditioning"
        Me.cmdPrecond.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnStress
        '
        Me.btnStress.Checked = false
        Me.btnStress.Image = CType(resources.GetObject("btnStress.Image"),System.Drawing.Image)
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(237, 197)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = new System.Drawing.Size(116, 29)
        Me.btnStress.TabIndex = 36
        Me.btnStress.Text = "Stress"
        Me.btnStress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdDefineResults
        '
        Me.cmdDefineResults.Checked = false
        Me.cmdDefineResults.Image = CType(resources.GetObject("cmdDefineResults.Image"),System.Drawing.Image)
        Me.cmdDefineResults.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDefineResults.Location = New System.Drawing.Point(35, 234)
        Me.cmdDefineResults.Name = "cmdDefineResults"
        Me.cmdDefineResults.Size = new System.Drawing.Size(196, 29)
        Me.cmdDefineResults.TabIndex = 37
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
        Me.Label1.Location = New System.Drawing.Point(341, 208)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapMultiCurve
        '
        Me.lblCapMultiCurve.AutoSize = True
        Me.lblCapMultiCurve.Location = New System.Drawing.Point(40, 210)
        Me.lblCapMultiCurve.Name = "lblCapMultiCurve"
        Me.lblCapMultiCurve.Size = New System.Drawing.Size(66, 13)
        Me.lblCapMultiCurve.TabIndex = 33
        Me.lblCapMultiCurve.Text = "Chart Option"
        Me.lblCapMultiCurve.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapUnits
        '
        Me.lblCapUnits.AutoSize = true
        Me.lblCapUnits.Location = New System.Drawing.Point(51, 189)
        Me.lblCapUnits.Name = "lblCapUnits"
        Me.lblCapUnits.Size = new System.Drawing.Size(55, 13)
        Me.lblCapUnits.TabIndex = 31
        Me.lblCapUnits.Text = "Amp Units"
        Me.lblCapUnits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapAverages
        '
        Me.lblCapAverages.AutoSize = true
        Me.lblCapAverages.Location = New System.Drawing.Point(54, 78)
        Me.lblCapAverages.Name = "lblCapAverages"
        Me.lblCapAverages.Size = new System.Drawing.Size(52, 13)
        Me.lblCapAverages.TabIndex = 5
        Me.lblCapAverages.Text = "Averages"
        Me.lblCapAverages.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapCycles
        '
        Me.lblCapCycles.AutoSize = true
        Me.lblCapCycles.Location = New System.Drawing.Point(68, 58)
        Me.lblCapCycles.Name = "lblCapCycles"
        Me.lblCapCycles.Size = new System.Drawing.Size(38, 13)
        Me.lblCapCycles.TabIndex = 3
        Me.lblCapCycles.Text = "Cycles"
        Me.lblCapCycles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldTo
        '
        Me.lblCapFieldTo.AutoSize = true
        Me.lblCapFieldTo.Location = New System.Drawing.Point(292, 106)
        Me.lblCapFieldTo.Name = "lblCapFieldTo"
        Me.lblCapFieldTo.Size = new System.Drawing.Size(61, 13)
        Me.lblCapFieldTo.TabIndex = 23
        Me.lblCapFieldTo.Text = "Center (Oe)"
        Me.lblCapFieldTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldFrom
        '
        Me.lblCapFieldFrom.AutoSize = true
        Me.lblCapFieldFrom.Location = New System.Drawing.Point(32, 106)
        Me.lblCapFieldFrom.Name = "lblCapFieldFrom"
        Me.lblCapFieldFrom.Size = new System.Drawing.Size(74, 13)
        Me.lblCapFieldFrom.TabIndex = 15
        Me.lblCapFieldFrom.Text = "Sweep +/- Oe"
        Me.lblCapFieldFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapMeasRange
        '
        Me.lblCapMeasRange.AutoSize = true
        Me.lblCapMeasRange.Location = New System.Drawing.Point(29, 168)
        Me.lblCapMeasRange.Name = "lblCapMeasRange"
        Me.lblCapMeasRange.Size = new System.Drawing.Size(77, 13)
        Me.lblCapMeasRange.TabIndex = 29
        Me.lblCapMeasRange.Text = "Range (+/-mV)"
        Me.lblCapMeasRange.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIBias
        '
        Me.lblIBias.AutoSize = true
        Me.lblIBias.Location = New System.Drawing.Point(248, 11)
        Me.lblIBias.Name = "lblIBias"
        Me.lblIBias.Size = new System.Drawing.Size(52, 13)
        Me.lblIBias.TabIndex = 7
        Me.lblIBias.Text = "IBias (uA)"
        Me.lblIBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapDevice
        '
        Me.lblCapDevice.AutoSize = true
        Me.lblCapDevice.Location = New System.Drawing.Point(65, 9)
        Me.lblCapDevice.Name = "lblCapDevice"
        Me.lblCapDevice.Size = new System.Drawing.Size(41, 13)
        Me.lblCapDevice.TabIndex = 0
        Me.lblCapDevice.Text = "Device"
        Me.lblCapDevice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapExtInc
        '
        Me.lblCapExtInc.AutoSize = true
        Me.lblCapExtInc.Location = New System.Drawing.Point(165, 126)
        Me.lblCapExtInc.Name = "lblCapExtInc"
        Me.lblCapExtInc.Size = new System.Drawing.Size(48, 13)
        Me.lblCapExtInc.TabIndex = 21
        Me.lblCapExtInc.Text = "Fine Inc "
        Me.lblCapExtInc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapExtFrom
        '
        Me.lblCapExtFrom.AutoSize = true
        Me.lblCapExtFrom.Location = New System.Drawing.Point(9, 126)
        Me.lblCapExtFrom.Name = "lblCapExtFrom"
        Me.lblCapExtFrom.Size = new System.Drawing.Size(97, 13)
        Me.lblCapExtFrom.TabIndex = 19
        Me.lblCapExtFrom.Text = "Fine Sweep +/- Oe"
        Me.lblCapExtFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldInc
        '
        Me.lblCapFieldInc.AutoSize = true
        Me.lblCapFieldInc.Location = New System.Drawing.Point(177, 106)
        Me.lblCapFieldInc.Name = "lblCapFieldInc"
        Me.lblCapFieldInc.Size = new System.Drawing.Size(22, 13)
        Me.lblCapFieldInc.TabIndex = 17
        Me.lblCapFieldInc.Text = "Inc"
        Me.lblCapFieldInc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbChnl
        '
        Me.cmbChnl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChnl.Items.AddRange(New Object() {"Default", "CH0", "CH1"})
        Me.cmbChnl.Location = New System.Drawing.Point(84, 310)
        Me.cmbChnl.Name = "cmbChnl"
        Me.cmbChnl.Size = New System.Drawing.Size(84, 21)
        Me.cmbChnl.TabIndex = 45
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(32, 313)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Channel"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucPerpTransvIB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "ucPerpTransvIB"
        Me.Size = New System.Drawing.Size(886, 604)
        Me.Controls.SetChildIndex(Me.pnlParameters, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.pnlMain.Panel1.ResumeLayout(false)
        Me.pnlMain.Panel2.ResumeLayout(false)
        CType(Me.pnlMain,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlMain.ResumeLayout(false)
        Me.pnlParamResult.Panel2.ResumeLayout(false)
        CType(Me.pnlParamResult,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlParamResult.ResumeLayout(false)
        Me.pnlInfoPlot.Panel2.ResumeLayout(false)
        Me.pnlInfoPlot.Panel2.PerformLayout
        CType(Me.pnlInfoPlot,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlInfoPlot.ResumeLayout(false)
        Me.pnlParameters.ResumeLayout(false)
        Me.pnlParameters.PerformLayout
        Me.ResumeLayout(false)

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
    Public WithEvents lblXYField As System.Windows.Forms.Label
    Public WithEvents lblXYAngle As System.Windows.Forms.Label
    Public WithEvents txtXYField As System.Windows.Forms.TextBox
    Public WithEvents txtXYAngle As System.Windows.Forms.TextBox
    Public WithEvents cmbChnl As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label

End Class
