''' <summary>
''' Adapts an early-bound QPXLib board object to the clsUnknownDevice contract. The constructor
''' creates the board object and a QPXLib option object. FAB number, FAB revision, presence, name
''' and type matching are read from the board object on each access, and the firmware version is
''' always 0. Initialize and ShutDownDevice call the board's own methods.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
 Public Class clsWrapQPX
    Inherits clsUnknownDevice

    Private mvarHOpt As QPXLib.clsHOption
    Private mvarQPX As QPXLib.clsQPX

    Public Sub New()
        mvarQPX = New QPXLib.clsQPX
        mvarHOpt = New QPXLib.clsHOption
    End Sub

    Public ReadOnly Property Hardware() As QPXLib.clsQPX
        Get
            Hardware = mvarQPX
        End Get
    End Property


    Public Overrides ReadOnly Property FABNum() As String
        Get
            FABNum = mvarQPX.FABNum
        End Get
    End Property

    Public Overrides ReadOnly Property FABRev() As String
        Get
            FABRev = mvarQPX.FABRev
        End Get
    End Property

    Public Overrides ReadOnly Property Present() As Boolean
        Get
            Return mvarQPX.Present
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = clsUnknownDevice.ID_PURPOSE.FULLNAME) As String
        Get
            Select Case purpose

                Case clsUnknownDevice.ID_PURPOSE.FULLNAME
                    ' For example, slot 5 and board name "Q" give "[5] Q".
                    Return "[" & SlotNumber & "] " & mvarQPX.DeviceName

                Case clsUnknownDevice.ID_PURPOSE.CLASSNAME
                    Return "EvteRen.clsWrapQPX"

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
            Return mvarQPX.isMyType(boardid)
        End Get
    End Property

    Public Overrides Sub Initialize(ByRef RootParentBd As clsRootCOM, ByRef lSlotNumber As Short)
        Dim s As String = ""
        With mvarQPX
            ' The board gets only an empty string; the slot and root board arguments are not
            ' passed to it.
            .Initialize(s)
        End With
    End Sub

    Public Overrides Sub ShutDownDevice()
        mvarQPX.ShutDownDevice()
    End Sub
End Class
