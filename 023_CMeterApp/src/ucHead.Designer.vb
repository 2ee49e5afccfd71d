<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucHead
    Inherits Quasi97.ucGenericTestForm 'NOTE: ucHead is derivative from GenericTestForm by 8/15/13
	
	'Form overrides dispose to clean up the component list.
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
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtDelayBetweenCycles As System.Windows.Forms.TextBox
    Public WithEvents txtMaxRes As System.Windows.Forms.TextBox
    Public WithEvents cmbPlotOpt As System.Windows.Forms.ComboBox
    Public WithEvents txtResTimeout As System.Windows.Forms.TextBox
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Public WithEvents pnlParameters As System.Windows.Forms.Panel
    Private WithEvents lblCapTimeout As System.Windows.Forms.Label
    Friend WithEvents lblCapResTimeoutMs As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Label7 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Me.lblCapResTimeoutMs = New System.Windows.Forms.Label()
        Me.lblCapTimeout = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParameters = New System.Windows.Forms.Panel()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.txtDelayBetweenCycles = New System.Windows.Forms.TextBox()
        Me.txtMaxRes = New System.Windows.Forms.TextBox()
        Me.cmbPlotOpt = New System.Windows.Forms.ComboBox()
        Me.txtResTimeout = New System.Windows.Forms.TextBox()
        Me.btnPreConditioning = New System.Windows.Forms.Button()
        Label7 = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        Label3 = New System.Windows.Forms.Label()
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
        Me.tbResults.Size = New System.Drawing.Size(321, 258)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(679, 456)
        Me.pnlMain.SplitterDistance = 352
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 456)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(350, 345)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(352, 456)
        '
        'Label7
        '
        Label7.AutoSize = True
        Label7.Location = New System.Drawing.Point(94, 10)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(38, 13)
        Label7.TabIndex = 24
        Label7.Text = "Cycles"
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(76, 30)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(56, 13)
        Label2.TabIndex = 22
        Label2.Text = "Delay (ms)"
        '
        'lblCapResTimeoutMs
        '
        Me.lblCapResTimeoutMs.AutoSize = True
        Me.lblCapResTimeoutMs.Location = New System.Drawing.Point(1, 50)
        Me.lblCapResTimeoutMs.Name = "lblCapResTimeoutMs"
        Me.lblCapResTimeoutMs.Size = New System.Drawing.Size(131, 13)
        Me.lblCapResTimeoutMs.TabIndex = 21
        Me.lblCapResTimeoutMs.Text = "Trim Resistance @ MOhm"
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(198, 10)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(25, 13)
        Label3.TabIndex = 20
        Label3.Text = "Plot"
        '
        'lblCapTimeout
        '
        Me.lblCapTimeout.AutoSize = True
        Me.lblCapTimeout.Location = New System.Drawing.Point(65, 70)
        Me.lblCapTimeout.Name = "lblCapTimeout"
        Me.lblCapTimeout.Size = New System.Drawing.Size(67, 13)
        Me.lblCapTimeout.TabIndex = 19
        Me.lblCapTimeout.Text = "Timeout (ms)"
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(356, 153)
        Me.pnlParameters.Controls.Add(Me.txtCycles)
        Me.pnlParameters.Controls.Add(Me.txtDelayBetweenCycles)
        Me.pnlParameters.Controls.Add(Me.txtMaxRes)
        Me.pnlParameters.Controls.Add(Me.cmbPlotOpt)
        Me.pnlParameters.Controls.Add(Me.txtResTimeout)
        Me.pnlParameters.Controls.Add(Label7)
        Me.pnlParameters.Controls.Add(Me.btnPreConditioning)
        Me.pnlParameters.Controls.Add(Label2)
        Me.pnlParameters.Controls.Add(Me.lblCapResTimeoutMs)
        Me.pnlParameters.Controls.Add(Label3)
        Me.pnlParameters.Controls.Add(Me.lblCapTimeout)
        Me.pnlParameters.Location = New System.Drawing.Point(487, 2)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(356, 166)
        Me.pnlParameters.TabIndex = 13
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(138, 7)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 18
        Me.txtCycles.Text = "1"
        '
        'txtDelayBetweenCycles
        '
        Me.txtDelayBetweenCycles.AcceptsReturn = True
        Me.txtDelayBetweenCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtDelayBetweenCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDelayBetweenCycles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelayBetweenCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDelayBetweenCycles.Location = New System.Drawing.Point(138, 27)
        Me.txtDelayBetweenCycles.MaxLength = 0
        Me.txtDelayBetweenCycles.Name = "txtDelayBetweenCycles"
        Me.txtDelayBetweenCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDelayBetweenCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtDelayBetweenCycles.TabIndex = 17
        Me.txtDelayBetweenCycles.Text = "0"
        '
        'txtMaxRes
        '
        Me.txtMaxRes.AcceptsReturn = True
        Me.txtMaxRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxRes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxRes.Location = New System.Drawing.Point(138, 47)
        Me.txtMaxRes.MaxLength = 0
        Me.txtMaxRes.Name = "txtMaxRes"
        Me.txtMaxRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxRes.Size = New System.Drawing.Size(77, 20)
        Me.txtMaxRes.TabIndex = 16
        Me.txtMaxRes.Text = "0"
        '
        'cmbPlotOpt
        '
        Me.cmbPlotOpt.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPlotOpt.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPlotOpt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlotOpt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPlotOpt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPlotOpt.Items.AddRange(New Object() {"Capacitance 1", "Resistance 1", "Capacitance 2", "Resistance 2"})
        Me.cmbPlotOpt.Location = New System.Drawing.Point(224, 7)
        Me.cmbPlotOpt.Name = "cmbPlotOpt"
        Me.cmbPlotOpt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPlotOpt.Size = New System.Drawing.Size(99, 22)
        Me.cmbPlotOpt.TabIndex = 15
        '
        'txtResTimeout
        '
        Me.txtResTimeout.AcceptsReturn = True
        Me.txtResTimeout.BackColor = System.Drawing.SystemColors.Window
        Me.txtResTimeout.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResTimeout.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResTimeout.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResTimeout.Location = New System.Drawing.Point(138, 67)
        Me.txtResTimeout.MaxLength = 0
        Me.txtResTimeout.Name = "txtResTimeout"
        Me.txtResTimeout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResTimeout.Size = New System.Drawing.Size(77, 20)
        Me.txtResTimeout.TabIndex = 14
        Me.txtResTimeout.Text = "0"
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = Global.CMeterApp.My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(68, 87)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(147, 38)
        Me.btnPreConditioning.TabIndex = 23
        Me.btnPreConditioning.Text = "PreConditioning"
        Me.btnPreConditioning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ucHead
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "ucHead"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(845, 577)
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
End Class
