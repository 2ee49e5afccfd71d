Imports Quasi97

''' <summary>
''' The engineering view. The test tree lists the setup's tests, one node per test ID with a child
''' per setup (the child's Tag is the shell key of QSTEvents.TestListLegacy). tsContainer hosts the
''' test tabs under the shortcut strip of QSTEvents.TestButtons, and splOverall.Panel2 holds the
''' start/abort bar and the part ID entry.
''' </summary>
Public Class Engineering
    Const ErrModID As String = "Engineering: "
    Public WithEvents gMain As Quasi97.clsSubModMain
    Public WithEvents QSTEvents As Quasi97.QuasiCls
    Public sys As Quasi97.clsSystem
    Public opt As Quasi97.Options
    ''' <summary>
    ''' Set while btnStart is synced to QSTEvents.Start, so the sync does not start or stop again.
    ''' </summary>
    Private BlockStart As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ViewSettings is frmMDI's bit set: bit 8 shows the button bar and bit 16 the shortcut strip.
    ''' The tree is refilled each time it is shown.
    ''' </summary>
    Public Sub ShowTestTree(ByVal doShow As Boolean, ByVal ViewSettings As Integer)
        splTTree.Panel1Collapsed = Not doShow
        splOverall.Panel2Collapsed = (ViewSettings And 8) = 0
        tShortcutStrip.Visible = (ViewSettings And 16) <> 0
        If doShow Then PopulateTestTree()
    End Sub

    ''' <summary>
    ''' True brings up the part ID tab with the cursor in the first part ID cell, as in frmOperator;
    ''' False returns to the run bar.
    ''' </summary>
    Public Sub ShowPartID(ByVal doshow As Boolean)
        Try
            If doshow Then
                splOverall.Panel2Collapsed = False
                tbPartID.SelectedTab = tabPartID
                If opt.ClearPartID Then
                    qst.DesignatorsParameters.ClearPartIDs()
                    DGVRebind(fPartID.grdPartID)
                End If
                If fPartID.grdPartID.Rows.Count >= 1 Then
                    fPartID.grdPartID.CurrentCell = fPartID.grdPartID.Rows(0).Cells(1)
                    fPartID.grdPartID.Select()
                End If
            Else
                tbPartID.SelectedTab = tabRun
            End If
        Catch ex As Exception
            ExceptionHandler("ShowPartID", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' A setup-0 shell (a registered test without setups) shows only its test ID node.
    ''' </summary>
    Private Sub PopulateTestTree()
        If QSTEvents Is Nothing OrElse splTTree.Panel1Collapsed Then Exit Sub
        Try
            tvTests.BeginUpdate()
            tvTests.Nodes.Clear()
            For Each ts As TestShell In QSTEvents.TestListLegacy.Values
                Dim idNode As TreeNode
                If tvTests.Nodes.ContainsKey(ts.TestID) Then
                    idNode = tvTests.Nodes(ts.TestID)
                Else
                    idNode = tvTests.Nodes.Add(ts.TestID, ts.TestID)
                End If
                If ts.Setup > 0 Then idNode.Nodes.Add(ts.Key, ts.UserName).Tag = ts.Key
            Next
            tvTests.ExpandAll()
        Catch ex As Exception
            ExceptionHandler("PopulateTestTree", ex, ErrModID)
        Finally
            tvTests.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' A "-" entry of TestButtons is a separator. Entries whose test/setup is not in the setup are
    ''' skipped.
    ''' </summary>
    Private Sub PopulateShortcuts()
        If QSTEvents Is Nothing Then Exit Sub
        Try
            tShortcutStrip.Items.Clear()
            For Each tb As QuasiCls.TestIDSetup In QSTEvents.TestButtons
                If tb.TestID = "-" Then
                    tShortcutStrip.Items.Add(New ToolStripSeparator)
                Else
                    Dim ts As TestShell = QSTEvents.TestObj(tb.TestID, tb.TestSetup)
                    If ts IsNot Nothing AndAlso ts.Setup > 0 Then
                        Dim btn As ToolStripItem = tShortcutStrip.Items.Add(ts.TestID & "." & ts.UserName)
                        btn.Tag = ts.Key
                        AddHandler btn.Click, AddressOf Shortcut_Click
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("PopulateShortcuts", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting a test opens (or brings forward) its tab through gMain.CurTestNet.
    ''' </summary>
    Private Sub OpenTest(ByVal key As String)
        If gMain Is Nothing OrElse key = "" OrElse Not QSTEvents.TestListLegacy.ContainsKey(key) Then Exit Sub
        Try
            gMain.CurTestNet = QSTEvents.TestListLegacy(key).TestPtr
        Catch ex As Exception
            ExceptionHandler("OpenTest", ex, ErrModID)
        End Try
    End Sub

    Private Sub Shortcut_Click(sender As Object, e As EventArgs)
        OpenTest(CStr(CType(sender, ToolStripItem).Tag))
    End Sub

    Private Sub tvTests_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvTests.NodeMouseDoubleClick
        If e.Node.Tag IsNot Nothing Then OpenTest(CStr(e.Node.Tag))
    End Sub

    Private Sub tvTests_MouseDown(sender As Object, e As MouseEventArgs) Handles tvTests.MouseDown
        ' A right press selects the node first, so the context menu acts on the node under the mouse
        ' (Mono opens the menu before it raises NodeMouseClick).
        If e.Button = MouseButtons.Right Then tvTests.SelectedNode = tvTests.GetNodeAt(e.Location)
    End Sub

    Private Sub cxTests_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cxTests.Opening
        Dim nd As TreeNode = tvTests.SelectedNode
        e.Cancel = (nd Is Nothing) OrElse (QSTEvents Is Nothing)
        If e.Cancel Then Exit Sub
        mnuTestRename.Enabled = nd.Tag IsNot Nothing
        mnuTestRemove.Enabled = nd.Tag IsNot Nothing
        ' A test registered as one object (RegisterTest: System_Reset, Production, ...) is not
        ' MultiSetup; its ClassID is its upper-cased test ID, which names no class for a new setup.
        Dim tid As String = If(nd.Parent, nd).Text
        Dim ts As TestShell = QSTEvents.TestObj(tid, -1)
        mnuTestAdd.Enabled = ts IsNot Nothing AndAlso ts.MultiSetup
    End Sub

    ''' <summary>
    ''' Adds a new setup of the selected test ID; AddTest picks the lowest free setup number.
    ''' </summary>
    Private Sub mnuTestAdd_Click(sender As Object, e As EventArgs) Handles mnuTestAdd.Click
        Try
            Dim nd As TreeNode = tvTests.SelectedNode
            If nd.Parent IsNot Nothing Then nd = nd.Parent
            Dim tid As String = nd.Text
            Dim key As String = QSTEvents.AddTest(tid)
            PopulateTestTree()
            OpenTest(key)
        Catch ex As Exception
            ExceptionHandler("AddSetup", ex, ErrModID)
        End Try
    End Sub

    Private Sub mnuTestRemove_Click(sender As Object, e As EventArgs) Handles mnuTestRemove.Click
        Try
            Dim key As String = CStr(tvTests.SelectedNode.Tag)
            QSTEvents.RemoveTest(key)
            PopulateTestTree()
        Catch ex As Exception
            ExceptionHandler("RemoveSetup", ex, ErrModID)
        End Try
    End Sub

    Private Sub mnuTestRename_Click(sender As Object, e As EventArgs) Handles mnuTestRename.Click
        tvTests.LabelEdit = True
        tvTests.SelectedNode.BeginEdit()
    End Sub

    ''' <summary>
    ''' The new name becomes the shell's UserName; the test tabs and the shortcut strip show it at
    ''' once. An empty or cancelled edit keeps the old name.
    ''' </summary>
    Private Sub tvTests_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles tvTests.AfterLabelEdit
        tvTests.LabelEdit = False
        If e.Label Is Nothing OrElse e.Label.Trim = "" OrElse e.Node.Tag Is Nothing Then
            e.CancelEdit = True
            Exit Sub
        End If
        Try
            QSTEvents.TestListLegacy(CStr(e.Node.Tag)).UserName = e.Label
            For Each c As Control In tsContainer.ContentPanel.Controls
                If TypeOf c Is ucMultiTab Then CType(c, ucMultiTab).UpdateTabsText()
            Next
            PopulateShortcuts()
        Catch ex As Exception
            ExceptionHandler("Rename", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnStart_CheckedChanged(sender As Object, e As EventArgs) Handles btnStart.CheckedChanged
        If BlockStart OrElse QSTEvents Is Nothing Then Exit Sub
        Try
            QSTEvents.Start = btnStart.Checked
        Catch ex As Exception
            ExceptionHandler("Start", ex, ErrModID)
        End Try
        ' A start refused by QSTEvents (no Terminate event) puts the button back.
        SyncStart(QSTEvents.Start)
    End Sub

    ''' <summary>Set once START has run the selected test; cleared when the button goes back to START.</summary>
    Private RanForStart As Boolean

    ''' <summary>
    ''' START in this view runs the selected test once, through its test shell, as the operator form's
    ''' StartTest does; with no test open it says so, as the operator form's PreRunTest does.
    ''' </summary>
    Private Sub gMain_evNotifyTimerTerminate() Handles gMain.evNotifyTimerTerminate
        If Not Me.Visible OrElse QSTEvents Is Nothing OrElse RanForStart OrElse Not QSTEvents.Start OrElse QSTEvents.ResetAutoRunTest Then Exit Sub
        RanForStart = True
        Try
            QSTEvents.AbortTest = False
            gMain.IntheRunTest = True
            If gMain.CurTestNet Is Nothing Then
                qst.UserMsgBox("No Test selected", MsgBoxStyle.OkOnly, My.Application.Info.Title, 0)
            ElseIf TypeOf gMain.CurTestNet Is clsQSTTestNET Then
                TestShell.RunTestNET(gMain.CurTestNet)
            Else
                For Each tls As TestShell In QSTEvents.TestListLegacy.Values
                    If gMain.CurTestNet Is tls.TestPtr Then tls.RunTest() : Exit For
                Next
            End If
        Catch ex As Exception
            ExceptionHandler("StartTest", ex, ErrModID)
        Finally
            gMain.IntheRunTest = False
        End Try
        If qst.QSTHardware.CheckFeatureBit(&H10) Then QSTEvents.Start = False
    End Sub

    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click
        If QSTEvents IsNot Nothing Then QSTEvents.AbortTest = True
    End Sub

    Private Sub SyncStart(ByVal state As Boolean)
        If Not state Then RanForStart = False
        BlockStart = True
        btnStart.Checked = state
        btnStart.Text = If(state, "STARTED", "START")
        btnStart.ForeColor = If(state, Drawing.Color.Red, Drawing.Color.Green)
        BlockStart = False
    End Sub

    Private Sub QSTEvents_StartStopDeviceTerminate(ByRef state As Boolean) Handles QSTEvents.StartStopDeviceTerminate
        SyncStart(state)
    End Sub

    Private Sub QSTEvents_OpenSetupFileTerminate(ByRef FileName As String) Handles QSTEvents.OpenSetupFileTerminate
        PopulateTestTree()
        PopulateShortcuts()
    End Sub

    Private Sub QSTEvents_CloseSetupFileInitiate(ByRef FileName As String) Handles QSTEvents.CloseSetupFileInitiate
        tvTests.Nodes.Clear()
        tShortcutStrip.Items.Clear()
    End Sub

    Private Sub QSTEvents_QuasiTestsUpdated(TestKeyRemoving As String, ByRef ModulesAffected As Object, ByRef SubTestCol As Object) Handles QSTEvents.QuasiTestsUpdated
        PopulateTestTree()
        PopulateShortcuts()
    End Sub

    Private Sub gMain_evTestTreeChanged(ByRef TS As TestShell, doremove As Boolean) Handles gMain.evTestTreeChanged
        PopulateTestTree()
    End Sub

    ''' <summary>
    ''' The node of the current test is selected; a test with no setup node leaves the selection.
    ''' </summary>
    Private Sub gMain_evCurTestChanged(ByRef TestObj As Object) Handles gMain.evCurTestChanged
        If TestObj Is Nothing OrElse QSTEvents Is Nothing Then Exit Sub
        Try
            For Each idNode As TreeNode In tvTests.Nodes
                For Each nd As TreeNode In idNode.Nodes
                    If QSTEvents.TestListLegacy(CStr(nd.Tag)).TestPtr Is TestObj Then
                        tvTests.SelectedNode = nd
                        Exit Sub
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
