<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRIADiag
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
	Public WithEvents chkResetbeforeMeas As System.Windows.Forms.CheckBox
	Public WithEvents cmdResistance As System.Windows.Forms.Button
	Public WithEvents btnReset As System.Windows.Forms.Button
	Public WithEvents cmdCalibrate As System.Windows.Forms.Button
	Public WithEvents cmbSamples As System.Windows.Forms.ComboBox
	Public WithEvents cmdMeasureInductance As System.Windows.Forms.Button
	Public WithEvents btnVCO As System.Windows.Forms.Button
	Public WithEvents btnRes As System.Windows.Forms.Button
	Public WithEvents lblSamples As System.Windows.Forms.Label
	Public WithEvents lblInductance As System.Windows.Forms.Label
	Public WithEvents lblVCO As System.Windows.Forms.Label
	Public WithEvents lblRes As System.Windows.Forms.Label
	Public WithEvents fmeMeasure As System.Windows.Forms.GroupBox
	Public WithEvents grfData As Gigasoft.ProEssentials.Pesgo
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRIADiag))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkResetbeforeMeas = New System.Windows.Forms.CheckBox
        Me.cmdResistance = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.cmdCalibrate = New System.Windows.Forms.Button
        Me.fmeMeasure = New System.Windows.Forms.GroupBox
        Me.cmbSamples = New System.Windows.Forms.ComboBox
        Me.cmdMeasureInductance = New System.Windows.Forms.Button
        Me.btnVCO = New System.Windows.Forms.Button
        Me.btnRes = New System.Windows.Forms.Button
        Me.lblSamples = New System.Windows.Forms.Label
        Me.lblInductance = New System.Windows.Forms.Label
        Me.lblVCO = New System.Windows.Forms.Label
        Me.lblRes = New System.Windows.Forms.Label
        Me.grfData = New Gigasoft.ProEssentials.Pesgo
        Me.txtDelay = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.fmeMeasure.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkResetbeforeMeas
        '
        Me.chkResetbeforeMeas.BackColor = System.Drawing.SystemColors.Control
        Me.chkResetbeforeMeas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResetbeforeMeas.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkResetbeforeMeas.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResetbeforeMeas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResetbeforeMeas.Location = New System.Drawing.Point(153, 163)
        Me.chkResetbeforeMeas.Name = "chkResetbeforeMeas"
        Me.chkResetbeforeMeas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkResetbeforeMeas.Size = New System.Drawing.Size(75, 53)
        Me.chkResetbeforeMeas.TabIndex = 17
        Me.chkResetbeforeMeas.Text = "Reset before Measure"
        Me.chkResetbeforeMeas.UseVisualStyleBackColor = False
        '
        'cmdResistance
        '
        Me.cmdResistance.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResistance.Location = New System.Drawing.Point(4, 163)
        Me.cmdResistance.Name = "cmdResistance"
        Me.cmdResistance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResistance.Size = New System.Drawing.Size(143, 25)
        Me.cmdResistance.TabIndex = 15
        Me.cmdResistance.Text = "Calibrate Resistance"
        Me.cmdResistance.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnReset.Location = New System.Drawing.Point(149, 135)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnReset.Size = New System.Drawing.Size(86, 25)
        Me.btnReset.TabIndex = 12
        Me.btnReset.Text = "RESET PLL"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'cmdCalibrate
        '
        Me.cmdCalibrate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCalibrate.Location = New System.Drawing.Point(4, 135)
        Me.cmdCalibrate.Name = "cmdCalibrate"
        Me.cmdCalibrate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCalibrate.Size = New System.Drawing.Size(143, 25)
        Me.cmdCalibrate.TabIndex = 11
        Me.cmdCalibrate.Text = "Calibrate Inductance"
        Me.cmdCalibrate.UseVisualStyleBackColor = True
        '
        'fmeMeasure
        '
        Me.fmeMeasure.BackColor = System.Drawing.SystemColors.Control
        Me.fmeMeasure.Controls.Add(Me.cmbSamples)
        Me.fmeMeasure.Controls.Add(Me.cmdMeasureInductance)
        Me.fmeMeasure.Controls.Add(Me.btnVCO)
        Me.fmeMeasure.Controls.Add(Me.btnRes)
        Me.fmeMeasure.Controls.Add(Me.lblSamples)
        Me.fmeMeasure.Controls.Add(Me.lblInductance)
        Me.fmeMeasure.Controls.Add(Me.lblVCO)
        Me.fmeMeasure.Controls.Add(Me.lblRes)
        Me.fmeMeasure.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmeMeasure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fmeMeasure.Location = New System.Drawing.Point(4, 12)
        Me.fmeMeasure.Name = "fmeMeasure"
        Me.fmeMeasure.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeMeasure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeMeasure.Size = New System.Drawing.Size(231, 122)
        Me.fmeMeasure.TabIndex = 4
        Me.fmeMeasure.TabStop = False
        Me.fmeMeasure.Text = "Measurements"
        '
        'cmbSamples
        '
        Me.cmbSamples.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSamples.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSamples.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSamples.Location = New System.Drawing.Point(150, 14)
        Me.cmbSamples.Name = "cmbSamples"
        Me.cmbSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSamples.Size = New System.Drawing.Size(69, 22)
        Me.cmbSamples.TabIndex = 13
        Me.cmbSamples.Text = "1"
        '
        'cmdMeasureInductance
        '
        Me.cmdMeasureInductance.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMeasureInductance.Location = New System.Drawing.Point(8, 89)
        Me.cmdMeasureInductance.Name = "cmdMeasureInductance"
        Me.cmdMeasureInductance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMeasureInductance.Size = New System.Drawing.Size(141, 27)
        Me.cmdMeasureInductance.TabIndex = 9
        Me.cmdMeasureInductance.Text = "Inductance"
        Me.cmdMeasureInductance.UseVisualStyleBackColor = True
        '
        'btnVCO
        '
        Me.btnVCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnVCO.Location = New System.Drawing.Point(8, 61)
        Me.btnVCO.Name = "btnVCO"
        Me.btnVCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnVCO.Size = New System.Drawing.Size(141, 27)
        Me.btnVCO.TabIndex = 6
        Me.btnVCO.Text = "VCO"
        Me.btnVCO.UseVisualStyleBackColor = True
        '
        'btnRes
        '
        Me.btnRes.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRes.Location = New System.Drawing.Point(8, 35)
        Me.btnRes.Name = "btnRes"
        Me.btnRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRes.Size = New System.Drawing.Size(141, 25)
        Me.btnRes.TabIndex = 5
        Me.btnRes.Text = "Resistance"
        Me.btnRes.UseVisualStyleBackColor = True
        '
        'lblSamples
        '
        Me.lblSamples.AutoSize = True
        Me.lblSamples.BackColor = System.Drawing.SystemColors.Control
        Me.lblSamples.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSamples.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSamples.Location = New System.Drawing.Point(8, 15)
        Me.lblSamples.Name = "lblSamples"
        Me.lblSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSamples.Size = New System.Drawing.Size(101, 14)
        Me.lblSamples.TabIndex = 14
        Me.lblSamples.Text = "Number of Samples"
        '
        'lblInductance
        '
        Me.lblInductance.BackColor = System.Drawing.SystemColors.Window
        Me.lblInductance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInductance.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInductance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInductance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblInductance.Location = New System.Drawing.Point(150, 94)
        Me.lblInductance.Name = "lblInductance"
        Me.lblInductance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInductance.Size = New System.Drawing.Size(69, 19)
        Me.lblInductance.TabIndex = 10
        '
        'lblVCO
        '
        Me.lblVCO.BackColor = System.Drawing.SystemColors.Window
        Me.lblVCO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVCO.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVCO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblVCO.Location = New System.Drawing.Point(150, 66)
        Me.lblVCO.Name = "lblVCO"
        Me.lblVCO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVCO.Size = New System.Drawing.Size(69, 21)
        Me.lblVCO.TabIndex = 8
        '
        'lblRes
        '
        Me.lblRes.BackColor = System.Drawing.SystemColors.Window
        Me.lblRes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblRes.Location = New System.Drawing.Point(150, 39)
        Me.lblRes.Name = "lblRes"
        Me.lblRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRes.Size = New System.Drawing.Size(69, 21)
        Me.lblRes.TabIndex = 7
        '
        'grfData
        '
        Me.grfData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grfData.Location = New System.Drawing.Point(4, 220)
        Me.grfData.Name = "grfData"
        Me.grfData.Size = New System.Drawing.Size(463, 148)
        Me.grfData.TabIndex = 16
        '
        'txtDelay
        '
        Me.txtDelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtDelay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelay.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtDelay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDelay.Location = New System.Drawing.Point(254, 179)
        Me.txtDelay.Name = "txtDelay"
        Me.txtDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDelay.Size = New System.Drawing.Size(69, 20)
        Me.txtDelay.TabIndex = 18
        Me.txtDelay.Text = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(251, 163)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Delay (ms)"
        '
        'frmRIADiag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 381)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDelay)
        Me.Controls.Add(Me.chkResetbeforeMeas)
        Me.Controls.Add(Me.cmdResistance)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.cmdCalibrate)
        Me.Controls.Add(Me.fmeMeasure)
        Me.Controls.Add(Me.grfData)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 42)
        Me.Name = "frmRIADiag"
        Me.Text = "RIA Daughter Card Diagnostics"
        Me.fmeMeasure.ResumeLayout(False)
        Me.fmeMeasure.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
    Public WithEvents txtDelay As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
#End Region 
End Class
