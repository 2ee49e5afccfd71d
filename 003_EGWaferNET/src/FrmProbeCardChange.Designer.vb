<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProbeCardChange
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
        Label1 = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        BtnApplyOffsetCorrection = New System.Windows.Forms.Button()
        TxtBxXOffset = New System.Windows.Forms.TextBox()
        TxtBxYOffset = New System.Windows.Forms.TextBox()
        BtnUnDo = New System.Windows.Forms.Button()
        SuspendLayout()
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(11, 27)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(48, 13)
        Label1.TabIndex = 0
        Label1.Text = "X Offset:"
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(11, 58)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(48, 13)
        Label2.TabIndex = 2
        Label2.Text = "Y Offset:"
        '
        'BtnApplyOffsetCorrection
        '
        BtnApplyOffsetCorrection.Location = New System.Drawing.Point(12, 91)
        BtnApplyOffsetCorrection.Name = "BtnApplyOffsetCorrection"
        BtnApplyOffsetCorrection.Size = New System.Drawing.Size(142, 28)
        BtnApplyOffsetCorrection.TabIndex = 4
        BtnApplyOffsetCorrection.Text = "Apply Offset Correction"
        BtnApplyOffsetCorrection.UseVisualStyleBackColor = True
        '
        'TxtBxXOffset
        '
        TxtBxXOffset.Location = New System.Drawing.Point(65, 24)
        TxtBxXOffset.Name = "TxtBxXOffset"
        TxtBxXOffset.Size = New System.Drawing.Size(68, 20)
        TxtBxXOffset.TabIndex = 1
        TxtBxXOffset.Text = "0"
        '
        'TxtBxYOffset
        '
        TxtBxYOffset.Location = New System.Drawing.Point(65, 51)
        TxtBxYOffset.Name = "TxtBxYOffset"
        TxtBxYOffset.Size = New System.Drawing.Size(68, 20)
        TxtBxYOffset.TabIndex = 3
        TxtBxYOffset.Text = "0"
        '
        'BtnUnDo
        '
        BtnUnDo.Location = New System.Drawing.Point(171, 91)
        BtnUnDo.Name = "BtnUnDo"
        BtnUnDo.Size = New System.Drawing.Size(42, 28)
        BtnUnDo.TabIndex = 5
        BtnUnDo.UseVisualStyleBackColor = True
        BtnUnDo.Visible = False
        '
        'FrmProbeCardChange
        '
        AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(298, 126)
        Controls.Add(BtnUnDo)
        Controls.Add(TxtBxYOffset)
        Controls.Add(TxtBxXOffset)
        Controls.Add(BtnApplyOffsetCorrection)
        Controls.Add(Label2)
        Controls.Add(Label1)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        MaximizeBox = False
        Name = "FrmProbeCardChange"
        Tag = ""
        Text = "Probe Card Changed"
        ResumeLayout(False)
        PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnApplyOffsetCorrection As System.Windows.Forms.Button
    Friend WithEvents TxtBxXOffset As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxYOffset As System.Windows.Forms.TextBox
    Friend WithEvents BtnUnDo As System.Windows.Forms.Button
End Class
