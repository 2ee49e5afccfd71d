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
    ''' <summary>
    ''' What DeviceName returns: the slot and name, or the class name.
    ''' </summary>
    Public Enum ID_PURPOSE As Byte
        FULLNAME = 0
        CLASSNAME = 1
    End Enum
    Public Enum DevNameMode As Byte
        Name = ID_PURPOSE.FULLNAME
        [Class] = ID_PURPOSE.CLASSNAME
    End Enum
    ''' <summary>
    ''' Columns of BRDIDs: the board's fab number and its name.
    ''' </summary>
    Public Enum BRDIDEnum As Short
        BRDID_NUM = 0
        BRDID_NAME = 1
    End Enum
    Public Enum eDeviceName_Purpose As Byte
        UserInterface = ID_PURPOSE.FULLNAME
        HardwareConfig = ID_PURPOSE.CLASSNAME
    End Enum
    ''' <summary>
    ''' The fields most board EEPROMs start with.
    ''' </summary>
    Public Enum EEBRDFLDS As Short
        BRDID = 0
        BRDCRC = 1
        BRDSN = 2
        brdRev = 3
    End Enum
    ''' <summary>
    ''' A board EEPROM image of the given kind: fields holds name and default value pairs in field
    ''' order, and the CRC sits at crcField.
    ''' </summary>
    Protected Shared Function NewEEPROM(ByVal eeType As EEPROM.EETYPE, ByVal crcField As Short, ByVal ParamArray fields() As String) As EEPROM
        Dim ee As New EEPROM
        ee.AddressType = eeType
        ee.CRCField = crcField
        For i As Integer = 0 To UBound(fields) Step 2
            ee.AddItem(fields(i), fields(i + 1))
        Next
        Return ee
    End Function
    ''' <summary>
    ''' dev(purpose) is the device's name for that purpose, as DeviceName.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal purpose As Byte) As String
        Get
            Return DeviceName(purpose)
        End Get
    End Property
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
