<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCustomStress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomStress))
        Me.lstCustomStress = New System.Windows.Forms.ListView()
        Me.lstCustomStress_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblStressDescription = New System.Windows.Forms.Label()
        Me.chkWriteOffAfterStress = New System.Windows.Forms.CheckBox()
        Me.grdStress = New System.Windows.Forms.DataGridView()
        Me.colStressParam = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colStressValue = New Quasi97.clsDGVSuggestColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ClsDGVSuggestColumn1 = New Quasi97.clsDGVSuggestColumn()
        CType(Me.grdStress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstCustomStress
        '
        Me.lstCustomStress.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.lstCustomStress.CheckBoxes = True
        Me.lstCustomStress.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lstCustomStress_ColumnHeader_1})
        Me.lstCustomStress.HideSelection = False
        Me.lstCustomStress.LabelEdit = True
        Me.lstCustomStress.Location = New System.Drawing.Point(12, 12)
        Me.lstCustomStress.Name = "lstCustomStress"
        Me.lstCustomStress.Size = New System.Drawing.Size(129, 189)
        Me.lstCustomStress.TabIndex = 70
        Me.lstCustomStress.UseCompatibleStateImageBehavior = False
        Me.lstCustomStress.View = System.Windows.Forms.View.List
        '
        'lstCustomStress_ColumnHeader_1
        '
        Me.lstCustomStress_ColumnHeader_1.Width = 170
        '
        'lblStressDescription
        '
        Me.lblStressDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStressDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStressDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStressDescription.ForeColor = System.Drawing.Color.Blue
        Me.lblStressDescription.Location = New System.Drawing.Point(144, 203)
        Me.lblStressDescription.Name = "lblStressDescription"
        Me.lblStressDescription.Size = New System.Drawing.Size(576, 63)
        Me.lblStressDescription.TabIndex = 82
        Me.lblStressDescription.Text = "All items are reset at the end of the test."
        '
        'chkWriteOffAfterStress
        '
        Me.chkWriteOffAfterStress.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWriteOffAfterStress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWriteOffAfterStress.Location = New System.Drawing.Point(12, 206)
        Me.chkWriteOffAfterStress.Name = "chkWriteOffAfterStress"
        Me.chkWriteOffAfterStress.Size = New System.Drawing.Size(126, 60)
        Me.chkWriteOffAfterStress.TabIndex = 161
        Me.chkWriteOffAfterStress.Text = "Turn Write Off at End of Stress"
        Me.chkWriteOffAfterStress.UseVisualStyleBackColor = False
        '
        'grdStress
        '
        Me.grdStress.AllowUserToResizeRows = False
        Me.grdStress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdStress.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdStress.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdStress.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colStressParam, Me.colStressValue, Me.Column3})
        Me.grdStress.Location = New System.Drawing.Point(147, 12)
        Me.grdStress.Name = "grdStress"
        Me.grdStress.RowHeadersWidth = 25
        Me.grdStress.RowTemplate.Height = 18
        Me.grdStress.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdStress.Size = New System.Drawing.Size(573, 188)
        Me.grdStress.TabIndex = 162
        '
        'colStressParam
        '
        Me.colStressParam.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colStressParam.DataPropertyName = "Stress"
        Me.colStressParam.DisplayStyleForCurrentCellOnly = True
        Me.colStressParam.HeaderText = "Parameter"
        Me.colStressParam.Name = "colStressParam"
        '
        'colStressValue
        '
        Me.colStressValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colStressValue.DataPropertyName = "Value"
        Me.colStressValue.HeaderText = "Value"
        Me.colStressValue.Name = "colStressValue"
        Me.colStressValue.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column3.DataPropertyName = "Enable"
        Me.Column3.HeaderText = "Enable"
        Me.Column3.Name = "Column3"
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column3.Width = 65
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn1.DataPropertyName = "Value"
        Me.ClsDGVSuggestColumn1.HeaderText = "Value"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        Me.ClsDGVSuggestColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'frmCustomStress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(732, 284)
        Me.Controls.Add(Me.grdStress)
        Me.Controls.Add(Me.lstCustomStress)
        Me.Controls.Add(Me.chkWriteOffAfterStress)
        Me.Controls.Add(Me.lblStressDescription)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCustomStress"
        Me.Text = "Custom Stress"
        CType(Me.grdStress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstCustomStress As System.Windows.Forms.ListView
    Public WithEvents lstCustomStress_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblStressDescription As System.Windows.Forms.Label
    Friend WithEvents chkWriteOffAfterStress As System.Windows.Forms.CheckBox
    Friend WithEvents grdStress As System.Windows.Forms.DataGridView
    Friend WithEvents colStressParam As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colStressValue As clsDGVSuggestColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ClsDGVSuggestColumn1 As clsDGVSuggestColumn
End Class
