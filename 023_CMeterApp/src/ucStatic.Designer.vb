<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucStatic
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Public WithEvents pnlParameters As System.Windows.Forms.Panel
    Public WithEvents grdChannels As System.Windows.Forms.DataGridView
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Label3 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim Label7 As System.Windows.Forms.Label
        Me.lblCapResTimeoutMs = New System.Windows.Forms.Label
        Me.lblCapTimeout = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParameters = New System.Windows.Forms.Panel
        Me.txtResTimeout = New System.Windows.Forms.TextBox
        Me.cmbPlotOpt = New System.Windows.Forms.ComboBox
        Me.txtMaxRes = New System.Windows.Forms.TextBox
        Me.txtDelayBetweenCycles = New System.Windows.Forms.TextBox
        Me.txtCycles = New System.Windows.Forms.TextBox
        Me.grdChannels = New System.Windows.Forms.DataGridView
        Me.btnPreConditioning = New System.Windows.Forms.Button
        Me.ChanDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.EnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.MeasItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Label3 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Label7 = New System.Windows.Forms.Label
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
        Me.pnlParameters.SuspendLayout()
        CType(Me.grdChannels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MeasItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Margin = New System.Windows.Forms.Padding(5)
        Me.tbResults.Size = New System.Drawing.Size(322, 361)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(5)
        Me.pnlMain.Size = New System.Drawing.Size(905, 561)
        Me.pnlMain.SplitterDistance = 574
        Me.pnlMain.SplitterWidth = 7
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Margin = New System.Windows.Forms.Padding(5)
        Me.pnlParamResult.Size = New System.Drawing.Size(324, 561)
        Me.pnlParamResult.SplitterWidth = 6
        '
        'grfdata
        '
        Me.grfdata.Margin = New System.Windows.Forms.Padding(5)
        Me.grfdata.Size = New System.Drawing.Size(572, 440)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Margin = New System.Windows.Forms.Padding(5)
        Me.pnlInfoPlot.Size = New System.Drawing.Size(574, 561)
        Me.pnlInfoPlot.SplitterWidth = 6
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.BackColor = System.Drawing.SystemColors.Control
        Label3.Location = New System.Drawing.Point(103, 261)
        Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(32, 17)
        Label3.TabIndex = 23
        Label3.Text = "Plot"
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.BackColor = System.Drawing.SystemColors.Control
        Label2.Location = New System.Drawing.Point(24, 37)
        Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(76, 17)
        Label2.TabIndex = 18
        Label2.Text = "Delay (ms)"
        '
        'Label7
        '
        Label7.AutoSize = True
        Label7.BackColor = System.Drawing.Color.Transparent
        Label7.Location = New System.Drawing.Point(48, 11)
        Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(49, 17)
        Label7.TabIndex = 15
        Label7.Text = "Cycles"
        '
        'lblCapResTimeoutMs
        '
        Me.lblCapResTimeoutMs.AutoSize = True
        Me.lblCapResTimeoutMs.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapResTimeoutMs.Location = New System.Drawing.Point(40, 292)
        Me.lblCapResTimeoutMs.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCapResTimeoutMs.Name = "lblCapResTimeoutMs"
        Me.lblCapResTimeoutMs.Size = New System.Drawing.Size(173, 17)
        Me.lblCapResTimeoutMs.TabIndex = 22
        Me.lblCapResTimeoutMs.Text = "Trim Resistance @ MOhm"
        '
        'lblCapTimeout
        '
        Me.lblCapTimeout.AutoSize = True
        Me.lblCapTimeout.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapTimeout.Location = New System.Drawing.Point(125, 319)
        Me.lblCapTimeout.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCapTimeout.Name = "lblCapTimeout"
        Me.lblCapTimeout.Size = New System.Drawing.Size(91, 17)
        Me.lblCapTimeout.TabIndex = 25
        Me.lblCapTimeout.Text = "Timeout (ms)"
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(270, 270)
        Me.pnlParameters.Controls.Add(Me.txtResTimeout)
        Me.pnlParameters.Controls.Add(Me.cmbPlotOpt)
        Me.pnlParameters.Controls.Add(Me.txtMaxRes)
        Me.pnlParameters.Controls.Add(Me.txtDelayBetweenCycles)
        Me.pnlParameters.Controls.Add(Me.txtCycles)
        Me.pnlParameters.Controls.Add(Me.grdChannels)
        Me.pnlParameters.Controls.Add(Me.lblCapTimeout)
        Me.pnlParameters.Controls.Add(Label3)
        Me.pnlParameters.Controls.Add(Me.lblCapResTimeoutMs)
        Me.pnlParameters.Controls.Add(Label2)
        Me.pnlParameters.Controls.Add(Me.btnPreConditioning)
        Me.pnlParameters.Controls.Add(Label7)
        Me.pnlParameters.Location = New System.Drawing.Point(739, 2)
        Me.pnlParameters.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(351, 352)
        Me.pnlParameters.TabIndex = 13
        '
        'txtResTimeout
        '
        Me.txtResTimeout.AcceptsReturn = True
        Me.txtResTimeout.Location = New System.Drawing.Point(223, 315)
        Me.txtResTimeout.Margin = New System.Windows.Forms.Padding(4)
        Me.txtResTimeout.MaxLength = 0
        Me.txtResTimeout.Name = "txtResTimeout"
        Me.txtResTimeout.Size = New System.Drawing.Size(101, 22)
        Me.txtResTimeout.TabIndex = 24
        Me.txtResTimeout.Text = "0"
        '
        'cmbPlotOpt
        '
        Me.cmbPlotOpt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlotOpt.Items.AddRange(New Object() {"Capacitance 1", "Resistance 1", "Capacitance 2", "Resistance 2"})
        Me.cmbPlotOpt.Location = New System.Drawing.Point(145, 257)
        Me.cmbPlotOpt.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPlotOpt.Name = "cmbPlotOpt"
        Me.cmbPlotOpt.Size = New System.Drawing.Size(179, 24)
        Me.cmbPlotOpt.TabIndex = 21
        '
        'txtMaxRes
        '
        Me.txtMaxRes.AcceptsReturn = True
        Me.txtMaxRes.Location = New System.Drawing.Point(223, 288)
        Me.txtMaxRes.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMaxRes.MaxLength = 0
        Me.txtMaxRes.Name = "txtMaxRes"
        Me.txtMaxRes.Size = New System.Drawing.Size(101, 22)
        Me.txtMaxRes.TabIndex = 20
        Me.txtMaxRes.Text = "0"
        '
        'txtDelayBetweenCycles
        '
        Me.txtDelayBetweenCycles.AcceptsReturn = True
        Me.txtDelayBetweenCycles.Location = New System.Drawing.Point(107, 32)
        Me.txtDelayBetweenCycles.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDelayBetweenCycles.MaxLength = 0
        Me.txtDelayBetweenCycles.Name = "txtDelayBetweenCycles"
        Me.txtDelayBetweenCycles.Size = New System.Drawing.Size(64, 22)
        Me.txtDelayBetweenCycles.TabIndex = 17
        Me.txtDelayBetweenCycles.Text = "0"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.Location = New System.Drawing.Point(107, 7)
        Me.txtCycles.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(64, 22)
        Me.txtCycles.TabIndex = 14
        Me.txtCycles.Text = "1"
        '
        'grdChannels
        '
        Me.grdChannels.AllowUserToAddRows = False
        Me.grdChannels.AllowUserToDeleteRows = False
        Me.grdChannels.AllowUserToResizeRows = False
        Me.grdChannels.AutoGenerateColumns = False
        Me.grdChannels.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ChanDataGridViewTextBoxColumn, Me.EnableDataGridViewCheckBoxColumn})
        Me.grdChannels.DataSource = Me.MeasItemBindingSource
        Me.grdChannels.Location = New System.Drawing.Point(16, 60)
        Me.grdChannels.Margin = New System.Windows.Forms.Padding(4)
        Me.grdChannels.Name = "grdChannels"
        Me.grdChannels.RowHeadersVisible = False
        Me.grdChannels.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdChannels.Size = New System.Drawing.Size(309, 193)
        Me.grdChannels.TabIndex = 19
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(180, 7)
        Me.btnPreConditioning.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(145, 47)
        Me.btnPreConditioning.TabIndex = 16
        Me.btnPreConditioning.Text = "PreConditioning"
        Me.btnPreConditioning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChanDataGridViewTextBoxColumn
        '
        Me.ChanDataGridViewTextBoxColumn.DataPropertyName = "Chan"
        Me.ChanDataGridViewTextBoxColumn.HeaderText = "Channel"
        Me.ChanDataGridViewTextBoxColumn.Name = "ChanDataGridViewTextBoxColumn"
        Me.ChanDataGridViewTextBoxColumn.ReadOnly = True
        '
        'EnableDataGridViewCheckBoxColumn
        '
        Me.EnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnableDataGridViewCheckBoxColumn.DataPropertyName = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.HeaderText = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.Name = "EnableDataGridViewCheckBoxColumn"
        Me.EnableDataGridViewCheckBoxColumn.Width = 58
        '
        'MeasItemBindingSource
        '
        Me.MeasItemBindingSource.DataSource = GetType(CMeterApp.MeasItem)
        '
        'ucStatic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Location = New System.Drawing.Point(129, 191)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "ucStatic"
        Me.Size = New System.Drawing.Size(1092, 731)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParameters, 0)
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
        Me.pnlParameters.ResumeLayout(False)
        Me.pnlParameters.PerformLayout()
        CType(Me.grdChannels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MeasItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MeasItemBindingSource As System.Windows.Forms.BindingSource
    Private WithEvents cmbPlotOpt As System.Windows.Forms.ComboBox
    Private WithEvents txtMaxRes As System.Windows.Forms.TextBox
    Private WithEvents txtDelayBetweenCycles As System.Windows.Forms.TextBox
    Private WithEvents txtCycles As System.Windows.Forms.TextBox
    Friend WithEvents lblCapTimeout As System.Windows.Forms.Label
    Private WithEvents txtResTimeout As System.Windows.Forms.TextBox
    Friend WithEvents lblCapResTimeoutMs As System.Windows.Forms.Label
    Friend WithEvents ChanDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
#End Region
End Class
