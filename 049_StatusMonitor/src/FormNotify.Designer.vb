<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNotify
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
        Me.LblWattDisplay1 = New System.Windows.Forms.Label()
        Me.LblWattDisplay2 = New System.Windows.Forms.Label()
        Me.BtnDoor = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblWattDisplay1
        '
        Me.LblWattDisplay1.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWattDisplay1.ForeColor = System.Drawing.Color.Red
        Me.LblWattDisplay1.Location = New System.Drawing.Point(0, 30)
        Me.LblWattDisplay1.Name = "LblWattDisplay1"
        Me.LblWattDisplay1.Size = New System.Drawing.Size(350, 33)
        Me.LblWattDisplay1.TabIndex = 1
        Me.LblWattDisplay1.Text = "Interlock Detected"
        Me.LblWattDisplay1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblWattDisplay2
        '
        Me.LblWattDisplay2.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWattDisplay2.ForeColor = System.Drawing.Color.Red
        Me.LblWattDisplay2.Location = New System.Drawing.Point(0, 80)
        Me.LblWattDisplay2.Name = "LblWattDisplay2"
        Me.LblWattDisplay2.Size = New System.Drawing.Size(350, 33)
        Me.LblWattDisplay2.TabIndex = 3
        Me.LblWattDisplay2.Text = "Door Open"
        Me.LblWattDisplay2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnDoor
        '
        Me.BtnDoor.BackColor = System.Drawing.SystemColors.Control
        Me.BtnDoor.Enabled = False
        Me.BtnDoor.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDoor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnDoor.Location = New System.Drawing.Point(25, 135)
        Me.BtnDoor.Name = "BtnDoor"
        Me.BtnDoor.Size = New System.Drawing.Size(301, 53)
        Me.BtnDoor.TabIndex = 4
        Me.BtnDoor.Text = "Close The Door to Continue"
        Me.BtnDoor.UseVisualStyleBackColor = False
        '
        'FormNotify
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(351, 209)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnDoor)
        Me.Controls.Add(Me.LblWattDisplay2)
        Me.Controls.Add(Me.LblWattDisplay1)
        Me.Name = "FormNotify"
        Me.Tag = ""
        Me.Text = "Door Status"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblWattDisplay1 As System.Windows.Forms.Label
    Friend WithEvents LblWattDisplay2 As System.Windows.Forms.Label
    Friend WithEvents BtnDoor As System.Windows.Forms.Button
End Class
