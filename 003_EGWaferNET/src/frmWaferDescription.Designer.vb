<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWaferDescription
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
	Public WithEvents txtBlockName As System.Windows.Forms.TextBox
    Public WithEvents txtComment As System.Windows.Forms.TextBox
    Public WithEvents txtPrefix As System.Windows.Forms.TextBox
    Public WithEvents txtColor As System.Windows.Forms.TextBox
    Public WithEvents cmdColorSelect As System.Windows.Forms.Button
    Public WithEvents txtXDies As System.Windows.Forms.TextBox
    Public WithEvents txtYDies As System.Windows.Forms.TextBox
    Public WithEvents txtXPitch As System.Windows.Forms.TextBox
    Public WithEvents txtYPitch As System.Windows.Forms.TextBox
    Public WithEvents txtRefX As System.Windows.Forms.TextBox
    Public WithEvents txtRefY As System.Windows.Forms.TextBox
    Public WithEvents txtRefXPos As System.Windows.Forms.TextBox
    Public WithEvents txtRefYPos As System.Windows.Forms.TextBox
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdAddChild As System.Windows.Forms.Button
    Public WithEvents txtRefDieYOffs As System.Windows.Forms.TextBox
    Public WithEvents txtRefDieXOffs As System.Windows.Forms.TextBox
    Public WithEvents cmdSetRefDieOffs As System.Windows.Forms.Button
    Public WithEvents cmdRemoveMap As System.Windows.Forms.Button
    Public WithEvents cmbMapNumber As System.Windows.Forms.ComboBox
    Public WithEvents cmdAddMap As System.Windows.Forms.Button
    Public WithEvents cmbProdOrder As System.Windows.Forms.ComboBox
    Public WithEvents txtOperatorDesc As System.Windows.Forms.TextBox
    Public WithEvents txtWaferSize As System.Windows.Forms.TextBox
    Public WithEvents txtWaferSN As System.Windows.Forms.TextBox
    Public WithEvents lblCapMapNumber As System.Windows.Forms.Label
    Public WithEvents lblCapProductionORder As System.Windows.Forms.Label
    Public WithEvents lblCapOperatorDescription As System.Windows.Forms.Label
    Public WithEvents lblCapWaferSize As System.Windows.Forms.Label
    Public WithEvents lblCapWaferSN As System.Windows.Forms.Label
    Public WithEvents fmeCommonSettings As System.Windows.Forms.GroupBox
    Public WithEvents cmdBuildWaferSetup As System.Windows.Forms.Button
    Public WithEvents cmdCalculateRefXYPos As System.Windows.Forms.Button
    Public WithEvents cmdRemoveBlock As System.Windows.Forms.Button
    Public WithEvents cmdAddBlock As System.Windows.Forms.Button
    Public WithEvents tvWFBlocks As System.Windows.Forms.TreeView
    Public WithEvents lblParent As System.Windows.Forms.Label
    Public WithEvents lblCapWfBlockName As System.Windows.Forms.Label
    Public WithEvents lblCapComment As System.Windows.Forms.Label
    Public WithEvents lblCapPrefix As System.Windows.Forms.Label
    Public WithEvents lblCapColor As System.Windows.Forms.Label
    Public WithEvents lblCapXDies As System.Windows.Forms.Label
    Public WithEvents lblCapYDies As System.Windows.Forms.Label
    Public WithEvents lblXPitch As System.Windows.Forms.Label
    Public WithEvents lblCapYDiePitch As System.Windows.Forms.Label
    Public WithEvents lblCapRefX As System.Windows.Forms.Label
    Public WithEvents lblCapRefY As System.Windows.Forms.Label
    Public WithEvents lblCapRefXPos As System.Windows.Forms.Label
    Public WithEvents lblCapParent As System.Windows.Forms.Label
    Public WithEvents lblCapRefYPos As System.Windows.Forms.Label
    Public WithEvents lblCapWaferBlocks As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWaferDescription))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.shpRefBlock = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ShpRefBlock2 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.shpWafer = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.txtBlockName = New System.Windows.Forms.TextBox()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.txtColor = New System.Windows.Forms.TextBox()
        Me.cmdColorSelect = New System.Windows.Forms.Button()
        Me.txtXDies = New System.Windows.Forms.TextBox()
        Me.txtYDies = New System.Windows.Forms.TextBox()
        Me.txtXPitch = New System.Windows.Forms.TextBox()
        Me.txtYPitch = New System.Windows.Forms.TextBox()
        Me.txtRefX = New System.Windows.Forms.TextBox()
        Me.txtRefY = New System.Windows.Forms.TextBox()
        Me.txtRefXPos = New System.Windows.Forms.TextBox()
        Me.txtRefYPos = New System.Windows.Forms.TextBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdAddChild = New System.Windows.Forms.Button()
        Me.fmeCommonSettings = New System.Windows.Forms.GroupBox()
        Me.txtRefDieYOffs = New System.Windows.Forms.TextBox()
        Me.txtRefDieXOffs = New System.Windows.Forms.TextBox()
        Me.cmdSetRefDieOffs = New System.Windows.Forms.Button()
        Me.cmdRemoveMap = New System.Windows.Forms.Button()
        Me.cmbMapNumber = New System.Windows.Forms.ComboBox()
        Me.cmdAddMap = New System.Windows.Forms.Button()
        Me.cmbProdOrder = New System.Windows.Forms.ComboBox()
        Me.txtOperatorDesc = New System.Windows.Forms.TextBox()
        Me.txtWaferSize = New System.Windows.Forms.TextBox()
        Me.txtWaferSN = New System.Windows.Forms.TextBox()
        Me.lblCapMapNumber = New System.Windows.Forms.Label()
        Me.lblCapProductionORder = New System.Windows.Forms.Label()
        Me.lblCapOperatorDescription = New System.Windows.Forms.Label()
        Me.lblCapWaferSize = New System.Windows.Forms.Label()
        Me.lblCapWaferSN = New System.Windows.Forms.Label()
        Me.cmdBuildWaferSetup = New System.Windows.Forms.Button()
        Me.cmdCalculateRefXYPos = New System.Windows.Forms.Button()
        Me.cmdRemoveBlock = New System.Windows.Forms.Button()
        Me.cmdAddBlock = New System.Windows.Forms.Button()
        Me.tvWFBlocks = New System.Windows.Forms.TreeView()
        Me.lblParent = New System.Windows.Forms.Label()
        Me.lblCapWfBlockName = New System.Windows.Forms.Label()
        Me.lblCapComment = New System.Windows.Forms.Label()
        Me.lblCapPrefix = New System.Windows.Forms.Label()
        Me.lblCapColor = New System.Windows.Forms.Label()
        Me.lblCapXDies = New System.Windows.Forms.Label()
        Me.lblCapYDies = New System.Windows.Forms.Label()
        Me.lblXPitch = New System.Windows.Forms.Label()
        Me.lblCapYDiePitch = New System.Windows.Forms.Label()
        Me.lblCapRefX = New System.Windows.Forms.Label()
        Me.lblCapRefY = New System.Windows.Forms.Label()
        Me.lblCapRefXPos = New System.Windows.Forms.Label()
        Me.lblCapParent = New System.Windows.Forms.Label()
        Me.lblCapRefYPos = New System.Windows.Forms.Label()
        Me.lblCapWaferBlocks = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.fmeCommonSettings.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.shpRefBlock, Me.ShpRefBlock2, Me.shpWafer})
        Me.ShapeContainer1.Size = New System.Drawing.Size(564, 459)
        Me.ShapeContainer1.TabIndex = 9
        Me.ShapeContainer1.TabStop = False
        '
        'shpRefBlock
        '
        Me.shpRefBlock.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.shpRefBlock.BorderColor = System.Drawing.Color.Red
        Me.shpRefBlock.CornerRadius = 1
        Me.shpRefBlock.FillColor = System.Drawing.Color.Blue
        Me.shpRefBlock.Location = New System.Drawing.Point(450, 316)
        Me.shpRefBlock.Name = "shpRefBlock"
        Me.shpRefBlock.Size = New System.Drawing.Size(7, 9)
        '
        'ShpRefBlock2
        '
        Me.ShpRefBlock2.BackColor = System.Drawing.SystemColors.Window
        Me.ShpRefBlock2.BorderColor = System.Drawing.Color.Blue
        Me.ShpRefBlock2.FillColor = System.Drawing.Color.White
        Me.ShpRefBlock2.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Transparent
        Me.ShpRefBlock2.Location = New System.Drawing.Point(478, 276)
        Me.ShpRefBlock2.Name = "ShpRefBlock2"
        Me.ShpRefBlock2.Size = New System.Drawing.Size(45, 57)
        '
        'shpWafer
        '
        Me.shpWafer.BackColor = System.Drawing.SystemColors.Window
        Me.shpWafer.BorderColor = System.Drawing.Color.Black
        Me.shpWafer.FillColor = System.Drawing.Color.Black
        Me.shpWafer.Location = New System.Drawing.Point(382, 233)
        Me.shpWafer.Name = "shpWafer"
        Me.shpWafer.Size = New System.Drawing.Size(167, 167)
        '
        'txtBlockName
        '
        Me.txtBlockName.AcceptsReturn = True
        Me.txtBlockName.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlockName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlockName.Location = New System.Drawing.Point(287, 117)
        Me.txtBlockName.MaxLength = 0
        Me.txtBlockName.Name = "txtBlockName"
        Me.txtBlockName.Size = New System.Drawing.Size(85, 20)
        Me.txtBlockName.TabIndex = 8
        Me.txtBlockName.Text = "Text1"
        '
        'txtComment
        '
        Me.txtComment.AcceptsReturn = True
        Me.txtComment.BackColor = System.Drawing.SystemColors.Window
        Me.txtComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtComment.Location = New System.Drawing.Point(287, 155)
        Me.txtComment.MaxLength = 0
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(263, 20)
        Me.txtComment.TabIndex = 13
        Me.txtComment.Text = "Text1"
        '
        'txtPrefix
        '
        Me.txtPrefix.AcceptsReturn = True
        Me.txtPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrefix.Location = New System.Drawing.Point(287, 175)
        Me.txtPrefix.MaxLength = 0
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(263, 20)
        Me.txtPrefix.TabIndex = 15
        Me.txtPrefix.Text = "Text1"
        '
        'txtColor
        '
        Me.txtColor.AcceptsReturn = True
        Me.txtColor.BackColor = System.Drawing.SystemColors.Window
        Me.txtColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtColor.Location = New System.Drawing.Point(287, 195)
        Me.txtColor.MaxLength = 0
        Me.txtColor.Name = "txtColor"
        Me.txtColor.Size = New System.Drawing.Size(85, 20)
        Me.txtColor.TabIndex = 17
        Me.txtColor.Text = "Text1"
        '
        'cmdColorSelect
        '
        Me.cmdColorSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdColorSelect.Enabled = False
        Me.cmdColorSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColorSelect.Location = New System.Drawing.Point(379, 198)
        Me.cmdColorSelect.Name = "cmdColorSelect"
        Me.cmdColorSelect.Size = New System.Drawing.Size(171, 20)
        Me.cmdColorSelect.TabIndex = 18
        Me.cmdColorSelect.Text = "Select"
        Me.cmdColorSelect.UseVisualStyleBackColor = True
        '
        'txtXDies
        '
        Me.txtXDies.AcceptsReturn = True
        Me.txtXDies.BackColor = System.Drawing.SystemColors.Window
        Me.txtXDies.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXDies.Location = New System.Drawing.Point(287, 233)
        Me.txtXDies.MaxLength = 0
        Me.txtXDies.Name = "txtXDies"
        Me.txtXDies.Size = New System.Drawing.Size(85, 20)
        Me.txtXDies.TabIndex = 20
        Me.txtXDies.Text = "Text1"
        '
        'txtYDies
        '
        Me.txtYDies.AcceptsReturn = True
        Me.txtYDies.BackColor = System.Drawing.SystemColors.Window
        Me.txtYDies.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYDies.Location = New System.Drawing.Point(287, 253)
        Me.txtYDies.MaxLength = 0
        Me.txtYDies.Name = "txtYDies"
        Me.txtYDies.Size = New System.Drawing.Size(85, 20)
        Me.txtYDies.TabIndex = 22
        Me.txtYDies.Text = "Text1"
        '
        'txtXPitch
        '
        Me.txtXPitch.AcceptsReturn = True
        Me.txtXPitch.BackColor = System.Drawing.SystemColors.Window
        Me.txtXPitch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXPitch.Location = New System.Drawing.Point(287, 273)
        Me.txtXPitch.MaxLength = 0
        Me.txtXPitch.Name = "txtXPitch"
        Me.txtXPitch.Size = New System.Drawing.Size(85, 20)
        Me.txtXPitch.TabIndex = 24
        Me.txtXPitch.Text = "Text1"
        '
        'txtYPitch
        '
        Me.txtYPitch.AcceptsReturn = True
        Me.txtYPitch.BackColor = System.Drawing.SystemColors.Window
        Me.txtYPitch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYPitch.Location = New System.Drawing.Point(287, 293)
        Me.txtYPitch.MaxLength = 0
        Me.txtYPitch.Name = "txtYPitch"
        Me.txtYPitch.Size = New System.Drawing.Size(85, 20)
        Me.txtYPitch.TabIndex = 26
        Me.txtYPitch.Text = "Text1"
        '
        'txtRefX
        '
        Me.txtRefX.AcceptsReturn = True
        Me.txtRefX.BackColor = System.Drawing.SystemColors.Window
        Me.txtRefX.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRefX.Location = New System.Drawing.Point(287, 313)
        Me.txtRefX.MaxLength = 0
        Me.txtRefX.Name = "txtRefX"
        Me.txtRefX.Size = New System.Drawing.Size(85, 20)
        Me.txtRefX.TabIndex = 28
        Me.txtRefX.Text = "Text1"
        '
        'txtRefY
        '
        Me.txtRefY.AcceptsReturn = True
        Me.txtRefY.BackColor = System.Drawing.SystemColors.Window
        Me.txtRefY.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRefY.Location = New System.Drawing.Point(287, 333)
        Me.txtRefY.MaxLength = 0
        Me.txtRefY.Name = "txtRefY"
        Me.txtRefY.Size = New System.Drawing.Size(85, 20)
        Me.txtRefY.TabIndex = 30
        Me.txtRefY.Text = "Text1"
        '
        'txtRefXPos
        '
        Me.txtRefXPos.AcceptsReturn = True
        Me.txtRefXPos.BackColor = System.Drawing.SystemColors.Window
        Me.txtRefXPos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRefXPos.Location = New System.Drawing.Point(287, 353)
        Me.txtRefXPos.MaxLength = 0
        Me.txtRefXPos.Name = "txtRefXPos"
        Me.txtRefXPos.Size = New System.Drawing.Size(85, 20)
        Me.txtRefXPos.TabIndex = 32
        Me.txtRefXPos.Text = "Text1"
        '
        'txtRefYPos
        '
        Me.txtRefYPos.AcceptsReturn = True
        Me.txtRefYPos.BackColor = System.Drawing.SystemColors.Window
        Me.txtRefYPos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRefYPos.Location = New System.Drawing.Point(287, 373)
        Me.txtRefYPos.MaxLength = 0
        Me.txtRefYPos.Name = "txtRefYPos"
        Me.txtRefYPos.Size = New System.Drawing.Size(85, 20)
        Me.txtRefYPos.TabIndex = 34
        Me.txtRefYPos.Text = "Text1"
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(516, 416)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(45, 34)
        Me.cmdSave.TabIndex = 37
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdAddChild
        '
        Me.cmdAddChild.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddChild.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddChild.Location = New System.Drawing.Point(116, 416)
        Me.cmdAddChild.Name = "cmdAddChild"
        Me.cmdAddChild.Size = New System.Drawing.Size(75, 34)
        Me.cmdAddChild.TabIndex = 6
        Me.cmdAddChild.Text = "Add Child"
        Me.cmdAddChild.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAddChild.UseVisualStyleBackColor = True
        '
        'fmeCommonSettings
        '
        Me.fmeCommonSettings.BackColor = System.Drawing.SystemColors.Control
        Me.fmeCommonSettings.Controls.Add(Me.txtRefDieYOffs)
        Me.fmeCommonSettings.Controls.Add(Me.txtRefDieXOffs)
        Me.fmeCommonSettings.Controls.Add(Me.cmdSetRefDieOffs)
        Me.fmeCommonSettings.Controls.Add(Me.cmdRemoveMap)
        Me.fmeCommonSettings.Controls.Add(Me.cmbMapNumber)
        Me.fmeCommonSettings.Controls.Add(Me.cmdAddMap)
        Me.fmeCommonSettings.Controls.Add(Me.cmbProdOrder)
        Me.fmeCommonSettings.Controls.Add(Me.txtOperatorDesc)
        Me.fmeCommonSettings.Controls.Add(Me.txtWaferSize)
        Me.fmeCommonSettings.Controls.Add(Me.txtWaferSN)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapMapNumber)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapProductionORder)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapOperatorDescription)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapWaferSize)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapWaferSN)
        Me.fmeCommonSettings.ForeColor = System.Drawing.SystemColors.Highlight
        Me.fmeCommonSettings.Location = New System.Drawing.Point(2, 0)
        Me.fmeCommonSettings.Name = "fmeCommonSettings"
        Me.fmeCommonSettings.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeCommonSettings.Size = New System.Drawing.Size(551, 97)
        Me.fmeCommonSettings.TabIndex = 0
        Me.fmeCommonSettings.TabStop = False
        Me.fmeCommonSettings.Text = "Common Settings"
        '
        'txtRefDieYOffs
        '
        Me.txtRefDieYOffs.AcceptsReturn = True
        Me.txtRefDieYOffs.BackColor = System.Drawing.SystemColors.Window
        Me.txtRefDieYOffs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRefDieYOffs.Location = New System.Drawing.Point(191, 73)
        Me.txtRefDieYOffs.MaxLength = 0
        Me.txtRefDieYOffs.Name = "txtRefDieYOffs"
        Me.txtRefDieYOffs.Size = New System.Drawing.Size(81, 20)
        Me.txtRefDieYOffs.TabIndex = 8
        Me.txtRefDieYOffs.Text = "0"
        '
        'txtRefDieXOffs
        '
        Me.txtRefDieXOffs.AcceptsReturn = True
        Me.txtRefDieXOffs.BackColor = System.Drawing.SystemColors.Window
        Me.txtRefDieXOffs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRefDieXOffs.Location = New System.Drawing.Point(108, 73)
        Me.txtRefDieXOffs.MaxLength = 0
        Me.txtRefDieXOffs.Name = "txtRefDieXOffs"
        Me.txtRefDieXOffs.Size = New System.Drawing.Size(81, 20)
        Me.txtRefDieXOffs.TabIndex = 7
        Me.txtRefDieXOffs.Text = "0"
        '
        'cmdSetRefDieOffs
        '
        Me.cmdSetRefDieOffs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetRefDieOffs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetRefDieOffs.Location = New System.Drawing.Point(4, 74)
        Me.cmdSetRefDieOffs.Name = "cmdSetRefDieOffs"
        Me.cmdSetRefDieOffs.Size = New System.Drawing.Size(103, 21)
        Me.cmdSetRefDieOffs.TabIndex = 6
        Me.cmdSetRefDieOffs.Text = "Set Ref Die Offs"
        Me.cmdSetRefDieOffs.UseVisualStyleBackColor = True
        '
        'cmdRemoveMap
        '
        Me.cmdRemoveMap.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveMap.Location = New System.Drawing.Point(468, 53)
        Me.cmdRemoveMap.Name = "cmdRemoveMap"
        Me.cmdRemoveMap.Size = New System.Drawing.Size(77, 22)
        Me.cmdRemoveMap.TabIndex = 14
        Me.cmdRemoveMap.Text = "Remove Map"
        Me.cmdRemoveMap.UseVisualStyleBackColor = True
        '
        'cmbMapNumber
        '
        Me.cmbMapNumber.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMapNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMapNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMapNumber.Location = New System.Drawing.Point(388, 30)
        Me.cmbMapNumber.Name = "cmbMapNumber"
        Me.cmbMapNumber.Size = New System.Drawing.Size(157, 21)
        Me.cmbMapNumber.TabIndex = 12
        '
        'cmdAddMap
        '
        Me.cmdAddMap.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddMap.Location = New System.Drawing.Point(388, 53)
        Me.cmdAddMap.Name = "cmdAddMap"
        Me.cmdAddMap.Size = New System.Drawing.Size(77, 22)
        Me.cmdAddMap.TabIndex = 13
        Me.cmdAddMap.Text = "Add Map"
        Me.cmdAddMap.UseVisualStyleBackColor = True
        '
        'cmbProdOrder
        '
        Me.cmbProdOrder.BackColor = System.Drawing.SystemColors.Window
        Me.cmbProdOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProdOrder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbProdOrder.Items.AddRange(New Object() {"Col->Row", "Row->Col"})
        Me.cmbProdOrder.Location = New System.Drawing.Point(424, 9)
        Me.cmbProdOrder.Name = "cmbProdOrder"
        Me.cmbProdOrder.Size = New System.Drawing.Size(121, 21)
        Me.cmbProdOrder.TabIndex = 10
        '
        'txtOperatorDesc
        '
        Me.txtOperatorDesc.AcceptsReturn = True
        Me.txtOperatorDesc.BackColor = System.Drawing.SystemColors.Window
        Me.txtOperatorDesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOperatorDesc.Location = New System.Drawing.Point(108, 33)
        Me.txtOperatorDesc.MaxLength = 0
        Me.txtOperatorDesc.Name = "txtOperatorDesc"
        Me.txtOperatorDesc.Size = New System.Drawing.Size(81, 20)
        Me.txtOperatorDesc.TabIndex = 3
        Me.txtOperatorDesc.Text = "?"
        '
        'txtWaferSize
        '
        Me.txtWaferSize.AcceptsReturn = True
        Me.txtWaferSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtWaferSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWaferSize.Location = New System.Drawing.Point(108, 13)
        Me.txtWaferSize.MaxLength = 0
        Me.txtWaferSize.Name = "txtWaferSize"
        Me.txtWaferSize.Size = New System.Drawing.Size(81, 20)
        Me.txtWaferSize.TabIndex = 1
        Me.txtWaferSize.Text = "100"
        '
        'txtWaferSN
        '
        Me.txtWaferSN.AcceptsReturn = True
        Me.txtWaferSN.BackColor = System.Drawing.SystemColors.Window
        Me.txtWaferSN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWaferSN.Location = New System.Drawing.Point(108, 53)
        Me.txtWaferSN.MaxLength = 0
        Me.txtWaferSN.Name = "txtWaferSN"
        Me.txtWaferSN.Size = New System.Drawing.Size(185, 20)
        Me.txtWaferSN.TabIndex = 5
        '
        'lblCapMapNumber
        '
        Me.lblCapMapNumber.AutoSize = True
        Me.lblCapMapNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapMapNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapMapNumber.Location = New System.Drawing.Point(331, 36)
        Me.lblCapMapNumber.Name = "lblCapMapNumber"
        Me.lblCapMapNumber.Size = New System.Drawing.Size(33, 13)
        Me.lblCapMapNumber.TabIndex = 11
        Me.lblCapMapNumber.Text = "Maps"
        '
        'lblCapProductionORder
        '
        Me.lblCapProductionORder.AutoSize = True
        Me.lblCapProductionORder.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapProductionORder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapProductionORder.Location = New System.Drawing.Point(331, 12)
        Me.lblCapProductionORder.Name = "lblCapProductionORder"
        Me.lblCapProductionORder.Size = New System.Drawing.Size(87, 13)
        Me.lblCapProductionORder.TabIndex = 9
        Me.lblCapProductionORder.Text = "Production Order"
        '
        'lblCapOperatorDescription
        '
        Me.lblCapOperatorDescription.AutoSize = True
        Me.lblCapOperatorDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapOperatorDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapOperatorDescription.Location = New System.Drawing.Point(6, 38)
        Me.lblCapOperatorDescription.Name = "lblCapOperatorDescription"
        Me.lblCapOperatorDescription.Size = New System.Drawing.Size(104, 13)
        Me.lblCapOperatorDescription.TabIndex = 2
        Me.lblCapOperatorDescription.Text = "Operator Description"
        '
        'lblCapWaferSize
        '
        Me.lblCapWaferSize.AutoSize = True
        Me.lblCapWaferSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapWaferSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapWaferSize.Location = New System.Drawing.Point(6, 17)
        Me.lblCapWaferSize.Name = "lblCapWaferSize"
        Me.lblCapWaferSize.Size = New System.Drawing.Size(59, 13)
        Me.lblCapWaferSize.TabIndex = 0
        Me.lblCapWaferSize.Text = "Wafer Size"
        '
        'lblCapWaferSN
        '
        Me.lblCapWaferSN.AutoSize = True
        Me.lblCapWaferSN.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapWaferSN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapWaferSN.Location = New System.Drawing.Point(6, 58)
        Me.lblCapWaferSN.Name = "lblCapWaferSN"
        Me.lblCapWaferSN.Size = New System.Drawing.Size(76, 13)
        Me.lblCapWaferSN.TabIndex = 4
        Me.lblCapWaferSN.Text = "Wafer SN App"
        '
        'cmdBuildWaferSetup
        '
        Me.cmdBuildWaferSetup.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBuildWaferSetup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBuildWaferSetup.Location = New System.Drawing.Point(376, 416)
        Me.cmdBuildWaferSetup.Name = "cmdBuildWaferSetup"
        Me.cmdBuildWaferSetup.Size = New System.Drawing.Size(135, 34)
        Me.cmdBuildWaferSetup.TabIndex = 36
        Me.cmdBuildWaferSetup.Text = "Build Wafer Map"
        Me.cmdBuildWaferSetup.UseVisualStyleBackColor = True
        '
        'cmdCalculateRefXYPos
        '
        Me.cmdCalculateRefXYPos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalculateRefXYPos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalculateRefXYPos.Location = New System.Drawing.Point(197, 416)
        Me.cmdCalculateRefXYPos.Name = "cmdCalculateRefXYPos"
        Me.cmdCalculateRefXYPos.Size = New System.Drawing.Size(175, 34)
        Me.cmdCalculateRefXYPos.TabIndex = 35
        Me.cmdCalculateRefXYPos.Text = "Calculate Ref X and Y Pos"
        Me.cmdCalculateRefXYPos.UseVisualStyleBackColor = True
        '
        'cmdRemoveBlock
        '
        Me.cmdRemoveBlock.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveBlock.Location = New System.Drawing.Point(2, 416)
        Me.cmdRemoveBlock.Name = "cmdRemoveBlock"
        Me.cmdRemoveBlock.Size = New System.Drawing.Size(57, 34)
        Me.cmdRemoveBlock.TabIndex = 4
        Me.cmdRemoveBlock.Text = "Remove"
        Me.cmdRemoveBlock.UseVisualStyleBackColor = True
        '
        'cmdAddBlock
        '
        Me.cmdAddBlock.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddBlock.Location = New System.Drawing.Point(59, 416)
        Me.cmdAddBlock.Name = "cmdAddBlock"
        Me.cmdAddBlock.Size = New System.Drawing.Size(57, 34)
        Me.cmdAddBlock.TabIndex = 5
        Me.cmdAddBlock.Text = "Add"
        Me.cmdAddBlock.UseVisualStyleBackColor = True
        '
        'tvWFBlocks
        '
        Me.tvWFBlocks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvWFBlocks.HideSelection = False
        Me.tvWFBlocks.LabelEdit = True
        Me.tvWFBlocks.Location = New System.Drawing.Point(4, 117)
        Me.tvWFBlocks.Name = "tvWFBlocks"
        Me.tvWFBlocks.Size = New System.Drawing.Size(187, 292)
        Me.tvWFBlocks.TabIndex = 3
        '
        'lblParent
        '
        Me.lblParent.BackColor = System.Drawing.SystemColors.Window
        Me.lblParent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblParent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblParent.Location = New System.Drawing.Point(287, 137)
        Me.lblParent.Name = "lblParent"
        Me.lblParent.Size = New System.Drawing.Size(85, 18)
        Me.lblParent.TabIndex = 11
        Me.lblParent.Text = "-"
        '
        'lblCapWfBlockName
        '
        Me.lblCapWfBlockName.AutoSize = True
        Me.lblCapWfBlockName.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapWfBlockName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapWfBlockName.Location = New System.Drawing.Point(197, 121)
        Me.lblCapWfBlockName.Name = "lblCapWfBlockName"
        Me.lblCapWfBlockName.Size = New System.Drawing.Size(65, 13)
        Me.lblCapWfBlockName.TabIndex = 7
        Me.lblCapWfBlockName.Text = "Block Name"
        '
        'lblCapComment
        '
        Me.lblCapComment.AutoSize = True
        Me.lblCapComment.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapComment.Location = New System.Drawing.Point(197, 160)
        Me.lblCapComment.Name = "lblCapComment"
        Me.lblCapComment.Size = New System.Drawing.Size(51, 13)
        Me.lblCapComment.TabIndex = 12
        Me.lblCapComment.Text = "Comment"
        '
        'lblCapPrefix
        '
        Me.lblCapPrefix.AutoSize = True
        Me.lblCapPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapPrefix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapPrefix.Location = New System.Drawing.Point(197, 179)
        Me.lblCapPrefix.Name = "lblCapPrefix"
        Me.lblCapPrefix.Size = New System.Drawing.Size(90, 13)
        Me.lblCapPrefix.TabIndex = 14
        Me.lblCapPrefix.Text = "Enumerator Prefix"
        '
        'lblCapColor
        '
        Me.lblCapColor.AutoSize = True
        Me.lblCapColor.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapColor.Location = New System.Drawing.Point(197, 198)
        Me.lblCapColor.Name = "lblCapColor"
        Me.lblCapColor.Size = New System.Drawing.Size(31, 13)
        Me.lblCapColor.TabIndex = 16
        Me.lblCapColor.Text = "Color"
        '
        'lblCapXDies
        '
        Me.lblCapXDies.AutoSize = True
        Me.lblCapXDies.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapXDies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapXDies.Location = New System.Drawing.Point(199, 236)
        Me.lblCapXDies.Name = "lblCapXDies"
        Me.lblCapXDies.Size = New System.Drawing.Size(47, 13)
        Me.lblCapXDies.TabIndex = 19
        Me.lblCapXDies.Text = "Columns"
        '
        'lblCapYDies
        '
        Me.lblCapYDies.AutoSize = True
        Me.lblCapYDies.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapYDies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapYDies.Location = New System.Drawing.Point(199, 256)
        Me.lblCapYDies.Name = "lblCapYDies"
        Me.lblCapYDies.Size = New System.Drawing.Size(34, 13)
        Me.lblCapYDies.TabIndex = 21
        Me.lblCapYDies.Text = "Rows"
        '
        'lblXPitch
        '
        Me.lblXPitch.AutoSize = True
        Me.lblXPitch.BackColor = System.Drawing.SystemColors.Control
        Me.lblXPitch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblXPitch.Location = New System.Drawing.Point(200, 276)
        Me.lblXPitch.Name = "lblXPitch"
        Me.lblXPitch.Size = New System.Drawing.Size(69, 13)
        Me.lblXPitch.TabIndex = 23
        Me.lblXPitch.Text = "Column Pitch"
        '
        'lblCapYDiePitch
        '
        Me.lblCapYDiePitch.AutoSize = True
        Me.lblCapYDiePitch.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapYDiePitch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapYDiePitch.Location = New System.Drawing.Point(199, 296)
        Me.lblCapYDiePitch.Name = "lblCapYDiePitch"
        Me.lblCapYDiePitch.Size = New System.Drawing.Size(56, 13)
        Me.lblCapYDiePitch.TabIndex = 25
        Me.lblCapYDiePitch.Text = "Row Pitch"
        '
        'lblCapRefX
        '
        Me.lblCapRefX.AutoSize = True
        Me.lblCapRefX.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapRefX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapRefX.Location = New System.Drawing.Point(199, 316)
        Me.lblCapRefX.Name = "lblCapRefX"
        Me.lblCapRefX.Size = New System.Drawing.Size(71, 13)
        Me.lblCapRefX.TabIndex = 27
        Me.lblCapRefX.Text = "Ref Col Die #"
        '
        'lblCapRefY
        '
        Me.lblCapRefY.AutoSize = True
        Me.lblCapRefY.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapRefY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapRefY.Location = New System.Drawing.Point(199, 336)
        Me.lblCapRefY.Name = "lblCapRefY"
        Me.lblCapRefY.Size = New System.Drawing.Size(78, 13)
        Me.lblCapRefY.TabIndex = 29
        Me.lblCapRefY.Text = "Ref Row Die #"
        '
        'lblCapRefXPos
        '
        Me.lblCapRefXPos.AutoSize = True
        Me.lblCapRefXPos.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapRefXPos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapRefXPos.Location = New System.Drawing.Point(199, 356)
        Me.lblCapRefXPos.Name = "lblCapRefXPos"
        Me.lblCapRefXPos.Size = New System.Drawing.Size(63, 13)
        Me.lblCapRefXPos.TabIndex = 31
        Me.lblCapRefXPos.Text = "Ref Col Pos"
        '
        'lblCapParent
        '
        Me.lblCapParent.AutoSize = True
        Me.lblCapParent.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapParent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapParent.Location = New System.Drawing.Point(197, 140)
        Me.lblCapParent.Name = "lblCapParent"
        Me.lblCapParent.Size = New System.Drawing.Size(38, 13)
        Me.lblCapParent.TabIndex = 10
        Me.lblCapParent.Text = "Parent"
        '
        'lblCapRefYPos
        '
        Me.lblCapRefYPos.AutoSize = True
        Me.lblCapRefYPos.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapRefYPos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapRefYPos.Location = New System.Drawing.Point(199, 376)
        Me.lblCapRefYPos.Name = "lblCapRefYPos"
        Me.lblCapRefYPos.Size = New System.Drawing.Size(70, 13)
        Me.lblCapRefYPos.TabIndex = 33
        Me.lblCapRefYPos.Text = "Ref Row Pos"
        '
        'lblCapWaferBlocks
        '
        Me.lblCapWaferBlocks.AutoSize = True
        Me.lblCapWaferBlocks.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapWaferBlocks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapWaferBlocks.Location = New System.Drawing.Point(2, 100)
        Me.lblCapWaferBlocks.Name = "lblCapWaferBlocks"
        Me.lblCapWaferBlocks.Size = New System.Drawing.Size(71, 13)
        Me.lblCapWaferBlocks.TabIndex = 2
        Me.lblCapWaferBlocks.Text = "Wafer Blocks"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(413, 109)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(57, 43)
        Me.PictureBox1.TabIndex = 52
        Me.PictureBox1.TabStop = False
        '
        'frmWaferDescription
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(564, 459)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txtBlockName)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.txtPrefix)
        Me.Controls.Add(Me.txtColor)
        Me.Controls.Add(Me.cmdColorSelect)
        Me.Controls.Add(Me.txtXDies)
        Me.Controls.Add(Me.txtYDies)
        Me.Controls.Add(Me.txtXPitch)
        Me.Controls.Add(Me.txtYPitch)
        Me.Controls.Add(Me.txtRefX)
        Me.Controls.Add(Me.txtRefY)
        Me.Controls.Add(Me.txtRefXPos)
        Me.Controls.Add(Me.txtRefYPos)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdAddChild)
        Me.Controls.Add(Me.fmeCommonSettings)
        Me.Controls.Add(Me.cmdBuildWaferSetup)
        Me.Controls.Add(Me.cmdCalculateRefXYPos)
        Me.Controls.Add(Me.cmdRemoveBlock)
        Me.Controls.Add(Me.cmdAddBlock)
        Me.Controls.Add(Me.tvWFBlocks)
        Me.Controls.Add(Me.lblParent)
        Me.Controls.Add(Me.lblCapWfBlockName)
        Me.Controls.Add(Me.lblCapComment)
        Me.Controls.Add(Me.lblCapPrefix)
        Me.Controls.Add(Me.lblCapColor)
        Me.Controls.Add(Me.lblCapXDies)
        Me.Controls.Add(Me.lblCapYDies)
        Me.Controls.Add(Me.lblXPitch)
        Me.Controls.Add(Me.lblCapYDiePitch)
        Me.Controls.Add(Me.lblCapRefX)
        Me.Controls.Add(Me.lblCapRefY)
        Me.Controls.Add(Me.lblCapRefXPos)
        Me.Controls.Add(Me.lblCapParent)
        Me.Controls.Add(Me.lblCapRefYPos)
        Me.Controls.Add(Me.lblCapWaferBlocks)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "frmWaferDescription"
        Me.Text = "Wafer Structures"
        Me.fmeCommonSettings.ResumeLayout(False)
        Me.fmeCommonSettings.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents shpRefBlock As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Private WithEvents ShpRefBlock2 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Private WithEvents shpWafer As Microsoft.VisualBasic.PowerPacks.OvalShape
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
#End Region
End Class
