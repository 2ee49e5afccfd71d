<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWaferDescription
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
    Public WithEvents LblWaferAngle As System.Windows.Forms.Label
    Public WithEvents lblCapMapNumber As System.Windows.Forms.Label
    Public WithEvents lblCapProductionORder As System.Windows.Forms.Label
    Public WithEvents lblCapOperatorDescription As System.Windows.Forms.Label
    Public WithEvents lblCapWaferSize As System.Windows.Forms.Label
    Public WithEvents lblCapWaferSN As System.Windows.Forms.Label
    Public WithEvents fmeCommonSettings As System.Windows.Forms.GroupBox
    Public WithEvents cmdBuildWaferSetup As System.Windows.Forms.Button
    Public WithEvents cmdCalculateRefXYPos As System.Windows.Forms.Button
    Public WithEvents txtRefYPos As System.Windows.Forms.TextBox
    Public WithEvents txtRefXPos As System.Windows.Forms.TextBox
    Public WithEvents txtRefY As System.Windows.Forms.TextBox
    Public WithEvents txtRefX As System.Windows.Forms.TextBox
    Public WithEvents txtYPitch As System.Windows.Forms.TextBox
    Public WithEvents txtXPitch As System.Windows.Forms.TextBox
    Public WithEvents txtYDies As System.Windows.Forms.TextBox
    Public WithEvents txtXDies As System.Windows.Forms.TextBox
    Public WithEvents cmdColorSelect As System.Windows.Forms.Button
    Public WithEvents txtColor As System.Windows.Forms.TextBox
    Public WithEvents txtPrefix As System.Windows.Forms.TextBox
    Public WithEvents txtComment As System.Windows.Forms.TextBox
    Public WithEvents txtBlockName As System.Windows.Forms.TextBox
    Public WithEvents cmdRemoveBlock As System.Windows.Forms.Button
    Public WithEvents cmdAddBlock As System.Windows.Forms.Button
    Public WithEvents tvWFBlocks As System.Windows.Forms.TreeView
    Public WithEvents lblCapRefYPos As System.Windows.Forms.Label
    Public WithEvents lblParent As System.Windows.Forms.Label
    Public WithEvents lblCapParent As System.Windows.Forms.Label
    Public WithEvents lblCapRefXPos As System.Windows.Forms.Label
    Public WithEvents lblCapRefY As System.Windows.Forms.Label
    Public WithEvents lblCapRefX As System.Windows.Forms.Label
    Public WithEvents lblCapYDiePitch As System.Windows.Forms.Label
    Public WithEvents lblXPitch As System.Windows.Forms.Label
    Public WithEvents lblCapYDies As System.Windows.Forms.Label
    Public WithEvents lblCapXDies As System.Windows.Forms.Label
    Public WithEvents lblCapColor As System.Windows.Forms.Label
    Public WithEvents lblCapPrefix As System.Windows.Forms.Label
    Public WithEvents lblCapComment As System.Windows.Forms.Label
    Public WithEvents lblCapWfBlockName As System.Windows.Forms.Label
    Public WithEvents lblCapWaferBlocks As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWaferDescription))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.shpRefBlock = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.shpWafer = New Microsoft.VisualBasic.PowerPacks.OvalShape()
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
        Me.LblWaferAngle = New System.Windows.Forms.Label()
        Me.lblCapMapNumber = New System.Windows.Forms.Label()
        Me.lblCapProductionORder = New System.Windows.Forms.Label()
        Me.lblCapOperatorDescription = New System.Windows.Forms.Label()
        Me.lblCapWaferSize = New System.Windows.Forms.Label()
        Me.lblCapWaferSN = New System.Windows.Forms.Label()
        Me.cmdBuildWaferSetup = New System.Windows.Forms.Button()
        Me.cmdCalculateRefXYPos = New System.Windows.Forms.Button()
        Me.txtRefYPos = New System.Windows.Forms.TextBox()
        Me.txtRefXPos = New System.Windows.Forms.TextBox()
        Me.txtRefY = New System.Windows.Forms.TextBox()
        Me.txtRefX = New System.Windows.Forms.TextBox()
        Me.txtYPitch = New System.Windows.Forms.TextBox()
        Me.txtXPitch = New System.Windows.Forms.TextBox()
        Me.txtYDies = New System.Windows.Forms.TextBox()
        Me.txtXDies = New System.Windows.Forms.TextBox()
        Me.cmdColorSelect = New System.Windows.Forms.Button()
        Me.txtColor = New System.Windows.Forms.TextBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.txtBlockName = New System.Windows.Forms.TextBox()
        Me.cmdRemoveBlock = New System.Windows.Forms.Button()
        Me.cmdAddBlock = New System.Windows.Forms.Button()
        Me.tvWFBlocks = New System.Windows.Forms.TreeView()
        Me.lblCapRefYPos = New System.Windows.Forms.Label()
        Me.lblParent = New System.Windows.Forms.Label()
        Me.lblCapParent = New System.Windows.Forms.Label()
        Me.lblCapRefXPos = New System.Windows.Forms.Label()
        Me.lblCapRefY = New System.Windows.Forms.Label()
        Me.lblCapRefX = New System.Windows.Forms.Label()
        Me.lblCapYDiePitch = New System.Windows.Forms.Label()
        Me.lblXPitch = New System.Windows.Forms.Label()
        Me.lblCapYDies = New System.Windows.Forms.Label()
        Me.lblCapXDies = New System.Windows.Forms.Label()
        Me.lblCapColor = New System.Windows.Forms.Label()
        Me.lblCapPrefix = New System.Windows.Forms.Label()
        Me.lblCapComment = New System.Windows.Forms.Label()
        Me.lblCapWfBlockName = New System.Windows.Forms.Label()
        Me.lblCapWaferBlocks = New System.Windows.Forms.Label()
        Me.cmbWaferInfo = New System.Windows.Forms.ComboBox()
        Me.cmbTestGroup = New System.Windows.Forms.ComboBox()
        Me.fmeCommonSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.shpRefBlock, Me.shpWafer})
        Me.ShapeContainer1.Size = New System.Drawing.Size(563, 482)
        Me.ShapeContainer1.TabIndex = 1
        Me.ShapeContainer1.TabStop = False
        '
        'shpRefBlock
        '
        Me.shpRefBlock.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.shpRefBlock.BorderColor = System.Drawing.Color.Red
        Me.shpRefBlock.FillColor = System.Drawing.Color.Blue
        Me.shpRefBlock.Location = New System.Drawing.Point(446, 306)
        Me.shpRefBlock.Name = "shpRefBlock"
        Me.shpRefBlock.Size = New System.Drawing.Size(1, 1)
        '
        'shpWafer
        '
        Me.shpWafer.BorderColor = System.Drawing.Color.Black
        Me.shpWafer.FillColor = System.Drawing.Color.Black
        Me.shpWafer.Location = New System.Drawing.Point(374, 260)
        Me.shpWafer.Name = "shpWafer"
        Me.shpWafer.Size = New System.Drawing.Size(167, 167)
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(521, 438)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(39, 37)
        Me.cmdSave.TabIndex = 35
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmdAddChild
        '
        Me.cmdAddChild.Location = New System.Drawing.Point(119, 442)
        Me.cmdAddChild.Name = "cmdAddChild"
        Me.cmdAddChild.Size = New System.Drawing.Size(73, 31)
        Me.cmdAddChild.TabIndex = 5
        Me.cmdAddChild.Text = "Add Child"
        '
        'fmeCommonSettings
        '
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
        Me.fmeCommonSettings.Controls.Add(Me.LblWaferAngle)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapMapNumber)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapProductionORder)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapOperatorDescription)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapWaferSize)
        Me.fmeCommonSettings.Controls.Add(Me.lblCapWaferSN)
        Me.fmeCommonSettings.Location = New System.Drawing.Point(2, 0)
        Me.fmeCommonSettings.Name = "fmeCommonSettings"
        Me.fmeCommonSettings.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeCommonSettings.Size = New System.Drawing.Size(551, 130)
        Me.fmeCommonSettings.TabIndex = 0
        Me.fmeCommonSettings.TabStop = False
        Me.fmeCommonSettings.Text = "Common Settings"
        '
        'txtRefDieYOffs
        '
        Me.txtRefDieYOffs.AcceptsReturn = True
        Me.txtRefDieYOffs.Location = New System.Drawing.Point(202, 80)
        Me.txtRefDieYOffs.MaxLength = 0
        Me.txtRefDieYOffs.Name = "txtRefDieYOffs"
        Me.txtRefDieYOffs.Size = New System.Drawing.Size(91, 20)
        Me.txtRefDieYOffs.TabIndex = 8
        Me.txtRefDieYOffs.Text = "0"
        '
        'txtRefDieXOffs
        '
        Me.txtRefDieXOffs.AcceptsReturn = True
        Me.txtRefDieXOffs.Location = New System.Drawing.Point(108, 80)
        Me.txtRefDieXOffs.MaxLength = 0
        Me.txtRefDieXOffs.Name = "txtRefDieXOffs"
        Me.txtRefDieXOffs.Size = New System.Drawing.Size(91, 20)
        Me.txtRefDieXOffs.TabIndex = 7
        Me.txtRefDieXOffs.Text = "0"
        '
        'cmdSetRefDieOffs
        '
        Me.cmdSetRefDieOffs.Location = New System.Drawing.Point(4, 80)
        Me.cmdSetRefDieOffs.Name = "cmdSetRefDieOffs"
        Me.cmdSetRefDieOffs.Size = New System.Drawing.Size(103, 23)
        Me.cmdSetRefDieOffs.TabIndex = 6
        Me.cmdSetRefDieOffs.Text = "Set Ref Die Offs"
        '
        'cmdRemoveMap
        '
        Me.cmdRemoveMap.AutoSize = True
        Me.cmdRemoveMap.Location = New System.Drawing.Point(464, 56)
        Me.cmdRemoveMap.Name = "cmdRemoveMap"
        Me.cmdRemoveMap.Size = New System.Drawing.Size(81, 23)
        Me.cmdRemoveMap.TabIndex = 15
        Me.cmdRemoveMap.Text = "Remove Map"
        '
        'cmbMapNumber
        '
        Me.cmbMapNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMapNumber.Location = New System.Drawing.Point(386, 32)
        Me.cmbMapNumber.Name = "cmbMapNumber"
        Me.cmbMapNumber.Size = New System.Drawing.Size(159, 21)
        Me.cmbMapNumber.TabIndex = 13
        '
        'cmdAddMap
        '
        Me.cmdAddMap.AutoSize = True
        Me.cmdAddMap.Location = New System.Drawing.Point(386, 56)
        Me.cmdAddMap.Name = "cmdAddMap"
        Me.cmdAddMap.Size = New System.Drawing.Size(77, 23)
        Me.cmdAddMap.TabIndex = 14
        Me.cmdAddMap.Text = "Add Map"
        '
        'cmbProdOrder
        '
        Me.cmbProdOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProdOrder.Items.AddRange(New Object() {"Col->Row", "Row->Col"})
        Me.cmbProdOrder.Location = New System.Drawing.Point(424, 10)
        Me.cmbProdOrder.Name = "cmbProdOrder"
        Me.cmbProdOrder.Size = New System.Drawing.Size(121, 21)
        Me.cmbProdOrder.TabIndex = 11
        '
        'txtOperatorDesc
        '
        Me.txtOperatorDesc.AcceptsReturn = True
        Me.txtOperatorDesc.Location = New System.Drawing.Point(108, 38)
        Me.txtOperatorDesc.MaxLength = 0
        Me.txtOperatorDesc.Name = "txtOperatorDesc"
        Me.txtOperatorDesc.Size = New System.Drawing.Size(81, 20)
        Me.txtOperatorDesc.TabIndex = 3
        Me.txtOperatorDesc.Text = "?"
        '
        'txtWaferSize
        '
        Me.txtWaferSize.AcceptsReturn = True
        Me.txtWaferSize.Location = New System.Drawing.Point(108, 17)
        Me.txtWaferSize.MaxLength = 0
        Me.txtWaferSize.Name = "txtWaferSize"
        Me.txtWaferSize.Size = New System.Drawing.Size(81, 20)
        Me.txtWaferSize.TabIndex = 1
        Me.txtWaferSize.Text = "100"
        '
        'txtWaferSN
        '
        Me.txtWaferSN.AcceptsReturn = True
        Me.txtWaferSN.Location = New System.Drawing.Point(108, 58)
        Me.txtWaferSN.MaxLength = 0
        Me.txtWaferSN.Name = "txtWaferSN"
        Me.txtWaferSN.Size = New System.Drawing.Size(185, 20)
        Me.txtWaferSN.TabIndex = 5
        '
        'LblWaferAngle
        '
        Me.LblWaferAngle.Location = New System.Drawing.Point(6, 110)
        Me.LblWaferAngle.Name = "LblWaferAngle"
        Me.LblWaferAngle.Size = New System.Drawing.Size(526, 15)
        Me.LblWaferAngle.TabIndex = 9
        Me.LblWaferAngle.Text = "Wafer Angle :"
        '
        'lblCapMapNumber
        '
        Me.lblCapMapNumber.AutoSize = True
        Me.lblCapMapNumber.Location = New System.Drawing.Point(331, 34)
        Me.lblCapMapNumber.Name = "lblCapMapNumber"
        Me.lblCapMapNumber.Size = New System.Drawing.Size(33, 13)
        Me.lblCapMapNumber.TabIndex = 12
        Me.lblCapMapNumber.Text = "Maps"
        '
        'lblCapProductionORder
        '
        Me.lblCapProductionORder.AutoSize = True
        Me.lblCapProductionORder.Location = New System.Drawing.Point(331, 13)
        Me.lblCapProductionORder.Name = "lblCapProductionORder"
        Me.lblCapProductionORder.Size = New System.Drawing.Size(87, 13)
        Me.lblCapProductionORder.TabIndex = 10
        Me.lblCapProductionORder.Text = "Production Order"
        '
        'lblCapOperatorDescription
        '
        Me.lblCapOperatorDescription.AutoSize = True
        Me.lblCapOperatorDescription.Location = New System.Drawing.Point(6, 41)
        Me.lblCapOperatorDescription.Name = "lblCapOperatorDescription"
        Me.lblCapOperatorDescription.Size = New System.Drawing.Size(104, 13)
        Me.lblCapOperatorDescription.TabIndex = 2
        Me.lblCapOperatorDescription.Text = "Operator Description"
        '
        'lblCapWaferSize
        '
        Me.lblCapWaferSize.AutoSize = True
        Me.lblCapWaferSize.Location = New System.Drawing.Point(6, 18)
        Me.lblCapWaferSize.Name = "lblCapWaferSize"
        Me.lblCapWaferSize.Size = New System.Drawing.Size(59, 13)
        Me.lblCapWaferSize.TabIndex = 0
        Me.lblCapWaferSize.Text = "Wafer Size"
        '
        'lblCapWaferSN
        '
        Me.lblCapWaferSN.AutoSize = True
        Me.lblCapWaferSN.Location = New System.Drawing.Point(6, 62)
        Me.lblCapWaferSN.Name = "lblCapWaferSN"
        Me.lblCapWaferSN.Size = New System.Drawing.Size(76, 13)
        Me.lblCapWaferSN.TabIndex = 4
        Me.lblCapWaferSN.Text = "Wafer SN App"
        '
        'cmdBuildWaferSetup
        '
        Me.cmdBuildWaferSetup.Location = New System.Drawing.Point(385, 438)
        Me.cmdBuildWaferSetup.Name = "cmdBuildWaferSetup"
        Me.cmdBuildWaferSetup.Size = New System.Drawing.Size(135, 37)
        Me.cmdBuildWaferSetup.TabIndex = 34
        Me.cmdBuildWaferSetup.Text = "Build Wafer Map"
        '
        'cmdCalculateRefXYPos
        '
        Me.cmdCalculateRefXYPos.Location = New System.Drawing.Point(204, 442)
        Me.cmdCalculateRefXYPos.Name = "cmdCalculateRefXYPos"
        Me.cmdCalculateRefXYPos.Size = New System.Drawing.Size(175, 31)
        Me.cmdCalculateRefXYPos.TabIndex = 33
        Me.cmdCalculateRefXYPos.Text = "Calculate Ref X and Y Pos"
        '
        'txtRefYPos
        '
        Me.txtRefYPos.AcceptsReturn = True
        Me.txtRefYPos.Location = New System.Drawing.Point(273, 415)
        Me.txtRefYPos.MaxLength = 0
        Me.txtRefYPos.Name = "txtRefYPos"
        Me.txtRefYPos.Size = New System.Drawing.Size(85, 20)
        Me.txtRefYPos.TabIndex = 32
        Me.txtRefYPos.Text = "Text1"
        '
        'txtRefXPos
        '
        Me.txtRefXPos.AcceptsReturn = True
        Me.txtRefXPos.Location = New System.Drawing.Point(273, 394)
        Me.txtRefXPos.MaxLength = 0
        Me.txtRefXPos.Name = "txtRefXPos"
        Me.txtRefXPos.Size = New System.Drawing.Size(85, 20)
        Me.txtRefXPos.TabIndex = 30
        Me.txtRefXPos.Text = "Text1"
        '
        'txtRefY
        '
        Me.txtRefY.AcceptsReturn = True
        Me.txtRefY.Location = New System.Drawing.Point(273, 373)
        Me.txtRefY.MaxLength = 0
        Me.txtRefY.Name = "txtRefY"
        Me.txtRefY.Size = New System.Drawing.Size(85, 20)
        Me.txtRefY.TabIndex = 28
        Me.txtRefY.Text = "Text1"
        '
        'txtRefX
        '
        Me.txtRefX.AcceptsReturn = True
        Me.txtRefX.Location = New System.Drawing.Point(273, 352)
        Me.txtRefX.MaxLength = 0
        Me.txtRefX.Name = "txtRefX"
        Me.txtRefX.Size = New System.Drawing.Size(85, 20)
        Me.txtRefX.TabIndex = 26
        Me.txtRefX.Text = "Text1"
        '
        'txtYPitch
        '
        Me.txtYPitch.AcceptsReturn = True
        Me.txtYPitch.Location = New System.Drawing.Point(273, 331)
        Me.txtYPitch.MaxLength = 0
        Me.txtYPitch.Name = "txtYPitch"
        Me.txtYPitch.Size = New System.Drawing.Size(85, 20)
        Me.txtYPitch.TabIndex = 24
        Me.txtYPitch.Text = "Text1"
        '
        'txtXPitch
        '
        Me.txtXPitch.AcceptsReturn = True
        Me.txtXPitch.Location = New System.Drawing.Point(273, 310)
        Me.txtXPitch.MaxLength = 0
        Me.txtXPitch.Name = "txtXPitch"
        Me.txtXPitch.Size = New System.Drawing.Size(85, 20)
        Me.txtXPitch.TabIndex = 22
        Me.txtXPitch.Text = "Text1"
        '
        'txtYDies
        '
        Me.txtYDies.AcceptsReturn = True
        Me.txtYDies.Location = New System.Drawing.Point(273, 289)
        Me.txtYDies.MaxLength = 0
        Me.txtYDies.Name = "txtYDies"
        Me.txtYDies.Size = New System.Drawing.Size(85, 20)
        Me.txtYDies.TabIndex = 20
        Me.txtYDies.Text = "Text1"
        '
        'txtXDies
        '
        Me.txtXDies.AcceptsReturn = True
        Me.txtXDies.Location = New System.Drawing.Point(273, 268)
        Me.txtXDies.MaxLength = 0
        Me.txtXDies.Name = "txtXDies"
        Me.txtXDies.Size = New System.Drawing.Size(85, 20)
        Me.txtXDies.TabIndex = 18
        Me.txtXDies.Text = "Text1"
        '
        'cmdColorSelect
        '
        Me.cmdColorSelect.AutoSize = True
        Me.cmdColorSelect.Enabled = False
        Me.cmdColorSelect.Location = New System.Drawing.Point(360, 230)
        Me.cmdColorSelect.Name = "cmdColorSelect"
        Me.cmdColorSelect.Size = New System.Drawing.Size(175, 23)
        Me.cmdColorSelect.TabIndex = 16
        Me.cmdColorSelect.Text = "Select"
        '
        'txtColor
        '
        Me.txtColor.AcceptsReturn = True
        Me.txtColor.Location = New System.Drawing.Point(271, 230)
        Me.txtColor.MaxLength = 0
        Me.txtColor.Name = "txtColor"
        Me.txtColor.Size = New System.Drawing.Size(85, 20)
        Me.txtColor.TabIndex = 15
        Me.txtColor.Text = "Text1"
        '
        'txtPrefix
        '
        Me.txtPrefix.AcceptsReturn = True
        Me.txtPrefix.Location = New System.Drawing.Point(271, 209)
        Me.txtPrefix.MaxLength = 0
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(95, 20)
        Me.txtPrefix.TabIndex = 13
        Me.txtPrefix.Text = "Text1"
        '
        'txtComment
        '
        Me.txtComment.AcceptsReturn = True
        Me.txtComment.Location = New System.Drawing.Point(271, 188)
        Me.txtComment.MaxLength = 0
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(263, 20)
        Me.txtComment.TabIndex = 11
        Me.txtComment.Text = "Text1"
        '
        'txtBlockName
        '
        Me.txtBlockName.AcceptsReturn = True
        Me.txtBlockName.Location = New System.Drawing.Point(271, 146)
        Me.txtBlockName.MaxLength = 0
        Me.txtBlockName.Name = "txtBlockName"
        Me.txtBlockName.Size = New System.Drawing.Size(85, 20)
        Me.txtBlockName.TabIndex = 7
        Me.txtBlockName.Text = "Text1"
        '
        'cmdRemoveBlock
        '
        Me.cmdRemoveBlock.Location = New System.Drawing.Point(5, 442)
        Me.cmdRemoveBlock.Name = "cmdRemoveBlock"
        Me.cmdRemoveBlock.Size = New System.Drawing.Size(57, 31)
        Me.cmdRemoveBlock.TabIndex = 3
        Me.cmdRemoveBlock.Text = "Remove"
        '
        'cmdAddBlock
        '
        Me.cmdAddBlock.Location = New System.Drawing.Point(62, 442)
        Me.cmdAddBlock.Name = "cmdAddBlock"
        Me.cmdAddBlock.Size = New System.Drawing.Size(57, 31)
        Me.cmdAddBlock.TabIndex = 4
        Me.cmdAddBlock.Text = "Add"
        '
        'tvWFBlocks
        '
        Me.tvWFBlocks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvWFBlocks.HideSelection = False
        Me.tvWFBlocks.LabelEdit = True
        Me.tvWFBlocks.Location = New System.Drawing.Point(5, 158)
        Me.tvWFBlocks.Name = "tvWFBlocks"
        Me.tvWFBlocks.Size = New System.Drawing.Size(171, 283)
        Me.tvWFBlocks.TabIndex = 2
        '
        'lblCapRefYPos
        '
        Me.lblCapRefYPos.AutoSize = True
        Me.lblCapRefYPos.Location = New System.Drawing.Point(182, 418)
        Me.lblCapRefYPos.Name = "lblCapRefYPos"
        Me.lblCapRefYPos.Size = New System.Drawing.Size(70, 13)
        Me.lblCapRefYPos.TabIndex = 31
        Me.lblCapRefYPos.Text = "Ref Row Pos"
        '
        'lblParent
        '
        Me.lblParent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblParent.Location = New System.Drawing.Point(271, 167)
        Me.lblParent.Name = "lblParent"
        Me.lblParent.Size = New System.Drawing.Size(85, 19)
        Me.lblParent.TabIndex = 9
        Me.lblParent.Text = "-"
        '
        'lblCapParent
        '
        Me.lblCapParent.AutoSize = True
        Me.lblCapParent.Location = New System.Drawing.Point(182, 168)
        Me.lblCapParent.Name = "lblCapParent"
        Me.lblCapParent.Size = New System.Drawing.Size(38, 13)
        Me.lblCapParent.TabIndex = 8
        Me.lblCapParent.Text = "Parent"
        '
        'lblCapRefXPos
        '
        Me.lblCapRefXPos.AutoSize = True
        Me.lblCapRefXPos.Location = New System.Drawing.Point(182, 397)
        Me.lblCapRefXPos.Name = "lblCapRefXPos"
        Me.lblCapRefXPos.Size = New System.Drawing.Size(63, 13)
        Me.lblCapRefXPos.TabIndex = 29
        Me.lblCapRefXPos.Text = "Ref Col Pos"
        '
        'lblCapRefY
        '
        Me.lblCapRefY.AutoSize = True
        Me.lblCapRefY.Location = New System.Drawing.Point(182, 376)
        Me.lblCapRefY.Name = "lblCapRefY"
        Me.lblCapRefY.Size = New System.Drawing.Size(78, 13)
        Me.lblCapRefY.TabIndex = 27
        Me.lblCapRefY.Text = "Ref Row Die #"
        '
        'lblCapRefX
        '
        Me.lblCapRefX.AutoSize = True
        Me.lblCapRefX.Location = New System.Drawing.Point(182, 355)
        Me.lblCapRefX.Name = "lblCapRefX"
        Me.lblCapRefX.Size = New System.Drawing.Size(71, 13)
        Me.lblCapRefX.TabIndex = 25
        Me.lblCapRefX.Text = "Ref Col Die #"
        '
        'lblCapYDiePitch
        '
        Me.lblCapYDiePitch.AutoSize = True
        Me.lblCapYDiePitch.Location = New System.Drawing.Point(182, 334)
        Me.lblCapYDiePitch.Name = "lblCapYDiePitch"
        Me.lblCapYDiePitch.Size = New System.Drawing.Size(56, 13)
        Me.lblCapYDiePitch.TabIndex = 23
        Me.lblCapYDiePitch.Text = "Row Pitch"
        '
        'lblXPitch
        '
        Me.lblXPitch.AutoSize = True
        Me.lblXPitch.Location = New System.Drawing.Point(182, 313)
        Me.lblXPitch.Name = "lblXPitch"
        Me.lblXPitch.Size = New System.Drawing.Size(69, 13)
        Me.lblXPitch.TabIndex = 21
        Me.lblXPitch.Text = "Column Pitch"
        '
        'lblCapYDies
        '
        Me.lblCapYDies.AutoSize = True
        Me.lblCapYDies.Location = New System.Drawing.Point(182, 292)
        Me.lblCapYDies.Name = "lblCapYDies"
        Me.lblCapYDies.Size = New System.Drawing.Size(34, 13)
        Me.lblCapYDies.TabIndex = 19
        Me.lblCapYDies.Text = "Rows"
        '
        'lblCapXDies
        '
        Me.lblCapXDies.AutoSize = True
        Me.lblCapXDies.Location = New System.Drawing.Point(182, 271)
        Me.lblCapXDies.Name = "lblCapXDies"
        Me.lblCapXDies.Size = New System.Drawing.Size(47, 13)
        Me.lblCapXDies.TabIndex = 17
        Me.lblCapXDies.Text = "Columns"
        '
        'lblCapColor
        '
        Me.lblCapColor.AutoSize = True
        Me.lblCapColor.Location = New System.Drawing.Point(182, 233)
        Me.lblCapColor.Name = "lblCapColor"
        Me.lblCapColor.Size = New System.Drawing.Size(31, 13)
        Me.lblCapColor.TabIndex = 14
        Me.lblCapColor.Text = "Color"
        '
        'lblCapPrefix
        '
        Me.lblCapPrefix.AutoSize = True
        Me.lblCapPrefix.Location = New System.Drawing.Point(182, 212)
        Me.lblCapPrefix.Name = "lblCapPrefix"
        Me.lblCapPrefix.Size = New System.Drawing.Size(90, 13)
        Me.lblCapPrefix.TabIndex = 12
        Me.lblCapPrefix.Text = "Enumerator Prefix"
        '
        'lblCapComment
        '
        Me.lblCapComment.AutoSize = True
        Me.lblCapComment.Location = New System.Drawing.Point(182, 191)
        Me.lblCapComment.Name = "lblCapComment"
        Me.lblCapComment.Size = New System.Drawing.Size(51, 13)
        Me.lblCapComment.TabIndex = 10
        Me.lblCapComment.Text = "Comment"
        '
        'lblCapWfBlockName
        '
        Me.lblCapWfBlockName.AutoSize = True
        Me.lblCapWfBlockName.Location = New System.Drawing.Point(182, 149)
        Me.lblCapWfBlockName.Name = "lblCapWfBlockName"
        Me.lblCapWfBlockName.Size = New System.Drawing.Size(65, 13)
        Me.lblCapWfBlockName.TabIndex = 6
        Me.lblCapWfBlockName.Text = "Block Name"
        '
        'lblCapWaferBlocks
        '
        Me.lblCapWaferBlocks.AutoSize = True
        Me.lblCapWaferBlocks.Location = New System.Drawing.Point(3, 140)
        Me.lblCapWaferBlocks.Name = "lblCapWaferBlocks"
        Me.lblCapWaferBlocks.Size = New System.Drawing.Size(71, 13)
        Me.lblCapWaferBlocks.TabIndex = 1
        Me.lblCapWaferBlocks.Text = "Wafer Blocks"
        '
        'cmbWaferInfo
        '
        Me.cmbWaferInfo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWaferInfo.Location = New System.Drawing.Point(368, 209)
        Me.cmbWaferInfo.Name = "cmbWaferInfo"
        Me.cmbWaferInfo.Size = New System.Drawing.Size(106, 21)
        Me.cmbWaferInfo.TabIndex = 16
        '
        'cmbTestGroup
        '
        Me.cmbTestGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTestGroup.Items.AddRange(New Object() {"ALL"})
        Me.cmbTestGroup.Location = New System.Drawing.Point(476, 209)
        Me.cmbTestGroup.Name = "cmbTestGroup"
        Me.cmbTestGroup.Size = New System.Drawing.Size(58, 21)
        Me.cmbTestGroup.TabIndex = 36
        '
        'frmWaferDescription
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(563, 482)
        Me.Controls.Add(Me.cmbTestGroup)
        Me.Controls.Add(Me.cmbWaferInfo)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdAddChild)
        Me.Controls.Add(Me.fmeCommonSettings)
        Me.Controls.Add(Me.cmdBuildWaferSetup)
        Me.Controls.Add(Me.cmdCalculateRefXYPos)
        Me.Controls.Add(Me.txtRefYPos)
        Me.Controls.Add(Me.txtRefXPos)
        Me.Controls.Add(Me.txtRefY)
        Me.Controls.Add(Me.txtRefX)
        Me.Controls.Add(Me.txtYPitch)
        Me.Controls.Add(Me.txtXPitch)
        Me.Controls.Add(Me.txtYDies)
        Me.Controls.Add(Me.txtXDies)
        Me.Controls.Add(Me.cmdColorSelect)
        Me.Controls.Add(Me.txtColor)
        Me.Controls.Add(Me.txtPrefix)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.txtBlockName)
        Me.Controls.Add(Me.cmdRemoveBlock)
        Me.Controls.Add(Me.cmdAddBlock)
        Me.Controls.Add(Me.tvWFBlocks)
        Me.Controls.Add(Me.lblCapRefYPos)
        Me.Controls.Add(Me.lblParent)
        Me.Controls.Add(Me.lblCapParent)
        Me.Controls.Add(Me.lblCapRefXPos)
        Me.Controls.Add(Me.lblCapRefY)
        Me.Controls.Add(Me.lblCapRefX)
        Me.Controls.Add(Me.lblCapYDiePitch)
        Me.Controls.Add(Me.lblXPitch)
        Me.Controls.Add(Me.lblCapYDies)
        Me.Controls.Add(Me.lblCapXDies)
        Me.Controls.Add(Me.lblCapColor)
        Me.Controls.Add(Me.lblCapPrefix)
        Me.Controls.Add(Me.lblCapComment)
        Me.Controls.Add(Me.lblCapWfBlockName)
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
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents shpRefBlock As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Private WithEvents shpWafer As Microsoft.VisualBasic.PowerPacks.OvalShape
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Public WithEvents cmbWaferInfo As System.Windows.Forms.ComboBox
    Public WithEvents cmbTestGroup As System.Windows.Forms.ComboBox
#End Region
End Class
