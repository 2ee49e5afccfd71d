<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucStaticMem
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
        Me.grpStaticMem = New System.Windows.Forms.GroupBox()
        Me.lblNumWords = New System.Windows.Forms.Label()
        Me.txtBurstRead = New System.Windows.Forms.TextBox()
        Me.cmbBurstWrite = New System.Windows.Forms.ComboBox()
        Me.txtReadMemVal = New System.Windows.Forms.TextBox()
        Me.txtNumWords = New System.Windows.Forms.TextBox()
        Me.txtWriteMemVal = New System.Windows.Forms.TextBox()
        Me.txtBurstWriteAddr = New System.Windows.Forms.TextBox()
        Me.txtBurstReadAddr = New System.Windows.Forms.TextBox()
        Me.txtSingleReadAddr = New System.Windows.Forms.TextBox()
        Me.lblMemVal = New System.Windows.Forms.Label()
        Me.btnWriteMem = New System.Windows.Forms.Button()
        Me.lblMemAddr = New System.Windows.Forms.Label()
        Me.btnBurstWrite = New System.Windows.Forms.Button()
        Me.btnOpenFile = New System.Windows.Forms.Button()
        Me.cxFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenWriteFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBurstRead = New System.Windows.Forms.Button()
        Me.txtSingleWriteAddr = New System.Windows.Forms.TextBox()
        Me.btnReadMem = New System.Windows.Forms.Button()
        Me.tt1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpStaticMem.SuspendLayout()
        Me.cxFile.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpStaticMem
        '
        Me.grpStaticMem.Controls.Add(Me.lblNumWords)
        Me.grpStaticMem.Controls.Add(Me.txtBurstRead)
        Me.grpStaticMem.Controls.Add(Me.cmbBurstWrite)
        Me.grpStaticMem.Controls.Add(Me.txtReadMemVal)
        Me.grpStaticMem.Controls.Add(Me.txtNumWords)
        Me.grpStaticMem.Controls.Add(Me.txtWriteMemVal)
        Me.grpStaticMem.Controls.Add(Me.txtBurstWriteAddr)
        Me.grpStaticMem.Controls.Add(Me.txtBurstReadAddr)
        Me.grpStaticMem.Controls.Add(Me.txtSingleReadAddr)
        Me.grpStaticMem.Controls.Add(Me.lblMemVal)
        Me.grpStaticMem.Controls.Add(Me.btnWriteMem)
        Me.grpStaticMem.Controls.Add(Me.lblMemAddr)
        Me.grpStaticMem.Controls.Add(Me.btnBurstWrite)
        Me.grpStaticMem.Controls.Add(Me.btnOpenFile)
        Me.grpStaticMem.Controls.Add(Me.btnBurstRead)
        Me.grpStaticMem.Controls.Add(Me.txtSingleWriteAddr)
        Me.grpStaticMem.Controls.Add(Me.btnReadMem)
        Me.grpStaticMem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpStaticMem.Location = New System.Drawing.Point(0, 0)
        Me.grpStaticMem.Name = "grpStaticMem"
        Me.grpStaticMem.Size = New System.Drawing.Size(334, 180)
        Me.grpStaticMem.TabIndex = 1
        Me.grpStaticMem.TabStop = False
        Me.grpStaticMem.Text = "Static Memory"
        '
        'lblNumWords
        '
        Me.lblNumWords.AutoSize = True
        Me.lblNumWords.Location = New System.Drawing.Point(86, 149)
        Me.lblNumWords.Name = "lblNumWords"
        Me.lblNumWords.Size = New System.Drawing.Size(48, 13)
        Me.lblNumWords.TabIndex = 5
        Me.lblNumWords.Text = "# Words"
        '
        'txtBurstRead
        '
        Me.txtBurstRead.Location = New System.Drawing.Point(189, 122)
        Me.txtBurstRead.Name = "txtBurstRead"
        Me.txtBurstRead.Size = New System.Drawing.Size(139, 20)
        Me.txtBurstRead.TabIndex = 4
        Me.txtBurstRead.Text = "MemDump1"
        Me.txtBurstRead.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmbBurstWrite
        '
        Me.cmbBurstWrite.FormattingEnabled = True
        Me.cmbBurstWrite.Location = New System.Drawing.Point(189, 96)
        Me.cmbBurstWrite.Name = "cmbBurstWrite"
        Me.cmbBurstWrite.Size = New System.Drawing.Size(139, 21)
        Me.cmbBurstWrite.TabIndex = 3
        '
        'txtReadMemVal
        '
        Me.txtReadMemVal.Location = New System.Drawing.Point(189, 67)
        Me.txtReadMemVal.Name = "txtReadMemVal"
        Me.txtReadMemVal.ReadOnly = True
        Me.txtReadMemVal.Size = New System.Drawing.Size(45, 20)
        Me.txtReadMemVal.TabIndex = 1
        Me.txtReadMemVal.Text = "0000"
        Me.txtReadMemVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNumWords
        '
        Me.txtNumWords.Location = New System.Drawing.Point(138, 146)
        Me.txtNumWords.Name = "txtNumWords"
        Me.txtNumWords.Size = New System.Drawing.Size(45, 20)
        Me.txtNumWords.TabIndex = 1
        Me.txtNumWords.Text = "1"
        Me.txtNumWords.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtWriteMemVal
        '
        Me.txtWriteMemVal.Location = New System.Drawing.Point(189, 40)
        Me.txtWriteMemVal.Name = "txtWriteMemVal"
        Me.txtWriteMemVal.Size = New System.Drawing.Size(45, 20)
        Me.txtWriteMemVal.TabIndex = 1
        Me.txtWriteMemVal.Text = "0000"
        Me.txtWriteMemVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBurstWriteAddr
        '
        Me.txtBurstWriteAddr.Location = New System.Drawing.Point(138, 94)
        Me.txtBurstWriteAddr.Name = "txtBurstWriteAddr"
        Me.txtBurstWriteAddr.Size = New System.Drawing.Size(45, 20)
        Me.txtBurstWriteAddr.TabIndex = 1
        Me.txtBurstWriteAddr.Text = "00000"
        Me.txtBurstWriteAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBurstReadAddr
        '
        Me.txtBurstReadAddr.Location = New System.Drawing.Point(138, 122)
        Me.txtBurstReadAddr.Name = "txtBurstReadAddr"
        Me.txtBurstReadAddr.Size = New System.Drawing.Size(45, 20)
        Me.txtBurstReadAddr.TabIndex = 1
        Me.txtBurstReadAddr.Text = "00000"
        Me.txtBurstReadAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSingleReadAddr
        '
        Me.txtSingleReadAddr.Location = New System.Drawing.Point(138, 67)
        Me.txtSingleReadAddr.Name = "txtSingleReadAddr"
        Me.txtSingleReadAddr.Size = New System.Drawing.Size(45, 20)
        Me.txtSingleReadAddr.TabIndex = 1
        Me.txtSingleReadAddr.Text = "00000"
        Me.txtSingleReadAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblMemVal
        '
        Me.lblMemVal.AutoSize = True
        Me.lblMemVal.Location = New System.Drawing.Point(186, 16)
        Me.lblMemVal.Name = "lblMemVal"
        Me.lblMemVal.Size = New System.Drawing.Size(56, 13)
        Me.lblMemVal.TabIndex = 2
        Me.lblMemVal.Text = "DATA (0x)"
        '
        'btnWriteMem
        '
        Me.btnWriteMem.Location = New System.Drawing.Point(6, 36)
        Me.btnWriteMem.Name = "btnWriteMem"
        Me.btnWriteMem.Size = New System.Drawing.Size(126, 27)
        Me.btnWriteMem.TabIndex = 0
        Me.btnWriteMem.Text = "WRITE MEM"
        Me.btnWriteMem.UseVisualStyleBackColor = True
        '
        'lblMemAddr
        '
        Me.lblMemAddr.AutoSize = True
        Me.lblMemAddr.Location = New System.Drawing.Point(135, 16)
        Me.lblMemAddr.Name = "lblMemAddr"
        Me.lblMemAddr.Size = New System.Drawing.Size(49, 13)
        Me.lblMemAddr.TabIndex = 2
        Me.lblMemAddr.Text = "Addr (0x)"
        '
        'btnBurstWrite
        '
        Me.btnBurstWrite.Location = New System.Drawing.Point(6, 90)
        Me.btnBurstWrite.Name = "btnBurstWrite"
        Me.btnBurstWrite.Size = New System.Drawing.Size(126, 27)
        Me.btnBurstWrite.TabIndex = 0
        Me.btnBurstWrite.Text = "BURST WRITE MEM"
        Me.btnBurstWrite.UseVisualStyleBackColor = True
        '
        'btnOpenFile
        '
        Me.btnOpenFile.ContextMenuStrip = Me.cxFile
        Me.btnOpenFile.Location = New System.Drawing.Point(189, 148)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(139, 26)
        Me.btnOpenFile.TabIndex = 0
        Me.btnOpenFile.Text = "Open File"
        Me.tt1.SetToolTip(Me.btnOpenFile, "right click to open context menu")
        Me.btnOpenFile.UseVisualStyleBackColor = True
        '
        'cxFile
        '
        Me.cxFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenPathToolStripMenuItem, Me.OpenWriteFileToolStripMenuItem, Me.OpenFileToolStripMenuItem, Me.RefreshPathToolStripMenuItem})
        Me.cxFile.Name = "cxFile"
        Me.cxFile.Size = New System.Drawing.Size(165, 114)
        Me.cxFile.Text = "Open File"
        '
        'OpenPathToolStripMenuItem
        '
        Me.OpenPathToolStripMenuItem.Name = "OpenPathToolStripMenuItem"
        Me.OpenPathToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.OpenPathToolStripMenuItem.Text = "Open Path"
        '
        'OpenFileToolStripMenuItem
        '
        Me.OpenFileToolStripMenuItem.Name = "OpenFileToolStripMenuItem"
        Me.OpenFileToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.OpenFileToolStripMenuItem.Text = "Open Read File"
        '
        'OpenWriteFileToolStripMenuItem
        '
        Me.OpenWriteFileToolStripMenuItem.Name = "OpenWriteFileToolStripMenuItem"
        Me.OpenWriteFileToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.OpenWriteFileToolStripMenuItem.Text = "Open Write File"
        '
        'RefreshPathToolStripMenuItem
        '
        Me.RefreshPathToolStripMenuItem.Name = "RefreshPathToolStripMenuItem"
        Me.RefreshPathToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.RefreshPathToolStripMenuItem.Text = "Refresh Directory"
        '
        'btnBurstRead
        '
        Me.btnBurstRead.Location = New System.Drawing.Point(6, 118)
        Me.btnBurstRead.Name = "btnBurstRead"
        Me.btnBurstRead.Size = New System.Drawing.Size(126, 27)
        Me.btnBurstRead.TabIndex = 0
        Me.btnBurstRead.Text = "BURST READ MEM"
        Me.btnBurstRead.UseVisualStyleBackColor = True
        '
        'txtSingleWriteAddr
        '
        Me.txtSingleWriteAddr.Location = New System.Drawing.Point(138, 40)
        Me.txtSingleWriteAddr.Name = "txtSingleWriteAddr"
        Me.txtSingleWriteAddr.Size = New System.Drawing.Size(45, 20)
        Me.txtSingleWriteAddr.TabIndex = 1
        Me.txtSingleWriteAddr.Text = "00000"
        Me.txtSingleWriteAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnReadMem
        '
        Me.btnReadMem.Location = New System.Drawing.Point(6, 62)
        Me.btnReadMem.Name = "btnReadMem"
        Me.btnReadMem.Size = New System.Drawing.Size(126, 28)
        Me.btnReadMem.TabIndex = 0
        Me.btnReadMem.Text = "READ MEM"
        Me.btnReadMem.UseVisualStyleBackColor = True
        '
        'ucStaticMem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpStaticMem)
        Me.Name = "ucStaticMem"
        Me.Size = New System.Drawing.Size(334, 180)
        Me.grpStaticMem.ResumeLayout(False)
        Me.grpStaticMem.PerformLayout()
        Me.cxFile.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpStaticMem As System.Windows.Forms.GroupBox
    Friend WithEvents lblNumWords As System.Windows.Forms.Label
    Friend WithEvents txtBurstRead As System.Windows.Forms.TextBox
    Friend WithEvents cmbBurstWrite As System.Windows.Forms.ComboBox
    Friend WithEvents txtReadMemVal As System.Windows.Forms.TextBox
    Friend WithEvents txtNumWords As System.Windows.Forms.TextBox
    Friend WithEvents txtWriteMemVal As System.Windows.Forms.TextBox
    Friend WithEvents txtBurstWriteAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtBurstReadAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtSingleReadAddr As System.Windows.Forms.TextBox
    Friend WithEvents lblMemVal As System.Windows.Forms.Label
    Friend WithEvents btnWriteMem As System.Windows.Forms.Button
    Friend WithEvents lblMemAddr As System.Windows.Forms.Label
    Friend WithEvents btnBurstWrite As System.Windows.Forms.Button
    Friend WithEvents btnOpenFile As System.Windows.Forms.Button
    Friend WithEvents btnBurstRead As System.Windows.Forms.Button
    Friend WithEvents txtSingleWriteAddr As System.Windows.Forms.TextBox
    Friend WithEvents btnReadMem As System.Windows.Forms.Button
    Friend WithEvents tt1 As System.Windows.Forms.ToolTip
    Friend WithEvents cxFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenPathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenWriteFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshPathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
