Option Explicit On

''' <summary>
''' A hardware option or add-in module managed by clsOptionManager (a HardwareConfiguration row:
''' ClassName, Instance, Functions). The option manager creates it by class name, initializes it,
''' forwards the program's events to it and shows its user and diagnostic menus.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iHOption
    Sub AddNotifier(ByRef notobj As Object)
    Sub RemoveNotifier(ByRef notobj As Object)
    ReadOnly Property iD() As String
    ''' <summary>
    ''' Bit mask of the events (clsOptionManager.eEventInt) the option wants forwarded.
    ''' </summary>
    ReadOnly Property EventInterests() As Integer
    Sub DetectAllNew(ByRef strAr() As String)
    Sub Initialize3(ByVal opts As String, ByRef qs As Object)
    Sub NotifyOptionsUpdated()
    Function CheckHealth(ByRef usrDescr As String, ByVal PartLoadedState As Byte) As Short
    Function Recover(ByRef usrDescr As String) As Short
    Sub ShowUserMenu()
    Sub ShowDiagnostics()
    Sub Terminate()
    Sub ConnectHead(ByRef doConnect As Byte)
    Sub GetChannels(ByRef Channels() As Short)
    Function GetNewProperties2(ByRef propDetails(,) As String) As Object
    WriteOnly Property NetHostCallBack() As Object
    Sub SetChannels(ByRef Channels() As Short)
    Sub SetupOpenClose(ByVal DoOpen As Boolean)
    Sub StartStop(ByRef doStart As Boolean)
    ReadOnly Property UserControl() As String
    Sub CurrentHeadInitiate(ByRef hdnum As Short)
    Sub CurrentHeadTerminate(ByVal hdNum As Short)
    ''' <summary>
    ''' clsHardwareOption.HDWOptStat bits.
    ''' </summary>
    ReadOnly Property Status() As Short
End Interface

''' <summary>
''' A hardware option that drives heads (tester hardware rather than an add-in).
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iHOptionHdw
    Inherits iHOption
End Interface
