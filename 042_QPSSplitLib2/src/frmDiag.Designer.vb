Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDiag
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
	Public WithEvents cmdBackupAll As System.Windows.Forms.Button
	Public WithEvents cmdQMSStatus As System.Windows.Forms.Button
	Public WithEvents _lblQMSStatus_0 As System.Windows.Forms.Label
	Public WithEvents _lblQMSStatus_1 As System.Windows.Forms.Label
	Public WithEvents _lblQMSStatus_2 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents cmbQPS As System.Windows.Forms.ComboBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents btnSingleRead As System.Windows.Forms.Button
	Public WithEvents btnSingleWrite As System.Windows.Forms.Button
	Public WithEvents txtData As System.Windows.Forms.TextBox
	Public WithEvents txtAddr As System.Windows.Forms.TextBox
	Public WithEvents cmbQSTMaster As System.Windows.Forms.ComboBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents lblData As System.Windows.Forms.Label
	Public WithEvents lblAddr As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents btnCopy As System.Windows.Forms.Button
	Public WithEvents btnEERead As System.Windows.Forms.Button
	Public WithEvents btnEEWrite As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents shpPresent As System.Windows.Forms.Label
	Public WithEvents cmbEEPROM As System.Windows.Forms.ComboBox
	Friend WithEvents grdEEPROM As System.Windows.Forms.DataGridView
	Friend WithEvents clmField As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents clmWrite As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents clmRead As System.Windows.Forms.DataGridViewTextBoxColumn
	Public WithEvents chkEEFromFile As System.Windows.Forms.CheckBox
	Friend WithEvents grpLED As System.Windows.Forms.GroupBox
	Friend WithEvents chkSpare As System.Windows.Forms.CheckBox
	Friend WithEvents chkOverheat As System.Windows.Forms.CheckBox
	Friend WithEvents chkFault As System.Windows.Forms.CheckBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents cmbCoolStep As System.Windows.Forms.ComboBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents chkCoolOn As System.Windows.Forms.CheckBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents lblReadData As System.Windows.Forms.Label
	Friend WithEvents cmdQPSStatus As System.Windows.Forms.Button
	Public WithEvents lblQPSStatusNum As System.Windows.Forms.Label
	Friend WithEvents fmeADC As System.Windows.Forms.GroupBox
	Friend WithEvents Label26 As System.Windows.Forms.Label
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents btnAbort As System.Windows.Forms.Button
	Friend WithEvents lblV6_VMon_ADC_Hex As System.Windows.Forms.Label
	Friend WithEvents lblV5_VMon_QST_Hex As System.Windows.Forms.Label
	Friend WithEvents lblV4_2_5Ref_Hex As System.Windows.Forms.Label
	Friend WithEvents lblV3_Gnd_Hex As System.Windows.Forms.Label
	Friend WithEvents lblV2_QST_In_Hex As System.Windows.Forms.Label
	Friend WithEvents lblV6_VMon_ADC As System.Windows.Forms.Label
	Friend WithEvents lblV5_VMon_QST As System.Windows.Forms.Label
	Friend WithEvents lblV4_2_5Ref As System.Windows.Forms.Label
	Friend WithEvents lblV1_HE_Sns_Hex As System.Windows.Forms.Label
	Friend WithEvents lblV3_Gnd As System.Windows.Forms.Label
	Friend WithEvents lblV2_QST_In As System.Windows.Forms.Label
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents Label25 As System.Windows.Forms.Label
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents lblV1_HE_Sns As System.Windows.Forms.Label
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents btnRead_V6_VMon_ADC As System.Windows.Forms.Button
	Friend WithEvents btnRead_V5_VMon_QST As System.Windows.Forms.Button
	Friend WithEvents btnRead_V4_2_5Ref As System.Windows.Forms.Button
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents btnRead_V3_Gnd As System.Windows.Forms.Button
	Friend WithEvents btnRead_V1_QST_In As System.Windows.Forms.Button
	Friend WithEvents btnRead_V1_HE_Sns As System.Windows.Forms.Button
	Friend WithEvents btnBurstRead As System.Windows.Forms.Button
	Friend WithEvents txtAve As System.Windows.Forms.TextBox
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents lblMagRes As System.Windows.Forms.Label
	Friend WithEvents btnMeasRes As System.Windows.Forms.Button
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents cmbHEGain As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Friend WithEvents btnResetRelay As System.Windows.Forms.Button
	Friend WithEvents chkRelayOn As System.Windows.Forms.CheckBox
	Friend WithEvents btnResetHE As System.Windows.Forms.Button
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents txtFieldDacVolt As System.Windows.Forms.TextBox
    Public WithEvents lblMagTemp As System.Windows.Forms.Label
    Public WithEvents lblMagResQST As System.Windows.Forms.Label
    Private WithEvents lblFieldDacVolt As System.Windows.Forms.Label
	Friend WithEvents btnMeasResQST As System.Windows.Forms.Button
	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents lblVMon As System.Windows.Forms.Label
	Friend WithEvents btnReadVMon As System.Windows.Forms.Button
	Friend WithEvents cmbVMon As System.Windows.Forms.ComboBox
	Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
	Friend WithEvents chkContOpr As System.Windows.Forms.CheckBox
	Friend WithEvents chkQSTBypass As System.Windows.Forms.CheckBox
	Friend WithEvents txtFldMaxFactor As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents grpFldSw As System.Windows.Forms.GroupBox
	Friend WithEvents _chkSwEnb_0 As System.Windows.Forms.CheckBox
	Friend WithEvents _txtSwStep_0 As System.Windows.Forms.TextBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents _txtSwStart_0 As System.Windows.Forms.TextBox
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents _chkSwEnb_2 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkSwEnb_1 As System.Windows.Forms.CheckBox
	Friend WithEvents _txtSwStep_2 As System.Windows.Forms.TextBox
	Friend WithEvents _txtSwStep_1 As System.Windows.Forms.TextBox
	Friend WithEvents _txtSwStart_2 As System.Windows.Forms.TextBox
	Friend WithEvents _txtSwStart_1 As System.Windows.Forms.TextBox
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents txtSwStepCnt As System.Windows.Forms.TextBox
	Friend WithEvents btnSweep As System.Windows.Forms.Button
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents txtSwSweepCnt As System.Windows.Forms.TextBox
	Friend WithEvents btnSwWrapup As System.Windows.Forms.Button
	Friend WithEvents btnSwDoSweep As System.Windows.Forms.Button
	Friend WithEvents btnSwPrepare As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiag))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnMeasRes = New System.Windows.Forms.Button()
        Me.btnMeasResQST = New System.Windows.Forms.Button()
        Me.chkContOpr = New System.Windows.Forms.CheckBox()
        Me.chkQSTBypass = New System.Windows.Forms.CheckBox()
        Me.btnSwPrepare = New System.Windows.Forms.Button()
        Me.btnSwWrapup = New System.Windows.Forms.Button()
        Me.cmdBackupAll = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.cmdQPSStatus = New System.Windows.Forms.Button()
        Me.cmdQMSStatus = New System.Windows.Forms.Button()
        Me._lblQMSStatus_0 = New System.Windows.Forms.Label()
        Me._lblQMSStatus_1 = New System.Windows.Forms.Label()
        Me.lblQPSStatusNum = New System.Windows.Forms.Label()
        Me._lblQMSStatus_2 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.btnSingleRead = New System.Windows.Forms.Button()
        Me.btnSingleWrite = New System.Windows.Forms.Button()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.txtAddr = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblReadData = New System.Windows.Forms.Label()
        Me.lblData = New System.Windows.Forms.Label()
        Me.lblAddr = New System.Windows.Forms.Label()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.cmbQSTMaster = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbQPS = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnEERead = New System.Windows.Forms.Button()
        Me.btnEEWrite = New System.Windows.Forms.Button()
        Me.shpPresent = New System.Windows.Forms.Label()
        Me.cmbEEPROM = New System.Windows.Forms.ComboBox()
        Me.grdEEPROM = New System.Windows.Forms.DataGridView()
        Me.clmField = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmWrite = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRead = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkEEFromFile = New System.Windows.Forms.CheckBox()
        Me.grpLED = New System.Windows.Forms.GroupBox()
        Me.chkSpare = New System.Windows.Forms.CheckBox()
        Me.chkOverheat = New System.Windows.Forms.CheckBox()
        Me.chkFault = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbCoolStep = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkCoolOn = New System.Windows.Forms.CheckBox()
        Me.fmeADC = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.lblV6_VMon_ADC_Hex = New System.Windows.Forms.Label()
        Me.lblV5_VMon_QST_Hex = New System.Windows.Forms.Label()
        Me.lblV4_2_5Ref_Hex = New System.Windows.Forms.Label()
        Me.lblV3_Gnd_Hex = New System.Windows.Forms.Label()
        Me.lblV2_QST_In_Hex = New System.Windows.Forms.Label()
        Me.lblMagRes = New System.Windows.Forms.Label()
        Me.lblV6_VMon_ADC = New System.Windows.Forms.Label()
        Me.lblV5_VMon_QST = New System.Windows.Forms.Label()
        Me.lblV4_2_5Ref = New System.Windows.Forms.Label()
        Me.lblV1_HE_Sns_Hex = New System.Windows.Forms.Label()
        Me.lblV3_Gnd = New System.Windows.Forms.Label()
        Me.lblV2_QST_In = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblV1_HE_Sns = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnRead_V6_VMon_ADC = New System.Windows.Forms.Button()
        Me.btnRead_V5_VMon_QST = New System.Windows.Forms.Button()
        Me.btnRead_V4_2_5Ref = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnRead_V3_Gnd = New System.Windows.Forms.Button()
        Me.btnRead_V1_QST_In = New System.Windows.Forms.Button()
        Me.btnRead_V1_HE_Sns = New System.Windows.Forms.Button()
        Me.btnBurstRead = New System.Windows.Forms.Button()
        Me.txtAve = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnResetHE = New System.Windows.Forms.Button()
        Me.cmbHEGain = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnResetRelay = New System.Windows.Forms.Button()
        Me.chkRelayOn = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtFieldDacVolt = New System.Windows.Forms.TextBox()
        Me.lblMagTemp = New System.Windows.Forms.Label()
        Me.lblMagResQST = New System.Windows.Forms.Label()
        Me.lblFieldDacVolt = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblVMon = New System.Windows.Forms.Label()
        Me.btnReadVMon = New System.Windows.Forms.Button()
        Me.cmbVMon = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtFldMaxFactor = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.grpFldSw = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnSweep = New System.Windows.Forms.Button()
        Me.btnSwDoSweep = New System.Windows.Forms.Button()
        Me._chkSwEnb_2 = New System.Windows.Forms.CheckBox()
        Me._chkSwEnb_1 = New System.Windows.Forms.CheckBox()
        Me._chkSwEnb_0 = New System.Windows.Forms.CheckBox()
        Me.txtSwSweepCnt = New System.Windows.Forms.TextBox()
        Me.txtSwStepCnt = New System.Windows.Forms.TextBox()
        Me._txtSwStep_2 = New System.Windows.Forms.TextBox()
        Me._txtSwStep_1 = New System.Windows.Forms.TextBox()
        Me._txtSwStep_0 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me._txtSwStart_2 = New System.Windows.Forms.TextBox()
        Me._txtSwStart_1 = New System.Windows.Forms.TextBox()
        Me._txtSwStart_0 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        CType(Me.grdEEPROM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLED.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.fmeADC.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.grpFldSw.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(305, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "QST Present"
        Me.ToolTip1.SetToolTip(Me.Label2, "With QST cable not connected, EEPROM and STATUS feedback does not work reliably")
        '
        'btnMeasRes
        '
        Me.btnMeasRes.Location = New System.Drawing.Point(7, 250)
        Me.btnMeasRes.Name = "btnMeasRes"
        Me.btnMeasRes.Size = New System.Drawing.Size(85, 23)
        Me.btnMeasRes.TabIndex = 30
        Me.btnMeasRes.Text = "Meas Res"
        Me.ToolTip1.SetToolTip(Me.btnMeasRes, "Measure ""QPS Select"" magnet")
        Me.btnMeasRes.UseVisualStyleBackColor = True
        '
        'btnMeasResQST
        '
        Me.btnMeasResQST.Location = New System.Drawing.Point(11, 38)
        Me.btnMeasResQST.Name = "btnMeasResQST"
        Me.btnMeasResQST.Size = New System.Drawing.Size(75, 23)
        Me.btnMeasResQST.TabIndex = 2
        Me.btnMeasResQST.Text = "Measure"
        Me.ToolTip1.SetToolTip(Me.btnMeasResQST, "Measure ""QPS Select"" magnet")
        Me.btnMeasResQST.UseVisualStyleBackColor = True
        '
        'chkContOpr
        '
        Me.chkContOpr.AutoSize = True
        Me.chkContOpr.Location = New System.Drawing.Point(9, 18)
        Me.chkContOpr.Name = "chkContOpr"
        Me.chkContOpr.Size = New System.Drawing.Size(128, 17)
        Me.chkContOpr.TabIndex = 0
        Me.chkContOpr.Text = "Continuous Operation"
        Me.ToolTip1.SetToolTip(Me.chkContOpr, "For V-Monitor Read, EEPROM Read")
        Me.chkContOpr.UseVisualStyleBackColor = True
        '
        'chkQSTBypass
        '
        Me.chkQSTBypass.AutoSize = True
        Me.chkQSTBypass.Location = New System.Drawing.Point(18, 73)
        Me.chkQSTBypass.Name = "chkQSTBypass"
        Me.chkQSTBypass.Size = New System.Drawing.Size(85, 17)
        Me.chkQSTBypass.TabIndex = 4
        Me.chkQSTBypass.Text = "QST Bypass"
        Me.ToolTip1.SetToolTip(Me.chkQSTBypass, "0xF104: D12")
        Me.chkQSTBypass.UseVisualStyleBackColor = True
        '
        'btnSwPrepare
        '
        Me.btnSwPrepare.Location = New System.Drawing.Point(175, 53)
        Me.btnSwPrepare.Name = "btnSwPrepare"
        Me.btnSwPrepare.Size = New System.Drawing.Size(105, 23)
        Me.btnSwPrepare.TabIndex = 18
        Me.btnSwPrepare.Text = "Prepare"
        Me.ToolTip1.SetToolTip(Me.btnSwPrepare, "Prepare for sweeping")
        Me.btnSwPrepare.UseVisualStyleBackColor = True
        '
        'btnSwWrapup
        '
        Me.btnSwWrapup.Location = New System.Drawing.Point(175, 104)
        Me.btnSwWrapup.Name = "btnSwWrapup"
        Me.btnSwWrapup.Size = New System.Drawing.Size(105, 23)
        Me.btnSwWrapup.TabIndex = 20
        Me.btnSwWrapup.Text = "Wrapup"
        Me.ToolTip1.SetToolTip(Me.btnSwWrapup, "Wrapup sweeping")
        Me.btnSwWrapup.UseVisualStyleBackColor = True
        '
        'cmdBackupAll
        '
        Me.cmdBackupAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdBackupAll.Location = New System.Drawing.Point(206, 532)
        Me.cmdBackupAll.Name = "cmdBackupAll"
        Me.cmdBackupAll.Size = New System.Drawing.Size(81, 23)
        Me.cmdBackupAll.TabIndex = 6
        Me.cmdBackupAll.Text = "Backup All"
        Me.cmdBackupAll.UseVisualStyleBackColor = True
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.cmdQPSStatus)
        Me.Frame4.Controls.Add(Me.cmdQMSStatus)
        Me.Frame4.Controls.Add(Me._lblQMSStatus_0)
        Me.Frame4.Controls.Add(Me._lblQMSStatus_1)
        Me.Frame4.Controls.Add(Me.lblQPSStatusNum)
        Me.Frame4.Controls.Add(Me._lblQMSStatus_2)
        Me.Frame4.Location = New System.Drawing.Point(306, 228)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.Size = New System.Drawing.Size(145, 99)
        Me.Frame4.TabIndex = 11
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Status"
        '
        'cmdQPSStatus
        '
        Me.cmdQPSStatus.Location = New System.Drawing.Point(6, 74)
        Me.cmdQPSStatus.Name = "cmdQPSStatus"
        Me.cmdQPSStatus.Size = New System.Drawing.Size(75, 23)
        Me.cmdQPSStatus.TabIndex = 4
        Me.cmdQPSStatus.Text = "QPS Status"
        Me.cmdQPSStatus.UseVisualStyleBackColor = True
        '
        'cmdQMSStatus
        '
        Me.cmdQMSStatus.Location = New System.Drawing.Point(6, 16)
        Me.cmdQMSStatus.Name = "cmdQMSStatus"
        Me.cmdQMSStatus.Size = New System.Drawing.Size(75, 54)
        Me.cmdQMSStatus.TabIndex = 0
        Me.cmdQMSStatus.Text = "QMS Status"
        Me.cmdQMSStatus.UseVisualStyleBackColor = True
        '
        '_lblQMSStatus_0
        '
        Me._lblQMSStatus_0.BackColor = System.Drawing.SystemColors.Window
        Me._lblQMSStatus_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblQMSStatus_0.Location = New System.Drawing.Point(87, 13)
        Me._lblQMSStatus_0.Name = "_lblQMSStatus_0"
        Me._lblQMSStatus_0.Size = New System.Drawing.Size(48, 19)
        Me._lblQMSStatus_0.TabIndex = 1
        Me._lblQMSStatus_0.Text = "Ch0"
        Me._lblQMSStatus_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_lblQMSStatus_1
        '
        Me._lblQMSStatus_1.BackColor = System.Drawing.SystemColors.Window
        Me._lblQMSStatus_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblQMSStatus_1.Location = New System.Drawing.Point(87, 32)
        Me._lblQMSStatus_1.Name = "_lblQMSStatus_1"
        Me._lblQMSStatus_1.Size = New System.Drawing.Size(48, 19)
        Me._lblQMSStatus_1.TabIndex = 2
        Me._lblQMSStatus_1.Text = "Ch1"
        Me._lblQMSStatus_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblQPSStatusNum
        '
        Me.lblQPSStatusNum.BackColor = System.Drawing.SystemColors.Window
        Me.lblQPSStatusNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQPSStatusNum.Location = New System.Drawing.Point(87, 74)
        Me.lblQPSStatusNum.Name = "lblQPSStatusNum"
        Me.lblQPSStatusNum.Size = New System.Drawing.Size(48, 19)
        Me.lblQPSStatusNum.TabIndex = 5
        Me.lblQPSStatusNum.Text = "QPS"
        Me.lblQPSStatusNum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_lblQMSStatus_2
        '
        Me._lblQMSStatus_2.BackColor = System.Drawing.SystemColors.Window
        Me._lblQMSStatus_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblQMSStatus_2.Location = New System.Drawing.Point(87, 51)
        Me._lblQMSStatus_2.Name = "_lblQMSStatus_2"
        Me._lblQMSStatus_2.Size = New System.Drawing.Size(48, 19)
        Me._lblQMSStatus_2.TabIndex = 3
        Me._lblQMSStatus_2.Text = "Ch2"
        Me._lblQMSStatus_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.btnSingleRead)
        Me.Frame1.Controls.Add(Me.btnSingleWrite)
        Me.Frame1.Controls.Add(Me.txtData)
        Me.Frame1.Controls.Add(Me.txtAddr)
        Me.Frame1.Controls.Add(Me.Label8)
        Me.Frame1.Controls.Add(Me.lblReadData)
        Me.Frame1.Controls.Add(Me.lblData)
        Me.Frame1.Controls.Add(Me.lblAddr)
        Me.Frame1.Location = New System.Drawing.Point(306, 28)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(232, 95)
        Me.Frame1.TabIndex = 9
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Registers"
        '
        'btnSingleRead
        '
        Me.btnSingleRead.Location = New System.Drawing.Point(12, 57)
        Me.btnSingleRead.Name = "btnSingleRead"
        Me.btnSingleRead.Size = New System.Drawing.Size(69, 23)
        Me.btnSingleRead.TabIndex = 1
        Me.btnSingleRead.Text = "Read"
        Me.btnSingleRead.UseVisualStyleBackColor = True
        '
        'btnSingleWrite
        '
        Me.btnSingleWrite.Location = New System.Drawing.Point(12, 19)
        Me.btnSingleWrite.Name = "btnSingleWrite"
        Me.btnSingleWrite.Size = New System.Drawing.Size(69, 23)
        Me.btnSingleWrite.TabIndex = 0
        Me.btnSingleWrite.Text = "Write"
        Me.btnSingleWrite.UseVisualStyleBackColor = True
        '
        'txtData
        '
        Me.txtData.AcceptsReturn = True
        Me.txtData.BackColor = System.Drawing.SystemColors.Window
        Me.txtData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtData.Location = New System.Drawing.Point(164, 38)
        Me.txtData.MaxLength = 0
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(49, 20)
        Me.txtData.TabIndex = 5
        Me.txtData.Text = "1234"
        '
        'txtAddr
        '
        Me.txtAddr.AcceptsReturn = True
        Me.txtAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddr.Location = New System.Drawing.Point(164, 16)
        Me.txtAddr.MaxLength = 0
        Me.txtAddr.Name = "txtAddr"
        Me.txtAddr.Size = New System.Drawing.Size(49, 20)
        Me.txtAddr.TabIndex = 3
        Me.txtAddr.Text = "F104"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(95, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Read (0x)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblReadData
        '
        Me.lblReadData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblReadData.Location = New System.Drawing.Point(164, 61)
        Me.lblReadData.Name = "lblReadData"
        Me.lblReadData.Size = New System.Drawing.Size(49, 20)
        Me.lblReadData.TabIndex = 7
        Me.lblReadData.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblData
        '
        Me.lblData.Location = New System.Drawing.Point(95, 41)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(65, 16)
        Me.lblData.TabIndex = 4
        Me.lblData.Text = "Write (0x)"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAddr
        '
        Me.lblAddr.Location = New System.Drawing.Point(87, 19)
        Me.lblAddr.Name = "lblAddr"
        Me.lblAddr.Size = New System.Drawing.Size(73, 16)
        Me.lblAddr.TabIndex = 2
        Me.lblAddr.Text = "Address (0x)"
        Me.lblAddr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.chkQSTBypass)
        Me.Frame5.Controls.Add(Me.cmbQSTMaster)
        Me.Frame5.Controls.Add(Me.Label4)
        Me.Frame5.Controls.Add(Me.cmbQPS)
        Me.Frame5.Controls.Add(Me.Label5)
        Me.Frame5.Location = New System.Drawing.Point(306, 129)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.Size = New System.Drawing.Size(230, 93)
        Me.Frame5.TabIndex = 10
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "QPS Control"
        '
        'cmbQSTMaster
        '
        Me.cmbQSTMaster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbQSTMaster.Location = New System.Drawing.Point(102, 16)
        Me.cmbQSTMaster.Name = "cmbQSTMaster"
        Me.cmbQSTMaster.Size = New System.Drawing.Size(109, 21)
        Me.cmbQSTMaster.TabIndex = 1
        Me.cmbQSTMaster.Tag = "Addr=0xF112, Mask=0xF"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "QST Master"
        '
        'cmbQPS
        '
        Me.cmbQPS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbQPS.Items.AddRange(New Object() {"Vmon5 (C1)", "Vmon6 (C2)", "Vmon3 (B1)", "Vmon4 (B2)", "Vmon1 (A1)", "Vmon2 (A2)", "HE Sensor V / +2.5 Ref", "Ground"})
        Me.cmbQPS.Location = New System.Drawing.Point(102, 43)
        Me.cmbQPS.Name = "cmbQPS"
        Me.cmbQPS.Size = New System.Drawing.Size(109, 21)
        Me.cmbQPS.TabIndex = 3
        Me.cmbQPS.Tag = "Addr=0xF121,Mask=0x7"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "QPS Select"
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.Location = New System.Drawing.Point(102, 500)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(98, 23)
        Me.btnCopy.TabIndex = 3
        Me.btnCopy.TabStop = False
        Me.btnCopy.Text = "Copy <--"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnEERead
        '
        Me.btnEERead.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEERead.Location = New System.Drawing.Point(206, 500)
        Me.btnEERead.Name = "btnEERead"
        Me.btnEERead.Size = New System.Drawing.Size(82, 23)
        Me.btnEERead.TabIndex = 4
        Me.btnEERead.Text = "READ"
        Me.btnEERead.UseVisualStyleBackColor = True
        '
        'btnEEWrite
        '
        Me.btnEEWrite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEEWrite.Location = New System.Drawing.Point(12, 500)
        Me.btnEEWrite.Name = "btnEEWrite"
        Me.btnEEWrite.Size = New System.Drawing.Size(84, 23)
        Me.btnEEWrite.TabIndex = 2
        Me.btnEEWrite.Text = "WRITE"
        Me.btnEEWrite.UseVisualStyleBackColor = True
        '
        'shpPresent
        '
        Me.shpPresent.AutoSize = True
        Me.shpPresent.BackColor = System.Drawing.SystemColors.Menu
        Me.shpPresent.Font = New System.Drawing.Font("Wingdings", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPresent.Location = New System.Drawing.Point(377, 9)
        Me.shpPresent.Name = "shpPresent"
        Me.shpPresent.Size = New System.Drawing.Size(26, 23)
        Me.shpPresent.TabIndex = 8
        Me.shpPresent.Text = "l"
        '
        'cmbEEPROM
        '
        Me.cmbEEPROM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEEPROM.Location = New System.Drawing.Point(12, 4)
        Me.cmbEEPROM.Name = "cmbEEPROM"
        Me.cmbEEPROM.Size = New System.Drawing.Size(275, 21)
        Me.cmbEEPROM.TabIndex = 0
        '
        'grdEEPROM
        '
        Me.grdEEPROM.AllowUserToAddRows = False
        Me.grdEEPROM.AllowUserToDeleteRows = False
        Me.grdEEPROM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdEEPROM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdEEPROM.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmField, Me.clmWrite, Me.clmRead})
        Me.grdEEPROM.Location = New System.Drawing.Point(12, 28)
        Me.grdEEPROM.Name = "grdEEPROM"
        Me.grdEEPROM.RowHeadersVisible = False
        Me.grdEEPROM.RowTemplate.Height = 16
        Me.grdEEPROM.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdEEPROM.Size = New System.Drawing.Size(275, 466)
        Me.grdEEPROM.TabIndex = 1
        '
        'clmField
        '
        Me.clmField.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmField.DataPropertyName = "Field"
        Me.clmField.FillWeight = 50.0!
        Me.clmField.HeaderText = "Field"
        Me.clmField.Name = "clmField"
        Me.clmField.ReadOnly = True
        Me.clmField.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clmWrite
        '
        Me.clmWrite.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmWrite.DataPropertyName = "Write"
        Me.clmWrite.FillWeight = 25.0!
        Me.clmWrite.HeaderText = "Write"
        Me.clmWrite.Name = "clmWrite"
        Me.clmWrite.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clmRead
        '
        Me.clmRead.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmRead.DataPropertyName = "Read"
        Me.clmRead.FillWeight = 25.0!
        Me.clmRead.HeaderText = "Read"
        Me.clmRead.Name = "clmRead"
        Me.clmRead.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'chkEEFromFile
        '
        Me.chkEEFromFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkEEFromFile.BackColor = System.Drawing.SystemColors.Control
        Me.chkEEFromFile.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEEFromFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEEFromFile.Location = New System.Drawing.Point(12, 529)
        Me.chkEEFromFile.Name = "chkEEFromFile"
        Me.chkEEFromFile.Size = New System.Drawing.Size(139, 36)
        Me.chkEEFromFile.TabIndex = 5
        Me.chkEEFromFile.Text = "Write/Read Single EEPROM from File"
        Me.chkEEFromFile.UseVisualStyleBackColor = False
        '
        'grpLED
        '
        Me.grpLED.Controls.Add(Me.chkSpare)
        Me.grpLED.Controls.Add(Me.chkOverheat)
        Me.grpLED.Controls.Add(Me.chkFault)
        Me.grpLED.Location = New System.Drawing.Point(457, 228)
        Me.grpLED.Name = "grpLED"
        Me.grpLED.Size = New System.Drawing.Size(81, 86)
        Me.grpLED.TabIndex = 12
        Me.grpLED.TabStop = False
        Me.grpLED.Text = "LED"
        '
        'chkSpare
        '
        Me.chkSpare.AutoSize = True
        Me.chkSpare.Location = New System.Drawing.Point(9, 65)
        Me.chkSpare.Name = "chkSpare"
        Me.chkSpare.Size = New System.Drawing.Size(54, 17)
        Me.chkSpare.TabIndex = 2
        Me.chkSpare.Tag = "4"
        Me.chkSpare.Text = "Spare"
        Me.chkSpare.UseVisualStyleBackColor = True
        '
        'chkOverheat
        '
        Me.chkOverheat.AutoSize = True
        Me.chkOverheat.Location = New System.Drawing.Point(9, 42)
        Me.chkOverheat.Name = "chkOverheat"
        Me.chkOverheat.Size = New System.Drawing.Size(70, 17)
        Me.chkOverheat.TabIndex = 1
        Me.chkOverheat.Tag = "2"
        Me.chkOverheat.Text = "Overheat"
        Me.chkOverheat.UseVisualStyleBackColor = True
        '
        'chkFault
        '
        Me.chkFault.AutoSize = True
        Me.chkFault.Location = New System.Drawing.Point(9, 19)
        Me.chkFault.Name = "chkFault"
        Me.chkFault.Size = New System.Drawing.Size(49, 17)
        Me.chkFault.TabIndex = 0
        Me.chkFault.Tag = "1"
        Me.chkFault.Text = "Fault"
        Me.chkFault.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbCoolStep)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.chkCoolOn)
        Me.GroupBox2.Location = New System.Drawing.Point(306, 329)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(145, 42)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cooling"
        '
        'cmbCoolStep
        '
        Me.cmbCoolStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCoolStep.FormattingEnabled = True
        Me.cmbCoolStep.Location = New System.Drawing.Point(87, 16)
        Me.cmbCoolStep.Name = "cmbCoolStep"
        Me.cmbCoolStep.Size = New System.Drawing.Size(45, 21)
        Me.cmbCoolStep.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(57, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Step"
        '
        'chkCoolOn
        '
        Me.chkCoolOn.AutoSize = True
        Me.chkCoolOn.Location = New System.Drawing.Point(11, 18)
        Me.chkCoolOn.Name = "chkCoolOn"
        Me.chkCoolOn.Size = New System.Drawing.Size(40, 17)
        Me.chkCoolOn.TabIndex = 0
        Me.chkCoolOn.Text = "On"
        Me.chkCoolOn.UseVisualStyleBackColor = True
        '
        'fmeADC
        '
        Me.fmeADC.Controls.Add(Me.Label26)
        Me.fmeADC.Controls.Add(Me.Label27)
        Me.fmeADC.Controls.Add(Me.btnAbort)
        Me.fmeADC.Controls.Add(Me.lblV6_VMon_ADC_Hex)
        Me.fmeADC.Controls.Add(Me.lblV5_VMon_QST_Hex)
        Me.fmeADC.Controls.Add(Me.lblV4_2_5Ref_Hex)
        Me.fmeADC.Controls.Add(Me.lblV3_Gnd_Hex)
        Me.fmeADC.Controls.Add(Me.lblV2_QST_In_Hex)
        Me.fmeADC.Controls.Add(Me.lblMagRes)
        Me.fmeADC.Controls.Add(Me.lblV6_VMon_ADC)
        Me.fmeADC.Controls.Add(Me.lblV5_VMon_QST)
        Me.fmeADC.Controls.Add(Me.lblV4_2_5Ref)
        Me.fmeADC.Controls.Add(Me.lblV1_HE_Sns_Hex)
        Me.fmeADC.Controls.Add(Me.lblV3_Gnd)
        Me.fmeADC.Controls.Add(Me.lblV2_QST_In)
        Me.fmeADC.Controls.Add(Me.Label28)
        Me.fmeADC.Controls.Add(Me.Label25)
        Me.fmeADC.Controls.Add(Me.Label21)
        Me.fmeADC.Controls.Add(Me.lblV1_HE_Sns)
        Me.fmeADC.Controls.Add(Me.Label20)
        Me.fmeADC.Controls.Add(Me.Label19)
        Me.fmeADC.Controls.Add(Me.btnMeasRes)
        Me.fmeADC.Controls.Add(Me.btnRead_V6_VMon_ADC)
        Me.fmeADC.Controls.Add(Me.btnRead_V5_VMon_QST)
        Me.fmeADC.Controls.Add(Me.btnRead_V4_2_5Ref)
        Me.fmeADC.Controls.Add(Me.Label18)
        Me.fmeADC.Controls.Add(Me.btnRead_V3_Gnd)
        Me.fmeADC.Controls.Add(Me.btnRead_V1_QST_In)
        Me.fmeADC.Controls.Add(Me.btnRead_V1_HE_Sns)
        Me.fmeADC.Controls.Add(Me.btnBurstRead)
        Me.fmeADC.Controls.Add(Me.txtAve)
        Me.fmeADC.Controls.Add(Me.Label17)
        Me.fmeADC.Location = New System.Drawing.Point(544, 28)
        Me.fmeADC.Name = "fmeADC"
        Me.fmeADC.Size = New System.Drawing.Size(264, 286)
        Me.fmeADC.TabIndex = 13
        Me.fmeADC.TabStop = False
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(206, 51)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(43, 13)
        Me.Label26.TabIndex = 5
        Me.Label26.Text = "Hex"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(140, 51)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(60, 13)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "mV"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnAbort
        '
        Me.btnAbort.Enabled = False
        Me.btnAbort.ForeColor = System.Drawing.Color.Red
        Me.btnAbort.Location = New System.Drawing.Point(6, 19)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(44, 23)
        Me.btnAbort.TabIndex = 0
        Me.btnAbort.Text = "Abort"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'lblV6_VMon_ADC_Hex
        '
        Me.lblV6_VMon_ADC_Hex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV6_VMon_ADC_Hex.Location = New System.Drawing.Point(206, 212)
        Me.lblV6_VMon_ADC_Hex.Name = "lblV6_VMon_ADC_Hex"
        Me.lblV6_VMon_ADC_Hex.Size = New System.Drawing.Size(43, 23)
        Me.lblV6_VMon_ADC_Hex.TabIndex = 29
        Me.lblV6_VMon_ADC_Hex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV5_VMon_QST_Hex
        '
        Me.lblV5_VMon_QST_Hex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV5_VMon_QST_Hex.Location = New System.Drawing.Point(206, 183)
        Me.lblV5_VMon_QST_Hex.Name = "lblV5_VMon_QST_Hex"
        Me.lblV5_VMon_QST_Hex.Size = New System.Drawing.Size(43, 23)
        Me.lblV5_VMon_QST_Hex.TabIndex = 25
        Me.lblV5_VMon_QST_Hex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV4_2_5Ref_Hex
        '
        Me.lblV4_2_5Ref_Hex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV4_2_5Ref_Hex.Location = New System.Drawing.Point(206, 154)
        Me.lblV4_2_5Ref_Hex.Name = "lblV4_2_5Ref_Hex"
        Me.lblV4_2_5Ref_Hex.Size = New System.Drawing.Size(43, 23)
        Me.lblV4_2_5Ref_Hex.TabIndex = 21
        Me.lblV4_2_5Ref_Hex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV3_Gnd_Hex
        '
        Me.lblV3_Gnd_Hex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV3_Gnd_Hex.Location = New System.Drawing.Point(206, 125)
        Me.lblV3_Gnd_Hex.Name = "lblV3_Gnd_Hex"
        Me.lblV3_Gnd_Hex.Size = New System.Drawing.Size(43, 23)
        Me.lblV3_Gnd_Hex.TabIndex = 17
        Me.lblV3_Gnd_Hex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV2_QST_In_Hex
        '
        Me.lblV2_QST_In_Hex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV2_QST_In_Hex.Location = New System.Drawing.Point(207, 96)
        Me.lblV2_QST_In_Hex.Name = "lblV2_QST_In_Hex"
        Me.lblV2_QST_In_Hex.Size = New System.Drawing.Size(43, 23)
        Me.lblV2_QST_In_Hex.TabIndex = 13
        Me.lblV2_QST_In_Hex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMagRes
        '
        Me.lblMagRes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMagRes.Location = New System.Drawing.Point(140, 250)
        Me.lblMagRes.Name = "lblMagRes"
        Me.lblMagRes.Size = New System.Drawing.Size(60, 23)
        Me.lblMagRes.TabIndex = 31
        Me.lblMagRes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV6_VMon_ADC
        '
        Me.lblV6_VMon_ADC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV6_VMon_ADC.Location = New System.Drawing.Point(140, 212)
        Me.lblV6_VMon_ADC.Name = "lblV6_VMon_ADC"
        Me.lblV6_VMon_ADC.Size = New System.Drawing.Size(60, 23)
        Me.lblV6_VMon_ADC.TabIndex = 28
        Me.lblV6_VMon_ADC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV5_VMon_QST
        '
        Me.lblV5_VMon_QST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV5_VMon_QST.Location = New System.Drawing.Point(140, 183)
        Me.lblV5_VMon_QST.Name = "lblV5_VMon_QST"
        Me.lblV5_VMon_QST.Size = New System.Drawing.Size(60, 23)
        Me.lblV5_VMon_QST.TabIndex = 24
        Me.lblV5_VMon_QST.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV4_2_5Ref
        '
        Me.lblV4_2_5Ref.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV4_2_5Ref.Location = New System.Drawing.Point(140, 154)
        Me.lblV4_2_5Ref.Name = "lblV4_2_5Ref"
        Me.lblV4_2_5Ref.Size = New System.Drawing.Size(60, 23)
        Me.lblV4_2_5Ref.TabIndex = 20
        Me.lblV4_2_5Ref.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV1_HE_Sns_Hex
        '
        Me.lblV1_HE_Sns_Hex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV1_HE_Sns_Hex.Location = New System.Drawing.Point(206, 67)
        Me.lblV1_HE_Sns_Hex.Name = "lblV1_HE_Sns_Hex"
        Me.lblV1_HE_Sns_Hex.Size = New System.Drawing.Size(43, 23)
        Me.lblV1_HE_Sns_Hex.TabIndex = 9
        Me.lblV1_HE_Sns_Hex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV3_Gnd
        '
        Me.lblV3_Gnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV3_Gnd.Location = New System.Drawing.Point(140, 125)
        Me.lblV3_Gnd.Name = "lblV3_Gnd"
        Me.lblV3_Gnd.Size = New System.Drawing.Size(60, 23)
        Me.lblV3_Gnd.TabIndex = 16
        Me.lblV3_Gnd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblV2_QST_In
        '
        Me.lblV2_QST_In.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV2_QST_In.Location = New System.Drawing.Point(141, 96)
        Me.lblV2_QST_In.Name = "lblV2_QST_In"
        Me.lblV2_QST_In.Size = New System.Drawing.Size(60, 23)
        Me.lblV2_QST_In.TabIndex = 12
        Me.lblV2_QST_In.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(56, 217)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(79, 13)
        Me.Label28.TabIndex = 27
        Me.Label28.Text = "V6 VMon_ADC"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(56, 188)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(79, 13)
        Me.Label25.TabIndex = 23
        Me.Label25.Text = "V5 VMon_QST"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(56, 159)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(59, 13)
        Me.Label21.TabIndex = 19
        Me.Label21.Text = "V4 2.5REF"
        '
        'lblV1_HE_Sns
        '
        Me.lblV1_HE_Sns.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblV1_HE_Sns.Location = New System.Drawing.Point(140, 67)
        Me.lblV1_HE_Sns.Name = "lblV1_HE_Sns"
        Me.lblV1_HE_Sns.Size = New System.Drawing.Size(60, 23)
        Me.lblV1_HE_Sns.TabIndex = 8
        Me.lblV1_HE_Sns.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(56, 130)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(47, 13)
        Me.Label20.TabIndex = 15
        Me.Label20.Text = "V3 GND"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(57, 101)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(62, 13)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "V2 QST_IN"
        '
        'btnRead_V6_VMon_ADC
        '
        Me.btnRead_V6_VMon_ADC.Location = New System.Drawing.Point(6, 212)
        Me.btnRead_V6_VMon_ADC.Name = "btnRead_V6_VMon_ADC"
        Me.btnRead_V6_VMon_ADC.Size = New System.Drawing.Size(44, 23)
        Me.btnRead_V6_VMon_ADC.TabIndex = 26
        Me.btnRead_V6_VMon_ADC.Text = "Read"
        Me.btnRead_V6_VMon_ADC.UseVisualStyleBackColor = True
        '
        'btnRead_V5_VMon_QST
        '
        Me.btnRead_V5_VMon_QST.Location = New System.Drawing.Point(6, 183)
        Me.btnRead_V5_VMon_QST.Name = "btnRead_V5_VMon_QST"
        Me.btnRead_V5_VMon_QST.Size = New System.Drawing.Size(44, 23)
        Me.btnRead_V5_VMon_QST.TabIndex = 22
        Me.btnRead_V5_VMon_QST.Text = "Read"
        Me.btnRead_V5_VMon_QST.UseVisualStyleBackColor = True
        '
        'btnRead_V4_2_5Ref
        '
        Me.btnRead_V4_2_5Ref.Location = New System.Drawing.Point(6, 154)
        Me.btnRead_V4_2_5Ref.Name = "btnRead_V4_2_5Ref"
        Me.btnRead_V4_2_5Ref.Size = New System.Drawing.Size(44, 23)
        Me.btnRead_V4_2_5Ref.TabIndex = 18
        Me.btnRead_V4_2_5Ref.Text = "Read"
        Me.btnRead_V4_2_5Ref.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(56, 72)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(66, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "V1 HE_SNS"
        '
        'btnRead_V3_Gnd
        '
        Me.btnRead_V3_Gnd.Location = New System.Drawing.Point(6, 125)
        Me.btnRead_V3_Gnd.Name = "btnRead_V3_Gnd"
        Me.btnRead_V3_Gnd.Size = New System.Drawing.Size(44, 23)
        Me.btnRead_V3_Gnd.TabIndex = 14
        Me.btnRead_V3_Gnd.Text = "Read"
        Me.btnRead_V3_Gnd.UseVisualStyleBackColor = True
        '
        'btnRead_V1_QST_In
        '
        Me.btnRead_V1_QST_In.Location = New System.Drawing.Point(7, 96)
        Me.btnRead_V1_QST_In.Name = "btnRead_V1_QST_In"
        Me.btnRead_V1_QST_In.Size = New System.Drawing.Size(44, 23)
        Me.btnRead_V1_QST_In.TabIndex = 10
        Me.btnRead_V1_QST_In.Text = "Read"
        Me.btnRead_V1_QST_In.UseVisualStyleBackColor = True
        '
        'btnRead_V1_HE_Sns
        '
        Me.btnRead_V1_HE_Sns.Location = New System.Drawing.Point(6, 67)
        Me.btnRead_V1_HE_Sns.Name = "btnRead_V1_HE_Sns"
        Me.btnRead_V1_HE_Sns.Size = New System.Drawing.Size(44, 23)
        Me.btnRead_V1_HE_Sns.TabIndex = 6
        Me.btnRead_V1_HE_Sns.Text = "Read"
        Me.btnRead_V1_HE_Sns.UseVisualStyleBackColor = True
        '
        'btnBurstRead
        '
        Me.btnBurstRead.Location = New System.Drawing.Point(140, 19)
        Me.btnBurstRead.Name = "btnBurstRead"
        Me.btnBurstRead.Size = New System.Drawing.Size(109, 23)
        Me.btnBurstRead.TabIndex = 3
        Me.btnBurstRead.Text = "Burst Read"
        Me.btnBurstRead.UseVisualStyleBackColor = True
        '
        'txtAve
        '
        Me.txtAve.Location = New System.Drawing.Point(104, 22)
        Me.txtAve.Name = "txtAve"
        Me.txtAve.Size = New System.Drawing.Size(29, 20)
        Me.txtAve.TabIndex = 2
        Me.txtAve.Text = "1"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(56, 25)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Average"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnResetHE)
        Me.GroupBox3.Controls.Add(Me.cmbHEGain)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(457, 318)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(137, 79)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "HE Loop"
        '
        'btnResetHE
        '
        Me.btnResetHE.Location = New System.Drawing.Point(9, 47)
        Me.btnResetHE.Name = "btnResetHE"
        Me.btnResetHE.Size = New System.Drawing.Size(95, 23)
        Me.btnResetHE.TabIndex = 2
        Me.btnResetHE.Text = "Reset Error"
        Me.btnResetHE.UseVisualStyleBackColor = True
        '
        'cmbHEGain
        '
        Me.cmbHEGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHEGain.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7"})
        Me.cmbHEGain.Location = New System.Drawing.Point(52, 19)
        Me.cmbHEGain.Name = "cmbHEGain"
        Me.cmbHEGain.Size = New System.Drawing.Size(52, 21)
        Me.cmbHEGain.TabIndex = 1
        Me.cmbHEGain.Tag = "Addr=0xF121,Mask=0x7"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Gain"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnResetRelay)
        Me.GroupBox4.Controls.Add(Me.chkRelayOn)
        Me.GroupBox4.Location = New System.Drawing.Point(308, 374)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(145, 44)
        Me.GroupBox4.TabIndex = 15
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Relay"
        '
        'btnResetRelay
        '
        Me.btnResetRelay.Location = New System.Drawing.Point(52, 16)
        Me.btnResetRelay.Name = "btnResetRelay"
        Me.btnResetRelay.Size = New System.Drawing.Size(52, 23)
        Me.btnResetRelay.TabIndex = 1
        Me.btnResetRelay.Text = "Reset"
        Me.btnResetRelay.UseVisualStyleBackColor = True
        '
        'chkRelayOn
        '
        Me.chkRelayOn.AutoSize = True
        Me.chkRelayOn.Location = New System.Drawing.Point(9, 20)
        Me.chkRelayOn.Name = "chkRelayOn"
        Me.chkRelayOn.Size = New System.Drawing.Size(40, 17)
        Me.chkRelayOn.TabIndex = 0
        Me.chkRelayOn.Text = "On"
        Me.chkRelayOn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtFieldDacVolt)
        Me.GroupBox1.Controls.Add(Me.lblMagTemp)
        Me.GroupBox1.Controls.Add(Me.lblMagResQST)
        Me.GroupBox1.Controls.Add(Me.lblFieldDacVolt)
        Me.GroupBox1.Controls.Add(Me.btnMeasResQST)
        Me.GroupBox1.Location = New System.Drawing.Point(604, 318)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(183, 79)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Magnet Resistance using QST"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(151, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "C"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(148, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Ohm"
        '
        'txtFieldDacVolt
        '
        Me.txtFieldDacVolt.AcceptsReturn = True
        Me.txtFieldDacVolt.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldDacVolt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFieldDacVolt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFieldDacVolt.Location = New System.Drawing.Point(94, 19)
        Me.txtFieldDacVolt.MaxLength = 0
        Me.txtFieldDacVolt.Name = "txtFieldDacVolt"
        Me.txtFieldDacVolt.Size = New System.Drawing.Size(51, 20)
        Me.txtFieldDacVolt.TabIndex = 1
        Me.txtFieldDacVolt.Text = "0.5"
        '
        'lblMagTemp
        '
        Me.lblMagTemp.BackColor = System.Drawing.SystemColors.Window
        Me.lblMagTemp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMagTemp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMagTemp.Location = New System.Drawing.Point(94, 57)
        Me.lblMagTemp.Name = "lblMagTemp"
        Me.lblMagTemp.Size = New System.Drawing.Size(51, 18)
        Me.lblMagTemp.TabIndex = 5
        '
        'lblMagResQST
        '
        Me.lblMagResQST.BackColor = System.Drawing.SystemColors.Window
        Me.lblMagResQST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMagResQST.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMagResQST.Location = New System.Drawing.Point(94, 39)
        Me.lblMagResQST.Name = "lblMagResQST"
        Me.lblMagResQST.Size = New System.Drawing.Size(51, 18)
        Me.lblMagResQST.TabIndex = 3
        '
        'lblFieldDacVolt
        '
        Me.lblFieldDacVolt.AutoSize = True
        Me.lblFieldDacVolt.Location = New System.Drawing.Point(23, 21)
        Me.lblFieldDacVolt.Name = "lblFieldDacVolt"
        Me.lblFieldDacVolt.Size = New System.Drawing.Size(71, 13)
        Me.lblFieldDacVolt.TabIndex = 0
        Me.lblFieldDacVolt.Text = "Field Dac (V):"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.lblVMon)
        Me.GroupBox5.Controls.Add(Me.btnReadVMon)
        Me.GroupBox5.Controls.Add(Me.cmbVMon)
        Me.GroupBox5.Location = New System.Drawing.Point(603, 490)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(138, 79)
        Me.GroupBox5.TabIndex = 18
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "V-Monitor"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(79, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(22, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "mV"
        '
        'lblVMon
        '
        Me.lblVMon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVMon.Location = New System.Drawing.Point(11, 42)
        Me.lblVMon.Name = "lblVMon"
        Me.lblVMon.Size = New System.Drawing.Size(60, 23)
        Me.lblVMon.TabIndex = 2
        Me.lblVMon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnReadVMon
        '
        Me.btnReadVMon.Location = New System.Drawing.Point(86, 16)
        Me.btnReadVMon.Name = "btnReadVMon"
        Me.btnReadVMon.Size = New System.Drawing.Size(44, 23)
        Me.btnReadVMon.TabIndex = 1
        Me.btnReadVMon.Text = "Read"
        Me.btnReadVMon.UseVisualStyleBackColor = True
        '
        'cmbVMon
        '
        Me.cmbVMon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVMon.FormattingEnabled = True
        Me.cmbVMon.Items.AddRange(New Object() {"A1", "A2", "B1", "B2", "C1", "C2"})
        Me.cmbVMon.Location = New System.Drawing.Point(11, 17)
        Me.cmbVMon.Name = "cmbVMon"
        Me.cmbVMon.Size = New System.Drawing.Size(69, 21)
        Me.cmbVMon.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtFldMaxFactor)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.chkContOpr)
        Me.GroupBox6.Location = New System.Drawing.Point(604, 401)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(183, 79)
        Me.GroupBox6.TabIndex = 19
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Misc"
        '
        'txtFldMaxFactor
        '
        Me.txtFldMaxFactor.Location = New System.Drawing.Point(94, 42)
        Me.txtFldMaxFactor.Name = "txtFldMaxFactor"
        Me.txtFldMaxFactor.Size = New System.Drawing.Size(38, 20)
        Me.txtFldMaxFactor.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(85, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Max Field Factor"
        '
        'grpFldSw
        '
        Me.grpFldSw.Controls.Add(Me.Label15)
        Me.grpFldSw.Controls.Add(Me.Label16)
        Me.grpFldSw.Controls.Add(Me.Label14)
        Me.grpFldSw.Controls.Add(Me.btnSweep)
        Me.grpFldSw.Controls.Add(Me.btnSwWrapup)
        Me.grpFldSw.Controls.Add(Me.btnSwDoSweep)
        Me.grpFldSw.Controls.Add(Me.btnSwPrepare)
        Me.grpFldSw.Controls.Add(Me._chkSwEnb_2)
        Me.grpFldSw.Controls.Add(Me._chkSwEnb_1)
        Me.grpFldSw.Controls.Add(Me._chkSwEnb_0)
        Me.grpFldSw.Controls.Add(Me.txtSwSweepCnt)
        Me.grpFldSw.Controls.Add(Me.txtSwStepCnt)
        Me.grpFldSw.Controls.Add(Me._txtSwStep_2)
        Me.grpFldSw.Controls.Add(Me._txtSwStep_1)
        Me.grpFldSw.Controls.Add(Me._txtSwStep_0)
        Me.grpFldSw.Controls.Add(Me.Label13)
        Me.grpFldSw.Controls.Add(Me.Label12)
        Me.grpFldSw.Controls.Add(Me._txtSwStart_2)
        Me.grpFldSw.Controls.Add(Me._txtSwStart_1)
        Me.grpFldSw.Controls.Add(Me._txtSwStart_0)
        Me.grpFldSw.Controls.Add(Me.Label11)
        Me.grpFldSw.Location = New System.Drawing.Point(308, 423)
        Me.grpFldSw.Name = "grpFldSw"
        Me.grpFldSw.Size = New System.Drawing.Size(286, 146)
        Me.grpFldSw.TabIndex = 20
        Me.grpFldSw.TabStop = False
        Me.grpFldSw.Text = "Field Sweeping"
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(169, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(2, 110)
        Me.Label15.TabIndex = 13
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(229, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(59, 13)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Sweep Cnt"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(175, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 13)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Step Cnt"
        '
        'btnSweep
        '
        Me.btnSweep.Location = New System.Drawing.Point(57, 104)
        Me.btnSweep.Name = "btnSweep"
        Me.btnSweep.Size = New System.Drawing.Size(108, 23)
        Me.btnSweep.TabIndex = 12
        Me.btnSweep.Text = "Sweep"
        Me.btnSweep.UseVisualStyleBackColor = True
        '
        'btnSwDoSweep
        '
        Me.btnSwDoSweep.Location = New System.Drawing.Point(175, 76)
        Me.btnSwDoSweep.Name = "btnSwDoSweep"
        Me.btnSwDoSweep.Size = New System.Drawing.Size(105, 23)
        Me.btnSwDoSweep.TabIndex = 19
        Me.btnSwDoSweep.Text = "Do Sweep"
        Me.btnSwDoSweep.UseVisualStyleBackColor = True
        '
        '_chkSwEnb_2
        '
        Me._chkSwEnb_2.AutoSize = True
        Me._chkSwEnb_2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkSwEnb_2.Location = New System.Drawing.Point(6, 80)
        Me._chkSwEnb_2.Name = "_chkSwEnb_2"
        Me._chkSwEnb_2.Size = New System.Drawing.Size(45, 17)
        Me._chkSwEnb_2.TabIndex = 9
        Me._chkSwEnb_2.Text = "Ch2"
        Me._chkSwEnb_2.UseVisualStyleBackColor = True
        '
        '_chkSwEnb_1
        '
        Me._chkSwEnb_1.AutoSize = True
        Me._chkSwEnb_1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkSwEnb_1.Location = New System.Drawing.Point(6, 57)
        Me._chkSwEnb_1.Name = "_chkSwEnb_1"
        Me._chkSwEnb_1.Size = New System.Drawing.Size(45, 17)
        Me._chkSwEnb_1.TabIndex = 6
        Me._chkSwEnb_1.Text = "Ch1"
        Me._chkSwEnb_1.UseVisualStyleBackColor = True
        '
        '_chkSwEnb_0
        '
        Me._chkSwEnb_0.AutoSize = True
        Me._chkSwEnb_0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkSwEnb_0.Location = New System.Drawing.Point(6, 36)
        Me._chkSwEnb_0.Name = "_chkSwEnb_0"
        Me._chkSwEnb_0.Size = New System.Drawing.Size(45, 17)
        Me._chkSwEnb_0.TabIndex = 3
        Me._chkSwEnb_0.Text = "Ch0"
        Me._chkSwEnb_0.UseVisualStyleBackColor = True
        '
        'txtSwSweepCnt
        '
        Me.txtSwSweepCnt.Location = New System.Drawing.Point(229, 32)
        Me.txtSwSweepCnt.Name = "txtSwSweepCnt"
        Me.txtSwSweepCnt.Size = New System.Drawing.Size(51, 20)
        Me.txtSwSweepCnt.TabIndex = 17
        Me.txtSwSweepCnt.Text = "10"
        '
        'txtSwStepCnt
        '
        Me.txtSwStepCnt.Location = New System.Drawing.Point(175, 32)
        Me.txtSwStepCnt.Name = "txtSwStepCnt"
        Me.txtSwStepCnt.Size = New System.Drawing.Size(51, 20)
        Me.txtSwStepCnt.TabIndex = 15
        '
        '_txtSwStep_2
        '
        Me._txtSwStep_2.Location = New System.Drawing.Point(114, 76)
        Me._txtSwStep_2.Name = "_txtSwStep_2"
        Me._txtSwStep_2.Size = New System.Drawing.Size(51, 20)
        Me._txtSwStep_2.TabIndex = 11
        '
        '_txtSwStep_1
        '
        Me._txtSwStep_1.Location = New System.Drawing.Point(114, 53)
        Me._txtSwStep_1.Name = "_txtSwStep_1"
        Me._txtSwStep_1.Size = New System.Drawing.Size(51, 20)
        Me._txtSwStep_1.TabIndex = 8
        '
        '_txtSwStep_0
        '
        Me._txtSwStep_0.Location = New System.Drawing.Point(114, 32)
        Me._txtSwStep_0.Name = "_txtSwStep_0"
        Me._txtSwStep_0.Size = New System.Drawing.Size(51, 20)
        Me._txtSwStep_0.TabIndex = 5
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(5, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(46, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Enabled"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(114, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Step (%)"
        '
        '_txtSwStart_2
        '
        Me._txtSwStart_2.Location = New System.Drawing.Point(57, 76)
        Me._txtSwStart_2.Name = "_txtSwStart_2"
        Me._txtSwStart_2.Size = New System.Drawing.Size(51, 20)
        Me._txtSwStart_2.TabIndex = 10
        '
        '_txtSwStart_1
        '
        Me._txtSwStart_1.Location = New System.Drawing.Point(57, 53)
        Me._txtSwStart_1.Name = "_txtSwStart_1"
        Me._txtSwStart_1.Size = New System.Drawing.Size(51, 20)
        Me._txtSwStart_1.TabIndex = 7
        '
        '_txtSwStart_0
        '
        Me._txtSwStart_0.Location = New System.Drawing.Point(57, 32)
        Me._txtSwStart_0.Name = "_txtSwStart_0"
        Me._txtSwStart_0.Size = New System.Drawing.Size(51, 20)
        Me._txtSwStart_0.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(57, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Start (%)"
        '
        'frmDiag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(800, 400)
        Me.ClientSize = New System.Drawing.Size(821, 575)
        Me.Controls.Add(Me.grpFldSw)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.fmeADC)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpLED)
        Me.Controls.Add(Me.chkEEFromFile)
        Me.Controls.Add(Me.grdEEPROM)
        Me.Controls.Add(Me.cmdBackupAll)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnEERead)
        Me.Controls.Add(Me.btnEEWrite)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.shpPresent)
        Me.Controls.Add(Me.cmbEEPROM)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(57, 167)
        Me.MaximizeBox = False
        Me.Name = "frmDiag"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "QPS Splitter Diagnostics"
        Me.Frame4.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        CType(Me.grdEEPROM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLED.ResumeLayout(False)
        Me.grpLED.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.fmeADC.ResumeLayout(False)
        Me.fmeADC.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.grpFldSw.ResumeLayout(False)
        Me.grpFldSw.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
