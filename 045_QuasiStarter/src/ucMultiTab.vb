''' <summary>
''' Hosts test windows and other forms as pages of the docking tab control c1Dock, keyed by a
''' designator string kept in each page's Tag that links the page to QSTEvents.TestListLegacy and
''' QSTEvents.TestList. Forms and COM objects arriving through gMain's evSetParent are adopted into
''' new or existing pages, and gMain's test-tree events and the setup-file events remove, hide or
''' show pages. SelectedIndexChanging records the selected page and index so SelectedIndexChanged
''' can tell a dragged tab from a new selection, and a drag reorders QSTEvents.TestButtons to match.
''' Closing a page tears down its hosted form, and a page whose last control is removed disposes
''' itself. Resizes are collected by a timer that pushes the dock's client size into gMain.
''' </summary>
Public Class ucMultiTab

    Public WithEvents gMain As Quasi97.clsSubModMain
    Public WithEvents QSTEvents As Quasi97.QuasiCls
    ''' <summary>
    ''' Last positive client width and height of c1Dock, returned when the dock reports zero so
    ''' gMain never receives a zero size.
    ''' </summary>
    Private oldChildWidth As Integer
    Private oldChildHeight As Integer
    Private Const ErrModID As String = "ucMultiTab: "
    Public OperatorLevel As Boolean = True
    ''' <summary>
    ''' Set only while gMain_evCloseAllMDI runs, so AdoptForm returns at once instead of adopting
    ''' anything during the teardown loop.
    ''' </summary>
    Private SkipAdoptForm As Boolean = False
    ''' <summary>
    ''' Written by SelectedIndexChanging and read by SelectedIndexChanged; the two together detect a
    ''' tab that was dragged to a new position.
    ''' </summary>
    Private MovingTab As C1.Win.C1Command.C1DockingTabPage = Nothing
    Private oldTabIndex As Integer

    Private Sub cmdDock_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c1Dock.SelectedIndexChanged
        If c1Dock.SelectedTab Is Nothing Then Exit Sub
        Try
            ' The same page still selected but at another index means the tab was moved, not that
            ' another tab was chosen.
            If (c1Dock.SelectedTab Is MovingTab) And (c1Dock.SelectedIndex <> oldTabIndex) Then
                Dim des As String = c1Dock.SelectedTab.Tag
                If QSTEvents.TestListLegacy.ContainsKey(des) Then
                    Dim tid As String = QSTEvents.TestListLegacy.Item(des).TestID
                    Dim tsetup As Integer = QSTEvents.TestListLegacy.Item(des).Setup
                    Dim tstp As New Quasi97.QuasiCls.TestIDSetup(tid, tsetup)
                    ' The button's old position is not used later; this value is overwritten on
                    ' the next SelectedIndexChanging.
                    oldTabIndex = QSTEvents.TestButtons.IndexOf(tstp)
                    QSTEvents.TestButtons.Remove(tstp)
                    ' newIndx counts the test pages from the last tab down to the new index,
                    ' excluding the moved one, so TestButtons follows the tab order reversed. With
                    ' four test tabs and the moved tab now at index 1, tabs 3 and 2 are counted
                    ' and the button is inserted at position 2.
                    Dim newIndx As Integer = 0
                    For i As Integer = c1Dock.TabPages.Count - 1 To c1Dock.SelectedIndex Step -1
                        Dim oneDes As String = c1Dock.TabPages.Item(i).Tag
                        If QSTEvents.TestListLegacy.ContainsKey(oneDes) Then
                            If oneDes <> des Then newIndx += 1
                        End If
                    Next
                    QSTEvents.TestButtons.Insert(newIndx, tstp)
                End If
            Else
                ' Not a move: the hosted control is activated by calling its Activate member
                ' late-bound; controls without one raise an error that the inner Catch ignores.
                If c1Dock.SelectedTab.Controls.Count > 0 Then
                    Try
                        Dim myObj As Object = c1Dock.SelectedTab.Controls.Item(0)
                        If (Not myObj Is Nothing) AndAlso (Not myObj.Activate Is Nothing) Then Me.Invoke(myObj.Activate)
                    Catch
                    End Try
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("SelectedIndexChanged ", ex, ErrModID)
        End Try
        MovingTab = Nothing
    End Sub

    Private Sub cmdDock_SelectedIndexChanging(ByVal sender As Object, ByVal e As C1.Win.C1Command.SelectedIndexChangingEventArgs) Handles c1Dock.SelectedIndexChanging
        If c1Dock.SelectedTab Is Nothing Then Exit Sub
        MovingTab = c1Dock.SelectedTab
        oldTabIndex = c1Dock.SelectedIndex
    End Sub

    Private Sub gMain_evCloseAllMDI() Handles gMain.evCloseAllMDI
        Try
            SkipAdoptForm = True
            ' Pages are removed from the last to the first, each running the same teardown as a
            ' user close before RemoveAt.
            Do While c1Dock.TabPages.Count > 0
                Dim index As Integer = c1Dock.TabPages.Count - 1
                c1Dock_TabPageClosed(c1Dock, New C1.Win.C1Command.TabPageEventArgs(c1Dock.TabPages.Item(index)))
                c1Dock.TabPages.RemoveAt(index)
            Loop
            SkipAdoptForm = False
        Catch ex As Exception
            ExceptionHandler("evCloseAllMDI ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Handles evSetParent. A Nothing argument adopts nothing: it either touches CurTestNet when
    ''' current test parameters exist, or advances the selection by one tab.
    ''' </summary>
    Friend Sub AdoptForm(ByRef frmPtr As Object) Handles gMain.evSetParent
        Dim des As String = ""
        Dim sPrinText As String = ""
        Dim tID As String = ""
        Dim isCom As Boolean = False
        Dim enab As Boolean = True
        Dim mytab As C1.Win.C1Command.C1DockingTabPage = Nothing

        If gMain Is Nothing OrElse SkipAdoptForm Then Exit Sub
        Try
            If frmPtr Is Nothing Then
                mytab = c1Dock.SelectedTab
                If Not qst.CurTestParameters Is Nothing Then
                    gMain.CurTestNet = gMain.CurTestNet
                Else
                    c1Dock.SelectedIndex = c1Dock.SelectedIndex + 1
                End If
                Exit Sub
            End If

            'Avoid Sheperding Exceptions by explicitly CHECKING for IConnectionPoinContainer or even IQuasi97Class
            Try
                ' COM objects are detected by their runtime type name; their designator, test ID
                ' and caption come from the TestShell of the object's owner test, and isCom makes
                ' the icon come from imlIcons.
                If frmPtr.GetType.FullName = "System.__ComObject" Then
                    Dim ts As Quasi97.TestShell = QSTEvents.TestObj(frmPtr.ownertest)
                    des = ts.Key
                    tID = ts.TestID
                    Dim tsetup As Short = ts.Setup
                    sPrinText = tID & "." & ts.UserName
                    isCom = True
                Else
                    ' For a .NET form the Tag is the designator; tID is filled only when that Tag
                    ' names an entry in TestListLegacy, and the caption is the form's own text.
                    des = frmPtr.tag
                    'test if assigned explicitly tag WITH one item in QSTEvents.TestListLegacy
                    Try
                        If Not (des Is Nothing OrElse Not QSTEvents.TestListLegacy.ContainsKey(des)) Then
                            Dim ts As Quasi97.TestShell = QSTEvents.TestListLegacy(des)
                            tID = ts.TestID
                            Dim tsetup As Short = ts.Setup
                        End If
                    Catch ex As Exception
                    End Try
                    sPrinText = frmPtr.text
                End If
                ' Forms with no designator fall back to their Name, so they still get a Tag to be
                ' found by.
                If des = "" Then des = frmPtr.name
                'Find the old tab
                For Each oneTab As C1.Win.C1Command.C1DockingTabPage In c1Dock.TabPages
                    ' An existing page with the same designator is reused, so adopting a form
                    ' twice only selects its page and never creates a second one.
                    If oneTab.Tag = des Then
                        mytab = oneTab
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try

            If mytab Is Nothing Then
                Me.SuspendLayout()
                mytab = New C1.Win.C1Command.C1DockingTabPage
                mytab.Tag = des
                ' Enabled is first set to OperatorLevel and later replaced by enab; for tests in
                ' TestList, enab is True when OperatorLevel is off or the test ID is "Production".
                mytab.Enabled = OperatorLevel
                AddHandler mytab.ControlRemoved, AddressOf CtrlinTabRemoved
                mytab.Text = sPrinText
                ' A 16 by 16 bitmap is drawn one pixel oversize so the scaled icon covers the
                ' whole image.
                Dim bm As New Bitmap(16, 16)
                Dim bmg As Graphics = Drawing.Graphics.FromImage(bm)
                Try
                    If QSTEvents.TestList.ContainsKey(des) Then
                        Dim clsNet As Quasi97.clsQSTTestNET = QSTEvents.TestList(des)
                        Dim tgui As Quasi97.QuasiCls.TestGuiType = QSTEvents.RegisteredTestControls(clsNet.TestID.ToUpper)
                        bmg.DrawImage(tgui.TestIcon.ToBitmap, 0, 0, bm.Width + 1, bm.Height + 1)
                        enab = (Not OperatorLevel) Or (clsNet.TestID = "Production")
                        mytab.Image = bm
                    ElseIf isCom Then
                        mytab.Image = imlIcons.Images.Item(tID.ToUpper)
                    Else
                        bmg.DrawImage(CType(frmPtr.icon, Icon).ToBitmap, 0, 0, bm.Width + 1, bm.Height + 1)
                        ' A plain form is made borderless and not top-level so it can be set as a
                        ' child of the tab page.
                        frmPtr.FormBorderStyle = FormBorderStyle.None
                        frmPtr.toplevel = False
                        mytab.Image = bm
                    End If
                Catch ex As Exception
                    ' Any failure while finding an icon, including a missing key in
                    ' RegisteredTestControls, gives the page the Glasses resource image instead.
                    bmg.DrawImage(My.Resources.Glasses, 0, 0, bm.Width + 1, bm.Height + 1)
                    mytab.Image = bm
                End Try
                bmg.Dispose()

                ' New pages go in at index 0, so the newest tab is leftmost.
                c1Dock.TabPages.Insert(0, mytab)
                mytab.Enabled = enab
                frmPtr.parent = mytab
                frmPtr.dock = DockStyle.Fill
                frmPtr.show() 'No problem even though form is already visible
            End If

        Catch e As Exception
            Try
                ' When adoption through .NET properties fails, the window is reparented with the
                ' Win32 SetParent using its handle, or its hwnd property on the second try, and
                ' Close is disabled in its system menu so it can only be closed through the tab.
                modMain.SetParent(CInt(frmPtr.handle), CInt(mytab.Handle))
                EnableMenuItem(GetSystemMenu(CInt(frmPtr.handle), False), SC_CLOSE, MF_DISABLED)
            Catch ex As Exception
                modMain.SetParent(CInt(frmPtr.hwnd), CInt(mytab.Handle))
                EnableMenuItem(GetSystemMenu(CInt(frmPtr.hwnd), False), SC_CLOSE, MF_DISABLED)
            End Try
        End Try

        'Try To Keep the UI alive
        Me.ResumeLayout()
        ' Whether found, created or reparented, the page is brought to the front.
        If Not mytab Is Nothing Then c1Dock.SelectedTab = mytab
    End Sub

    ''' <summary>
    ''' Attached to each adopted page; once its last control is gone the page removes itself from
    ''' the dock and is disposed, so closed forms leave no empty tabs.
    ''' </summary>
    Private Sub CtrlinTabRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs)
        Try
            Dim mytab As C1.Win.C1Command.C1DockingTabPage = CType(sender, C1.Win.C1Command.C1DockingTabPage)
            If mytab.Controls.Count = 0 Then
                Dim MyTabcontrol As C1.Win.C1Command.C1DockingTab = CType(sender.Parent, C1.Win.C1Command.C1DockingTab)
                MyTabcontrol.Controls.Remove(mytab)
                mytab.Dispose()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub c1Dock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c1Dock.Click
        Try
            If c1Dock.SelectedTab Is Nothing Then Exit Sub
            ' Clicking a test's tab makes that test's TestPtr the current test parameters.
            If QSTEvents.TestListLegacy.ContainsKey(c1Dock.SelectedTab.Tag) Then qst.CurTestParameters = QSTEvents.TestListLegacy.Item(c1Dock.SelectedTab.Tag).TestPtr
        Catch ex As Exception
        End Try
    End Sub

    Private Sub c1Dock_TabPageClosed(ByVal sender As Object, ByVal e As C1.Win.C1Command.TabPageEventArgs) _
                    Handles c1Dock.TabPageClosed
        Try
            ' Detached first so that the Controls.Clear at the end does not make the page remove
            ' and dispose itself while it is still being closed.
            RemoveHandler e.TabPage.ControlRemoved, AddressOf CtrlinTabRemoved
            Try
                Dim des As String = e.TabPage.Tag
                QSTEvents.TestControls.Remove(des)
                Try
                    If (QSTEvents.TestListLegacy.ContainsKey(des)) Then
                        Dim ts As Quasi97.TestShell = QSTEvents.TestListLegacy(des)
                        ' The current test is cleared when it belongs to the page being closed.
                        If (gMain.CurTestNet Is ts.TestPtr) Then gMain.CurTestNet = Nothing
                        ' Tests that are not .NET objects are closed through their own test form;
                        ' .NET ones have their hosted control disposed.
                        If Not ts.NETOBJ Then
                            ts.Test.testform.closeform()
                        Else
                            e.TabPage.Controls(0).Dispose()
                        End If
                    Else
                        Try
                            ' Non-test pages are closed as forms; a control that is not a Form is
                            ' only hidden.
                            CType(e.TabPage.Controls(0), Form).Close()
                        Catch eX As Exception
                            If e.TabPage.Controls.Count > 0 Then e.TabPage.Controls(0).Visible = False
                        End Try
                    End If
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
            e.TabPage.Controls.Clear()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub RemoveAllGhostTestTabs()
        Try
            Dim ghostTest As New ArrayList
            ' Tab 0 is never removed. A removed page shifts the next one into indx, so indx only
            ' advances when the current page is kept.
            Dim indx As Integer = 1 'Keep the Tab 0 always, for First I find harder
            Do While indx < c1Dock.TabPages.Count
                Dim tab As Control = c1Dock.TabPages.Item(indx)
                Dim des As String = tab.Tag.ToString
                ' A ghost is a page with no child controls whose designator is no longer in
                ' TestListLegacy.
                If Not (tab.HasChildren) And Not QSTEvents.TestListLegacy.ContainsKey(des) Then
                    c1Dock.TabPages.RemoveAt(indx)
                Else
                    indx = indx + 1
                End If
            Loop
        Catch ex As Exception
            ExceptionHandler("RemoveGhostTabs ", ex, ErrModID)
        End Try
    End Sub

    Public Function ChildAreaWidth() As Integer
        ' A zero width, such as while the dock is collapsed, leaves the cached value in place.
        Dim lW As Integer = Me.c1Dock.ClientRectangle.Width
        If lW > 0 Then oldChildWidth = lW
        ChildAreaWidth = oldChildWidth
    End Function

    Public Function ChildAreaHeight() As Integer
        Dim lH As Integer = Me.c1Dock.ClientRectangle.Height
        If lH > 0 Then oldChildHeight = lH
        ChildAreaHeight = oldChildHeight

    End Function

    ''' <summary>
    ''' Resizes only enable the timer, so a burst of resize events is reported to gMain once, on the
    ''' next tick.
    ''' </summary>
    Private Sub splTTree_Resize() Handles c1Dock.Resize
        Try
            If gMain Is Nothing Then Exit Sub
            Me.tmrResizeForm.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    Public Sub tmrResizeForm_Tick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles tmrResizeForm.Tick
        Try
            ' The timer is switched off first so each burst of resizes gives one update.
            Me.tmrResizeForm.Enabled = False
            If gMain Is Nothing Then Exit Sub
            gMain.ClientHeight = ChildAreaHeight()
            gMain.ClientWidth = ChildAreaWidth()
        Catch
        End Try

    End Sub

    Private Sub ucMultiTab_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    End Sub

    Private Sub ucMultiTab_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            gMain.ClientHeight = ChildAreaHeight()
            gMain.ClientWidth = ChildAreaWidth()
            ' After the first sizes are sent, the cache is set to 10000, which becomes the size
            ' reported whenever the dock later measures zero before a positive size has been
            ' cached.
            oldChildHeight = 10000
            oldChildWidth = 10000
            ' Format "Y" shows the maintenance date as year and month only.
            lblMaintBy.Text = qst.MainBoardParameters.MaintenanceValidBy(-1).ToString("Y")
            tmrResizeForm_Tick(Nothing, New System.EventArgs)
        Catch ex As Exception
            ExceptionHandler("Load ", ex, ErrModID)
        End Try
    End Sub

    Public Sub AddIcon(IconID As String, img As Icon)
        Try
            ' Keys are stored upper-case and replace any older icon with the same key; AdoptForm
            ' looks up COM icons with tID.ToUpper, so the match ignores case.
            Dim ID As String = IconID.ToUpper
            If imlIcons.Images.ContainsKey(ID) Then imlIcons.Images.RemoveByKey(ID)
            imlIcons.Images.Add(ID, img)
        Catch ex As Exception
            ExceptionHandler("AddIcon ", ex, ErrModID)
        End Try
    End Sub

    Private Sub gMain_evRegisterTestIcon(tid As String, ico As System.Drawing.Icon, doreg As Boolean) Handles gMain.evRegisterTestIcon
        AddIcon(tid, ico)
    End Sub

    ''' <summary>
    ''' Both branches remove the page whose Tag equals TS.Key; a Nothing TS purges ghost pages when
    ''' removing and does nothing otherwise. Exit For stops the loop as soon as the collection has
    ''' changed.
    ''' </summary>
    Private Sub gMain_evTestTreeChanged(ByRef TS As Quasi97.TestShell, doremove As Boolean) Handles gMain.evTestTreeChanged
        Dim mytab As C1.Win.C1Command.C1DockingTabPage
        Try
            If doremove Then
                If TS Is Nothing Then
                    RemoveAllGhostTestTabs()
                Else
                    For Each mytab In c1Dock.TabPages
                        If TS.Key = mytab.Tag Then
                            c1Dock.TabPages.Remove(mytab)
                            Exit For
                        End If
                    Next
                End If
            Else
                If TS Is Nothing Then Exit Sub
                For Each mytab In c1Dock.TabPages
                    If TS.Key = mytab.Tag Then
                        c1Dock.TabPages.Remove(mytab)
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            ExceptionHandler("evTestTreeChanged ", ex, ErrModID)
        End Try
    End Sub

    Private Sub c1Dock_TabPageClosing(ByVal sender As Object, ByVal e As C1.Win.C1Command.TabPageCancelEventArgs) Handles c1Dock.TabPageClosing
        ' A page tagged "*" cannot be closed.
        If e.TabPage.Tag = "*" Then e.Cancel = True
        Try
            ' Focus is moved on and the children validated so that pending edits are validated
            ' before the page is torn down; if the page has no control, the outer Catch ends the
            ' handler.
            If TypeOf e.TabPage.Controls(0) Is Form Then
                Dim f As Form = CType(e.TabPage.Controls(0), Form)
                f.SelectNextControl(f.ActiveControl, True, True, True, True)
                f.ValidateChildren()
            ElseIf TypeOf e.TabPage.Controls(0) Is UserControl Then
                Dim uc As UserControl = CType(e.TabPage.Controls(0), UserControl)
                uc.SelectNextControl(uc.ActiveControl, True, True, True, True)
                uc.ValidateChildren()
            End If
        Catch
            Try
                Dim uc As UserControl = DirectCast(e.TabPage.Controls(0), UserControl)
                uc.ValidateChildren()
            Catch
            End Try
        End Try
    End Sub

    Private Sub QSTEvents_CloseSetupFileInitiate(ByRef FileName As String) Handles QSTEvents.CloseSetupFileInitiate
        'Disable all controls
        Try
            Dim ReminderDays As Double
            ' Days remaining until the maintenance date; under 60 turns the label red, otherwise
            ' green.
            ReminderDays = (qst.MainBoardParameters.MaintenanceValidBy(-1) - Now).TotalDays
            'If below 2 months denote the upcoming maintenance payment date
            If ReminderDays < 60 Then
                lblMaintBy.ForeColor = Drawing.Color.Red
                lblMaintBy.ForeColor = Drawing.Color.Red
            Else
                lblMaintBy.ForeColor = Drawing.Color.Green
                lblMaintBy.ForeColor = Drawing.Color.Green
            End If
            ' The tabs stay hidden until OpenSetupFileTerminate shows them again.
            c1Dock.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub QSTEvents_OpenSetupFileTerminate(ByRef FileName As String) Handles QSTEvents.OpenSetupFileTerminate
        c1Dock.Visible = True
    End Sub

    Public Sub UpdateTabsText()
        For Each mytab As C1.Win.C1Command.C1DockingTabPage In c1Dock.TabPages
            Dim des As String = mytab.Tag
            If qst.QuasiParameters.TestListLegacy.ContainsKey(des) Then
                Dim setT As Quasi97.TestShell = qst.QuasiParameters.TestListLegacy.Item(des)
                Dim chan As String = setT.MyChannel
                ' The channel is appended in parentheses unless it is "SingleRD"; TestID "T1",
                ' user name "Gain" and channel "CH2" give "T1.Gain (CH2)".
                If chan <> "SingleRD" Then chan = " (" + chan + ")" Else chan = ""
                mytab.Text = setT.TestID & "." & setT.UserName & chan
            End If
        Next
    End Sub

End Class
