<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucHighField
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		DoubleBufferedDGV(grdFieldSweep, True)
		grdFieldSweep.AutoGenerateColumns = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
        MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents grdFieldSweep As System.Windows.Forms.DataGridView
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParams = New System.Windows.Forms.Panel
        Me.txtAvg = New System.Windows.Forms.TextBox
        Me.txtCycles = New System.Windows.Forms.TextBox
        Me.grdFieldSweep = New System.Windows.Forms.DataGridView
        Me.SweepRangeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnStress = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SwToDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SwIncDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDir = New System.Windows.Forms.DataGridViewComboBoxColumn
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        Me.pnlParams.SuspendLayout()
        CType(Me.grdFieldSweep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SweepRangeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(679, 456)
        Me.pnlMain.SplitterDistance = 352
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 456)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(350, 345)
        Me.grfdata.TabIndex = 22
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(352, 456)
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(332, 219)
        Me.pnlParams.Controls.Add(Me.txtAvg)
        Me.pnlParams.Controls.Add(Me.txtCycles)
        Me.pnlParams.Controls.Add(Me.grdFieldSweep)
        Me.pnlParams.Controls.Add(Me.Label5)
        Me.pnlParams.Controls.Add(Me.btnStress)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Location = New System.Drawing.Point(488, 2)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(332, 219)
        Me.pnlParams.TabIndex = 13
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.Location = New System.Drawing.Point(68, 8)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 18
        Me.txtAvg.Tag = "Averages"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.Location = New System.Drawing.Point(68, 40)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 14
        Me.txtCycles.Tag = "Cycles"
        '
        'grdFieldSweep
        '
        Me.grdFieldSweep.AllowUserToResizeRows = False
        Me.grdFieldSweep.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFieldSweep.AutoGenerateColumns = False
        Me.grdFieldSweep.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SwToDataGridViewTextBoxColumn, Me.SwIncDataGridViewTextBoxColumn, Me.colDir})
        Me.grdFieldSweep.DataSource = Me.SweepRangeBindingSource
        Me.grdFieldSweep.Location = New System.Drawing.Point(8, 68)
        Me.grdFieldSweep.Name = "grdFieldSweep"
        Me.grdFieldSweep.RowHeadersWidth = 25
        Me.grdFieldSweep.Size = New System.Drawing.Size(315, 141)
        Me.grdFieldSweep.TabIndex = 17
        '
        'SweepRangeBindingSource
        '
        Me.SweepRangeBindingSource.DataSource = GetType(clsHighField.SweepRange)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(10, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Averages"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnStress
        '
        Me.btnStress.Image = My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(150, 11)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(173, 33)
        Me.btnStress.TabIndex = 20
        Me.btnStress.Text = "Stress"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Cycles"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SwToDataGridViewTextBoxColumn
        '
        Me.SwToDataGridViewTextBoxColumn.DataPropertyName = "swTo"
        Me.SwToDataGridViewTextBoxColumn.HeaderText = "To"
        Me.SwToDataGridViewTextBoxColumn.Name = "SwToDataGridViewTextBoxColumn"
        Me.SwToDataGridViewTextBoxColumn.Width = 75
        '
        'SwIncDataGridViewTextBoxColumn
        '
        Me.SwIncDataGridViewTextBoxColumn.DataPropertyName = "swInc"
        Me.SwIncDataGridViewTextBoxColumn.HeaderText = "Inc"
        Me.SwIncDataGridViewTextBoxColumn.Name = "SwIncDataGridViewTextBoxColumn"
        Me.SwIncDataGridViewTextBoxColumn.Width = 75
        '
        'colDir
        '
        Me.colDir.DataPropertyName = "swdir"
        Me.colDir.DisplayStyleForCurrentCellOnly = True
        Me.colDir.HeaderText = "Dir"
        Me.colDir.Name = "colDir"
        Me.colDir.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDir.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDir.Width = 75
        '
        'ucHighField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlParams)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(64, 252)
        Me.Name = "ucHighField"
        Me.Size = New System.Drawing.Size(876, 519)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.PerformLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoPlot.ResumeLayout(False)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        CType(Me.grdFieldSweep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SweepRangeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SweepRangeBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SwToDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SwIncDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDir As System.Windows.Forms.DataGridViewComboBoxColumn
#End Region 
End Class
