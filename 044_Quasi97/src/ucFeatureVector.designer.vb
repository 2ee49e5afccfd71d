<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFeatureVector
	Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lstFeatBits As System.Windows.Forms.CheckedListBox
	Friend WithEvents lblHeader As System.Windows.Forms.GroupBox
	Friend WithEvents lblFVSum As System.Windows.Forms.Label
	Friend WithEvents lblSumCap As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstFeatBits = New System.Windows.Forms.CheckedListBox()
        Me.lblHeader = New System.Windows.Forms.GroupBox()
        Me.lblFVSum = New System.Windows.Forms.Label()
        Me.lblSumCap = New System.Windows.Forms.Label()
        Me.lblHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstFeatBits
        '
        Me.lstFeatBits.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFeatBits.CheckOnClick = True
        Me.lstFeatBits.FormattingEnabled = True
        Me.lstFeatBits.Location = New System.Drawing.Point(3, 39)
        Me.lstFeatBits.Name = "lstFeatBits"
        Me.lstFeatBits.Size = New System.Drawing.Size(176, 229)
        Me.lstFeatBits.TabIndex = 34
        '
        'lblHeader
        '
        Me.lblHeader.Controls.Add(Me.lblFVSum)
        Me.lblHeader.Controls.Add(Me.lblSumCap)
        Me.lblHeader.Controls.Add(Me.lstFeatBits)
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(182, 277)
        Me.lblHeader.TabIndex = 36
        Me.lblHeader.TabStop = False
        Me.lblHeader.Text = "Feature Bits"
        '
        'lblFVSum
        '
        Me.lblFVSum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFVSum.Location = New System.Drawing.Point(52, 16)
        Me.lblFVSum.Name = "lblFVSum"
        Me.lblFVSum.Size = New System.Drawing.Size(60, 17)
        Me.lblFVSum.TabIndex = 36
        Me.lblFVSum.Text = "0"
        Me.lblFVSum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSumCap
        '
        Me.lblSumCap.AutoSize = True
        Me.lblSumCap.Location = New System.Drawing.Point(6, 18)
        Me.lblSumCap.Name = "lblSumCap"
        Me.lblSumCap.Size = New System.Drawing.Size(29, 13)
        Me.lblSumCap.TabIndex = 35
        Me.lblSumCap.Text = "FV ="
        '
        'ucFeatureVector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblHeader)
        Me.Name = "ucFeatureVector"
        Me.Size = New System.Drawing.Size(182, 277)
        Me.lblHeader.ResumeLayout(False)
        Me.lblHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
