<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCRSampling
    Inherits Quasi97.ucGenericTestForm


    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents txtCycleDelay As System.Windows.Forms.TextBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtBias As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents cmbMeasureType As System.Windows.Forms.ComboBox
    Public WithEvents chkUse2Pt As System.Windows.Forms.CheckBox
    Public WithEvents cmbVoltageCur As System.Windows.Forms.ComboBox
    Public WithEvents cmbMeasureGain As System.Windows.Forms.ComboBox
    Public WithEvents cmbBiasRange As System.Windows.Forms.ComboBox
    Public WithEvents txtfirsptdelay As System.Windows.Forms.TextBox
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents pnlRSParams As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkUse2Pt = New System.Windows.Forms.CheckBox()
        Me.pnlRSParams = New System.Windows.Forms.Panel()
        Me.btnTryAllBRanges = New System.Windows.Forms.Button()
        Me.txtCycleDelay = New System.Windows.Forms.TextBox()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.txtBias = New System.Windows.Forms.TextBox()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.cmbMeasureType = New System.Windows.Forms.ComboBox()
        Me.cmbVoltageCur = New System.Windows.Forms.ComboBox()
        Me.cmbMeasureGain = New System.Windows.Forms.ComboBox()
        Me.cmbBiasRange = New System.Windows.Forms.ComboBox()
        Me.txtfirsptdelay = New System.Windows.Forms.TextBox()
        Me.btnStress = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        Me.pnlRSParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 225)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(679, 423)
        Me.pnlMain.SplitterDistance = 352
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 423)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(350, 312)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(352, 423)
        '
        'chkUse2Pt
        '
        Me.chkUse2Pt.AutoSize = True
        Me.chkUse2Pt.BackColor = System.Drawing.SystemColors.Control
        Me.chkUse2Pt.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUse2Pt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUse2Pt.Location = New System.Drawing.Point(11, 173)
        Me.chkUse2Pt.Name = "chkUse2Pt"
        Me.chkUse2Pt.Size = New System.Drawing.Size(118, 17)
        Me.chkUse2Pt.TabIndex = 18
        Me.chkUse2Pt.Text = "Measure Contact R"
        Me.ToolTip1.SetToolTip(Me.chkUse2Pt, "Enable Contact Resistance Measurement")
        Me.chkUse2Pt.UseVisualStyleBackColor = False
        '
        'pnlRSParams
        '
        Me.pnlRSParams.AutoScroll = True
        Me.pnlRSParams.Controls.Add(Me.btnTryAllBRanges)
        Me.pnlRSParams.Controls.Add(Me.txtCycleDelay)
        Me.pnlRSParams.Controls.Add(Me.txtField)
        Me.pnlRSParams.Controls.Add(Me.txtBias)
        Me.pnlRSParams.Controls.Add(Me.txtAvg)
        Me.pnlRSParams.Controls.Add(Me.txtCycles)
        Me.pnlRSParams.Controls.Add(Me.cmbMeasureType)
        Me.pnlRSParams.Controls.Add(Me.chkUse2Pt)
        Me.pnlRSParams.Controls.Add(Me.cmbVoltageCur)
        Me.pnlRSParams.Controls.Add(Me.cmbMeasureGain)
        Me.pnlRSParams.Controls.Add(Me.cmbBiasRange)
        Me.pnlRSParams.Controls.Add(Me.txtfirsptdelay)
        Me.pnlRSParams.Controls.Add(Me.btnStress)
        Me.pnlRSParams.Controls.Add(Me.Label8)
        Me.pnlRSParams.Controls.Add(Me.Label7)
        Me.pnlRSParams.Controls.Add(Me.Label4)
        Me.pnlRSParams.Controls.Add(Me.Label3)
        Me.pnlRSParams.Controls.Add(Me.Label2)
        Me.pnlRSParams.Controls.Add(Me.Label1)
        Me.pnlRSParams.Controls.Add(Me.Label6)
        Me.pnlRSParams.Controls.Add(Me.Label5)
        Me.pnlRSParams.Controls.Add(Me.Label9)
        Me.pnlRSParams.Location = New System.Drawing.Point(411, 11)
        Me.pnlRSParams.MinimumSize = New System.Drawing.Size(300, 200)
        Me.pnlRSParams.Name = "pnlRSParams"
        Me.pnlRSParams.Size = New System.Drawing.Size(300, 262)
        Me.pnlRSParams.TabIndex = 13
        '
        'btnTryAllBRanges
        '
        Me.btnTryAllBRanges.Location = New System.Drawing.Point(11, 229)
        Me.btnTryAllBRanges.Name = "btnTryAllBRanges"
        Me.btnTryAllBRanges.Size = New System.Drawing.Size(132, 24)
        Me.btnTryAllBRanges.TabIndex = 21
        Me.btnTryAllBRanges.Text = "Try All Bias Ranges"
        Me.btnTryAllBRanges.UseVisualStyleBackColor = True
        Me.btnTryAllBRanges.Visible = False
        '
        'txtCycleDelay
        '
        Me.txtCycleDelay.AcceptsReturn = True
        Me.txtCycleDelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycleDelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycleDelay.Location = New System.Drawing.Point(110, 45)
        Me.txtCycleDelay.MaxLength = 0
        Me.txtCycleDelay.Name = "txtCycleDelay"
        Me.txtCycleDelay.Size = New System.Drawing.Size(57, 20)
        Me.txtCycleDelay.TabIndex = 5
        Me.txtCycleDelay.Text = "Text1"
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.BackColor = System.Drawing.SystemColors.Window
        Me.txtField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField.Location = New System.Drawing.Point(110, 147)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(57, 20)
        Me.txtField.TabIndex = 17
        Me.txtField.Text = "Text1"
        '
        'txtBias
        '
        Me.txtBias.AcceptsReturn = True
        Me.txtBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBias.Location = New System.Drawing.Point(110, 127)
        Me.txtBias.MaxLength = 0
        Me.txtBias.Name = "txtBias"
        Me.txtBias.Size = New System.Drawing.Size(57, 20)
        Me.txtBias.TabIndex = 14
        Me.txtBias.Text = "Text1"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.BackColor = System.Drawing.SystemColors.Window
        Me.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvg.Location = New System.Drawing.Point(110, 65)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(57, 20)
        Me.txtAvg.TabIndex = 7
        Me.txtAvg.Text = "Text1"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(110, 25)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(57, 20)
        Me.txtCycles.TabIndex = 3
        Me.txtCycles.Text = "Text1"
        '
        'cmbMeasureType
        '
        Me.cmbMeasureType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMeasureType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasureType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMeasureType.Location = New System.Drawing.Point(110, 4)
        Me.cmbMeasureType.Name = "cmbMeasureType"
        Me.cmbMeasureType.Size = New System.Drawing.Size(115, 21)
        Me.cmbMeasureType.TabIndex = 1
        '
        'cmbVoltageCur
        '
        Me.cmbVoltageCur.BackColor = System.Drawing.SystemColors.Window
        Me.cmbVoltageCur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVoltageCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbVoltageCur.Items.AddRange(New Object() {"mA", "mV"})
        Me.cmbVoltageCur.Location = New System.Drawing.Point(168, 127)
        Me.cmbVoltageCur.Name = "cmbVoltageCur"
        Me.cmbVoltageCur.Size = New System.Drawing.Size(57, 21)
        Me.cmbVoltageCur.TabIndex = 15
        '
        'cmbMeasureGain
        '
        Me.cmbMeasureGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasureGain.Location = New System.Drawing.Point(110, 85)
        Me.cmbMeasureGain.Name = "cmbMeasureGain"
        Me.cmbMeasureGain.Size = New System.Drawing.Size(115, 21)
        Me.cmbMeasureGain.TabIndex = 10
        '
        'cmbBiasRange
        '
        Me.cmbBiasRange.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasRange.Location = New System.Drawing.Point(110, 106)
        Me.cmbBiasRange.Name = "cmbBiasRange"
        Me.cmbBiasRange.Size = New System.Drawing.Size(115, 21)
        Me.cmbBiasRange.TabIndex = 12
        '
        'txtfirsptdelay
        '
        Me.txtfirsptdelay.AcceptsReturn = True
        Me.txtfirsptdelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtfirsptdelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtfirsptdelay.Location = New System.Drawing.Point(110, 203)
        Me.txtfirsptdelay.MaxLength = 0
        Me.txtfirsptdelay.Name = "txtfirsptdelay"
        Me.txtfirsptdelay.Size = New System.Drawing.Size(47, 20)
        Me.txtfirsptdelay.TabIndex = 20
        Me.txtfirsptdelay.Text = "0"
        Me.txtfirsptdelay.Visible = False
        '
        'btnStress
        '
        Me.btnStress.Image = My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(173, 36)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(121, 32)
        Me.btnStress.TabIndex = 8
        Me.btnStress.Text = "Stress Options"
        Me.btnStress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStress.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Location = New System.Drawing.Point(19, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(85, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Cycle Delay (ms)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(52, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Field (Oe)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(66, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Cycles"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(52, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Averages"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(77, 130)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Bias"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(76, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Test"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Measurement Gain"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(42, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Bias Range"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 206)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "First Point Delay ms"
        Me.Label9.Visible = False
        '
        'UCRSampling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlRSParams)
        Me.Location = New System.Drawing.Point(104, 80)
        Me.Name = "UCRSampling"
        Me.Size = New System.Drawing.Size(804, 589)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlRSParams, 0)
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.PerformLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoPlot.ResumeLayout(False)
        Me.pnlRSParams.ResumeLayout(False)
        Me.pnlRSParams.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnTryAllBRanges As System.Windows.Forms.Button
End Class
