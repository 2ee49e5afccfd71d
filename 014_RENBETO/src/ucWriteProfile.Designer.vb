<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucWriteProfile
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdCheck As System.Windows.Forms.Button
    Public WithEvents CMDaPPLY As System.Windows.Forms.Button
    Public WithEvents txtWriteCurrent As System.Windows.Forms.TextBox
    Public WithEvents txtWriteFrequency As System.Windows.Forms.TextBox
    Public WithEvents lstFeedBack As System.Windows.Forms.ListBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents grdWC As System.Windows.Forms.DataGridView
    Public WithEvents lblElapseDTime As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCheck = New System.Windows.Forms.Button()
        Me.CMDaPPLY = New System.Windows.Forms.Button()
        Me.txtWriteCurrent = New System.Windows.Forms.TextBox()
        Me.txtWriteFrequency = New System.Windows.Forms.TextBox()
        Me.lstFeedBack = New System.Windows.Forms.ListBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.grdWC = New System.Windows.Forms.DataGridView()
        Me.WCCBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblElapseDTime = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EFromDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EtoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EScalePowerwithRateDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colRng = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colWidth = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colAmp = New System.Windows.Forms.DataGridViewComboBoxColumn()
        CType(Me.grdWC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WCCBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCheck
        '
        Me.cmdCheck.Location = New System.Drawing.Point(612, 61)
        Me.cmdCheck.Name = "cmdCheck"
        Me.cmdCheck.Size = New System.Drawing.Size(107, 25)
        Me.cmdCheck.TabIndex = 12
        Me.cmdCheck.Text = "Try Settings"
        Me.cmdCheck.UseVisualStyleBackColor = True
        '
        'CMDaPPLY
        '
        Me.CMDaPPLY.Location = New System.Drawing.Point(499, 61)
        Me.CMDaPPLY.Name = "CMDaPPLY"
        Me.CMDaPPLY.Size = New System.Drawing.Size(109, 25)
        Me.CMDaPPLY.TabIndex = 11
        Me.CMDaPPLY.Text = "Set"
        Me.CMDaPPLY.UseVisualStyleBackColor = True
        '
        'txtWriteCurrent
        '
        Me.txtWriteCurrent.AcceptsReturn = True
        Me.txtWriteCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteCurrent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteCurrent.Location = New System.Drawing.Point(612, 17)
        Me.txtWriteCurrent.MaxLength = 0
        Me.txtWriteCurrent.Name = "txtWriteCurrent"
        Me.txtWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteCurrent.Size = New System.Drawing.Size(107, 20)
        Me.txtWriteCurrent.TabIndex = 8
        Me.txtWriteCurrent.Text = "40"
        '
        'txtWriteFrequency
        '
        Me.txtWriteFrequency.AcceptsReturn = True
        Me.txtWriteFrequency.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteFrequency.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteFrequency.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteFrequency.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteFrequency.Location = New System.Drawing.Point(612, 39)
        Me.txtWriteFrequency.MaxLength = 0
        Me.txtWriteFrequency.Name = "txtWriteFrequency"
        Me.txtWriteFrequency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteFrequency.Size = New System.Drawing.Size(107, 20)
        Me.txtWriteFrequency.TabIndex = 7
        Me.txtWriteFrequency.Text = "25"
        '
        'lstFeedBack
        '
        Me.lstFeedBack.BackColor = System.Drawing.SystemColors.Window
        Me.lstFeedBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstFeedBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFeedBack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstFeedBack.ItemHeight = 14
        Me.lstFeedBack.Location = New System.Drawing.Point(494, 134)
        Me.lstFeedBack.Name = "lstFeedBack"
        Me.lstFeedBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstFeedBack.Size = New System.Drawing.Size(225, 130)
        Me.lstFeedBack.TabIndex = 0
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'grdWC
        '
        Me.grdWC.AllowUserToResizeRows = False
        Me.grdWC.AutoGenerateColumns = False
        Me.grdWC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdWC.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.EFromDataGridViewTextBoxColumn, Me.EtoDataGridViewTextBoxColumn, Me.EScalePowerwithRateDataGridViewCheckBoxColumn, Me.colRng, Me.colWidth, Me.colAmp})
        Me.grdWC.DataSource = Me.WCCBindingSource
        Me.grdWC.Location = New System.Drawing.Point(10, 17)
        Me.grdWC.Name = "grdWC"
        Me.grdWC.Size = New System.Drawing.Size(462, 247)
        Me.grdWC.TabIndex = 1
        '
        'WCCBindingSource
        '
        Me.WCCBindingSource.DataSource = GetType(RENBETO.clsWriteProfile.WCC)
        '
        'lblElapseDTime
        '
        Me.lblElapseDTime.BackColor = System.Drawing.SystemColors.Window
        Me.lblElapseDTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblElapseDTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblElapseDTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElapseDTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblElapseDTime.Location = New System.Drawing.Point(612, 88)
        Me.lblElapseDTime.Name = "lblElapseDTime"
        Me.lblElapseDTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblElapseDTime.Size = New System.Drawing.Size(107, 20)
        Me.lblElapseDTime.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(524, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(45, 14)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Elapsed"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(516, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(87, 14)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Write Frequency"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(518, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(71, 14)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Write Current"
        '
        'EFromDataGridViewTextBoxColumn
        '
        Me.EFromDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EFromDataGridViewTextBoxColumn.DataPropertyName = "eFrom"
        Me.EFromDataGridViewTextBoxColumn.HeaderText = "From (mA)"
        Me.EFromDataGridViewTextBoxColumn.Name = "EFromDataGridViewTextBoxColumn"
        Me.EFromDataGridViewTextBoxColumn.Width = 79
        '
        'EtoDataGridViewTextBoxColumn
        '
        Me.EtoDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EtoDataGridViewTextBoxColumn.DataPropertyName = "eto"
        Me.EtoDataGridViewTextBoxColumn.HeaderText = "To (mA)"
        Me.EtoDataGridViewTextBoxColumn.Name = "EtoDataGridViewTextBoxColumn"
        Me.EtoDataGridViewTextBoxColumn.Width = 69
        '
        'EScalePowerwithRateDataGridViewCheckBoxColumn
        '
        Me.EScalePowerwithRateDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EScalePowerwithRateDataGridViewCheckBoxColumn.DataPropertyName = "eScalePowerwithRate"
        Me.EScalePowerwithRateDataGridViewCheckBoxColumn.HeaderText = "Scale with F"
        Me.EScalePowerwithRateDataGridViewCheckBoxColumn.Name = "EScalePowerwithRateDataGridViewCheckBoxColumn"
        Me.EScalePowerwithRateDataGridViewCheckBoxColumn.Width = 71
        '
        'colRng
        '
        Me.colRng.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colRng.DataPropertyName = "eOSCRange"
        Me.colRng.DisplayStyleForCurrentCellOnly = True
        Me.colRng.HeaderText = "Range"
        Me.colRng.Name = "colRng"
        Me.colRng.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colRng.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colRng.Width = 64
        '
        'colWidth
        '
        Me.colWidth.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colWidth.DataPropertyName = "eOSCWidth"
        Me.colWidth.DisplayStyleForCurrentCellOnly = True
        Me.colWidth.HeaderText = "Width"
        Me.colWidth.Name = "colWidth"
        Me.colWidth.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colWidth.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colWidth.Width = 60
        '
        'colAmp
        '
        Me.colAmp.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colAmp.DataPropertyName = "eOSCAmp"
        Me.colAmp.DisplayStyleForCurrentCellOnly = True
        Me.colAmp.HeaderText = "Amp"
        Me.colAmp.Name = "colAmp"
        Me.colAmp.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colAmp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colAmp.Width = 53
        '
        'ucWriteProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdCheck)
        Me.Controls.Add(Me.CMDaPPLY)
        Me.Controls.Add(Me.txtWriteCurrent)
        Me.Controls.Add(Me.txtWriteFrequency)
        Me.Controls.Add(Me.lstFeedBack)
        Me.Controls.Add(Me.grdWC)
        Me.Controls.Add(Me.lblElapseDTime)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Location = New System.Drawing.Point(104, 80)
        Me.Name = "ucWriteProfile"
        Me.Size = New System.Drawing.Size(736, 291)
        CType(Me.grdWC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WCCBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WCCBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents EFromDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EtoDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EScalePowerwithRateDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colRng As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colWidth As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colAmp As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
