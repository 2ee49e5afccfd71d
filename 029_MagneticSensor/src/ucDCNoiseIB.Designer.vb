<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDCNoiseIB
    Inherits Quasi97.ucGenericTestForm

	'Form 는 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Windows Form 디자이너에 필요합니다.
	Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtFirstPtDelay As System.Windows.Forms.TextBox
    Public WithEvents txtDiscardSamples As System.Windows.Forms.TextBox
    Public WithEvents txtSamples As System.Windows.Forms.TextBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtSampleTime As System.Windows.Forms.TextBox
    Public WithEvents cmbXAxis As System.Windows.Forms.ComboBox
    Public WithEvents cmbYAxis As System.Windows.Forms.ComboBox
    Public WithEvents cmbDevice As System.Windows.Forms.ComboBox
    Public WithEvents txtIBias As System.Windows.Forms.TextBox
    Public WithEvents cmbMeasRange As System.Windows.Forms.ComboBox
    Public WithEvents btnStress As CheckButton
    Public WithEvents lblCapFirstPtDelay As System.Windows.Forms.Label
    Public WithEvents lblCapDiscardSamples As System.Windows.Forms.Label
    Public WithEvents lblCapSamples As System.Windows.Forms.Label
    Public WithEvents lblCapField As System.Windows.Forms.Label
    Public WithEvents lblCapFieldSetDelay As System.Windows.Forms.Label
    Public WithEvents lblCapShowOption As System.Windows.Forms.Label
    Public WithEvents lblCapYAxis As System.Windows.Forms.Label
    Public WithEvents lblCapDevice As System.Windows.Forms.Label
    Public WithEvents lblIBias As System.Windows.Forms.Label
    Public WithEvents lblCapMeasRange As System.Windows.Forms.Label
    Public WithEvents pnlParameters As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucDCNoiseIB))
        Me.pnlParameters = New System.Windows.Forms.Panel()
        Me.txtVBias = New System.Windows.Forms.TextBox()
        Me.lblVBias = New System.Windows.Forms.Label()
        Me.chkBridgeMeasure = New System.Windows.Forms.CheckBox()
        Me.chkRunStressAfterDevSelect = New System.Windows.Forms.CheckBox()
        Me.txtFirstPtDelay = New System.Windows.Forms.TextBox()
        Me.txtDiscardSamples = New System.Windows.Forms.TextBox()
        Me.txtSamples = New System.Windows.Forms.TextBox()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.txtSampleTime = New System.Windows.Forms.TextBox()
        Me.cmbXAxis = New System.Windows.Forms.ComboBox()
        Me.cmbYAxis = New System.Windows.Forms.ComboBox()
        Me.cmbDevice = New System.Windows.Forms.ComboBox()
        Me.txtIBias = New System.Windows.Forms.TextBox()
        Me.cmbMeasRange = New System.Windows.Forms.ComboBox()
        Me.btnStress = New CheckButton()
        Me.lblCapFirstPtDelay = New System.Windows.Forms.Label()
        Me.lblCapDiscardSamples = New System.Windows.Forms.Label()
        Me.lblCapSamples = New System.Windows.Forms.Label()
        Me.lblCapField = New System.Windows.Forms.Label()
        Me.lblCapFieldSetDelay = New System.Windows.Forms.Label()
        Me.lblCapShowOption = New System.Windows.Forms.Label()
        Me.lblCapYAxis = New System.Windows.Forms.Label()
        Me.lblCapDevice = New System.Windows.Forms.Label()
        Me.lblIBias = New System.Windows.Forms.Label()
        Me.lblCapMeasRange = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbChnl = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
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
        Me.pnlParameters.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 205)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(577, 403)
        Me.pnlMain.SplitterDistance = 250
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 403)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(248, 292)
        Me.grfdata.TabIndex = 0
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(250, 403)
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(350, 226)
        Me.pnlParameters.Controls.Add(Me.cmbChnl)
        Me.pnlParameters.Controls.Add(Me.Label4)
        Me.pnlParameters.Controls.Add(Me.txtVBias)
        Me.pnlParameters.Controls.Add(Me.lblVBias)
        Me.pnlParameters.Controls.Add(Me.chkBridgeMeasure)
        Me.pnlParameters.Controls.Add(Me.chkRunStressAfterDevSelect)
        Me.pnlParameters.Controls.Add(Me.txtFirstPtDelay)
        Me.pnlParameters.Controls.Add(Me.txtDiscardSamples)
        Me.pnlParameters.Controls.Add(Me.txtSamples)
        Me.pnlParameters.Controls.Add(Me.txtField)
        Me.pnlParameters.Controls.Add(Me.txtSampleTime)
        Me.pnlParameters.Controls.Add(Me.cmbXAxis)
        Me.pnlParameters.Controls.Add(Me.cmbYAxis)
        Me.pnlParameters.Controls.Add(Me.cmbDevice)
        Me.pnlParameters.Controls.Add(Me.txtIBias)
        Me.pnlParameters.Controls.Add(Me.cmbMeasRange)
        Me.pnlParameters.Controls.Add(Me.btnStress)
        Me.pnlParameters.Controls.Add(Me.lblCapFirstPtDelay)
        Me.pnlParameters.Controls.Add(Me.lblCapDiscardSamples)
        Me.pnlParameters.Controls.Add(Me.lblCapSamples)
        Me.pnlParameters.Controls.Add(Me.lblCapField)
        Me.pnlParameters.Controls.Add(Me.lblCapFieldSetDelay)
        Me.pnlParameters.Controls.Add(Me.lblCapShowOption)
        Me.pnlParameters.Controls.Add(Me.lblCapYAxis)
        Me.pnlParameters.Controls.Add(Me.lblCapDevice)
        Me.pnlParameters.Controls.Add(Me.lblIBias)
        Me.pnlParameters.Controls.Add(Me.lblCapMeasRange)
        Me.pnlParameters.Location = New System.Drawing.Point(530, 2)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(350, 250)
        Me.pnlParameters.TabIndex = 0
        '
        'txtVBias
        '
        Me.txtVBias.AcceptsReturn = True
        Me.txtVBias.Location = New System.Drawing.Point(285, 26)
        Me.txtVBias.MaxLength = 0
        Me.txtVBias.Name = "txtVBias"
        Me.txtVBias.Size = New System.Drawing.Size(49, 20)
        Me.txtVBias.TabIndex = 6
        Me.txtVBias.Tag = "VBias to be used during the test"
        '
        'lblVBias
        '
        Me.lblVBias.AutoSize = True
        Me.lblVBias.Location = New System.Drawing.Point(221, 30)
        Me.lblVBias.Name = "lblVBias"
        Me.lblVBias.Size = New System.Drawing.Size(58, 13)
        Me.lblVBias.TabIndex = 5
        Me.lblVBias.Text = "VBias (mV)"
        Me.lblVBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkBridgeMeasure
        '
        Me.chkBridgeMeasure.AutoSize = True
        Me.chkBridgeMeasure.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBridgeMeasure.Location = New System.Drawing.Point(111, 30)
        Me.chkBridgeMeasure.Name = "chkBridgeMeasure"
        Me.chkBridgeMeasure.Size = New System.Drawing.Size(88, 17)
        Me.chkBridgeMeasure.TabIndex = 2
        Me.chkBridgeMeasure.Text = "Bridge Circuit"
        Me.chkBridgeMeasure.UseVisualStyleBackColor = True
        '
        'chkRunStressAfterDevSelect
        '
        Me.chkRunStressAfterDevSelect.AutoSize = True
        Me.chkRunStressAfterDevSelect.Location = New System.Drawing.Point(184, 191)
        Me.chkRunStressAfterDevSelect.Name = "chkRunStressAfterDevSelect"
        Me.chkRunStressAfterDevSelect.Size = New System.Drawing.Size(150, 17)
        Me.chkRunStressAfterDevSelect.TabIndex = 24
        Me.chkRunStressAfterDevSelect.Text = "Stress After Device Select"
        Me.chkRunStressAfterDevSelect.UseVisualStyleBackColor = True
        '
        'txtFirstPtDelay
        '
        Me.txtFirstPtDelay.AcceptsReturn = True
        Me.txtFirstPtDelay.Location = New System.Drawing.Point(111, 175)
        Me.txtFirstPtDelay.MaxLength = 0
        Me.txtFirstPtDelay.Name = "txtFirstPtDelay"
        Me.txtFirstPtDelay.Size = New System.Drawing.Size(57, 20)
        Me.txtFirstPtDelay.TabIndex = 21
        Me.txtFirstPtDelay.Tag = "From"
        '
        'txtDiscardSamples
        '
        Me.txtDiscardSamples.AcceptsReturn = True
        Me.txtDiscardSamples.Location = New System.Drawing.Point(111, 195)
        Me.txtDiscardSamples.MaxLength = 0
        Me.txtDiscardSamples.Name = "txtDiscardSamples"
        Me.txtDiscardSamples.Size = New System.Drawing.Size(57, 20)
        Me.txtDiscardSamples.TabIndex = 23
        Me.txtDiscardSamples.Tag = "From"
        '
        'txtSamples
        '
        Me.txtSamples.AcceptsReturn = True
        Me.txtSamples.Location = New System.Drawing.Point(111, 72)
        Me.txtSamples.MaxLength = 0
        Me.txtSamples.Name = "txtSamples"
        Me.txtSamples.Size = New System.Drawing.Size(57, 20)
        Me.txtSamples.TabIndex = 10
        Me.txtSamples.Tag = "From"
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.Location = New System.Drawing.Point(111, 52)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(223, 20)
        Me.txtField.TabIndex = 8
        Me.txtField.Tag = "Field or Pattern"
        '
        'txtSampleTime
        '
        Me.txtSampleTime.AcceptsReturn = True
        Me.txtSampleTime.Location = New System.Drawing.Point(111, 92)
        Me.txtSampleTime.MaxLength = 0
        Me.txtSampleTime.Name = "txtSampleTime"
        Me.txtSampleTime.Size = New System.Drawing.Size(57, 20)
        Me.txtSampleTime.TabIndex = 12
        Me.txtSampleTime.Tag = "From"
        '
        'cmbXAxis
        '
        Me.cmbXAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXAxis.Items.AddRange(New Object() {"Sample#", "Time (ms)", "Field (Oe)"})
        Me.cmbXAxis.Location = New System.Drawing.Point(111, 133)
        Me.cmbXAxis.Name = "cmbXAxis"
        Me.cmbXAxis.Size = New System.Drawing.Size(75, 21)
        Me.cmbXAxis.TabIndex = 17
        '
        'cmbYAxis
        '
        Me.cmbYAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYAxis.Items.AddRange(New Object() {"uV", "mV (abs)", "Ohm"})
        Me.cmbYAxis.Location = New System.Drawing.Point(111, 154)
        Me.cmbYAxis.Name = "cmbYAxis"
        Me.cmbYAxis.Size = New System.Drawing.Size(75, 21)
        Me.cmbYAxis.TabIndex = 19
        '
        'cmbDevice
        '
        Me.cmbDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevice.Location = New System.Drawing.Point(111, 3)
        Me.cmbDevice.Name = "cmbDevice"
        Me.cmbDevice.Size = New System.Drawing.Size(111, 21)
        Me.cmbDevice.TabIndex = 1
        '
        'txtIBias
        '
        Me.txtIBias.AcceptsReturn = True
        Me.txtIBias.Location = New System.Drawing.Point(285, 4)
        Me.txtIBias.MaxLength = 0
        Me.txtIBias.Name = "txtIBias"
        Me.txtIBias.Size = New System.Drawing.Size(49, 20)
        Me.txtIBias.TabIndex = 4
        Me.txtIBias.Tag = "Averages"
        '
        'cmbMeasRange
        '
        Me.cmbMeasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasRange.Items.AddRange(New Object() {"6500 ", "3000 ", "1000 ", "300 ", "100 ", "65 ", "30  ", "10  ", "3 ", "1 "})
        Me.cmbMeasRange.Location = New System.Drawing.Point(111, 112)
        Me.cmbMeasRange.Name = "cmbMeasRange"
        Me.cmbMeasRange.Size = New System.Drawing.Size(117, 21)
        Me.cmbMeasRange.TabIndex = 15
        '
        'btnStress
        '
        Me.btnStress.Checked = False
        Me.btnStress.Image = CType(resources.GetObject("btnStress.Image"), System.Drawing.Image)
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(244, 72)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(90, 40)
        Me.btnStress.TabIndex = 13
        Me.btnStress.Text = "Stress"
        '
        'lblCapFirstPtDelay
        '
        Me.lblCapFirstPtDelay.AutoSize = True
        Me.lblCapFirstPtDelay.Location = New System.Drawing.Point(3, 176)
        Me.lblCapFirstPtDelay.Name = "lblCapFirstPtDelay"
        Me.lblCapFirstPtDelay.Size = New System.Drawing.Size(100, 13)
        Me.lblCapFirstPtDelay.TabIndex = 20
        Me.lblCapFirstPtDelay.Text = "1st Point Delay (ms)"
        Me.lblCapFirstPtDelay.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapDiscardSamples
        '
        Me.lblCapDiscardSamples.AutoSize = True
        Me.lblCapDiscardSamples.Location = New System.Drawing.Point(19, 195)
        Me.lblCapDiscardSamples.Name = "lblCapDiscardSamples"
        Me.lblCapDiscardSamples.Size = New System.Drawing.Size(86, 13)
        Me.lblCapDiscardSamples.TabIndex = 22
        Me.lblCapDiscardSamples.Text = "Discard Samples"
        Me.lblCapDiscardSamples.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapSamples
        '
        Me.lblCapSamples.AutoSize = True
        Me.lblCapSamples.Location = New System.Drawing.Point(58, 75)
        Me.lblCapSamples.Name = "lblCapSamples"
        Me.lblCapSamples.Size = New System.Drawing.Size(47, 13)
        Me.lblCapSamples.TabIndex = 9
        Me.lblCapSamples.Text = "Samples"
        Me.lblCapSamples.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapField
        '
        Me.lblCapField.AutoSize = True
        Me.lblCapField.Location = New System.Drawing.Point(53, 56)
        Me.lblCapField.Name = "lblCapField"
        Me.lblCapField.Size = New System.Drawing.Size(52, 13)
        Me.lblCapField.TabIndex = 7
        Me.lblCapField.Text = "Field (Oe)"
        Me.lblCapField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapFieldSetDelay
        '
        Me.lblCapFieldSetDelay.AutoSize = True
        Me.lblCapFieldSetDelay.Location = New System.Drawing.Point(15, 94)
        Me.lblCapFieldSetDelay.Name = "lblCapFieldSetDelay"
        Me.lblCapFieldSetDelay.Size = New System.Drawing.Size(88, 13)
        Me.lblCapFieldSetDelay.TabIndex = 11
        Me.lblCapFieldSetDelay.Text = "Sample Time (us)"
        Me.lblCapFieldSetDelay.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapShowOption
        '
        Me.lblCapShowOption.AutoSize = True
        Me.lblCapShowOption.Location = New System.Drawing.Point(69, 134)
        Me.lblCapShowOption.Name = "lblCapShowOption"
        Me.lblCapShowOption.Size = New System.Drawing.Size(36, 13)
        Me.lblCapShowOption.TabIndex = 16
        Me.lblCapShowOption.Text = "X Axis"
        '
        'lblCapYAxis
        '
        Me.lblCapYAxis.AutoSize = True
        Me.lblCapYAxis.Location = New System.Drawing.Point(69, 155)
        Me.lblCapYAxis.Name = "lblCapYAxis"
        Me.lblCapYAxis.Size = New System.Drawing.Size(36, 13)
        Me.lblCapYAxis.TabIndex = 18
        Me.lblCapYAxis.Text = "Y Axis"
        '
        'lblCapDevice
        '
        Me.lblCapDevice.AutoSize = True
        Me.lblCapDevice.Location = New System.Drawing.Point(64, 6)
        Me.lblCapDevice.Name = "lblCapDevice"
        Me.lblCapDevice.Size = New System.Drawing.Size(41, 13)
        Me.lblCapDevice.TabIndex = 0
        Me.lblCapDevice.Text = "Device"
        Me.lblCapDevice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIBias
        '
        Me.lblIBias.AutoSize = True
        Me.lblIBias.Location = New System.Drawing.Point(227, 7)
        Me.lblIBias.Name = "lblIBias"
        Me.lblIBias.Size = New System.Drawing.Size(52, 13)
        Me.lblIBias.TabIndex = 3
        Me.lblIBias.Text = "IBias (uA)"
        Me.lblIBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapMeasRange
        '
        Me.lblCapMeasRange.AutoSize = True
        Me.lblCapMeasRange.Location = New System.Drawing.Point(28, 113)
        Me.lblCapMeasRange.Name = "lblCapMeasRange"
        Me.lblCapMeasRange.Size = New System.Drawing.Size(77, 13)
        Me.lblCapMeasRange.TabIndex = 14
        Me.lblCapMeasRange.Text = "Range (+/-mV)"
        Me.lblCapMeasRange.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbChnl
        '
        Me.cmbChnl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChnl.Items.AddRange(New Object() {"Default", "CH0", "CH1"})
        Me.cmbChnl.Location = New System.Drawing.Point(111, 220)
        Me.cmbChnl.Name = "cmbChnl"
        Me.cmbChnl.Size = New System.Drawing.Size(84, 21)
        Me.cmbChnl.TabIndex = 49
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(58, 223)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 48
        Me.Label4.Text = "Channel"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucDCNoiseIB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "ucDCNoiseIB"
        Me.Size = New System.Drawing.Size(880, 668)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParameters, 0)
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
        Me.pnlParameters.ResumeLayout(False)
        Me.pnlParameters.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkRunStressAfterDevSelect As System.Windows.Forms.CheckBox
    Public WithEvents txtVBias As System.Windows.Forms.TextBox
    Public WithEvents lblVBias As System.Windows.Forms.Label
    Friend WithEvents chkBridgeMeasure As System.Windows.Forms.CheckBox
    Public WithEvents cmbChnl As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
End Class
