<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSysAuxCTRL
    Inherits Quasi97.SysContainer

    'Control overrides dispose to clean up the component list.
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
        Me.lblAuxBias_0 = New System.Windows.Forms.Label()
        Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblBias0 = New System.Windows.Forms.Label()
        Me.lblBias1 = New System.Windows.Forms.Label()
        Me.chkReadMode = New System.Windows.Forms.CheckBox()
        Me.ClampV = New System.Windows.Forms.TextBox()
        Me.chkWriteMode = New System.Windows.Forms.CheckBox()
        Me.cmbBiasMode = New System.Windows.Forms.ComboBox()
        Me.Bias0 = New System.Windows.Forms.TextBox()
        Me.Bias1 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblAuxBias_0
        '
        Me.lblAuxBias_0.AutoSize = True
        Me.lblAuxBias_0.Location = New System.Drawing.Point(38, 44)
        Me.lblAuxBias_0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAuxBias_0.Name = "lblAuxBias_0"
        Me.lblAuxBias_0.Size = New System.Drawing.Size(96, 17)
        Me.lblAuxBias_0.TabIndex = 193
        Me.lblAuxBias_0.Text = "Aux Bias (mA)"
        '
        'ClsSystemBindingSource
        '
        Me.ClsSystemBindingSource.AllowNew = False
        Me.ClsSystemBindingSource.DataSource = GetType(Quasi97.clsSystem)
        '
        'lblBias0
        '
        Me.lblBias0.AutoSize = True
        Me.lblBias0.Location = New System.Drawing.Point(151, 24)
        Me.lblBias0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBias0.Name = "lblBias0"
        Me.lblBias0.Size = New System.Drawing.Size(37, 17)
        Me.lblBias0.TabIndex = 87
        Me.lblBias0.Text = "Ch 0"
        Me.lblBias0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBias1
        '
        Me.lblBias1.AutoSize = True
        Me.lblBias1.Location = New System.Drawing.Point(231, 24)
        Me.lblBias1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBias1.Name = "lblBias1"
        Me.lblBias1.Size = New System.Drawing.Size(37, 17)
        Me.lblBias1.TabIndex = 88
        Me.lblBias1.Text = "Ch 1"
        Me.lblBias1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkReadMode
        '
        Me.chkReadMode.AutoSize = True
        Me.chkReadMode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReadMode.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.ClsSystemBindingSource, "AuxBiasOnInReadMode", True))
        Me.chkReadMode.Enabled = False
        Me.chkReadMode.Location = New System.Drawing.Point(17, 106)
        Me.chkReadMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkReadMode.Name = "chkReadMode"
        Me.chkReadMode.Size = New System.Drawing.Size(143, 21)
        Me.chkReadMode.TabIndex = 190
        Me.chkReadMode.Text = "ON in Read Mode"
        Me.chkReadMode.UseVisualStyleBackColor = False
        '
        'ClampV
        '
        Me.ClampV.AcceptsReturn = True
        Me.ClampV.BackColor = System.Drawing.SystemColors.Window
        Me.ClampV.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ClampV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ClampV.Location = New System.Drawing.Point(143, 63)
        Me.ClampV.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ClampV.MaxLength = 0
        Me.ClampV.Name = "ClampV"
        Me.ClampV.Size = New System.Drawing.Size(72, 22)
        Me.ClampV.TabIndex = 191
        Me.ClampV.Tag = "0"
        Me.ClampV.Text = "0"
        '
        'chkWriteMode
        '
        Me.chkWriteMode.AutoSize = True
        Me.chkWriteMode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWriteMode.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.ClsSystemBindingSource, "AuxBiasEnable", True))
        Me.chkWriteMode.Location = New System.Drawing.Point(51, 85)
        Me.chkWriteMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkWriteMode.Name = "chkWriteMode"
        Me.chkWriteMode.Size = New System.Drawing.Size(109, 21)
        Me.chkWriteMode.TabIndex = 189
        Me.chkWriteMode.Text = "Aux Bias ON"
        Me.chkWriteMode.UseVisualStyleBackColor = False
        '
        'cmbBiasMode
        '
        Me.cmbBiasMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasMode.Items.AddRange(New Object() {"Current", "Voltage"})
        Me.cmbBiasMode.Location = New System.Drawing.Point(143, 0)
        Me.cmbBiasMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbBiasMode.Name = "cmbBiasMode"
        Me.cmbBiasMode.Size = New System.Drawing.Size(153, 24)
        Me.cmbBiasMode.TabIndex = 186
        Me.cmbBiasMode.Tag = "0"
        '
        'Bias0
        '
        Me.Bias0.AcceptsReturn = True
        Me.Bias0.BackColor = System.Drawing.SystemColors.Window
        Me.Bias0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Bias0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bias0.Location = New System.Drawing.Point(143, 41)
        Me.Bias0.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Bias0.MaxLength = 0
        Me.Bias0.Name = "Bias0"
        Me.Bias0.Size = New System.Drawing.Size(72, 22)
        Me.Bias0.TabIndex = 187
        Me.Bias0.Tag = "0"
        '
        'Bias1
        '
        Me.Bias1.AcceptsReturn = True
        Me.Bias1.BackColor = System.Drawing.SystemColors.Window
        Me.Bias1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Bias1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bias1.Location = New System.Drawing.Point(223, 41)
        Me.Bias1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Bias1.MaxLength = 0
        Me.Bias1.Name = "Bias1"
        Me.Bias1.Size = New System.Drawing.Size(72, 22)
        Me.Bias1.TabIndex = 188
        Me.Bias1.Tag = "1"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(27, 66)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(108, 17)
        Me.Label14.TabIndex = 195
        Me.Label14.Text = "Aux Clamp (mV)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(33, 4)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(101, 17)
        Me.Label15.TabIndex = 194
        Me.Label15.Text = "Aux Bias Mode"
        '
        'ucSysAuxCTRL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkReadMode)
        Me.Controls.Add(Me.ClampV)
        Me.Controls.Add(Me.chkWriteMode)
        Me.Controls.Add(Me.cmbBiasMode)
        Me.Controls.Add(Me.Bias0)
        Me.Controls.Add(Me.Bias1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.lblAuxBias_0)
        Me.Controls.Add(Me.lblBias0)
        Me.Controls.Add(Me.lblBias1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "ucSysAuxCTRL"
        Me.Size = New System.Drawing.Size(327, 138)
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ClsSystemBindingSource As System.Windows.Forms.BindingSource
    Public WithEvents lblBias0 As System.Windows.Forms.Label
    Public WithEvents lblBias1 As System.Windows.Forms.Label
    Friend WithEvents chkReadMode As System.Windows.Forms.CheckBox
    Friend WithEvents ClampV As System.Windows.Forms.TextBox
    Friend WithEvents chkWriteMode As System.Windows.Forms.CheckBox
    Friend WithEvents cmbBiasMode As System.Windows.Forms.ComboBox
    Friend WithEvents Bias0 As System.Windows.Forms.TextBox
    Friend WithEvents Bias1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents lblAuxBias_0 As System.Windows.Forms.Label
End Class
