<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFieldCtrl2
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFieldCtrl2))
        Me.grpCooling = New System.Windows.Forms.GroupBox()
        Me.grpAutoCool = New System.Windows.Forms.GroupBox()
        Me.chkAutoOn = New System.Windows.Forms.CheckBox()
        Me.txtCoolIntrv = New System.Windows.Forms.TextBox()
        Me.cmbMagTest = New System.Windows.Forms.ComboBox()
        Me.lblMagTest = New System.Windows.Forms.Label()
        Me.lblCoolIntrv = New System.Windows.Forms.Label()
        Me.cmbCoolStep = New System.Windows.Forms.ComboBox()
        Me.lblCoolStep = New System.Windows.Forms.Label()
        Me.chkCoolOn = New System.Windows.Forms.CheckBox()
        Me.btnMoreCtrl = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCalibrate = New System.Windows.Forms.Button()
        Me.chkClosedLoop = New System.Windows.Forms.CheckBox()
        Me.cmbMagConfig = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblAssign3_1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblAssign2_1 = New System.Windows.Forms.Label()
        Me.lblAssign3_0 = New System.Windows.Forms.Label()
        Me.lblAssign1_1 = New System.Windows.Forms.Label()
        Me.lblAssign2_0 = New System.Windows.Forms.Label()
        Me.lblAssign1_0 = New System.Windows.Forms.Label()
        Me.lblQPX = New System.Windows.Forms.Label()
        Me.grpCooling.SuspendLayout()
        Me.grpAutoCool.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCooling
        '
        Me.grpCooling.Controls.Add(Me.grpAutoCool)
        Me.grpCooling.Controls.Add(Me.cmbCoolStep)
        Me.grpCooling.Controls.Add(Me.lblCoolStep)
        Me.grpCooling.Controls.Add(Me.chkCoolOn)
        Me.grpCooling.Location = New System.Drawing.Point(12, 198)
        Me.grpCooling.Name = "grpCooling"
        Me.grpCooling.Size = New System.Drawing.Size(227, 150)
        Me.grpCooling.TabIndex = 1
        Me.grpCooling.TabStop = False
        Me.grpCooling.Text = "Cooling"
        '
        'grpAutoCool
        '
        Me.grpAutoCool.Controls.Add(Me.chkAutoOn)
        Me.grpAutoCool.Controls.Add(Me.txtCoolIntrv)
        Me.grpAutoCool.Controls.Add(Me.cmbMagTest)
        Me.grpAutoCool.Controls.Add(Me.lblMagTest)
        Me.grpAutoCool.Controls.Add(Me.lblCoolIntrv)
        Me.grpAutoCool.Enabled = False
        Me.grpAutoCool.Location = New System.Drawing.Point(6, 61)
        Me.grpAutoCool.Name = "grpAutoCool"
        Me.grpAutoCool.Size = New System.Drawing.Size(177, 79)
        Me.grpAutoCool.TabIndex = 2
        Me.grpAutoCool.TabStop = False
        Me.grpAutoCool.Text = "Auto Cooling"
        '
        'chkAutoOn
        '
        Me.chkAutoOn.AutoSize = True
        Me.chkAutoOn.Location = New System.Drawing.Point(7, 0)
        Me.chkAutoOn.Name = "chkAutoOn"
        Me.chkAutoOn.Size = New System.Drawing.Size(86, 17)
        Me.chkAutoOn.TabIndex = 0
        Me.chkAutoOn.Text = "Auto Cooling"
        Me.chkAutoOn.UseVisualStyleBackColor = True
        '
        'txtCoolIntrv
        '
        Me.txtCoolIntrv.Location = New System.Drawing.Point(89, 46)
        Me.txtCoolIntrv.Name = "txtCoolIntrv"
        Me.txtCoolIntrv.Size = New System.Drawing.Size(54, 20)
        Me.txtCoolIntrv.TabIndex = 4
        '
        'cmbMagTest
        '
        Me.cmbMagTest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMagTest.FormattingEnabled = True
        Me.cmbMagTest.Location = New System.Drawing.Point(89, 19)
        Me.cmbMagTest.Name = "cmbMagTest"
        Me.cmbMagTest.Size = New System.Drawing.Size(54, 21)
        Me.cmbMagTest.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cmbMagTest, "Use this magnet for checking")
        '
        'lblMagTest
        '
        Me.lblMagTest.AutoSize = True
        Me.lblMagTest.Location = New System.Drawing.Point(4, 22)
        Me.lblMagTest.Name = "lblMagTest"
        Me.lblMagTest.Size = New System.Drawing.Size(79, 13)
        Me.lblMagTest.TabIndex = 1
        Me.lblMagTest.Text = "Magnet In Test"
        '
        'lblCoolIntrv
        '
        Me.lblCoolIntrv.AutoSize = True
        Me.lblCoolIntrv.Location = New System.Drawing.Point(4, 49)
        Me.lblCoolIntrv.Name = "lblCoolIntrv"
        Me.lblCoolIntrv.Size = New System.Drawing.Size(67, 13)
        Me.lblCoolIntrv.TabIndex = 3
        Me.lblCoolIntrv.Text = "Interval (min)"
        '
        'cmbCoolStep
        '
        Me.cmbCoolStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCoolStep.FormattingEnabled = True
        Me.cmbCoolStep.Location = New System.Drawing.Point(95, 20)
        Me.cmbCoolStep.Name = "cmbCoolStep"
        Me.cmbCoolStep.Size = New System.Drawing.Size(54, 21)
        Me.cmbCoolStep.TabIndex = 2
        '
        'lblCoolStep
        '
        Me.lblCoolStep.AutoSize = True
        Me.lblCoolStep.Location = New System.Drawing.Point(61, 23)
        Me.lblCoolStep.Name = "lblCoolStep"
        Me.lblCoolStep.Size = New System.Drawing.Size(29, 13)
        Me.lblCoolStep.TabIndex = 1
        Me.lblCoolStep.Text = "Step"
        '
        'chkCoolOn
        '
        Me.chkCoolOn.AutoSize = True
        Me.chkCoolOn.Location = New System.Drawing.Point(11, 22)
        Me.chkCoolOn.Name = "chkCoolOn"
        Me.chkCoolOn.Size = New System.Drawing.Size(40, 17)
        Me.chkCoolOn.TabIndex = 0
        Me.chkCoolOn.Text = "On"
        Me.chkCoolOn.UseVisualStyleBackColor = True
        '
        'btnMoreCtrl
        '
        Me.btnMoreCtrl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoreCtrl.Location = New System.Drawing.Point(95, 142)
        Me.btnMoreCtrl.Name = "btnMoreCtrl"
        Me.btnMoreCtrl.Size = New System.Drawing.Size(121, 23)
        Me.btnMoreCtrl.TabIndex = 4
        Me.btnMoreCtrl.Text = "More Control..."
        Me.btnMoreCtrl.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.btnMoreCtrl)
        Me.GroupBox3.Controls.Add(Me.btnCalibrate)
        Me.GroupBox3.Controls.Add(Me.chkClosedLoop)
        Me.GroupBox3.Controls.Add(Me.cmbMagConfig)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 9)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(227, 183)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Control"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(10, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(192, 38)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "After Magnet Configuration is changed, Quasi97 software should be restarted."
        '
        'btnCalibrate
        '
        Me.btnCalibrate.Location = New System.Drawing.Point(95, 113)
        Me.btnCalibrate.Name = "btnCalibrate"
        Me.btnCalibrate.Size = New System.Drawing.Size(121, 23)
        Me.btnCalibrate.TabIndex = 3
        Me.btnCalibrate.Text = "Calibration ..."
        Me.btnCalibrate.UseVisualStyleBackColor = True
        '
        'chkClosedLoop
        '
        Me.chkClosedLoop.AutoSize = True
        Me.chkClosedLoop.Location = New System.Drawing.Point(13, 90)
        Me.chkClosedLoop.Name = "chkClosedLoop"
        Me.chkClosedLoop.Size = New System.Drawing.Size(115, 17)
        Me.chkClosedLoop.TabIndex = 2
        Me.chkClosedLoop.Text = "Closed Loop Mode"
        Me.chkClosedLoop.UseVisualStyleBackColor = True
        '
        'cmbMagConfig
        '
        Me.cmbMagConfig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMagConfig.FormattingEnabled = True
        Me.cmbMagConfig.Location = New System.Drawing.Point(94, 19)
        Me.cmbMagConfig.Name = "cmbMagConfig"
        Me.cmbMagConfig.Size = New System.Drawing.Size(121, 21)
        Me.cmbMagConfig.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Magnet Config"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblAssign3_1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lblAssign2_1)
        Me.GroupBox1.Controls.Add(Me.lblAssign3_0)
        Me.GroupBox1.Controls.Add(Me.lblAssign1_1)
        Me.GroupBox1.Controls.Add(Me.lblAssign2_0)
        Me.GroupBox1.Controls.Add(Me.lblAssign1_0)
        Me.GroupBox1.Controls.Add(Me.lblQPX)
        Me.GroupBox1.Location = New System.Drawing.Point(245, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(225, 128)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Assignment"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(138, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(67, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Channel 2"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(65, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Channel 1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "QPX C"
        '
        'lblAssign3_1
        '
        Me.lblAssign3_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAssign3_1.Location = New System.Drawing.Point(141, 91)
        Me.lblAssign3_1.Name = "lblAssign3_1"
        Me.lblAssign3_1.Size = New System.Drawing.Size(67, 18)
        Me.lblAssign3_1.TabIndex = 0
        Me.lblAssign3_1.Text = "Not Present"
        Me.lblAssign3_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "QPX B"
        '
        'lblAssign2_1
        '
        Me.lblAssign2_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAssign2_1.Location = New System.Drawing.Point(141, 64)
        Me.lblAssign2_1.Name = "lblAssign2_1"
        Me.lblAssign2_1.Size = New System.Drawing.Size(67, 18)
        Me.lblAssign2_1.TabIndex = 0
        Me.lblAssign2_1.Text = "Not Present"
        Me.lblAssign2_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAssign3_0
        '
        Me.lblAssign3_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAssign3_0.Location = New System.Drawing.Point(68, 91)
        Me.lblAssign3_0.Name = "lblAssign3_0"
        Me.lblAssign3_0.Size = New System.Drawing.Size(67, 18)
        Me.lblAssign3_0.TabIndex = 0
        Me.lblAssign3_0.Text = "Not Present"
        Me.lblAssign3_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAssign1_1
        '
        Me.lblAssign1_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAssign1_1.Location = New System.Drawing.Point(141, 37)
        Me.lblAssign1_1.Name = "lblAssign1_1"
        Me.lblAssign1_1.Size = New System.Drawing.Size(67, 18)
        Me.lblAssign1_1.TabIndex = 0
        Me.lblAssign1_1.Text = "Not Present"
        Me.lblAssign1_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAssign2_0
        '
        Me.lblAssign2_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAssign2_0.Location = New System.Drawing.Point(68, 64)
        Me.lblAssign2_0.Name = "lblAssign2_0"
        Me.lblAssign2_0.Size = New System.Drawing.Size(67, 18)
        Me.lblAssign2_0.TabIndex = 0
        Me.lblAssign2_0.Text = "Not Present"
        Me.lblAssign2_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAssign1_0
        '
        Me.lblAssign1_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAssign1_0.Location = New System.Drawing.Point(68, 37)
        Me.lblAssign1_0.Name = "lblAssign1_0"
        Me.lblAssign1_0.Size = New System.Drawing.Size(67, 18)
        Me.lblAssign1_0.TabIndex = 0
        Me.lblAssign1_0.Text = "Not Present"
        Me.lblAssign1_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblQPX
        '
        Me.lblQPX.AutoSize = True
        Me.lblQPX.Location = New System.Drawing.Point(16, 40)
        Me.lblQPX.Name = "lblQPX"
        Me.lblQPX.Size = New System.Drawing.Size(39, 13)
        Me.lblQPX.TabIndex = 0
        Me.lblQPX.Text = "QPX A"
        '
        'frmFieldCtrl2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(481, 352)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.grpCooling)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmFieldCtrl2"
        Me.Text = "QPS Splitter"
        Me.grpCooling.ResumeLayout(False)
        Me.grpCooling.PerformLayout()
        Me.grpAutoCool.ResumeLayout(False)
        Me.grpAutoCool.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpCooling As System.Windows.Forms.GroupBox
    Friend WithEvents txtCoolIntrv As System.Windows.Forms.TextBox
    Friend WithEvents cmbCoolStep As System.Windows.Forms.ComboBox
    Friend WithEvents lblCoolIntrv As System.Windows.Forms.Label
    Friend WithEvents lblCoolStep As System.Windows.Forms.Label
    Friend WithEvents chkAutoOn As System.Windows.Forms.CheckBox
    Friend WithEvents chkCoolOn As System.Windows.Forms.CheckBox
    Friend WithEvents lblMagTest As System.Windows.Forms.Label
    Friend WithEvents cmbMagTest As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkClosedLoop As System.Windows.Forms.CheckBox
    Friend WithEvents btnCalibrate As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmbMagConfig As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnMoreCtrl As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblAssign3_0 As System.Windows.Forms.Label
    Friend WithEvents lblAssign2_0 As System.Windows.Forms.Label
    Friend WithEvents lblAssign1_0 As System.Windows.Forms.Label
    Friend WithEvents lblQPX As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblAssign3_1 As System.Windows.Forms.Label
    Friend WithEvents lblAssign2_1 As System.Windows.Forms.Label
    Friend WithEvents lblAssign1_1 As System.Windows.Forms.Label
    Friend WithEvents grpAutoCool As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
