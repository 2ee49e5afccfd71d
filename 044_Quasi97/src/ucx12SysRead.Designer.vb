<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucx12SysRead
    Inherits Quasi97.SysContainer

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
        Me.txtClampVoltage = New System.Windows.Forms.TextBox()
        Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtMaxBias = New System.Windows.Forms.TextBox()
        Me.cmbVbias = New System.Windows.Forms.ComboBox()
        Me.lblClampV = New System.Windows.Forms.Label()
        Me.txtVIBias = New System.Windows.Forms.TextBox()
        Me.lblMaxBias = New System.Windows.Forms.Label()
        Me.lblBiasMode = New System.Windows.Forms.Label()
        Me.txtBias = New System.Windows.Forms.TextBox()
        Me.lblBiasCap = New System.Windows.Forms.Label()
        Me.chkBiasOnInWrite = New System.Windows.Forms.CheckBox()
        Me.cmbBiasRange = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkRA = New System.Windows.Forms.CheckBox()
        Me.chkRB = New System.Windows.Forms.CheckBox()
        Me.chkRC = New System.Windows.Forms.CheckBox()
        Label18 = New System.Windows.Forms.Label()
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label18
        '
        Label18.AutoSize = True
        Label18.Location = New System.Drawing.Point(67, 3)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(39, 13)
        Label18.TabIndex = 196
        Label18.Text = "Range"
        '
        'txtClampVoltage
        '
        Me.txtClampVoltage.AcceptsReturn = True
        Me.txtClampVoltage.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "ClampVoltage", True))
        Me.txtClampVoltage.Location = New System.Drawing.Point(107, 82)
        Me.txtClampVoltage.MaxLength = 0
        Me.txtClampVoltage.Name = "txtClampVoltage"
        Me.txtClampVoltage.Size = New System.Drawing.Size(56, 20)
        Me.txtClampVoltage.TabIndex = 82
        Me.txtClampVoltage.Tag = "Current"
        '
        'ClsSystemBindingSource
        '
        Me.ClsSystemBindingSource.AllowNew = False
        Me.ClsSystemBindingSource.DataSource = GetType(Quasi97.clsSystem)
        '
        'txtMaxBias
        '
        Me.txtMaxBias.AcceptsReturn = True
        Me.txtMaxBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxBias.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "MaximumBiasCurrent", True))
        Me.txtMaxBias.Location = New System.Drawing.Point(107, 62)
        Me.txtMaxBias.MaxLength = 0
        Me.txtMaxBias.Name = "txtMaxBias"
        Me.txtMaxBias.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxBias.TabIndex = 83
        Me.txtMaxBias.Tag = "Current"
        '
        'cmbVbias
        '
        Me.cmbVbias.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVbias.Items.AddRange(New Object() {"VBias", "VBias Res", "VBias Step"})
        Me.cmbVbias.Location = New System.Drawing.Point(107, 21)
        Me.cmbVbias.Name = "cmbVbias"
        Me.cmbVbias.Size = New System.Drawing.Size(74, 21)
        Me.cmbVbias.TabIndex = 78
        '
        'lblClampV
        '
        Me.lblClampV.AutoSize = True
        Me.lblClampV.Location = New System.Drawing.Point(51, 85)
        Me.lblClampV.Name = "lblClampV"
        Me.lblClampV.Size = New System.Drawing.Size(52, 13)
        Me.lblClampV.TabIndex = 74
        Me.lblClampV.Text = "Clamp (V)"
        Me.lblClampV.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVIBias
        '
        Me.txtVIBias.AcceptsReturn = True
        Me.txtVIBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtVIBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVIBias.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "VIBias", True))
        Me.txtVIBias.Location = New System.Drawing.Point(245, 21)
        Me.txtVIBias.MaxLength = 0
        Me.txtVIBias.Name = "txtVIBias"
        Me.txtVIBias.Size = New System.Drawing.Size(35, 20)
        Me.txtVIBias.TabIndex = 79
        '
        'lblMaxBias
        '
        Me.lblMaxBias.AutoSize = True
        Me.lblMaxBias.Location = New System.Drawing.Point(29, 65)
        Me.lblMaxBias.Name = "lblMaxBias"
        Me.lblMaxBias.Size = New System.Drawing.Size(74, 13)
        Me.lblMaxBias.TabIndex = 73
        Me.lblMaxBias.Text = "Max Bias (mA)"
        Me.lblMaxBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBiasMode
        '
        Me.lblBiasMode.AutoSize = True
        Me.lblBiasMode.Location = New System.Drawing.Point(15, 24)
        Me.lblBiasMode.Name = "lblBiasMode"
        Me.lblBiasMode.Size = New System.Drawing.Size(86, 13)
        Me.lblBiasMode.TabIndex = 77
        Me.lblBiasMode.Text = "Soft VBias Mode"
        Me.lblBiasMode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtBias
        '
        Me.txtBias.AcceptsReturn = True
        Me.txtBias.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "DefaultReadBiasCh1", True))
        Me.txtBias.Location = New System.Drawing.Point(107, 42)
        Me.txtBias.MaxLength = 0
        Me.txtBias.Name = "txtBias"
        Me.txtBias.Size = New System.Drawing.Size(56, 20)
        Me.txtBias.TabIndex = 80
        Me.txtBias.Tag = "Current"
        '
        'lblBiasCap
        '
        Me.lblBiasCap.AutoSize = True
        Me.lblBiasCap.Location = New System.Drawing.Point(52, 45)
        Me.lblBiasCap.Name = "lblBiasCap"
        Me.lblBiasCap.Size = New System.Drawing.Size(51, 13)
        Me.lblBiasCap.TabIndex = 84
        Me.lblBiasCap.Text = "Bias (mA)"
        '
        'chkBiasOnInWrite
        '
        Me.chkBiasOnInWrite.AutoSize = True
        Me.chkBiasOnInWrite.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBiasOnInWrite.Location = New System.Drawing.Point(9, 105)
        Me.chkBiasOnInWrite.Name = "chkBiasOnInWrite"
        Me.chkBiasOnInWrite.Size = New System.Drawing.Size(154, 17)
        Me.chkBiasOnInWrite.TabIndex = 85
        Me.chkBiasOnInWrite.Text = "Read Bias ON during Write"
        '
        'cmbBiasRange
        '
        Me.cmbBiasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasRange.Items.AddRange(New Object() {"Current", "Voltage"})
        Me.cmbBiasRange.Location = New System.Drawing.Point(107, 0)
        Me.cmbBiasRange.Name = "cmbBiasRange"
        Me.cmbBiasRange.Size = New System.Drawing.Size(108, 21)
        Me.cmbBiasRange.TabIndex = 195
        Me.cmbBiasRange.Tag = "1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(187, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 197
        Me.Label1.Text = "Seed (mA)"
        '
        'chkRA
        '
        Me.chkRA.AutoSize = True
        Me.chkRA.Location = New System.Drawing.Point(206, 47)
        Me.chkRA.Name = "chkRA"
        Me.chkRA.Size = New System.Drawing.Size(52, 17)
        Me.chkRA.TabIndex = 198
        Me.chkRA.Text = "RD-A"
        Me.chkRA.UseVisualStyleBackColor = True
        '
        'chkRB
        '
        Me.chkRB.AutoSize = True
        Me.chkRB.Location = New System.Drawing.Point(206, 64)
        Me.chkRB.Name = "chkRB"
        Me.chkRB.Size = New System.Drawing.Size(52, 17)
        Me.chkRB.TabIndex = 199
        Me.chkRB.Text = "RD-B"
        Me.chkRB.UseVisualStyleBackColor = True
        '
        'chkRC
        '
        Me.chkRC.AutoSize = True
        Me.chkRC.Location = New System.Drawing.Point(206, 81)
        Me.chkRC.Name = "chkRC"
        Me.chkRC.Size = New System.Drawing.Size(52, 17)
        Me.chkRC.TabIndex = 200
        Me.chkRC.Text = "RD-C"
        Me.chkRC.UseVisualStyleBackColor = True
        '
        'ucx12SysRead
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkRC)
        Me.Controls.Add(Me.chkRB)
        Me.Controls.Add(Me.chkRA)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbBiasRange)
        Me.Controls.Add(Label18)
        Me.Controls.Add(Me.chkBiasOnInWrite)
        Me.Controls.Add(Me.lblBiasCap)
        Me.Controls.Add(Me.txtClampVoltage)
        Me.Controls.Add(Me.txtMaxBias)
        Me.Controls.Add(Me.cmbVbias)
        Me.Controls.Add(Me.lblClampV)
        Me.Controls.Add(Me.txtVIBias)
        Me.Controls.Add(Me.lblMaxBias)
        Me.Controls.Add(Me.lblBiasMode)
        Me.Controls.Add(Me.txtBias)
        Me.Name = "ucx12SysRead"
        Me.Size = New System.Drawing.Size(283, 120)
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtClampVoltage As System.Windows.Forms.TextBox
    Public WithEvents lblClampV As System.Windows.Forms.Label
    Public WithEvents txtVIBias As System.Windows.Forms.TextBox
    Public WithEvents lblMaxBias As System.Windows.Forms.Label
    Public WithEvents lblBiasMode As System.Windows.Forms.Label
    Friend WithEvents ClsSystemBindingSource As System.Windows.Forms.BindingSource
    Private WithEvents lblBiasCap As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents txtMaxBias As System.Windows.Forms.TextBox
    Private WithEvents cmbVbias As System.Windows.Forms.ComboBox
    Private WithEvents txtBias As System.Windows.Forms.TextBox
    Private WithEvents chkBiasOnInWrite As System.Windows.Forms.CheckBox
    Private WithEvents cmbBiasRange As System.Windows.Forms.ComboBox
    Friend WithEvents chkRA As System.Windows.Forms.CheckBox
    Friend WithEvents chkRB As System.Windows.Forms.CheckBox
    Friend WithEvents chkRC As System.Windows.Forms.CheckBox
End Class
