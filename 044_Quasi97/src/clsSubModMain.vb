' Acts as a COM-visible hub between the host window, loaded modules and test objects, exposing
' shared state and turning most calls into events that a subscriber carries out (parenting forms,
' enabling menus, captions, status panels). Assigning CurTestNet or CurTest is the main control
' path: it stores the selection, then reuses an open test control, builds one through OpenTestUI,
' or shows the object's own form, and finally raises evCurTestChanged. OpenTestUI fills
' Quasi.TestControls under each test key, and CloseAllMDIForms disposes and clears it. Quit runs
' the ordered shutdown, and the preheat pair polls a shared stopwatch against
' SysParams.PreHeatTime.
Imports System.Reflection
Imports System.Runtime.InteropServices

Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Quasi97.Quasi97Shared
''' <summary>
''' AutoDual exposes the public members to COM through a dual class interface; members marked
''' ComVisible(False) are kept off it.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> Public Class clsSubModMain


    'Events to Notify all VB6 Modules that uses this object

    Public Enum eUIComp
        ''' <summary>
        ''' Values count from zero in the order listed; EnableUIComponents passes one through
        ''' evEnableUIComp, and the subscriber decides what each value enables.
        ''' </summary>
        RunButton
        Toolbar
        OperatorIntrf
        menues
        MinorLoops
        TesterConfigMenu
        Cal
        DAQWindows
        Gauges
        Others
        Modules
        eEngineeringMenues
        eMainMenu
        eOperatorMenues
        eSetupDependents
        ucMinCleaning
        ucSummary
    End Enum
    ' The components QuasiCls switches at login are the main window's menus it names: user level gets the operator
    ' menus, engineer level the main menu.
    Public Const UIComp_Results As eUIComp = eUIComp.eSetupDependents
    Public Const UIComp_Report As eUIComp = eUIComp.eMainMenu
    Public Const UIComp_Production As eUIComp = eUIComp.eOperatorMenues
    Public Const UIComp_Operator As eUIComp = eUIComp.eEngineeringMenues

    ' for calling with CallByname
    <ComVisible(False)> Public Enum erunoptions As Long
        unlocklicbutton = 1
        resetlicense = 2
    End Enum

    ''' <summary>
    ''' Same signature as OpenTestMenus, so that method can be wrapped in this delegate type.
    ''' </summary>
    <ComVisible(False)> Public Delegate Sub dOpenTestMenus(ByVal keyList() As String)

    ''' <summary>
    ''' DoEnable is ByRef, so a handler may change it and EnableUIComponents hands the changed value
    ''' back through its own ByRef argument.
    ''' </summary>
    Public Event evEnableUIComp(ByVal compType As eUIComp, ByRef DoEnable As Boolean)
    Public Event evQSTCaption(ByVal capstr As String)
    Public Event evRecentFilesChanged()
    Public Event evOperatorLoginNotify(ByVal md As Byte) 'Cal Mode (True) or Operator Mode(False)
    Public Event evCurTestChanged(ByRef TestObj As Object)

    Public Event evRegisterTestIcon(ByVal tid As String, ByVal ico As Icon, ByVal doreg As Boolean)
    Public Event evTestTreeChanged(ByRef TS As TestShell, ByVal DoRemove As Boolean)


    Public Event evUpdateStatusPanel(ByVal panelNum As Short, ByVal Stat As String)
    Public Event evEnsureGUIVisible()
    Public Event evNotifyTimerTerminate()
    Public Event evNotifyCurHeadChanged(ByVal hd As Short)
    Public Event evRequestApplicationClose()
    Public Event evSetParent(ByRef frmPtr As Object)
    Public Event evCloseAllMDI()
    Public Event evNotifyProductionComplete(ByVal Message As String, ByVal msgcol As Integer)

    Public Event evNotifyStaticAvailableTestsChanged()

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so reported errors name this class.
    ''' </summary>
    Private Const ErrModId As String = "clsSubModMain: "

    Public ClientWidth As Integer
    Public ClientHeight As Integer
    Public IntheRunTest As Boolean
    Public DBSetupName As String
    ''' <summary>
    ''' Scales the client size by a fixed factor of 15, e.g. ClientWidth 1024 gives 15360; the
    ''' height property does the same.
    ''' </summary>
    ReadOnly Property ChildAreaWidth() As Single
        Get
            Return 15 * ClientWidth
        End Get
    End Property
    ReadOnly Property ChildAreaHeight() As Single
        Get
            Return 15 * ClientHeight
        End Get
    End Property
    ''' <summary>
    ''' Four slots, indices 0 to 3; RecentRecipe guards every access to this range.
    ''' </summary>
    Private _RecentRecipies(3) As String 'contains all "recent subfolders" if any
    ''' <summary>
    ''' Pass-through to the shared gStatus object, so reading returns whatever message was last set
    ''' anywhere.
    ''' </summary>
    Property stsBarStatus() As String
        Get
            Return gStatus.Message
        End Get
        Set(ByVal Value As String)
            gStatus.Message = Value
        End Set
    End Property
    ''' <summary>
    ''' Reports the tmrPreheat timer, which is separate from the PreHeatStatus stopwatch used by
    ''' PreHeatTimerWaitOne.
    ''' </summary>
    ReadOnly Property tmrPreHeatEnabled() As Boolean
        Get
            Return tmrPreheat.Enabled
        End Get
    End Property

    ''' <summary>
    ''' Default property, so obj(i) reads or writes TestSeqUICells(i); unlike RecentRecipe, an index
    ''' outside 0 to 9 is not guarded and throws.
    ''' </summary>
    Default Property TestSeqUICell(ByVal idx As Short) As Integer
        Get
            Return TestSeqUICells(idx)
        End Get
        Set(ByVal Value As Integer)
            TestSeqUICells(idx) = Value
        End Set
    End Property


    ''' <summary>
    ''' Out-of-range indices return "" on read and are ignored on write without raising an event;
    ''' every in-range write raises evRecentFilesChanged, even when the value is unchanged.
    ''' </summary>
    Property RecentRecipe(ByVal idx As Short) As String
        Get
            If idx < 0 Then
                Return ""
            ElseIf idx > UBound(_RecentRecipies) Then
                Return ""
            Else
                Return _RecentRecipies(idx)
            End If
        End Get
        Set(ByVal Value As String)

            If idx < 0 Then
                Return
            ElseIf idx > UBound(_RecentRecipies) Then
                Return
            Else
                _RecentRecipies(idx) = Value
            End If

            RaiseEvent evRecentFilesChanged()

        End Set
    End Property

    ''' <summary>
    ''' Set only while EnableUIComponents raises its event, and reset afterwards.
    ''' </summary>
    Private SkipCurTestSelection As Boolean = False
    Private TestSeqUICells(9) As Integer
    ''' <summary>
    ''' Backing field for CurTestNet; holds Nothing when no test is selected, never an
    ''' UnknownWrapper.
    ''' </summary>
    Private lCurTestNET As Object = Nothing
    <ComVisible(False)> Public RunVector As Long
    '
    ' CurTestnet may be cast to qsttestnet class after call of CurTestNet ??
    '(see openTestUI method)
    '

    Property CurTestNet() As Object
        Get
            Return lCurTestNET
        End Get


        Set(ByVal Value As Object)
            ' Re-entry guard: while a selection is being processed, any non-Nothing assignment
            ' (for example from an evCurTestChanged handler or form activation) is dropped,
            ' whereas Nothing still passes and clears the selection.
            If CurTestSelectInProgress And Value IsNot Nothing Then
                Return
            End If

            Try
                Dim objChk As Object = Nothing

                objChk = CurTestNet

                If objChk IsNot Nothing Then
                    Try

                        If TypeOf objChk Is clsQSTTestNET Then

                        ElseIf objChk.testform Is Nothing Then

                        End If
                    Catch ex As Exception
                    End Try
                End If
                'value is nothing if button cancel clicked
                If TypeOf Value Is UnknownWrapper Then
                    ' The CurTest getter returns an UnknownWrapper when nothing is selected, so
                    ' assigning that value back clears the selection just like Nothing.
                    lCurTestNET = Nothing
                    Value = Nothing
                Else
                    lCurTestNET = Value
                End If

                ' Clearing notifies subscribers and returns before the in-progress flag is set, so
                ' no UI is opened.
                If Value Is Nothing Then
                    RaiseEvent evCurTestChanged(Value)
                    Return
                End If


                CurTestSelectInProgress = True


                ' Managed tests are shown through a user control; any other object is handled
                ' late-bound through its TestForm member.
                If TypeOf lCurTestNET Is clsQSTTestNET Then


                    Dim QSTTestNET As clsQSTTestNET = CType(lCurTestNET, clsQSTTestNET)


                    'quit if UI activated
                    If Quasi.TestControls.ContainsKey(QSTTestNET.Key) AndAlso Quasi.TestControls(QSTTestNET.Key).MenuPTR.IsDisposed = False Then

                        ' A control already built for this key and not disposed is only
                        ' reparented, so its state is kept.
                        AdoptForm(Quasi.TestControls(QSTTestNET.Key).MenuPTR)

                    ' TRAPPING of activation of production
                    ElseIf QSTTestNET.TestID = "Production" And Quasi.SecurityLevel = 0 Then
                        ' At security level 0 the Production test is opened with the control
                        ' registered as "Production+Operator" instead of its own test ID.
                        OpenTestUI(QSTTestNET, "Production+Operator")

                    Else
                        Try
                            ' Failures here are swallowed, so evCurTestChanged still fires for the
                            ' new selection.
                            OpenTestUI(QSTTestNET)
                        Catch ex As Exception

                        End Try
                    End If

                ElseIf Not lCurTestNET.TestForm.Visible Then

                    ' A hidden form is parented first, shown only above security level 0, and then
                    ' maximized.
                    AdoptForm(lCurTestNET.TestForm)

                    If Quasi.SecurityLevel <> 0 Then
                        Show(lCurTestNET.TestForm)
                    End If

                    If lCurTestNET.TestForm.WindowState <> FormWindowState.Maximized Then
                        lCurTestNET.TestForm.WindowState = FormWindowState.Maximized
                    End If
                Else

                    Try
                        If lCurTestNET.TestForm.WindowState <> FormWindowState.Maximized Then
                            lCurTestNET.TestForm.WindowState = FormWindowState.Maximized
                        End If

                        ' For an already visible form, activation is attempted; if the call
                        ' throws, SetFocus is tried instead.
                        lCurTestNET.TestForm.activate()

                    Catch ex As Exception       'component has been removed from controls
                        lCurTestNET.TestForm.SetFocus()
                    End Try


                End If


                ' Raised only after the UI has been opened or brought forward, so handlers see the
                ' test already displayed.
                RaiseEvent evCurTestChanged(Value)

            Catch ex As Exception
                ExceptionHandler("CurTestNET ", ex, ErrModId)
            End Try

            ' Reset outside the Try, so an error reported by ExceptionHandler does not leave later
            ' selections blocked.
            CurTestSelectInProgress = False


        End Set
    End Property

    ''' <summary>
    ''' Gives COM callers an UnknownWrapper around Nothing when no test is selected; assigning
    ''' forwards to CurTestNet with its full selection logic.
    ''' </summary>
    Property CurTest() As Object
        Get
            If lCurTestNET Is Nothing Then
                Return New UnknownWrapper(Nothing)
            End If
            Return CurTestNet
        End Get
        Set(ByVal Value As Object)
            CurTestNet = Value
        End Set
    End Property

    '20231221: State this explicitly to not create issues with the COM interface
    <ComVisible(False)>
    Public Function OpenTestUI(ByVal qt As clsQSTTestNET, Optional ByVal ctrlID As String = "") As System.Windows.Forms.Control
        Dim UObj As System.Windows.Forms.Control

        ' Both the default ID and the lookup key are upper-cased, so registrations are matched
        ' case-insensitively.
        If ctrlID = "" Then ctrlID = qt.TestID.ToUpper


        If Not Quasi.RegisteredTestControls.ContainsKey(ctrlID.ToUpper) Then
            Return Nothing
        End If
        Dim tgT As QuasiCls.TestGuiType = Quasi.RegisteredTestControls(ctrlID.ToUpper)
        With tgT
            ' GUIControl holds a full type name whose first dot-separated part is used as the
            ' assembly name, e.g. "Abc.Gui.Ctl" loads assembly "Abc" and creates type
            ' "Abc.Gui.Ctl".
            Dim aPart() As String = .GUIControl.Split(CChar("."))

            Try
                UObj = TryCast(Activator.CreateInstance(aPart(0), .GUIControl, True, BindingFlags.Default, Nothing, Nothing, Nothing, Nothing).Unwrap, UserControl)
            Catch
                'there is a problem with references etc, so do it manually.
                Try
                    ' Fallback loads the DLL directly from NetPreampPath, e.g. NetPreampPath &
                    ' "Abc.dll", when normal assembly resolution fails.
                    UObj = TryCast(System.Reflection.Assembly.LoadFile(NetPreampPath & aPart(0) & ".dll").CreateInstance(.GUIControl, True, BindingFlags.Default, Nothing, Nothing, Nothing, Nothing), UserControl)
                Catch ex As Exception
                    ExceptionHandler("Failed to find " & .GUIControl, ex, ErrModId)
                    Return Nothing
                End Try

            End Try


            ' The control is initialised with its test before it is tagged, captioned and
            ' parented.
            CType(UObj, iQSTUserControl).RunTimeInit(qt)
            UObj.Tag = qt.Key
            Dim c As String = Quasi.TestListLegacy.Item(qt.Key).MyChannel
            ' Channel "SingleRD" adds no suffix; any other channel, e.g. "A", gives a caption like
            ' "TestID Setup (A)".
            If c <> "SingleRD" Then
                c = " (" & c & ")"
            Else
                c = ""
            End If
            UObj.Text = qt.TestIDandSetup & c
            UObj.Dock = DockStyle.Fill

            ' Raises evSetParent, so the subscriber places the control in the host window.
            gModMain.AdoptForm(UObj)

            'this shall stop the clsqsttest object from unloading form and dispose
            Quasi.TestControls.Remove(qt.Key)
            Quasi.TestControls.Add(qt.Key, DirectCast(UObj, iQSTUserControl))


            Return UObj

        End With

    End Function

    ''' <summary>
    ''' Skips loading when the first recent-file entry is empty; otherwise column 1 of each
    ''' GetAllSettings row (the value) fills a slot, and rows beyond index 3 are dropped by
    ''' RecentRecipe.
    ''' </summary>
    Sub GetRecentFiles()
        Dim i As Object

        If myGetSetting(My.Application.Info.Title & "\Recent Files", "RecentFile1", "") = "" Then Exit Sub
        Dim a As Object = GetAllSettings(My.Application.Info.Title, "Recent Files")
        For i = 0 To UBound(a)
            gModMain.RecentRecipe(CShort(i)) = a(i, 1)
        Next i


    End Sub

    Public Sub menuFileOpen()

        Try

            ' Reuses the setup selection form unless it was never created or has been disposed.
            If ofrmSelectSetup Is Nothing OrElse ofrmSelectSetup.IsDisposed = True Then ofrmSelectSetup = New frmSelectSetup()

            AdoptForm(ofrmSelectSetup)
            Show(ofrmSelectSetup)
            ofrmSelectSetup.Focus()
        Catch ex As Exception
            ExceptionHandler("MenuFileOpen", ex, ErrModId)
        End Try

        ' Runs after the Try, so the cursor is reset even when opening the form failed.
        Cursor.Current = Cursors.Default

    End Sub

    Public Sub WriteSetupFileInitDir(ByVal InitDir As String)

        mySaveSetting(My.Application.Info.Title & "\InitDirs", "SetupFile", InitDir)

    End Sub


    'returns the latest used setup file init dir
    Public Function GetSetupFileInitDir() As String
        ' Falls back to AppDataUserPath when no directory has been saved by WriteSetupFileInitDir.
        Return myGetSetting(My.Application.Info.Title & "\InitDirs", "SetupFile", AppDataUserPath)
    End Function

    ''' <summary>
    ''' Shutdown order: stop, save parameters, disable health checks before closing the setup file
    ''' and timers, close forms and drivers, then detach databases by setting empty names.
    ''' </summary>
    Public Sub Quit()

        Try
            Quasi.Start = False
            Quasi.StoreParameters()
            HOptManager.CheckHealthEnable = False 'this shall stop the health check timer and disable timer start (for dmIMS products)
            Quasi.CloseSetupFile(1)
            StopAllTimers()

            'close all forms
            oFrmSplash.Close()

            If ofrmSelectSetup IsNot Nothing Then ofrmSelectSetup.Close()
            If ofrmHOptManager IsNot Nothing Then ofrmHOptManager.Close()


            MechDriver.CloseDriver()
            BarCodeParams.SetDBase("", False)
            BarCodeParams.SetDBase("", True)
            MechDriver.SetDBase("")

            HOptManager.DeActivateAll()
            HOptManager.SetDBase("")

            SetupListParams.SetDBase("")

            ' Copies support data from the per-user path back to the application path before the
            ' remaining objects are released.
            CopySupportdataFiles(AppDataUserPath, AppDataPath, True)

            'Dispose all Peripehrals Objects
            For dp As Short = 1 To PeripheralsObjects.Count
                ' The loop bound is read once, and each removal shifts the items down, so removing
                ' item 1 Count times empties the collection; with three items, three removals
                ' leave none.
                PeripheralsObjects.Remove(1)
            Next

            'clear Procedures as no longer needed
            PeripheralsProcedures.Clear()

            If HSABuffBrd.PreampIC IsNot Nothing Then HSABuffBrd.PreampIC.Dispose()

            'And invoke the garbage collector
            GC.Collect()
            HostForm = Nothing
        Catch ex As Exception
            ExceptionHandler("Quit ", ex, ErrModId)
        Finally
            ' In Finally, so the error form is closed even if an earlier shutdown step throws.
            If oFrmErrors IsNot Nothing Then oFrmErrors.Close()
        End Try

    End Sub

    Public Sub RequestApplicationClose()
        ' Set before raising the event, so close handlers already see StartFailed as True.
        StartFailed = True
        RaiseEvent evRequestApplicationClose()
    End Sub

    Public Sub NotifyCurHeadChanged(ByVal hd As Short)
        RaiseEvent evNotifyCurHeadChanged(hd)
    End Sub

    Public Sub NotifyTimerTerminate()
        RaiseEvent evNotifyTimerTerminate()
    End Sub

    Public Sub EnsureGuiVisible()
        RaiseEvent evEnsureGUIVisible()
    End Sub


    ''' <summary>
    ''' The arguments are ByRef, but the event passes them ByVal, so handlers cannot change the
    ''' caller's values.
    ''' </summary>
    Public Sub UpdateStatusPanel(ByRef panelNum As Short, ByRef Stat As String)
        RaiseEvent evUpdateStatusPanel(panelNum, Stat)
    End Sub

    Public Sub OperatorLoginNotify(ByVal md As Byte)
        RaiseEvent evOperatorLoginNotify(md)

    End Sub

    Public Sub EnableUIComponents(ByVal cp As eUIComp, ByRef DoEnable As Boolean)
        Try
            ' The flag is set only for the duration of the event and reset after the Try, so an
            ' exception does not leave it set.
            SkipCurTestSelection = True
            RaiseEvent evEnableUIComp(cp, DoEnable)
        Catch ex As Exception
            ExceptionHandler("EnableUIComponent ", ex, ErrModId)
        End Try
        SkipCurTestSelection = False
    End Sub

    <ComVisible(False)> Public Sub RegisterTestIcon(ByVal TestID As String, ByVal ico As Icon, ByVal doreg As Boolean)

        RaiseEvent evRegisterTestIcon(TestID, ico, doreg)

    End Sub

    'changed to use a string for loading the icon
    Public Sub RegisterTestIcon(ByRef TestID As String, ByRef PictFile As String, ByRef doreg As Boolean)

        ' Builds the icon from a file path for COM callers; a missing or invalid file makes the
        ' Icon constructor throw to the caller.
        RaiseEvent evRegisterTestIcon(TestID, New System.Drawing.Icon(PictFile), doreg)

    End Sub
    'Changed  12/21/2011
    Public Sub AdoptForm(ByRef frmPtr As Object)

        ' Only raises evSetParent; with no subscriber the form is not parented, and the ByRef
        ' argument lets a handler replace the reference.
        RaiseEvent evSetParent(frmPtr)

    End Sub

    Public Sub TestTreeChanged(ByRef tnode As TestShell, ByRef DoRemove As Boolean)
        RaiseEvent evTestTreeChanged(tnode, DoRemove)
    End Sub

    Public Sub UpdateFrmCaption()

        'First construct the Formcaption
        Dim csuf As String = Strings.Replace(DBSetupName, "/", "\")
        Dim clog As String = Strings.Replace(OptParams.LogFileName, "/", "\")
        Dim ss As String = "\"
        UTILS.ParseLast(csuf, ss)
        ss = "\"
        UTILS.ParseLast(clog, ss)
        '20230817
        RaiseEvent evQSTCaption(RunningVersionQuasi97 + " | SETUP <" & csuf & "> | LOG <" & clog & ">")

    End Sub

    ' for textboxes and such control

    Public Sub TextboxValidationHandler(ByVal sender As Object, ByVal e As CancelEventArgs, Optional ByVal ep As ErrorProvider = Nothing)
        Dim strMessage As String = ""

        Try
            ' Uses only the control's first data binding and writes its text into the bound field
            ' of the current item through a late-bound property Let.
            Dim b As Binding = CType(sender, Control).DataBindings.Item(0)

            ' With no current item, or with a hidden control, the handler returns before touching
            ' the ErrorProvider, so an earlier error mark stays.
            If b.DataSource.current Is Nothing OrElse Not sender.visible Then
                'disposed somehow - return...
                Return
            End If

            CallByName(b.DataSource.current, b.BindingMemberInfo.BindingField, CallType.Let, sender.text)

        Catch ex As ArgumentOutOfRangeException
            'usually because value is out of range for destination type since the textbox is invisible and gets set only when its textchange raises, so we will not take action on the setvalue failure in that case, but will care for other problems. (when its set, its populated from the datasource)
            strMessage = ex.Message
        Catch ex As Exception
            gUserMsgBox("TextBoxValidationHandler " + ex.Message, MsgBoxStyle.Information, "Quasi 97", 0)
        End Try

        ' After a successful write strMessage is still empty, which clears any error mark; an
        ' out-of-range value shows its message here instead of a message box.
        If ep IsNot Nothing Then ep.SetError(sender, strMessage)

    End Sub


    Sub NotifyProductionComplete(ByVal Message As String, ByVal msgcol As Integer)

        RaiseEvent evNotifyProductionComplete(Message, msgcol)

    End Sub

    <ComVisible(False)> Sub CloseAllMDIForms()

        Try


            ' The event goes first so the host can close its own children; the remaining forms are
            ' then closed individually.
            RaiseEvent evCloseAllMDI()

            ''''''''''''''''''''''''''''''
            'Close all MDI forms individually that were not closed via unload of the parent form
            If ofrmSelectSetup IsNot Nothing Then ofrmSelectSetup.Close()

            If oFrmCustomRes IsNot Nothing Then oFrmCustomRes.Close()
            If oFrmTechnician IsNot Nothing Then oFrmTechnician.Close()

            If ofrmDiag IsNot Nothing Then ofrmDiag.Close()


            Try

                ' Keys are copied before disposing, so the loop does not enumerate the live
                ' collection; with no controls the array is empty and the loop does not run.
                Dim a(Quasi.TestControls.Keys.Count - 1) As String

                Quasi.TestControls.Keys.CopyTo(a, 0)

                Dim cI As Short

                For cI = 0 To UBound(a)
                    'form seems to be not closing any more
                    DirectCast(Quasi.TestControls(a(cI)), UserControl).Dispose()
                Next

            Catch ex As Exception
                ExceptionHandler(" can not close ", ex, ErrModId)
            End Try

            ' Cleared even if disposing a control failed, since the inner Try has already handled
            ' that error.
            Quasi.TestControls.Clear()

            If oFrmHEadSelect IsNot Nothing Then oFrmHEadSelect.Close()
            If ofrmOptions IsNot Nothing Then ofrmOptions.Close()
            If ofrmDataLog IsNot Nothing Then ofrmDataLog.Close()
            If ofrmTestSpecificLog IsNot Nothing Then ofrmTestSpecificLog.Close()
            If ofrmLoginParams IsNot Nothing Then ofrmLoginParams.Close()
            If oFrmSystem IsNot Nothing Then oFrmSystem.Close()
            If ofPrAutoDetect IsNot Nothing Then ofPrAutoDetect.Close()
            If ofPrCTRL IsNot Nothing Then ofPrCTRL.Close()
            If ofCustStress IsNot Nothing Then ofCustStress.Close()
            If ofTiming IsNot Nothing Then ofTiming.Close()
            If ofrmGrading IsNot Nothing Then ofrmGrading.Close()
            If oFrmChannels IsNot Nothing Then oFrmChannels.Close()
            If oFrmPrint IsNot Nothing Then oFrmPrint.Close()
            If ofrmCal2001 IsNot Nothing Then ofrmCal2001.Close()
            If oFrmBarCodeDefinitions IsNot Nothing Then oFrmBarCodeDefinitions.Close()
            If oFrmNormalization IsNot Nothing Then oFrmNormalization.Close()
            If ofrmAdaptiveParams IsNot Nothing Then ofrmAdaptiveParams.Close()
            If ofrmHOptManager IsNot Nothing Then ofrmHOptManager.Close()
            If oFrmModules IsNot Nothing Then oFrmModules.Close()
            If oFrmFeatures IsNot Nothing Then oFrmFeatures.Close()

        Catch ex As Exception
            ExceptionHandler("CloseAllMDIForms ", ex, ErrModId)
        End Try

    End Sub

    Public Sub NotifyStaticAvailableTestsChanged()

        RaiseEvent evNotifyStaticAvailableTestsChanged()

    End Sub

    Property RootForm As Form

        Get
            ' Shared with the global gRootForm, so setting it here changes the root form
            ' everywhere.
            Return gRootForm

        End Get
        Set(value As Form)
            gRootForm = value
        End Set

    End Property
    <ComVisible(False)> Public Sub OpenTestMenus(ByVal keyList() As String)
        Dim cti As Integer


        Try
            ' The current selection is saved and restored afterwards, so opening several menus
            ' leaves the user's test selected.
            Dim saveCurTest As Object = CurTestNet

            Dim q As QuasiCls = Quasi

            For cti = 0 To keyList.GetUpperBound(0)
                ' Keys that already have a control are skipped; for the others, assigning
                ' CurTestNet opens the UI through the setter, but only for managed test objects.
                If Not q.TestControls.ContainsKey(keyList(cti)) Then
                    If q.TestListLegacy.Item(keyList(cti)).NETOBJ Then
                        CurTestNet = q.TestListLegacy.Item(keyList(cti)).TestPtr
                    End If
                End If
            Next

            ' Lets the UI process the windows just created before the selection is restored.
            System.Windows.Forms.Application.DoEvents()

            CurTestNet = saveCurTest
            q = Nothing


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    <ComVisible(False)> Function PreHeatTimerWaitOne() As Boolean

        'if not running, then return

        If Not PreHeatStatus.IsRunning Then
            Return False
        End If

        ' Progress is the elapsed share of PreHeatTime, e.g. PreHeatTime 60 and 15000 ms elapsed
        ' gives 15 s and 25 percent.
        If PreHeatStatus.ElapsedMilliseconds / 1000 < SysParams.PreHeatTime Then
            gStatus.Message = "PreHeating for " & SysParams.PreHeatTime & " Sec."
            gStatus.Progress = CSng(Math.Abs(PreHeatStatus.ElapsedMilliseconds / 1000) * (100 / SysParams.PreHeatTime))
            Return True
        Else
            ' Once the time is reached the stopwatch is stopped, so later calls return False right
            ' away.
            PreHeatStatus.StopTiming()
            gStatus.Clear()
            Return False
        End If

    End Function
    <ComVisible(False)> Sub PreHeatTimerJoin()

        ' Blocks the calling thread, sleeping with ControlledSleep(15, False) between checks,
        ' until preheating ends or the stopwatch is not running.
        While PreHeatTimerWaitOne()
            CStopWatchMM.ControlledSleep(15, False)
        End While

    End Sub

End Class
