<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSysACSetHSA
    Inherits Quasi97.SysContainer

    'Control overrides dispose to clean up the component list.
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
        Me.cmbPreampRDxRDyGain = New System.Windows.Forms.ComboBox()
        Me.chkAdjustGainForMRRes = New System.Windows.Forms.CheckBox()
        Me.txtHSAPreampGainFormula = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmbPreampRDxRDyGain
        '
        Me.cmbPreampRDxRDyGain.Location = New System.Drawing.Point(105, 0)
        Me.cmbPreampRDxRDyGain.Name = "cmbPreampRDxRDyGain"
        Me.cmbPreampRDxRDyGain.Size = New System.Drawing.Size(82, 21)
        Me.cmbPreampRDxRDyGain.TabIndex = 185
        '
        'chkAdjustGainForMRRes
        '
        Me.chkAdjustGainForMRRes.AutoSize = True
        Me.chkAdjustGainForMRRes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAdjustGainForMRRes.Location = New System.Drawing.Point(19, 21)
        Me.chkAdjustGainForMRRes.Name = "chkAdjustGainForMRRes"
        Me.chkAdjustGainForMRRes.Size = New System.Drawing.Size(100, 17)
        Me.chkAdjustGainForMRRes.TabIndex = 187
        Me.chkAdjustGainForMRRes.Text = "Adjust AC Gain "
        Me.chkAdjustGainForMRRes.UseVisualStyleBackColor = False
        '
        'txtHSAPreampGainFormula
        '
        Me.txtHSAPreampGainFormula.AcceptsReturn = True
        Me.txtHSAPreampGainFormula.BackColor = System.Drawing.SystemColors.Window
        Me.txtHSAPreampGainFormula.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHSAPreampGainFormula.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHSAPreampGainFormula.Location = New System.Drawing.Point(105, 38)
        Me.txtHSAPreampGainFormula.MaxLength = 0
        Me.txtHSAPreampGainFormula.Name = "txtHSAPreampGainFormula"
        Me.txtHSAPreampGainFormula.Size = New System.Drawing.Size(157, 20)
        Me.txtHSAPreampGainFormula.TabIndex = 186
        Me.txtHSAPreampGainFormula.Tag = "Current"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(30, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 13)
        Me.Label7.TabIndex = 191
        Me.Label7.Text = "Gain Formula"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(0, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 13)
        Me.Label8.TabIndex = 190
        Me.Label8.Text = "FrontEnd Gain (V/V)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucSysACSetHSA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmbPreampRDxRDyGain)
        Me.Controls.Add(Me.chkAdjustGainForMRRes)
        Me.Controls.Add(Me.txtHSAPreampGainFormula)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Name = "ucSysACSetHSA"
        Me.Size = New System.Drawing.Size(278, 58)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbPreampRDxRDyGain As System.Windows.Forms.ComboBox
    Friend WithEvents chkAdjustGainForMRRes As System.Windows.Forms.CheckBox
    Friend WithEvents txtHSAPreampGainFormula As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
