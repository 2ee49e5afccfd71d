
''' <summary>
''' Adapts an STTPulserLib3 pulser to clsUnknownDevice and keeps the window responsive while the
''' pulser works. The constructor subscribes to the pulser's PulserDoEvents event and answers each
''' raise by pumping the Windows Forms message queue. Initialize records the slot in the base class
''' and also passes it to the pulser, so the bracketed prefix in DeviceName shows that slot.
''' Presence, FAB data, name and type matching come from the pulser, and the firmware version is 0.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class clsWrapPulser3
    Inherits clsUnknownDevice

    Private mvarHOpt As STTPulserLib3.clsHOption
    Private mvarPulser3 As STTPulserLib3.clsPulser3

    Public Sub New()
        mvarPulser3 = New STTPulserLib3.clsPulser3
        mvarHOpt = New STTPulserLib3.clsHOption
        ' PulserDoEvents is declared on the iQSTPulser3 interface, so the pulser is cast to that
        ' interface before subscribing.
        AddHandler CType(mvarPulser3, STTPulserLib3.iQSTPulser3).PulserDoEvents, AddressOf LocDoEvents
    End Sub

    Public ReadOnly Property Hardware() As STTPulserLib3.clsPulser3
        Get
            Hardware = mvarPulser3
        End Get
    End Property
    Public Overrides ReadOnly Property FABNum() As String
        Get
            FABNum = mvarPulser3.FABNum
        End Get
    End Property

    Public Overrides ReadOnly Property FABRev() As String
        Get
            FABRev = mvarPulser3.FABRev
        End Get
    End Property

    Public Overrides ReadOnly Property Present() As Boolean
        Get
            Return mvarPulser3.Present
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = clsUnknownDevice.ID_PURPOSE.FULLNAME) As String
        Get
            Select Case purpose

                Case clsUnknownDevice.ID_PURPOSE.FULLNAME
                    Return "[" & SlotNumber & "] " & mvarPulser3.DeviceName

                Case clsUnknownDevice.ID_PURPOSE.CLASSNAME
                    Return "EvteRen.clsWrapPulser3"

                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property FirmwareVersion() As UShort
        Get
            ' Nothing converts to 0 for UShort.
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property isMyType(ByVal boardid As String) As Boolean
        Get
            Return mvarPulser3.isMyType(boardid)
        End Get
    End Property

    Public Overrides Sub Initialize(ByRef RootParentBd As clsRootCOM, ByRef lSlotNumber As Short)
        Dim s As String = ""
        ' Stored before the pulser is initialized, so DeviceName reports this slot; for example, 4
        ' gives "[4] " followed by the pulser's name.
        SlotNumber = lSlotNumber
        With mvarPulser3

            .Initialize(s, lSlotNumber)
        End With
    End Sub

    Public Overrides Sub ShutDownDevice()
        mvarPulser3.ShutDownDevice()
    End Sub

    Private Sub LocDoEvents()
        ' Processes pending window messages during the pulser's call, so other UI event handlers
        ' can run re-entrantly before that call returns.
        Application.DoEvents()
    End Sub

    Public Overrides ReadOnly Property DLLVersion() As String
        Get
            ' Returns "" if the assembly cannot be loaded, since GetDLLVersion catches the error.
            DLLVersion = GetDLLVersion("STTPulserLib3.dll")
        End Get
    End Property
End Class
