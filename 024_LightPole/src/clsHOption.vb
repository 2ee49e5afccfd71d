''' <summary>
''' The light tower as a hardware option (a HardwareConfiguration row): Initialize3 keeps the host and runs
''' ModMain.Main, which starts the lamp timer and restores the flash settings; both menus open frmDiag. The
''' program's start and stop of testing (StartStop) set TestStarted and arm the lockout monitor.
''' </summary>
Public Class clsHOption

  Public Sub AddNotifier(ByRef objnot As Object)
    'empty
  End Sub

  Public Function CheckHealth(ByRef usrDescr As String, ByVal PartLoadedState As Byte) As Short
    Return 0
  End Function

  Public Sub ConnectHead(ByRef doConnect As Byte)
    'empty
  End Sub

  Public Sub CurrentHeadInitiate(ByRef hdnum As Short)
    'empty
  End Sub

  Public Sub CurrentHeadTerminate(ByVal hdNum As Short)
    'empty
  End Sub

  Public Sub DetectAllNew(ByRef Devs1Based() As String)
    'empty
  End Sub

  ''' <summary>
  ''' eStartStop (4): only the start and stop of testing are wanted.
  ''' </summary>
  Public ReadOnly Property EventInterests() As Integer
    Get
      Return 4
    End Get
  End Property

  Public Sub GetChannels(ByRef Channels() As Short)
    'empty
  End Sub

  Public Function GetNewProperties2(ByRef propDetails(,) As String) As Object
    Return New ArrayList
  End Function

  Public Sub Initialize3(ByVal InstanceName As String, ByRef AppPtr As Object)
    qst = AppPtr
    Main()
  End Sub

  Public WriteOnly Property NetHostCallBack() As Object
    Set(ByVal Value As Object)
      'empty
    End Set
  End Property

  Public Sub NotifyOptionsUpdated()
    'empty
  End Sub

  Public Function Recover(ByRef usrDescr As String) As Short
    Return 0
  End Function

  Public Sub RemoveNotifier(ByRef objnot As Object)
    'empty
  End Sub

  Public Sub SetChannels(ByRef Channels() As Short)
    'empty
  End Sub

  Public Sub SetupOpenClose(ByVal DoOpen As Boolean)
    'empty
  End Sub

  Public Sub ShowDiagnostics()
    If gfDiag Is Nothing OrElse gfDiag.IsDisposed Then gfDiag = New frmDiag
    gfDiag.Show()
  End Sub

  Public Sub ShowUserMenu()
    ShowDiagnostics()
  End Sub

  ''' <summary>
  ''' Testing started: the lockout monitor counts from now (lamp 1 after 30 s without a test report).
  ''' </summary>
  Public Sub StartStop(ByRef doStart As Boolean)
    TestStarted = doStart
    LastTestReport = Now
    tmrLockoutMon.Enabled = doStart
  End Sub

  Public ReadOnly Property Status() As Short
    Get
      Return 0
    End Get
  End Property

  Public Sub Terminate()
    tmrMain.Enabled = False
    tmrLockoutMon.Enabled = False
    If gfDiag IsNot Nothing AndAlso Not gfDiag.IsDisposed Then gfDiag.Dispose()
    qst = Nothing
  End Sub

  Public ReadOnly Property UserControl() As String
    Get
      Return ""
    End Get
  End Property

  Private gfDiag As frmDiag

End Class
