<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSysReadPreamp
    Inherits Quasi97.SysContainer

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtMaxBias = New System.Windows.Forms.TextBox()
        Me.cmbBiasMode = New System.Windows.Forms.ComboBox()
        Me.txtVIBias = New System.Windows.Forms.TextBox()
        Me.lblMaxBias = New System.Windows.Forms.Label()
        Me.lblBiasMode = New System.Windows.Forms.Label()
        Me.txtBiasCurrentCh1 = New System.Windows.Forms.TextBox()
        Me.chkBiasOnInWrite = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cmbBEMode = New System.Windows.Forms.ComboBox()
        Me.txtACBias = New System.Windows.Forms.TextBox()
        Me.cmbACTestBiasMode = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblxBHVBiasLimits = New System.Windows.Forms.Label()
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ClsSystemBindingSource
        '
        Me.ClsSystemBindingSource.AllowNew = False
        Me.ClsSystemBindingSource.DataSource = GetType(Quasi97.clsSystem)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(43, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 91
        Me.Label1.Text = "Read Bias"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMaxBias
        '
        Me.txtMaxBias.AcceptsReturn = True
        Me.txtMaxBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxBias.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "MaximumBiasCurrent", True))
        Me.txtMaxBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxBias.Location = New System.Drawing.Point(105, 41)
        Me.txtMaxBias.MaxLength = 0
        Me.txtMaxBias.Name = "txtMaxBias"
        Me.txtMaxBias.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxBias.TabIndex = 90
        Me.txtMaxBias.Tag = "Current"
        '
        'cmbBiasMode
        '
        Me.cmbBiasMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasMode.Items.AddRange(New Object() {"VBias", "VBias Res", "VBias Step"})
        Me.cmbBiasMode.Location = New System.Drawing.Point(105, 0)
        Me.cmbBiasMode.Name = "cmbBiasMode"
        Me.cmbBiasMode.Size = New System.Drawing.Size(95, 21)
        Me.cmbBiasMode.TabIndex = 87
        '
        'txtVIBias
        '
        Me.txtVIBias.AcceptsReturn = True
        Me.txtVIBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtVIBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVIBias.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "VIBias", True))
        Me.txtVIBias.Location = New System.Drawing.Point(206, 0)
        Me.txtVIBias.MaxLength = 0
        Me.txtVIBias.Name = "txtVIBias"
        Me.txtVIBias.Size = New System.Drawing.Size(61, 20)
        Me.txtVIBias.TabIndex = 88
        '
        'lblMaxBias
        '
        Me.lblMaxBias.AutoSize = True
        Me.lblMaxBias.Location = New System.Drawing.Point(25, 44)
        Me.lblMaxBias.Name = "lblMaxBias"
        Me.lblMaxBias.Size = New System.Drawing.Size(74, 13)
        Me.lblMaxBias.TabIndex = 85
        Me.lblMaxBias.Text = "Maximum Bias"
        Me.lblMaxBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBiasMode
        '
        Me.lblBiasMode.AutoSize = True
        Me.lblBiasMode.Location = New System.Drawing.Point(3, 3)
        Me.lblBiasMode.Name = "lblBiasMode"
        Me.lblBiasMode.Size = New System.Drawing.Size(96, 13)
        Me.lblBiasMode.TabIndex = 86
        Me.lblBiasMode.Text = "Voltage Bias Mode"
        Me.lblBiasMode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtBiasCurrentCh1
        '
        Me.txtBiasCurrentCh1.AcceptsReturn = True
        Me.txtBiasCurrentCh1.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasCurrentCh1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasCurrentCh1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "DefaultReadBiasCh1", True))
        Me.txtBiasCurrentCh1.Location = New System.Drawing.Point(105, 21)
        Me.txtBiasCurrentCh1.MaxLength = 0
        Me.txtBiasCurrentCh1.Name = "txtBiasCurrentCh1"
        Me.txtBiasCurrentCh1.Size = New System.Drawing.Size(56, 20)
        Me.txtBiasCurrentCh1.TabIndex = 89
        Me.txtBiasCurrentCh1.Tag = "Current"
        '
        'chkBiasOnInWrite
        '
        Me.chkBiasOnInWrite.AutoSize = True
        Me.chkBiasOnInWrite.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBiasOnInWrite.Location = New System.Drawing.Point(7, 61)
        Me.chkBiasOnInWrite.Name = "chkBiasOnInWrite"
        Me.chkBiasOnInWrite.Size = New System.Drawing.Size(154, 17)
        Me.chkBiasOnInWrite.TabIndex = 92
        Me.chkBiasOnInWrite.Text = "Read Bias ON during Write"
        Me.chkBiasOnInWrite.UseVisualStyleBackColor = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(-3, 81)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(102, 13)
        Me.Label23.TabIndex = 121
        Me.Label23.Text = "Bias Enable Method"
        '
        'cmbBEMode
        '
        Me.cmbBEMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBEMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBEMode.Items.AddRange(New Object() {"Bit", "Pin"})
        Me.cmbBEMode.Location = New System.Drawing.Point(105, 78)
        Me.cmbBEMode.Name = "cmbBEMode"
        Me.cmbBEMode.Size = New System.Drawing.Size(56, 21)
        Me.cmbBEMode.TabIndex = 122
        '
        'txtACBias
        '
        Me.txtACBias.AcceptsReturn = True
        Me.txtACBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtACBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtACBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtACBias.Location = New System.Drawing.Point(206, 99)
        Me.txtACBias.MaxLength = 0
        Me.txtACBias.Name = "txtACBias"
        Me.txtACBias.Size = New System.Drawing.Size(61, 20)
        Me.txtACBias.TabIndex = 182
        Me.txtACBias.Text = "0"
        Me.txtACBias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbACTestBiasMode
        '
        Me.cmbACTestBiasMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbACTestBiasMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbACTestBiasMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbACTestBiasMode.Items.AddRange(New Object() {"System", "Custom"})
        Me.cmbACTestBiasMode.Location = New System.Drawing.Point(105, 99)
        Me.cmbACTestBiasMode.Name = "cmbACTestBiasMode"
        Me.cmbACTestBiasMode.Size = New System.Drawing.Size(95, 21)
        Me.cmbACTestBiasMode.TabIndex = 181
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(43, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 184
        Me.Label5.Text = "nBHV Bias"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblxBHVBiasLimits
        '
        Me.lblxBHVBiasLimits.BackColor = System.Drawing.SystemColors.Window
        Me.lblxBHVBiasLimits.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblxBHVBiasLimits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblxBHVBiasLimits.Location = New System.Drawing.Point(3, 120)
        Me.lblxBHVBiasLimits.Name = "lblxBHVBiasLimits"
        Me.lblxBHVBiasLimits.Size = New System.Drawing.Size(263, 16)
        Me.lblxBHVBiasLimits.TabIndex = 185
        Me.lblxBHVBiasLimits.Text = "V: 75 < nBHVBias < 100 or I: 1 < nBHVBias < 5"
        '
        'ucSysReadPreamp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtACBias)
        Me.Controls.Add(Me.cmbACTestBiasMode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblxBHVBiasLimits)
        Me.Controls.Add(Me.cmbBEMode)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.chkBiasOnInWrite)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtMaxBias)
        Me.Controls.Add(Me.cmbBiasMode)
        Me.Controls.Add(Me.txtVIBias)
        Me.Controls.Add(Me.lblMaxBias)
        Me.Controls.Add(Me.lblBiasMode)
        Me.Controls.Add(Me.txtBiasCurrentCh1)
        Me.Name = "ucSysReadPreamp"
        Me.Size = New System.Drawing.Size(282, 136)
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ClsSystemBindingSource As System.Windows.Forms.BindingSource
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtMaxBias As System.Windows.Forms.TextBox
    Public WithEvents cmbBiasMode As System.Windows.Forms.ComboBox
    Public WithEvents txtVIBias As System.Windows.Forms.TextBox
    Public WithEvents lblMaxBias As System.Windows.Forms.Label
    Public WithEvents lblBiasMode As System.Windows.Forms.Label
    Public WithEvents txtBiasCurrentCh1 As System.Windows.Forms.TextBox
    Friend WithEvents chkBiasOnInWrite As System.Windows.Forms.CheckBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents cmbBEMode As System.Windows.Forms.ComboBox
    Friend WithEvents txtACBias As System.Windows.Forms.TextBox
    Friend WithEvents cmbACTestBiasMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblxBHVBiasLimits As System.Windows.Forms.Label

End Class
