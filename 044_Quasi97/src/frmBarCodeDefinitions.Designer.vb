<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBarCodeDefinitions
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()

        grdBarCodes.AutoGenerateColumns = False
        grdHdSelect.AutoGenerateColumns = False

        DoubleBufferedDGV(grdBarCodes, True)
        DoubleBufferedDGV(grdHdSelect, True)

    End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents btnClose As System.Windows.Forms.Button
	Public WithEvents cmdDisableAll As System.Windows.Forms.Button
	Public WithEvents cmdEnableAll As System.Windows.Forms.Button
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents btnAdd As System.Windows.Forms.Button
	Public WithEvents btnRemove As System.Windows.Forms.Button
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBarCodeDefinitions))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.grdHdSelect = New System.Windows.Forms.DataGridView()
        Me.ClsDGVSuggestColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cmdDisableAll = New System.Windows.Forms.Button()
        Me.cmdEnableAll = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.grdBarCodes = New System.Windows.Forms.DataGridView()
        Me.SetupNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VerificationStringDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SelectHeadsDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.SelectSetupDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Frame3.SuspendLayout()
        CType(Me.grdHdSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.grdBarCodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(351, 321)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(83, 27)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Frame3
        '
        Me.Frame3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.grdHdSelect)
        Me.Frame3.Controls.Add(Me.cmdDisableAll)
        Me.Frame3.Controls.Add(Me.cmdEnableAll)
        Me.Frame3.Location = New System.Drawing.Point(457, 2)
        Me.Frame3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.Size = New System.Drawing.Size(172, 346)
        Me.Frame3.TabIndex = 5
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Head Selection for Current Bar Code"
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
        Me.grdHdSelect.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ClsDGVSuggestColumn1, Me.DataGridViewCheckBoxColumn1})
        Me.grdHdSelect.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdHdSelect.Location = New System.Drawing.Point(3, 13)
        Me.grdHdSelect.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grdHdSelect.Name = "grdHdSelect"
        Me.grdHdSelect.RowHeadersVisible = False
        Me.grdHdSelect.RowTemplate.Height = 20
        Me.grdHdSelect.Size = New System.Drawing.Size(164, 266)
        Me.grdHdSelect.TabIndex = 12
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn1.DataPropertyName = "HeadNum"
        Me.ClsDGVSuggestColumn1.HeaderText = "HeadNum"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        Me.ClsDGVSuggestColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ClsDGVSuggestColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn1.DataPropertyName = "Enable"
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Enable"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn1.Width = 65
        '
        'cmdDisableAll
        '
        Me.cmdDisableAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDisableAll.Location = New System.Drawing.Point(3, 313)
        Me.cmdDisableAll.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdDisableAll.Name = "cmdDisableAll"
        Me.cmdDisableAll.Size = New System.Drawing.Size(164, 24)
        Me.cmdDisableAll.TabIndex = 8
        Me.cmdDisableAll.Text = "Disable All Heads"
        '
        'cmdEnableAll
        '
        Me.cmdEnableAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEnableAll.Location = New System.Drawing.Point(3, 284)
        Me.cmdEnableAll.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdEnableAll.Name = "cmdEnableAll"
        Me.cmdEnableAll.Size = New System.Drawing.Size(164, 24)
        Me.cmdEnableAll.TabIndex = 7
        Me.cmdEnableAll.Text = "Enable All Heads"
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.label1)
        Me.Frame1.ForeColor = System.Drawing.Color.Blue
        Me.Frame1.Location = New System.Drawing.Point(334, 85)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(117, 95)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Character Definitions"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(10, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "'#' = Any Character"
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.SystemColors.Control
        Me.label1.ForeColor = System.Drawing.Color.Blue
        Me.label1.Location = New System.Drawing.Point(10, 35)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(99, 19)
        Me.label1.TabIndex = 4
        Me.label1.Text = "'?' = End of Verification"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ForeColor = System.Drawing.Color.Blue
        Me.btnAdd.Location = New System.Drawing.Point(334, 10)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(117, 30)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Add Bar Code"
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.ForeColor = System.Drawing.Color.Brown
        Me.btnRemove.Location = New System.Drawing.Point(334, 50)
        Me.btnRemove.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(117, 30)
        Me.btnRemove.TabIndex = 1
        Me.btnRemove.Text = "Remove Bar Code"
        '
        'grdBarCodes
        '
        Me.grdBarCodes.AllowUserToAddRows = False
        Me.grdBarCodes.AllowUserToDeleteRows = False
        Me.grdBarCodes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdBarCodes.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdBarCodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBarCodes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SetupNameDataGridViewTextBoxColumn, Me.VerificationStringDataGridViewTextBoxColumn, Me.SelectHeadsDataGridViewCheckBoxColumn, Me.SelectSetupDataGridViewCheckBoxColumn})
        Me.grdBarCodes.Location = New System.Drawing.Point(1, 2)
        Me.grdBarCodes.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grdBarCodes.Name = "grdBarCodes"
        Me.grdBarCodes.RowHeadersVisible = False
        Me.grdBarCodes.RowTemplate.Height = 20
        Me.grdBarCodes.Size = New System.Drawing.Size(324, 346)
        Me.grdBarCodes.TabIndex = 11
        '
        'SetupNameDataGridViewTextBoxColumn
        '
        Me.SetupNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.SetupNameDataGridViewTextBoxColumn.DataPropertyName = "SetupName"
        Me.SetupNameDataGridViewTextBoxColumn.HeaderText = "SetupName"
        Me.SetupNameDataGridViewTextBoxColumn.Name = "SetupNameDataGridViewTextBoxColumn"
        '
        'VerificationStringDataGridViewTextBoxColumn
        '
        Me.VerificationStringDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.VerificationStringDataGridViewTextBoxColumn.DataPropertyName = "VerificationString"
        Me.VerificationStringDataGridViewTextBoxColumn.HeaderText = "VerificationString"
        Me.VerificationStringDataGridViewTextBoxColumn.Name = "VerificationStringDataGridViewTextBoxColumn"
        '
        'SelectHeadsDataGridViewCheckBoxColumn
        '
        Me.SelectHeadsDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.SelectHeadsDataGridViewCheckBoxColumn.DataPropertyName = "SelectHeads"
        Me.SelectHeadsDataGridViewCheckBoxColumn.HeaderText = "SelectHeads"
        Me.SelectHeadsDataGridViewCheckBoxColumn.Name = "SelectHeadsDataGridViewCheckBoxColumn"
        Me.SelectHeadsDataGridViewCheckBoxColumn.Width = 74
        '
        'SelectSetupDataGridViewCheckBoxColumn
        '
        Me.SelectSetupDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.SelectSetupDataGridViewCheckBoxColumn.DataPropertyName = "SelectSetup"
        Me.SelectSetupDataGridViewCheckBoxColumn.HeaderText = "SelectSetup"
        Me.SelectSetupDataGridViewCheckBoxColumn.Name = "SelectSetupDataGridViewCheckBoxColumn"
        Me.SelectSetupDataGridViewCheckBoxColumn.Width = 71
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "HeadNum"
        Me.DataGridViewTextBoxColumn1.HeaderText = "HeadNum"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'frmBarCodeDefinitions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(629, 357)
        Me.Controls.Add(Me.grdBarCodes)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnRemove)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(110, 80)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frmBarCodeDefinitions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bar Code Definitions"
        Me.Frame3.ResumeLayout(False)
        CType(Me.grdHdSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.grdBarCodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdHdSelect As System.Windows.Forms.DataGridView
    Friend WithEvents grdBarCodes As System.Windows.Forms.DataGridView
    Friend WithEvents ClsDGVSuggestColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SetupNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VerificationStringDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SelectHeadsDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents SelectSetupDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
#End Region
End Class
