<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHSD500
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHSD500))
        Me.cmbStatCalc = New System.Windows.Forms.ComboBox()
        Me.cmbLFCutoff = New System.Windows.Forms.ComboBox()
        Me.cmbGain = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbDACNum = New System.Windows.Forms.ComboBox()
        Me.cmdSetDAC = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtSetDAC = New System.Windows.Forms.TextBox()
        Me.txtsetclockdelay = New System.Windows.Forms.TextBox()
        Me.cmdSetCLKDelay = New System.Windows.Forms.Button()
        Me.cmdAddStress = New System.Windows.Forms.Button()
        Me.txtSetSamplingRate = New System.Windows.Forms.TextBox()
        Me.cmdSetSampleRate = New System.Windows.Forms.Button()
        Me.lblCapStatCalc = New System.Windows.Forms.Label()
        Me.lblCapHFChan = New System.Windows.Forms.Label()
        Me.lblCapGain = New System.Windows.Forms.Label()
        Me.cmdReadDefFreq = New System.Windows.Forms.Button()
        Me.txtSetF = New System.Windows.Forms.TextBox()
        Me.cmdSetFreq = New System.Windows.Forms.Button()
        Me.cmdCheckAddr = New System.Windows.Forms.Button()
        Me.cmdCalibrateRateQual = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFxTal = New System.Windows.Forms.TextBox()
        Me.cmdAdjustOffset = New System.Windows.Forms.Button()
        Me.txtAdjOffsetGain = New System.Windows.Forms.TextBox()
        Me.txtCalNumPoints = New System.Windows.Forms.TextBox()
        Me.txtDCCalReadTime = New System.Windows.Forms.TextBox()
        Me.cmdDCCalCoarse = New System.Windows.Forms.Button()
        Me.txtStepMult = New System.Windows.Forms.TextBox()
        Me.fmeI2C = New System.Windows.Forms.GroupBox()
        Me.txtSlaveAddr = New System.Windows.Forms.TextBox()
        Me.cmdI2cWrite = New System.Windows.Forms.Button()
        Me.cmdI2CCom = New System.Windows.Forms.Button()
        Me.txtI2CRAddr = New System.Windows.Forms.TextBox()
        Me.txtI2CRVal = New System.Windows.Forms.TextBox()
        Me.txtI2CWAddr = New System.Windows.Forms.TextBox()
        Me.txtI2CWVal = New System.Windows.Forms.TextBox()
        Me.lblCapAddr = New System.Windows.Forms.Label()
        Me.lblCapValue = New System.Windows.Forms.Label()
        Me.shpi2cSuccess = New System.Windows.Forms.Label()
        Me.cmdDCCalFine = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMatchCountPercent = New System.Windows.Forms.TextBox()
        Me.chkCaptureRawData = New System.Windows.Forms.CheckBox()
        Me.cmdSelfTest = New System.Windows.Forms.Button()
        Me.txtFPGARev = New System.Windows.Forms.TextBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.fmeMonitorCom = New System.Windows.Forms.GroupBox()
        Me.chkMonitorSCom = New System.Windows.Forms.CheckBox()
        Me.lstComMonitor = New System.Windows.Forms.ListBox()
        Me.btnLoadAltera = New System.Windows.Forms.Button()
        Me.grfdata = New Gigasoft.ProEssentials.Pesgo()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnCapture = New System.Windows.Forms.Button()
        Me.btnCaptureStats = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.fmeI2C.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.fmeMonitorCom.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbStatCalc
        '
        Me.cmbStatCalc.BackColor = System.Drawing.SystemColors.Window
        Me.cmbStatCalc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatCalc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbStatCalc.Items.AddRange(New Object() {"Auto", "Force HDW", "Force STW"})
        Me.cmbStatCalc.Location = New System.Drawing.Point(98, 11)
        Me.cmbStatCalc.Name = "cmbStatCalc"
        Me.cmbStatCalc.Size = New System.Drawing.Size(89, 21)
        Me.cmbStatCalc.TabIndex = 34
        '
        'cmbLFCutoff
        '
        Me.cmbLFCutoff.BackColor = System.Drawing.SystemColors.Window
        Me.cmbLFCutoff.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLFCutoff.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLFCutoff.Items.AddRange(New Object() {"1MHz", "200KHz", "DC", "SPARE"})
        Me.cmbLFCutoff.Location = New System.Drawing.Point(68, 132)
        Me.cmbLFCutoff.Name = "cmbLFCutoff"
        Me.cmbLFCutoff.Size = New System.Drawing.Size(117, 21)
        Me.cmbLFCutoff.TabIndex = 31
        '
        'cmbGain
        '
        Me.cmbGain.BackColor = System.Drawing.SystemColors.Window
        Me.cmbGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbGain.Items.AddRange(New Object() {"OFF", "HIGH", "LOW", "MidHigh", "MidLow"})
        Me.cmbGain.Location = New System.Drawing.Point(68, 111)
        Me.cmbGain.Name = "cmbGain"
        Me.cmbGain.Size = New System.Drawing.Size(117, 21)
        Me.cmbGain.TabIndex = 27
        '
        'cmbDACNum
        '
        Me.cmbDACNum.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDACNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDACNum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDACNum.Items.AddRange(New Object() {"Amp", "Rate", "Offs", "Spare"})
        Me.cmbDACNum.Location = New System.Drawing.Point(68, 91)
        Me.cmbDACNum.Name = "cmbDACNum"
        Me.cmbDACNum.Size = New System.Drawing.Size(67, 21)
        Me.cmbDACNum.TabIndex = 23
        '
        'cmdSetDAC
        '
        Me.cmdSetDAC.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetDAC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetDAC.Location = New System.Drawing.Point(4, 91)
        Me.cmdSetDAC.Name = "cmdSetDAC"
        Me.cmdSetDAC.Size = New System.Drawing.Size(63, 18)
        Me.cmdSetDAC.TabIndex = 22
        Me.cmdSetDAC.Text = "Set DAC"
        Me.cmdSetDAC.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmbStatCalc)
        Me.Frame1.Controls.Add(Me.cmbLFCutoff)
        Me.Frame1.Controls.Add(Me.cmbGain)
        Me.Frame1.Controls.Add(Me.cmbDACNum)
        Me.Frame1.Controls.Add(Me.cmdSetDAC)
        Me.Frame1.Controls.Add(Me.txtSetDAC)
        Me.Frame1.Controls.Add(Me.txtsetclockdelay)
        Me.Frame1.Controls.Add(Me.cmdSetCLKDelay)
        Me.Frame1.Controls.Add(Me.cmdAddStress)
        Me.Frame1.Controls.Add(Me.txtSetSamplingRate)
        Me.Frame1.Controls.Add(Me.cmdSetSampleRate)
        Me.Frame1.Controls.Add(Me.lblCapStatCalc)
        Me.Frame1.Controls.Add(Me.lblCapHFChan)
        Me.Frame1.Controls.Add(Me.lblCapGain)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 25)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(191, 157)
        Me.Frame1.TabIndex = 55
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "ADC Board Functions"
        '
        'txtSetDAC
        '
        Me.txtSetDAC.AcceptsReturn = True
        Me.txtSetDAC.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetDAC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetDAC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetDAC.Location = New System.Drawing.Point(138, 89)
        Me.txtSetDAC.MaxLength = 0
        Me.txtSetDAC.Name = "txtSetDAC"
        Me.txtSetDAC.Size = New System.Drawing.Size(47, 20)
        Me.txtSetDAC.TabIndex = 21
        Me.txtSetDAC.Text = "0"
        '
        'txtsetclockdelay
        '
        Me.txtsetclockdelay.AcceptsReturn = True
        Me.txtsetclockdelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtsetclockdelay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtsetclockdelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtsetclockdelay.Location = New System.Drawing.Point(138, 71)
        Me.txtsetclockdelay.MaxLength = 0
        Me.txtsetclockdelay.Name = "txtsetclockdelay"
        Me.txtsetclockdelay.Size = New System.Drawing.Size(47, 20)
        Me.txtsetclockdelay.TabIndex = 20
        Me.txtsetclockdelay.Text = "0"
        '
        'cmdSetCLKDelay
        '
        Me.cmdSetCLKDelay.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetCLKDelay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetCLKDelay.Location = New System.Drawing.Point(4, 72)
        Me.cmdSetCLKDelay.Name = "cmdSetCLKDelay"
        Me.cmdSetCLKDelay.Size = New System.Drawing.Size(131, 18)
        Me.cmdSetCLKDelay.TabIndex = 19
        Me.cmdSetCLKDelay.Text = "Set Clock Delay"
        Me.cmdSetCLKDelay.UseVisualStyleBackColor = True
        '
        'cmdAddStress
        '
        Me.cmdAddStress.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddStress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddStress.Location = New System.Drawing.Point(4, 54)
        Me.cmdAddStress.Name = "cmdAddStress"
        Me.cmdAddStress.Size = New System.Drawing.Size(131, 18)
        Me.cmdAddStress.TabIndex = 18
        Me.cmdAddStress.Text = "Add CLK Delay Stress"
        Me.cmdAddStress.UseVisualStyleBackColor = True
        '
        'txtSetSamplingRate
        '
        Me.txtSetSamplingRate.AcceptsReturn = True
        Me.txtSetSamplingRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetSamplingRate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetSamplingRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetSamplingRate.Location = New System.Drawing.Point(138, 33)
        Me.txtSetSamplingRate.MaxLength = 0
        Me.txtSetSamplingRate.Name = "txtSetSamplingRate"
        Me.txtSetSamplingRate.Size = New System.Drawing.Size(47, 20)
        Me.txtSetSamplingRate.TabIndex = 17
        Me.txtSetSamplingRate.Text = "150"
        '
        'cmdSetSampleRate
        '
        Me.cmdSetSampleRate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetSampleRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetSampleRate.Location = New System.Drawing.Point(4, 33)
        Me.cmdSetSampleRate.Name = "cmdSetSampleRate"
        Me.cmdSetSampleRate.Size = New System.Drawing.Size(131, 19)
        Me.cmdSetSampleRate.TabIndex = 16
        Me.cmdSetSampleRate.Text = "Set Sampling Rate (MHz)"
        Me.cmdSetSampleRate.UseVisualStyleBackColor = True
        '
        'lblCapStatCalc
        '
        Me.lblCapStatCalc.AutoSize = True
        Me.lblCapStatCalc.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapStatCalc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapStatCalc.Location = New System.Drawing.Point(8, 15)
        Me.lblCapStatCalc.Name = "lblCapStatCalc"
        Me.lblCapStatCalc.Size = New System.Drawing.Size(81, 13)
        Me.lblCapStatCalc.TabIndex = 33
        Me.lblCapStatCalc.Text = "Stat Calculation"
        '
        'lblCapHFChan
        '
        Me.lblCapHFChan.AutoSize = True
        Me.lblCapHFChan.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapHFChan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapHFChan.Location = New System.Drawing.Point(8, 136)
        Me.lblCapHFChan.Name = "lblCapHFChan"
        Me.lblCapHFChan.Size = New System.Drawing.Size(48, 13)
        Me.lblCapHFChan.TabIndex = 32
        Me.lblCapHFChan.Text = "Coupling"
        '
        'lblCapGain
        '
        Me.lblCapGain.AutoSize = True
        Me.lblCapGain.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapGain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapGain.Location = New System.Drawing.Point(8, 115)
        Me.lblCapGain.Name = "lblCapGain"
        Me.lblCapGain.Size = New System.Drawing.Size(29, 13)
        Me.lblCapGain.TabIndex = 28
        Me.lblCapGain.Text = "Gain"
        '
        'cmdReadDefFreq
        '
        Me.cmdReadDefFreq.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadDefFreq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadDefFreq.Location = New System.Drawing.Point(10, 84)
        Me.cmdReadDefFreq.Name = "cmdReadDefFreq"
        Me.cmdReadDefFreq.Size = New System.Drawing.Size(65, 19)
        Me.cmdReadDefFreq.TabIndex = 14
        Me.cmdReadDefFreq.Text = "Find Fxtal"
        Me.cmdReadDefFreq.UseVisualStyleBackColor = True
        '
        'txtSetF
        '
        Me.txtSetF.AcceptsReturn = True
        Me.txtSetF.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetF.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetF.Location = New System.Drawing.Point(130, 108)
        Me.txtSetF.MaxLength = 0
        Me.txtSetF.Name = "txtSetF"
        Me.txtSetF.Size = New System.Drawing.Size(41, 20)
        Me.txtSetF.TabIndex = 13
        Me.txtSetF.Text = "150"
        '
        'cmdSetFreq
        '
        Me.cmdSetFreq.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetFreq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetFreq.Location = New System.Drawing.Point(10, 106)
        Me.cmdSetFreq.Name = "cmdSetFreq"
        Me.cmdSetFreq.Size = New System.Drawing.Size(117, 19)
        Me.cmdSetFreq.TabIndex = 12
        Me.cmdSetFreq.Text = "Set DCO Freq (MHz)"
        Me.cmdSetFreq.UseVisualStyleBackColor = True
        '
        'cmdCheckAddr
        '
        Me.cmdCheckAddr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCheckAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCheckAddr.Location = New System.Drawing.Point(10, 63)
        Me.cmdCheckAddr.Name = "cmdCheckAddr"
        Me.cmdCheckAddr.Size = New System.Drawing.Size(109, 19)
        Me.cmdCheckAddr.TabIndex = 11
        Me.cmdCheckAddr.Text = "Detect DCO Addr"
        Me.cmdCheckAddr.UseVisualStyleBackColor = True
        '
        'cmdCalibrateRateQual
        '
        Me.cmdCalibrateRateQual.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateRateQual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalibrateRateQual.Location = New System.Drawing.Point(546, 29)
        Me.cmdCalibrateRateQual.Name = "cmdCalibrateRateQual"
        Me.cmdCalibrateRateQual.Size = New System.Drawing.Size(131, 23)
        Me.cmdCalibrateRateQual.TabIndex = 65
        Me.cmdCalibrateRateQual.Text = "Calibrate Rate/Amp Gain"
        Me.cmdCalibrateRateQual.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(548, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 67
        Me.Label5.Text = "Match Count %"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "FPGA Revision"
        '
        'txtFxTal
        '
        Me.txtFxTal.AcceptsReturn = True
        Me.txtFxTal.BackColor = System.Drawing.SystemColors.Window
        Me.txtFxTal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFxTal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFxTal.Location = New System.Drawing.Point(80, 84)
        Me.txtFxTal.MaxLength = 0
        Me.txtFxTal.Name = "txtFxTal"
        Me.txtFxTal.Size = New System.Drawing.Size(57, 20)
        Me.txtFxTal.TabIndex = 15
        Me.txtFxTal.Text = "114"
        '
        'cmdAdjustOffset
        '
        Me.cmdAdjustOffset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdjustOffset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdjustOffset.Location = New System.Drawing.Point(4, 100)
        Me.cmdAdjustOffset.Name = "cmdAdjustOffset"
        Me.cmdAdjustOffset.Size = New System.Drawing.Size(75, 23)
        Me.cmdAdjustOffset.TabIndex = 50
        Me.cmdAdjustOffset.Text = "Adjust Offset"
        Me.cmdAdjustOffset.UseVisualStyleBackColor = True
        '
        'txtAdjOffsetGain
        '
        Me.txtAdjOffsetGain.AcceptsReturn = True
        Me.txtAdjOffsetGain.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdjOffsetGain.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAdjOffsetGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjOffsetGain.Location = New System.Drawing.Point(112, 104)
        Me.txtAdjOffsetGain.MaxLength = 0
        Me.txtAdjOffsetGain.Name = "txtAdjOffsetGain"
        Me.txtAdjOffsetGain.Size = New System.Drawing.Size(47, 20)
        Me.txtAdjOffsetGain.TabIndex = 49
        Me.txtAdjOffsetGain.Text = "0"
        '
        'txtCalNumPoints
        '
        Me.txtCalNumPoints.AcceptsReturn = True
        Me.txtCalNumPoints.BackColor = System.Drawing.SystemColors.Window
        Me.txtCalNumPoints.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCalNumPoints.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCalNumPoints.Location = New System.Drawing.Point(112, 54)
        Me.txtCalNumPoints.MaxLength = 0
        Me.txtCalNumPoints.Name = "txtCalNumPoints"
        Me.txtCalNumPoints.Size = New System.Drawing.Size(47, 20)
        Me.txtCalNumPoints.TabIndex = 42
        Me.txtCalNumPoints.Text = "7"
        '
        'txtDCCalReadTime
        '
        Me.txtDCCalReadTime.AcceptsReturn = True
        Me.txtDCCalReadTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtDCCalReadTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDCCalReadTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDCCalReadTime.Location = New System.Drawing.Point(112, 15)
        Me.txtDCCalReadTime.MaxLength = 0
        Me.txtDCCalReadTime.Name = "txtDCCalReadTime"
        Me.txtDCCalReadTime.Size = New System.Drawing.Size(47, 20)
        Me.txtDCCalReadTime.TabIndex = 39
        Me.txtDCCalReadTime.Text = "10"
        '
        'cmdDCCalCoarse
        '
        Me.cmdDCCalCoarse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDCCalCoarse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDCCalCoarse.Location = New System.Drawing.Point(4, 76)
        Me.cmdDCCalCoarse.Name = "cmdDCCalCoarse"
        Me.cmdDCCalCoarse.Size = New System.Drawing.Size(75, 23)
        Me.cmdDCCalCoarse.TabIndex = 38
        Me.cmdDCCalCoarse.Text = "Coarse Cal"
        Me.cmdDCCalCoarse.UseVisualStyleBackColor = True
        '
        'txtStepMult
        '
        Me.txtStepMult.AcceptsReturn = True
        Me.txtStepMult.BackColor = System.Drawing.SystemColors.Window
        Me.txtStepMult.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStepMult.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStepMult.Location = New System.Drawing.Point(112, 35)
        Me.txtStepMult.MaxLength = 0
        Me.txtStepMult.Name = "txtStepMult"
        Me.txtStepMult.Size = New System.Drawing.Size(47, 20)
        Me.txtStepMult.TabIndex = 37
        Me.txtStepMult.Text = "32"
        '
        'fmeI2C
        '
        Me.fmeI2C.BackColor = System.Drawing.SystemColors.Control
        Me.fmeI2C.Controls.Add(Me.txtFxTal)
        Me.fmeI2C.Controls.Add(Me.cmdReadDefFreq)
        Me.fmeI2C.Controls.Add(Me.txtSetF)
        Me.fmeI2C.Controls.Add(Me.cmdSetFreq)
        Me.fmeI2C.Controls.Add(Me.cmdCheckAddr)
        Me.fmeI2C.Controls.Add(Me.txtSlaveAddr)
        Me.fmeI2C.Controls.Add(Me.cmdI2cWrite)
        Me.fmeI2C.Controls.Add(Me.cmdI2CCom)
        Me.fmeI2C.Controls.Add(Me.txtI2CRAddr)
        Me.fmeI2C.Controls.Add(Me.txtI2CRVal)
        Me.fmeI2C.Controls.Add(Me.txtI2CWAddr)
        Me.fmeI2C.Controls.Add(Me.txtI2CWVal)
        Me.fmeI2C.Controls.Add(Me.lblCapAddr)
        Me.fmeI2C.Controls.Add(Me.lblCapValue)
        Me.fmeI2C.Controls.Add(Me.shpi2cSuccess)
        Me.fmeI2C.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fmeI2C.Location = New System.Drawing.Point(198, 25)
        Me.fmeI2C.Name = "fmeI2C"
        Me.fmeI2C.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeI2C.Size = New System.Drawing.Size(175, 157)
        Me.fmeI2C.TabIndex = 56
        Me.fmeI2C.TabStop = False
        Me.fmeI2C.Text = "I2C Operation"
        '
        'txtSlaveAddr
        '
        Me.txtSlaveAddr.AcceptsReturn = True
        Me.txtSlaveAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtSlaveAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSlaveAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSlaveAddr.Location = New System.Drawing.Point(122, 63)
        Me.txtSlaveAddr.MaxLength = 0
        Me.txtSlaveAddr.Name = "txtSlaveAddr"
        Me.txtSlaveAddr.Size = New System.Drawing.Size(39, 20)
        Me.txtSlaveAddr.TabIndex = 10
        Me.txtSlaveAddr.Text = "55"
        '
        'cmdI2cWrite
        '
        Me.cmdI2cWrite.BackColor = System.Drawing.SystemColors.Control
        Me.cmdI2cWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdI2cWrite.Location = New System.Drawing.Point(10, 41)
        Me.cmdI2cWrite.Name = "cmdI2cWrite"
        Me.cmdI2cWrite.Size = New System.Drawing.Size(65, 19)
        Me.cmdI2cWrite.TabIndex = 6
        Me.cmdI2cWrite.Text = "I2C Write"
        Me.cmdI2cWrite.UseVisualStyleBackColor = True
        '
        'cmdI2CCom
        '
        Me.cmdI2CCom.BackColor = System.Drawing.SystemColors.Control
        Me.cmdI2CCom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdI2CCom.Location = New System.Drawing.Point(10, 22)
        Me.cmdI2CCom.Name = "cmdI2CCom"
        Me.cmdI2CCom.Size = New System.Drawing.Size(65, 19)
        Me.cmdI2CCom.TabIndex = 7
        Me.cmdI2CCom.Text = "I2C Read"
        Me.cmdI2CCom.UseVisualStyleBackColor = True
        '
        'txtI2CRAddr
        '
        Me.txtI2CRAddr.AcceptsReturn = True
        Me.txtI2CRAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtI2CRAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtI2CRAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtI2CRAddr.Location = New System.Drawing.Point(80, 24)
        Me.txtI2CRAddr.MaxLength = 0
        Me.txtI2CRAddr.Name = "txtI2CRAddr"
        Me.txtI2CRAddr.Size = New System.Drawing.Size(39, 20)
        Me.txtI2CRAddr.TabIndex = 5
        Me.txtI2CRAddr.Text = "0"
        '
        'txtI2CRVal
        '
        Me.txtI2CRVal.AcceptsReturn = True
        Me.txtI2CRVal.BackColor = System.Drawing.SystemColors.Window
        Me.txtI2CRVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtI2CRVal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtI2CRVal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtI2CRVal.Location = New System.Drawing.Point(122, 24)
        Me.txtI2CRVal.MaxLength = 0
        Me.txtI2CRVal.Name = "txtI2CRVal"
        Me.txtI2CRVal.Size = New System.Drawing.Size(39, 20)
        Me.txtI2CRVal.TabIndex = 4
        Me.txtI2CRVal.Text = "0"
        '
        'txtI2CWAddr
        '
        Me.txtI2CWAddr.AcceptsReturn = True
        Me.txtI2CWAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtI2CWAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtI2CWAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtI2CWAddr.Location = New System.Drawing.Point(80, 43)
        Me.txtI2CWAddr.MaxLength = 0
        Me.txtI2CWAddr.Name = "txtI2CWAddr"
        Me.txtI2CWAddr.Size = New System.Drawing.Size(39, 20)
        Me.txtI2CWAddr.TabIndex = 3
        Me.txtI2CWAddr.Text = "0"
        '
        'txtI2CWVal
        '
        Me.txtI2CWVal.AcceptsReturn = True
        Me.txtI2CWVal.BackColor = System.Drawing.SystemColors.Window
        Me.txtI2CWVal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtI2CWVal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtI2CWVal.Location = New System.Drawing.Point(122, 43)
        Me.txtI2CWVal.MaxLength = 0
        Me.txtI2CWVal.Name = "txtI2CWVal"
        Me.txtI2CWVal.Size = New System.Drawing.Size(39, 20)
        Me.txtI2CWVal.TabIndex = 2
        Me.txtI2CWVal.Text = "0"
        '
        'lblCapAddr
        '
        Me.lblCapAddr.AutoSize = True
        Me.lblCapAddr.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapAddr.Location = New System.Drawing.Point(88, 11)
        Me.lblCapAddr.Name = "lblCapAddr"
        Me.lblCapAddr.Size = New System.Drawing.Size(29, 13)
        Me.lblCapAddr.TabIndex = 9
        Me.lblCapAddr.Text = "Addr"
        '
        'lblCapValue
        '
        Me.lblCapValue.AutoSize = True
        Me.lblCapValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapValue.Location = New System.Drawing.Point(128, 11)
        Me.lblCapValue.Name = "lblCapValue"
        Me.lblCapValue.Size = New System.Drawing.Size(34, 13)
        Me.lblCapValue.TabIndex = 8
        Me.lblCapValue.Text = "Value"
        '
        'shpi2cSuccess
        '
        Me.shpi2cSuccess.BackColor = System.Drawing.SystemColors.Window
        Me.shpi2cSuccess.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpi2cSuccess.ForeColor = System.Drawing.Color.Green
        Me.shpi2cSuccess.Location = New System.Drawing.Point(162, 2)
        Me.shpi2cSuccess.Name = "shpi2cSuccess"
        Me.shpi2cSuccess.Size = New System.Drawing.Size(13, 12)
        Me.shpi2cSuccess.TabIndex = 16
        Me.shpi2cSuccess.Text = "l"
        '
        'cmdDCCalFine
        '
        Me.cmdDCCalFine.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDCCalFine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDCCalFine.Location = New System.Drawing.Point(88, 76)
        Me.cmdDCCalFine.Name = "cmdDCCalFine"
        Me.cmdDCCalFine.Size = New System.Drawing.Size(75, 23)
        Me.cmdDCCalFine.TabIndex = 36
        Me.cmdDCCalFine.Text = "Fine Cal"
        Me.cmdDCCalFine.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "Fine Cal # Points"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "Step Multiplier"
        '
        'txtMatchCountPercent
        '
        Me.txtMatchCountPercent.AcceptsReturn = True
        Me.txtMatchCountPercent.BackColor = System.Drawing.SystemColors.Window
        Me.txtMatchCountPercent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMatchCountPercent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMatchCountPercent.Location = New System.Drawing.Point(630, 49)
        Me.txtMatchCountPercent.MaxLength = 0
        Me.txtMatchCountPercent.Name = "txtMatchCountPercent"
        Me.txtMatchCountPercent.Size = New System.Drawing.Size(47, 20)
        Me.txtMatchCountPercent.TabIndex = 66
        Me.txtMatchCountPercent.Text = "10"
        '
        'chkCaptureRawData
        '
        Me.chkCaptureRawData.BackColor = System.Drawing.SystemColors.Control
        Me.chkCaptureRawData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCaptureRawData.Location = New System.Drawing.Point(551, 154)
        Me.chkCaptureRawData.Name = "chkCaptureRawData"
        Me.chkCaptureRawData.Size = New System.Drawing.Size(123, 18)
        Me.chkCaptureRawData.TabIndex = 64
        Me.chkCaptureRawData.Text = "Capture Raw Data"
        Me.chkCaptureRawData.UseVisualStyleBackColor = False
        '
        'cmdSelfTest
        '
        Me.cmdSelfTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelfTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelfTest.Location = New System.Drawing.Point(176, 1)
        Me.cmdSelfTest.Name = "cmdSelfTest"
        Me.cmdSelfTest.Size = New System.Drawing.Size(97, 23)
        Me.cmdSelfTest.TabIndex = 63
        Me.cmdSelfTest.Text = "Run Self Test"
        Me.cmdSelfTest.UseVisualStyleBackColor = True
        '
        'txtFPGARev
        '
        Me.txtFPGARev.AcceptsReturn = True
        Me.txtFPGARev.BackColor = System.Drawing.SystemColors.Window
        Me.txtFPGARev.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFPGARev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFPGARev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFPGARev.Location = New System.Drawing.Point(88, 5)
        Me.txtFPGARev.MaxLength = 0
        Me.txtFPGARev.Name = "txtFPGARev"
        Me.txtFPGARev.Size = New System.Drawing.Size(61, 20)
        Me.txtFPGARev.TabIndex = 62
        Me.txtFPGARev.Text = "-"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cmdAdjustOffset)
        Me.Frame2.Controls.Add(Me.txtAdjOffsetGain)
        Me.Frame2.Controls.Add(Me.txtCalNumPoints)
        Me.Frame2.Controls.Add(Me.txtDCCalReadTime)
        Me.Frame2.Controls.Add(Me.cmdDCCalCoarse)
        Me.Frame2.Controls.Add(Me.txtStepMult)
        Me.Frame2.Controls.Add(Me.cmdDCCalFine)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(376, 25)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Size = New System.Drawing.Size(167, 157)
        Me.Frame2.TabIndex = 60
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Calibrate DC Offset"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Read Length (uS)"
        '
        'fmeMonitorCom
        '
        Me.fmeMonitorCom.Controls.Add(Me.chkMonitorSCom)
        Me.fmeMonitorCom.Controls.Add(Me.lstComMonitor)
        Me.fmeMonitorCom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fmeMonitorCom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fmeMonitorCom.Location = New System.Drawing.Point(3, 3)
        Me.fmeMonitorCom.Name = "fmeMonitorCom"
        Me.fmeMonitorCom.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeMonitorCom.Size = New System.Drawing.Size(651, 206)
        Me.fmeMonitorCom.TabIndex = 57
        Me.fmeMonitorCom.TabStop = False
        Me.fmeMonitorCom.Text = "Monitor Com"
        '
        'chkMonitorSCom
        '
        Me.chkMonitorSCom.BackColor = System.Drawing.SystemColors.Control
        Me.chkMonitorSCom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMonitorSCom.Location = New System.Drawing.Point(6, 11)
        Me.chkMonitorSCom.Name = "chkMonitorSCom"
        Me.chkMonitorSCom.Size = New System.Drawing.Size(91, 16)
        Me.chkMonitorSCom.TabIndex = 26
        Me.chkMonitorSCom.Text = "Enable Monitor"
        Me.chkMonitorSCom.UseVisualStyleBackColor = False
        '
        'lstComMonitor
        '
        Me.lstComMonitor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstComMonitor.Location = New System.Drawing.Point(6, 28)
        Me.lstComMonitor.Name = "lstComMonitor"
        Me.lstComMonitor.Size = New System.Drawing.Size(635, 160)
        Me.lstComMonitor.TabIndex = 25
        '
        'btnLoadAltera
        '
        Me.btnLoadAltera.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoadAltera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLoadAltera.Location = New System.Drawing.Point(278, 2)
        Me.btnLoadAltera.Name = "btnLoadAltera"
        Me.btnLoadAltera.Size = New System.Drawing.Size(95, 22)
        Me.btnLoadAltera.TabIndex = 58
        Me.btnLoadAltera.Text = "Load Altera"
        Me.btnLoadAltera.UseVisualStyleBackColor = True
        '
        'grfdata
        '
        Me.grfdata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfdata.Location = New System.Drawing.Point(3, 3)
        Me.grfdata.MinimumSize = New System.Drawing.Size(100, 100)
        Me.grfdata.Name = "grfdata"
        Me.grfdata.Size = New System.Drawing.Size(651, 206)
        Me.grfdata.TabIndex = 68
        Me.grfdata.Text = "Pesgo1"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(4, 188)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(665, 238)
        Me.TabControl1.TabIndex = 69
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grfdata)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(657, 212)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Graph"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.fmeMonitorCom)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(657, 212)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Communication"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnCapture
        '
        Me.btnCapture.BackColor = System.Drawing.SystemColors.Control
        Me.btnCapture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCapture.Location = New System.Drawing.Point(554, 75)
        Me.btnCapture.Name = "btnCapture"
        Me.btnCapture.Size = New System.Drawing.Size(108, 36)
        Me.btnCapture.TabIndex = 70
        Me.btnCapture.Text = "Capture Dig"
        Me.btnCapture.UseVisualStyleBackColor = True
        '
        'btnCaptureStats
        '
        Me.btnCaptureStats.BackColor = System.Drawing.SystemColors.Control
        Me.btnCaptureStats.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCaptureStats.Location = New System.Drawing.Point(554, 112)
        Me.btnCaptureStats.Name = "btnCaptureStats"
        Me.btnCaptureStats.Size = New System.Drawing.Size(108, 36)
        Me.btnCaptureStats.TabIndex = 70
        Me.btnCaptureStats.Text = "Capture Stats"
        Me.btnCaptureStats.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(549, 175)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(113, 29)
        Me.cmdClear.TabIndex = 70
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'frmHSD500
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(681, 438)
        Me.Controls.Add(Me.btnCaptureStats)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.btnCapture)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdCalibrateRateQual)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.fmeI2C)
        Me.Controls.Add(Me.txtMatchCountPercent)
        Me.Controls.Add(Me.chkCaptureRawData)
        Me.Controls.Add(Me.cmdSelfTest)
        Me.Controls.Add(Me.txtFPGARev)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.btnLoadAltera)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHSD500"
        Me.Text = "HSD-500"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.fmeI2C.ResumeLayout(False)
        Me.fmeI2C.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.fmeMonitorCom.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents cmbStatCalc As System.Windows.Forms.ComboBox
	Public WithEvents cmbLFCutoff As System.Windows.Forms.ComboBox
	Public WithEvents cmbGain As System.Windows.Forms.ComboBox
	Public WithEvents cmbDACNum As System.Windows.Forms.ComboBox
	Public WithEvents cmdSetDAC As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents txtSetDAC As System.Windows.Forms.TextBox
	Public WithEvents txtsetclockdelay As System.Windows.Forms.TextBox
	Public WithEvents cmdSetCLKDelay As System.Windows.Forms.Button
	Public WithEvents cmdAddStress As System.Windows.Forms.Button
	Public WithEvents txtSetSamplingRate As System.Windows.Forms.TextBox
	Public WithEvents cmdSetSampleRate As System.Windows.Forms.Button
	Public WithEvents lblCapStatCalc As System.Windows.Forms.Label
	Public WithEvents lblCapHFChan As System.Windows.Forms.Label
	Public WithEvents lblCapGain As System.Windows.Forms.Label
	Public WithEvents cmdReadDefFreq As System.Windows.Forms.Button
	Public WithEvents txtSetF As System.Windows.Forms.TextBox
	Public WithEvents cmdSetFreq As System.Windows.Forms.Button
	Public WithEvents cmdCheckAddr As System.Windows.Forms.Button
	Public WithEvents cmdCalibrateRateQual As System.Windows.Forms.Button
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents txtFxTal As System.Windows.Forms.TextBox
	Public WithEvents cmdAdjustOffset As System.Windows.Forms.Button
	Public WithEvents txtAdjOffsetGain As System.Windows.Forms.TextBox
	Public WithEvents txtCalNumPoints As System.Windows.Forms.TextBox
	Public WithEvents txtDCCalReadTime As System.Windows.Forms.TextBox
	Public WithEvents cmdDCCalCoarse As System.Windows.Forms.Button
	Public WithEvents txtStepMult As System.Windows.Forms.TextBox
    Public WithEvents fmeI2C As System.Windows.Forms.GroupBox
    Public WithEvents txtSlaveAddr As System.Windows.Forms.TextBox
    Public WithEvents cmdI2cWrite As System.Windows.Forms.Button
    Public WithEvents cmdI2CCom As System.Windows.Forms.Button
    Public WithEvents txtI2CRAddr As System.Windows.Forms.TextBox
    Public WithEvents txtI2CRVal As System.Windows.Forms.TextBox
    Public WithEvents txtI2CWAddr As System.Windows.Forms.TextBox
    Public WithEvents txtI2CWVal As System.Windows.Forms.TextBox
    Public WithEvents lblCapAddr As System.Windows.Forms.Label
    Public WithEvents lblCapValue As System.Windows.Forms.Label
    Public WithEvents shpi2cSuccess As System.Windows.Forms.Label
    Public WithEvents cmdDCCalFine As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtMatchCountPercent As System.Windows.Forms.TextBox
    Public WithEvents chkCaptureRawData As System.Windows.Forms.CheckBox
    Public WithEvents cmdSelfTest As System.Windows.Forms.Button
    Public WithEvents txtFPGARev As System.Windows.Forms.TextBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents fmeMonitorCom As System.Windows.Forms.GroupBox
    Public WithEvents chkMonitorSCom As System.Windows.Forms.CheckBox
    Public WithEvents lstComMonitor As System.Windows.Forms.ListBox
    Public WithEvents btnLoadAltera As System.Windows.Forms.Button
    Friend WithEvents grfdata As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents btnCapture As System.Windows.Forms.Button
    Public WithEvents btnCaptureStats As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
#End Region
End Class
