<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDCNoiseVB
    Inherits Quasi97.ucGenericTestForm

    'This form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtDiscardSamples As System.Windows.Forms.TextBox
    Public WithEvents cmbMeasRange As System.Windows.Forms.ComboBox
    Public WithEvents txtVBias As System.Windows.Forms.TextBox
    Public WithEvents cmbDevice As System.Windows.Forms.ComboBox
    Public WithEvents cmbYAxis As System.Windows.Forms.ComboBox
    Public WithEvents cmbXAxis As System.Windows.Forms.ComboBox
    Public WithEvents txtSampleTime As System.Windows.Forms.TextBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtSamples As System.Windows.Forms.TextBox
    Public WithEvents btnStress As CheckButton
    Public WithEvents lblCapDiscardSamples As System.Windows.Forms.Label
    Public WithEvents lblCapMeasRange As System.Windows.Forms.Label
    Public WithEvents lblCapVBias As System.Windows.Forms.Label
    Public WithEvents lblCapDevice As System.Windows.Forms.Label
    Public WithEvents lblCapYAxis As System.Windows.Forms.Label
    Public WithEvents lblCapShowOption As System.Windows.Forms.Label
    Public WithEvents lblCapFieldSetDelay As System.Windows.Forms.Label
    Public WithEvents lblCapField As System.Windows.Forms.Label
    Public WithEvents lblCapSamples As System.Windows.Forms.Label
    Public WithEvents pnlParameters As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucDCNoiseVB))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParameters = New System.Windows.Forms.Panel()
        Me.txtDiscardSamples = New System.Windows.Forms.TextBox()
        Me.cmbMeasRange = New System.Windows.Forms.ComboBox()
        Me.txtVBias = New System.Windows.Forms.TextBox()
        Me.cmbDevice = New System.Windows.Forms.ComboBox()
        Me.cmbYAxis = New System.Windows.Forms.ComboBox()
        Me.cmbXAxis = New System.Windows.Forms.ComboBox()
        Me.txtSampleTime = New System.Windows.Forms.TextBox()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.txtSamples = New System.Windows.Forms.TextBox()
        Me.btnStress = New MagneticSensor.CheckButton()
        Me.lblCapDiscardSamples = New System.Windows.Forms.Label()
        Me.lblCapMeasRange = New System.Windows.Forms.Label()
        Me.lblCapVBias = New System.Windows.Forms.Label()
        Me.lblCapDevice = New System.Windows.Forms.Label()
        Me.lblCapYAxis = New System.Windows.Forms.Label()
        Me.lblCapShowOption = New System.Windows.Forms.Label()
        Me.lblCapFieldSetDelay = New System.Windows.Forms.Label()
        Me.lblCapField = New System.Windows.Forms.Label()
        Me.lblCapSamples = New System.Windows.Forms.Label()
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
        Me.tbResults.Size = New System.Drawing.Size(321, 136)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(547, 334)
        Me.pnlMain.SplitterDistance = 220
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 334)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(218, 223)
        Me.grfdata.TabIndex = 0
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(220, 334)
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(333, 167)
        Me.pnlParameters.Controls.Add(Me.cmbChnl)
        Me.pnlParameters.Controls.Add(Me.Label4)
        Me.pnlParameters.Controls.Add(Me.txtDiscardSamples)
        Me.pnlParameters.Controls.Add(Me.cmbMeasRange)
        Me.pnlParameters.Controls.Add(Me.txtVBias)
        Me.pnlParameters.Controls.Add(Me.cmbDevice)
        Me.pnlParameters.Controls.Add(Me.cmbYAxis)
        Me.pnlParameters.Controls.Add(Me.cmbXAxis)
        Me.pnlParameters.Controls.Add(Me.txtSampleTime)
        Me.pnlParameters.Controls.Add(Me.txtField)
        Me.pnlParameters.Controls.Add(Me.txtSamples)
        Me.pnlParameters.Controls.Add(Me.btnStress)
        Me.pnlParameters.Controls.Add(Me.lblCapDiscardSamples)
        Me.pnlParameters.Controls.Add(Me.lblCapMeasRange)
        Me.pnlParameters.Controls.Add(Me.lblCapVBias)
        Me.pnlParameters.Controls.Add(Me.lblCapDevice)
        Me.pnlParameters.Controls.Add(Me.lblCapYAxis)
        Me.pnlParameters.Controls.Add(Me.lblCapShowOption)
        Me.pnlParameters.Controls.Add(Me.lblCapFieldSetDelay)
        Me.pnlParameters.Controls.Add(Me.lblCapField)
        Me.pnlParameters.Controls.Add(Me.lblCapSamples)
        Me.pnlParameters.Location = New System.Drawing.Point(541, 2)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(333, 197)
        Me.pnlParameters.TabIndex = 0
        '
        'txtDiscardSamples
        '
        Me.txtDiscardSamples.AcceptsReturn = True
        Me.txtDiscardSamples.Location = New System.Drawing.Point(104, 146)
        Me.txtDiscardSamples.MaxLength = 0
        Me.txtDiscardSamples.Name = "txtDiscardSamples"
        Me.txtDiscardSamples.Size = New System.Drawing.Size(57, 20)
        Me.txtDiscardSamples.TabIndex = 18
        Me.txtDiscardSamples.Tag = "From"
        '
        'cmbMeasRange
        '
        Me.cmbMeasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasRange.Items.AddRange(New Object() {"325 ", "150 ", "50 ", "15 ", "5 ", "3.3 ", "1.5 ", "0.5 ", "0.15 ", "0.05 "})
        Me.cmbMeasRange.Location = New System.Drawing.Point(104, 83)
        Me.cmbMeasRange.Name = "cmbMeasRange"
        Me.cmbMeasRange.Size = New System.Drawing.Size(117, 21)
        Me.cmbMeasRange.TabIndex = 12
        '
        'txtVBias
        '
        Me.txtVBias.AcceptsReturn = True
        Me.txtVBias.Location = New System.Drawing.Point(278, 2)
        Me.txtVBias.MaxLength = 0
        Me.txtVBias.Name = "txtVBias"
        Me.txtVBias.Size = New System.Drawing.Size(49, 20)
        Me.txtVBias.TabIndex = 3
        Me.txtVBias.Tag = "Averages"
        '
        'cmbDevice
        '
        Me.cmbDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevice.Location = New System.Drawing.Point(104, 2)
        Me.cmbDevice.Name = "cmbDevice"
        Me.cmbDevice.Size = New System.Drawing.Size(103, 21)
        Me.cmbDevice.TabIndex = 1
        '
        'cmbYAxis
        '
        Me.cmbYAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYAxis.Items.AddRange(New Object() {"uA", "uA (abs)", "Ohm", "4pt mV"})
        Me.cmbYAxis.Location = New System.Drawing.Point(104, 125)
        Me.cmbYAxis.Name = "cmbYAxis"
        Me.cmbYAxis.Size = New System.Drawing.Size(75, 21)
        Me.cmbYAxis.TabIndex = 16
        '
        'cmbXAxis
        '
        Me.cmbXAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXAxis.Items.AddRange(New Object() {"Sample#", "Time (ms)", "Field (Oe)"})
        Me.cmbXAxis.Location = New System.Drawing.Point(104, 104)
        Me.cmbXAxis.Name = "cmbXAxis"
        Me.cmbXAxis.Size = New System.Drawing.Size(75, 21)
        Me.cmbXAxis.TabIndex = 14
        '
        'txtSampleTime
        '
        Me.txtSampleTime.AcceptsReturn = True
        Me.txtSampleTime.Location = New System.Drawing.Point(104, 63)
        Me.txtSampleTime.MaxLength = 0
        Me.txtSampleTime.Name = "txtSampleTime"
        Me.txtSampleTime.Size = New System.Drawing.Size(57, 20)
        Me.txtSampleTime.TabIndex = 9
        Me.txtSampleTime.Tag = "From"
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.Location = New System.Drawing.Point(104, 23)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(223, 20)
        Me.txtField.TabIndex = 5
        Me.txtField.Tag = "Field or Pattern"
        '
        'txtSamples
        '
        Me.txtSamples.AcceptsReturn = True
        Me.txtSamples.Location = New System.Drawing.Point(104, 43)
        Me.txtSamples.MaxLength = 0
        Me.txtSamples.Name = "txtSamples"
        Me.txtSamples.Size = New System.Drawing.Size(57, 20)
        Me.txtSamples.TabIndex = 7
        Me.txtSamples.Tag = "From"
        '
        'btnStress
        '
        Me.btnStress.Checked = False
        Me.btnStress.Image = CType(resources.GetObject("btnStress.Image"), System.Drawing.Image)
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(250, 43)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(77, 40)
        Me.btnStress.TabIndex = 10
        Me.btnStress.Text = "Stress"
        Me.btnStress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCapDiscardSamples
        '
        Me.lblCapDiscardSamples.AutoSize = True
        Me.lblCapDiscardSamples.Location = New System.Drawing.Point(12, 146)
        Me.lblCapDiscardSamples.Name = "lblCapDiscardSamples"
        Me.lblCapDiscardSamples.Size = New System.Drawing.Size(86, 13)
        Me.lblCapDiscardSamples.TabIndex = 17
        Me.lblCapDiscardSamples.Text = "Discard Samples"
        Me.lblCapDiscardSamples.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapMeasRange
        '
        Me.lblCapMeasRange.AutoSize = True
        Me.lblCapMeasRange.Location = New System.Drawing.Point(23, 83)
        Me.lblCapMeasRange.Name = "lblCapMeasRange"
        Me.lblCapMeasRange.Size = New System.Drawing.Size(75, 13)
        Me.lblCapMeasRange.TabIndex = 11
        Me.lblCapMeasRange.Text = "Range (+/-uA)"
        Me.lblCapMeasRange.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapVBias
        '
        Me.lblCapVBias.AutoSize = True
        Me.lblCapVBias.Location = New System.Drawing.Point(214, 5)
        Me.lblCapVBias.Name = "lblCapVBias"
        Me.lblCapVBias.Size = New System.Drawing.Size(58, 13)
        Me.lblCapVBias.TabIndex = 2
        Me.lblCapVBias.Text = "VBias (mV)"
        Me.lblCapVBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapDevice
        '
        Me.lblCapDevice.AutoSize = True
        Me.lblCapDevice.Location = New System.Drawing.Point(57, 7)
        Me.lblCapDevice.Name = "lblCapDevice"
        Me.lblCapDevice.Size = New System.Drawing.Size(41, 13)
        Me.lblCapDevice.TabIndex = 0
        Me.lblCapDevice.Text = "Device"
        Me.lblCapDevice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapYAxis
        '
        Me.lblCapYAxis.AutoSize = True
        Me.lblCapYAxis.Location = New System.Drawing.Point(62, 125)
        Me.lblCapYAxis.Name = "lblCapYAxis"
        Me.lblCapYAxis.Size = New System.Drawing.Size(36, 13)
        Me.lblCapYAxis.TabIndex = 15
        Me.lblCapYAxis.Text = "Y Axis"
        '
        'lblCapShowOption
        '
        Me.lblCapShowOption.AutoSize = True
        Me.lblCapShowOption.Location = New System.Drawing.Point(62, 104)
        Me.lblCapShowOption.Name = "lblCapShowOption"
        Me.lblCapShowOption.Size = New System.Drawing.Size(36, 13)
        Me.lblCapShowOption.TabIndex = 13
        Me.lblCapShowOption.Text = "X Axis"
        '
        'lblCapFieldSetDelay
        '
        Me.lblCapFieldSetDelay.AutoSize = True
        Me.lblCapFieldSetDelay.Location = New System.Drawing.Point(10, 64)
        Me.lblCapFieldSetDelay.Name = "lblCapFieldSetDelay"
        Me.lblCapFieldSetDelay.Size = New System.Drawing.Size(88, 13)
        Me.lblCapFieldSetDelay.TabIndex = 8
        Me.lblCapFieldSetDelay.Text = "Sample Time (us)"
        Me.lblCapFieldSetDelay.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapField
        '
        Me.lblCapField.AutoSize = True
        Me.lblCapField.Location = New System.Drawing.Point(46, 26)
        Me.lblCapField.Name = "lblCapField"
        Me.lblCapField.Size = New System.Drawing.Size(52, 13)
        Me.lblCapField.TabIndex = 4
        Me.lblCapField.Text = "Field (Oe)"
        Me.lblCapField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCapSamples
        '
        Me.lblCapSamples.AutoSize = True
        Me.lblCapSamples.Location = New System.Drawing.Point(51, 45)
        Me.lblCapSamples.Name = "lblCapSamples"
        Me.lblCapSamples.Size = New System.Drawing.Size(47, 13)
        Me.lblCapSamples.TabIndex = 6
        Me.lblCapSamples.Text = "Samples"
        Me.lblCapSamples.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbChnl
        '
        Me.cmbChnl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChnl.Items.AddRange(New Object() {"Default", "CH0", "CH1"})
        Me.cmbChnl.Location = New System.Drawing.Point(104, 173)
        Me.cmbChnl.Name = "cmbChnl"
        Me.cmbChnl.Size = New System.Drawing.Size(84, 21)
        Me.cmbChnl.TabIndex = 47
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(52, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Channel"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucDCNoiseVB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Location = New System.Drawing.Point(91, 188)
        Me.Name = "ucDCNoiseVB"
        Me.Size = New System.Drawing.Size(876, 533)
        Me.Controls.SetChildIndex(Me.pnlParameters, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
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
    Public WithEvents cmbChnl As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
End Class
