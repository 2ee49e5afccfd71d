<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTiming
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents grpTiming As System.Windows.Forms.GroupBox
	Friend WithEvents txtBiasOnwithWriteOff As System.Windows.Forms.TextBox
	Friend WithEvents txtBiasWriteOn As System.Windows.Forms.TextBox
	Friend WithEvents Label29 As System.Windows.Forms.Label
	Friend WithEvents Label30 As System.Windows.Forms.Label
	Friend WithEvents lblMinWriteTime As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTiming))
        Me.grpTiming = New System.Windows.Forms.GroupBox()
        Me.txtBiasOnwithWriteOff = New System.Windows.Forms.TextBox()
        Me.txtBiasWriteOn = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblMinWriteTime = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkDefault = New System.Windows.Forms.CheckBox()
        Me.lblBEWarning = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'grpTiming
        '
        Me.grpTiming.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTiming.Location = New System.Drawing.Point(272, 12)
        Me.grpTiming.Name = "grpTiming"
        Me.grpTiming.Size = New System.Drawing.Size(325, 75)
        Me.grpTiming.TabIndex = 67
        Me.grpTiming.TabStop = False
        Me.grpTiming.Text = "Timing Diagram"
        '
        'txtBiasOnwithWriteOff
        '
        Me.txtBiasOnwithWriteOff.AcceptsReturn = True
        Me.txtBiasOnwithWriteOff.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasOnwithWriteOff.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasOnwithWriteOff.Location = New System.Drawing.Point(128, 52)
        Me.txtBiasOnwithWriteOff.MaxLength = 0
        Me.txtBiasOnwithWriteOff.Name = "txtBiasOnwithWriteOff"
        Me.txtBiasOnwithWriteOff.Size = New System.Drawing.Size(53, 20)
        Me.txtBiasOnwithWriteOff.TabIndex = 56
        Me.txtBiasOnwithWriteOff.Text = "0"
        '
        'txtBiasWriteOn
        '
        Me.txtBiasWriteOn.AcceptsReturn = True
        Me.txtBiasWriteOn.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasWriteOn.Location = New System.Drawing.Point(128, 32)
        Me.txtBiasWriteOn.MaxLength = 0
        Me.txtBiasWriteOn.Name = "txtBiasWriteOn"
        Me.txtBiasWriteOn.Size = New System.Drawing.Size(53, 20)
        Me.txtBiasWriteOn.TabIndex = 55
        Me.txtBiasWriteOn.Text = "0"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Location = New System.Drawing.Point(6, 36)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(114, 13)
        Me.Label29.TabIndex = 54
        Me.Label29.Text = "Bias with Write On (us)"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Location = New System.Drawing.Point(6, 53)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(114, 13)
        Me.Label30.TabIndex = 57
        Me.Label30.Text = "Bias with Write Off (us)"
        '
        'lblMinWriteTime
        '
        Me.lblMinWriteTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMinWriteTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMinWriteTime.Location = New System.Drawing.Point(204, 46)
        Me.lblMinWriteTime.Name = "lblMinWriteTime"
        Me.lblMinWriteTime.Size = New System.Drawing.Size(47, 19)
        Me.lblMinWriteTime.TabIndex = 59
        Me.lblMinWriteTime.Text = "0"
        '
        'Label4
        '
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Location = New System.Drawing.Point(187, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 31)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "Min Write Time (us)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkDefault
        '
        Me.chkDefault.Checked = True
        Me.chkDefault.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDefault.Location = New System.Drawing.Point(9, 10)
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.Size = New System.Drawing.Size(79, 18)
        Me.chkDefault.TabIndex = 53
        Me.chkDefault.Text = "Default"
        Me.chkDefault.UseVisualStyleBackColor = False
        '
        'lblBEWarning
        '
        Me.lblBEWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBEWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBEWarning.Enabled = False
        Me.lblBEWarning.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblBEWarning.ForeColor = System.Drawing.Color.Blue
        Me.lblBEWarning.Location = New System.Drawing.Point(12, 90)
        Me.lblBEWarning.Name = "lblBEWarning"
        Me.lblBEWarning.Size = New System.Drawing.Size(414, 77)
        Me.lblBEWarning.TabIndex = 70
        Me.lblBEWarning.Visible = False
        '
        'frmTiming
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 302)
        Me.Controls.Add(Me.lblBEWarning)
        Me.Controls.Add(Me.grpTiming)
        Me.Controls.Add(Me.chkDefault)
        Me.Controls.Add(Me.txtBiasOnwithWriteOff)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtBiasWriteOn)
        Me.Controls.Add(Me.lblMinWriteTime)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label30)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTiming"
        Me.Text = "Bias Timing"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lblBEWarning As System.Windows.Forms.Label
#End Region
End Class
