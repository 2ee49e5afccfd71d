<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiagnostics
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
    Public WithEvents lstCom As System.Windows.Forms.ListBox
    Public WithEvents cmdOpenPort As System.Windows.Forms.Button
    Public WithEvents txtPortInialized As System.Windows.Forms.Label
    Public WithEvents lblAuxIOControl As System.Windows.Forms.Label
    Public WithEvents fmeStatus As System.Windows.Forms.GroupBox
    Public WithEvents chkShowCOMDiag As System.Windows.Forms.CheckBox
    Public WithEvents tmrAutoTune As System.Windows.Forms.Timer
    Public WithEvents cmbPIDSelection As System.Windows.Forms.ComboBox
    Public WithEvents txtAutoTuneSetPoint As System.Windows.Forms.TextBox
    Public WithEvents btnAutoTune As System.Windows.Forms.Button
    Public WithEvents txtPIDP1 As System.Windows.Forms.TextBox
    Public WithEvents txtPIDI1 As System.Windows.Forms.TextBox
    Public WithEvents txtPIDD1 As System.Windows.Forms.TextBox
    Public WithEvents txtPIDD2 As System.Windows.Forms.TextBox
    Public WithEvents txtPIDI2 As System.Windows.Forms.TextBox
    Public WithEvents txtPIDP2 As System.Windows.Forms.TextBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents _lblPID1_3 As System.Windows.Forms.Label
    Public WithEvents _lblPID1_2 As System.Windows.Forms.Label
    Public WithEvents _lblPID_5 As System.Windows.Forms.Label
    Public WithEvents _lblPID_4 As System.Windows.Forms.Label
    Public WithEvents _lblPID_3 As System.Windows.Forms.Label
    Public WithEvents fmePID As System.Windows.Forms.GroupBox
    Public WithEvents cmdSetPower As System.Windows.Forms.Button
    Public WithEvents txtRawPower As System.Windows.Forms.TextBox
    Public WithEvents chkRawPowerMode As System.Windows.Forms.CheckBox
    Public WithEvents fmeOpMode As System.Windows.Forms.GroupBox
    Public WithEvents txtReadRegValue As System.Windows.Forms.TextBox
    Public WithEvents txtWriteRegNum As System.Windows.Forms.TextBox
    Public WithEvents txtWriteValue As System.Windows.Forms.TextBox
    Public WithEvents txtReadRegNum As System.Windows.Forms.TextBox
    Public WithEvents cmdWriteValue As System.Windows.Forms.Button
    Public WithEvents cmdReadRegister As System.Windows.Forms.Button
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents fmeModBus As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiagnostics))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOpenPort = New System.Windows.Forms.Button()
        Me.txtPortInialized = New System.Windows.Forms.Label()
        Me.txtReadRegValue = New System.Windows.Forms.TextBox()
        Me.txtWriteRegNum = New System.Windows.Forms.TextBox()
        Me.txtWriteValue = New System.Windows.Forms.TextBox()
        Me.txtReadRegNum = New System.Windows.Forms.TextBox()
        Me.cmdWriteValue = New System.Windows.Forms.Button()
        Me.cmdReadRegister = New System.Windows.Forms.Button()
        Me.cmdReadAllRegisters = New System.Windows.Forms.Button()
        Me.lstCom = New System.Windows.Forms.ListBox()
        Me.fmeStatus = New System.Windows.Forms.GroupBox()
        Me.lblAuxIOControl = New System.Windows.Forms.Label()
        Me.chkShowCOMDiag = New System.Windows.Forms.CheckBox()
        Me.fmePID = New System.Windows.Forms.GroupBox()
        Me.cmbPIDSelection = New System.Windows.Forms.ComboBox()
        Me.txtAutoTuneSetPoint = New System.Windows.Forms.TextBox()
        Me.btnAutoTune = New System.Windows.Forms.Button()
        Me.txtPIDP1 = New System.Windows.Forms.TextBox()
        Me.txtPIDI1 = New System.Windows.Forms.TextBox()
        Me.txtPIDD1 = New System.Windows.Forms.TextBox()
        Me.txtPIDD2 = New System.Windows.Forms.TextBox()
        Me.txtPIDI2 = New System.Windows.Forms.TextBox()
        Me.txtPIDP2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me._lblPID1_3 = New System.Windows.Forms.Label()
        Me._lblPID1_2 = New System.Windows.Forms.Label()
        Me._lblPID_5 = New System.Windows.Forms.Label()
        Me._lblPID_4 = New System.Windows.Forms.Label()
        Me._lblPID_3 = New System.Windows.Forms.Label()
        Me.tmrAutoTune = New System.Windows.Forms.Timer(Me.components)
        Me.fmeOpMode = New System.Windows.Forms.GroupBox()
        Me.cmdSetPower = New System.Windows.Forms.Button()
        Me.txtRawPower = New System.Windows.Forms.TextBox()
        Me.chkRawPowerMode = New System.Windows.Forms.CheckBox()
        Me.fmeModBus = New System.Windows.Forms.GroupBox()
        Me.chkFloatingPoint = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.fmeStatus.SuspendLayout()
        Me.fmePID.SuspendLayout()
        Me.fmeOpMode.SuspendLayout()
        Me.fmeModBus.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOpenPort
        '
        Me.cmdOpenPort.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpenPort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpenPort.Location = New System.Drawing.Point(6, 14)
        Me.cmdOpenPort.Name = "cmdOpenPort"
        Me.cmdOpenPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpenPort.Size = New System.Drawing.Size(97, 29)
        Me.cmdOpenPort.TabIndex = 33
        Me.cmdOpenPort.Text = "ReConnect"
        Me.ToolTip1.SetToolTip(Me.cmdOpenPort, "Initialize the settings for the Port to prepare it for communications.")
        Me.cmdOpenPort.UseVisualStyleBackColor = True
        '
        'txtPortInialized
        '
        Me.txtPortInialized.BackColor = System.Drawing.Color.Transparent
        Me.txtPortInialized.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPortInialized.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtPortInialized.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPortInialized.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPortInialized.Location = New System.Drawing.Point(136, 20)
        Me.txtPortInialized.Name = "txtPortInialized"
        Me.txtPortInialized.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPortInialized.Size = New System.Drawing.Size(72, 17)
        Me.txtPortInialized.TabIndex = 35
        Me.txtPortInialized.Text = "Connected"
        Me.txtPortInialized.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.txtPortInialized, "The routine to open a comm port has be executed.")
        Me.txtPortInialized.Visible = False
        '
        'txtReadRegValue
        '
        Me.txtReadRegValue.AcceptsReturn = True
        Me.txtReadRegValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtReadRegValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReadRegValue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReadRegValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReadRegValue.Location = New System.Drawing.Point(172, 45)
        Me.txtReadRegValue.MaxLength = 0
        Me.txtReadRegValue.Name = "txtReadRegValue"
        Me.txtReadRegValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReadRegValue.Size = New System.Drawing.Size(57, 20)
        Me.txtReadRegValue.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtReadRegValue, "The value that will be read from a register using the read command.")
        '
        'txtWriteRegNum
        '
        Me.txtWriteRegNum.AcceptsReturn = True
        Me.txtWriteRegNum.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteRegNum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteRegNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteRegNum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteRegNum.Location = New System.Drawing.Point(106, 79)
        Me.txtWriteRegNum.MaxLength = 0
        Me.txtWriteRegNum.Name = "txtWriteRegNum"
        Me.txtWriteRegNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteRegNum.Size = New System.Drawing.Size(57, 20)
        Me.txtWriteRegNum.TabIndex = 5
        Me.txtWriteRegNum.Text = "300"
        Me.ToolTip1.SetToolTip(Me.txtWriteRegNum, "The register number to be written to using the write command.")
        '
        'txtWriteValue
        '
        Me.txtWriteValue.AcceptsReturn = True
        Me.txtWriteValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteValue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteValue.Location = New System.Drawing.Point(172, 79)
        Me.txtWriteValue.MaxLength = 0
        Me.txtWriteValue.Name = "txtWriteValue"
        Me.txtWriteValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteValue.Size = New System.Drawing.Size(57, 20)
        Me.txtWriteValue.TabIndex = 4
        Me.txtWriteValue.Text = "76"
        Me.ToolTip1.SetToolTip(Me.txtWriteValue, "The data value to be written to a register using the write command.")
        '
        'txtReadRegNum
        '
        Me.txtReadRegNum.AcceptsReturn = True
        Me.txtReadRegNum.BackColor = System.Drawing.SystemColors.Window
        Me.txtReadRegNum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReadRegNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReadRegNum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReadRegNum.Location = New System.Drawing.Point(106, 45)
        Me.txtReadRegNum.MaxLength = 0
        Me.txtReadRegNum.Name = "txtReadRegNum"
        Me.txtReadRegNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReadRegNum.Size = New System.Drawing.Size(57, 20)
        Me.txtReadRegNum.TabIndex = 3
        Me.txtReadRegNum.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtReadRegNum, "The register number to be read using the read command.")
        '
        'cmdWriteValue
        '
        Me.cmdWriteValue.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWriteValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWriteValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWriteValue.Location = New System.Drawing.Point(4, 76)
        Me.cmdWriteValue.Name = "cmdWriteValue"
        Me.cmdWriteValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWriteValue.Size = New System.Drawing.Size(93, 27)
        Me.cmdWriteValue.TabIndex = 2
        Me.cmdWriteValue.Text = "Write Value"
        Me.ToolTip1.SetToolTip(Me.cmdWriteValue, "Write the specified value under Modbus Data Value to the register under Modbus Re" &
        "gister Number.")
        Me.cmdWriteValue.UseVisualStyleBackColor = True
        '
        'cmdReadRegister
        '
        Me.cmdReadRegister.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadRegister.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReadRegister.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadRegister.Location = New System.Drawing.Point(4, 42)
        Me.cmdReadRegister.Name = "cmdReadRegister"
        Me.cmdReadRegister.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReadRegister.Size = New System.Drawing.Size(93, 27)
        Me.cmdReadRegister.TabIndex = 1
        Me.cmdReadRegister.Text = "Read Register"
        Me.ToolTip1.SetToolTip(Me.cmdReadRegister, "Read the specified register under Modbus Register Number and display the value unde" &
        "r Modbus Data Value.")
        Me.cmdReadRegister.UseVisualStyleBackColor = True
        '
        'cmdReadAllRegisters
        '
        Me.cmdReadAllRegisters.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadAllRegisters.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReadAllRegisters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadAllRegisters.Location = New System.Drawing.Point(4, 107)
        Me.cmdReadAllRegisters.Name = "cmdReadAllRegisters"
        Me.cmdReadAllRegisters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReadAllRegisters.Size = New System.Drawing.Size(107, 27)
        Me.cmdReadAllRegisters.TabIndex = 10
        Me.cmdReadAllRegisters.Text = "Read All Registers"
        Me.ToolTip1.SetToolTip(Me.cmdReadAllRegisters, "Read the specified register under Modbus Register Number and display the value unde" &
        "r Modbus Data Value.")
        Me.cmdReadAllRegisters.UseVisualStyleBackColor = True
        '
        'lstCom
        '
        Me.lstCom.BackColor = System.Drawing.SystemColors.Window
        Me.lstCom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstCom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstCom.ItemHeight = 14
        Me.lstCom.Location = New System.Drawing.Point(252, 164)
        Me.lstCom.Name = "lstCom"
        Me.lstCom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstCom.Size = New System.Drawing.Size(239, 102)
        Me.lstCom.TabIndex = 36
        '
        'fmeStatus
        '
        Me.fmeStatus.BackColor = System.Drawing.SystemColors.Control
        Me.fmeStatus.Controls.Add(Me.cmdOpenPort)
        Me.fmeStatus.Controls.Add(Me.txtPortInialized)
        Me.fmeStatus.Controls.Add(Me.lblAuxIOControl)
        Me.fmeStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmeStatus.ForeColor = System.Drawing.Color.Blue
        Me.fmeStatus.Location = New System.Drawing.Point(2, 0)
        Me.fmeStatus.Name = "fmeStatus"
        Me.fmeStatus.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeStatus.Size = New System.Drawing.Size(241, 69)
        Me.fmeStatus.TabIndex = 32
        Me.fmeStatus.TabStop = False
        Me.fmeStatus.Text = "Status"
        '
        'lblAuxIOControl
        '
        Me.lblAuxIOControl.AutoSize = True
        Me.lblAuxIOControl.BackColor = System.Drawing.SystemColors.Control
        Me.lblAuxIOControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAuxIOControl.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuxIOControl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAuxIOControl.Location = New System.Drawing.Point(24, 48)
        Me.lblAuxIOControl.Name = "lblAuxIOControl"
        Me.lblAuxIOControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAuxIOControl.Size = New System.Drawing.Size(71, 14)
        Me.lblAuxIOControl.TabIndex = 34
        Me.lblAuxIOControl.Text = "AuxIOControl"
        '
        'chkShowCOMDiag
        '
        Me.chkShowCOMDiag.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowCOMDiag.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowCOMDiag.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowCOMDiag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowCOMDiag.Location = New System.Drawing.Point(252, 141)
        Me.chkShowCOMDiag.Name = "chkShowCOMDiag"
        Me.chkShowCOMDiag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowCOMDiag.Size = New System.Drawing.Size(161, 17)
        Me.chkShowCOMDiag.TabIndex = 28
        Me.chkShowCOMDiag.Text = "Monitor COM Traffic"
        Me.chkShowCOMDiag.UseVisualStyleBackColor = False
        '
        'fmePID
        '
        Me.fmePID.BackColor = System.Drawing.SystemColors.Control
        Me.fmePID.Controls.Add(Me.cmbPIDSelection)
        Me.fmePID.Controls.Add(Me.txtAutoTuneSetPoint)
        Me.fmePID.Controls.Add(Me.btnAutoTune)
        Me.fmePID.Controls.Add(Me.txtPIDP1)
        Me.fmePID.Controls.Add(Me.txtPIDI1)
        Me.fmePID.Controls.Add(Me.txtPIDD1)
        Me.fmePID.Controls.Add(Me.txtPIDD2)
        Me.fmePID.Controls.Add(Me.txtPIDI2)
        Me.fmePID.Controls.Add(Me.txtPIDP2)
        Me.fmePID.Controls.Add(Me.Label12)
        Me.fmePID.Controls.Add(Me._lblPID1_3)
        Me.fmePID.Controls.Add(Me._lblPID1_2)
        Me.fmePID.Controls.Add(Me._lblPID_5)
        Me.fmePID.Controls.Add(Me._lblPID_4)
        Me.fmePID.Controls.Add(Me._lblPID_3)
        Me.fmePID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmePID.ForeColor = System.Drawing.Color.Blue
        Me.fmePID.Location = New System.Drawing.Point(2, 144)
        Me.fmePID.Name = "fmePID"
        Me.fmePID.Padding = New System.Windows.Forms.Padding(0)
        Me.fmePID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmePID.Size = New System.Drawing.Size(241, 126)
        Me.fmePID.TabIndex = 12
        Me.fmePID.TabStop = False
        Me.fmePID.Text = "PID"
        '
        'cmbPIDSelection
        '
        Me.cmbPIDSelection.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPIDSelection.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPIDSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPIDSelection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPIDSelection.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPIDSelection.Items.AddRange(New Object() {"PID 1+2", "PID 1", "PID 2"})
        Me.cmbPIDSelection.Location = New System.Drawing.Point(164, 18)
        Me.cmbPIDSelection.Name = "cmbPIDSelection"
        Me.cmbPIDSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPIDSelection.Size = New System.Drawing.Size(70, 22)
        Me.cmbPIDSelection.TabIndex = 26
        '
        'txtAutoTuneSetPoint
        '
        Me.txtAutoTuneSetPoint.AcceptsReturn = True
        Me.txtAutoTuneSetPoint.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoTuneSetPoint.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoTuneSetPoint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoTuneSetPoint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoTuneSetPoint.Location = New System.Drawing.Point(178, 44)
        Me.txtAutoTuneSetPoint.MaxLength = 0
        Me.txtAutoTuneSetPoint.Name = "txtAutoTuneSetPoint"
        Me.txtAutoTuneSetPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoTuneSetPoint.Size = New System.Drawing.Size(55, 20)
        Me.txtAutoTuneSetPoint.TabIndex = 25
        Me.txtAutoTuneSetPoint.Text = "70"
        '
        'btnAutoTune
        '
        Me.btnAutoTune.BackColor = System.Drawing.SystemColors.Control
        Me.btnAutoTune.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAutoTune.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAutoTune.Location = New System.Drawing.Point(8, 16)
        Me.btnAutoTune.Name = "btnAutoTune"
        Me.btnAutoTune.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAutoTune.Size = New System.Drawing.Size(141, 26)
        Me.btnAutoTune.TabIndex = 24
        Me.btnAutoTune.Text = "Auto Tune"
        Me.btnAutoTune.UseVisualStyleBackColor = True
        '
        'txtPIDP1
        '
        Me.txtPIDP1.AcceptsReturn = True
        Me.txtPIDP1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPIDP1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPIDP1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIDP1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPIDP1.Location = New System.Drawing.Point(27, 83)
        Me.txtPIDP1.MaxLength = 0
        Me.txtPIDP1.Name = "txtPIDP1"
        Me.txtPIDP1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPIDP1.Size = New System.Drawing.Size(40, 20)
        Me.txtPIDP1.TabIndex = 18
        Me.txtPIDP1.Text = "236"
        '
        'txtPIDI1
        '
        Me.txtPIDI1.AcceptsReturn = True
        Me.txtPIDI1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPIDI1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPIDI1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIDI1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPIDI1.Location = New System.Drawing.Point(78, 83)
        Me.txtPIDI1.MaxLength = 0
        Me.txtPIDI1.Name = "txtPIDI1"
        Me.txtPIDI1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPIDI1.Size = New System.Drawing.Size(40, 20)
        Me.txtPIDI1.TabIndex = 17
        Me.txtPIDI1.Text = "84"
        '
        'txtPIDD1
        '
        Me.txtPIDD1.AcceptsReturn = True
        Me.txtPIDD1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPIDD1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPIDD1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIDD1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPIDD1.Location = New System.Drawing.Point(132, 83)
        Me.txtPIDD1.MaxLength = 0
        Me.txtPIDD1.Name = "txtPIDD1"
        Me.txtPIDD1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPIDD1.Size = New System.Drawing.Size(40, 20)
        Me.txtPIDD1.TabIndex = 16
        Me.txtPIDD1.Text = "5"
        '
        'txtPIDD2
        '
        Me.txtPIDD2.AcceptsReturn = True
        Me.txtPIDD2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPIDD2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPIDD2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIDD2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPIDD2.Location = New System.Drawing.Point(132, 103)
        Me.txtPIDD2.MaxLength = 0
        Me.txtPIDD2.Name = "txtPIDD2"
        Me.txtPIDD2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPIDD2.Size = New System.Drawing.Size(40, 20)
        Me.txtPIDD2.TabIndex = 15
        Me.txtPIDD2.Text = "5"
        '
        'txtPIDI2
        '
        Me.txtPIDI2.AcceptsReturn = True
        Me.txtPIDI2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPIDI2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPIDI2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIDI2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPIDI2.Location = New System.Drawing.Point(78, 103)
        Me.txtPIDI2.MaxLength = 0
        Me.txtPIDI2.Name = "txtPIDI2"
        Me.txtPIDI2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPIDI2.Size = New System.Drawing.Size(40, 20)
        Me.txtPIDI2.TabIndex = 14
        Me.txtPIDI2.Text = "84"
        '
        'txtPIDP2
        '
        Me.txtPIDP2.AcceptsReturn = True
        Me.txtPIDP2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPIDP2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPIDP2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPIDP2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPIDP2.Location = New System.Drawing.Point(27, 103)
        Me.txtPIDP2.MaxLength = 0
        Me.txtPIDP2.Name = "txtPIDP2"
        Me.txtPIDP2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPIDP2.Size = New System.Drawing.Size(40, 20)
        Me.txtPIDP2.TabIndex = 13
        Me.txtPIDP2.Text = "236"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(30, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(124, 14)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Auto-Tune Set Point (C):"
        '
        '_lblPID1_3
        '
        Me._lblPID1_3.AutoSize = True
        Me._lblPID1_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblPID1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPID1_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPID1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPID1_3.Location = New System.Drawing.Point(10, 106)
        Me._lblPID1_3.Name = "_lblPID1_3"
        Me._lblPID1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPID1_3.Size = New System.Drawing.Size(13, 14)
        Me._lblPID1_3.TabIndex = 23
        Me._lblPID1_3.Text = "2"
        '
        '_lblPID1_2
        '
        Me._lblPID1_2.AutoSize = True
        Me._lblPID1_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblPID1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPID1_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPID1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPID1_2.Location = New System.Drawing.Point(10, 86)
        Me._lblPID1_2.Name = "_lblPID1_2"
        Me._lblPID1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPID1_2.Size = New System.Drawing.Size(13, 14)
        Me._lblPID1_2.TabIndex = 22
        Me._lblPID1_2.Text = "1"
        '
        '_lblPID_5
        '
        Me._lblPID_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblPID_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPID_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPID_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPID_5.Location = New System.Drawing.Point(30, 68)
        Me._lblPID_5.Name = "_lblPID_5"
        Me._lblPID_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPID_5.Size = New System.Drawing.Size(7, 13)
        Me._lblPID_5.TabIndex = 21
        Me._lblPID_5.Text = "P"
        '
        '_lblPID_4
        '
        Me._lblPID_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblPID_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPID_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPID_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPID_4.Location = New System.Drawing.Point(81, 68)
        Me._lblPID_4.Name = "_lblPID_4"
        Me._lblPID_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPID_4.Size = New System.Drawing.Size(7, 13)
        Me._lblPID_4.TabIndex = 20
        Me._lblPID_4.Text = "I"
        '
        '_lblPID_3
        '
        Me._lblPID_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblPID_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPID_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPID_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPID_3.Location = New System.Drawing.Point(135, 68)
        Me._lblPID_3.Name = "_lblPID_3"
        Me._lblPID_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPID_3.Size = New System.Drawing.Size(7, 13)
        Me._lblPID_3.TabIndex = 19
        Me._lblPID_3.Text = "D"
        '
        'tmrAutoTune
        '
        Me.tmrAutoTune.Interval = 1000
        '
        'fmeOpMode
        '
        Me.fmeOpMode.BackColor = System.Drawing.SystemColors.Control
        Me.fmeOpMode.Controls.Add(Me.cmdSetPower)
        Me.fmeOpMode.Controls.Add(Me.txtRawPower)
        Me.fmeOpMode.Controls.Add(Me.chkRawPowerMode)
        Me.fmeOpMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmeOpMode.ForeColor = System.Drawing.Color.Blue
        Me.fmeOpMode.Location = New System.Drawing.Point(2, 68)
        Me.fmeOpMode.Name = "fmeOpMode"
        Me.fmeOpMode.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeOpMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeOpMode.Size = New System.Drawing.Size(241, 70)
        Me.fmeOpMode.TabIndex = 9
        Me.fmeOpMode.TabStop = False
        Me.fmeOpMode.Text = "Operation Mode"
        '
        'cmdSetPower
        '
        Me.cmdSetPower.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetPower.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetPower.Enabled = False
        Me.cmdSetPower.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetPower.Location = New System.Drawing.Point(6, 38)
        Me.cmdSetPower.Name = "cmdSetPower"
        Me.cmdSetPower.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetPower.Size = New System.Drawing.Size(97, 25)
        Me.cmdSetPower.TabIndex = 31
        Me.cmdSetPower.Text = "Set Power"
        Me.cmdSetPower.UseVisualStyleBackColor = True
        '
        'txtRawPower
        '
        Me.txtRawPower.AcceptsReturn = True
        Me.txtRawPower.BackColor = System.Drawing.SystemColors.Window
        Me.txtRawPower.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRawPower.Enabled = False
        Me.txtRawPower.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRawPower.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRawPower.Location = New System.Drawing.Point(132, 44)
        Me.txtRawPower.MaxLength = 0
        Me.txtRawPower.Name = "txtRawPower"
        Me.txtRawPower.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRawPower.Size = New System.Drawing.Size(43, 20)
        Me.txtRawPower.TabIndex = 30
        Me.txtRawPower.Text = "0"
        '
        'chkRawPowerMode
        '
        Me.chkRawPowerMode.BackColor = System.Drawing.SystemColors.Control
        Me.chkRawPowerMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRawPowerMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRawPowerMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRawPowerMode.Location = New System.Drawing.Point(6, 16)
        Me.chkRawPowerMode.Name = "chkRawPowerMode"
        Me.chkRawPowerMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRawPowerMode.Size = New System.Drawing.Size(121, 16)
        Me.chkRawPowerMode.TabIndex = 29
        Me.chkRawPowerMode.Text = "Power Output Mode"
        Me.chkRawPowerMode.UseVisualStyleBackColor = False
        '
        'fmeModBus
        '
        Me.fmeModBus.BackColor = System.Drawing.SystemColors.Control
        Me.fmeModBus.Controls.Add(Me.cmdReadAllRegisters)
        Me.fmeModBus.Controls.Add(Me.chkFloatingPoint)
        Me.fmeModBus.Controls.Add(Me.txtReadRegValue)
        Me.fmeModBus.Controls.Add(Me.txtWriteRegNum)
        Me.fmeModBus.Controls.Add(Me.txtWriteValue)
        Me.fmeModBus.Controls.Add(Me.txtReadRegNum)
        Me.fmeModBus.Controls.Add(Me.cmdWriteValue)
        Me.fmeModBus.Controls.Add(Me.cmdReadRegister)
        Me.fmeModBus.Controls.Add(Me.Label7)
        Me.fmeModBus.Controls.Add(Me.Label6)
        Me.fmeModBus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmeModBus.ForeColor = System.Drawing.Color.Blue
        Me.fmeModBus.Location = New System.Drawing.Point(250, 0)
        Me.fmeModBus.Name = "fmeModBus"
        Me.fmeModBus.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeModBus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeModBus.Size = New System.Drawing.Size(241, 138)
        Me.fmeModBus.TabIndex = 0
        Me.fmeModBus.TabStop = False
        Me.fmeModBus.Text = "ModBus Interface"
        '
        'chkFloatingPoint
        '
        Me.chkFloatingPoint.AutoSize = True
        Me.chkFloatingPoint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFloatingPoint.Location = New System.Drawing.Point(117, 12)
        Me.chkFloatingPoint.Name = "chkFloatingPoint"
        Me.chkFloatingPoint.Size = New System.Drawing.Size(115, 18)
        Me.chkFloatingPoint.TabIndex = 9
        Me.chkFloatingPoint.Text = "Floating Point Type"
        Me.chkFloatingPoint.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(186, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(29, 14)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Data"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(114, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(47, 14)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Register"
        '
        'frmDiagnostics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(502, 276)
        Me.Controls.Add(Me.lstCom)
        Me.Controls.Add(Me.fmeStatus)
        Me.Controls.Add(Me.chkShowCOMDiag)
        Me.Controls.Add(Me.fmePID)
        Me.Controls.Add(Me.fmeOpMode)
        Me.Controls.Add(Me.fmeModBus)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmDiagnostics"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Watlow96 Diagnostics"
        Me.fmeStatus.ResumeLayout(False)
        Me.fmeStatus.PerformLayout()
        Me.fmePID.ResumeLayout(False)
        Me.fmePID.PerformLayout()
        Me.fmeOpMode.ResumeLayout(False)
        Me.fmeOpMode.PerformLayout()
        Me.fmeModBus.ResumeLayout(False)
        Me.fmeModBus.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkFloatingPoint As System.Windows.Forms.CheckBox
    Public WithEvents cmdReadAllRegisters As Button
#End Region
End Class
