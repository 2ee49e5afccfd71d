<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHidden
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHidden))
        Me.sysTrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.tmrUpdateSysTray = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'sysTrayIcon
        '
        Me.sysTrayIcon.Icon = CType(resources.GetObject("sysTrayIcon.Icon"), System.Drawing.Icon)
        Me.sysTrayIcon.Text = "NotifyIcon1"
        Me.sysTrayIcon.Visible = True
        '
        'tmrUpdateSysTray
        '
        Me.tmrUpdateSysTray.Enabled = True
        Me.tmrUpdateSysTray.Interval = 5000
        '
        'frmHidden
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(104, 73)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmHidden"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = " "
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sysTrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents tmrUpdateSysTray As System.Windows.Forms.Timer
End Class
