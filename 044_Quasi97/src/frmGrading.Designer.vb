<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrading
	Inherits System.Windows.Forms.Form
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
    Public WithEvents cmdRemoveSet As System.Windows.Forms.Button
    Public WithEvents cmdAddSet As System.Windows.Forms.Button
    Public WithEvents cmbGradeSet As System.Windows.Forms.ComboBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents cmdDisableAll As System.Windows.Forms.Button
    Public WithEvents cmdEnableAll As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents lblCapGradeSuperSet As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrading))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdRemoveSet = New System.Windows.Forms.Button()
        Me.cmdAddSet = New System.Windows.Forms.Button()
        Me.cmbGradeSet = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.grdGrading = New System.Windows.Forms.DataGridView()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.grdHdSelect = New System.Windows.Forms.DataGridView()
        Me.ColHeadEnable = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cmdDisableAll = New System.Windows.Forms.Button()
        Me.cmdEnableAll = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.grdGrades = New System.Windows.Forms.DataGridView()
        Me.lblCapGradeSuperSet = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClsGradeCriterionBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.colHead = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GradeNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PriorityDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EnableDataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colColors = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ClsGradeNameBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.colTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column5 = New Quasi97.clsDGVSuggestColumn()
        Me.EnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colStat = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colOperator = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFailCode = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Frame2.SuspendLayout()
        CType(Me.grdGrading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.grdHdSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsGradeCriterionBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsGradeNameBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdRemoveSet
        '
        Me.cmdRemoveSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveSet.Location = New System.Drawing.Point(278, 2)
        Me.cmdRemoveSet.Name = "cmdRemoveSet"
        Me.cmdRemoveSet.Size = New System.Drawing.Size(57, 23)
        Me.cmdRemoveSet.TabIndex = 19
        Me.cmdRemoveSet.Text = "Remove"
        Me.cmdRemoveSet.UseVisualStyleBackColor = True
        '
        'cmdAddSet
        '
        Me.cmdAddSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddSet.Location = New System.Drawing.Point(222, 2)
        Me.cmdAddSet.Name = "cmdAddSet"
        Me.cmdAddSet.Size = New System.Drawing.Size(57, 23)
        Me.cmdAddSet.TabIndex = 18
        Me.cmdAddSet.Text = "Add"
        Me.cmdAddSet.UseVisualStyleBackColor = True
        '
        'cmbGradeSet
        '
        Me.cmbGradeSet.BackColor = System.Drawing.SystemColors.Window
        Me.cmbGradeSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGradeSet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbGradeSet.Location = New System.Drawing.Point(64, 4)
        Me.cmbGradeSet.Name = "cmbGradeSet"
        Me.cmbGradeSet.Size = New System.Drawing.Size(147, 21)
        Me.cmbGradeSet.TabIndex = 17
        '
        'Frame2
        '
        Me.Frame2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame2.Controls.Add(Me.grdGrading)
        Me.Frame2.Location = New System.Drawing.Point(2, 158)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(590, 240)
        Me.Frame2.TabIndex = 10
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Items for Current Grade"
        '
        'grdGrading
        '
        Me.grdGrading.AllowUserToResizeRows = False
        Me.grdGrading.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdGrading.AutoGenerateColumns = False
        Me.grdGrading.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrading.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTest, Me.Column5, Me.EnableDataGridViewCheckBoxColumn, Me.colStat, Me.colOperator, Me.Column8, Me.colFailCode})
        Me.grdGrading.DataSource = Me.ClsGradeCriterionBindingSource
        Me.grdGrading.Location = New System.Drawing.Point(3, 19)
        Me.grdGrading.Name = "grdGrading"
        Me.grdGrading.RowHeadersWidth = 30
        Me.grdGrading.RowTemplate.Height = 20
        Me.grdGrading.Size = New System.Drawing.Size(584, 218)
        Me.grdGrading.TabIndex = 15
        '
        'Frame3
        '
        Me.Frame3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.grdHdSelect)
        Me.Frame3.Controls.Add(Me.cmdDisableAll)
        Me.Frame3.Controls.Add(Me.cmdEnableAll)
        Me.Frame3.Location = New System.Drawing.Point(598, 22)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(146, 376)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Heads for Current Grade"
        '
        'grdHdSelect
        '
        Me.grdHdSelect.AllowUserToAddRows = False
        Me.grdHdSelect.AllowUserToDeleteRows = False
        Me.grdHdSelect.AllowUserToResizeColumns = False
        Me.grdHdSelect.AllowUserToResizeRows = False
        Me.grdHdSelect.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdHdSelect.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdHdSelect.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdHdSelect.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colHead, Me.ColHeadEnable})
        Me.grdHdSelect.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdHdSelect.Location = New System.Drawing.Point(3, 15)
        Me.grdHdSelect.Name = "grdHdSelect"
        Me.grdHdSelect.RowHeadersVisible = False
        Me.grdHdSelect.RowTemplate.Height = 20
        Me.grdHdSelect.Size = New System.Drawing.Size(140, 290)
        Me.grdHdSelect.TabIndex = 10
        '
        'ColHeadEnable
        '
        Me.ColHeadEnable.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.ColHeadEnable.DataPropertyName = "Enable"
        Me.ColHeadEnable.HeaderText = "Enable"
        Me.ColHeadEnable.Name = "ColHeadEnable"
        Me.ColHeadEnable.Width = 46
        '
        'cmdDisableAll
        '
        Me.cmdDisableAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDisableAll.ForeColor = System.Drawing.Color.Blue
        Me.cmdDisableAll.Location = New System.Drawing.Point(8, 342)
        Me.cmdDisableAll.Name = "cmdDisableAll"
        Me.cmdDisableAll.Size = New System.Drawing.Size(130, 27)
        Me.cmdDisableAll.TabIndex = 9
        Me.cmdDisableAll.Text = "Disable All Heads"
        '
        'cmdEnableAll
        '
        Me.cmdEnableAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEnableAll.ForeColor = System.Drawing.Color.Blue
        Me.cmdEnableAll.Location = New System.Drawing.Point(8, 311)
        Me.cmdEnableAll.Name = "cmdEnableAll"
        Me.cmdEnableAll.Size = New System.Drawing.Size(130, 27)
        Me.cmdEnableAll.TabIndex = 8
        Me.cmdEnableAll.Text = "Enable All Heads"
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.Controls.Add(Me.grdGrades)
        Me.Frame1.Location = New System.Drawing.Point(2, 22)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(590, 135)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Grades"
        '
        'grdGrades
        '
        Me.grdGrades.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdGrades.AutoGenerateColumns = False
        Me.grdGrades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrades.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GradeNameDataGridViewTextBoxColumn, Me.PriorityDataGridViewTextBoxColumn, Me.EnableDataGridViewCheckBoxColumn1, Me.colColors})
        Me.grdGrades.DataSource = Me.ClsGradeNameBindingSource
        Me.grdGrades.Location = New System.Drawing.Point(3, 15)
        Me.grdGrades.Name = "grdGrades"
        Me.grdGrades.RowHeadersWidth = 30
        Me.grdGrades.RowTemplate.Height = 20
        Me.grdGrades.Size = New System.Drawing.Size(584, 117)
        Me.grdGrades.TabIndex = 6
        '
        'lblCapGradeSuperSet
        '
        Me.lblCapGradeSuperSet.AutoSize = True
        Me.lblCapGradeSuperSet.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapGradeSuperSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapGradeSuperSet.Location = New System.Drawing.Point(6, 7)
        Me.lblCapGradeSuperSet.Name = "lblCapGradeSuperSet"
        Me.lblCapGradeSuperSet.Size = New System.Drawing.Size(55, 13)
        Me.lblCapGradeSuperSet.TabIndex = 16
        Me.lblCapGradeSuperSet.Text = "Grade Set"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Head"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Head"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'ClsGradeCriterionBindingSource
        '
        Me.ClsGradeCriterionBindingSource.DataSource = GetType(Quasi97.clsGradeCriterion)
        '
        'colHead
        '
        Me.colHead.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colHead.DataPropertyName = "Head"
        Me.colHead.HeaderText = "Head"
        Me.colHead.Name = "colHead"
        Me.colHead.ReadOnly = True
        '
        'GradeNameDataGridViewTextBoxColumn
        '
        Me.GradeNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.GradeNameDataGridViewTextBoxColumn.DataPropertyName = "GradeName"
        DataGridViewCellStyle1.Format = "N0"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.GradeNameDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.GradeNameDataGridViewTextBoxColumn.FillWeight = 200.0!
        Me.GradeNameDataGridViewTextBoxColumn.HeaderText = "GradeName"
        Me.GradeNameDataGridViewTextBoxColumn.Name = "GradeNameDataGridViewTextBoxColumn"
        '
        'PriorityDataGridViewTextBoxColumn
        '
        Me.PriorityDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.PriorityDataGridViewTextBoxColumn.DataPropertyName = "Priority"
        Me.PriorityDataGridViewTextBoxColumn.HeaderText = "Priority"
        Me.PriorityDataGridViewTextBoxColumn.Name = "PriorityDataGridViewTextBoxColumn"
        Me.PriorityDataGridViewTextBoxColumn.Width = 63
        '
        'EnableDataGridViewCheckBoxColumn1
        '
        Me.EnableDataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnableDataGridViewCheckBoxColumn1.DataPropertyName = "Enable"
        Me.EnableDataGridViewCheckBoxColumn1.HeaderText = "Enable"
        Me.EnableDataGridViewCheckBoxColumn1.Name = "EnableDataGridViewCheckBoxColumn1"
        Me.EnableDataGridViewCheckBoxColumn1.Width = 46
        '
        'colColors
        '
        Me.colColors.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colColors.DataPropertyName = "PassColor"
        Me.colColors.DisplayStyleForCurrentCellOnly = True
        Me.colColors.HeaderText = "PassColor"
        Me.colColors.Name = "colColors"
        Me.colColors.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colColors.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ClsGradeNameBindingSource
        '
        Me.ClsGradeNameBindingSource.DataSource = GetType(Quasi97.clsGradeName)
        '
        'colTest
        '
        Me.colTest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colTest.DataPropertyName = "TestKey"
        Me.colTest.DisplayStyleForCurrentCellOnly = True
        Me.colTest.FillWeight = 200.0!
        Me.colTest.HeaderText = "Test"
        Me.colTest.Name = "colTest"
        Me.colTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column5.DataPropertyName = "Result"
        Me.Column5.FillWeight = 200.0!
        Me.Column5.HeaderText = "Result"
        Me.Column5.Name = "Column5"
        '
        'EnableDataGridViewCheckBoxColumn
        '
        Me.EnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnableDataGridViewCheckBoxColumn.DataPropertyName = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.HeaderText = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.Name = "EnableDataGridViewCheckBoxColumn"
        Me.EnableDataGridViewCheckBoxColumn.Width = 46
        '
        'colStat
        '
        Me.colStat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colStat.DataPropertyName = "Stat"
        Me.colStat.DisplayStyleForCurrentCellOnly = True
        Me.colStat.FillWeight = 52.63158!
        Me.colStat.HeaderText = "Stat"
        Me.colStat.Name = "colStat"
        '
        'colOperator
        '
        Me.colOperator.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colOperator.DataPropertyName = "gOPERATOR"
        Me.colOperator.DisplayStyleForCurrentCellOnly = True
        Me.colOperator.HeaderText = "Operator"
        Me.colOperator.Name = "colOperator"
        Me.colOperator.Width = 54
        '
        'Column8
        '
        Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column8.DataPropertyName = "cValue"
        Me.Column8.HeaderText = "Value"
        Me.Column8.Name = "Column8"
        Me.Column8.Width = 59
        '
        'colFailCode
        '
        Me.colFailCode.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colFailCode.DataPropertyName = "FailCode"
        Me.colFailCode.DisplayStyleForCurrentCellOnly = True
        Me.colFailCode.FillWeight = 52.63158!
        Me.colFailCode.HeaderText = "FailCode (Hex)"
        Me.colFailCode.Name = "colFailCode"
        Me.colFailCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colFailCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'frmGrading
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(745, 403)
        Me.Controls.Add(Me.cmdRemoveSet)
        Me.Controls.Add(Me.cmdAddSet)
        Me.Controls.Add(Me.cmbGradeSet)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.lblCapGradeSuperSet)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(155, 146)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGrading"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Grading"
        Me.Frame2.ResumeLayout(False)
        CType(Me.grdGrading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.grdHdSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsGradeCriterionBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsGradeNameBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdGrading As System.Windows.Forms.DataGridView
    Friend WithEvents grdHdSelect As System.Windows.Forms.DataGridView
    Friend WithEvents grdGrades As System.Windows.Forms.DataGridView
    Friend WithEvents ClsGradeCriterionBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ClsGradeNameBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents colHead As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColHeadEnable As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GradeNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PriorityDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EnableDataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colColors As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colTest As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column5 As clsDGVSuggestColumn
    Friend WithEvents EnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colStat As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colOperator As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFailCode As System.Windows.Forms.DataGridViewComboBoxColumn
#End Region
End Class
