<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHSADiag
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		TestID = "HSA Board"
	End Sub
	'Form remplace la méthode Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkUse4WireProtocol As System.Windows.Forms.CheckBox
    Public WithEvents chkRepeatPreampOp As System.Windows.Forms.CheckBox
    Public WithEvents tmrPreampCom As System.Windows.Forms.Timer
    Public WithEvents cmdWritePreamp As System.Windows.Forms.Button
    Public WithEvents cmdReadPreamp As System.Windows.Forms.Button
    Public WithEvents txtPreampWriteVal As System.Windows.Forms.TextBox
    Public WithEvents txtPreampWrAddr As System.Windows.Forms.TextBox
    Public WithEvents txtPreampRdAddr As System.Windows.Forms.TextBox
    Public WithEvents txtSerialWrite As System.Windows.Forms.TextBox
    Public WithEvents cmdSerialWrite As System.Windows.Forms.Button
    Public WithEvents cmdHSABuffWrite As System.Windows.Forms.Button
    Public WithEvents txtHSABuffWriteADDR As System.Windows.Forms.TextBox
    Public WithEvents txtHSABuffReadADDR As System.Windows.Forms.TextBox
    Public WithEvents txtHSABuffWriteVal As System.Windows.Forms.TextBox
    Public WithEvents cmdHSABuffRead As System.Windows.Forms.Button
    Public WithEvents txtAbufGain As System.Windows.Forms.TextBox
    Public WithEvents chkVoiceCoilDiag As System.Windows.Forms.CheckBox
    Public WithEvents cmdUnivRead As System.Windows.Forms.Button
    Public WithEvents txtSerReadBits As System.Windows.Forms.TextBox
    Public WithEvents txtUnivSerialRead As System.Windows.Forms.TextBox
    Public WithEvents txtUnivSerReadAddr As System.Windows.Forms.TextBox
    Public WithEvents txtSerReadDec As System.Windows.Forms.TextBox
    Public WithEvents lblPreampRdVal As System.Windows.Forms.Label
    Public WithEvents lblHSABuffReadVal As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents lblCapUnivRead As System.Windows.Forms.Label
    Public WithEvents lblCapUnivIntRead As System.Windows.Forms.Label
    Public WithEvents lblCapSerReadAddr As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    'NOTE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHSADiag))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkUse4WireProtocol = New System.Windows.Forms.CheckBox
        Me.chkRepeatPreampOp = New System.Windows.Forms.CheckBox
        Me.tmrPreampCom = New System.Windows.Forms.Timer(Me.components)
        Me.cmdWritePreamp = New System.Windows.Forms.Button
        Me.cmdReadPreamp = New System.Windows.Forms.Button
        Me.txtPreampWriteVal = New System.Windows.Forms.TextBox
        Me.txtPreampWrAddr = New System.Windows.Forms.TextBox
        Me.txtPreampRdAddr = New System.Windows.Forms.TextBox
        Me.txtSerialWrite = New System.Windows.Forms.TextBox
        Me.cmdSerialWrite = New System.Windows.Forms.Button
        Me.cmdHSABuffWrite = New System.Windows.Forms.Button
        Me.txtHSABuffWriteADDR = New System.Windows.Forms.TextBox
        Me.txtHSABuffReadADDR = New System.Windows.Forms.TextBox
        Me.txtHSABuffWriteVal = New System.Windows.Forms.TextBox
        Me.cmdHSABuffRead = New System.Windows.Forms.Button
        Me.txtAbufGain = New System.Windows.Forms.TextBox
        Me.chkVoiceCoilDiag = New System.Windows.Forms.CheckBox
        Me.cmdUnivRead = New System.Windows.Forms.Button
        Me.txtSerReadBits = New System.Windows.Forms.TextBox
        Me.txtUnivSerialRead = New System.Windows.Forms.TextBox
        Me.txtUnivSerReadAddr = New System.Windows.Forms.TextBox
        Me.txtSerReadDec = New System.Windows.Forms.TextBox
        Me.lblPreampRdVal = New System.Windows.Forms.Label
        Me.lblHSABuffReadVal = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.lblCapUnivRead = New System.Windows.Forms.Label
        Me.lblCapUnivIntRead = New System.Windows.Forms.Label
        Me.lblCapSerReadAddr = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.ucPreampFV = New Quasi97.ucFeatureVector
        Me.ucHSAFV = New Quasi97.ucFeatureVector
        Me.ucDTCardFeatures = New Quasi97.ucFeatureVector
        Me.SuspendLayout()
        '
        'chkUse4WireProtocol
        '
        Me.chkUse4WireProtocol.BackColor = System.Drawing.SystemColors.Control
        Me.chkUse4WireProtocol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUse4WireProtocol.Location = New System.Drawing.Point(216, 3)
        Me.chkUse4WireProtocol.Name = "chkUse4WireProtocol"
        Me.chkUse4WireProtocol.Size = New System.Drawing.Size(153, 20)
        Me.chkUse4WireProtocol.TabIndex = 29
        Me.chkUse4WireProtocol.Text = "Use 4-wire Protocol"
        Me.chkUse4WireProtocol.UseVisualStyleBackColor = False
        '
        'chkRepeatPreampOp
        '
        Me.chkRepeatPreampOp.BackColor = System.Drawing.SystemColors.Control
        Me.chkRepeatPreampOp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRepeatPreampOp.Location = New System.Drawing.Point(216, 84)
        Me.chkRepeatPreampOp.Name = "chkRepeatPreampOp"
        Me.chkRepeatPreampOp.Size = New System.Drawing.Size(151, 23)
        Me.chkRepeatPreampOp.TabIndex = 28
        Me.chkRepeatPreampOp.Text = "Repeat Last Preamp COM"
        Me.chkRepeatPreampOp.UseVisualStyleBackColor = False
        '
        'tmrPreampCom
        '
        Me.tmrPreampCom.Interval = 1000
        '
        'cmdWritePreamp
        '
        Me.cmdWritePreamp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWritePreamp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWritePreamp.Location = New System.Drawing.Point(0, 85)
        Me.cmdWritePreamp.Name = "cmdWritePreamp"
        Me.cmdWritePreamp.Size = New System.Drawing.Size(79, 21)
        Me.cmdWritePreamp.TabIndex = 22
        Me.cmdWritePreamp.Text = "Preamp Write"
        Me.cmdWritePreamp.UseVisualStyleBackColor = True
        '
        'cmdReadPreamp
        '
        Me.cmdReadPreamp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadPreamp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadPreamp.Location = New System.Drawing.Point(0, 63)
        Me.cmdReadPreamp.Name = "cmdReadPreamp"
        Me.cmdReadPreamp.Size = New System.Drawing.Size(79, 23)
        Me.cmdReadPreamp.TabIndex = 26
        Me.cmdReadPreamp.Text = "Preamp Read"
        Me.cmdReadPreamp.UseVisualStyleBackColor = True
        '
        'txtPreampWriteVal
        '
        Me.txtPreampWriteVal.AcceptsReturn = True
        Me.txtPreampWriteVal.BackColor = System.Drawing.SystemColors.Window
        Me.txtPreampWriteVal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPreampWriteVal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPreampWriteVal.Location = New System.Drawing.Point(146, 89)
        Me.txtPreampWriteVal.MaxLength = 0
        Me.txtPreampWriteVal.Name = "txtPreampWriteVal"
        Me.txtPreampWriteVal.Size = New System.Drawing.Size(53, 20)
        Me.txtPreampWriteVal.TabIndex = 25
        Me.txtPreampWriteVal.Text = "0"
        '
        'txtPreampWrAddr
        '
        Me.txtPreampWrAddr.AcceptsReturn = True
        Me.txtPreampWrAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtPreampWrAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPreampWrAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPreampWrAddr.Location = New System.Drawing.Point(82, 69)
        Me.txtPreampWrAddr.MaxLength = 0
        Me.txtPreampWrAddr.Name = "txtPreampWrAddr"
        Me.txtPreampWrAddr.Size = New System.Drawing.Size(57, 20)
        Me.txtPreampWrAddr.TabIndex = 24
        Me.txtPreampWrAddr.Text = "0"
        '
        'txtPreampRdAddr
        '
        Me.txtPreampRdAddr.AcceptsReturn = True
        Me.txtPreampRdAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtPreampRdAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPreampRdAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPreampRdAddr.Location = New System.Drawing.Point(82, 89)
        Me.txtPreampRdAddr.MaxLength = 0
        Me.txtPreampRdAddr.Name = "txtPreampRdAddr"
        Me.txtPreampRdAddr.Size = New System.Drawing.Size(57, 20)
        Me.txtPreampRdAddr.TabIndex = 23
        Me.txtPreampRdAddr.Text = "0"
        '
        'txtSerialWrite
        '
        Me.txtSerialWrite.AcceptsReturn = True
        Me.txtSerialWrite.BackColor = System.Drawing.SystemColors.Window
        Me.txtSerialWrite.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSerialWrite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSerialWrite.Location = New System.Drawing.Point(78, 143)
        Me.txtSerialWrite.MaxLength = 0
        Me.txtSerialWrite.Name = "txtSerialWrite"
        Me.txtSerialWrite.Size = New System.Drawing.Size(247, 20)
        Me.txtSerialWrite.TabIndex = 21
        Me.txtSerialWrite.Text = "32"
        '
        'cmdSerialWrite
        '
        Me.cmdSerialWrite.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSerialWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSerialWrite.Location = New System.Drawing.Point(8, 143)
        Me.cmdSerialWrite.Name = "cmdSerialWrite"
        Me.cmdSerialWrite.Size = New System.Drawing.Size(65, 23)
        Me.cmdSerialWrite.TabIndex = 20
        Me.cmdSerialWrite.Text = "Serial Write"
        Me.cmdSerialWrite.UseVisualStyleBackColor = True
        '
        'cmdHSABuffWrite
        '
        Me.cmdHSABuffWrite.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHSABuffWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHSABuffWrite.Location = New System.Drawing.Point(0, 35)
        Me.cmdHSABuffWrite.Name = "cmdHSABuffWrite"
        Me.cmdHSABuffWrite.Size = New System.Drawing.Size(81, 22)
        Me.cmdHSABuffWrite.TabIndex = 5
        Me.cmdHSABuffWrite.Text = "Write"
        Me.cmdHSABuffWrite.UseVisualStyleBackColor = True
        '
        'txtHSABuffWriteADDR
        '
        Me.txtHSABuffWriteADDR.AcceptsReturn = True
        Me.txtHSABuffWriteADDR.BackColor = System.Drawing.SystemColors.Window
        Me.txtHSABuffWriteADDR.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHSABuffWriteADDR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHSABuffWriteADDR.Location = New System.Drawing.Point(84, 37)
        Me.txtHSABuffWriteADDR.MaxLength = 0
        Me.txtHSABuffWriteADDR.Name = "txtHSABuffWriteADDR"
        Me.txtHSABuffWriteADDR.Size = New System.Drawing.Size(57, 20)
        Me.txtHSABuffWriteADDR.TabIndex = 11
        Me.txtHSABuffWriteADDR.Text = "0"
        '
        'txtHSABuffReadADDR
        '
        Me.txtHSABuffReadADDR.AcceptsReturn = True
        Me.txtHSABuffReadADDR.BackColor = System.Drawing.SystemColors.Window
        Me.txtHSABuffReadADDR.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHSABuffReadADDR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHSABuffReadADDR.Location = New System.Drawing.Point(84, 17)
        Me.txtHSABuffReadADDR.MaxLength = 0
        Me.txtHSABuffReadADDR.Name = "txtHSABuffReadADDR"
        Me.txtHSABuffReadADDR.Size = New System.Drawing.Size(57, 20)
        Me.txtHSABuffReadADDR.TabIndex = 10
        Me.txtHSABuffReadADDR.Text = "0"
        '
        'txtHSABuffWriteVal
        '
        Me.txtHSABuffWriteVal.AcceptsReturn = True
        Me.txtHSABuffWriteVal.BackColor = System.Drawing.SystemColors.Window
        Me.txtHSABuffWriteVal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHSABuffWriteVal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHSABuffWriteVal.Location = New System.Drawing.Point(148, 37)
        Me.txtHSABuffWriteVal.MaxLength = 0
        Me.txtHSABuffWriteVal.Name = "txtHSABuffWriteVal"
        Me.txtHSABuffWriteVal.Size = New System.Drawing.Size(53, 20)
        Me.txtHSABuffWriteVal.TabIndex = 9
        Me.txtHSABuffWriteVal.Text = "0"
        '
        'cmdHSABuffRead
        '
        Me.cmdHSABuffRead.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHSABuffRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHSABuffRead.Location = New System.Drawing.Point(0, 13)
        Me.cmdHSABuffRead.Name = "cmdHSABuffRead"
        Me.cmdHSABuffRead.Size = New System.Drawing.Size(81, 23)
        Me.cmdHSABuffRead.TabIndex = 8
        Me.cmdHSABuffRead.Text = "Read"
        Me.cmdHSABuffRead.UseVisualStyleBackColor = True
        '
        'txtAbufGain
        '
        Me.txtAbufGain.AcceptsReturn = True
        Me.txtAbufGain.BackColor = System.Drawing.SystemColors.Window
        Me.txtAbufGain.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAbufGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAbufGain.Location = New System.Drawing.Point(312, 24)
        Me.txtAbufGain.MaxLength = 0
        Me.txtAbufGain.Name = "txtAbufGain"
        Me.txtAbufGain.Size = New System.Drawing.Size(47, 20)
        Me.txtAbufGain.TabIndex = 7
        Me.txtAbufGain.Text = "2"
        '
        'chkVoiceCoilDiag
        '
        Me.chkVoiceCoilDiag.BackColor = System.Drawing.SystemColors.Control
        Me.chkVoiceCoilDiag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVoiceCoilDiag.Location = New System.Drawing.Point(216, 46)
        Me.chkVoiceCoilDiag.Name = "chkVoiceCoilDiag"
        Me.chkVoiceCoilDiag.Size = New System.Drawing.Size(183, 19)
        Me.chkVoiceCoilDiag.TabIndex = 6
        Me.chkVoiceCoilDiag.Text = "Voice Coil Diagnostic Mode"
        Me.chkVoiceCoilDiag.UseVisualStyleBackColor = False
        '
        'cmdUnivRead
        '
        Me.cmdUnivRead.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnivRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUnivRead.Location = New System.Drawing.Point(7, 176)
        Me.cmdUnivRead.Name = "cmdUnivRead"
        Me.cmdUnivRead.Size = New System.Drawing.Size(65, 23)
        Me.cmdUnivRead.TabIndex = 4
        Me.cmdUnivRead.Text = "Serial Read"
        Me.cmdUnivRead.UseVisualStyleBackColor = True
        '
        'txtSerReadBits
        '
        Me.txtSerReadBits.AcceptsReturn = True
        Me.txtSerReadBits.BackColor = System.Drawing.SystemColors.Window
        Me.txtSerReadBits.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSerReadBits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSerReadBits.Location = New System.Drawing.Point(131, 180)
        Me.txtSerReadBits.MaxLength = 0
        Me.txtSerReadBits.Name = "txtSerReadBits"
        Me.txtSerReadBits.Size = New System.Drawing.Size(57, 20)
        Me.txtSerReadBits.TabIndex = 3
        Me.txtSerReadBits.Text = "32"
        '
        'txtUnivSerialRead
        '
        Me.txtUnivSerialRead.AcceptsReturn = True
        Me.txtUnivSerialRead.BackColor = System.Drawing.SystemColors.Window
        Me.txtUnivSerialRead.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUnivSerialRead.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUnivSerialRead.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUnivSerialRead.Location = New System.Drawing.Point(12, 217)
        Me.txtUnivSerialRead.MaxLength = 0
        Me.txtUnivSerialRead.Multiline = True
        Me.txtUnivSerialRead.Name = "txtUnivSerialRead"
        Me.txtUnivSerialRead.Size = New System.Drawing.Size(221, 146)
        Me.txtUnivSerialRead.TabIndex = 2
        Me.txtUnivSerialRead.Text = "FFFF FFFF FFFF FFFF FFFF FFFF FFFF FFFF" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtUnivSerReadAddr
        '
        Me.txtUnivSerReadAddr.AcceptsReturn = True
        Me.txtUnivSerReadAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtUnivSerReadAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUnivSerReadAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUnivSerReadAddr.Location = New System.Drawing.Point(73, 180)
        Me.txtUnivSerReadAddr.MaxLength = 0
        Me.txtUnivSerReadAddr.Name = "txtUnivSerReadAddr"
        Me.txtUnivSerReadAddr.Size = New System.Drawing.Size(57, 20)
        Me.txtUnivSerReadAddr.TabIndex = 1
        Me.txtUnivSerReadAddr.Text = "1"
        '
        'txtSerReadDec
        '
        Me.txtSerReadDec.AcceptsReturn = True
        Me.txtSerReadDec.BackColor = System.Drawing.SystemColors.Window
        Me.txtSerReadDec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSerReadDec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSerReadDec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSerReadDec.Location = New System.Drawing.Point(252, 180)
        Me.txtSerReadDec.MaxLength = 0
        Me.txtSerReadDec.Name = "txtSerReadDec"
        Me.txtSerReadDec.Size = New System.Drawing.Size(121, 20)
        Me.txtSerReadDec.TabIndex = 0
        Me.txtSerReadDec.Text = "-"
        '
        'lblPreampRdVal
        '
        Me.lblPreampRdVal.BackColor = System.Drawing.SystemColors.Window
        Me.lblPreampRdVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreampRdVal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPreampRdVal.Location = New System.Drawing.Point(146, 69)
        Me.lblPreampRdVal.Name = "lblPreampRdVal"
        Me.lblPreampRdVal.Size = New System.Drawing.Size(51, 18)
        Me.lblPreampRdVal.TabIndex = 27
        '
        'lblHSABuffReadVal
        '
        Me.lblHSABuffReadVal.BackColor = System.Drawing.SystemColors.Window
        Me.lblHSABuffReadVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHSABuffReadVal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblHSABuffReadVal.Location = New System.Drawing.Point(148, 17)
        Me.lblHSABuffReadVal.Name = "lblHSABuffReadVal"
        Me.lblHSABuffReadVal.Size = New System.Drawing.Size(51, 18)
        Me.lblHSABuffReadVal.TabIndex = 19
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(84, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(60, 13)
        Me.Label27.TabIndex = 18
        Me.Label27.Text = "Addr (Hex):"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(150, 2)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(53, 13)
        Me.Label28.TabIndex = 17
        Me.Label28.Text = "Val (Hex):"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(255, 26)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(57, 13)
        Me.Label24.TabIndex = 16
        Me.Label24.Text = "Abuf Gain:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapUnivRead
        '
        Me.lblCapUnivRead.AutoSize = True
        Me.lblCapUnivRead.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapUnivRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapUnivRead.Location = New System.Drawing.Point(12, 202)
        Me.lblCapUnivRead.Name = "lblCapUnivRead"
        Me.lblCapUnivRead.Size = New System.Drawing.Size(53, 13)
        Me.lblCapUnivRead.TabIndex = 15
        Me.lblCapUnivRead.Text = "Val (Hex):"
        Me.lblCapUnivRead.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapUnivIntRead
        '
        Me.lblCapUnivIntRead.AutoSize = True
        Me.lblCapUnivIntRead.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapUnivIntRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapUnivIntRead.Location = New System.Drawing.Point(131, 163)
        Me.lblCapUnivIntRead.Name = "lblCapUnivIntRead"
        Me.lblCapUnivIntRead.Size = New System.Drawing.Size(24, 13)
        Me.lblCapUnivIntRead.TabIndex = 14
        Me.lblCapUnivIntRead.Text = "Bits"
        Me.lblCapUnivIntRead.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapSerReadAddr
        '
        Me.lblCapSerReadAddr.AutoSize = True
        Me.lblCapSerReadAddr.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapSerReadAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapSerReadAddr.Location = New System.Drawing.Point(73, 163)
        Me.lblCapSerReadAddr.Name = "lblCapSerReadAddr"
        Me.lblCapSerReadAddr.Size = New System.Drawing.Size(29, 13)
        Me.lblCapSerReadAddr.TabIndex = 13
        Me.lblCapSerReadAddr.Text = "Addr"
        Me.lblCapSerReadAddr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(255, 165)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(49, 13)
        Me.Label30.TabIndex = 12
        Me.Label30.Text = "Val (dec)"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucPreampFV
        '
        Me.ucPreampFV.HeaderText = "Preamp Feature Vector"
        Me.ucPreampFV.Location = New System.Drawing.Point(393, 156)
        Me.ucPreampFV.Name = "ucPreampFV"
        Me.ucPreampFV.Size = New System.Drawing.Size(144, 207)
        Me.ucPreampFV.TabIndex = 30
        '
        'ucHSAFV
        '
        Me.ucHSAFV.HeaderText = "HSA Feature Vector"
        Me.ucHSAFV.Location = New System.Drawing.Point(393, 3)
        Me.ucHSAFV.Name = "ucHSAFV"
        Me.ucHSAFV.Size = New System.Drawing.Size(144, 147)
        Me.ucHSAFV.TabIndex = 30
        '
        'ucDTCardFeatures
        '
        Me.ucDTCardFeatures.HeaderText = "DT Card Feature Vector"
        Me.ucDTCardFeatures.Location = New System.Drawing.Point(239, 217)
        Me.ucDTCardFeatures.Name = "ucDTCardFeatures"
        Me.ucDTCardFeatures.Size = New System.Drawing.Size(148, 146)
        Me.ucDTCardFeatures.TabIndex = 31
        '
        'frmHSADiag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(549, 372)
        Me.Controls.Add(Me.ucDTCardFeatures)
        Me.Controls.Add(Me.ucPreampFV)
        Me.Controls.Add(Me.ucHSAFV)
        Me.Controls.Add(Me.chkUse4WireProtocol)
        Me.Controls.Add(Me.chkRepeatPreampOp)
        Me.Controls.Add(Me.cmdWritePreamp)
        Me.Controls.Add(Me.cmdReadPreamp)
        Me.Controls.Add(Me.txtPreampWriteVal)
        Me.Controls.Add(Me.txtPreampWrAddr)
        Me.Controls.Add(Me.txtPreampRdAddr)
        Me.Controls.Add(Me.txtSerialWrite)
        Me.Controls.Add(Me.cmdSerialWrite)
        Me.Controls.Add(Me.cmdHSABuffWrite)
        Me.Controls.Add(Me.txtHSABuffWriteADDR)
        Me.Controls.Add(Me.txtHSABuffReadADDR)
        Me.Controls.Add(Me.txtHSABuffWriteVal)
        Me.Controls.Add(Me.cmdHSABuffRead)
        Me.Controls.Add(Me.txtAbufGain)
        Me.Controls.Add(Me.chkVoiceCoilDiag)
        Me.Controls.Add(Me.cmdUnivRead)
        Me.Controls.Add(Me.txtSerReadBits)
        Me.Controls.Add(Me.txtUnivSerialRead)
        Me.Controls.Add(Me.txtUnivSerReadAddr)
        Me.Controls.Add(Me.txtSerReadDec)
        Me.Controls.Add(Me.lblPreampRdVal)
        Me.Controls.Add(Me.lblHSABuffReadVal)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.lblCapUnivRead)
        Me.Controls.Add(Me.lblCapUnivIntRead)
        Me.Controls.Add(Me.lblCapSerReadAddr)
        Me.Controls.Add(Me.Label30)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmHSADiag"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "HSA Diagnostics"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents ucHSAFV As ucFeatureVector
    Friend WithEvents ucPreampFV As ucFeatureVector
    Friend WithEvents ucDTCardFeatures As ucFeatureVector
End Class
