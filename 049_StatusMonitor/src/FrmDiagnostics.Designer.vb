<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDiagnostics
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TxtBxInitialized = New System.Windows.Forms.TextBox
        Me.TxtBxWrite = New System.Windows.Forms.TextBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.BtnRead = New System.Windows.Forms.Button
        Me.BtnWrite = New System.Windows.Forms.Button
        Me.BtnClearList = New System.Windows.Forms.Button
        Me.ListBxRslt = New System.Windows.Forms.ListBox
        Me.BtnInitialize = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtBxInitialized)
        Me.GroupBox1.Controls.Add(Me.TxtBxWrite)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.BtnRead)
        Me.GroupBox1.Controls.Add(Me.BtnWrite)
        Me.GroupBox1.Controls.Add(Me.BtnClearList)
        Me.GroupBox1.Controls.Add(Me.ListBxRslt)
        Me.GroupBox1.Controls.Add(Me.BtnInitialize)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(640, 194)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Communication"
        '
        'TxtBxInitialized
        '
        Me.TxtBxInitialized.Location = New System.Drawing.Point(125, 29)
        Me.TxtBxInitialized.Name = "TxtBxInitialized"
        Me.TxtBxInitialized.Size = New System.Drawing.Size(102, 20)
        Me.TxtBxInitialized.TabIndex = 7
        '
        'TxtBxWrite
        '
        Me.TxtBxWrite.Location = New System.Drawing.Point(125, 57)
        Me.TxtBxWrite.Name = "TxtBxWrite"
        Me.TxtBxWrite.Size = New System.Drawing.Size(102, 20)
        Me.TxtBxWrite.TabIndex = 6
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(17, 119)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(102, 25)
        Me.Button5.TabIndex = 5
        Me.Button5.Text = "Initialize"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'BtnRead
        '
        Me.BtnRead.Location = New System.Drawing.Point(17, 88)
        Me.BtnRead.Name = "BtnRead"
        Me.BtnRead.Size = New System.Drawing.Size(102, 25)
        Me.BtnRead.TabIndex = 4
        Me.BtnRead.Text = "Read"
        Me.BtnRead.UseVisualStyleBackColor = True
        '
        'BtnWrite
        '
        Me.BtnWrite.Location = New System.Drawing.Point(17, 57)
        Me.BtnWrite.Name = "BtnWrite"
        Me.BtnWrite.Size = New System.Drawing.Size(102, 25)
        Me.BtnWrite.TabIndex = 3
        Me.BtnWrite.Text = "Write"
        Me.BtnWrite.UseVisualStyleBackColor = True
        '
        'BtnClearList
        '
        Me.BtnClearList.Location = New System.Drawing.Point(275, 7)
        Me.BtnClearList.Name = "BtnClearList"
        Me.BtnClearList.Size = New System.Drawing.Size(98, 25)
        Me.BtnClearList.TabIndex = 2
        Me.BtnClearList.Text = "Clear List"
        Me.BtnClearList.UseVisualStyleBackColor = True
        '
        'ListBxRslt
        '
        Me.ListBxRslt.FormattingEnabled = True
        Me.ListBxRslt.Location = New System.Drawing.Point(275, 38)
        Me.ListBxRslt.Name = "ListBxRslt"
        Me.ListBxRslt.Size = New System.Drawing.Size(359, 134)
        Me.ListBxRslt.TabIndex = 1
        '
        'BtnInitialize
        '
        Me.BtnInitialize.Location = New System.Drawing.Point(17, 26)
        Me.BtnInitialize.Name = "BtnInitialize"
        Me.BtnInitialize.Size = New System.Drawing.Size(102, 25)
        Me.BtnInitialize.TabIndex = 0
        Me.BtnInitialize.Text = "Initialize"
        Me.BtnInitialize.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(12, 295)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(506, 116)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Write"
        '
        'FrmDiagnostics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 438)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FrmDiagnostics"
        Me.Text = "FrmDiagnostics"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtBxWrite As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents BtnRead As System.Windows.Forms.Button
    Friend WithEvents BtnWrite As System.Windows.Forms.Button
    Friend WithEvents BtnClearList As System.Windows.Forms.Button
    Friend WithEvents ListBxRslt As System.Windows.Forms.ListBox
    Friend WithEvents BtnInitialize As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtBxInitialized As System.Windows.Forms.TextBox
End Class
