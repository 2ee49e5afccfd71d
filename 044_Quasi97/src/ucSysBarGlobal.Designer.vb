<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSysBarGlobal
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
        Me.chkFloatByDefault = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkFloatByDefault
        '
        Me.chkFloatByDefault.Location = New System.Drawing.Point(0, 0)
        Me.chkFloatByDefault.Name = "chkFloatByDefault"
        Me.chkFloatByDefault.Size = New System.Drawing.Size(152, 33)
        Me.chkFloatByDefault.TabIndex = 188
        Me.chkFloatByDefault.Text = "Unground ELG and Aux Returns on Remaining Channels"
        Me.chkFloatByDefault.UseVisualStyleBackColor = False
        '
        'ucSysBarGlobal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkFloatByDefault)
        Me.Name = "ucSysBarGlobal"
        Me.Size = New System.Drawing.Size(174, 32)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkFloatByDefault As System.Windows.Forms.CheckBox
End Class
