<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucACNoise
    Inherits Quasi97.ucGenericNoGraph

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cmbFilter = New System.Windows.Forms.ComboBox
        Me.chkResultsasLog10 = New System.Windows.Forms.CheckBox
        Me.chkMultiEventPerCycle = New System.Windows.Forms.CheckBox
        Me.txtField = New System.Windows.Forms.TextBox
        Me.txtCycles = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtThreshold = New System.Windows.Forms.TextBox
        Me.lblPreampGainVal = New System.Windows.Forms.Label
        Me.lblTheshold = New System.Windows.Forms.Label
        Me.lblPreampGain = New System.Windows.Forms.Label
        Me.btnStress = New System.Windows.Forms.Button
        Me.lblFilter = New System.Windows.Forms.Label
        Me.btnPreConditioning = New System.Windows.Forms.Button
        Me.lblField = New System.Windows.Forms.Label
        Me.pnlACParams = New System.Windows.Forms.Panel
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResultSplit.Panel2.SuspendLayout()
        Me.pnlParamResultSplit.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlACParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlParamResultSplit
        '
        Me.pnlParamResultSplit.Size = New System.Drawing.Size(503, 293)
        Me.pnlParamResultSplit.SplitterDistance = 185
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(314, 293)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(503, 372)
        Me.pnlMain.SplitterDistance = 75
        '
        'cmbFilter
        '
        Me.cmbFilter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilter.Location = New System.Drawing.Point(108, 33)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFilter.Size = New System.Drawing.Size(201, 22)
        Me.cmbFilter.TabIndex = 37
        '
        'chkResultsasLog10
        '
        Me.chkResultsasLog10.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResultsasLog10.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkResultsasLog10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResultsasLog10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResultsasLog10.Location = New System.Drawing.Point(5, 133)
        Me.chkResultsasLog10.Name = "chkResultsasLog10"
        Me.chkResultsasLog10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkResultsasLog10.Size = New System.Drawing.Size(152, 22)
        Me.chkResultsasLog10.TabIndex = 28
        Me.chkResultsasLog10.Text = "Present Results as Log10"
        Me.chkResultsasLog10.UseVisualStyleBackColor = False
        '
        'chkMultiEventPerCycle
        '
        Me.chkMultiEventPerCycle.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMultiEventPerCycle.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMultiEventPerCycle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultiEventPerCycle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMultiEventPerCycle.Location = New System.Drawing.Point(24, 113)
        Me.chkMultiEventPerCycle.Name = "chkMultiEventPerCycle"
        Me.chkMultiEventPerCycle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMultiEventPerCycle.Size = New System.Drawing.Size(133, 19)
        Me.chkMultiEventPerCycle.TabIndex = 27
        Me.chkMultiEventPerCycle.Text = "Multi Events Per Cycle"
        Me.chkMultiEventPerCycle.UseVisualStyleBackColor = False
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.BackColor = System.Drawing.SystemColors.Window
        Me.txtField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField.Location = New System.Drawing.Point(108, 85)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtField.Size = New System.Drawing.Size(48, 20)
        Me.txtField.TabIndex = 26
        Me.txtField.Tag = "Averages"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(108, 7)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycles.Size = New System.Drawing.Size(48, 20)
        Me.txtCycles.TabIndex = 25
        Me.txtCycles.Tag = "Averages"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Location = New System.Drawing.Point(65, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Cycles"
        '
        'txtThreshold
        '
        Me.txtThreshold.AcceptsReturn = True
        Me.txtThreshold.BackColor = System.Drawing.SystemColors.Window
        Me.txtThreshold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtThreshold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtThreshold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtThreshold.Location = New System.Drawing.Point(108, 61)
        Me.txtThreshold.MaxLength = 0
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtThreshold.Size = New System.Drawing.Size(48, 20)
        Me.txtThreshold.TabIndex = 24
        Me.txtThreshold.Tag = "Averages"
        '
        'lblPreampGainVal
        '
        Me.lblPreampGainVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreampGainVal.Location = New System.Drawing.Point(262, 61)
        Me.lblPreampGainVal.Name = "lblPreampGainVal"
        Me.lblPreampGainVal.Size = New System.Drawing.Size(47, 19)
        Me.lblPreampGainVal.TabIndex = 29
        '
        'lblTheshold
        '
        Me.lblTheshold.AutoSize = True
        Me.lblTheshold.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTheshold.Location = New System.Drawing.Point(3, 64)
        Me.lblTheshold.Name = "lblTheshold"
        Me.lblTheshold.Size = New System.Drawing.Size(100, 13)
        Me.lblTheshold.TabIndex = 36
        Me.lblTheshold.Text = "Amp Threshold (uV)"
        '
        'lblPreampGain
        '
        Me.lblPreampGain.AutoSize = True
        Me.lblPreampGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPreampGain.Location = New System.Drawing.Point(188, 62)
        Me.lblPreampGain.Name = "lblPreampGain"
        Me.lblPreampGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPreampGain.Size = New System.Drawing.Size(68, 13)
        Me.lblPreampGain.TabIndex = 30
        Me.lblPreampGain.Text = "Preamp Gain"
        '
        'btnStress
        '
        Me.btnStress.Image = My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(169, 161)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(144, 33)
        Me.btnStress.TabIndex = 31
        Me.btnStress.Text = "Stress"
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilter.Location = New System.Drawing.Point(74, 36)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilter.Size = New System.Drawing.Size(29, 13)
        Me.lblFilter.TabIndex = 34
        Me.lblFilter.Text = "Filter"
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(14, 161)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(144, 33)
        Me.btnPreConditioning.TabIndex = 32
        Me.btnPreConditioning.Text = "Preconditioning"
        '
        'lblField
        '
        Me.lblField.AutoSize = True
        Me.lblField.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblField.Location = New System.Drawing.Point(23, 88)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(80, 13)
        Me.lblField.TabIndex = 33
        Me.lblField.Text = "Peak Field (Oe)"
        '
        'pnlACParams
        '
        Me.pnlACParams.Controls.Add(Me.txtCycles)
        Me.pnlACParams.Controls.Add(Me.lblField)
        Me.pnlACParams.Controls.Add(Me.btnPreConditioning)
        Me.pnlACParams.Controls.Add(Me.lblPreampGainVal)
        Me.pnlACParams.Controls.Add(Me.cmbFilter)
        Me.pnlACParams.Controls.Add(Me.lblFilter)
        Me.pnlACParams.Controls.Add(Me.chkResultsasLog10)
        Me.pnlACParams.Controls.Add(Me.btnStress)
        Me.pnlACParams.Controls.Add(Me.chkMultiEventPerCycle)
        Me.pnlACParams.Controls.Add(Me.lblPreampGain)
        Me.pnlACParams.Controls.Add(Me.txtField)
        Me.pnlACParams.Controls.Add(Me.lblTheshold)
        Me.pnlACParams.Controls.Add(Me.txtThreshold)
        Me.pnlACParams.Controls.Add(Me.Label2)
        Me.pnlACParams.Location = New System.Drawing.Point(377, 3)
        Me.pnlACParams.MinimumSize = New System.Drawing.Size(320, 200)
        Me.pnlACParams.Name = "pnlACParams"
        Me.pnlACParams.Size = New System.Drawing.Size(321, 201)
        Me.pnlACParams.TabIndex = 38
        '
        'ucACNoise
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlACParams)
        Me.Name = "ucACNoise"
        Me.Size = New System.Drawing.Size(720, 395)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlACParams, 0)
        Me.pnlParamResultSplit.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResultSplit.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlACParams.ResumeLayout(False)
        Me.pnlACParams.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Public WithEvents chkResultsasLog10 As System.Windows.Forms.CheckBox
    Public WithEvents chkMultiEventPerCycle As System.Windows.Forms.CheckBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtThreshold As System.Windows.Forms.TextBox
    Public WithEvents lblPreampGainVal As System.Windows.Forms.Label
    Public WithEvents lblTheshold As System.Windows.Forms.Label
    Public WithEvents lblPreampGain As System.Windows.Forms.Label
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents lblFilter As System.Windows.Forms.Label
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Public WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents pnlACParams As System.Windows.Forms.Panel

End Class
