<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWaferSliderMap
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents tvWFBlocks As System.Windows.Forms.TreeView
	Public WithEvents lblDiesTotal As System.Windows.Forms.Label
	Public WithEvents lblCopyMap As System.Windows.Forms.Label
	Public WithEvents lblCapTO As System.Windows.Forms.Label
	Public WithEvents cmbBlockList As System.Windows.Forms.ComboBox
	Public WithEvents lblList As System.Windows.Forms.Label
	Public WithEvents grdDieMap As System.Windows.Forms.DataGridView
	Friend WithEvents Column1 As DataGridViewTextBoxColumn
	Friend WithEvents Column2 As DataGridViewCheckBoxColumn
    Private WithEvents shpRefBlock As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Private WithEvents shpWafer As Microsoft.VisualBasic.PowerPacks.OvalShape
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents _btnGenerateMap As System.Windows.Forms.Button
    Friend WithEvents _btnLoadDy As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSQLSelect = New System.Windows.Forms.TextBox
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.shpRefBlock = New Microsoft.VisualBasic.PowerPacks.RectangleShape
        Me.shpWafer = New Microsoft.VisualBasic.PowerPacks.OvalShape
        Me.cmdResetMap = New System.Windows.Forms.Button
        Me.cmdChild = New System.Windows.Forms.Button
        Me.cmdPasteMap = New System.Windows.Forms.Button
        Me.cmdCopyMap = New System.Windows.Forms.Button
        Me.cmbTestOutcome = New System.Windows.Forms.ComboBox
        Me.chkBlockEnabled = New System.Windows.Forms.CheckBox
        Me.cmdGotoParent = New System.Windows.Forms.Button
        Me.cmdSQLSelect = New System.Windows.Forms.Button
        Me.cmdApplyToAll = New System.Windows.Forms.Button
        Me.chkRowSel = New System.Windows.Forms.CheckBox
        Me.chkColSel = New System.Windows.Forms.CheckBox
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.tvWFBlocks = New System.Windows.Forms.TreeView
        Me.lblDiesTotal = New System.Windows.Forms.Label
        Me.lblCopyMap = New System.Windows.Forms.Label
        Me.lblCapTO = New System.Windows.Forms.Label
        Me.cmbBlockList = New System.Windows.Forms.ComboBox
        Me.lblList = New System.Windows.Forms.Label
        Me.grdDieMap = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me._btnGenerateMap = New System.Windows.Forms.Button
        Me._btnLoadDy = New System.Windows.Forms.Button
        CType(Me.grdDieMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtSQLSelect
        '
        Me.txtSQLSelect.AcceptsReturn = True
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
        Me.ShapeContainer1.Size = New System.Drawing.Size(921, 637)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'shpRefBlock
        '
        Me.shpRefBlock.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.shpRefBlock.BorderColor = System.Drawing.Color.Red
        Me.shpRefBlock.CornerRadius = 2
        Me.shpRefBlock.FillColor = System.Drawing.Color.Blue
        Me.shpRefBlock.Location = New System.Drawing.Point(84, 464)
        Me.shpRefBlock.Name = "shpRefBlock"
        Me.shpRefBlock.Size = New System.Drawing.Size(19, 17)
        '
        'shpWafer
        '
        Me.shpWafer.BorderColor = System.Drawing.Color.Black
        Me.shpWafer.FillColor = System.Drawing.Color.Black
        Me.shpWafer.Location = New System.Drawing.Point(8, 435)
        Me.shpWafer.Name = "shpWafer"
        Me.shpWafer.Size = New System.Drawing.Size(167, 167)
        '
        'cmdResetMap
        '
        Me.cmdResetMap.Location = New System.Drawing.Point(42, 260)
        Me.cmdResetMap.Name = "cmdResetMap"
        Me.cmdResetMap.Size = New System.Drawing.Size(131, 23)
        Me.cmdResetMap.TabIndex = 13
        Me.cmdResetMap.Text = "Reset Wafer Map"
        '
        'cmdChild
        '
        Me.cmdChild.Location = New System.Drawing.Point(108, 121)
        Me.cmdChild.Name = "cmdChild"
        Me.cmdChild.Size = New System.Drawing.Size(65, 23)
        Me.cmdChild.TabIndex = 6
        Me.cmdChild.Text = "Go Child"
        '
        'cmdPasteMap
        '
        Me.cmdPasteMap.Location = New System.Drawing.Point(108, 329)
        Me.cmdPasteMap.Name = "cmdPasteMap"
        Me.cmdPasteMap.Size = New System.Drawing.Size(67, 23)
        Me.cmdPasteMap.TabIndex = 17
        Me.cmdPasteMap.Text = "Paste Map"
        '
        'cmdCopyMap
        '
        Me.cmdCopyMap.Location = New System.Drawing.Point(42, 329)
        Me.cmdCopyMap.Name = "cmdCopyMap"
        Me.cmdCopyMap.Size = New System.Drawing.Size(67, 23)
        Me.cmdCopyMap.TabIndex = 16
        Me.cmdCopyMap.Text = "Copy Map"
        '
        'cmbTestOutcome
        '
        Me.cmbTestOutcome.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTestOutcome.Items.AddRange(New Object() {"Enable", "0-untested", "1-failed", "2-", "3-", "4-", "5-"})
        Me.cmbTestOutcome.Location = New System.Drawing.Point(42, 145)
        Me.cmbTestOutcome.Name = "cmbTestOutcome"
        Me.cmbTestOutcome.Size = New System.Drawing.Size(119, 21)
        Me.cmbTestOutcome.TabIndex = 8
        '
        'chkBlockEnabled
        '
        Me.chkBlockEnabled.Enabled = False
        Me.chkBlockEnabled.Location = New System.Drawing.Point(164, 102)
        Me.chkBlockEnabled.Name = "chkBlockEnabled"
        Me.chkBlockEnabled.Size = New System.Drawing.Size(13, 14)
        Me.chkBlockEnabled.TabIndex = 4
        '
        'cmdGotoParent
        '
        Me.cmdGotoParent.Location = New System.Drawing.Point(42, 121)
        Me.cmdGotoParent.Name = "cmdGotoParent"
        Me.cmdGotoParent.Size = New System.Drawing.Size(65, 23)
        Me.cmdGotoParent.TabIndex = 5
        Me.cmdGotoParent.Text = "Go Parent"
        '
        'cmdSQLSelect
        '
        Me.cmdSQLSelect.Location = New System.Drawing.Point(186, 2)
        Me.cmdSQLSelect.Name = "cmdSQLSelect"
        Me.cmdSQLSelect.Size = New System.Drawing.Size(97, 19)
        Me.cmdSQLSelect.TabIndex = 21
        Me.cmdSQLSelect.Text = "SQL Select"
        '
        'cmdApplyToAll
        '
        Me.cmdApplyToAll.Location = New System.Drawing.Point(42, 305)
        Me.cmdApplyToAll.Name = "cmdApplyToAll"
        Me.cmdApplyToAll.Size = New System.Drawing.Size(133, 23)
        Me.cmdApplyToAll.TabIndex = 15
        Me.cmdApplyToAll.Text = "Apply Map To All Blocks"
        '
        'chkRowSel
        '
        Me.chkRowSel.AutoSize = True
        Me.chkRowSel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRowSel.Location = New System.Drawing.Point(95, 189)
        Me.chkRowSel.Name = "chkRowSel"
        Me.chkRowSel.Size = New System.Drawing.Size(81, 17)
        Me.chkRowSel.TabIndex = 10
        Me.chkRowSel.Text = "Row Select"
        '
        'chkColSel
        '
        Me.chkColSel.AutoSize = True
        Me.chkColSel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkColSel.Location = New System.Drawing.Point(82, 172)
        Me.chkColSel.Name = "chkColSel"
        Me.chkColSel.Size = New System.Drawing.Size(94, 17)
        Me.chkColSel.TabIndex = 9
        Me.chkColSel.Text = "Column Select"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(42, 212)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(131, 23)
        Me.cmdSelectAll.TabIndex = 11
        Me.cmdSelectAll.Text = "Select All in Block"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(42, 236)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(131, 23)
        Me.cmdClear.TabIndex = 12
        Me.cmdClear.Text = "Clear All in Block"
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
        Me.lblDiesTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiesTotal.Location = New System.Drawing.Point(42, 284)
        Me.lblDiesTotal.Name = "lblDiesTotal"
        Me.lblDiesTotal.Size = New System.Drawing.Size(131, 20)
        Me.lblDiesTotal.TabIndex = 14
        '
        'lblCopyMap
        '
        Me.lblCopyMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCopyMap.Location = New System.Drawing.Point(42, 355)
        Me.lblCopyMap.Name = "lblCopyMap"
        Me.lblCopyMap.Size = New System.Drawing.Size(131, 20)
        Me.lblCopyMap.TabIndex = 18
        '
        'lblCapTO
        '
        Me.lblCapTO.AutoSize = True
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
        Me.lblList.Location = New System.Drawing.Point(6, 104)
        Me.lblList.Name = "lblList"
        Me.lblList.Size = New System.Drawing.Size(34, 13)
        Me.lblList.TabIndex = 2
        Me.lblList.Text = "Block"
        '
        'grdDieMap
        '
        Me.grdDieMap.AllowUserToAddRows = False
        Me.grdDieMap.AllowUserToDeleteRows = False
        Me.grdDieMap.AllowUserToResizeRows = False
        Me.grdDieMap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdDieMap.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdDieMap.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdDieMap.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdDieMap.Location = New System.Drawing.Point(186, 23)
        Me.grdDieMap.Name = "grdDieMap"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdDieMap.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grdDieMap.RowHeadersVisible = False
        Me.grdDieMap.RowHeadersWidth = 25
        Me.grdDieMap.Size = New System.Drawing.Size(733, 611)
        Me.grdDieMap.TabIndex = 23
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column1.DataPropertyName = "R"
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle4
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
        '_btnGenerateMap
        '
        Me._btnGenerateMap.Location = New System.Drawing.Point(42, 378)
        Me._btnGenerateMap.Name = "_btnGenerateMap"
        Me._btnGenerateMap.Size = New System.Drawing.Size(131, 23)
        Me._btnGenerateMap.TabIndex = 19
        Me._btnGenerateMap.Text = "Build Map File"
        Me._btnGenerateMap.UseVisualStyleBackColor = True
        '
        '_btnLoadDy
        '
        Me._btnLoadDy.Location = New System.Drawing.Point(42, 403)
        Me._btnLoadDy.Name = "_btnLoadDy"
        Me._btnLoadDy.Size = New System.Drawing.Size(131, 23)
        Me._btnLoadDy.TabIndex = 20
        Me._btnLoadDy.Text = "Load Map File"
        Me._btnLoadDy.UseVisualStyleBackColor = True
        '
        'frmWaferSliderMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(921, 637)
        Me.Controls.Add(Me._btnLoadDy)
        Me.Controls.Add(Me._btnGenerateMap)
        Me.Controls.Add(Me.grdDieMap)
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
        Me.Controls.Add(Me.tvWFBlocks)
        Me.Controls.Add(Me.lblDiesTotal)
        Me.Controls.Add(Me.lblCopyMap)
        Me.Controls.Add(Me.lblCapTO)
        Me.Controls.Add(Me.cmbBlockList)
        Me.Controls.Add(Me.lblList)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Location = New System.Drawing.Point(108, 396)
        Me.Name = "frmWaferSliderMap"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Wafer Slider Map"
        CType(Me.grdDieMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
