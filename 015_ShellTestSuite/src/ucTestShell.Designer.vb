<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTestShell
    Inherits Quasi97.ucGenericNoGraph

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlShell = New System.Windows.Forms.Panel()
        Me.lblTest = New System.Windows.Forms.Label()
        Me.cmbTest = New System.Windows.Forms.ComboBox()
        Me.lblChannel = New System.Windows.Forms.Label()
        Me.cmbChannel = New System.Windows.Forms.ComboBox()
        Me.pnlShell.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlShell
        '
        Me.pnlShell.Controls.Add(Me.lblTest)
        Me.pnlShell.Controls.Add(Me.cmbTest)
        Me.pnlShell.Controls.Add(Me.lblChannel)
        Me.pnlShell.Controls.Add(Me.cmbChannel)
        Me.pnlShell.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlShell.Name = "pnlShell"
        Me.pnlShell.Size = New System.Drawing.Size(260, 58)
        '
        'lblTest
        '
        Me.lblTest.AutoSize = True
        Me.lblTest.Location = New System.Drawing.Point(3, 8)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.Text = "Sub Test"
        '
        'cmbTest
        '
        Me.cmbTest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTest.Location = New System.Drawing.Point(70, 5)
        Me.cmbTest.Name = "cmbTest"
        Me.cmbTest.Size = New System.Drawing.Size(180, 21)
        Me.cmbTest.TabIndex = 0
        '
        'lblChannel
        '
        Me.lblChannel.AutoSize = True
        Me.lblChannel.Location = New System.Drawing.Point(3, 35)
        Me.lblChannel.Name = "lblChannel"
        Me.lblChannel.Text = "Channel"
        '
        'cmbChannel
        '
        Me.cmbChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChannel.Items.AddRange(New Object() {"SELECTED", "OPPOSITE", "0", "1"})
        Me.cmbChannel.Location = New System.Drawing.Point(70, 32)
        Me.cmbChannel.Name = "cmbChannel"
        Me.cmbChannel.Size = New System.Drawing.Size(100, 21)
        Me.cmbChannel.TabIndex = 1
        '
        'ucTestShell
        '
        Me.Name = "ucTestShell"
        Me.pnlShell.ResumeLayout(False)
        Me.pnlShell.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlShell As System.Windows.Forms.Panel
    Friend WithEvents lblTest As System.Windows.Forms.Label
    Friend WithEvents cmbTest As System.Windows.Forms.ComboBox
    Friend WithEvents lblChannel As System.Windows.Forms.Label
    Friend WithEvents cmbChannel As System.Windows.Forms.ComboBox

End Class
