' Main window of the tester application. On load it binds its event-bearing fields to sub-objects
' of the shared qst object, builds an engineering panel and an operator panel, restores window
' bounds and view settings, and starts a one-shot timer that loads the GEM control and may reopen
' the last setup. Events from the main module, hardware, status, options and option manager become
' UI changes, and most status-bar updates are posted through UpdateStatusPanel with BeginInvoke so
' they run on the UI thread. SelectMaster moves one shared multi-tab control between this form,
' the engineering panel and the operator form as the login mode changes. On close, the links are
' cleared, the main module is told to quit and the window bounds are saved.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports Quasi97
Partial Public Class frmMDI
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Assigned in frmMDI_Load. Every status-bar update posted with BeginInvoke goes through this
    ''' delegate, so events handled before that point have no target.
    ''' </summary>
    Public ptrUpdateStatusPanel As dUpdateStatusPanel
    ''' <summary>
    ''' Takes parallel arrays: pnls(i) names the panel that receives txts(i). A name is either a
    ''' numeric item index or a status-bar item name.
    ''' </summary>
    Delegate Sub dUpdateStatusPanel(pnls() As String, txts() As String)
    ''' <summary>
    ''' Set in frmMDI_Load to prgChanged. Stat_ProgressChanged2 marshals progress values through it
    ''' onto the UI thread.
    ''' </summary>
    Public ptrPrgChanged As clsStatus.dPrgChanged
    ''' <summary>
    ''' Built when the field is initialised, so gmain_evEnsureGUIVisible can Invoke it from any
    ''' thread at any time after construction.
    ''' </summary>
    Public ptrEnsGUIVisible As New MethodInvoker(AddressOf EnsureGUIVisible)
    ''' <summary>
    ''' A single instance, created in frmMDI_Load and never replaced. SelectMaster only changes its
    ''' Parent and display flags.
    ''' </summary>
    Public ctrlMultiTab As ucMultiTab
    ''' <summary>
    ''' Becomes True only at the end of frmMDI_Load. Until then the view-menu CheckedChanged handler
    ''' returns at once, so RestoreMainMenuViewSettings can set Checked without writing settings
    ''' back or toggling panels.
    ''' </summary>
    Dim FormLoaded As Boolean
    Dim nongrThread As Threading.Thread
    Private Const ErrModID As String = "frmMain: "
    ''' <summary>
    ''' Engineering panel. It is created in frmMDI_Load, docked into splMainGem.Panel1 next to
    ''' opctl, and made visible only when the login mode is 1.
    ''' </summary>
    Private ENctl As Engineering
    ''' <summary>
    ''' Operator panel. It shares splMainGem.Panel1 with ENctl. While it is visible, ProcessCmdKey
    ''' handles Escape and the production hot keys.
    ''' </summary>
    Private opctl As frmOperator
    ''' <summary>
    ''' Bit mask whose bits match the Tag of each View menu item: 2 test tree, 4 status bar, 8
    ''' button bar, 16 shortcut strip, 64 SECS/GEM pane. It is saved as hex in quasi.xml.
    ''' </summary>
    Public ViewSettings As Integer
    ''' <summary>
    ''' Counter behind MakeKey. It only increases for the life of the form.
    ''' </summary>
    Private KeyGen As Short
    ''' <summary>
    ''' These WithEvents fields are filled in ConnectToQuasi and set to Nothing in FormClosing.
    ''' Assigning Nothing detaches every Handles clause bound to them.
    ''' </summary>
    Public WithEvents gMain As Quasi97.clsSubModMain
    Public WithEvents opt As Quasi97.Options
    Public WithEvents sys As Quasi97.clsSystem
    Public WithEvents QSTEvents As Quasi97.QuasiCls
    Public WithEvents Hdw As Quasi97.clsHardware
    Public WithEvents Stat As Quasi97.clsStatus
    Public WithEvents hoptEvents As Quasi97.clsOptionManager

    'Sub-menu peripherals handler
    Private mnuPeriphEventHandler As EventHandler = AddressOf mnuPeripheral_Click
    Private Icons As New Dictionary(Of String, Short)

    Private Enum eMnuTestAddRemove As Integer
        eadd = 0
        eCopy = 1
        eExport = 2
        eImport = 3
        eDelete = 4
        eRename = 5
    End Enum

    ''' <summary>
    ''' Sets Enabled and Visible together on the overlapping menu groups, so disabling also hides
    ''' View, Calibrate, Tools, Diagnostics and Add-ins. After that it rebuilds the peripherals
    ''' submenu on every call.
    ''' </summary>
    Private Sub EnableMenues(doEnable As Boolean)
        Try
            'members that must be enabled for non-development
            'if setup file open
            mnuView.Enabled = doEnable
            mnuSystem.Enabled = doEnable
            mnuCalibrate.Enabled = doEnable
            mnuFileSave.Enabled = doEnable
            mnuFileSaveAs.Enabled = doEnable
            mnuFilePrint.Enabled = doEnable
            mnuFilePrintPreview.Enabled = doEnable
            mnuFileNew.Enabled = doEnable
            mnuTools.Enabled = doEnable
            'members that are visible in normal mode
            mnuView.Visible = doEnable
            mnuSystemMenu.Visible = doEnable
            mnuCalibrate.Visible = doEnable
            mnuTools.Visible = doEnable
            mnuDiagnostics.Visible = doEnable
            mnuAddIns.Visible = doEnable
            Call PopulatePeripherals()
        Catch ex As Exception
            ExceptionHandler("EnableMenues ", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Operator level: opening files and logs and printing are allowed, but a new setup is not.
    ''' Head select is always shown and is enabled only when the options report production head
    ''' select as available.
    ''' </summary>
    Private Sub EnableOperatorMenues()
        Me.mnuFilePrint.Enabled = True
        Me.mnuFilePrintPreview.Enabled = True
        Me.mnuFileOpen.Enabled = True
        Me.mnuFileOpenLog.Enabled = True
        Me.mnuFileNew.Enabled = False
        Me.mnuHeadSelect.Visible = True
        Me.mnuHeadSelect.Enabled = Me.opt.HdSelProductionAvail
    End Sub

    ''' <summary>
    ''' Increments first, so the first call returns "001~" and the tenth returns "010~". Past 999
    ''' the format simply widens, for example "1000~". The Short counter overflows with an exception
    ''' after 32767 calls.
    ''' </summary>
    Private Function MakeKey() As String
        KeyGen += CShort(1)
        Return Format(KeyGen, "000") & "~"
    End Function

    ''' <summary>
    ''' Only the operator-menu and main-menu component types are acted on here; other compType
    ''' values fall through. doEnable is passed on but never reassigned.
    ''' </summary>
    Private Sub gMain_evEnableUIComp(compType As clsSubModMain.eUIComp, ByRef doEnable As Boolean) Handles gMain.evEnableUIComp
        If qst Is Nothing Then Exit Sub
        Select Case compType
            Case clsSubModMain.eUIComp.eOperatorMenues : Call EnableOperatorMenues()
            Case clsSubModMain.eUIComp.eMainMenu : Call EnableMenues(doEnable)
        End Select
    End Sub
    ''' <summary>
    ''' Invoke runs EnsureGUIVisible on the UI thread and blocks the raising thread until it
    ''' finishes.
    ''' </summary>
    Private Sub gmain_evEnsureGUIVisible() Handles gMain.evEnsureGUIVisible
        Me.Invoke(Me.ptrEnsGUIVisible)
    End Sub
    ''' <summary>
    ''' Does nothing once gMain has been cleared during close. Otherwise it uses the user32 calls to
    ''' raise the window, and falls back to Activate when those calls cannot be loaded.
    ''' </summary>
    Private Sub EnsureGUIVisible()
        If gMain IsNot Nothing Then
            Try
                SetForegroundWindow(Me.Handle.ToInt32())
                BringWindowToTop(Me.Handle.ToInt32())
            Catch ex As TypeLoadException ' no user32 here (Mono): WinForms brings the window forward
                Me.Activate()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Delegate used to marshal SelectMaster calls onto the UI thread.
    ''' </summary>
    Private Delegate Sub delSelMaster(master As Integer)
    Private ThreadSelectMaster As delSelMaster = New delSelMaster(AddressOf SelectMaster)
    ''' <summary>
    ''' master 0 hosts the tabs in this form's panel, 1 in the engineering panel's container, and 2
    ''' in the operator form's left pane. Only engineering shows the single tab and reports the
    ''' resulting child area size back to gMain. Any other value changes no parent and only makes
    ''' the dock visible.
    ''' </summary>
    Private Sub SelectMaster(master As Integer)
        ' Called from event handlers that may run off the UI thread, so it re-enters itself
        ' through Invoke before touching any control.
        If Me.InvokeRequired Then
            Me.Invoke(ThreadSelectMaster, {master})
        Else
            ' Cleared before rehosting so that Enter no longer clicks whatever button was assigned
            ' to the form.
            Me.AcceptButton = Nothing
            Select Case master
                Case 0   'master is nothing
                    ctrlMultiTab.Parent = splMainGem.Panel1
                    ctrlMultiTab.Dock = DockStyle.Fill
                    ctrlMultiTab.c1Dock.ShowCaption = False
                    ctrlMultiTab.c1Dock.ShowSingleTab = False
                    ctrlMultiTab.OperatorLevel = False
                    Me.PartIDToolStripMenuItem.Visible = False
                Case 1   'master is Engineering
                    ctrlMultiTab.Parent = ENctl.tsContainer.ContentPanel
                    ctrlMultiTab.Dock = DockStyle.Fill
                    ctrlMultiTab.c1Dock.ShowCaption = False
                    ctrlMultiTab.c1Dock.ShowSingleTab = True
                    ctrlMultiTab.OperatorLevel = False
                    ' Pumps pending messages so the docked control is laid out at its new size
                    ' before ChildAreaHeight and ChildAreaWidth are read.
                    System.Windows.Forms.Application.DoEvents()
                    gMain.ClientHeight = ctrlMultiTab.ChildAreaHeight
                    gMain.ClientWidth = ctrlMultiTab.ChildAreaWidth
                    Me.PartIDToolStripMenuItem.Visible = True
                Case 2   'master is Operator
                    ctrlMultiTab.Parent = opctl.splOverall.Panel1
                    ctrlMultiTab.Dock = DockStyle.Fill
                    ctrlMultiTab.c1Dock.ShowCaption = False
                    ctrlMultiTab.c1Dock.ShowSingleTab = False
                    ctrlMultiTab.c1Dock.ShowTabs = True
                    ctrlMultiTab.OperatorLevel = True
                    Me.PartIDToolStripMenuItem.Visible = False
            End Select
            ctrlMultiTab.c1Dock.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' True hands the same main-module and event objects to the multi-tab control and both panels;
    ''' False clears them. frmMDI_Load must create ctrlMultiTab, ENctl and opctl before calling it
    ''' with True. FormClosing calls it with False before clearing its own fields.
    ''' </summary>
    Private Sub ConnectEnCTL(doconnect As Boolean)
        If doconnect Then
            ctrlMultiTab.gMain = gMain
            ctrlMultiTab.QSTEvents = QSTEvents
            'connect engineering control form
            ENctl.gMain = gMain
            ENctl.QSTEvents = QSTEvents
            ENctl.sys = sys
            ENctl.opt = opt
            'connect operator control form
            opctl.gMain = gMain
            opctl.QSTEvents = QSTEvents
        Else
            ctrlMultiTab.gMain = Nothing
            ctrlMultiTab.QSTEvents = Nothing
            'disconnect form
            ENctl.gMain = Nothing
            ENctl.QSTEvents = Nothing
            ENctl.sys = Nothing
            ENctl.opt = Nothing
            opctl.gMain = Nothing
            opctl.QSTEvents = Nothing
        End If
    End Sub
    ''' <summary>
    ''' md 1 shows engineering, md 0 shows operator, and any other value hides both. In the last
    ''' case the open-file dialog is raised too, but only when qst.RemoteMode is 0.
    ''' </summary>
    Private Sub gMain_evOperatorLoginNotify(ByVal md As Byte) Handles gMain.evOperatorLoginNotify
        If gMain Is Nothing Then Return
        If md = 1 Then
            opctl.Visible = False
            ENctl.Visible = True
            ' Bit 2 of ViewSettings decides whether the test tree is shown.
            ENctl.ShowTestTree((Me.ViewSettings And 2) <> 0, ViewSettings)
            Call SelectMaster(1)  'Engineering is master
        ElseIf md = 0 Then
            ENctl.Visible = False
            opctl.Visible = True
            Call SelectMaster(2)
        Else 'nothing
            ENctl.Visible = False
            opctl.Visible = False
            Call SelectMaster(0)
            If qst.RemoteMode = 0 Then mnuFileOpen_Click(Nothing, New EventArgs)
        End If
    End Sub
    ''' <summary>
    ''' A second instance gets an edit marker numbered from one. For example, InstanceNum 3 with
    ''' "setup.mds" gives "Quasi97 {EDIT-2} setup.mds".
    ''' </summary>
    Private Sub gMain_evQSTCaption(capstr As String) Handles gMain.evQSTCaption
        If qst Is Nothing Then Exit Sub
        If qst.InstanceNum > 1 Then
            Me.Text = "Quasi97 {EDIT-" & (qst.InstanceNum - 1).ToString & "} " & capstr
        Else
            Me.Text = "Quasi97 " & capstr
        End If
    End Sub
    ''' <summary>
    ''' All four slots are made visible whatever gMain.RecentRecipe returns for them.
    ''' </summary>
    Private Sub gMain_evRecentFilesChanged() Handles gMain.evRecentFilesChanged
        If gMain Is Nothing Then Exit Sub
        Me.mnuRecentFile1.Text = gMain.RecentRecipe(0)
        Me.mnuRecentFile1.Visible = True
        Me.mnuRecentFile2.Text = gMain.RecentRecipe(1)
        Me.mnuRecentFile2.Visible = True
        Me.mnuRecentFile3.Text = gMain.RecentRecipe(2)
        Me.mnuRecentFile3.Visible = True
        Me.mnuRecentFile4.Text = gMain.RecentRecipe(3)
        Me.mnuRecentFile4.Visible = True
    End Sub
    ''' <summary>
    ''' Only enables tmrExitApp. The close then happens on a later timer tick on the UI thread
    ''' instead of inside this event.
    ''' </summary>
    Private Sub gMain_evRequestApplicationClose() Handles gMain.evRequestApplicationClose
        If gMain Is Nothing Then Exit Sub
        Me.tmrExitApp.Enabled = True
    End Sub
    Private Sub gMain_evShowProductionComplete(ByVal Message As String, ByVal msgcol As Integer) Handles gMain.evNotifyProductionComplete
        ' The comparison ignores case, so "complete" and "Complete" both announce SETUP. Any other
        ' message announces PAUSED.
        If Message.ToUpper = "COMPLETE" Then
            UcGem1.ProcessStateAnnounceChange(ucGem.ProcessState.SETUP, "completed")
        Else
            UcGem1.ProcessStateAnnounceChange(ucGem.ProcessState.PAUSED, "stop")
        End If
    End Sub
    ''' <summary>
    ''' The panel number is sent as text in one-element arrays. UpdateStatusPanel sees it as numeric
    ''' and uses it as an item index.
    ''' </summary>
    Private Sub gMain_evUpdateStatusPanel(panelNum As Short, sstat As String) Handles gMain.evUpdateStatusPanel
        If gMain Is Nothing Then Exit Sub
        Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {panelNum.ToString}, New String() {sstat}})
    End Sub
    ''' <summary>
    ''' Each name that parses as a number indexes stsBar.Items by position; any other name looks the
    ''' item up by key. Any exception, such as an unknown name, a non-integer numeric string or
    ''' arrays of different length, ends the loop without refreshing and is dropped.
    ''' </summary>
    Private Sub UpdateStatusPanel(pnlNames() As String, txts() As String)
        Try
            For idx As Short = 0 To UBound(pnlNames)
                If IsNumeric(pnlNames(idx)) Then
                    stsBar.Items(Short.Parse(pnlNames(idx))).Text = (txts(idx))
                Else
                    stsBar.Items(pnlNames(idx)).Text = txts(idx)
                End If
            Next
            stsBar.Refresh()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Nothing is shown unless QSTEvents.ReadBias is set. The text is read fresh from GetBias
    ''' rather than taken from the Bias argument. chan 2 updates both channels, and values above 2
    ''' are ignored.
    ''' </summary>
    Private Sub Hdw_BiasChanged(ByRef chan As Short, ByRef Bias As Single) Handles Hdw.BiasChanged
        If Not QSTEvents.ReadBias Then Return
        With qst.QSTHardware
            Select Case chan
                Case 0
                    Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"BiasCh1"}, New String() {.GetBias(0).ToString("F2")}})
                Case 1
                    Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"BiasCh2"}, New String() {.GetBias(1).ToString("F2")}})
                Case 2
                    Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"BiasCh1", "BiasCh2"},
                                                       New String() {.GetBias(0).ToString("F2"), .GetBias(1).ToString("F2")}})
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Shown with one decimal, so 12.345 appears as "12.3".
    ''' </summary>
    Private Sub Hdw_FieldChanged(ByRef val_Renamed As Single) Handles Hdw.FieldChanged
        Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"Field"}, New String() {val_Renamed.ToString("F1")}})
    End Sub
    Private Sub Hdw_FrequencyChanged(ByRef val_Renamed As Single) Handles Hdw.FrequencyChangedEvent
        Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"WriteFreq"}, New String() {val_Renamed.ToString("F1")}})
    End Sub
    ''' <summary>
    ''' Only 0 and 1 name a single channel; every other value, negative ones included, is shown as
    ''' "Both".
    ''' </summary>
    Private Sub Hdw_MRChannelChanged(ByRef val_Renamed As Short) Handles Hdw.MRChannelChanged
        Dim txt As String = ""
        Select Case val_Renamed
            Case 0 : txt = "C0"
            Case 1 : txt = "C1"
            Case Else : txt = "Both"
        End Select
        Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"Channel"}, New String() {txt}})
    End Sub
    Private Sub Hdw_WriteCurrentChanged(ByRef val_Renamed As Single) Handles Hdw.WriteCurrentChanged
        Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"Current"}, New String() {val_Renamed.ToString("F2")}})
    End Sub
    ''' <summary>
    ''' Show is late-bound because Option Strict is Off, so any form object returned by SpecialForm
    ''' works here. A failure is reported through ExceptionHandler.
    ''' </summary>
    Private Sub SelectForm(f As Object)
        Try
            f.Show()
        Catch ex As Exception
            ExceptionHandler("SelectForm ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as most menu handlers below: fetch the named special form from qst, let gMain
    ''' adopt it, then show it without a modal loop.
    ''' </summary>
    Public Sub mnuAdaptParam_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuAdaptParam.Click
        Dim f As frmAdaptiveParams = qst.SpecialForm("FRMADAPTIVEPARAMS")
        gMain.AdoptForm(f)
        Call SelectForm(f)
    End Sub
    Public Sub mnuConfiguration_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuConfiguration.Click
        Dim f As frmHOptManager = qst.SpecialForm("frmHOptManager")
        gMain.AdoptForm(f)
        Call SelectForm(f)
    End Sub

    ''' <summary>
    ''' Unlike the adopted forms, head select is shown modally with this form as owner and is not
    ''' adopted by gMain.
    ''' </summary>
    Public Sub mnuHeadSelect_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuHeadSelect.Click
        Try
            Dim FHeadSelect As frmHeadSelect = qst.SpecialForm("frmHeadSelect")
            FHeadSelect.ShowDialog(Me)
        Catch ex As Exception
            ExceptionHandler("headselect", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuLoggingByTest_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuLoggingByTest.Click
        Try
            Dim f As Object = qst.SpecialForm("frmTestSpecificLog")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler(NameOf(mnuLoggingByTest_Click), ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Finds mnuPeripheral0 in the Add-ins dropdown, updates it from the mechanical driver name,
    ''' removes every item after it, then adds one item per PeripheralsProcs row. Items before
    ''' mnuPeripheral0 are left untouched.
    ''' </summary>
    Public Sub PopulatePeripherals()
        If qst Is Nothing Then Exit Sub
        Try
            Dim mnuItem As ToolStripMenuItem
            Dim idx As Short
            Dim modCount As Short

            'remove all handler slots from populated menu
            'by checking if exist, remove
            For modCount = 0 To mnuAddIns.DropDownItems.Count - 1
                ' The loop leaves modCount at the index of mnuPeripheral0. If it is absent,
                ' modCount ends at Count, the increment below passes the end, and nothing is
                ' removed.
                If mnuAddIns.DropDownItems(modCount) Is mnuPeripheral0 Then
                    Exit For
                End If
            Next
            ' An empty driver name disables the entry and gives it the fixed caption "Handler".
            If qst.MechanicalDriver.CurDriverName <> "" Then
                mnuPeripheral0.Enabled = True
                mnuPeripheral0.Text = qst.MechanicalDriver.CurDriverName
            Else
                mnuPeripheral0.Enabled = False
                mnuPeripheral0.Text = "Handler"
            End If

            ' Starts removing at the first item after mnuPeripheral0.
            modCount += CShort(1)
            ' RemoveAt at a fixed index shifts the later items down. For example, with
            ' mnuPeripheral0 at index 3 and six items, index 4 is removed twice, leaving four
            ' items.
            Do While mnuAddIns.DropDownItems.Count - 1 >= modCount
                mnuItem = CType(mnuAddIns.DropDownItems(modCount), ToolStripMenuItem)
                ' The handler is the single delegate instance held in mnuPeriphEventHandler, so
                ' RemoveHandler matches what AddHandler attached. Each removed item is then
                ' disposed.
                RemoveHandler mnuItem.Click, mnuPeriphEventHandler
                mnuAddIns.DropDownItems.RemoveAt(modCount)
                mnuItem.Dispose()
            Loop

            For idx = 0 To qst.PeripheralsProcs.Rows.Count - 1
                mnuItem = New ToolStripMenuItem
                mnuItem.Text = qst.PeripheralsProcs.Rows(idx).Item(0)
                ' Tag keeps the row index. mnuPeripheral_Click uses it to pick both the peripheral
                ' object and its row.
                mnuItem.Tag = idx
                mnuItem.Enabled = True
                mnuAddIns.DropDownItems.Add(mnuItem)
                AddHandler mnuItem.Click, mnuPeriphEventHandler
            Next

        Catch ex As Exception
            ExceptionHandler("PopulatePeripherals ", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuTiming_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuTiming.Click
        Dim f As Object = qst.SpecialForm("FRMTIMING")
        gMain.AdoptForm(f)
        Call SelectForm(f)
    End Sub

    ''' <summary>
    ''' One handler serves five View items, each carrying its ViewSettings bit in Tag. Tag is used
    ''' late-bound as an integer.
    ''' </summary>
    Private Sub mnuViewButtonBar_CheckedChanged(eventsender As ToolStripMenuItem, e As EventArgs) Handles mnuViewButtonBar.CheckedChanged, mnuViewStatusBar.CheckedChanged, mnuViewTestToolBar.CheckedChanged, mnuViewTestTree.CheckedChanged, mnuViewSECSGem.CheckedChanged
        If Not FormLoaded Then Return
        Try
            'set the view settings property
            If eventsender.Checked = False Then
                ' Clears only this item's bit. For example, unchecking the status bar (Tag 4)
                ' turns 30 into 26.
                ViewSettings = ViewSettings And Not eventsender.Tag
            Else
                ViewSettings = ViewSettings Or eventsender.Tag
            End If
            ' Tag 2 needs no action here beyond the ShowTestTree call at the end, which runs for
            ' every tag.
            Select Case eventsender.Tag
                Case 2
                    If ENctl IsNot Nothing Then ENctl.ShowTestTree((Me.ViewSettings And 2) <> 0, ViewSettings)
                Case 4
                    Me.splOtherStatus.Panel2Collapsed = (Me.ViewSettings And 4) = 0
                Case 8
                    If ENctl IsNot Nothing Then ENctl.splOverall.Panel2Collapsed = (Me.ViewSettings And 8) = 0
                Case 16
                    If ENctl IsNot Nothing Then ENctl.tShortcutStrip.Visible = (ViewSettings And 16) <> 0 'Mnemonic commands available
                Case 64
                    Me.splMainGem.Panel2Collapsed = (Me.ViewSettings And 64) = 0
            End Select
            ' Every change is written to quasi.xml at once, together with the current layout cell
            ' sizes.
            Call StoreMainMenuViewSettings()
            If ENctl IsNot Nothing Then ENctl.ShowTestTree((ViewSettings And 2) <> 0, ViewSettings)
        Catch ex As Exception
            ExceptionHandler("mnuViewButtons ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters. The panels and delegates are created first, then ConnectToQuasi fills gMain
    ''' before anything uses it, and menus start disabled. Bounds and view settings are restored
    ''' before the multi-tab control is created and connected, the panels are docked, and FormLoaded
    ''' is set last.
    ''' </summary>
    Private Sub frmMDI_Load(eventSender As Object, eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ENctl = New Engineering
            opctl = New frmOperator
            'initialize ProgressChanged event pointer
            Me.ptrPrgChanged = New clsStatus.dPrgChanged(AddressOf prgChanged)

            Me.ptrUpdateStatusPanel = AddressOf UpdateStatusPanel
            ' Registers pidindialog as the callback that reports whether the part ID dialog is
            ' open. ProcessCmdKey reads the stored flag.
            PartIDInDialog = New ucMultiPartID.delInDialog(AddressOf pidindialog)
            ConnectToQuasi()
            Call gMain_evQSTCaption("")
            gMain.GetRecentFiles()
            gMain.EnableUIComponents(clsSubModMain.eUIComp.eSetupDependents, False)
            gMain.EnableUIComponents(clsSubModMain.eUIComp.eMainMenu, False)
            gMain.EnableUIComponents(clsSubModMain.eUIComp.eEngineeringMenues, False)
            Me.mnuFileNew.Visible = False
            'restore tester settings
            Me.Left = myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainLeft", 0))
            Me.Top = myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainTop", 0))
            Me.Width = myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainWidth", Screen.PrimaryScreen.Bounds.Width))
            Me.Height = myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainHeight", Screen.PrimaryScreen.Bounds.Height))
            ' The window state is stored as its numeric enum value and cast back.
            Me.WindowState = CType(myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainWindowState", FormWindowState.Normal)), FormWindowState)
            If ENctl IsNot Nothing Then ENctl.ShowTestTree(False, ViewSettings)
            Call RestoreMainMenuViewSettings()
            ' gMain gets the main panel size before any master is selected. SelectMaster(1) later
            ' replaces it with the engineering child area.
            gMain.ClientHeight = splMainGem.Panel1.ClientRectangle.Height
            gMain.ClientWidth = splMainGem.Panel1.ClientRectangle.Width
            ctrlMultiTab = New ucMultiTab()
            Call ConnectEnCTL(True)
            ENctl.Visible = False
            opctl.Visible = False
            ' Both panels fill the same panel. Visibility, switched by the login notification,
            ' decides which one is seen.
            ENctl.Parent = Me.splMainGem.Panel1
            opctl.Parent = Me.splMainGem.Panel1
            opctl.Dock = DockStyle.Fill
            ENctl.Dock = DockStyle.Fill
            FormLoaded = True

            ' Opening a setup is deferred to the timer, so it happens after Load returns and the
            ' message loop is running.
            tmrOpenSetup.Enabled = True
        Catch ex As Exception
            ExceptionHandler("MDIForm_Load", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Set through the pidindialog callback. While True, the space bar is not treated as a
    ''' production hot key.
    ''' </summary>
    Dim pidIsInDialog As Boolean = False
    Sub pidindialog(isindialog As Boolean)
        pidIsInDialog = isindialog
    End Sub
    ''' <summary>
    ''' Keys are intercepted only while the operator form is visible. Escape requests an abort, and
    ''' either production hot key requests a start. A handled key returns True so no control
    ''' receives it; every other key goes to the base class.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
        Dim ReturnValue As Boolean
        Dim KeyHandled As Boolean = False
        Try
            'Abort operator run if user presses ESC key
            If Me.opctl Is Nothing OrElse Not Me.opctl.Visible Then
                ReturnValue = MyBase.ProcessCmdKey(msg, keyData)
                Return ReturnValue
            End If
            If keyData = System.Windows.Forms.Keys.Escape Then
                qst.QuasiParameters.AbortTest = True
                KeyHandled = True
            Else
                'get production hot keys
                With qst.OptionsParameters
                    'Let user press the space bar to start tests if in production mode unless an operator is inputing part ID
                    If keyData = System.Windows.Forms.Keys.Space And Me.pidIsInDialog Then
                        ' A space pressed while the part ID dialog is open is left unhandled, so
                        ' the dialog receives it.
                        KeyHandled = False
                    ' Compares the configured hot key's KeyCode with keyData. keyData carries
                    ' modifier bits, so the same key pressed with Shift or Ctrl does not match.
                    ElseIf .ProductionHotKeysNet(.ProductionHotKey1).KeyCode = keyData Then
                        ' Both pressed flags are cleared before Start is set, so neither key is
                        ' counted as pending afterwards.
                        .ProductionHotKey1Pressed = False
                        .ProductionHotKey2Pressed = False
                        qst.QuasiParameters.Start = True
                        If Not qst.QuasiParameters.Start And .PromptUserForPartId Then
                            Me.opctl.fPartID.grdPartID.Focus()
                        End If
                        KeyHandled = True
                    ElseIf .ProductionHotKeysNet(.ProductionHotKey2).KeyCode = keyData Then
                        .ProductionHotKey1Pressed = False
                        .ProductionHotKey2Pressed = False
                        qst.QuasiParameters.Start = True
                        If Not qst.QuasiParameters.Start And .PromptUserForPartId Then
                            Me.opctl.fPartID.grdPartID.Focus()
                        End If
                        KeyHandled = True
                    End If
                End With
            End If
            If Not KeyHandled Then
                ReturnValue = MyBase.ProcessCmdKey(msg, keyData)
                Return ReturnValue
            Else
                ReturnValue = True
            End If
        Catch ex As Exception
            ' On any failure the key is still passed to the base class.
            ExceptionHandler("KeyUP", ex, ErrModID)
            ReturnValue = MyBase.ProcessCmdKey(msg, keyData)
        End Try
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Only a close started by the user asks for confirmation. Other close reasons go straight to
    ''' teardown.
    ''' </summary>
    Private Sub frmMDI_FormClosing(eventSender As Object, eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If gMain Is Nothing Then Exit Sub
        If eventArgs.CloseReason = CloseReason.UserClosing Then
            ' No and Cancel both keep the application open.
            If RootMsgBox("Do you wish to exit Quasi97?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Quasi97") <> DialogResult.Yes Then
                eventArgs.Cancel = True
                Return
            End If
            eventArgs.Cancel = False
        End If
        Dim f As Rectangle
        Dim str1 As String
        Try
            'uninitialize EnCTL
            Call ConnectEnCTL(False)
            QSTEvents = Nothing
            opt = Nothing
            sys = Nothing
            Hdw = Nothing
            Stat = Nothing
            hoptEvents = Nothing
            ' qst is cleared before gMain.Quit. The quit still runs through the gMain reference,
            ' which is cleared afterwards.
            qst = Nothing
            gMain.Quit()
            ctrlMultiTab = Nothing
            ENctl = Nothing
            opctl = Nothing
            gMain = Nothing
            'save tester settings
            If Me.WindowState <> FormWindowState.Minimized Then
                f = Me.Bounds
                str1 = My.Application.Info.Title & "\Settings"
                mySaveSetting(str1, "MainLeft", CStr(f.Left))
                mySaveSetting(str1, "MainTop", CStr(f.Top))
                mySaveSetting(str1, "MainWidth", CStr(f.Width))
                mySaveSetting(str1, "MainHeight", CStr(f.Height))
                mySaveSetting(str1, "MainWindowState", CStr(Me.WindowState))
            End If
        Catch ex As Exception
            ExceptionHandler("FormClosing ", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuBarCodeDefs_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuBarCodeDefs.Click
        qst.ShowSpecialForm("frmBarCodeDefinitions", True)
    End Sub

    Public Sub mnuCalibrate_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuCalibrate.Click
        qst.ShowSpecialForm("FRMCAL2001", True)
    End Sub

    Public Sub mnuDiagnostics_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuDiagnostics.Click
        Try
            Dim f As Object = qst.SpecialForm("frmDiag")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuDiagnostics ", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuTech_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuTech.Click
        Try
            Dim f As Object = qst.SpecialForm("FRMTECHNICIAN")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuTech ", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuDeviceSetup_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuDeviceSetup.Click
        Try
            qst.MechanicalDriver.ShowDeviceSetupMenu()
        Catch ex As Exception
            ExceptionHandler("mnuDeviceSetup ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' CheckFileExists is False so a new file name can be typed. A cancelled dialog leaves FileName
    ''' empty and returns. The Finally block restores the cursor on that early exit too.
    ''' </summary>
    Public Sub mnuFileNew_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuFileNew.Click
        Dim SetupFilePath As String
        Dim OpenForm As New OpenFileDialog
        Try
            Cursor.Current = Cursors.WaitCursor
            With OpenForm
                .Filter = "Quasi97 Setup File  (*.mds)|*.mds|All Files (*.*)|*.*"
                .FileName = ""
                .ShowReadOnly = False
                .CheckFileExists = False
                .FilterIndex = 1
                .InitialDirectory = gMain.GetSetupFileInitDir()
                .ShowDialog(Me)
                If Len(.FileName) = 0 Then Exit Sub
                SetupFilePath = .FileName
                ' The chosen folder is saved as the next initial directory before the file is
                ' created.
                qst.GetMainModNew.WriteSetupFileInitDir(System.IO.Path.GetDirectoryName(SetupFilePath))
            End With
            QSTEvents.CreateSetupFile(SetupFilePath)
        Catch ex As Exception
            ExceptionHandler(NameOf(mnuFileNew), ex, ErrModID)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Sub mnuFileOpenLog_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuFileOpenLog.Click
        QSTEvents.CreateLogFile()
    End Sub

    ''' <summary>
    ''' Prints the test that gMain.CurTestNet currently selects. False asks for a direct print,
    ''' while the preview handler passes True. The parameter flag comes from the Print Params menu
    ''' check.
    ''' </summary>
    Public Sub mnuFilePrint_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuFilePrint.Click
        Try
            QSTEvents.PrintTest(QSTEvents.TestObj(gMain.CurTestNet), False, mnuPrintParams.Checked)
        Catch ex As Exception
            ExceptionHandler("mnuFilePrint ", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuGrading_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuGrading.Click
        Try
            Dim f As Object = qst.SpecialForm("frmGrading")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuGrading ", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuLoginParameters_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuLoginParameters.Click
        Try
            Dim f As Object = qst.SpecialForm("frmLoginParams")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuLoginParameters ", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuModules_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuModules.Click
        Try
            Dim f As Object = qst.SpecialForm("frmModules")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuModules ", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuNormalization_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuNormalization.Click
        Try
            Dim f As Object = qst.SpecialForm("frmNormalization")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuNormalization ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Requires an open setup file. Both panels are hidden before the login starts, and
    ''' evOperatorLoginNotify later shows the one that matches the result.
    ''' </summary>
    Public Sub mnuOperatorLogin_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuOperatorLogin.Click
        Try
            If QSTEvents.SetupFileName = "" Then
                UserMsgBox("Please open setup file first", MsgBoxStyle.Information, "Quasi 97", 0)
                Exit Sub
            End If
            'disable engineering control form and operator form
            ENctl.Visible = False
            opctl.Visible = False
            QSTEvents.OperatorLogin()
        Catch ex As Exception
            ExceptionHandler("operatorlogin", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuOptions_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuOptions.Click
        Try
            Dim f As Object = qst.SpecialForm("frmOptionsPtr")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuOptions_Click ", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuPreampControl_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuPreampControl.Click
        Try
            Dim f As Object = qst.SpecialForm("FRMPREAMPCTRL")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuPreampControl_Click ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The recent-file item's caption is the full path passed to OpenSetupFile.
    ''' </summary>
    Public Sub mnuRecentFile_Click(eventSender As ToolStripMenuItem, eventArgs As EventArgs) Handles mnuRecentFile1.Click, mnuRecentFile2.Click, mnuRecentFile3.Click, mnuRecentFile4.Click
        QSTEvents.OpenSetupFile(eventSender.Text)
    End Sub

    ''' <summary>
    ''' The wait cursor is reset after the Try block, so it is restored even when the form fails to
    ''' open.
    ''' </summary>
    Public Sub mnuSystem_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuSystem.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim f As Object = qst.SpecialForm("frmSystem")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuSystem ", ex, ErrModID)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Public Sub mnuHelpAbout_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuHelpAbout.Click
        qst.SpecialForm("frmAbout").ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Builds the status flag string in the fixed order S, R, P, D, T; for example, statistics plus
    ''' plots gives "SP". With no logging at all it shows "N". With logging on, a named log file
    ''' whose status is 0 is reopened.
    ''' </summary>
    Private Sub Opt_DataLoggingChanged() Handles opt.DataLoggingChanged
        Dim logFlags As String = ""
        With opt
            If Not .LogStatistics And Not .LogRawResults And Not .LogRawData And Not .LogTransferRawData And Not .LogPlots Then
                logFlags = "N"
            ElseIf opt.LogFileName <> "" AndAlso .LogFileStatus = 0 Then
                'check if log file not there : if not reinit log file
                QSTEvents.OpenLogFile(opt.LogFileName)
            End If
            ' Statistics come first, so plain assignment here starts the string and the later
            ' flags append to it.
            If .LogStatistics Then logFlags = "S"
            If .LogRawResults Then logFlags = logFlags & "R"
            If .LogPlots Then logFlags = logFlags & "P"
            If .LogRawData Then logFlags = logFlags & "D"
            If .LogTransferRawData Then logFlags = logFlags & "T"
        End With
        Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"DataLogging"}, New String() {logFlags}})
    End Sub

    Private Sub QSTEvents_CloseLogFileTerminate(ByRef FileName As String) Handles QSTEvents.CloseLogFileTerminate
        If sp IsNot Nothing Then sp.ParameterSet(1004, "")  ' clear log file name
    End Sub

    Private Sub QSTEvents_LoginInitiate() Handles QSTEvents.LoginInitiate
    End Sub
    ''' <summary>
    ''' Posts event 5000 for security level 1 and 5001 for any other level, but only when sp exists.
    ''' Then, if part IDs are prompted, the part ID entry opens on whichever panel is visible.
    ''' </summary>
    Private Sub QSTEvents_LoginTerminate(ByRef SecurityLevel As Short) Handles QSTEvents.LoginTerminate
        If sp IsNot Nothing Then
            If SecurityLevel = 1 Then
                sp.EventPost(5000)
            Else
                sp.EventPost(5001)
            End If
        End If
        If (qst.OptionsParameters.PromptUserForPartId) Then
            If ENctl.Visible Then
                ENctl.ShowPartID(True)

            Else
                opctl.ShowPartID(True)
            End If
        End If
    End Sub
    Private Sub QSTEvents_OpenLogFileInitiate(ByRef FileName As String, ByRef abort As Boolean) Handles QSTEvents.OpenLogFileInitiate
    End Sub

    Private Sub QSTEvents_OpenLogFileTerminate(ByRef FileName As String) Handles QSTEvents.OpenLogFileTerminate
        If sp IsNot Nothing Then sp.ParameterSet(1004, FileName) ' update secs-gem
    End Sub

    ''' <summary>
    ''' Any change to the test set removes all ghost tabs from the multi-tab control.
    ''' </summary>
    Private Sub QSTEvents_QuasiTestsUpdated(TestKeyRemoving As String, ByRef ModulesAffected As Object, ByRef SubTestCol As Object) Handles QSTEvents.QuasiTestsUpdated
        ctrlMultiTab.RemoveAllGhostTestTabs()
    End Sub

    ''' <summary>
    ''' When the device starts, both channel biases are read back and EXECUTING is announced. When
    ''' it stops, both panels show "0.00" and no process state is announced.
    ''' </summary>
    Private Sub QSTEvents_StartStopDeviceTerminate(ByRef state As Boolean) Handles QSTEvents.StartStopDeviceTerminate
        Try
            With sys.TesterConfig
                'display current biases for each channel on status bar;
                'zeros for both channels when start is switched off
                With qst.QSTHardware
                    If state Then
                        Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"BiasCh1", "BiasCh2"},
                                                           New String() {.GetBias(0).ToString("F2"), .GetBias(1).ToString("F2")}})
                    Else
                        Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"BiasCh1", "BiasCh2"},
                                                           New String() {"0.00", "0.00"}})
                    End If
                End With
                If state Then
                    UcGem1.ProcessStateAnnounceChange(ucGem.ProcessState.EXECUTING, "start")
                End If
            End With
        Catch ex As Exception
            ExceptionHandler("StartStopDeviceTerminate ", ex, ErrModID)
        End Try
    End Sub
    Public Sub mnuFileOpen_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuFileOpen.Click
        gMain.menuFileOpen()
    End Sub
    ''' <summary>
    ''' Must run before any other member touches gMain or the event fields. frmMDI_Load calls it
    ''' before its first gMain call.
    ''' </summary>
    Public Sub ConnectToQuasi()
        Hdw = qst.oldHardware
        opt = qst.OptionsParameters
        sys = qst.SystemParameters
        QSTEvents = qst.QuasiParameters
        gMain = qst.GetMainMod
        Stat = qst.QstStatus
        hoptEvents = qst.HOptionManager
    End Sub
    ''' <summary>
    ''' After confirmation the setup is closed with -1, its name is read back, DBSetupName is
    ''' cleared, and the same file is reopened.
    ''' </summary>
    Public Sub mnuFileSave_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuFileSave.Click
        Try
            Dim SetupFile As String
            Dim f As String = "This will close all open windows and current plots and results will no longer be available. Continue?"
            If (UserMsgBox(f, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Quasi 97", 0) <> MsgBoxResult.Yes) Then
                Exit Sub
            End If
            QSTEvents.CloseSetupFile(-1)      ' close setup file
            SetupFile = QSTEvents.SetupFileName
            gMain.DBSetupName = ""
            QSTEvents.OpenSetupFile(SetupFile)   ' reopen setup file : attaches all windows to newly open dB
        Catch ex As Exception
            ExceptionHandler(NameOf(mnuFileSaveAs), ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation and a chosen path, the new name is assigned before the close with -1. The
    ''' file is reopened at the new path only when it differs from the temporary setup name. The
    ''' path is then added to the setup list through frmSelectSetup.
    ''' </summary>
    Public Sub mnuFileSaveAs_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuFileSaveAs.Click
        Try
            Dim SetupFile As String
            Dim SetupFile2 As String
            Dim SFSave As New SaveFileDialog
            Dim SHP As Object
            Dim f As String = "This will close all open windows and current plots and results will no longer be available. Continue?"
            If UserMsgBox(f, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes Then
                With SFSave
                    .Filter = "Quasi Setup File  (*.mds)|*.mds|All Files (*.*)|*.*"
                    .ShowDialog(Me)
                    ' A cancelled dialog leaves FileName empty, so nothing is changed.
                    If Len(.FileName) = 0 Then Exit Sub
                    SetupFile = .FileName
                End With
                SetupFile2 = QSTEvents.SetupTmpFileName
                If SetupFile = "" Then Exit Sub
                QSTEvents.SetupFileName = SetupFile
                QSTEvents.CloseSetupFile(-1)      ' close setup file
                If SetupFile2 <> SetupFile Then
                    If gMain.DBSetupName <> "" Then QSTEvents.CloseSetupFile(1)
                    qst.GetMainMod.DBSetupName = ""
                    QSTEvents.OpenSetupFile(SetupFile)   ' reopen setup file : attaches all windows to newly open dB
                End If
                ' frmSelectSetup is used only to record the file: AddFiletoArray and close are
                ' called late-bound, and the form is never shown.
                SHP = qst.SpecialForm("frmSelectSetup")
                gMain.AdoptForm(SHP)
                SHP.AddFiletoArray(SetupFile, True)
                SHP.close()
            End If
        Catch ex As Exception
            ExceptionHandler(NameOf(mnuFileSaveAs), ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the page setup dialog of the print preview form. Any error is dropped without a
    ''' message.
    ''' </summary>
    Public Sub mnuFilePageSetup_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuFilePageSetup.Click
        Try
            DirectCast(qst.SpecialForm("frmPrint"), frmPrintPreview).ShowPageDialog()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub mnuFilePrintPreview_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuFilePrintPreview.Click
        Try
            QSTEvents.PrintTest(QSTEvents.TestObj(gMain.CurTestNet), True, mnuPrintParams.Checked)
        Catch ex As Exception
            ExceptionHandler("mnuFilePrint ", ex, ErrModID)
        End Try
    End Sub
    Public Sub mnuFileExit_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuFileExit.Click
        Try
            Me.Close()
        Catch ex As Exception : End Try
    End Sub

    ''' <summary>
    ''' The timer is disabled first, so a close that is slow or cancelled does not repeat on the
    ''' next tick.
    ''' </summary>
    Private Sub tmrExitApp_Tick(eventSender As Object, eventArgs As System.EventArgs) Handles tmrExitApp.Tick
        Try
            tmrExitApp.Enabled = False
            Me.Close()
        Catch ex As Exception : End Try
    End Sub
    ''' <summary>
    ''' Reads quasi.xml and decodes ViewSettings from hex. The default &amp;H1E is 30, which turns
    ''' on bits 2, 4, 8 and 16 and leaves bit 64 off. Setting Checked here raises CheckedChanged,
    ''' but FormLoaded is still False, so the handler does nothing.
    ''' </summary>
    Private Sub RestoreMainMenuViewSettings()
        Dim ds As New DataSet
        Const DefViewSettings = &H1EI
        ds.ReadXml(AppDataPath & "\quasi.xml", XmlReadMode.Auto)
        ' The stored text is parsed as hex, so "1E" becomes 30.
        Me.ViewSettings = Integer.Parse(GetXMLItem(Of String)(ds, "QSTEvents", NameOf(ViewSettings), Hex(DefViewSettings), addIfDoesNotExist:=True), System.Globalization.NumberStyles.HexNumber)
        ' Also loads the part ID auto-start setting, defaulting to 0.
        AutoStartPartIDKeyEnter = GetXMLItem(Of Int16)(ds, "Quasi", "AutoStartPartIDKeyEnter", 0, addIfDoesNotExist:=True)
        mnuViewTestToolBar.Checked = (Me.ViewSettings And 16) <> 0
        Me.mnuViewTestTree.Checked = (Me.ViewSettings And 2) <> 0
        Me.mnuViewStatusBar.Checked = (Me.ViewSettings And 4) <> 0
        splOtherStatus.Panel2Collapsed = Not Me.mnuViewStatusBar.Checked
        Me.mnuViewButtonBar.Checked = (Me.ViewSettings And 8) <> 0
        If ENctl IsNot Nothing Then
            ENctl.tShortcutStrip.Visible = mnuViewTestToolBar.Checked
            ENctl.splOverall.Panel2Collapsed = Not Me.mnuViewButtonBar.Checked
        End If

        'Gem UI
        Me.ViewSettings = Me.ViewSettings And Not 64
        ' Bit 64 is first cleared and then set only when qst reports a SECS/GEM interface, so the
        ' saved value of that bit never decides the pane.
        If qst.SECSGEMInterface Then Me.ViewSettings = Me.ViewSettings Or 64
        Me.mnuViewSECSGem.Checked = (Me.ViewSettings And 64) <> 0
        Me.splMainGem.Panel2Collapsed = Not Me.mnuViewSECSGem.Checked


        'engineering workspace design
        gMain.TestSeqUICell(paneSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngWDispPane), 3000, addIfDoesNotExist:=True)
        ' Each layout cell of gMain.TestSeqUICell is indexed by its site constant and filled from
        ' the TestSeqUI section with its own default. StoreMainMenuViewSettings writes the same
        ' keys back.
        gMain.TestSeqUICell(opSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.OpWDispPane), 3000, addIfDoesNotExist:=True)
        gMain.TestSeqUICell(HdrInfoSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngHInfo), 1250, addIfDoesNotExist:=True)
        gMain.TestSeqUICell(HdrInfoOpSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.OpHInfo), 1250, addIfDoesNotExist:=True)
        gMain.TestSeqUICell(HdrGradeSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngHGrade), 900, addIfDoesNotExist:=True)
        gMain.TestSeqUICell(HdrGradeOpSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.OpHGrade), 900, addIfDoesNotExist:=True)
        gMain.TestSeqUICell(wsSeqSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngWSeq), 4000, addIfDoesNotExist:=True)
        gMain.TestSeqUICell(designSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngWDesignPane), 0, addIfDoesNotExist:=True)
        gMain.TestSeqUICell(OpDesignSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.OpWDesignPane), 3000, addIfDoesNotExist:=True)
        gMain.TestSeqUICell(HdrParamSITE) = GetXMLItem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngHParams), 1800, addIfDoesNotExist:=True)

    End Sub
    ''' <summary>
    ''' Loads the whole file, overwrites only these entries and writes it back, so other settings
    ''' are kept. ViewSettings is written in hex, so 30 is stored as "1E" and round-trips through
    ''' RestoreMainMenuViewSettings.
    ''' </summary>
    Private Sub StoreMainMenuViewSettings()
        Dim fn As String = QuasiStarter.modMain.AppDataPath & "\quasi.xml"
        Dim ds As New DataSet
        ds.ReadXml(fn)
        SetXMLitem(Of String)(ds, "QSTEvents", NameOf(ViewSettings), ViewSettings.ToString("X"))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngWDispPane), gMain.TestSeqUICell(paneSITE))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.OpWDispPane), gMain.TestSeqUICell(opSITE))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngHInfo), gMain.TestSeqUICell(HdrInfoSITE))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.OpHInfo), gMain.TestSeqUICell(HdrInfoOpSITE))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngHGrade), gMain.TestSeqUICell(HdrGradeSITE))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.OpHGrade), gMain.TestSeqUICell(HdrGradeOpSITE))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngWSeq), gMain.TestSeqUICell(wsSeqSITE))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngWDesignPane), gMain.TestSeqUICell(designSITE))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.OpWDesignPane), gMain.TestSeqUICell(OpDesignSITE))
        SetXMLitem(Of Integer)(ds, "TestSeqUI", NameOf(TestSeqUI.EngHParams), gMain.TestSeqUICell(HdrParamSITE))
        ds.WriteXml(fn)
    End Sub

    ''' <summary>
    ''' mnuPeripheral0 opens the mechanical driver's device setup. Any other item uses its Tag row:
    ''' the peripheral object at that index, a method name from column 1 and an optional single
    ''' string argument from column 2, invoked late-bound with CallByName.
    ''' </summary>
    Private Sub mnuPeripheral_Click(eventSender As Object, e As EventArgs) Handles mnuPeripheral0.Click
        Try
            If eventSender Is mnuPeripheral0 Then
                qst.MechanicalDriver.ShowDeviceSetupMenu()
            Else
                Dim periphObj As Object = qst.Peripherals.Item(eventSender.Tag)
                Dim factionstr As String = qst.PeripheralsProcs.Rows(eventSender.Tag).Item(1)
                ' An empty column 2 means the method is called with no arguments.
                If qst.PeripheralsProcs.Rows(eventSender.Tag).Item(2) = "" Then
                    CallByName(periphObj, factionstr, CallType.Method)
                Else
                    Dim parm1 As String = qst.PeripheralsProcs.Rows(eventSender.Tag).Item(2)
                    CallByName(periphObj, factionstr, CallType.Method, parm1)
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("mnuPeripheral_Click " & eventSender.Tag, ex, ErrModID)
        End Try
    End Sub

    Private Sub mnuHelp_Click(sender As Object, e As EventArgs) Handles mnuHelp.Click

    End Sub

    Private Sub mnuStress_Click(sender As Object, e As EventArgs) Handles mnuStress.Click
        Try
            Dim f As Object = qst.SpecialForm("FRMCUSTOMSTRESS")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuStress ", ex, ErrModID)
        End Try
    End Sub

    Private Sub mnuPreampAutoDetect_Click(sender As Object, e As EventArgs) Handles mnuPreampAutoDetect.Click
        Try
            Dim f As Object = qst.SpecialForm("FRMPREAMPAUTODETECT")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuPreampAutoDetect_Click ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' CInt rounds half to even, so 49.5 becomes 50 and 48.5 becomes 48. A value outside the bar's
    ''' range throws, and the exception is dropped.
    ''' </summary>
    Private Sub prgChanged(ByVal local As Single, ByVal overall As Single)
        Try
            prgBar.Value = CInt(local)
            prgTotal.Value = CInt(overall)
        Catch ex As Exception : End Try
    End Sub

    ''' <summary>
    ''' Off the UI thread the update is posted asynchronously. On the UI thread Invoke runs it at
    ''' once.
    ''' </summary>
    Private Sub Stat_MessageChanged(ByVal val As String) Handles Stat.MessageChanged
        If InvokeRequired Then
            Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {"Status"}, New String() {val}})
        Else
            Me.Invoke(Me.ptrUpdateStatusPanel, {New String() {"Status"}, New String() {val}})
        End If
    End Sub
    ''' <summary>
    ''' Same marshalling as Stat_MessageChanged, but through ptrPrgChanged with both progress
    ''' values.
    ''' </summary>
    Private Sub Stat_ProgressChanged2(ByVal val As Single, ByVal overall As Single) Handles Stat.ProgressChanged2
        If InvokeRequired Then
            Me.BeginInvoke(Me.ptrPrgChanged, val, overall)
        Else
            Me.Invoke(Me.ptrPrgChanged, val, overall)
        End If
    End Sub
    Private Sub mnuLicensing_Click(sender As Object, e As EventArgs) Handles mnuLicensing.Click
        Try
            Dim f As Object = qst.SpecialForm("LICENSING")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ' Any failure to open the licensing form gives a fixed message instead of the usual
            ' exception report.
            qst.UserMsgBox("Licensing Error 4D", vbOKOnly, "Quasi97", 0)
        End Try
    End Sub

    Private Sub mnuViewSECSGem_Click(sender As Object, e As EventArgs) Handles mnuViewSECSGem.Click

    End Sub

    ''' <summary>
    ''' One-shot: the timer is disabled first. GEM loads with the interface setting only when a
    ''' single instance is running. When no setup ends up open, the tabs go to the main panel and,
    ''' if RunVector has bit 1 or 2 set, the licensing form opens; otherwise, in local mode, the
    ''' open-file dialog appears.
    ''' </summary>
    Private Sub tmrOpenSetup_Tick(sender As Object, e As EventArgs) Handles tmrOpenSetup.Tick
        tmrOpenSetup.Enabled = False
        Try
            If InstancesRunning() > 1 Then UcGem1.LoadGEM(False) Else UcGem1.LoadGEM(qst.SECSGEMInterface)
            'Open last setup
            If QSTEvents.AutoOpenSetup Then
                Dim ds As New DataSet
                ds.ReadXml(AppDataPath & "\quasi.xml", XmlReadMode.Auto)
                ' The last selected setup path defaults to empty. AutoOpenSetup is also refreshed
                ' from the same file, defaulting to False.
                Dim setupfn As String = GetXMLItem(Of String)(ds, "Setups", "SelectedSetup", "", addIfDoesNotExist:=True)
                QSTEvents.AutoOpenSetup = GetXMLItem(Of Boolean)(ds, "Quasi", NameOf(QSTEvents.AutoOpenSetup), False, addIfDoesNotExist:=True)
                If setupfn <> "" AndAlso File.Exists(setupfn) Then qst.QuasiParameters.OpenSetupFile(setupfn)
                ' Runs even when no path was stored, since an empty or missing path leaves the
                ' open name different.
                If qst.QuasiParameters.SetupFileName <> setupfn Then UserMsgBox("Failed to open " & setupfn, MsgBoxStyle.OkOnly, "QuasiStarter", 0)
            End If
            'ENCTL gets master marker if no setup is opened
            If qst.QuasiParameters.SetupFileName = "" Then
                SelectMaster(0)
                If qst.GetMainModNew.RunVector And 3 Then
                    Me.mnuLicensing_Click(Nothing, New EventArgs())
                ElseIf qst.RemoteMode = 0 Then
                    Me.mnuFileOpen_Click(Nothing, New EventArgs())
                End If
            End If

        Catch ex As Exception
            ExceptionHandler(NameOf(tmrOpenSetup), ex, ErrModID)
        End Try
    End Sub

    Private Sub UcGem1_RemoteCtrlSelect(p1 As Boolean) Handles UcGem1.RemoteCtrlSelect
        Dim enable = opctl.Visible
    End Sub

    ''' <summary>
    ''' Panel2.Tag records the state: empty or Nothing means expanded, "m" means minimized.
    ''' Minimizing leaves room for the button and its margins only; restoring adds the GEM panel's
    ''' minimum scroll height as well.
    ''' </summary>
    Private Sub UcGem1_ToggleMinimize() Handles UcGem1.ToggleMinimize

        With UcGem1
            If splMainGem.Panel2.Tag = "" Then
                splMainGem.SplitterDistance = splMainGem.Height - (.btnMinimize.Height + .btnMinimize.Margin.Vertical)
                splMainGem.Panel2.Tag = "m"
            Else
                splMainGem.SplitterDistance = splMainGem.Height - (.btnMinimize.Height + .btnMinimize.Margin.Vertical + .pnlgem.AutoScrollMinSize.Height)
                splMainGem.Panel2.Tag = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' The user description is placed in variable 3001 before alarm 1001 plus the option index is
    ''' set. Nothing happens without sp.
    ''' </summary>
    Private Sub hoptEvents_CheckHealthAlarm(optIdx As Short, usrDescr As String) Handles hoptEvents.CheckHealthAlarm
        If sp Is Nothing Then Exit Sub
        sp.VariableSet(3001, usrDescr)
        sp.AlarmSet(1001 + optIdx, True) ' the ALID ucGem.AddMyAlarms gave this option (its key in hardwareAlarms)
    End Sub

    Private Sub hoptEvents_RecoverInitiate(optIdx As Short) Handles hoptEvents.RecoverInitiate
        If sp Is Nothing Then Exit Sub
        UcGem1.ProcessStateAnnounceChange(ucGem.ProcessState.INIT, "")
    End Sub

    ''' <summary>
    ''' After recovery the process state is IDLE if the option's hardware is present, otherwise
    ''' INIT.
    ''' </summary>
    Private Sub hoptEvents_RecoverTerminate(optIdx As Short, usrDescr As String) Handles hoptEvents.RecoverTerminate
        If sp Is Nothing Then Exit Sub
        sp.VariableSet(3002, usrDescr)
        If (hoptEvents.ModuleList(optIdx).hPtr.Present) Then
            UcGem1.ProcessStateAnnounceChange(ucGem.ProcessState.IDLE, "")
        Else
            UcGem1.ProcessStateAnnounceChange(ucGem.ProcessState.INIT, "")
        End If
    End Sub

    Private Sub mnuViewLogFile_Click(sender As Object, e As EventArgs) Handles mnuViewLogFile.Click
        qst.QuasiParameters.ViewLogFile()
    End Sub

    ''' <summary>
    ''' Needs Windows major version 6 or later. The main board serial from the EEPROM names the
    ''' invite file, and any old copy is deleted. Windows Remote Assistance (Msra.exe) then saves a
    ''' new invite after a fixed 3000 ms wait. The file is uploaded, and only on success is it
    ''' deleted and the contact message shown.
    ''' </summary>
    Private Sub GetHelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GetHelpToolStripMenuItem.Click
        If Environment.OSVersion.Version.Major < 6 Then
            MessageBox.Show("Remote Assist feature is available on windows 7 and later.")
        Else
            Try
                Dim ee As EEPROM = qst.MainBoardParameters.MainEE
                Dim boardSerial As String = ee.EEGetReadField(clsMainBoard.EEMAINFLDS.BoardSN)
                Dim Process As New System.Diagnostics.Process
                Dim fn As String = "Invite_" & boardSerial & ".msrcincident"
                Dim path = System.IO.Path.GetTempPath()
                If File.Exists(path & fn) Then File.Delete(path & fn)
                Process.StartInfo.UseShellExecute = True
                Process.StartInfo.RedirectStandardOutput = False
                Process.StartInfo.CreateNoWindow = False
                Process.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                Process.StartInfo.FileName = "Msra.exe"
                ' The argument string embeds the full quoted temp path and a value from the
                ' project resources.
                Process.StartInfo.Arguments = "/saveasfile " & Chr(34) & path & fn & Chr(34) & " " & My.Resources.supportpwd
                Console.WriteLine("/saveasfile " & Chr(34) & path & fn & Chr(34))
                Process.Start()
                ' If the invite is not written within this wait, UploadFile fails, returns False
                ' and no message is shown.
                CStopWatchMM.ControlledSleep(3000, False)
                If UploadFile(My.Resources.ftp, My.Resources.ftpuser, My.Resources.ftppwd, fn, path) Then
                    File.Delete(path & fn)
                    MessageBox.Show("Please call " & My.Resources.isisupporttel &
                                   ". Reference Number " & boardSerial &
                                   ". Do not share your desktop until you speak with Contoso representative.",
                                   "Contact Contoso Tech Support",
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                ExceptionHandler("GetHelp", ex, ErrModID)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The target URL is ftp and file simply joined, so ftp must already end with a separator. Any
    ''' failure is reported through ExceptionHandler and gives False.
    ''' </summary>
    Public Function UploadFile(ftp As String, usr As String, pwd As String, file As String, filePath As String) As Boolean
        Try

            Dim request As FtpWebRequest = DirectCast(WebRequest.Create(ftp + file), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.UploadFile
            request.Credentials = New NetworkCredential(usr, pwd)

            Dim fileBytes() As Byte
            ' The file is read as text and re-encoded as UTF-8 before sending. ContentLength is
            ' the length of those bytes.
            Using sR As New StreamReader(filePath & file)
                fileBytes = System.Text.Encoding.UTF8.GetBytes(sR.ReadToEnd())
                sR.Close()
            End Using
            request.ContentLength = fileBytes.Length
            Using sTream As IO.Stream = request.GetRequestStream()
                sTream.Write(fileBytes, 0, fileBytes.Length)
                sTream.Close()
            End Using
            ' Reading the response completes the transfer and gives the server status text.
            Using Response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
                Console.WriteLine("Upload File Complete, status {0}", Response.StatusDescription)
                Response.Close()
            End Using
            Return True
        Catch ex As Exception
            ExceptionHandler(NameOf(UploadFile), ex, ErrModID)
            Return False
        End Try
    End Function

    Private Sub PartIDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PartIDToolStripMenuItem.Click
        Try
            ENctl.ShowPartID(True)
        Catch ex As Exception
            ExceptionHandler("ShowPartID", ex, ErrModID)
        End Try
    End Sub

    Public Sub mnuDataLogging_Click(eventSender As Object, eventArgs As System.EventArgs) Handles mnuDataLogging.Click
        Try
            Dim f As Object = qst.SpecialForm("frmDataLog")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler("mnuDataLogging ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The form is built once and rebuilt only after it has been disposed. It hosts an environment
    ''' settings control bound to quasi.xml.
    ''' </summary>
    Private Sub EnvironmentSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnvironmentSettingsToolStripMenuItem.Click
        Try
            If fEnv Is Nothing OrElse fEnv.IsDisposed Then
                fEnv = New Form
                fEnv.Icon = My.Resources.natureicon
                fEnv.Text = EnvironmentSettingsToolStripMenuItem.Text
                fEnv.Controls.Add(New ucEnvSettings(AppDataPath & "\quasi.xml"))
                fEnv.Controls(0).Dock = DockStyle.Fill
            End If

            gMain.AdoptForm(fEnv)
            Call SelectForm(fEnv)
        Catch ex As Exception
            ExceptionHandler("EnvSettings", ex, ErrModID)
        End Try
    End Sub
    Private fEnv As Form
    ''' <summary>
    ''' The errors form is shown topmost. If its location lies outside the screen holding this form,
    ''' it moves to that screen's bottom-right corner: on a 1920x1080 screen at 0,0, a 400x300 form
    ''' goes to 1520,780.
    ''' </summary>
    Private Sub ErrorBoxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErrorBoxToolStripMenuItem.Click
        Try
            Dim f As Form = qst.SpecialForm("FRMERRORS")
            f.Show()
            f.TopMost = True

            Dim screenArea As Rectangle = Screen.GetBounds(Me)
            If Not screenArea.Contains(f.Location) Then
                Dim locx As Long = (screenArea.Left + screenArea.Width) - f.Width
                Dim locy As Long = (screenArea.Top + screenArea.Height) - f.Height
                f.Location = New Point(locx, locy)
            End If

        Catch ex As Exception
            ExceptionHandler("mnuDataLogging ", ex, ErrModID)
        End Try
    End Sub

    Private Sub mnuChannels_Click(sender As Object, e As EventArgs) Handles mnuChannels.Click
        Try
            Dim f As Object = qst.SpecialForm("FRMCHANNELS")
            gMain.AdoptForm(f)
            Call SelectForm(f)
        Catch ex As Exception
            ExceptionHandler(NameOf(mnuChannels), ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Only these four sys properties reach the status bar. Each property name is also the name of
    ''' its status panel.
    ''' </summary>
    Private propList As List(Of String) = New List(Of String)(New String() {"LotID", "OperatorID", "SpecID", "TesterID"})
    Private Sub sys_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles sys.PropertyChanged
        If propList.Contains(e.PropertyName) Then
            ' Reads the changed property by reflection and posts its text to the panel of the same
            ' name.
            Dim updateStr As String = (CObj(sys).GetType().GetProperty(e.PropertyName)).GetValue(CObj(sys)).ToString()
            Me.BeginInvoke(Me.ptrUpdateStatusPanel, {New String() {e.PropertyName}, New String() {updateStr}})
        End If
    End Sub
End Class
