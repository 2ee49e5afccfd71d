<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTCAngleOffset
    Inherits Quasi97.ucTransverse

    'UserControl overrides dispose to clean up the component list.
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
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkOverrideAngleOffset = New System.Windows.Forms.CheckBox
        Me.txtStaticField = New System.Windows.Forms.TextBox
        Me.txtAngleOffset = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.pnlParams.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.txtAngleOffset)
        Me.pnlParams.Controls.Add(Me.Label10)
        Me.pnlParams.Controls.Add(Me.txtStaticField)
        Me.pnlParams.Controls.Add(Me.chkOverrideAngleOffset)
        Me.pnlParams.Controls.Add(Me.Label9)
        Me.pnlParams.MinimumSize = New System.Drawing.Size(379, 245)
        Me.pnlParams.Size = New System.Drawing.Size(382, 245)
        Me.pnlParams.Controls.SetChildIndex(Me.Label4, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.lblDefaultMaxSlopeStep, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.Label3, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.lblMaxSlopeFieldRange, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.btnStress, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.Label6, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.Label7, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.lblSlopeRange, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.Label2, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.Label1, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.Label8, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.Label5, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.lblCapUnits, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtMaxSlopeVariationFieldRange, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtMaxSlopeStep, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.chkUseDefaultMaxSlopeStep, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtMaxSlopeFieldRange, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.ChkMaxSlopeEnable, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.chkStressEveryCycle, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtAvg, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtSlopeFieldRange, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.chkCurvePerCycle, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtCycles, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtMeasAt, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.chkSymmetrical, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtInc, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtTo, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtFrom, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.cmbAmpUnits, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.Label9, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.chkOverrideAngleOffset, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtStaticField, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.Label10, 0)
        Me.pnlParams.Controls.SetChildIndex(Me.txtAngleOffset, 0)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(217, 366)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(64, 202)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 108
        Me.Label9.Text = "Static Field (Oe)"
        '
        'chkOverrideAngleOffset
        '
        Me.chkOverrideAngleOffset.AutoSize = True
        Me.chkOverrideAngleOffset.Location = New System.Drawing.Point(234, 222)
        Me.chkOverrideAngleOffset.Name = "chkOverrideAngleOffset"
        Me.chkOverrideAngleOffset.Size = New System.Drawing.Size(127, 17)
        Me.chkOverrideAngleOffset.TabIndex = 109
        Me.chkOverrideAngleOffset.Text = "Override Angle Offset"
        Me.chkOverrideAngleOffset.UseVisualStyleBackColor = True
        '
        'txtStaticField
        '
        Me.txtStaticField.Location = New System.Drawing.Point(152, 199)
        Me.txtStaticField.Name = "txtStaticField"
        Me.txtStaticField.Size = New System.Drawing.Size(49, 20)
        Me.txtStaticField.TabIndex = 110
        Me.txtStaticField.Text = "0"
        '
        'txtAngleOffset
        '
        Me.txtAngleOffset.Enabled = False
        Me.txtAngleOffset.Location = New System.Drawing.Point(152, 220)
        Me.txtAngleOffset.Name = "txtAngleOffset"
        Me.txtAngleOffset.Size = New System.Drawing.Size(49, 20)
        Me.txtAngleOffset.TabIndex = 112
        Me.txtAngleOffset.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(53, 223)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 13)
        Me.Label10.TabIndex = 111
        Me.Label10.Text = "Angle Offset (deg)"
        '
        'ucTCAngleOffset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "ucTCAngleOffset"
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.PerformLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoPlot.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkOverrideAngleOffset As System.Windows.Forms.CheckBox
    Protected WithEvents txtAngleOffset As System.Windows.Forms.TextBox
    Protected WithEvents txtStaticField As System.Windows.Forms.TextBox

End Class
