<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm2xMux
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.tbMain = New System.Windows.Forms.TabControl()
        Me.tbpMux = New System.Windows.Forms.TabPage()
        Me.tbpFE1 = New System.Windows.Forms.TabPage()
        Me.tbpFE2 = New System.Windows.Forms.TabPage()
        Me.ucFE1 = New EvteRen.ucx12FE()
        Me.ucFE2 = New EvteRen.ucx12FE()
        Me.tbMain.SuspendLayout()
        Me.tbpFE1.SuspendLayout()
        Me.tbpFE2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbMain
        '
        Me.tbMain.Controls.Add(Me.tbpMux)
        Me.tbMain.Controls.Add(Me.tbpFE1)
        Me.tbMain.Controls.Add(Me.tbpFE2)
        Me.tbMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbMain.Location = New System.Drawing.Point(0, 0)
        Me.tbMain.Multiline = True
        Me.tbMain.Name = "tbMain"
        Me.tbMain.SelectedIndex = 0
        Me.tbMain.Size = New System.Drawing.Size(688, 542)
        Me.tbMain.TabIndex = 0
        '
        'tbpMux
        '
        Me.tbpMux.Location = New System.Drawing.Point(4, 22)
        Me.tbpMux.Name = "tbpMux"
        Me.tbpMux.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpMux.Size = New System.Drawing.Size(680, 516)
        Me.tbpMux.TabIndex = 0
        Me.tbpMux.Text = "2xMux"
        Me.tbpMux.UseVisualStyleBackColor = True
        '
        'tbpFE1
        '
        Me.tbpFE1.Controls.Add(Me.ucFE1)
        Me.tbpFE1.Location = New System.Drawing.Point(4, 22)
        Me.tbpFE1.Name = "tbpFE1"
        Me.tbpFE1.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpFE1.Size = New System.Drawing.Size(680, 516)
        Me.tbpFE1.TabIndex = 1
        Me.tbpFE1.Text = "Front End 1"
        Me.tbpFE1.UseVisualStyleBackColor = True
        '
        'tbpFE2
        '
        Me.tbpFE2.Controls.Add(Me.ucFE2)
        Me.tbpFE2.Location = New System.Drawing.Point(4, 22)
        Me.tbpFE2.Name = "tbpFE2"
        Me.tbpFE2.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpFE2.Size = New System.Drawing.Size(680, 516)
        Me.tbpFE2.TabIndex = 2
        Me.tbpFE2.Text = "Front End 2"
        Me.tbpFE2.UseVisualStyleBackColor = True
        '
        'ucFE1
        '
        Me.ucFE1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucFE1.Location = New System.Drawing.Point(3, 3)
        Me.ucFE1.Name = "ucFE1"
        Me.ucFE1.Size = New System.Drawing.Size(674, 510)
        Me.ucFE1.TabIndex = 0
        '
        'ucFE2
        '
        Me.ucFE2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucFE2.Location = New System.Drawing.Point(3, 3)
        Me.ucFE2.Name = "ucFE2"
        Me.ucFE2.Size = New System.Drawing.Size(674, 510)
        Me.ucFE2.TabIndex = 1
        '
        'x2Mux
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(688, 542)
        Me.Controls.Add(Me.tbMain)
        Me.Name = "x2Mux"
        Me.Text = "x2Mux"
        Me.tbMain.ResumeLayout(False)
        Me.tbpFE1.ResumeLayout(False)
        Me.tbpFE2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbMain As System.Windows.Forms.TabControl
    Friend WithEvents tbpMux As System.Windows.Forms.TabPage
    Friend WithEvents tbpFE1 As System.Windows.Forms.TabPage
    Friend WithEvents tbpFE2 As System.Windows.Forms.TabPage
    Friend WithEvents ucFE1 As EvteRen.ucx12FE
    Friend WithEvents ucFE2 As EvteRen.ucx12FE
End Class
