<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSMANDig
    Inherits Quasi97.ucGenericTestForm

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
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.txtAbortIf = New System.Windows.Forms.TextBox()
        Me.cmbDigitizeOption = New System.Windows.Forms.ComboBox()
        Me.cmbSMAN = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkUseExistingResult = New System.Windows.Forms.CheckBox()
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
        Me.pnlParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 164)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(455, 316)
        Me.pnlMain.SplitterDistance = 128
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 316)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(126, 205)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(128, 316)
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(250, 100)
        Me.pnlParams.Controls.Add(Me.chkUseExistingResult)
        Me.pnlParams.Controls.Add(Me.txtAbortIf)
        Me.pnlParams.Controls.Add(Me.cmbDigitizeOption)
        Me.pnlParams.Controls.Add(Me.cmbSMAN)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Location = New System.Drawing.Point(456, 93)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(250, 103)
        Me.pnlParams.TabIndex = 4
        '
        'txtAbortIf
        '
        Me.txtAbortIf.Location = New System.Drawing.Point(115, 76)
        Me.txtAbortIf.Name = "txtAbortIf"
        Me.txtAbortIf.Size = New System.Drawing.Size(97, 20)
        Me.txtAbortIf.TabIndex = 2
        '
        'cmbDigitizeOption
        '
        Me.cmbDigitizeOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDigitizeOption.FormattingEnabled = True
        Me.cmbDigitizeOption.Items.AddRange(New Object() {"Max", "All"})
        Me.cmbDigitizeOption.Location = New System.Drawing.Point(115, 34)
        Me.cmbDigitizeOption.Name = "cmbDigitizeOption"
        Me.cmbDigitizeOption.Size = New System.Drawing.Size(97, 21)
        Me.cmbDigitizeOption.TabIndex = 1
        '
        'cmbSMAN
        '
        Me.cmbSMAN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSMAN.FormattingEnabled = True
        Me.cmbSMAN.Location = New System.Drawing.Point(74, 8)
        Me.cmbSMAN.Name = "cmbSMAN"
        Me.cmbSMAN.Size = New System.Drawing.Size(138, 21)
        Me.cmbSMAN.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Abort if >"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Digitize"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "SMAN Test"
        '
        'chkUseExistingResult
        '
        Me.chkUseExistingResult.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseExistingResult.Location = New System.Drawing.Point(12, 58)
        Me.chkUseExistingResult.Name = "chkUseExistingResult"
        Me.chkUseExistingResult.Size = New System.Drawing.Size(200, 18)
        Me.chkUseExistingResult.TabIndex = 3
        Me.chkUseExistingResult.Text = "Use Existing Result"
        Me.chkUseExistingResult.UseVisualStyleBackColor = True
        '
        'ucSMANDig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Name = "ucSMANDig"
        Me.Size = New System.Drawing.Size(676, 442)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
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
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlParams As System.Windows.Forms.Panel
    Friend WithEvents txtAbortIf As System.Windows.Forms.TextBox
    Friend WithEvents cmbDigitizeOption As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSMAN As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkUseExistingResult As System.Windows.Forms.CheckBox

End Class
