<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Me.txtLoginField = New System.Windows.Forms.TextBox() {Me.txtLoginField_0, Me.txtLoginField_1, Me.txtLoginField_2, Me.txtLoginField_3}
		Me.lblLoginField = New System.Windows.Forms.Label() {Me.lblLoginField_0, Me.lblLoginField_1, Me.lblLoginField_2, Me.lblLoginField_3}
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents txtLoginField_0 As System.Windows.Forms.TextBox
	Public WithEvents txtLoginField_1 As System.Windows.Forms.TextBox
	Public WithEvents txtLoginField_2 As System.Windows.Forms.TextBox
	Public WithEvents txtLoginField_3 As System.Windows.Forms.TextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtPassword As System.Windows.Forms.TextBox
	Public WithEvents lblLoginField_0 As System.Windows.Forms.Label
	Public WithEvents lblLoginField_1 As System.Windows.Forms.Label
	Public WithEvents lblLoginField_2 As System.Windows.Forms.Label
	Public WithEvents lblLoginField_3 As System.Windows.Forms.Label
	Public WithEvents lblLabels_1 As System.Windows.Forms.Label
	Public lblLabels As System.Windows.Forms.Label()
	Public lblLoginField As System.Windows.Forms.Label()
	Public txtLoginField As System.Windows.Forms.TextBox()
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.txtLoginField_0 = New System.Windows.Forms.TextBox()
		Me.txtLoginField_1 = New System.Windows.Forms.TextBox()
		Me.txtLoginField_2 = New System.Windows.Forms.TextBox()
		Me.txtLoginField_3 = New System.Windows.Forms.TextBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.txtPassword = New System.Windows.Forms.TextBox()
		Me.lblLoginField_0 = New System.Windows.Forms.Label()
		Me.lblLoginField_1 = New System.Windows.Forms.Label()
		Me.lblLoginField_2 = New System.Windows.Forms.Label()
		Me.lblLoginField_3 = New System.Windows.Forms.Label()
		Me.lblLabels_1 = New System.Windows.Forms.Label()
		Me.ep1 = New System.Windows.Forms.ErrorProvider(Me.components)
		CType(Me.ep1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtLoginField_0
		'
		Me.txtLoginField_0.AcceptsReturn = True
		Me.txtLoginField_0.BackColor = System.Drawing.SystemColors.Window
		Me.txtLoginField_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLoginField_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLoginField_0.Location = New System.Drawing.Point(104, 33)
		Me.txtLoginField_0.MaxLength = 0
		Me.txtLoginField_0.Name = "txtLoginField_0"
		Me.txtLoginField_0.Size = New System.Drawing.Size(213, 20)
		Me.txtLoginField_0.TabIndex = 1
		Me.txtLoginField_0.Tag = "SN"
		'
		'txtLoginField_1
		'
		Me.txtLoginField_1.AcceptsReturn = True
		Me.txtLoginField_1.BackColor = System.Drawing.SystemColors.Window
		Me.txtLoginField_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLoginField_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLoginField_1.Location = New System.Drawing.Point(104, 61)
		Me.txtLoginField_1.MaxLength = 0
		Me.txtLoginField_1.Name = "txtLoginField_1"
		Me.txtLoginField_1.Size = New System.Drawing.Size(213, 20)
		Me.txtLoginField_1.TabIndex = 2
		Me.txtLoginField_1.Tag = "SN"
		'
		'txtLoginField_2
		'
		Me.txtLoginField_2.AcceptsReturn = True
		Me.txtLoginField_2.BackColor = System.Drawing.SystemColors.Window
		Me.txtLoginField_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLoginField_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLoginField_2.Location = New System.Drawing.Point(104, 89)
		Me.txtLoginField_2.MaxLength = 0
		Me.txtLoginField_2.Name = "txtLoginField_2"
		Me.txtLoginField_2.Size = New System.Drawing.Size(213, 20)
		Me.txtLoginField_2.TabIndex = 3
		Me.txtLoginField_2.Tag = "SN"
		'
		'txtLoginField_3
		'
		Me.txtLoginField_3.AcceptsReturn = True
		Me.txtLoginField_3.BackColor = System.Drawing.SystemColors.Window
		Me.txtLoginField_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLoginField_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLoginField_3.Location = New System.Drawing.Point(104, 117)
		Me.txtLoginField_3.MaxLength = 0
		Me.txtLoginField_3.Name = "txtLoginField_3"
		Me.txtLoginField_3.Size = New System.Drawing.Size(213, 20)
		Me.txtLoginField_3.TabIndex = 4
		Me.txtLoginField_3.Tag = "SN"
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(338, 5)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(83, 37)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Tag = "OK"
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'txtPassword
		'
		Me.txtPassword.AcceptsReturn = True
		Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
		Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPassword.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPassword.Location = New System.Drawing.Point(104, 5)
		Me.txtPassword.MaxLength = 0
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword.Size = New System.Drawing.Size(213, 20)
		Me.txtPassword.TabIndex = 0
		'
		'lblLoginField_0
		'
		Me.lblLoginField_0.AutoSize = True
		Me.lblLoginField_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLoginField_0.Location = New System.Drawing.Point(36, 36)
		Me.lblLoginField_0.Name = "lblLoginField_0"
		Me.lblLoginField_0.Size = New System.Drawing.Size(62, 13)
		Me.lblLoginField_0.TabIndex = 7
		Me.lblLoginField_0.Text = "Operator ID"
		Me.lblLoginField_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblLoginField_1
		'
		Me.lblLoginField_1.AutoSize = True
		Me.lblLoginField_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLoginField_1.Location = New System.Drawing.Point(47, 64)
		Me.lblLoginField_1.Name = "lblLoginField_1"
		Me.lblLoginField_1.Size = New System.Drawing.Size(51, 13)
		Me.lblLoginField_1.TabIndex = 8
		Me.lblLoginField_1.Text = "Tester ID"
		Me.lblLoginField_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblLoginField_2
		'
		Me.lblLoginField_2.AutoSize = True
		Me.lblLoginField_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLoginField_2.Location = New System.Drawing.Point(52, 92)
		Me.lblLoginField_2.Name = "lblLoginField_2"
		Me.lblLoginField_2.Size = New System.Drawing.Size(46, 13)
		Me.lblLoginField_2.TabIndex = 9
		Me.lblLoginField_2.Text = "Spec ID"
		Me.lblLoginField_2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblLoginField_3
		'
		Me.lblLoginField_3.AutoSize = True
		Me.lblLoginField_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLoginField_3.Location = New System.Drawing.Point(62, 120)
		Me.lblLoginField_3.Name = "lblLoginField_3"
		Me.lblLoginField_3.Size = New System.Drawing.Size(36, 13)
		Me.lblLoginField_3.TabIndex = 10
		Me.lblLoginField_3.Text = "Lot ID"
		Me.lblLoginField_3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblLabels_1
		'
		Me.lblLabels_1.AutoSize = True
		Me.lblLabels_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabels_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabels_1.Location = New System.Drawing.Point(29, 6)
		Me.lblLabels_1.Name = "lblLabels_1"
		Me.lblLabels_1.Size = New System.Drawing.Size(69, 16)
		Me.lblLabels_1.TabIndex = 6
		Me.lblLabels_1.Tag = "&Password"
		Me.lblLabels_1.Text = "&Password"
		Me.lblLabels_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'ep1
		'
		Me.ep1.ContainerControl = Me
		'
		'frmLogin
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = True
		Me.ClientSize = New System.Drawing.Size(433, 146)
		Me.Controls.Add(Me.txtLoginField_0)
		Me.Controls.Add(Me.txtLoginField_1)
		Me.Controls.Add(Me.txtLoginField_2)
		Me.Controls.Add(Me.txtLoginField_3)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.txtPassword)
		Me.Controls.Add(Me.lblLoginField_0)
		Me.Controls.Add(Me.lblLoginField_1)
		Me.Controls.Add(Me.lblLoginField_2)
		Me.Controls.Add(Me.lblLoginField_3)
		Me.Controls.Add(Me.lblLabels_1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(296, 171)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmLogin"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Tag = "Login"
		Me.Text = "Login"
		CType(Me.ep1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout

End Sub
	Friend WithEvents ep1 As System.Windows.Forms.ErrorProvider
#End Region 
End Class
