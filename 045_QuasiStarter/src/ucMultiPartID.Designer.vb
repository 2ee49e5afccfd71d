<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMultiPartID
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
        Me.grdPartID = New System.Windows.Forms.DataGridView()
        Me.colHead = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPartID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ep1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.grdPartID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ep1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdPartID
        '
        Me.grdPartID.AllowUserToAddRows = False
        Me.grdPartID.AllowUserToDeleteRows = False
        Me.grdPartID.AllowUserToResizeRows = False
        Me.grdPartID.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPartID.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colHead, Me.colPartID, Me.colComment})
        Me.grdPartID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPartID.Location = New System.Drawing.Point(0, 0)
        Me.grdPartID.Name = "grdPartID"
        Me.grdPartID.RowHeadersVisible = False
        Me.grdPartID.Size = New System.Drawing.Size(512, 390)
        Me.grdPartID.TabIndex = 1
        '
        'colHead
        '
        Me.colHead.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colHead.DataPropertyName = "HdLabel"
        Me.colHead.HeaderText = "Hd"
        Me.colHead.Name = "colHead"
        Me.colHead.ReadOnly = True
        Me.colHead.Width = 46
        '
        'colPartID
        '
        Me.colPartID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPartID.DataPropertyName = "PartID"
        Me.colPartID.HeaderText = "Part ID"
        Me.colPartID.Name = "colPartID"
        '
        'colComment
        '
        Me.colComment.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colComment.DataPropertyName = "Comments"
        Me.colComment.HeaderText = "Comment"
        Me.colComment.Name = "colComment"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "HdLabel"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Hd"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "PartID"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Part ID"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Comment"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Comment"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'ep1
        '
        Me.ep1.ContainerControl = Me
        '
        'ucMultiPartID
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grdPartID)
        Me.Name = "ucMultiPartID"
        Me.Size = New System.Drawing.Size(512, 390)
        Me.Tag = "Part ID Input"
        CType(Me.grdPartID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ep1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdPartID As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents colHead As DataGridViewTextBoxColumn
    Friend WithEvents colPartID As DataGridViewTextBoxColumn
    Friend WithEvents colComment As DataGridViewTextBoxColumn
    Friend WithEvents ep1 As ErrorProvider
End Class
