<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucProductionRun
    Inherits Quasi97.ucGenericNoGraph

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
        Me.grdGradeSummary = New System.Windows.Forms.DataGridView()
        CType(Me.grdGradeSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdGradeSummary
        '
        Me.grdGradeSummary.AllowUserToAddRows = False
        Me.grdGradeSummary.AllowUserToDeleteRows = False
        Me.grdGradeSummary.Location = New System.Drawing.Point(0, 0)
        Me.grdGradeSummary.Name = "grdGradeSummary"
        Me.grdGradeSummary.ReadOnly = True
        Me.grdGradeSummary.RowHeadersVisible = False
        Me.grdGradeSummary.Size = New System.Drawing.Size(320, 300)
        Me.grdGradeSummary.TabIndex = 1
        '
        'ucProductionRun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grdGradeSummary)
        Me.Name = "ucProductionRun"
        Me.Size = New System.Drawing.Size(786, 560)
        Me.Controls.SetChildIndex(Me.grdGradeSummary, 0)
        CType(Me.grdGradeSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents grdGradeSummary As System.Windows.Forms.DataGridView

End Class
