Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGem
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
                If (sp IsNot Nothing) Then
                    sp.Close()
                    sp = Nothing
                End If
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
        Me.bConfigure = New System.Windows.Forms.Button()
        Me.label2 = New System.Windows.Forms.Label()
        Me.cbCommEnable = New System.Windows.Forms.CheckBox()
        Me.ledOperator = New System.Windows.Forms.Label()
        Me.ledComm = New System.Windows.Forms.Label()
        Me.cbRemote = New System.Windows.Forms.CheckBox()
        Me.ledHost = New System.Windows.Forms.Label()
        Me.cbOnlineIntent = New System.Windows.Forms.CheckBox()
        Me.ledOnline = New System.Windows.Forms.Label()
        Me.lbInfo = New System.Windows.Forms.ListBox()
        Me.bTracewin = New System.Windows.Forms.Button()
        Me.bClear = New System.Windows.Forms.Button()
        Me.adminMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.showTablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.hideTablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.hTMLSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.endSpoolingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.exitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlgem = New System.Windows.Forms.Panel()
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.adminMenu.SuspendLayout()
        Me.pnlgem.SuspendLayout()
        Me.SuspendLayout()
        '
        'bConfigure
        '
        Me.bConfigure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bConfigure.Location = New System.Drawing.Point(3, 26)
        Me.bConfigure.Name = "bConfigure"
        Me.bConfigure.Size = New System.Drawing.Size(134, 24)
        Me.bConfigure.TabIndex = 8
        Me.bConfigure.Text = "Configure..."
        Me.bConfigure.UseVisualStyleBackColor = True
        '
        'label2
        '
        Me.label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label2.Location = New System.Drawing.Point(60, 100)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(48, 13)
        Me.label2.TabIndex = 7
        Me.label2.Text = "Operator"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbCommEnable
        '
        Me.cbCommEnable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbCommEnable.Location = New System.Drawing.Point(3, 4)
        Me.cbCommEnable.Name = "cbCommEnable"
        Me.cbCommEnable.Size = New System.Drawing.Size(105, 19)
        Me.cbCommEnable.TabIndex = 1
        Me.cbCommEnable.Text = "Communication"
        Me.cbCommEnable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbCommEnable.UseVisualStyleBackColor = True
        '
        'ledOperator
        '
        Me.ledOperator.AutoSize = True
        Me.ledOperator.BackColor = System.Drawing.SystemColors.Control
        Me.ledOperator.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ledOperator.ForeColor = System.Drawing.Color.Black
        Me.ledOperator.Location = New System.Drawing.Point(114, 98)
        Me.ledOperator.Name = "ledOperator"
        Me.ledOperator.Size = New System.Drawing.Size(21, 18)
        Me.ledOperator.TabIndex = 6
        Me.ledOperator.Text = "n"
        '
        'ledComm
        '
        Me.ledComm.AutoSize = True
        Me.ledComm.BackColor = System.Drawing.SystemColors.Control
        Me.ledComm.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ledComm.ForeColor = System.Drawing.Color.Black
        Me.ledComm.Location = New System.Drawing.Point(114, 4)
        Me.ledComm.Name = "ledComm"
        Me.ledComm.Size = New System.Drawing.Size(21, 18)
        Me.ledComm.TabIndex = 0
        Me.ledComm.Text = "n"
        '
        'cbRemote
        '
        Me.cbRemote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbRemote.Location = New System.Drawing.Point(3, 76)
        Me.cbRemote.Name = "cbRemote"
        Me.cbRemote.Size = New System.Drawing.Size(105, 19)
        Me.cbRemote.TabIndex = 5
        Me.cbRemote.Text = "Remote CTRL"
        Me.cbRemote.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRemote.UseVisualStyleBackColor = True
        '
        'ledHost
        '
        Me.ledHost.AutoSize = True
        Me.ledHost.BackColor = System.Drawing.SystemColors.Control
        Me.ledHost.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ledHost.ForeColor = System.Drawing.Color.Black
        Me.ledHost.Location = New System.Drawing.Point(114, 76)
        Me.ledHost.Name = "ledHost"
        Me.ledHost.Size = New System.Drawing.Size(21, 18)
        Me.ledHost.TabIndex = 3
        Me.ledHost.Text = "n"
        '
        'cbOnlineIntent
        '
        Me.cbOnlineIntent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbOnlineIntent.Location = New System.Drawing.Point(3, 54)
        Me.cbOnlineIntent.Name = "cbOnlineIntent"
        Me.cbOnlineIntent.Size = New System.Drawing.Size(105, 17)
        Me.cbOnlineIntent.TabIndex = 2
        Me.cbOnlineIntent.Text = "ON-LINE"
        Me.cbOnlineIntent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbOnlineIntent.UseVisualStyleBackColor = True
        '
        'ledOnline
        '
        Me.ledOnline.AutoSize = True
        Me.ledOnline.BackColor = System.Drawing.SystemColors.Control
        Me.ledOnline.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ledOnline.ForeColor = System.Drawing.Color.Black
        Me.ledOnline.Location = New System.Drawing.Point(114, 53)
        Me.ledOnline.Name = "ledOnline"
        Me.ledOnline.Size = New System.Drawing.Size(21, 18)
        Me.ledOnline.TabIndex = 1
        Me.ledOnline.Text = "n"
        '
        'lbInfo
        '
        Me.lbInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbInfo.FormattingEnabled = True
        Me.lbInfo.HorizontalScrollbar = True
        Me.lbInfo.Location = New System.Drawing.Point(139, 0)
        Me.lbInfo.Name = "lbInfo"
        Me.lbInfo.ScrollAlwaysVisible = True
        Me.lbInfo.Size = New System.Drawing.Size(321, 121)
        Me.lbInfo.TabIndex = 4
        '
        'bTracewin
        '
        Me.bTracewin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bTracewin.Location = New System.Drawing.Point(466, 33)
        Me.bTracewin.Name = "bTracewin"
        Me.bTracewin.Size = New System.Drawing.Size(80, 23)
        Me.bTracewin.TabIndex = 5
        Me.bTracewin.Text = "SECS Trace"
        Me.bTracewin.UseVisualStyleBackColor = True
        '
        'bClear
        '
        Me.bClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bClear.Location = New System.Drawing.Point(466, 4)
        Me.bClear.Name = "bClear"
        Me.bClear.Size = New System.Drawing.Size(80, 23)
        Me.bClear.TabIndex = 3
        Me.bClear.Text = "Clear"
        Me.bClear.UseVisualStyleBackColor = True
        '
        'adminMenu
        '
        Me.adminMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripSeparator1, Me.showTablesToolStripMenuItem, Me.hideTablesToolStripMenuItem, Me.toolStripMenuItem2, Me.hTMLSaveToolStripMenuItem, Me.toolStripSeparator2, Me.endSpoolingToolStripMenuItem, Me.toolStripMenuItem3, Me.exitToolStripMenuItem})
        Me.adminMenu.Name = "adminMenu"
        Me.adminMenu.Size = New System.Drawing.Size(150, 138)
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(146, 6)
        '
        'showTablesToolStripMenuItem
        '
        Me.showTablesToolStripMenuItem.Name = "showTablesToolStripMenuItem"
        Me.showTablesToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.showTablesToolStripMenuItem.Text = "Show Tables..."
        '
        'hideTablesToolStripMenuItem
        '
        Me.hideTablesToolStripMenuItem.Name = "hideTablesToolStripMenuItem"
        Me.hideTablesToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.hideTablesToolStripMenuItem.Text = "Hide Tables..."
        '
        'toolStripMenuItem2
        '
        Me.toolStripMenuItem2.Name = "toolStripMenuItem2"
        Me.toolStripMenuItem2.Size = New System.Drawing.Size(146, 6)
        '
        'hTMLSaveToolStripMenuItem
        '
        Me.hTMLSaveToolStripMenuItem.Name = "hTMLSaveToolStripMenuItem"
        Me.hTMLSaveToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.hTMLSaveToolStripMenuItem.Text = "HTML Save..."
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(146, 6)
        '
        'endSpoolingToolStripMenuItem
        '
        Me.endSpoolingToolStripMenuItem.Name = "endSpoolingToolStripMenuItem"
        Me.endSpoolingToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.endSpoolingToolStripMenuItem.Text = "End Spooling"
        '
        'toolStripMenuItem3
        '
        Me.toolStripMenuItem3.Name = "toolStripMenuItem3"
        Me.toolStripMenuItem3.Size = New System.Drawing.Size(146, 6)
        '
        'exitToolStripMenuItem
        '
        Me.exitToolStripMenuItem.Name = "exitToolStripMenuItem"
        Me.exitToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.exitToolStripMenuItem.Text = "Exit"
        '
        'pnlgem
        '
        Me.pnlgem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlgem.AutoScroll = True
        Me.pnlgem.AutoScrollMinSize = New System.Drawing.Size(500, 120)
        Me.pnlgem.Controls.Add(Me.bConfigure)
        Me.pnlgem.Controls.Add(Me.ledComm)
        Me.pnlgem.Controls.Add(Me.bTracewin)
        Me.pnlgem.Controls.Add(Me.label2)
        Me.pnlgem.Controls.Add(Me.lbInfo)
        Me.pnlgem.Controls.Add(Me.bClear)
        Me.pnlgem.Controls.Add(Me.ledOnline)
        Me.pnlgem.Controls.Add(Me.cbCommEnable)
        Me.pnlgem.Controls.Add(Me.cbOnlineIntent)
        Me.pnlgem.Controls.Add(Me.ledOperator)
        Me.pnlgem.Controls.Add(Me.ledHost)
        Me.pnlgem.Controls.Add(Me.cbRemote)
        Me.pnlgem.Location = New System.Drawing.Point(3, 28)
        Me.pnlgem.Name = "pnlgem"
        Me.pnlgem.Size = New System.Drawing.Size(549, 127)
        Me.pnlgem.TabIndex = 9
        '
        'btnMinimize
        '
        Me.btnMinimize.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnMinimize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinimize.Image = My.Resources.Resources.gem
        Me.btnMinimize.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btnMinimize.Location = New System.Drawing.Point(0, 0)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Size = New System.Drawing.Size(553, 22)
        Me.btnMinimize.TabIndex = 2
        Me.btnMinimize.Text = "SECS / GEM"
        Me.btnMinimize.UseVisualStyleBackColor = True
        '
        'ucGem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlgem)
        Me.Controls.Add(Me.btnMinimize)
        Me.Name = "ucGem"
        Me.Size = New System.Drawing.Size(553, 158)
        Me.adminMenu.ResumeLayout(False)
        Me.pnlgem.ResumeLayout(False)
        Me.pnlgem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents bConfigure As System.Windows.Forms.Button
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents cbCommEnable As System.Windows.Forms.CheckBox
    Private WithEvents ledOperator As System.Windows.Forms.Label
    Private WithEvents ledComm As System.Windows.Forms.Label
    Private WithEvents cbRemote As System.Windows.Forms.CheckBox
    Private WithEvents ledHost As System.Windows.Forms.Label
    Private WithEvents cbOnlineIntent As System.Windows.Forms.CheckBox
    Private WithEvents ledOnline As System.Windows.Forms.Label
    Private WithEvents lbInfo As System.Windows.Forms.ListBox
    Private WithEvents bTracewin As System.Windows.Forms.Button
    Private WithEvents bClear As System.Windows.Forms.Button
    Private WithEvents adminMenu As System.Windows.Forms.ContextMenuStrip
    Private WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents showTablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents hideTablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents hTMLSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents endSpoolingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents exitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMinimize As System.Windows.Forms.Button
    Friend WithEvents pnlgem As System.Windows.Forms.Panel

End Class
