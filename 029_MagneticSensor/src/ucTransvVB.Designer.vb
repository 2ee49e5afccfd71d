<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTransvVB
    Inherits Quasi97.ucGenericTestForm

    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtMeasureMRRat As System.Windows.Forms.TextBox
    Public WithEvents cmbCycleCharting As System.Windows.Forms.ComboBox
    Public WithEvents cmbAmpUnits As System.Windows.Forms.ComboBox
    Public WithEvents cmbMeasRange As System.Windows.Forms.ComboBox
    Public WithEvents txtCoarseInc As System.Windows.Forms.TextBox
    Public WithEvents txtFineInc As System.Windows.Forms.TextBox
    Public WithEvents txtFineSweep As System.Windows.Forms.TextBox
    Public WithEvents cmbDevice As System.Windows.Forms.ComboBox
    Public WithEvents txtVBias As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtSweepCenter As System.Windows.Forms.TextBox
    Public WithEvents txtCoarseSweep As System.Windows.Forms.TextBox
    Public WithEvents cmdDefineResults As CheckButton
    Public WithEvents btnStress As CheckButton
    Public WithEvents cmdPrecond As CheckButton
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblCapMultiCurve As System.Windows.Forms.Label
    Public WithEvents lblCapUnits As System.Windows.Forms.Label
    Public WithEvents lblCapFieldInc As System.Windows.Forms.Label
    Public WithEvents lblCapExtFrom As System.Windows.Forms.Label
    Public WithEvents lblCapExtInc As System.Windows.Forms.Label
    Public WithEvents lblCapDevice As System.Windows.Forms.Label
    Public WithEvents lblCapVBias As System.Windows.Forms.Label
    Public WithEvents lblCapMeasRange As System.Windows.Forms.Label
    Public WithEvents lblCapFieldFrom As System.Windows.Forms.Label
    Public WithEvents lblCapFieldTo As System.Windows.Forms.Label
    Public WithEvents lblCapCycles As System.Windows.Forms.Label
    Public WithEvents lblCapAverages As System.Windows.Forms.Label
    Public WithEvents pnlParameters As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucTransvVB))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParameters = New System.Windows.Forms.Panel
        Me.grpXYOffsFld = New System.Windows.Forms.GroupBox
        Me.lblXYAngle = New System.Windows.Forms.Label
        Me.txtXYAngle = New System.Windows.Forms.TextBox
        Me.txtXYOffsFld = New System.Windows.Forms.TextBox
        Me.lblXYOffsFld = New System.Windows.Forms.Label
        Me.chkXYOffsFld = New System.Windows.Forms.CheckBox
        Me.cmbChnl = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblOffsFld = New System.Windows.Forms.Label
        Me.txtOffsFld = New System.Windows.Forms.TextBox
        Me.chkThermalComp = New System.Windows.Forms.CheckBox
        Me.chkUseBestRange = New System.Windows.Forms.CheckBox
        Me.btnIterator = New CheckButton
        Me.cmbForwCurveOption = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chk4PtCorrection = New System.Windows.Forms.CheckBox
        Me.txtMeasureMRRat = New System.Windows.Forms.TextBox
        Me.cmbCycleCharting = New System.Windows.Forms.ComboBox
        Me.cmbAmpUnits = New System.Windows.Forms.ComboBox
        Me.cmbMeasRange = New System.Windows.Forms.ComboBox
        Me.txtCoarseInc = New System.Windows.Forms.TextBox
        Me.txtFineInc = New System.Windows.Forms.TextBox
        Me.txtFineSweep = New System.Windows.Forms.TextBox
        Me.cmbDevice = New System.Windows.Forms.ComboBox
        Me.txtVBias = New System.Windows.Forms.TextBox
        Me.txtAvg = New System.Windows.Forms.TextBox
        Me.txtCycles = New System.Windows.Forms.TextBox
        Me.txtSweepCenter = New System.Windows.Forms.TextBox
        Me.txtCoarseSweep = New System.Windows.Forms.TextBox
        Me.cmdDefineResults = New CheckButton
        Me.btnStress = New CheckButton
        Me.cmdPrecond = New CheckButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblCapMultiCurve = New System.Windows.Forms.Label
        Me.lblCapUnits = New System.Windows.Forms.Label
        Me.lblCapFieldInc = New System.Windows.Forms.Label
        Me.lblCapExtFrom = New System.Windows.Forms.Label
        Me.lblCapExtInc = New System.Windows.Forms.Label
        Me.lblCapDevice = New System.Windows.Forms.Label
        Me.lblCapVBias = New System.Windows.Forms.Label
        Me.lblCapMeasRange = New System.Windows.Forms.Label
        Me.lblCapFieldFrom = New System.Windows.Forms.Label
        Me.lblCapFieldTo = New System.Windows.Forms.Label
        Me.lblCapCycles = New System.Windows.Forms.Label
        Me.lblCapAverages = New System.Windows.Forms.Label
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
        Me.tbResults.Size = New System.Drawing.Size(321, 182)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(590, 380)
        Me.pnlMain.SplitterDistance = 263
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 380)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(261, 269)
        Me.grfdata.TabIndex = 0
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(263, 380)
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(341, 241)
        Me.pnlParameters.Controls.Add(Me.grpXYOffsFld)
        Me.pnlParameters.Controls.Add(Me.cmbChnl)
        Me.pnlParameters.Controls.Add(Me.Label1)
        Me.pnlParameters.Controls.Add(Me.lblOffsFld)
        Me.pnlParameters.Controls.Add(Me.txtOffsFld)
        Me.pnlParameters.Controls.Add(Me.chkThermalComp)
        Me.pnlParameters.Controls.Add(Me.chkUseBestRange)
        Me.pnlParameters.Controls.Add(Me.btnIterator)
        Me.pnlParameters.Controls.Add(Me.cmbForwCurveOption)
        Me.pnlParameters.Controls.Add(Me.Label3)
        Me.pnlParameters.Controls.Add(Me.chk4PtCorrection)
        Me.pnlParameters.Controls.Add(Me.txtMeasureMRRat)
        Me.pnlParameters.Controls.Add(Me.cmbCycleCharting)
        Me.pnlParameters.Controls.Add(Me.cmbAmpUnits)
        Me.pnlParameters.Controls.Add(Me.cmbMeasRange)
        Me.pnlParameters.Controls.Add(Me.txtCoarseInc)
        Me.pnlParameters.Controls.Add(Me.txtFineInc)
        Me.pnlParameters.Controls.Add(Me.txtFineSweep)
        Me.pnlParameters.Controls.Add(Me.cmbDevice)
        Me.pnlParameters.Controls.Add(Me.txtVBias)
        Me.pnlParameters.Controls.Add(Me.txtAvg)
        Me.pnlParameters.Controls.Add(Me.txtCycles)
        Me.pnlParameters.Controls.Add(Me.txtSweepCenter)
        Me.pnlParameters.Controls.Add(Me.txtCoarseSweep)
        Me.pnlParameters.Controls.Add(Me.cmdDefineResults)
        Me.pnlParameters.Controls.Add(Me.btnStress)
        Me.pnlParameters.Controls.Add(Me.cmdPrecond)
        Me.pnlParameters.Controls.Add(Me.Label2)
        Me.pnlParameters.Controls.Add(Me.lblCapMultiCurve)
        Me.pnlParameters.Controls.Add(Me.lblCapUnits)
        Me.pnlParameters.Controls.Add(Me.lblCapFieldInc)
        Me.pnlParameters.Controls.Add(Me.lblCapExtFrom)
        Me.pnlParameters.Controls.Add(Me.lblCapExtInc)
        Me.pnlParameters.Controls.Add(Me.lblCapDevice)
        Me.pnlParameters.Controls.Add(Me.lblCapVBias)
        Me.pnlParameters.Controls.Add(Me.lblCapMeasRange)
        Me.pnlParameters.Controls.Add(Me.lblCapFieldFrom)
        Me.pnlParameters.Controls.Add(Me.lblCapFieldTo)
        Me.pnlParameters.Controls.Add(Me.lblCapCycles)
        Me.pnlParameters.Controls.Add(Me.lblCapAverages)
        Me.pnlParameters.Location = New System.Drawing.Point(514, 2)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(341, 378)
        Me.pnlParameters.TabIndex = 0
        '
        'grpXYOffsFld
        '
        Me.grpXYOffsFld.Controls.Add(Me.lblXYAngle)
        Me.grpXYOffsFld.Controls.Add(Me.txtXYAngle)
        Me.grpXYOffsFld.Controls.Add(Me.txtXYOffsFld)
        Me.grpXYOffsFld.Controls.Add(Me.lblXYOffsFld)
        Me.grpXYOffsFld.Controls.Add(Me.chkXYOffsFld)
        Me.grpXYOffsFld.Location = New System.Drawing.Point(7, 158)
        Me.grpXYOffsFld.Name = "grpXYOffsFld"
        Me.grpXYOffsFld.Size = New System.Drawing.Size(326, 56)
        Me.grpXYOffsFld.TabIndex = 25
        Me.grpXYOffsFld.TabStop = False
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
        'txtXYAngle
        '
        Me.txtXYAngle.Location = New System.Drawing.Point(242, 23)
        Me.txtXYAngle.Name = "txtXYAngle"
        Me.txtXYAngle.Size = New System.Drawing.Size(49, 20)
        Me.txtXYAngle.TabIndex = 4
        '
        'txtXYOffsFld
        '
        Me.txtXYOffsFld.Location = New System.Drawing.Point(96, 23)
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
        Me.cmbChnl.Location = New System.Drawing.Point(84, 346)
        Me.cmbChnl.Name = "cmbChnl"
        Me.cmbChnl.Size = New System.Drawing.Size(84, 21)
        Me.cmbChnl.TabIndex = 39
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 349)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Channel"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOffsFld
        '
        Me.lblOffsFld.AutoSize = True
        Me.lblOffsFld.Location = New System.Drawing.Point(4, 135)
        Me.lblOffsFld.Name = "lblOffsFld"
        Me.lblOffsFld.Size = New System.Drawing.Size(93, 13)
        Me.lblOffsFld.TabIndex = 23
        Me.lblOffsFld.Text = "Z Offset Field (Oe)"
        Me.lblOffsFld.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOffsFld
        '
        Me.txtOffsFld.AcceptsReturn = True
        Me.txtOffsFld.Location = New System.Drawing.Point(103, 132)
        Me.txtOffsFld.MaxLength = 0
        Me.txtOffsFld.Name = "txtOffsFld"
        Me.txtOffsFld.Size = New System.Drawing.Size(49, 20)
        Me.txtOffsFld.TabIndex = 24
        Me.txtOffsFld.Tag = "FromField"
        '
        'chkThermalComp
        '
        Me.chkThermalComp.AutoSize = True
        Me.chkThermalComp.Location = New System.Drawing.Point(35, 327)
        Me.chkThermalComp.Name = "chkThermalComp"
        Me.chkThermalComp.Size = New System.Drawing.Size(186, 17)
        Me.chkThermalComp.TabIndex = 35
        Me.chkThermalComp.Text = "Compensate for Thermal Changes"
        Me.chkThermalComp.UseVisualStyleBackColor = True
        '
        'chkUseBestRange
        '
        Me.chkUseBestRange.AutoSize = True
        Me.chkUseBestRange.Location = New System.Drawing.Point(229, 327)
        Me.chkUseBestRange.Name = "chkUseBestRange"
        Me.chkUseBestRange.Size = New System.Drawing.Size(104, 17)
        Me.chkUseBestRange.TabIndex = 37
        Me.chkUseBestRange.Text = "Use Best Range"
        Me.chkUseBestRange.UseVisualStyleBackColor = True
        '
        'btnIterator
        '
        Me.btnIterator.Checked = False
        Me.btnIterator.Image = CType(resources.GetObject("btnIterator.Image"), System.Drawing.Image)
        Me.btnIterator.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIterator.Location = New System.Drawing.Point(223, 292)
        Me.btnIterator.Name = "btnIterator"
        Me.btnIterator.Size = New System.Drawing.Size(110, 29)
        Me.btnIterator.TabIndex = 36
        Me.btnIterator.Text = "Multi-Channel"
        Me.btnIterator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnIterator.UseVisualStyleBackColor = True
        '
        'cmbForwCurveOption
        '
        Me.cmbForwCurveOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbForwCurveOption.Items.AddRange(New Object() {"Spliced", "Continuous"})
        Me.cmbForwCurveOption.Location = New System.Drawing.Point(247, 49)
        Me.cmbForwCurveOption.Name = "cmbForwCurveOption"
        Me.cmbForwCurveOption.Size = New System.Drawing.Size(87, 21)
        Me.cmbForwCurveOption.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(180, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Forw Curve"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chk4PtCorrection
        '
        Me.chk4PtCorrection.AutoSize = True
        Me.chk4PtCorrection.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk4PtCorrection.Location = New System.Drawing.Point(183, 71)
        Me.chk4PtCorrection.Name = "chk4PtCorrection"
        Me.chk4PtCorrection.Size = New System.Drawing.Size(150, 17)
        Me.chk4PtCorrection.TabIndex = 12
        Me.chk4PtCorrection.Text = "Apply 4pt Correction to TC"
        Me.chk4PtCorrection.UseVisualStyleBackColor = True
        '
        'txtMeasureMRRat
        '
        Me.txtMeasureMRRat.AcceptsReturn = True
        Me.txtMeasureMRRat.Location = New System.Drawing.Point(293, 28)
        Me.txtMeasureMRRat.MaxLength = 0
        Me.txtMeasureMRRat.Name = "txtMeasureMRRat"
        Me.txtMeasureMRRat.Size = New System.Drawing.Size(41, 20)
        Me.txtMeasureMRRat.TabIndex = 9
        Me.txtMeasureMRRat.Tag = "ToField"
        '
        'cmbCycleCharting
        '
        Me.cmbCycleCharting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCycleCharting.Items.AddRange(New Object() {"Multiple Curves", "Avg Curve", "Range Curve"})
        Me.cmbCycleCharting.Location = New System.Drawing.Point(103, 263)
        Me.cmbCycleCharting.Name = "cmbCycleCharting"
        Me.cmbCycleCharting.Size = New System.Drawing.Size(119, 21)
        Me.cmbCycleCharting.TabIndex = 31
        '
        'cmbAmpUnits
        '
        Me.cmbAmpUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmpUnits.Items.AddRange(New Object() {"uA", "uV", "mV", "Ohm", "4pt mV"})
        Me.cmbAmpUnits.Location = New System.Drawing.Point(103, 221)
        Me.cmbAmpUnits.Name = "cmbAmpUnits"
        Me.cmbAmpUnits.Size = New System.Drawing.Size(65, 21)
        Me.cmbAmpUnits.TabIndex = 27
        '
        'cmbMeasRange
        '
        Me.cmbMeasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasRange.Items.AddRange(New Object() {"325 ", "150 ", "50 ", "15 ", "5 ", "3.3 ", "1.5 ", "0.5 ", "0.15 ", "0.05 "})
        Me.cmbMeasRange.Location = New System.Drawing.Point(103, 242)
        Me.cmbMeasRange.Name = "cmbMeasRange"
        Me.cmbMeasRange.Size = New System.Drawing.Size(101, 21)
        Me.cmbMeasRange.TabIndex = 29
        '
        'txtCoarseInc
        '
        Me.txtCoarseInc.AcceptsReturn = True
        Me.txtCoarseInc.Location = New System.Drawing.Point(207, 93)
        Me.txtCoarseInc.MaxLength = 0
        Me.txtCoarseInc.Name = "txtCoarseInc"
        Me.txtCoarseInc.Size = New System.Drawing.Size(49, 20)
        Me.txtCoarseInc.TabIndex = 16
        Me.txtCoarseInc.Tag = "IncField"
        '
        'txtFineInc
        '
        Me.txtFineInc.AcceptsReturn = True
        Me.txtFineInc.Location = New System.Drawing.Point(207, 115)
        Me.txtFineInc.MaxLength = 0
        Me.txtFineInc.Name = "txtFineInc"
        Me.txtFineInc.Size = New System.Drawing.Size(49, 20)
        Me.txtFineInc.TabIndex = 20
        Me.txtFineInc.Tag = "IncField"
        '
        'txtFineSweep
        '
        Me.txtFineSweep.AcceptsReturn = True
        Me.txtFineSweep.Location = New System.Drawing.Point(103, 112)
        Me.txtFineSweep.MaxLength = 0
        Me.txtFineSweep.Name = "txtFineSweep"
        Me.txtFineSweep.Size = New System.Drawing.Size(49, 20)
        Me.txtFineSweep.TabIndex = 18
        Me.txtFineSweep.Tag = "FromField"
        '
        'cmbDevice
        '
        Me.cmbDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevice.Location = New System.Drawing.Point(103, 6)
        Me.cmbDevice.Name = "cmbDevice"
        Me.cmbDevice.Size = New System.Drawing.Size(119, 21)
        Me.cmbDevice.TabIndex = 1
        '
        'txtVBias
        '
        Me.txtVBias.AcceptsReturn = True
        Me.txtVBias.Location = New System.Drawing.Point(293, 8)
        Me.txtVBias.MaxLength = 0
        Me.txtVBias.Name = "txtVBias"
        Me.txtVBias.Size = New System.Drawing.Size(41, 20)
        Me.txtVBias.TabIndex = 7
        Me.txtVBias.Tag = "VBias to be used during the test"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.Location = New System.Drawing.Point(103, 48)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 5
        Me.txtAvg.Tag = "Averages"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.Location = New System.Drawing.Point(103, 28)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 3
        Me.txtCycles.Tag = "Averages"
        '
        'txtSweepCenter
        '
        Me.txtSweepCenter.AcceptsReturn = True
        Me.txtSweepCenter.Location = New System.Drawing.Point(275, 105)
        Me.txtSweepCenter.MaxLength = 0
        Me.txtSweepCenter.Name = "txtSweepCenter"
        Me.txtSweepCenter.Size = New System.Drawing.Size(49, 20)
        Me.txtSweepCenter.TabIndex = 22
        Me.txtSweepCenter.Tag = "ToField"
        '
        'txtCoarseSweep
        '
        Me.txtCoarseSweep.AcceptsReturn = True
        Me.txtCoarseSweep.Location = New System.Drawing.Point(103, 92)
        Me.txtCoarseSweep.MaxLength = 0
        Me.txtCoarseSweep.Name = "txtCoarseSweep"
        Me.txtCoarseSweep.Size = New System.Drawing.Size(49, 20)
        Me.txtCoarseSweep.TabIndex = 14
        Me.txtCoarseSweep.Tag = "FromField"
        '
        'cmdDefineResults
        '
        Me.cmdDefineResults.Checked = False
        Me.cmdDefineResults.Image = Global.MagneticSensor.My.Resources.Resources.unchecked
        Me.cmdDefineResults.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDefineResults.Location = New System.Drawing.Point(35, 292)
        Me.cmdDefineResults.Name = "cmdDefineResults"
        Me.cmdDefineResults.Size = New System.Drawing.Size(187, 29)
        Me.cmdDefineResults.TabIndex = 34
        Me.cmdDefineResults.Text = "Result Definition"
        '
        'btnStress
        '
        Me.btnStress.Checked = False
        Me.btnStress.Image = Global.MagneticSensor.My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(223, 257)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(111, 29)
        Me.btnStress.TabIndex = 33
        Me.btnStress.Text = "Stress"
        Me.btnStress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdPrecond
        '
        Me.cmdPrecond.Checked = False
        Me.cmdPrecond.Image = Global.MagneticSensor.My.Resources.Resources.unchecked
        Me.cmdPrecond.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPrecond.Location = New System.Drawing.Point(223, 228)
        Me.cmdPrecond.Name = "cmdPrecond"
        Me.cmdPrecond.Size = New System.Drawing.Size(111, 29)
        Me.cmdPrecond.TabIndex = 32
        Me.cmdPrecond.Text = "Preconditioning"
        Me.cmdPrecond.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(180, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Measure MRR at (Oe)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapMultiCurve
        '
        Me.lblCapMultiCurve.AutoSize = True
        Me.lblCapMultiCurve.Location = New System.Drawing.Point(32, 266)
        Me.lblCapMultiCurve.Name = "lblCapMultiCurve"
        Me.lblCapMultiCurve.Size = New System.Drawing.Size(66, 13)
        Me.lblCapMultiCurve.TabIndex = 30
        Me.lblCapMultiCurve.Text = "Chart Option"
        Me.lblCapMultiCurve.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapUnits
        '
        Me.lblCapUnits.AutoSize = True
        Me.lblCapUnits.Location = New System.Drawing.Point(43, 224)
        Me.lblCapUnits.Name = "lblCapUnits"
        Me.lblCapUnits.Size = New System.Drawing.Size(55, 13)
        Me.lblCapUnits.TabIndex = 26
        Me.lblCapUnits.Text = "Amp Units"
        Me.lblCapUnits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldInc
        '
        Me.lblCapFieldInc.AutoSize = True
        Me.lblCapFieldInc.Location = New System.Drawing.Point(179, 96)
        Me.lblCapFieldInc.Name = "lblCapFieldInc"
        Me.lblCapFieldInc.Size = New System.Drawing.Size(22, 13)
        Me.lblCapFieldInc.TabIndex = 15
        Me.lblCapFieldInc.Text = "Inc"
        Me.lblCapFieldInc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapExtFrom
        '
        Me.lblCapExtFrom.AutoSize = True
        Me.lblCapExtFrom.Location = New System.Drawing.Point(1, 115)
        Me.lblCapExtFrom.Name = "lblCapExtFrom"
        Me.lblCapExtFrom.Size = New System.Drawing.Size(97, 13)
        Me.lblCapExtFrom.TabIndex = 17
        Me.lblCapExtFrom.Text = "Fine Sweep +/- Oe"
        Me.lblCapExtFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapExtInc
        '
        Me.lblCapExtInc.AutoSize = True
        Me.lblCapExtInc.Location = New System.Drawing.Point(156, 118)
        Me.lblCapExtInc.Name = "lblCapExtInc"
        Me.lblCapExtInc.Size = New System.Drawing.Size(48, 13)
        Me.lblCapExtInc.TabIndex = 19
        Me.lblCapExtInc.Text = "Fine Inc "
        Me.lblCapExtInc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapDevice
        '
        Me.lblCapDevice.AutoSize = True
        Me.lblCapDevice.Location = New System.Drawing.Point(58, 11)
        Me.lblCapDevice.Name = "lblCapDevice"
        Me.lblCapDevice.Size = New System.Drawing.Size(41, 13)
        Me.lblCapDevice.TabIndex = 0
        Me.lblCapDevice.Text = "Device"
        Me.lblCapDevice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapVBias
        '
        Me.lblCapVBias.AutoSize = True
        Me.lblCapVBias.Location = New System.Drawing.Point(229, 12)
        Me.lblCapVBias.Name = "lblCapVBias"
        Me.lblCapVBias.Size = New System.Drawing.Size(58, 13)
        Me.lblCapVBias.TabIndex = 6
        Me.lblCapVBias.Text = "VBias (mV)"
        Me.lblCapVBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapMeasRange
        '
        Me.lblCapMeasRange.AutoSize = True
        Me.lblCapMeasRange.Location = New System.Drawing.Point(23, 245)
        Me.lblCapMeasRange.Name = "lblCapMeasRange"
        Me.lblCapMeasRange.Size = New System.Drawing.Size(75, 13)
        Me.lblCapMeasRange.TabIndex = 28
        Me.lblCapMeasRange.Text = "Range (+/-uA)"
        Me.lblCapMeasRange.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldFrom
        '
        Me.lblCapFieldFrom.AutoSize = True
        Me.lblCapFieldFrom.Location = New System.Drawing.Point(24, 96)
        Me.lblCapFieldFrom.Name = "lblCapFieldFrom"
        Me.lblCapFieldFrom.Size = New System.Drawing.Size(74, 13)
        Me.lblCapFieldFrom.TabIndex = 13
        Me.lblCapFieldFrom.Text = "Sweep +/- Oe"
        Me.lblCapFieldFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldTo
        '
        Me.lblCapFieldTo.AutoSize = True
        Me.lblCapFieldTo.Location = New System.Drawing.Point(273, 91)
        Me.lblCapFieldTo.Name = "lblCapFieldTo"
        Me.lblCapFieldTo.Size = New System.Drawing.Size(61, 13)
        Me.lblCapFieldTo.TabIndex = 21
        Me.lblCapFieldTo.Text = "Center (Oe)"
        Me.lblCapFieldTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapCycles
        '
        Me.lblCapCycles.AutoSize = True
        Me.lblCapCycles.Location = New System.Drawing.Point(60, 31)
        Me.lblCapCycles.Name = "lblCapCycles"
        Me.lblCapCycles.Size = New System.Drawing.Size(38, 13)
        Me.lblCapCycles.TabIndex = 2
        Me.lblCapCycles.Text = "Cycles"
        Me.lblCapCycles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapAverages
        '
        Me.lblCapAverages.AutoSize = True
        Me.lblCapAverages.Location = New System.Drawing.Point(46, 51)
        Me.lblCapAverages.Name = "lblCapAverages"
        Me.lblCapAverages.Size = New System.Drawing.Size(52, 13)
        Me.lblCapAverages.TabIndex = 4
        Me.lblCapAverages.Text = "Averages"
        Me.lblCapAverages.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucTransvVB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Location = New System.Drawing.Point(35, 125)
        Me.Name = "ucTransvVB"
        Me.Size = New System.Drawing.Size(857, 579)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParameters, 0)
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
    Public WithEvents chk4PtCorrection As System.Windows.Forms.CheckBox
    Public WithEvents cmbForwCurveOption As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents btnIterator As CheckButton
    Friend WithEvents chkUseBestRange As System.Windows.Forms.CheckBox
    Friend WithEvents chkThermalComp As System.Windows.Forms.CheckBox
    Public WithEvents lblOffsFld As System.Windows.Forms.Label
    Public WithEvents txtOffsFld As System.Windows.Forms.TextBox
    Public WithEvents cmbChnl As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpXYOffsFld As System.Windows.Forms.GroupBox
    Friend WithEvents txtXYOffsFld As System.Windows.Forms.TextBox
    Friend WithEvents lblXYOffsFld As System.Windows.Forms.Label
    Friend WithEvents chkXYOffsFld As System.Windows.Forms.CheckBox
    Friend WithEvents lblXYAngle As System.Windows.Forms.Label
    Friend WithEvents txtXYAngle As System.Windows.Forms.TextBox
End Class
