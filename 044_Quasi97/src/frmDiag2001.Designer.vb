<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiag2001
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        TestID = "QST2001-Plus"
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
	Public WithEvents chkCapAnalyzerCE As System.Windows.Forms.CheckBox
	Public WithEvents txtLength As System.Windows.Forms.TextBox
	Public WithEvents cmbClock As System.Windows.Forms.ComboBox
	Public WithEvents cmdSerialRead As System.Windows.Forms.Button
	Public WithEvents txtSerialRead As System.Windows.Forms.TextBox
	Public WithEvents cmdSerialWrite As System.Windows.Forms.Button
	Public WithEvents txtSerialWrite As System.Windows.Forms.TextBox
	Public WithEvents cmdSelectPeripheral As System.Windows.Forms.Button
	Public WithEvents txtSelectPeriph As System.Windows.Forms.TextBox
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents lblClock As System.Windows.Forms.Label
	Public WithEvents fmeSerialCom As System.Windows.Forms.GroupBox
	Public WithEvents cmbDUTMode As System.Windows.Forms.ComboBox
	Public WithEvents chkPtPtMode As System.Windows.Forms.CheckBox
	Public WithEvents cmbDUTADC As System.Windows.Forms.ComboBox
	Public WithEvents cmbMeasMode As System.Windows.Forms.ComboBox
	Public WithEvents CMBsENSEMux As System.Windows.Forms.ComboBox
	Public WithEvents cmbDriveMux As System.Windows.Forms.ComboBox
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents lblDUTADCMuxCap As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents fmePtPt As System.Windows.Forms.GroupBox
	Public WithEvents chkSetVCResMeas As System.Windows.Forms.CheckBox
	Public WithEvents txtFieldDacVolt As System.Windows.Forms.TextBox
	Public WithEvents btnMagnetRes As System.Windows.Forms.Button
	Public WithEvents btnRead As System.Windows.Forms.Button
	Public WithEvents btnVoiceCoilSense As System.Windows.Forms.Button
	Public WithEvents txtPtPtAmp As System.Windows.Forms.TextBox
	Public WithEvents txtPtPtFreq As System.Windows.Forms.TextBox
	Public WithEvents chkDisableDriftComp As System.Windows.Forms.CheckBox
	Public WithEvents txtOffsDac2 As System.Windows.Forms.TextBox
	Public WithEvents txtOffsDac1 As System.Windows.Forms.TextBox
	Public WithEvents btnRead2 As System.Windows.Forms.Button
	Public WithEvents btnRd1 As System.Windows.Forms.Button
	Public WithEvents txtMinusV1 As System.Windows.Forms.TextBox
	Public WithEvents txtPlusV3 As System.Windows.Forms.TextBox
	Public WithEvents txtPlusV2 As System.Windows.Forms.TextBox
	Public WithEvents txtPlusV1 As System.Windows.Forms.TextBox
	Public WithEvents chkIntTransfer As System.Windows.Forms.CheckBox
	Public WithEvents btnMeasADC As System.Windows.Forms.Button
	Public WithEvents txtLoops As System.Windows.Forms.TextBox
	Public WithEvents chkFast As System.Windows.Forms.CheckBox
	Public WithEvents txtWrRdCount As System.Windows.Forms.TextBox
	Public WithEvents btnWrRd As System.Windows.Forms.Button
	Public WithEvents txtVal As System.Windows.Forms.TextBox
	Public WithEvents txtRdAddr As System.Windows.Forms.TextBox
	Public WithEvents txtWrAddr As System.Windows.Forms.TextBox
	Public WithEvents btnWrite As System.Windows.Forms.Button
	Public WithEvents cmbScope3 As System.Windows.Forms.ComboBox
	Public WithEvents lblScope3 As System.Windows.Forms.Label
	Public WithEvents lblMagRes As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents lblInp2 As System.Windows.Forms.Label
	Public WithEvents lblInp1 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents cmbVoltSense As System.Windows.Forms.ComboBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents cmbCurrentSense As System.Windows.Forms.ComboBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents lblMeasADC As System.Windows.Forms.Label
	Public WithEvents lblADCSource As System.Windows.Forms.Label
	Public WithEvents cmbADCSource As System.Windows.Forms.ComboBox
	Public WithEvents lblScope2 As System.Windows.Forms.Label
	Public WithEvents cmbScope2 As System.Windows.Forms.ComboBox
	Public WithEvents lblScope1 As System.Windows.Forms.Label
	Public WithEvents cmbScope1 As System.Windows.Forms.ComboBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents lblRead As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiag2001))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkCapAnalyzerCE = New System.Windows.Forms.CheckBox()
        Me.fmeSerialCom = New System.Windows.Forms.GroupBox()
        Me.txtLength = New System.Windows.Forms.TextBox()
        Me.cmbClock = New System.Windows.Forms.ComboBox()
        Me.cmdSerialRead = New System.Windows.Forms.Button()
        Me.txtSerialRead = New System.Windows.Forms.TextBox()
        Me.cmdSerialWrite = New System.Windows.Forms.Button()
        Me.txtSerialWrite = New System.Windows.Forms.TextBox()
        Me.cmdSelectPeripheral = New System.Windows.Forms.Button()
        Me.txtSelectPeriph = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblClock = New System.Windows.Forms.Label()
        Me.fmePtPt = New System.Windows.Forms.GroupBox()
        Me.btnGetPtPtCal = New System.Windows.Forms.Button()
        Me.btnPtPtCal = New System.Windows.Forms.Button()
        Me.btnSwap = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnPintoPin = New System.Windows.Forms.Button()
        Me.txtPinGNDResult = New System.Windows.Forms.Label()
        Me.btnPinGND = New System.Windows.Forms.Button()
        Me.cmbDUTMode = New System.Windows.Forms.ComboBox()
        Me.chkPtPtMode = New System.Windows.Forms.CheckBox()
        Me.cmbDUTADC = New System.Windows.Forms.ComboBox()
        Me.cmbMeasMode = New System.Windows.Forms.ComboBox()
        Me.CMBsENSEMux = New System.Windows.Forms.ComboBox()
        Me.cmbDriveMux = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblDUTADCMuxCap = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkSetVCResMeas = New System.Windows.Forms.CheckBox()
        Me.txtFieldDacVolt = New System.Windows.Forms.TextBox()
        Me.btnMagnetRes = New System.Windows.Forms.Button()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.btnVoiceCoilSense = New System.Windows.Forms.Button()
        Me.txtPtPtAmp = New System.Windows.Forms.TextBox()
        Me.txtPtPtFreq = New System.Windows.Forms.TextBox()
        Me.chkDisableDriftComp = New System.Windows.Forms.CheckBox()
        Me.txtOffsDac2 = New System.Windows.Forms.TextBox()
        Me.txtOffsDac1 = New System.Windows.Forms.TextBox()
        Me.btnRead2 = New System.Windows.Forms.Button()
        Me.btnRd1 = New System.Windows.Forms.Button()
        Me.txtMinusV1 = New System.Windows.Forms.TextBox()
        Me.txtPlusV3 = New System.Windows.Forms.TextBox()
        Me.txtPlusV2 = New System.Windows.Forms.TextBox()
        Me.txtPlusV1 = New System.Windows.Forms.TextBox()
        Me.chkIntTransfer = New System.Windows.Forms.CheckBox()
        Me.btnMeasADC = New System.Windows.Forms.Button()
        Me.txtLoops = New System.Windows.Forms.TextBox()
        Me.chkFast = New System.Windows.Forms.CheckBox()
        Me.txtWrRdCount = New System.Windows.Forms.TextBox()
        Me.btnWrRd = New System.Windows.Forms.Button()
        Me.txtVal = New System.Windows.Forms.TextBox()
        Me.txtRdAddr = New System.Windows.Forms.TextBox()
        Me.txtWrAddr = New System.Windows.Forms.TextBox()
        Me.cmdReinit = New System.Windows.Forms.Button()
        Me.btnWrite = New System.Windows.Forms.Button()
        Me.cmbScope3 = New System.Windows.Forms.ComboBox()
        Me.lblScope3 = New System.Windows.Forms.Label()
        Me.lblMagRes = New System.Windows.Forms.Label()
        Me.lblFieldDacVolt = New System.Windows.Forms.Label()
        Me.lblPtPtVolt = New System.Windows.Forms.Label()
        Me.lblPtPtFreq = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblInp2 = New System.Windows.Forms.Label()
        Me.lblInp1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbVoltSense = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbCurrentSense = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblMeasADC = New System.Windows.Forms.Label()
        Me.lblADCSource = New System.Windows.Forms.Label()
        Me.cmbADCSource = New System.Windows.Forms.ComboBox()
        Me.lblScope2 = New System.Windows.Forms.Label()
        Me.cmbScope2 = New System.Windows.Forms.ComboBox()
        Me.lblScope1 = New System.Windows.Forms.Label()
        Me.cmbScope1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblRead = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grdHSAWriteReg = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cmdDriveMagnet = New System.Windows.Forms.CheckBox()
        Me.txtTargetRes = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtDriveV = New System.Windows.Forms.TextBox()
        Me.cmdGetQPSStatus = New System.Windows.Forms.Button()
        Me.ucUIFeatures = New Quasi97.ucFeatureVector()
        Me.chkReadADC = New System.Windows.Forms.CheckBox()
        Me.fmeSerialCom.SuspendLayout()
        Me.fmePtPt.SuspendLayout()
        CType(Me.grdHSAWriteReg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkCapAnalyzerCE
        '
        Me.chkCapAnalyzerCE.BackColor = System.Drawing.SystemColors.Control
        Me.chkCapAnalyzerCE.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCapAnalyzerCE.Checked = True
        Me.chkCapAnalyzerCE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCapAnalyzerCE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCapAnalyzerCE.Location = New System.Drawing.Point(180, 280)
        Me.chkCapAnalyzerCE.Name = "chkCapAnalyzerCE"
        Me.chkCapAnalyzerCE.Size = New System.Drawing.Size(107, 19)
        Me.chkCapAnalyzerCE.TabIndex = 81
        Me.chkCapAnalyzerCE.Text = "Cap Analyzer CE"
        Me.chkCapAnalyzerCE.UseVisualStyleBackColor = False
        '
        'fmeSerialCom
        '
        Me.fmeSerialCom.BackColor = System.Drawing.SystemColors.Control
        Me.fmeSerialCom.Controls.Add(Me.txtLength)
        Me.fmeSerialCom.Controls.Add(Me.cmbClock)
        Me.fmeSerialCom.Controls.Add(Me.cmdSerialRead)
        Me.fmeSerialCom.Controls.Add(Me.txtSerialRead)
        Me.fmeSerialCom.Controls.Add(Me.cmdSerialWrite)
        Me.fmeSerialCom.Controls.Add(Me.txtSerialWrite)
        Me.fmeSerialCom.Controls.Add(Me.cmdSelectPeripheral)
        Me.fmeSerialCom.Controls.Add(Me.txtSelectPeriph)
        Me.fmeSerialCom.Controls.Add(Me.Label18)
        Me.fmeSerialCom.Controls.Add(Me.lblClock)
        Me.fmeSerialCom.ForeColor = System.Drawing.SystemColors.Highlight
        Me.fmeSerialCom.Location = New System.Drawing.Point(510, 188)
        Me.fmeSerialCom.Name = "fmeSerialCom"
        Me.fmeSerialCom.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeSerialCom.Size = New System.Drawing.Size(205, 154)
        Me.fmeSerialCom.TabIndex = 70
        Me.fmeSerialCom.TabStop = False
        Me.fmeSerialCom.Text = "Serial Communication"
        '
        'txtLength
        '
        Me.txtLength.AcceptsReturn = True
        Me.txtLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLength.Location = New System.Drawing.Point(132, 39)
        Me.txtLength.MaxLength = 0
        Me.txtLength.Name = "txtLength"
        Me.txtLength.Size = New System.Drawing.Size(51, 20)
        Me.txtLength.TabIndex = 80
        Me.txtLength.Text = "16"
        '
        'cmbClock
        '
        Me.cmbClock.BackColor = System.Drawing.SystemColors.Window
        Me.cmbClock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbClock.Items.AddRange(New Object() {"SERCLK", "HS3"})
        Me.cmbClock.Location = New System.Drawing.Point(132, 17)
        Me.cmbClock.Name = "cmbClock"
        Me.cmbClock.Size = New System.Drawing.Size(69, 21)
        Me.cmbClock.TabIndex = 78
        '
        'cmdSerialRead
        '
        Me.cmdSerialRead.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSerialRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSerialRead.Location = New System.Drawing.Point(8, 84)
        Me.cmdSerialRead.Name = "cmdSerialRead"
        Me.cmdSerialRead.Size = New System.Drawing.Size(121, 23)
        Me.cmdSerialRead.TabIndex = 76
        Me.cmdSerialRead.Text = "Serial Read"
        Me.cmdSerialRead.UseVisualStyleBackColor = True
        '
        'txtSerialRead
        '
        Me.txtSerialRead.AcceptsReturn = True
        Me.txtSerialRead.BackColor = System.Drawing.SystemColors.Window
        Me.txtSerialRead.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSerialRead.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSerialRead.Location = New System.Drawing.Point(132, 85)
        Me.txtSerialRead.MaxLength = 0
        Me.txtSerialRead.Name = "txtSerialRead"
        Me.txtSerialRead.Size = New System.Drawing.Size(51, 20)
        Me.txtSerialRead.TabIndex = 75
        Me.txtSerialRead.Text = "0"
        '
        'cmdSerialWrite
        '
        Me.cmdSerialWrite.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSerialWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSerialWrite.Location = New System.Drawing.Point(8, 59)
        Me.cmdSerialWrite.Name = "cmdSerialWrite"
        Me.cmdSerialWrite.Size = New System.Drawing.Size(121, 23)
        Me.cmdSerialWrite.TabIndex = 74
        Me.cmdSerialWrite.Text = "Serial Write"
        Me.cmdSerialWrite.UseVisualStyleBackColor = True
        '
        'txtSerialWrite
        '
        Me.txtSerialWrite.AcceptsReturn = True
        Me.txtSerialWrite.BackColor = System.Drawing.SystemColors.Window
        Me.txtSerialWrite.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSerialWrite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSerialWrite.Location = New System.Drawing.Point(132, 61)
        Me.txtSerialWrite.MaxLength = 0
        Me.txtSerialWrite.Name = "txtSerialWrite"
        Me.txtSerialWrite.Size = New System.Drawing.Size(51, 20)
        Me.txtSerialWrite.TabIndex = 73
        Me.txtSerialWrite.Text = "0"
        '
        'cmdSelectPeripheral
        '
        Me.cmdSelectPeripheral.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectPeripheral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectPeripheral.Location = New System.Drawing.Point(8, 110)
        Me.cmdSelectPeripheral.Name = "cmdSelectPeripheral"
        Me.cmdSelectPeripheral.Size = New System.Drawing.Size(121, 23)
        Me.cmdSelectPeripheral.TabIndex = 72
        Me.cmdSelectPeripheral.Text = "Select Peripheral (hex)"
        Me.cmdSelectPeripheral.UseVisualStyleBackColor = True
        '
        'txtSelectPeriph
        '
        Me.txtSelectPeriph.AcceptsReturn = True
        Me.txtSelectPeriph.BackColor = System.Drawing.SystemColors.Window
        Me.txtSelectPeriph.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSelectPeriph.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSelectPeriph.Location = New System.Drawing.Point(132, 111)
        Me.txtSelectPeriph.MaxLength = 0
        Me.txtSelectPeriph.Name = "txtSelectPeriph"
        Me.txtSelectPeriph.Size = New System.Drawing.Size(51, 20)
        Me.txtSelectPeriph.TabIndex = 71
        Me.txtSelectPeriph.Text = "0"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(88, 41)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 13)
        Me.Label18.TabIndex = 79
        Me.Label18.Text = "Length"
        '
        'lblClock
        '
        Me.lblClock.AutoSize = True
        Me.lblClock.BackColor = System.Drawing.SystemColors.Control
        Me.lblClock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClock.Location = New System.Drawing.Point(66, 20)
        Me.lblClock.Name = "lblClock"
        Me.lblClock.Size = New System.Drawing.Size(63, 13)
        Me.lblClock.TabIndex = 77
        Me.lblClock.Text = "Clock Mask"
        '
        'fmePtPt
        '
        Me.fmePtPt.BackColor = System.Drawing.SystemColors.Control
        Me.fmePtPt.Controls.Add(Me.btnGetPtPtCal)
        Me.fmePtPt.Controls.Add(Me.btnPtPtCal)
        Me.fmePtPt.Controls.Add(Me.btnSwap)
        Me.fmePtPt.Controls.Add(Me.Label20)
        Me.fmePtPt.Controls.Add(Me.btnPintoPin)
        Me.fmePtPt.Controls.Add(Me.txtPinGNDResult)
        Me.fmePtPt.Controls.Add(Me.btnPinGND)
        Me.fmePtPt.Controls.Add(Me.cmbDUTMode)
        Me.fmePtPt.Controls.Add(Me.chkPtPtMode)
        Me.fmePtPt.Controls.Add(Me.cmbDUTADC)
        Me.fmePtPt.Controls.Add(Me.cmbMeasMode)
        Me.fmePtPt.Controls.Add(Me.CMBsENSEMux)
        Me.fmePtPt.Controls.Add(Me.cmbDriveMux)
        Me.fmePtPt.Controls.Add(Me.Label17)
        Me.fmePtPt.Controls.Add(Me.lblDUTADCMuxCap)
        Me.fmePtPt.Controls.Add(Me.Label16)
        Me.fmePtPt.Controls.Add(Me.Label15)
        Me.fmePtPt.Controls.Add(Me.Label14)
        Me.fmePtPt.ForeColor = System.Drawing.SystemColors.Highlight
        Me.fmePtPt.Location = New System.Drawing.Point(296, 188)
        Me.fmePtPt.Name = "fmePtPt"
        Me.fmePtPt.Padding = New System.Windows.Forms.Padding(0)
        Me.fmePtPt.Size = New System.Drawing.Size(209, 225)
        Me.fmePtPt.TabIndex = 58
        Me.fmePtPt.TabStop = False
        Me.fmePtPt.Text = "Point to Point"
        '
        'btnGetPtPtCal
        '
        Me.btnGetPtPtCal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnGetPtPtCal.Location = New System.Drawing.Point(81, 198)
        Me.btnGetPtPtCal.Name = "btnGetPtPtCal"
        Me.btnGetPtPtCal.Size = New System.Drawing.Size(52, 24)
        Me.btnGetPtPtCal.TabIndex = 76
        Me.btnGetPtPtCal.Text = "ptpCal?"
        Me.btnGetPtPtCal.UseVisualStyleBackColor = True
        '
        'btnPtPtCal
        '
        Me.btnPtPtCal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnPtPtCal.Location = New System.Drawing.Point(29, 198)
        Me.btnPtPtCal.Name = "btnPtPtCal"
        Me.btnPtPtCal.Size = New System.Drawing.Size(52, 24)
        Me.btnPtPtCal.TabIndex = 75
        Me.btnPtPtCal.Text = "ptptCal"
        Me.btnPtPtCal.UseVisualStyleBackColor = True
        '
        'btnSwap
        '
        Me.btnSwap.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnSwap.Location = New System.Drawing.Point(144, 13)
        Me.btnSwap.Name = "btnSwap"
        Me.btnSwap.Size = New System.Drawing.Size(62, 26)
        Me.btnSwap.TabIndex = 74
        Me.btnSwap.Text = "swap"
        Me.btnSwap.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(141, 166)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(57, 13)
        Me.Label20.TabIndex = 73
        Me.Label20.Text = "Res (Ohm)"
        '
        'btnPintoPin
        '
        Me.btnPintoPin.BackColor = System.Drawing.SystemColors.Control
        Me.btnPintoPin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPintoPin.Location = New System.Drawing.Point(29, 176)
        Me.btnPintoPin.Name = "btnPintoPin"
        Me.btnPintoPin.Size = New System.Drawing.Size(104, 23)
        Me.btnPintoPin.TabIndex = 72
        Me.btnPintoPin.Text = "Read Pin to Pin"
        Me.btnPintoPin.UseVisualStyleBackColor = True
        '
        'txtPinGNDResult
        '
        Me.txtPinGNDResult.BackColor = System.Drawing.SystemColors.Window
        Me.txtPinGNDResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPinGNDResult.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPinGNDResult.Location = New System.Drawing.Point(139, 185)
        Me.txtPinGNDResult.Name = "txtPinGNDResult"
        Me.txtPinGNDResult.Size = New System.Drawing.Size(59, 21)
        Me.txtPinGNDResult.TabIndex = 71
        Me.txtPinGNDResult.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnPinGND
        '
        Me.btnPinGND.BackColor = System.Drawing.SystemColors.Control
        Me.btnPinGND.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPinGND.Location = New System.Drawing.Point(29, 154)
        Me.btnPinGND.Name = "btnPinGND"
        Me.btnPinGND.Size = New System.Drawing.Size(104, 23)
        Me.btnPinGND.TabIndex = 70
        Me.btnPinGND.Text = "Read Pin to GND"
        Me.btnPinGND.UseVisualStyleBackColor = True
        '
        'cmbDUTMode
        '
        Me.cmbDUTMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDUTMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDUTMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDUTMode.Items.AddRange(New Object() {"TristateGND", "TristateUNGND", "NormalGND", "NormalUNGND"})
        Me.cmbDUTMode.Location = New System.Drawing.Point(87, 45)
        Me.cmbDUTMode.Name = "cmbDUTMode"
        Me.cmbDUTMode.Size = New System.Drawing.Size(119, 21)
        Me.cmbDUTMode.TabIndex = 68
        '
        'chkPtPtMode
        '
        Me.chkPtPtMode.BackColor = System.Drawing.SystemColors.Control
        Me.chkPtPtMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPtPtMode.Location = New System.Drawing.Point(14, 20)
        Me.chkPtPtMode.Name = "chkPtPtMode"
        Me.chkPtPtMode.Size = New System.Drawing.Size(135, 19)
        Me.chkPtPtMode.TabIndex = 67
        Me.chkPtPtMode.Text = "Point to Point mode"
        Me.chkPtPtMode.UseVisualStyleBackColor = False
        '
        'cmbDUTADC
        '
        Me.cmbDUTADC.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDUTADC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDUTADC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDUTADC.Items.AddRange(New Object() {"0-VSNS", "1-PtTSTRefB", "2-PtTSTDRV", "3-PtTSTRefA", "4-VCSnsDiff", "5-CrntRef", "6-MuxBSns", "7-VCPol"})
        Me.cmbDUTADC.Location = New System.Drawing.Point(87, 129)
        Me.cmbDUTADC.Name = "cmbDUTADC"
        Me.cmbDUTADC.Size = New System.Drawing.Size(119, 21)
        Me.cmbDUTADC.TabIndex = 65
        '
        'cmbMeasMode
        '
        Me.cmbMeasMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMeasMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMeasMode.Items.AddRange(New Object() {"02-VCRes", "06-PinPin", "07-PinGND", "08-VCPol", "0C-VCInd", "0D-CapGND", "10-DiodeCal"})
        Me.cmbMeasMode.Location = New System.Drawing.Point(87, 108)
        Me.cmbMeasMode.Name = "cmbMeasMode"
        Me.cmbMeasMode.Size = New System.Drawing.Size(119, 21)
        Me.cmbMeasMode.TabIndex = 63
        '
        'CMBsENSEMux
        '
        Me.CMBsENSEMux.BackColor = System.Drawing.SystemColors.Window
        Me.CMBsENSEMux.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMBsENSEMux.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMBsENSEMux.Items.AddRange(New Object() {"00-Internal", "01-WDY", "02-WDX", "03-WRRD", "04-VC1", "05-VC2", "06-DAT0", "07-DAT1", "08-CLK_DAT2", "09-SEN_DAT3", "0A-HS2_DAT4", "0B-BE_DAT5", "0C-HS3_DAT6", "0D-INP2_DAT7", "0E-HS1_DAT8", "0F-HS0_DAT9", "10-FLT", "11-RDN", "12-RDP", "13-V1A", "14-V1B", "15-V2A", "16-V2B", "17-V4A", "18-V4B", "19-EXT1", "1A-EXT2", "1B-EXT3", "1C-EXT4", "1D-EXT5", "1E-EXT6", "1F-EXT7"})
        Me.CMBsENSEMux.Location = New System.Drawing.Point(87, 87)
        Me.CMBsENSEMux.Name = "CMBsENSEMux"
        Me.CMBsENSEMux.Size = New System.Drawing.Size(119, 21)
        Me.CMBsENSEMux.TabIndex = 62
        '
        'cmbDriveMux
        '
        Me.cmbDriveMux.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDriveMux.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDriveMux.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDriveMux.Items.AddRange(New Object() {"00-Internal", "01-WDY", "02-WDX", "03-WRRD", "04-VC1", "05-VC2", "06-DAT0", "07-DAT1", "08-CLK_DAT2", "09-SEN_DAT3", "0A-HS2_DAT4", "0B-BE_DAT5", "0C-HS3_DAT6", "0D-INP2_DAT7", "0E-HS1_DAT8", "0F-HS0_DAT9", "10-FLT", "11-RDN", "12-RDP", "13-V1A", "14-V1B", "15-V2A", "16-V2B", "17-V4A", "18-V4B", "19-EXT1", "1A-EXT2", "1B-EXT3", "1C-EXT4", "1D-EXT5", "1E-EXT6", "1F-EXT7"})
        Me.cmbDriveMux.Location = New System.Drawing.Point(87, 66)
        Me.cmbDriveMux.Name = "cmbDriveMux"
        Me.cmbDriveMux.Size = New System.Drawing.Size(119, 21)
        Me.cmbDriveMux.TabIndex = 61
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(21, 48)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 13)
        Me.Label17.TabIndex = 69
        Me.Label17.Text = "DUT Mode"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDUTADCMuxCap
        '
        Me.lblDUTADCMuxCap.AutoSize = True
        Me.lblDUTADCMuxCap.BackColor = System.Drawing.SystemColors.Control
        Me.lblDUTADCMuxCap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDUTADCMuxCap.Location = New System.Drawing.Point(26, 130)
        Me.lblDUTADCMuxCap.Name = "lblDUTADCMuxCap"
        Me.lblDUTADCMuxCap.Size = New System.Drawing.Size(55, 13)
        Me.lblDUTADCMuxCap.TabIndex = 66
        Me.lblDUTADCMuxCap.Text = "DUT ADC"
        Me.lblDUTADCMuxCap.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(18, 109)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(63, 13)
        Me.Label16.TabIndex = 64
        Me.Label16.Text = "Meas Mode"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(26, 69)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 13)
        Me.Label15.TabIndex = 60
        Me.Label15.Text = "Drive Mux"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(21, 90)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 13)
        Me.Label14.TabIndex = 59
        Me.Label14.Text = "Sense Mux"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkSetVCResMeas
        '
        Me.chkSetVCResMeas.BackColor = System.Drawing.SystemColors.Control
        Me.chkSetVCResMeas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetVCResMeas.Location = New System.Drawing.Point(4, 145)
        Me.chkSetVCResMeas.Name = "chkSetVCResMeas"
        Me.chkSetVCResMeas.Size = New System.Drawing.Size(135, 19)
        Me.chkSetVCResMeas.TabIndex = 57
        Me.chkSetVCResMeas.Text = "VC Res Measurement"
        Me.chkSetVCResMeas.UseVisualStyleBackColor = False
        '
        'txtFieldDacVolt
        '
        Me.txtFieldDacVolt.AcceptsReturn = True
        Me.txtFieldDacVolt.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldDacVolt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFieldDacVolt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFieldDacVolt.Location = New System.Drawing.Point(222, 169)
        Me.txtFieldDacVolt.MaxLength = 0
        Me.txtFieldDacVolt.Name = "txtFieldDacVolt"
        Me.txtFieldDacVolt.Size = New System.Drawing.Size(51, 20)
        Me.txtFieldDacVolt.TabIndex = 11
        Me.txtFieldDacVolt.Text = "0.5"
        '
        'btnMagnetRes
        '
        Me.btnMagnetRes.BackColor = System.Drawing.SystemColors.Control
        Me.btnMagnetRes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMagnetRes.Location = New System.Drawing.Point(2, 167)
        Me.btnMagnetRes.Name = "btnMagnetRes"
        Me.btnMagnetRes.Size = New System.Drawing.Size(141, 36)
        Me.btnMagnetRes.TabIndex = 10
        Me.btnMagnetRes.Text = "Magnet Resistance (Ohm)"
        Me.btnMagnetRes.UseVisualStyleBackColor = True
        '
        'btnRead
        '
        Me.btnRead.BackColor = System.Drawing.SystemColors.Control
        Me.btnRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRead.Location = New System.Drawing.Point(4, 51)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(139, 25)
        Me.btnRead.TabIndex = 2
        Me.btnRead.Text = "Read"
        Me.btnRead.UseVisualStyleBackColor = True
        '
        'btnVoiceCoilSense
        '
        Me.btnVoiceCoilSense.BackColor = System.Drawing.SystemColors.Control
        Me.btnVoiceCoilSense.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnVoiceCoilSense.Location = New System.Drawing.Point(2, 117)
        Me.btnVoiceCoilSense.Name = "btnVoiceCoilSense"
        Me.btnVoiceCoilSense.Size = New System.Drawing.Size(141, 25)
        Me.btnVoiceCoilSense.TabIndex = 7
        Me.btnVoiceCoilSense.Text = "Select Voice Coil Sense"
        Me.btnVoiceCoilSense.UseVisualStyleBackColor = True
        '
        'txtPtPtAmp
        '
        Me.txtPtPtAmp.AcceptsReturn = True
        Me.txtPtPtAmp.BackColor = System.Drawing.SystemColors.Window
        Me.txtPtPtAmp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPtPtAmp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPtPtAmp.Location = New System.Drawing.Point(222, 143)
        Me.txtPtPtAmp.MaxLength = 0
        Me.txtPtPtAmp.Name = "txtPtPtAmp"
        Me.txtPtPtAmp.Size = New System.Drawing.Size(51, 20)
        Me.txtPtPtAmp.TabIndex = 9
        Me.txtPtPtAmp.Text = ".006"
        '
        'txtPtPtFreq
        '
        Me.txtPtPtFreq.AcceptsReturn = True
        Me.txtPtPtFreq.BackColor = System.Drawing.SystemColors.Window
        Me.txtPtPtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPtPtFreq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPtPtFreq.Location = New System.Drawing.Point(222, 119)
        Me.txtPtPtFreq.MaxLength = 0
        Me.txtPtPtFreq.Name = "txtPtPtFreq"
        Me.txtPtPtFreq.Size = New System.Drawing.Size(51, 20)
        Me.txtPtPtFreq.TabIndex = 8
        Me.txtPtPtFreq.Text = "50"
        '
        'chkDisableDriftComp
        '
        Me.chkDisableDriftComp.AutoSize = True
        Me.chkDisableDriftComp.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisableDriftComp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisableDriftComp.Location = New System.Drawing.Point(290, 61)
        Me.chkDisableDriftComp.Name = "chkDisableDriftComp"
        Me.chkDisableDriftComp.Size = New System.Drawing.Size(153, 17)
        Me.chkDisableDriftComp.TabIndex = 17
        Me.chkDisableDriftComp.Text = "Disable Drift Compensation"
        Me.chkDisableDriftComp.UseVisualStyleBackColor = False
        '
        'txtOffsDac2
        '
        Me.txtOffsDac2.AcceptsReturn = True
        Me.txtOffsDac2.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffsDac2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOffsDac2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOffsDac2.Location = New System.Drawing.Point(474, 91)
        Me.txtOffsDac2.MaxLength = 0
        Me.txtOffsDac2.Name = "txtOffsDac2"
        Me.txtOffsDac2.Size = New System.Drawing.Size(57, 20)
        Me.txtOffsDac2.TabIndex = 23
        Me.txtOffsDac2.Text = "0"
        '
        'txtOffsDac1
        '
        Me.txtOffsDac1.AcceptsReturn = True
        Me.txtOffsDac1.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffsDac1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOffsDac1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOffsDac1.Location = New System.Drawing.Point(476, 59)
        Me.txtOffsDac1.MaxLength = 0
        Me.txtOffsDac1.Name = "txtOffsDac1"
        Me.txtOffsDac1.Size = New System.Drawing.Size(57, 20)
        Me.txtOffsDac1.TabIndex = 22
        Me.txtOffsDac1.Text = "0"
        '
        'btnRead2
        '
        Me.btnRead2.BackColor = System.Drawing.SystemColors.Control
        Me.btnRead2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRead2.Location = New System.Drawing.Point(174, 249)
        Me.btnRead2.Name = "btnRead2"
        Me.btnRead2.Size = New System.Drawing.Size(69, 23)
        Me.btnRead2.TabIndex = 13
        Me.btnRead2.Text = "HSAOUT 1"
        Me.btnRead2.UseVisualStyleBackColor = True
        '
        'btnRd1
        '
        Me.btnRd1.BackColor = System.Drawing.SystemColors.Control
        Me.btnRd1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRd1.Location = New System.Drawing.Point(174, 221)
        Me.btnRd1.Name = "btnRd1"
        Me.btnRd1.Size = New System.Drawing.Size(69, 23)
        Me.btnRd1.TabIndex = 12
        Me.btnRd1.Text = "Pr Fault"
        Me.btnRd1.UseVisualStyleBackColor = True
        '
        'txtMinusV1
        '
        Me.txtMinusV1.AcceptsReturn = True
        Me.txtMinusV1.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinusV1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinusV1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinusV1.Location = New System.Drawing.Point(410, 136)
        Me.txtMinusV1.MaxLength = 0
        Me.txtMinusV1.Name = "txtMinusV1"
        Me.txtMinusV1.Size = New System.Drawing.Size(57, 20)
        Me.txtMinusV1.TabIndex = 21
        Me.txtMinusV1.Text = "0"
        '
        'txtPlusV3
        '
        Me.txtPlusV3.AcceptsReturn = True
        Me.txtPlusV3.BackColor = System.Drawing.SystemColors.Window
        Me.txtPlusV3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPlusV3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPlusV3.Location = New System.Drawing.Point(322, 136)
        Me.txtPlusV3.MaxLength = 0
        Me.txtPlusV3.Name = "txtPlusV3"
        Me.txtPlusV3.Size = New System.Drawing.Size(57, 20)
        Me.txtPlusV3.TabIndex = 20
        Me.txtPlusV3.Text = "0"
        '
        'txtPlusV2
        '
        Me.txtPlusV2.AcceptsReturn = True
        Me.txtPlusV2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPlusV2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPlusV2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPlusV2.Location = New System.Drawing.Point(410, 111)
        Me.txtPlusV2.MaxLength = 0
        Me.txtPlusV2.Name = "txtPlusV2"
        Me.txtPlusV2.Size = New System.Drawing.Size(57, 20)
        Me.txtPlusV2.TabIndex = 19
        Me.txtPlusV2.Text = "0"
        '
        'txtPlusV1
        '
        Me.txtPlusV1.AcceptsReturn = True
        Me.txtPlusV1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPlusV1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPlusV1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPlusV1.Location = New System.Drawing.Point(322, 111)
        Me.txtPlusV1.MaxLength = 0
        Me.txtPlusV1.Name = "txtPlusV1"
        Me.txtPlusV1.Size = New System.Drawing.Size(57, 20)
        Me.txtPlusV1.TabIndex = 18
        Me.txtPlusV1.Text = "0"
        '
        'chkIntTransfer
        '
        Me.chkIntTransfer.AutoSize = True
        Me.chkIntTransfer.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntTransfer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntTransfer.Location = New System.Drawing.Point(290, 45)
        Me.chkIntTransfer.Name = "chkIntTransfer"
        Me.chkIntTransfer.Size = New System.Drawing.Size(134, 17)
        Me.chkIntTransfer.TabIndex = 16
        Me.chkIntTransfer.Text = "Internal Transfer Curve"
        Me.chkIntTransfer.UseVisualStyleBackColor = False
        '
        'btnMeasADC
        '
        Me.btnMeasADC.BackColor = System.Drawing.SystemColors.Control
        Me.btnMeasADC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMeasADC.Location = New System.Drawing.Point(544, 134)
        Me.btnMeasADC.Name = "btnMeasADC"
        Me.btnMeasADC.Size = New System.Drawing.Size(141, 23)
        Me.btnMeasADC.TabIndex = 31
        Me.btnMeasADC.Text = "Measure ADC (V)"
        Me.btnMeasADC.UseVisualStyleBackColor = True
        '
        'txtLoops
        '
        Me.txtLoops.AcceptsReturn = True
        Me.txtLoops.BackColor = System.Drawing.SystemColors.Window
        Me.txtLoops.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLoops.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLoops.Location = New System.Drawing.Point(482, 20)
        Me.txtLoops.MaxLength = 0
        Me.txtLoops.Name = "txtLoops"
        Me.txtLoops.Size = New System.Drawing.Size(57, 20)
        Me.txtLoops.TabIndex = 24
        Me.txtLoops.Text = "1"
        '
        'chkFast
        '
        Me.chkFast.BackColor = System.Drawing.SystemColors.Control
        Me.chkFast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFast.Location = New System.Drawing.Point(314, 4)
        Me.chkFast.Name = "chkFast"
        Me.chkFast.Size = New System.Drawing.Size(69, 16)
        Me.chkFast.TabIndex = 14
        Me.chkFast.TabStop = False
        Me.chkFast.Text = "Burst I/O"
        Me.chkFast.UseVisualStyleBackColor = False
        '
        'txtWrRdCount
        '
        Me.txtWrRdCount.AcceptsReturn = True
        Me.txtWrRdCount.BackColor = System.Drawing.SystemColors.Window
        Me.txtWrRdCount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWrRdCount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWrRdCount.Location = New System.Drawing.Point(482, 2)
        Me.txtWrRdCount.MaxLength = 0
        Me.txtWrRdCount.Name = "txtWrRdCount"
        Me.txtWrRdCount.Size = New System.Drawing.Size(57, 20)
        Me.txtWrRdCount.TabIndex = 15
        Me.txtWrRdCount.Text = "3"
        '
        'btnWrRd
        '
        Me.btnWrRd.BackColor = System.Drawing.SystemColors.Control
        Me.btnWrRd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnWrRd.Location = New System.Drawing.Point(158, 2)
        Me.btnWrRd.Name = "btnWrRd"
        Me.btnWrRd.Size = New System.Drawing.Size(141, 36)
        Me.btnWrRd.TabIndex = 1
        Me.btnWrRd.Text = "Write/Read"
        Me.btnWrRd.UseVisualStyleBackColor = True
        '
        'txtVal
        '
        Me.txtVal.AcceptsReturn = True
        Me.txtVal.BackColor = System.Drawing.SystemColors.Window
        Me.txtVal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVal.Location = New System.Drawing.Point(210, 83)
        Me.txtVal.MaxLength = 0
        Me.txtVal.Name = "txtVal"
        Me.txtVal.Size = New System.Drawing.Size(67, 20)
        Me.txtVal.TabIndex = 6
        Me.txtVal.Text = "0"
        '
        'txtRdAddr
        '
        Me.txtRdAddr.AcceptsReturn = True
        Me.txtRdAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtRdAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRdAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRdAddr.Location = New System.Drawing.Point(152, 57)
        Me.txtRdAddr.MaxLength = 0
        Me.txtRdAddr.Name = "txtRdAddr"
        Me.txtRdAddr.Size = New System.Drawing.Size(47, 20)
        Me.txtRdAddr.TabIndex = 3
        Me.txtRdAddr.Text = "6"
        '
        'txtWrAddr
        '
        Me.txtWrAddr.AcceptsReturn = True
        Me.txtWrAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtWrAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWrAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWrAddr.Location = New System.Drawing.Point(152, 83)
        Me.txtWrAddr.MaxLength = 0
        Me.txtWrAddr.Name = "txtWrAddr"
        Me.txtWrAddr.Size = New System.Drawing.Size(47, 20)
        Me.txtWrAddr.TabIndex = 5
        Me.txtWrAddr.Text = "0"
        '
        'cmdReinit
        '
        Me.cmdReinit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReinit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReinit.Location = New System.Drawing.Point(2, 2)
        Me.cmdReinit.Name = "cmdReinit"
        Me.cmdReinit.Size = New System.Drawing.Size(141, 36)
        Me.cmdReinit.TabIndex = 0
        Me.cmdReinit.Text = "Initialize"
        Me.cmdReinit.UseVisualStyleBackColor = True
        '
        'btnWrite
        '
        Me.btnWrite.BackColor = System.Drawing.SystemColors.Control
        Me.btnWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnWrite.Location = New System.Drawing.Point(4, 77)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(139, 28)
        Me.btnWrite.TabIndex = 4
        Me.btnWrite.Text = "Write"
        Me.btnWrite.UseVisualStyleBackColor = True
        '
        'cmbScope3
        '
        Me.cmbScope3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScope3.Location = New System.Drawing.Point(622, 49)
        Me.cmbScope3.Name = "cmbScope3"
        Me.cmbScope3.Size = New System.Drawing.Size(157, 21)
        Me.cmbScope3.TabIndex = 27
        '
        'lblScope3
        '
        Me.lblScope3.AutoSize = True
        Me.lblScope3.BackColor = System.Drawing.SystemColors.Control
        Me.lblScope3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScope3.Location = New System.Drawing.Point(566, 51)
        Me.lblScope3.Name = "lblScope3"
        Me.lblScope3.Size = New System.Drawing.Size(47, 13)
        Me.lblScope3.TabIndex = 33
        Me.lblScope3.Text = "Scope 3"
        Me.lblScope3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMagRes
        '
        Me.lblMagRes.BackColor = System.Drawing.SystemColors.Window
        Me.lblMagRes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMagRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMagRes.Location = New System.Drawing.Point(222, 192)
        Me.lblMagRes.Name = "lblMagRes"
        Me.lblMagRes.Size = New System.Drawing.Size(53, 18)
        Me.lblMagRes.TabIndex = 34
        '
        'lblFieldDacVolt
        '
        Me.lblFieldDacVolt.AutoSize = True
        Me.lblFieldDacVolt.Location = New System.Drawing.Point(151, 171)
        Me.lblFieldDacVolt.Name = "lblFieldDacVolt"
        Me.lblFieldDacVolt.Size = New System.Drawing.Size(71, 13)
        Me.lblFieldDacVolt.TabIndex = 35
        Me.lblFieldDacVolt.Text = "Field Dac (V):"
        '
        'lblPtPtVolt
        '
        Me.lblPtPtVolt.AutoSize = True
        Me.lblPtPtVolt.Location = New System.Drawing.Point(152, 145)
        Me.lblPtPtVolt.Name = "lblPtPtVolt"
        Me.lblPtPtVolt.Size = New System.Drawing.Size(70, 13)
        Me.lblPtPtVolt.TabIndex = 36
        Me.lblPtPtVolt.Text = "PtPt Amp (V):"
        '
        'lblPtPtFreq
        '
        Me.lblPtPtFreq.AutoSize = True
        Me.lblPtPtFreq.Location = New System.Drawing.Point(142, 121)
        Me.lblPtPtFreq.Name = "lblPtPtFreq"
        Me.lblPtPtFreq.Size = New System.Drawing.Size(80, 13)
        Me.lblPtPtFreq.TabIndex = 37
        Me.lblPtPtFreq.Text = "PtPt Freq (KHz)"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(458, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(81, 16)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "Offs DAC 2 (V):"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(460, 46)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(81, 16)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "Offs DAC 1 (V):"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInp2
        '
        Me.lblInp2.BackColor = System.Drawing.SystemColors.Window
        Me.lblInp2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInp2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblInp2.Location = New System.Drawing.Point(246, 249)
        Me.lblInp2.Name = "lblInp2"
        Me.lblInp2.Size = New System.Drawing.Size(35, 23)
        Me.lblInp2.TabIndex = 40
        '
        'lblInp1
        '
        Me.lblInp1.BackColor = System.Drawing.SystemColors.Window
        Me.lblInp1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInp1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblInp1.Location = New System.Drawing.Point(246, 219)
        Me.lblInp1.Name = "lblInp1"
        Me.lblInp1.Size = New System.Drawing.Size(35, 23)
        Me.lblInp1.TabIndex = 41
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(384, 137)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 13)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "-V1:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(293, 137)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 13)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "+V3:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(381, 113)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 13)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "+V2:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(293, 113)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "+V1:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbVoltSense
        '
        Me.cmbVoltSense.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVoltSense.Location = New System.Drawing.Point(622, 70)
        Me.cmbVoltSense.Name = "cmbVoltSense"
        Me.cmbVoltSense.Size = New System.Drawing.Size(157, 21)
        Me.cmbVoltSense.TabIndex = 28
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(547, 73)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "DUT Volt mux"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbCurrentSense
        '
        Me.cmbCurrentSense.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurrentSense.Location = New System.Drawing.Point(622, 91)
        Me.cmbCurrentSense.Name = "cmbCurrentSense"
        Me.cmbCurrentSense.Size = New System.Drawing.Size(157, 21)
        Me.cmbCurrentSense.TabIndex = 29
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(531, 94)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 13)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "DUT Current mux"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMeasADC
        '
        Me.lblMeasADC.BackColor = System.Drawing.SystemColors.Window
        Me.lblMeasADC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMeasADC.Location = New System.Drawing.Point(688, 134)
        Me.lblMeasADC.Name = "lblMeasADC"
        Me.lblMeasADC.Size = New System.Drawing.Size(89, 21)
        Me.lblMeasADC.TabIndex = 48
        Me.lblMeasADC.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblADCSource
        '
        Me.lblADCSource.AutoSize = True
        Me.lblADCSource.BackColor = System.Drawing.SystemColors.Control
        Me.lblADCSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblADCSource.Location = New System.Drawing.Point(547, 114)
        Me.lblADCSource.Name = "lblADCSource"
        Me.lblADCSource.Size = New System.Drawing.Size(66, 13)
        Me.lblADCSource.TabIndex = 49
        Me.lblADCSource.Text = "ADC Source"
        Me.lblADCSource.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbADCSource
        '
        Me.cmbADCSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbADCSource.Location = New System.Drawing.Point(622, 112)
        Me.cmbADCSource.Name = "cmbADCSource"
        Me.cmbADCSource.Size = New System.Drawing.Size(157, 21)
        Me.cmbADCSource.TabIndex = 30
        '
        'lblScope2
        '
        Me.lblScope2.AutoSize = True
        Me.lblScope2.BackColor = System.Drawing.SystemColors.Control
        Me.lblScope2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScope2.Location = New System.Drawing.Point(566, 30)
        Me.lblScope2.Name = "lblScope2"
        Me.lblScope2.Size = New System.Drawing.Size(47, 13)
        Me.lblScope2.TabIndex = 50
        Me.lblScope2.Text = "Scope 2"
        Me.lblScope2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbScope2
        '
        Me.cmbScope2.DisplayMember = "UsrStr"
        Me.cmbScope2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScope2.Location = New System.Drawing.Point(622, 28)
        Me.cmbScope2.Name = "cmbScope2"
        Me.cmbScope2.Size = New System.Drawing.Size(157, 21)
        Me.cmbScope2.TabIndex = 26
        Me.cmbScope2.ValueMember = "Value"
        '
        'lblScope1
        '
        Me.lblScope1.AutoSize = True
        Me.lblScope1.BackColor = System.Drawing.SystemColors.Control
        Me.lblScope1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScope1.Location = New System.Drawing.Point(566, 8)
        Me.lblScope1.Name = "lblScope1"
        Me.lblScope1.Size = New System.Drawing.Size(47, 13)
        Me.lblScope1.TabIndex = 51
        Me.lblScope1.Text = "Scope 1"
        Me.lblScope1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbScope1
        '
        Me.cmbScope1.DisplayMember = "UsrStr"
        Me.cmbScope1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScope1.Location = New System.Drawing.Point(622, 7)
        Me.cmbScope1.Name = "cmbScope1"
        Me.cmbScope1.Size = New System.Drawing.Size(157, 21)
        Me.cmbScope1.TabIndex = 25
        Me.cmbScope1.ValueMember = "Value"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(443, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "Loops:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(398, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "Burst I/O Count:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRead
        '
        Me.lblRead.BackColor = System.Drawing.SystemColors.Window
        Me.lblRead.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRead.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblRead.Location = New System.Drawing.Point(210, 59)
        Me.lblRead.Name = "lblRead"
        Me.lblRead.Size = New System.Drawing.Size(65, 18)
        Me.lblRead.TabIndex = 54
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(219, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Val (0x)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(153, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Addr (0x)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grdHSAWriteReg
        '
        Me.grdHSAWriteReg.AllowUserToAddRows = False
        Me.grdHSAWriteReg.AllowUserToDeleteRows = False
        Me.grdHSAWriteReg.AllowUserToResizeRows = False
        Me.grdHSAWriteReg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdHSAWriteReg.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdHSAWriteReg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdHSAWriteReg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdHSAWriteReg.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdHSAWriteReg.Location = New System.Drawing.Point(1, 214)
        Me.grdHSAWriteReg.Name = "grdHSAWriteReg"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdHSAWriteReg.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grdHSAWriteReg.RowHeadersVisible = False
        Me.grdHSAWriteReg.RowTemplate.Height = 20
        Me.grdHSAWriteReg.Size = New System.Drawing.Size(158, 285)
        Me.grdHSAWriteReg.TabIndex = 82
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.DataPropertyName = "Name"
        Me.Column1.HeaderText = "Name"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column2.DataPropertyName = "Value"
        Me.Column2.HeaderText = "Value"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 40
        '
        'cmdDriveMagnet
        '
        Me.cmdDriveMagnet.Appearance = System.Windows.Forms.Appearance.Button
        Me.cmdDriveMagnet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDriveMagnet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDriveMagnet.Location = New System.Drawing.Point(165, 296)
        Me.cmdDriveMagnet.Name = "cmdDriveMagnet"
        Me.cmdDriveMagnet.Size = New System.Drawing.Size(122, 58)
        Me.cmdDriveMagnet.TabIndex = 83
        Me.cmdDriveMagnet.Text = "Drive Magnet Test"
        Me.cmdDriveMagnet.UseVisualStyleBackColor = True
        '
        'txtTargetRes
        '
        Me.txtTargetRes.AcceptsReturn = True
        Me.txtTargetRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtTargetRes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTargetRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTargetRes.Location = New System.Drawing.Point(238, 360)
        Me.txtTargetRes.MaxLength = 0
        Me.txtTargetRes.Name = "txtTargetRes"
        Me.txtTargetRes.Size = New System.Drawing.Size(43, 20)
        Me.txtTargetRes.TabIndex = 84
        Me.txtTargetRes.Text = "4"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(165, 363)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "Target (ohm)"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(184, 389)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 13)
        Me.Label19.TabIndex = 87
        Me.Label19.Text = "Drive (V)"
        '
        'txtDriveV
        '
        Me.txtDriveV.AcceptsReturn = True
        Me.txtDriveV.BackColor = System.Drawing.SystemColors.Window
        Me.txtDriveV.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDriveV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDriveV.Location = New System.Drawing.Point(238, 386)
        Me.txtDriveV.MaxLength = 0
        Me.txtDriveV.Name = "txtDriveV"
        Me.txtDriveV.Size = New System.Drawing.Size(43, 20)
        Me.txtDriveV.TabIndex = 86
        Me.txtDriveV.Text = "4"
        '
        'cmdGetQPSStatus
        '
        Me.cmdGetQPSStatus.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGetQPSStatus.Location = New System.Drawing.Point(320, 419)
        Me.cmdGetQPSStatus.Name = "cmdGetQPSStatus"
        Me.cmdGetQPSStatus.Size = New System.Drawing.Size(141, 36)
        Me.cmdGetQPSStatus.TabIndex = 88
        Me.cmdGetQPSStatus.Text = "Get QPS Status"
        Me.cmdGetQPSStatus.UseVisualStyleBackColor = True
        '
        'ucUIFeatures
        '
        Me.ucUIFeatures.HeaderText = "Univ Board Features"
        Me.ucUIFeatures.Location = New System.Drawing.Point(510, 348)
        Me.ucUIFeatures.Name = "ucUIFeatures"
        Me.ucUIFeatures.Size = New System.Drawing.Size(205, 144)
        Me.ucUIFeatures.TabIndex = 89
        '
        'chkReadADC
        '
        Me.chkReadADC.BackColor = System.Drawing.SystemColors.Control
        Me.chkReadADC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReadADC.Location = New System.Drawing.Point(569, 163)
        Me.chkReadADC.Name = "chkReadADC"
        Me.chkReadADC.Size = New System.Drawing.Size(135, 19)
        Me.chkReadADC.TabIndex = 90
        Me.chkReadADC.Text = "Cont Read ADC"
        Me.chkReadADC.UseVisualStyleBackColor = False
        '
        'frmDiag2001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 504)
        Me.Controls.Add(Me.chkReadADC)
        Me.Controls.Add(Me.ucUIFeatures)
        Me.Controls.Add(Me.cmdGetQPSStatus)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtDriveV)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtTargetRes)
        Me.Controls.Add(Me.cmdDriveMagnet)
        Me.Controls.Add(Me.grdHSAWriteReg)
        Me.Controls.Add(Me.chkCapAnalyzerCE)
        Me.Controls.Add(Me.fmeSerialCom)
        Me.Controls.Add(Me.fmePtPt)
        Me.Controls.Add(Me.chkSetVCResMeas)
        Me.Controls.Add(Me.txtFieldDacVolt)
        Me.Controls.Add(Me.btnMagnetRes)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.btnVoiceCoilSense)
        Me.Controls.Add(Me.txtPtPtAmp)
        Me.Controls.Add(Me.txtPtPtFreq)
        Me.Controls.Add(Me.chkDisableDriftComp)
        Me.Controls.Add(Me.txtOffsDac2)
        Me.Controls.Add(Me.txtOffsDac1)
        Me.Controls.Add(Me.btnRead2)
        Me.Controls.Add(Me.btnRd1)
        Me.Controls.Add(Me.txtMinusV1)
        Me.Controls.Add(Me.txtPlusV3)
        Me.Controls.Add(Me.txtPlusV2)
        Me.Controls.Add(Me.txtPlusV1)
        Me.Controls.Add(Me.chkIntTransfer)
        Me.Controls.Add(Me.btnMeasADC)
        Me.Controls.Add(Me.txtLoops)
        Me.Controls.Add(Me.chkFast)
        Me.Controls.Add(Me.txtWrRdCount)
        Me.Controls.Add(Me.btnWrRd)
        Me.Controls.Add(Me.txtVal)
        Me.Controls.Add(Me.txtRdAddr)
        Me.Controls.Add(Me.txtWrAddr)
        Me.Controls.Add(Me.cmdReinit)
        Me.Controls.Add(Me.btnWrite)
        Me.Controls.Add(Me.cmbScope3)
        Me.Controls.Add(Me.lblScope3)
        Me.Controls.Add(Me.lblMagRes)
        Me.Controls.Add(Me.lblFieldDacVolt)
        Me.Controls.Add(Me.lblPtPtVolt)
        Me.Controls.Add(Me.lblPtPtFreq)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lblInp2)
        Me.Controls.Add(Me.lblInp1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmbVoltSense)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbCurrentSense)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblMeasADC)
        Me.Controls.Add(Me.lblADCSource)
        Me.Controls.Add(Me.cmbADCSource)
        Me.Controls.Add(Me.lblScope2)
        Me.Controls.Add(Me.cmbScope2)
        Me.Controls.Add(Me.lblScope1)
        Me.Controls.Add(Me.cmbScope1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblRead)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDiag2001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "QST-2001Plus Diag"
        Me.fmeSerialCom.ResumeLayout(False)
        Me.fmeSerialCom.PerformLayout()
        Me.fmePtPt.ResumeLayout(False)
        Me.fmePtPt.PerformLayout()
        CType(Me.grdHSAWriteReg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdHSAWriteReg As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private WithEvents cmdReinit As System.Windows.Forms.Button
    Private WithEvents lblFieldDacVolt As System.Windows.Forms.Label
    Private WithEvents lblPtPtVolt As System.Windows.Forms.Label
    Private WithEvents lblPtPtFreq As System.Windows.Forms.Label
    Public WithEvents cmdDriveMagnet As System.Windows.Forms.CheckBox
    Public WithEvents txtTargetRes As System.Windows.Forms.TextBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents txtDriveV As System.Windows.Forms.TextBox
    Public WithEvents cmdGetQPSStatus As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents btnPintoPin As System.Windows.Forms.Button
    Public WithEvents txtPinGNDResult As System.Windows.Forms.Label
    Public WithEvents btnPinGND As System.Windows.Forms.Button
    Friend WithEvents ucUIFeatures As ucFeatureVector
    Friend WithEvents btnSwap As System.Windows.Forms.Button
    Friend WithEvents btnPtPtCal As System.Windows.Forms.Button
    Friend WithEvents btnGetPtPtCal As System.Windows.Forms.Button
    Public WithEvents chkReadADC As System.Windows.Forms.CheckBox
#End Region
End Class
