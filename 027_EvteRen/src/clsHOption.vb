' Wraps a cls2010 hardware object as a plug-in option for the Quasi97 host, covering health
' checks, recovery, peripheral menus and start/stop, connect-head and setup events. Initialize or
' Initialize3 must run first: it stores the host in QST, builds obj2010 from the six address and
' EEPROM properties, initializes it and wraps each cls2xBarG3 module in a cls2xBarHighLev. Status
' and progress, from obj2010's events and from this class, reach every subscriber in Notifier
' through late-bound members. HDWSuspended ties CheckHealth, Recover and Status together: a power
' loss sets DeadUnrec, and the next Recover reinitializes the hardware and clears it.
Option Explicit On
Imports System.Windows.Forms
Imports QuasiVelvovo
Imports Quasi97
Imports System.Collections.Generic
Public Class clsHOption

    ''' <summary>
    ''' Subscribers are late-bound, so each must expose writable Message and Progress members and a
    ''' DoEvent method, because the notify loops call these by name.
    ''' </summary>
    Private Notifier As New List(Of Object)

    Private Const ErrModID As String = "clsHOption: "

    Private WithEvents obj2010 As cls2010
    Private PeriphName As String
    ''' <summary>
    ''' Holds 0 or a single HDWOptStat value. CheckHealth sets DeadUnrec, Recover resets it to 0,
    ''' and Status reports Suspended whenever it is non-zero.
    ''' </summary>
    Private HDWSuspended As Short
    Private mvarCurrentApp As String
    Private objFrmMain As frmMain
    ''' <summary>
    ''' Keeps the exact names handed to RegisterPeripheralNew, because the same strings are the keys
    ''' later passed to UnregisterPeripheral.
    ''' </summary>
    Private RegisteredMenues As New List(Of String)

    ''' <summary>
    ''' Bit flags. EventInterests ORs all five, so it returns 1+2+4+8+16 = 31.
    ''' </summary>
    Private Enum eEventInt As Integer
        eCheckHealth = 1
        eRecover = 2
        eStartStop = 4
        eConnectHead = 8
        eSetupOpenClose = 16
    End Enum

    ''' <summary>
    ''' Bit flags that Status combines. For example, an absent non-simulated unit that is also
    ''' suspended gives 1 Or 4 = 5.
    ''' </summary>
    Private Enum HDWOptStat As Short
        Missing = 1
        DeadUnrec = 2
        Suspended = 4
        SkipCheckHealth = 8
        AppBusy = 16
    End Enum

    ''' <summary>
    ''' Defaults for the cls2010 constructor. Initialize3 and DetectAllNew read them only when they
    ''' build the object, so set them beforehand.
    ''' </summary>
    Private mvarPID As UInt32 = &H100F
    Private mvarAddr1 As UInt32 = &HF002
    Private mvarAddr2 As UInt32 = &HF003
    Private mvarEEPType As EEPROM.EETYPE = EEPROM.EETYPE.EEI2C
    Private mvarEEPAddr As UInt32 = &H8000
    Private mvarEEPAddrWidth As UInt32 = 8

    Public Property ProductID As UInt32
        Get
            Return mvarPID
        End Get
        Set(value As UInt32)
            mvarPID = value
        End Set
    End Property

    Public Property Address1 As UInt32
        Get
            Return mvarAddr1
        End Get
        Set(value As UInt32)
            mvarAddr1 = value
        End Set
    End Property

    Public Property Address2 As UInt32
        Get
            Return mvarAddr2
        End Get
        Set(value As UInt32)
            mvarAddr2 = value
        End Set
    End Property

    Public Property EEPType As EEPROM.EETYPE
        Get
            Return mvarEEPType
        End Get
        Set(value As EEPROM.EETYPE)
            mvarEEPType = value
        End Set
    End Property

    Public Property EEPAddress As UInt32
        Get
            Return mvarEEPAddr
        End Get
        Set(value As UInt32)
            mvarEEPAddr = value
        End Set
    End Property

    Public Property EEPAddrWidth As UInt32
        Get
            Return mvarEEPAddrWidth
        End Get
        Set(value As UInt32)
            mvarEEPAddrWidth = value
        End Set
    End Property

    Public WriteOnly Property NetHostCallBack
        Set(value)
            gNetHostCallBack = value
        End Set
    End Property

    Public ReadOnly Property Present As Boolean
        Get
            ' Reads through obj2010, which is Nothing until Initialize3 has built it.
            Return obj2010.Present
        End Get
    End Property

    ReadOnly Property EventInterests As Integer
        Get
            Return eEventInt.eCheckHealth Or eEventInt.eConnectHead Or eEventInt.eRecover Or eEventInt.eStartStop Or eEventInt.eSetupOpenClose
        End Get
    End Property

    Public Sub AddNotifier(ByRef notobj As Object)
        ' Make sure the user is not added more than once
        If Not Notifier.Contains(notobj) Then
            Notifier.Add(notobj)
        End If
    End Sub

    Public Sub RemoveNotifier(ByRef notobj As Object)

        If notobj Is Nothing Then
            Exit Sub
        End If
        ' List.Remove drops only the first match and does nothing when the object is not in the
        ' list.
        Notifier.Remove(notobj)
    End Sub

    Public Function GetNewProperties2(ByRef propDetails As String(,)) As ArrayList
        Dim Nd As Integer

        GetNewProperties2 = New ArrayList

        ' get their custom properties (if any) to the tree menues
        For Nd = 0 To obj2010.HdwModules.Count - 1
            ' Every module appends to the same ArrayList. A module that throws is skipped
            ' silently, so the result may hold properties from only some modules.
            Try
                obj2010.HdwModules.Item(Nd).GetCustomProperties(GetNewProperties2, propDetails)
            Catch ex As Exception

            End Try
        Next

    End Function

    ' return a BaseHardware derived instance for external use
    Public Function Hardware() As cls2010
        Hardware = obj2010
    End Function
    ' get the method needed to handle CustomUI (i.e. dialog boxes)
    Public Function GetUserControlClass() As String
        GetUserControlClass = ""
    End Function

    Public Sub ShowDiagnostics()
        ' Builds a new form when none exists or the previous one was closed and disposed.
        If objFrmMain Is Nothing OrElse objFrmMain.IsDisposed Then objFrmMain = New frmMain
        objFrmMain.OwnerQST = obj2010
        gShowForm(objFrmMain)
    End Sub

    Public Sub ShowUserMenu()
        Dim Nd As Integer
        For Nd = 0 To obj2010.HdwModules.Count - 1
            ' The argument is the module index followed by ",1"; module 2 gives "2,1", the same
            ' format RegisterPeripherals uses.
            obj2010.ShowControlMenu("" & Nd & ",1")
        Next Nd
    End Sub

    Public Sub AnnounceStatus(lastUserFeeback As String)
        Try

            ' One Try wraps the whole loop, so the first subscriber that throws stops delivery to
            ' the ones after it.
            For Each objSubscriber In Notifier
                objSubscriber.Message = lastUserFeeback
            Next
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "UpdateUserFeedback")
        End Try
    End Sub

    Public Sub AnnounceProgress(Prg As Single)
        Try

            For Each objSubscriber In Notifier
                objSubscriber.Progress = Prg
            Next
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "UpdateUserFeedback")
        End Try
    End Sub


    Public Sub Initialize3(ByRef str_Renamed As String, ByRef q As Object)
        Try

            mvarCurrentApp = str_Renamed

            AnnounceStatus("Connecting to Quasi97")
            ' QST must be set before anything else here, because RegisterPeripherals and
            ' ConnectHead reach the host through it.
            QST = q
            obj2010 = New cls2010(ProductID, Address1, Address2, CByte(EEPType), EEPAddress, EEPAddrWidth)

            AnnounceStatus("Initializing hardware")
            obj2010.Initialize(mvarCurrentApp)

            ' Only cls2xBarG3 modules get a high-level wrapper. ConnectHead later drives these
            ' wrappers through HighLevDevices.
            For Each dev In obj2010.HdwModules
                If TypeOf dev Is cls2xBarG3 Then
                    HighLevDevices.Add(New cls2xBarHighLev(dev))
                End If
            Next
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Initialize")
        End Try

    End Sub

    Public Sub Initialize(Optional ByRef currentApp As String = "")
        ' Creates the host through COM with the "Quasi97.Application" ProgID and then runs the
        ' full initialization.
        Initialize3(currentApp, CreateObject("Quasi97.Application"))
    End Sub

    Public Sub DetectAllNew(ByRef DevAr As String())
        Dim tmpStr As New List(Of String), q As Integer

        Try

            ' Scans with a separate temporary cls2010 that has its own clsRootCOM root, so obj2010
            ' is not touched.
            Dim curHDW = New cls2010(ProductID, Address1, Address2, CByte(EEPType), EEPAddress, EEPAddrWidth)
            curHDW.objRoot = New clsRootCOM
            curHDW.ScanFor2010("?", tmpStr)

            ' ReDim with Count gives Count+1 slots. Finding 2 devices fills indices 0 and 1 and
            ' leaves index 2 as Nothing.
            ReDim DevAr(tmpStr.Count)
            For q = 0 To tmpStr.Count - 1
                DevAr(q) = tmpStr.Item(q)
            Next q

            If tmpStr.Count = 0 Then
                ' When nothing is found, the caller receives the two-element array {"", "-"}.
                DevAr = New String() {"", "-"}
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "DetectAllNew")
        End Try
    End Sub

    Public Function ID() As String
        ID = "EvteRen.clsHOption"
    End Function

    Public Function CheckHealth(ByRef usrDescr As String, ByRef PartLoadedState As Byte) As Short
        Try

            ' Returns 1001 on power loss or when the check throws, and 0 otherwise. DeadUnrec
            ' makes the next Recover reinitialize the hardware.
            If obj2010.VerifyPower(True) = 0 Then
                ' looks like we lost power !!!

                CheckHealth = 1001
                ' usrDescr is ByRef, so the caller receives the text. The user sees a critical
                ' message box, and then every subscriber gets DoEvent with "SuspendFlag" True.
                usrDescr = "Power loss has been detected"
                gUserMsgBox(usrDescr, vbCritical, "EvteRen")

                For Each Subscriber In Notifier
                    Subscriber.DoEvent(Me, "SuspendFlag", True)
                Next
                HDWSuspended = HDWOptStat.DeadUnrec
            End If
        Catch ex As Exception
            ' Any exception in the check is treated like a power loss: it returns 1001, reports
            ' the exception message and suspends all subscribers.
            CheckHealth = 1001
            usrDescr = ex.Message
            ExceptionHandler(ex, ErrModID, "CheckHealth")
            For Each Subscriber In Notifier
                Subscriber.DoEvent(Me, "SuspendFlag", True)
            Next
            HDWSuspended = HDWOptStat.DeadUnrec
        End Try
    End Function
    Public Function Recover(ByRef usrDescr As String) As Short

        ' Missing is simply cleared. DeadUnrec reinitializes the hardware and unsuspends the
        ' subscribers. Any other value leaves the state as it is. Every path returns 0.
        If HDWSuspended = HDWOptStat.Missing Then
            HDWSuspended = 0
        Else
            If HDWSuspended = HDWOptStat.DeadUnrec Then
                ' There is no Try here, so if reinitialization throws, the exception reaches the
                ' caller and HDWSuspended stays DeadUnrec.
                obj2010.Initialize(mvarCurrentApp)
                For Each Subscriber In Notifier
                    Subscriber.DoEvent(Me, "SuspendFlag", False)
                Next
            Else
                Exit Function
            End If
            HDWSuspended = 0
        End If
        Recover = 0
        Exit Function
    End Function

    Public Sub RegisterPeripherals(Optional ByRef doRegister As Boolean = True)
        Dim Nd As Integer, hmod As clsUnknownDevice
        If doRegister Then
            ' Register all available instruments on the selected port
            ' We assume that if we are attempting to register peripherals
            ' that the RS232 port is available

            ' first lets find their index in the object array
            For Nd = 0 To obj2010.HdwModules.Count - 1
                hmod = obj2010.HdwModules(Nd)
                If hmod.Present Then
                    ' Only modules that are present and are clsRIA or clsSpectrum get a menu. The
                    ' name carries the root TAG, and the host calls back ShowControlMenu with
                    ' "index,1".
                    If TypeOf hmod Is clsRIA Then
                        ' register the module
                        RegisteredMenues.Add("RIA-2008 <" & obj2010.objRoot.TAG & ">")
                        QST.QuasiParameters.RegisterPeripheralNew(Me, "ShowControlMenu", RegisteredMenues(RegisteredMenues.Count - 1), "" & Nd & ",1")
                    ElseIf TypeOf hmod Is clsSpectrum Then
                        RegisteredMenues.Add("FMRA <" & obj2010.objRoot.TAG & ">")
                        QST.QuasiParameters.RegisterPeripheralNew(Me, "ShowControlMenu", RegisteredMenues(RegisteredMenues.Count - 1), "" & Nd & ",1")
                    End If
                End If
            Next
        Else
            ' Unregisters the entries in registration order, removing the head each time until the
            ' list is empty.
            Do While RegisteredMenues.Count > 0
                QST.QuasiParameters.UnregisterPeripheral(RegisteredMenues(0))
                RegisteredMenues.RemoveAt(0)
            Loop
        End If
    End Sub

    Public Function Status() As Short
        Status = 0                                                            ' assume that all modules are OK
        ' And does not short-circuit, so SerialNumber is always read. A unit whose serial is
        ' "SIMULATION" is never flagged Missing.
        If Not Present And obj2010.SerialNumber <> "SIMULATION" Then
            Status = Status Or HDWOptStat.Missing
        End If
        If HDWSuspended <> 0 Then Status = Status Or HDWOptStat.Suspended
        Exit Function
    End Function

    Public Sub NotifyOptionsUpdated()

    End Sub
    Public Sub StartStop(ByRef doStart As Boolean)

        ' doStart is ByRef, so a module may change it. If one does, the remaining modules are not
        ' called, and the caller sees the changed value.
        Dim odoStart As Boolean = doStart
        For Each s As iStartStop In obj2010.HdwModules.Where(Function(u) TypeOf u Is iStartStop)
            s.StartStop(doStart)
            If doStart <> odoStart Then Exit Sub
        Next

    End Sub

    Public Sub ConnectHead(ByRef doconnect As Byte)

        For Each s As iConnectHead In obj2010.HdwModules.Where(Function(u) TypeOf u Is iConnectHead)
            ' Any non-zero byte means connect, for example 1 gives True and 0 gives False.
            s.ConnectHead = doconnect <> 0
        Next

        For Each s As iConnectHead In HighLevDevices.Where(Function(u) TypeOf u Is iConnectHead)
            ' The high-level wrappers take the host's SystemParameters as the argument of a
            ' parameterized ConnectHead property.
            s.ConnectHead(QST.SystemParameters) = doconnect <> 0
        Next

    End Sub

    Public Sub SetupOpenClose(DoOpen As Boolean)
        ' On open, each cls2xBarG3 gets a fresh clsPreampHSA. Closing does nothing.
        If DoOpen Then
            For Each s As cls2xBarG3 In obj2010.HdwModules.Where(Function(u) TypeOf u Is cls2xBarG3)
                s.CurPreamp = New clsPreampHSA
            Next
        End If
    End Sub

    Public Sub Terminate()
        ' The Nothing guard makes a second Terminate call do nothing.
        If Not obj2010 Is Nothing Then
            obj2010.Terminate()
            Notifier.Clear()
            obj2010 = Nothing
            gNetHostCallBack = Nothing
        End If
    End Sub

    Private Sub curHDW_UpdateStatus(ByVal laststatus As String) Handles obj2010.UpdateStatus
        AnnounceStatus(laststatus)
    End Sub

    Private Sub curHDW_UpdateProgress(ByVal laststatus As String) Handles obj2010.UpdateProgress
        ' The string argument is implicitly converted to Single when it is passed to
        ' AnnounceProgress.
        AnnounceProgress(laststatus)
    End Sub

    ''' <summary>
    ''' Filled by Initialize3 and read by ConnectHead. Nothing in this class clears it.
    ''' </summary>
    Private HighLevDevices As New List(Of Object)

    Sub New()
        ' called only once when the all the instances of the modules are created
        ' the calling function handles the errors
        GetAppDataPath()
    End Sub
    Public Sub SetChannels(ByRef Channels() As Short)
    End Sub


End Class
