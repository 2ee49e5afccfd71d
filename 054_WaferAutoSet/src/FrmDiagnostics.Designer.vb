<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDiagnostics
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnGetCurrentValue = New System.Windows.Forms.Button()
        Me.TxtBxFieldAngleOffset2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnSetFieldAngleOffset = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtBxFieldAngleOffset = New System.Windows.Forms.TextBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BtnGetCurrentValue)
        Me.GroupBox2.Controls.Add(Me.TxtBxFieldAngleOffset2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.BtnSetFieldAngleOffset)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TxtBxFieldAngleOffset)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(343, 116)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'BtnGetCurrentValue
        '
        Me.BtnGetCurrentValue.Location = New System.Drawing.Point(25, 81)
        Me.BtnGetCurrentValue.Name = "BtnGetCurrentValue"
        Me.BtnGetCurrentValue.Size = New System.Drawing.Size(160, 30)
        Me.BtnGetCurrentValue.TabIndex = 5
        Me.BtnGetCurrentValue.Text = "Get Current Values"
        Me.BtnGetCurrentValue.UseVisualStyleBackColor = True
        '
        'TxtBxFieldAngleOffset2
        '
        Me.TxtBxFieldAngleOffset2.Enabled = False
        Me.TxtBxFieldAngleOffset2.Location = New System.Drawing.Point(105, 55)
        Me.TxtBxFieldAngleOffset2.Name = "TxtBxFieldAngleOffset2"
        Me.TxtBxFieldAngleOffset2.Size = New System.Drawing.Size(80, 20)
        Me.TxtBxFieldAngleOffset2.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Current Value : "
        '
        'BtnSetFieldAngleOffset
        '
        Me.BtnSetFieldAngleOffset.Location = New System.Drawing.Point(205, 25)
        Me.BtnSetFieldAngleOffset.Name = "BtnSetFieldAngleOffset"
        Me.BtnSetFieldAngleOffset.Size = New System.Drawing.Size(128, 26)
        Me.BtnSetFieldAngleOffset.TabIndex = 2
        Me.BtnSetFieldAngleOffset.Text = "Set Field Angle Offset"
        Me.BtnSetFieldAngleOffset.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Field Angle Offset :"
        '
        'TxtBxFieldAngleOffset
        '
        Me.TxtBxFieldAngleOffset.Location = New System.Drawing.Point(105, 29)
        Me.TxtBxFieldAngleOffset.Name = "TxtBxFieldAngleOffset"
        Me.TxtBxFieldAngleOffset.Size = New System.Drawing.Size(80, 20)
        Me.TxtBxFieldAngleOffset.TabIndex = 0
        Me.TxtBxFieldAngleOffset.Text = "0"
        '
        'FrmDiagnostics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(365, 138)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "FrmDiagnostics"
        Me.Text = "Form1"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtBxFieldAngleOffset As System.Windows.Forms.TextBox
    Friend WithEvents BtnSetFieldAngleOffset As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnGetCurrentValue As System.Windows.Forms.Button
    Friend WithEvents TxtBxFieldAngleOffset2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
