''' <summary>
''' Acts as a host-facing option object where most members do nothing or return zero or empty
''' values. Initialize3 stores the host object in the shared modUtils.qst, ShowDiagnostics and
''' ShowUserMenu display the batch conversion form held in gfmain, and Terminate disposes that form
''' and clears qst.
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

  Public ReadOnly Property EventInterests() As Integer
    Get
      Return 0
    End Get
  End Property

  Public Sub GetChannels(ByRef Channels() As Short)
    'empty
  End Sub

  Public Function GetNewProperties2(ByRef propDetails(,) As String) As Object

  End Function

  Public Sub Initialize3(ByVal InstanceName As String, ByRef AppPtr As Object)
    ' Terminate sets this shared field back to Nothing, so code reading qst after Terminate sees
    ' no host.
    modUtils.qst = AppPtr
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
    ' Closing a modeless form disposes it, so a fresh form replaces it before Show.
    If gfmain.IsDisposed Then gfmain = New frmBatchConvert
    gfmain.Show()
  End Sub
  Public Sub ShowUserMenu()
    ' The user menu opens the same form as the diagnostics path.
    ShowDiagnostics()
  End Sub

  Public Sub StartStop(ByRef doStart As Boolean)
  End Sub

  Public ReadOnly Property Status() As Short
    Get
      Return 0
    End Get
  End Property

  Public Sub Terminate()
    ' The disposed check avoids a second Dispose; a later ShowDiagnostics would create a new form.
    If Not (gfmain.IsDisposed) Then gfmain.Dispose()
    modUtils.qst = Nothing
  End Sub

  Public ReadOnly Property UserControl() As String
    Get
      Return ""
    End Get
  End Property

  ''' <summary>
  ''' The form is built with this object, so it exists before the first ShowDiagnostics call.
  ''' </summary>
  Private gfmain As New frmBatchConvert

End Class
