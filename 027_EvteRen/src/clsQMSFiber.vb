' Represents a fiber board on the sequencer, identified by its I2C EEPROM. Its EEPROM layout is
' built inside Initialize rather than in the constructor, because InitEEPROM needs SlotNumber and
' objIF; Initialize therefore sets both first, then builds, registers and reads the EEPROM. The
' board counts as present only when the stored ID equals BRDIDs row 0 and the read image reports
' success. FABNum and FABRev then read from the write image.
Partial Public Class clsQMSFiber
    Inherits clsSeqDT

    Implements IDisposable
    ''' <summary>
    ''' EEPROM layout of the QMS fiber board (eeFields).
    ''' </summary>
    Private Sub InitEEPROM()
        EE = NewEEPROM(EEPROM.EETYPE.EEI2C, eeFields.BRDCRC, "Board ID", BRDIDs(0, BRDIDEnum.BRDID_NUM), "CRC", "0", "Board Rev.", "A-A", "Board SN.", "001")
        ' The ID and the sub-address both come from SlotNumber, so it must be set before this
        ' runs.
        EE.ID = "[" & SlotNumber & "] " & BRDIDs(0, BRDIDEnum.BRDID_NAME)
        EE.objIF = objIF
        EE.Address = clsRootCOM.I2CEEStartAddr
        EE.SubAddress = SlotNumber
    End Sub

    Const ErrModId As String = "clsQMSFiber: "
    Private myParent As clsUnknownDevice
    Public EE As EEPROM
    Private disposedValue As Boolean
    Public Enum eeFields As Short
        BRDID = 0
        BRDCRC
        brdRev
        BRDSN
    End Enum
#Region "BOARD ID LAYER"


    Public Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef slotnum As Short)
        Try
            objIF = pObj
            SlotNumber = slotnum


            InitEEPROM()
            ' The EEPROM is appended to EEPROMS on every call to Initialize.
            EEPROMS.Add(EE)

            EE.EEReceive()
            ' VB's And does not short-circuit, so both conditions are evaluated; the read image is
            ' copied to the write image only when both hold.
            If EE.EEGetReadField(eeFields.BRDID) = BRDIDs(0, BRDIDEnum.BRDID_NUM) And EE.Initialized = EEPROM.EEINIT.SUCCESS Then
                EE.EEImageCopyReadToWrite()
                mvarPresent = True
                objIF.UpdateUserStatus(BRDIDs(0, BRDIDEnum.BRDID_NAME) & " was detected [" & EE.EEGetReadField(eeFields.BRDSN) & "]")
            Else

                objIF.UpdateUserStatus(BRDIDs(0, BRDIDEnum.BRDID_NAME) & " was NOT detected")
                mvarPresent = False
            End If

        Catch e As Exception

            ExceptionHandler(e, ErrModId, "Initialize")
        End Try

    End Sub

#End Region
#Region "Constructor"
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                objIF = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        Try
            ' One row, with a NUM column and a NAME column.
            ReDim BRDIDs(0,
                         BRDIDEnum.BRDID_NAME)
            BRDIDs(0, BRDIDEnum.BRDID_NUM) = "00000"
            BRDIDs(0, BRDIDEnum.BRDID_NAME) = "SEQ QMS Fiber"

        Catch e As Exception

            ExceptionHandler(e, ErrModId, "New")
        End Try
    End Sub

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            If purpose = 0 Then
                DeviceName = BRDIDs(0, BRDIDEnum.BRDID_NAME) & " - " & CStr(SlotNumber)
            Else
                DeviceName = "EvteRen.clsQMSFiber"
            End If
        End Get
    End Property

    Public Overrides Property ParentDev() As clsUnknownDevice
        Get
            ParentDev = myParent
        End Get
        Set(ByVal Value As clsUnknownDevice)

            ' The value must be a clsSequencer; otherwise CType throws an InvalidCastException.
            myParent = CType(Value, clsSequencer)
        End Set
    End Property
    Public Overrides ReadOnly Property FABNum() As String
        Get
            FABNum = EE.EEGetField(eeFields.BRDID)
        End Get
    End Property

    Public Overrides ReadOnly Property FABRev() As String
        Get
            ' Passes the stored revision, "A-A" by default, to ParseNext with "-" as the
            ' separator.
            FABRev = ParseNext(EE.EEGetField(eeFields.brdRev).ToString, "-")
        End Get
    End Property

#End Region

    Public Overrides Sub ShutDownDevice()
        myParent = Nothing
        objIF = Nothing
    End Sub


End Class
