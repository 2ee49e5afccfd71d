<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNoiseSourceDiag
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents spnBE As System.Windows.Forms.NumericUpDown
    Public WithEvents chkNSon As System.Windows.Forms.CheckBox
    Public WithEvents txtVoltage As System.Windows.Forms.TextBox
    Public WithEvents txtFreq As System.Windows.Forms.TextBox
    Public WithEvents cmdMeasureAtFreq As System.Windows.Forms.Button
    Public WithEvents txtBiasTo As System.Windows.Forms.TextBox
    Public WithEvents txtBiasFrom As System.Windows.Forms.TextBox
    Public WithEvents txtFreqFrom As System.Windows.Forms.TextBox
    Public WithEvents txtFreqTo As System.Windows.Forms.TextBox
    Public WithEvents txtInc As System.Windows.Forms.TextBox
    Public WithEvents cmdCalibrateNoise As System.Windows.Forms.Button
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents txtDACBE As System.Windows.Forms.TextBox
    Public WithEvents txtDACnBE As System.Windows.Forms.TextBox
    Public WithEvents spBE As System.Windows.Forms.NumericUpDown
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents lblnotBE As System.Windows.Forms.Label
    Public WithEvents lblBE As System.Windows.Forms.Label
    '**NOTE: The following procedure is required by the Windows Form Designer
    '**It can be modified using the Windows Form Designer.  
    '**Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.spnBE = New System.Windows.Forms.NumericUpDown
        Me.chkNSon = New System.Windows.Forms.CheckBox
        Me.txtVoltage = New System.Windows.Forms.TextBox
        Me.txtFreq = New System.Windows.Forms.TextBox
        Me.cmdMeasureAtFreq = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.txtBiasTo = New System.Windows.Forms.TextBox
        Me.txtBiasFrom = New System.Windows.Forms.TextBox
        Me.txtFreqFrom = New System.Windows.Forms.TextBox
        Me.txtFreqTo = New System.Windows.Forms.TextBox
        Me.txtInc = New System.Windows.Forms.TextBox
        Me.cmdCalibrateNoise = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDACBE = New System.Windows.Forms.TextBox
        Me.txtDACnBE = New System.Windows.Forms.TextBox
        Me.spBE = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblnotBE = New System.Windows.Forms.Label
        Me.lblBE = New System.Windows.Forms.Label
        CType(Me.spnBE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.spBE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spnBE
        '
        Me.spnBE.BackColor = System.Drawing.Color.Red
        Me.spnBE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spnBE.Location = New System.Drawing.Point(139, 4)
        Me.spnBE.Name = "spnBE"
        Me.spnBE.Size = New System.Drawing.Size(16, 20)
        Me.spnBE.TabIndex = 26
        '
        'chkNSon
        '
        Me.chkNSon.BackColor = System.Drawing.SystemColors.Control
        Me.chkNSon.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNSon.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNSon.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNSon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNSon.Location = New System.Drawing.Point(10, 52)
        Me.chkNSon.Name = "chkNSon"
        Me.chkNSon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNSon.Size = New System.Drawing.Size(123, 18)
        Me.chkNSon.TabIndex = 25
        Me.chkNSon.Text = "Noise Source ON"
        Me.chkNSon.UseVisualStyleBackColor = False
        '
        'txtVoltage
        '
        Me.txtVoltage.AcceptsReturn = True
        Me.txtVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.txtVoltage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVoltage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVoltage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVoltage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVoltage.Location = New System.Drawing.Point(160, 76)
        Me.txtVoltage.MaxLength = 0
        Me.txtVoltage.Name = "txtVoltage"
        Me.txtVoltage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVoltage.Size = New System.Drawing.Size(73, 20)
        Me.txtVoltage.TabIndex = 24
        '
        'txtFreq
        '
        Me.txtFreq.AcceptsReturn = True
        Me.txtFreq.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreq.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreq.Location = New System.Drawing.Point(90, 76)
        Me.txtFreq.MaxLength = 0
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreq.Size = New System.Drawing.Size(65, 20)
        Me.txtFreq.TabIndex = 23
        Me.txtFreq.Text = "200"
        '
        'cmdMeasureAtFreq
        '
        Me.cmdMeasureAtFreq.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMeasureAtFreq.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMeasureAtFreq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMeasureAtFreq.Location = New System.Drawing.Point(10, 69)
        Me.cmdMeasureAtFreq.Name = "cmdMeasureAtFreq"
        Me.cmdMeasureAtFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMeasureAtFreq.Size = New System.Drawing.Size(73, 31)
        Me.cmdMeasureAtFreq.TabIndex = 22
        Me.cmdMeasureAtFreq.Text = "Measure at Freq(MHz)"
        Me.cmdMeasureAtFreq.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.txtBiasTo)
        Me.Frame2.Controls.Add(Me.txtBiasFrom)
        Me.Frame2.Controls.Add(Me.txtFreqFrom)
        Me.Frame2.Controls.Add(Me.txtFreqTo)
        Me.Frame2.Controls.Add(Me.txtInc)
        Me.Frame2.Controls.Add(Me.cmdCalibrateNoise)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.Controls.Add(Me.Label6)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Location = New System.Drawing.Point(2, 106)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(233, 164)
        Me.Frame2.TabIndex = 8
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Noise Calibration"
        '
        'txtBiasTo
        '
        Me.txtBiasTo.AcceptsReturn = True
        Me.txtBiasTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBiasTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasTo.Location = New System.Drawing.Point(126, 115)
        Me.txtBiasTo.MaxLength = 0
        Me.txtBiasTo.Name = "txtBiasTo"
        Me.txtBiasTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBiasTo.Size = New System.Drawing.Size(65, 20)
        Me.txtBiasTo.TabIndex = 19
        Me.txtBiasTo.Text = "29"
        '
        'txtBiasFrom
        '
        Me.txtBiasFrom.AcceptsReturn = True
        Me.txtBiasFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBiasFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasFrom.Location = New System.Drawing.Point(126, 92)
        Me.txtBiasFrom.MaxLength = 0
        Me.txtBiasFrom.Name = "txtBiasFrom"
        Me.txtBiasFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBiasFrom.Size = New System.Drawing.Size(65, 20)
        Me.txtBiasFrom.TabIndex = 17
        Me.txtBiasFrom.Text = "9"
        '
        'txtFreqFrom
        '
        Me.txtFreqFrom.AcceptsReturn = True
        Me.txtFreqFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreqFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreqFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreqFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreqFrom.Location = New System.Drawing.Point(126, 22)
        Me.txtFreqFrom.MaxLength = 0
        Me.txtFreqFrom.Name = "txtFreqFrom"
        Me.txtFreqFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreqFrom.Size = New System.Drawing.Size(65, 20)
        Me.txtFreqFrom.TabIndex = 12
        Me.txtFreqFrom.Text = "200"
        '
        'txtFreqTo
        '
        Me.txtFreqTo.AcceptsReturn = True
        Me.txtFreqTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreqTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreqTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreqTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreqTo.Location = New System.Drawing.Point(126, 45)
        Me.txtFreqTo.MaxLength = 0
        Me.txtFreqTo.Name = "txtFreqTo"
        Me.txtFreqTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreqTo.Size = New System.Drawing.Size(65, 20)
        Me.txtFreqTo.TabIndex = 11
        Me.txtFreqTo.Text = "10000"
        '
        'txtInc
        '
        Me.txtInc.AcceptsReturn = True
        Me.txtInc.BackColor = System.Drawing.SystemColors.Window
        Me.txtInc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInc.Location = New System.Drawing.Point(126, 69)
        Me.txtInc.MaxLength = 0
        Me.txtInc.Name = "txtInc"
        Me.txtInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInc.Size = New System.Drawing.Size(65, 20)
        Me.txtInc.TabIndex = 10
        Me.txtInc.Text = "50"
        '
        'cmdCalibrateNoise
        '
        Me.cmdCalibrateNoise.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateNoise.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCalibrateNoise.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalibrateNoise.Location = New System.Drawing.Point(8, 134)
        Me.cmdCalibrateNoise.Name = "cmdCalibrateNoise"
        Me.cmdCalibrateNoise.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCalibrateNoise.Size = New System.Drawing.Size(185, 27)
        Me.cmdCalibrateNoise.TabIndex = 9
        Me.cmdCalibrateNoise.Text = "Calibrate Noise"
        Me.cmdCalibrateNoise.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(14, 114)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(91, 19)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Bias To"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(14, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(105, 18)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Bias From"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(85, 18)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Freq From (MHz)"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(81, 16)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Freq To (MHz)"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(79, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Inc (MHz)"
        '
        'txtDACBE
        '
        Me.txtDACBE.AcceptsReturn = True
        Me.txtDACBE.BackColor = System.Drawing.SystemColors.Window
        Me.txtDACBE.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDACBE.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDACBE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDACBE.Location = New System.Drawing.Point(90, 26)
        Me.txtDACBE.MaxLength = 0
        Me.txtDACBE.Name = "txtDACBE"
        Me.txtDACBE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDACBE.Size = New System.Drawing.Size(49, 20)
        Me.txtDACBE.TabIndex = 7
        Me.txtDACBE.Text = "29"
        '
        'txtDACnBE
        '
        Me.txtDACnBE.AcceptsReturn = True
        Me.txtDACnBE.BackColor = System.Drawing.SystemColors.Window
        Me.txtDACnBE.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDACnBE.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDACnBE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDACnBE.Location = New System.Drawing.Point(90, 4)
        Me.txtDACnBE.MaxLength = 0
        Me.txtDACnBE.Name = "txtDACnBE"
        Me.txtDACnBE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDACnBE.Size = New System.Drawing.Size(49, 20)
        Me.txtDACnBE.TabIndex = 6
        Me.txtDACnBE.Text = "9"
        '
        'spBE
        '
        Me.spBE.BackColor = System.Drawing.Color.Red
        Me.spBE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spBE.Location = New System.Drawing.Point(139, 27)
        Me.spBE.Name = "spBE"
        Me.spBE.Size = New System.Drawing.Size(16, 20)
        Me.spBE.TabIndex = 27
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(12, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(68, 14)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Set BE Level"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(12, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(74, 14)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Set nBE Level"
        '
        'lblnotBE
        '
        Me.lblnotBE.BackColor = System.Drawing.SystemColors.Window
        Me.lblnotBE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblnotBE.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblnotBE.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnotBE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnotBE.Location = New System.Drawing.Point(158, 7)
        Me.lblnotBE.Name = "lblnotBE"
        Me.lblnotBE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblnotBE.Size = New System.Drawing.Size(57, 16)
        Me.lblnotBE.TabIndex = 5
        '
        'lblBE
        '
        Me.lblBE.BackColor = System.Drawing.SystemColors.Window
        Me.lblBE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBE.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBE.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblBE.Location = New System.Drawing.Point(158, 26)
        Me.lblBE.Name = "lblBE"
        Me.lblBE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBE.Size = New System.Drawing.Size(57, 16)
        Me.lblBE.TabIndex = 4
        '
        'frmNoiseSourceDiag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(242, 276)
        Me.Controls.Add(Me.spnBE)
        Me.Controls.Add(Me.chkNSon)
        Me.Controls.Add(Me.txtVoltage)
        Me.Controls.Add(Me.txtFreq)
        Me.Controls.Add(Me.cmdMeasureAtFreq)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.txtDACBE)
        Me.Controls.Add(Me.txtDACnBE)
        Me.Controls.Add(Me.spBE)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblnotBE)
        Me.Controls.Add(Me.lblBE)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "frmNoiseSourceDiag"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "114720 Noise Source Diagnostics"
        CType(Me.spnBE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.spBE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
