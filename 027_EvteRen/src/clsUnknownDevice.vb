Imports System.Runtime.InteropServices

''' <summary>
''' AutoDual exposes a dual interface to COM clients. Members marked ComVisible(False) stay hidden
''' from them.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsUnknownDevice
    Public Sub New()
        mvarPresent = False
        ParentDev = Nothing
        EEPROMS = New Collections.Generic.List(Of EEPROM)
        ' One row whose entries are Nothing, so isMyType can index BRDIDs before a subclass
        ' assigns its own table.
        ReDim BRDIDs(0, 1)
    End Sub
    Protected mvarPresent As Boolean = False
    Public Overridable ReadOnly Property Present() As Boolean
        Get
            Return mvarPresent
        End Get
    End Property
    <System.Runtime.InteropServices.ComVisible(False)> Public Overridable Sub DiscoverDevices(ByRef devCol As System.Collections.Generic.List(Of clsUnknownDevice))
        'search for devices handled by the implementation
        'when implementing this in the further chaldnts classes this function should create instances of the devices to add to the col of devices
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> Public Overridable Sub InitSupportedDeviceList(ByRef devcol As System.Collections.Generic.List(Of clsUnknownDevice))
        ' The base class supports no devices, so it only empties the list.
        devcol.Clear()
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> Public Overridable Sub PeersReady(ByVal peers As System.Collections.Generic.List(Of clsUnknownDevice), Optional ByVal Disposing As Boolean = False)
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> Public Overridable ReadOnly Property DLLVersion() As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Overrides should set these same two members, as clsSynthDT does.
    ''' </summary>
    Public Overridable Sub Initialize(ByRef pObj As clsRootCOM, ByRef slotnum As Short)
        'the above should be done whenever initialize is overrided
        objIF = pObj
        SlotNumber = slotnum
    End Sub
    Public Overridable Sub GetCustomProperties(ByRef colObjects As System.Collections.ArrayList, ByRef propDetails As String(,))
    End Sub
    Public Overridable Sub ConnectHead(ByVal doconnect As Byte)
    End Sub
    Protected mvarBaseAddr As UShort
    Public ReadOnly Property BaseAddress() As UShort
        Get
            Return mvarBaseAddr
        End Get
    End Property
    Public Overridable ReadOnly Property isMyType(ByVal boardid As String) As Boolean
        Get
            Dim i As Integer
            ' UBound gives the upper bound of the first dimension, so this walks rows, not
            ' columns. With no match the loop ends with i one past the last row. For one row that
            ' is 1, and 1 <= 0 gives False.
            For i = 0 To UBound(BRDIDs)
                If BRDIDs(i, 0) = boardid Then Exit For
            Next i
            Return i <= UBound(BRDIDs)
        End Get
    End Property

    Protected BRDIDs As String(,)
    Public Overridable ReadOnly Property MaxDTCards() As Short
        Get
            ' Nothing as a Short returns 0.
            Return Nothing
        End Get
    End Property
    Public Overridable ReadOnly Property DeviceName(Optional ByVal purpose As Byte = Nothing) As String
        Get
            Select Case purpose
                ' Case Nothing on a Byte matches 0, so the default purpose gives "[slot] unknown".
                ' Only purpose 1 gives the class name here; other values give an empty string.
                Case Nothing
                    Return "[" & SlotNumber & "] unknown"
                Case 1
                    Return "EvteRen.clsUnknownDevice"
                Case Else
                    Return ""
            End Select
        End Get
    End Property
    Public Overridable ReadOnly Property FirmwareVersion() As UShort
        Get
            Return &HFFFF
        End Get
    End Property
    Public Overridable ReadOnly Property FABNum() As String
        Get
            Return "-"
        End Get
    End Property
    Public Overridable ReadOnly Property FABRev() As String
        Get
            Return "A"
        End Get
    End Property

    Public Overridable Sub ShutDownDevice()
    End Sub
    Public Overridable Property ParentDev() As clsUnknownDevice
    Public Overridable ReadOnly Property StatusRegister() As UShort
        Get
            Return &HFFFF
        End Get
    End Property
    Public Property SlotNumber() As Short
    Public Overridable Property objIF() As clsRootCOM
    <ComVisible(False)> Public EEPROMS As Collections.Generic.List(Of EEPROM)
End Class
