<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalibration
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents btnClose As System.Windows.Forms.Button
	Public WithEvents _txtFldCalFactor_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtFldCalFactor_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtFldCalFactor_0 As System.Windows.Forms.TextBox
	Public WithEvents cmdSavetoEEPROM As System.Windows.Forms.Button
	Public WithEvents _Label1_2 As System.Windows.Forms.Label
	Public WithEvents _btnCalibrateField_2 As System.Windows.Forms.Button
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _btnCalibrateField_1 As System.Windows.Forms.Button
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents _btnCalibrateField_0 As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalibration))
        Me.btnClose = New System.Windows.Forms.Button
        Me._txtFldCalFactor_2 = New System.Windows.Forms.TextBox
        Me._txtFldCalFactor_1 = New System.Windows.Forms.TextBox
        Me._txtFldCalFactor_0 = New System.Windows.Forms.TextBox
        Me.cmdSavetoEEPROM = New System.Windows.Forms.Button
        Me._Label1_2 = New System.Windows.Forms.Label
        Me._btnCalibrateField_2 = New System.Windows.Forms.Button
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._btnCalibrateField_1 = New System.Windows.Forms.Button
        Me._Label1_0 = New System.Windows.Forms.Label
        Me._btnCalibrateField_0 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(186, 122)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(123, 36)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        '_txtFldCalFactor_2
        '
        Me._txtFldCalFactor_2.AcceptsReturn = True
        Me._txtFldCalFactor_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtFldCalFactor_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtFldCalFactor_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFldCalFactor_2.Location = New System.Drawing.Point(264, 88)
        Me._txtFldCalFactor_2.MaxLength = 0
        Me._txtFldCalFactor_2.Name = "_txtFldCalFactor_2"
        Me._txtFldCalFactor_2.Size = New System.Drawing.Size(45, 20)
        Me._txtFldCalFactor_2.TabIndex = 8
        '
        '_txtFldCalFactor_1
        '
        Me._txtFldCalFactor_1.AcceptsReturn = True
        Me._txtFldCalFactor_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtFldCalFactor_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtFldCalFactor_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFldCalFactor_1.Location = New System.Drawing.Point(264, 54)
        Me._txtFldCalFactor_1.MaxLength = 0
        Me._txtFldCalFactor_1.Name = "_txtFldCalFactor_1"
        Me._txtFldCalFactor_1.Size = New System.Drawing.Size(45, 20)
        Me._txtFldCalFactor_1.TabIndex = 5
        '
        '_txtFldCalFactor_0
        '
        Me._txtFldCalFactor_0.AcceptsReturn = True
        Me._txtFldCalFactor_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtFldCalFactor_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtFldCalFactor_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFldCalFactor_0.Location = New System.Drawing.Point(264, 21)
        Me._txtFldCalFactor_0.MaxLength = 0
        Me._txtFldCalFactor_0.Name = "_txtFldCalFactor_0"
        Me._txtFldCalFactor_0.Size = New System.Drawing.Size(45, 20)
        Me._txtFldCalFactor_0.TabIndex = 2
        '
        'cmdSavetoEEPROM
        '
        Me.cmdSavetoEEPROM.ForeColor = System.Drawing.Color.DarkRed
        Me.cmdSavetoEEPROM.Location = New System.Drawing.Point(10, 122)
        Me.cmdSavetoEEPROM.Name = "cmdSavetoEEPROM"
        Me.cmdSavetoEEPROM.Size = New System.Drawing.Size(136, 36)
        Me.cmdSavetoEEPROM.TabIndex = 9
        Me.cmdSavetoEEPROM.Text = "Save to EEPROM"
        '
        '_Label1_2
        '
        Me._Label1_2.AutoSize = True
        Me._Label1_2.Location = New System.Drawing.Point(219, 91)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.Size = New System.Drawing.Size(39, 13)
        Me._Label1_2.TabIndex = 7
        Me._Label1_2.Text = "Z Gain"
        Me._Label1_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_btnCalibrateField_2
        '
        Me._btnCalibrateField_2.ForeColor = System.Drawing.Color.MediumBlue
        Me._btnCalibrateField_2.Location = New System.Drawing.Point(10, 84)
        Me._btnCalibrateField_2.Name = "_btnCalibrateField_2"
        Me._btnCalibrateField_2.Size = New System.Drawing.Size(197, 27)
        Me._btnCalibrateField_2.TabIndex = 6
        Me._btnCalibrateField_2.Text = "Calibrate Z Magnetic Field"
        '
        '_Label1_1
        '
        Me._Label1_1.AutoSize = True
        Me._Label1_1.Location = New System.Drawing.Point(219, 57)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.Size = New System.Drawing.Size(39, 13)
        Me._Label1_1.TabIndex = 4
        Me._Label1_1.Text = "Y Gain"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_btnCalibrateField_1
        '
        Me._btnCalibrateField_1.ForeColor = System.Drawing.Color.MediumBlue
        Me._btnCalibrateField_1.Location = New System.Drawing.Point(10, 50)
        Me._btnCalibrateField_1.Name = "_btnCalibrateField_1"
        Me._btnCalibrateField_1.Size = New System.Drawing.Size(197, 27)
        Me._btnCalibrateField_1.TabIndex = 3
        Me._btnCalibrateField_1.Text = "Calibrate Y Magnetic Field"
        '
        '_Label1_0
        '
        Me._Label1_0.AutoSize = True
        Me._Label1_0.Location = New System.Drawing.Point(219, 24)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.Size = New System.Drawing.Size(39, 13)
        Me._Label1_0.TabIndex = 1
        Me._Label1_0.Text = "X Gain"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_btnCalibrateField_0
        '
        Me._btnCalibrateField_0.ForeColor = System.Drawing.Color.MediumBlue
        Me._btnCalibrateField_0.Location = New System.Drawing.Point(10, 17)
        Me._btnCalibrateField_0.Name = "_btnCalibrateField_0"
        Me._btnCalibrateField_0.Size = New System.Drawing.Size(197, 27)
        Me._btnCalibrateField_0.TabIndex = 0
        Me._btnCalibrateField_0.Text = "Calibrate X Magnetic Field"
        '
        'frmCalibration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 170)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me._txtFldCalFactor_2)
        Me.Controls.Add(Me._txtFldCalFactor_1)
        Me.Controls.Add(Me._txtFldCalFactor_0)
        Me.Controls.Add(Me.cmdSavetoEEPROM)
        Me.Controls.Add(Me._Label1_2)
        Me.Controls.Add(Me._btnCalibrateField_2)
        Me.Controls.Add(Me._Label1_1)
        Me.Controls.Add(Me._btnCalibrateField_1)
        Me.Controls.Add(Me._Label1_0)
        Me.Controls.Add(Me._btnCalibrateField_0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "frmCalibration"
        Me.Text = "QPS Splitter Calibration Menu"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
