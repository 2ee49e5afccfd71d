<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHighFieldParameters
	Inherits System.Windows.Forms.Form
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
	Public WithEvents txtOldData As System.Windows.Forms.TextBox
	Public WithEvents txtOldADDR As System.Windows.Forms.TextBox
	Public WithEvents cmdOldWrite As System.Windows.Forms.Button
	Public WithEvents txtReadADDR As System.Windows.Forms.TextBox
	Public WithEvents cmdReadADDR As System.Windows.Forms.Button
	Public WithEvents cmdWriteADDR As System.Windows.Forms.Button
	Public WithEvents txtADDR As System.Windows.Forms.TextBox
	Public WithEvents txtData As System.Windows.Forms.TextBox
	Public WithEvents Label20 As System.Windows.Forms.Label
	Public WithEvents Label21 As System.Windows.Forms.Label
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Label19 As System.Windows.Forms.Label
	Public WithEvents lblData As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents fmeDiagnostics As System.Windows.Forms.GroupBox
	Public WithEvents txtDegaussPeakField As System.Windows.Forms.TextBox
	Public WithEvents chkSetFieldClosedLoop As System.Windows.Forms.CheckBox
	Public WithEvents chkShowMagnetAngleForm As System.Windows.Forms.CheckBox
	Public WithEvents chkAddMagnetAngleLotID As System.Windows.Forms.CheckBox
	Public WithEvents cmdSaveToEEPROM As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblAngle As System.Windows.Forms.Label
	Public WithEvents lblMagnetResistance As System.Windows.Forms.Label
	Public WithEvents cmdDegauss As System.Windows.Forms.Button
	Public WithEvents btnCalibrateRotationalSensor As System.Windows.Forms.Button
	Public WithEvents cmdCalibrateSensor As System.Windows.Forms.Button
	Public WithEvents cmdMeasMagnetRes As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmdWriteEEPROM As System.Windows.Forms.Button
	Public WithEvents cmdReadEEPROM As System.Windows.Forms.Button
	Public WithEvents grdEEProm As System.Windows.Forms.DataGridView
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHighFieldParameters))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fmeDiagnostics = New System.Windows.Forms.GroupBox
        Me.txtOldData = New System.Windows.Forms.TextBox
        Me.txtOldADDR = New System.Windows.Forms.TextBox
        Me.cmdOldWrite = New System.Windows.Forms.Button
        Me.txtReadADDR = New System.Windows.Forms.TextBox
        Me.cmdReadADDR = New System.Windows.Forms.Button
        Me.cmdWriteADDR = New System.Windows.Forms.Button
        Me.txtADDR = New System.Windows.Forms.TextBox
        Me.txtData = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.lblData = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.chkIgnoreSensorErr = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtDegaussPeakField = New System.Windows.Forms.TextBox
        Me.chkSetFieldClosedLoop = New System.Windows.Forms.CheckBox
        Me.chkShowMagnetAngleForm = New System.Windows.Forms.CheckBox
        Me.chkAddMagnetAngleLotID = New System.Windows.Forms.CheckBox
        Me.cmdSaveToEEPROM = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblAngle = New System.Windows.Forms.Label
        Me.lblMagnetResistance = New System.Windows.Forms.Label
        Me.cmdDegauss = New System.Windows.Forms.Button
        Me.btnCalibrateRotationalSensor = New System.Windows.Forms.Button
        Me.cmdCalibrateSensor = New System.Windows.Forms.Button
        Me.cmdMeasMagnetRes = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.cmdWriteEEPROM = New System.Windows.Forms.Button
        Me.cmdReadEEPROM = New System.Windows.Forms.Button
        Me.grdEEProm = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.fmeDiagnostics.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.grdEEProm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fmeDiagnostics
        '
        Me.fmeDiagnostics.Controls.Add(Me.txtOldData)
        Me.fmeDiagnostics.Controls.Add(Me.txtOldADDR)
        Me.fmeDiagnostics.Controls.Add(Me.cmdOldWrite)
        Me.fmeDiagnostics.Controls.Add(Me.txtReadADDR)
        Me.fmeDiagnostics.Controls.Add(Me.cmdReadADDR)
        Me.fmeDiagnostics.Controls.Add(Me.cmdWriteADDR)
        Me.fmeDiagnostics.Controls.Add(Me.txtADDR)
        Me.fmeDiagnostics.Controls.Add(Me.txtData)
        Me.fmeDiagnostics.Controls.Add(Me.Label20)
        Me.fmeDiagnostics.Controls.Add(Me.Label21)
        Me.fmeDiagnostics.Controls.Add(Me.Label18)
        Me.fmeDiagnostics.Controls.Add(Me.Label19)
        Me.fmeDiagnostics.Controls.Add(Me.lblData)
        Me.fmeDiagnostics.Controls.Add(Me.Label16)
        Me.fmeDiagnostics.Controls.Add(Me.Label17)
        Me.fmeDiagnostics.Location = New System.Drawing.Point(4, 342)
        Me.fmeDiagnostics.Name = "fmeDiagnostics"
        Me.fmeDiagnostics.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeDiagnostics.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeDiagnostics.Size = New System.Drawing.Size(325, 136)
        Me.fmeDiagnostics.TabIndex = 0
        Me.fmeDiagnostics.TabStop = False
        Me.fmeDiagnostics.Text = "Diagnostics"
        '
        'txtOldData
        '
        Me.txtOldData.AcceptsReturn = True
        Me.txtOldData.BackColor = System.Drawing.SystemColors.Window
        Me.txtOldData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOldData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOldData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOldData.Location = New System.Drawing.Point(206, 113)
        Me.txtOldData.MaxLength = 0
        Me.txtOldData.Name = "txtOldData"
        Me.txtOldData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOldData.Size = New System.Drawing.Size(61, 20)
        Me.txtOldData.TabIndex = 13
        Me.txtOldData.Text = "FF"
        Me.txtOldData.Visible = False
        '
        'txtOldADDR
        '
        Me.txtOldADDR.AcceptsReturn = True
        Me.txtOldADDR.BackColor = System.Drawing.SystemColors.Window
        Me.txtOldADDR.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOldADDR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOldADDR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOldADDR.Location = New System.Drawing.Point(206, 95)
        Me.txtOldADDR.MaxLength = 0
        Me.txtOldADDR.Name = "txtOldADDR"
        Me.txtOldADDR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOldADDR.Size = New System.Drawing.Size(61, 20)
        Me.txtOldADDR.TabIndex = 12
        Me.txtOldADDR.Text = "7"
        Me.txtOldADDR.Visible = False
        '
        'cmdOldWrite
        '
        Me.cmdOldWrite.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOldWrite.Location = New System.Drawing.Point(6, 97)
        Me.cmdOldWrite.Name = "cmdOldWrite"
        Me.cmdOldWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOldWrite.Size = New System.Drawing.Size(145, 31)
        Me.cmdOldWrite.TabIndex = 11
        Me.cmdOldWrite.Text = "Old Write ADDR"
        Me.cmdOldWrite.UseVisualStyleBackColor = True
        Me.cmdOldWrite.Visible = False
        '
        'txtReadADDR
        '
        Me.txtReadADDR.AcceptsReturn = True
        Me.txtReadADDR.BackColor = System.Drawing.SystemColors.Window
        Me.txtReadADDR.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReadADDR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReadADDR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReadADDR.Location = New System.Drawing.Point(206, 56)
        Me.txtReadADDR.MaxLength = 0
        Me.txtReadADDR.Name = "txtReadADDR"
        Me.txtReadADDR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReadADDR.Size = New System.Drawing.Size(61, 20)
        Me.txtReadADDR.TabIndex = 7
        Me.txtReadADDR.Text = "7"
        Me.txtReadADDR.Visible = False
        '
        'cmdReadADDR
        '
        Me.cmdReadADDR.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadADDR.Location = New System.Drawing.Point(6, 56)
        Me.cmdReadADDR.Name = "cmdReadADDR"
        Me.cmdReadADDR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReadADDR.Size = New System.Drawing.Size(145, 31)
        Me.cmdReadADDR.TabIndex = 6
        Me.cmdReadADDR.Text = "Read ADDR"
        Me.cmdReadADDR.UseVisualStyleBackColor = True
        Me.cmdReadADDR.Visible = False
        '
        'cmdWriteADDR
        '
        Me.cmdWriteADDR.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWriteADDR.Location = New System.Drawing.Point(6, 15)
        Me.cmdWriteADDR.Name = "cmdWriteADDR"
        Me.cmdWriteADDR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWriteADDR.Size = New System.Drawing.Size(145, 31)
        Me.cmdWriteADDR.TabIndex = 3
        Me.cmdWriteADDR.Text = "Write ADDR"
        Me.cmdWriteADDR.UseVisualStyleBackColor = True
        Me.cmdWriteADDR.Visible = False
        '
        'txtADDR
        '
        Me.txtADDR.AcceptsReturn = True
        Me.txtADDR.BackColor = System.Drawing.SystemColors.Window
        Me.txtADDR.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtADDR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtADDR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtADDR.Location = New System.Drawing.Point(206, 13)
        Me.txtADDR.MaxLength = 0
        Me.txtADDR.Name = "txtADDR"
        Me.txtADDR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtADDR.Size = New System.Drawing.Size(61, 20)
        Me.txtADDR.TabIndex = 2
        Me.txtADDR.Text = "7"
        Me.txtADDR.Visible = False
        '
        'txtData
        '
        Me.txtData.AcceptsReturn = True
        Me.txtData.BackColor = System.Drawing.SystemColors.Window
        Me.txtData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtData.Location = New System.Drawing.Point(206, 33)
        Me.txtData.MaxLength = 0
        Me.txtData.Name = "txtData"
        Me.txtData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtData.Size = New System.Drawing.Size(61, 20)
        Me.txtData.TabIndex = 1
        Me.txtData.Text = "FF"
        Me.txtData.Visible = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(156, 115)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(34, 14)
        Me.Label20.TabIndex = 15
        Me.Label20.Text = "Value"
        Me.Label20.Visible = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(156, 97)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(49, 14)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Address"
        Me.Label21.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(156, 74)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(34, 14)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Value"
        Me.Label18.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(156, 59)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(49, 14)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = "Address"
        Me.Label19.Visible = False
        '
        'lblData
        '
        Me.lblData.BackColor = System.Drawing.SystemColors.Window
        Me.lblData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblData.Location = New System.Drawing.Point(206, 77)
        Me.lblData.Name = "lblData"
        Me.lblData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblData.Size = New System.Drawing.Size(61, 16)
        Me.lblData.TabIndex = 8
        Me.lblData.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(156, 15)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(49, 14)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Address"
        Me.Label16.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(156, 33)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(34, 14)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Value"
        Me.Label17.Visible = False
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.chkIgnoreSensorErr)
        Me.Frame2.Controls.Add(Me.Button1)
        Me.Frame2.Controls.Add(Me.txtDegaussPeakField)
        Me.Frame2.Controls.Add(Me.chkSetFieldClosedLoop)
        Me.Frame2.Controls.Add(Me.chkShowMagnetAngleForm)
        Me.Frame2.Controls.Add(Me.chkAddMagnetAngleLotID)
        Me.Frame2.Controls.Add(Me.cmdSaveToEEPROM)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Controls.Add(Me.lblAngle)
        Me.Frame2.Controls.Add(Me.lblMagnetResistance)
        Me.Frame2.Controls.Add(Me.cmdDegauss)
        Me.Frame2.Controls.Add(Me.btnCalibrateRotationalSensor)
        Me.Frame2.Controls.Add(Me.cmdCalibrateSensor)
        Me.Frame2.Controls.Add(Me.cmdMeasMagnetRes)
        Me.Frame2.Location = New System.Drawing.Point(4, 4)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(325, 332)
        Me.Frame2.TabIndex = 20
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "General Settings"
        '
        'chkIgnoreSensorErr
        '
        Me.chkIgnoreSensorErr.AutoSize = True
        Me.chkIgnoreSensorErr.Location = New System.Drawing.Point(14, 58)
        Me.chkIgnoreSensorErr.Name = "chkIgnoreSensorErr"
        Me.chkIgnoreSensorErr.Size = New System.Drawing.Size(122, 17)
        Me.chkIgnoreSensorErr.TabIndex = 35
        Me.chkIgnoreSensorErr.Text = "Ignore Sensor Errors"
        Me.chkIgnoreSensorErr.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(223, 139)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(73, 42)
        Me.Button1.TabIndex = 34
        Me.Button1.Text = "Reset Field Sensor DAC"
        '
        'txtDegaussPeakField
        '
        Me.txtDegaussPeakField.AcceptsReturn = True
        Me.txtDegaussPeakField.BackColor = System.Drawing.SystemColors.Window
        Me.txtDegaussPeakField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDegaussPeakField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDegaussPeakField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDegaussPeakField.Location = New System.Drawing.Point(210, 94)
        Me.txtDegaussPeakField.MaxLength = 0
        Me.txtDegaussPeakField.Name = "txtDegaussPeakField"
        Me.txtDegaussPeakField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDegaussPeakField.Size = New System.Drawing.Size(55, 20)
        Me.txtDegaussPeakField.TabIndex = 30
        '
        'chkSetFieldClosedLoop
        '
        Me.chkSetFieldClosedLoop.BackColor = System.Drawing.SystemColors.Control
        Me.chkSetFieldClosedLoop.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSetFieldClosedLoop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetFieldClosedLoop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetFieldClosedLoop.Location = New System.Drawing.Point(6, 212)
        Me.chkSetFieldClosedLoop.Name = "chkSetFieldClosedLoop"
        Me.chkSetFieldClosedLoop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSetFieldClosedLoop.Size = New System.Drawing.Size(143, 21)
        Me.chkSetFieldClosedLoop.TabIndex = 23
        Me.chkSetFieldClosedLoop.Text = "Set Field Closed Loop"
        Me.chkSetFieldClosedLoop.UseVisualStyleBackColor = False
        Me.chkSetFieldClosedLoop.Visible = False
        '
        'chkShowMagnetAngleForm
        '
        Me.chkShowMagnetAngleForm.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowMagnetAngleForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowMagnetAngleForm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowMagnetAngleForm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowMagnetAngleForm.Location = New System.Drawing.Point(14, 37)
        Me.chkShowMagnetAngleForm.Name = "chkShowMagnetAngleForm"
        Me.chkShowMagnetAngleForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowMagnetAngleForm.Size = New System.Drawing.Size(205, 17)
        Me.chkShowMagnetAngleForm.TabIndex = 22
        Me.chkShowMagnetAngleForm.Text = "Show Magnet Angle form on Startup"
        Me.chkShowMagnetAngleForm.UseVisualStyleBackColor = False
        '
        'chkAddMagnetAngleLotID
        '
        Me.chkAddMagnetAngleLotID.BackColor = System.Drawing.SystemColors.Control
        Me.chkAddMagnetAngleLotID.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddMagnetAngleLotID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddMagnetAngleLotID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddMagnetAngleLotID.Location = New System.Drawing.Point(14, 15)
        Me.chkAddMagnetAngleLotID.Name = "chkAddMagnetAngleLotID"
        Me.chkAddMagnetAngleLotID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddMagnetAngleLotID.Size = New System.Drawing.Size(197, 19)
        Me.chkAddMagnetAngleLotID.TabIndex = 21
        Me.chkAddMagnetAngleLotID.Text = "Add Magnet Angle value as Lot ID"
        Me.chkAddMagnetAngleLotID.UseVisualStyleBackColor = False
        '
        'cmdSaveToEEPROM
        '
        Me.cmdSaveToEEPROM.Location = New System.Drawing.Point(6, 281)
        Me.cmdSaveToEEPROM.Name = "cmdSaveToEEPROM"
        Me.cmdSaveToEEPROM.Size = New System.Drawing.Size(197, 32)
        Me.cmdSaveToEEPROM.TabIndex = 33
        Me.cmdSaveToEEPROM.Text = "Save to EEPROM"
        Me.cmdSaveToEEPROM.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(48, 192)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(115, 16)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Current Magnet Angle"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(212, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(55, 14)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Peak Field"
        '
        'lblAngle
        '
        Me.lblAngle.AutoSize = True
        Me.lblAngle.BackColor = System.Drawing.SystemColors.Window
        Me.lblAngle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAngle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAngle.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAngle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblAngle.Location = New System.Drawing.Point(206, 185)
        Me.lblAngle.Name = "lblAngle"
        Me.lblAngle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAngle.Size = New System.Drawing.Size(40, 29)
        Me.lblAngle.TabIndex = 29
        Me.lblAngle.Text = "90"
        '
        'lblMagnetResistance
        '
        Me.lblMagnetResistance.AutoSize = True
        Me.lblMagnetResistance.BackColor = System.Drawing.SystemColors.Window
        Me.lblMagnetResistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMagnetResistance.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMagnetResistance.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMagnetResistance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMagnetResistance.Location = New System.Drawing.Point(206, 238)
        Me.lblMagnetResistance.Name = "lblMagnetResistance"
        Me.lblMagnetResistance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMagnetResistance.Size = New System.Drawing.Size(27, 29)
        Me.lblMagnetResistance.TabIndex = 28
        Me.lblMagnetResistance.Text = "0"
        '
        'cmdDegauss
        '
        Me.cmdDegauss.Location = New System.Drawing.Point(6, 79)
        Me.cmdDegauss.Name = "cmdDegauss"
        Me.cmdDegauss.Size = New System.Drawing.Size(197, 32)
        Me.cmdDegauss.TabIndex = 27
        Me.cmdDegauss.Text = "Degauss"
        '
        'btnCalibrateRotationalSensor
        '
        Me.btnCalibrateRotationalSensor.Location = New System.Drawing.Point(6, 149)
        Me.btnCalibrateRotationalSensor.Name = "btnCalibrateRotationalSensor"
        Me.btnCalibrateRotationalSensor.Size = New System.Drawing.Size(197, 32)
        Me.btnCalibrateRotationalSensor.TabIndex = 26
        Me.btnCalibrateRotationalSensor.Text = "Calibrate Magnet Angle"
        '
        'cmdCalibrateSensor
        '
        Me.cmdCalibrateSensor.Location = New System.Drawing.Point(6, 114)
        Me.cmdCalibrateSensor.Name = "cmdCalibrateSensor"
        Me.cmdCalibrateSensor.Size = New System.Drawing.Size(197, 32)
        Me.cmdCalibrateSensor.TabIndex = 25
        Me.cmdCalibrateSensor.Text = "Calibrate Field Sensor"
        Me.cmdCalibrateSensor.Visible = False
        '
        'cmdMeasMagnetRes
        '
        Me.cmdMeasMagnetRes.Location = New System.Drawing.Point(6, 237)
        Me.cmdMeasMagnetRes.Name = "cmdMeasMagnetRes"
        Me.cmdMeasMagnetRes.Size = New System.Drawing.Size(197, 32)
        Me.cmdMeasMagnetRes.TabIndex = 24
        Me.cmdMeasMagnetRes.Text = "Measure Magnet Resistance"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdWriteEEPROM)
        Me.Frame1.Controls.Add(Me.cmdReadEEPROM)
        Me.Frame1.Controls.Add(Me.grdEEProm)
        Me.Frame1.Location = New System.Drawing.Point(334, 4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(317, 474)
        Me.Frame1.TabIndex = 16
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "EEPROM"
        '
        'cmdWriteEEPROM
        '
        Me.cmdWriteEEPROM.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWriteEEPROM.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWriteEEPROM.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWriteEEPROM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWriteEEPROM.Location = New System.Drawing.Point(96, 433)
        Me.cmdWriteEEPROM.Name = "cmdWriteEEPROM"
        Me.cmdWriteEEPROM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWriteEEPROM.Size = New System.Drawing.Size(105, 31)
        Me.cmdWriteEEPROM.TabIndex = 18
        Me.cmdWriteEEPROM.Text = "Write EEPROM"
        Me.cmdWriteEEPROM.UseVisualStyleBackColor = True
        Me.cmdWriteEEPROM.Visible = False
        '
        'cmdReadEEPROM
        '
        Me.cmdReadEEPROM.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadEEPROM.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReadEEPROM.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReadEEPROM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadEEPROM.Location = New System.Drawing.Point(206, 433)
        Me.cmdReadEEPROM.Name = "cmdReadEEPROM"
        Me.cmdReadEEPROM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReadEEPROM.Size = New System.Drawing.Size(105, 31)
        Me.cmdReadEEPROM.TabIndex = 17
        Me.cmdReadEEPROM.Text = "Read EEPROM"
        Me.cmdReadEEPROM.UseVisualStyleBackColor = True
        Me.cmdReadEEPROM.Visible = False
        '
        'grdEEProm
        '
        Me.grdEEProm.AllowUserToAddRows = False
        Me.grdEEProm.AllowUserToDeleteRows = False
        Me.grdEEProm.AllowUserToResizeRows = False
        Me.grdEEProm.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.grdEEProm.Location = New System.Drawing.Point(6, 15)
        Me.grdEEProm.Name = "grdEEProm"
        Me.grdEEProm.RowHeadersVisible = False
        Me.grdEEProm.Size = New System.Drawing.Size(306, 410)
        Me.grdEEProm.TabIndex = 19
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.DataPropertyName = "Field"
        Me.Column1.FillWeight = 200.0!
        Me.Column1.HeaderText = "Field"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.DataPropertyName = "Write"
        Me.Column2.HeaderText = "Write"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.DataPropertyName = "Read"
        Me.Column3.HeaderText = "Read"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        '
        'frmHighFieldParameters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 490)
        Me.Controls.Add(Me.fmeDiagnostics)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(84, 129)
        Me.Name = "frmHighFieldParameters"
        Me.Text = "High Field Parameters"
        Me.fmeDiagnostics.ResumeLayout(False)
        Me.fmeDiagnostics.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        CType(Me.grdEEProm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkIgnoreSensorErr As System.Windows.Forms.CheckBox
#End Region
End Class
