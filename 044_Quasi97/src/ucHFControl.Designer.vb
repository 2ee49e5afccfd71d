<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucHFControl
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
        Me.cmbDefWADCLFCutOFF = New System.Windows.Forms.ComboBox()
        Me.cmbDefSamplingRate = New System.Windows.Forms.ComboBox()
        Me.cmbBackEndGain = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmbDefWADCLFCutOFF
        '
        Me.cmbDefWADCLFCutOFF.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDefWADCLFCutOFF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefWADCLFCutOFF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDefWADCLFCutOFF.Items.AddRange(New Object() {"1MHz", "200KHz"})
        Me.cmbDefWADCLFCutOFF.Location = New System.Drawing.Point(144, 42)
        Me.cmbDefWADCLFCutOFF.Name = "cmbDefWADCLFCutOFF"
        Me.cmbDefWADCLFCutOFF.Size = New System.Drawing.Size(73, 21)
        Me.cmbDefWADCLFCutOFF.TabIndex = 185
        '
        'cmbDefSamplingRate
        '
        Me.cmbDefSamplingRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefSamplingRate.Items.AddRange(New Object() {"160", "500"})
        Me.cmbDefSamplingRate.Location = New System.Drawing.Point(144, 0)
        Me.cmbDefSamplingRate.Name = "cmbDefSamplingRate"
        Me.cmbDefSamplingRate.Size = New System.Drawing.Size(73, 21)
        Me.cmbDefSamplingRate.TabIndex = 184
        '
        'cmbBackEndGain
        '
        Me.cmbBackEndGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBackEndGain.Location = New System.Drawing.Point(122, 21)
        Me.cmbBackEndGain.Name = "cmbBackEndGain"
        Me.cmbBackEndGain.Size = New System.Drawing.Size(95, 21)
        Me.cmbBackEndGain.TabIndex = 183
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(41, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 186
        Me.Label3.Text = "Backend Gain"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(66, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 188
        Me.Label1.Text = "LF Cutoff"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(2, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 187
        Me.Label2.Text = "Sampling Rate (MS/s)"
        '
        'ucHFControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmbDefWADCLFCutOFF)
        Me.Controls.Add(Me.cmbDefSamplingRate)
        Me.Controls.Add(Me.cmbBackEndGain)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Name = "ucHFControl"
        Me.Size = New System.Drawing.Size(238, 63)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbDefWADCLFCutOFF As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDefSamplingRate As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBackEndGain As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
