<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDI
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		Try
			MyBase.Dispose(Disposing)
		Catch ex As Exception
			ExceptionHandler(NameOf(Dispose), ex, ErrModID)
		End Try
	End Sub
	Public WithEvents mnuFileNew As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFileBar1 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuFileOpenLog As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFileBar2 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuOperatorLogin As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuConfiguration As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDeviceSetup As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFileBar10 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFilePageSetup As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFilePrintPreview As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFileBar4 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuRecentFile1 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRecentFile2 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRecentFile3 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRecentFile4 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFileBar6 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewTestTree As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewStatusBar As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewButtonBar As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewTestToolBar As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewBar2 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSystem As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuPreampControl As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuTiming As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuStress As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuPreampAutoDetect As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSystemMenu As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDataLogging As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuGrading As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuBarCodeDefs As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuNormalization As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuAdaptParam As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuLoginParameters As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuLoggingByTest As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuCalibrate As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuModules As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuAddIns As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDiagnostics As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuTech As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Public WithEvents tmrExitApp As System.Windows.Forms.Timer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim BiasCh1 As System.Windows.Forms.ToolStripStatusLabel
		Dim BiasCh2 As System.Windows.Forms.ToolStripStatusLabel
		Dim Channel As System.Windows.Forms.ToolStripStatusLabel
		Dim Current As System.Windows.Forms.ToolStripStatusLabel
		Dim Field As System.Windows.Forms.ToolStripStatusLabel
		Dim WriteFreq As System.Windows.Forms.ToolStripStatusLabel
		Dim OperatorID As System.Windows.Forms.ToolStripStatusLabel
		Dim TesterID As System.Windows.Forms.ToolStripStatusLabel
		Dim SpecID As System.Windows.Forms.ToolStripStatusLabel
		Dim LotID As System.Windows.Forms.ToolStripStatusLabel
		Dim DataLogging As System.Windows.Forms.ToolStripStatusLabel
		Dim ProductionCycle As System.Windows.Forms.ToolStripStatusLabel
		Dim mnuAddInsBar As System.Windows.Forms.ToolStripSeparator
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDI))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
		Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileBar1 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuFileOpenLog = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuViewLogFile = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileBar2 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuOperatorLogin = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileBar10 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuPrintParams = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFilePageSetup = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFilePrintPreview = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileBar4 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuRecentFile1 = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuRecentFile2 = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuRecentFile3 = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuRecentFile4 = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileBar6 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuTester = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuConfiguration = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDeviceSetup = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuLicensing = New System.Windows.Forms.ToolStripMenuItem()
		Me.EnvironmentSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuViewTestTree = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuViewStatusBar = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuViewButtonBar = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuViewTestToolBar = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuViewSECSGem = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuViewBar2 = New System.Windows.Forms.ToolStripSeparator()
		Me.ErrorBoxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuSystemMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuSystem = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuPreampControl = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuChannels = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuTiming = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuStress = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuPreampAutoDetect = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDataLogging = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuGrading = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuBarCodeDefs = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuNormalization = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuAdaptParam = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuLoginParameters = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuLoggingByTest = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuCalibrate = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuAddIns = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuModules = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDiagnostics = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuTech = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuHeadSelect = New System.Windows.Forms.ToolStripMenuItem()
		Me.PartIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
		Me.GetHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.tmrExitApp = New System.Windows.Forms.Timer(Me.components)
		Me.prgBar = New System.Windows.Forms.ProgressBar()
		Me.prgTotal = New System.Windows.Forms.ProgressBar()
		Me.stsBar = New System.Windows.Forms.StatusStrip()
		Me.Status = New System.Windows.Forms.ToolStripStatusLabel()
		Me.tblStatus = New System.Windows.Forms.TableLayoutPanel()
		Me.splMainGem = New System.Windows.Forms.SplitContainer()
		Me.UcGem1 = New ucGem()
		Me.splOtherStatus = New System.Windows.Forms.SplitContainer()
		Me.tmrOpenSetup = New System.Windows.Forms.Timer(Me.components)
		Me.mnuPeripheral0 = New System.Windows.Forms.ToolStripMenuItem()
		BiasCh1 = New System.Windows.Forms.ToolStripStatusLabel()
		BiasCh2 = New System.Windows.Forms.ToolStripStatusLabel()
		Channel = New System.Windows.Forms.ToolStripStatusLabel()
		Current = New System.Windows.Forms.ToolStripStatusLabel()
		Field = New System.Windows.Forms.ToolStripStatusLabel()
		WriteFreq = New System.Windows.Forms.ToolStripStatusLabel()
		OperatorID = New System.Windows.Forms.ToolStripStatusLabel()
		TesterID = New System.Windows.Forms.ToolStripStatusLabel()
		SpecID = New System.Windows.Forms.ToolStripStatusLabel()
		LotID = New System.Windows.Forms.ToolStripStatusLabel()
		DataLogging = New System.Windows.Forms.ToolStripStatusLabel()
		ProductionCycle = New System.Windows.Forms.ToolStripStatusLabel()
		mnuAddInsBar = New System.Windows.Forms.ToolStripSeparator()
		Me.MainMenu1.SuspendLayout()
		Me.stsBar.SuspendLayout()
		Me.tblStatus.SuspendLayout()
		CType(Me.splMainGem, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.splMainGem.Panel2.SuspendLayout()
		Me.splMainGem.SuspendLayout()
		CType(Me.splOtherStatus, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.splOtherStatus.Panel1.SuspendLayout()
		Me.splOtherStatus.Panel2.SuspendLayout()
		Me.splOtherStatus.SuspendLayout()
		Me.SuspendLayout()
		'
		'BiasCh1
		'
		BiasCh1.AutoSize = False
		BiasCh1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		BiasCh1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		BiasCh1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		BiasCh1.Name = "BiasCh1"
		BiasCh1.Size = New System.Drawing.Size(50, 20)
		BiasCh1.Text = "dd"
		'
		'BiasCh2
		'
		BiasCh2.AutoSize = False
		BiasCh2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		BiasCh2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		BiasCh2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		BiasCh2.Name = "BiasCh2"
		BiasCh2.Size = New System.Drawing.Size(50, 20)
		'
		'Channel
		'
		Channel.AutoSize = False
		Channel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Channel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Channel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Channel.Name = "Channel"
		Channel.Size = New System.Drawing.Size(20, 20)
		'
		'Current
		'
		Current.AutoSize = False
		Current.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Current.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Current.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Current.Name = "Current"
		Current.Size = New System.Drawing.Size(50, 20)
		'
		'Field
		'
		Field.AutoSize = False
		Field.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Field.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Field.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Field.Name = "Field"
		Field.Size = New System.Drawing.Size(50, 20)
		'
		'WriteFreq
		'
		WriteFreq.AutoSize = False
		WriteFreq.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		WriteFreq.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		WriteFreq.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		WriteFreq.Name = "WriteFreq"
		WriteFreq.Size = New System.Drawing.Size(50, 20)
		'
		'OperatorID
		'
		OperatorID.AutoSize = False
		OperatorID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		OperatorID.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		OperatorID.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		OperatorID.Name = "OperatorID"
		OperatorID.Size = New System.Drawing.Size(50, 20)
		'
		'TesterID
		'
		TesterID.AutoSize = False
		TesterID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		TesterID.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		TesterID.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		TesterID.Name = "TesterID"
		TesterID.Size = New System.Drawing.Size(50, 20)
		'
		'SpecID
		'
		SpecID.AutoSize = False
		SpecID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		SpecID.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		SpecID.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		SpecID.Name = "SpecID"
		SpecID.Size = New System.Drawing.Size(50, 20)
		'
		'LotID
		'
		LotID.AutoSize = False
		LotID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		LotID.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		LotID.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		LotID.Name = "LotID"
		LotID.Size = New System.Drawing.Size(50, 20)
		'
		'DataLogging
		'
		DataLogging.AutoSize = False
		DataLogging.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		DataLogging.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		DataLogging.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		DataLogging.Name = "DataLogging"
		DataLogging.Size = New System.Drawing.Size(50, 20)
		'
		'ProductionCycle
		'
		ProductionCycle.AutoSize = False
		ProductionCycle.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		ProductionCycle.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		ProductionCycle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		ProductionCycle.Name = "ProductionCycle"
		ProductionCycle.Size = New System.Drawing.Size(50, 20)
		'
		'mnuAddInsBar
		'
		mnuAddInsBar.Name = "mnuAddInsBar"
		mnuAddInsBar.Size = New System.Drawing.Size(164, 6)
		'
		'MainMenu1
		'
		Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTester, Me.mnuView, Me.mnuSystemMenu, Me.mnuTools, Me.mnuCalibrate, Me.mnuAddIns, Me.mnuDiagnostics, Me.mnuTech, Me.mnuHeadSelect, Me.PartIDToolStripMenuItem, Me.mnuHelp})
		Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
		Me.MainMenu1.Name = "MainMenu1"
		Me.MainMenu1.Size = New System.Drawing.Size(753, 24)
		Me.MainMenu1.TabIndex = 22
		'
		'mnuFile
		'
		Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileBar1, Me.mnuFileOpenLog, Me.mnuViewLogFile, Me.mnuFileBar2, Me.mnuOperatorLogin, Me.mnuFileBar10, Me.mnuPrintParams, Me.mnuFilePageSetup, Me.mnuFilePrintPreview, Me.mnuFilePrint, Me.mnuFileBar4, Me.mnuRecentFile1, Me.mnuRecentFile2, Me.mnuRecentFile3, Me.mnuRecentFile4, Me.mnuFileBar6, Me.mnuFileExit})
		Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.mnuFile.Name = "mnuFile"
		Me.mnuFile.Size = New System.Drawing.Size(37, 20)
		Me.mnuFile.Text = "&File"
		'
		'mnuFileNew
		'
		Me.mnuFileNew.Image = My.Resources.NewSetup
		Me.mnuFileNew.Name = "mnuFileNew"
		Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
		Me.mnuFileNew.Size = New System.Drawing.Size(179, 22)
		Me.mnuFileNew.Text = "&New Setup"
		'
		'mnuFileOpen
		'
		Me.mnuFileOpen.Image = My.Resources.FatcowScriptgo
		Me.mnuFileOpen.Name = "mnuFileOpen"
		Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
		Me.mnuFileOpen.Size = New System.Drawing.Size(179, 22)
		Me.mnuFileOpen.Text = "&Open Setup"
		'
		'mnuFileSave
		'
		Me.mnuFileSave.Image = My.Resources.Umutunmount
		Me.mnuFileSave.Name = "mnuFileSave"
		Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
		Me.mnuFileSave.Size = New System.Drawing.Size(179, 22)
		Me.mnuFileSave.Text = "&Save Setup"
		'
		'mnuFileSaveAs
		'
		Me.mnuFileSaveAs.Image = My.Resources.Umutmount
		Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
		Me.mnuFileSaveAs.Size = New System.Drawing.Size(179, 22)
		Me.mnuFileSaveAs.Text = "Save Setup &As..."
		'
		'mnuFileBar1
		'
		Me.mnuFileBar1.Name = "mnuFileBar1"
		Me.mnuFileBar1.Size = New System.Drawing.Size(176, 6)
		'
		'mnuFileOpenLog
		'
		Me.mnuFileOpenLog.Image = My.Resources.reporticon
		Me.mnuFileOpenLog.Name = "mnuFileOpenLog"
		Me.mnuFileOpenLog.Size = New System.Drawing.Size(179, 22)
		Me.mnuFileOpenLog.Text = "Open Log"
		'
		'mnuViewLogFile
		'
		Me.mnuViewLogFile.Image = My.Resources.eyeicon
		Me.mnuViewLogFile.Name = "mnuViewLogFile"
		Me.mnuViewLogFile.Size = New System.Drawing.Size(179, 22)
		Me.mnuViewLogFile.Text = "View Log File"
		'
		'mnuFileBar2
		'
		Me.mnuFileBar2.Name = "mnuFileBar2"
		Me.mnuFileBar2.Size = New System.Drawing.Size(176, 6)
		'
		'mnuOperatorLogin
		'
		Me.mnuOperatorLogin.Image = My.Resources.Everaldomanager
		Me.mnuOperatorLogin.Name = "mnuOperatorLogin"
		Me.mnuOperatorLogin.Size = New System.Drawing.Size(179, 22)
		Me.mnuOperatorLogin.Text = "Operator Login"
		'
		'mnuFileBar10
		'
		Me.mnuFileBar10.Name = "mnuFileBar10"
		Me.mnuFileBar10.Size = New System.Drawing.Size(176, 6)
		'
		'mnuPrintParams
		'
		Me.mnuPrintParams.Checked = True
		Me.mnuPrintParams.CheckOnClick = True
		Me.mnuPrintParams.CheckState = System.Windows.Forms.CheckState.Checked
		Me.mnuPrintParams.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.mnuPrintParams.Name = "mnuPrintParams"
		Me.mnuPrintParams.Size = New System.Drawing.Size(179, 22)
		Me.mnuPrintParams.Text = "Print Parameters"
		'
		'mnuFilePageSetup
		'
		Me.mnuFilePageSetup.Image = My.Resources.Semlabspiechart
		Me.mnuFilePageSetup.Name = "mnuFilePageSetup"
		Me.mnuFilePageSetup.Size = New System.Drawing.Size(179, 22)
		Me.mnuFilePageSetup.Text = "Page Set&up..."
		'
		'mnuFilePrintPreview
		'
		Me.mnuFilePrintPreview.Image = My.Resources.Oxygenprintreview
		Me.mnuFilePrintPreview.Name = "mnuFilePrintPreview"
		Me.mnuFilePrintPreview.Size = New System.Drawing.Size(179, 22)
		Me.mnuFilePrintPreview.Text = "Print Pre&view"
		'
		'mnuFilePrint
		'
		Me.mnuFilePrint.Image = My.Resources.AhaPrinter
		Me.mnuFilePrint.Name = "mnuFilePrint"
		Me.mnuFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
		Me.mnuFilePrint.Size = New System.Drawing.Size(179, 22)
		Me.mnuFilePrint.Text = "&Print..."
		'
		'mnuFileBar4
		'
		Me.mnuFileBar4.Name = "mnuFileBar4"
		Me.mnuFileBar4.Size = New System.Drawing.Size(176, 6)
		'
		'mnuRecentFile1
		'
		Me.mnuRecentFile1.Image = My.Resources.q97setup
		Me.mnuRecentFile1.Name = "mnuRecentFile1"
		Me.mnuRecentFile1.Size = New System.Drawing.Size(179, 22)
		Me.mnuRecentFile1.Text = "RecentFile1"
		Me.mnuRecentFile1.Visible = False
		'
		'mnuRecentFile2
		'
		Me.mnuRecentFile2.Image = My.Resources.q97setup
		Me.mnuRecentFile2.Name = "mnuRecentFile2"
		Me.mnuRecentFile2.Size = New System.Drawing.Size(179, 22)
		Me.mnuRecentFile2.Text = "RecentFile2"
		Me.mnuRecentFile2.Visible = False
		'
		'mnuRecentFile3
		'
		Me.mnuRecentFile3.Image = My.Resources.q97setup
		Me.mnuRecentFile3.Name = "mnuRecentFile3"
		Me.mnuRecentFile3.Size = New System.Drawing.Size(179, 22)
		Me.mnuRecentFile3.Text = "RecentFile3"
		Me.mnuRecentFile3.Visible = False
		'
		'mnuRecentFile4
		'
		Me.mnuRecentFile4.Image = My.Resources.q97setup
		Me.mnuRecentFile4.Name = "mnuRecentFile4"
		Me.mnuRecentFile4.Size = New System.Drawing.Size(179, 22)
		Me.mnuRecentFile4.Text = "RecentFile4"
		Me.mnuRecentFile4.Visible = False
		'
		'mnuFileBar6
		'
		Me.mnuFileBar6.Name = "mnuFileBar6"
		Me.mnuFileBar6.Size = New System.Drawing.Size(176, 6)
		'
		'mnuFileExit
		'
		Me.mnuFileExit.Image = My.Resources.SakiNuoveXTActionsexit
		Me.mnuFileExit.Name = "mnuFileExit"
		Me.mnuFileExit.Size = New System.Drawing.Size(179, 22)
		Me.mnuFileExit.Text = "E&xit"
		'
		'mnuTester
		'
		Me.mnuTester.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConfiguration, Me.mnuDeviceSetup, Me.mnuLicensing, Me.EnvironmentSettingsToolStripMenuItem})
		Me.mnuTester.Name = "mnuTester"
		Me.mnuTester.Size = New System.Drawing.Size(50, 20)
		Me.mnuTester.Text = "Tester"
		'
		'mnuConfiguration
		'
		Me.mnuConfiguration.Image = My.Resources.Tools
		Me.mnuConfiguration.Name = "mnuConfiguration"
		Me.mnuConfiguration.Size = New System.Drawing.Size(202, 22)
		Me.mnuConfiguration.Text = "&Hardware Configuration"
		'
		'mnuDeviceSetup
		'
		Me.mnuDeviceSetup.Image = My.Resources.VisualpharmRobot
		Me.mnuDeviceSetup.Name = "mnuDeviceSetup"
		Me.mnuDeviceSetup.Size = New System.Drawing.Size(202, 22)
		Me.mnuDeviceSetup.Text = "Handler (Device Setup)"
		'
		'mnuLicensing
		'
		Me.mnuLicensing.Image = My.Resources.SecurityModifykey
		Me.mnuLicensing.Name = "mnuLicensing"
		Me.mnuLicensing.Size = New System.Drawing.Size(202, 22)
		Me.mnuLicensing.Text = "Licensing"
		'
		'EnvironmentSettingsToolStripMenuItem
		'
		Me.EnvironmentSettingsToolStripMenuItem.Image = My.Resources.nature_icon
		Me.EnvironmentSettingsToolStripMenuItem.Name = "EnvironmentSettingsToolStripMenuItem"
		Me.EnvironmentSettingsToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
		Me.EnvironmentSettingsToolStripMenuItem.Text = "&Environment Settings"
		'
		'mnuView
		'
		Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewTestTree, Me.mnuViewStatusBar, Me.mnuViewButtonBar, Me.mnuViewTestToolBar, Me.mnuViewSECSGem, Me.mnuViewBar2, Me.ErrorBoxToolStripMenuItem})
		Me.mnuView.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.mnuView.Name = "mnuView"
		Me.mnuView.Size = New System.Drawing.Size(44, 20)
		Me.mnuView.Text = "&View"
		'
		'mnuViewTestTree
		'
		Me.mnuViewTestTree.Checked = True
		Me.mnuViewTestTree.CheckOnClick = True
		Me.mnuViewTestTree.CheckState = System.Windows.Forms.CheckState.Checked
		Me.mnuViewTestTree.Image = My.Resources.PixelkitFlatJewelsTree
		Me.mnuViewTestTree.Name = "mnuViewTestTree"
		Me.mnuViewTestTree.Size = New System.Drawing.Size(138, 22)
		Me.mnuViewTestTree.Tag = "2"
		Me.mnuViewTestTree.Text = "&Test Tree"
		'
		'mnuViewStatusBar
		'
		Me.mnuViewStatusBar.Checked = True
		Me.mnuViewStatusBar.CheckOnClick = True
		Me.mnuViewStatusBar.CheckState = System.Windows.Forms.CheckState.Checked
		Me.mnuViewStatusBar.Image = My.Resources.OxygenStatus
		Me.mnuViewStatusBar.Name = "mnuViewStatusBar"
		Me.mnuViewStatusBar.Size = New System.Drawing.Size(138, 22)
		Me.mnuViewStatusBar.Tag = "4"
		Me.mnuViewStatusBar.Text = "Status &Bar"
		'
		'mnuViewButtonBar
		'
		Me.mnuViewButtonBar.Checked = True
		Me.mnuViewButtonBar.CheckOnClick = True
		Me.mnuViewButtonBar.CheckState = System.Windows.Forms.CheckState.Checked
		Me.mnuViewButtonBar.Image = My.Resources.stopbutton
		Me.mnuViewButtonBar.Name = "mnuViewButtonBar"
		Me.mnuViewButtonBar.Size = New System.Drawing.Size(138, 22)
		Me.mnuViewButtonBar.Tag = "8"
		Me.mnuViewButtonBar.Text = "Button B&ar"
		'
		'mnuViewTestToolBar
		'
		Me.mnuViewTestToolBar.CheckOnClick = True
		Me.mnuViewTestToolBar.Image = My.Resources.shortcuticon
		Me.mnuViewTestToolBar.Name = "mnuViewTestToolBar"
		Me.mnuViewTestToolBar.Size = New System.Drawing.Size(138, 22)
		Me.mnuViewTestToolBar.Tag = "16"
		Me.mnuViewTestToolBar.Text = "T&est Toolbar"
		Me.mnuViewTestToolBar.Visible = False
		'
		'mnuViewSECSGem
		'
		Me.mnuViewSECSGem.CheckOnClick = True
		Me.mnuViewSECSGem.Image = My.Resources.gem
		Me.mnuViewSECSGem.Name = "mnuViewSECSGem"
		Me.mnuViewSECSGem.Size = New System.Drawing.Size(138, 22)
		Me.mnuViewSECSGem.Tag = "64"
		Me.mnuViewSECSGem.Text = "SECS / GEM"
		'
		'mnuViewBar2
		'
		Me.mnuViewBar2.Name = "mnuViewBar2"
		Me.mnuViewBar2.Size = New System.Drawing.Size(135, 6)
		'
		'ErrorBoxToolStripMenuItem
		'
		Me.ErrorBoxToolStripMenuItem.Image = My.Resources.ALRM00A
		Me.ErrorBoxToolStripMenuItem.Name = "ErrorBoxToolStripMenuItem"
		Me.ErrorBoxToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
		Me.ErrorBoxToolStripMenuItem.Text = "Error Box"
		'
		'mnuSystemMenu
		'
		Me.mnuSystemMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSystem, Me.mnuPreampControl, Me.mnuChannels, Me.mnuTiming, Me.mnuStress, Me.mnuPreampAutoDetect})
		Me.mnuSystemMenu.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.mnuSystemMenu.Name = "mnuSystemMenu"
		Me.mnuSystemMenu.Size = New System.Drawing.Size(60, 20)
		Me.mnuSystemMenu.Text = "&System!"
		'
		'mnuSystem
		'
		Me.mnuSystem.Image = My.Resources.systemico
		Me.mnuSystem.Name = "mnuSystem"
		Me.mnuSystem.Size = New System.Drawing.Size(183, 22)
		Me.mnuSystem.Text = "&System"
		'
		'mnuPreampControl
		'
		Me.mnuPreampControl.Image = My.Resources.freechip
		Me.mnuPreampControl.Name = "mnuPreampControl"
		Me.mnuPreampControl.Size = New System.Drawing.Size(183, 22)
		Me.mnuPreampControl.Text = "&Preamp Control"
		'
		'mnuChannels
		'
		Me.mnuChannels.Image = My.Resources.Glyphish_Glyphish_70_tv
		Me.mnuChannels.Name = "mnuChannels"
		Me.mnuChannels.Size = New System.Drawing.Size(183, 22)
		Me.mnuChannels.Text = "Channels"
		'
		'mnuTiming
		'
		Me.mnuTiming.Image = My.Resources.timingico
		Me.mnuTiming.Name = "mnuTiming"
		Me.mnuTiming.Size = New System.Drawing.Size(183, 22)
		Me.mnuTiming.Text = "&Timing"
		'
		'mnuStress
		'
		Me.mnuStress.Image = My.Resources.lightning
		Me.mnuStress.Name = "mnuStress"
		Me.mnuStress.Size = New System.Drawing.Size(183, 22)
		Me.mnuStress.Text = "St&ress"
		'
		'mnuPreampAutoDetect
		'
		Me.mnuPreampAutoDetect.Image = My.Resources.GlossyRadar
		Me.mnuPreampAutoDetect.Name = "mnuPreampAutoDetect"
		Me.mnuPreampAutoDetect.Size = New System.Drawing.Size(183, 22)
		Me.mnuPreampAutoDetect.Text = "Preamp &Auto-Detect"
		'
		'mnuTools
		'
		Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions, Me.mnuDataLogging, Me.mnuGrading, Me.mnuBarCodeDefs, Me.mnuNormalization, Me.mnuAdaptParam, Me.mnuLoginParameters, Me.mnuLoggingByTest})
		Me.mnuTools.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.mnuTools.Name = "mnuTools"
		Me.mnuTools.Size = New System.Drawing.Size(47, 20)
		Me.mnuTools.Text = "&Tools"
		'
		'mnuOptions
		'
		Me.mnuOptions.Image = My.Resources.ahaOptions
		Me.mnuOptions.Name = "mnuOptions"
		Me.mnuOptions.Size = New System.Drawing.Size(183, 22)
		Me.mnuOptions.Text = "&Options"
		'
		'mnuDataLogging
		'
		Me.mnuDataLogging.Image = My.Resources.reportmagnifyicon
		Me.mnuDataLogging.Name = "mnuDataLogging"
		Me.mnuDataLogging.Size = New System.Drawing.Size(183, 22)
		Me.mnuDataLogging.Text = "&Data Logging"
		'
		'mnuGrading
		'
		Me.mnuGrading.Image = My.Resources.ahagood
		Me.mnuGrading.Name = "mnuGrading"
		Me.mnuGrading.Size = New System.Drawing.Size(183, 22)
		Me.mnuGrading.Text = "&Grading"
		'
		'mnuBarCodeDefs
		'
		Me.mnuBarCodeDefs.Image = My.Resources.barcode2dicon
		Me.mnuBarCodeDefs.Name = "mnuBarCodeDefs"
		Me.mnuBarCodeDefs.Size = New System.Drawing.Size(183, 22)
		Me.mnuBarCodeDefs.Text = "&Bar Code Definitions"
		'
		'mnuNormalization
		'
		Me.mnuNormalization.Image = My.Resources.uqslider
		Me.mnuNormalization.Name = "mnuNormalization"
		Me.mnuNormalization.Size = New System.Drawing.Size(183, 22)
		Me.mnuNormalization.Text = "&Normalization"
		'
		'mnuAdaptParam
		'
		Me.mnuAdaptParam.Image = My.Resources.controlequalizericon
		Me.mnuAdaptParam.Name = "mnuAdaptParam"
		Me.mnuAdaptParam.Size = New System.Drawing.Size(183, 22)
		Me.mnuAdaptParam.Text = "&Adaptive Parameters"
		'
		'mnuLoginParameters
		'
		Me.mnuLoginParameters.Image = My.Resources.Everaldomanager
		Me.mnuLoginParameters.Name = "mnuLoginParameters"
		Me.mnuLoginParameters.Size = New System.Drawing.Size(183, 22)
		Me.mnuLoginParameters.Text = "&Login Parameters"
		'
		'mnuLoggingByTest
		'
		Me.mnuLoggingByTest.Image = My.Resources.reportediticon
		Me.mnuLoggingByTest.Name = "mnuLoggingByTest"
		Me.mnuLoggingByTest.Size = New System.Drawing.Size(183, 22)
		Me.mnuLoggingByTest.Text = "Logging By Test"
		'
		'mnuCalibrate
		'
		Me.mnuCalibrate.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.mnuCalibrate.Name = "mnuCalibrate"
		Me.mnuCalibrate.Size = New System.Drawing.Size(69, 20)
		Me.mnuCalibrate.Text = "&Calibrate!"
		'
		'mnuAddIns
		'
		Me.mnuAddIns.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuModules, mnuAddInsBar, Me.mnuPeripheral0})
		Me.mnuAddIns.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.mnuAddIns.Name = "mnuAddIns"
		Me.mnuAddIns.Size = New System.Drawing.Size(61, 20)
		Me.mnuAddIns.Text = "Add-&Ins"
		'
		'mnuModules
		'
		Me.mnuModules.Name = "mnuModules"
		Me.mnuModules.Size = New System.Drawing.Size(167, 22)
		Me.mnuModules.Text = "&Selected Modules"
		'
		'mnuDiagnostics
		'
		Me.mnuDiagnostics.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.mnuDiagnostics.Name = "mnuDiagnostics"
		Me.mnuDiagnostics.Size = New System.Drawing.Size(83, 20)
		Me.mnuDiagnostics.Text = "&Diagnostics!"
		'
		'mnuTech
		'
		Me.mnuTech.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.mnuTech.Name = "mnuTech"
		Me.mnuTech.Size = New System.Drawing.Size(76, 20)
		Me.mnuTech.Text = "Te&chnician"
		Me.mnuTech.Visible = False
		'
		'mnuHeadSelect
		'
		Me.mnuHeadSelect.Name = "mnuHeadSelect"
		Me.mnuHeadSelect.Size = New System.Drawing.Size(81, 20)
		Me.mnuHeadSelect.Text = "Head &Select"
		Me.mnuHeadSelect.Visible = False
		'
		'PartIDToolStripMenuItem
		'
		Me.PartIDToolStripMenuItem.Name = "PartIDToolStripMenuItem"
		Me.PartIDToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
		Me.PartIDToolStripMenuItem.Text = "Part ID"
		Me.PartIDToolStripMenuItem.Visible = False
		'
		'mnuHelp
		'
		Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpAbout, Me.GetHelpToolStripMenuItem})
		Me.mnuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
		Me.mnuHelp.Name = "mnuHelp"
		Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
		Me.mnuHelp.Text = "&Help"
		'
		'mnuHelpAbout
		'
		Me.mnuHelpAbout.Name = "mnuHelpAbout"
		Me.mnuHelpAbout.Size = New System.Drawing.Size(177, 22)
		Me.mnuHelpAbout.Text = "&About Quasi..."
		'
		'GetHelpToolStripMenuItem
		'
		Me.GetHelpToolStripMenuItem.Name = "GetHelpToolStripMenuItem"
		Me.GetHelpToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
		Me.GetHelpToolStripMenuItem.Text = "Remote Assitance..."
		'
		'prgBar
		'
		Me.prgBar.Dock = System.Windows.Forms.DockStyle.Fill
		Me.prgBar.Location = New System.Drawing.Point(1, 1)
		Me.prgBar.Margin = New System.Windows.Forms.Padding(1)
		Me.prgBar.Name = "prgBar"
		Me.prgBar.Size = New System.Drawing.Size(127, 10)
		Me.prgBar.TabIndex = 26
		'
		'prgTotal
		'
		Me.prgTotal.Dock = System.Windows.Forms.DockStyle.Fill
		Me.prgTotal.Location = New System.Drawing.Point(1, 13)
		Me.prgTotal.Margin = New System.Windows.Forms.Padding(1)
		Me.prgTotal.Name = "prgTotal"
		Me.prgTotal.Size = New System.Drawing.Size(127, 11)
		Me.prgTotal.TabIndex = 28
		'
		'stsBar
		'
		Me.stsBar.BackColor = System.Drawing.SystemColors.Control
		Me.stsBar.Dock = System.Windows.Forms.DockStyle.Fill
		Me.stsBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Status, BiasCh1, BiasCh2, Channel, Current, Field, WriteFreq, OperatorID, TesterID, SpecID, LotID, DataLogging, ProductionCycle})
		Me.stsBar.Location = New System.Drawing.Point(129, 0)
		Me.stsBar.Name = "stsBar"
		Me.tblStatus.SetRowSpan(Me.stsBar, 2)
		Me.stsBar.Size = New System.Drawing.Size(622, 25)
		Me.stsBar.TabIndex = 33
		'
		'Status
		'
		Me.Status.AutoSize = False
		Me.Status.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.Status.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.Status.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.Status.Name = "Status"
		Me.Status.Size = New System.Drawing.Size(200, 20)
		Me.Status.Text = "1"
		Me.Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tblStatus
		'
		Me.tblStatus.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.tblStatus.BackColor = System.Drawing.SystemColors.Control
		Me.tblStatus.ColumnCount = 2
		Me.tblStatus.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.22973!))
		Me.tblStatus.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 82.77027!))
		Me.tblStatus.Controls.Add(Me.stsBar, 1, 0)
		Me.tblStatus.Controls.Add(Me.prgTotal, 0, 1)
		Me.tblStatus.Controls.Add(Me.prgBar, 0, 0)
		Me.tblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.tblStatus.Location = New System.Drawing.Point(0, -2)
		Me.tblStatus.Margin = New System.Windows.Forms.Padding(0)
		Me.tblStatus.Name = "tblStatus"
		Me.tblStatus.RowCount = 2
		Me.tblStatus.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tblStatus.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tblStatus.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.tblStatus.Size = New System.Drawing.Size(751, 25)
		Me.tblStatus.TabIndex = 29
		'
		'splMainGem
		'
		Me.splMainGem.BackColor = System.Drawing.SystemColors.ControlLightLight
		Me.splMainGem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.splMainGem.Dock = System.Windows.Forms.DockStyle.Fill
		Me.splMainGem.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
		Me.splMainGem.Location = New System.Drawing.Point(0, 0)
		Me.splMainGem.Name = "splMainGem"
		Me.splMainGem.Orientation = System.Windows.Forms.Orientation.Horizontal
		'
		'splMainGem.Panel1
		'
		Me.splMainGem.Panel1.BackColor = System.Drawing.SystemColors.Control
		'
		'splMainGem.Panel2
		'
		Me.splMainGem.Panel2.Controls.Add(Me.UcGem1)
		Me.splMainGem.Size = New System.Drawing.Size(753, 392)
		Me.splMainGem.SplitterDistance = 237
		Me.splMainGem.TabIndex = 32
		'
		'UcGem1
		'
		Me.UcGem1.BackColor = System.Drawing.SystemColors.Control
		Me.UcGem1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.UcGem1.Location = New System.Drawing.Point(0, 0)
		Me.UcGem1.Name = "UcGem1"
		Me.UcGem1.Size = New System.Drawing.Size(751, 149)
		Me.UcGem1.TabIndex = 0
		'
		'splOtherStatus
		'
		Me.splOtherStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.splOtherStatus.Dock = System.Windows.Forms.DockStyle.Fill
		Me.splOtherStatus.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
		Me.splOtherStatus.IsSplitterFixed = True
		Me.splOtherStatus.Location = New System.Drawing.Point(0, 24)
		Me.splOtherStatus.Margin = New System.Windows.Forms.Padding(0)
		Me.splOtherStatus.Name = "splOtherStatus"
		Me.splOtherStatus.Orientation = System.Windows.Forms.Orientation.Horizontal
		'
		'splOtherStatus.Panel1
		'
		Me.splOtherStatus.Panel1.Controls.Add(Me.splMainGem)
		'
		'splOtherStatus.Panel2
		'
		Me.splOtherStatus.Panel2.Controls.Add(Me.tblStatus)
		Me.splOtherStatus.Size = New System.Drawing.Size(753, 418)
		Me.splOtherStatus.SplitterDistance = 392
		Me.splOtherStatus.SplitterWidth = 1
		Me.splOtherStatus.TabIndex = 30
		'
		'mnuPeripheral0
		'
		Me.mnuPeripheral0.Name = "mnuPeripheral0"
		Me.mnuPeripheral0.Size = New System.Drawing.Size(167, 22)
		Me.mnuPeripheral0.Text = "Mechdriver"
		'
		'frmMDI
		'
		Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
		Me.ClientSize = New System.Drawing.Size(753, 442)
		Me.Controls.Add(Me.splOtherStatus)
		Me.Controls.Add(Me.MainMenu1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(11, 49)
		Me.Name = "frmMDI"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Quasi97"
		Me.MainMenu1.ResumeLayout(False)
		Me.MainMenu1.PerformLayout()
		Me.stsBar.ResumeLayout(False)
		Me.stsBar.PerformLayout()
		Me.tblStatus.ResumeLayout(False)
		Me.tblStatus.PerformLayout()
		Me.splMainGem.Panel2.ResumeLayout(False)
		CType(Me.splMainGem, System.ComponentModel.ISupportInitialize).EndInit()
		Me.splMainGem.ResumeLayout(False)
		Me.splOtherStatus.Panel1.ResumeLayout(False)
		Me.splOtherStatus.Panel2.ResumeLayout(False)
		CType(Me.splOtherStatus, System.ComponentModel.ISupportInitialize).EndInit()
		Me.splOtherStatus.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
	Friend WithEvents mnuPrintParams As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuLicensing As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents prgBar As System.Windows.Forms.ProgressBar
	Public WithEvents prgTotal As System.Windows.Forms.ProgressBar
	Public WithEvents stsBar As System.Windows.Forms.StatusStrip
	Friend WithEvents Status As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents tblStatus As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents splMainGem As System.Windows.Forms.SplitContainer
	Friend WithEvents UcGem1 As ucGem
	Friend WithEvents splOtherStatus As System.Windows.Forms.SplitContainer
	Friend WithEvents mnuViewSECSGem As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents tmrOpenSetup As System.Windows.Forms.Timer
	Friend WithEvents mnuViewLogFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents GetHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHeadSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PartIDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents EnvironmentSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuTester As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuChannels As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ErrorBoxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuPeripheral0 As ToolStripMenuItem
#End Region
End Class
