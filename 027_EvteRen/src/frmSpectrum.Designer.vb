<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpectrum
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents chkBOnCorrection As System.Windows.Forms.CheckBox
	Public WithEvents chkApplyFreqCor As System.Windows.Forms.CheckBox
	Public WithEvents txtFrom As System.Windows.Forms.TextBox
	Public WithEvents txtTo As System.Windows.Forms.TextBox
	Public WithEvents txtInc As System.Windows.Forms.TextBox
	Public WithEvents txtRepeatIN As System.Windows.Forms.TextBox
	Public WithEvents cmdAbort As System.Windows.Forms.Button
	Public WithEvents chkUseFreqCal As System.Windows.Forms.CheckBox
	Public WithEvents cmdAddSubset As System.Windows.Forms.Button
	Public WithEvents cmdResetSubset As System.Windows.Forms.Button
	Public WithEvents cmbBiasOption As System.Windows.Forms.ComboBox
	Public WithEvents cmbSamples As System.Windows.Forms.ComboBox
	Public WithEvents cmbFreqRange As System.Windows.Forms.ComboBox
	Public WithEvents txtClampVoltage As System.Windows.Forms.TextBox
	Public WithEvents cmdRereadCalibration As System.Windows.Forms.Button
	Public WithEvents cmdCalibrateAmplitude As System.Windows.Forms.Button
	Public WithEvents chkDirectHex As System.Windows.Forms.CheckBox
	Public WithEvents cmdDacMore As System.Windows.Forms.Button
	Public WithEvents cmdDACless As System.Windows.Forms.Button
	Public WithEvents cmdSetDAC As System.Windows.Forms.Button
	Public WithEvents txtSetDAC As System.Windows.Forms.TextBox
	Public WithEvents cmbDacAddr As System.Windows.Forms.ComboBox
	Public WithEvents cmdEQNBW As System.Windows.Forms.Button
	Public WithEvents txtCalWindow As System.Windows.Forms.TextBox
	Public WithEvents cmdCalibrateFrequency As System.Windows.Forms.Button
	Public WithEvents fmeCalibration As System.Windows.Forms.GroupBox
	Public WithEvents cmdStart As System.Windows.Forms.Button
	Public WithEvents chkHardwareCapture As System.Windows.Forms.CheckBox
	Public WithEvents chkApplyFreq As System.Windows.Forms.CheckBox
	Public WithEvents cmbScale As System.Windows.Forms.ComboBox
	Public WithEvents chkAutoScale As System.Windows.Forms.CheckBox
	Public WithEvents chkFreqResp As System.Windows.Forms.CheckBox
	Public WithEvents grfDataDelta As Gigasoft.ProEssentials.Pesgo
	Public WithEvents grfData As Gigasoft.ProEssentials.Pesgo
	Public WithEvents lblCapFrom As System.Windows.Forms.Label
	Public WithEvents lblCapTo As System.Windows.Forms.Label
	Public WithEvents lblCapInc As System.Windows.Forms.Label
	Public WithEvents lblCapRepeat As System.Windows.Forms.Label
	Public WithEvents shpStatus As System.Windows.Forms.Label
	Public WithEvents lblTimeMs As System.Windows.Forms.Label
	Public WithEvents lblCapSamples As System.Windows.Forms.Label
	Public WithEvents lblCapClampV As System.Windows.Forms.Label
	Public WithEvents lblCapScale As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpectrum))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtCalWindow = New System.Windows.Forms.TextBox()
        Me.chkBOnCorrection = New System.Windows.Forms.CheckBox()
        Me.chkApplyFreqCor = New System.Windows.Forms.CheckBox()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.txtInc = New System.Windows.Forms.TextBox()
        Me.txtRepeatIN = New System.Windows.Forms.TextBox()
        Me.cmdAbort = New System.Windows.Forms.Button()
        Me.chkUseFreqCal = New System.Windows.Forms.CheckBox()
        Me.cmdAddSubset = New System.Windows.Forms.Button()
        Me.cmdResetSubset = New System.Windows.Forms.Button()
        Me.cmbBiasOption = New System.Windows.Forms.ComboBox()
        Me.cmbSamples = New System.Windows.Forms.ComboBox()
        Me.cmbFreqRange = New System.Windows.Forms.ComboBox()
        Me.txtClampVoltage = New System.Windows.Forms.TextBox()
        Me.fmeCalibration = New System.Windows.Forms.GroupBox()
        Me.cmdRereadCalibration = New System.Windows.Forms.Button()
        Me.cmdCalibrateAmplitude = New System.Windows.Forms.Button()
        Me.chkDirectHex = New System.Windows.Forms.CheckBox()
        Me.cmdDacMore = New System.Windows.Forms.Button()
        Me.cmdDACless = New System.Windows.Forms.Button()
        Me.cmdSetDAC = New System.Windows.Forms.Button()
        Me.txtSetDAC = New System.Windows.Forms.TextBox()
        Me.cmbDacAddr = New System.Windows.Forms.ComboBox()
        Me.cmdEQNBW = New System.Windows.Forms.Button()
        Me.cmdCalibrateFrequency = New System.Windows.Forms.Button()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.chkHardwareCapture = New System.Windows.Forms.CheckBox()
        Me.chkApplyFreq = New System.Windows.Forms.CheckBox()
        Me.cmbScale = New System.Windows.Forms.ComboBox()
        Me.chkAutoScale = New System.Windows.Forms.CheckBox()
        Me.chkFreqResp = New System.Windows.Forms.CheckBox()
        Me.grfDataDelta = New Gigasoft.ProEssentials.Pesgo()
        Me.grfData = New Gigasoft.ProEssentials.Pesgo()
        Me.lblCapFrom = New System.Windows.Forms.Label()
        Me.lblCapTo = New System.Windows.Forms.Label()
        Me.lblCapInc = New System.Windows.Forms.Label()
        Me.lblCapRepeat = New System.Windows.Forms.Label()
        Me.shpStatus = New System.Windows.Forms.Label()
        Me.lblTimeMs = New System.Windows.Forms.Label()
        Me.lblCapSamples = New System.Windows.Forms.Label()
        Me.lblCapClampV = New System.Windows.Forms.Label()
        Me.lblCapScale = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdrelay2 = New System.Windows.Forms.Button()
        Me.cmdRelay1 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.fmeCalibration.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCalWindow
        '
        Me.txtCalWindow.AcceptsReturn = True
        Me.txtCalWindow.BackColor = System.Drawing.SystemColors.Window
        Me.txtCalWindow.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCalWindow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalWindow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCalWindow.Location = New System.Drawing.Point(168, 17)
        Me.txtCalWindow.MaxLength = 0
        Me.txtCalWindow.Name = "txtCalWindow"
        Me.txtCalWindow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCalWindow.Size = New System.Drawing.Size(41, 20)
        Me.txtCalWindow.TabIndex = 14
        Me.txtCalWindow.Text = "100"
        Me.ToolTip1.SetToolTip(Me.txtCalWindow, "Calibration Window +/- decimal dac")
        '
        'chkBOnCorrection
        '
        Me.chkBOnCorrection.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBOnCorrection.Location = New System.Drawing.Point(3, 70)
        Me.chkBOnCorrection.Name = "chkBOnCorrection"
        Me.chkBOnCorrection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBOnCorrection.Size = New System.Drawing.Size(117, 17)
        Me.chkBOnCorrection.TabIndex = 6
        Me.chkBOnCorrection.Text = "Bias ON Correction"
        Me.chkBOnCorrection.UseVisualStyleBackColor = True
        '
        'chkApplyFreqCor
        '
        Me.chkApplyFreqCor.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkApplyFreqCor.Location = New System.Drawing.Point(3, 54)
        Me.chkApplyFreqCor.Name = "chkApplyFreqCor"
        Me.chkApplyFreqCor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkApplyFreqCor.Size = New System.Drawing.Size(110, 16)
        Me.chkApplyFreqCor.TabIndex = 38
        Me.chkApplyFreqCor.Text = "Freq Correction"
        Me.chkApplyFreqCor.UseVisualStyleBackColor = True
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(78, 140)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.Size = New System.Drawing.Size(73, 20)
        Me.txtFrom.TabIndex = 33
        Me.txtFrom.Text = "200"
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(78, 161)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.Size = New System.Drawing.Size(73, 20)
        Me.txtTo.TabIndex = 32
        Me.txtTo.Text = "10000"
        '
        'txtInc
        '
        Me.txtInc.AcceptsReturn = True
        Me.txtInc.BackColor = System.Drawing.SystemColors.Window
        Me.txtInc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInc.Location = New System.Drawing.Point(78, 181)
        Me.txtInc.MaxLength = 0
        Me.txtInc.Name = "txtInc"
        Me.txtInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInc.Size = New System.Drawing.Size(73, 20)
        Me.txtInc.TabIndex = 31
        Me.txtInc.Text = "50"
        '
        'txtRepeatIN
        '
        Me.txtRepeatIN.AcceptsReturn = True
        Me.txtRepeatIN.BackColor = System.Drawing.SystemColors.Window
        Me.txtRepeatIN.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRepeatIN.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRepeatIN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRepeatIN.Location = New System.Drawing.Point(78, 201)
        Me.txtRepeatIN.MaxLength = 0
        Me.txtRepeatIN.Name = "txtRepeatIN"
        Me.txtRepeatIN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRepeatIN.Size = New System.Drawing.Size(73, 20)
        Me.txtRepeatIN.TabIndex = 30
        Me.txtRepeatIN.Text = "15"
        '
        'cmdAbort
        '
        Me.cmdAbort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAbort.Location = New System.Drawing.Point(156, 174)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAbort.Size = New System.Drawing.Size(68, 25)
        Me.cmdAbort.TabIndex = 29
        Me.cmdAbort.Text = "Abort"
        Me.cmdAbort.UseVisualStyleBackColor = True
        '
        'chkUseFreqCal
        '
        Me.chkUseFreqCal.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseFreqCal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseFreqCal.Checked = True
        Me.chkUseFreqCal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseFreqCal.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseFreqCal.Location = New System.Drawing.Point(-4, 123)
        Me.chkUseFreqCal.Name = "chkUseFreqCal"
        Me.chkUseFreqCal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseFreqCal.Size = New System.Drawing.Size(155, 16)
        Me.chkUseFreqCal.TabIndex = 28
        Me.chkUseFreqCal.Text = "Use Frequency Calibration"
        Me.chkUseFreqCal.UseVisualStyleBackColor = False
        '
        'cmdAddSubset
        '
        Me.cmdAddSubset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddSubset.Location = New System.Drawing.Point(0, 222)
        Me.cmdAddSubset.Name = "cmdAddSubset"
        Me.cmdAddSubset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddSubset.Size = New System.Drawing.Size(113, 21)
        Me.cmdAddSubset.TabIndex = 27
        Me.cmdAddSubset.Text = "Add Subset to Plot"
        Me.cmdAddSubset.UseVisualStyleBackColor = True
        '
        'cmdResetSubset
        '
        Me.cmdResetSubset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResetSubset.Location = New System.Drawing.Point(112, 222)
        Me.cmdResetSubset.Name = "cmdResetSubset"
        Me.cmdResetSubset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResetSubset.Size = New System.Drawing.Size(112, 21)
        Me.cmdResetSubset.TabIndex = 26
        Me.cmdResetSubset.Text = "Reset Subsets"
        Me.cmdResetSubset.UseVisualStyleBackColor = True
        '
        'cmbBiasOption
        '
        Me.cmbBiasOption.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasOption.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbBiasOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasOption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbBiasOption.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasOption.Items.AddRange(New Object() {"Freq Sweep Only", "Bias ON-OFF Run", "Toggle Bias at each F", "Noise Source Calibration", "Signal Generator"})
        Me.cmbBiasOption.Location = New System.Drawing.Point(2, 246)
        Me.cmbBiasOption.Name = "cmbBiasOption"
        Me.cmbBiasOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbBiasOption.Size = New System.Drawing.Size(223, 22)
        Me.cmbBiasOption.TabIndex = 25
        '
        'cmbSamples
        '
        Me.cmbSamples.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSamples.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSamples.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSamples.Location = New System.Drawing.Point(78, 102)
        Me.cmbSamples.Name = "cmbSamples"
        Me.cmbSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSamples.Size = New System.Drawing.Size(73, 22)
        Me.cmbSamples.TabIndex = 24
        '
        'cmbFreqRange
        '
        Me.cmbFreqRange.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFreqRange.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFreqRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFreqRange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFreqRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFreqRange.Items.AddRange(New Object() {"Auto", "High (assume)", "Low (assume)"})
        Me.cmbFreqRange.Location = New System.Drawing.Point(154, 102)
        Me.cmbFreqRange.Name = "cmbFreqRange"
        Me.cmbFreqRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFreqRange.Size = New System.Drawing.Size(70, 22)
        Me.cmbFreqRange.TabIndex = 23
        '
        'txtClampVoltage
        '
        Me.txtClampVoltage.AcceptsReturn = True
        Me.txtClampVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.txtClampVoltage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtClampVoltage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClampVoltage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtClampVoltage.Location = New System.Drawing.Point(78, 274)
        Me.txtClampVoltage.MaxLength = 0
        Me.txtClampVoltage.Name = "txtClampVoltage"
        Me.txtClampVoltage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtClampVoltage.Size = New System.Drawing.Size(73, 20)
        Me.txtClampVoltage.TabIndex = 22
        Me.txtClampVoltage.Text = "1"
        '
        'fmeCalibration
        '
        Me.fmeCalibration.Controls.Add(Me.cmdRereadCalibration)
        Me.fmeCalibration.Controls.Add(Me.cmdCalibrateAmplitude)
        Me.fmeCalibration.Controls.Add(Me.chkDirectHex)
        Me.fmeCalibration.Controls.Add(Me.cmdDacMore)
        Me.fmeCalibration.Controls.Add(Me.cmdDACless)
        Me.fmeCalibration.Controls.Add(Me.cmdSetDAC)
        Me.fmeCalibration.Controls.Add(Me.txtSetDAC)
        Me.fmeCalibration.Controls.Add(Me.cmbDacAddr)
        Me.fmeCalibration.Controls.Add(Me.cmdEQNBW)
        Me.fmeCalibration.Controls.Add(Me.txtCalWindow)
        Me.fmeCalibration.Controls.Add(Me.cmdCalibrateFrequency)
        Me.fmeCalibration.Location = New System.Drawing.Point(0, 294)
        Me.fmeCalibration.Name = "fmeCalibration"
        Me.fmeCalibration.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeCalibration.Size = New System.Drawing.Size(217, 153)
        Me.fmeCalibration.TabIndex = 12
        Me.fmeCalibration.TabStop = False
        Me.fmeCalibration.Text = "Calibration"
        '
        'cmdRereadCalibration
        '
        Me.cmdRereadCalibration.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRereadCalibration.Location = New System.Drawing.Point(4, 69)
        Me.cmdRereadCalibration.Name = "cmdRereadCalibration"
        Me.cmdRereadCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRereadCalibration.Size = New System.Drawing.Size(133, 29)
        Me.cmdRereadCalibration.TabIndex = 49
        Me.cmdRereadCalibration.Text = "Reread FMR Calibration"
        Me.cmdRereadCalibration.UseVisualStyleBackColor = True
        '
        'cmdCalibrateAmplitude
        '
        Me.cmdCalibrateAmplitude.Location = New System.Drawing.Point(4, 41)
        Me.cmdCalibrateAmplitude.Name = "cmdCalibrateAmplitude"
        Me.cmdCalibrateAmplitude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCalibrateAmplitude.Size = New System.Drawing.Size(133, 27)
        Me.cmdCalibrateAmplitude.TabIndex = 50
        Me.cmdCalibrateAmplitude.Text = "Calibrate AC Amplitude"
        Me.cmdCalibrateAmplitude.UseVisualStyleBackColor = True
        '
        'chkDirectHex
        '
        Me.chkDirectHex.BackColor = System.Drawing.SystemColors.Control
        Me.chkDirectHex.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDirectHex.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDirectHex.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDirectHex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDirectHex.Location = New System.Drawing.Point(6, 124)
        Me.chkDirectHex.Name = "chkDirectHex"
        Me.chkDirectHex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDirectHex.Size = New System.Drawing.Size(91, 21)
        Me.chkDirectHex.TabIndex = 21
        Me.chkDirectHex.Text = "Direct HEX"
        Me.chkDirectHex.UseVisualStyleBackColor = False
        '
        'cmdDacMore
        '
        Me.cmdDacMore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDacMore.Location = New System.Drawing.Point(180, 123)
        Me.cmdDacMore.Name = "cmdDacMore"
        Me.cmdDacMore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDacMore.Size = New System.Drawing.Size(33, 24)
        Me.cmdDacMore.TabIndex = 20
        Me.cmdDacMore.Text = ">"
        Me.cmdDacMore.UseVisualStyleBackColor = True
        '
        'cmdDACless
        '
        Me.cmdDACless.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDACless.Location = New System.Drawing.Point(148, 123)
        Me.cmdDACless.Name = "cmdDACless"
        Me.cmdDACless.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDACless.Size = New System.Drawing.Size(33, 24)
        Me.cmdDACless.TabIndex = 19
        Me.cmdDACless.Text = "<"
        Me.cmdDACless.UseVisualStyleBackColor = True
        '
        'cmdSetDAC
        '
        Me.cmdSetDAC.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetDAC.Location = New System.Drawing.Point(6, 98)
        Me.cmdSetDAC.Name = "cmdSetDAC"
        Me.cmdSetDAC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetDAC.Size = New System.Drawing.Size(67, 23)
        Me.cmdSetDAC.TabIndex = 18
        Me.cmdSetDAC.Text = "Set DAC"
        Me.cmdSetDAC.UseVisualStyleBackColor = True
        '
        'txtSetDAC
        '
        Me.txtSetDAC.AcceptsReturn = True
        Me.txtSetDAC.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetDAC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetDAC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetDAC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetDAC.Location = New System.Drawing.Point(156, 102)
        Me.txtSetDAC.MaxLength = 0
        Me.txtSetDAC.Name = "txtSetDAC"
        Me.txtSetDAC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSetDAC.Size = New System.Drawing.Size(53, 20)
        Me.txtSetDAC.TabIndex = 17
        Me.txtSetDAC.Text = "0"
        '
        'cmbDacAddr
        '
        Me.cmbDacAddr.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDacAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDacAddr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDacAddr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDacAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDacAddr.Items.AddRange(New Object() {"YIG", "CLAMP", "ACGAIN", "DCShift", "NoiseSrc"})
        Me.cmbDacAddr.Location = New System.Drawing.Point(76, 100)
        Me.cmbDacAddr.Name = "cmbDacAddr"
        Me.cmbDacAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDacAddr.Size = New System.Drawing.Size(77, 22)
        Me.cmbDacAddr.TabIndex = 16
        '
        'cmdEQNBW
        '
        Me.cmdEQNBW.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEQNBW.Location = New System.Drawing.Point(140, 58)
        Me.cmdEQNBW.Name = "cmdEQNBW"
        Me.cmdEQNBW.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEQNBW.Size = New System.Drawing.Size(69, 38)
        Me.cmdEQNBW.TabIndex = 15
        Me.cmdEQNBW.Text = "Generate EQNBW"
        Me.cmdEQNBW.UseVisualStyleBackColor = True
        '
        'cmdCalibrateFrequency
        '
        Me.cmdCalibrateFrequency.Location = New System.Drawing.Point(4, 13)
        Me.cmdCalibrateFrequency.Name = "cmdCalibrateFrequency"
        Me.cmdCalibrateFrequency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCalibrateFrequency.Size = New System.Drawing.Size(133, 27)
        Me.cmdCalibrateFrequency.TabIndex = 13
        Me.cmdCalibrateFrequency.Text = "Calibrate Frequency"
        Me.cmdCalibrateFrequency.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        Me.cmdStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStart.Location = New System.Drawing.Point(156, 140)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStart.Size = New System.Drawing.Size(68, 34)
        Me.cmdStart.TabIndex = 11
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'chkHardwareCapture
        '
        Me.chkHardwareCapture.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHardwareCapture.Location = New System.Drawing.Point(3, 2)
        Me.chkHardwareCapture.Name = "chkHardwareCapture"
        Me.chkHardwareCapture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHardwareCapture.Size = New System.Drawing.Size(101, 15)
        Me.chkHardwareCapture.TabIndex = 10
        Me.chkHardwareCapture.Text = "Hardware Mode"
        Me.chkHardwareCapture.UseVisualStyleBackColor = True
        '
        'chkApplyFreq
        '
        Me.chkApplyFreq.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkApplyFreq.Location = New System.Drawing.Point(3, 17)
        Me.chkApplyFreq.Name = "chkApplyFreq"
        Me.chkApplyFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkApplyFreq.Size = New System.Drawing.Size(101, 16)
        Me.chkApplyFreq.TabIndex = 9
        Me.chkApplyFreq.Text = "Apply Freq"
        Me.chkApplyFreq.UseVisualStyleBackColor = True
        '
        'cmbScale
        '
        Me.cmbScale.BackColor = System.Drawing.SystemColors.Window
        Me.cmbScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScale.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbScale.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbScale.Items.AddRange(New Object() {"Volt", "dBm / Hz", "dBm EqNBW / Hz", "nV / sqrt (Hz)", "nV EqNBW / sqrt (Hz)"})
        Me.cmbScale.Location = New System.Drawing.Point(142, 22)
        Me.cmbScale.Name = "cmbScale"
        Me.cmbScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbScale.Size = New System.Drawing.Size(89, 22)
        Me.cmbScale.TabIndex = 8
        '
        'chkAutoScale
        '
        Me.chkAutoScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoScale.Location = New System.Drawing.Point(3, 32)
        Me.chkAutoScale.Name = "chkAutoScale"
        Me.chkAutoScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoScale.Size = New System.Drawing.Size(101, 16)
        Me.chkAutoScale.TabIndex = 7
        Me.chkAutoScale.Text = "Plot Auto Scale"
        Me.chkAutoScale.UseVisualStyleBackColor = True
        '
        'chkFreqResp
        '
        Me.chkFreqResp.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFreqResp.Location = New System.Drawing.Point(3, 85)
        Me.chkFreqResp.Name = "chkFreqResp"
        Me.chkFreqResp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFreqResp.Size = New System.Drawing.Size(133, 17)
        Me.chkFreqResp.TabIndex = 5
        Me.chkFreqResp.Text = "Freq Resp Correction"
        Me.chkFreqResp.UseVisualStyleBackColor = True
        '
        'grfDataDelta
        '
        Me.grfDataDelta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfDataDelta.Location = New System.Drawing.Point(3, 257)
        Me.grfDataDelta.Name = "grfDataDelta"
        Me.grfDataDelta.Size = New System.Drawing.Size(339, 248)
        Me.grfDataDelta.TabIndex = 47
        '
        'grfData
        '
        Me.grfData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfData.Location = New System.Drawing.Point(3, 3)
        Me.grfData.Name = "grfData"
        Me.grfData.Size = New System.Drawing.Size(339, 248)
        Me.grfData.TabIndex = 48
        '
        'lblCapFrom
        '
        Me.lblCapFrom.AutoSize = True
        Me.lblCapFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapFrom.Location = New System.Drawing.Point(-2, 142)
        Me.lblCapFrom.Name = "lblCapFrom"
        Me.lblCapFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapFrom.Size = New System.Drawing.Size(63, 14)
        Me.lblCapFrom.TabIndex = 46
        Me.lblCapFrom.Text = "From (MHz)"
        '
        'lblCapTo
        '
        Me.lblCapTo.AutoSize = True
        Me.lblCapTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapTo.Location = New System.Drawing.Point(-2, 161)
        Me.lblCapTo.Name = "lblCapTo"
        Me.lblCapTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapTo.Size = New System.Drawing.Size(50, 14)
        Me.lblCapTo.TabIndex = 45
        Me.lblCapTo.Text = "To (MHz)"
        '
        'lblCapInc
        '
        Me.lblCapInc.AutoSize = True
        Me.lblCapInc.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapInc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapInc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapInc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapInc.Location = New System.Drawing.Point(-2, 181)
        Me.lblCapInc.Name = "lblCapInc"
        Me.lblCapInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapInc.Size = New System.Drawing.Size(53, 14)
        Me.lblCapInc.TabIndex = 44
        Me.lblCapInc.Text = "Inc (MHz)"
        '
        'lblCapRepeat
        '
        Me.lblCapRepeat.AutoSize = True
        Me.lblCapRepeat.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapRepeat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapRepeat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapRepeat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapRepeat.Location = New System.Drawing.Point(-2, 200)
        Me.lblCapRepeat.Name = "lblCapRepeat"
        Me.lblCapRepeat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapRepeat.Size = New System.Drawing.Size(78, 14)
        Me.lblCapRepeat.TabIndex = 43
        Me.lblCapRepeat.Text = "Repeat in (mS)"
        '
        'shpStatus
        '
        Me.shpStatus.AutoSize = True
        Me.shpStatus.Font = New System.Drawing.Font("Webdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpStatus.ForeColor = System.Drawing.Color.Lime
        Me.shpStatus.Location = New System.Drawing.Point(153, 202)
        Me.shpStatus.Name = "shpStatus"
        Me.shpStatus.Size = New System.Drawing.Size(19, 17)
        Me.shpStatus.TabIndex = 52
        Me.shpStatus.Text = "n"
        '
        'lblTimeMs
        '
        Me.lblTimeMs.BackColor = System.Drawing.SystemColors.Window
        Me.lblTimeMs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTimeMs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTimeMs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeMs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblTimeMs.Location = New System.Drawing.Point(173, 203)
        Me.lblTimeMs.Name = "lblTimeMs"
        Me.lblTimeMs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTimeMs.Size = New System.Drawing.Size(51, 18)
        Me.lblTimeMs.TabIndex = 42
        Me.lblTimeMs.Text = "-"
        Me.lblTimeMs.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCapSamples
        '
        Me.lblCapSamples.AutoSize = True
        Me.lblCapSamples.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapSamples.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapSamples.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapSamples.Location = New System.Drawing.Point(-2, 105)
        Me.lblCapSamples.Name = "lblCapSamples"
        Me.lblCapSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapSamples.Size = New System.Drawing.Size(57, 14)
        Me.lblCapSamples.TabIndex = 41
        Me.lblCapSamples.Text = "Averaging"
        '
        'lblCapClampV
        '
        Me.lblCapClampV.AutoSize = True
        Me.lblCapClampV.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapClampV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapClampV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapClampV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapClampV.Location = New System.Drawing.Point(2, 276)
        Me.lblCapClampV.Name = "lblCapClampV"
        Me.lblCapClampV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapClampV.Size = New System.Drawing.Size(47, 14)
        Me.lblCapClampV.TabIndex = 40
        Me.lblCapClampV.Text = "Clamp V"
        '
        'lblCapScale
        '
        Me.lblCapScale.AutoSize = True
        Me.lblCapScale.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapScale.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapScale.Location = New System.Drawing.Point(190, 5)
        Me.lblCapScale.Name = "lblCapScale"
        Me.lblCapScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapScale.Size = New System.Drawing.Size(34, 14)
        Me.lblCapScale.TabIndex = 39
        Me.lblCapScale.Text = "Scale"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdrelay2)
        Me.GroupBox1.Controls.Add(Me.cmdRelay1)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 453)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(211, 55)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Internal/External Relays"
        '
        'cmdrelay2
        '
        Me.cmdrelay2.Location = New System.Drawing.Point(123, 15)
        Me.cmdrelay2.Name = "cmdrelay2"
        Me.cmdrelay2.Size = New System.Drawing.Size(72, 34)
        Me.cmdrelay2.TabIndex = 0
        Me.cmdrelay2.Text = "Relay 2"
        Me.cmdrelay2.UseVisualStyleBackColor = True
        '
        'cmdRelay1
        '
        Me.cmdRelay1.Location = New System.Drawing.Point(7, 15)
        Me.cmdRelay1.Name = "cmdRelay1"
        Me.cmdRelay1.Size = New System.Drawing.Size(72, 34)
        Me.cmdRelay1.TabIndex = 0
        Me.cmdRelay1.Text = "Relay 1"
        Me.cmdRelay1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grfData, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.grfDataDelta, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(241, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(345, 508)
        Me.TableLayoutPanel1.TabIndex = 54
        '
        'frmSpectrum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(586, 511)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkBOnCorrection)
        Me.Controls.Add(Me.chkHardwareCapture)
        Me.Controls.Add(Me.chkApplyFreqCor)
        Me.Controls.Add(Me.lblCapScale)
        Me.Controls.Add(Me.lblCapClampV)
        Me.Controls.Add(Me.lblCapSamples)
        Me.Controls.Add(Me.txtFrom)
        Me.Controls.Add(Me.lblTimeMs)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.shpStatus)
        Me.Controls.Add(Me.txtInc)
        Me.Controls.Add(Me.lblCapRepeat)
        Me.Controls.Add(Me.txtRepeatIN)
        Me.Controls.Add(Me.lblCapInc)
        Me.Controls.Add(Me.cmdAbort)
        Me.Controls.Add(Me.lblCapTo)
        Me.Controls.Add(Me.chkUseFreqCal)
        Me.Controls.Add(Me.lblCapFrom)
        Me.Controls.Add(Me.cmdAddSubset)
        Me.Controls.Add(Me.cmdResetSubset)
        Me.Controls.Add(Me.cmbBiasOption)
        Me.Controls.Add(Me.chkFreqResp)
        Me.Controls.Add(Me.cmbSamples)
        Me.Controls.Add(Me.chkAutoScale)
        Me.Controls.Add(Me.cmbFreqRange)
        Me.Controls.Add(Me.cmbScale)
        Me.Controls.Add(Me.txtClampVoltage)
        Me.Controls.Add(Me.chkApplyFreq)
        Me.Controls.Add(Me.fmeCalibration)
        Me.Controls.Add(Me.cmdStart)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(11, 30)
        Me.MaximizeBox = False
        Me.Name = "frmSpectrum"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Spectrum Daughter Card Diagnostics"
        Me.fmeCalibration.ResumeLayout(False)
        Me.fmeCalibration.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdrelay2 As System.Windows.Forms.Button
    Friend WithEvents cmdRelay1 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
#End Region
End Class
