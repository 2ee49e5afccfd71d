<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDCNoise
    Inherits Quasi97.ucGenericTestForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmbSampRate As System.Windows.Forms.ComboBox
    Public WithEvents chkDisablePreField As System.Windows.Forms.CheckBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtSamples As System.Windows.Forms.TextBox
    Public WithEvents chkNormalityTest As System.Windows.Forms.CheckBox
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lblFilter As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbSampRate = New System.Windows.Forms.ComboBox()
        Me.chkDisablePreField = New System.Windows.Forms.CheckBox()
        Me.chkNormalityTest = New System.Windows.Forms.CheckBox()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.txtSamples = New System.Windows.Forms.TextBox()
        Me.btnStress = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.pnlParams = New System.Windows.Forms.Panel()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        Me.pnlParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(237, 199)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(506, 311)
        Me.pnlMain.SplitterDistance = 263
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(239, 311)
        Me.pnlParamResult.SplitterDistance = 106
        '
        'grfdata
        '
        Me.grfdata.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grfdata.Size = New System.Drawing.Size(261, 200)
        '
        'cmbSampRate
        '
        Me.cmbSampRate.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSampRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbSampRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSampRate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSampRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSampRate.Location = New System.Drawing.Point(85, 6)
        Me.cmbSampRate.Name = "cmbSampRate"
        Me.cmbSampRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSampRate.Size = New System.Drawing.Size(95, 22)
        Me.cmbSampRate.TabIndex = 23
        '
        'chkDisablePreField
        '
        Me.chkDisablePreField.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisablePreField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisablePreField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisablePreField.Location = New System.Drawing.Point(179, 50)
        Me.chkDisablePreField.Name = "chkDisablePreField"
        Me.chkDisablePreField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisablePreField.Size = New System.Drawing.Size(106, 15)
        Me.chkDisablePreField.TabIndex = 16
        Me.chkDisablePreField.Text = "Disable Pre-Field"
        Me.chkDisablePreField.UseVisualStyleBackColor = False
        Me.chkDisablePreField.Visible = False
        '
        'chkNormalityTest
        '
        Me.chkNormalityTest.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNormalityTest.Location = New System.Drawing.Point(51, 71)
        Me.chkNormalityTest.Name = "chkNormalityTest"
        Me.chkNormalityTest.Size = New System.Drawing.Size(222, 17)
        Me.chkNormalityTest.TabIndex = 24
        Me.chkNormalityTest.Text = "Calculate Kurtosis, Skewnewss, KSL"
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.BackColor = System.Drawing.SystemColors.Window
        Me.txtField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField.Location = New System.Drawing.Point(85, 48)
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
        Me.txtSamples.Location = New System.Drawing.Point(85, 28)
        Me.txtSamples.MaxLength = 0
        Me.txtSamples.Name = "txtSamples"
        Me.txtSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSamples.Size = New System.Drawing.Size(45, 20)
        Me.txtSamples.TabIndex = 14
        Me.txtSamples.Tag = "From"
        '
        'btnStress
        '
        Me.btnStress.Image = My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(186, 6)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(124, 31)
        Me.btnStress.TabIndex = 21
        Me.btnStress.Text = "Stress"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Field (Oe)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Samples"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Location = New System.Drawing.Point(3, 9)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(74, 13)
        Me.lblFilter.TabIndex = 18
        Me.lblFilter.Text = "Samping Rate"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.lblFilter)
        Me.pnlParams.Controls.Add(Me.Label6)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.cmbSampRate)
        Me.pnlParams.Controls.Add(Me.btnStress)
        Me.pnlParams.Controls.Add(Me.txtSamples)
        Me.pnlParams.Controls.Add(Me.chkDisablePreField)
        Me.pnlParams.Controls.Add(Me.chkNormalityTest)
        Me.pnlParams.Controls.Add(Me.txtField)
        Me.pnlParams.Location = New System.Drawing.Point(518, 28)
        Me.pnlParams.MinimumSize = New System.Drawing.Size(320, 93)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(320, 97)
        Me.pnlParams.TabIndex = 24
        '
        'ucDCNoise
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(91, 188)
        Me.Name = "ucDCNoise"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(838, 328)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlParams As System.Windows.Forms.Panel
End Class
