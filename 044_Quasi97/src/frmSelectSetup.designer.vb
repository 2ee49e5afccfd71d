<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectSetup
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
	Public WithEvents txtSetupDescription As System.Windows.Forms.TextBox
	Public WithEvents chkReadOnly As System.Windows.Forms.CheckBox
	Public WithEvents imlIcons As System.Windows.Forms.ImageList
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblCategory As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lblSetupName As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents lblCreated As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents lblModified As System.Windows.Forms.Label
	Public WithEvents spSetupInfo As System.Windows.Forms.Panel
	Public WithEvents Split1 As System.Windows.Forms.SplitContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectSetup))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Split1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tv = New System.Windows.Forms.TreeView()
        Me.mnuSetup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.spButtons = New System.Windows.Forms.Panel()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.cmdCreateNew = New System.Windows.Forms.Button()
        Me.cmdCreateCopy = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdPassword = New System.Windows.Forms.Button()
        Me.spSetupInfo = New System.Windows.Forms.Panel()
        Me.grpBoxSetupDetails = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSetupDescription = New System.Windows.Forms.TextBox()
        Me.lblModified = New System.Windows.Forms.Label()
        Me.chkReadOnly = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCreated = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblSetupName = New System.Windows.Forms.Label()
        Me.UnlockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        CType(Me.Split1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split1.Panel1.SuspendLayout()
        Me.Split1.Panel2.SuspendLayout()
        Me.Split1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.mnuSetup.SuspendLayout()
        Me.spButtons.SuspendLayout()
        Me.spSetupInfo.SuspendLayout()
        Me.grpBoxSetupDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'Split1
        '
        Me.Split1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Split1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Split1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split1.Location = New System.Drawing.Point(0, 0)
        Me.Split1.Name = "Split1"
        Me.Split1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split1.Panel1
        '
        Me.Split1.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'Split1.Panel2
        '
        Me.Split1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Split1.Panel2.Controls.Add(Me.spSetupInfo)
        Me.Split1.Size = New System.Drawing.Size(703, 513)
        Me.Split1.SplitterDistance = 380
        Me.Split1.TabIndex = 10
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.tv)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.spButtons)
        Me.SplitContainer1.Size = New System.Drawing.Size(703, 380)
        Me.SplitContainer1.SplitterDistance = 483
        Me.SplitContainer1.TabIndex = 17
        '
        'tv
        '
        Me.tv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tv.ContextMenuStrip = Me.mnuSetup
        Me.tv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tv.HideSelection = False
        Me.tv.ImageIndex = 0
        Me.tv.ImageList = Me.imlIcons
        Me.tv.Indent = 12
        Me.tv.LabelEdit = True
        Me.tv.Location = New System.Drawing.Point(0, 0)
        Me.tv.Name = "tv"
        Me.tv.PathSeparator = "."
        Me.tv.SelectedImageIndex = 0
        Me.tv.Size = New System.Drawing.Size(481, 378)
        Me.tv.Sorted = True
        Me.tv.TabIndex = 16
        '
        'mnuSetup
        '
        Me.mnuSetup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRename, Me.mnuAddGroup, Me.mnuDelete, Me.ToolStripMenuItem1, Me.mnuLock, Me.UnlockToolStripMenuItem})
        Me.mnuSetup.Name = "mnuSetup"
        Me.mnuSetup.Size = New System.Drawing.Size(153, 142)
        '
        'mnuRename
        '
        Me.mnuRename.Name = "mnuRename"
        Me.mnuRename.Size = New System.Drawing.Size(152, 22)
        Me.mnuRename.Text = "&Rename"
        '
        'mnuAddGroup
        '
        Me.mnuAddGroup.Name = "mnuAddGroup"
        Me.mnuAddGroup.Size = New System.Drawing.Size(152, 22)
        Me.mnuAddGroup.Text = "&Add Group"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(152, 22)
        Me.mnuDelete.Text = "&Delete"
        '
        'mnuLock
        '
        Me.mnuLock.Name = "mnuLock"
        Me.mnuLock.Size = New System.Drawing.Size(152, 22)
        Me.mnuLock.Text = "&Lock"
        '
        'imlIcons
        '
        Me.imlIcons.ImageStream = CType(resources.GetObject("imlIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIcons.TransparentColor = System.Drawing.Color.White
        Me.imlIcons.Images.SetKeyName(0, "")
        Me.imlIcons.Images.SetKeyName(1, "")
        Me.imlIcons.Images.SetKeyName(2, "")
        Me.imlIcons.Images.SetKeyName(3, "")
        Me.imlIcons.Images.SetKeyName(4, "")
        Me.imlIcons.Images.SetKeyName(5, "")
        '
        'spButtons
        '
        Me.spButtons.BackColor = System.Drawing.SystemColors.Control
        Me.spButtons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spButtons.Controls.Add(Me.cmdSelect)
        Me.spButtons.Controls.Add(Me.cmdCreateNew)
        Me.spButtons.Controls.Add(Me.cmdCreateCopy)
        Me.spButtons.Controls.Add(Me.cmdAdd)
        Me.spButtons.Controls.Add(Me.cmdRemove)
        Me.spButtons.Controls.Add(Me.cmdDelete)
        Me.spButtons.Controls.Add(Me.cmdPassword)
        Me.spButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spButtons.Location = New System.Drawing.Point(0, 0)
        Me.spButtons.Name = "spButtons"
        Me.spButtons.Size = New System.Drawing.Size(214, 378)
        Me.spButtons.TabIndex = 15
        '
        'cmdSelect
        '
        Me.cmdSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelect.Location = New System.Drawing.Point(8, 6)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(196, 31)
        Me.cmdSelect.TabIndex = 0
        Me.cmdSelect.Text = "Select"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'cmdCreateNew
        '
        Me.cmdCreateNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCreateNew.Location = New System.Drawing.Point(8, 40)
        Me.cmdCreateNew.Name = "cmdCreateNew"
        Me.cmdCreateNew.Size = New System.Drawing.Size(196, 31)
        Me.cmdCreateNew.TabIndex = 1
        Me.cmdCreateNew.Text = "Create New"
        Me.cmdCreateNew.UseVisualStyleBackColor = True
        '
        'cmdCreateCopy
        '
        Me.cmdCreateCopy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCreateCopy.Location = New System.Drawing.Point(8, 74)
        Me.cmdCreateCopy.Name = "cmdCreateCopy"
        Me.cmdCreateCopy.Size = New System.Drawing.Size(196, 31)
        Me.cmdCreateCopy.TabIndex = 2
        Me.cmdCreateCopy.Text = "Create Copy"
        Me.cmdCreateCopy.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.Location = New System.Drawing.Point(8, 109)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(196, 31)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Text = "Add Setup to List"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemove.Location = New System.Drawing.Point(8, 143)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(196, 31)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.Text = "Remove Setup From List"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Location = New System.Drawing.Point(8, 177)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(196, 31)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "Delete Setup"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdPassword
        '
        Me.cmdPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPassword.Location = New System.Drawing.Point(8, 212)
        Me.cmdPassword.Name = "cmdPassword"
        Me.cmdPassword.Size = New System.Drawing.Size(196, 31)
        Me.cmdPassword.TabIndex = 6
        Me.cmdPassword.Text = "Enter Password"
        Me.cmdPassword.UseVisualStyleBackColor = True
        '
        'spSetupInfo
        '
        Me.spSetupInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spSetupInfo.Controls.Add(Me.grpBoxSetupDetails)
        Me.spSetupInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spSetupInfo.Location = New System.Drawing.Point(0, 0)
        Me.spSetupInfo.Name = "spSetupInfo"
        Me.spSetupInfo.Size = New System.Drawing.Size(701, 127)
        Me.spSetupInfo.TabIndex = 14
        '
        'grpBoxSetupDetails
        '
        Me.grpBoxSetupDetails.Controls.Add(Me.Label3)
        Me.grpBoxSetupDetails.Controls.Add(Me.txtSetupDescription)
        Me.grpBoxSetupDetails.Controls.Add(Me.lblModified)
        Me.grpBoxSetupDetails.Controls.Add(Me.chkReadOnly)
        Me.grpBoxSetupDetails.Controls.Add(Me.Label8)
        Me.grpBoxSetupDetails.Controls.Add(Me.Label1)
        Me.grpBoxSetupDetails.Controls.Add(Me.lblCreated)
        Me.grpBoxSetupDetails.Controls.Add(Me.lblCategory)
        Me.grpBoxSetupDetails.Controls.Add(Me.Label6)
        Me.grpBoxSetupDetails.Controls.Add(Me.Label5)
        Me.grpBoxSetupDetails.Controls.Add(Me.lblSetupName)
        Me.grpBoxSetupDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBoxSetupDetails.Location = New System.Drawing.Point(0, 0)
        Me.grpBoxSetupDetails.Name = "grpBoxSetupDetails"
        Me.grpBoxSetupDetails.Size = New System.Drawing.Size(699, 125)
        Me.grpBoxSetupDetails.TabIndex = 25
        Me.grpBoxSetupDetails.TabStop = False
        Me.grpBoxSetupDetails.Text = "Setup Details"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "File Name"
        '
        'txtSetupDescription
        '
        Me.txtSetupDescription.AcceptsReturn = True
        Me.txtSetupDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetupDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetupDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetupDescription.Location = New System.Drawing.Point(80, 46)
        Me.txtSetupDescription.MaxLength = 0
        Me.txtSetupDescription.Name = "txtSetupDescription"
        Me.txtSetupDescription.Size = New System.Drawing.Size(187, 20)
        Me.txtSetupDescription.TabIndex = 9
        '
        'lblModified
        '
        Me.lblModified.BackColor = System.Drawing.SystemColors.Window
        Me.lblModified.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblModified.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblModified.Location = New System.Drawing.Point(80, 85)
        Me.lblModified.Name = "lblModified"
        Me.lblModified.Size = New System.Drawing.Size(187, 18)
        Me.lblModified.TabIndex = 16
        '
        'chkReadOnly
        '
        Me.chkReadOnly.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReadOnly.Enabled = False
        Me.chkReadOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReadOnly.Location = New System.Drawing.Point(6, 104)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(87, 18)
        Me.chkReadOnly.TabIndex = 15
        Me.chkReadOnly.Text = "Read Only"
        Me.chkReadOnly.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(4, 86)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Modified"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Category"
        '
        'lblCreated
        '
        Me.lblCreated.BackColor = System.Drawing.SystemColors.Window
        Me.lblCreated.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCreated.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCreated.Location = New System.Drawing.Point(80, 67)
        Me.lblCreated.Name = "lblCreated"
        Me.lblCreated.Size = New System.Drawing.Size(187, 18)
        Me.lblCreated.TabIndex = 18
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.BackColor = System.Drawing.SystemColors.Window
        Me.lblCategory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCategory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCategory.Location = New System.Drawing.Point(80, 30)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(2, 15)
        Me.lblCategory.TabIndex = 23
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(6, 68)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Created"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Description"
        '
        'lblSetupName
        '
        Me.lblSetupName.AutoSize = True
        Me.lblSetupName.BackColor = System.Drawing.SystemColors.Window
        Me.lblSetupName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSetupName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSetupName.Location = New System.Drawing.Point(80, 13)
        Me.lblSetupName.Name = "lblSetupName"
        Me.lblSetupName.Size = New System.Drawing.Size(2, 15)
        Me.lblSetupName.TabIndex = 21
        '
        'UnlockToolStripMenuItem
        '
        Me.UnlockToolStripMenuItem.Name = "UnlockToolStripMenuItem"
        Me.UnlockToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.UnlockToolStripMenuItem.Text = "&Unlock"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(149, 6)
        '
        'frmSelectSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(703, 513)
        Me.Controls.Add(Me.Split1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(93, 128)
        Me.Name = "frmSelectSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Select Test Setup"
        Me.Split1.Panel1.ResumeLayout(False)
        Me.Split1.Panel2.ResumeLayout(False)
        CType(Me.Split1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.mnuSetup.ResumeLayout(False)
        Me.spButtons.ResumeLayout(False)
        Me.spSetupInfo.ResumeLayout(False)
        Me.grpBoxSetupDetails.ResumeLayout(False)
        Me.grpBoxSetupDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Public WithEvents tv As System.Windows.Forms.TreeView
    Public WithEvents spButtons As System.Windows.Forms.Panel
    Public WithEvents cmdSelect As System.Windows.Forms.Button
    Public WithEvents cmdCreateNew As System.Windows.Forms.Button
    Public WithEvents cmdCreateCopy As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdPassword As System.Windows.Forms.Button
	Friend WithEvents mnuSetup As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents mnuRename As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAddGroup As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpBoxSetupDetails As System.Windows.Forms.GroupBox
	Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents UnlockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
#End Region 
End Class
