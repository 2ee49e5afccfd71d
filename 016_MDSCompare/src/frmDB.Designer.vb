<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDB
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
    Public WithEvents mnuShowHidden As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMode As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents grdMain As System.Windows.Forms.DataGridView
    Public WithEvents cmbTable1 As System.Windows.Forms.ComboBox
    Public WithEvents cmdCompare As System.Windows.Forms.Button
    Public WithEvents cmdDB2 As System.Windows.Forms.Button
    Public WithEvents cmdDB1 As System.Windows.Forms.Button
    Public WithEvents lstShowDiffin As System.Windows.Forms.ComboBox
    Public WithEvents grdCompare As System.Windows.Forms.DataGridView
    Public WithEvents LblShow As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDB))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuMode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowHidden = New System.Windows.Forms.ToolStripMenuItem
        Me.grdMain = New System.Windows.Forms.DataGridView
        Me.cmbTable1 = New System.Windows.Forms.ComboBox
        Me.cmdCompare = New System.Windows.Forms.Button
        Me.cmdDB2 = New System.Windows.Forms.Button
        Me.cmdDB1 = New System.Windows.Forms.Button
        Me.lstShowDiffin = New System.Windows.Forms.ComboBox
        Me.grdCompare = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LblShow = New System.Windows.Forms.Label
        Me.splMain = New System.Windows.Forms.SplitContainer
        Me.btnTextFile = New System.Windows.Forms.Button
        Me.btnCompareSingleField = New System.Windows.Forms.Button
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.btnHighLightDiff = New System.Windows.Forms.Button
        Me.txtTotalChanges = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdSaveChanges = New System.Windows.Forms.Button
        Me.chkShowContext = New System.Windows.Forms.CheckBox
        Me.txtMDS2 = New System.Windows.Forms.TextBox
        Me.txtMDS1 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.splCompare = New System.Windows.Forms.SplitContainer
        Me.txtTotal = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkLimitToSelectedTable = New System.Windows.Forms.CheckBox
        Me.chkShowContextSummary = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnLoadMask = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.grdFilter = New System.Windows.Forms.DataGridView
        Me.pBar = New System.Windows.Forms.ProgressBar
        Me.MainMenu1.SuspendLayout()
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        CType(Me.splCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splCompare.Panel1.SuspendLayout()
        Me.splCompare.Panel2.SuspendLayout()
        Me.splCompare.SuspendLayout()
        CType(Me.grdFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMode})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1171, 24)
        Me.MainMenu1.TabIndex = 11
        '
        'mnuMode
        '
        Me.mnuMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowHidden})
        Me.mnuMode.Name = "mnuMode"
        Me.mnuMode.Size = New System.Drawing.Size(50, 20)
        Me.mnuMode.Text = "Mode"
        '
        'mnuShowHidden
        '
        Me.mnuShowHidden.Name = "mnuShowHidden"
        Me.mnuShowHidden.Size = New System.Drawing.Size(178, 22)
        Me.mnuShowHidden.Text = "Show Hidden Fields"
        '
        'grdMain
        '
        Me.grdMain.AllowUserToAddRows = False
        Me.grdMain.AllowUserToDeleteRows = False
        Me.grdMain.AllowUserToResizeRows = False
        Me.grdMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdMain.Location = New System.Drawing.Point(3, 79)
        Me.grdMain.Name = "grdMain"
        Me.grdMain.RowHeadersWidth = 25
        Me.grdMain.Size = New System.Drawing.Size(841, 259)
        Me.grdMain.TabIndex = 3
        '
        'cmbTable1
        '
        Me.cmbTable1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTable1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTable1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTable1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTable1.Location = New System.Drawing.Point(110, 55)
        Me.cmbTable1.Name = "cmbTable1"
        Me.cmbTable1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTable1.Size = New System.Drawing.Size(191, 22)
        Me.cmbTable1.TabIndex = 6
        '
        'cmdCompare
        '
        Me.cmdCompare.Enabled = False
        Me.cmdCompare.Location = New System.Drawing.Point(478, 3)
        Me.cmdCompare.Name = "cmdCompare"
        Me.cmdCompare.Size = New System.Drawing.Size(89, 47)
        Me.cmdCompare.TabIndex = 2
        Me.cmdCompare.Text = "Compare!"
        Me.cmdCompare.UseVisualStyleBackColor = True
        '
        'cmdDB2
        '
        Me.cmdDB2.Enabled = False
        Me.cmdDB2.Location = New System.Drawing.Point(3, 27)
        Me.cmdDB2.Name = "cmdDB2"
        Me.cmdDB2.Size = New System.Drawing.Size(121, 23)
        Me.cmdDB2.TabIndex = 1
        Me.cmdDB2.Text = "Open Reference MDS"
        Me.cmdDB2.UseVisualStyleBackColor = True
        '
        'cmdDB1
        '
        Me.cmdDB1.Location = New System.Drawing.Point(3, 3)
        Me.cmdDB1.Name = "cmdDB1"
        Me.cmdDB1.Size = New System.Drawing.Size(121, 23)
        Me.cmdDB1.TabIndex = 0
        Me.cmdDB1.Text = "Open MDS for Edit"
        Me.cmdDB1.UseVisualStyleBackColor = True
        '
        'lstShowDiffin
        '
        Me.lstShowDiffin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstShowDiffin.Items.AddRange(New Object() {"Row Changes", "Column Changes", "Table Changes"})
        Me.lstShowDiffin.Location = New System.Drawing.Point(74, 3)
        Me.lstShowDiffin.Name = "lstShowDiffin"
        Me.lstShowDiffin.Size = New System.Drawing.Size(139, 21)
        Me.lstShowDiffin.TabIndex = 9
        '
        'grdCompare
        '
        Me.grdCompare.AllowUserToAddRows = False
        Me.grdCompare.AllowUserToDeleteRows = False
        Me.grdCompare.AllowUserToResizeRows = False
        Me.grdCompare.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCompare.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.grdCompare.Location = New System.Drawing.Point(3, 73)
        Me.grdCompare.Name = "grdCompare"
        Me.grdCompare.ReadOnly = True
        Me.grdCompare.RowHeadersWidth = 25
        Me.grdCompare.Size = New System.Drawing.Size(314, 96)
        Me.grdCompare.TabIndex = 5
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column1.DataPropertyName = "__CompOutcome_"
        Me.Column1.HeaderText = "State"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 57
        '
        'Column2
        '
        Me.Column2.DataPropertyName = "Table"
        Me.Column2.HeaderText = "Table"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column3
        '
        Me.Column3.DataPropertyName = "Item"
        Me.Column3.HeaderText = "Item"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        '
        'LblShow
        '
        Me.LblShow.AutoSize = True
        Me.LblShow.BackColor = System.Drawing.SystemColors.Control
        Me.LblShow.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblShow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblShow.Location = New System.Drawing.Point(3, 6)
        Me.LblShow.Name = "LblShow"
        Me.LblShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblShow.Size = New System.Drawing.Size(65, 14)
        Me.LblShow.TabIndex = 10
        Me.LblShow.Text = "Summary of"
        '
        'splMain
        '
        Me.splMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splMain.Location = New System.Drawing.Point(0, 24)
        Me.splMain.Name = "splMain"
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.Controls.Add(Me.btnCompareSingleField)
        Me.splMain.Panel1.Controls.Add(Me.lstStatus)
        Me.splMain.Panel1.Controls.Add(Me.btnHighLightDiff)
        Me.splMain.Panel1.Controls.Add(Me.txtTotalChanges)
        Me.splMain.Panel1.Controls.Add(Me.Label2)
        Me.splMain.Panel1.Controls.Add(Me.cmdSaveChanges)
        Me.splMain.Panel1.Controls.Add(Me.chkShowContext)
        Me.splMain.Panel1.Controls.Add(Me.txtMDS2)
        Me.splMain.Panel1.Controls.Add(Me.txtMDS1)
        Me.splMain.Panel1.Controls.Add(Me.Label3)
        Me.splMain.Panel1.Controls.Add(Me.grdMain)
        Me.splMain.Panel1.Controls.Add(Me.cmdDB1)
        Me.splMain.Panel1.Controls.Add(Me.cmdCompare)
        Me.splMain.Panel1.Controls.Add(Me.cmdDB2)
        Me.splMain.Panel1.Controls.Add(Me.cmbTable1)
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.Controls.Add(Me.splCompare)
        Me.splMain.Size = New System.Drawing.Size(1171, 393)
        Me.splMain.SplitterDistance = 847
        Me.splMain.TabIndex = 12
        '
        'btnTextFile
        '
        Me.btnTextFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTextFile.Location = New System.Drawing.Point(226, 5)
        Me.btnTextFile.Name = "btnTextFile"
        Me.btnTextFile.Size = New System.Drawing.Size(91, 23)
        Me.btnTextFile.TabIndex = 20
        Me.btnTextFile.Text = "Show Text File"
        Me.btnTextFile.UseVisualStyleBackColor = True
        '
        'btnCompareSingleField
        '
        Me.btnCompareSingleField.Enabled = False
        Me.btnCompareSingleField.Location = New System.Drawing.Point(433, 55)
        Me.btnCompareSingleField.Name = "btnCompareSingleField"
        Me.btnCompareSingleField.Size = New System.Drawing.Size(159, 22)
        Me.btnCompareSingleField.TabIndex = 19
        Me.btnCompareSingleField.Text = "Re-Compare this table"
        Me.btnCompareSingleField.UseVisualStyleBackColor = True
        '
        'lstStatus
        '
        Me.lstStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.Location = New System.Drawing.Point(3, 342)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(841, 43)
        Me.lstStatus.TabIndex = 18
        '
        'btnHighLightDiff
        '
        Me.btnHighLightDiff.Location = New System.Drawing.Point(608, 50)
        Me.btnHighLightDiff.Name = "btnHighLightDiff"
        Me.btnHighLightDiff.Size = New System.Drawing.Size(118, 27)
        Me.btnHighLightDiff.TabIndex = 17
        Me.btnHighLightDiff.Text = "Highlight Diff"
        Me.btnHighLightDiff.UseVisualStyleBackColor = True
        '
        'txtTotalChanges
        '
        Me.txtTotalChanges.Location = New System.Drawing.Point(655, 6)
        Me.txtTotalChanges.Name = "txtTotalChanges"
        Me.txtTotalChanges.ReadOnly = True
        Me.txtTotalChanges.Size = New System.Drawing.Size(71, 20)
        Me.txtTotalChanges.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(605, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Editions"
        '
        'cmdSaveChanges
        '
        Me.cmdSaveChanges.Enabled = False
        Me.cmdSaveChanges.Location = New System.Drawing.Point(608, 27)
        Me.cmdSaveChanges.Name = "cmdSaveChanges"
        Me.cmdSaveChanges.Size = New System.Drawing.Size(118, 23)
        Me.cmdSaveChanges.TabIndex = 13
        Me.cmdSaveChanges.Text = "Save Edited MDS"
        Me.cmdSaveChanges.UseVisualStyleBackColor = True
        '
        'chkShowContext
        '
        Me.chkShowContext.AutoSize = True
        Me.chkShowContext.Checked = True
        Me.chkShowContext.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowContext.Enabled = False
        Me.chkShowContext.Location = New System.Drawing.Point(317, 58)
        Me.chkShowContext.Name = "chkShowContext"
        Me.chkShowContext.Size = New System.Drawing.Size(110, 17)
        Me.chkShowContext.TabIndex = 12
        Me.chkShowContext.Text = "Show All Records"
        Me.chkShowContext.UseVisualStyleBackColor = True
        '
        'txtMDS2
        '
        Me.txtMDS2.Location = New System.Drawing.Point(130, 27)
        Me.txtMDS2.Name = "txtMDS2"
        Me.txtMDS2.ReadOnly = True
        Me.txtMDS2.Size = New System.Drawing.Size(342, 20)
        Me.txtMDS2.TabIndex = 11
        Me.txtMDS2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMDS1
        '
        Me.txtMDS1.Location = New System.Drawing.Point(130, 5)
        Me.txtMDS1.Name = "txtMDS1"
        Me.txtMDS1.ReadOnly = True
        Me.txtMDS1.Size = New System.Drawing.Size(342, 20)
        Me.txtMDS1.TabIndex = 11
        Me.txtMDS1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Display Table"
        '
        'splCompare
        '
        Me.splCompare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splCompare.Location = New System.Drawing.Point(0, 0)
        Me.splCompare.Name = "splCompare"
        Me.splCompare.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splCompare.Panel1
        '
        Me.splCompare.Panel1.Controls.Add(Me.btnTextFile)
        Me.splCompare.Panel1.Controls.Add(Me.txtTotal)
        Me.splCompare.Panel1.Controls.Add(Me.Label1)
        Me.splCompare.Panel1.Controls.Add(Me.chkLimitToSelectedTable)
        Me.splCompare.Panel1.Controls.Add(Me.chkShowContextSummary)
        Me.splCompare.Panel1.Controls.Add(Me.grdCompare)
        Me.splCompare.Panel1.Controls.Add(Me.LblShow)
        Me.splCompare.Panel1.Controls.Add(Me.lstShowDiffin)
        '
        'splCompare.Panel2
        '
        Me.splCompare.Panel2.Controls.Add(Me.Label4)
        Me.splCompare.Panel2.Controls.Add(Me.btnLoadMask)
        Me.splCompare.Panel2.Controls.Add(Me.btnRemove)
        Me.splCompare.Panel2.Controls.Add(Me.btnAdd)
        Me.splCompare.Panel2.Controls.Add(Me.grdFilter)
        Me.splCompare.Size = New System.Drawing.Size(320, 393)
        Me.splCompare.SplitterDistance = 172
        Me.splCompare.TabIndex = 0
        '
        'txtTotal
        '
        Me.txtTotal.Location = New System.Drawing.Point(74, 29)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.ReadOnly = True
        Me.txtTotal.Size = New System.Drawing.Size(81, 20)
        Me.txtTotal.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Total:"
        '
        'chkLimitToSelectedTable
        '
        Me.chkLimitToSelectedTable.AutoSize = True
        Me.chkLimitToSelectedTable.Location = New System.Drawing.Point(161, 50)
        Me.chkLimitToSelectedTable.Name = "chkLimitToSelectedTable"
        Me.chkLimitToSelectedTable.Size = New System.Drawing.Size(68, 17)
        Me.chkLimitToSelectedTable.TabIndex = 12
        Me.chkLimitToSelectedTable.Text = "By Table"
        Me.chkLimitToSelectedTable.UseVisualStyleBackColor = True
        '
        'chkShowContextSummary
        '
        Me.chkShowContextSummary.AutoSize = True
        Me.chkShowContextSummary.Location = New System.Drawing.Point(161, 31)
        Me.chkShowContextSummary.Name = "chkShowContextSummary"
        Me.chkShowContextSummary.Size = New System.Drawing.Size(92, 17)
        Me.chkShowContextSummary.TabIndex = 11
        Me.chkShowContextSummary.Text = "Show Context"
        Me.chkShowContextSummary.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(3, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(82, 14)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Ignore Field List"
        '
        'btnLoadMask
        '
        Me.btnLoadMask.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadMask.Location = New System.Drawing.Point(175, 27)
        Me.btnLoadMask.Name = "btnLoadMask"
        Me.btnLoadMask.Size = New System.Drawing.Size(142, 23)
        Me.btnLoadMask.TabIndex = 7
        Me.btnLoadMask.Text = "Choose Mask File"
        Me.btnLoadMask.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(61, 27)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(55, 23)
        Me.btnRemove.TabIndex = 7
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(3, 27)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(52, 23)
        Me.btnAdd.TabIndex = 7
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'grdFilter
        '
        Me.grdFilter.AllowUserToResizeRows = False
        Me.grdFilter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFilter.Location = New System.Drawing.Point(3, 56)
        Me.grdFilter.Name = "grdFilter"
        Me.grdFilter.RowHeadersWidth = 25
        Me.grdFilter.Size = New System.Drawing.Size(314, 157)
        Me.grdFilter.TabIndex = 6
        '
        'pBar
        '
        Me.pBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pBar.Location = New System.Drawing.Point(0, 423)
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(1171, 22)
        Me.pBar.TabIndex = 13
        '
        'frmDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1171, 445)
        Me.Controls.Add(Me.pBar)
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.MainMenu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(130, 238)
        Me.Name = "frmDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MDS Comparison and Edit Utility"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdCompare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel1.PerformLayout()
        Me.splMain.Panel2.ResumeLayout(False)
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.ResumeLayout(False)
        Me.splCompare.Panel1.ResumeLayout(False)
        Me.splCompare.Panel1.PerformLayout()
        Me.splCompare.Panel2.ResumeLayout(False)
        Me.splCompare.Panel2.PerformLayout()
        CType(Me.splCompare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splCompare.ResumeLayout(False)
        CType(Me.grdFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents splCompare As System.Windows.Forms.SplitContainer
    Friend WithEvents btnLoadMask As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents grdFilter As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents colState As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkShowContextSummary As System.Windows.Forms.CheckBox
    Friend WithEvents txtMDS2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMDS1 As System.Windows.Forms.TextBox
    Friend WithEvents chkShowContext As System.Windows.Forms.CheckBox
    Friend WithEvents chkLimitToSelectedTable As System.Windows.Forms.CheckBox
    Friend WithEvents txtTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTotalChanges As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdSaveChanges As System.Windows.Forms.Button
    Public WithEvents btnHighLightDiff As System.Windows.Forms.Button
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Public WithEvents btnCompareSingleField As System.Windows.Forms.Button
    Friend WithEvents btnTextFile As System.Windows.Forms.Button
#End Region
End Class
