<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHOptManager
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		DoubleBufferedDGV(grdModules, True)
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
    Public WithEvents chkPollAll As System.Windows.Forms.CheckBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents cmdActivateAll As System.Windows.Forms.Button
    Public WithEvents cmdActivate As System.Windows.Forms.Button
    Public WithEvents cmdMoveDown As System.Windows.Forms.Button
    Public WithEvents cmdMoveUp As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHOptManager))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdActivateAll = New System.Windows.Forms.Button()
        Me.cmdActivate = New System.Windows.Forms.Button()
        Me.chkPollAll = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdMoveDown = New System.Windows.Forms.Button()
        Me.cmdMoveUp = New System.Windows.Forms.Button()
        Me.grdModules = New System.Windows.Forms.DataGridView()
        Me.EClassNameDataGridViewTextBoxColumn = New Quasi97.clsDGVSuggestColumn()
        Me.EInstanceDataGridViewTextBoxColumn = New Quasi97.clsDGVSuggestColumn()
        Me.EEnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.EFunctionsDataGridViewTextBoxColumn = New Quasi97.clsDGVSuggestColumn()
        Me.EChannelsDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUserMenu = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colDiagMenu = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.EStatusDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EPollEnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClsDGVSuggestColumn1 = New Quasi97.clsDGVSuggestColumn()
        Me.ClsDGVSuggestColumn2 = New Quasi97.clsDGVSuggestColumn()
        Me.ClsDGVSuggestColumn3 = New Quasi97.clsDGVSuggestColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModTableItemBindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.cmdSplashScreen = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.grdModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ModTableItemBindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdActivateAll
        '
        Me.cmdActivateAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdActivateAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdActivateAll.Location = New System.Drawing.Point(114, 30)
        Me.cmdActivateAll.Name = "cmdActivateAll"
        Me.cmdActivateAll.Size = New System.Drawing.Size(105, 21)
        Me.cmdActivateAll.TabIndex = 7
        Me.cmdActivateAll.Text = "Deactivate"
        Me.ToolTip1.SetToolTip(Me.cmdActivateAll, "or Reactivate")
        Me.cmdActivateAll.UseVisualStyleBackColor = True
        '
        'cmdActivate
        '
        Me.cmdActivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdActivate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdActivate.Location = New System.Drawing.Point(114, 3)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Size = New System.Drawing.Size(105, 21)
        Me.cmdActivate.TabIndex = 3
        Me.cmdActivate.Text = "Activate"
        Me.ToolTip1.SetToolTip(Me.cmdActivate, "or Reactivate")
        Me.cmdActivate.UseVisualStyleBackColor = True
        '
        'chkPollAll
        '
        Me.chkPollAll.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPollAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPollAll.Location = New System.Drawing.Point(354, 3)
        Me.chkPollAll.Name = "chkPollAll"
        Me.TableLayoutPanel1.SetRowSpan(Me.chkPollAll, 2)
        Me.chkPollAll.Size = New System.Drawing.Size(219, 48)
        Me.chkPollAll.TabIndex = 11
        Me.chkPollAll.Text = "Enable Polling"
        Me.chkPollAll.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMoveDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdMoveDown.Location = New System.Drawing.Point(3, 30)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Size = New System.Drawing.Size(105, 21)
        Me.cmdMoveDown.TabIndex = 2
        Me.cmdMoveDown.Text = "Move DOWN"
        Me.cmdMoveDown.UseVisualStyleBackColor = True
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMoveUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdMoveUp.Location = New System.Drawing.Point(3, 3)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Size = New System.Drawing.Size(105, 21)
        Me.cmdMoveUp.TabIndex = 1
        Me.cmdMoveUp.Text = "Move UP"
        Me.cmdMoveUp.UseVisualStyleBackColor = True
        '
        'grdModules
        '
        Me.grdModules.AllowUserToResizeRows = False
        Me.grdModules.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdModules.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdModules.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.EClassNameDataGridViewTextBoxColumn, Me.EInstanceDataGridViewTextBoxColumn, Me.EEnableDataGridViewCheckBoxColumn, Me.EFunctionsDataGridViewTextBoxColumn, Me.EChannelsDataGridViewTextBoxColumn, Me.colUserMenu, Me.colDiagMenu, Me.EStatusDataGridViewTextBoxColumn, Me.EPollEnableDataGridViewCheckBoxColumn})
        Me.grdModules.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdModules.Location = New System.Drawing.Point(0, 0)
        Me.grdModules.Name = "grdModules"
        Me.grdModules.RowHeadersWidth = 25
        Me.grdModules.RowTemplate.Height = 20
        Me.grdModules.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdModules.Size = New System.Drawing.Size(576, 252)
        Me.grdModules.TabIndex = 22
        '
        'EClassNameDataGridViewTextBoxColumn
        '
        Me.EClassNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.EClassNameDataGridViewTextBoxColumn.DataPropertyName = "eClassName"
        Me.EClassNameDataGridViewTextBoxColumn.HeaderText = "Module"
        Me.EClassNameDataGridViewTextBoxColumn.Name = "EClassNameDataGridViewTextBoxColumn"
        '
        'EInstanceDataGridViewTextBoxColumn
        '
        Me.EInstanceDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.EInstanceDataGridViewTextBoxColumn.DataPropertyName = "eInstance"
        Me.EInstanceDataGridViewTextBoxColumn.HeaderText = "Instance"
        Me.EInstanceDataGridViewTextBoxColumn.Name = "EInstanceDataGridViewTextBoxColumn"
        Me.EInstanceDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.EInstanceDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'EEnableDataGridViewCheckBoxColumn
        '
        Me.EEnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EEnableDataGridViewCheckBoxColumn.DataPropertyName = "eEnable"
        Me.EEnableDataGridViewCheckBoxColumn.HeaderText = "Enable"
        Me.EEnableDataGridViewCheckBoxColumn.Name = "EEnableDataGridViewCheckBoxColumn"
        Me.EEnableDataGridViewCheckBoxColumn.Width = 46
        '
        'EFunctionsDataGridViewTextBoxColumn
        '
        Me.EFunctionsDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.EFunctionsDataGridViewTextBoxColumn.DataPropertyName = "eFunctions"
        Me.EFunctionsDataGridViewTextBoxColumn.HeaderText = "Functions"
        Me.EFunctionsDataGridViewTextBoxColumn.Name = "EFunctionsDataGridViewTextBoxColumn"
        Me.EFunctionsDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.EFunctionsDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'EChannelsDataGridViewTextBoxColumn
        '
        Me.EChannelsDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.EChannelsDataGridViewTextBoxColumn.DataPropertyName = "eChannels"
        Me.EChannelsDataGridViewTextBoxColumn.FillWeight = 50.0!
        Me.EChannelsDataGridViewTextBoxColumn.HeaderText = "Channels"
        Me.EChannelsDataGridViewTextBoxColumn.Name = "EChannelsDataGridViewTextBoxColumn"
        '
        'colUserMenu
        '
        Me.colUserMenu.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colUserMenu.HeaderText = "GUI"
        Me.colUserMenu.Name = "colUserMenu"
        Me.colUserMenu.Text = "User Menu"
        Me.colUserMenu.UseColumnTextForButtonValue = True
        Me.colUserMenu.Width = 32
        '
        'colDiagMenu
        '
        Me.colDiagMenu.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colDiagMenu.HeaderText = "GUI"
        Me.colDiagMenu.Name = "colDiagMenu"
        Me.colDiagMenu.Text = "Diag Menu"
        Me.colDiagMenu.UseColumnTextForButtonValue = True
        Me.colDiagMenu.Width = 32
        '
        'EStatusDataGridViewTextBoxColumn
        '
        Me.EStatusDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.EStatusDataGridViewTextBoxColumn.DataPropertyName = "eStatus"
        Me.EStatusDataGridViewTextBoxColumn.FillWeight = 50.0!
        Me.EStatusDataGridViewTextBoxColumn.HeaderText = "Status"
        Me.EStatusDataGridViewTextBoxColumn.Name = "EStatusDataGridViewTextBoxColumn"
        '
        'EPollEnableDataGridViewCheckBoxColumn
        '
        Me.EPollEnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EPollEnableDataGridViewCheckBoxColumn.DataPropertyName = "ePollEnable"
        Me.EPollEnableDataGridViewCheckBoxColumn.HeaderText = "Poll"
        Me.EPollEnableDataGridViewCheckBoxColumn.Name = "EPollEnableDataGridViewCheckBoxColumn"
        Me.EPollEnableDataGridViewCheckBoxColumn.Width = 30
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "eOrder"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Order"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn1.DataPropertyName = "eClassName"
        Me.ClsDGVSuggestColumn1.HeaderText = "Module"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        '
        'ClsDGVSuggestColumn2
        '
        Me.ClsDGVSuggestColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn2.DataPropertyName = "eInstance"
        Me.ClsDGVSuggestColumn2.HeaderText = "Instance"
        Me.ClsDGVSuggestColumn2.Name = "ClsDGVSuggestColumn2"
        Me.ClsDGVSuggestColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ClsDGVSuggestColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ClsDGVSuggestColumn3
        '
        Me.ClsDGVSuggestColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn3.DataPropertyName = "eFunctions"
        Me.ClsDGVSuggestColumn3.HeaderText = "Functions"
        Me.ClsDGVSuggestColumn3.Name = "ClsDGVSuggestColumn3"
        Me.ClsDGVSuggestColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ClsDGVSuggestColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "eStatus"
        Me.DataGridViewTextBoxColumn2.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn2.HeaderText = "Status"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "eChannels"
        Me.DataGridViewTextBoxColumn3.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn3.HeaderText = "Channels"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'ModTableItemBindingSource1
        '
        Me.ModTableItemBindingSource1.DataSource = GetType(clsOptionManager.ModTableItem)
        '
        'cmdSplashScreen
        '
        Me.cmdSplashScreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSplashScreen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSplashScreen.Location = New System.Drawing.Point(225, 3)
        Me.cmdSplashScreen.Name = "cmdSplashScreen"
        Me.TableLayoutPanel1.SetRowSpan(Me.cmdSplashScreen, 2)
        Me.cmdSplashScreen.Size = New System.Drawing.Size(123, 48)
        Me.cmdSplashScreen.TabIndex = 7
        Me.cmdSplashScreen.Text = "Splash Screen"
        Me.cmdSplashScreen.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdModules)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(578, 314)
        Me.SplitContainer1.SplitterDistance = 254
        Me.SplitContainer1.TabIndex = 23
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdSplashScreen, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkPollAll, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdMoveUp, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdMoveDown, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdActivate, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdActivateAll, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(576, 54)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'frmHOptManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(578, 314)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmHOptManager"
        Me.Text = "Hardware Options"
        CType(Me.grdModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ModTableItemBindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdModules As System.Windows.Forms.DataGridView
    Friend WithEvents ModTableItemBindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents ClsDGVSuggestColumn2 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents ClsDGVSuggestColumn3 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents cmdSplashScreen As System.Windows.Forms.Button
    Friend WithEvents EClassNameDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents EInstanceDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents EEnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EFunctionsDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents EChannelsDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUserMenu As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colDiagMenu As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents EStatusDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EPollEnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
#End Region
End Class
