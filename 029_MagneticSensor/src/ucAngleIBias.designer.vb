<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucAngleIBias
    Inherits Quasi97.ucGenericTestForm

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucAngleIBias))
        Me.pnlParameters = New System.Windows.Forms.Panel
        Me.cmbChnl = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkUseBestRange = New System.Windows.Forms.CheckBox
        Me.txtVBias = New System.Windows.Forms.TextBox
        Me.lblVBias = New System.Windows.Forms.Label
        Me.chkBridgeMeasure = New System.Windows.Forms.CheckBox
        Me.btnIterator = New CheckButton
        Me.fmeStress = New System.Windows.Forms.GroupBox
        Me.chkRunStressAfterDevSelect = New System.Windows.Forms.CheckBox
        Me.cmdPrecond = New CheckButton
        Me.btnStress = New CheckButton
        Me.fmeSweep = New System.Windows.Forms.GroupBox
        Me.lblOffsFld = New System.Windows.Forms.Label
        Me.txtOffsFld = New System.Windows.Forms.TextBox
        Me.txtOvrsAng = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbSweepPlane = New System.Windows.Forms.ComboBox
        Me.lblSweepPlane = New System.Windows.Forms.Label
        Me.chkHystComp = New System.Windows.Forms.CheckBox
        Me.lblFieldSettleTime = New System.Windows.Forms.Label
        Me.txtFieldSettle = New System.Windows.Forms.TextBox
        Me.chkUsePolar = New System.Windows.Forms.CheckBox
        Me.cmbCycleCharting = New System.Windows.Forms.ComboBox
        Me.txtCoarseSweep = New System.Windows.Forms.TextBox
        Me.txtSweepCenter = New System.Windows.Forms.TextBox
        Me.txtFineSweep = New System.Windows.Forms.TextBox
        Me.txtFineInc = New System.Windows.Forms.TextBox
        Me.txtCoarseInc = New System.Windows.Forms.TextBox
        Me.txtField = New System.Windows.Forms.TextBox
        Me.txtCycles = New System.Windows.Forms.TextBox
        Me.txtAvg = New System.Windows.Forms.TextBox
        Me.lblCapMultiCurve = New System.Windows.Forms.Label
        Me.lblCapFieldTo = New System.Windows.Forms.Label
        Me.lblCapFieldFrom = New System.Windows.Forms.Label
        Me.lblCapExtInc = New System.Windows.Forms.Label
        Me.lblCapExtFrom = New System.Windows.Forms.Label
        Me.lblCapFieldInc = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtIBias = New System.Windows.Forms.TextBox
        Me.cmbDevice = New System.Windows.Forms.ComboBox
        Me.cmbMeasRange = New System.Windows.Forms.ComboBox
        Me.cmbAmpUnits = New System.Windows.Forms.ComboBox
        Me.cmdDefineResults = New CheckButton
        Me.lblCapMeasRange = New System.Windows.Forms.Label
        Me.lblIBias = New System.Windows.Forms.Label
        Me.lblCapDevice = New System.Windows.Forms.Label
        Me.lblCapUnits = New System.Windows.Forms.Label
        Me.grfPolar = New Gigasoft.ProEssentials.Pepso
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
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
        Me.fmeStress.SuspendLayout()
        Me.fmeSweep.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 258)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(679, 456)
        Me.pnlMain.SplitterDistance = 352
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 456)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(350, 345)
        Me.grfdata.TabIndex = 0
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(352, 456)
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(366, 326)
        Me.pnlParameters.Controls.Add(Me.cmbChnl)
        Me.pnlParameters.Controls.Add(Me.Label4)
        Me.pnlParameters.Controls.Add(Me.chkUseBestRange)
        Me.pnlParameters.Controls.Add(Me.txtVBias)
        Me.pnlParameters.Controls.Add(Me.lblVBias)
        Me.pnlParameters.Controls.Add(Me.chkBridgeMeasure)
        Me.pnlParameters.Controls.Add(Me.btnIterator)
        Me.pnlParameters.Controls.Add(Me.fmeStress)
        Me.pnlParameters.Controls.Add(Me.fmeSweep)
        Me.pnlParameters.Controls.Add(Me.txtIBias)
        Me.pnlParameters.Controls.Add(Me.cmbDevice)
        Me.pnlParameters.Controls.Add(Me.cmbMeasRange)
        Me.pnlParameters.Controls.Add(Me.cmbAmpUnits)
        Me.pnlParameters.Controls.Add(Me.cmdDefineResults)
        Me.pnlParameters.Controls.Add(Me.lblCapMeasRange)
        Me.pnlParameters.Controls.Add(Me.lblIBias)
        Me.pnlParameters.Controls.Add(Me.lblCapDevice)
        Me.pnlParameters.Controls.Add(Me.lblCapUnits)
        Me.pnlParameters.Location = New System.Drawing.Point(578, 48)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(366, 439)
        Me.pnlParameters.TabIndex = 0
        '
        'cmbChnl
        '
        Me.cmbChnl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChnl.Items.AddRange(New Object() {"Default", "CH0", "CH1", "BOTH"})
        Me.cmbChnl.Location = New System.Drawing.Point(61, 299)
        Me.cmbChnl.Name = "cmbChnl"
        Me.cmbChnl.Size = New System.Drawing.Size(84, 21)
        Me.cmbChnl.TabIndex = 53
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 302)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Channel"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUseBestRange
        '
        Me.chkUseBestRange.AutoSize = True
        Me.chkUseBestRange.Location = New System.Drawing.Point(247, 75)
        Me.chkUseBestRange.Name = "chkUseBestRange"
        Me.chkUseBestRange.Size = New System.Drawing.Size(104, 17)
        Me.chkUseBestRange.TabIndex = 11
        Me.chkUseBestRange.Text = "Use Best Range"
        Me.chkUseBestRange.UseVisualStyleBackColor = True
        '
        'txtVBias
        '
        Me.txtVBias.AcceptsReturn = True
        Me.txtVBias.Location = New System.Drawing.Point(276, 53)
        Me.txtVBias.MaxLength = 0
        Me.txtVBias.Name = "txtVBias"
        Me.txtVBias.Size = New System.Drawing.Size(49, 20)
        Me.txtVBias.TabIndex = 10
        Me.txtVBias.Tag = "VBias to be used during the test"
        '
        'lblVBias
        '
        Me.lblVBias.AutoSize = True
        Me.lblVBias.Location = New System.Drawing.Point(217, 56)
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
        Me.chkBridgeMeasure.Location = New System.Drawing.Point(48, 55)
        Me.chkBridgeMeasure.Name = "chkBridgeMeasure"
        Me.chkBridgeMeasure.Size = New System.Drawing.Size(88, 17)
        Me.chkBridgeMeasure.TabIndex = 4
        Me.chkBridgeMeasure.Text = "Bridge Circuit"
        Me.chkBridgeMeasure.UseVisualStyleBackColor = True
        '
        'btnIterator
        '
        Me.btnIterator.Checked = False
        Me.btnIterator.Image = CType(resources.GetObject("btnIterator.Image"), System.Drawing.Image)
        Me.btnIterator.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIterator.Location = New System.Drawing.Point(194, 395)
        Me.btnIterator.Name = "btnIterator"
        Me.btnIterator.Size = New System.Drawing.Size(139, 31)
        Me.btnIterator.TabIndex = 15
        Me.btnIterator.Text = "Multi-Channel"
        Me.btnIterator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnIterator.UseVisualStyleBackColor = True
        '
        'fmeStress
        '
        Me.fmeStress.Controls.Add(Me.chkRunStressAfterDevSelect)
        Me.fmeStress.Controls.Add(Me.cmdPrecond)
        Me.fmeStress.Controls.Add(Me.btnStress)
        Me.fmeStress.Location = New System.Drawing.Point(4, 323)
        Me.fmeStress.Name = "fmeStress"
        Me.fmeStress.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeStress.Size = New System.Drawing.Size(347, 66)
        Me.fmeStress.TabIndex = 13
        Me.fmeStress.TabStop = False
        Me.fmeStress.Text = "Preconditioning"
        '
        'chkRunStressAfterDevSelect
        '
        Me.chkRunStressAfterDevSelect.AutoSize = True
        Me.chkRunStressAfterDevSelect.Location = New System.Drawing.Point(10, 46)
        Me.chkRunStressAfterDevSelect.Name = "chkRunStressAfterDevSelect"
        Me.chkRunStressAfterDevSelect.Size = New System.Drawing.Size(156, 17)
        Me.chkRunStressAfterDevSelect.TabIndex = 2
        Me.chkRunStressAfterDevSelect.Text = "PreCon After Device Select"
        Me.chkRunStressAfterDevSelect.UseVisualStyleBackColor = True
        '
        'cmdPrecond
        '
        Me.cmdPrecond.Checked = False
        Me.cmdPrecond.Image = CType(resources.GetObject("cmdPrecond.Image"), System.Drawing.Image)
        Me.cmdPrecond.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPrecond.Location = New System.Drawing.Point(10, 14)
        Me.cmdPrecond.Name = "cmdPrecond"
        Me.cmdPrecond.Size = New System.Drawing.Size(163, 31)
        Me.cmdPrecond.TabIndex = 0
        Me.cmdPrecond.Text = "Preconditioning"
        Me.cmdPrecond.UseVisualStyleBackColor = True
        '
        'btnStress
        '
        Me.btnStress.Checked = False
        Me.btnStress.Image = CType(resources.GetObject("btnStress.Image"), System.Drawing.Image)
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(178, 14)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(163, 31)
        Me.btnStress.TabIndex = 1
        Me.btnStress.Text = "Stress Options"
        Me.btnStress.UseVisualStyleBackColor = True
        '
        'fmeSweep
        '
        Me.fmeSweep.Controls.Add(Me.lblOffsFld)
        Me.fmeSweep.Controls.Add(Me.txtOffsFld)
        Me.fmeSweep.Controls.Add(Me.txtOvrsAng)
        Me.fmeSweep.Controls.Add(Me.Label6)
        Me.fmeSweep.Controls.Add(Me.cmbSweepPlane)
        Me.fmeSweep.Controls.Add(Me.lblSweepPlane)
        Me.fmeSweep.Controls.Add(Me.chkHystComp)
        Me.fmeSweep.Controls.Add(Me.lblFieldSettleTime)
        Me.fmeSweep.Controls.Add(Me.txtFieldSettle)
        Me.fmeSweep.Controls.Add(Me.chkUsePolar)
        Me.fmeSweep.Controls.Add(Me.cmbCycleCharting)
        Me.fmeSweep.Controls.Add(Me.txtCoarseSweep)
        Me.fmeSweep.Controls.Add(Me.txtSweepCenter)
        Me.fmeSweep.Controls.Add(Me.txtFineSweep)
        Me.fmeSweep.Controls.Add(Me.txtFineInc)
        Me.fmeSweep.Controls.Add(Me.txtCoarseInc)
        Me.fmeSweep.Controls.Add(Me.txtField)
        Me.fmeSweep.Controls.Add(Me.txtCycles)
        Me.fmeSweep.Controls.Add(Me.txtAvg)
        Me.fmeSweep.Controls.Add(Me.lblCapMultiCurve)
        Me.fmeSweep.Controls.Add(Me.lblCapFieldTo)
        Me.fmeSweep.Controls.Add(Me.lblCapFieldFrom)
        Me.fmeSweep.Controls.Add(Me.lblCapExtInc)
        Me.fmeSweep.Controls.Add(Me.lblCapExtFrom)
        Me.fmeSweep.Controls.Add(Me.lblCapFieldInc)
        Me.fmeSweep.Controls.Add(Me.Label9)
        Me.fmeSweep.Controls.Add(Me.Label5)
        Me.fmeSweep.Controls.Add(Me.Label2)
        Me.fmeSweep.Location = New System.Drawing.Point(4, 88)
        Me.fmeSweep.Name = "fmeSweep"
        Me.fmeSweep.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeSweep.Size = New System.Drawing.Size(347, 202)
        Me.fmeSweep.TabIndex = 12
        Me.fmeSweep.TabStop = False
        Me.fmeSweep.Text = "Sweep"
        '
        'lblOffsFld
        '
        Me.lblOffsFld.AutoSize = True
        Me.lblOffsFld.Location = New System.Drawing.Point(179, 146)
        Me.lblOffsFld.Name = "lblOffsFld"
        Me.lblOffsFld.Size = New System.Drawing.Size(93, 13)
        Me.lblOffsFld.TabIndex = 30
        Me.lblOffsFld.Text = "Z Offset Field (Oe)"
        Me.lblOffsFld.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOffsFld
        '
        Me.txtOffsFld.AcceptsReturn = True
        Me.txtOffsFld.Location = New System.Drawing.Point(278, 143)
        Me.txtOffsFld.MaxLength = 0
        Me.txtOffsFld.Name = "txtOffsFld"
        Me.txtOffsFld.Size = New System.Drawing.Size(49, 20)
        Me.txtOffsFld.TabIndex = 31
        Me.txtOffsFld.Tag = "FromField"
        '
        'txtOvrsAng
        '
        Me.txtOvrsAng.Location = New System.Drawing.Point(278, 169)
        Me.txtOvrsAng.Name = "txtOvrsAng"
        Me.txtOvrsAng.Size = New System.Drawing.Size(49, 20)
        Me.txtOvrsAng.TabIndex = 33
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(144, 172)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Pretest Angle Offset (deg)"
        '
        'cmbSweepPlane
        '
        Me.cmbSweepPlane.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSweepPlane.Items.AddRange(New Object() {"XY", "XZ", "YZ"})
        Me.cmbSweepPlane.Location = New System.Drawing.Point(112, 143)
        Me.cmbSweepPlane.Name = "cmbSweepPlane"
        Me.cmbSweepPlane.Size = New System.Drawing.Size(61, 21)
        Me.cmbSweepPlane.TabIndex = 29
        '
        'lblSweepPlane
        '
        Me.lblSweepPlane.AutoSize = True
        Me.lblSweepPlane.Location = New System.Drawing.Point(35, 146)
        Me.lblSweepPlane.Name = "lblSweepPlane"
        Me.lblSweepPlane.Size = New System.Drawing.Size(70, 13)
        Me.lblSweepPlane.TabIndex = 28
        Me.lblSweepPlane.Text = "Sweep Plane"
        Me.lblSweepPlane.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkHystComp
        '
        Me.chkHystComp.AutoSize = True
        Me.chkHystComp.Location = New System.Drawing.Point(174, 122)
        Me.chkHystComp.Name = "chkHystComp"
        Me.chkHystComp.Size = New System.Drawing.Size(144, 17)
        Me.chkHystComp.TabIndex = 21
        Me.chkHystComp.Text = "Hysteresis Compensation"
        Me.chkHystComp.UseVisualStyleBackColor = True
        '
        'lblFieldSettleTime
        '
        Me.lblFieldSettleTime.AutoSize = True
        Me.lblFieldSettleTime.Location = New System.Drawing.Point(4, 120)
        Me.lblFieldSettleTime.Name = "lblFieldSettleTime"
        Me.lblFieldSettleTime.Size = New System.Drawing.Size(101, 13)
        Me.lblFieldSettleTime.TabIndex = 19
        Me.lblFieldSettleTime.Text = "Field settle time (ms)"
        Me.lblFieldSettleTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFieldSettle
        '
        Me.txtFieldSettle.AcceptsReturn = True
        Me.txtFieldSettle.Location = New System.Drawing.Point(112, 117)
        Me.txtFieldSettle.MaxLength = 0
        Me.txtFieldSettle.Name = "txtFieldSettle"
        Me.txtFieldSettle.Size = New System.Drawing.Size(49, 20)
        Me.txtFieldSettle.TabIndex = 20
        Me.txtFieldSettle.Tag = "ToField"
        '
        'chkUsePolar
        '
        Me.chkUsePolar.AutoSize = True
        Me.chkUsePolar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUsePolar.Location = New System.Drawing.Point(167, 53)
        Me.chkUsePolar.Name = "chkUsePolar"
        Me.chkUsePolar.Size = New System.Drawing.Size(100, 17)
        Me.chkUsePolar.TabIndex = 8
        Me.chkUsePolar.Text = "Use Polar Chart"
        Me.chkUsePolar.UseVisualStyleBackColor = True
        '
        'cmbCycleCharting
        '
        Me.cmbCycleCharting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCycleCharting.Items.AddRange(New Object() {"Multiple Curves", "Avg Curve", "Range Curve"})
        Me.cmbCycleCharting.Location = New System.Drawing.Point(264, 10)
        Me.cmbCycleCharting.Name = "cmbCycleCharting"
        Me.cmbCycleCharting.Size = New System.Drawing.Size(79, 21)
        Me.cmbCycleCharting.TabIndex = 7
        '
        'txtCoarseSweep
        '
        Me.txtCoarseSweep.AcceptsReturn = True
        Me.txtCoarseSweep.Location = New System.Drawing.Point(112, 74)
        Me.txtCoarseSweep.MaxLength = 0
        Me.txtCoarseSweep.Name = "txtCoarseSweep"
        Me.txtCoarseSweep.Size = New System.Drawing.Size(49, 20)
        Me.txtCoarseSweep.TabIndex = 10
        Me.txtCoarseSweep.Tag = "FromField"
        Me.ToolTip1.SetToolTip(Me.txtCoarseSweep, "On x-y plane")
        '
        'txtSweepCenter
        '
        Me.txtSweepCenter.AcceptsReturn = True
        Me.txtSweepCenter.Location = New System.Drawing.Point(288, 96)
        Me.txtSweepCenter.MaxLength = 0
        Me.txtSweepCenter.Name = "txtSweepCenter"
        Me.txtSweepCenter.Size = New System.Drawing.Size(49, 20)
        Me.txtSweepCenter.TabIndex = 18
        Me.txtSweepCenter.Tag = "ToField"
        '
        'txtFineSweep
        '
        Me.txtFineSweep.AcceptsReturn = True
        Me.txtFineSweep.Location = New System.Drawing.Point(112, 95)
        Me.txtFineSweep.MaxLength = 0
        Me.txtFineSweep.Name = "txtFineSweep"
        Me.txtFineSweep.Size = New System.Drawing.Size(49, 20)
        Me.txtFineSweep.TabIndex = 14
        Me.txtFineSweep.Tag = "FromField"
        Me.ToolTip1.SetToolTip(Me.txtFineSweep, "On x-y plane")
        '
        'txtFineInc
        '
        Me.txtFineInc.AcceptsReturn = True
        Me.txtFineInc.Location = New System.Drawing.Point(217, 96)
        Me.txtFineInc.MaxLength = 0
        Me.txtFineInc.Name = "txtFineInc"
        Me.txtFineInc.Size = New System.Drawing.Size(49, 20)
        Me.txtFineInc.TabIndex = 16
        Me.txtFineInc.Tag = "IncField"
        '
        'txtCoarseInc
        '
        Me.txtCoarseInc.AcceptsReturn = True
        Me.txtCoarseInc.Location = New System.Drawing.Point(217, 75)
        Me.txtCoarseInc.MaxLength = 0
        Me.txtCoarseInc.Name = "txtCoarseInc"
        Me.txtCoarseInc.Size = New System.Drawing.Size(49, 20)
        Me.txtCoarseInc.TabIndex = 12
        Me.txtCoarseInc.Tag = "IncField"
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.Location = New System.Drawing.Point(112, 51)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(49, 20)
        Me.txtField.TabIndex = 5
        Me.txtField.Tag = "Averages"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.Location = New System.Drawing.Point(112, 11)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 1
        Me.txtCycles.Tag = "Averages"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.Location = New System.Drawing.Point(112, 31)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 3
        Me.txtAvg.Tag = "Averages"
        '
        'lblCapMultiCurve
        '
        Me.lblCapMultiCurve.AutoSize = True
        Me.lblCapMultiCurve.Location = New System.Drawing.Point(194, 13)
        Me.lblCapMultiCurve.Name = "lblCapMultiCurve"
        Me.lblCapMultiCurve.Size = New System.Drawing.Size(66, 13)
        Me.lblCapMultiCurve.TabIndex = 6
        Me.lblCapMultiCurve.Text = "Chart Option"
        Me.lblCapMultiCurve.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldTo
        '
        Me.lblCapFieldTo.AutoSize = True
        Me.lblCapFieldTo.Location = New System.Drawing.Point(272, 80)
        Me.lblCapFieldTo.Name = "lblCapFieldTo"
        Me.lblCapFieldTo.Size = New System.Drawing.Size(65, 13)
        Me.lblCapFieldTo.TabIndex = 17
        Me.lblCapFieldTo.Text = "Center (deg)"
        Me.lblCapFieldTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldFrom
        '
        Me.lblCapFieldFrom.AutoSize = True
        Me.lblCapFieldFrom.Location = New System.Drawing.Point(28, 77)
        Me.lblCapFieldFrom.Name = "lblCapFieldFrom"
        Me.lblCapFieldFrom.Size = New System.Drawing.Size(78, 13)
        Me.lblCapFieldFrom.TabIndex = 9
        Me.lblCapFieldFrom.Text = "Sweep +/- deg"
        Me.lblCapFieldFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapExtInc
        '
        Me.lblCapExtInc.AutoSize = True
        Me.lblCapExtInc.Location = New System.Drawing.Point(171, 99)
        Me.lblCapExtInc.Name = "lblCapExtInc"
        Me.lblCapExtInc.Size = New System.Drawing.Size(48, 13)
        Me.lblCapExtInc.TabIndex = 15
        Me.lblCapExtInc.Text = "Fine Inc "
        Me.lblCapExtInc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapExtFrom
        '
        Me.lblCapExtFrom.AutoSize = True
        Me.lblCapExtFrom.Location = New System.Drawing.Point(4, 98)
        Me.lblCapExtFrom.Name = "lblCapExtFrom"
        Me.lblCapExtFrom.Size = New System.Drawing.Size(101, 13)
        Me.lblCapExtFrom.TabIndex = 13
        Me.lblCapExtFrom.Text = "Fine Sweep +/- deg"
        Me.lblCapExtFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldInc
        '
        Me.lblCapFieldInc.AutoSize = True
        Me.lblCapFieldInc.Location = New System.Drawing.Point(179, 79)
        Me.lblCapFieldInc.Name = "lblCapFieldInc"
        Me.lblCapFieldInc.Size = New System.Drawing.Size(22, 13)
        Me.lblCapFieldInc.TabIndex = 11
        Me.lblCapFieldInc.Text = "Inc"
        Me.lblCapFieldInc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(54, 54)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Field (Oe)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(54, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Averages"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(68, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Cycles"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtIBias
        '
        Me.txtIBias.AcceptsReturn = True
        Me.txtIBias.Location = New System.Drawing.Point(276, 6)
        Me.txtIBias.MaxLength = 0
        Me.txtIBias.Name = "txtIBias"
        Me.txtIBias.Size = New System.Drawing.Size(49, 20)
        Me.txtIBias.TabIndex = 6
        Me.txtIBias.Tag = "VBias to be used during the test"
        '
        'cmbDevice
        '
        Me.cmbDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevice.Location = New System.Drawing.Point(76, 6)
        Me.cmbDevice.Name = "cmbDevice"
        Me.cmbDevice.Size = New System.Drawing.Size(119, 21)
        Me.cmbDevice.TabIndex = 1
        '
        'cmbMeasRange
        '
        Me.cmbMeasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasRange.Items.AddRange(New Object() {"6500 ", "3000 ", "1000 ", "300 ", "100 ", "65 ", "30 ", "10 ", "3 ", "1 "})
        Me.cmbMeasRange.Location = New System.Drawing.Point(276, 28)
        Me.cmbMeasRange.Name = "cmbMeasRange"
        Me.cmbMeasRange.Size = New System.Drawing.Size(75, 21)
        Me.cmbMeasRange.TabIndex = 8
        '
        'cmbAmpUnits
        '
        Me.cmbAmpUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmpUnits.Items.AddRange(New Object() {"uV", "mV", "Ohm"})
        Me.cmbAmpUnits.Location = New System.Drawing.Point(76, 28)
        Me.cmbAmpUnits.Name = "cmbAmpUnits"
        Me.cmbAmpUnits.Size = New System.Drawing.Size(65, 21)
        Me.cmbAmpUnits.TabIndex = 3
        '
        'cmdDefineResults
        '
        Me.cmdDefineResults.Checked = False
        Me.cmdDefineResults.Image = CType(resources.GetObject("cmdDefineResults.Image"), System.Drawing.Image)
        Me.cmdDefineResults.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDefineResults.Location = New System.Drawing.Point(26, 395)
        Me.cmdDefineResults.Name = "cmdDefineResults"
        Me.cmdDefineResults.Size = New System.Drawing.Size(139, 31)
        Me.cmdDefineResults.TabIndex = 14
        Me.cmdDefineResults.Text = "Result Definition"
        Me.cmdDefineResults.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdDefineResults.UseVisualStyleBackColor = True
        '
        'lblCapMeasRange
        '
        Me.lblCapMeasRange.AutoSize = True
        Me.lblCapMeasRange.Location = New System.Drawing.Point(193, 32)
        Me.lblCapMeasRange.Name = "lblCapMeasRange"
        Me.lblCapMeasRange.Size = New System.Drawing.Size(77, 13)
        Me.lblCapMeasRange.TabIndex = 7
        Me.lblCapMeasRange.Text = "Range (+/-mV)"
        Me.lblCapMeasRange.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIBias
        '
        Me.lblIBias.AutoSize = True
        Me.lblIBias.Location = New System.Drawing.Point(218, 11)
        Me.lblIBias.Name = "lblIBias"
        Me.lblIBias.Size = New System.Drawing.Size(52, 13)
        Me.lblIBias.TabIndex = 5
        Me.lblIBias.Text = "IBias (uA)"
        Me.lblIBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapDevice
        '
        Me.lblCapDevice.AutoSize = True
        Me.lblCapDevice.Location = New System.Drawing.Point(31, 11)
        Me.lblCapDevice.Name = "lblCapDevice"
        Me.lblCapDevice.Size = New System.Drawing.Size(41, 13)
        Me.lblCapDevice.TabIndex = 0
        Me.lblCapDevice.Text = "Device"
        Me.lblCapDevice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapUnits
        '
        Me.lblCapUnits.AutoSize = True
        Me.lblCapUnits.Location = New System.Drawing.Point(17, 32)
        Me.lblCapUnits.Name = "lblCapUnits"
        Me.lblCapUnits.Size = New System.Drawing.Size(55, 13)
        Me.lblCapUnits.TabIndex = 2
        Me.lblCapUnits.Text = "Amp Units"
        Me.lblCapUnits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grfPolar
        '
        Me.grfPolar.Location = New System.Drawing.Point(273, 74)
        Me.grfPolar.Name = "grfPolar"
        Me.grfPolar.Size = New System.Drawing.Size(500, 500)
        Me.grfPolar.TabIndex = 1
        '
        'ucAngleIBias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Controls.Add(Me.grfPolar)
        Me.Name = "ucAngleIBias"
        Me.Size = New System.Drawing.Size(1216, 623)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.grfPolar, 0)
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
        Me.fmeStress.ResumeLayout(False)
        Me.fmeStress.PerformLayout()
        Me.fmeSweep.ResumeLayout(False)
        Me.fmeSweep.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pnlParameters As System.Windows.Forms.Panel
    Public WithEvents fmeStress As System.Windows.Forms.GroupBox
    Public WithEvents cmdPrecond As CheckButton
    Public WithEvents btnStress As CheckButton
    Public WithEvents fmeSweep As System.Windows.Forms.GroupBox
    Public WithEvents chkUsePolar As System.Windows.Forms.CheckBox
    Public WithEvents cmbCycleCharting As System.Windows.Forms.ComboBox
    Public WithEvents txtCoarseSweep As System.Windows.Forms.TextBox
    Public WithEvents txtSweepCenter As System.Windows.Forms.TextBox
    Public WithEvents txtFineSweep As System.Windows.Forms.TextBox
    Public WithEvents txtFineInc As System.Windows.Forms.TextBox
    Public WithEvents txtCoarseInc As System.Windows.Forms.TextBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents lblCapMultiCurve As System.Windows.Forms.Label
    Public WithEvents lblCapFieldTo As System.Windows.Forms.Label
    Public WithEvents lblCapFieldFrom As System.Windows.Forms.Label
    Public WithEvents lblCapExtInc As System.Windows.Forms.Label
    Public WithEvents lblCapExtFrom As System.Windows.Forms.Label
    Public WithEvents lblCapFieldInc As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtIBias As System.Windows.Forms.TextBox
    Public WithEvents cmbDevice As System.Windows.Forms.ComboBox
    Public WithEvents cmbMeasRange As System.Windows.Forms.ComboBox
    Public WithEvents cmbAmpUnits As System.Windows.Forms.ComboBox
    Public WithEvents cmdDefineResults As CheckButton
    Public WithEvents lblCapMeasRange As System.Windows.Forms.Label
    Public WithEvents lblIBias As System.Windows.Forms.Label
    Public WithEvents lblCapDevice As System.Windows.Forms.Label
    Public WithEvents lblCapUnits As System.Windows.Forms.Label
    Public WithEvents grfPolar As Gigasoft.ProEssentials.Pepso
    Public WithEvents btnIterator As CheckButton
    Friend WithEvents chkRunStressAfterDevSelect As System.Windows.Forms.CheckBox
    Friend WithEvents chkBridgeMeasure As System.Windows.Forms.CheckBox
    Public WithEvents txtVBias As System.Windows.Forms.TextBox
    Public WithEvents lblVBias As System.Windows.Forms.Label
    Friend WithEvents chkUseBestRange As System.Windows.Forms.CheckBox
    Public WithEvents lblFieldSettleTime As System.Windows.Forms.Label
    Public WithEvents txtFieldSettle As System.Windows.Forms.TextBox
    Friend WithEvents chkHystComp As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lblOffsFld As System.Windows.Forms.Label
    Public WithEvents txtOffsFld As System.Windows.Forms.TextBox
    Public WithEvents cmbSweepPlane As System.Windows.Forms.ComboBox
    Public WithEvents lblSweepPlane As System.Windows.Forms.Label
    Public WithEvents cmbChnl As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtOvrsAng As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
