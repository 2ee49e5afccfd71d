<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegisterCTRLMenu
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.splMain = New System.Windows.Forms.SplitContainer()
        Me.splDefinedBits = New System.Windows.Forms.SplitContainer()
        Me.cmdSetup = New System.Windows.Forms.Button()
        Me.cmdRemoveSetup = New System.Windows.Forms.Button()
        Me.cmbSetup = New System.Windows.Forms.ComboBox()
        Me.btnExplicitWrite = New System.Windows.Forms.Button()
        Me.chkAutoSetReg = New System.Windows.Forms.CheckBox()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.cmbAddrSelection = New System.Windows.Forms.ComboBox()
        Me.lblCapAddr = New System.Windows.Forms.Label()
        Me.grdBits = New System.Windows.Forms.DataGridView()
        Me.BitNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Write = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Read = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.BitName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.splSingleBatch = New System.Windows.Forms.SplitContainer()
        Me.tblSingleOp = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSColHeader0 = New System.Windows.Forms.Label()
        Me.lblSColHeader1 = New System.Windows.Forms.Label()
        Me.lblSColHeader2 = New System.Windows.Forms.Label()
        Me.lblSColHeader3 = New System.Windows.Forms.Label()
        Me.lblSColHeader4 = New System.Windows.Forms.Label()
        Me.lblSColHeader5 = New System.Windows.Forms.Label()
        Me.lblSColHeader6 = New System.Windows.Forms.Label()
        Me.BatchGroup = New System.Windows.Forms.TabControl()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        Me.splDefinedBits.Panel1.SuspendLayout()
        Me.splDefinedBits.Panel2.SuspendLayout()
        Me.splDefinedBits.SuspendLayout()
        CType(Me.grdBits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splSingleBatch.Panel1.SuspendLayout()
        Me.splSingleBatch.Panel2.SuspendLayout()
        Me.splSingleBatch.SuspendLayout()
        Me.tblSingleOp.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'splMain
        '
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMain.Location = New System.Drawing.Point(0, 0)
        Me.splMain.Name = "splMain"
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.AutoScroll = True
        Me.splMain.Panel1.Controls.Add(Me.splDefinedBits)
        Me.splMain.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.splMain.Panel1MinSize = 250
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.Controls.Add(Me.splSingleBatch)
        Me.splMain.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.splMain.Size = New System.Drawing.Size(703, 530)
        Me.splMain.SplitterDistance = 252
        Me.splMain.TabIndex = 1
        '
        'splDefinedBits
        '
        Me.splDefinedBits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splDefinedBits.Location = New System.Drawing.Point(0, 0)
        Me.splDefinedBits.Name = "splDefinedBits"
        Me.splDefinedBits.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splDefinedBits.Panel1
        '
        Me.splDefinedBits.Panel1.Controls.Add(Me.cmdSetup)
        Me.splDefinedBits.Panel1.Controls.Add(Me.cmdRemoveSetup)
        Me.splDefinedBits.Panel1.Controls.Add(Me.cmbSetup)
        Me.splDefinedBits.Panel1.Controls.Add(Me.btnExplicitWrite)
        Me.splDefinedBits.Panel1.Controls.Add(Me.chkAutoSetReg)
        Me.splDefinedBits.Panel1.Controls.Add(Me.cmdRefresh)
        Me.splDefinedBits.Panel1.Controls.Add(Me.cmbAddrSelection)
        Me.splDefinedBits.Panel1.Controls.Add(Me.lblCapAddr)
        Me.splDefinedBits.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.splDefinedBits.Panel1MinSize = 55
        '
        'splDefinedBits.Panel2
        '
        Me.splDefinedBits.Panel2.Controls.Add(Me.grdBits)
        Me.splDefinedBits.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.splDefinedBits.Size = New System.Drawing.Size(252, 530)
        Me.splDefinedBits.SplitterDistance = 88
        Me.splDefinedBits.TabIndex = 0
        '
        'cmdSetup
        '
        Me.cmdSetup.Location = New System.Drawing.Point(0, 4)
        Me.cmdSetup.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSetup.Name = "cmdSetup"
        Me.cmdSetup.Size = New System.Drawing.Size(66, 21)
        Me.cmdSetup.TabIndex = 17
        Me.cmdSetup.Text = "Setup +"
        Me.cmdSetup.UseVisualStyleBackColor = True
        '
        'cmdRemoveSetup
        '
        Me.cmdRemoveSetup.Location = New System.Drawing.Point(223, 4)
        Me.cmdRemoveSetup.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveSetup.Name = "cmdRemoveSetup"
        Me.cmdRemoveSetup.Size = New System.Drawing.Size(22, 20)
        Me.cmdRemoveSetup.TabIndex = 17
        Me.cmdRemoveSetup.Text = "X"
        Me.cmdRemoveSetup.UseVisualStyleBackColor = True
        '
        'cmbSetup
        '
        Me.cmbSetup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSetup.FormattingEnabled = True
        Me.cmbSetup.Location = New System.Drawing.Point(69, 3)
        Me.cmbSetup.Name = "cmbSetup"
        Me.cmbSetup.Size = New System.Drawing.Size(146, 21)
        Me.cmbSetup.TabIndex = 16
        '
        'btnExplicitWrite
        '
        Me.btnExplicitWrite.Enabled = False
        Me.btnExplicitWrite.Location = New System.Drawing.Point(94, 26)
        Me.btnExplicitWrite.Name = "btnExplicitWrite"
        Me.btnExplicitWrite.Size = New System.Drawing.Size(84, 21)
        Me.btnExplicitWrite.TabIndex = 12
        Me.btnExplicitWrite.Text = "Set Register"
        Me.btnExplicitWrite.UseVisualStyleBackColor = True
        '
        'chkAutoSetReg
        '
        Me.chkAutoSetReg.AutoSize = True
        Me.chkAutoSetReg.Checked = True
        Me.chkAutoSetReg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoSetReg.Location = New System.Drawing.Point(4, 29)
        Me.chkAutoSetReg.Name = "chkAutoSetReg"
        Me.chkAutoSetReg.Size = New System.Drawing.Size(84, 17)
        Me.chkAutoSetReg.TabIndex = 11
        Me.chkAutoSetReg.Text = "AutoSetReg"
        Me.chkAutoSetReg.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(182, 26)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(63, 21)
        Me.cmdRefresh.TabIndex = 10
        Me.cmdRefresh.Text = "Re-Read"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'cmbAddrSelection
        '
        Me.cmbAddrSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAddrSelection.FormattingEnabled = True
        Me.cmbAddrSelection.Location = New System.Drawing.Point(56, 52)
        Me.cmbAddrSelection.Name = "cmbAddrSelection"
        Me.cmbAddrSelection.Size = New System.Drawing.Size(189, 21)
        Me.cmbAddrSelection.TabIndex = 9
        '
        'lblCapAddr
        '
        Me.lblCapAddr.AutoSize = True
        Me.lblCapAddr.Location = New System.Drawing.Point(4, 55)
        Me.lblCapAddr.Name = "lblCapAddr"
        Me.lblCapAddr.Size = New System.Drawing.Size(45, 13)
        Me.lblCapAddr.TabIndex = 8
        Me.lblCapAddr.Text = "Address"
        '
        'grdBits
        '
        Me.grdBits.AllowUserToAddRows = False
        Me.grdBits.AllowUserToDeleteRows = False
        Me.grdBits.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBits.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.BitNum, Me.Write, Me.Read, Me.BitName, Me.Description})
        Me.grdBits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdBits.Location = New System.Drawing.Point(0, 0)
        Me.grdBits.Name = "grdBits"
        Me.grdBits.RowHeadersVisible = False
        Me.grdBits.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdBits.Size = New System.Drawing.Size(252, 438)
        Me.grdBits.TabIndex = 6
        '
        'BitNum
        '
        Me.BitNum.DataPropertyName = "BitNum"
        Me.BitNum.HeaderText = "#"
        Me.BitNum.Name = "BitNum"
        Me.BitNum.ReadOnly = True
        Me.BitNum.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.BitNum.Width = 35
        '
        'Write
        '
        Me.Write.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Write.DataPropertyName = "Write"
        Me.Write.HeaderText = "Write"
        Me.Write.Name = "Write"
        Me.Write.Width = 38
        '
        'Read
        '
        Me.Read.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Read.DataPropertyName = "Read"
        Me.Read.HeaderText = "Read"
        Me.Read.Name = "Read"
        Me.Read.ReadOnly = True
        Me.Read.Width = 39
        '
        'BitName
        '
        Me.BitName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.BitName.DataPropertyName = "BitName"
        Me.BitName.HeaderText = "Bit Name"
        Me.BitName.Name = "BitName"
        Me.BitName.ReadOnly = True
        '
        'Description
        '
        Me.Description.DataPropertyName = "Description"
        Me.Description.HeaderText = "Descr"
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        Me.Description.Visible = False
        '
        'splSingleBatch
        '
        Me.splSingleBatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splSingleBatch.Location = New System.Drawing.Point(0, 0)
        Me.splSingleBatch.Name = "splSingleBatch"
        Me.splSingleBatch.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splSingleBatch.Panel1
        '
        Me.splSingleBatch.Panel1.AutoScroll = True
        Me.splSingleBatch.Panel1.Controls.Add(Me.tblSingleOp)
        Me.splSingleBatch.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'splSingleBatch.Panel2
        '
        Me.splSingleBatch.Panel2.AutoScroll = True
        Me.splSingleBatch.Panel2.Controls.Add(Me.BatchGroup)
        Me.splSingleBatch.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.splSingleBatch.Size = New System.Drawing.Size(447, 530)
        Me.splSingleBatch.SplitterDistance = 210
        Me.splSingleBatch.TabIndex = 1
        '
        'tblSingleOp
        '
        Me.tblSingleOp.AutoSize = True
        Me.tblSingleOp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblSingleOp.ColumnCount = 7
        Me.tblSingleOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSingleOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSingleOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSingleOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSingleOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSingleOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblSingleOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblSingleOp.Controls.Add(Me.lblSColHeader0, 0, 0)
        Me.tblSingleOp.Controls.Add(Me.lblSColHeader1, 1, 0)
        Me.tblSingleOp.Controls.Add(Me.lblSColHeader2, 2, 0)
        Me.tblSingleOp.Controls.Add(Me.lblSColHeader3, 3, 0)
        Me.tblSingleOp.Controls.Add(Me.lblSColHeader4, 4, 0)
        Me.tblSingleOp.Controls.Add(Me.lblSColHeader5, 6, 0)
        Me.tblSingleOp.Controls.Add(Me.lblSColHeader6, 5, 0)
        Me.tblSingleOp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblSingleOp.Location = New System.Drawing.Point(0, 0)
        Me.tblSingleOp.Name = "tblSingleOp"
        Me.tblSingleOp.RowCount = 1
        Me.tblSingleOp.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblSingleOp.Size = New System.Drawing.Size(447, 210)
        Me.tblSingleOp.TabIndex = 4
        '
        'lblSColHeader0
        '
        Me.lblSColHeader0.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSColHeader0.AutoSize = True
        Me.lblSColHeader0.Location = New System.Drawing.Point(3, 98)
        Me.lblSColHeader0.Name = "lblSColHeader0"
        Me.lblSColHeader0.Size = New System.Drawing.Size(33, 13)
        Me.lblSColHeader0.TabIndex = 0
        Me.lblSColHeader0.Text = "Label"
        '
        'lblSColHeader1
        '
        Me.lblSColHeader1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSColHeader1.AutoSize = True
        Me.lblSColHeader1.Location = New System.Drawing.Point(42, 98)
        Me.lblSColHeader1.Name = "lblSColHeader1"
        Me.lblSColHeader1.Size = New System.Drawing.Size(29, 13)
        Me.lblSColHeader1.TabIndex = 1
        Me.lblSColHeader1.Text = "Addr"
        '
        'lblSColHeader2
        '
        Me.lblSColHeader2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSColHeader2.AutoSize = True
        Me.lblSColHeader2.Location = New System.Drawing.Point(77, 98)
        Me.lblSColHeader2.Name = "lblSColHeader2"
        Me.lblSColHeader2.Size = New System.Drawing.Size(33, 13)
        Me.lblSColHeader2.TabIndex = 2
        Me.lblSColHeader2.Text = "Mask"
        '
        'lblSColHeader3
        '
        Me.lblSColHeader3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSColHeader3.AutoSize = True
        Me.lblSColHeader3.Location = New System.Drawing.Point(116, 98)
        Me.lblSColHeader3.Name = "lblSColHeader3"
        Me.lblSColHeader3.Size = New System.Drawing.Size(53, 13)
        Me.lblSColHeader3.TabIndex = 3
        Me.lblSColHeader3.Text = "Operation"
        '
        'lblSColHeader4
        '
        Me.lblSColHeader4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSColHeader4.AutoSize = True
        Me.lblSColHeader4.Location = New System.Drawing.Point(175, 98)
        Me.lblSColHeader4.Name = "lblSColHeader4"
        Me.lblSColHeader4.Size = New System.Drawing.Size(26, 13)
        Me.lblSColHeader4.TabIndex = 4
        Me.lblSColHeader4.Text = "Hex"
        '
        'lblSColHeader5
        '
        Me.lblSColHeader5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSColHeader5.AutoSize = True
        Me.lblSColHeader5.Location = New System.Drawing.Point(364, 98)
        Me.lblSColHeader5.Name = "lblSColHeader5"
        Me.lblSColHeader5.Size = New System.Drawing.Size(44, 13)
        Me.lblSColHeader5.TabIndex = 5
        Me.lblSColHeader5.Text = "Formula"
        '
        'lblSColHeader6
        '
        Me.lblSColHeader6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSColHeader6.AutoSize = True
        Me.lblSColHeader6.Location = New System.Drawing.Point(247, 98)
        Me.lblSColHeader6.Name = "lblSColHeader6"
        Me.lblSColHeader6.Size = New System.Drawing.Size(34, 13)
        Me.lblSColHeader6.TabIndex = 6
        Me.lblSColHeader6.Text = "Value"
        '
        'BatchGroup
        '
        Me.BatchGroup.ContextMenuStrip = Me.ContextMenuStrip1
        Me.BatchGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BatchGroup.Location = New System.Drawing.Point(0, 0)
        Me.BatchGroup.Name = "BatchGroup"
        Me.BatchGroup.SelectedIndex = 0
        Me.BatchGroup.Size = New System.Drawing.Size(447, 316)
        Me.BatchGroup.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.RemoveToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 70)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AddToolStripMenuItem.Text = "Add"
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove"
        '
        'RegisterCTRLMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splMain)
        Me.Name = "RegisterCTRLMenu"
        Me.Size = New System.Drawing.Size(703, 530)
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel2.ResumeLayout(False)
        Me.splMain.ResumeLayout(False)
        Me.splDefinedBits.Panel1.ResumeLayout(False)
        Me.splDefinedBits.Panel1.PerformLayout()
        Me.splDefinedBits.Panel2.ResumeLayout(False)
        Me.splDefinedBits.ResumeLayout(False)
        CType(Me.grdBits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splSingleBatch.Panel1.ResumeLayout(False)
        Me.splSingleBatch.Panel1.PerformLayout()
        Me.splSingleBatch.Panel2.ResumeLayout(False)
        Me.splSingleBatch.ResumeLayout(False)
        Me.tblSingleOp.ResumeLayout(False)
        Me.tblSingleOp.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents splDefinedBits As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdSetup As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveSetup As System.Windows.Forms.Button
    Friend WithEvents cmbSetup As System.Windows.Forms.ComboBox
    Friend WithEvents btnExplicitWrite As System.Windows.Forms.Button
    Friend WithEvents chkAutoSetReg As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmbAddrSelection As System.Windows.Forms.ComboBox
    Friend WithEvents lblCapAddr As System.Windows.Forms.Label
    Friend WithEvents grdBits As System.Windows.Forms.DataGridView
    Friend WithEvents BitNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Write As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Read As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents BitName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents splSingleBatch As System.Windows.Forms.SplitContainer
    Friend WithEvents tblSingleOp As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSColHeader0 As System.Windows.Forms.Label
    Friend WithEvents lblSColHeader1 As System.Windows.Forms.Label
    Friend WithEvents lblSColHeader2 As System.Windows.Forms.Label
    Friend WithEvents lblSColHeader3 As System.Windows.Forms.Label
    Friend WithEvents lblSColHeader4 As System.Windows.Forms.Label
    Friend WithEvents lblSColHeader5 As System.Windows.Forms.Label
    Friend WithEvents lblSColHeader6 As System.Windows.Forms.Label
    Friend WithEvents BatchGroup As System.Windows.Forms.TabControl
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
