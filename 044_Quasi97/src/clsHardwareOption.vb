' Wraps a late-bound device object held in ObjHandle and forwards menu, health, recovery,
' detection, property and start/stop calls to it, with most calls doing nothing while no handle is
' attached. The device status is cached in _LastStatus as HDWOptStat bit flags, and those bits
' decide whether CheckHealth and Recover reach the device at all. Both of those calls refresh the
' cache through CurrentStatus afterwards. Initialize must run before ServesFunction, SetHandle
' attaches the device, and Terminate detaches notifiers, shuts the device down and clears the
' handle. Option Strict Off is what allows the member calls on the Object handle to be resolved at
' run time.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> Public Class clsHardwareOption
    Const ErrModID As String = "clsHardwareOption: "
    ''' <summary>
    ''' Each member is a distinct power of two, so several states can be combined in one Short and
    ''' tested with And.
    ''' </summary>
    Enum HDWOptStat
        Missing = 1
        DeadUnrec = 1 << 1
        Suspended = 1 << 2
        SkipCheckHealth = 1 << 3 ' Set by applications, that do not support CheckHeath()
        AppBusy = 1 << 4         ' Set by CheckHealth()
    End Enum
    ''' <summary>
    ''' Status bits that call for Recover: the device is suspended, waiting for recovery (the only
    ''' state Recover acts on).
    ''' </summary>
    Enum eStatus
        ''' <summary>
        ''' Has the same value as Suspended, which is 4.
        ''' </summary>
        eError = HDWOptStat.Suspended
    End Enum
    Private _Channels() As Short

    Private ObjHandle As Object

    Public ClassName As String
    Public InstanceName As String
    Private Functions() As String

    Private _LastStatus As Short

    Public ReadOnly Property LastStatus As Short
        Get
            Return _LastStatus
        End Get
    End Property
    ''' <summary>
    ''' Searches the list linearly for an exact, case-sensitive match. Functions stays Nothing until
    ''' Initialize runs, so Initialize must be called first.
    ''' </summary>
    Default Public ReadOnly Property ServesFunction(FuncName As String) As Boolean
        Get
            Dim i As Short
            For i = 0 To UBound(Functions)
                If Functions(i) = FuncName Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property
    Public ReadOnly Property Present As Boolean
        Get
            ' Only the Missing bit matters here. For example, status 3 (Missing plus DeadUnrec)
            ' gives False, while status 4 (Suspended) gives True.
            Return If(_LastStatus And HDWOptStat.Missing, False, True)
        End Get
    End Property
    Public ReadOnly Property Active As Boolean
        Get
            Return ObjHandle IsNot Nothing
        End Get
    End Property

    Public Sub GetAllFunctions(ByRef Funcs() As String)
        ' Clone hands the caller a separate array, so changes the caller makes do not alter
        ' Functions.
        Funcs = Functions.Clone
    End Sub
    Public Sub ShowUserMenu()
        If ObjHandle IsNot Nothing Then ObjHandle.ShowUserMenu()
    End Sub
    Public Sub ShowDiagnostics()
        If ObjHandle IsNot Nothing Then ObjHandle.ShowDiagnostics()
    End Sub
    Public Function GetUserControlClass() As String
        ' Needs an attached handle, because this call goes straight to ObjHandle.
        GetUserControlClass = ObjHandle.UserControl ' As String
    End Function
    Public Function CheckHealth(ByRef usrDescr As String,
                                ByRef PartLoadedState As Byte) As Short
        ' The device is asked only when a handle exists and none of Missing, DeadUnrec or
        ' SkipCheckHealth is set. A status of 8 returns 0 without a call, while 16 (AppBusy) still
        ' calls. Any exception from the device turns into a result of 0.
        If ObjHandle IsNot Nothing And (_LastStatus And (HDWOptStat.Missing Or HDWOptStat.DeadUnrec Or HDWOptStat.SkipCheckHealth)) = 0 Then
            Try
                CheckHealth = ObjHandle.CheckHealth(usrDescr, PartLoadedState)
            Catch ex As Exception
                CheckHealth = 0
            End Try
            CurrentStatus()
        Else
            CheckHealth = 0
        End If
    End Function
    Public Function Recover(ByRef usrDescr As String) As Short
        ' Only the Suspended bit allows recovery. DoEvents lets the splash form paint before the
        ' blocking device call.
        If ObjHandle IsNot Nothing And (_LastStatus And HDWOptStat.Suspended) <> 0 Then
            Show(oFrmSplash) : System.Windows.Forms.Application.DoEvents() : oFrmSplash.BringToFront() : oFrmSplash.Focus()
            Try
                Recover = ObjHandle.Recover(usrDescr)
            Finally
                CurrentStatus()
                oFrmSplash.Hide()
            End Try
        Else
            Recover = 0
        End If
    End Function

    Public Function CurrentStatus() As Short
        If ObjHandle IsNot Nothing Then
            Try
                ' The value read from the device replaces every cached bit.
                _LastStatus = ObjHandle.Status
                _LastStatus = _LastStatus And (Not HDWOptStat.AppBusy)   ' the device classes do not now nothing about AppBusy status
            Catch ex As Exception
                ' The earlier bits stay when the read fails. For example, a cached 4 becomes 20.
                _LastStatus = _LastStatus Or HDWOptStat.AppBusy     ' Is this call came from CheckHealth() initiated by GUI refresh timer, then it is not reasonable to call CheckHealth() that would register error in the main error log
            End Try
        Else
            ' With no handle the status becomes exactly Missing, and any other bits are dropped.
            _LastStatus = HDWOptStat.Missing
        End If
        CurrentStatus = _LastStatus
    End Function
    Friend Sub SetHandle(ByRef ptr As Object)
        ObjHandle = ptr
    End Sub
    Public Function GetHandle() As Object
        GetHandle = ObjHandle
    End Function

    Public Sub Initialize(ByRef cname As String, ByRef Iname As String, ByRef Funcs As String)
        ' Split keeps empty entries and surrounding spaces, so a list such as "a, b" stores " b",
        ' which ServesFunction("b") does not match.
        Functions = Funcs.Split(",")
        ClassName = cname
        InstanceName = Iname
    End Sub
    Public Sub DetectAll(ByRef colDet As Object)
        colDet = New Collection     'if this is not here, then Application.ShowReport() fails, because colNew is Nothing (at least this is what I think)
        If ObjHandle IsNot Nothing Then
            Dim i As Short
            Dim newlist(0) As String
            Try
                ' The device fills the array, and copying starts at index 1, so entry 0 is never
                ' added. If this fails for any reason, the older DetectAll fills colDet directly,
                ' and errors from that call are ignored.
                ObjHandle.DetectAllNew(newlist)
                For i = 1 To UBound(newlist)
                    colDet.Add(newlist(i))
                Next i
            Catch ex As Exception
                Try
                    ObjHandle.DetectAll(colDet)
                Catch
                End Try
            End Try
        End If
    End Sub

    Public Sub Activate()


    End Sub

    Public Sub GetChannels(ByRef Channels() As Short)
        Channels = _Channels.Clone
    End Sub
    Public Sub SetChannels(ByRef Channels() As Short)
        _Channels = Channels.Clone
    End Sub
    ''' <summary>
    ''' Blank entries are skipped and the rest are packed to the front. For example, {"3","","5"}
    ''' gives {3,5}. A zero-length or all-blank input leaves a one-element array holding 0. Each
    ''' value from myCDbl is narrowed to Short implicitly.
    ''' </summary>
    Friend Sub SetChannelsStr(ByRef Channels() As String)
        If UBound(Channels) < 0 Then
            ReDim _Channels(0)
        Else
            Dim i, j As Short
            ReDim _Channels(UBound(Channels))
            For i = 0 To UBound(Channels)
                If Channels(i) <> "" Then
                    _Channels(j) = myCDbl(Channels(i))
                    j += 1
                End If
            Next i
            ReDim Preserve _Channels(Math.Max(j - 1, 0))
        End If
    End Sub

    Public Sub Terminate()
        If ObjHandle IsNot Nothing Then
            Try
                ObjHandle.NetHostCallBack = Nothing
            Catch
            End Try
            ' If the device has no RemoveNotifier, its 1-based Notifier collection is searched and
            ' the first entry that is gStatus is removed.
            Try
                ObjHandle.RemoveNotifier(gStatus)
            Catch
                Dim i As Short
                With ObjHandle
                    For i = 1 To .Notifier.count
                        If .Notifier(i) Is gStatus Then
                            .Notifier.Remove(i)
                            Exit For
                        End If
                    Next
                End With
            End Try
        End If
        Try
            If ObjHandle IsNot Nothing Then
                ObjHandle.Terminate()
                ' System.__ComObject is the runtime type name of a generic COM wrapper, so only
                ' COM objects have their wrapper fully released.
                If ObjHandle.GetType().FullName = "System.__ComObject" Then
                    Marshal.FinalReleaseComObject(ObjHandle)
                End If
            End If
        Catch ex As Exception
            Dim f = ex
        End Try
        ' The handle is cleared even when shutdown threw, so Active reports False afterwards.
        ObjHandle = Nothing
    End Sub
    Public Sub GetNewProperties(ByRef colObjects As Object, ByRef propDetails(,) As String)
        colObjects = New Collection
        If ObjHandle IsNot Nothing Then
            Dim i As Short
            Dim t As Object
            Try
                ' The newer call returns a zero-based indexable list, which is copied into a
                ' Collection. A MissingMemberException means the device lacks this member, and the
                ' older signature then fills colObjects itself. Other exceptions reach the caller.
                t = ObjHandle.GetNewProperties2(propDetails)
                If t IsNot Nothing Then
                    For i = 0 To t.count - 1
                        colObjects.Add(t(i))
                    Next i
                End If
            Catch e As MissingMemberException
                Try
                    ObjHandle.GetNewProperties(colObjects, propDetails)
                Catch f As MissingMemberException
                End Try
            End Try
        End If
    End Sub
    Public Sub NotifyOptionsUpdated()
        If ObjHandle IsNot Nothing Then
            ObjHandle.NotifyOptionsUpdated()
        End If
    End Sub
    Public Sub StartStop(ByRef doStart As Boolean)
        If ObjHandle IsNot Nothing Then
            ObjHandle.StartStop(doStart)
        End If

    End Sub
    Public Sub ConnectHead(ByRef doConnect As Byte)
        If ObjHandle IsNot Nothing Then
            ObjHandle.ConnectHead(doConnect)
        End If
    End Sub
    Public Sub SetupOpenClose(ByVal DoOpen As Boolean)
        If ObjHandle IsNot Nothing Then
            ObjHandle.SetupOpenClose(DoOpen)
        End If
    End Sub
    Public EventInterests As Integer
End Class
