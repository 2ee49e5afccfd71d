<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTechnician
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
    Public WithEvents ScrollPanel4 As System.Windows.Forms.Panel
    Public WithEvents btnShowAllCurves As System.Windows.Forms.Button
    Public WithEvents grfdata As System.Windows.Forms.PictureBox
    Public WithEvents btnResetPlot As System.Windows.Forms.Button
    Public WithEvents btnClearResultsPlot As System.Windows.Forms.Button
    Public WithEvents ScrollPanel3 As System.Windows.Forms.Panel
    Public WithEvents cmdRunTest As System.Windows.Forms.Button
	Public WithEvents cmbHeadNumber As System.Windows.Forms.ComboBox
    Public WithEvents cmbRunTest As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents splInfoGraph As System.Windows.Forms.SplitContainer
    Friend WithEvents splParamResults As System.Windows.Forms.SplitContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTechnician))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grfdata = New System.Windows.Forms.PictureBox()
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.cmbRunTest = New System.Windows.Forms.ComboBox()
        Me.cmbHeadNumber = New System.Windows.Forms.ComboBox()
        Me.cmdRunTest = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.splInfoGraph = New System.Windows.Forms.SplitContainer()
        Me.splParamResults = New System.Windows.Forms.SplitContainer()
        Me.tbResults = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grdStat = New System.Windows.Forms.DataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grdResult = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grdParameters = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grdGrades = New System.Windows.Forms.DataGridView()
        Me.ClsTestResultBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grdInfo = New System.Windows.Forms.DataGridView()
        Me.HeadDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GradeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CyclesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestTimeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DatecolDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeColDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PartIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OperatorIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TesterIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SpecIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LotIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommentsDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FailCodeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataReferenceDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PartRefDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grfdata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParams.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.splInfoGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splInfoGraph.Panel1.SuspendLayout()
        Me.splInfoGraph.Panel2.SuspendLayout()
        Me.splInfoGraph.SuspendLayout()
        CType(Me.splParamResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splParamResults.Panel1.SuspendLayout()
        Me.splParamResults.Panel2.SuspendLayout()
        Me.splParamResults.SuspendLayout()
        Me.tbResults.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.grdStat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.grdResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdParameters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsTestResultBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grfdata
        '
        Me.grfdata.BackColor = System.Drawing.SystemColors.Window
        Me.grfdata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grfdata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfdata.Location = New System.Drawing.Point(0, 0)
        Me.grfdata.Name = "grfdata"
        Me.grfdata.Size = New System.Drawing.Size(283, 322)
        Me.grfdata.TabIndex = 0
        Me.grfdata.TabStop = False
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.cmbRunTest)
        Me.pnlParams.Controls.Add(Me.cmbHeadNumber)
        Me.pnlParams.Controls.Add(Me.cmdRunTest)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParams.Location = New System.Drawing.Point(0, 0)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(370, 85)
        Me.pnlParams.TabIndex = 0
        '
        'cmbRunTest
        '
        Me.cmbRunTest.Location = New System.Drawing.Point(37, 8)
        Me.cmbRunTest.Name = "cmbRunTest"
        Me.cmbRunTest.Size = New System.Drawing.Size(164, 21)
        Me.cmbRunTest.TabIndex = 0
        '
        'cmbHeadNumber
        '
        Me.cmbHeadNumber.Location = New System.Drawing.Point(239, 8)
        Me.cmbHeadNumber.Name = "cmbHeadNumber"
        Me.cmbHeadNumber.Size = New System.Drawing.Size(121, 21)
        Me.cmbHeadNumber.TabIndex = 1
        '
        'cmdRunTest
        '
        Me.cmdRunTest.Location = New System.Drawing.Point(37, 38)
        Me.cmdRunTest.Name = "cmdRunTest"
        Me.cmdRunTest.Size = New System.Drawing.Size(323, 28)
        Me.cmdRunTest.TabIndex = 2
        Me.cmdRunTest.Text = "RUN TEST"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Test"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(207, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Head"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.splInfoGraph)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.splParamResults)
        Me.SplitContainer1.Size = New System.Drawing.Size(659, 392)
        Me.SplitContainer1.SplitterDistance = 283
        Me.SplitContainer1.TabIndex = 2
        '
        'splInfoGraph
        '
        Me.splInfoGraph.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.splInfoGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splInfoGraph.Location = New System.Drawing.Point(0, 0)
        Me.splInfoGraph.Name = "splInfoGraph"
        Me.splInfoGraph.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splInfoGraph.Panel1
        '
        Me.splInfoGraph.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.splInfoGraph.Panel1.Controls.Add(Me.grdInfo)
        '
        'splInfoGraph.Panel2
        '
        Me.splInfoGraph.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splInfoGraph.Panel2.Controls.Add(Me.grfdata)
        Me.splInfoGraph.Size = New System.Drawing.Size(283, 392)
        Me.splInfoGraph.SplitterDistance = 66
        Me.splInfoGraph.TabIndex = 0
        '
        'splParamResults
        '
        Me.splParamResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splParamResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splParamResults.Location = New System.Drawing.Point(0, 0)
        Me.splParamResults.Name = "splParamResults"
        Me.splParamResults.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splParamResults.Panel1
        '
        Me.splParamResults.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.splParamResults.Panel1.Controls.Add(Me.pnlParams)
        '
        'splParamResults.Panel2
        '
        Me.splParamResults.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splParamResults.Panel2.Controls.Add(Me.tbResults)
        Me.splParamResults.Size = New System.Drawing.Size(372, 392)
        Me.splParamResults.SplitterDistance = 87
        Me.splParamResults.TabIndex = 0
        '
        'tbResults
        '
        Me.tbResults.Controls.Add(Me.TabPage1)
        Me.tbResults.Controls.Add(Me.TabPage2)
        Me.tbResults.Controls.Add(Me.TabPage3)
        Me.tbResults.Controls.Add(Me.TabPage4)
        Me.tbResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbResults.Location = New System.Drawing.Point(0, 0)
        Me.tbResults.Name = "tbResults"
        Me.tbResults.SelectedIndex = 0
        Me.tbResults.Size = New System.Drawing.Size(370, 299)
        Me.tbResults.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdStat)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(362, 273)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Results"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grdStat
        '
        Me.grdStat.AllowUserToAddRows = False
        Me.grdStat.AllowUserToDeleteRows = False
        Me.grdStat.AllowUserToResizeRows = False
        Me.grdStat.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdStat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStat.Location = New System.Drawing.Point(3, 3)
        Me.grdStat.Name = "grdStat"
        Me.grdStat.Size = New System.Drawing.Size(356, 267)
        Me.grdStat.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grdResult)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(364, 275)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Data"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grdResult
        '
        Me.grdResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResult.Location = New System.Drawing.Point(3, 3)
        Me.grdResult.Name = "grdResult"
        Me.grdResult.Size = New System.Drawing.Size(358, 269)
        Me.grdResult.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grdParameters)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(364, 275)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Parameters"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grdParameters
        '
        Me.grdParameters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdParameters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdParameters.Location = New System.Drawing.Point(3, 3)
        Me.grdParameters.Name = "grdParameters"
        Me.grdParameters.Size = New System.Drawing.Size(358, 269)
        Me.grdParameters.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grdGrades)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(364, 275)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Grades"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grdGrades
        '
        Me.grdGrades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGrades.Location = New System.Drawing.Point(3, 3)
        Me.grdGrades.Name = "grdGrades"
        Me.grdGrades.Size = New System.Drawing.Size(358, 269)
        Me.grdGrades.TabIndex = 1
        '
        'ClsTestResultBindingSource
        '
        Me.ClsTestResultBindingSource.DataSource = GetType(ResultNet)
        '
        'grdInfo
        '
        Me.grdInfo.AllowDrop = True
        Me.grdInfo.AllowUserToAddRows = False
        Me.grdInfo.AllowUserToResizeRows = False
        Me.grdInfo.AutoGenerateColumns = False
        Me.grdInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdInfo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.HeadDataGridViewTextBoxColumn, Me.GradeDataGridViewTextBoxColumn, Me.CyclesDataGridViewTextBoxColumn, Me.TestTimeDataGridViewTextBoxColumn, Me.TestNameDataGridViewTextBoxColumn, Me.DatecolDataGridViewTextBoxColumn, Me.TimeColDataGridViewTextBoxColumn, Me.PartIDDataGridViewTextBoxColumn, Me.OperatorIDDataGridViewTextBoxColumn, Me.TesterIDDataGridViewTextBoxColumn, Me.SpecIDDataGridViewTextBoxColumn, Me.LotIDDataGridViewTextBoxColumn, Me.CommentsDataGridViewTextBoxColumn, Me.FailCodeDataGridViewTextBoxColumn, Me.DataReferenceDataGridViewTextBoxColumn, Me.PartRefDataGridViewTextBoxColumn})
        Me.grdInfo.DataSource = Me.ClsTestResultBindingSource
        Me.grdInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.grdInfo.Name = "grdInfo"
        Me.grdInfo.ReadOnly = True
        Me.grdInfo.RowHeadersWidth = 22
        Me.grdInfo.RowTemplate.Height = 18
        Me.grdInfo.RowTemplate.ReadOnly = True
        Me.grdInfo.Size = New System.Drawing.Size(283, 66)
        Me.grdInfo.TabIndex = 3
        '
        'HeadDataGridViewTextBoxColumn
        '
        Me.HeadDataGridViewTextBoxColumn.DataPropertyName = "Head"
        Me.HeadDataGridViewTextBoxColumn.HeaderText = "Head"
        Me.HeadDataGridViewTextBoxColumn.Name = "HeadDataGridViewTextBoxColumn"
        Me.HeadDataGridViewTextBoxColumn.ReadOnly = True
        Me.HeadDataGridViewTextBoxColumn.Width = 58
        '
        'GradeDataGridViewTextBoxColumn
        '
        Me.GradeDataGridViewTextBoxColumn.DataPropertyName = "Grade"
        Me.GradeDataGridViewTextBoxColumn.HeaderText = "Grade"
        Me.GradeDataGridViewTextBoxColumn.Name = "GradeDataGridViewTextBoxColumn"
        Me.GradeDataGridViewTextBoxColumn.ReadOnly = True
        Me.GradeDataGridViewTextBoxColumn.Width = 61
        '
        'CyclesDataGridViewTextBoxColumn
        '
        Me.CyclesDataGridViewTextBoxColumn.DataPropertyName = "Cycles"
        Me.CyclesDataGridViewTextBoxColumn.HeaderText = "Cycles"
        Me.CyclesDataGridViewTextBoxColumn.Name = "CyclesDataGridViewTextBoxColumn"
        Me.CyclesDataGridViewTextBoxColumn.ReadOnly = True
        Me.CyclesDataGridViewTextBoxColumn.Width = 63
        '
        'TestTimeDataGridViewTextBoxColumn
        '
        Me.TestTimeDataGridViewTextBoxColumn.DataPropertyName = "TestTime"
        Me.TestTimeDataGridViewTextBoxColumn.HeaderText = "TestTime"
        Me.TestTimeDataGridViewTextBoxColumn.Name = "TestTimeDataGridViewTextBoxColumn"
        Me.TestTimeDataGridViewTextBoxColumn.ReadOnly = True
        Me.TestTimeDataGridViewTextBoxColumn.Width = 76
        '
        'TestNameDataGridViewTextBoxColumn
        '
        Me.TestNameDataGridViewTextBoxColumn.DataPropertyName = "TestName"
        Me.TestNameDataGridViewTextBoxColumn.HeaderText = "TestName"
        Me.TestNameDataGridViewTextBoxColumn.Name = "TestNameDataGridViewTextBoxColumn"
        Me.TestNameDataGridViewTextBoxColumn.ReadOnly = True
        Me.TestNameDataGridViewTextBoxColumn.Width = 81
        '
        'DatecolDataGridViewTextBoxColumn
        '
        Me.DatecolDataGridViewTextBoxColumn.DataPropertyName = "Datecol"
        Me.DatecolDataGridViewTextBoxColumn.HeaderText = "Datecol"
        Me.DatecolDataGridViewTextBoxColumn.Name = "DatecolDataGridViewTextBoxColumn"
        Me.DatecolDataGridViewTextBoxColumn.ReadOnly = True
        Me.DatecolDataGridViewTextBoxColumn.Width = 69
        '
        'TimeColDataGridViewTextBoxColumn
        '
        Me.TimeColDataGridViewTextBoxColumn.DataPropertyName = "TimeCol"
        Me.TimeColDataGridViewTextBoxColumn.HeaderText = "TimeCol"
        Me.TimeColDataGridViewTextBoxColumn.Name = "TimeColDataGridViewTextBoxColumn"
        Me.TimeColDataGridViewTextBoxColumn.ReadOnly = True
        Me.TimeColDataGridViewTextBoxColumn.Width = 70
        '
        'PartIDDataGridViewTextBoxColumn
        '
        Me.PartIDDataGridViewTextBoxColumn.DataPropertyName = "PartID"
        Me.PartIDDataGridViewTextBoxColumn.HeaderText = "PartID"
        Me.PartIDDataGridViewTextBoxColumn.MinimumWidth = 75
        Me.PartIDDataGridViewTextBoxColumn.Name = "PartIDDataGridViewTextBoxColumn"
        Me.PartIDDataGridViewTextBoxColumn.ReadOnly = True
        '
        'OperatorIDDataGridViewTextBoxColumn
        '
        Me.OperatorIDDataGridViewTextBoxColumn.DataPropertyName = "OperatorID"
        Me.OperatorIDDataGridViewTextBoxColumn.HeaderText = "OperatorID"
        Me.OperatorIDDataGridViewTextBoxColumn.Name = "OperatorIDDataGridViewTextBoxColumn"
        Me.OperatorIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.OperatorIDDataGridViewTextBoxColumn.Width = 84
        '
        'TesterIDDataGridViewTextBoxColumn
        '
        Me.TesterIDDataGridViewTextBoxColumn.DataPropertyName = "TesterID"
        Me.TesterIDDataGridViewTextBoxColumn.HeaderText = "TesterID"
        Me.TesterIDDataGridViewTextBoxColumn.Name = "TesterIDDataGridViewTextBoxColumn"
        Me.TesterIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.TesterIDDataGridViewTextBoxColumn.Width = 73
        '
        'SpecIDDataGridViewTextBoxColumn
        '
        Me.SpecIDDataGridViewTextBoxColumn.DataPropertyName = "SpecID"
        Me.SpecIDDataGridViewTextBoxColumn.HeaderText = "SpecID"
        Me.SpecIDDataGridViewTextBoxColumn.Name = "SpecIDDataGridViewTextBoxColumn"
        Me.SpecIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.SpecIDDataGridViewTextBoxColumn.Width = 68
        '
        'LotIDDataGridViewTextBoxColumn
        '
        Me.LotIDDataGridViewTextBoxColumn.DataPropertyName = "LotID"
        Me.LotIDDataGridViewTextBoxColumn.HeaderText = "LotID"
        Me.LotIDDataGridViewTextBoxColumn.Name = "LotIDDataGridViewTextBoxColumn"
        Me.LotIDDataGridViewTextBoxColumn.ReadOnly = True
        Me.LotIDDataGridViewTextBoxColumn.Width = 58
        '
        'CommentsDataGridViewTextBoxColumn
        '
        Me.CommentsDataGridViewTextBoxColumn.DataPropertyName = "Comments"
        Me.CommentsDataGridViewTextBoxColumn.HeaderText = "Comments"
        Me.CommentsDataGridViewTextBoxColumn.Name = "CommentsDataGridViewTextBoxColumn"
        Me.CommentsDataGridViewTextBoxColumn.ReadOnly = True
        Me.CommentsDataGridViewTextBoxColumn.Width = 81
        '
        'FailCodeDataGridViewTextBoxColumn
        '
        Me.FailCodeDataGridViewTextBoxColumn.DataPropertyName = "FailCodeHex"
        Me.FailCodeDataGridViewTextBoxColumn.HeaderText = "FailCode"
        Me.FailCodeDataGridViewTextBoxColumn.Name = "FailCodeDataGridViewTextBoxColumn"
        Me.FailCodeDataGridViewTextBoxColumn.ReadOnly = True
        Me.FailCodeDataGridViewTextBoxColumn.Width = 73
        '
        'DataReferenceDataGridViewTextBoxColumn
        '
        Me.DataReferenceDataGridViewTextBoxColumn.DataPropertyName = "DataReference"
        Me.DataReferenceDataGridViewTextBoxColumn.HeaderText = "DataReference"
        Me.DataReferenceDataGridViewTextBoxColumn.Name = "DataReferenceDataGridViewTextBoxColumn"
        Me.DataReferenceDataGridViewTextBoxColumn.ReadOnly = True
        Me.DataReferenceDataGridViewTextBoxColumn.Width = 105
        '
        'PartRefDataGridViewTextBoxColumn
        '
        Me.PartRefDataGridViewTextBoxColumn.DataPropertyName = "PartRef"
        Me.PartRefDataGridViewTextBoxColumn.HeaderText = "PartRef"
        Me.PartRefDataGridViewTextBoxColumn.Name = "PartRefDataGridViewTextBoxColumn"
        Me.PartRefDataGridViewTextBoxColumn.ReadOnly = True
        Me.PartRefDataGridViewTextBoxColumn.Width = 68
        '
        'frmTechnician
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(659, 392)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(89, 192)
        Me.Name = "frmTechnician"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Technician Access"
        CType(Me.grfdata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.splInfoGraph.Panel1.ResumeLayout(False)
        Me.splInfoGraph.Panel2.ResumeLayout(False)
        CType(Me.splInfoGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splInfoGraph.ResumeLayout(False)
        Me.splParamResults.Panel1.ResumeLayout(False)
        Me.splParamResults.Panel2.ResumeLayout(False)
        CType(Me.splParamResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splParamResults.ResumeLayout(False)
        Me.tbResults.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.grdStat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.grdResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.grdParameters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsTestResultBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbResults As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents grdStat As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grdResult As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents grdParameters As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grdGrades As System.Windows.Forms.DataGridView
    Friend WithEvents ClsTestResultBindingSource As System.Windows.Forms.BindingSource
    Protected WithEvents grdInfo As System.Windows.Forms.DataGridView
    Friend WithEvents HeadDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GradeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CyclesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestTimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DatecolDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimeColDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OperatorIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TesterIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SpecIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LotIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CommentsDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FailCodeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataReferenceDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PartRefDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
#End Region
End Class
