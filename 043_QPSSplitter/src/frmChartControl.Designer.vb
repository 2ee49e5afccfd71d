<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChartControl
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents _txtManualMinMax_3 As System.Windows.Forms.TextBox
	Public WithEvents _cmdPlus_3 As System.Windows.Forms.Button
	Public WithEvents _cmdMinus_3 As System.Windows.Forms.Button
	Public WithEvents _chkManualMinMax_2 As System.Windows.Forms.CheckBox
	Public WithEvents _txtManualMinMax_2 As System.Windows.Forms.TextBox
	Public WithEvents _cmdPlus_2 As System.Windows.Forms.Button
	Public WithEvents _cmdMinus_2 As System.Windows.Forms.Button
	Public WithEvents _txtManualMinMax_1 As System.Windows.Forms.TextBox
	Public WithEvents _cmdPlus_1 As System.Windows.Forms.Button
	Public WithEvents _cmdMinus_1 As System.Windows.Forms.Button
	Public WithEvents _chkManualMinMax_0 As System.Windows.Forms.CheckBox
	Public WithEvents _txtManualMinMax_0 As System.Windows.Forms.TextBox
	Public WithEvents _cmdPlus_0 As System.Windows.Forms.Button
	Public WithEvents _cmdMinus_0 As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._txtManualMinMax_3 = New System.Windows.Forms.TextBox()
        Me._cmdPlus_3 = New System.Windows.Forms.Button()
        Me._cmdMinus_3 = New System.Windows.Forms.Button()
        Me._chkManualMinMax_2 = New System.Windows.Forms.CheckBox()
        Me._txtManualMinMax_2 = New System.Windows.Forms.TextBox()
        Me._cmdPlus_2 = New System.Windows.Forms.Button()
        Me._cmdMinus_2 = New System.Windows.Forms.Button()
        Me._txtManualMinMax_1 = New System.Windows.Forms.TextBox()
        Me._cmdPlus_1 = New System.Windows.Forms.Button()
        Me._cmdMinus_1 = New System.Windows.Forms.Button()
        Me._chkManualMinMax_0 = New System.Windows.Forms.CheckBox()
        Me._txtManualMinMax_0 = New System.Windows.Forms.TextBox()
        Me._cmdPlus_0 = New System.Windows.Forms.Button()
        Me._cmdMinus_0 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        '_txtManualMinMax_3
        '
        Me._txtManualMinMax_3.AcceptsReturn = True
        Me._txtManualMinMax_3.Enabled = False
        Me._txtManualMinMax_3.Location = New System.Drawing.Point(165, 67)
        Me._txtManualMinMax_3.MaxLength = 0
        Me._txtManualMinMax_3.Name = "_txtManualMinMax_3"
        Me._txtManualMinMax_3.Size = New System.Drawing.Size(55, 20)
        Me._txtManualMinMax_3.TabIndex = 32
        Me._txtManualMinMax_3.Text = "0"
        '
        '_cmdPlus_3
        '
        Me._cmdPlus_3.Enabled = False
        Me._cmdPlus_3.Location = New System.Drawing.Point(125, 67)
        Me._cmdPlus_3.Name = "_cmdPlus_3"
        Me._cmdPlus_3.Size = New System.Drawing.Size(33, 18)
        Me._cmdPlus_3.TabIndex = 31
        Me._cmdPlus_3.Text = "+"
        '
        '_cmdMinus_3
        '
        Me._cmdMinus_3.Enabled = False
        Me._cmdMinus_3.Location = New System.Drawing.Point(93, 67)
        Me._cmdMinus_3.Name = "_cmdMinus_3"
        Me._cmdMinus_3.Size = New System.Drawing.Size(33, 18)
        Me._cmdMinus_3.TabIndex = 30
        Me._cmdMinus_3.Text = "-"
        '
        '_chkManualMinMax_2
        '
        Me._chkManualMinMax_2.Location = New System.Drawing.Point(3, 56)
        Me._chkManualMinMax_2.Name = "_chkManualMinMax_2"
        Me._chkManualMinMax_2.Size = New System.Drawing.Size(47, 16)
        Me._chkManualMinMax_2.TabIndex = 29
        Me._chkManualMinMax_2.Text = "Fix Y"
        '
        '_txtManualMinMax_2
        '
        Me._txtManualMinMax_2.AcceptsReturn = True
        Me._txtManualMinMax_2.Enabled = False
        Me._txtManualMinMax_2.Location = New System.Drawing.Point(165, 47)
        Me._txtManualMinMax_2.MaxLength = 0
        Me._txtManualMinMax_2.Name = "_txtManualMinMax_2"
        Me._txtManualMinMax_2.Size = New System.Drawing.Size(55, 20)
        Me._txtManualMinMax_2.TabIndex = 28
        Me._txtManualMinMax_2.Text = "0"
        '
        '_cmdPlus_2
        '
        Me._cmdPlus_2.Enabled = False
        Me._cmdPlus_2.Location = New System.Drawing.Point(125, 47)
        Me._cmdPlus_2.Name = "_cmdPlus_2"
        Me._cmdPlus_2.Size = New System.Drawing.Size(33, 18)
        Me._cmdPlus_2.TabIndex = 27
        Me._cmdPlus_2.Text = "+"
        '
        '_cmdMinus_2
        '
        Me._cmdMinus_2.Enabled = False
        Me._cmdMinus_2.Location = New System.Drawing.Point(93, 47)
        Me._cmdMinus_2.Name = "_cmdMinus_2"
        Me._cmdMinus_2.Size = New System.Drawing.Size(33, 18)
        Me._cmdMinus_2.TabIndex = 26
        Me._cmdMinus_2.Text = "-"
        '
        '_txtManualMinMax_1
        '
        Me._txtManualMinMax_1.AcceptsReturn = True
        Me._txtManualMinMax_1.Enabled = False
        Me._txtManualMinMax_1.Location = New System.Drawing.Point(165, 26)
        Me._txtManualMinMax_1.MaxLength = 0
        Me._txtManualMinMax_1.Name = "_txtManualMinMax_1"
        Me._txtManualMinMax_1.Size = New System.Drawing.Size(55, 20)
        Me._txtManualMinMax_1.TabIndex = 25
        Me._txtManualMinMax_1.Text = "0"
        '
        '_cmdPlus_1
        '
        Me._cmdPlus_1.Enabled = False
        Me._cmdPlus_1.Location = New System.Drawing.Point(125, 26)
        Me._cmdPlus_1.Name = "_cmdPlus_1"
        Me._cmdPlus_1.Size = New System.Drawing.Size(33, 18)
        Me._cmdPlus_1.TabIndex = 24
        Me._cmdPlus_1.Text = "+"
        '
        '_cmdMinus_1
        '
        Me._cmdMinus_1.Enabled = False
        Me._cmdMinus_1.Location = New System.Drawing.Point(93, 26)
        Me._cmdMinus_1.Name = "_cmdMinus_1"
        Me._cmdMinus_1.Size = New System.Drawing.Size(33, 18)
        Me._cmdMinus_1.TabIndex = 23
        Me._cmdMinus_1.Text = "-"
        '
        '_chkManualMinMax_0
        '
        Me._chkManualMinMax_0.Location = New System.Drawing.Point(5, 15)
        Me._chkManualMinMax_0.Name = "_chkManualMinMax_0"
        Me._chkManualMinMax_0.Size = New System.Drawing.Size(45, 16)
        Me._chkManualMinMax_0.TabIndex = 22
        Me._chkManualMinMax_0.Text = "Fix X"
        '
        '_txtManualMinMax_0
        '
        Me._txtManualMinMax_0.AcceptsReturn = True
        Me._txtManualMinMax_0.Enabled = False
        Me._txtManualMinMax_0.Location = New System.Drawing.Point(165, 6)
        Me._txtManualMinMax_0.MaxLength = 0
        Me._txtManualMinMax_0.Name = "_txtManualMinMax_0"
        Me._txtManualMinMax_0.Size = New System.Drawing.Size(55, 20)
        Me._txtManualMinMax_0.TabIndex = 21
        Me._txtManualMinMax_0.Text = "0"
        '
        '_cmdPlus_0
        '
        Me._cmdPlus_0.Enabled = False
        Me._cmdPlus_0.Location = New System.Drawing.Point(125, 6)
        Me._cmdPlus_0.Name = "_cmdPlus_0"
        Me._cmdPlus_0.Size = New System.Drawing.Size(33, 18)
        Me._cmdPlus_0.TabIndex = 20
        Me._cmdPlus_0.Text = "+"
        '
        '_cmdMinus_0
        '
        Me._cmdMinus_0.Enabled = False
        Me._cmdMinus_0.Location = New System.Drawing.Point(93, 6)
        Me._cmdMinus_0.Name = "_cmdMinus_0"
        Me._cmdMinus_0.Size = New System.Drawing.Size(33, 18)
        Me._cmdMinus_0.TabIndex = 19
        Me._cmdMinus_0.Text = "-"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(53, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Max X"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(56, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Min Y"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(53, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Max Y"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(56, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Min X"
        '
        'frmChartControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(225, 97)
        Me.Controls.Add(Me._txtManualMinMax_3)
        Me.Controls.Add(Me._cmdPlus_3)
        Me.Controls.Add(Me._cmdMinus_3)
        Me.Controls.Add(Me._chkManualMinMax_2)
        Me.Controls.Add(Me._txtManualMinMax_2)
        Me.Controls.Add(Me._cmdPlus_2)
        Me.Controls.Add(Me._cmdMinus_2)
        Me.Controls.Add(Me._txtManualMinMax_1)
        Me.Controls.Add(Me._cmdPlus_1)
        Me.Controls.Add(Me._cmdMinus_1)
        Me.Controls.Add(Me._chkManualMinMax_0)
        Me.Controls.Add(Me._txtManualMinMax_0)
        Me.Controls.Add(Me._cmdPlus_0)
        Me.Controls.Add(Me._cmdMinus_0)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmChartControls"
        Me.Text = "frmChartControls"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
