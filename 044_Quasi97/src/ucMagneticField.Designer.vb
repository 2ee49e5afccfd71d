<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMagneticField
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
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblDefField = New System.Windows.Forms.Label()
        Me.txtMaxField = New System.Windows.Forms.TextBox()
        Me.lblMaxField = New System.Windows.Forms.Label()
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.BackColor = System.Drawing.SystemColors.Window
        Me.txtField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtField.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "DefaultField", True))
        Me.txtField.Location = New System.Drawing.Point(116, 0)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(56, 20)
        Me.txtField.TabIndex = 35
        Me.txtField.Tag = "Current"
        '
        'ClsSystemBindingSource
        '
        Me.ClsSystemBindingSource.AllowNew = False
        Me.ClsSystemBindingSource.DataSource = GetType(clsSystem)
        '
        'lblDefField
        '
        Me.lblDefField.AutoSize = True
        Me.lblDefField.Location = New System.Drawing.Point(21, 3)
        Me.lblDefField.Name = "lblDefField"
        Me.lblDefField.Size = New System.Drawing.Size(89, 13)
        Me.lblDefField.TabIndex = 34
        Me.lblDefField.Text = "Default Field (Oe)"
        Me.lblDefField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMaxField
        '
        Me.txtMaxField.AcceptsReturn = True
        Me.txtMaxField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxField.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "MaximumField", True))
        Me.txtMaxField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxField.Location = New System.Drawing.Point(116, 20)
        Me.txtMaxField.MaxLength = 0
        Me.txtMaxField.Name = "txtMaxField"
        Me.txtMaxField.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxField.TabIndex = 36
        Me.txtMaxField.Tag = "Current"
        '
        'lblMaxField
        '
        Me.lblMaxField.Location = New System.Drawing.Point(1, 23)
        Me.lblMaxField.Name = "lblMaxField"
        Me.lblMaxField.Size = New System.Drawing.Size(109, 14)
        Me.lblMaxField.TabIndex = 33
        Me.lblMaxField.Text = "Maximum Field (Oe)"
        Me.lblMaxField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucMagneticField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtField)
        Me.Controls.Add(Me.lblDefField)
        Me.Controls.Add(Me.txtMaxField)
        Me.Controls.Add(Me.lblMaxField)
        Me.Name = "ucMagneticField"
        Me.Size = New System.Drawing.Size(212, 40)
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents lblDefField As System.Windows.Forms.Label
    Public WithEvents txtMaxField As System.Windows.Forms.TextBox
    Public WithEvents lblMaxField As System.Windows.Forms.Label
    Friend WithEvents ClsSystemBindingSource As System.Windows.Forms.BindingSource
End Class
