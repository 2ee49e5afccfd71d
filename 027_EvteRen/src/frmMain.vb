''' <summary>
''' Main diagnostics window: it shows the hardware modules of the object in OwnerQST as a slot tree,
''' opens each module's control form in its own docking tab, and docks that form's EEPROM or
''' register control in a side panel. PopulateBoardList rebuilds the tree from HdwModules, with node
''' tags holding "q" for the root, a module index, or "" for an empty slot. Selecting a node opens
''' or reselects a tab tagged "&lt;index&gt;,0" or "q,0". Right-clicking a node swaps the device in
''' that slot and rebuilds the tree. chkEEproms_CheckedChanged runs after every tab change to
''' re-dock the pane and route the tab form's progress and status events into this window.
''' </summary>
Friend Class frmMain

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Root object whose modules and menus drive the whole form; Load and PopulateBoardList do
    ''' nothing when it is Nothing.
    ''' </summary>
    Public OwnerQST As cls2010
    ''' <summary>
    ''' Prefix passed to ExceptionHandler together with the name of the failing procedure.
    ''' </summary>
    Const ErrModID As String = "mdiMain: "
    ''' <summary>
    ''' Re-entry guard: unchecking the other check box inside chkEEproms_CheckedChanged raises the
    ''' same handler again, and this flag makes that nested call return early.
    ''' </summary>
    Private commonOpt As Boolean
    Public Sub UpdateStatus(ByVal newStat As String)

        Try
            ' Caps the list at about 5000 entries by clearing it once, not by trimming the oldest
            ' entries.
            If lstStatus.Items.Count > 5000 Then lstStatus.Items.Clear()

            ' Inserting at index 0 keeps the newest message at the top.
            Me.lstStatus.Items.Insert(0, newStat)

        Catch ex As Exception

        End Try
    End Sub

    Public Sub UpdateProgress(ByVal newProg As Single)
        Try
            ' Expects a fraction, so 0.25 sets the bar to 25; a value the bar rejects throws, and
            ' the catch leaves the bar at its previous value.
            Me.prgBar.Value = 100.0F * newProg
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ShowFabInfo(ByVal devObj As clsUnknownDevice)
        ' When no device is given, the labels keep showing the previous device's values.
        If devObj IsNot Nothing Then
            lblFirmVer.Text = Hex(devObj.FirmwareVersion)
            lblStatusReg.Text = Hex(devObj.StatusRegister)
            lblBaseAddr.Text = Hex(devObj.BaseAddress)
        End If
    End Sub
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Called before the OwnerQST check because it performs its own check and returns
            ' early.
            PopulateBoardList()
            If Me.OwnerQST Is Nothing Then Return
            Dim fVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            ' Only the major, minor and build parts are shown, e.g. "3.1.42", not the revision.
            Dim myVersion As String = fVI.FileMajorPart & "." & fVI.FileMinorPart & "." & fVI.FileBuildPart
            Me.Text = "OBSARIA Diagnostics   <" & OwnerQST.SerialNumber & "> | ver" & myVersion

        Catch ex As Exception

            ExceptionHandler(ex, ErrModID, "Load")
        End Try

    End Sub
    ''' <summary>
    ''' Called with no argument, it clears the tree and starts at the root with 8 slots; called
    ''' recursively with a module node, it fills that module's MaxDTCards slots with the modules
    ''' whose ParentDev is that module.
    ''' </summary>
    Private Sub PopulateBoardList(Optional ByRef parentNode As TreeNode = Nothing)
        Dim i As Integer
        Dim j As Integer
        Dim newNode As TreeNode
        Dim pCard As clsUnknownDevice
        Dim usCap As Integer
        If OwnerQST Is Nothing Then Return
        If parentNode Is Nothing Then
            Me.TrBoards.Nodes.Clear()
            parentNode = TrBoards.Nodes.Add("q", "<" & OwnerQST.objRoot.TAG & ">", 0, 0)
            parentNode.Tag = "q"
            pCard = Nothing
            usCap = 8
        Else
            ' The node tag holds the module's index in HdwModules, set when the node was added
            ' below.
            pCard = OwnerQST.HdwModules(parentNode.Tag)
            usCap = pCard.MaxDTCards
        End If
        For j = 0 To usCap - 1
            For i = 0 To OwnerQST.HdwModules.Count - 1
                ' Is compares references, so at the root level, where pCard is Nothing, only
                ' modules with no parent device match.
                If OwnerQST.HdwModules(i).ParentDev Is pCard And OwnerQST.HdwModules(i).SlotNumber = j Then
                    Exit For
                End If

            Next i
            ' A VB For loop that runs to the end leaves i equal to Count, so with 3 modules and no
            ' match i is 3 and the slot is shown as empty.
            If i >= OwnerQST.HdwModules.Count Then
                ' An empty slot's text is its slot number, which TrBoards_MouseUp parses back to
                ' place a new device there.
                newNode = parentNode.Nodes.Add("", CStr(j), 1, 1)
                newNode.ForeColor = SystemColors.GrayText
                newNode.Tag = ""
            Else
                newNode = parentNode.Nodes.Add("", OwnerQST.HdwModules(i)(0), 2, 2)
                newNode.ForeColor = SystemColors.WindowText
                newNode.EnsureVisible()
                ' Recursion descends into the module so that cards plugged into it appear as its
                ' children.
                newNode.Tag = i
                PopulateBoardList(newNode)
            End If

        Next j

    End Sub
    Private Sub TrBoards_BindingContextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrBoards.BindingContextChanged

    End Sub
    Private Sub TrBoards_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TrBoards.MouseUp
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Dim i, slotID As Integer
        Dim pIOCardSlot As Short
        Dim devs As New List(Of clsUnknownDevice)
        Dim pCard As clsUnknownDevice
        Dim frmSD As New dlgSelectDevice

        Try
            If eventArgs.Button = Windows.Forms.MouseButtons.Right Then
                If TrBoards.SelectedNode Is Nothing Then Return


                pCard = Nothing
                ' A module's candidate devices come from its parent: the root object for top-level
                ' slots, the parent card otherwise; for the root node itself devs stays empty.
                If TrBoards.SelectedNode.Parent IsNot Nothing Then
                    If TrBoards.SelectedNode.Parent.Tag.ToString() = "q" Then
                        OwnerQST.InitSupportedDeviceList(devs)
                    Else
                        pCard = OwnerQST.HdwModules(TrBoards.SelectedNode.Parent.Tag)
                        pCard.InitSupportedDeviceList(devs)

                    End If
                End If

                With frmSD.lstDevices
                    .Items.Clear()
                    ' "None" occupies the first list entry, ahead of the devices.
                    .Items.Add("None")
                    For i = 0 To devs.Count - 1
                        .Items.Add(devs(i)(0))
                    Next i
                End With
                frmSD.ShowDialog()
                If frmSD.dlgSelectDeviceResponse >= 0 Then
                    ' A numeric tag means the slot is occupied, so the current module is shut down
                    ' and removed before anything is placed there.
                    If IsNumeric(TrBoards.SelectedNode.Tag) Then
                        pIOCardSlot = CShort(TrBoards.SelectedNode.Tag)
                        slotID = OwnerQST.HdwModules(pIOCardSlot).SlotNumber
                        OwnerQST.HdwModules(pIOCardSlot).ShutDownDevice()
                        OwnerQST.HdwModules.RemoveAt(pIOCardSlot)
                        ' Tabs are keyed by module index, so the tabs of this module and of those
                        ' after it, whose indexes shift down, are closed.
                        For Each evalChild As C1.Win.C1Command.C1DockingTabPage In Me.c1Dock.TabPages.Cast(Of C1.Win.C1Command.C1DockingTabPage).ToList
                            If evalChild.Tag.ToString <> "q,0" AndAlso Val(evalChild.Tag.ToString) >= pIOCardSlot Then evalChild.Dispose()
                        Next

                        ' Resetting the text to the slot number lets the TryParse below find the
                        ' slot of the removed module.
                        TrBoards.SelectedNode.Text = CStr(slotID)
                    End If
                    devs(frmSD.dlgSelectDeviceResponse).ParentDev = pCard
                    ' The root node's "<...>" text does not parse, so no device is added when the
                    ' root was right-clicked.
                    If (Short.TryParse(TrBoards.SelectedNode.Text, slotID)) Then
                        devs(frmSD.dlgSelectDeviceResponse).Initialize(OwnerQST.objRoot, CShort((TrBoards.SelectedNode.Text)))
                        OwnerQST.HdwModules.Add(devs(frmSD.dlgSelectDeviceResponse))
                    End If

                End If
                ' Rebuilding is needed because RemoveAt shifts module indexes, which makes the
                ' index tags on the existing nodes stale.
                PopulateBoardList()
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "TRBoards_MouseUp")
        Finally
            frmSD.Dispose()
        End Try

    End Sub
    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing


        ' Drops the reference to the root object when the window closes.
        OwnerQST = Nothing
    End Sub


    Private Sub lstStatus_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstStatus.DoubleClick

        If MsgBox("Are you sure you want to clear the status window?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            lstStatus.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Shared by both check boxes and also called directly after tab changes, always with
    ''' chkEEproms as sender, so an unchecked EEPROM box with a checked register box re-docks the
    ''' register view.
    ''' </summary>
    Private Sub chkEEproms_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRegs.CheckedChanged, chkEEproms.CheckedChanged

        Dim EEOCtrl As subForm = Nothing
        Try
            If c1Dock.SelectedTab Is Nothing Then Return
            Try
                ' A tab whose first control is not a subForm makes the cast fail, and the handler
                ' then leaves the pane unchanged.
                EEOCtrl = c1Dock.SelectedTab.Controls(0)
            Catch ex As Exception
                EEOCtrl = Nothing
                Return
            End Try

            If commonOpt Then Return
            commonOpt = True
            If sender Is chkEEproms AndAlso chkEEproms.Checked Then
                ' Only one view lives in Panel2 at a time, so the current one is detached before
                ' the new one is docked.
                If Me.splEE.Panel2.Controls.Count > 0 Then Me.splEE.Panel2.Controls.RemoveAt(0)
                Me.splEE.Panel2Collapsed = False
                chkRegs.Checked = False


                Try
                    EEOCtrl = c1Dock.SelectedTab.Controls(0)
                    EEOCtrl.ee.Parent = Me.splEE.Panel2
                    EEOCtrl.ee.Dock = DockStyle.Fill
                    EEOCtrl.ee.Show()
                Catch ex As Exception
                    ExceptionHandler(ex, ErrModID, "chkeeproms")
                End Try
            ElseIf chkRegs.Checked Then
                If Me.splEE.Panel2.Controls.Count > 0 Then Me.splEE.Panel2.Controls.RemoveAt(0)
                Me.splEE.Panel2Collapsed = False
                chkEEproms.Checked = False

                Try
                    EEOCtrl = c1Dock.SelectedTab.Controls(0)
                    ' reg is not part of subForm, so it is reached through late binding on the
                    ' object.
                    CObj(EEOCtrl).reg.Parent = Me.splEE.Panel2
                    CObj(EEOCtrl).reg.Dock = DockStyle.Fill
                    CObj(EEOCtrl).reg.Show()
                Catch ex As Exception
                    ExceptionHandler(ex, ErrModID, "chkeeproms")
                End Try
            Else
                ' With neither box checked, the side panel is hidden.
                splEE.Panel2Collapsed = True
            End If
            commonOpt = False
            Try
                ' Removing before adding keeps each handler attached once even though this runs on
                ' every tab change; on the first call there is nothing to remove.
                RemoveHandler EEOCtrl.UpdateProgress, AddressOf UpdateProgress
                RemoveHandler EEOCtrl.UpdateStatus, AddressOf UpdateStatus
            Catch ex As Exception

            End Try
            ' Gives the tab's form the same root object this window uses.
            EEOCtrl.RootObj = OwnerQST
            AddHandler EEOCtrl.UpdateProgress, AddressOf UpdateProgress
            AddHandler EEOCtrl.UpdateStatus, AddressOf UpdateStatus

            ShowFabInfo(EEOCtrl.Dev)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "chkEEPROMS")

        End Try
    End Sub

    Private Sub c1Dock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c1Dock.Click
        Try
            ' Refreshes the docked pane for whichever tab the click selected.
            chkEEproms_CheckedChanged(chkEEproms, New System.EventArgs)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Click")
        End Try

    End Sub
    Private Sub TrBoards_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TrBoards.AfterSelect
        Dim slctNode As TreeNode = e.Node
        Try

            ' Empty slots carry an empty tag and open no tab.
            If slctNode.Tag.ToString = "" Then
                Me.OwnerQST.ShowControlMenu("")
            Else
                ' Tab tags are the node tag plus ",0", so module 3 uses "3,0" and the root uses
                ' "q,0".
                Dim slctKey As String = slctNode.Tag.ToString & ",0"
                Dim rootFlg As Boolean = False
                If slctNode.Tag.ToString = "q" Then
                    slctKey = "q,0"
                    rootFlg = True
                End If
                For Each evalChild As C1.Win.C1Command.C1DockingTabPage In Me.c1Dock.TabPages
                    If evalChild.Tag.ToString = slctKey Then
                        'menu is already opened
                        c1Dock.SelectedTab = evalChild
                        chkEEproms_CheckedChanged(chkEEproms, New System.EventArgs)
                        Exit Sub
                    End If
                Next
                Dim DLLVersion As String = ""
                Dim ModNo As Integer
                Dim nMenu As System.Windows.Forms.Form = Nothing


                nMenu = OwnerQST.GetControlMenu(slctKey)
                If rootFlg Then
                    ' Only the root's menu is cast to frmQST2010 and routed to this window's
                    ' status list.
                    AddHandler CType(nMenu, frmQST2010).UpdateStatus, AddressOf UpdateStatus
                Else
                    ModNo = slctNode.Tag
                    DLLVersion = OwnerQST.HdwModules(ModNo).DLLVersion
                End If

                Dim subPage As New C1.Win.C1Command.C1DockingTabPage
                subPage.Tag = slctKey


                ' A form must stop being top-level before it can be added to another control's
                ' Controls collection.
                nMenu.TopLevel = False
                subPage.Controls.Add(nMenu)

                nMenu.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
                nMenu.Dock = DockStyle.Fill
                c1Dock.TabPages.Add(subPage)
                Dim bmp As New Bitmap(16, 16)
                Using g As Graphics = Graphics.FromImage(bmp), ico As Bitmap = nMenu.Icon.ToBitmap
                    ' The icon is drawn one pixel larger than the 16x16 bitmap, 17x17, so its edge
                    ' is clipped.
                    g.DrawImage(ico, 0, 0, bmp.Width + 1, bmp.Height + 1)
                End Using
                subPage.Image = bmp

                nMenu.Show()
                c1Dock.SelectedTab = subPage
                ' Module tabs carry the module's DLL version in their caption, e.g. "Name |
                ' v.1.2".
                If DLLVersion <> "" Then nMenu.Text = nMenu.Text & " | v." & DLLVersion
                subPage.Text = nMenu.Text
                'add the ee menu if the device has an ee
                chkEEproms_CheckedChanged(chkEEproms, New System.EventArgs)

            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "NodeClick")
        End Try
    End Sub

    Partial Public Interface subForm
        ''' <summary>
        ''' Contract that the form in each tab's first control must meet so that
        ''' chkEEproms_CheckedChanged can dock its EEPROM control, show its device details and
        ''' forward its progress and status events.
        ''' </summary>
        Property ee() As ctrlEEPROM
        Property Dev() As clsUnknownDevice
        Property RootObj() As cls2010
        Event UpdateProgress(ByVal Prg As Single)
        Event UpdateStatus(ByVal St As String)

    End Interface
End Class
