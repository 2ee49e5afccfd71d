<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlEEPROM
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdBackupAll As System.Windows.Forms.Button
    Friend WithEvents cmdEraseEE As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnEERead As System.Windows.Forms.Button
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents chkEEFile As System.Windows.Forms.CheckBox
    Friend WithEvents cmdEEBackup As System.Windows.Forms.Button
    Friend WithEvents btnEEWrite As System.Windows.Forms.Button
    Friend WithEvents grdEEProm As System.Windows.Forms.DataGridView
    Friend WithEvents cmbEEPROM As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCopy = New System.Windows.Forms.Button
        Me.fmeEEprom = New System.Windows.Forms.GroupBox
        Me.cmdBackupAll = New System.Windows.Forms.Button
        Me.cmdEraseEE = New System.Windows.Forms.Button
        Me.btnEERead = New System.Windows.Forms.Button
        Me.chkIgnoreAck = New System.Windows.Forms.CheckBox
        Me.chkEEFile = New System.Windows.Forms.CheckBox
        Me.cmdEEBackup = New System.Windows.Forms.Button
        Me.btnEEWrite = New System.Windows.Forms.Button
        Me.grdEEProm = New System.Windows.Forms.DataGridView
        Me.Field = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Write = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmbEEPROM = New System.Windows.Forms.ComboBox
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.fmeEEprom.SuspendLayout()
        CType(Me.grdEEProm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.btnCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCopy.Location = New System.Drawing.Point(196, 405)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCopy.Size = New System.Drawing.Size(41, 25)
        Me.btnCopy.TabIndex = 2
        Me.btnCopy.TabStop = False
        Me.btnCopy.Text = "<--"
        Me.ToolTip1.SetToolTip(Me.btnCopy, "Copy Read to Write Column")
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'fmeEEprom
        '
        Me.fmeEEprom.Controls.Add(Me.cmdBackupAll)
        Me.fmeEEprom.Controls.Add(Me.cmdEraseEE)
        Me.fmeEEprom.Controls.Add(Me.btnEERead)
        Me.fmeEEprom.Controls.Add(Me.btnCopy)
        Me.fmeEEprom.Controls.Add(Me.chkIgnoreAck)
        Me.fmeEEprom.Controls.Add(Me.chkEEFile)
        Me.fmeEEprom.Controls.Add(Me.cmdEEBackup)
        Me.fmeEEprom.Controls.Add(Me.btnEEWrite)
        Me.fmeEEprom.Controls.Add(Me.grdEEProm)
        Me.fmeEEprom.Controls.Add(Me.cmbEEPROM)
        Me.fmeEEprom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fmeEEprom.Location = New System.Drawing.Point(0, 0)
        Me.fmeEEprom.Name = "fmeEEprom"
        Me.fmeEEprom.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeEEprom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeEEprom.Size = New System.Drawing.Size(313, 466)
        Me.fmeEEprom.TabIndex = 0
        Me.fmeEEprom.TabStop = False
        Me.fmeEEprom.Text = "EEPROM"
        '
        'cmdBackupAll
        '
        Me.cmdBackupAll.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.cmdBackupAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBackupAll.Location = New System.Drawing.Point(6, 427)
        Me.cmdBackupAll.Name = "cmdBackupAll"
        Me.cmdBackupAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBackupAll.Size = New System.Drawing.Size(67, 25)
        Me.cmdBackupAll.TabIndex = 3
        Me.cmdBackupAll.Text = "Backup All"
        Me.cmdBackupAll.UseVisualStyleBackColor = True
        '
        'cmdEraseEE
        '
        Me.cmdEraseEE.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.cmdEraseEE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEraseEE.Location = New System.Drawing.Point(130, 431)
        Me.cmdEraseEE.Name = "cmdEraseEE"
        Me.cmdEraseEE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEraseEE.Size = New System.Drawing.Size(67, 25)
        Me.cmdEraseEE.TabIndex = 4
        Me.cmdEraseEE.Text = "Erase EE"
        Me.cmdEraseEE.UseVisualStyleBackColor = True
        '
        'btnEERead
        '
        Me.btnEERead.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.btnEERead.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEERead.Location = New System.Drawing.Point(236, 405)
        Me.btnEERead.Name = "btnEERead"
        Me.btnEERead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnEERead.Size = New System.Drawing.Size(67, 25)
        Me.btnEERead.TabIndex = 1
        Me.btnEERead.Text = "Read"
        Me.btnEERead.UseVisualStyleBackColor = True
        '
        'chkIgnoreAck
        '
        Me.chkIgnoreAck.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.chkIgnoreAck.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreAck.Location = New System.Drawing.Point(217, 437)
        Me.chkIgnoreAck.Name = "chkIgnoreAck"
        Me.chkIgnoreAck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreAck.Size = New System.Drawing.Size(86, 19)
        Me.chkIgnoreAck.TabIndex = 7
        Me.chkIgnoreAck.Text = "Ignore Ack"
        Me.chkIgnoreAck.UseVisualStyleBackColor = True
        '
        'chkEEFile
        '
        Me.chkEEFile.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.chkEEFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEEFile.Location = New System.Drawing.Point(82, 411)
        Me.chkEEFile.Name = "chkEEFile"
        Me.chkEEFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEEFile.Size = New System.Drawing.Size(42, 19)
        Me.chkEEFile.TabIndex = 7
        Me.chkEEFile.Text = "File"
        Me.chkEEFile.UseVisualStyleBackColor = True
        '
        'cmdEEBackup
        '
        Me.cmdEEBackup.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.cmdEEBackup.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEEBackup.Location = New System.Drawing.Point(6, 403)
        Me.cmdEEBackup.Name = "cmdEEBackup"
        Me.cmdEEBackup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEEBackup.Size = New System.Drawing.Size(67, 25)
        Me.cmdEEBackup.TabIndex = 6
        Me.cmdEEBackup.Text = "Backup"
        Me.cmdEEBackup.UseVisualStyleBackColor = True
        '
        'btnEEWrite
        '
        Me.btnEEWrite.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.btnEEWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEEWrite.Location = New System.Drawing.Point(130, 405)
        Me.btnEEWrite.Name = "btnEEWrite"
        Me.btnEEWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnEEWrite.Size = New System.Drawing.Size(67, 25)
        Me.btnEEWrite.TabIndex = 5
        Me.btnEEWrite.Text = "Write"
        Me.btnEEWrite.UseVisualStyleBackColor = True
        '
        'grdEEProm
        '
        Me.grdEEProm.AllowUserToAddRows = False
        Me.grdEEProm.AllowUserToDeleteRows = False
        Me.grdEEProm.AllowUserToResizeRows = False
        Me.grdEEProm.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.grdEEProm.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Field, Me.Write, Me.Column3})
        Me.grdEEProm.Location = New System.Drawing.Point(6, 42)
        Me.grdEEProm.Name = "grdEEProm"
        Me.grdEEProm.RowHeadersVisible = False
        Me.grdEEProm.RowTemplate.Height = 20
        Me.grdEEProm.Size = New System.Drawing.Size(298, 361)
        Me.grdEEProm.TabIndex = 8
        '
        'Field
        '
        Me.Field.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Field.DataPropertyName = "Field"
        Me.Field.FillWeight = 200.0!
        Me.Field.HeaderText = "Field"
        Me.Field.Name = "Field"
        Me.Field.ReadOnly = True
        '
        'Write
        '
        Me.Write.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Write.DataPropertyName = "Write"
        Me.Write.HeaderText = "Write"
        Me.Write.Name = "Write"
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.DataPropertyName = "Read"
        Me.Column3.HeaderText = "Read"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        '
        'cmbEEPROM
        '
        Me.cmbEEPROM.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmbEEPROM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEEPROM.Location = New System.Drawing.Point(6, 14)
        Me.cmbEEPROM.Name = "cmbEEPROM"
        Me.cmbEEPROM.Size = New System.Drawing.Size(299, 22)
        Me.cmbEEPROM.TabIndex = 9
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Field"
        Me.DataGridViewTextBoxColumn1.FillWeight = 200.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "Field"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Write"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Write"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Read"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Read"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'ctrlEEPROM
        '
        Me.Controls.Add(Me.fmeEEprom)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrlEEPROM"
        Me.Size = New System.Drawing.Size(313, 466)
        Me.fmeEEprom.ResumeLayout(False)
        CType(Me.grdEEProm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Field As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Write As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkIgnoreAck As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fmeEEprom As System.Windows.Forms.GroupBox

End Class
