<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSysELGCtrl
    Inherits SysContainer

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
        Me.components = New System.ComponentModel.Container()
        Dim Label18 As System.Windows.Forms.Label
        Me.txtClampV = New System.Windows.Forms.TextBox()
        Me.chkReadMode = New System.Windows.Forms.CheckBox()
        Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkWriteMode = New System.Windows.Forms.CheckBox()
        Me.txtBias0 = New System.Windows.Forms.TextBox()
        Me.txtBias1 = New System.Windows.Forms.TextBox()
        Me.cmbBiasMode = New System.Windows.Forms.ComboBox()
        Me.cmbDefELG = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblELGBias_0 = New System.Windows.Forms.Label()
        Me.lblBias0 = New System.Windows.Forms.Label()
        Me.lblBias1 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Label18 = New System.Windows.Forms.Label()
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label18
        '
        Label18.AutoSize = True
        Label18.Location = New System.Drawing.Point(16, 3)
        Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(106, 17)
        Label18.TabIndex = 194
        Label18.Text = "ELG Bias Mode"
        '
        'txtClampV
        '
        Me.txtClampV.AcceptsReturn = True
        Me.txtClampV.BackColor = System.Drawing.SystemColors.Window
        Me.txtClampV.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtClampV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtClampV.Location = New System.Drawing.Point(120, 87)
        Me.txtClampV.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtClampV.MaxLength = 0
        Me.txtClampV.Name = "txtClampV"
        Me.txtClampV.Size = New System.Drawing.Size(72, 22)
        Me.txtClampV.TabIndex = 193
        Me.txtClampV.Tag = "1"
        Me.txtClampV.Text = "0"
        '
        'chkReadMode
        '
        Me.chkReadMode.AutoSize = True
        Me.chkReadMode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReadMode.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.ClsSystemBindingSource, "ShieldBiasOnInReadMode", True))
        Me.chkReadMode.Enabled = False
        Me.chkReadMode.Location = New System.Drawing.Point(7, 130)
        Me.chkReadMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkReadMode.Name = "chkReadMode"
        Me.chkReadMode.Size = New System.Drawing.Size(181, 21)
        Me.chkReadMode.TabIndex = 191
        Me.chkReadMode.Text = "ELG Bias in Read Mode"
        Me.chkReadMode.UseVisualStyleBackColor = False
        '
        'ClsSystemBindingSource
        '
        Me.ClsSystemBindingSource.AllowNew = False
        Me.ClsSystemBindingSource.DataSource = GetType(clsSystem)
        '
        'chkWriteMode
        '
        Me.chkWriteMode.AutoSize = True
        Me.chkWriteMode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWriteMode.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.ClsSystemBindingSource, "ShieldVoltEnable", True))
        Me.chkWriteMode.Location = New System.Drawing.Point(75, 109)
        Me.chkWriteMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkWriteMode.Name = "chkWriteMode"
        Me.chkWriteMode.Size = New System.Drawing.Size(114, 21)
        Me.chkWriteMode.TabIndex = 190
        Me.chkWriteMode.Text = "ELG Bias ON"
        Me.chkWriteMode.UseVisualStyleBackColor = False
        '
        'txtBias0
        '
        Me.txtBias0.AcceptsReturn = True
        Me.txtBias0.BackColor = System.Drawing.SystemColors.Window
        Me.txtBias0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBias0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBias0.Location = New System.Drawing.Point(120, 65)
        Me.txtBias0.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtBias0.MaxLength = 0
        Me.txtBias0.Name = "txtBias0"
        Me.txtBias0.Size = New System.Drawing.Size(72, 22)
        Me.txtBias0.TabIndex = 188
        Me.txtBias0.Tag = "0"
        '
        'txtBias1
        '
        Me.txtBias1.AcceptsReturn = True
        Me.txtBias1.BackColor = System.Drawing.SystemColors.Window
        Me.txtBias1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBias1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBias1.Location = New System.Drawing.Point(195, 65)
        Me.txtBias1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtBias1.MaxLength = 0
        Me.txtBias1.Name = "txtBias1"
        Me.txtBias1.Size = New System.Drawing.Size(72, 22)
        Me.txtBias1.TabIndex = 189
        Me.txtBias1.Tag = "1"
        '
        'cmbBiasMode
        '
        Me.cmbBiasMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasMode.Items.AddRange(New Object() {"Current", "Voltage"})
        Me.cmbBiasMode.Location = New System.Drawing.Point(124, 0)
        Me.cmbBiasMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbBiasMode.Name = "cmbBiasMode"
        Me.cmbBiasMode.Size = New System.Drawing.Size(143, 24)
        Me.cmbBiasMode.TabIndex = 187
        Me.cmbBiasMode.Tag = "1"
        '
        'cmbDefELG
        '
        Me.cmbDefELG.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDefELG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefELG.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDefELG.Items.AddRange(New Object() {"none", "ELG A", "ELG B", "ELG C", "ELG D (G3B)"})
        Me.cmbDefELG.Location = New System.Drawing.Point(124, 24)
        Me.cmbDefELG.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbDefELG.Name = "cmbDefELG"
        Me.cmbDefELG.Size = New System.Drawing.Size(143, 24)
        Me.cmbDefELG.TabIndex = 192
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(4, 90)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(113, 17)
        Me.Label13.TabIndex = 197
        Me.Label13.Text = "ELG Clamp (mV)"
        '
        'lblELGBias_0
        '
        Me.lblELGBias_0.AutoSize = True
        Me.lblELGBias_0.Location = New System.Drawing.Point(16, 68)
        Me.lblELGBias_0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblELGBias_0.Name = "lblELGBias_0"
        Me.lblELGBias_0.Size = New System.Drawing.Size(101, 17)
        Me.lblELGBias_0.TabIndex = 196
        Me.lblELGBias_0.Text = "ELG Bias (mA)"
        '
        'lblBias0
        '
        Me.lblBias0.AutoSize = True
        Me.lblBias0.Location = New System.Drawing.Point(137, 48)
        Me.lblBias0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBias0.Name = "lblBias0"
        Me.lblBias0.Size = New System.Drawing.Size(37, 17)
        Me.lblBias0.TabIndex = 198
        Me.lblBias0.Text = "Ch 0"
        Me.lblBias0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBias1
        '
        Me.lblBias1.AutoSize = True
        Me.lblBias1.Location = New System.Drawing.Point(209, 48)
        Me.lblBias1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBias1.Name = "lblBias1"
        Me.lblBias1.Size = New System.Drawing.Size(37, 17)
        Me.lblBias1.TabIndex = 199
        Me.lblBias1.Text = "Ch 1"
        Me.lblBias1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(33, 27)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(83, 17)
        Me.Label19.TabIndex = 200
        Me.Label19.Text = "ELG Output"
        '
        'ucSysELGCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.lblBias0)
        Me.Controls.Add(Me.lblBias1)
        Me.Controls.Add(Me.txtClampV)
        Me.Controls.Add(Me.chkReadMode)
        Me.Controls.Add(Me.chkWriteMode)
        Me.Controls.Add(Me.txtBias0)
        Me.Controls.Add(Me.txtBias1)
        Me.Controls.Add(Me.cmbBiasMode)
        Me.Controls.Add(Me.cmbDefELG)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblELGBias_0)
        Me.Controls.Add(Label18)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "ucSysELGCtrl"
        Me.Size = New System.Drawing.Size(291, 155)
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtClampV As System.Windows.Forms.TextBox
    Friend WithEvents chkReadMode As System.Windows.Forms.CheckBox
    Friend WithEvents chkWriteMode As System.Windows.Forms.CheckBox
    Friend WithEvents txtBias0 As System.Windows.Forms.TextBox
    Friend WithEvents txtBias1 As System.Windows.Forms.TextBox
    Friend WithEvents cmbBiasMode As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDefELG As System.Windows.Forms.ComboBox
    Friend WithEvents lblELGBias_0 As System.Windows.Forms.Label
    Private WithEvents Label13 As System.Windows.Forms.Label

    Public WithEvents lblBias0 As Label

    Public WithEvents lblBias1 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents ClsSystemBindingSource As BindingSource
End Class
