<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucx12Bias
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
        Me.grpName = New System.Windows.Forms.GroupBox()
        Me.btnReg = New System.Windows.Forms.Button()
        Me.btnEE = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtBiasHex = New System.Windows.Forms.TextBox()
        Me.txtSetBias = New System.Windows.Forms.TextBox()
        Me.txtBaseAddr = New System.Windows.Forms.TextBox()
        Me.cmbRange = New System.Windows.Forms.ComboBox()
        Me.chkEnable = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSetBisa = New System.Windows.Forms.Button()
        Me.grpName.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpName
        '
        Me.grpName.Controls.Add(Me.btnReg)
        Me.grpName.Controls.Add(Me.btnEE)
        Me.grpName.Controls.Add(Me.Label3)
        Me.grpName.Controls.Add(Me.txtBiasHex)
        Me.grpName.Controls.Add(Me.txtSetBias)
        Me.grpName.Controls.Add(Me.txtBaseAddr)
        Me.grpName.Controls.Add(Me.cmbRange)
        Me.grpName.Controls.Add(Me.chkEnable)
        Me.grpName.Controls.Add(Me.Label2)
        Me.grpName.Controls.Add(Me.Label1)
        Me.grpName.Controls.Add(Me.cmdSetBisa)
        Me.grpName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpName.Location = New System.Drawing.Point(0, 0)
        Me.grpName.Name = "grpName"
        Me.grpName.Size = New System.Drawing.Size(252, 154)
        Me.grpName.TabIndex = 0
        Me.grpName.TabStop = False
        Me.grpName.Text = "GroupBox1"
        '
        'btnReg
        '
        Me.btnReg.Location = New System.Drawing.Point(142, 123)
        Me.btnReg.Name = "btnReg"
        Me.btnReg.Size = New System.Drawing.Size(86, 26)
        Me.btnReg.TabIndex = 20
        Me.btnReg.Text = "<Reg Bits>"
        Me.btnReg.UseVisualStyleBackColor = True
        '
        'btnEE
        '
        Me.btnEE.Location = New System.Drawing.Point(47, 123)
        Me.btnEE.Name = "btnEE"
        Me.btnEE.Size = New System.Drawing.Size(86, 26)
        Me.btnEE.TabIndex = 19
        Me.btnEE.Text = "<EEPROM>"
        Me.btnEE.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(195, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "0x"
        '
        'txtBiasHex
        '
        Me.txtBiasHex.Location = New System.Drawing.Point(183, 92)
        Me.txtBiasHex.Name = "txtBiasHex"
        Me.txtBiasHex.ReadOnly = True
        Me.txtBiasHex.Size = New System.Drawing.Size(56, 20)
        Me.txtBiasHex.TabIndex = 16
        Me.txtBiasHex.Text = "0"
        '
        'txtSetBias
        '
        Me.txtSetBias.Location = New System.Drawing.Point(103, 92)
        Me.txtSetBias.Name = "txtSetBias"
        Me.txtSetBias.Size = New System.Drawing.Size(74, 20)
        Me.txtSetBias.TabIndex = 15
        Me.txtSetBias.Text = "0"
        '
        'txtBaseAddr
        '
        Me.txtBaseAddr.Location = New System.Drawing.Point(89, 19)
        Me.txtBaseAddr.Name = "txtBaseAddr"
        Me.txtBaseAddr.ReadOnly = True
        Me.txtBaseAddr.Size = New System.Drawing.Size(70, 20)
        Me.txtBaseAddr.TabIndex = 14
        '
        'cmbRange
        '
        Me.cmbRange.FormattingEnabled = True
        Me.cmbRange.Location = New System.Drawing.Point(89, 45)
        Me.cmbRange.Name = "cmbRange"
        Me.cmbRange.Size = New System.Drawing.Size(100, 21)
        Me.cmbRange.TabIndex = 13
        '
        'chkEnable
        '
        Me.chkEnable.AutoSize = True
        Me.chkEnable.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEnable.Location = New System.Drawing.Point(47, 72)
        Me.chkEnable.Name = "chkEnable"
        Me.chkEnable.Size = New System.Drawing.Size(59, 17)
        Me.chkEnable.TabIndex = 12
        Me.chkEnable.Text = "Enable"
        Me.chkEnable.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(44, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Range"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Base Addr (0x)"
        '
        'cmdSetBisa
        '
        Me.cmdSetBisa.Location = New System.Drawing.Point(10, 92)
        Me.cmdSetBisa.Name = "cmdSetBisa"
        Me.cmdSetBisa.Size = New System.Drawing.Size(83, 25)
        Me.cmdSetBisa.TabIndex = 9
        Me.cmdSetBisa.Text = "Set Bias"
        Me.cmdSetBisa.UseVisualStyleBackColor = True
        '
        'ucx12Bias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpName)
        Me.Name = "ucx12Bias"
        Me.Size = New System.Drawing.Size(252, 154)
        Me.grpName.ResumeLayout(False)
        Me.grpName.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpName As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtBiasHex As System.Windows.Forms.TextBox
    Friend WithEvents txtSetBias As System.Windows.Forms.TextBox
    Friend WithEvents txtBaseAddr As System.Windows.Forms.TextBox
    Friend WithEvents cmbRange As System.Windows.Forms.ComboBox
    Friend WithEvents chkEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSetBisa As System.Windows.Forms.Button
    Friend WithEvents btnReg As System.Windows.Forms.Button
    Friend WithEvents btnEE As System.Windows.Forms.Button

End Class
