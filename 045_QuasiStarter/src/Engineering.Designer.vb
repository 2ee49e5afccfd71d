<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Engineering
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.splOverall = New System.Windows.Forms.SplitContainer()
        Me.splTTree = New System.Windows.Forms.SplitContainer()
        Me.tvTests = New System.Windows.Forms.TreeView()
        Me.cxTests = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTestAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsContainer = New System.Windows.Forms.ToolStripContainer()
        Me.tShortcutStrip = New System.Windows.Forms.ToolStrip()
        Me.tbPartID = New System.Windows.Forms.TabControl()
        Me.tabRun = New System.Windows.Forms.TabPage()
        Me.tblButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnStart = New System.Windows.Forms.CheckBox()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.tabPartID = New System.Windows.Forms.TabPage()
        Me.fPartID = New ucMultiPartID()
        CType(Me.splOverall, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splOverall.Panel1.SuspendLayout()
        Me.splOverall.Panel2.SuspendLayout()
        Me.splOverall.SuspendLayout()
        CType(Me.splTTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splTTree.Panel1.SuspendLayout()
        Me.splTTree.Panel2.SuspendLayout()
        Me.splTTree.SuspendLayout()
        Me.cxTests.SuspendLayout()
        Me.tsContainer.TopToolStripPanel.SuspendLayout()
        Me.tsContainer.SuspendLayout()
        Me.tbPartID.SuspendLayout()
        Me.tabRun.SuspendLayout()
        Me.tblButtons.SuspendLayout()
        Me.tabPartID.SuspendLayout()
        Me.SuspendLayout()
        '
        'splOverall
        '
        Me.splOverall.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splOverall.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splOverall.Location = New System.Drawing.Point(0, 0)
        Me.splOverall.Name = "splOverall"
        Me.splOverall.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splOverall.Panel1
        '
        Me.splOverall.Panel1.Controls.Add(Me.splTTree)
        '
        'splOverall.Panel2
        '
        Me.splOverall.Panel2.Controls.Add(Me.tbPartID)
        Me.splOverall.Size = New System.Drawing.Size(671, 539)
        Me.splOverall.SplitterDistance = 409
        Me.splOverall.TabIndex = 0
        '
        'splTTree
        '
        Me.splTTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splTTree.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splTTree.Location = New System.Drawing.Point(0, 0)
        Me.splTTree.Name = "splTTree"
        '
        'splTTree.Panel1
        '
        Me.splTTree.Panel1.Controls.Add(Me.tvTests)
        '
        'splTTree.Panel2
        '
        Me.splTTree.Panel2.Controls.Add(Me.tsContainer)
        Me.splTTree.Size = New System.Drawing.Size(671, 409)
        Me.splTTree.SplitterDistance = 180
        Me.splTTree.TabIndex = 0
        '
        'tvTests
        '
        Me.tvTests.ContextMenuStrip = Me.cxTests
        Me.tvTests.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvTests.HideSelection = False
        Me.tvTests.Location = New System.Drawing.Point(0, 0)
        Me.tvTests.Name = "tvTests"
        Me.tvTests.Size = New System.Drawing.Size(180, 409)
        Me.tvTests.Sorted = True
        Me.tvTests.TabIndex = 0
        '
        'cxTests
        '
        Me.cxTests.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTestAdd, Me.mnuTestRename, Me.mnuTestRemove})
        Me.cxTests.Name = "cxTests"
        Me.cxTests.Size = New System.Drawing.Size(150, 70)
        '
        'mnuTestAdd
        '
        Me.mnuTestAdd.Name = "mnuTestAdd"
        Me.mnuTestAdd.Size = New System.Drawing.Size(149, 22)
        Me.mnuTestAdd.Text = "Add Setup"
        '
        'mnuTestRename
        '
        Me.mnuTestRename.Name = "mnuTestRename"
        Me.mnuTestRename.Size = New System.Drawing.Size(149, 22)
        Me.mnuTestRename.Text = "Rename"
        '
        'mnuTestRemove
        '
        Me.mnuTestRemove.Name = "mnuTestRemove"
        Me.mnuTestRemove.Size = New System.Drawing.Size(149, 22)
        Me.mnuTestRemove.Text = "Remove Setup"
        '
        'tsContainer
        '
        '
        'tsContainer.ContentPanel
        '
        Me.tsContainer.ContentPanel.Size = New System.Drawing.Size(487, 384)
        Me.tsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsContainer.Location = New System.Drawing.Point(0, 0)
        Me.tsContainer.Name = "tsContainer"
        Me.tsContainer.Size = New System.Drawing.Size(487, 409)
        Me.tsContainer.TabIndex = 0
        '
        'tsContainer.TopToolStripPanel
        '
        Me.tsContainer.TopToolStripPanel.Controls.Add(Me.tShortcutStrip)
        '
        'tShortcutStrip
        '
        Me.tShortcutStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.tShortcutStrip.Location = New System.Drawing.Point(3, 0)
        Me.tShortcutStrip.Name = "tShortcutStrip"
        Me.tShortcutStrip.Size = New System.Drawing.Size(111, 25)
        Me.tShortcutStrip.TabIndex = 0
        '
        'tbPartID
        '
        Me.tbPartID.Controls.Add(Me.tabRun)
        Me.tbPartID.Controls.Add(Me.tabPartID)
        Me.tbPartID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbPartID.Location = New System.Drawing.Point(0, 0)
        Me.tbPartID.Name = "tbPartID"
        Me.tbPartID.SelectedIndex = 0
        Me.tbPartID.Size = New System.Drawing.Size(671, 126)
        Me.tbPartID.TabIndex = 0
        '
        'tabRun
        '
        Me.tabRun.Controls.Add(Me.tblButtons)
        Me.tabRun.Location = New System.Drawing.Point(4, 22)
        Me.tabRun.Name = "tabRun"
        Me.tabRun.Size = New System.Drawing.Size(663, 100)
        Me.tabRun.TabIndex = 0
        Me.tabRun.Text = "Run"
        Me.tabRun.UseVisualStyleBackColor = True
        '
        'tblButtons
        '
        Me.tblButtons.ColumnCount = 2
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblButtons.Controls.Add(Me.btnStart, 0, 0)
        Me.tblButtons.Controls.Add(Me.btnAbort, 1, 0)
        Me.tblButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblButtons.Location = New System.Drawing.Point(0, 0)
        Me.tblButtons.Name = "tblButtons"
        Me.tblButtons.RowCount = 1
        Me.tblButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblButtons.Size = New System.Drawing.Size(663, 100)
        Me.tblButtons.TabIndex = 0
        '
        'btnStart
        '
        Me.btnStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.ForeColor = System.Drawing.Color.Green
        Me.btnStart.Name = "btnStart"
        Me.btnStart.TabIndex = 0
        Me.btnStart.Text = "START"
        Me.btnStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnAbort
        '
        Me.btnAbort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAbort.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.TabIndex = 1
        Me.btnAbort.Text = "ABORT"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'tabPartID
        '
        Me.tabPartID.Controls.Add(Me.fPartID)
        Me.tabPartID.Location = New System.Drawing.Point(4, 22)
        Me.tabPartID.Name = "tabPartID"
        Me.tabPartID.Size = New System.Drawing.Size(663, 100)
        Me.tabPartID.TabIndex = 1
        Me.tabPartID.Text = "Part ID"
        Me.tabPartID.UseVisualStyleBackColor = True
        '
        'fPartID
        '
        Me.fPartID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fPartID.Location = New System.Drawing.Point(0, 0)
        Me.fPartID.Name = "fPartID"
        Me.fPartID.Size = New System.Drawing.Size(663, 100)
        Me.fPartID.TabIndex = 0
        '
        'Engineering
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splOverall)
        Me.Name = "Engineering"
        Me.Size = New System.Drawing.Size(671, 539)
        Me.splOverall.Panel1.ResumeLayout(False)
        Me.splOverall.Panel2.ResumeLayout(False)
        CType(Me.splOverall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splOverall.ResumeLayout(False)
        Me.splTTree.Panel1.ResumeLayout(False)
        Me.splTTree.Panel2.ResumeLayout(False)
        CType(Me.splTTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splTTree.ResumeLayout(False)
        Me.cxTests.ResumeLayout(False)
        Me.tsContainer.TopToolStripPanel.ResumeLayout(False)
        Me.tsContainer.TopToolStripPanel.PerformLayout()
        Me.tsContainer.ResumeLayout(False)
        Me.tsContainer.PerformLayout()
        Me.tbPartID.ResumeLayout(False)
        Me.tabRun.ResumeLayout(False)
        Me.tblButtons.ResumeLayout(False)
        Me.tabPartID.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splOverall As System.Windows.Forms.SplitContainer
    Friend WithEvents splTTree As System.Windows.Forms.SplitContainer
    Friend WithEvents tvTests As System.Windows.Forms.TreeView
    Friend WithEvents cxTests As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTestAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTestRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTestRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tShortcutStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tbPartID As System.Windows.Forms.TabControl
    Friend WithEvents tabRun As System.Windows.Forms.TabPage
    Friend WithEvents tblButtons As System.Windows.Forms.TableLayoutPanel
    Public WithEvents btnStart As System.Windows.Forms.CheckBox
    Public WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents tabPartID As System.Windows.Forms.TabPage
    Friend WithEvents fPartID As ucMultiPartID
End Class
