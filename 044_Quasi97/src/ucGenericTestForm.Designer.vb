<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGenericTestForm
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
        Me.pnlMain = New System.Windows.Forms.SplitContainer()
        Me.pnlInfoPlot = New System.Windows.Forms.SplitContainer()
        Me.grdInfo = New System.Windows.Forms.DataGridView()
        Me.tbChartButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.grfdata = New Gigasoft.ProEssentials.Pesgo()
        Me.btnClearResults = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnShowAll = New System.Windows.Forms.Button()
        Me.pnlParamResult = New System.Windows.Forms.SplitContainer()
        Me.grdTestParam = New System.Windows.Forms.DataGridView()
        Me.colParameter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colParamValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbResults = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grdStats = New System.Windows.Forms.DataGridView()
        Me.ColResultName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColAvg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRange = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSTD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCOD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCOV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grdResults = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grdResultParams = New System.Windows.Forms.DataGridView()
        Me.colParam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grdGrades = New System.Windows.Forms.DataGridView()
        Me.contextMenuParams = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuShowHideParams = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowHideInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AVGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CODToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.COVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CLOSEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel1.SuspendLayout()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbChartButtons.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel1.SuspendLayout()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        CType(Me.grdTestParam, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbResults.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Panel1.Controls.Add(Me.pnlInfoPlot)
        Me.pnlMain.Panel2.Controls.Add(Me.pnlParamResult)
        Me.pnlMain.Size = New System.Drawing.Size(786, 560)
        Me.pnlMain.SplitterDistance = 388
        Me.pnlMain.TabIndex = 0
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfoPlot.Location = New System.Drawing.Point(0, 0)
        Me.pnlInfoPlot.Name = "pnlInfoPlot"
        Me.pnlInfoPlot.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.pnlInfoPlot.Panel1.Controls.Add(Me.grdInfo)
        Me.pnlInfoPlot.Panel2.Controls.Add(Me.grfdata)
        Me.pnlInfoPlot.Panel2.Controls.Add(Me.tbChartButtons)
        Me.pnlInfoPlot.Size = New System.Drawing.Size(388, 560)
        Me.pnlInfoPlot.SplitterDistance = 110
        Me.pnlInfoPlot.TabIndex = 0
        '
        'grdInfo
        '
        Me.grdInfo.AllowDrop = True
        Me.grdInfo.AllowUserToAddRows = False
        Me.grdInfo.AllowUserToDeleteRows = False
        Me.grdInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInfo.Name = "grdInfo"
        Me.grdInfo.ReadOnly = True
        Me.grdInfo.RowHeadersWidth = 25
        Me.grdInfo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdInfo.TabIndex = 0
        '
        'tbChartButtons
        '
        Me.tbChartButtons.ColumnCount = 3
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.tbChartButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.4!))
        Me.tbChartButtons.Controls.Add(Me.btnClearResults, 0, 0)
        Me.tbChartButtons.Controls.Add(Me.btnReset, 1, 0)
        Me.tbChartButtons.Controls.Add(Me.btnShowAll, 2, 0)
        Me.tbChartButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbChartButtons.Name = "tbChartButtons"
        Me.tbChartButtons.RowCount = 1
        Me.tbChartButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tbChartButtons.Size = New System.Drawing.Size(388, 30)
        Me.tbChartButtons.TabIndex = 0
        '
        'grfdata
        '
        Me.grfdata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfdata.Name = "grfdata"
        Me.grfdata.TabIndex = 0
        '
        'btnClearResults
        '
        Me.btnClearResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClearResults.Name = "btnClearResults"
        Me.btnClearResults.TabIndex = 1
        Me.btnClearResults.Text = "Clear Results"
        '
        'btnReset
        '
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReset.Name = "btnReset"
        Me.btnReset.TabIndex = 2
        Me.btnReset.Text = "Reset Plot"
        '
        'btnShowAll
        '
        Me.btnShowAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnShowAll.Name = "btnShowAll"
        Me.btnShowAll.TabIndex = 3
        Me.btnShowAll.Text = "Show All"
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParamResult.Location = New System.Drawing.Point(0, 0)
        Me.pnlParamResult.Name = "pnlParamResult"
        Me.pnlParamResult.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.pnlParamResult.Panel1.Controls.Add(Me.grdTestParam)
        Me.pnlParamResult.Panel2.Controls.Add(Me.tbResults)
        Me.pnlParamResult.Size = New System.Drawing.Size(394, 560)
        Me.pnlParamResult.SplitterDistance = 250
        Me.pnlParamResult.TabIndex = 0
        '
        'grdTestParam
        '
        Me.grdTestParam.AllowUserToAddRows = False
        Me.grdTestParam.AllowUserToDeleteRows = False
        Me.grdTestParam.AutoGenerateColumns = False
        Me.grdTestParam.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colParameter, Me.colParamValue})
        Me.grdTestParam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTestParam.Name = "grdTestParam"
        Me.grdTestParam.RowHeadersWidth = 25
        Me.grdTestParam.TabIndex = 0
        '
        'colParameter
        '
        Me.colParameter.DataPropertyName = "Parameter"
        Me.colParameter.HeaderText = "Parameter"
        Me.colParameter.Name = "colParameter"
        Me.colParameter.ReadOnly = True
        '
        'colParamValue
        '
        Me.colParamValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colParamValue.DataPropertyName = "Value"
        Me.colParamValue.HeaderText = "Value"
        Me.colParamValue.Name = "colParamValue"
        '
        'tbResults
        '
        Me.tbResults.ContextMenuStrip = Me.contextMenuParams
        Me.tbResults.Controls.Add(Me.TabPage1)
        Me.tbResults.Controls.Add(Me.TabPage2)
        Me.tbResults.Controls.Add(Me.TabPage3)
        Me.tbResults.Controls.Add(Me.TabPage4)
        Me.tbResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbResults.Name = "tbResults"
        Me.tbResults.SelectedIndex = 0
        Me.tbResults.Size = New System.Drawing.Size(392, 304)
        Me.tbResults.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdStats)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Results"
        '
        'grdStats
        '
        Me.grdStats.AllowUserToAddRows = False
        Me.grdStats.AllowUserToDeleteRows = False
        Me.grdStats.AutoGenerateColumns = False
        Me.grdStats.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColResultName, Me.ColAvg, Me.colMax, Me.colMin, Me.colRange, Me.colSTD, Me.colCOD, Me.colCOV})
        Me.grdStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdStats.Name = "grdStats"
        Me.grdStats.ReadOnly = True
        Me.grdStats.RowHeadersWidth = 25
        Me.grdStats.TabIndex = 0
        '
        'ColResultName
        '
        Me.ColResultName.DataPropertyName = "Name"
        Me.ColResultName.HeaderText = "Result"
        Me.ColResultName.Name = "ColResultName"
        '
        'ColAvg
        '
        Me.ColAvg.DataPropertyName = "AVG"
        Me.ColAvg.HeaderText = "Avg"
        Me.ColAvg.Name = "ColAvg"
        '
        'colMax
        '
        Me.colMax.DataPropertyName = "MAX"
        Me.colMax.HeaderText = "Max"
        Me.colMax.Name = "colMax"
        '
        'colMin
        '
        Me.colMin.DataPropertyName = "MIN"
        Me.colMin.HeaderText = "Min"
        Me.colMin.Name = "colMin"
        '
        'colRange
        '
        Me.colRange.DataPropertyName = "RNG"
        Me.colRange.HeaderText = "Range"
        Me.colRange.Name = "colRange"
        '
        'colSTD
        '
        Me.colSTD.DataPropertyName = "STD"
        Me.colSTD.HeaderText = "STD"
        Me.colSTD.Name = "colSTD"
        '
        'colCOD
        '
        Me.colCOD.DataPropertyName = "COD"
        Me.colCOD.HeaderText = "COD"
        Me.colCOD.Name = "colCOD"
        '
        'colCOV
        '
        Me.colCOV.DataPropertyName = "COV"
        Me.colCOV.HeaderText = "COV"
        Me.colCOV.Name = "colCOV"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grdResults)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Data"
        '
        'grdResults
        '
        Me.grdResults.AllowUserToAddRows = False
        Me.grdResults.AllowUserToDeleteRows = False
        Me.grdResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResults.Name = "grdResults"
        Me.grdResults.ReadOnly = True
        Me.grdResults.RowHeadersWidth = 25
        Me.grdResults.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grdResultParams)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "Parameters"
        '
        'grdResultParams
        '
        Me.grdResultParams.AllowUserToAddRows = False
        Me.grdResultParams.AllowUserToDeleteRows = False
        Me.grdResultParams.AutoGenerateColumns = False
        Me.grdResultParams.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colParam, Me.colValue})
        Me.grdResultParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResultParams.Name = "grdResultParams"
        Me.grdResultParams.ReadOnly = True
        Me.grdResultParams.RowHeadersWidth = 25
        Me.grdResultParams.TabIndex = 0
        '
        'colParam
        '
        Me.colParam.DataPropertyName = "Key"
        Me.colParam.HeaderText = "Parameter"
        Me.colParam.Name = "colParam"
        '
        'colValue
        '
        Me.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colValue.DataPropertyName = "Value"
        Me.colValue.HeaderText = "Value"
        Me.colValue.Name = "colValue"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grdGrades)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Text = "Grades"
        '
        'grdGrades
        '
        Me.grdGrades.AllowUserToAddRows = False
        Me.grdGrades.AllowUserToDeleteRows = False
        Me.grdGrades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGrades.Name = "grdGrades"
        Me.grdGrades.ReadOnly = True
        Me.grdGrades.RowHeadersWidth = 25
        Me.grdGrades.TabIndex = 0
        '
        'contextMenuParams
        '
        Me.contextMenuParams.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowHideParams, Me.ShowHideInfoToolStripMenuItem, Me.StatisticsToolStripMenuItem})
        Me.contextMenuParams.Name = "contextMenuParams"
        '
        'mnuShowHideParams
        '
        Me.mnuShowHideParams.Name = "mnuShowHideParams"
        Me.mnuShowHideParams.Text = "Show/Hide &Parameters"
        '
        'ShowHideInfoToolStripMenuItem
        '
        Me.ShowHideInfoToolStripMenuItem.Name = "ShowHideInfoToolStripMenuItem"
        Me.ShowHideInfoToolStripMenuItem.Text = "Show/Hide &Info"
        '
        'StatisticsToolStripMenuItem
        '
        Me.StatisticsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AVGToolStripMenuItem, Me.MaxToolStripMenuItem, Me.MinToolStripMenuItem, Me.RangeToolStripMenuItem, Me.StdToolStripMenuItem, Me.CODToolStripMenuItem, Me.COVToolStripMenuItem, Me.CLOSEToolStripMenuItem})
        Me.StatisticsToolStripMenuItem.Name = "StatisticsToolStripMenuItem"
        Me.StatisticsToolStripMenuItem.Text = "Statistics"
        '
        'AVGToolStripMenuItem
        '
        Me.AVGToolStripMenuItem.CheckOnClick = True
        Me.AVGToolStripMenuItem.Name = "AVGToolStripMenuItem"
        Me.AVGToolStripMenuItem.Tag = "1"
        Me.AVGToolStripMenuItem.Text = "AVG"
        '
        'MaxToolStripMenuItem
        '
        Me.MaxToolStripMenuItem.CheckOnClick = True
        Me.MaxToolStripMenuItem.Name = "MaxToolStripMenuItem"
        Me.MaxToolStripMenuItem.Tag = "2"
        Me.MaxToolStripMenuItem.Text = "MAX"
        '
        'MinToolStripMenuItem
        '
        Me.MinToolStripMenuItem.CheckOnClick = True
        Me.MinToolStripMenuItem.Name = "MinToolStripMenuItem"
        Me.MinToolStripMenuItem.Tag = "3"
        Me.MinToolStripMenuItem.Text = "MIN"
        '
        'RangeToolStripMenuItem
        '
        Me.RangeToolStripMenuItem.CheckOnClick = True
        Me.RangeToolStripMenuItem.Name = "RangeToolStripMenuItem"
        Me.RangeToolStripMenuItem.Tag = "4"
        Me.RangeToolStripMenuItem.Text = "RANGE"
        '
        'StdToolStripMenuItem
        '
        Me.StdToolStripMenuItem.CheckOnClick = True
        Me.StdToolStripMenuItem.Name = "StdToolStripMenuItem"
        Me.StdToolStripMenuItem.Tag = "5"
        Me.StdToolStripMenuItem.Text = "STD"
        '
        'CODToolStripMenuItem
        '
        Me.CODToolStripMenuItem.CheckOnClick = True
        Me.CODToolStripMenuItem.Name = "CODToolStripMenuItem"
        Me.CODToolStripMenuItem.Tag = "6"
        Me.CODToolStripMenuItem.Text = "COD"
        '
        'COVToolStripMenuItem
        '
        Me.COVToolStripMenuItem.CheckOnClick = True
        Me.COVToolStripMenuItem.Name = "COVToolStripMenuItem"
        Me.COVToolStripMenuItem.Tag = "7"
        Me.COVToolStripMenuItem.Text = "COV"
        '
        'CLOSEToolStripMenuItem
        '
        Me.CLOSEToolStripMenuItem.Name = "CLOSEToolStripMenuItem"
        Me.CLOSEToolStripMenuItem.Tag = "0"
        Me.CLOSEToolStripMenuItem.Text = "CLOSE"
        '
        'ucGenericTestForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "ucGenericTestForm"
        Me.Size = New System.Drawing.Size(786, 560)
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlInfoPlot.Panel1.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.ResumeLayout(False)
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoPlot.ResumeLayout(False)
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbChartButtons.ResumeLayout(False)
        Me.pnlParamResult.Panel1.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        CType(Me.grdTestParam, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbResults.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.grdStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.grdResultParams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.grdGrades, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuParams.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pnlMain As System.Windows.Forms.SplitContainer
    Public WithEvents pnlInfoPlot As System.Windows.Forms.SplitContainer
    Public WithEvents grdInfo As System.Windows.Forms.DataGridView
    Public WithEvents tbChartButtons As System.Windows.Forms.TableLayoutPanel
    Public WithEvents grfdata As Gigasoft.ProEssentials.Pesgo
    Public WithEvents btnClearResults As System.Windows.Forms.Button
    Public WithEvents btnReset As System.Windows.Forms.Button
    Public WithEvents btnShowAll As System.Windows.Forms.Button
    Public WithEvents pnlParamResult As System.Windows.Forms.SplitContainer
    Public WithEvents grdTestParam As System.Windows.Forms.DataGridView
    Friend WithEvents colParameter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colParamValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents tbResults As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents grdStats As System.Windows.Forms.DataGridView
    Friend WithEvents ColResultName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColAvg As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRange As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSTD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCOD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCOV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents grdResults As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents grdResultParams As System.Windows.Forms.DataGridView
    Friend WithEvents colParam As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents grdGrades As System.Windows.Forms.DataGridView
    Public WithEvents contextMenuParams As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuShowHideParams As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowHideInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AVGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CODToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CLOSEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
