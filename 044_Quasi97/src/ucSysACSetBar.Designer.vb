<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSysACSetBar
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
        Me.txtHGAPreampGainFormula = New System.Windows.Forms.TextBox()
        Me.lblHGAPrGainForm = New System.Windows.Forms.Label()
        Me.txtGainCorrectionFCTR = New System.Windows.Forms.TextBox()
        Me.cmbAdjustACGain = New System.Windows.Forms.ComboBox()
        Me.chkAdjustGainForMRRes = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtHGAPreampGainFormula
        '
        Me.txtHGAPreampGainFormula.AcceptsReturn = True
        Me.txtHGAPreampGainFormula.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHGAPreampGainFormula.Location = New System.Drawing.Point(109, 41)
        Me.txtHGAPreampGainFormula.MaxLength = 0
        Me.txtHGAPreampGainFormula.Name = "txtHGAPreampGainFormula"
        Me.txtHGAPreampGainFormula.Size = New System.Drawing.Size(157, 20)
        Me.txtHGAPreampGainFormula.TabIndex = 193
        Me.txtHGAPreampGainFormula.Tag = "Current"
        '
        'lblHGAPrGainForm
        '
        Me.lblHGAPrGainForm.AutoSize = True
        Me.lblHGAPrGainForm.Location = New System.Drawing.Point(0, 44)
        Me.lblHGAPrGainForm.Name = "lblHGAPrGainForm"
        Me.lblHGAPrGainForm.Size = New System.Drawing.Size(108, 13)
        Me.lblHGAPrGainForm.TabIndex = 194
        Me.lblHGAPrGainForm.Text = "HGA Pr Gain Formula"
        Me.lblHGAPrGainForm.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtGainCorrectionFCTR
        '
        Me.txtGainCorrectionFCTR.AcceptsReturn = True
        Me.txtGainCorrectionFCTR.BackColor = System.Drawing.SystemColors.Window
        Me.txtGainCorrectionFCTR.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGainCorrectionFCTR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGainCorrectionFCTR.Location = New System.Drawing.Point(109, 21)
        Me.txtGainCorrectionFCTR.MaxLength = 0
        Me.txtGainCorrectionFCTR.Name = "txtGainCorrectionFCTR"
        Me.txtGainCorrectionFCTR.Size = New System.Drawing.Size(157, 20)
        Me.txtGainCorrectionFCTR.TabIndex = 189
        Me.txtGainCorrectionFCTR.Text = "(50+50)/(R+50)"
        Me.txtGainCorrectionFCTR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbAdjustACGain
        '
        Me.cmbAdjustACGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAdjustACGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAdjustACGain.Items.AddRange(New Object() {"Compensate for MR Resistance", "Agree with older BAR-HGA Results", "Emulate HSA Preamp Gain Error"})
        Me.cmbAdjustACGain.Location = New System.Drawing.Point(109, 0)
        Me.cmbAdjustACGain.Name = "cmbAdjustACGain"
        Me.cmbAdjustACGain.Size = New System.Drawing.Size(202, 21)
        Me.cmbAdjustACGain.TabIndex = 188
        '
        'chkAdjustGainForMRRes
        '
        Me.chkAdjustGainForMRRes.AutoSize = True
        Me.chkAdjustGainForMRRes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAdjustGainForMRRes.Location = New System.Drawing.Point(3, 2)
        Me.chkAdjustGainForMRRes.Name = "chkAdjustGainForMRRes"
        Me.chkAdjustGainForMRRes.Size = New System.Drawing.Size(100, 17)
        Me.chkAdjustGainForMRRes.TabIndex = 187
        Me.chkAdjustGainForMRRes.Text = "Adjust AC Gain "
        Me.chkAdjustGainForMRRes.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(60, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 192
        Me.Label4.Text = "G = Gn *"
        '
        'ucSysACSetBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtHGAPreampGainFormula)
        Me.Controls.Add(Me.lblHGAPrGainForm)
        Me.Controls.Add(Me.txtGainCorrectionFCTR)
        Me.Controls.Add(Me.cmbAdjustACGain)
        Me.Controls.Add(Me.chkAdjustGainForMRRes)
        Me.Controls.Add(Me.Label4)
        Me.Name = "ucSysACSetBar"
        Me.Size = New System.Drawing.Size(323, 61)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtHGAPreampGainFormula As System.Windows.Forms.TextBox
    Public WithEvents lblHGAPrGainForm As System.Windows.Forms.Label
    Friend WithEvents txtGainCorrectionFCTR As System.Windows.Forms.TextBox
    Friend WithEvents cmbAdjustACGain As System.Windows.Forms.ComboBox
    Friend WithEvents chkAdjustGainForMRRes As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
