<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSystemSet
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
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.pgSystem = New System.Windows.Forms.PropertyGrid()
        Me.btnStress = New System.Windows.Forms.Button()
        Me.pnlParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.pgSystem)
        Me.pnlParams.Controls.Add(Me.btnStress)
        Me.pnlParams.Location = New System.Drawing.Point(0, 0)
        Me.pnlParams.MinimumSize = New System.Drawing.Size(300, 200)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(300, 300)
        Me.pnlParams.TabIndex = 1
        '
        'pgSystem
        '
        Me.pgSystem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgSystem.Name = "pgSystem"
        Me.pgSystem.TabIndex = 0
        Me.pgSystem.ToolbarVisible = False
        '
        'btnStress
        '
        Me.btnStress.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnStress.Image = My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(300, 30)
        Me.btnStress.TabIndex = 1
        Me.btnStress.Text = "Stress"
        '
        'ucSystemSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Name = "ucSystemSet"
        Me.Size = New System.Drawing.Size(786, 560)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlParams.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Public WithEvents pgSystem As System.Windows.Forms.PropertyGrid
    Public WithEvents btnStress As System.Windows.Forms.Button

End Class
