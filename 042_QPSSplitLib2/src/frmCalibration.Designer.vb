<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalibration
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalibration))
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
        Me.lblLoopMode = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnCalibAll = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnSaveMagRes = New System.Windows.Forms.Button
        Me.btnMeasMagAll = New System.Windows.Forms.Button
        Me.txtMeasRes5 = New System.Windows.Forms.TextBox
        Me.txtMeasRes3 = New System.Windows.Forms.TextBox
        Me.txtMeasRes1 = New System.Windows.Forms.TextBox
        Me.txtMeasRes4 = New System.Windows.Forms.TextBox
        Me.txtMeasRes2 = New System.Windows.Forms.TextBox
        Me.txtMeasRes0 = New System.Windows.Forms.TextBox
        Me.btnMeasMag5 = New System.Windows.Forms.Button
        Me.btnMeasMag3 = New System.Windows.Forms.Button
        Me.btnMeasMag1 = New System.Windows.Forms.Button
        Me.btnMeasMag4 = New System.Windows.Forms.Button
        Me.btnMeasMag2 = New System.Windows.Forms.Button
        Me.btnMeasMag0 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        '_txtFldCalFactor_2
        '
        Me._txtFldCalFactor_2.AcceptsReturn = True
        Me._txtFldCalFactor_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtFldCalFactor_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtFldCalFactor_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFldCalFactor_2.Location = New System.Drawing.Point(260, 90)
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
        Me._txtFldCalFactor_1.Location = New System.Drawing.Point(260, 56)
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
        Me._txtFldCalFactor_0.Location = New System.Drawing.Point(260, 23)
        Me._txtFldCalFactor_0.MaxLength = 0
        Me._txtFldCalFactor_0.Name = "_txtFldCalFactor_0"
        Me._txtFldCalFactor_0.Size = New System.Drawing.Size(45, 20)
        Me._txtFldCalFactor_0.TabIndex = 2
        '
        'cmdSavetoEEPROM
        '
        Me.cmdSavetoEEPROM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSavetoEEPROM.Location = New System.Drawing.Point(179, 124)
        Me.cmdSavetoEEPROM.Name = "cmdSavetoEEPROM"
        Me.cmdSavetoEEPROM.Size = New System.Drawing.Size(133, 42)
        Me.cmdSavetoEEPROM.TabIndex = 9
        Me.cmdSavetoEEPROM.Text = "Apply and Save to EEPROM"
        '
        '_Label1_2
        '
        Me._Label1_2.AutoSize = True
        Me._Label1_2.Location = New System.Drawing.Point(215, 93)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.Size = New System.Drawing.Size(29, 13)
        Me._Label1_2.TabIndex = 7
        Me._Label1_2.Text = "Gain"
        Me._Label1_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_btnCalibrateField_2
        '
        Me._btnCalibrateField_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnCalibrateField_2.Location = New System.Drawing.Point(6, 86)
        Me._btnCalibrateField_2.Name = "_btnCalibrateField_2"
        Me._btnCalibrateField_2.Size = New System.Drawing.Size(197, 27)
        Me._btnCalibrateField_2.TabIndex = 6
        Me._btnCalibrateField_2.Text = "Calibrate Ch C Magnetic Field"
        '
        '_Label1_1
        '
        Me._Label1_1.AutoSize = True
        Me._Label1_1.Location = New System.Drawing.Point(215, 59)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.Size = New System.Drawing.Size(29, 13)
        Me._Label1_1.TabIndex = 4
        Me._Label1_1.Text = "Gain"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_btnCalibrateField_1
        '
        Me._btnCalibrateField_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnCalibrateField_1.Location = New System.Drawing.Point(6, 52)
        Me._btnCalibrateField_1.Name = "_btnCalibrateField_1"
        Me._btnCalibrateField_1.Size = New System.Drawing.Size(197, 27)
        Me._btnCalibrateField_1.TabIndex = 3
        Me._btnCalibrateField_1.Text = "Calibrate Ch B Magnetic Field"
        '
        '_Label1_0
        '
        Me._Label1_0.AutoSize = True
        Me._Label1_0.Location = New System.Drawing.Point(215, 26)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.Size = New System.Drawing.Size(29, 13)
        Me._Label1_0.TabIndex = 1
        Me._Label1_0.Text = "Gain"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_btnCalibrateField_0
        '
        Me._btnCalibrateField_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnCalibrateField_0.Location = New System.Drawing.Point(6, 19)
        Me._btnCalibrateField_0.Name = "_btnCalibrateField_0"
        Me._btnCalibrateField_0.Size = New System.Drawing.Size(197, 27)
        Me._btnCalibrateField_0.TabIndex = 0
        Me._btnCalibrateField_0.Text = "Calibrate Ch A Magnetic Field"
        '
        'lblLoopMode
        '
        Me.lblLoopMode.AutoSize = True
        Me.lblLoopMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoopMode.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblLoopMode.Location = New System.Drawing.Point(12, 9)
        Me.lblLoopMode.Name = "lblLoopMode"
        Me.lblLoopMode.Size = New System.Drawing.Size(168, 16)
        Me.lblLoopMode.TabIndex = 0
        Me.lblLoopMode.Text = "System is in ?? Loop Mode"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me._btnCalibrateField_0)
        Me.GroupBox1.Controls.Add(Me.btnCalibAll)
        Me.GroupBox1.Controls.Add(Me._Label1_0)
        Me.GroupBox1.Controls.Add(Me._btnCalibrateField_1)
        Me.GroupBox1.Controls.Add(Me._txtFldCalFactor_2)
        Me.GroupBox1.Controls.Add(Me._Label1_1)
        Me.GroupBox1.Controls.Add(Me._txtFldCalFactor_1)
        Me.GroupBox1.Controls.Add(Me._btnCalibrateField_2)
        Me.GroupBox1.Controls.Add(Me._txtFldCalFactor_0)
        Me.GroupBox1.Controls.Add(Me._Label1_2)
        Me.GroupBox1.Controls.Add(Me.cmdSavetoEEPROM)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 251)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(322, 180)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Field"
        '
        'btnCalibAll
        '
        Me.btnCalibAll.Location = New System.Drawing.Point(6, 124)
        Me.btnCalibAll.Name = "btnCalibAll"
        Me.btnCalibAll.Size = New System.Drawing.Size(133, 23)
        Me.btnCalibAll.TabIndex = 13
        Me.btnCalibAll.Text = "Calibrate All"
        Me.btnCalibAll.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSaveMagRes)
        Me.GroupBox2.Controls.Add(Me.btnMeasMagAll)
        Me.GroupBox2.Controls.Add(Me.txtMeasRes5)
        Me.GroupBox2.Controls.Add(Me.txtMeasRes3)
        Me.GroupBox2.Controls.Add(Me.txtMeasRes1)
        Me.GroupBox2.Controls.Add(Me.txtMeasRes4)
        Me.GroupBox2.Controls.Add(Me.txtMeasRes2)
        Me.GroupBox2.Controls.Add(Me.txtMeasRes0)
        Me.GroupBox2.Controls.Add(Me.btnMeasMag5)
        Me.GroupBox2.Controls.Add(Me.btnMeasMag3)
        Me.GroupBox2.Controls.Add(Me.btnMeasMag1)
        Me.GroupBox2.Controls.Add(Me.btnMeasMag4)
        Me.GroupBox2.Controls.Add(Me.btnMeasMag2)
        Me.GroupBox2.Controls.Add(Me.btnMeasMag0)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 38)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(322, 207)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Magnet Resistance"
        '
        'btnSaveMagRes
        '
        Me.btnSaveMagRes.Location = New System.Drawing.Point(179, 151)
        Me.btnSaveMagRes.Name = "btnSaveMagRes"
        Me.btnSaveMagRes.Size = New System.Drawing.Size(133, 42)
        Me.btnSaveMagRes.TabIndex = 14
        Me.btnSaveMagRes.Text = "Apply and Save to EEPROMs"
        Me.btnSaveMagRes.UseVisualStyleBackColor = True
        '
        'btnMeasMagAll
        '
        Me.btnMeasMagAll.Location = New System.Drawing.Point(9, 151)
        Me.btnMeasMagAll.Name = "btnMeasMagAll"
        Me.btnMeasMagAll.Size = New System.Drawing.Size(133, 23)
        Me.btnMeasMagAll.TabIndex = 13
        Me.btnMeasMagAll.Text = "Meas All"
        Me.btnMeasMagAll.UseVisualStyleBackColor = True
        '
        'txtMeasRes5
        '
        Me.txtMeasRes5.Location = New System.Drawing.Point(260, 113)
        Me.txtMeasRes5.Name = "txtMeasRes5"
        Me.txtMeasRes5.Size = New System.Drawing.Size(52, 20)
        Me.txtMeasRes5.TabIndex = 12
        Me.txtMeasRes5.Tag = ""
        '
        'txtMeasRes3
        '
        Me.txtMeasRes3.Location = New System.Drawing.Point(260, 84)
        Me.txtMeasRes3.Name = "txtMeasRes3"
        Me.txtMeasRes3.Size = New System.Drawing.Size(52, 20)
        Me.txtMeasRes3.TabIndex = 8
        Me.txtMeasRes3.Tag = ""
        '
        'txtMeasRes1
        '
        Me.txtMeasRes1.Location = New System.Drawing.Point(260, 55)
        Me.txtMeasRes1.Name = "txtMeasRes1"
        Me.txtMeasRes1.Size = New System.Drawing.Size(52, 20)
        Me.txtMeasRes1.TabIndex = 4
        Me.txtMeasRes1.Tag = ""
        '
        'txtMeasRes4
        '
        Me.txtMeasRes4.Location = New System.Drawing.Point(90, 114)
        Me.txtMeasRes4.Name = "txtMeasRes4"
        Me.txtMeasRes4.Size = New System.Drawing.Size(52, 20)
        Me.txtMeasRes4.TabIndex = 10
        Me.txtMeasRes4.Tag = ""
        '
        'txtMeasRes2
        '
        Me.txtMeasRes2.Location = New System.Drawing.Point(90, 85)
        Me.txtMeasRes2.Name = "txtMeasRes2"
        Me.txtMeasRes2.Size = New System.Drawing.Size(52, 20)
        Me.txtMeasRes2.TabIndex = 6
        Me.txtMeasRes2.Tag = ""
        '
        'txtMeasRes0
        '
        Me.txtMeasRes0.Location = New System.Drawing.Point(90, 56)
        Me.txtMeasRes0.Name = "txtMeasRes0"
        Me.txtMeasRes0.Size = New System.Drawing.Size(52, 20)
        Me.txtMeasRes0.TabIndex = 2
        Me.txtMeasRes0.Tag = ""
        '
        'btnMeasMag5
        '
        Me.btnMeasMag5.Location = New System.Drawing.Point(179, 111)
        Me.btnMeasMag5.Name = "btnMeasMag5"
        Me.btnMeasMag5.Size = New System.Drawing.Size(75, 23)
        Me.btnMeasMag5.TabIndex = 11
        Me.btnMeasMag5.Tag = ""
        Me.btnMeasMag5.Text = "Meas ??"
        Me.btnMeasMag5.UseVisualStyleBackColor = True
        '
        'btnMeasMag3
        '
        Me.btnMeasMag3.Location = New System.Drawing.Point(179, 82)
        Me.btnMeasMag3.Name = "btnMeasMag3"
        Me.btnMeasMag3.Size = New System.Drawing.Size(75, 23)
        Me.btnMeasMag3.TabIndex = 7
        Me.btnMeasMag3.Tag = ""
        Me.btnMeasMag3.Text = "Meas ??"
        Me.btnMeasMag3.UseVisualStyleBackColor = True
        '
        'btnMeasMag1
        '
        Me.btnMeasMag1.Location = New System.Drawing.Point(179, 53)
        Me.btnMeasMag1.Name = "btnMeasMag1"
        Me.btnMeasMag1.Size = New System.Drawing.Size(75, 23)
        Me.btnMeasMag1.TabIndex = 3
        Me.btnMeasMag1.Tag = ""
        Me.btnMeasMag1.Text = "Meas ??"
        Me.btnMeasMag1.UseVisualStyleBackColor = True
        '
        'btnMeasMag4
        '
        Me.btnMeasMag4.Location = New System.Drawing.Point(9, 112)
        Me.btnMeasMag4.Name = "btnMeasMag4"
        Me.btnMeasMag4.Size = New System.Drawing.Size(75, 23)
        Me.btnMeasMag4.TabIndex = 9
        Me.btnMeasMag4.Tag = ""
        Me.btnMeasMag4.Text = "Meas ??"
        Me.btnMeasMag4.UseVisualStyleBackColor = True
        '
        'btnMeasMag2
        '
        Me.btnMeasMag2.Location = New System.Drawing.Point(9, 83)
        Me.btnMeasMag2.Name = "btnMeasMag2"
        Me.btnMeasMag2.Size = New System.Drawing.Size(75, 23)
        Me.btnMeasMag2.TabIndex = 5
        Me.btnMeasMag2.Tag = ""
        Me.btnMeasMag2.Text = "Meas ??"
        Me.btnMeasMag2.UseVisualStyleBackColor = True
        '
        'btnMeasMag0
        '
        Me.btnMeasMag0.Location = New System.Drawing.Point(9, 54)
        Me.btnMeasMag0.Name = "btnMeasMag0"
        Me.btnMeasMag0.Size = New System.Drawing.Size(75, 23)
        Me.btnMeasMag0.TabIndex = 1
        Me.btnMeasMag0.Tag = ""
        Me.btnMeasMag0.Text = "Meas ??"
        Me.btnMeasMag0.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(299, 35)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Make sure that magnets are cooled down to room temperature before measuring resist" & _
            "ances."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmCalibration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(340, 439)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblLoopMode)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "frmCalibration"
        Me.Text = "QPS Splitter Calibration Menu"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLoopMode As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSaveMagRes As System.Windows.Forms.Button
    Friend WithEvents btnMeasMagAll As System.Windows.Forms.Button
    Friend WithEvents txtMeasRes5 As System.Windows.Forms.TextBox
    Friend WithEvents txtMeasRes3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMeasRes1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMeasRes4 As System.Windows.Forms.TextBox
    Friend WithEvents txtMeasRes2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMeasRes0 As System.Windows.Forms.TextBox
    Friend WithEvents btnMeasMag5 As System.Windows.Forms.Button
    Friend WithEvents btnMeasMag3 As System.Windows.Forms.Button
    Friend WithEvents btnMeasMag1 As System.Windows.Forms.Button
    Friend WithEvents btnMeasMag4 As System.Windows.Forms.Button
    Friend WithEvents btnMeasMag2 As System.Windows.Forms.Button
    Friend WithEvents btnMeasMag0 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCalibAll As System.Windows.Forms.Button

End Class
