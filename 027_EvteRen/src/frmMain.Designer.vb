<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents TrBoards As System.Windows.Forms.TreeView
    Public WithEvents splBoardTree As System.Windows.Forms.SplitContainer
    Public WithEvents imgIcons As System.Windows.Forms.ImageList
    Friend WithEvents splStatus As System.Windows.Forms.SplitContainer
    Friend WithEvents tblStatus As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents splEE As System.Windows.Forms.SplitContainer
    Friend WithEvents tblDevs As System.Windows.Forms.TableLayoutPanel
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents lblBaseAddr As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lblStatusReg As System.Windows.Forms.Label
    Public WithEvents lblFirmVer As System.Windows.Forms.Label
    Public WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents chkEEproms As System.Windows.Forms.CheckBox
    Friend WithEvents chkRegs As System.Windows.Forms.CheckBox
    Friend WithEvents c1Dock As C1.Win.C1Command.C1DockingTab

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.splBoardTree = New System.Windows.Forms.SplitContainer
        Me.tblDevs = New System.Windows.Forms.TableLayoutPanel
        Me.chkEEproms = New System.Windows.Forms.CheckBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.lblBaseAddr = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblStatusReg = New System.Windows.Forms.Label
        Me.lblFirmVer = New System.Windows.Forms.Label
        Me.lbl = New System.Windows.Forms.Label
        Me.TrBoards = New System.Windows.Forms.TreeView
        Me.imgIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.chkRegs = New System.Windows.Forms.CheckBox
        Me.splEE = New System.Windows.Forms.SplitContainer
        Me.c1Dock = New C1.Win.C1Command.C1DockingTab
        Me.splStatus = New System.Windows.Forms.SplitContainer
        Me.tblStatus = New System.Windows.Forms.TableLayoutPanel
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.prgBar = New System.Windows.Forms.ProgressBar
        CType(Me.splBoardTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splBoardTree.Panel1.SuspendLayout()
        Me.splBoardTree.Panel2.SuspendLayout()
        Me.splBoardTree.SuspendLayout()
        Me.tblDevs.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.splEE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splEE.Panel1.SuspendLayout()
        Me.splEE.SuspendLayout()
        CType(Me.c1Dock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splStatus.Panel1.SuspendLayout()
        Me.splStatus.Panel2.SuspendLayout()
        Me.splStatus.SuspendLayout()
        Me.tblStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'splBoardTree
        '
        Me.splBoardTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splBoardTree.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splBoardTree.Location = New System.Drawing.Point(0, 0)
        Me.splBoardTree.Name = "splBoardTree"
        '
        'splBoardTree.Panel1
        '
        Me.splBoardTree.Panel1.Controls.Add(Me.tblDevs)
        '
        'splBoardTree.Panel2
        '
        Me.splBoardTree.Panel2.Controls.Add(Me.splEE)
        Me.splBoardTree.Size = New System.Drawing.Size(889, 343)
        Me.splBoardTree.SplitterDistance = 169
        Me.splBoardTree.TabIndex = 0
        '
        'tblDevs
        '
        Me.tblDevs.ColumnCount = 2
        Me.tblDevs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblDevs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblDevs.Controls.Add(Me.chkEEproms, 1, 2)
        Me.tblDevs.Controls.Add(Me.Frame1, 0, 1)
        Me.tblDevs.Controls.Add(Me.TrBoards, 0, 0)
        Me.tblDevs.Controls.Add(Me.chkRegs, 0, 2)
        Me.tblDevs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblDevs.Location = New System.Drawing.Point(0, 0)
        Me.tblDevs.Name = "tblDevs"
        Me.tblDevs.RowCount = 3
        Me.tblDevs.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblDevs.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblDevs.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblDevs.Size = New System.Drawing.Size(169, 343)
        Me.tblDevs.TabIndex = 5
        '
        'chkEEproms
        '
        Me.chkEEproms.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkEEproms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkEEproms.Location = New System.Drawing.Point(87, 318)
        Me.chkEEproms.Name = "chkEEproms"
        Me.chkEEproms.Size = New System.Drawing.Size(79, 22)
        Me.chkEEproms.TabIndex = 16
        Me.chkEEproms.Text = "EEPROM"
        Me.chkEEproms.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkEEproms.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.tblDevs.SetColumnSpan(Me.Frame1, 2)
        Me.Frame1.Controls.Add(Me.lblBaseAddr)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.lblStatusReg)
        Me.Frame1.Controls.Add(Me.lblFirmVer)
        Me.Frame1.Controls.Add(Me.lbl)
        Me.Frame1.Location = New System.Drawing.Point(3, 242)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(139, 70)
        Me.Frame1.TabIndex = 14
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Status (HEX)"
        '
        'lblBaseAddr
        '
        Me.lblBaseAddr.BackColor = System.Drawing.SystemColors.Window
        Me.lblBaseAddr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBaseAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBaseAddr.Location = New System.Drawing.Point(86, 48)
        Me.lblBaseAddr.Name = "lblBaseAddr"
        Me.lblBaseAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBaseAddr.Size = New System.Drawing.Size(50, 16)
        Me.lblBaseAddr.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Location = New System.Drawing.Point(22, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Base Addr"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Location = New System.Drawing.Point(20, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Status Reg"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStatusReg
        '
        Me.lblStatusReg.BackColor = System.Drawing.SystemColors.Window
        Me.lblStatusReg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatusReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatusReg.Location = New System.Drawing.Point(86, 30)
        Me.lblStatusReg.Name = "lblStatusReg"
        Me.lblStatusReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatusReg.Size = New System.Drawing.Size(50, 16)
        Me.lblStatusReg.TabIndex = 16
        '
        'lblFirmVer
        '
        Me.lblFirmVer.BackColor = System.Drawing.SystemColors.Window
        Me.lblFirmVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFirmVer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirmVer.Location = New System.Drawing.Point(86, 11)
        Me.lblFirmVer.Name = "lblFirmVer"
        Me.lblFirmVer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirmVer.Size = New System.Drawing.Size(50, 16)
        Me.lblFirmVer.TabIndex = 15
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl.Location = New System.Drawing.Point(5, 14)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(72, 13)
        Me.lbl.TabIndex = 14
        Me.lbl.Text = "Firmware Rev"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TrBoards
        '
        Me.TrBoards.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tblDevs.SetColumnSpan(Me.TrBoards, 2)
        Me.TrBoards.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrBoards.HideSelection = False
        Me.TrBoards.ImageIndex = 0
        Me.TrBoards.ImageList = Me.imgIcons
        Me.TrBoards.Indent = 3
        Me.TrBoards.Location = New System.Drawing.Point(3, 3)
        Me.TrBoards.Name = "TrBoards"
        Me.TrBoards.PathSeparator = "."
        Me.TrBoards.SelectedImageIndex = 0
        Me.TrBoards.Size = New System.Drawing.Size(163, 233)
        Me.TrBoards.TabIndex = 4
        '
        'imgIcons
        '
        Me.imgIcons.ImageStream = CType(resources.GetObject("imgIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgIcons.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imgIcons.Images.SetKeyName(0, "PixelkitFlatJewelsTree.ico")
        Me.imgIcons.Images.SetKeyName(1, "leaf-red-icon.png")
        Me.imgIcons.Images.SetKeyName(2, "Doe-Toolbar-Leaf.ico")
        Me.imgIcons.Images.SetKeyName(3, "molecule.png")
        Me.imgIcons.Images.SetKeyName(4, "Roe-Crystal-Clear-App-katomic-atom.ico")
        '
        'chkRegs
        '
        Me.chkRegs.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkRegs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkRegs.Location = New System.Drawing.Point(3, 318)
        Me.chkRegs.Name = "chkRegs"
        Me.chkRegs.Size = New System.Drawing.Size(78, 22)
        Me.chkRegs.TabIndex = 15
        Me.chkRegs.Text = "Registers"
        Me.chkRegs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkRegs.UseVisualStyleBackColor = True
        '
        'splEE
        '
        Me.splEE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splEE.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splEE.Location = New System.Drawing.Point(0, 0)
        Me.splEE.Name = "splEE"
        '
        'splEE.Panel1
        '
        Me.splEE.Panel1.Controls.Add(Me.c1Dock)
        Me.splEE.Panel2Collapsed = True
        Me.splEE.Size = New System.Drawing.Size(716, 343)
        Me.splEE.SplitterDistance = 395
        Me.splEE.TabIndex = 0
        '
        'c1Dock
        '
        Me.c1Dock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c1Dock.CanAutoHide = True
        Me.c1Dock.CanCloseTabs = True
        Me.c1Dock.CanMoveTabs = True
        Me.c1Dock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c1Dock.Location = New System.Drawing.Point(0, 0)
        Me.c1Dock.Name = "c1Dock"
        Me.c1Dock.SelectedIndex = 1
        Me.c1Dock.ShowTabList = True
        Me.c1Dock.Size = New System.Drawing.Size(716, 343)
        Me.c1Dock.TabIndex = 1
        Me.c1Dock.TabSizeMode = CType(1, C1.Win.C1Command.TabSizeModeEnum)
        Me.c1Dock.VisualStyleBase = CType(11, C1.Win.C1Command.VisualStyle)
        '
        'splStatus
        '
        Me.splStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splStatus.Location = New System.Drawing.Point(0, 0)
        Me.splStatus.Name = "splStatus"
        Me.splStatus.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splStatus.Panel1
        '
        Me.splStatus.Panel1.Controls.Add(Me.splBoardTree)
        '
        'splStatus.Panel2
        '
        Me.splStatus.Panel2.Controls.Add(Me.tblStatus)
        Me.splStatus.Size = New System.Drawing.Size(889, 422)
        Me.splStatus.SplitterDistance = 343
        Me.splStatus.TabIndex = 1
        '
        'tblStatus
        '
        Me.tblStatus.ColumnCount = 1
        Me.tblStatus.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblStatus.Controls.Add(Me.lstStatus, 0, 0)
        Me.tblStatus.Controls.Add(Me.prgBar, 0, 1)
        Me.tblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblStatus.Location = New System.Drawing.Point(0, 0)
        Me.tblStatus.Name = "tblStatus"
        Me.tblStatus.RowCount = 2
        Me.tblStatus.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblStatus.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblStatus.Size = New System.Drawing.Size(889, 75)
        Me.tblStatus.TabIndex = 1
        '
        'lstStatus
        '
        Me.lstStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.Location = New System.Drawing.Point(3, 3)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(883, 55)
        Me.lstStatus.TabIndex = 0
        '
        'prgBar
        '
        Me.prgBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prgBar.Location = New System.Drawing.Point(3, 64)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(883, 8)
        Me.prgBar.TabIndex = 1
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(889, 422)
        Me.Controls.Add(Me.splStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(11, 30)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "EvteRen Menu"
        Me.splBoardTree.Panel1.ResumeLayout(False)
        Me.splBoardTree.Panel2.ResumeLayout(False)
        CType(Me.splBoardTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splBoardTree.ResumeLayout(False)
        Me.tblDevs.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.splEE.Panel1.ResumeLayout(False)
        CType(Me.splEE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splEE.ResumeLayout(False)
        CType(Me.c1Dock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splStatus.Panel1.ResumeLayout(False)
        Me.splStatus.Panel2.ResumeLayout(False)
        CType(Me.splStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splStatus.ResumeLayout(False)
        Me.tblStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
