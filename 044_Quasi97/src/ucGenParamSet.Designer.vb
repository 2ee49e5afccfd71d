<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGenParamSet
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
        Dim dataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grdPTable = New System.Windows.Forms.DataGridView()
        Me.RegisteredDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ParamNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FormulaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ResultIDDataGridViewTextBoxColumn = New Quasi97.clsDGVSuggestColumn()
        Me.MinValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CurrentValueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ParamItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbChartButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlMain = New System.Windows.Forms.SplitContainer()
        Me.splUser = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlParamResultSplit = New System.Windows.Forms.SplitContainer()
        Me.grpImmutable = New System.Windows.Forms.GroupBox()
        Me.grdCustList = New System.Windows.Forms.DataGridView()
        Me.RegisteredDataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ParamNameDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FormulaOrValueDataGridViewTextBoxColumn = New Quasi97.clsDGVSuggestColumn()
        Me.ImmutParamsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grdOtherVars = New System.Windows.Forms.DataGridView()
        Me.Column1 = New Quasi97.clsDGVSuggestColumn()
        Me.clTestInVars = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ClsDGVSuggestColumn2 = New Quasi97.clsDGVSuggestColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VarItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClsDGVSuggestColumn1 = New Quasi97.clsDGVSuggestColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdPTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ParamItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.splUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splUser.Panel1.SuspendLayout()
        Me.splUser.Panel2.SuspendLayout()
        Me.splUser.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResultSplit.Panel1.SuspendLayout()
        Me.pnlParamResultSplit.Panel2.SuspendLayout()
        Me.pnlParamResultSplit.SuspendLayout()
        Me.grpImmutable.SuspendLayout()
        CType(Me.grdCustList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImmutParamsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdOtherVars, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VarItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdPTable
        '
        Me.grdPTable.AllowUserToAddRows = False
        Me.grdPTable.AllowUserToResizeRows = False
        Me.grdPTable.AutoGenerateColumns = False
        Me.grdPTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.RegisteredDataGridViewCheckBoxColumn, Me.ParamNameDataGridViewTextBoxColumn, Me.FormulaDataGridViewTextBoxColumn, Me.clTest, Me.ResultIDDataGridViewTextBoxColumn, Me.MinValue, Me.MaxValue, Me.CurrentValueDataGridViewTextBoxColumn})
        Me.grdPTable.DataSource = Me.ParamItemBindingSource
        Me.grdPTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPTable.Location = New System.Drawing.Point(3, 16)
        Me.grdPTable.Name = "grdPTable"
        Me.grdPTable.RowHeadersWidth = 25
        Me.grdPTable.Size = New System.Drawing.Size(774, 231)
        Me.grdPTable.TabIndex = 0
        '
        'RegisteredDataGridViewCheckBoxColumn
        '
        Me.RegisteredDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.RegisteredDataGridViewCheckBoxColumn.DataPropertyName = "Registered"
        Me.RegisteredDataGridViewCheckBoxColumn.HeaderText = "ON"
        Me.RegisteredDataGridViewCheckBoxColumn.Name = "RegisteredDataGridViewCheckBoxColumn"
        Me.RegisteredDataGridViewCheckBoxColumn.ReadOnly = True
        Me.RegisteredDataGridViewCheckBoxColumn.ToolTipText = "Shows if Parameter has been registered"
        Me.RegisteredDataGridViewCheckBoxColumn.Width = 29
        '
        'ParamNameDataGridViewTextBoxColumn
        '
        Me.ParamNameDataGridViewTextBoxColumn.DataPropertyName = "ParamName"
        Me.ParamNameDataGridViewTextBoxColumn.HeaderText = "Parameter"
        Me.ParamNameDataGridViewTextBoxColumn.Name = "ParamNameDataGridViewTextBoxColumn"
        Me.ParamNameDataGridViewTextBoxColumn.Width = 125
        '
        'FormulaDataGridViewTextBoxColumn
        '
        Me.FormulaDataGridViewTextBoxColumn.DataPropertyName = "FormulaOrValue"
        Me.FormulaDataGridViewTextBoxColumn.HeaderText = "Recipe"
        Me.FormulaDataGridViewTextBoxColumn.Name = "FormulaDataGridViewTextBoxColumn"
        Me.FormulaDataGridViewTextBoxColumn.Width = 75
        '
        'clTest
        '
        Me.clTest.DataPropertyName = "TestKey"
        Me.clTest.DisplayStyleForCurrentCellOnly = True
        Me.clTest.HeaderText = "Test"
        Me.clTest.Name = "clTest"
        Me.clTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clTest.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ResultIDDataGridViewTextBoxColumn
        '
        Me.ResultIDDataGridViewTextBoxColumn.DataPropertyName = "ResultID"
        Me.ResultIDDataGridViewTextBoxColumn.HeaderText = "Result"
        Me.ResultIDDataGridViewTextBoxColumn.Name = "ResultIDDataGridViewTextBoxColumn"
        Me.ResultIDDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ResultIDDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'MinValue
        '
        Me.MinValue.DataPropertyName = "MinValue"
        dataGridViewCellStyle20.NullValue = "-"
        Me.MinValue.DefaultCellStyle = dataGridViewCellStyle20
        Me.MinValue.HeaderText = "Min"
        Me.MinValue.Name = "MinValue"
        '
        'MaxValue
        '
        Me.MaxValue.DataPropertyName = "MaxValue"
        dataGridViewCellStyle21.NullValue = "-"
        Me.MaxValue.DefaultCellStyle = dataGridViewCellStyle21
        Me.MaxValue.HeaderText = "Max"
        Me.MaxValue.Name = "MaxValue"
        '
        'CurrentValueDataGridViewTextBoxColumn
        '
        Me.CurrentValueDataGridViewTextBoxColumn.DataPropertyName = "CurrentValue"
        dataGridViewCellStyle1.NullValue = "-"
        Me.CurrentValueDataGridViewTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle1
        Me.CurrentValueDataGridViewTextBoxColumn.HeaderText = "Current Value"
        Me.CurrentValueDataGridViewTextBoxColumn.Name = "CurrentValueDataGridViewTextBoxColumn"
        Me.CurrentValueDataGridViewTextBoxColumn.Width = 75
        '
        'ParamItemBindingSource
        '
        Me.ParamItemBindingSource.DataSource = GetType(clsParameterSet.paramItem)
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button1.AutoSize = True
        Me.Button1.Location = New System.Drawing.Point(16, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Collect All"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button3.AutoSize = True
        Me.Button3.Location = New System.Drawing.Point(16, 81)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(112, 23)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Sort By Dep"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button4
        '
        Me.Button4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button4.AutoSize = True
        Me.Button4.Location = New System.Drawing.Point(16, 143)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(112, 23)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Add to Production"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button5
        '
        Me.Button5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button5.AutoSize = True
        Me.Button5.Location = New System.Drawing.Point(16, 206)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(112, 23)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "Circular Reference?"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "Value"
        Me.DataGridViewTextBoxColumn10.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "Key"
        Me.DataGridViewTextBoxColumn9.FillWeight = 300.0!
        Me.DataGridViewTextBoxColumn9.HeaderText = "Parameter"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "ResName"
        Me.DataGridViewTextBoxColumn11.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "COV"
        Me.DataGridViewTextBoxColumn8.HeaderText = "COV"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Width = 50
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "Spec"
        Me.DataGridViewTextBoxColumn15.HeaderText = "Spec"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "ResValue"
        Me.DataGridViewTextBoxColumn12.FillWeight = 25.0!
        Me.DataGridViewTextBoxColumn12.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn12.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "Oper"
        Me.DataGridViewTextBoxColumn14.HeaderText = "Oper"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "COD"
        Me.DataGridViewTextBoxColumn7.HeaderText = "COD"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Width = 50
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "Stat"
        Me.DataGridViewTextBoxColumn13.FillWeight = 25.0!
        Me.DataGridViewTextBoxColumn13.HeaderText = "Stat"
        Me.DataGridViewTextBoxColumn13.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "STD"
        Me.DataGridViewTextBoxColumn6.HeaderText = "STD"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 50
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Name"
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 150
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "RANGE"
        Me.DataGridViewTextBoxColumn5.HeaderText = "Range"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 50
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "AVG"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Avg"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 50
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "resultstats.min"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Min"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 50
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "resultstats.max"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Max"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 50
        '
        'tbChartButtons
        '
        Me.tbChartButtons.AutoSize = True
        Me.tbChartButtons.ColumnCount = 1
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tbChartButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbChartButtons.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tbChartButtons.Location = New System.Drawing.Point(0, 337)
        Me.tbChartButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tbChartButtons.Name = "tbChartButtons"
        Me.tbChartButtons.RowCount = 1
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbChartButtons.Size = New System.Drawing.Size(311, 0)
        Me.tbChartButtons.TabIndex = 6
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'pnlMain.Panel1
        '
        Me.pnlMain.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMain.Panel1.Controls.Add(Me.splUser)
        Me.pnlMain.Panel1MinSize = 50
        '
        'pnlMain.Panel2
        '
        Me.pnlMain.Panel2.Controls.Add(Me.pnlParamResultSplit)
        Me.pnlMain.Size = New System.Drawing.Size(931, 595)
        Me.pnlMain.SplitterDistance = 252
        Me.pnlMain.TabIndex = 6
        '
        'splUser
        '
        Me.splUser.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.splUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splUser.Location = New System.Drawing.Point(0, 0)
        Me.splUser.Name = "splUser"
        '
        'splUser.Panel1
        '
        Me.splUser.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.splUser.Panel1.Controls.Add(Me.GroupBox2)
        '
        'splUser.Panel2
        '
        Me.splUser.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splUser.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.splUser.Size = New System.Drawing.Size(929, 250)
        Me.splUser.SplitterDistance = 780
        Me.splUser.TabIndex = 7
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.grdPTable)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(780, 250)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Global Parameter Set"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Button1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Button5, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(145, 250)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'pnlParamResultSplit
        '
        Me.pnlParamResultSplit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlParamResultSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParamResultSplit.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.pnlParamResultSplit.Location = New System.Drawing.Point(0, 0)
        Me.pnlParamResultSplit.Name = "pnlParamResultSplit"
        '
        'pnlParamResultSplit.Panel1
        '
        Me.pnlParamResultSplit.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlParamResultSplit.Panel1.Controls.Add(Me.tbChartButtons)
        Me.pnlParamResultSplit.Panel1.Controls.Add(Me.grpImmutable)
        '
        'pnlParamResultSplit.Panel2
        '
        Me.pnlParamResultSplit.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlParamResultSplit.Panel2.Controls.Add(Me.GroupBox1)
        Me.pnlParamResultSplit.Size = New System.Drawing.Size(931, 339)
        Me.pnlParamResultSplit.SplitterDistance = 313
        Me.pnlParamResultSplit.TabIndex = 2
        '
        'grpImmutable
        '
        Me.grpImmutable.Controls.Add(Me.grdCustList)
        Me.grpImmutable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpImmutable.Location = New System.Drawing.Point(0, 0)
        Me.grpImmutable.Name = "grpImmutable"
        Me.grpImmutable.Size = New System.Drawing.Size(311, 337)
        Me.grpImmutable.TabIndex = 1
        Me.grpImmutable.TabStop = False
        Me.grpImmutable.Text = "Immutable Parameters"
        '
        'grdCustList
        '
        Me.grdCustList.AllowUserToAddRows = False
        Me.grdCustList.AllowUserToDeleteRows = False
        Me.grdCustList.AllowUserToResizeRows = False
        Me.grdCustList.AutoGenerateColumns = False
        Me.grdCustList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCustList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.RegisteredDataGridViewCheckBoxColumn1, Me.ParamNameDataGridViewTextBoxColumn1, Me.FormulaOrValueDataGridViewTextBoxColumn})
        Me.grdCustList.DataSource = Me.ImmutParamsBindingSource
        Me.grdCustList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdCustList.Location = New System.Drawing.Point(3, 16)
        Me.grdCustList.Name = "grdCustList"
        Me.grdCustList.RowHeadersVisible = False
        Me.grdCustList.Size = New System.Drawing.Size(305, 318)
        Me.grdCustList.TabIndex = 0
        '
        'RegisteredDataGridViewCheckBoxColumn1
        '
        Me.RegisteredDataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.RegisteredDataGridViewCheckBoxColumn1.DataPropertyName = "Registered"
        Me.RegisteredDataGridViewCheckBoxColumn1.HeaderText = "ON"
        Me.RegisteredDataGridViewCheckBoxColumn1.Name = "RegisteredDataGridViewCheckBoxColumn1"
        Me.RegisteredDataGridViewCheckBoxColumn1.ReadOnly = True
        Me.RegisteredDataGridViewCheckBoxColumn1.ToolTipText = "Shows if parameter has been registered"
        Me.RegisteredDataGridViewCheckBoxColumn1.Width = 29
        '
        'ParamNameDataGridViewTextBoxColumn1
        '
        Me.ParamNameDataGridViewTextBoxColumn1.DataPropertyName = "ParamName"
        Me.ParamNameDataGridViewTextBoxColumn1.HeaderText = "Parameter"
        Me.ParamNameDataGridViewTextBoxColumn1.Name = "ParamNameDataGridViewTextBoxColumn1"
        Me.ParamNameDataGridViewTextBoxColumn1.ReadOnly = True
        Me.ParamNameDataGridViewTextBoxColumn1.Width = 125
        '
        'FormulaOrValueDataGridViewTextBoxColumn
        '
        Me.FormulaOrValueDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.FormulaOrValueDataGridViewTextBoxColumn.DataPropertyName = "FormulaOrValue"
        Me.FormulaOrValueDataGridViewTextBoxColumn.HeaderText = "Value"
        Me.FormulaOrValueDataGridViewTextBoxColumn.Name = "FormulaOrValueDataGridViewTextBoxColumn"
        Me.FormulaOrValueDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FormulaOrValueDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ImmutParamsBindingSource
        '
        Me.ImmutParamsBindingSource.DataSource = GetType(clsParameterSet.paramItem)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.grdOtherVars)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(612, 337)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Other Variables"
        '
        'grdOtherVars
        '
        Me.grdOtherVars.AllowUserToResizeRows = False
        Me.grdOtherVars.AutoGenerateColumns = False
        Me.grdOtherVars.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdOtherVars.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.clTestInVars, Me.ClsDGVSuggestColumn2, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn22})
        Me.grdOtherVars.DataSource = Me.VarItemBindingSource
        Me.grdOtherVars.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdOtherVars.Location = New System.Drawing.Point(3, 16)
        Me.grdOtherVars.Name = "grdOtherVars"
        Me.grdOtherVars.RowHeadersWidth = 25
        Me.grdOtherVars.Size = New System.Drawing.Size(606, 318)
        Me.grdOtherVars.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.DataPropertyName = "VarName"
        Me.Column1.HeaderText = "Variable"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column1.Width = 75
        '
        'clTestInVars
        '
        Me.clTestInVars.DataPropertyName = "TestKey"
        Me.clTestInVars.DisplayStyleForCurrentCellOnly = True
        Me.clTestInVars.HeaderText = "Test"
        Me.clTestInVars.Name = "clTestInVars"
        Me.clTestInVars.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clTestInVars.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ClsDGVSuggestColumn2
        '
        Me.ClsDGVSuggestColumn2.DataPropertyName = "ResultID"
        Me.ClsDGVSuggestColumn2.HeaderText = "Result"
        Me.ClsDGVSuggestColumn2.Name = "ClsDGVSuggestColumn2"
        Me.ClsDGVSuggestColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ClsDGVSuggestColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.DataPropertyName = "MinValue"
        dataGridViewCellStyle2.NullValue = "-"
        Me.DataGridViewTextBoxColumn20.DefaultCellStyle = dataGridViewCellStyle2
        Me.DataGridViewTextBoxColumn20.HeaderText = "Min"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.Width = 75
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.DataPropertyName = "MaxValue"
        dataGridViewCellStyle3.NullValue = "-"
        Me.DataGridViewTextBoxColumn21.DefaultCellStyle = dataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn21.HeaderText = "Max"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.Width = 75
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.DataPropertyName = "CurrentValue"
        dataGridViewCellStyle4.NullValue = "-"
        Me.DataGridViewTextBoxColumn22.DefaultCellStyle = dataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn22.HeaderText = "Current Value"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.Width = 75
        '
        'VarItemBindingSource
        '
        Me.VarItemBindingSource.DataSource = GetType(clsParameterSet.VarItem)
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "Grade"
        Me.DataGridViewTextBoxColumn16.HeaderText = "Grade"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.DataPropertyName = "ResultID"
        Me.ClsDGVSuggestColumn1.HeaderText = "Result"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        Me.ClsDGVSuggestColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ClsDGVSuggestColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.DataPropertyName = "CurrentValue"
        Me.DataGridViewTextBoxColumn17.HeaderText = "Current"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.Width = 75
        '
        'ucGenParamSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "ucGenParamSet"
        Me.Size = New System.Drawing.Size(931, 595)
        CType(Me.grdPTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ParamItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.splUser.Panel1.ResumeLayout(False)
        Me.splUser.Panel2.ResumeLayout(False)
        CType(Me.splUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splUser.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.pnlParamResultSplit.Panel1.ResumeLayout(False)
        Me.pnlParamResultSplit.Panel1.PerformLayout()
        Me.pnlParamResultSplit.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResultSplit.ResumeLayout(False)
        Me.grpImmutable.ResumeLayout(False)
        CType(Me.grdCustList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImmutParamsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.grdOtherVars, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VarItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdPTable As System.Windows.Forms.DataGridView
    Friend WithEvents ParamItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tbChartButtons As System.Windows.Forms.TableLayoutPanel
    Protected WithEvents pnlMain As System.Windows.Forms.SplitContainer
    Public WithEvents pnlParamResultSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grdOtherVars As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents VarItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Column1 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents clTestInVars As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ClsDGVSuggestColumn2 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents splUser As System.Windows.Forms.SplitContainer
    Friend WithEvents grdCustList As System.Windows.Forms.DataGridView
    Friend WithEvents grpImmutable As System.Windows.Forms.GroupBox
    Friend WithEvents ImmutParamsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents RegisteredDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ParamNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FormulaDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clTest As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ResultIDDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents MinValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CurrentValueDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RegisteredDataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ParamNameDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FormulaOrValueDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
End Class
