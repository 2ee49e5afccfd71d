<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsBatchOper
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
        Me.txtWriteVal = New System.Windows.Forms.TextBox()
        Me.lblCapTotWords = New System.Windows.Forms.Label()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.chkUserBurst = New System.Windows.Forms.CheckBox()
        Me.btnWrite = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTotalBits = New System.Windows.Forms.TextBox()
        Me.txtAddr = New System.Windows.Forms.TextBox()
        Me.tblBatchOp = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSColHeader6 = New System.Windows.Forms.Label()
        Me.lblSColHeader4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSColHeader2 = New System.Windows.Forms.Label()
        Me.lblSColHeader5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkD15 = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tblBatchOp.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtWriteVal
        '
        Me.txtWriteVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWriteVal.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtWriteVal.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteVal.Location = New System.Drawing.Point(125, 0)
        Me.txtWriteVal.Multiline = True
        Me.txtWriteVal.Name = "txtWriteVal"
        Me.txtWriteVal.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtWriteVal.Size = New System.Drawing.Size(231, 52)
        Me.txtWriteVal.TabIndex = 17
        Me.txtWriteVal.Text = "0000"
        '
        'lblCapTotWords
        '
        Me.lblCapTotWords.Location = New System.Drawing.Point(3, 28)
        Me.lblCapTotWords.Name = "lblCapTotWords"
        Me.lblCapTotWords.Size = New System.Drawing.Size(65, 13)
        Me.lblCapTotWords.TabIndex = 14
        Me.lblCapTotWords.Text = "Total Bits"
        '
        'btnRead
        '
        Me.btnRead.Location = New System.Drawing.Point(251, 53)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(103, 21)
        Me.btnRead.TabIndex = 20
        Me.btnRead.Text = "Read"
        Me.btnRead.UseVisualStyleBackColor = True
        '
        'chkUserBurst
        '
        Me.chkUserBurst.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUserBurst.Location = New System.Drawing.Point(0, 50)
        Me.chkUserBurst.Name = "chkUserBurst"
        Me.chkUserBurst.Size = New System.Drawing.Size(54, 21)
        Me.chkUserBurst.TabIndex = 18
        Me.chkUserBurst.Text = "Burst"
        Me.chkUserBurst.UseVisualStyleBackColor = True
        '
        'btnWrite
        '
        Me.btnWrite.Location = New System.Drawing.Point(139, 53)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(106, 21)
        Me.btnWrite.TabIndex = 19
        Me.btnWrite.Text = "Write"
        Me.btnWrite.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Addr"
        '
        'txtTotalBits
        '
        Me.txtTotalBits.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTotalBits.Location = New System.Drawing.Point(69, 25)
        Me.txtTotalBits.Name = "txtTotalBits"
        Me.txtTotalBits.Size = New System.Drawing.Size(47, 20)
        Me.txtTotalBits.TabIndex = 16
        Me.txtTotalBits.Text = "1"
        '
        'txtAddr
        '
        Me.txtAddr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddr.Location = New System.Drawing.Point(69, 3)
        Me.txtAddr.Name = "txtAddr"
        Me.txtAddr.Size = New System.Drawing.Size(47, 20)
        Me.txtAddr.TabIndex = 15
        Me.txtAddr.Text = "0000"
        '
        'tblBatchOp
        '
        Me.tblBatchOp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tblBatchOp.AutoScroll = True
        Me.tblBatchOp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblBatchOp.ColumnCount = 7
        Me.tblBatchOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.89502!))
        Me.tblBatchOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblBatchOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblBatchOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.14648!))
        Me.tblBatchOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.14648!))
        Me.tblBatchOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.81203!))
        Me.tblBatchOp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.tblBatchOp.Controls.Add(Me.lblSColHeader6, 4, 0)
        Me.tblBatchOp.Controls.Add(Me.lblSColHeader4, 3, 0)
        Me.tblBatchOp.Controls.Add(Me.Label2, 2, 0)
        Me.tblBatchOp.Controls.Add(Me.lblSColHeader2, 1, 0)
        Me.tblBatchOp.Controls.Add(Me.lblSColHeader5, 0, 0)
        Me.tblBatchOp.Controls.Add(Me.Label3, 6, 0)
        Me.tblBatchOp.Controls.Add(Me.Label4, 5, 0)
        Me.tblBatchOp.Location = New System.Drawing.Point(3, 77)
        Me.tblBatchOp.Name = "tblBatchOp"
        Me.tblBatchOp.RowCount = 1
        Me.tblBatchOp.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblBatchOp.Size = New System.Drawing.Size(350, 159)
        Me.tblBatchOp.TabIndex = 21
        '
        'lblSColHeader6
        '
        Me.lblSColHeader6.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblSColHeader6.AutoSize = True
        Me.lblSColHeader6.Location = New System.Drawing.Point(185, 0)
        Me.lblSColHeader6.Name = "lblSColHeader6"
        Me.lblSColHeader6.Size = New System.Drawing.Size(34, 13)
        Me.lblSColHeader6.TabIndex = 6
        Me.lblSColHeader6.Text = "Value"
        '
        'lblSColHeader4
        '
        Me.lblSColHeader4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblSColHeader4.AutoSize = True
        Me.lblSColHeader4.Location = New System.Drawing.Point(140, 0)
        Me.lblSColHeader4.Name = "lblSColHeader4"
        Me.lblSColHeader4.Size = New System.Drawing.Size(26, 13)
        Me.lblSColHeader4.TabIndex = 4
        Me.lblSColHeader4.Text = "Hex"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(99, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "To"
        '
        'lblSColHeader2
        '
        Me.lblSColHeader2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblSColHeader2.AutoSize = True
        Me.lblSColHeader2.Location = New System.Drawing.Point(54, 0)
        Me.lblSColHeader2.Name = "lblSColHeader2"
        Me.lblSColHeader2.Size = New System.Drawing.Size(30, 13)
        Me.lblSColHeader2.TabIndex = 2
        Me.lblSColHeader2.Text = "From"
        '
        'lblSColHeader5
        '
        Me.lblSColHeader5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblSColHeader5.AutoSize = True
        Me.lblSColHeader5.Location = New System.Drawing.Point(8, 0)
        Me.lblSColHeader5.Name = "lblSColHeader5"
        Me.lblSColHeader5.Size = New System.Drawing.Size(33, 13)
        Me.lblSColHeader5.TabIndex = 5
        Me.lblSColHeader5.Text = "Label"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(306, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "X"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(232, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 26)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Formula"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(105, 26)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.AddToolStripMenuItem.Text = "Add"
        '
        'chkD15
        '
        Me.chkD15.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkD15.Location = New System.Drawing.Point(65, 50)
        Me.chkD15.Name = "chkD15"
        Me.chkD15.Size = New System.Drawing.Size(50, 21)
        Me.chkD15.TabIndex = 18
        Me.chkD15.Text = "D15"
        Me.ToolTip1.SetToolTip(Me.chkD15, "Skip D15")
        Me.chkD15.UseVisualStyleBackColor = True
        '
        'clsBatchOper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.tblBatchOp)
        Me.Controls.Add(Me.lblCapTotWords)
        Me.Controls.Add(Me.txtWriteVal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.txtTotalBits)
        Me.Controls.Add(Me.btnWrite)
        Me.Controls.Add(Me.chkUserBurst)
        Me.Controls.Add(Me.txtAddr)
        Me.Controls.Add(Me.chkD15)
        Me.Name = "clsBatchOper"
        Me.Size = New System.Drawing.Size(361, 239)
        Me.tblBatchOp.ResumeLayout(False)
        Me.tblBatchOp.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtWriteVal As System.Windows.Forms.TextBox
    Friend WithEvents lblCapTotWords As System.Windows.Forms.Label
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents chkUserBurst As System.Windows.Forms.CheckBox
    Friend WithEvents btnWrite As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTotalBits As System.Windows.Forms.TextBox
    Friend WithEvents txtAddr As System.Windows.Forms.TextBox
    Friend WithEvents tblBatchOp As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSColHeader2 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSColHeader4 As System.Windows.Forms.Label
    Friend WithEvents lblSColHeader6 As System.Windows.Forms.Label
    Friend WithEvents lblSColHeader5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkD15 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
