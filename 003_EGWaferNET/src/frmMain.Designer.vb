<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents _mnuOpenSetup_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuOpenSetup_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuSaveSetup_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuSaveSetup_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeparator As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDescribeWafer As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSetup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDieMap As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWaferSetup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTesterOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuProbeCardAlign As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDiagnostics As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuProbeCardLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuProbeTipClean As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuTester_7 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuLoadWafer_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuLoadWafer_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUnloadWafer As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSetFeducial As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHandler As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCalcTotalSelected As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents tbPushPin As System.Windows.Forms.CheckBox

    Public WithEvents SBar As System.Windows.Forms.StatusBar
    Public WithEvents chkBrokenBar As System.Windows.Forms.CheckBox
    Public WithEvents cmbDiesRange As System.Windows.Forms.ComboBox
    Public WithEvents chkStepUsingMap As System.Windows.Forms.CheckBox
    Public WithEvents chk1SliderMode As System.Windows.Forms.CheckBox
    Public WithEvents txtArcRadius As System.Windows.Forms.TextBox
    Public WithEvents chkArc As System.Windows.Forms.CheckBox
    Public WithEvents txtYSliderBarPitch As System.Windows.Forms.TextBox
    Public WithEvents txtXSliderBarPitch As System.Windows.Forms.TextBox
    Public WithEvents txtSetPtY1 As System.Windows.Forms.TextBox
    Public WithEvents txtSetPtX1 As System.Windows.Forms.TextBox
    Public WithEvents cmdSetPt2 As System.Windows.Forms.Button
    Public WithEvents cmdSetPt1 As System.Windows.Forms.Button
    Public WithEvents txtSlidersNumber As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdVideoBrBar As System.Windows.Forms.CheckBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents fmeBrokenBar As System.Windows.Forms.GroupBox
    Public WithEvents tmrRestartTest As System.Windows.Forms.Timer
    Public WithEvents cmdZeroInBlock As System.Windows.Forms.Button
    Public WithEvents _cmdNextRow_0 As System.Windows.Forms.Button
    Public WithEvents txtXSlInBlock As System.Windows.Forms.TextBox
    Public WithEvents txtYSlInBlock As System.Windows.Forms.TextBox
    Public WithEvents cmdGoToSlider As System.Windows.Forms.Button
    Public WithEvents _cmdNextCol_1 As System.Windows.Forms.Button
    Public WithEvents _cmdNextCol_0 As System.Windows.Forms.Button
    Public WithEvents _cmdNextRow_1 As System.Windows.Forms.Button
    Public WithEvents cmdRefBlock As System.Windows.Forms.Button
    Public WithEvents cmbMoveToBlock As System.Windows.Forms.ComboBox
    Public WithEvents cmdUnprobe As System.Windows.Forms.Button
    Public WithEvents cmdProbe As System.Windows.Forms.Button
    Public WithEvents cmdBlockMap As System.Windows.Forms.Button
    Public WithEvents cmdVideo As System.Windows.Forms.CheckBox
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents lblBlock As System.Windows.Forms.Label
    Public WithEvents fmeWaferMovement As System.Windows.Forms.GroupBox
    Friend WithEvents NID As System.Windows.Forms.NotifyIcon
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Public WithEvents TxtReadTemp As System.Windows.Forms.TextBox
    Public WithEvents CmdReadTemp As System.Windows.Forms.Button
    Public WithEvents TxtSetTemp As System.Windows.Forms.TextBox
    Public WithEvents CmdSetTemp As System.Windows.Forms.Button
    Public cmdNextCol() As System.Windows.Forms.Button
    Public cmdNextRow() As System.Windows.Forms.Button
    Public mnuLoadWafer() As System.Windows.Forms.ToolStripMenuItem
    Public mnuOpenSetup() As System.Windows.Forms.ToolStripMenuItem
    Public mnuSaveSetup() As System.Windows.Forms.ToolStripMenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSetPt2 = New System.Windows.Forms.Button()
        Me._cmdNextRow_0 = New System.Windows.Forms.Button()
        Me._cmdNextCol_1 = New System.Windows.Forms.Button()
        Me._cmdNextCol_0 = New System.Windows.Forms.Button()
        Me._cmdNextRow_1 = New System.Windows.Forms.Button()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuWaferSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuOpenSetup_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuOpenSetup_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuSaveSetup_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuSaveSetup_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDescribeWafer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDieMap = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuTester_7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTesterOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProbeCardAlign = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDiagnostics = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProbeCardLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProbeTipClean = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHandler = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuLoadWafer_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuLoadWafer_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnloadWafer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetFeducial = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCalcTotalSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbPushPin = New System.Windows.Forms.CheckBox()
        Me.SBar = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.chkBrokenBar = New System.Windows.Forms.CheckBox()
        Me.cmbDiesRange = New System.Windows.Forms.ComboBox()
        Me.chkStepUsingMap = New System.Windows.Forms.CheckBox()
        Me.chk1SliderMode = New System.Windows.Forms.CheckBox()
        Me.fmeBrokenBar = New System.Windows.Forms.GroupBox()
        Me.txtArcRadius = New System.Windows.Forms.TextBox()
        Me.chkArc = New System.Windows.Forms.CheckBox()
        Me.txtYSliderBarPitch = New System.Windows.Forms.TextBox()
        Me.txtXSliderBarPitch = New System.Windows.Forms.TextBox()
        Me.txtSetPtY1 = New System.Windows.Forms.TextBox()
        Me.txtSetPtX1 = New System.Windows.Forms.TextBox()
        Me.cmdSetPt1 = New System.Windows.Forms.Button()
        Me.txtSlidersNumber = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdVideoBrBar = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.fmeWaferMovement = New System.Windows.Forms.GroupBox()
        Me.cmdZeroInBlock = New System.Windows.Forms.Button()
        Me.txtXSlInBlock = New System.Windows.Forms.TextBox()
        Me.txtYSlInBlock = New System.Windows.Forms.TextBox()
        Me.cmdGoToSlider = New System.Windows.Forms.Button()
        Me.cmdRefBlock = New System.Windows.Forms.Button()
        Me.cmbMoveToBlock = New System.Windows.Forms.ComboBox()
        Me.cmdUnprobe = New System.Windows.Forms.Button()
        Me.cmdProbe = New System.Windows.Forms.Button()
        Me.cmdBlockMap = New System.Windows.Forms.Button()
        Me.cmdVideo = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblBlock = New System.Windows.Forms.Label()
        Me.tmrRestartTest = New System.Windows.Forms.Timer(Me.components)
        Me.NID = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TxtReadTemp = New System.Windows.Forms.TextBox()
        Me.CmdReadTemp = New System.Windows.Forms.Button()
        Me.TxtSetTemp = New System.Windows.Forms.TextBox()
        Me.CmdSetTemp = New System.Windows.Forms.Button()
        Me.MainMenu1.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fmeBrokenBar.SuspendLayout()
        Me.fmeWaferMovement.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSetPt2
        '
        Me.cmdSetPt2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetPt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetPt2.Location = New System.Drawing.Point(6, 82)
        Me.cmdSetPt2.Name = "cmdSetPt2"
        Me.cmdSetPt2.Size = New System.Drawing.Size(87, 32)
        Me.cmdSetPt2.TabIndex = 7
        Me.cmdSetPt2.Text = "Calculate XY Pitch"
        Me.ToolTip1.SetToolTip(Me.cmdSetPt2, "Given the number of sliders. Number of sliders can then be changed.")
        Me.cmdSetPt2.UseVisualStyleBackColor = True
        '
        '_cmdNextRow_0
        '
        Me._cmdNextRow_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdNextRow_0.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdNextRow_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdNextRow_0.Location = New System.Drawing.Point(51, 20)
        Me._cmdNextRow_0.Name = "_cmdNextRow_0"
        Me._cmdNextRow_0.Size = New System.Drawing.Size(41, 31)
        Me._cmdNextRow_0.TabIndex = 1
        Me._cmdNextRow_0.Text = "^"
        Me.ToolTip1.SetToolTip(Me._cmdNextRow_0, "move to different die")
        Me._cmdNextRow_0.UseVisualStyleBackColor = True
        '
        '_cmdNextCol_1
        '
        Me._cmdNextCol_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdNextCol_1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdNextCol_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdNextCol_1.Location = New System.Drawing.Point(94, 53)
        Me._cmdNextCol_1.Name = "_cmdNextCol_1"
        Me._cmdNextCol_1.Size = New System.Drawing.Size(41, 31)
        Me._cmdNextCol_1.TabIndex = 5
        Me._cmdNextCol_1.Text = ">"
        Me.ToolTip1.SetToolTip(Me._cmdNextCol_1, "move to different row")
        Me._cmdNextCol_1.UseVisualStyleBackColor = True
        '
        '_cmdNextCol_0
        '
        Me._cmdNextCol_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdNextCol_0.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdNextCol_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdNextCol_0.Location = New System.Drawing.Point(8, 53)
        Me._cmdNextCol_0.Name = "_cmdNextCol_0"
        Me._cmdNextCol_0.Size = New System.Drawing.Size(41, 31)
        Me._cmdNextCol_0.TabIndex = 3
        Me._cmdNextCol_0.Text = "<"
        Me.ToolTip1.SetToolTip(Me._cmdNextCol_0, "move to different row")
        Me._cmdNextCol_0.UseVisualStyleBackColor = True
        '
        '_cmdNextRow_1
        '
        Me._cmdNextRow_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdNextRow_1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdNextRow_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdNextRow_1.Location = New System.Drawing.Point(51, 85)
        Me._cmdNextRow_1.Name = "_cmdNextRow_1"
        Me._cmdNextRow_1.Size = New System.Drawing.Size(41, 31)
        Me._cmdNextRow_1.TabIndex = 7
        Me._cmdNextRow_1.Text = "v"
        Me.ToolTip1.SetToolTip(Me._cmdNextRow_1, "move to different die")
        Me._cmdNextRow_1.UseVisualStyleBackColor = True
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWaferSetup, Me._mnuTester_7, Me.mnuHandler, Me.mnuCalcTotalSelected})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(443, 24)
        Me.MainMenu1.TabIndex = 0
        '
        'mnuWaferSetup
        '
        Me.mnuWaferSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuOpenSetup_0, Me._mnuOpenSetup_1, Me._mnuSaveSetup_0, Me._mnuSaveSetup_1, Me.mnuSeparator, Me.mnuDescribeWafer, Me.mnuSetup, Me.mnuDieMap})
        Me.mnuWaferSetup.Name = "mnuWaferSetup"
        Me.mnuWaferSetup.Size = New System.Drawing.Size(83, 20)
        Me.mnuWaferSetup.Text = "Wafer Setup"
        '
        '_mnuOpenSetup_0
        '
        Me._mnuOpenSetup_0.Name = "_mnuOpenSetup_0"
        Me._mnuOpenSetup_0.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me._mnuOpenSetup_0.Size = New System.Drawing.Size(156, 22)
        Me._mnuOpenSetup_0.Text = "&New"
        '
        '_mnuOpenSetup_1
        '
        Me._mnuOpenSetup_1.Name = "_mnuOpenSetup_1"
        Me._mnuOpenSetup_1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me._mnuOpenSetup_1.Size = New System.Drawing.Size(156, 22)
        Me._mnuOpenSetup_1.Text = "&Open"
        '
        '_mnuSaveSetup_0
        '
        Me._mnuSaveSetup_0.Name = "_mnuSaveSetup_0"
        Me._mnuSaveSetup_0.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me._mnuSaveSetup_0.Size = New System.Drawing.Size(156, 22)
        Me._mnuSaveSetup_0.Text = "&Save"
        '
        '_mnuSaveSetup_1
        '
        Me._mnuSaveSetup_1.Name = "_mnuSaveSetup_1"
        Me._mnuSaveSetup_1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me._mnuSaveSetup_1.Size = New System.Drawing.Size(156, 22)
        Me._mnuSaveSetup_1.Text = "Save &As"
        '
        'mnuSeparator
        '
        Me.mnuSeparator.Name = "mnuSeparator"
        Me.mnuSeparator.Size = New System.Drawing.Size(153, 6)
        '
        'mnuDescribeWafer
        '
        Me.mnuDescribeWafer.Name = "mnuDescribeWafer"
        Me.mnuDescribeWafer.Size = New System.Drawing.Size(156, 22)
        Me.mnuDescribeWafer.Text = "&Describe Wafer"
        '
        'mnuSetup
        '
        Me.mnuSetup.Name = "mnuSetup"
        Me.mnuSetup.Size = New System.Drawing.Size(156, 22)
        Me.mnuSetup.Text = "&Wafer Setup"
        '
        'mnuDieMap
        '
        Me.mnuDieMap.Name = "mnuDieMap"
        Me.mnuDieMap.Size = New System.Drawing.Size(156, 22)
        Me.mnuDieMap.Text = "Die &Map"
        '
        '_mnuTester_7
        '
        Me._mnuTester_7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTesterOptions, Me.mnuProbeCardAlign, Me.mnuDiagnostics, Me.mnuProbeCardLayout, Me.mnuProbeTipClean})
        Me._mnuTester_7.Name = "_mnuTester_7"
        Me._mnuTester_7.Size = New System.Drawing.Size(49, 20)
        Me._mnuTester_7.Text = "&Tester"
        '
        'mnuTesterOptions
        '
        Me.mnuTesterOptions.Name = "mnuTesterOptions"
        Me.mnuTesterOptions.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuTesterOptions.Size = New System.Drawing.Size(233, 22)
        Me.mnuTesterOptions.Text = "Op&tions"
        '
        'mnuProbeCardAlign
        '
        Me.mnuProbeCardAlign.Name = "mnuProbeCardAlign"
        Me.mnuProbeCardAlign.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuProbeCardAlign.Size = New System.Drawing.Size(233, 22)
        Me.mnuProbeCardAlign.Text = "&Probe Card Alignment"
        '
        'mnuDiagnostics
        '
        Me.mnuDiagnostics.Name = "mnuDiagnostics"
        Me.mnuDiagnostics.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuDiagnostics.Size = New System.Drawing.Size(233, 22)
        Me.mnuDiagnostics.Text = "&Diagnostics"
        '
        'mnuProbeCardLayout
        '
        Me.mnuProbeCardLayout.Name = "mnuProbeCardLayout"
        Me.mnuProbeCardLayout.Size = New System.Drawing.Size(233, 22)
        Me.mnuProbeCardLayout.Text = "&Probe Card Layout"
        '
        'mnuProbeTipClean
        '
        Me.mnuProbeTipClean.Name = "mnuProbeTipClean"
        Me.mnuProbeTipClean.Size = New System.Drawing.Size(233, 22)
        Me.mnuProbeTipClean.Text = "&Clean Probe Tips Setup"
        '
        'mnuHandler
        '
        Me.mnuHandler.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuLoadWafer_0, Me._mnuLoadWafer_1, Me.mnuUnloadWafer, Me.mnuSetFeducial})
        Me.mnuHandler.Name = "mnuHandler"
        Me.mnuHandler.Size = New System.Drawing.Size(61, 20)
        Me.mnuHandler.Text = "&Handler"
        '
        '_mnuLoadWafer_0
        '
        Me._mnuLoadWafer_0.Name = "_mnuLoadWafer_0"
        Me._mnuLoadWafer_0.Size = New System.Drawing.Size(204, 22)
        Me._mnuLoadWafer_0.Text = "&Load, Profile and Align"
        '
        '_mnuLoadWafer_1
        '
        Me._mnuLoadWafer_1.Name = "_mnuLoadWafer_1"
        Me._mnuLoadWafer_1.Size = New System.Drawing.Size(204, 22)
        Me._mnuLoadWafer_1.Text = "Load &Next Wafer"
        '
        'mnuUnloadWafer
        '
        Me.mnuUnloadWafer.Name = "mnuUnloadWafer"
        Me.mnuUnloadWafer.Size = New System.Drawing.Size(204, 22)
        Me.mnuUnloadWafer.Text = "&Unload"
        '
        'mnuSetFeducial
        '
        Me.mnuSetFeducial.Name = "mnuSetFeducial"
        Me.mnuSetFeducial.Size = New System.Drawing.Size(204, 22)
        Me.mnuSetFeducial.Text = "&Check new Wafer Center"
        '
        'mnuCalcTotalSelected
        '
        Me.mnuCalcTotalSelected.Name = "mnuCalcTotalSelected"
        Me.mnuCalcTotalSelected.Size = New System.Drawing.Size(96, 20)
        Me.mnuCalcTotalSelected.Text = "Total Selected?"
        '
        'tbPushPin
        '
        Me.tbPushPin.Appearance = System.Windows.Forms.Appearance.Button
        Me.tbPushPin.Image = My.Resources.Resources.pinicon1
        Me.tbPushPin.Location = New System.Drawing.Point(335, 31)
        Me.tbPushPin.Name = "tbPushPin"
        Me.tbPushPin.Size = New System.Drawing.Size(33, 36)
        Me.tbPushPin.TabIndex = 7
        '
        'SBar
        '
        Me.SBar.Location = New System.Drawing.Point(0, 190)
        Me.SBar.Name = "SBar"
        Me.SBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.SBar.ShowPanels = True
        Me.SBar.Size = New System.Drawing.Size(443, 23)
        Me.SBar.TabIndex = 12
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 426
        '
        'chkBrokenBar
        '
        Me.chkBrokenBar.AutoSize = True
        Me.chkBrokenBar.BackColor = System.Drawing.SystemColors.Control
        Me.chkBrokenBar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkBrokenBar.Location = New System.Drawing.Point(186, 168)
        Me.chkBrokenBar.Name = "chkBrokenBar"
        Me.chkBrokenBar.Size = New System.Drawing.Size(109, 17)
        Me.chkBrokenBar.TabIndex = 6
        Me.chkBrokenBar.Text = "Broken Bar Mode"
        Me.chkBrokenBar.UseVisualStyleBackColor = False
        '
        'cmbDiesRange
        '
        Me.cmbDiesRange.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDiesRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDiesRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDiesRange.Items.AddRange(New Object() {"Test Single Block", "Test Wafer", "Test Cassete"})
        Me.cmbDiesRange.Location = New System.Drawing.Point(9, 165)
        Me.cmbDiesRange.Name = "cmbDiesRange"
        Me.cmbDiesRange.Size = New System.Drawing.Size(127, 21)
        Me.cmbDiesRange.TabIndex = 4
        '
        'chkStepUsingMap
        '
        Me.chkStepUsingMap.AutoSize = True
        Me.chkStepUsingMap.BackColor = System.Drawing.SystemColors.Control
        Me.chkStepUsingMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStepUsingMap.Location = New System.Drawing.Point(9, 149)
        Me.chkStepUsingMap.Name = "chkStepUsingMap"
        Me.chkStepUsingMap.Size = New System.Drawing.Size(129, 17)
        Me.chkStepUsingMap.TabIndex = 3
        Me.chkStepUsingMap.Text = "Use Map for Stepping"
        Me.chkStepUsingMap.UseVisualStyleBackColor = False
        '
        'chk1SliderMode
        '
        Me.chk1SliderMode.AutoSize = True
        Me.chk1SliderMode.BackColor = System.Drawing.SystemColors.Control
        Me.chk1SliderMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk1SliderMode.Location = New System.Drawing.Point(186, 150)
        Me.chk1SliderMode.Name = "chk1SliderMode"
        Me.chk1SliderMode.Size = New System.Drawing.Size(114, 17)
        Me.chk1SliderMode.TabIndex = 5
        Me.chk1SliderMode.Text = "Single Slider Mode"
        Me.chk1SliderMode.UseVisualStyleBackColor = False
        '
        'fmeBrokenBar
        '
        Me.fmeBrokenBar.BackColor = System.Drawing.SystemColors.Control
        Me.fmeBrokenBar.Controls.Add(Me.txtArcRadius)
        Me.fmeBrokenBar.Controls.Add(Me.chkArc)
        Me.fmeBrokenBar.Controls.Add(Me.txtYSliderBarPitch)
        Me.fmeBrokenBar.Controls.Add(Me.txtXSliderBarPitch)
        Me.fmeBrokenBar.Controls.Add(Me.txtSetPtY1)
        Me.fmeBrokenBar.Controls.Add(Me.txtSetPtX1)
        Me.fmeBrokenBar.Controls.Add(Me.cmdSetPt2)
        Me.fmeBrokenBar.Controls.Add(Me.cmdSetPt1)
        Me.fmeBrokenBar.Controls.Add(Me.txtSlidersNumber)
        Me.fmeBrokenBar.Controls.Add(Me.Label1)
        Me.fmeBrokenBar.Controls.Add(Me.cmdVideoBrBar)
        Me.fmeBrokenBar.Controls.Add(Me.Label16)
        Me.fmeBrokenBar.Controls.Add(Me.Label17)
        Me.fmeBrokenBar.Controls.Add(Me.Label21)
        Me.fmeBrokenBar.Controls.Add(Me.Label22)
        Me.fmeBrokenBar.Controls.Add(Me.Label15)
        Me.fmeBrokenBar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fmeBrokenBar.Location = New System.Drawing.Point(1, 24)
        Me.fmeBrokenBar.Name = "fmeBrokenBar"
        Me.fmeBrokenBar.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeBrokenBar.Size = New System.Drawing.Size(329, 123)
        Me.fmeBrokenBar.TabIndex = 2
        Me.fmeBrokenBar.TabStop = False
        Me.fmeBrokenBar.Visible = False
        '
        'txtArcRadius
        '
        Me.txtArcRadius.AcceptsReturn = True
        Me.txtArcRadius.BackColor = System.Drawing.SystemColors.Window
        Me.txtArcRadius.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtArcRadius.Location = New System.Drawing.Point(220, 33)
        Me.txtArcRadius.MaxLength = 0
        Me.txtArcRadius.Name = "txtArcRadius"
        Me.txtArcRadius.Size = New System.Drawing.Size(57, 20)
        Me.txtArcRadius.TabIndex = 14
        Me.txtArcRadius.Text = "150000"
        '
        'chkArc
        '
        Me.chkArc.BackColor = System.Drawing.SystemColors.Control
        Me.chkArc.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkArc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArc.Location = New System.Drawing.Point(214, 17)
        Me.chkArc.Name = "chkArc"
        Me.chkArc.Size = New System.Drawing.Size(63, 17)
        Me.chkArc.TabIndex = 12
        Me.chkArc.Text = "Arc"
        Me.chkArc.UseVisualStyleBackColor = True
        '
        'txtYSliderBarPitch
        '
        Me.txtYSliderBarPitch.AcceptsReturn = True
        Me.txtYSliderBarPitch.BackColor = System.Drawing.SystemColors.Window
        Me.txtYSliderBarPitch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYSliderBarPitch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYSliderBarPitch.Location = New System.Drawing.Point(122, 99)
        Me.txtYSliderBarPitch.MaxLength = 0
        Me.txtYSliderBarPitch.Name = "txtYSliderBarPitch"
        Me.txtYSliderBarPitch.Size = New System.Drawing.Size(57, 20)
        Me.txtYSliderBarPitch.TabIndex = 11
        Me.txtYSliderBarPitch.Text = "0"
        '
        'txtXSliderBarPitch
        '
        Me.txtXSliderBarPitch.AcceptsReturn = True
        Me.txtXSliderBarPitch.BackColor = System.Drawing.SystemColors.Window
        Me.txtXSliderBarPitch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXSliderBarPitch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXSliderBarPitch.Location = New System.Drawing.Point(122, 80)
        Me.txtXSliderBarPitch.MaxLength = 0
        Me.txtXSliderBarPitch.Name = "txtXSliderBarPitch"
        Me.txtXSliderBarPitch.Size = New System.Drawing.Size(57, 20)
        Me.txtXSliderBarPitch.TabIndex = 9
        Me.txtXSliderBarPitch.Text = "0"
        '
        'txtSetPtY1
        '
        Me.txtSetPtY1.AcceptsReturn = True
        Me.txtSetPtY1.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetPtY1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetPtY1.Location = New System.Drawing.Point(122, 58)
        Me.txtSetPtY1.MaxLength = 0
        Me.txtSetPtY1.Name = "txtSetPtY1"
        Me.txtSetPtY1.Size = New System.Drawing.Size(57, 20)
        Me.txtSetPtY1.TabIndex = 6
        Me.txtSetPtY1.Text = "0"
        '
        'txtSetPtX1
        '
        Me.txtSetPtX1.AcceptsReturn = True
        Me.txtSetPtX1.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetPtX1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetPtX1.Location = New System.Drawing.Point(122, 39)
        Me.txtSetPtX1.MaxLength = 0
        Me.txtSetPtX1.Name = "txtSetPtX1"
        Me.txtSetPtX1.Size = New System.Drawing.Size(57, 20)
        Me.txtSetPtX1.TabIndex = 4
        Me.txtSetPtX1.Text = "0"
        '
        'cmdSetPt1
        '
        Me.cmdSetPt1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetPt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetPt1.Location = New System.Drawing.Point(6, 41)
        Me.cmdSetPt1.Name = "cmdSetPt1"
        Me.cmdSetPt1.Size = New System.Drawing.Size(87, 32)
        Me.cmdSetPt1.TabIndex = 2
        Me.cmdSetPt1.Text = "Set Die 0 Pos"
        Me.cmdSetPt1.UseVisualStyleBackColor = True
        '
        'txtSlidersNumber
        '
        Me.txtSlidersNumber.AcceptsReturn = True
        Me.txtSlidersNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtSlidersNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSlidersNumber.Location = New System.Drawing.Point(122, 18)
        Me.txtSlidersNumber.MaxLength = 0
        Me.txtSlidersNumber.Name = "txtSlidersNumber"
        Me.txtSlidersNumber.Size = New System.Drawing.Size(57, 20)
        Me.txtSlidersNumber.TabIndex = 1
        Me.txtSlidersNumber.Text = "1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(200, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "R"
        '
        'cmdVideoBrBar
        '
        Me.cmdVideoBrBar.Appearance = System.Windows.Forms.Appearance.Button
        Me.cmdVideoBrBar.Location = New System.Drawing.Point(184, 87)
        Me.cmdVideoBrBar.Name = "cmdVideoBrBar"
        Me.cmdVideoBrBar.Size = New System.Drawing.Size(95, 31)
        Me.cmdVideoBrBar.TabIndex = 15
        Me.cmdVideoBrBar.Text = "Video"
        Me.cmdVideoBrBar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(102, 41)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 13)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "X1"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(102, 60)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(20, 13)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Y1"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(102, 82)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(14, 13)
        Me.Label21.TabIndex = 8
        Me.Label21.Text = "X"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(102, 101)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(14, 13)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Y"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(8, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(81, 16)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Number of sliders"
        '
        'fmeWaferMovement
        '
        Me.fmeWaferMovement.Controls.Add(Me.cmdZeroInBlock)
        Me.fmeWaferMovement.Controls.Add(Me._cmdNextRow_0)
        Me.fmeWaferMovement.Controls.Add(Me.txtXSlInBlock)
        Me.fmeWaferMovement.Controls.Add(Me.txtYSlInBlock)
        Me.fmeWaferMovement.Controls.Add(Me.cmdGoToSlider)
        Me.fmeWaferMovement.Controls.Add(Me._cmdNextCol_1)
        Me.fmeWaferMovement.Controls.Add(Me._cmdNextCol_0)
        Me.fmeWaferMovement.Controls.Add(Me._cmdNextRow_1)
        Me.fmeWaferMovement.Controls.Add(Me.cmdRefBlock)
        Me.fmeWaferMovement.Controls.Add(Me.cmbMoveToBlock)
        Me.fmeWaferMovement.Controls.Add(Me.cmdUnprobe)
        Me.fmeWaferMovement.Controls.Add(Me.cmdProbe)
        Me.fmeWaferMovement.Controls.Add(Me.cmdBlockMap)
        Me.fmeWaferMovement.Controls.Add(Me.cmdVideo)
        Me.fmeWaferMovement.Controls.Add(Me.Label25)
        Me.fmeWaferMovement.Controls.Add(Me.Label26)
        Me.fmeWaferMovement.Controls.Add(Me.lblBlock)
        Me.fmeWaferMovement.Location = New System.Drawing.Point(1, 24)
        Me.fmeWaferMovement.Name = "fmeWaferMovement"
        Me.fmeWaferMovement.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeWaferMovement.Size = New System.Drawing.Size(329, 123)
        Me.fmeWaferMovement.TabIndex = 1
        Me.fmeWaferMovement.TabStop = False
        Me.fmeWaferMovement.Text = "Move To Die"
        '
        'cmdZeroInBlock
        '
        Me.cmdZeroInBlock.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZeroInBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZeroInBlock.Location = New System.Drawing.Point(8, 85)
        Me.cmdZeroInBlock.Name = "cmdZeroInBlock"
        Me.cmdZeroInBlock.Size = New System.Drawing.Size(41, 31)
        Me.cmdZeroInBlock.TabIndex = 6
        Me.cmdZeroInBlock.Text = "0,0"
        Me.cmdZeroInBlock.UseVisualStyleBackColor = True
        '
        'txtXSlInBlock
        '
        Me.txtXSlInBlock.AcceptsReturn = True
        Me.txtXSlInBlock.BackColor = System.Drawing.SystemColors.Window
        Me.txtXSlInBlock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXSlInBlock.Location = New System.Drawing.Point(184, 38)
        Me.txtXSlInBlock.MaxLength = 0
        Me.txtXSlInBlock.Name = "txtXSlInBlock"
        Me.txtXSlInBlock.Size = New System.Drawing.Size(60, 20)
        Me.txtXSlInBlock.TabIndex = 12
        Me.txtXSlInBlock.Text = "0"
        '
        'txtYSlInBlock
        '
        Me.txtYSlInBlock.AcceptsReturn = True
        Me.txtYSlInBlock.BackColor = System.Drawing.SystemColors.Window
        Me.txtYSlInBlock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYSlInBlock.Location = New System.Drawing.Point(184, 58)
        Me.txtYSlInBlock.MaxLength = 0
        Me.txtYSlInBlock.Name = "txtYSlInBlock"
        Me.txtYSlInBlock.Size = New System.Drawing.Size(60, 20)
        Me.txtYSlInBlock.TabIndex = 14
        Me.txtYSlInBlock.Text = "0"
        '
        'cmdGoToSlider
        '
        Me.cmdGoToSlider.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGoToSlider.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGoToSlider.Location = New System.Drawing.Point(250, 38)
        Me.cmdGoToSlider.Name = "cmdGoToSlider"
        Me.cmdGoToSlider.Size = New System.Drawing.Size(67, 41)
        Me.cmdGoToSlider.TabIndex = 15
        Me.cmdGoToSlider.Text = "GO!"
        Me.cmdGoToSlider.UseVisualStyleBackColor = True
        '
        'cmdRefBlock
        '
        Me.cmdRefBlock.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefBlock.Location = New System.Drawing.Point(51, 53)
        Me.cmdRefBlock.Name = "cmdRefBlock"
        Me.cmdRefBlock.Size = New System.Drawing.Size(41, 31)
        Me.cmdRefBlock.TabIndex = 4
        Me.cmdRefBlock.Text = "REF"
        Me.cmdRefBlock.UseVisualStyleBackColor = True
        '
        'cmbMoveToBlock
        '
        Me.cmbMoveToBlock.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMoveToBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMoveToBlock.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMoveToBlock.Location = New System.Drawing.Point(184, 16)
        Me.cmbMoveToBlock.Name = "cmbMoveToBlock"
        Me.cmbMoveToBlock.Size = New System.Drawing.Size(133, 21)
        Me.cmbMoveToBlock.TabIndex = 10
        '
        'cmdUnprobe
        '
        Me.cmdUnprobe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnprobe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUnprobe.Location = New System.Drawing.Point(94, 85)
        Me.cmdUnprobe.Name = "cmdUnprobe"
        Me.cmdUnprobe.Size = New System.Drawing.Size(41, 31)
        Me.cmdUnprobe.TabIndex = 8
        Me.cmdUnprobe.Text = "Zdn"
        Me.cmdUnprobe.UseVisualStyleBackColor = True
        '
        'cmdProbe
        '
        Me.cmdProbe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProbe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProbe.Location = New System.Drawing.Point(94, 20)
        Me.cmdProbe.Name = "cmdProbe"
        Me.cmdProbe.Size = New System.Drawing.Size(41, 31)
        Me.cmdProbe.TabIndex = 2
        Me.cmdProbe.Text = "Zup"
        Me.cmdProbe.UseVisualStyleBackColor = True
        '
        'cmdBlockMap
        '
        Me.cmdBlockMap.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBlockMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBlockMap.Location = New System.Drawing.Point(8, 20)
        Me.cmdBlockMap.Name = "cmdBlockMap"
        Me.cmdBlockMap.Size = New System.Drawing.Size(41, 31)
        Me.cmdBlockMap.TabIndex = 0
        Me.cmdBlockMap.Text = "MAP"
        Me.cmdBlockMap.UseVisualStyleBackColor = True
        '
        'cmdVideo
        '
        Me.cmdVideo.Appearance = System.Windows.Forms.Appearance.Button
        Me.cmdVideo.Location = New System.Drawing.Point(184, 80)
        Me.cmdVideo.Name = "cmdVideo"
        Me.cmdVideo.Size = New System.Drawing.Size(133, 36)
        Me.cmdVideo.TabIndex = 16
        Me.cmdVideo.Text = "VIDEO"
        Me.cmdVideo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(149, 41)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(29, 13)
        Me.Label25.TabIndex = 11
        Me.Label25.Text = "Row"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(156, 60)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(22, 13)
        Me.Label26.TabIndex = 13
        Me.Label26.Text = "Col"
        '
        'lblBlock
        '
        Me.lblBlock.AutoSize = True
        Me.lblBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBlock.Location = New System.Drawing.Point(144, 20)
        Me.lblBlock.Name = "lblBlock"
        Me.lblBlock.Size = New System.Drawing.Size(34, 13)
        Me.lblBlock.TabIndex = 9
        Me.lblBlock.Text = "Block"
        '
        'tmrRestartTest
        '
        Me.tmrRestartTest.Interval = 2000
        '
        'NID
        '
        Me.NID.BalloonTipText = "EGWaferNET"
        Me.NID.Icon = CType(resources.GetObject("NID.Icon"), System.Drawing.Icon)
        Me.NID.Text = "EGWafer"
        Me.NID.Visible = True
        '
        'TxtReadTemp
        '
        Me.TxtReadTemp.AcceptsReturn = True
        Me.TxtReadTemp.Enabled = False
        Me.TxtReadTemp.Location = New System.Drawing.Point(336, 163)
        Me.TxtReadTemp.MaxLength = 0
        Me.TxtReadTemp.Name = "TxtReadTemp"
        Me.TxtReadTemp.Size = New System.Drawing.Size(100, 20)
        Me.TxtReadTemp.TabIndex = 11
        Me.TxtReadTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdReadTemp
        '
        Me.CmdReadTemp.Location = New System.Drawing.Point(335, 136)
        Me.CmdReadTemp.Name = "CmdReadTemp"
        Me.CmdReadTemp.Size = New System.Drawing.Size(102, 26)
        Me.CmdReadTemp.TabIndex = 10
        Me.CmdReadTemp.Text = "Read Temp"
        '
        'TxtSetTemp
        '
        Me.TxtSetTemp.AcceptsReturn = True
        Me.TxtSetTemp.Location = New System.Drawing.Point(335, 115)
        Me.TxtSetTemp.MaxLength = 0
        Me.TxtSetTemp.Name = "TxtSetTemp"
        Me.TxtSetTemp.Size = New System.Drawing.Size(101, 20)
        Me.TxtSetTemp.TabIndex = 9
        Me.TxtSetTemp.Text = "23"
        Me.TxtSetTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdSetTemp
        '
        Me.CmdSetTemp.Location = New System.Drawing.Point(334, 88)
        Me.CmdSetTemp.Name = "CmdSetTemp"
        Me.CmdSetTemp.Size = New System.Drawing.Size(102, 28)
        Me.CmdSetTemp.TabIndex = 8
        Me.CmdSetTemp.Text = "Set Temp (C)"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(443, 213)
        Me.Controls.Add(Me.TxtReadTemp)
        Me.Controls.Add(Me.CmdReadTemp)
        Me.Controls.Add(Me.TxtSetTemp)
        Me.Controls.Add(Me.CmdSetTemp)
        Me.Controls.Add(Me.tbPushPin)
        Me.Controls.Add(Me.SBar)
        Me.Controls.Add(Me.chkBrokenBar)
        Me.Controls.Add(Me.cmbDiesRange)
        Me.Controls.Add(Me.chkStepUsingMap)
        Me.Controls.Add(Me.chk1SliderMode)
        Me.Controls.Add(Me.fmeWaferMovement)
        Me.Controls.Add(Me.MainMenu1)
        Me.Controls.Add(Me.fmeBrokenBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(352, 254)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "EG Wafer Prober"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fmeBrokenBar.ResumeLayout(False)
        Me.fmeBrokenBar.PerformLayout()
        Me.fmeWaferMovement.ResumeLayout(False)
        Me.fmeWaferMovement.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
