<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPopcornLL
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPopcornLL))
        Me.chkAutoRestore = New System.Windows.Forms.CheckBox()
        Me.rMenu = New DorsaRen.RegisterCTRLMenu()
        Me.SuspendLayout()
        '
        'chkAutoRestore
        '
        Me.chkAutoRestore.AutoSize = True
        Me.chkAutoRestore.Location = New System.Drawing.Point(12, 7)
        Me.chkAutoRestore.Name = "chkAutoRestore"
        Me.chkAutoRestore.Size = New System.Drawing.Size(137, 17)
        Me.chkAutoRestore.TabIndex = 1
        Me.chkAutoRestore.Text = "Auto Restore Page to 0"
        Me.chkAutoRestore.UseVisualStyleBackColor = True
        '
        'rMenu
        '
        Me.rMenu.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rMenu.Location = New System.Drawing.Point(0, 30)
        Me.rMenu.Name = "rMenu"
        Me.rMenu.Size = New System.Drawing.Size(663, 440)
        Me.rMenu.TabIndex = 2
        '
        'frmPopcornLL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 470)
        Me.Controls.Add(Me.rMenu)
        Me.Controls.Add(Me.chkAutoRestore)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPopcornLL"
        Me.Text = "HSD-500 Diagnostics"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkAutoRestore As System.Windows.Forms.CheckBox
    Friend WithEvents rMenu As DorsaRen.RegisterCTRLMenu
End Class
