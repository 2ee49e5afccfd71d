Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigureDialog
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
        Me.rbRemote = New System.Windows.Forms.RadioButton()
        Me.tbDeviceID = New System.Windows.Forms.TextBox()
        Me.label14 = New System.Windows.Forms.Label()
        Me.rbLocal = New System.Windows.Forms.RadioButton()
        Me.tbT7 = New System.Windows.Forms.TextBox()
        Me.rbOffHost = New System.Windows.Forms.RadioButton()
        Me.label13 = New System.Windows.Forms.Label()
        Me.tbT6 = New System.Windows.Forms.TextBox()
        Me.bCancel = New System.Windows.Forms.Button()
        Me.bOk = New System.Windows.Forms.Button()
        Me.rbSeekOnline = New System.Windows.Forms.RadioButton()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbOffEquip = New System.Windows.Forms.RadioButton()
        Me.label6 = New System.Windows.Forms.Label()
        Me.cbRemote = New System.Windows.Forms.CheckBox()
        Me.cbOnline = New System.Windows.Forms.CheckBox()
        Me.tbHsmsHost = New System.Windows.Forms.TextBox()
        Me.tbHsmsPort = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.tbT5 = New System.Windows.Forms.TextBox()
        Me.grpSecsConfig = New System.Windows.Forms.GroupBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.cbHsmsPassive = New System.Windows.Forms.CheckBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.cbEnable = New System.Windows.Forms.CheckBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.groupBox3 = New System.Windows.Forms.GroupBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.tbT3 = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.bTracing = New System.Windows.Forms.Button()
        Me.bDefaults = New System.Windows.Forms.Button()
        Me.groupBox2.SuspendLayout()
        Me.grpSecsConfig.SuspendLayout()
        Me.groupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbRemote
        '
        Me.rbRemote.Location = New System.Drawing.Point(199, 147)
        Me.rbRemote.Name = "rbRemote"
        Me.rbRemote.Size = New System.Drawing.Size(120, 21)
        Me.rbRemote.TabIndex = 8
        Me.rbRemote.Text = "ON-LINE Remote"
        '
        'tbDeviceID
        '
        Me.tbDeviceID.Location = New System.Drawing.Point(256, 12)
        Me.tbDeviceID.Name = "tbDeviceID"
        Me.tbDeviceID.Size = New System.Drawing.Size(60, 20)
        Me.tbDeviceID.TabIndex = 16
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(82, 146)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(123, 13)
        Me.label14.TabIndex = 14
        Me.label14.Text = "T7 HSMS selected state"
        Me.label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbLocal
        '
        Me.rbLocal.Location = New System.Drawing.Point(199, 118)
        Me.rbLocal.Name = "rbLocal"
        Me.rbLocal.Size = New System.Drawing.Size(120, 21)
        Me.rbLocal.TabIndex = 7
        Me.rbLocal.Text = "ON-LINE Local"
        '
        'tbT7
        '
        Me.tbT7.Location = New System.Drawing.Point(20, 146)
        Me.tbT7.Name = "tbT7"
        Me.tbT7.Size = New System.Drawing.Size(53, 20)
        Me.tbT7.TabIndex = 13
        '
        'rbOffHost
        '
        Me.rbOffHost.Location = New System.Drawing.Point(199, 90)
        Me.rbOffHost.Name = "rbOffHost"
        Me.rbOffHost.Size = New System.Drawing.Size(133, 20)
        Me.rbOffHost.TabIndex = 6
        Me.rbOffHost.Text = "OFF-LINE Host"
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(82, 115)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(119, 13)
        Me.label13.TabIndex = 12
        Me.label13.Text = "T6 HSMS connect retry"
        Me.label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbT6
        '
        Me.tbT6.Location = New System.Drawing.Point(20, 115)
        Me.tbT6.Name = "tbT6"
        Me.tbT6.Size = New System.Drawing.Size(53, 20)
        Me.tbT6.TabIndex = 11
        '
        'bCancel
        '
        Me.bCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.Location = New System.Drawing.Point(388, 336)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(107, 27)
        Me.bCancel.TabIndex = 22
        Me.bCancel.Text = "Cancel"
        '
        'bOk
        '
        Me.bOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bOk.Location = New System.Drawing.Point(501, 336)
        Me.bOk.Name = "bOk"
        Me.bOk.Size = New System.Drawing.Size(107, 27)
        Me.bOk.TabIndex = 21
        Me.bOk.Text = "Save"
        '
        'rbSeekOnline
        '
        Me.rbSeekOnline.Location = New System.Drawing.Point(199, 61)
        Me.rbSeekOnline.Name = "rbSeekOnline"
        Me.rbSeekOnline.Size = New System.Drawing.Size(147, 21)
        Me.rbSeekOnline.TabIndex = 5
        Me.rbSeekOnline.Text = "OFF-LINE SeekOnline"
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.rbRemote)
        Me.groupBox2.Controls.Add(Me.rbLocal)
        Me.groupBox2.Controls.Add(Me.rbOffHost)
        Me.groupBox2.Controls.Add(Me.rbSeekOnline)
        Me.groupBox2.Controls.Add(Me.rbOffEquip)
        Me.groupBox2.Controls.Add(Me.label6)
        Me.groupBox2.Controls.Add(Me.cbRemote)
        Me.groupBox2.Controls.Add(Me.cbOnline)
        Me.groupBox2.Location = New System.Drawing.Point(6, 147)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(352, 181)
        Me.groupBox2.TabIndex = 20
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Control State"
        '
        'rbOffEquip
        '
        Me.rbOffEquip.Location = New System.Drawing.Point(199, 32)
        Me.rbOffEquip.Name = "rbOffEquip"
        Me.rbOffEquip.Size = New System.Drawing.Size(147, 21)
        Me.rbOffEquip.TabIndex = 4
        Me.rbOffEquip.Text = "OFF-LINE Equipment"
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(247, 16)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(41, 13)
        Me.label6.TabIndex = 3
        Me.label6.Text = "Startup"
        '
        'cbRemote
        '
        Me.cbRemote.Location = New System.Drawing.Point(6, 47)
        Me.cbRemote.Name = "cbRemote"
        Me.cbRemote.Size = New System.Drawing.Size(167, 21)
        Me.cbRemote.TabIndex = 2
        Me.cbRemote.Text = "REMOTE control when online"
        '
        'cbOnline
        '
        Me.cbOnline.Location = New System.Drawing.Point(6, 19)
        Me.cbOnline.Name = "cbOnline"
        Me.cbOnline.Size = New System.Drawing.Size(167, 21)
        Me.cbOnline.TabIndex = 1
        Me.cbOnline.Text = "ON-LINE control is intended"
        '
        'tbHsmsHost
        '
        Me.tbHsmsHost.Location = New System.Drawing.Point(106, 71)
        Me.tbHsmsHost.Name = "tbHsmsHost"
        Me.tbHsmsHost.Size = New System.Drawing.Size(113, 20)
        Me.tbHsmsHost.TabIndex = 12
        '
        'tbHsmsPort
        '
        Me.tbHsmsPort.Location = New System.Drawing.Point(106, 45)
        Me.tbHsmsPort.Name = "tbHsmsPort"
        Me.tbHsmsPort.Size = New System.Drawing.Size(84, 20)
        Me.tbHsmsPort.TabIndex = 10
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(14, 70)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(86, 20)
        Me.label5.TabIndex = 11
        Me.label5.Text = "Hostname or IP:"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbT5
        '
        Me.tbT5.Location = New System.Drawing.Point(20, 84)
        Me.tbT5.Name = "tbT5"
        Me.tbT5.Size = New System.Drawing.Size(53, 20)
        Me.tbT5.TabIndex = 9
        '
        'grpSecsConfig
        '
        Me.grpSecsConfig.Controls.Add(Me.tbHsmsHost)
        Me.grpSecsConfig.Controls.Add(Me.label5)
        Me.grpSecsConfig.Controls.Add(Me.tbHsmsPort)
        Me.grpSecsConfig.Controls.Add(Me.label4)
        Me.grpSecsConfig.Controls.Add(Me.cbHsmsPassive)
        Me.grpSecsConfig.Location = New System.Drawing.Point(6, 40)
        Me.grpSecsConfig.Name = "grpSecsConfig"
        Me.grpSecsConfig.Size = New System.Drawing.Size(352, 101)
        Me.grpSecsConfig.TabIndex = 17
        Me.grpSecsConfig.TabStop = False
        Me.grpSecsConfig.Text = "Connection Properties"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(24, 45)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(76, 20)
        Me.label4.TabIndex = 9
        Me.label4.Text = "TCP/IP Port:"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbHsmsPassive
        '
        Me.cbHsmsPassive.Location = New System.Drawing.Point(6, 19)
        Me.cbHsmsPassive.Name = "cbHsmsPassive"
        Me.cbHsmsPassive.Size = New System.Drawing.Size(280, 20)
        Me.cbHsmsPassive.TabIndex = 8
        Me.cbHsmsPassive.Text = "HSMS Passive (Passive is the Equipment Default)"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(176, 11)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(74, 20)
        Me.label1.TabIndex = 15
        Me.label1.Text = "Device ID:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbEnable
        '
        Me.cbEnable.Location = New System.Drawing.Point(12, 12)
        Me.cbEnable.Name = "cbEnable"
        Me.cbEnable.Size = New System.Drawing.Size(154, 21)
        Me.cbEnable.TabIndex = 14
        Me.cbEnable.Text = "Enable Communication"
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(82, 84)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(119, 13)
        Me.label12.TabIndex = 10
        Me.label12.Text = "T5 HSMS connect retry"
        Me.label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupBox3
        '
        Me.groupBox3.Controls.Add(Me.label14)
        Me.groupBox3.Controls.Add(Me.tbT7)
        Me.groupBox3.Controls.Add(Me.label13)
        Me.groupBox3.Controls.Add(Me.tbT6)
        Me.groupBox3.Controls.Add(Me.label12)
        Me.groupBox3.Controls.Add(Me.tbT5)
        Me.groupBox3.Controls.Add(Me.label10)
        Me.groupBox3.Controls.Add(Me.tbT3)
        Me.groupBox3.Controls.Add(Me.label8)
        Me.groupBox3.Location = New System.Drawing.Point(364, 40)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(243, 288)
        Me.groupBox3.TabIndex = 18
        Me.groupBox3.TabStop = False
        Me.groupBox3.Text = "Timers"
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(82, 53)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(149, 13)
        Me.label10.TabIndex = 6
        Me.label10.Text = "T3 SECS-II conversation reply"
        Me.label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbT3
        '
        Me.tbT3.Location = New System.Drawing.Point(20, 53)
        Me.tbT3.Name = "tbT3"
        Me.tbT3.Size = New System.Drawing.Size(53, 20)
        Me.tbT3.TabIndex = 5
        '
        'label8
        '
        Me.label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label8.Location = New System.Drawing.Point(24, 19)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(207, 20)
        Me.label8.TabIndex = 2
        Me.label8.Text = "Timer values are in milliseconds"
        Me.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bTracing
        '
        Me.bTracing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bTracing.Location = New System.Drawing.Point(188, 336)
        Me.bTracing.Name = "bTracing"
        Me.bTracing.Size = New System.Drawing.Size(170, 27)
        Me.bTracing.TabIndex = 19
        Me.bTracing.Text = "Tracing and Logging..."
        '
        'bDefaults
        '
        Me.bDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bDefaults.Location = New System.Drawing.Point(6, 336)
        Me.bDefaults.Name = "bDefaults"
        Me.bDefaults.Size = New System.Drawing.Size(176, 27)
        Me.bDefaults.TabIndex = 23
        Me.bDefaults.Text = "Set Defaults"
        '
        'ConfigureDialog
        '
        Me.AcceptButton = Me.bOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.CancelButton = Me.bCancel
        Me.ClientSize = New System.Drawing.Size(620, 375)
        Me.ControlBox = False
        Me.Controls.Add(Me.tbDeviceID)
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.bOk)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.grpSecsConfig)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.cbEnable)
        Me.Controls.Add(Me.groupBox3)
        Me.Controls.Add(Me.bTracing)
        Me.Controls.Add(Me.bDefaults)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(620, 375)
        Me.Name = "ConfigureDialog"
        Me.Text = "Configure SECS/GEM"
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.grpSecsConfig.ResumeLayout(False)
        Me.grpSecsConfig.PerformLayout()
        Me.groupBox3.ResumeLayout(False)
        Me.groupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents rbRemote As System.Windows.Forms.RadioButton
    Private WithEvents tbDeviceID As System.Windows.Forms.TextBox
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents rbLocal As System.Windows.Forms.RadioButton
    Private WithEvents tbT7 As System.Windows.Forms.TextBox
    Private WithEvents rbOffHost As System.Windows.Forms.RadioButton
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents tbT6 As System.Windows.Forms.TextBox
    Private WithEvents bCancel As System.Windows.Forms.Button
    Private WithEvents bOk As System.Windows.Forms.Button
    Private WithEvents rbSeekOnline As System.Windows.Forms.RadioButton
    Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents rbOffEquip As System.Windows.Forms.RadioButton
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents cbRemote As System.Windows.Forms.CheckBox
    Private WithEvents cbOnline As System.Windows.Forms.CheckBox
    Private WithEvents tbHsmsHost As System.Windows.Forms.TextBox
    Private WithEvents tbHsmsPort As System.Windows.Forms.TextBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents tbT5 As System.Windows.Forms.TextBox
    Private WithEvents grpSecsConfig As System.Windows.Forms.GroupBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents cbHsmsPassive As System.Windows.Forms.CheckBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents cbEnable As System.Windows.Forms.CheckBox
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents groupBox3 As System.Windows.Forms.GroupBox
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents tbT3 As System.Windows.Forms.TextBox
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents bTracing As System.Windows.Forms.Button
    Private WithEvents bDefaults As System.Windows.Forms.Button
End Class
