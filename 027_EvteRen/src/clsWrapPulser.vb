''' <summary>
''' Adapts an early-bound STTPulserLib2 pulser to the clsUnknownDevice contract. The constructor
''' creates the pulser and an option object. FAB number, FAB revision, presence, name, firmware
''' revision and type matching are read from the pulser on each call. DeviceName puts the base
''' class's SlotNumber in brackets in front of the pulser's name. Initialize and ShutDownDevice
''' forward to the pulser's own methods.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
 Public Class clsWrapPulser
    Inherits clsUnknownDevice

    Private mvarHOpt As STTPulserLib2.clsHOption
    Private mvarPulser As STTPulserLib2.clsPulser

    Public Sub New()
        mvarPulser = New STTPulserLib2.clsPulser
        mvarHOpt = New STTPulserLib2.clsHOption
    End Sub

    Public ReadOnly Property Hardware() As STTPulserLib2.clsPulser
        Get
            Hardware = mvarPulser
        End Get
    End Property
    Public Overrides ReadOnly Property FABNum() As String
        Get
            FABNum = mvarPulser.FABNum
        End Get
    End Property

    Public Overrides ReadOnly Property FABRev() As String
        Get
            FABRev = mvarPulser.FABRev
        End Get
    End Property

    Public Overrides ReadOnly Property Present() As Boolean
        Get
            Return mvarPulser.Present
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = clsUnknownDevice.ID_PURPOSE.FULLNAME) As String
        Get
            Select Case purpose

                Case clsUnknownDevice.ID_PURPOSE.FULLNAME
                    ' For example, slot 1 and pulser name "P" give "[1] P".
                    Return "[" & SlotNumber & "] " & mvarPulser.DeviceName

                Case clsUnknownDevice.ID_PURPOSE.CLASSNAME
                    Return "EvteRen.clsWrapPulser"

                Case Else
                    ' Any other purpose value yields an empty string.
                    Return ""
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property FirmwareVersion() As UShort
        Get
            Return mvarPulser.FirmwareRevision
        End Get
    End Property

    Public Overrides ReadOnly Property isMyType(ByVal boardid As String) As Boolean
        Get
            Return mvarPulser.isMyType(boardid)
        End Get
    End Property

    Public Overrides Sub Initialize(ByRef RootParentBd As clsRootCOM, ByRef lSlotNumber As Short)
        ' The pulser gets only an empty string; the root board and slot arguments are not handed
        ' on to it.
        Dim s As String = ""
        With mvarPulser
            .Initialize(s)
        End With
    End Sub

    Public Overrides Sub ShutDownDevice()
        mvarPulser.ShutDownDevice()
    End Sub
End Class
