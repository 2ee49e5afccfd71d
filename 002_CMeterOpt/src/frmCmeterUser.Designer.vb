<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCmeterUser
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents _lblCapChan_0 As System.Windows.Forms.Label
	Public WithEvents _lblCapChan_1 As System.Windows.Forms.Label
	Public WithEvents _lblCapChan_2 As System.Windows.Forms.Label
	Public WithEvents _lblCapChan_3 As System.Windows.Forms.Label
	Public WithEvents _txtCableOffs_3 As System.Windows.Forms.TextBox
	Public WithEvents _txtCableOffs_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtCableOffs_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtCableOffs_0 As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCmeterUser))
		Me._lblCapChan_0 = New System.Windows.Forms.Label()
		Me._lblCapChan_1 = New System.Windows.Forms.Label()
		Me._lblCapChan_2 = New System.Windows.Forms.Label()
		Me._lblCapChan_3 = New System.Windows.Forms.Label()
		Me._txtCableOffs_3 = New System.Windows.Forms.TextBox()
		Me._txtCableOffs_2 = New System.Windows.Forms.TextBox()
		Me._txtCableOffs_1 = New System.Windows.Forms.TextBox()
		Me._txtCableOffs_0 = New System.Windows.Forms.TextBox()
		Me.fmeEEPROM = New System.Windows.Forms.GroupBox()
		Me.cmdEraseEE = New System.Windows.Forms.Button()
		Me.btnEERead = New System.Windows.Forms.Button()
		Me.btnCopy = New System.Windows.Forms.Button()
		Me.chkEEFile = New System.Windows.Forms.CheckBox()
		Me.cmdEEBackup = New System.Windows.Forms.Button()
		Me.btnEEWrite = New System.Windows.Forms.Button()
		Me.grdEEProm = New System.Windows.Forms.DataGridView()
		Me.fmeCableOffsets = New System.Windows.Forms.GroupBox()
		Me.txtToolingSN = New System.Windows.Forms.TextBox()
		Me.txtTesterConfig = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.cmdRestore = New System.Windows.Forms.Button()
		Me.cmdShowFile = New System.Windows.Forms.Button()
		Me.cmdSave = New System.Windows.Forms.Button()
		Me.cmdZeroOut = New System.Windows.Forms.Button()
		Me.txtCurCableOffs_0 = New System.Windows.Forms.TextBox()
		Me.txtCurCableOffs_3 = New System.Windows.Forms.TextBox()
		Me.txtCurCableOffs_2 = New System.Windows.Forms.TextBox()
		Me.txtCurCableOffs_1 = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.fmeCalCap = New System.Windows.Forms.GroupBox()
		Me.txtRefCap = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.cmdCalibrateCap = New System.Windows.Forms.Button()
		Me.Field = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.colWrite = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.fmeEEPROM.SuspendLayout()
		CType(Me.grdEEProm, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fmeCableOffsets.SuspendLayout()
		Me.fmeCalCap.SuspendLayout()
		Me.SuspendLayout()
		'
		'_lblCapChan_0
		'
		Me._lblCapChan_0.AutoSize = True
		Me._lblCapChan_0.Location = New System.Drawing.Point(51, 81)
		Me._lblCapChan_0.Name = "_lblCapChan_0"
		Me._lblCapChan_0.Size = New System.Drawing.Size(31, 13)
		Me._lblCapChan_0.TabIndex = 54
		Me._lblCapChan_0.Text = "CH 1"
		'
		'_lblCapChan_1
		'
		Me._lblCapChan_1.AutoSize = True
		Me._lblCapChan_1.Location = New System.Drawing.Point(51, 101)
		Me._lblCapChan_1.Name = "_lblCapChan_1"
		Me._lblCapChan_1.Size = New System.Drawing.Size(31, 13)
		Me._lblCapChan_1.TabIndex = 53
		Me._lblCapChan_1.Text = "CH 2"
		'
		'_lblCapChan_2
		'
		Me._lblCapChan_2.AutoSize = True
		Me._lblCapChan_2.Location = New System.Drawing.Point(51, 121)
		Me._lblCapChan_2.Name = "_lblCapChan_2"
		Me._lblCapChan_2.Size = New System.Drawing.Size(31, 13)
		Me._lblCapChan_2.TabIndex = 52
		Me._lblCapChan_2.Text = "CH 3"
		'
		'_lblCapChan_3
		'
		Me._lblCapChan_3.AutoSize = True
		Me._lblCapChan_3.Location = New System.Drawing.Point(51, 141)
		Me._lblCapChan_3.Name = "_lblCapChan_3"
		Me._lblCapChan_3.Size = New System.Drawing.Size(31, 13)
		Me._lblCapChan_3.TabIndex = 51
		Me._lblCapChan_3.Text = "CH 4"
		'
		'_txtCableOffs_3
		'
		Me._txtCableOffs_3.AcceptsReturn = True
		Me._txtCableOffs_3.Location = New System.Drawing.Point(88, 138)
		Me._txtCableOffs_3.Name = "_txtCableOffs_3"
		Me._txtCableOffs_3.Size = New System.Drawing.Size(59, 20)
		Me._txtCableOffs_3.TabIndex = 58
		Me._txtCableOffs_3.Tag = "3"
		Me._txtCableOffs_3.Text = "-"
		'
		'_txtCableOffs_2
		'
		Me._txtCableOffs_2.AcceptsReturn = True
		Me._txtCableOffs_2.Location = New System.Drawing.Point(88, 118)
		Me._txtCableOffs_2.Name = "_txtCableOffs_2"
		Me._txtCableOffs_2.Size = New System.Drawing.Size(59, 20)
		Me._txtCableOffs_2.TabIndex = 57
		Me._txtCableOffs_2.Tag = "2"
		Me._txtCableOffs_2.Text = "-"
		'
		'_txtCableOffs_1
		'
		Me._txtCableOffs_1.AcceptsReturn = True
		Me._txtCableOffs_1.Location = New System.Drawing.Point(88, 98)
		Me._txtCableOffs_1.Name = "_txtCableOffs_1"
		Me._txtCableOffs_1.Size = New System.Drawing.Size(59, 20)
		Me._txtCableOffs_1.TabIndex = 56
		Me._txtCableOffs_1.Tag = "1"
		Me._txtCableOffs_1.Text = "-"
		'
		'_txtCableOffs_0
		'
		Me._txtCableOffs_0.AcceptsReturn = True
		Me._txtCableOffs_0.Location = New System.Drawing.Point(88, 78)
		Me._txtCableOffs_0.Name = "_txtCableOffs_0"
		Me._txtCableOffs_0.Size = New System.Drawing.Size(59, 20)
		Me._txtCableOffs_0.TabIndex = 55
		Me._txtCableOffs_0.Tag = "0"
		Me._txtCableOffs_0.Text = "-"
		'
		'fmeEEPROM
		'
		Me.fmeEEPROM.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fmeEEPROM.Controls.Add(Me.cmdEraseEE)
		Me.fmeEEPROM.Controls.Add(Me.btnEERead)
		Me.fmeEEPROM.Controls.Add(Me.btnCopy)
		Me.fmeEEPROM.Controls.Add(Me.chkEEFile)
		Me.fmeEEPROM.Controls.Add(Me.cmdEEBackup)
		Me.fmeEEPROM.Controls.Add(Me.btnEEWrite)
		Me.fmeEEPROM.Controls.Add(Me.grdEEProm)
		Me.fmeEEPROM.Location = New System.Drawing.Point(3, 5)
		Me.fmeEEPROM.Name = "fmeEEPROM"
		Me.fmeEEPROM.Size = New System.Drawing.Size(280, 468)
		Me.fmeEEPROM.TabIndex = 59
		Me.fmeEEPROM.TabStop = False
		Me.fmeEEPROM.Text = "EEPROM"
		'
		'cmdEraseEE
		'
		Me.cmdEraseEE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdEraseEE.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEraseEE.Location = New System.Drawing.Point(9, 437)
		Me.cmdEraseEE.Name = "cmdEraseEE"
		Me.cmdEraseEE.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdEraseEE.Size = New System.Drawing.Size(67, 25)
		Me.cmdEraseEE.TabIndex = 11
		Me.cmdEraseEE.Text = "Erase EE"
		Me.cmdEraseEE.UseVisualStyleBackColor = True
		'
		'btnEERead
		'
		Me.btnEERead.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnEERead.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnEERead.Location = New System.Drawing.Point(203, 406)
		Me.btnEERead.Name = "btnEERead"
		Me.btnEERead.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnEERead.Size = New System.Drawing.Size(67, 25)
		Me.btnEERead.TabIndex = 9
		Me.btnEERead.Text = "Read"
		Me.btnEERead.UseVisualStyleBackColor = True
		'
		'btnCopy
		'
		Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnCopy.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCopy.Location = New System.Drawing.Point(155, 406)
		Me.btnCopy.Name = "btnCopy"
		Me.btnCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCopy.Size = New System.Drawing.Size(41, 25)
		Me.btnCopy.TabIndex = 10
		Me.btnCopy.TabStop = False
		Me.btnCopy.Text = "<--"
		Me.btnCopy.UseVisualStyleBackColor = True
		'
		'chkEEFile
		'
		Me.chkEEFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkEEFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkEEFile.Location = New System.Drawing.Point(228, 441)
		Me.chkEEFile.Name = "chkEEFile"
		Me.chkEEFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkEEFile.Size = New System.Drawing.Size(42, 19)
		Me.chkEEFile.TabIndex = 14
		Me.chkEEFile.Text = "File"
		Me.chkEEFile.UseVisualStyleBackColor = True
		'
		'cmdEEBackup
		'
		Me.cmdEEBackup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdEEBackup.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEEBackup.Location = New System.Drawing.Point(9, 406)
		Me.cmdEEBackup.Name = "cmdEEBackup"
		Me.cmdEEBackup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdEEBackup.Size = New System.Drawing.Size(67, 25)
		Me.cmdEEBackup.TabIndex = 13
		Me.cmdEEBackup.Text = "Backup"
		Me.cmdEEBackup.UseVisualStyleBackColor = True
		'
		'btnEEWrite
		'
		Me.btnEEWrite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnEEWrite.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnEEWrite.Location = New System.Drawing.Point(82, 406)
		Me.btnEEWrite.Name = "btnEEWrite"
		Me.btnEEWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnEEWrite.Size = New System.Drawing.Size(67, 25)
		Me.btnEEWrite.TabIndex = 12
		Me.btnEEWrite.Text = "Write"
		Me.btnEEWrite.UseVisualStyleBackColor = True
		'
		'grdEEProm
		'
		Me.grdEEProm.AllowUserToAddRows = False
		Me.grdEEProm.AllowUserToDeleteRows = False
		Me.grdEEProm.AllowUserToResizeRows = False
		Me.grdEEProm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdEEProm.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Field, Me.colWrite, Me.Column3})
		Me.grdEEProm.Location = New System.Drawing.Point(9, 19)
		Me.grdEEProm.Name = "grdEEProm"
		Me.grdEEProm.RowHeadersVisible = False
		Me.grdEEProm.Size = New System.Drawing.Size(265, 381)
		Me.grdEEProm.TabIndex = 15
		'
		'fmeCableOffsets
		'
		Me.fmeCableOffsets.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fmeCableOffsets.Controls.Add(Me.txtToolingSN)
		Me.fmeCableOffsets.Controls.Add(Me.txtTesterConfig)
		Me.fmeCableOffsets.Controls.Add(Me.Label2)
		Me.fmeCableOffsets.Controls.Add(Me.Label1)
		Me.fmeCableOffsets.Controls.Add(Me.cmdRestore)
		Me.fmeCableOffsets.Controls.Add(Me.cmdShowFile)
		Me.fmeCableOffsets.Controls.Add(Me.cmdSave)
		Me.fmeCableOffsets.Controls.Add(Me.cmdZeroOut)
		Me.fmeCableOffsets.Controls.Add(Me.txtCurCableOffs_0)
		Me.fmeCableOffsets.Controls.Add(Me._txtCableOffs_0)
		Me.fmeCableOffsets.Controls.Add(Me.txtCurCableOffs_3)
		Me.fmeCableOffsets.Controls.Add(Me._lblCapChan_3)
		Me.fmeCableOffsets.Controls.Add(Me._txtCableOffs_3)
		Me.fmeCableOffsets.Controls.Add(Me.txtCurCableOffs_2)
		Me.fmeCableOffsets.Controls.Add(Me._lblCapChan_2)
		Me.fmeCableOffsets.Controls.Add(Me._txtCableOffs_2)
		Me.fmeCableOffsets.Controls.Add(Me.txtCurCableOffs_1)
		Me.fmeCableOffsets.Controls.Add(Me._lblCapChan_1)
		Me.fmeCableOffsets.Controls.Add(Me._txtCableOffs_1)
		Me.fmeCableOffsets.Controls.Add(Me.Label4)
		Me.fmeCableOffsets.Controls.Add(Me.Label3)
		Me.fmeCableOffsets.Controls.Add(Me._lblCapChan_0)
		Me.fmeCableOffsets.Location = New System.Drawing.Point(289, 5)
		Me.fmeCableOffsets.Name = "fmeCableOffsets"
		Me.fmeCableOffsets.Size = New System.Drawing.Size(236, 233)
		Me.fmeCableOffsets.TabIndex = 59
		Me.fmeCableOffsets.TabStop = False
		Me.fmeCableOffsets.Text = "Cable Offsets"
		'
		'txtToolingSN
		'
		Me.txtToolingSN.AcceptsReturn = True
		Me.txtToolingSN.Location = New System.Drawing.Point(86, 39)
		Me.txtToolingSN.Name = "txtToolingSN"
		Me.txtToolingSN.ReadOnly = True
		Me.txtToolingSN.Size = New System.Drawing.Size(141, 20)
		Me.txtToolingSN.TabIndex = 61
		Me.txtToolingSN.Tag = "0"
		Me.txtToolingSN.Text = "txtToolingSN"
		'
		'txtTesterConfig
		'
		Me.txtTesterConfig.AcceptsReturn = True
		Me.txtTesterConfig.Location = New System.Drawing.Point(86, 19)
		Me.txtTesterConfig.Name = "txtTesterConfig"
		Me.txtTesterConfig.ReadOnly = True
		Me.txtTesterConfig.Size = New System.Drawing.Size(141, 20)
		Me.txtTesterConfig.TabIndex = 61
		Me.txtTesterConfig.Tag = "0"
		Me.txtTesterConfig.Text = "Text1"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(7, 22)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(70, 13)
		Me.Label2.TabIndex = 60
		Me.Label2.Text = "Tester Config"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(7, 42)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(73, 13)
		Me.Label1.TabIndex = 60
		Me.Label1.Text = "Serial Number"
		'
		'cmdRestore
		'
		Me.cmdRestore.Location = New System.Drawing.Point(117, 203)
		Me.cmdRestore.Name = "cmdRestore"
		Me.cmdRestore.Size = New System.Drawing.Size(110, 22)
		Me.cmdRestore.TabIndex = 59
		Me.cmdRestore.Text = "ReLoad Cal File"
		Me.cmdRestore.UseVisualStyleBackColor = True
		'
		'cmdShowFile
		'
		Me.cmdShowFile.Location = New System.Drawing.Point(10, 203)
		Me.cmdShowFile.Name = "cmdShowFile"
		Me.cmdShowFile.Size = New System.Drawing.Size(101, 22)
		Me.cmdShowFile.TabIndex = 59
		Me.cmdShowFile.Text = "Show Cal File"
		Me.cmdShowFile.UseVisualStyleBackColor = True
		'
		'cmdSave
		'
		Me.cmdSave.Location = New System.Drawing.Point(117, 164)
		Me.cmdSave.Name = "cmdSave"
		Me.cmdSave.Size = New System.Drawing.Size(110, 33)
		Me.cmdSave.TabIndex = 59
		Me.cmdSave.Text = "Apply && Save"
		Me.cmdSave.UseVisualStyleBackColor = True
		'
		'cmdZeroOut
		'
		Me.cmdZeroOut.Location = New System.Drawing.Point(10, 164)
		Me.cmdZeroOut.Name = "cmdZeroOut"
		Me.cmdZeroOut.Size = New System.Drawing.Size(101, 33)
		Me.cmdZeroOut.TabIndex = 59
		Me.cmdZeroOut.Text = "Zero-out Cabling"
		Me.cmdZeroOut.UseVisualStyleBackColor = True
		'
		'txtCurCableOffs_0
		'
		Me.txtCurCableOffs_0.AcceptsReturn = True
		Me.txtCurCableOffs_0.Location = New System.Drawing.Point(168, 78)
		Me.txtCurCableOffs_0.Name = "txtCurCableOffs_0"
		Me.txtCurCableOffs_0.Size = New System.Drawing.Size(59, 20)
		Me.txtCurCableOffs_0.TabIndex = 55
		Me.txtCurCableOffs_0.Tag = "0"
		Me.txtCurCableOffs_0.Text = "Text1"
		'
		'txtCurCableOffs_3
		'
		Me.txtCurCableOffs_3.AcceptsReturn = True
		Me.txtCurCableOffs_3.Location = New System.Drawing.Point(168, 138)
		Me.txtCurCableOffs_3.Name = "txtCurCableOffs_3"
		Me.txtCurCableOffs_3.Size = New System.Drawing.Size(59, 20)
		Me.txtCurCableOffs_3.TabIndex = 58
		Me.txtCurCableOffs_3.Tag = "3"
		Me.txtCurCableOffs_3.Text = "Text1"
		'
		'txtCurCableOffs_2
		'
		Me.txtCurCableOffs_2.AcceptsReturn = True
		Me.txtCurCableOffs_2.Location = New System.Drawing.Point(168, 118)
		Me.txtCurCableOffs_2.Name = "txtCurCableOffs_2"
		Me.txtCurCableOffs_2.Size = New System.Drawing.Size(59, 20)
		Me.txtCurCableOffs_2.TabIndex = 57
		Me.txtCurCableOffs_2.Tag = "2"
		Me.txtCurCableOffs_2.Text = "Text1"
		'
		'txtCurCableOffs_1
		'
		Me.txtCurCableOffs_1.AcceptsReturn = True
		Me.txtCurCableOffs_1.Location = New System.Drawing.Point(168, 98)
		Me.txtCurCableOffs_1.Name = "txtCurCableOffs_1"
		Me.txtCurCableOffs_1.Size = New System.Drawing.Size(59, 20)
		Me.txtCurCableOffs_1.TabIndex = 56
		Me.txtCurCableOffs_1.Tag = "1"
		Me.txtCurCableOffs_1.Text = "Text1"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(175, 62)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(41, 13)
		Me.Label4.TabIndex = 54
		Me.Label4.Text = "Current"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(100, 62)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(29, 13)
		Me.Label3.TabIndex = 54
		Me.Label3.Text = "New"
		'
		'DataGridViewTextBoxColumn1
		'
		Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.DataGridViewTextBoxColumn1.DataPropertyName = "Field"
		Me.DataGridViewTextBoxColumn1.FillWeight = 200.0!
		Me.DataGridViewTextBoxColumn1.HeaderText = "Field"
		Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
		Me.DataGridViewTextBoxColumn1.ReadOnly = True
		'
		'DataGridViewTextBoxColumn2
		'
		Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.DataGridViewTextBoxColumn2.DataPropertyName = "Write"
		Me.DataGridViewTextBoxColumn2.HeaderText = "Write"
		Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
		'
		'DataGridViewTextBoxColumn3
		'
		Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.DataGridViewTextBoxColumn3.DataPropertyName = "Read"
		Me.DataGridViewTextBoxColumn3.HeaderText = "Read"
		Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
		Me.DataGridViewTextBoxColumn3.ReadOnly = True
		'
		'fmeCalCap
		'
		Me.fmeCalCap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fmeCalCap.Controls.Add(Me.txtRefCap)
		Me.fmeCalCap.Controls.Add(Me.Label5)
		Me.fmeCalCap.Controls.Add(Me.cmdCalibrateCap)
		Me.fmeCalCap.Location = New System.Drawing.Point(289, 244)
		Me.fmeCalCap.Name = "fmeCalCap"
		Me.fmeCalCap.Size = New System.Drawing.Size(236, 229)
		Me.fmeCalCap.TabIndex = 60
		Me.fmeCalCap.TabStop = False
		Me.fmeCalCap.Text = "Calibrate Capacitance"
		'
		'txtRefCap
		'
		Me.txtRefCap.AcceptsReturn = True
		Me.txtRefCap.Location = New System.Drawing.Point(103, 59)
		Me.txtRefCap.Name = "txtRefCap"
		Me.txtRefCap.Size = New System.Drawing.Size(59, 20)
		Me.txtRefCap.TabIndex = 57
		Me.txtRefCap.Tag = "0"
		Me.txtRefCap.Text = "-"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(15, 62)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(67, 13)
		Me.Label5.TabIndex = 56
		Me.Label5.Text = "Ref Cap (pF)"
		'
		'cmdCalibrateCap
		'
		Me.cmdCalibrateCap.Location = New System.Drawing.Point(10, 19)
		Me.cmdCalibrateCap.Name = "cmdCalibrateCap"
		Me.cmdCalibrateCap.Size = New System.Drawing.Size(217, 34)
		Me.cmdCalibrateCap.TabIndex = 10
		Me.cmdCalibrateCap.Text = "Calibrate Capacitance"
		Me.cmdCalibrateCap.UseVisualStyleBackColor = True
		'
		'Field
		'
		Me.Field.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Field.DataPropertyName = "Field"
		Me.Field.FillWeight = 200.0!
		Me.Field.HeaderText = "Field"
		Me.Field.Name = "Field"
		Me.Field.ReadOnly = True
		Me.Field.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'colWrite
		'
		Me.colWrite.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.colWrite.DataPropertyName = "Write"
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.GrayText
		Me.colWrite.DefaultCellStyle = DataGridViewCellStyle1
		Me.colWrite.HeaderText = "Write"
		Me.colWrite.Name = "colWrite"
		Me.colWrite.ReadOnly = True
		Me.colWrite.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'Column3
		'
		Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column3.DataPropertyName = "Read"
		Me.Column3.HeaderText = "Read"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = True
		Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'frmCmeterUser
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(528, 475)
		Me.Controls.Add(Me.fmeCalCap)
		Me.Controls.Add(Me.fmeCableOffsets)
		Me.Controls.Add(Me.fmeEEPROM)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmCmeterUser"
		Me.Text = "CMeterOpt User Menu"
		Me.fmeEEPROM.ResumeLayout(False)
		CType(Me.grdEEProm, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fmeCableOffsets.ResumeLayout(False)
		Me.fmeCableOffsets.PerformLayout()
		Me.fmeCalCap.ResumeLayout(False)
		Me.fmeCalCap.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents fmeEEPROM As System.Windows.Forms.GroupBox
	Friend WithEvents fmeCableOffsets As System.Windows.Forms.GroupBox
	Public WithEvents cmdZeroOut As System.Windows.Forms.Button
	Friend WithEvents cmdEraseEE As System.Windows.Forms.Button
	Friend WithEvents btnEERead As System.Windows.Forms.Button
	Friend WithEvents btnCopy As System.Windows.Forms.Button
	Friend WithEvents chkEEFile As System.Windows.Forms.CheckBox
	Friend WithEvents cmdEEBackup As System.Windows.Forms.Button
	Friend WithEvents btnEEWrite As System.Windows.Forms.Button
	Friend WithEvents grdEEProm As System.Windows.Forms.DataGridView
    Public WithEvents txtToolingSN As System.Windows.Forms.TextBox
    Public WithEvents txtTesterConfig As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdRestore As System.Windows.Forms.Button
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdShowFile As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents txtCurCableOffs_0 As System.Windows.Forms.TextBox
    Public WithEvents txtCurCableOffs_3 As System.Windows.Forms.TextBox
    Public WithEvents txtCurCableOffs_2 As System.Windows.Forms.TextBox
    Public WithEvents txtCurCableOffs_1 As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents fmeCalCap As System.Windows.Forms.GroupBox
    Public WithEvents cmdCalibrateCap As System.Windows.Forms.Button
    Public WithEvents txtRefCap As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Field As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWrite As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
#End Region
End Class
