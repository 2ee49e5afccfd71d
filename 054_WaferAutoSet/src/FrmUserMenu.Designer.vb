<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmUserMenu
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnGetParams = New System.Windows.Forms.Button()
        Me.TxtBxFieldAngleOffset = New System.Windows.Forms.TextBox()
        Me.ChkBxFieldAngle = New System.Windows.Forms.CheckBox()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnGetParams)
        Me.GroupBox1.Controls.Add(Me.TxtBxFieldAngleOffset)
        Me.GroupBox1.Controls.Add(Me.ChkBxFieldAngle)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(249, 98)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Parameters"
        '
        'BtnGetParams
        '
        Me.BtnGetParams.Location = New System.Drawing.Point(10, 54)
        Me.BtnGetParams.Name = "BtnGetParams"
        Me.BtnGetParams.Size = New System.Drawing.Size(142, 28)
        Me.BtnGetParams.TabIndex = 1
        Me.BtnGetParams.Text = "Get Parameters"
        Me.BtnGetParams.UseVisualStyleBackColor = True
        '
        'TxtBxFieldAngleOffset
        '
        Me.TxtBxFieldAngleOffset.Enabled = False
        Me.TxtBxFieldAngleOffset.Location = New System.Drawing.Point(143, 28)
        Me.TxtBxFieldAngleOffset.Name = "TxtBxFieldAngleOffset"
        Me.TxtBxFieldAngleOffset.Size = New System.Drawing.Size(93, 20)
        Me.TxtBxFieldAngleOffset.TabIndex = 1
        '
        'ChkBxFieldAngle
        '
        Me.ChkBxFieldAngle.AutoSize = True
        Me.ChkBxFieldAngle.Location = New System.Drawing.Point(10, 31)
        Me.ChkBxFieldAngle.Name = "ChkBxFieldAngle"
        Me.ChkBxFieldAngle.Size = New System.Drawing.Size(109, 17)
        Me.ChkBxFieldAngle.TabIndex = 0
        Me.ChkBxFieldAngle.Text = "Field Angle Offset"
        Me.ChkBxFieldAngle.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(185, 119)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(74, 32)
        Me.BtnSave.TabIndex = 1
        Me.BtnSave.Text = "Save"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'FrmUserMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(265, 157)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FrmUserMenu"
        Me.Text = "Wafer Parameters to Set"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkBxFieldAngle As System.Windows.Forms.CheckBox
    Friend WithEvents BtnGetParams As System.Windows.Forms.Button
    Friend WithEvents TxtBxFieldAngleOffset As System.Windows.Forms.TextBox
    Friend WithEvents BtnSave As System.Windows.Forms.Button
End Class
