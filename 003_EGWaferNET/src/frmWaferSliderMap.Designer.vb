<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWaferSliderMap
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
    Public WithEvents cmdResetMap As System.Windows.Forms.Button
	Public WithEvents cmdChild As System.Windows.Forms.Button
	Public WithEvents cmdPasteMap As System.Windows.Forms.Button
	Public WithEvents cmdCopyMap As System.Windows.Forms.Button
	Public WithEvents cmbTestOutcome As System.Windows.Forms.ComboBox
	Public WithEvents chkBlockEnabled As System.Windows.Forms.CheckBox
	Public WithEvents cmdGotoParent As System.Windows.Forms.Button
	Public WithEvents txtSQLSelect As System.Windows.Forms.TextBox
	Public WithEvents cmdSQLSelect As System.Windows.Forms.Button
	Public WithEvents cmdApplyToAll As System.Windows.Forms.Button
	Public WithEvents chkRowSel As System.Windows.Forms.CheckBox
	Public WithEvents chkColSel As System.Windows.Forms.CheckBox
	Public WithEvents cmdSelectAll As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents grdDieMap As System.Windows.Forms.DataGridView
    Public WithEvents tvWFBlocks As System.Windows.Forms.TreeView
    Public WithEvents lblDiesTotal As System.Windows.Forms.Label
    Public WithEvents lblCopyMap As System.Windows.Forms.Label
    Public WithEvents lblCapTO As System.Windows.Forms.Label
    Public WithEvents cmbBlockList As System.Windows.Forms.ComboBox
    Public WithEvents lblList As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSQLSelect = New System.Windows.Forms.TextBox()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.shpRefBlock = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.shpWafer = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.cmdResetMap = New System.Windows.Forms.Button()
        Me.cmdChild = New System.Windows.Forms.Button()
        Me.cmdPasteMap = New System.Windows.Forms.Button()
        Me.cmdCopyMap = New System.Windows.Forms.Button()
        Me.cmbTestOutcome = New System.Windows.Forms.ComboBox()
        Me.chkBlockEnabled = New System.Windows.Forms.CheckBox()
        Me.cmdGotoParent = New System.Windows.Forms.Button()
        Me.cmdSQLSelect = New System.Windows.Forms.Button()
        Me.cmdApplyToAll = New System.Windows.Forms.Button()
        Me.chkRowSel = New System.Windows.Forms.CheckBox()
        Me.chkColSel = New System.Windows.Forms.CheckBox()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.grdDieMap = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tvWFBlocks = New System.Windows.Forms.TreeView()
        Me.lblDiesTotal = New System.Windows.Forms.Label()
        Me.lblCopyMap = New System.Windows.Forms.Label()
        Me.lblCapTO = New System.Windows.Forms.Label()
        Me.cmbBlockList = New System.Windows.Forms.ComboBox()
        Me.lblList = New System.Windows.Forms.Label()
        Me._btnBuildDynamic = New System.Windows.Forms.Button()
        Me._btnLoadDynamic = New System.Windows.Forms.Button()
        CType(Me.grdDieMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtSQLSelect
        '
        Me.txtSQLSelect.AcceptsReturn = True
        Me.txtSQLSelect.BackColor = System.Drawing.SystemColors.Window
        Me.txtSQLSelect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSQLSelect.Location = New System.Drawing.Point(284, 2)
        Me.txtSQLSelect.MaxLength = 0
        Me.txtSQLSelect.Name = "txtSQLSelect"
        Me.txtSQLSelect.Size = New System.Drawing.Size(643, 20)
        Me.txtSQLSelect.TabIndex = 22
        Me.txtSQLSelect.Text = "DieSkip=1, TestOutcome=0 WHERE (DieCol=4 OR DieCol=5) AND (DieRow>2 AND DieRow<8)"
        Me.ToolTip1.SetToolTip(Me.txtSQLSelect, "SET column1=value, column2=value2,...")
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.shpRefBlock, Me.shpWafer})
        Me.ShapeContainer1.Size = New System.Drawing.Size(933, 655)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'shpRefBlock
        '
        Me.shpRefBlock.BackColor = System.Drawing.Color.FromArgb(0, 0, 128)
        Me.shpRefBlock.BorderColor = System.Drawing.Color.Red
        Me.shpRefBlock.CornerRadius = 2
        Me.shpRefBlock.FillColor = System.Drawing.Color.Blue
        Me.shpRefBlock.Location = New System.Drawing.Point(84, 464)
        Me.shpRefBlock.Name = "shpRefBlock"
        Me.shpRefBlock.Size = New System.Drawing.Size(19, 17)
        '
        'shpWafer
        '
        Me.shpWafer.BackColor = System.Drawing.SystemColors.Window
        Me.shpWafer.BorderColor = System.Drawing.Color.Black
        Me.shpWafer.FillColor = System.Drawing.Color.Black
        Me.shpWafer.Location = New System.Drawing.Point(8, 435)
        Me.shpWafer.Name = "shpWafer"
        Me.shpWafer.Size = New System.Drawing.Size(167, 167)
        '
        'cmdResetMap
        '
        Me.cmdResetMap.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResetMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdResetMap.Location = New System.Drawing.Point(40, 253)
        Me.cmdResetMap.Name = "cmdResetMap"
        Me.cmdResetMap.Size = New System.Drawing.Size(121, 23)
        Me.cmdResetMap.TabIndex = 13
        Me.cmdResetMap.Text = "Reset Wafer Map"
        Me.cmdResetMap.UseVisualStyleBackColor = True
        '
        'cmdChild
        '
        Me.cmdChild.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChild.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChild.Location = New System.Drawing.Point(108, 121)
        Me.cmdChild.Name = "cmdChild"
        Me.cmdChild.Size = New System.Drawing.Size(65, 23)
        Me.cmdChild.TabIndex = 6
        Me.cmdChild.Text = "Go Child"
        Me.cmdChild.UseVisualStyleBackColor = True
        '
        'cmdPasteMap
        '
        Me.cmdPasteMap.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPasteMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPasteMap.Location = New System.Drawing.Point(96, 322)
        Me.cmdPasteMap.Name = "cmdPasteMap"
        Me.cmdPasteMap.Size = New System.Drawing.Size(67, 23)
        Me.cmdPasteMap.TabIndex = 17
        Me.cmdPasteMap.Text = "Paste Map"
        Me.cmdPasteMap.UseVisualStyleBackColor = True
        '
        'cmdCopyMap
        '
        Me.cmdCopyMap.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopyMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopyMap.Location = New System.Drawing.Point(30, 322)
        Me.cmdCopyMap.Name = "cmdCopyMap"
        Me.cmdCopyMap.Size = New System.Drawing.Size(67, 23)
        Me.cmdCopyMap.TabIndex = 16
        Me.cmdCopyMap.Text = "Copy Map"
        Me.cmdCopyMap.UseVisualStyleBackColor = True
        '
        'cmbTestOutcome
        '
        Me.cmbTestOutcome.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTestOutcome.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTestOutcome.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTestOutcome.Items.AddRange(New Object() {"Enable", "0-untested", "1-failed", "2-", "3-", "4-", "5-"})
        Me.cmbTestOutcome.Location = New System.Drawing.Point(42, 145)
        Me.cmbTestOutcome.Name = "cmbTestOutcome"
        Me.cmbTestOutcome.Size = New System.Drawing.Size(119, 21)
        Me.cmbTestOutcome.TabIndex = 8
        '
        'chkBlockEnabled
        '
        Me.chkBlockEnabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkBlockEnabled.Enabled = False
        Me.chkBlockEnabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBlockEnabled.Location = New System.Drawing.Point(164, 102)
        Me.chkBlockEnabled.Name = "chkBlockEnabled"
        Me.chkBlockEnabled.Size = New System.Drawing.Size(13, 14)
        Me.chkBlockEnabled.TabIndex = 4
        Me.chkBlockEnabled.UseVisualStyleBackColor = False
        '
        'cmdGotoParent
        '
        Me.cmdGotoParent.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGotoParent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGotoParent.Location = New System.Drawing.Point(42, 121)
        Me.cmdGotoParent.Name = "cmdGotoParent"
        Me.cmdGotoParent.Size = New System.Drawing.Size(65, 23)
        Me.cmdGotoParent.TabIndex = 5
        Me.cmdGotoParent.Text = "Go Parent"
        Me.cmdGotoParent.UseVisualStyleBackColor = True
        '
        'cmdSQLSelect
        '
        Me.cmdSQLSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSQLSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSQLSelect.Location = New System.Drawing.Point(186, 2)
        Me.cmdSQLSelect.Name = "cmdSQLSelect"
        Me.cmdSQLSelect.Size = New System.Drawing.Size(97, 19)
        Me.cmdSQLSelect.TabIndex = 21
        Me.cmdSQLSelect.Text = "SQL Select"
        Me.cmdSQLSelect.UseVisualStyleBackColor = True
        '
        'cmdApplyToAll
        '
        Me.cmdApplyToAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApplyToAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApplyToAll.Location = New System.Drawing.Point(30, 298)
        Me.cmdApplyToAll.Name = "cmdApplyToAll"
        Me.cmdApplyToAll.Size = New System.Drawing.Size(133, 23)
        Me.cmdApplyToAll.TabIndex = 15
        Me.cmdApplyToAll.Text = "Apply Map To All Blocks"
        Me.cmdApplyToAll.UseVisualStyleBackColor = True
        '
        'chkRowSel
        '
        Me.chkRowSel.BackColor = System.Drawing.SystemColors.Control
        Me.chkRowSel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRowSel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRowSel.Location = New System.Drawing.Point(38, 184)
        Me.chkRowSel.Name = "chkRowSel"
        Me.chkRowSel.Size = New System.Drawing.Size(121, 15)
        Me.chkRowSel.TabIndex = 10
        Me.chkRowSel.Text = "Row Select"
        Me.chkRowSel.UseVisualStyleBackColor = False
        '
        'chkColSel
        '
        Me.chkColSel.BackColor = System.Drawing.SystemColors.Control
        Me.chkColSel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkColSel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkColSel.Location = New System.Drawing.Point(38, 169)
        Me.chkColSel.Name = "chkColSel"
        Me.chkColSel.Size = New System.Drawing.Size(121, 15)
        Me.chkColSel.TabIndex = 9
        Me.chkColSel.Text = "Column Select"
        Me.chkColSel.UseVisualStyleBackColor = False
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectAll.Location = New System.Drawing.Point(40, 205)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(121, 23)
        Me.cmdSelectAll.TabIndex = 11
        Me.cmdSelectAll.Text = "Select All in Block"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(40, 229)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(121, 23)
        Me.cmdClear.TabIndex = 12
        Me.cmdClear.Text = "Clear All in Block"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'grdDieMap
        '
        Me.grdDieMap.AllowUserToAddRows = False
        Me.grdDieMap.AllowUserToDeleteRows = False
        Me.grdDieMap.AllowUserToResizeRows = False
        Me.grdDieMap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdDieMap.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.grdDieMap.Location = New System.Drawing.Point(184, 24)
        Me.grdDieMap.Name = "grdDieMap"
        Me.grdDieMap.RowHeadersVisible = False
        Me.grdDieMap.RowHeadersWidth = 25
        Me.grdDieMap.Size = New System.Drawing.Size(745, 629)
        Me.grdDieMap.TabIndex = 23
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column1.DataPropertyName = "R"
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column1.Frozen = True
        Me.Column1.HeaderText = "-"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 35
        '
        'Column2
        '
        Me.Column2.DataPropertyName = "C0"
        Me.Column2.HeaderText = "0"
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column2.Width = 25
        '
        'tvWFBlocks
        '
        Me.tvWFBlocks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvWFBlocks.CheckBoxes = True
        Me.tvWFBlocks.HideSelection = False
        Me.tvWFBlocks.LabelEdit = True
        Me.tvWFBlocks.Location = New System.Drawing.Point(0, 2)
        Me.tvWFBlocks.Name = "tvWFBlocks"
        Me.tvWFBlocks.Size = New System.Drawing.Size(179, 96)
        Me.tvWFBlocks.TabIndex = 1
        '
        'lblDiesTotal
        '
        Me.lblDiesTotal.BackColor = System.Drawing.SystemColors.Window
        Me.lblDiesTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiesTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDiesTotal.Location = New System.Drawing.Point(30, 277)
        Me.lblDiesTotal.Name = "lblDiesTotal"
        Me.lblDiesTotal.Size = New System.Drawing.Size(133, 20)
        Me.lblDiesTotal.TabIndex = 14
        '
        'lblCopyMap
        '
        Me.lblCopyMap.BackColor = System.Drawing.SystemColors.Window
        Me.lblCopyMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCopyMap.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCopyMap.Location = New System.Drawing.Point(30, 346)
        Me.lblCopyMap.Name = "lblCopyMap"
        Me.lblCopyMap.Size = New System.Drawing.Size(133, 20)
        Me.lblCopyMap.TabIndex = 18
        '
        'lblCapTO
        '
        Me.lblCapTO.AutoSize = True
        Me.lblCapTO.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapTO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapTO.Location = New System.Drawing.Point(6, 149)
        Me.lblCapTO.Name = "lblCapTO"
        Me.lblCapTO.Size = New System.Drawing.Size(34, 13)
        Me.lblCapTO.TabIndex = 7
        Me.lblCapTO.Text = "Show"
        '
        'cmbBlockList
        '
        Me.cmbBlockList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBlockList.Location = New System.Drawing.Point(42, 100)
        Me.cmbBlockList.Name = "cmbBlockList"
        Me.cmbBlockList.Size = New System.Drawing.Size(119, 21)
        Me.cmbBlockList.TabIndex = 3
        '
        'lblList
        '
        Me.lblList.AutoSize = True
        Me.lblList.BackColor = System.Drawing.SystemColors.Control
        Me.lblList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblList.Location = New System.Drawing.Point(6, 104)
        Me.lblList.Name = "lblList"
        Me.lblList.Size = New System.Drawing.Size(34, 13)
        Me.lblList.TabIndex = 2
        Me.lblList.Text = "Block"
        '
        '_btnBuildDynamic
        '
        Me._btnBuildDynamic.BackColor = System.Drawing.SystemColors.Control
        Me._btnBuildDynamic.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnBuildDynamic.Location = New System.Drawing.Point(30, 369)
        Me._btnBuildDynamic.Name = "_btnBuildDynamic"
        Me._btnBuildDynamic.Size = New System.Drawing.Size(133, 23)
        Me._btnBuildDynamic.TabIndex = 19
        Me._btnBuildDynamic.Text = "Build Map File"
        Me._btnBuildDynamic.UseVisualStyleBackColor = True
        '
        '_btnLoadDynamic
        '
        Me._btnLoadDynamic.BackColor = System.Drawing.SystemColors.Control
        Me._btnLoadDynamic.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnLoadDynamic.Location = New System.Drawing.Point(30, 394)
        Me._btnLoadDynamic.Name = "_btnLoadDynamic"
        Me._btnLoadDynamic.Size = New System.Drawing.Size(133, 23)
        Me._btnLoadDynamic.TabIndex = 20
        Me._btnLoadDynamic.Text = "Load Map File"
        Me._btnLoadDynamic.UseVisualStyleBackColor = True
        '
        'frmWaferSliderMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(933, 655)
        Me.Controls.Add(Me._btnLoadDynamic)
        Me.Controls.Add(Me._btnBuildDynamic)
        Me.Controls.Add(Me.cmdResetMap)
        Me.Controls.Add(Me.cmdChild)
        Me.Controls.Add(Me.cmdPasteMap)
        Me.Controls.Add(Me.cmdCopyMap)
        Me.Controls.Add(Me.cmbTestOutcome)
        Me.Controls.Add(Me.chkBlockEnabled)
        Me.Controls.Add(Me.cmdGotoParent)
        Me.Controls.Add(Me.txtSQLSelect)
        Me.Controls.Add(Me.cmdSQLSelect)
        Me.Controls.Add(Me.cmdApplyToAll)
        Me.Controls.Add(Me.chkRowSel)
        Me.Controls.Add(Me.chkColSel)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.grdDieMap)
        Me.Controls.Add(Me.tvWFBlocks)
        Me.Controls.Add(Me.lblDiesTotal)
        Me.Controls.Add(Me.lblCopyMap)
        Me.Controls.Add(Me.lblCapTO)
        Me.Controls.Add(Me.cmbBlockList)
        Me.Controls.Add(Me.lblList)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Location = New System.Drawing.Point(108, 396)
        Me.Name = "frmWaferSliderMap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Wafer Slider Map"
        CType(Me.grdDieMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Public WithEvents _btnBuildDynamic As System.Windows.Forms.Button
    Public WithEvents _btnLoadDynamic As System.Windows.Forms.Button
    Private WithEvents shpRefBlock As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Private WithEvents shpWafer As Microsoft.VisualBasic.PowerPacks.OvalShape
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
End Class
