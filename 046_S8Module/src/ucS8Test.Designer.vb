Imports Quasi97
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ucS8Test
    Inherits ucGenericNoGraph

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents txtDenominator As System.Windows.Forms.TextBox
    Public WithEvents tdbTests As System.Windows.Forms.DataGridView
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.txtDenominator = New System.Windows.Forms.TextBox()
        Me.tdbTests = New System.Windows.Forms.DataGridView()
        Me.colHd = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.PrefixDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TOenBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResultSplit.Panel2.SuspendLayout()
        Me.pnlParamResultSplit.SuspendLayout()
        Me.pnlParams.SuspendLayout()
        CType(Me.tdbTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TOenBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlParamResultSplit
        '
        Me.pnlParamResultSplit.Size = New System.Drawing.Size(800, 488)
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(472, 486)
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(300, 200)
        Me.pnlParams.Controls.Add(Me.btnRefresh)
        Me.pnlParams.Controls.Add(Me.txtDenominator)
        Me.pnlParams.Controls.Add(Me.tdbTests)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Location = New System.Drawing.Point(479, 12)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(301, 289)
        Me.pnlParams.TabIndex = 14
        '
        'txtDenominator
        '
        Me.txtDenominator.AcceptsReturn = True
        Me.txtDenominator.BackColor = System.Drawing.SystemColors.Window
        Me.txtDenominator.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDenominator.Location = New System.Drawing.Point(159, 7)
        Me.txtDenominator.MaxLength = 0
        Me.txtDenominator.Name = "txtDenominator"
        Me.txtDenominator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDenominator.Size = New System.Drawing.Size(29, 20)
        Me.txtDenominator.TabIndex = 18
        Me.txtDenominator.Text = "8"
        Me.txtDenominator.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tdbTests
        '
        Me.tdbTests.AllowUserToResizeRows = False
        Me.tdbTests.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tdbTests.AutoGenerateColumns = False
        Me.tdbTests.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colHd, Me.colTest, Me.PrefixDataGridViewTextBoxColumn, Me.EnableDataGridViewCheckBoxColumn})
        Me.tdbTests.DataSource = Me.TOenBindingSource
        Me.tdbTests.Location = New System.Drawing.Point(0, 33)
        Me.tdbTests.Name = "tdbTests"
        Me.tdbTests.Size = New System.Drawing.Size(298, 253)
        Me.tdbTests.TabIndex = 15
        '
        'colHd
        '
        Me.colHd.DataPropertyName = "headnum"
        Me.colHd.DisplayStyleForCurrentCellOnly = True
        Me.colHd.HeaderText = "Hd#"
        Me.colHd.Name = "colHd"
        Me.colHd.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colHd.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colHd.Width = 50
        '
        'colTest
        '
        Me.colTest.DataPropertyName = "TestKey"
        Me.colTest.DisplayStyleForCurrentCellOnly = True
        Me.colTest.HeaderText = "Test"
        Me.colTest.Name = "colTest"
        Me.colTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colTest.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'PrefixDataGridViewTextBoxColumn
        '
        Me.PrefixDataGridViewTextBoxColumn.DataPropertyName = "prefix"
        Me.PrefixDataGridViewTextBoxColumn.HeaderText = "Prefix"
        Me.PrefixDataGridViewTextBoxColumn.Name = "PrefixDataGridViewTextBoxColumn"
        Me.PrefixDataGridViewTextBoxColumn.Width = 50
        '
        'EnableDataGridViewCheckBoxColumn
        '
        Me.EnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnableDataGridViewCheckBoxColumn.DataPropertyName = "enable"
        Me.EnableDataGridViewCheckBoxColumn.HeaderText = "ON"
        Me.EnableDataGridViewCheckBoxColumn.Name = "EnableDataGridViewCheckBoxColumn"
        Me.EnableDataGridViewCheckBoxColumn.Width = 29
        '
        'TOenBindingSource
        '
        Me.TOenBindingSource.DataSource = GetType(S8Module.clsS8Test.TOen)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(147, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Number of heads per channel"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(209, 5)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(80, 23)
        Me.btnRefresh.TabIndex = 22
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'ucS8Test
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(104, 80)
        Me.Name = "ucS8Test"
        Me.Size = New System.Drawing.Size(800, 585)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlParamResultSplit.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResultSplit.ResumeLayout(False)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        CType(Me.tdbTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TOenBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TOenBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents colHd As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colTest As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents PrefixDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
End Class
