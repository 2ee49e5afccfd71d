<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAdaptiveParams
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
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents chkReuseAdaptiveParams As System.Windows.Forms.CheckBox
	Public WithEvents chkShowDependencies As System.Windows.Forms.CheckBox
	Public WithEvents chkAdaptiveParameters As System.Windows.Forms.CheckBox
	Public WithEvents btnClose As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents btnRemoveVariable As System.Windows.Forms.Button
	Public WithEvents btnAddVariable As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents lblInfo As System.Windows.Forms.Label
	Public WithEvents btnRemoveResult As System.Windows.Forms.Button
	Public WithEvents btnAddResult As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdaptiveParams))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.grdVariable = New System.Windows.Forms.DataGridView()
        Me.colBaseTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colVarResult = New Quasi97.clsDGVSuggestColumn()
        Me.colStats = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colVarName = New Quasi97.clsDGVSuggestColumn()
        Me.AdaptVarBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRemoveVariable = New System.Windows.Forms.Button()
        Me.btnAddVariable = New System.Windows.Forms.Button()
        Me.chkReuseAdaptiveParams = New System.Windows.Forms.CheckBox()
        Me.chkShowDependencies = New System.Windows.Forms.CheckBox()
        Me.chkAdaptiveParameters = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.grdNorm = New System.Windows.Forms.DataGridView()
        Me.colParamTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ColParamParam = New Quasi97.clsDGVSuggestColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MinvalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxvalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AdaptParamBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.btnRemoveResult = New System.Windows.Forms.Button()
        Me.btnAddResult = New System.Windows.Forms.Button()
        Me.ClsDGVSuggestColumn1 = New Quasi97.clsDGVSuggestColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClsDGVSuggestColumn2 = New Quasi97.clsDGVSuggestColumn()
        Me.ClsDGVSuggestColumn3 = New Quasi97.clsDGVSuggestColumn()
        Me.Frame1.SuspendLayout()
        CType(Me.grdVariable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdaptVarBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.grdNorm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdaptParamBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.grdVariable)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.btnRemoveVariable)
        Me.Frame1.Controls.Add(Me.btnAddVariable)
        Me.Frame1.Location = New System.Drawing.Point(2, 230)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(751, 220)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Base Variables"
        Me.ToolTip1.SetToolTip(Me.Frame1, "Add here variable definition, for variables that are used in formulas for {m} and" & _
                " {b}")
        '
        'grdVariable
        '
        Me.grdVariable.AllowUserToAddRows = False
        Me.grdVariable.AllowUserToDeleteRows = False
        Me.grdVariable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdVariable.AutoGenerateColumns = False
        Me.grdVariable.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdVariable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVariable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colBaseTest, Me.colVarResult, Me.colStats, Me.colVarName})
        Me.grdVariable.DataSource = Me.AdaptVarBindingSource
        Me.grdVariable.Location = New System.Drawing.Point(6, 47)
        Me.grdVariable.Name = "grdVariable"
        Me.grdVariable.RowHeadersVisible = False
        Me.grdVariable.Size = New System.Drawing.Size(737, 164)
        Me.grdVariable.TabIndex = 12
        '
        'colBaseTest
        '
        Me.colBaseTest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colBaseTest.DataPropertyName = "test_key"
        Me.colBaseTest.DisplayStyleForCurrentCellOnly = True
        Me.colBaseTest.HeaderText = "Test"
        Me.colBaseTest.Name = "colBaseTest"
        Me.colBaseTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colVarResult
        '
        Me.colVarResult.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colVarResult.DataPropertyName = "rslt_name"
        Me.colVarResult.HeaderText = "Result"
        Me.colVarResult.Name = "colVarResult"
        '
        'colStats
        '
        Me.colStats.DataPropertyName = "stat_Num"
        Me.colStats.DisplayStyleForCurrentCellOnly = True
        Me.colStats.HeaderText = "Stat"
        Me.colStats.Name = "colStats"
        Me.colStats.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStats.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colVarName
        '
        Me.colVarName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colVarName.DataPropertyName = "Var_Char"
        Me.colVarName.HeaderText = "Variable"
        Me.colVarName.Name = "colVarName"
        Me.colVarName.Width = 65
        '
        'AdaptVarBindingSource
        '
        Me.AdaptVarBindingSource.DataSource = GetType(clsNormalization.AdaptVar)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(6, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(431, 17)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Add here variable definition, for variables that are used in formulas for {m} and" & _
            " {b}"
        '
        'btnRemoveVariable
        '
        Me.btnRemoveVariable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveVariable.ForeColor = System.Drawing.Color.Red
        Me.btnRemoveVariable.Location = New System.Drawing.Point(605, 10)
        Me.btnRemoveVariable.Name = "btnRemoveVariable"
        Me.btnRemoveVariable.Size = New System.Drawing.Size(137, 31)
        Me.btnRemoveVariable.TabIndex = 3
        Me.btnRemoveVariable.Text = "Remove Variable"
        '
        'btnAddVariable
        '
        Me.btnAddVariable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddVariable.ForeColor = System.Drawing.Color.Blue
        Me.btnAddVariable.Location = New System.Drawing.Point(469, 10)
        Me.btnAddVariable.Name = "btnAddVariable"
        Me.btnAddVariable.Size = New System.Drawing.Size(137, 31)
        Me.btnAddVariable.TabIndex = 4
        Me.btnAddVariable.Text = "Add Variable"
        '
        'chkReuseAdaptiveParams
        '
        Me.chkReuseAdaptiveParams.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkReuseAdaptiveParams.BackColor = System.Drawing.SystemColors.Control
        Me.chkReuseAdaptiveParams.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReuseAdaptiveParams.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReuseAdaptiveParams.Location = New System.Drawing.Point(538, 10)
        Me.chkReuseAdaptiveParams.Name = "chkReuseAdaptiveParams"
        Me.chkReuseAdaptiveParams.Size = New System.Drawing.Size(211, 19)
        Me.chkReuseAdaptiveParams.TabIndex = 13
        Me.chkReuseAdaptiveParams.Text = "Do not rerun tests in engineering mode"
        Me.chkReuseAdaptiveParams.UseVisualStyleBackColor = False
        '
        'chkShowDependencies
        '
        Me.chkShowDependencies.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowDependencies.AutoSize = True
        Me.chkShowDependencies.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowDependencies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowDependencies.Location = New System.Drawing.Point(14, 459)
        Me.chkShowDependencies.Name = "chkShowDependencies"
        Me.chkShowDependencies.Size = New System.Drawing.Size(121, 20)
        Me.chkShowDependencies.TabIndex = 12
        Me.chkShowDependencies.Text = "Dependencies"
        Me.chkShowDependencies.UseVisualStyleBackColor = False
        Me.chkShowDependencies.Visible = False
        '
        'chkAdaptiveParameters
        '
        Me.chkAdaptiveParameters.BackColor = System.Drawing.SystemColors.Control
        Me.chkAdaptiveParameters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdaptiveParameters.Location = New System.Drawing.Point(6, 6)
        Me.chkAdaptiveParameters.Name = "chkAdaptiveParameters"
        Me.chkAdaptiveParameters.Size = New System.Drawing.Size(179, 19)
        Me.chkAdaptiveParameters.TabIndex = 9
        Me.chkAdaptiveParameters.Text = "Enable Adaptive Test Parameters"
        Me.chkAdaptiveParameters.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(666, 457)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 28)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.grdNorm)
        Me.Frame2.Controls.Add(Me.lblInfo)
        Me.Frame2.Controls.Add(Me.btnRemoveResult)
        Me.Frame2.Controls.Add(Me.btnAddResult)
        Me.Frame2.Location = New System.Drawing.Point(2, 32)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Size = New System.Drawing.Size(751, 193)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Adaptive Parameters"
        '
        'grdNorm
        '
        Me.grdNorm.AllowUserToAddRows = False
        Me.grdNorm.AllowUserToDeleteRows = False
        Me.grdNorm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdNorm.AutoGenerateColumns = False
        Me.grdNorm.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdNorm.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdNorm.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colParamTest, Me.Column5, Me.Column6, Me.ColParamParam, Me.Column3, Me.Column4, Me.MinvalDataGridViewTextBoxColumn, Me.MaxvalDataGridViewTextBoxColumn})
        Me.grdNorm.DataSource = Me.AdaptParamBindingSource
        Me.grdNorm.Location = New System.Drawing.Point(9, 47)
        Me.grdNorm.Name = "grdNorm"
        Me.grdNorm.RowHeadersVisible = False
        Me.grdNorm.Size = New System.Drawing.Size(738, 145)
        Me.grdNorm.TabIndex = 11
        '
        'colParamTest
        '
        Me.colParamTest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colParamTest.DataPropertyName = "test_key"
        Me.colParamTest.DisplayStyleForCurrentCellOnly = True
        Me.colParamTest.FillWeight = 200.0!
        Me.colParamTest.HeaderText = "Test"
        Me.colParamTest.Name = "colParamTest"
        Me.colParamTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column5.DataPropertyName = "Enable"
        Me.Column5.HeaderText = "Enable"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 58
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column6.DataPropertyName = "rerun"
        Me.Column6.HeaderText = "Re-Calc"
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 65
        '
        'ColParamParam
        '
        Me.ColParamParam.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColParamParam.DataPropertyName = "Param_name"
        Me.ColParamParam.FillWeight = 200.0!
        Me.ColParamParam.HeaderText = "Parameter"
        Me.ColParamParam.Name = "ColParamParam"
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.DataPropertyName = "MVal"
        Me.Column3.HeaderText = "Formula for {m}"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column4.DataPropertyName = "BVal"
        Me.Column4.HeaderText = "Formula for {b}"
        Me.Column4.Name = "Column4"
        '
        'MinvalDataGridViewTextBoxColumn
        '
        Me.MinvalDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.MinvalDataGridViewTextBoxColumn.DataPropertyName = "minval"
        Me.MinvalDataGridViewTextBoxColumn.HeaderText = "Min"
        Me.MinvalDataGridViewTextBoxColumn.Name = "MinvalDataGridViewTextBoxColumn"
        '
        'MaxvalDataGridViewTextBoxColumn
        '
        Me.MaxvalDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.MaxvalDataGridViewTextBoxColumn.DataPropertyName = "Maxval"
        Me.MaxvalDataGridViewTextBoxColumn.HeaderText = "Max"
        Me.MaxvalDataGridViewTextBoxColumn.Name = "MaxvalDataGridViewTextBoxColumn"
        '
        'AdaptParamBindingSource
        '
        Me.AdaptParamBindingSource.DataSource = GetType(clsNormalization.AdaptParam)
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.SystemColors.Window
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblInfo.Location = New System.Drawing.Point(6, 20)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(217, 17)
        Me.lblInfo.TabIndex = 10
        Me.lblInfo.Text = "New_Setting = {m} * Original_Setting + {b}"
        '
        'btnRemoveResult
        '
        Me.btnRemoveResult.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveResult.ForeColor = System.Drawing.Color.Red
        Me.btnRemoveResult.Location = New System.Drawing.Point(605, 12)
        Me.btnRemoveResult.Name = "btnRemoveResult"
        Me.btnRemoveResult.Size = New System.Drawing.Size(137, 31)
        Me.btnRemoveResult.TabIndex = 8
        Me.btnRemoveResult.Text = "Remove Parameter"
        '
        'btnAddResult
        '
        Me.btnAddResult.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddResult.ForeColor = System.Drawing.Color.Blue
        Me.btnAddResult.Location = New System.Drawing.Point(469, 12)
        Me.btnAddResult.Name = "btnAddResult"
        Me.btnAddResult.Size = New System.Drawing.Size(137, 31)
        Me.btnAddResult.TabIndex = 7
        Me.btnAddResult.Text = "Add Parameter"
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn1.FillWeight = 200.0!
        Me.ClsDGVSuggestColumn1.HeaderText = "Parameter"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "MVal"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Formula for {m}"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "BVal"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Formula for {b}"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "minval"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Min"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Maxval"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Max"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'ClsDGVSuggestColumn2
        '
        Me.ClsDGVSuggestColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn2.DataPropertyName = "rslt_name"
        Me.ClsDGVSuggestColumn2.HeaderText = "Result"
        Me.ClsDGVSuggestColumn2.Name = "ClsDGVSuggestColumn2"
        '
        'ClsDGVSuggestColumn3
        '
        Me.ClsDGVSuggestColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn3.DataPropertyName = "Var_Char"
        Me.ClsDGVSuggestColumn3.HeaderText = "Variable"
        Me.ClsDGVSuggestColumn3.Name = "ClsDGVSuggestColumn3"
        '
        'frmAdaptiveParams
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(759, 495)
        Me.Controls.Add(Me.chkReuseAdaptiveParams)
        Me.Controls.Add(Me.chkShowDependencies)
        Me.Controls.Add(Me.chkAdaptiveParameters)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmAdaptiveParams"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Adaptive Parameters"
        Me.Frame1.ResumeLayout(False)
        CType(Me.grdVariable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdaptVarBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.grdNorm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdaptParamBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdVariable As System.Windows.Forms.DataGridView
    Friend WithEvents grdNorm As System.Windows.Forms.DataGridView
    Friend WithEvents AdaptVarBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents AdaptParamBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClsDGVSuggestColumn2 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents ClsDGVSuggestColumn3 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colBaseTest As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colVarResult As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colStats As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colVarName As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colParamTest As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ColParamParam As Quasi97.clsDGVSuggestColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MinvalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxvalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
#End Region
End Class
