' Exposes a temperature controller to a host application through COM. Initialize3 prepares a
' settings folder, creates the three forms and the clsWatlow device, links the device to a
' ColdOptionAssist peer for auxiliary I/O, and switches to clsEZZone when the first device is not
' found. Device events and progress text are pushed to registered listeners through late-bound
' calls, and a listener that throws is dropped. ShowDiagnostics, ShowUserMenu, Status and
' Terminate all use the forms or CurHDW, so Initialize3 has to run first; Terminate shuts the
' hardware and forms down and clears the shared state.
Imports ISIServdotNet
Imports Watlow96Lib.clsWatlow
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> Public Class clsHOption

    Const ErrModID As String = "clsHOption: "
    Dim objFrmUser As frmMainUI
    Dim objfrmDiag As frmDiagnostics
    WithEvents objfrmHidden As frmHidden
    ''' <summary>
    ''' Listeners are called late-bound through message, Progress and doevent. A listener without
    ''' these members raises an exception, and the handlers then remove it.
    ''' </summary>
    Dim Notifier As New List(Of Object)
    ''' <summary>
    ''' Flags combined with Or in Status. For example, an absent device that is also suspended
    ''' reports 1 Or 4 = 5.
    ''' </summary>
    Private Enum HDWOptStat As Short
        Missing = 1
        DeadUnrec = 2
        Suspended = 4
        SkipCheckHealth = 8
        AppBusy = 16
    End Enum
    Dim HDWSuspended As Short
    Dim mvarComPort As String

    ''' <summary>
    ''' The Contains check keeps duplicates out of the list, so each listener gets every broadcast
    ''' only once.
    ''' </summary>
    Sub AddNotifier(ByRef notobj As Object)
        If Not Notifier.Contains(notobj) Then Notifier.Add(notobj)
    End Sub
    ''' <summary>
    ''' Removing an object that was never registered does nothing.
    ''' </summary>
    Sub RemoveNotifier(ByRef notobj As Object)
        If Notifier.Contains(notobj) Then Notifier.Remove(notobj)
    End Sub
    ''' <summary>
    ''' Builds a single "SetPoint" entry whose choice list is "low;high", with each limit rounded to
    ''' one decimal. For example, limits of 20.04 and 149.96 give "20;150".
    ''' </summary>
    Function GetNewProperties2(ByRef propDetails(,) As String) As Object 'Get New Properties
        Dim colobjects As New ArrayList
        AddCustomProperty("SetPoint", "SetPoint", False, Math.Round(CurHDW.LowTemperatureLimit, 1) & ";" & Math.Round(CurHDW.HighTemperatureLimit, 1), False, colobjects, propDetails, Me)
        Return colobjects
    End Function
    ''' <summary>
    ''' Appends objptr, then fills the matching column of propDetails. Column 0 is never written, so
    ''' the first property goes in column 1.
    ''' </summary>
    Private Sub AddCustomProperty(ByVal UsrName As String, ByVal PropName As String, ByVal RestrChoice As Boolean, ByVal availlist As String, ByVal seqstress As Boolean, ByVal colobjects As ArrayList, ByRef propDetails(,) As String, ByVal objptr As Object)
        colobjects.Add(objptr)
        Dim cc As Integer = colobjects.Count
        ' ReDim Preserve can only grow the last dimension. The five rows stay fixed, and the
        ' column count tracks the list, so calling this three times leaves columns 1 to 3 filled.
        ReDim Preserve propDetails(4, colobjects.Count)
        propDetails(0, cc) = UsrName
        propDetails(1, cc) = PropName
        ' The Boolean arguments are stored as their string form, "True" or "False".
        propDetails(2, cc) = RestrChoice
        propDetails(3, cc) = availlist
        propDetails(4, cc) = seqstress
    End Sub

    ReadOnly Property Hardware() As clsWatlow
        Get
            Return CurHDW
        End Get
    End Property

    Dim WithEvents CurHDW As clsWatlow 'Object reference to the head... controller, etc.

    ReadOnly Property GetUserControlClass() As String
        Get
            GetUserControlClass = ""
        End Get
    End Property

    Public Sub ShowDiagnostics()
        ' Closing the form disposes it, so a new instance is created before it is shown again.
        ' This relies on Initialize3 having created the first instance.
        If objfrmDiag.IsDisposed Then
            objfrmDiag = New frmDiagnostics
        End If
        objfrmDiag.DeviceObj = CurHDW
        objfrmDiag.Show()
        objfrmDiag.BringToFront()
    End Sub


    Public Sub ShowUserMenu()
        ' Same reopen-after-close handling as ShowDiagnostics.
        If objFrmUser.IsDisposed Then objFrmUser = New frmMainUI
        objFrmUser.DeviceObj = CurHDW
        objFrmUser.Show()
        objFrmUser.BringToFront()
    End Sub
    ''' <summary>
    ''' Pushes text and progress to each listener in order. On the first exception, the offending
    ''' listener is removed, and the listeners after it miss this update.
    ''' </summary>
    Public Sub UpdateUserFeedback(ByRef lastUserFeeback As String, ByVal prg As Single)
        Dim objNot As Object = Nothing
        Try
            For Each objNot In Notifier
                objNot.message = lastUserFeeback
                objNot.Progress = prg
            Next
        Catch ex As Exception
            MsgBox(ex.Message & " - disconnecting...")
            Notifier.Remove(objNot)
        End Try
    End Sub
    Sub DetectAllNew(ByRef strAr() As String)
        DetectAll(strAr)
    End Sub


    Public Function ID() As String
        ID = "Watlow96Lib.clsHOption"
    End Function


    Public ReadOnly Property EventInterests() As Integer
        Get
            EventInterests = 11
        End Get
    End Property
    Function CheckHealth(ByRef usrDescr As String, ByVal PartLoadedState As Byte) As Short
        CheckHealth = 0

    End Function
    Function Recover(ByRef usrDescr As String) As Short
        Recover = 0
    End Function

    ''' <summary>
    ''' Reads CurHDW, so Initialize3 must have run and Terminate must not have.
    ''' </summary>
    Public ReadOnly Property Status() As Short
        Get
            Status = 0
            If Not CurHDW.Present Then Status = Status Or HDWOptStat.Missing
            If HDWSuspended Then Status = Status Or HDWOptStat.Suspended
        End Get
    End Property


    Public Sub NotifyOptionsUpdated()
    End Sub
    Public Sub StartStop(ByRef doStart As Boolean)
    End Sub
    Public Sub ConnectHead(ByRef doconnect As Byte)

    End Sub

    Sub SetupOpenClose(ByVal DoOpen As Boolean)

    End Sub

    Private Sub CurHDW_SettleChanged(ByVal settled As Boolean) Handles CurHDW.SettleChanged
        Dim objNot As Object = Nothing
        Try
            ' Uses the same drop-on-failure rule as UpdateUserFeedback. The index is read in the
            ' message before the listener is removed.
            For Each objNot In Notifier
                objNot.doevent(Me, "Settled", settled)
            Next
        Catch ex As Exception
            MsgBox(ex.Message & " | " & Notifier.IndexOf(objNot) & " - disconnecting...")
            Notifier.Remove(objNot)
        End Try
    End Sub

    Private Sub CurHDW_UserFeedback(ByRef fb As String, ByRef prog As Single) Handles CurHDW.UserFeedback 'Pass feedback to the option handler
        UpdateUserFeedback(fb, prog)
    End Sub

    Private Sub objfrmHidden_ShowMain() Handles objfrmHidden.ShowMain
        ShowUserMenu()
    End Sub

    Public Sub Terminate() 'DoDestroy Public stuff here. Critical services, etc.

        ' Closes the device connection before the forms that display it are closed.
        CurHDW.DestroyConnection()
        objfrmDiag.Close()
        objFrmUser.Close()
        objfrmHidden.Close()
        objfrmHidden = Nothing
        ' Turns off both relays, the controller power and the LED on the auxiliary unit before
        ' releasing it.
        If Not CurHDW.AuxIO Is Nothing Then
            CurHDW.AuxIO.Intrf.RELAY(0) = False
            CurHDW.AuxIO.Intrf.RELAY(1) = False
            CurHDW.AuxIO.SetTempContPower(False)
            CurHDW.AuxIO.SetActiveLED(False)
            CurHDW.AuxIO = Nothing
        End If
        Notifier.Clear()
        CurHDW = Nothing
    End Sub

    Public Sub CurrentHeadInitiate(ByRef hdnum As Short)
    End Sub

    Sub CurrentHeadTerminate(ByVal hdNum As Short)
    End Sub
    Sub GetChannels(ByRef Channels() As Short)
    End Sub


    ''' <summary>
    ''' Must run before any other member that uses the forms or CurHDW. Every step reports progress
    ''' through UpdateUserFeedback, and any exception goes to ExceptionHandler, leaving whatever was
    ''' created up to that point in place.
    ''' </summary>
    Sub Initialize3(ByVal COMPort As String, ByRef AppPtr As Object)
        Dim OptObj As Object = Nothing
        Try
            ' Without a host pointer, no option manager is available, and the auxiliary I/O link
            ' below is skipped.
            If Not AppPtr Is Nothing Then OptObj = AppPtr.HOptionManager()
            AppPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.CompanyName & "\Watlow96Lib"
            Dim txt As String = My.Application.Info.Title & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
            UpdateUserFeedback(txt, 0)
            'Ensure that stuff is properly copied
            If Not IO.Directory.Exists(AppPath) Then
                txt = "Copying settings file"
                UpdateUserFeedback(txt, 0)
                IO.Directory.CreateDirectory(AppPath)
                Dim filST As String = AppPath & "\Watlow.xml"
                Dim filOT As String = "C:\Program Files\RenmeMex\LS340\watlow.ini"
                If Not IO.File.Exists(filST) And IO.File.Exists(filOT) Then INI2XML.Convert(filOT, filST)
            End If

            txt = "Initializing Menus"
            UpdateUserFeedback(txt, 0)
            objfrmDiag = New frmDiagnostics
            objFrmUser = New frmMainUI
            objfrmHidden = New frmHidden
            mvarComPort = COMPort
            txt = "Initializing hardware"
            UpdateUserFeedback(txt, 0)
            CurHDW = New clsWatlow
            txt = "Connecting to ColdOptionAssist"
            UpdateUserFeedback(txt, 0)
            If Not OptObj Is Nothing Then
                ' The peer is used only when it exists, is not wrapped as UnknownWrapper and
                ' returns a handle. Otherwise AuxIO stays Nothing and cold operation is reported
                ' as disabled.
                Dim CoaPtr As Object = OptObj.GetPointerByFunction("ColdOptionAssist")
                If Not CoaPtr Is Nothing AndAlso Not TypeOf (CoaPtr) Is UnknownWrapper Then
                    If Not CoaPtr.GetHandle() Is Nothing Then
                        CurHDW.AuxIO = CoaPtr.GetHandle().Hardware
                        CurHDW.AuxIO.SetTempContPower(True)
                    End If
                End If
            End If
            If CurHDW.AuxIO Is Nothing Then
                txt = "Failed to connect to ColdOptionAssist. Cold operation disabled"
                UpdateUserFeedback(txt, 0)
            Else
                txt = "Connect to ColdOptionAssist successful."
                UpdateUserFeedback(txt, 0)
            End If
            ' If the first device is not present and Initialize returned a positive error, the
            ' connection is closed and a clsEZZone is initialized on the same port. Because CurHDW
            ' is declared WithEvents, the SettleChanged and UserFeedback handlers follow the new
            ' object.
            Dim errAr As Short = CurHDW.Initialize(mvarComPort, True)
            If Not CurHDW.Present And errAr > 0 Then
                CurHDW.DestroyConnection()
                CurHDW = New clsEZZone
                errAr = CurHDW.Initialize(mvarComPort, True)
            End If
            ' The tray form receives whichever device object ended up in CurHDW.
            objfrmHidden.DeviceObj = CurHDW
            objfrmHidden.ModIcon(0, 0, 0)
            objfrmHidden.sysTrayIcon.Visible = True
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Initialize")
        End Try
    End Sub
    Public WriteOnly Property NetHostCallBack() As Object
        Set(value As Object)
        End Set
    End Property

    Public Sub SetChannels(ByRef Channels() As Short)

    End Sub

    Public ReadOnly Property UserControl() As String
        Get
            Return ""
        End Get
    End Property

End Class
