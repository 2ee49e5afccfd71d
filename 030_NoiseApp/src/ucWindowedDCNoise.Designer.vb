<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucWindowedDCNoise
    Inherits Quasi97.ucGenericTestForm

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents cmbSampRate As System.Windows.Forms.ComboBox
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkDisablePreField As System.Windows.Forms.CheckBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtSamples As System.Windows.Forms.TextBox
    Public WithEvents txtWindowSize As System.Windows.Forms.TextBox
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lblFilter As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents pnlDCParams As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlDCParams = New System.Windows.Forms.Panel
        Me.cmbShowOption = New System.Windows.Forms.ComboBox
        Me.cmbSampRate = New System.Windows.Forms.ComboBox
        Me.chkDisablePreField = New System.Windows.Forms.CheckBox
        Me.txtField = New System.Windows.Forms.TextBox
        Me.txtSamples = New System.Windows.Forms.TextBox
        Me.txtWindowSize = New System.Windows.Forms.TextBox
        Me.btnStress = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblShowOnPlot = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblFilter = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        Me.pnlDCParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(194, 265)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(441, 367)
        Me.pnlMain.SplitterDistance = 241
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(196, 367)
        Me.pnlParamResult.SplitterDistance = 96
        '
        'grfdata
        '
        Me.grfdata.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grfdata.Size = New System.Drawing.Size(239, 256)
        '
        'pnlDCParams
        '
        Me.pnlDCParams.Controls.Add(Me.cmbShowOption)
        Me.pnlDCParams.Controls.Add(Me.cmbSampRate)
        Me.pnlDCParams.Controls.Add(Me.chkDisablePreField)
        Me.pnlDCParams.Controls.Add(Me.txtField)
        Me.pnlDCParams.Controls.Add(Me.txtSamples)
        Me.pnlDCParams.Controls.Add(Me.txtWindowSize)
        Me.pnlDCParams.Controls.Add(Me.btnStress)
        Me.pnlDCParams.Controls.Add(Me.Label3)
        Me.pnlDCParams.Controls.Add(Me.lblShowOnPlot)
        Me.pnlDCParams.Controls.Add(Me.Label6)
        Me.pnlDCParams.Controls.Add(Me.lblFilter)
        Me.pnlDCParams.Controls.Add(Me.Label1)
        Me.pnlDCParams.Location = New System.Drawing.Point(444, 2)
        Me.pnlDCParams.MinimumSize = New System.Drawing.Size(340, 120)
        Me.pnlDCParams.Name = "pnlDCParams"
        Me.pnlDCParams.Size = New System.Drawing.Size(340, 120)
        Me.pnlDCParams.TabIndex = 12
        '
        'cmbShowOption
        '
        Me.cmbShowOption.BackColor = System.Drawing.SystemColors.Window
        Me.cmbShowOption.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbShowOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbShowOption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbShowOption.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbShowOption.Location = New System.Drawing.Point(106, 89)
        Me.cmbShowOption.Name = "cmbShowOption"
        Me.cmbShowOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbShowOption.Size = New System.Drawing.Size(117, 22)
        Me.cmbShowOption.TabIndex = 23
        '
        'cmbSampRate
        '
        Me.cmbSampRate.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSampRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbSampRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSampRate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSampRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSampRate.Location = New System.Drawing.Point(106, 3)
        Me.cmbSampRate.Name = "cmbSampRate"
        Me.cmbSampRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSampRate.Size = New System.Drawing.Size(117, 22)
        Me.cmbSampRate.TabIndex = 23
        '
        'chkDisablePreField
        '
        Me.chkDisablePreField.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisablePreField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisablePreField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisablePreField.Location = New System.Drawing.Point(171, 31)
        Me.chkDisablePreField.Name = "chkDisablePreField"
        Me.chkDisablePreField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisablePreField.Size = New System.Drawing.Size(106, 15)
        Me.chkDisablePreField.TabIndex = 16
        Me.chkDisablePreField.Text = "Disable Pre-Field"
        Me.chkDisablePreField.UseVisualStyleBackColor = False
        Me.chkDisablePreField.Visible = False
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.BackColor = System.Drawing.SystemColors.Window
        Me.txtField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField.Location = New System.Drawing.Point(106, 45)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtField.Size = New System.Drawing.Size(45, 20)
        Me.txtField.TabIndex = 15
        Me.txtField.Tag = "Sweep Intermed"
        '
        'txtSamples
        '
        Me.txtSamples.AcceptsReturn = True
        Me.txtSamples.BackColor = System.Drawing.SystemColors.Window
        Me.txtSamples.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSamples.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSamples.Location = New System.Drawing.Point(106, 24)
        Me.txtSamples.MaxLength = 0
        Me.txtSamples.Name = "txtSamples"
        Me.txtSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSamples.Size = New System.Drawing.Size(45, 20)
        Me.txtSamples.TabIndex = 14
        Me.txtSamples.Tag = "From"
        '
        'txtWindowSize
        '
        Me.txtWindowSize.AcceptsReturn = True
        Me.txtWindowSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtWindowSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWindowSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWindowSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWindowSize.Location = New System.Drawing.Point(106, 67)
        Me.txtWindowSize.MaxLength = 0
        Me.txtWindowSize.Name = "txtWindowSize"
        Me.txtWindowSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWindowSize.Size = New System.Drawing.Size(45, 20)
        Me.txtWindowSize.TabIndex = 13
        '
        'btnStress
        '
        Me.btnStress.Image = My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(199, 52)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(137, 31)
        Me.btnStress.TabIndex = 21
        Me.btnStress.Text = "Stress"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(48, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Field (Oe)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblShowOnPlot
        '
        Me.lblShowOnPlot.AutoSize = True
        Me.lblShowOnPlot.Location = New System.Drawing.Point(42, 92)
        Me.lblShowOnPlot.Name = "lblShowOnPlot"
        Me.lblShowOnPlot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShowOnPlot.Size = New System.Drawing.Size(58, 13)
        Me.lblShowOnPlot.TabIndex = 18
        Me.lblShowOnPlot.Text = "Plot Result"
        Me.lblShowOnPlot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Location = New System.Drawing.Point(53, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Samples"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Location = New System.Drawing.Point(26, 6)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilter.Size = New System.Drawing.Size(74, 13)
        Me.lblFilter.TabIndex = 18
        Me.lblFilter.Text = "Samping Rate"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Location = New System.Drawing.Point(3, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Samples / Window"
        '
        'ucWindowedDCNoise
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlDCParams)
        Me.Location = New System.Drawing.Point(91, 188)
        Me.Name = "ucWindowedDCNoise"
        Me.Size = New System.Drawing.Size(876, 495)
        Me.Controls.SetChildIndex(Me.pnlDCParams, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlDCParams.ResumeLayout(False)
        Me.pnlDCParams.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmbShowOption As System.Windows.Forms.ComboBox
    Public WithEvents lblShowOnPlot As System.Windows.Forms.Label
End Class
