<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLatestPreamp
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
	Public WithEvents cmdGetDate As System.Windows.Forms.Button
	Public WithEvents cmdChangePath As System.Windows.Forms.Button
	Public WithEvents lblTime As System.Windows.Forms.Label
	Public WithEvents lblPreampDate As System.Windows.Forms.Label
	Public WithEvents lblPreampPath As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLatestPreamp))
		Me.cmdGetDate = New System.Windows.Forms.Button
		Me.cmdChangePath = New System.Windows.Forms.Button
		Me.lblTime = New System.Windows.Forms.Label
		Me.lblPreampDate = New System.Windows.Forms.Label
		Me.lblPreampPath = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'cmdGetDate
		'
		Me.cmdGetDate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGetDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGetDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGetDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGetDate.Location = New System.Drawing.Point(12, 57)
		Me.cmdGetDate.Name = "cmdGetDate"
		Me.cmdGetDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGetDate.Size = New System.Drawing.Size(165, 39)
		Me.cmdGetDate.TabIndex = 4
		Me.cmdGetDate.Text = "Get Latest Preamp Date"
		Me.cmdGetDate.UseVisualStyleBackColor = True
		'
		'cmdChangePath
		'
		Me.cmdChangePath.BackColor = System.Drawing.SystemColors.Control
		Me.cmdChangePath.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdChangePath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdChangePath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdChangePath.Location = New System.Drawing.Point(12, 12)
		Me.cmdChangePath.Name = "cmdChangePath"
		Me.cmdChangePath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdChangePath.Size = New System.Drawing.Size(121, 39)
		Me.cmdChangePath.TabIndex = 1
		Me.cmdChangePath.Text = "Change Preamp Path"
		Me.cmdChangePath.UseVisualStyleBackColor = True
		'
		'lblTime
		'
		Me.lblTime.BackColor = System.Drawing.SystemColors.Control
		Me.lblTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTime.Location = New System.Drawing.Point(183, 103)
		Me.lblTime.Name = "lblTime"
		Me.lblTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTime.Size = New System.Drawing.Size(171, 15)
		Me.lblTime.TabIndex = 5
		Me.lblTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblPreampDate
		'
		Me.lblPreampDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblPreampDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblPreampDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPreampDate.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPreampDate.ForeColor = System.Drawing.Color.Blue
		Me.lblPreampDate.Location = New System.Drawing.Point(183, 57)
		Me.lblPreampDate.Name = "lblPreampDate"
		Me.lblPreampDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPreampDate.Size = New System.Drawing.Size(436, 35)
		Me.lblPreampDate.TabIndex = 3
		'
		'lblPreampPath
		'
		Me.lblPreampPath.BackColor = System.Drawing.SystemColors.Control
		Me.lblPreampPath.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPreampPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPreampPath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPreampPath.Location = New System.Drawing.Point(139, 24)
		Me.lblPreampPath.Name = "lblPreampPath"
		Me.lblPreampPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPreampPath.Size = New System.Drawing.Size(487, 19)
		Me.lblPreampPath.TabIndex = 2
		Me.lblPreampPath.Text = "c:/Program Files/Example Instruments/Preamps"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(12, 104)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(82, 14)
		Me.Label1.TabIndex = 7
		Me.Label1.Text = "Seek Time (mS)"
		'
		'frmLatestPreamp
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(631, 127)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.cmdGetDate)
		Me.Controls.Add(Me.cmdChangePath)
		Me.Controls.Add(Me.lblTime)
		Me.Controls.Add(Me.lblPreampDate)
		Me.Controls.Add(Me.lblPreampPath)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "frmLatestPreamp"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Latest Preamp Date"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
#End Region 
End Class
