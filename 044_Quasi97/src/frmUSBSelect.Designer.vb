<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmUSBSelect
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkRemember As System.Windows.Forms.CheckBox
    Public WithEvents lstDummy As System.Windows.Forms.ListBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUSBSelect))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkRemember = New System.Windows.Forms.CheckBox()
        Me.lstDummy = New System.Windows.Forms.ListBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkRemember
        '
        Me.chkRemember.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemember.Enabled = False
        Me.chkRemember.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRemember.Location = New System.Drawing.Point(4, 132)
        Me.chkRemember.Name = "chkRemember"
        Me.chkRemember.Size = New System.Drawing.Size(225, 19)
        Me.chkRemember.TabIndex = 2
        Me.chkRemember.Text = "Don't ask me next time"
        Me.chkRemember.UseVisualStyleBackColor = False
        '
        'lstDummy
        '
        Me.lstDummy.BackColor = System.Drawing.SystemColors.Window
        Me.lstDummy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDummy.Location = New System.Drawing.Point(4, 4)
        Me.lstDummy.Name = "lstDummy"
        Me.lstDummy.Size = New System.Drawing.Size(287, 121)
        Me.lstDummy.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(296, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(69, 31)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmUSBSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(371, 152)
        Me.Controls.Add(Me.chkRemember)
        Me.Controls.Add(Me.lstDummy)
        Me.Controls.Add(Me.cmdOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmUSBSelect"
        Me.Text = "Select one of detected peripherals"
        Me.ResumeLayout(False)

    End Sub
End Class
