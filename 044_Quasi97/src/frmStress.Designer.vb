<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStress
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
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
	Public WithEvents lblStressDescription As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStress))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblStressDescription = New System.Windows.Forms.Label()
        Me.grdStress = New System.Windows.Forms.DataGridView()
        Me.colStress = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column1 = New clsDGVSuggestColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        CType(Me.grdStress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStressDescription
        '
        Me.lblStressDescription.BackColor = System.Drawing.SystemColors.Window
        Me.lblStressDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStressDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStressDescription.ForeColor = System.Drawing.Color.Blue
        Me.lblStressDescription.Location = New System.Drawing.Point(0, 0)
        Me.lblStressDescription.Name = "lblStressDescription"
        Me.lblStressDescription.Size = New System.Drawing.Size(502, 56)
        Me.lblStressDescription.TabIndex = 5
        Me.lblStressDescription.Text = "All items are reset at the end of the test."
        '
        'grdStress
        '
        Me.grdStress.AllowUserToResizeRows = False
        Me.grdStress.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdStress.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdStress.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colStress, Me.Column1, Me.Column2})
        Me.grdStress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStress.Location = New System.Drawing.Point(0, 0)
        Me.grdStress.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grdStress.Name = "grdStress"
        Me.grdStress.RowHeadersWidth = 25
        Me.grdStress.RowTemplate.Height = 20
        Me.grdStress.Size = New System.Drawing.Size(502, 124)
        Me.grdStress.TabIndex = 7
        '
        'colStress
        '
        Me.colStress.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colStress.DataPropertyName = "Stress"
        Me.colStress.DisplayStyleForCurrentCellOnly = True
        Me.colStress.HeaderText = "Stress"
        Me.colStress.Name = "colStress"
        Me.colStress.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.DataPropertyName = "Value"
        Me.Column1.FillWeight = 50.0!
        Me.Column1.HeaderText = "Value"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column2.DataPropertyName = "Enable"
        Me.Column2.HeaderText = "Enable"
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.Width = 46
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdStress)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblStressDescription)
        Me.SplitContainer1.Size = New System.Drawing.Size(502, 184)
        Me.SplitContainer1.SplitterDistance = 124
        Me.SplitContainer1.TabIndex = 8
        '
        'frmStress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(502, 184)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(207, 275)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frmStress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Stress Option Menu"
        CType(Me.grdStress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdStress As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents colStress As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column1 As clsDGVSuggestColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewCheckBoxColumn
#End Region
End Class
