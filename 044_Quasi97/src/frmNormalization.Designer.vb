<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNormalization
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents btnRemoveItem As System.Windows.Forms.Button
    Public WithEvents btnAppendItem As System.Windows.Forms.Button
    Public WithEvents btnInsertItem As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNormalization))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.grdNorm = New System.Windows.Forms.DataGridView()
        Me.ColTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colResult = New Quasi97.clsDGVSuggestColumn()
        Me.colChannel = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.MValDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BValDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colQSTSN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NormParamBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnRemoveItem = New System.Windows.Forms.Button()
        Me.btnAppendItem = New System.Windows.Forms.Button()
        Me.btnInsertItem = New System.Windows.Forms.Button()
        Me.Frame2.SuspendLayout()
        CType(Me.grdNorm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NormParamBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Frame2.Controls.Add(Me.grdNorm)
        Me.Frame2.Controls.Add(Me.btnClose)
        Me.Frame2.Controls.Add(Me.btnRemoveItem)
        Me.Frame2.Controls.Add(Me.btnAppendItem)
        Me.Frame2.Controls.Add(Me.btnInsertItem)
        Me.Frame2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame2.Location = New System.Drawing.Point(0, 0)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(713, 386)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Items for Normalization"
        '
        'grdNorm
        '
        Me.grdNorm.AllowUserToAddRows = False
        Me.grdNorm.AllowUserToDeleteRows = False
        Me.grdNorm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdNorm.AutoGenerateColumns = False
        Me.grdNorm.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdNorm.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdNorm.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColTest, Me.colResult, Me.colChannel, Me.MValDataGridViewTextBoxColumn, Me.BValDataGridViewTextBoxColumn, Me.EnableDataGridViewCheckBoxColumn, Me.colQSTSN})
        Me.grdNorm.DataSource = Me.NormParamBindingSource
        Me.grdNorm.Location = New System.Drawing.Point(6, 16)
        Me.grdNorm.Name = "grdNorm"
        Me.grdNorm.RowHeadersVisible = False
        Me.grdNorm.RowTemplate.Height = 20
        Me.grdNorm.Size = New System.Drawing.Size(583, 364)
        Me.grdNorm.TabIndex = 5
        '
        'ColTest
        '
        Me.ColTest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColTest.DataPropertyName = "test_key"
        Me.ColTest.DisplayStyleForCurrentCellOnly = True
        Me.ColTest.FillWeight = 200.0!
        Me.ColTest.HeaderText = "Test"
        Me.ColTest.Name = "ColTest"
        Me.ColTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColTest.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colResult
        '
        Me.colResult.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colResult.DataPropertyName = "Result"
        Me.colResult.FillWeight = 300.0!
        Me.colResult.HeaderText = "Result"
        Me.colResult.Name = "colResult"
        Me.colResult.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colResult.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colChannel
        '
        Me.colChannel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colChannel.DataPropertyName = "Channel"
        Me.colChannel.HeaderText = "Channel"
        Me.colChannel.Name = "colChannel"
        Me.colChannel.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colChannel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colChannel.Width = 86
        '
        'MValDataGridViewTextBoxColumn
        '
        Me.MValDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.MValDataGridViewTextBoxColumn.DataPropertyName = "MVal"
        Me.MValDataGridViewTextBoxColumn.HeaderText = "MVal"
        Me.MValDataGridViewTextBoxColumn.Name = "MValDataGridViewTextBoxColumn"
        '
        'BValDataGridViewTextBoxColumn
        '
        Me.BValDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.BValDataGridViewTextBoxColumn.DataPropertyName = "BVal"
        Me.BValDataGridViewTextBoxColumn.HeaderText = "BVal"
        Me.BValDataGridViewTextBoxColumn.Name = "BValDataGridViewTextBoxColumn"
        '
        'EnableDataGridViewCheckBoxColumn
        '
        Me.EnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnableDataGridViewCheckBoxColumn.DataPropertyName = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.HeaderText = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.Name = "EnableDataGridViewCheckBoxColumn"
        Me.EnableDataGridViewCheckBoxColumn.Width = 58
        '
        'colQSTSN
        '
        Me.colQSTSN.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colQSTSN.DataPropertyName = "QSTSN"
        Me.colQSTSN.HeaderText = "QSTSN"
        Me.colQSTSN.Name = "colQSTSN"
        '
        'NormParamBindingSource
        '
        Me.NormParamBindingSource.DataSource = GetType(Quasi97.clsNormalization.NormParam)
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.Location = New System.Drawing.Point(608, 348)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 28)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnRemoveItem
        '
        Me.btnRemoveItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveItem.ForeColor = System.Drawing.Color.Red
        Me.btnRemoveItem.Location = New System.Drawing.Point(597, 98)
        Me.btnRemoveItem.Name = "btnRemoveItem"
        Me.btnRemoveItem.Size = New System.Drawing.Size(109, 35)
        Me.btnRemoveItem.TabIndex = 2
        Me.btnRemoveItem.Text = "Remove"
        '
        'btnAppendItem
        '
        Me.btnAppendItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAppendItem.ForeColor = System.Drawing.Color.Blue
        Me.btnAppendItem.Location = New System.Drawing.Point(597, 57)
        Me.btnAppendItem.Name = "btnAppendItem"
        Me.btnAppendItem.Size = New System.Drawing.Size(109, 35)
        Me.btnAppendItem.TabIndex = 1
        Me.btnAppendItem.Text = "Append"
        '
        'btnInsertItem
        '
        Me.btnInsertItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsertItem.ForeColor = System.Drawing.Color.Blue
        Me.btnInsertItem.Location = New System.Drawing.Point(597, 16)
        Me.btnInsertItem.Name = "btnInsertItem"
        Me.btnInsertItem.Size = New System.Drawing.Size(109, 35)
        Me.btnInsertItem.TabIndex = 0
        Me.btnInsertItem.Text = "Insert"
        '
        'frmNormalization
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(713, 386)
        Me.Controls.Add(Me.Frame2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(113, 166)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNormalization"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Normalization"
        Me.Frame2.ResumeLayout(False)
        CType(Me.grdNorm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NormParamBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdNorm As System.Windows.Forms.DataGridView
    Friend WithEvents NormParamBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ColTest As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colResult As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colChannel As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents MValDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BValDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colQSTSN As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
