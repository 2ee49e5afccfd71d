<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucx12SysELGCtrl
    Inherits paramContainer

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Label18 As System.Windows.Forms.Label
        Me.txtBias = New System.Windows.Forms.TextBox()
        Me.cmbBiasRange = New System.Windows.Forms.ComboBox()
        Me.cmbDefELG = New System.Windows.Forms.ComboBox()
        Me.lblBiasCap = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbRWMode = New System.Windows.Forms.ComboBox()
        Label18 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label18
        '
        Label18.AutoSize = True
        Label18.Location = New System.Drawing.Point(41, 3)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(39, 13)
        Label18.TabIndex = 194
        Label18.Text = "Range"
        '
        'txtBias
        '
        Me.txtBias.AcceptsReturn = True
        Me.txtBias.Location = New System.Drawing.Point(81, 21)
        Me.txtBias.MaxLength = 0
        Me.txtBias.Name = "txtBias"
        Me.txtBias.Size = New System.Drawing.Size(55, 20)
        Me.txtBias.TabIndex = 188
        Me.txtBias.Tag = "0"
        '
        'cmbBiasRange
        '
        Me.cmbBiasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasRange.Items.AddRange(New Object() {"Current", "Voltage"})
        Me.cmbBiasRange.Location = New System.Drawing.Point(81, 0)
        Me.cmbBiasRange.Name = "cmbBiasRange"
        Me.cmbBiasRange.Size = New System.Drawing.Size(108, 21)
        Me.cmbBiasRange.TabIndex = 187
        Me.cmbBiasRange.Tag = "1"
        '
        'cmbDefELG
        '
        Me.cmbDefELG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefELG.Items.AddRange(New Object() {"none", "ELG A", "ELG B", "ELG C"})
        Me.cmbDefELG.Location = New System.Drawing.Point(81, 62)
        Me.cmbDefELG.Name = "cmbDefELG"
        Me.cmbDefELG.Size = New System.Drawing.Size(108, 21)
        Me.cmbDefELG.TabIndex = 192
        '
        'lblBiasCap
        '
        Me.lblBiasCap.AutoSize = True
        Me.lblBiasCap.Location = New System.Drawing.Point(24, 24)
        Me.lblBiasCap.Name = "lblBiasCap"
        Me.lblBiasCap.Size = New System.Drawing.Size(51, 13)
        Me.lblBiasCap.TabIndex = 196
        Me.lblBiasCap.Text = "Bias (mA)"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(36, 65)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(39, 13)
        Me.Label19.TabIndex = 200
        Me.Label19.Text = "Output"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 202
        Me.Label1.Text = "R/W Mode"
        '
        'cmbRWMode
        '
        Me.cmbRWMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRWMode.Items.AddRange(New Object() {"OFF", "Read", "Write", "ReadWrite"})
        Me.cmbRWMode.Location = New System.Drawing.Point(81, 41)
        Me.cmbRWMode.Name = "cmbRWMode"
        Me.cmbRWMode.Size = New System.Drawing.Size(108, 21)
        Me.cmbRWMode.TabIndex = 201
        '
        'ucx12SysELGCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbRWMode)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtBias)
        Me.Controls.Add(Me.cmbBiasRange)
        Me.Controls.Add(Me.cmbDefELG)
        Me.Controls.Add(Me.lblBiasCap)
        Me.Controls.Add(Label18)
        Me.Name = "ucx12SysELGCtrl"
        Me.Size = New System.Drawing.Size(212, 83)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBiasCap As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents cmbRWMode As System.Windows.Forms.ComboBox
    Private WithEvents txtBias As System.Windows.Forms.TextBox
    Private WithEvents cmbBiasRange As System.Windows.Forms.ComboBox
    Private WithEvents cmbDefELG As System.Windows.Forms.ComboBox

End Class
