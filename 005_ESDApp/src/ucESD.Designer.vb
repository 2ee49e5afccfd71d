Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucESD
    Inherits Quasi97.ucGenericTestForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents txtIntermed As System.Windows.Forms.TextBox
    Public WithEvents txtTo As System.Windows.Forms.TextBox
    Public WithEvents txtLowInc As System.Windows.Forms.TextBox
    Public WithEvents txtHighInc As System.Windows.Forms.TextBox
    Public WithEvents txtPulseCnt As System.Windows.Forms.TextBox
    Public WithEvents txtPulseDelay As System.Windows.Forms.TextBox
    Public WithEvents txtMFRAmp As System.Windows.Forms.TextBox
    Public WithEvents txtMFRRes As System.Windows.Forms.TextBox
    Public WithEvents txtAfterPulseDelay As System.Windows.Forms.TextBox
    Public WithEvents cmbPolarity As System.Windows.Forms.ComboBox
    Public WithEvents grdFailOn As System.Windows.Forms.DataGridView
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents pnlModuleType As System.Windows.Forms.Label
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.txtIntermed = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.txtLowInc = New System.Windows.Forms.TextBox()
        Me.txtHighInc = New System.Windows.Forms.TextBox()
        Me.txtPulseCnt = New System.Windows.Forms.TextBox()
        Me.txtPulseDelay = New System.Windows.Forms.TextBox()
        Me.txtMFRAmp = New System.Windows.Forms.TextBox()
        Me.txtMFRRes = New System.Windows.Forms.TextBox()
        Me.txtAfterPulseDelay = New System.Windows.Forms.TextBox()
        Me.cmbPolarity = New System.Windows.Forms.ComboBox()
        Me.cmbTestEvery = New System.Windows.Forms.ComboBox()
        Me.grdFailOn = New System.Windows.Forms.DataGridView()
        Me.colTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colResult = New Quasi97.clsDGVSuggestColumn()
        Me.colStat = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.EPlotDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.EEnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.EDeltaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EMaxDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EMinDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDeltaDir = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.FailOnItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnlModuleType = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnStress = New System.Windows.Forms.Button()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        Me.pnlParams.SuspendLayout()
        CType(Me.grdFailOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FailOnItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(400, 280)
        Me.pnlParams.Controls.Add(Me.txtFrom)
        Me.pnlParams.Controls.Add(Me.txtIntermed)
        Me.pnlParams.Controls.Add(Me.txtTo)
        Me.pnlParams.Controls.Add(Me.txtLowInc)
        Me.pnlParams.Controls.Add(Me.txtHighInc)
        Me.pnlParams.Controls.Add(Me.txtPulseCnt)
        Me.pnlParams.Controls.Add(Me.txtPulseDelay)
        Me.pnlParams.Controls.Add(Me.txtMFRAmp)
        Me.pnlParams.Controls.Add(Me.txtMFRRes)
        Me.pnlParams.Controls.Add(Me.txtAfterPulseDelay)
        Me.pnlParams.Controls.Add(Me.cmbPolarity)
        Me.pnlParams.Controls.Add(Me.cmbTestEvery)
        Me.pnlParams.Controls.Add(Me.grdFailOn)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.Label8)
        Me.pnlParams.Controls.Add(Me.Label7)
        Me.pnlParams.Controls.Add(Me.Label6)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.Label4)
        Me.pnlParams.Controls.Add(Me.Label18)
        Me.pnlParams.Controls.Add(Me.Label21)
        Me.pnlParams.Controls.Add(Me.Label22)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.Label5)
        Me.pnlParams.Controls.Add(Me.Label9)
        Me.pnlParams.Controls.Add(Me.pnlModuleType)
        Me.pnlParams.Controls.Add(Me.Label10)
        Me.pnlParams.Controls.Add(Me.btnStress)
        Me.pnlParams.Location = New System.Drawing.Point(516, 2)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(404, 312)
        Me.pnlParams.TabIndex = 13
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.Location = New System.Drawing.Point(126, 22)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(45, 20)
        Me.txtFrom.TabIndex = 28
        Me.txtFrom.Tag = "From"
        '
        'txtIntermed
        '
        Me.txtIntermed.AcceptsReturn = True
        Me.txtIntermed.Location = New System.Drawing.Point(126, 42)
        Me.txtIntermed.MaxLength = 0
        Me.txtIntermed.Name = "txtIntermed"
        Me.txtIntermed.Size = New System.Drawing.Size(45, 20)
        Me.txtIntermed.TabIndex = 27
        Me.txtIntermed.Tag = "Sweep Intermed"
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.Location = New System.Drawing.Point(238, 22)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(45, 20)
        Me.txtTo.TabIndex = 26
        Me.txtTo.Tag = "To"
        '
        'txtLowInc
        '
        Me.txtLowInc.AcceptsReturn = True
        Me.txtLowInc.Location = New System.Drawing.Point(352, 22)
        Me.txtLowInc.MaxLength = 0
        Me.txtLowInc.Name = "txtLowInc"
        Me.txtLowInc.Size = New System.Drawing.Size(45, 20)
        Me.txtLowInc.TabIndex = 25
        Me.txtLowInc.Tag = "LowInc"
        '
        'txtHighInc
        '
        Me.txtHighInc.AcceptsReturn = True
        Me.txtHighInc.Location = New System.Drawing.Point(352, 42)
        Me.txtHighInc.MaxLength = 0
        Me.txtHighInc.Name = "txtHighInc"
        Me.txtHighInc.Size = New System.Drawing.Size(45, 20)
        Me.txtHighInc.TabIndex = 24
        Me.txtHighInc.Tag = "HighInc"
        '
        'txtPulseCnt
        '
        Me.txtPulseCnt.AcceptsReturn = True
        Me.txtPulseCnt.Location = New System.Drawing.Point(126, 83)
        Me.txtPulseCnt.MaxLength = 0
        Me.txtPulseCnt.Name = "txtPulseCnt"
        Me.txtPulseCnt.Size = New System.Drawing.Size(45, 20)
        Me.txtPulseCnt.TabIndex = 22
        Me.txtPulseCnt.Tag = "To"
        '
        'txtPulseDelay
        '
        Me.txtPulseDelay.AcceptsReturn = True
        Me.txtPulseDelay.Location = New System.Drawing.Point(352, 62)
        Me.txtPulseDelay.MaxLength = 0
        Me.txtPulseDelay.Name = "txtPulseDelay"
        Me.txtPulseDelay.Size = New System.Drawing.Size(45, 20)
        Me.txtPulseDelay.TabIndex = 21
        Me.txtPulseDelay.Tag = "To"
        '
        'txtMFRAmp
        '
        Me.txtMFRAmp.AcceptsReturn = True
        Me.txtMFRAmp.Location = New System.Drawing.Point(352, 102)
        Me.txtMFRAmp.MaxLength = 0
        Me.txtMFRAmp.Name = "txtMFRAmp"
        Me.txtMFRAmp.Size = New System.Drawing.Size(45, 20)
        Me.txtMFRAmp.TabIndex = 20
        Me.txtMFRAmp.Tag = "To"
        '
        'txtMFRRes
        '
        Me.txtMFRRes.AcceptsReturn = True
        Me.txtMFRRes.Location = New System.Drawing.Point(352, 122)
        Me.txtMFRRes.MaxLength = 0
        Me.txtMFRRes.Name = "txtMFRRes"
        Me.txtMFRRes.Size = New System.Drawing.Size(45, 20)
        Me.txtMFRRes.TabIndex = 19
        Me.txtMFRRes.Tag = "To"
        '
        'txtAfterPulseDelay
        '
        Me.txtAfterPulseDelay.AcceptsReturn = True
        Me.txtAfterPulseDelay.Location = New System.Drawing.Point(352, 82)
        Me.txtAfterPulseDelay.MaxLength = 0
        Me.txtAfterPulseDelay.Name = "txtAfterPulseDelay"
        Me.txtAfterPulseDelay.Size = New System.Drawing.Size(45, 20)
        Me.txtAfterPulseDelay.TabIndex = 18
        Me.txtAfterPulseDelay.Tag = "To"
        '
        'cmbPolarity
        '
        Me.cmbPolarity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPolarity.Items.AddRange(New Object() {"POS", "NEG", "POS->NEG", "NEG->POS"})
        Me.cmbPolarity.Location = New System.Drawing.Point(126, 62)
        Me.cmbPolarity.Name = "cmbPolarity"
        Me.cmbPolarity.Size = New System.Drawing.Size(77, 21)
        Me.cmbPolarity.TabIndex = 15
        '
        'cmbTestEvery
        '
        Me.cmbTestEvery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTestEvery.Items.AddRange(New Object() {"Voltage", "Pulse"})
        Me.cmbTestEvery.Location = New System.Drawing.Point(126, 103)
        Me.cmbTestEvery.Name = "cmbTestEvery"
        Me.cmbTestEvery.Size = New System.Drawing.Size(77, 21)
        Me.cmbTestEvery.TabIndex = 14
        '
        'grdFailOn
        '
        Me.grdFailOn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdFailOn.AutoGenerateColumns = False
        Me.grdFailOn.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTest, Me.colResult, Me.colStat, Me.EPlotDataGridViewCheckBoxColumn, Me.EEnableDataGridViewCheckBoxColumn, Me.EDeltaDataGridViewTextBoxColumn, Me.EMaxDataGridViewTextBoxColumn, Me.EMinDataGridViewTextBoxColumn, Me.colDeltaDir})
        Me.grdFailOn.DataSource = Me.FailOnItemBindingSource
        Me.grdFailOn.Location = New System.Drawing.Point(6, 154)
        Me.grdFailOn.Name = "grdFailOn"
        Me.grdFailOn.RowHeadersWidth = 25
        Me.grdFailOn.Size = New System.Drawing.Size(393, 154)
        Me.grdFailOn.TabIndex = 23
        '
        'colTest
        '
        Me.colTest.DataPropertyName = "TestKey"
        Me.colTest.DisplayStyleForCurrentCellOnly = True
        Me.colTest.HeaderText = "Test"
        Me.colTest.Name = "colTest"
        Me.colTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colTest.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colResult
        '
        Me.colResult.DataPropertyName = "eResult"
        Me.colResult.HeaderText = "Result"
        Me.colResult.Name = "colResult"
        Me.colResult.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colResult.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colStat
        '
        Me.colStat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colStat.DataPropertyName = "eStat"
        Me.colStat.DisplayStyleForCurrentCellOnly = True
        Me.colStat.HeaderText = "Stat"
        Me.colStat.Name = "colStat"
        Me.colStat.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStat.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colStat.Width = 51
        '
        'EPlotDataGridViewCheckBoxColumn
        '
        Me.EPlotDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EPlotDataGridViewCheckBoxColumn.DataPropertyName = "ePlot"
        Me.EPlotDataGridViewCheckBoxColumn.HeaderText = "Plot"
        Me.EPlotDataGridViewCheckBoxColumn.Name = "EPlotDataGridViewCheckBoxColumn"
        Me.EPlotDataGridViewCheckBoxColumn.Width = 31
        '
        'EEnableDataGridViewCheckBoxColumn
        '
        Me.EEnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EEnableDataGridViewCheckBoxColumn.DataPropertyName = "eEnable"
        Me.EEnableDataGridViewCheckBoxColumn.HeaderText = "Grade"
        Me.EEnableDataGridViewCheckBoxColumn.Name = "EEnableDataGridViewCheckBoxColumn"
        Me.EEnableDataGridViewCheckBoxColumn.Width = 42
        '
        'EDeltaDataGridViewTextBoxColumn
        '
        Me.EDeltaDataGridViewTextBoxColumn.DataPropertyName = "eDelta"
        Me.EDeltaDataGridViewTextBoxColumn.HeaderText = "Delta"
        Me.EDeltaDataGridViewTextBoxColumn.Name = "EDeltaDataGridViewTextBoxColumn"
        '
        'EMaxDataGridViewTextBoxColumn
        '
        Me.EMaxDataGridViewTextBoxColumn.DataPropertyName = "eMax"
        Me.EMaxDataGridViewTextBoxColumn.HeaderText = "Max"
        Me.EMaxDataGridViewTextBoxColumn.Name = "EMaxDataGridViewTextBoxColumn"
        '
        'EMinDataGridViewTextBoxColumn
        '
        Me.EMinDataGridViewTextBoxColumn.DataPropertyName = "eMin"
        Me.EMinDataGridViewTextBoxColumn.HeaderText = "Min"
        Me.EMinDataGridViewTextBoxColumn.Name = "EMinDataGridViewTextBoxColumn"
        '
        'colDeltaDir
        '
        Me.colDeltaDir.DataPropertyName = "DeltaDir"
        Me.colDeltaDir.DisplayStyleForCurrentCellOnly = True
        Me.colDeltaDir.HeaderText = "DeltaDir"
        Me.colDeltaDir.Name = "colDeltaDir"
        Me.colDeltaDir.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDeltaDir.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'FailOnItemBindingSource
        '
        Me.FailOnItemBindingSource.DataSource = GetType(ESDApp.ESDTest.FailOnItem)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(308, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "Inc (V)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(285, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Fine Inc (V)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(196, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 13)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "To (V)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 13)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Coarse Sweep From (V)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(16, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 13)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Fine Sweep From (V)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(50, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Pulse Polarity"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(79, 7)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(42, 13)
        Me.Label18.TabIndex = 37
        Me.Label18.Text = "Module"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(25, 87)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(96, 13)
        Me.Label21.TabIndex = 36
        Me.Label21.Text = "Pulses Per Voltage"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(235, 65)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(111, 13)
        Me.Label22.TabIndex = 35
        Me.Label22.Text = "Delay Before Pulse (s)"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(275, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "MFR Amp (%)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(277, 125)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "MFR Res (%)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(244, 85)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(102, 13)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Delay After Pulse (s)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlModuleType
        '
        Me.pnlModuleType.BackColor = System.Drawing.Color.Transparent
        Me.pnlModuleType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlModuleType.Location = New System.Drawing.Point(126, 6)
        Me.pnlModuleType.Name = "pnlModuleType"
        Me.pnlModuleType.Size = New System.Drawing.Size(77, 16)
        Me.pnlModuleType.TabIndex = 31
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(50, 106)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 13)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Test At Every"
        '
        'btnStress
        '
        Me.btnStress.Image = Global.ESDApp.My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(15, 125)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(106, 27)
        Me.btnStress.TabIndex = 29
        Me.btnStress.Text = "Stress"
        '
        'ucESD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(29, 170)
        Me.Name = ErrModID
        Me.Size = New System.Drawing.Size(922, 468)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        CType(Me.grdFailOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FailOnItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FailOnItemBindingSource As System.Windows.Forms.BindingSource
    Public WithEvents cmbTestEvery As System.Windows.Forms.ComboBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents colTest As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colResult As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colStat As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents EPlotDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EEnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EDeltaDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EMaxDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EMinDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDeltaDir As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
