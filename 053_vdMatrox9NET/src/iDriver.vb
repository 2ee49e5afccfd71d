Imports System.ServiceModel

''' <summary>
''' The service contract that 019_VDM9Host serves on its named pipe: the calls the alignment clients
''' (the wafer drivers' clsVideo) make on the Driver.
''' </summary>
<ServiceContract(SessionMode:=SessionMode.Required, CallbackContract:=GetType(IDriverDuplexCallBack))>
Public Interface iDriver
    <OperationContract()> Function ID() As String
    <OperationContract()> Function GetLicenses() As Integer
    <OperationContract()> Sub ShowAlign()
    <OperationContract()> Sub ShowControlWindow()
    <OperationContract()> Sub ShowUserWindow(ByRef hmir As Short, ByRef vmir As Short, Optional ByRef Channel0Based As Short = 1)
    <OperationContract()> Sub RestoreOriginalView()
    <OperationContract()> Sub SaveScreen(ByRef Filename As String, ByRef barnum As String)
    <OperationContract()> Sub Readstrings(ByRef ResultString As String, ByRef score As Double, ByRef NumOfString As String)
    <OperationContract()> Function FindFocus(ByVal Amplitude As Short) As Integer
End Interface

''' <summary>
''' Calls back to the client: the focus search asks it to move the lens.
''' </summary>
Public Interface IDriverDuplexCallBack
    <OperationContract()> Sub MoveLens(ByVal Position As Integer)
End Interface
