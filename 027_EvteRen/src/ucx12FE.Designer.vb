<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucx12FE
    Inherits System.Windows.Forms.UserControl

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
        Me.tbMain = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.ucBias2 = New ucx12MultiBias()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.ucBias3 = New ucx12MultiBias()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.ucBias4 = New ucx12MultiBias()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.ucBias5 = New ucx12MultiBias()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.ucBias6 = New ucx12MultiBias()
        Me.ucBias1 = New ucx12MultiBias()
        Me.tbMain.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbMain
        '
        Me.tbMain.Controls.Add(Me.TabPage4)
        Me.tbMain.Controls.Add(Me.TabPage5)
        Me.tbMain.Controls.Add(Me.TabPage6)
        Me.tbMain.Controls.Add(Me.TabPage7)
        Me.tbMain.Controls.Add(Me.TabPage8)
        Me.tbMain.Controls.Add(Me.TabPage9)
        Me.tbMain.Controls.Add(Me.TabPage10)
        Me.tbMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbMain.Location = New System.Drawing.Point(0, 0)
        Me.tbMain.Multiline = True
        Me.tbMain.Name = "tbMain"
        Me.tbMain.SelectedIndex = 0
        Me.tbMain.Size = New System.Drawing.Size(642, 507)
        Me.tbMain.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(634, 481)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Common"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ucBias1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(634, 481)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "DB1 (RD)"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.ucBias2)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(634, 481)
        Me.TabPage6.TabIndex = 2
        Me.TabPage6.Text = "DB2 (ELG)"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'ucBias2
        '
        Me.ucBias2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBias2.Location = New System.Drawing.Point(0, 0)
        Me.ucBias2.Name = "ucBias2"
        Me.ucBias2.Size = New System.Drawing.Size(634, 481)
        Me.ucBias2.TabIndex = 1
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.ucBias3)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(634, 481)
        Me.TabPage7.TabIndex = 3
        Me.TabPage7.Text = "DB3 (RD)"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'ucBias3
        '
        Me.ucBias3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBias3.Location = New System.Drawing.Point(0, 0)
        Me.ucBias3.Name = "ucBias3"
        Me.ucBias3.Size = New System.Drawing.Size(634, 481)
        Me.ucBias3.TabIndex = 1
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.ucBias4)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(634, 481)
        Me.TabPage8.TabIndex = 4
        Me.TabPage8.Text = "DB4 (ELG)"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'ucBias4
        '
        Me.ucBias4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBias4.Location = New System.Drawing.Point(0, 0)
        Me.ucBias4.Name = "ucBias4"
        Me.ucBias4.Size = New System.Drawing.Size(634, 481)
        Me.ucBias4.TabIndex = 1
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.ucBias5)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(634, 481)
        Me.TabPage9.TabIndex = 5
        Me.TabPage9.Text = "DB5 (RD)"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'ucBias5
        '
        Me.ucBias5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBias5.Location = New System.Drawing.Point(0, 0)
        Me.ucBias5.Name = "ucBias5"
        Me.ucBias5.Size = New System.Drawing.Size(634, 481)
        Me.ucBias5.TabIndex = 1
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.ucBias6)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(634, 481)
        Me.TabPage10.TabIndex = 6
        Me.TabPage10.Text = "DB6 (ELG)"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'ucBias6
        '
        Me.ucBias6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBias6.Location = New System.Drawing.Point(0, 0)
        Me.ucBias6.Name = "ucBias6"
        Me.ucBias6.Size = New System.Drawing.Size(634, 481)
        Me.ucBias6.TabIndex = 1
        '
        'ucBias1
        '
        Me.ucBias1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBias1.Location = New System.Drawing.Point(0, 0)
        Me.ucBias1.Name = "ucBias1"
        Me.ucBias1.Size = New System.Drawing.Size(634, 481)
        Me.ucBias1.TabIndex = 2
        '
        'ucx12FE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbMain)
        Me.Name = "ucx12FE"
        Me.Size = New System.Drawing.Size(642, 507)
        Me.tbMain.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents ucBias2 As ucx12MultiBias
    Friend WithEvents ucBias3 As EvteRen.ucx12MultiBias
    Friend WithEvents ucBias4 As EvteRen.ucx12MultiBias
    Friend WithEvents ucBias5 As EvteRen.ucx12MultiBias
    Friend WithEvents ucBias6 As EvteRen.ucx12MultiBias
    Friend WithEvents ucBias1 As ucx12MultiBias
End Class
