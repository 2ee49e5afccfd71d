<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucEditGrounds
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
        Me.grdPinGrounds = New System.Windows.Forms.DataGridView()
        Me.MOMOBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.PtNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MustOnDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.MustOffDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.grdPinGrounds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MOMOBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdPinGrounds
        '
        Me.grdPinGrounds.AllowUserToAddRows = False
        Me.grdPinGrounds.AllowUserToDeleteRows = False
        Me.grdPinGrounds.AllowUserToResizeRows = False
        Me.grdPinGrounds.AutoGenerateColumns = False
        Me.grdPinGrounds.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdPinGrounds.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PtNameDataGridViewTextBoxColumn, Me.MustOnDataGridViewCheckBoxColumn, Me.MustOffDataGridViewCheckBoxColumn})
        Me.grdPinGrounds.DataSource = Me.MOMOBindingSource
        Me.grdPinGrounds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPinGrounds.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdPinGrounds.Location = New System.Drawing.Point(0, 0)
        Me.grdPinGrounds.Name = "grdPinGrounds"
        Me.grdPinGrounds.RowHeadersVisible = False
        Me.grdPinGrounds.RowTemplate.Height = 18
        Me.grdPinGrounds.Size = New System.Drawing.Size(197, 296)
        Me.grdPinGrounds.TabIndex = 17
        '
        'MOMOBindingSource
        '
        Me.MOMOBindingSource.DataSource = GetType(clsGNDConfig.MOMO)
        '
        'PtNameDataGridViewTextBoxColumn
        '
        Me.PtNameDataGridViewTextBoxColumn.DataPropertyName = "PtName"
        Me.PtNameDataGridViewTextBoxColumn.HeaderText = "PtName"
        Me.PtNameDataGridViewTextBoxColumn.Name = "PtNameDataGridViewTextBoxColumn"
        '
        'MustOnDataGridViewCheckBoxColumn
        '
        Me.MustOnDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.MustOnDataGridViewCheckBoxColumn.DataPropertyName = "mustGND"
        Me.MustOnDataGridViewCheckBoxColumn.HeaderText = "GND"
        Me.MustOnDataGridViewCheckBoxColumn.Name = "MustOnDataGridViewCheckBoxColumn"
        Me.MustOnDataGridViewCheckBoxColumn.Width = 37
        '
        'MustOffDataGridViewCheckBoxColumn
        '
        Me.MustOffDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.MustOffDataGridViewCheckBoxColumn.DataPropertyName = "mustFloat"
        Me.MustOffDataGridViewCheckBoxColumn.HeaderText = "Float"
        Me.MustOffDataGridViewCheckBoxColumn.Name = "MustOffDataGridViewCheckBoxColumn"
        Me.MustOffDataGridViewCheckBoxColumn.Width = 36
        '
        'ucEditGrounds
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grdPinGrounds)
        Me.Name = "ucEditGrounds"
        Me.Size = New System.Drawing.Size(197, 296)
        CType(Me.grdPinGrounds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MOMOBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents grdPinGrounds As System.Windows.Forms.DataGridView
    Friend WithEvents MOMOBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents PtNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MustOnDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents MustOffDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn

End Class
