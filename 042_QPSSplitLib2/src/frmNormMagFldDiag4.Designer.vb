<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNormMagFldDiag4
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
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtZXValue = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtZAdjX = New System.Windows.Forms.TextBox()
        Me.btnZCalc = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lblVer = New System.Windows.Forms.Label()
        Me.chkIgnoreSetup = New System.Windows.Forms.CheckBox()
        Me.txtMagSN = New System.Windows.Forms.TextBox()
        Me.txtCalibFile = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOpenCalibFile = New System.Windows.Forms.Button()
        Me.btnOpenAndCalc = New System.Windows.Forms.Button()
        Me.chkAppNorm = New System.Windows.Forms.CheckBox()
        Me.chkLog = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtZExcTo = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtZExcFrom = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtZLinTo = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtZLinFrom = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ofdObj = New System.Windows.Forms.OpenFileDialog()
        Me.ttpObj = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblZFGRatio = New System.Windows.Forms.Label()
        Me.lblYFGRatio = New System.Windows.Forms.Label()
        Me.txtSpXPerc = New System.Windows.Forms.TextBox()
        Me.txtSpYPerc = New System.Windows.Forms.TextBox()
        Me.txtSpZPerc = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtZEqMid = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtZR2Mid = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtZFldGain = New System.Windows.Forms.TextBox()
        Me.grpZAxis = New System.Windows.Forms.GroupBox()
        Me.grpYAxis = New System.Windows.Forms.GroupBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.txtYLinTo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtYLinFrom = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.txtYFldGain = New System.Windows.Forms.TextBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.txtYExcTo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtYExcFrom = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.txtYEqMid = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtYR2Mid = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.txtYXValue = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtYAdjX = New System.Windows.Forms.TextBox()
        Me.btnYCalc = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.txtSpXValue = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtSpAdjX = New System.Windows.Forms.TextBox()
        Me.btnSpCalc = New System.Windows.Forms.Button()
        Me.grpXAxis = New System.Windows.Forms.GroupBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.txtXLinTo = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtXLinFrom = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.lblXFGRatio = New System.Windows.Forms.Label()
        Me.txtXFldGain = New System.Windows.Forms.TextBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.txtXExcTo = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtXExcFrom = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.txtXEqMid = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtXR2Mid = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.txtXXValue = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtXAdjX = New System.Windows.Forms.TextBox()
        Me.btnXCalc = New System.Windows.Forms.Button()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grpZAxis.SuspendLayout()
        Me.grpYAxis.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.grpXAxis.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtZXValue)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.txtZAdjX)
        Me.GroupBox6.Controls.Add(Me.btnZCalc)
        Me.GroupBox6.Location = New System.Drawing.Point(493, 74)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(206, 79)
        Me.GroupBox6.TabIndex = 11
        Me.GroupBox6.TabStop = False
        '
        'txtZXValue
        '
        Me.txtZXValue.Location = New System.Drawing.Point(52, 19)
        Me.txtZXValue.Name = "txtZXValue"
        Me.txtZXValue.Size = New System.Drawing.Size(61, 20)
        Me.txtZXValue.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "&Raw ="
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 13)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Adj ="
        '
        'txtZAdjX
        '
        Me.txtZAdjX.Location = New System.Drawing.Point(52, 45)
        Me.txtZAdjX.Name = "txtZAdjX"
        Me.txtZAdjX.ReadOnly = True
        Me.txtZAdjX.Size = New System.Drawing.Size(61, 20)
        Me.txtZAdjX.TabIndex = 4
        '
        'btnZCalc
        '
        Me.btnZCalc.Location = New System.Drawing.Point(119, 17)
        Me.btnZCalc.Name = "btnZCalc"
        Me.btnZCalc.Size = New System.Drawing.Size(75, 23)
        Me.btnZCalc.TabIndex = 2
        Me.btnZCalc.Text = "&Calculate"
        Me.btnZCalc.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblVer)
        Me.GroupBox5.Controls.Add(Me.chkIgnoreSetup)
        Me.GroupBox5.Controls.Add(Me.txtMagSN)
        Me.GroupBox5.Controls.Add(Me.txtCalibFile)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.btnOpenCalibFile)
        Me.GroupBox5.Controls.Add(Me.btnOpenAndCalc)
        Me.GroupBox5.Controls.Add(Me.chkAppNorm)
        Me.GroupBox5.Controls.Add(Me.chkLog)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(486, 120)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        '
        'lblVer
        '
        Me.lblVer.AutoSize = True
        Me.lblVer.Location = New System.Drawing.Point(10, 91)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(29, 13)
        Me.lblVer.TabIndex = 9
        Me.lblVer.Text = "Ver: "
        '
        'chkIgnoreSetup
        '
        Me.chkIgnoreSetup.AutoSize = True
        Me.chkIgnoreSetup.Location = New System.Drawing.Point(361, 91)
        Me.chkIgnoreSetup.Name = "chkIgnoreSetup"
        Me.chkIgnoreSetup.Size = New System.Drawing.Size(106, 17)
        Me.chkIgnoreSetup.TabIndex = 8
        Me.chkIgnoreSetup.Text = "Ignore File Setup"
        Me.chkIgnoreSetup.UseVisualStyleBackColor = True
        '
        'txtMagSN
        '
        Me.txtMagSN.Location = New System.Drawing.Point(91, 15)
        Me.txtMagSN.Name = "txtMagSN"
        Me.txtMagSN.Size = New System.Drawing.Size(298, 20)
        Me.txtMagSN.TabIndex = 1
        '
        'txtCalibFile
        '
        Me.txtCalibFile.Location = New System.Drawing.Point(91, 38)
        Me.txtCalibFile.Name = "txtCalibFile"
        Me.txtCalibFile.Size = New System.Drawing.Size(298, 20)
        Me.txtCalibFile.TabIndex = 3
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(10, 18)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(66, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Magnet S/N"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(238, -62)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(75, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Calibration File"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Calibration File"
        '
        'btnOpenCalibFile
        '
        Me.btnOpenCalibFile.AutoSize = True
        Me.btnOpenCalibFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenCalibFile.Location = New System.Drawing.Point(395, 32)
        Me.btnOpenCalibFile.Name = "btnOpenCalibFile"
        Me.btnOpenCalibFile.Size = New System.Drawing.Size(34, 30)
        Me.btnOpenCalibFile.TabIndex = 4
        Me.btnOpenCalibFile.Text = "..."
        Me.btnOpenCalibFile.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnOpenCalibFile.UseVisualStyleBackColor = True
        '
        'btnOpenAndCalc
        '
        Me.btnOpenAndCalc.AutoSize = True
        Me.btnOpenAndCalc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenAndCalc.Location = New System.Drawing.Point(91, 64)
        Me.btnOpenAndCalc.Name = "btnOpenAndCalc"
        Me.btnOpenAndCalc.Size = New System.Drawing.Size(180, 42)
        Me.btnOpenAndCalc.TabIndex = 5
        Me.btnOpenAndCalc.Text = "Open File and Calc Coeff"
        Me.btnOpenAndCalc.UseVisualStyleBackColor = True
        '
        'chkAppNorm
        '
        Me.chkAppNorm.AutoSize = True
        Me.chkAppNorm.Location = New System.Drawing.Point(277, 68)
        Me.chkAppNorm.Name = "chkAppNorm"
        Me.chkAppNorm.Size = New System.Drawing.Size(114, 17)
        Me.chkAppNorm.TabIndex = 6
        Me.chkAppNorm.Text = "Apply Linearization"
        Me.chkAppNorm.UseVisualStyleBackColor = True
        '
        'chkLog
        '
        Me.chkLog.AutoSize = True
        Me.chkLog.Location = New System.Drawing.Point(277, 91)
        Me.chkLog.Name = "chkLog"
        Me.chkLog.Size = New System.Drawing.Size(70, 17)
        Me.chkLog.TabIndex = 7
        Me.chkLog.Text = "Log Data"
        Me.chkLog.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtZExcTo)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtZExcFrom)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Location = New System.Drawing.Point(200, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(178, 57)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Excluded Range (Raw values)"
        '
        'txtZExcTo
        '
        Me.txtZExcTo.Location = New System.Drawing.Point(121, 26)
        Me.txtZExcTo.Name = "txtZExcTo"
        Me.txtZExcTo.Size = New System.Drawing.Size(50, 20)
        Me.txtZExcTo.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(95, 29)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(20, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "To"
        '
        'txtZExcFrom
        '
        Me.txtZExcFrom.Location = New System.Drawing.Point(41, 26)
        Me.txtZExcFrom.Name = "txtZExcFrom"
        Me.txtZExcFrom.Size = New System.Drawing.Size(50, 20)
        Me.txtZExcFrom.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(5, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(30, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "From"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtZLinTo)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtZLinFrom)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(189, 57)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Linear Section Range (Raw values)"
        '
        'txtZLinTo
        '
        Me.txtZLinTo.Location = New System.Drawing.Point(126, 26)
        Me.txtZLinTo.Name = "txtZLinTo"
        Me.txtZLinTo.Size = New System.Drawing.Size(50, 20)
        Me.txtZLinTo.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(100, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "To"
        '
        'txtZLinFrom
        '
        Me.txtZLinFrom.Location = New System.Drawing.Point(44, 26)
        Me.txtZLinFrom.Name = "txtZLinFrom"
        Me.txtZLinFrom.Size = New System.Drawing.Size(50, 20)
        Me.txtZLinFrom.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "From"
        '
        'ofdObj
        '
        Me.ofdObj.Filter = "csv files (*.csv)|*.csv|All files (*.*)|*.*"
        '
        'lblZFGRatio
        '
        Me.lblZFGRatio.Location = New System.Drawing.Point(58, 26)
        Me.lblZFGRatio.Name = "lblZFGRatio"
        Me.lblZFGRatio.Size = New System.Drawing.Size(38, 20)
        Me.lblZFGRatio.TabIndex = 1
        Me.lblZFGRatio.Text = "0"
        Me.lblZFGRatio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttpObj.SetToolTip(Me.lblZFGRatio, "Gain Ratio")
        '
        'lblYFGRatio
        '
        Me.lblYFGRatio.Location = New System.Drawing.Point(58, 27)
        Me.lblYFGRatio.Name = "lblYFGRatio"
        Me.lblYFGRatio.Size = New System.Drawing.Size(38, 20)
        Me.lblYFGRatio.TabIndex = 2
        Me.lblYFGRatio.Text = "0"
        Me.lblYFGRatio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttpObj.SetToolTip(Me.lblYFGRatio, "Gain Ratio")
        '
        'txtSpXPerc
        '
        Me.txtSpXPerc.Location = New System.Drawing.Point(52, 86)
        Me.txtSpXPerc.Name = "txtSpXPerc"
        Me.txtSpXPerc.ReadOnly = True
        Me.txtSpXPerc.Size = New System.Drawing.Size(41, 20)
        Me.txtSpXPerc.TabIndex = 5
        Me.ttpObj.SetToolTip(Me.txtSpXPerc, "X Percent")
        '
        'txtSpYPerc
        '
        Me.txtSpYPerc.Location = New System.Drawing.Point(103, 86)
        Me.txtSpYPerc.Name = "txtSpYPerc"
        Me.txtSpYPerc.ReadOnly = True
        Me.txtSpYPerc.Size = New System.Drawing.Size(41, 20)
        Me.txtSpYPerc.TabIndex = 5
        Me.ttpObj.SetToolTip(Me.txtSpYPerc, "Y Percent")
        '
        'txtSpZPerc
        '
        Me.txtSpZPerc.Location = New System.Drawing.Point(153, 86)
        Me.txtSpZPerc.Name = "txtSpZPerc"
        Me.txtSpZPerc.ReadOnly = True
        Me.txtSpZPerc.Size = New System.Drawing.Size(41, 20)
        Me.txtSpZPerc.TabIndex = 5
        Me.ttpObj.SetToolTip(Me.txtSpZPerc, "Z Percent")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtZEqMid)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtZR2Mid)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 84)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(480, 69)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Equations"
        '
        'txtZEqMid
        '
        Me.txtZEqMid.Location = New System.Drawing.Point(47, 30)
        Me.txtZEqMid.Name = "txtZEqMid"
        Me.txtZEqMid.ReadOnly = True
        Me.txtZEqMid.Size = New System.Drawing.Size(361, 20)
        Me.txtZEqMid.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Mid"
        '
        'txtZR2Mid
        '
        Me.txtZR2Mid.Location = New System.Drawing.Point(414, 30)
        Me.txtZR2Mid.Name = "txtZR2Mid"
        Me.txtZR2Mid.ReadOnly = True
        Me.txtZR2Mid.Size = New System.Drawing.Size(58, 20)
        Me.txtZR2Mid.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(418, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "R^2"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblZFGRatio)
        Me.GroupBox4.Controls.Add(Me.txtZFldGain)
        Me.GroupBox4.Location = New System.Drawing.Point(383, 19)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(103, 57)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "FieldGain"
        '
        'txtZFldGain
        '
        Me.txtZFldGain.Location = New System.Drawing.Point(6, 26)
        Me.txtZFldGain.Name = "txtZFldGain"
        Me.txtZFldGain.Size = New System.Drawing.Size(50, 20)
        Me.txtZFldGain.TabIndex = 0
        '
        'grpZAxis
        '
        Me.grpZAxis.Controls.Add(Me.GroupBox2)
        Me.grpZAxis.Controls.Add(Me.GroupBox4)
        Me.grpZAxis.Controls.Add(Me.GroupBox3)
        Me.grpZAxis.Controls.Add(Me.GroupBox1)
        Me.grpZAxis.Controls.Add(Me.GroupBox6)
        Me.grpZAxis.Location = New System.Drawing.Point(8, 138)
        Me.grpZAxis.Name = "grpZAxis"
        Me.grpZAxis.Size = New System.Drawing.Size(709, 168)
        Me.grpZAxis.TabIndex = 2
        Me.grpZAxis.TabStop = False
        Me.grpZAxis.Text = "Z-Axis"
        '
        'grpYAxis
        '
        Me.grpYAxis.Controls.Add(Me.GroupBox9)
        Me.grpYAxis.Controls.Add(Me.GroupBox10)
        Me.grpYAxis.Controls.Add(Me.GroupBox11)
        Me.grpYAxis.Controls.Add(Me.GroupBox12)
        Me.grpYAxis.Controls.Add(Me.GroupBox13)
        Me.grpYAxis.Location = New System.Drawing.Point(8, 312)
        Me.grpYAxis.Name = "grpYAxis"
        Me.grpYAxis.Size = New System.Drawing.Size(709, 168)
        Me.grpYAxis.TabIndex = 3
        Me.grpYAxis.TabStop = False
        Me.grpYAxis.Text = "Y-Axis"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.txtYLinTo)
        Me.GroupBox9.Controls.Add(Me.Label2)
        Me.GroupBox9.Controls.Add(Me.txtYLinFrom)
        Me.GroupBox9.Controls.Add(Me.Label4)
        Me.GroupBox9.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(189, 57)
        Me.GroupBox9.TabIndex = 7
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Linear Section Range (Raw values)"
        '
        'txtYLinTo
        '
        Me.txtYLinTo.Location = New System.Drawing.Point(126, 26)
        Me.txtYLinTo.Name = "txtYLinTo"
        Me.txtYLinTo.Size = New System.Drawing.Size(50, 20)
        Me.txtYLinTo.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(100, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "To"
        '
        'txtYLinFrom
        '
        Me.txtYLinFrom.Location = New System.Drawing.Point(44, 26)
        Me.txtYLinFrom.Name = "txtYLinFrom"
        Me.txtYLinFrom.Size = New System.Drawing.Size(50, 20)
        Me.txtYLinFrom.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "From"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.lblYFGRatio)
        Me.GroupBox10.Controls.Add(Me.txtYFldGain)
        Me.GroupBox10.Location = New System.Drawing.Point(383, 19)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(103, 57)
        Me.GroupBox10.TabIndex = 9
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "FieldGain"
        '
        'txtYFldGain
        '
        Me.txtYFldGain.Location = New System.Drawing.Point(6, 27)
        Me.txtYFldGain.Name = "txtYFldGain"
        Me.txtYFldGain.Size = New System.Drawing.Size(50, 20)
        Me.txtYFldGain.TabIndex = 0
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.txtYExcTo)
        Me.GroupBox11.Controls.Add(Me.Label5)
        Me.GroupBox11.Controls.Add(Me.txtYExcFrom)
        Me.GroupBox11.Controls.Add(Me.Label10)
        Me.GroupBox11.Location = New System.Drawing.Point(200, 19)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(178, 57)
        Me.GroupBox11.TabIndex = 8
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Excluded Range (Raw values)"
        '
        'txtYExcTo
        '
        Me.txtYExcTo.Location = New System.Drawing.Point(121, 26)
        Me.txtYExcTo.Name = "txtYExcTo"
        Me.txtYExcTo.Size = New System.Drawing.Size(50, 20)
        Me.txtYExcTo.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(95, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(20, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "To"
        '
        'txtYExcFrom
        '
        Me.txtYExcFrom.Location = New System.Drawing.Point(41, 26)
        Me.txtYExcFrom.Name = "txtYExcFrom"
        Me.txtYExcFrom.Size = New System.Drawing.Size(50, 20)
        Me.txtYExcFrom.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "From"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.txtYEqMid)
        Me.GroupBox12.Controls.Add(Me.Label14)
        Me.GroupBox12.Controls.Add(Me.txtYR2Mid)
        Me.GroupBox12.Controls.Add(Me.Label15)
        Me.GroupBox12.Location = New System.Drawing.Point(6, 84)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(480, 69)
        Me.GroupBox12.TabIndex = 10
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Equations"
        '
        'txtYEqMid
        '
        Me.txtYEqMid.Location = New System.Drawing.Point(47, 30)
        Me.txtYEqMid.Name = "txtYEqMid"
        Me.txtYEqMid.ReadOnly = True
        Me.txtYEqMid.Size = New System.Drawing.Size(361, 20)
        Me.txtYEqMid.TabIndex = 5
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(9, 33)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Mid"
        '
        'txtYR2Mid
        '
        Me.txtYR2Mid.Location = New System.Drawing.Point(414, 30)
        Me.txtYR2Mid.Name = "txtYR2Mid"
        Me.txtYR2Mid.ReadOnly = True
        Me.txtYR2Mid.Size = New System.Drawing.Size(58, 20)
        Me.txtYR2Mid.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(418, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(27, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "R^2"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.txtYXValue)
        Me.GroupBox13.Controls.Add(Me.Label16)
        Me.GroupBox13.Controls.Add(Me.Label17)
        Me.GroupBox13.Controls.Add(Me.txtYAdjX)
        Me.GroupBox13.Controls.Add(Me.btnYCalc)
        Me.GroupBox13.Location = New System.Drawing.Point(493, 74)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(206, 79)
        Me.GroupBox13.TabIndex = 11
        Me.GroupBox13.TabStop = False
        '
        'txtYXValue
        '
        Me.txtYXValue.Location = New System.Drawing.Point(52, 19)
        Me.txtYXValue.Name = "txtYXValue"
        Me.txtYXValue.Size = New System.Drawing.Size(61, 20)
        Me.txtYXValue.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "&Raw ="
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 48)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(31, 13)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Adj ="
        '
        'txtYAdjX
        '
        Me.txtYAdjX.Location = New System.Drawing.Point(52, 45)
        Me.txtYAdjX.Name = "txtYAdjX"
        Me.txtYAdjX.ReadOnly = True
        Me.txtYAdjX.Size = New System.Drawing.Size(61, 20)
        Me.txtYAdjX.TabIndex = 4
        '
        'btnYCalc
        '
        Me.btnYCalc.Location = New System.Drawing.Point(119, 17)
        Me.btnYCalc.Name = "btnYCalc"
        Me.btnYCalc.Size = New System.Drawing.Size(75, 23)
        Me.btnYCalc.TabIndex = 2
        Me.btnYCalc.Text = "&Calculate"
        Me.btnYCalc.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.txtSpZPerc)
        Me.GroupBox7.Controls.Add(Me.txtSpYPerc)
        Me.GroupBox7.Controls.Add(Me.txtSpXPerc)
        Me.GroupBox7.Controls.Add(Me.txtSpXValue)
        Me.GroupBox7.Controls.Add(Me.Label18)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.txtSpAdjX)
        Me.GroupBox7.Controls.Add(Me.btnSpCalc)
        Me.GroupBox7.Location = New System.Drawing.Point(504, 12)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(206, 120)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "XYZ Space"
        '
        'txtSpXValue
        '
        Me.txtSpXValue.Location = New System.Drawing.Point(52, 19)
        Me.txtSpXValue.Name = "txtSpXValue"
        Me.txtSpXValue.Size = New System.Drawing.Size(61, 20)
        Me.txtSpXValue.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(8, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(38, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "&Raw ="
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 48)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(31, 13)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Adj ="
        '
        'txtSpAdjX
        '
        Me.txtSpAdjX.Location = New System.Drawing.Point(52, 45)
        Me.txtSpAdjX.Name = "txtSpAdjX"
        Me.txtSpAdjX.ReadOnly = True
        Me.txtSpAdjX.Size = New System.Drawing.Size(61, 20)
        Me.txtSpAdjX.TabIndex = 4
        '
        'btnSpCalc
        '
        Me.btnSpCalc.Location = New System.Drawing.Point(119, 19)
        Me.btnSpCalc.Name = "btnSpCalc"
        Me.btnSpCalc.Size = New System.Drawing.Size(75, 23)
        Me.btnSpCalc.TabIndex = 2
        Me.btnSpCalc.Text = "&Calculate"
        Me.btnSpCalc.UseVisualStyleBackColor = True
        '
        'grpXAxis
        '
        Me.grpXAxis.Controls.Add(Me.GroupBox14)
        Me.grpXAxis.Controls.Add(Me.GroupBox15)
        Me.grpXAxis.Controls.Add(Me.GroupBox16)
        Me.grpXAxis.Controls.Add(Me.GroupBox17)
        Me.grpXAxis.Controls.Add(Me.GroupBox18)
        Me.grpXAxis.Location = New System.Drawing.Point(8, 486)
        Me.grpXAxis.Name = "grpXAxis"
        Me.grpXAxis.Size = New System.Drawing.Size(709, 168)
        Me.grpXAxis.TabIndex = 4
        Me.grpXAxis.TabStop = False
        Me.grpXAxis.Text = "X-Axis"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.txtXLinTo)
        Me.GroupBox14.Controls.Add(Me.Label20)
        Me.GroupBox14.Controls.Add(Me.txtXLinFrom)
        Me.GroupBox14.Controls.Add(Me.Label22)
        Me.GroupBox14.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(189, 57)
        Me.GroupBox14.TabIndex = 7
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Linear Section Range (Raw values)"
        '
        'txtXLinTo
        '
        Me.txtXLinTo.Location = New System.Drawing.Point(126, 26)
        Me.txtXLinTo.Name = "txtXLinTo"
        Me.txtXLinTo.Size = New System.Drawing.Size(50, 20)
        Me.txtXLinTo.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(100, 29)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(20, 13)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "To"
        '
        'txtXLinFrom
        '
        Me.txtXLinFrom.Location = New System.Drawing.Point(44, 26)
        Me.txtXLinFrom.Name = "txtXLinFrom"
        Me.txtXLinFrom.Size = New System.Drawing.Size(50, 20)
        Me.txtXLinFrom.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(8, 29)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(30, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "From"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.lblXFGRatio)
        Me.GroupBox15.Controls.Add(Me.txtXFldGain)
        Me.GroupBox15.Location = New System.Drawing.Point(383, 19)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(103, 57)
        Me.GroupBox15.TabIndex = 9
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "FieldGain"
        '
        'lblXFGRatio
        '
        Me.lblXFGRatio.Location = New System.Drawing.Point(58, 27)
        Me.lblXFGRatio.Name = "lblXFGRatio"
        Me.lblXFGRatio.Size = New System.Drawing.Size(38, 20)
        Me.lblXFGRatio.TabIndex = 2
        Me.lblXFGRatio.Text = "0"
        Me.lblXFGRatio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXFldGain
        '
        Me.txtXFldGain.Location = New System.Drawing.Point(6, 27)
        Me.txtXFldGain.Name = "txtXFldGain"
        Me.txtXFldGain.Size = New System.Drawing.Size(50, 20)
        Me.txtXFldGain.TabIndex = 0
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.txtXExcTo)
        Me.GroupBox16.Controls.Add(Me.Label24)
        Me.GroupBox16.Controls.Add(Me.txtXExcFrom)
        Me.GroupBox16.Controls.Add(Me.Label25)
        Me.GroupBox16.Location = New System.Drawing.Point(200, 19)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(178, 57)
        Me.GroupBox16.TabIndex = 8
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Excluded Range (Raw values)"
        '
        'txtXExcTo
        '
        Me.txtXExcTo.Location = New System.Drawing.Point(121, 26)
        Me.txtXExcTo.Name = "txtXExcTo"
        Me.txtXExcTo.Size = New System.Drawing.Size(50, 20)
        Me.txtXExcTo.TabIndex = 3
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(95, 29)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(20, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "To"
        '
        'txtXExcFrom
        '
        Me.txtXExcFrom.Location = New System.Drawing.Point(41, 26)
        Me.txtXExcFrom.Name = "txtXExcFrom"
        Me.txtXExcFrom.Size = New System.Drawing.Size(50, 20)
        Me.txtXExcFrom.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(5, 29)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(30, 13)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "From"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.txtXEqMid)
        Me.GroupBox17.Controls.Add(Me.Label26)
        Me.GroupBox17.Controls.Add(Me.txtXR2Mid)
        Me.GroupBox17.Controls.Add(Me.Label27)
        Me.GroupBox17.Location = New System.Drawing.Point(6, 84)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(480, 69)
        Me.GroupBox17.TabIndex = 10
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Equations"
        '
        'txtXEqMid
        '
        Me.txtXEqMid.Location = New System.Drawing.Point(47, 30)
        Me.txtXEqMid.Name = "txtXEqMid"
        Me.txtXEqMid.ReadOnly = True
        Me.txtXEqMid.Size = New System.Drawing.Size(361, 20)
        Me.txtXEqMid.TabIndex = 5
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(9, 33)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(24, 13)
        Me.Label26.TabIndex = 4
        Me.Label26.Text = "Mid"
        '
        'txtXR2Mid
        '
        Me.txtXR2Mid.Location = New System.Drawing.Point(414, 30)
        Me.txtXR2Mid.Name = "txtXR2Mid"
        Me.txtXR2Mid.ReadOnly = True
        Me.txtXR2Mid.Size = New System.Drawing.Size(58, 20)
        Me.txtXR2Mid.TabIndex = 6
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(418, 13)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(27, 13)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "R^2"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.txtXXValue)
        Me.GroupBox18.Controls.Add(Me.Label28)
        Me.GroupBox18.Controls.Add(Me.Label29)
        Me.GroupBox18.Controls.Add(Me.txtXAdjX)
        Me.GroupBox18.Controls.Add(Me.btnXCalc)
        Me.GroupBox18.Location = New System.Drawing.Point(493, 74)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(206, 79)
        Me.GroupBox18.TabIndex = 11
        Me.GroupBox18.TabStop = False
        '
        'txtXXValue
        '
        Me.txtXXValue.Location = New System.Drawing.Point(52, 19)
        Me.txtXXValue.Name = "txtXXValue"
        Me.txtXXValue.Size = New System.Drawing.Size(61, 20)
        Me.txtXXValue.TabIndex = 1
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(8, 22)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(38, 13)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "&Raw ="
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(8, 48)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(31, 13)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Adj ="
        '
        'txtXAdjX
        '
        Me.txtXAdjX.Location = New System.Drawing.Point(52, 45)
        Me.txtXAdjX.Name = "txtXAdjX"
        Me.txtXAdjX.ReadOnly = True
        Me.txtXAdjX.Size = New System.Drawing.Size(61, 20)
        Me.txtXAdjX.TabIndex = 4
        '
        'btnXCalc
        '
        Me.btnXCalc.Location = New System.Drawing.Point(119, 17)
        Me.btnXCalc.Name = "btnXCalc"
        Me.btnXCalc.Size = New System.Drawing.Size(75, 23)
        Me.btnXCalc.TabIndex = 2
        Me.btnXCalc.Text = "&Calculate"
        Me.btnXCalc.UseVisualStyleBackColor = True
        '
        'frmNormMagFldDiag4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(729, 664)
        Me.Controls.Add(Me.grpXAxis)
        Me.Controls.Add(Me.grpYAxis)
        Me.Controls.Add(Me.grpZAxis)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "frmNormMagFldDiag4"
        Me.Text = "Magnetic Field Linearization"
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.grpZAxis.ResumeLayout(False)
        Me.grpYAxis.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.grpXAxis.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtZXValue As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtZAdjX As System.Windows.Forms.TextBox
    Friend WithEvents btnZCalc As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents chkIgnoreSetup As System.Windows.Forms.CheckBox
    Friend WithEvents txtCalibFile As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOpenCalibFile As System.Windows.Forms.Button
    Friend WithEvents btnOpenAndCalc As System.Windows.Forms.Button
    Friend WithEvents chkAppNorm As System.Windows.Forms.CheckBox
    Friend WithEvents chkLog As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtZExcTo As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtZExcFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtZLinTo As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtZLinFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ofdObj As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ttpObj As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtZEqMid As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtZR2Mid As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtZFldGain As System.Windows.Forms.TextBox
    Friend WithEvents grpZAxis As System.Windows.Forms.GroupBox
    Friend WithEvents grpYAxis As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents txtYLinTo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtYLinFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents txtYFldGain As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents txtYExcTo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtYExcFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents txtYEqMid As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtYR2Mid As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents txtYXValue As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtYAdjX As System.Windows.Forms.TextBox
    Friend WithEvents btnYCalc As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSpXValue As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtSpAdjX As System.Windows.Forms.TextBox
    Friend WithEvents btnSpCalc As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblZFGRatio As System.Windows.Forms.Label
    Friend WithEvents lblYFGRatio As System.Windows.Forms.Label
    Friend WithEvents grpXAxis As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents txtXLinTo As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtXLinFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents lblXFGRatio As System.Windows.Forms.Label
    Friend WithEvents txtXFldGain As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents txtXExcTo As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtXExcFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents txtXEqMid As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtXR2Mid As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents txtXXValue As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtXAdjX As System.Windows.Forms.TextBox
    Friend WithEvents btnXCalc As System.Windows.Forms.Button
    Friend WithEvents txtSpZPerc As System.Windows.Forms.TextBox
    Friend WithEvents txtSpYPerc As System.Windows.Forms.TextBox
    Friend WithEvents txtSpXPerc As System.Windows.Forms.TextBox
    Friend WithEvents lblVer As System.Windows.Forms.Label
    Friend WithEvents txtMagSN As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
End Class
