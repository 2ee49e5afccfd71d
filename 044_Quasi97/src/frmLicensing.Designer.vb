<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicensing
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Label2 As System.Windows.Forms.Label
        Dim Label1 As System.Windows.Forms.Label
        Dim Label5 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Dim Label4 As System.Windows.Forms.Label
        Dim Label7 As System.Windows.Forms.Label
        Dim Label6 As System.Windows.Forms.Label
        Dim Label8 As System.Windows.Forms.Label
        Dim Label9 As System.Windows.Forms.Label
        Dim Label11 As System.Windows.Forms.Label
        Dim Label12 As System.Windows.Forms.Label
        Dim Label10 As System.Windows.Forms.Label
        Dim Label13 As System.Windows.Forms.Label
        Dim Label14 As System.Windows.Forms.Label
        Dim Label15 As System.Windows.Forms.Label
        Dim Label16 As System.Windows.Forms.Label
        Dim Label17 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicensing))
        Me.txtLicensingStatus = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tbPermanent = New System.Windows.Forms.TabPage()
        Me.btnGetNew = New System.Windows.Forms.Button()
        Me.grpGetNew = New System.Windows.Forms.GroupBox()
        Me.cmdLookupOlder = New System.Windows.Forms.Button()
        Me.txtConfirmationID = New System.Windows.Forms.TextBox()
        Me.cmdOpenInBrowser = New System.Windows.Forms.Button()
        Me.cmbStoreAs = New System.Windows.Forms.ComboBox()
        Me.txtNewPermLK = New System.Windows.Forms.TextBox()
        Me.txtLockCode = New System.Windows.Forms.TextBox()
        Me.cmCopy = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnGetOnline = New System.Windows.Forms.Button()
        Me.cmbNewMaintPeriod = New System.Windows.Forms.ComboBox()
        Me.btnApplyLicense = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtPrimaryKey = New System.Windows.Forms.TextBox()
        Me.txtPrimaryKStatus = New System.Windows.Forms.TextBox()
        Me.txtBackupKey = New System.Windows.Forms.TextBox()
        Me.txtBackupKStatus = New System.Windows.Forms.TextBox()
        Me.tbTrial = New System.Windows.Forms.TabPage()
        Me.gbTrialExtension = New System.Windows.Forms.GroupBox()
        Me.btnSaveForLater = New System.Windows.Forms.Button()
        Me.btnSubmitRequest = New System.Windows.Forms.Button()
        Me.btnInitRequest = New System.Windows.Forms.Button()
        Me.btnExtendTrial = New System.Windows.Forms.Button()
        Me.txtExtensionUnlock = New System.Windows.Forms.TextBox()
        Me.txtExtensionLock = New System.Windows.Forms.TextBox()
        Me.btnStartTrial = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtTesterSN = New System.Windows.Forms.TextBox()
        Me.txtUpgradesTill = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtSoftwareReleaseDate = New System.Windows.Forms.TextBox()
        Me.txtQuasiVer = New System.Windows.Forms.TextBox()
        Me.txtCurDate = New System.Windows.Forms.TextBox()
        Me.txtBuildDate2 = New System.Windows.Forms.TextBox()
        Label2 = New System.Windows.Forms.Label()
        Label1 = New System.Windows.Forms.Label()
        Label5 = New System.Windows.Forms.Label()
        Label3 = New System.Windows.Forms.Label()
        Label4 = New System.Windows.Forms.Label()
        Label7 = New System.Windows.Forms.Label()
        Label6 = New System.Windows.Forms.Label()
        Label8 = New System.Windows.Forms.Label()
        Label9 = New System.Windows.Forms.Label()
        Label11 = New System.Windows.Forms.Label()
        Label12 = New System.Windows.Forms.Label()
        Label10 = New System.Windows.Forms.Label()
        Label13 = New System.Windows.Forms.Label()
        Label14 = New System.Windows.Forms.Label()
        Label15 = New System.Windows.Forms.Label()
        Label16 = New System.Windows.Forms.Label()
        Label17 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.tbPermanent.SuspendLayout()
        Me.grpGetNew.SuspendLayout()
        Me.cmCopy.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tbTrial.SuspendLayout()
        Me.gbTrialExtension.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(112, 15)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(77, 13)
        Label2.TabIndex = 3
        Label2.Text = "License Status"
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(219, 11)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(37, 13)
        Label1.TabIndex = 11
        Label1.Text = "Status"
        '
        'Label5
        '
        Label5.AutoSize = True
        Label5.Location = New System.Drawing.Point(6, 132)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(69, 13)
        Label5.TabIndex = 15
        Label5.Text = "Unlock Code"
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(9, 64)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(59, 13)
        Label3.TabIndex = 15
        Label3.Text = "Lock Code"
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.Location = New System.Drawing.Point(3, 22)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(102, 13)
        Label4.TabIndex = 14
        Label4.Text = "Maintenance Period"
        '
        'Label7
        '
        Label7.AutoSize = True
        Label7.Location = New System.Drawing.Point(11, 102)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(93, 13)
        Label7.TabIndex = 17
        Label7.Text = "Enter License Key"
        '
        'Label6
        '
        Label6.AutoSize = True
        Label6.Location = New System.Drawing.Point(58, 138)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(46, 13)
        Label6.TabIndex = 19
        Label6.Text = "Store as"
        '
        'Label8
        '
        Label8.AutoSize = True
        Label8.Location = New System.Drawing.Point(46, 64)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(59, 13)
        Label8.TabIndex = 22
        Label8.Text = "Lock Code"
        '
        'Label9
        '
        Label9.AutoSize = True
        Label9.Location = New System.Drawing.Point(278, 16)
        Label9.Name = "Label9"
        Label9.Size = New System.Drawing.Size(0, 13)
        Label9.TabIndex = 23
        '
        'Label11
        '
        Label11.AutoSize = True
        Label11.Location = New System.Drawing.Point(33, 30)
        Label11.Name = "Label11"
        Label11.Size = New System.Drawing.Size(62, 13)
        Label11.TabIndex = 20
        Label11.Text = "Primary Key"
        '
        'Label12
        '
        Label12.AutoSize = True
        Label12.Location = New System.Drawing.Point(33, 54)
        Label12.Name = "Label12"
        Label12.Size = New System.Drawing.Size(65, 13)
        Label12.TabIndex = 21
        Label12.Text = "Backup Key"
        '
        'Label10
        '
        Label10.AutoSize = True
        Label10.Location = New System.Drawing.Point(10, 182)
        Label10.Name = "Label10"
        Label10.Size = New System.Drawing.Size(93, 13)
        Label10.TabIndex = 26
        Label10.Text = "Confirmation Code"
        '
        'Label13
        '
        Label13.AutoSize = True
        Label13.Location = New System.Drawing.Point(109, 57)
        Label13.Name = "Label13"
        Label13.Size = New System.Drawing.Size(80, 13)
        Label13.TabIndex = 6
        Label13.Text = "QST Tester SN"
        '
        'Label14
        '
        Label14.AutoSize = True
        Label14.Location = New System.Drawing.Point(1, 37)
        Label14.Name = "Label14"
        Label14.Size = New System.Drawing.Size(188, 13)
        Label14.TabIndex = 8
        Label14.Text = "Maintenance Upgrades Available Until"
        '
        'Label15
        '
        Label15.AutoSize = True
        Label15.Location = New System.Drawing.Point(142, 120)
        Label15.Name = "Label15"
        Label15.Size = New System.Drawing.Size(47, 13)
        Label15.TabIndex = 10
        Label15.Text = "Today is"
        '
        'Label16
        '
        Label16.AutoSize = True
        Label16.Location = New System.Drawing.Point(68, 78)
        Label16.Name = "Label16"
        Label16.Size = New System.Drawing.Size(124, 13)
        Label16.TabIndex = 12
        Label16.Text = "Current Software Version"
        '
        'Label17
        '
        Label17.AutoSize = True
        Label17.Location = New System.Drawing.Point(94, 99)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(98, 13)
        Label17.TabIndex = 14
        Label17.Text = "Quasi97 Build Date"
        '
        'txtLicensingStatus
        '
        Me.txtLicensingStatus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLicensingStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicensingStatus.ForeColor = System.Drawing.Color.Red
        Me.txtLicensingStatus.Location = New System.Drawing.Point(195, 12)
        Me.txtLicensingStatus.Name = "txtLicensingStatus"
        Me.txtLicensingStatus.ReadOnly = True
        Me.txtLicensingStatus.Size = New System.Drawing.Size(145, 20)
        Me.txtLicensingStatus.TabIndex = 0
        Me.txtLicensingStatus.Text = "UNLICENSED"
        Me.txtLicensingStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tbPermanent)
        Me.TabControl1.Controls.Add(Me.tbTrial)
        Me.TabControl1.Location = New System.Drawing.Point(0, 148)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(502, 369)
        Me.TabControl1.TabIndex = 5
        '
        'tbPermanent
        '
        Me.tbPermanent.AutoScroll = True
        Me.tbPermanent.Controls.Add(Me.btnGetNew)
        Me.tbPermanent.Controls.Add(Me.grpGetNew)
        Me.tbPermanent.Controls.Add(Me.GroupBox1)
        Me.tbPermanent.Location = New System.Drawing.Point(4, 22)
        Me.tbPermanent.Name = "tbPermanent"
        Me.tbPermanent.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPermanent.Size = New System.Drawing.Size(494, 343)
        Me.tbPermanent.TabIndex = 0
        Me.tbPermanent.Text = "Permanent"
        Me.tbPermanent.UseVisualStyleBackColor = True
        '
        'btnGetNew
        '
        Me.btnGetNew.Location = New System.Drawing.Point(117, 86)
        Me.btnGetNew.Name = "btnGetNew"
        Me.btnGetNew.Size = New System.Drawing.Size(365, 36)
        Me.btnGetNew.TabIndex = 16
        Me.btnGetNew.Text = "Get New License / Renew"
        Me.btnGetNew.UseVisualStyleBackColor = True
        '
        'grpGetNew
        '
        Me.grpGetNew.Controls.Add(Label10)
        Me.grpGetNew.Controls.Add(Me.cmdLookupOlder)
        Me.grpGetNew.Controls.Add(Label9)
        Me.grpGetNew.Controls.Add(Me.txtConfirmationID)
        Me.grpGetNew.Controls.Add(Label8)
        Me.grpGetNew.Controls.Add(Me.cmdOpenInBrowser)
        Me.grpGetNew.Controls.Add(Me.cmbStoreAs)
        Me.grpGetNew.Controls.Add(Label6)
        Me.grpGetNew.Controls.Add(Me.txtNewPermLK)
        Me.grpGetNew.Controls.Add(Label7)
        Me.grpGetNew.Controls.Add(Label4)
        Me.grpGetNew.Controls.Add(Me.txtLockCode)
        Me.grpGetNew.Controls.Add(Me.btnGetOnline)
        Me.grpGetNew.Controls.Add(Me.cmbNewMaintPeriod)
        Me.grpGetNew.Controls.Add(Me.btnApplyLicense)
        Me.grpGetNew.Location = New System.Drawing.Point(5, 128)
        Me.grpGetNew.Name = "grpGetNew"
        Me.grpGetNew.Size = New System.Drawing.Size(483, 209)
        Me.grpGetNew.TabIndex = 15
        Me.grpGetNew.TabStop = False
        Me.grpGetNew.Text = "New License / Maintenance Renewal"
        Me.grpGetNew.Visible = False
        '
        'cmdLookupOlder
        '
        Me.cmdLookupOlder.Location = New System.Drawing.Point(383, 13)
        Me.cmdLookupOlder.Name = "cmdLookupOlder"
        Me.cmdLookupOlder.Size = New System.Drawing.Size(95, 40)
        Me.cmdLookupOlder.TabIndex = 24
        Me.cmdLookupOlder.Text = "Look up Expired Lock Code"
        Me.cmdLookupOlder.UseVisualStyleBackColor = True
        '
        'txtConfirmationID
        '
        Me.txtConfirmationID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConfirmationID.Location = New System.Drawing.Point(112, 179)
        Me.txtConfirmationID.Name = "txtConfirmationID"
        Me.txtConfirmationID.ReadOnly = True
        Me.txtConfirmationID.Size = New System.Drawing.Size(364, 21)
        Me.txtConfirmationID.TabIndex = 25
        '
        'cmdOpenInBrowser
        '
        Me.cmdOpenInBrowser.Location = New System.Drawing.Point(346, 88)
        Me.cmdOpenInBrowser.Name = "cmdOpenInBrowser"
        Me.cmdOpenInBrowser.Size = New System.Drawing.Size(131, 41)
        Me.cmdOpenInBrowser.TabIndex = 21
        Me.cmdOpenInBrowser.Text = "Open Lookup Website in Browser"
        Me.ToolTip1.SetToolTip(Me.cmdOpenInBrowser, "If license has already been generated by Contoso and tester is connected to the intern" & _
        "et")
        Me.cmdOpenInBrowser.UseVisualStyleBackColor = True
        '
        'cmbStoreAs
        '
        Me.cmbStoreAs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStoreAs.FormattingEnabled = True
        Me.cmbStoreAs.Items.AddRange(New Object() {"Primary Key", "Backup Key"})
        Me.cmbStoreAs.Location = New System.Drawing.Point(112, 135)
        Me.cmbStoreAs.Name = "cmbStoreAs"
        Me.cmbStoreAs.Size = New System.Drawing.Size(104, 21)
        Me.cmbStoreAs.TabIndex = 20
        '
        'txtNewPermLK
        '
        Me.txtNewPermLK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewPermLK.Location = New System.Drawing.Point(112, 97)
        Me.txtNewPermLK.Name = "txtNewPermLK"
        Me.txtNewPermLK.Size = New System.Drawing.Size(104, 23)
        Me.txtNewPermLK.TabIndex = 18
        '
        'txtLockCode
        '
        Me.txtLockCode.ContextMenuStrip = Me.cmCopy
        Me.txtLockCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLockCode.Location = New System.Drawing.Point(113, 59)
        Me.txtLockCode.Name = "txtLockCode"
        Me.txtLockCode.ReadOnly = True
        Me.txtLockCode.Size = New System.Drawing.Size(365, 23)
        Me.txtLockCode.TabIndex = 6
        '
        'cmCopy
        '
        Me.cmCopy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopy})
        Me.cmCopy.Name = "cmCopy"
        Me.cmCopy.Size = New System.Drawing.Size(103, 26)
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(102, 22)
        Me.mnuCopy.Text = "Copy"
        '
        'btnGetOnline
        '
        Me.btnGetOnline.Location = New System.Drawing.Point(222, 88)
        Me.btnGetOnline.Name = "btnGetOnline"
        Me.btnGetOnline.Size = New System.Drawing.Size(118, 41)
        Me.btnGetOnline.TabIndex = 8
        Me.btnGetOnline.Text = "Look up License Key Online"
        Me.ToolTip1.SetToolTip(Me.btnGetOnline, "If license has already been generated by Contoso and tester is connected to the intern" & _
        "et")
        Me.btnGetOnline.UseVisualStyleBackColor = True
        '
        'cmbNewMaintPeriod
        '
        Me.cmbNewMaintPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNewMaintPeriod.FormattingEnabled = True
        Me.cmbNewMaintPeriod.Location = New System.Drawing.Point(113, 19)
        Me.cmbNewMaintPeriod.Name = "cmbNewMaintPeriod"
        Me.cmbNewMaintPeriod.Size = New System.Drawing.Size(264, 21)
        Me.cmbNewMaintPeriod.TabIndex = 13
        '
        'btnApplyLicense
        '
        Me.btnApplyLicense.Location = New System.Drawing.Point(222, 135)
        Me.btnApplyLicense.Name = "btnApplyLicense"
        Me.btnApplyLicense.Size = New System.Drawing.Size(255, 38)
        Me.btnApplyLicense.TabIndex = 7
        Me.btnApplyLicense.Text = "Apply License Key (requires restart)"
        Me.btnApplyLicense.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Label12)
        Me.GroupBox1.Controls.Add(Label11)
        Me.GroupBox1.Controls.Add(Label1)
        Me.GroupBox1.Controls.Add(Me.txtPrimaryKey)
        Me.GroupBox1.Controls.Add(Me.txtPrimaryKStatus)
        Me.GroupBox1.Controls.Add(Me.txtBackupKey)
        Me.GroupBox1.Controls.Add(Me.txtBackupKStatus)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(483, 77)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Licenses Detected on the Machine"
        '
        'txtPrimaryKey
        '
        Me.txtPrimaryKey.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrimaryKey.Location = New System.Drawing.Point(113, 25)
        Me.txtPrimaryKey.Name = "txtPrimaryKey"
        Me.txtPrimaryKey.ReadOnly = True
        Me.txtPrimaryKey.Size = New System.Drawing.Size(103, 23)
        Me.txtPrimaryKey.TabIndex = 5
        '
        'txtPrimaryKStatus
        '
        Me.txtPrimaryKStatus.Location = New System.Drawing.Point(222, 27)
        Me.txtPrimaryKStatus.Name = "txtPrimaryKStatus"
        Me.txtPrimaryKStatus.ReadOnly = True
        Me.txtPrimaryKStatus.Size = New System.Drawing.Size(255, 20)
        Me.txtPrimaryKStatus.TabIndex = 5
        '
        'txtBackupKey
        '
        Me.txtBackupKey.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackupKey.Location = New System.Drawing.Point(113, 49)
        Me.txtBackupKey.Name = "txtBackupKey"
        Me.txtBackupKey.ReadOnly = True
        Me.txtBackupKey.Size = New System.Drawing.Size(103, 23)
        Me.txtBackupKey.TabIndex = 5
        '
        'txtBackupKStatus
        '
        Me.txtBackupKStatus.Location = New System.Drawing.Point(222, 51)
        Me.txtBackupKStatus.Name = "txtBackupKStatus"
        Me.txtBackupKStatus.ReadOnly = True
        Me.txtBackupKStatus.Size = New System.Drawing.Size(255, 20)
        Me.txtBackupKStatus.TabIndex = 5
        '
        'tbTrial
        '
        Me.tbTrial.AutoScroll = True
        Me.tbTrial.Controls.Add(Me.gbTrialExtension)
        Me.tbTrial.Controls.Add(Me.btnStartTrial)
        Me.tbTrial.Location = New System.Drawing.Point(4, 22)
        Me.tbTrial.Name = "tbTrial"
        Me.tbTrial.Padding = New System.Windows.Forms.Padding(3)
        Me.tbTrial.Size = New System.Drawing.Size(494, 343)
        Me.tbTrial.TabIndex = 1
        Me.tbTrial.Text = "Trial"
        Me.tbTrial.UseVisualStyleBackColor = True
        '
        'gbTrialExtension
        '
        Me.gbTrialExtension.Controls.Add(Label5)
        Me.gbTrialExtension.Controls.Add(Label3)
        Me.gbTrialExtension.Controls.Add(Me.btnSaveForLater)
        Me.gbTrialExtension.Controls.Add(Me.btnSubmitRequest)
        Me.gbTrialExtension.Controls.Add(Me.btnInitRequest)
        Me.gbTrialExtension.Controls.Add(Me.btnExtendTrial)
        Me.gbTrialExtension.Controls.Add(Me.txtExtensionUnlock)
        Me.gbTrialExtension.Controls.Add(Me.txtExtensionLock)
        Me.gbTrialExtension.Location = New System.Drawing.Point(5, 48)
        Me.gbTrialExtension.Name = "gbTrialExtension"
        Me.gbTrialExtension.Size = New System.Drawing.Size(476, 195)
        Me.gbTrialExtension.TabIndex = 19
        Me.gbTrialExtension.TabStop = False
        Me.gbTrialExtension.Text = "Trial Extension"
        '
        'btnSaveForLater
        '
        Me.btnSaveForLater.Enabled = False
        Me.btnSaveForLater.Location = New System.Drawing.Point(180, 87)
        Me.btnSaveForLater.Name = "btnSaveForLater"
        Me.btnSaveForLater.Size = New System.Drawing.Size(149, 36)
        Me.btnSaveForLater.TabIndex = 14
        Me.btnSaveForLater.Text = "Save To File"
        Me.btnSaveForLater.UseVisualStyleBackColor = True
        '
        'btnSubmitRequest
        '
        Me.btnSubmitRequest.Enabled = False
        Me.btnSubmitRequest.Location = New System.Drawing.Point(12, 87)
        Me.btnSubmitRequest.Name = "btnSubmitRequest"
        Me.btnSubmitRequest.Size = New System.Drawing.Size(162, 36)
        Me.btnSubmitRequest.TabIndex = 14
        Me.btnSubmitRequest.Text = "Submit by Email "
        Me.btnSubmitRequest.UseVisualStyleBackColor = True
        '
        'btnInitRequest
        '
        Me.btnInitRequest.Location = New System.Drawing.Point(12, 19)
        Me.btnInitRequest.Name = "btnInitRequest"
        Me.btnInitRequest.Size = New System.Drawing.Size(201, 36)
        Me.btnInitRequest.TabIndex = 14
        Me.btnInitRequest.Text = "Request Trial Extension"
        Me.btnInitRequest.UseVisualStyleBackColor = True
        '
        'btnExtendTrial
        '
        Me.btnExtendTrial.Location = New System.Drawing.Point(12, 155)
        Me.btnExtendTrial.Name = "btnExtendTrial"
        Me.btnExtendTrial.Size = New System.Drawing.Size(200, 32)
        Me.btnExtendTrial.TabIndex = 13
        Me.btnExtendTrial.Text = "Extend Trial (requires unlock code)"
        Me.btnExtendTrial.UseVisualStyleBackColor = True
        '
        'txtExtensionUnlock
        '
        Me.txtExtensionUnlock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExtensionUnlock.Location = New System.Drawing.Point(106, 129)
        Me.txtExtensionUnlock.Name = "txtExtensionUnlock"
        Me.txtExtensionUnlock.Size = New System.Drawing.Size(364, 23)
        Me.txtExtensionUnlock.TabIndex = 11
        '
        'txtExtensionLock
        '
        Me.txtExtensionLock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExtensionLock.Location = New System.Drawing.Point(106, 61)
        Me.txtExtensionLock.Name = "txtExtensionLock"
        Me.txtExtensionLock.Size = New System.Drawing.Size(364, 23)
        Me.txtExtensionLock.TabIndex = 12
        '
        'btnStartTrial
        '
        Me.btnStartTrial.Location = New System.Drawing.Point(13, 6)
        Me.btnStartTrial.Name = "btnStartTrial"
        Me.btnStartTrial.Size = New System.Drawing.Size(200, 36)
        Me.btnStartTrial.TabIndex = 14
        Me.btnStartTrial.Text = "Start Trial"
        Me.btnStartTrial.UseVisualStyleBackColor = True
        '
        'txtTesterSN
        '
        Me.txtTesterSN.Location = New System.Drawing.Point(195, 54)
        Me.txtTesterSN.Name = "txtTesterSN"
        Me.txtTesterSN.ReadOnly = True
        Me.txtTesterSN.Size = New System.Drawing.Size(95, 20)
        Me.txtTesterSN.TabIndex = 7
        Me.txtTesterSN.Text = "25111"
        Me.txtTesterSN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtUpgradesTill
        '
        Me.txtUpgradesTill.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtUpgradesTill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUpgradesTill.ForeColor = System.Drawing.Color.Green
        Me.txtUpgradesTill.Location = New System.Drawing.Point(195, 33)
        Me.txtUpgradesTill.Name = "txtUpgradesTill"
        Me.txtUpgradesTill.ReadOnly = True
        Me.txtUpgradesTill.Size = New System.Drawing.Size(145, 20)
        Me.txtUpgradesTill.TabIndex = 9
        Me.txtUpgradesTill.Text = "December, 2014"
        Me.txtUpgradesTill.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtBuildDate2)
        Me.GroupBox3.Controls.Add(Me.txtSoftwareReleaseDate)
        Me.GroupBox3.Controls.Add(Label17)
        Me.GroupBox3.Controls.Add(Me.txtQuasiVer)
        Me.GroupBox3.Controls.Add(Label16)
        Me.GroupBox3.Controls.Add(Me.txtCurDate)
        Me.GroupBox3.Controls.Add(Label15)
        Me.GroupBox3.Controls.Add(Label2)
        Me.GroupBox3.Controls.Add(Me.txtLicensingStatus)
        Me.GroupBox3.Controls.Add(Label14)
        Me.GroupBox3.Controls.Add(Label13)
        Me.GroupBox3.Controls.Add(Me.txtTesterSN)
        Me.GroupBox3.Controls.Add(Me.txtUpgradesTill)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(483, 142)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        '
        'txtSoftwareReleaseDate
        '
        Me.txtSoftwareReleaseDate.Location = New System.Drawing.Point(195, 96)
        Me.txtSoftwareReleaseDate.Name = "txtSoftwareReleaseDate"
        Me.txtSoftwareReleaseDate.ReadOnly = True
        Me.txtSoftwareReleaseDate.Size = New System.Drawing.Size(203, 20)
        Me.txtSoftwareReleaseDate.TabIndex = 15
        Me.txtSoftwareReleaseDate.Text = "Dec 17, 2014"
        Me.txtSoftwareReleaseDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtQuasiVer
        '
        Me.txtQuasiVer.Location = New System.Drawing.Point(195, 75)
        Me.txtQuasiVer.Name = "txtQuasiVer"
        Me.txtQuasiVer.ReadOnly = True
        Me.txtQuasiVer.Size = New System.Drawing.Size(95, 20)
        Me.txtQuasiVer.TabIndex = 13
        Me.txtQuasiVer.Text = "7.20.5"
        Me.txtQuasiVer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCurDate
        '
        Me.txtCurDate.Location = New System.Drawing.Point(195, 117)
        Me.txtCurDate.Name = "txtCurDate"
        Me.txtCurDate.ReadOnly = True
        Me.txtCurDate.Size = New System.Drawing.Size(203, 20)
        Me.txtCurDate.TabIndex = 11
        Me.txtCurDate.Text = "Jan 21, 2015"
        Me.txtCurDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBuildDate2
        '
        Me.txtBuildDate2.Location = New System.Drawing.Point(402, 96)
        Me.txtBuildDate2.Name = "txtBuildDate2"
        Me.txtBuildDate2.ReadOnly = True
        Me.txtBuildDate2.Size = New System.Drawing.Size(63, 20)
        Me.txtBuildDate2.TabIndex = 16
        Me.txtBuildDate2.Text = "2014.03"
        Me.txtBuildDate2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtBuildDate2, "Core Build Period")
        '
        'frmLicensing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(502, 518)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLicensing"
        Me.Text = "Quasi97 Licensing"
        Me.TabControl1.ResumeLayout(False)
        Me.tbPermanent.ResumeLayout(False)
        Me.grpGetNew.ResumeLayout(False)
        Me.grpGetNew.PerformLayout()
        Me.cmCopy.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tbTrial.ResumeLayout(False)
        Me.gbTrialExtension.ResumeLayout(False)
        Me.gbTrialExtension.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtLicensingStatus As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbPermanent As System.Windows.Forms.TabPage
    Friend WithEvents btnGetOnline As System.Windows.Forms.Button
    Friend WithEvents btnApplyLicense As System.Windows.Forms.Button
    Friend WithEvents txtPrimaryKey As System.Windows.Forms.TextBox
    Friend WithEvents txtLockCode As System.Windows.Forms.TextBox
    Friend WithEvents tbTrial As System.Windows.Forms.TabPage
    Friend WithEvents gbTrialExtension As System.Windows.Forms.GroupBox
    Friend WithEvents btnSaveForLater As System.Windows.Forms.Button
    Friend WithEvents btnSubmitRequest As System.Windows.Forms.Button
    Friend WithEvents btnInitRequest As System.Windows.Forms.Button
    Friend WithEvents btnExtendTrial As System.Windows.Forms.Button
    Friend WithEvents txtExtensionUnlock As System.Windows.Forms.TextBox
    Friend WithEvents txtExtensionLock As System.Windows.Forms.TextBox
    Friend WithEvents btnStartTrial As System.Windows.Forms.Button
    Friend WithEvents txtBackupKStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtBackupKey As System.Windows.Forms.TextBox
    Friend WithEvents txtPrimaryKStatus As System.Windows.Forms.TextBox
    Friend WithEvents cmbNewMaintPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents grpGetNew As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbStoreAs As System.Windows.Forms.ComboBox
    Friend WithEvents txtNewPermLK As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdOpenInBrowser As System.Windows.Forms.Button
    Friend WithEvents cmdLookupOlder As System.Windows.Forms.Button
    Friend WithEvents txtConfirmationID As System.Windows.Forms.TextBox
    Friend WithEvents cmCopy As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtTesterSN As System.Windows.Forms.TextBox
    Friend WithEvents txtUpgradesTill As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnGetNew As System.Windows.Forms.Button
    Friend WithEvents txtQuasiVer As System.Windows.Forms.TextBox
    Friend WithEvents txtCurDate As System.Windows.Forms.TextBox
    Friend WithEvents txtSoftwareReleaseDate As System.Windows.Forms.TextBox
    Friend WithEvents txtBuildDate2 As System.Windows.Forms.TextBox

End Class
