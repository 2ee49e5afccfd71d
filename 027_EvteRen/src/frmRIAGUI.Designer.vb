<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRIAGUI
#Region "Windows Form Designer generated code "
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
	Public WithEvents mnuCalibration As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents txtvOffs As System.Windows.Forms.TextBox
	Public WithEvents txtRoffs As System.Windows.Forms.TextBox
	Public WithEvents cmdResistance As System.Windows.Forms.Button
	Public WithEvents txtOffset As System.Windows.Forms.TextBox
	Public WithEvents txtGain As System.Windows.Forms.TextBox
	Public WithEvents cmdSaveToEEPROM As System.Windows.Forms.Button
	Public WithEvents cmdCalibrate As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents fmeCalibration As System.Windows.Forms.GroupBox
	Public WithEvents txtWriteCurrent As System.Windows.Forms.TextBox
	Public WithEvents cmdSetWrCurrent As System.Windows.Forms.Button
	Public WithEvents cmdBiasON As System.Windows.Forms.Button
	Public WithEvents cmdBiasOFF As System.Windows.Forms.Button
	Public WithEvents lblWrCurrent As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents lstStatus As System.Windows.Forms.ListBox
	Public WithEvents btnReset As System.Windows.Forms.Button
	Public WithEvents btnRes As System.Windows.Forms.Button
	Public WithEvents cmdMeasureInductance As System.Windows.Forms.Button
	Public WithEvents cmbSamples As System.Windows.Forms.ComboBox
	Public WithEvents lblRes As System.Windows.Forms.Label
	Public WithEvents lblInductance As System.Windows.Forms.Label
	Public WithEvents lblSamples As System.Windows.Forms.Label
	Public WithEvents fmeMeasure As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRIAGUI))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuCalibration = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdClose = New System.Windows.Forms.Button
        Me.fmeCalibration = New System.Windows.Forms.GroupBox
        Me.txtvOffs = New System.Windows.Forms.TextBox
        Me.txtRoffs = New System.Windows.Forms.TextBox
        Me.cmdResistance = New System.Windows.Forms.Button
        Me.txtOffset = New System.Windows.Forms.TextBox
        Me.txtGain = New System.Windows.Forms.TextBox
        Me.cmdSaveToEEPROM = New System.Windows.Forms.Button
        Me.cmdCalibrate = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtWriteCurrent = New System.Windows.Forms.TextBox
        Me.cmdSetWrCurrent = New System.Windows.Forms.Button
        Me.cmdBiasON = New System.Windows.Forms.Button
        Me.cmdBiasOFF = New System.Windows.Forms.Button
        Me.lblWrCurrent = New System.Windows.Forms.Label
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.fmeMeasure = New System.Windows.Forms.GroupBox
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnRes = New System.Windows.Forms.Button
        Me.cmdMeasureInductance = New System.Windows.Forms.Button
        Me.cmbSamples = New System.Windows.Forms.ComboBox
        Me.lblRes = New System.Windows.Forms.Label
        Me.lblInductance = New System.Windows.Forms.Label
        Me.lblSamples = New System.Windows.Forms.Label
        Me.MainMenu1.SuspendLayout()
        Me.fmeCalibration.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.fmeMeasure.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCalibration})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(487, 24)
        Me.MainMenu1.TabIndex = 18
        '
        'mnuCalibration
        '
        Me.mnuCalibration.Name = "mnuCalibration"
        Me.mnuCalibration.Size = New System.Drawing.Size(77, 20)
        Me.mnuCalibration.Text = "&Calibration"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(382, 245)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(93, 25)
        Me.cmdClose.TabIndex = 17
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'fmeCalibration
        '
        Me.fmeCalibration.Controls.Add(Me.txtvOffs)
        Me.fmeCalibration.Controls.Add(Me.txtRoffs)
        Me.fmeCalibration.Controls.Add(Me.cmdResistance)
        Me.fmeCalibration.Controls.Add(Me.txtOffset)
        Me.fmeCalibration.Controls.Add(Me.txtGain)
        Me.fmeCalibration.Controls.Add(Me.cmdSaveToEEPROM)
        Me.fmeCalibration.Controls.Add(Me.cmdCalibrate)
        Me.fmeCalibration.Controls.Add(Me.Label4)
        Me.fmeCalibration.Controls.Add(Me.Label3)
        Me.fmeCalibration.Controls.Add(Me.Label2)
        Me.fmeCalibration.Controls.Add(Me.Label1)
        Me.fmeCalibration.Location = New System.Drawing.Point(238, 121)
        Me.fmeCalibration.Name = "fmeCalibration"
        Me.fmeCalibration.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeCalibration.Size = New System.Drawing.Size(239, 120)
        Me.fmeCalibration.TabIndex = 12
        Me.fmeCalibration.TabStop = False
        Me.fmeCalibration.Text = "Calibration"
        Me.fmeCalibration.Visible = False
        '
        'txtvOffs
        '
        Me.txtvOffs.AcceptsReturn = True
        Me.txtvOffs.BackColor = System.Drawing.SystemColors.Window
        Me.txtvOffs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtvOffs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvOffs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtvOffs.Location = New System.Drawing.Point(182, 50)
        Me.txtvOffs.MaxLength = 0
        Me.txtvOffs.Name = "txtvOffs"
        Me.txtvOffs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtvOffs.Size = New System.Drawing.Size(53, 20)
        Me.txtvOffs.TabIndex = 25
        Me.txtvOffs.Text = "0"
        '
        'txtRoffs
        '
        Me.txtRoffs.AcceptsReturn = True
        Me.txtRoffs.BackColor = System.Drawing.SystemColors.Window
        Me.txtRoffs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRoffs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRoffs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRoffs.Location = New System.Drawing.Point(182, 69)
        Me.txtRoffs.MaxLength = 0
        Me.txtRoffs.Name = "txtRoffs"
        Me.txtRoffs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRoffs.Size = New System.Drawing.Size(53, 20)
        Me.txtRoffs.TabIndex = 24
        Me.txtRoffs.Text = "0"
        '
        'cmdResistance
        '
        Me.cmdResistance.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResistance.Location = New System.Drawing.Point(14, 54)
        Me.cmdResistance.Name = "cmdResistance"
        Me.cmdResistance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResistance.Size = New System.Drawing.Size(129, 32)
        Me.cmdResistance.TabIndex = 23
        Me.cmdResistance.Text = "Calibrate Resistance"
        Me.cmdResistance.UseVisualStyleBackColor = True
        '
        'txtOffset
        '
        Me.txtOffset.AcceptsReturn = True
        Me.txtOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOffset.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOffset.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOffset.Location = New System.Drawing.Point(182, 30)
        Me.txtOffset.MaxLength = 0
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOffset.Size = New System.Drawing.Size(53, 20)
        Me.txtOffset.TabIndex = 22
        Me.txtOffset.Text = "0"
        '
        'txtGain
        '
        Me.txtGain.AcceptsReturn = True
        Me.txtGain.BackColor = System.Drawing.SystemColors.Window
        Me.txtGain.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGain.Location = New System.Drawing.Point(182, 11)
        Me.txtGain.MaxLength = 0
        Me.txtGain.Name = "txtGain"
        Me.txtGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGain.Size = New System.Drawing.Size(53, 20)
        Me.txtGain.TabIndex = 21
        Me.txtGain.Text = "1"
        '
        'cmdSaveToEEPROM
        '
        Me.cmdSaveToEEPROM.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveToEEPROM.Location = New System.Drawing.Point(14, 91)
        Me.cmdSaveToEEPROM.Name = "cmdSaveToEEPROM"
        Me.cmdSaveToEEPROM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveToEEPROM.Size = New System.Drawing.Size(129, 25)
        Me.cmdSaveToEEPROM.TabIndex = 18
        Me.cmdSaveToEEPROM.Text = "Save To EEPROM"
        Me.cmdSaveToEEPROM.UseVisualStyleBackColor = True
        '
        'cmdCalibrate
        '
        Me.cmdCalibrate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCalibrate.Location = New System.Drawing.Point(14, 15)
        Me.cmdCalibrate.Name = "cmdCalibrate"
        Me.cmdCalibrate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCalibrate.Size = New System.Drawing.Size(129, 32)
        Me.cmdCalibrate.TabIndex = 13
        Me.cmdCalibrate.Text = "Calibrate Inductance"
        Me.cmdCalibrate.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(148, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(34, 14)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Voffs"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(144, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(34, 14)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Roffs"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(144, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(38, 14)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Offset"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(148, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(29, 14)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Gain"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.txtWriteCurrent)
        Me.Frame1.Controls.Add(Me.cmdSetWrCurrent)
        Me.Frame1.Controls.Add(Me.cmdBiasON)
        Me.Frame1.Controls.Add(Me.cmdBiasOFF)
        Me.Frame1.Controls.Add(Me.lblWrCurrent)
        Me.Frame1.Location = New System.Drawing.Point(2, 26)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(231, 84)
        Me.Frame1.TabIndex = 8
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Write Current"
        '
        'txtWriteCurrent
        '
        Me.txtWriteCurrent.AcceptsReturn = True
        Me.txtWriteCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteCurrent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteCurrent.Location = New System.Drawing.Point(134, 50)
        Me.txtWriteCurrent.MaxLength = 0
        Me.txtWriteCurrent.Name = "txtWriteCurrent"
        Me.txtWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteCurrent.Size = New System.Drawing.Size(37, 20)
        Me.txtWriteCurrent.TabIndex = 15
        Me.txtWriteCurrent.Text = "0"
        '
        'cmdSetWrCurrent
        '
        Me.cmdSetWrCurrent.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetWrCurrent.Location = New System.Drawing.Point(42, 46)
        Me.cmdSetWrCurrent.Name = "cmdSetWrCurrent"
        Me.cmdSetWrCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetWrCurrent.Size = New System.Drawing.Size(85, 25)
        Me.cmdSetWrCurrent.TabIndex = 14
        Me.cmdSetWrCurrent.Text = "SET (mA)"
        Me.cmdSetWrCurrent.UseVisualStyleBackColor = True
        '
        'cmdBiasON
        '
        Me.cmdBiasON.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBiasON.Location = New System.Drawing.Point(134, 15)
        Me.cmdBiasON.Name = "cmdBiasON"
        Me.cmdBiasON.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBiasON.Size = New System.Drawing.Size(85, 25)
        Me.cmdBiasON.TabIndex = 10
        Me.cmdBiasON.Text = "ON"
        Me.cmdBiasON.UseVisualStyleBackColor = True
        '
        'cmdBiasOFF
        '
        Me.cmdBiasOFF.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBiasOFF.Location = New System.Drawing.Point(42, 15)
        Me.cmdBiasOFF.Name = "cmdBiasOFF"
        Me.cmdBiasOFF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBiasOFF.Size = New System.Drawing.Size(85, 25)
        Me.cmdBiasOFF.TabIndex = 9
        Me.cmdBiasOFF.Text = "OFF"
        Me.cmdBiasOFF.UseVisualStyleBackColor = True
        '
        'lblWrCurrent
        '
        Me.lblWrCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.lblWrCurrent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblWrCurrent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWrCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWrCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblWrCurrent.Location = New System.Drawing.Point(178, 52)
        Me.lblWrCurrent.Name = "lblWrCurrent"
        Me.lblWrCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWrCurrent.Size = New System.Drawing.Size(39, 16)
        Me.lblWrCurrent.TabIndex = 16
        '
        'lstStatus
        '
        Me.lstStatus.BackColor = System.Drawing.SystemColors.Window
        Me.lstStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstStatus.ItemHeight = 14
        Me.lstStatus.Location = New System.Drawing.Point(238, 32)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstStatus.Size = New System.Drawing.Size(239, 88)
        Me.lstStatus.TabIndex = 7
        '
        'fmeMeasure
        '
        Me.fmeMeasure.Controls.Add(Me.btnReset)
        Me.fmeMeasure.Controls.Add(Me.btnRes)
        Me.fmeMeasure.Controls.Add(Me.cmdMeasureInductance)
        Me.fmeMeasure.Controls.Add(Me.cmbSamples)
        Me.fmeMeasure.Controls.Add(Me.lblRes)
        Me.fmeMeasure.Controls.Add(Me.lblInductance)
        Me.fmeMeasure.Controls.Add(Me.lblSamples)
        Me.fmeMeasure.Location = New System.Drawing.Point(2, 111)
        Me.fmeMeasure.Name = "fmeMeasure"
        Me.fmeMeasure.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeMeasure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeMeasure.Size = New System.Drawing.Size(231, 129)
        Me.fmeMeasure.TabIndex = 0
        Me.fmeMeasure.TabStop = False
        Me.fmeMeasure.Text = "Measurements"
        '
        'btnReset
        '
        Me.btnReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnReset.Location = New System.Drawing.Point(8, 15)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnReset.Size = New System.Drawing.Size(141, 25)
        Me.btnReset.TabIndex = 11
        Me.btnReset.Text = "RESET"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnRes
        '
        Me.btnRes.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRes.Location = New System.Drawing.Point(8, 69)
        Me.btnRes.Name = "btnRes"
        Me.btnRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRes.Size = New System.Drawing.Size(141, 27)
        Me.btnRes.TabIndex = 3
        Me.btnRes.Text = "Resistance"
        Me.btnRes.UseVisualStyleBackColor = True
        '
        'cmdMeasureInductance
        '
        Me.cmdMeasureInductance.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMeasureInductance.Location = New System.Drawing.Point(8, 97)
        Me.cmdMeasureInductance.Name = "cmdMeasureInductance"
        Me.cmdMeasureInductance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMeasureInductance.Size = New System.Drawing.Size(141, 27)
        Me.cmdMeasureInductance.TabIndex = 2
        Me.cmdMeasureInductance.Text = "Inductance"
        Me.cmdMeasureInductance.UseVisualStyleBackColor = True
        '
        'cmbSamples
        '
        Me.cmbSamples.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSamples.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSamples.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSamples.Location = New System.Drawing.Point(162, 46)
        Me.cmbSamples.Name = "cmbSamples"
        Me.cmbSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSamples.Size = New System.Drawing.Size(57, 22)
        Me.cmbSamples.TabIndex = 1
        Me.cmbSamples.Text = "1"
        '
        'lblRes
        '
        Me.lblRes.BackColor = System.Drawing.SystemColors.Window
        Me.lblRes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblRes.Location = New System.Drawing.Point(162, 72)
        Me.lblRes.Name = "lblRes"
        Me.lblRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRes.Size = New System.Drawing.Size(57, 16)
        Me.lblRes.TabIndex = 6
        '
        'lblInductance
        '
        Me.lblInductance.BackColor = System.Drawing.SystemColors.Window
        Me.lblInductance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInductance.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInductance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInductance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblInductance.Location = New System.Drawing.Point(162, 104)
        Me.lblInductance.Name = "lblInductance"
        Me.lblInductance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInductance.Size = New System.Drawing.Size(57, 16)
        Me.lblInductance.TabIndex = 5
        '
        'lblSamples
        '
        Me.lblSamples.AutoSize = True
        Me.lblSamples.BackColor = System.Drawing.SystemColors.Control
        Me.lblSamples.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSamples.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSamples.Location = New System.Drawing.Point(8, 48)
        Me.lblSamples.Name = "lblSamples"
        Me.lblSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSamples.Size = New System.Drawing.Size(101, 14)
        Me.lblSamples.TabIndex = 4
        Me.lblSamples.Text = "Number of Samples"
        '
        'frmRIAGUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 274)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.fmeCalibration)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.fmeMeasure)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(11, 49)
        Me.Name = "frmRIAGUI"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "RIA-2008 User Menu"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.fmeCalibration.ResumeLayout(False)
        Me.fmeCalibration.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.fmeMeasure.ResumeLayout(False)
        Me.fmeMeasure.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
