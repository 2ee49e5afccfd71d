<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiag
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call.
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
	Public WithEvents cmdQPSStatus As System.Windows.Forms.Button
	Public WithEvents _lblQPSStatus_0 As System.Windows.Forms.Label
	Public WithEvents _lblQPSStatus_1 As System.Windows.Forms.Label
	Public WithEvents _lblQPSStatus_2 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents cmdMagnetRes As System.Windows.Forms.Button
	Public WithEvents cmbQPS As System.Windows.Forms.ComboBox
	Public WithEvents lblMagnetRes As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents btnSingleRead As System.Windows.Forms.Button
	Public WithEvents btnSingleWrite As System.Windows.Forms.Button
	Public WithEvents txtData As System.Windows.Forms.TextBox
	Public WithEvents txtAddr As System.Windows.Forms.TextBox
	Public WithEvents cmdADC As System.Windows.Forms.Button
	Public WithEvents cmbADC As System.Windows.Forms.ComboBox
	Public WithEvents lblADC As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmbQSTMaster As System.Windows.Forms.ComboBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents _lbl2_0 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblData As System.Windows.Forms.Label
	Public WithEvents lblAddr As System.Windows.Forms.Label
	Public WithEvents _lblSingleRead_0 As System.Windows.Forms.Label
	Public WithEvents _lblReadAddr_0 As System.Windows.Forms.Label
	Public WithEvents _lblSingleRead_1 As System.Windows.Forms.Label
	Public WithEvents _lblReadAddr_1 As System.Windows.Forms.Label
	Public WithEvents _lblSingleRead_2 As System.Windows.Forms.Label
	Public WithEvents _lblReadAddr_2 As System.Windows.Forms.Label
	Public WithEvents _lblSingleRead_3 As System.Windows.Forms.Label
	Public WithEvents _lblReadAddr_3 As System.Windows.Forms.Label
	Public WithEvents _lblReadAddr_4 As System.Windows.Forms.Label
	Public WithEvents _lblSingleRead_4 As System.Windows.Forms.Label
	Public WithEvents _lblReadAddr_5 As System.Windows.Forms.Label
	Public WithEvents _lblSingleRead_5 As System.Windows.Forms.Label
	Public WithEvents _lblSingleRead_6 As System.Windows.Forms.Label
	Public WithEvents _lblReadAddr_6 As System.Windows.Forms.Label
	Public WithEvents _lblReadAddr_7 As System.Windows.Forms.Label
	Public WithEvents _lblSingleRead_7 As System.Windows.Forms.Label
	Public WithEvents _lblReadAddr_8 As System.Windows.Forms.Label
	Public WithEvents _lblSingleRead_8 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents btnClose As System.Windows.Forms.Button
	Public WithEvents btnCopy As System.Windows.Forms.Button
	Public WithEvents btnEERead As System.Windows.Forms.Button
	Public WithEvents btnEEWrite As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents shpPresent As System.Windows.Forms.Label
	Public WithEvents cmbEEPROM As System.Windows.Forms.ComboBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiag))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdBackupAll = New System.Windows.Forms.Button
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.cmdQPSStatus = New System.Windows.Forms.Button
        Me._lblQPSStatus_0 = New System.Windows.Forms.Label
        Me._lblQPSStatus_1 = New System.Windows.Forms.Label
        Me._lblQPSStatus_2 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.cmdMagnetRes = New System.Windows.Forms.Button
        Me.cmbQPS = New System.Windows.Forms.ComboBox
        Me.lblMagnetRes = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnSingleRead = New System.Windows.Forms.Button
        Me.btnSingleWrite = New System.Windows.Forms.Button
        Me.txtData = New System.Windows.Forms.TextBox
        Me.txtAddr = New System.Windows.Forms.TextBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.cmdADC = New System.Windows.Forms.Button
        Me.cmbADC = New System.Windows.Forms.ComboBox
        Me.lblADC = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.cmbQSTMaster = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me._lbl2_0 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblData = New System.Windows.Forms.Label
        Me.lblAddr = New System.Windows.Forms.Label
        Me._lblSingleRead_0 = New System.Windows.Forms.Label
        Me._lblReadAddr_0 = New System.Windows.Forms.Label
        Me._lblSingleRead_1 = New System.Windows.Forms.Label
        Me._lblReadAddr_1 = New System.Windows.Forms.Label
        Me._lblSingleRead_2 = New System.Windows.Forms.Label
        Me._lblReadAddr_2 = New System.Windows.Forms.Label
        Me._lblSingleRead_3 = New System.Windows.Forms.Label
        Me._lblReadAddr_3 = New System.Windows.Forms.Label
        Me._lblReadAddr_4 = New System.Windows.Forms.Label
        Me._lblSingleRead_4 = New System.Windows.Forms.Label
        Me._lblReadAddr_5 = New System.Windows.Forms.Label
        Me._lblSingleRead_5 = New System.Windows.Forms.Label
        Me._lblSingleRead_6 = New System.Windows.Forms.Label
        Me._lblReadAddr_6 = New System.Windows.Forms.Label
        Me._lblReadAddr_7 = New System.Windows.Forms.Label
        Me._lblSingleRead_7 = New System.Windows.Forms.Label
        Me._lblReadAddr_8 = New System.Windows.Forms.Label
        Me._lblSingleRead_8 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnCopy = New System.Windows.Forms.Button
        Me.btnEERead = New System.Windows.Forms.Button
        Me.btnEEWrite = New System.Windows.Forms.Button
        Me.shpPresent = New System.Windows.Forms.Label
        Me.cmbEEPROM = New System.Windows.Forms.ComboBox
        Me.grdEEPROM = New System.Windows.Forms.DataGridView
        Me.clmField = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmWrite = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmRead = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chkEEFromFile = New System.Windows.Forms.CheckBox
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.grdEEPROM, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'cmdBackupAll
        '
        Me.cmdBackupAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdBackupAll.Location = New System.Drawing.Point(206, 377)
        Me.cmdBackupAll.Name = "cmdBackupAll"
        Me.cmdBackupAll.Size = New System.Drawing.Size(81, 23)
        Me.cmdBackupAll.TabIndex = 6
        Me.cmdBackupAll.Text = "Backup All"
        Me.cmdBackupAll.UseVisualStyleBackColor = True
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.cmdQPSStatus)
        Me.Frame4.Controls.Add(Me._lblQPSStatus_0)
        Me.Frame4.Controls.Add(Me._lblQPSStatus_1)
        Me.Frame4.Controls.Add(Me._lblQPSStatus_2)
        Me.Frame4.Location = New System.Drawing.Point(306, 306)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.Size = New System.Drawing.Size(188, 96)
        Me.Frame4.TabIndex = 10
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "QPS Status"
        '
        'cmdQPSStatus
        '
        Me.cmdQPSStatus.Location = New System.Drawing.Point(6, 16)
        Me.cmdQPSStatus.Name = "cmdQPSStatus"
        Me.cmdQPSStatus.Size = New System.Drawing.Size(75, 70)
        Me.cmdQPSStatus.TabIndex = 0
        Me.cmdQPSStatus.Text = "Get Status"
        Me.cmdQPSStatus.UseVisualStyleBackColor = True
        '
        '_lblQPSStatus_0
        '
        Me._lblQPSStatus_0.BackColor = System.Drawing.SystemColors.Window
        Me._lblQPSStatus_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblQPSStatus_0.Location = New System.Drawing.Point(87, 13)
        Me._lblQPSStatus_0.Name = "_lblQPSStatus_0"
        Me._lblQPSStatus_0.Size = New System.Drawing.Size(89, 19)
        Me._lblQPSStatus_0.TabIndex = 1
        Me._lblQPSStatus_0.Text = "Ch0"
        '
        '_lblQPSStatus_1
        '
        Me._lblQPSStatus_1.BackColor = System.Drawing.SystemColors.Window
        Me._lblQPSStatus_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblQPSStatus_1.Location = New System.Drawing.Point(87, 40)
        Me._lblQPSStatus_1.Name = "_lblQPSStatus_1"
        Me._lblQPSStatus_1.Size = New System.Drawing.Size(89, 19)
        Me._lblQPSStatus_1.TabIndex = 2
        Me._lblQPSStatus_1.Text = "Ch1"
        '
        '_lblQPSStatus_2
        '
        Me._lblQPSStatus_2.BackColor = System.Drawing.SystemColors.Window
        Me._lblQPSStatus_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblQPSStatus_2.Location = New System.Drawing.Point(87, 67)
        Me._lblQPSStatus_2.Name = "_lblQPSStatus_2"
        Me._lblQPSStatus_2.Size = New System.Drawing.Size(89, 19)
        Me._lblQPSStatus_2.TabIndex = 3
        Me._lblQPSStatus_2.Text = "Ch2"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.btnSingleRead)
        Me.Frame1.Controls.Add(Me.btnSingleWrite)
        Me.Frame1.Controls.Add(Me.txtData)
        Me.Frame1.Controls.Add(Me.txtAddr)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me._lbl2_0)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.lblData)
        Me.Frame1.Controls.Add(Me.lblAddr)
        Me.Frame1.Controls.Add(Me._lblSingleRead_0)
        Me.Frame1.Controls.Add(Me._lblReadAddr_0)
        Me.Frame1.Controls.Add(Me._lblSingleRead_1)
        Me.Frame1.Controls.Add(Me._lblReadAddr_1)
        Me.Frame1.Controls.Add(Me._lblSingleRead_2)
        Me.Frame1.Controls.Add(Me._lblReadAddr_2)
        Me.Frame1.Controls.Add(Me._lblSingleRead_3)
        Me.Frame1.Controls.Add(Me._lblReadAddr_3)
        Me.Frame1.Controls.Add(Me._lblReadAddr_4)
        Me.Frame1.Controls.Add(Me._lblSingleRead_4)
        Me.Frame1.Controls.Add(Me._lblReadAddr_5)
        Me.Frame1.Controls.Add(Me._lblSingleRead_5)
        Me.Frame1.Controls.Add(Me._lblSingleRead_6)
        Me.Frame1.Controls.Add(Me._lblReadAddr_6)
        Me.Frame1.Controls.Add(Me._lblReadAddr_7)
        Me.Frame1.Controls.Add(Me._lblSingleRead_7)
        Me.Frame1.Controls.Add(Me._lblReadAddr_8)
        Me.Frame1.Controls.Add(Me._lblSingleRead_8)
        Me.Frame1.Location = New System.Drawing.Point(306, 28)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(511, 272)
        Me.Frame1.TabIndex = 9
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Diagnostics"
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.cmdMagnetRes)
        Me.Frame5.Controls.Add(Me.cmbQPS)
        Me.Frame5.Controls.Add(Me.lblMagnetRes)
        Me.Frame5.Controls.Add(Me.Label5)
        Me.Frame5.Location = New System.Drawing.Point(292, 151)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.Size = New System.Drawing.Size(215, 94)
        Me.Frame5.TabIndex = 28
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "ADC Control"
        '
        'cmdMagnetRes
        '
        Me.cmdMagnetRes.Location = New System.Drawing.Point(8, 50)
        Me.cmdMagnetRes.Name = "cmdMagnetRes"
        Me.cmdMagnetRes.Size = New System.Drawing.Size(117, 29)
        Me.cmdMagnetRes.TabIndex = 2
        Me.cmdMagnetRes.Text = "Magnet Resistance"
        Me.cmdMagnetRes.UseVisualStyleBackColor = True
        '
        'cmbQPS
        '
        Me.cmbQPS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbQPS.Location = New System.Drawing.Point(97, 23)
        Me.cmbQPS.Name = "cmbQPS"
        Me.cmbQPS.Size = New System.Drawing.Size(107, 21)
        Me.cmbQPS.TabIndex = 1
        '
        'lblMagnetRes
        '
        Me.lblMagnetRes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMagnetRes.Location = New System.Drawing.Point(131, 52)
        Me.lblMagnetRes.Name = "lblMagnetRes"
        Me.lblMagnetRes.Size = New System.Drawing.Size(73, 23)
        Me.lblMagnetRes.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "QPS Select"
        '
        'btnSingleRead
        '
        Me.btnSingleRead.Location = New System.Drawing.Point(12, 57)
        Me.btnSingleRead.Name = "btnSingleRead"
        Me.btnSingleRead.Size = New System.Drawing.Size(97, 33)
        Me.btnSingleRead.TabIndex = 1
        Me.btnSingleRead.Text = "Read Registers"
        Me.btnSingleRead.UseVisualStyleBackColor = True
        '
        'btnSingleWrite
        '
        Me.btnSingleWrite.Location = New System.Drawing.Point(12, 19)
        Me.btnSingleWrite.Name = "btnSingleWrite"
        Me.btnSingleWrite.Size = New System.Drawing.Size(97, 32)
        Me.btnSingleWrite.TabIndex = 0
        Me.btnSingleWrite.Text = "Single Write"
        Me.btnSingleWrite.UseVisualStyleBackColor = True
        '
        'txtData
        '
        Me.txtData.AcceptsReturn = True
        Me.txtData.BackColor = System.Drawing.SystemColors.Window
        Me.txtData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtData.Location = New System.Drawing.Point(192, 33)
        Me.txtData.MaxLength = 0
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(49, 20)
        Me.txtData.TabIndex = 5
        Me.txtData.Text = "0"
        '
        'txtAddr
        '
        Me.txtAddr.AcceptsReturn = True
        Me.txtAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddr.Location = New System.Drawing.Point(192, 13)
        Me.txtAddr.MaxLength = 0
        Me.txtAddr.Name = "txtAddr"
        Me.txtAddr.Size = New System.Drawing.Size(49, 20)
        Me.txtAddr.TabIndex = 3
        Me.txtAddr.Text = "F104"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.cmdADC)
        Me.Frame2.Controls.Add(Me.cmbADC)
        Me.Frame2.Controls.Add(Me.lblADC)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Location = New System.Drawing.Point(292, 15)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Size = New System.Drawing.Size(215, 75)
        Me.Frame2.TabIndex = 26
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "ADC Control"
        '
        'cmdADC
        '
        Me.cmdADC.Location = New System.Drawing.Point(8, 42)
        Me.cmdADC.Name = "cmdADC"
        Me.cmdADC.Size = New System.Drawing.Size(117, 27)
        Me.cmdADC.TabIndex = 2
        Me.cmdADC.Text = "Measure ADC"
        Me.cmdADC.UseVisualStyleBackColor = True
        '
        'cmbADC
        '
        Me.cmbADC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbADC.Location = New System.Drawing.Point(97, 18)
        Me.cmbADC.Name = "cmbADC"
        Me.cmbADC.Size = New System.Drawing.Size(107, 21)
        Me.cmbADC.TabIndex = 1
        '
        'lblADC
        '
        Me.lblADC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblADC.Location = New System.Drawing.Point(131, 47)
        Me.lblADC.Name = "lblADC"
        Me.lblADC.Size = New System.Drawing.Size(73, 21)
        Me.lblADC.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "ADC Source"
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.cmbQSTMaster)
        Me.Frame3.Controls.Add(Me.Label4)
        Me.Frame3.Location = New System.Drawing.Point(292, 96)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.Size = New System.Drawing.Size(215, 49)
        Me.Frame3.TabIndex = 27
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Source to QST"
        '
        'cmbQSTMaster
        '
        Me.cmbQSTMaster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbQSTMaster.Location = New System.Drawing.Point(97, 16)
        Me.cmbQSTMaster.Name = "cmbQSTMaster"
        Me.cmbQSTMaster.Size = New System.Drawing.Size(109, 21)
        Me.cmbQSTMaster.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "QST Master QPS"
        '
        '_lbl2_0
        '
        Me._lbl2_0.AutoSize = True
        Me._lbl2_0.Location = New System.Drawing.Point(200, 56)
        Me._lbl2_0.Name = "_lbl2_0"
        Me._lbl2_0.Size = New System.Drawing.Size(30, 13)
        Me._lbl2_0.TabIndex = 7
        Me._lbl2_0.Text = "Data"
        Me._lbl2_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(145, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Addr"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblData
        '
        Me.lblData.Location = New System.Drawing.Point(123, 35)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(65, 16)
        Me.lblData.TabIndex = 4
        Me.lblData.Text = "Data (0x)"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAddr
        '
        Me.lblAddr.Location = New System.Drawing.Point(115, 16)
        Me.lblAddr.Name = "lblAddr"
        Me.lblAddr.Size = New System.Drawing.Size(73, 16)
        Me.lblAddr.TabIndex = 2
        Me.lblAddr.Text = "Address (0x)"
        Me.lblAddr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblSingleRead_0
        '
        Me._lblSingleRead_0.Location = New System.Drawing.Point(200, 73)
        Me._lblSingleRead_0.Name = "_lblSingleRead_0"
        Me._lblSingleRead_0.Size = New System.Drawing.Size(41, 13)
        Me._lblSingleRead_0.TabIndex = 9
        Me._lblSingleRead_0.Text = "0x0"
        '
        '_lblReadAddr_0
        '
        Me._lblReadAddr_0.AutoSize = True
        Me._lblReadAddr_0.Location = New System.Drawing.Point(146, 73)
        Me._lblReadAddr_0.Name = "_lblReadAddr_0"
        Me._lblReadAddr_0.Size = New System.Drawing.Size(30, 13)
        Me._lblReadAddr_0.TabIndex = 8
        Me._lblReadAddr_0.Text = "0x04"
        '
        '_lblSingleRead_1
        '
        Me._lblSingleRead_1.Location = New System.Drawing.Point(200, 94)
        Me._lblSingleRead_1.Name = "_lblSingleRead_1"
        Me._lblSingleRead_1.Size = New System.Drawing.Size(41, 13)
        Me._lblSingleRead_1.TabIndex = 11
        Me._lblSingleRead_1.Text = "0x0"
        '
        '_lblReadAddr_1
        '
        Me._lblReadAddr_1.AutoSize = True
        Me._lblReadAddr_1.Location = New System.Drawing.Point(146, 94)
        Me._lblReadAddr_1.Name = "_lblReadAddr_1"
        Me._lblReadAddr_1.Size = New System.Drawing.Size(30, 13)
        Me._lblReadAddr_1.TabIndex = 10
        Me._lblReadAddr_1.Text = "0x05"
        '
        '_lblSingleRead_2
        '
        Me._lblSingleRead_2.Location = New System.Drawing.Point(200, 115)
        Me._lblSingleRead_2.Name = "_lblSingleRead_2"
        Me._lblSingleRead_2.Size = New System.Drawing.Size(41, 13)
        Me._lblSingleRead_2.TabIndex = 13
        Me._lblSingleRead_2.Text = "0x0"
        '
        '_lblReadAddr_2
        '
        Me._lblReadAddr_2.AutoSize = True
        Me._lblReadAddr_2.Location = New System.Drawing.Point(146, 115)
        Me._lblReadAddr_2.Name = "_lblReadAddr_2"
        Me._lblReadAddr_2.Size = New System.Drawing.Size(30, 13)
        Me._lblReadAddr_2.TabIndex = 12
        Me._lblReadAddr_2.Text = "0x06"
        '
        '_lblSingleRead_3
        '
        Me._lblSingleRead_3.Location = New System.Drawing.Point(200, 136)
        Me._lblSingleRead_3.Name = "_lblSingleRead_3"
        Me._lblSingleRead_3.Size = New System.Drawing.Size(41, 13)
        Me._lblSingleRead_3.TabIndex = 15
        Me._lblSingleRead_3.Text = "0x0"
        '
        '_lblReadAddr_3
        '
        Me._lblReadAddr_3.AutoSize = True
        Me._lblReadAddr_3.Location = New System.Drawing.Point(146, 136)
        Me._lblReadAddr_3.Name = "_lblReadAddr_3"
        Me._lblReadAddr_3.Size = New System.Drawing.Size(30, 13)
        Me._lblReadAddr_3.TabIndex = 14
        Me._lblReadAddr_3.Text = "0x07"
        '
        '_lblReadAddr_4
        '
        Me._lblReadAddr_4.AutoSize = True
        Me._lblReadAddr_4.Location = New System.Drawing.Point(146, 157)
        Me._lblReadAddr_4.Name = "_lblReadAddr_4"
        Me._lblReadAddr_4.Size = New System.Drawing.Size(30, 13)
        Me._lblReadAddr_4.TabIndex = 16
        Me._lblReadAddr_4.Text = "0x16"
        '
        '_lblSingleRead_4
        '
        Me._lblSingleRead_4.Location = New System.Drawing.Point(200, 157)
        Me._lblSingleRead_4.Name = "_lblSingleRead_4"
        Me._lblSingleRead_4.Size = New System.Drawing.Size(41, 13)
        Me._lblSingleRead_4.TabIndex = 17
        Me._lblSingleRead_4.Text = "0x0"
        '
        '_lblReadAddr_5
        '
        Me._lblReadAddr_5.AutoSize = True
        Me._lblReadAddr_5.Location = New System.Drawing.Point(146, 178)
        Me._lblReadAddr_5.Name = "_lblReadAddr_5"
        Me._lblReadAddr_5.Size = New System.Drawing.Size(30, 13)
        Me._lblReadAddr_5.TabIndex = 18
        Me._lblReadAddr_5.Text = "0x02"
        '
        '_lblSingleRead_5
        '
        Me._lblSingleRead_5.Location = New System.Drawing.Point(200, 178)
        Me._lblSingleRead_5.Name = "_lblSingleRead_5"
        Me._lblSingleRead_5.Size = New System.Drawing.Size(41, 13)
        Me._lblSingleRead_5.TabIndex = 19
        Me._lblSingleRead_5.Text = "0x0"
        '
        '_lblSingleRead_6
        '
        Me._lblSingleRead_6.Location = New System.Drawing.Point(200, 199)
        Me._lblSingleRead_6.Name = "_lblSingleRead_6"
        Me._lblSingleRead_6.Size = New System.Drawing.Size(41, 13)
        Me._lblSingleRead_6.TabIndex = 21
        Me._lblSingleRead_6.Text = "0x0"
        '
        '_lblReadAddr_6
        '
        Me._lblReadAddr_6.AutoSize = True
        Me._lblReadAddr_6.Location = New System.Drawing.Point(146, 199)
        Me._lblReadAddr_6.Name = "_lblReadAddr_6"
        Me._lblReadAddr_6.Size = New System.Drawing.Size(30, 13)
        Me._lblReadAddr_6.TabIndex = 20
        Me._lblReadAddr_6.Text = "0x10"
        '
        '_lblReadAddr_7
        '
        Me._lblReadAddr_7.AutoSize = True
        Me._lblReadAddr_7.Location = New System.Drawing.Point(146, 220)
        Me._lblReadAddr_7.Name = "_lblReadAddr_7"
        Me._lblReadAddr_7.Size = New System.Drawing.Size(30, 13)
        Me._lblReadAddr_7.TabIndex = 22
        Me._lblReadAddr_7.Text = "0x11"
        '
        '_lblSingleRead_7
        '
        Me._lblSingleRead_7.Location = New System.Drawing.Point(200, 220)
        Me._lblSingleRead_7.Name = "_lblSingleRead_7"
        Me._lblSingleRead_7.Size = New System.Drawing.Size(41, 13)
        Me._lblSingleRead_7.TabIndex = 23
        Me._lblSingleRead_7.Text = "0x0"
        '
        '_lblReadAddr_8
        '
        Me._lblReadAddr_8.AutoSize = True
        Me._lblReadAddr_8.Location = New System.Drawing.Point(146, 241)
        Me._lblReadAddr_8.Name = "_lblReadAddr_8"
        Me._lblReadAddr_8.Size = New System.Drawing.Size(30, 13)
        Me._lblReadAddr_8.TabIndex = 24
        Me._lblReadAddr_8.Text = "0x01"
        '
        '_lblSingleRead_8
        '
        Me._lblSingleRead_8.Location = New System.Drawing.Point(200, 241)
        Me._lblSingleRead_8.Name = "_lblSingleRead_8"
        Me._lblSingleRead_8.Size = New System.Drawing.Size(41, 13)
        Me._lblSingleRead_8.TabIndex = 25
        Me._lblSingleRead_8.Text = "0x0"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(700, 371)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(109, 36)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.Location = New System.Drawing.Point(102, 345)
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
        Me.btnEERead.Location = New System.Drawing.Point(206, 345)
        Me.btnEERead.Name = "btnEERead"
        Me.btnEERead.Size = New System.Drawing.Size(82, 23)
        Me.btnEERead.TabIndex = 4
        Me.btnEERead.Text = "READ"
        Me.btnEERead.UseVisualStyleBackColor = True
        '
        'btnEEWrite
        '
        Me.btnEEWrite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEEWrite.Location = New System.Drawing.Point(12, 345)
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
        Me.grdEEPROM.Size = New System.Drawing.Size(275, 311)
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
        Me.chkEEFromFile.Location = New System.Drawing.Point(12, 374)
        Me.chkEEFromFile.Name = "chkEEFromFile"
        Me.chkEEFromFile.Size = New System.Drawing.Size(139, 36)
        Me.chkEEFromFile.TabIndex = 5
        Me.chkEEFromFile.Text = "Write/Read Single EEPROM from File"
        Me.chkEEFromFile.UseVisualStyleBackColor = False
        '
        'frmDiag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(800, 400)
        Me.ClientSize = New System.Drawing.Size(828, 422)
        Me.Controls.Add(Me.chkEEFromFile)
        Me.Controls.Add(Me.grdEEPROM)
        Me.Controls.Add(Me.cmdBackupAll)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnClose)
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
        Me.Frame2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        CType(Me.grdEEPROM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdEEPROM As System.Windows.Forms.DataGridView
    Friend WithEvents clmField As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmWrite As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmRead As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents chkEEFromFile As System.Windows.Forms.CheckBox
#End Region
End Class
