<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResDelta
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtBiasDelay As System.Windows.Forms.TextBox
    Public WithEvents txtInc As System.Windows.Forms.TextBox
    Public WithEvents txtTo As System.Windows.Forms.TextBox
    Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents cmbColdResCurve As System.Windows.Forms.ComboBox
    Public WithEvents cmbBiasRange As System.Windows.Forms.ComboBox
    Public WithEvents cmbMeasureGain As System.Windows.Forms.ComboBox
    Public WithEvents cmbDevice As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents fme2xBARg3 As System.Windows.Forms.GroupBox
    Public WithEvents txtBiasOmit As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lblbiasOmit As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.txtBiasDelay = New System.Windows.Forms.TextBox()
        Me.txtInc = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.cmbColdResCurve = New System.Windows.Forms.ComboBox()
        Me.fme2xBARg3 = New System.Windows.Forms.GroupBox()
        Me.cmbBiasRange = New System.Windows.Forms.ComboBox()
        Me.cmbMeasureGain = New System.Windows.Forms.ComboBox()
        Me.cmbDevice = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtBiasOmit = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblbiasOmit = New System.Windows.Forms.Label()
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
        Me.pnlParams.SuspendLayout()
        Me.fme2xBARg3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 225)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(408, 423)
        Me.pnlMain.SplitterDistance = 81
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 423)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(79, 312)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(81, 423)
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(382, 170)
        Me.pnlParams.Controls.Add(Me.txtBiasDelay)
        Me.pnlParams.Controls.Add(Me.txtInc)
        Me.pnlParams.Controls.Add(Me.txtTo)
        Me.pnlParams.Controls.Add(Me.txtFrom)
        Me.pnlParams.Controls.Add(Me.txtAvg)
        Me.pnlParams.Controls.Add(Me.txtField)
        Me.pnlParams.Controls.Add(Me.txtCycles)
        Me.pnlParams.Controls.Add(Me.cmbColdResCurve)
        Me.pnlParams.Controls.Add(Me.fme2xBARg3)
        Me.pnlParams.Controls.Add(Me.txtBiasOmit)
        Me.pnlParams.Controls.Add(Me.Label11)
        Me.pnlParams.Controls.Add(Me.Label5)
        Me.pnlParams.Controls.Add(Me.Label6)
        Me.pnlParams.Controls.Add(Me.Label7)
        Me.pnlParams.Controls.Add(Me.Label8)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.lblbiasOmit)
        Me.pnlParams.Location = New System.Drawing.Point(409, 2)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(382, 170)
        Me.pnlParams.TabIndex = 0
        '
        'txtBiasDelay
        '
        Me.txtBiasDelay.AcceptsReturn = True
        Me.txtBiasDelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasDelay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasDelay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBiasDelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasDelay.Location = New System.Drawing.Point(310, 112)
        Me.txtBiasDelay.MaxLength = 0
        Me.txtBiasDelay.Name = "txtBiasDelay"
        Me.txtBiasDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBiasDelay.Size = New System.Drawing.Size(49, 20)
        Me.txtBiasDelay.TabIndex = 18
        Me.txtBiasDelay.Tag = "Field"
        '
        'txtInc
        '
        Me.txtInc.AcceptsReturn = True
        Me.txtInc.Location = New System.Drawing.Point(113, 92)
        Me.txtInc.MaxLength = 0
        Me.txtInc.Name = "txtInc"
        Me.txtInc.Size = New System.Drawing.Size(49, 20)
        Me.txtInc.TabIndex = 9
        Me.txtInc.Tag = "IncBias"
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.Location = New System.Drawing.Point(113, 72)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(49, 20)
        Me.txtTo.TabIndex = 7
        Me.txtTo.Tag = "ToBias"
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.Location = New System.Drawing.Point(113, 52)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(49, 20)
        Me.txtFrom.TabIndex = 5
        Me.txtFrom.Tag = "FromBias"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.Location = New System.Drawing.Point(113, 32)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 3
        Me.txtAvg.Tag = "Averages"
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.Location = New System.Drawing.Point(113, 112)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(49, 20)
        Me.txtField.TabIndex = 11
        Me.txtField.Tag = "Field"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.Location = New System.Drawing.Point(113, 12)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 1
        Me.txtCycles.Tag = "Cycles"
        '
        'cmbColdResCurve
        '
        Me.cmbColdResCurve.BackColor = System.Drawing.SystemColors.Window
        Me.cmbColdResCurve.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbColdResCurve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColdResCurve.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbColdResCurve.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbColdResCurve.Location = New System.Drawing.Point(113, 143)
        Me.cmbColdResCurve.Name = "cmbColdResCurve"
        Me.cmbColdResCurve.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbColdResCurve.Size = New System.Drawing.Size(115, 22)
        Me.cmbColdResCurve.TabIndex = 13
        '
        'fme2xBARg3
        '
        Me.fme2xBARg3.BackColor = System.Drawing.SystemColors.Control
        Me.fme2xBARg3.Controls.Add(Me.cmbBiasRange)
        Me.fme2xBARg3.Controls.Add(Me.cmbMeasureGain)
        Me.fme2xBARg3.Controls.Add(Me.cmbDevice)
        Me.fme2xBARg3.Controls.Add(Me.Label4)
        Me.fme2xBARg3.Controls.Add(Me.Label10)
        Me.fme2xBARg3.Controls.Add(Me.Label9)
        Me.fme2xBARg3.Location = New System.Drawing.Point(168, 4)
        Me.fme2xBARg3.Name = "fme2xBARg3"
        Me.fme2xBARg3.Padding = New System.Windows.Forms.Padding(0)
        Me.fme2xBARg3.Size = New System.Drawing.Size(197, 83)
        Me.fme2xBARg3.TabIndex = 14
        Me.fme2xBARg3.TabStop = False
        Me.fme2xBARg3.Text = "Tooling Specific"
        '
        'cmbBiasRange
        '
        Me.cmbBiasRange.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasRange.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbBiasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasRange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbBiasRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasRange.Location = New System.Drawing.Point(88, 52)
        Me.cmbBiasRange.Name = "cmbBiasRange"
        Me.cmbBiasRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbBiasRange.Size = New System.Drawing.Size(103, 22)
        Me.cmbBiasRange.TabIndex = 5
        '
        'cmbMeasureGain
        '
        Me.cmbMeasureGain.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMeasureGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMeasureGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasureGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMeasureGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMeasureGain.Location = New System.Drawing.Point(88, 32)
        Me.cmbMeasureGain.Name = "cmbMeasureGain"
        Me.cmbMeasureGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMeasureGain.Size = New System.Drawing.Size(103, 22)
        Me.cmbMeasureGain.TabIndex = 3
        '
        'cmbDevice
        '
        Me.cmbDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevice.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDevice.Location = New System.Drawing.Point(88, 11)
        Me.cmbDevice.Name = "cmbDevice"
        Me.cmbDevice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDevice.Size = New System.Drawing.Size(103, 21)
        Me.cmbDevice.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Bias Range "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Measure Range"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Device "
        '
        'txtBiasOmit
        '
        Me.txtBiasOmit.AcceptsReturn = True
        Me.txtBiasOmit.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasOmit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasOmit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBiasOmit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasOmit.Location = New System.Drawing.Point(310, 92)
        Me.txtBiasOmit.MaxLength = 0
        Me.txtBiasOmit.Name = "txtBiasOmit"
        Me.txtBiasOmit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBiasOmit.Size = New System.Drawing.Size(49, 20)
        Me.txtBiasOmit.TabIndex = 16
        Me.txtBiasOmit.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(227, 115)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Step Delay (ms)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(52, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Averages:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(15, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Sweep Bias From:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(25, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Sweep Bias To:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(27, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Bias Increment:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(5, 115)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Magnetic Field (Oe):"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(66, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Cycles:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Location = New System.Drawing.Point(2, 146)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Resitance Trendline:"
        '
        'lblbiasOmit
        '
        Me.lblbiasOmit.AutoSize = True
        Me.lblbiasOmit.BackColor = System.Drawing.SystemColors.Control
        Me.lblbiasOmit.Location = New System.Drawing.Point(240, 95)
        Me.lblbiasOmit.Name = "lblbiasOmit"
        Me.lblbiasOmit.Size = New System.Drawing.Size(68, 13)
        Me.lblbiasOmit.TabIndex = 15
        Me.lblbiasOmit.Text = "Skip Bias +/-"
        '
        'ucResDelta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(65, 171)
        Me.Name = "ucResDelta"
        Me.Size = New System.Drawing.Size(793, 446)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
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
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.fme2xBARg3.ResumeLayout(False)
        Me.fme2xBARg3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
