<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPartID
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
        Me.components = New System.ComponentModel.Container()
        Me.tblPartID = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCapComment = New System.Windows.Forms.Label()
        Me.lblCapPartID = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.txtPartID = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtHdLabel = New System.Windows.Forms.TextBox()
        Me.ep1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tblPartID.SuspendLayout()
        CType(Me.ep1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tblPartID
        '
        Me.tblPartID.ColumnCount = 6
        Me.tblPartID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tblPartID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPartID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblPartID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPartID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tblPartID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPartID.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPartID.Controls.Add(Me.lblCapComment, 1, 0)
        Me.tblPartID.Controls.Add(Me.lblCapPartID, 3, 0)
        Me.tblPartID.Controls.Add(Me.txtComment, 2, 0)
        Me.tblPartID.Controls.Add(Me.txtPartID, 4, 0)
        Me.tblPartID.Controls.Add(Me.btnOK, 5, 0)
        Me.tblPartID.Controls.Add(Me.txtHdLabel, 0, 0)
        Me.tblPartID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblPartID.Location = New System.Drawing.Point(0, 0)
        Me.tblPartID.MinimumSize = New System.Drawing.Size(0, 25)
        Me.tblPartID.Name = "tblPartID"
        Me.tblPartID.RowCount = 1
        Me.tblPartID.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPartID.Size = New System.Drawing.Size(400, 26)
        Me.tblPartID.TabIndex = 1
        '
        'lblCapComment
        '
        Me.lblCapComment.AutoSize = True
        Me.lblCapComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCapComment.Location = New System.Drawing.Point(55, 0)
        Me.lblCapComment.Name = "lblCapComment"
        Me.lblCapComment.Size = New System.Drawing.Size(51, 26)
        Me.lblCapComment.TabIndex = 0
        Me.lblCapComment.Text = "Comment"
        Me.lblCapComment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCapPartID
        '
        Me.lblCapPartID.AutoSize = True
        Me.lblCapPartID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCapPartID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapPartID.Location = New System.Drawing.Point(242, 0)
        Me.lblCapPartID.Name = "lblCapPartID"
        Me.lblCapPartID.Size = New System.Drawing.Size(37, 26)
        Me.lblCapPartID.TabIndex = 1
        Me.lblCapPartID.Text = "PartID"
        Me.lblCapPartID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtComment
        '
        Me.txtComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtComment.Location = New System.Drawing.Point(112, 3)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(124, 20)
        Me.txtComment.TabIndex = 1
        '
        'txtPartID
        '
        Me.txtPartID.AcceptsReturn = True
        Me.txtPartID.AcceptsTab = True
        Me.txtPartID.BackColor = System.Drawing.SystemColors.Window
        Me.txtPartID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPartID.Location = New System.Drawing.Point(285, 3)
        Me.txtPartID.Name = "txtPartID"
        Me.txtPartID.Size = New System.Drawing.Size(72, 20)
        Me.txtPartID.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.Image = Global.QuasiStarter.My.Resources.Resources.arrowreturn180icon
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.Location = New System.Drawing.Point(363, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(34, 20)
        Me.btnOK.TabIndex = 2
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtHdLabel
        '
        Me.txtHdLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHdLabel.Location = New System.Drawing.Point(3, 3)
        Me.txtHdLabel.Name = "txtHdLabel"
        Me.txtHdLabel.ReadOnly = True
        Me.txtHdLabel.Size = New System.Drawing.Size(46, 20)
        Me.txtHdLabel.TabIndex = 5
        Me.txtHdLabel.Text = "HD0"
        Me.txtHdLabel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ep1
        '
        Me.ep1.ContainerControl = Me
        '
        'ucPartID
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tblPartID)
        Me.MaximumSize = New System.Drawing.Size(0, 26)
        Me.MinimumSize = New System.Drawing.Size(400, 26)
        Me.Name = "ucPartID"
        Me.Size = New System.Drawing.Size(400, 26)
        Me.tblPartID.ResumeLayout(False)
        Me.tblPartID.PerformLayout()
        CType(Me.ep1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tblPartID As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCapComment As System.Windows.Forms.Label
    Friend WithEvents lblCapPartID As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents txtPartID As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ep1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtHdLabel As System.Windows.Forms.TextBox

End Class
