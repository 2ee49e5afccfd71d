''' <summary>
''' Adapts a QPSSplitLib2 hardware object to the clsUnknownDevice contract. The constructor builds
''' the hardware and option objects by name, and every call on the hardware object is late-bound.
''' Presence, type matching and the identifier in the full name are read from that object each time.
''' FAB number and revision are empty, and the firmware version is 0. Initialize passes the hardware
''' object fixed arguments.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
 Public Class clsWrap6xQMS
    Inherits clsUnknownDevice

    ' QPSSplitLib2 references this library, so its objects are made by name and reached late-bound.
    Private mvarHOpt As Object
    ''' <summary>
    ''' Typed Object, so members such as Present, ID and isMyType are looked up at run time, and a
    ''' missing one fails only when it is called.
    ''' </summary>
    Private mvar6xQMS As Object

    Public Sub New()
        ' NewByName asks Type.GetType to throw, so if QPSSplitLib2 cannot be loaded, the
        ' constructor throws instead of leaving a null object.
        mvar6xQMS = NewByName("QPSSplitLib2.clsHardware")
        mvarHOpt = NewByName("QPSSplitLib2.clsHOption")
    End Sub

    Public ReadOnly Property Hardware() As Object
        Get
            Hardware = mvar6xQMS
        End Get
    End Property
    Public Overrides ReadOnly Property FABNum() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property FABRev() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property Present() As Boolean
        Get
            Return mvar6xQMS.Present
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = clsUnknownDevice.ID_PURPOSE.FULLNAME) As String
        Get
            Select Case purpose

                Case clsUnknownDevice.ID_PURPOSE.FULLNAME
                    ' For example, slot 2 and ID "X" give "[2] X".
                    Return "[" & SlotNumber & "] " & mvar6xQMS.ID

                Case clsUnknownDevice.ID_PURPOSE.CLASSNAME
                    Return "EvteRen.clsWrap6xQMS"

                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property FirmwareVersion() As UShort
        Get
            ' Nothing converts to 0 for UShort, so callers always see 0.
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property isMyType(ByVal boardid As String) As Boolean
        Get
            Return mvar6xQMS.isMyType(boardid)
        End Get
    End Property

    Public Overrides Sub Initialize(ByRef RootParentBd As clsRootCOM, ByRef lSlotNumber As Short)
        With mvar6xQMS
            ' The slot and root board arguments are not passed on.
            .Initialize(False, "")
        End With
    End Sub

    Public Overrides Sub ShutDownDevice()

    End Sub

    Public Overrides ReadOnly Property DLLVersion() As String
        Get
            DLLVersion = GetDLLVersion("QPSSplitlib2.dll")
        End Get
    End Property
End Class
