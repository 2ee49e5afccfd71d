<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSys2xRead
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
        Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblMaxBias = New System.Windows.Forms.Label()
        Me.txtMaxBias = New System.Windows.Forms.TextBox()
        Me.lblBiasMode = New System.Windows.Forms.Label()
        Me.cmbBiasMode = New System.Windows.Forms.ComboBox()
        Me.lblBiasCh1 = New System.Windows.Forms.Label()
        Me.txtBiasCurrentCh1 = New System.Windows.Forms.TextBox()
        Me.lblBiasCh2 = New System.Windows.Forms.Label()
        Me.txtBiasCurrentCh2 = New System.Windows.Forms.TextBox()
        Me.chkBiasOnInWrite = New System.Windows.Forms.CheckBox()
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ClsSystemBindingSource
        '
        Me.ClsSystemBindingSource.DataSource = GetType(Quasi97.clsSystem)
        '
        'lblMaxBias
        '
        Me.lblMaxBias.AutoSize = True
        Me.lblMaxBias.Location = New System.Drawing.Point(3, 6)
        Me.lblMaxBias.Name = "lblMaxBias"
        Me.lblMaxBias.Text = "Max Bias"
        '
        'txtMaxBias
        '
        Me.txtMaxBias.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "MaximumBiasCurrent", True))
        Me.txtMaxBias.Location = New System.Drawing.Point(105, 3)
        Me.txtMaxBias.Name = "txtMaxBias"
        Me.txtMaxBias.Size = New System.Drawing.Size(95, 20)
        Me.txtMaxBias.TabIndex = 0
        '
        'lblBiasMode
        '
        Me.lblBiasMode.AutoSize = True
        Me.lblBiasMode.Location = New System.Drawing.Point(3, 32)
        Me.lblBiasMode.Name = "lblBiasMode"
        Me.lblBiasMode.Text = "Bias Mode"
        '
        'cmbBiasMode
        '
        Me.cmbBiasMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasMode.Items.AddRange(New Object() {"VBias", "VBias Res", "VBias Step"})
        Me.cmbBiasMode.Location = New System.Drawing.Point(105, 29)
        Me.cmbBiasMode.Name = "cmbBiasMode"
        Me.cmbBiasMode.Size = New System.Drawing.Size(95, 21)
        Me.cmbBiasMode.TabIndex = 1
        '
        'lblBiasCh1
        '
        Me.lblBiasCh1.AutoSize = True
        Me.lblBiasCh1.Location = New System.Drawing.Point(3, 59)
        Me.lblBiasCh1.Name = "lblBiasCh1"
        Me.lblBiasCh1.Text = "Read Bias Ch1"
        '
        'txtBiasCurrentCh1
        '
        Me.txtBiasCurrentCh1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "DefaultReadBiasCh1", True))
        Me.txtBiasCurrentCh1.Location = New System.Drawing.Point(105, 56)
        Me.txtBiasCurrentCh1.Name = "txtBiasCurrentCh1"
        Me.txtBiasCurrentCh1.Size = New System.Drawing.Size(95, 20)
        Me.txtBiasCurrentCh1.TabIndex = 2
        '
        'lblBiasCh2
        '
        Me.lblBiasCh2.AutoSize = True
        Me.lblBiasCh2.Location = New System.Drawing.Point(3, 85)
        Me.lblBiasCh2.Name = "lblBiasCh2"
        Me.lblBiasCh2.Text = "Read Bias Ch2"
        '
        'txtBiasCurrentCh2
        '
        Me.txtBiasCurrentCh2.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "DefaultReadBiasCh2", True))
        Me.txtBiasCurrentCh2.Location = New System.Drawing.Point(105, 82)
        Me.txtBiasCurrentCh2.Name = "txtBiasCurrentCh2"
        Me.txtBiasCurrentCh2.Size = New System.Drawing.Size(95, 20)
        Me.txtBiasCurrentCh2.TabIndex = 3
        '
        'chkBiasOnInWrite
        '
        Me.chkBiasOnInWrite.AutoSize = True
        Me.chkBiasOnInWrite.Location = New System.Drawing.Point(6, 108)
        Me.chkBiasOnInWrite.Name = "chkBiasOnInWrite"
        Me.chkBiasOnInWrite.TabIndex = 4
        Me.chkBiasOnInWrite.Text = "Bias On In Write"
        '
        'ucSys2xRead
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblMaxBias)
        Me.Controls.Add(Me.txtMaxBias)
        Me.Controls.Add(Me.lblBiasMode)
        Me.Controls.Add(Me.cmbBiasMode)
        Me.Controls.Add(Me.lblBiasCh1)
        Me.Controls.Add(Me.txtBiasCurrentCh1)
        Me.Controls.Add(Me.lblBiasCh2)
        Me.Controls.Add(Me.txtBiasCurrentCh2)
        Me.Controls.Add(Me.chkBiasOnInWrite)
        Me.Name = "ucSys2xRead"
        Me.Size = New System.Drawing.Size(210, 132)
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ClsSystemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents lblMaxBias As System.Windows.Forms.Label
    Friend WithEvents txtMaxBias As System.Windows.Forms.TextBox
    Friend WithEvents lblBiasMode As System.Windows.Forms.Label
    Friend WithEvents cmbBiasMode As System.Windows.Forms.ComboBox
    Friend WithEvents lblBiasCh1 As System.Windows.Forms.Label
    Friend WithEvents txtBiasCurrentCh1 As System.Windows.Forms.TextBox
    Friend WithEvents lblBiasCh2 As System.Windows.Forms.Label
    Friend WithEvents txtBiasCurrentCh2 As System.Windows.Forms.TextBox
    Friend WithEvents chkBiasOnInWrite As System.Windows.Forms.CheckBox

End Class
