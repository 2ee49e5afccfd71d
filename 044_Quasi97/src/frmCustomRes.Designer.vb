<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomRes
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomRes))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CustResItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.CustVarItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.grdVariable = New System.Windows.Forms.DataGridView()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdValidateGrids = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.grdCustResults = New System.Windows.Forms.DataGridView()
        Me.ResultNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ResultformulaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ResultEnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ResultStaticHeadDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.chkOmitNoMatch = New System.Windows.Forms.CheckBox()
        Me.chkignoreerrors = New System.Windows.Forms.CheckBox()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValid = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colLinked = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column2 = New clsDGVSuggestColumn()
        Me.colStat = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colVarName = New clsDGVSuggestColumn()
        Me.MinvalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxvalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CurValDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.CustResItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CustVarItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.grdVariable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.grdCustResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CustResItemBindingSource
        '
        Me.CustResItemBindingSource.DataSource = GetType(clsTestSeqNET.CustResItem)
        '
        'CustVarItemBindingSource
        '
        Me.CustVarItemBindingSource.DataSource = GetType(clsTestSeqNET.CustVarItem)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.Frame1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(670, 443)
        Me.SplitContainer1.SplitterDistance = 210
        Me.SplitContainer1.SplitterWidth = 3
        Me.SplitContainer1.TabIndex = 6
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.grdVariable)
        Me.Frame1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame1.Location = New System.Drawing.Point(0, 0)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Frame1.Size = New System.Drawing.Size(668, 208)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Variables"
        '
        'grdVariable
        '
        Me.grdVariable.AllowUserToResizeRows = False
        Me.grdVariable.AutoGenerateColumns = False
        Me.grdVariable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVariable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colValid, Me.colLinked, Me.colTest, Me.Column2, Me.colStat, Me.colVarName, Me.MinvalDataGridViewTextBoxColumn, Me.MaxvalDataGridViewTextBoxColumn, Me.CurValDataGridViewTextBoxColumn})
        Me.grdVariable.DataSource = Me.CustVarItemBindingSource
        Me.grdVariable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdVariable.Location = New System.Drawing.Point(3, 15)
        Me.grdVariable.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grdVariable.Name = "grdVariable"
        Me.grdVariable.RowHeadersWidth = 25
        Me.grdVariable.Size = New System.Drawing.Size(662, 191)
        Me.grdVariable.TabIndex = 5
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdValidateGrids, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Frame2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkOmitNoMatch, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkignoreerrors, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(668, 228)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'cmdValidateGrids
        '
        Me.cmdValidateGrids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdValidateGrids.Location = New System.Drawing.Point(337, 189)
        Me.cmdValidateGrids.Name = "cmdValidateGrids"
        Me.TableLayoutPanel1.SetRowSpan(Me.cmdValidateGrids, 2)
        Me.cmdValidateGrids.Size = New System.Drawing.Size(328, 36)
        Me.cmdValidateGrids.TabIndex = 96
        Me.cmdValidateGrids.Text = "Validate Custom Variables"
        Me.cmdValidateGrids.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.TableLayoutPanel1.SetColumnSpan(Me.Frame2, 2)
        Me.Frame2.Controls.Add(Me.grdCustResults)
        Me.Frame2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame2.Location = New System.Drawing.Point(3, 2)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Frame2.Size = New System.Drawing.Size(662, 182)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Results"
        '
        'grdCustResults
        '
        Me.grdCustResults.AllowUserToResizeRows = False
        Me.grdCustResults.AutoGenerateColumns = False
        Me.grdCustResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCustResults.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ResultNameDataGridViewTextBoxColumn, Me.ResultformulaDataGridViewTextBoxColumn, Me.ResultEnableDataGridViewCheckBoxColumn, Me.ResultStaticHeadDataGridViewCheckBoxColumn})
        Me.grdCustResults.DataSource = Me.CustResItemBindingSource
        Me.grdCustResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdCustResults.Location = New System.Drawing.Point(3, 15)
        Me.grdCustResults.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grdCustResults.Name = "grdCustResults"
        Me.grdCustResults.RowHeadersWidth = 25
        Me.grdCustResults.Size = New System.Drawing.Size(656, 165)
        Me.grdCustResults.TabIndex = 11
        '
        'ResultNameDataGridViewTextBoxColumn
        '
        Me.ResultNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ResultNameDataGridViewTextBoxColumn.DataPropertyName = "ResultName"
        Me.ResultNameDataGridViewTextBoxColumn.HeaderText = "Result Name"
        Me.ResultNameDataGridViewTextBoxColumn.MinimumWidth = 50
        Me.ResultNameDataGridViewTextBoxColumn.Name = "ResultNameDataGridViewTextBoxColumn"
        '
        'ResultformulaDataGridViewTextBoxColumn
        '
        Me.ResultformulaDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ResultformulaDataGridViewTextBoxColumn.DataPropertyName = "resultformula"
        Me.ResultformulaDataGridViewTextBoxColumn.FillWeight = 200.0!
        Me.ResultformulaDataGridViewTextBoxColumn.HeaderText = "Result Formula"
        Me.ResultformulaDataGridViewTextBoxColumn.MinimumWidth = 100
        Me.ResultformulaDataGridViewTextBoxColumn.Name = "ResultformulaDataGridViewTextBoxColumn"
        '
        'ResultEnableDataGridViewCheckBoxColumn
        '
        Me.ResultEnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.ResultEnableDataGridViewCheckBoxColumn.DataPropertyName = "resultEnable"
        Me.ResultEnableDataGridViewCheckBoxColumn.HeaderText = "Enable"
        Me.ResultEnableDataGridViewCheckBoxColumn.MinimumWidth = 25
        Me.ResultEnableDataGridViewCheckBoxColumn.Name = "ResultEnableDataGridViewCheckBoxColumn"
        Me.ResultEnableDataGridViewCheckBoxColumn.Width = 46
        '
        'ResultStaticHeadDataGridViewCheckBoxColumn
        '
        Me.ResultStaticHeadDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.ResultStaticHeadDataGridViewCheckBoxColumn.DataPropertyName = "resultStaticHead"
        Me.ResultStaticHeadDataGridViewCheckBoxColumn.HeaderText = "Static"
        Me.ResultStaticHeadDataGridViewCheckBoxColumn.MinimumWidth = 25
        Me.ResultStaticHeadDataGridViewCheckBoxColumn.Name = "ResultStaticHeadDataGridViewCheckBoxColumn"
        Me.ResultStaticHeadDataGridViewCheckBoxColumn.Width = 40
        '
        'chkOmitNoMatch
        '
        Me.chkOmitNoMatch.AutoSize = True
        Me.chkOmitNoMatch.BackColor = System.Drawing.SystemColors.Control
        Me.chkOmitNoMatch.Location = New System.Drawing.Point(3, 188)
        Me.chkOmitNoMatch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkOmitNoMatch.Name = "chkOmitNoMatch"
        Me.chkOmitNoMatch.Size = New System.Drawing.Size(210, 17)
        Me.chkOmitNoMatch.TabIndex = 9
        Me.chkOmitNoMatch.Text = "Do NOT add result if variable is missing"
        Me.chkOmitNoMatch.UseVisualStyleBackColor = True
        '
        'chkignoreerrors
        '
        Me.chkignoreerrors.AutoSize = True
        Me.chkignoreerrors.Location = New System.Drawing.Point(3, 209)
        Me.chkignoreerrors.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkignoreerrors.Name = "chkignoreerrors"
        Me.chkignoreerrors.Size = New System.Drawing.Size(157, 17)
        Me.chkignoreerrors.TabIndex = 10
        Me.chkignoreerrors.Text = "Ignore ""/0"" and other errors"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "minval"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Minimum"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Maxval"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Maximum"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "CurVal"
        Me.DataGridViewTextBoxColumn3.HeaderText = "CurVal"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 25
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Visible = False
        '
        'colValid
        '
        Me.colValid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colValid.DataPropertyName = "Exists"
        Me.colValid.HeaderText = "!"
        Me.colValid.Image = My.Resources.Resources.ok
        Me.colValid.Name = "colValid"
        Me.colValid.ReadOnly = True
        Me.colValid.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colValid.Width = 21
        '
        'colLinked
        '
        Me.colLinked.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colLinked.DataPropertyName = "Used"
        Me.colLinked.HeaderText = "*"
        Me.colLinked.Image = My.Resources.Resources.Link
        Me.colLinked.Name = "colLinked"
        Me.colLinked.ReadOnly = True
        Me.colLinked.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colLinked.Width = 21
        '
        'colTest
        '
        Me.colTest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colTest.DataPropertyName = "TestKey"
        Me.colTest.DisplayStyleForCurrentCellOnly = True
        Me.colTest.HeaderText = "Test"
        Me.colTest.MinimumWidth = 50
        Me.colTest.Name = "colTest"
        Me.colTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colTest.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.DataPropertyName = "ResultName"
        Me.Column2.FillWeight = 150.0!
        Me.Column2.HeaderText = "Result"
        Me.Column2.MinimumWidth = 100
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colStat
        '
        Me.colStat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colStat.DataPropertyName = "StatIDX"
        Me.colStat.DisplayStyleForCurrentCellOnly = True
        Me.colStat.HeaderText = "Stat"
        Me.colStat.MinimumWidth = 25
        Me.colStat.Name = "colStat"
        Me.colStat.Width = 39
        '
        'colVarName
        '
        Me.colVarName.DataPropertyName = "varname"
        Me.colVarName.HeaderText = "Var Name"
        Me.colVarName.MinimumWidth = 25
        Me.colVarName.Name = "colVarName"
        Me.colVarName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colVarName.Width = 75
        '
        'MinvalDataGridViewTextBoxColumn
        '
        Me.MinvalDataGridViewTextBoxColumn.DataPropertyName = "minval"
        Me.MinvalDataGridViewTextBoxColumn.HeaderText = "Minimum"
        Me.MinvalDataGridViewTextBoxColumn.MinimumWidth = 25
        Me.MinvalDataGridViewTextBoxColumn.Name = "MinvalDataGridViewTextBoxColumn"
        Me.MinvalDataGridViewTextBoxColumn.Width = 50
        '
        'MaxvalDataGridViewTextBoxColumn
        '
        Me.MaxvalDataGridViewTextBoxColumn.DataPropertyName = "Maxval"
        Me.MaxvalDataGridViewTextBoxColumn.HeaderText = "Maximum"
        Me.MaxvalDataGridViewTextBoxColumn.MinimumWidth = 25
        Me.MaxvalDataGridViewTextBoxColumn.Name = "MaxvalDataGridViewTextBoxColumn"
        Me.MaxvalDataGridViewTextBoxColumn.Width = 50
        '
        'CurValDataGridViewTextBoxColumn
        '
        Me.CurValDataGridViewTextBoxColumn.DataPropertyName = "CurVal"
        Me.CurValDataGridViewTextBoxColumn.HeaderText = "CurVal"
        Me.CurValDataGridViewTextBoxColumn.MinimumWidth = 25
        Me.CurValDataGridViewTextBoxColumn.Name = "CurValDataGridViewTextBoxColumn"
        Me.CurValDataGridViewTextBoxColumn.Visible = False
        '
        'frmCustomRes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(670, 443)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(52, 162)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frmCustomRes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Custom Results"
        CType(Me.CustResItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CustVarItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.grdVariable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        CType(Me.grdCustResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CustVarItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents CustResItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents grdVariable As System.Windows.Forms.DataGridView
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents grdCustResults As System.Windows.Forms.DataGridView
    Public WithEvents chkignoreerrors As System.Windows.Forms.CheckBox
    Public WithEvents chkOmitNoMatch As System.Windows.Forms.CheckBox
    Friend WithEvents ResultNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ResultformulaDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ResultEnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ResultStaticHeadDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TableLayoutPanel1 As Global.System.Windows.Forms.TableLayoutPanel
    Public WithEvents cmdValidateGrids As Global.System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As Global.System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As Global.System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As Global.System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValid As Global.System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colLinked As Global.System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colTest As Global.System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column2 As clsDGVSuggestColumn
    Friend WithEvents colStat As Global.System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colVarName As clsDGVSuggestColumn
    Friend WithEvents MinvalDataGridViewTextBoxColumn As Global.System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxvalDataGridViewTextBoxColumn As Global.System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CurValDataGridViewTextBoxColumn As Global.System.Windows.Forms.DataGridViewTextBoxColumn
#End Region
End Class
