' Represents a synthesizer daughter card in one sequencer slot, with a clsSi570 object that gets
' and sets the card's frequency. New fills BRDIDs with the single compatible board and gives si570
' its fixed I2C port settings. Initialize must run next: it hands the interface object to si570,
' builds and reads the card's I2C EEPROM, and sets Present only when the stored board ID matches.
' ShutDownDevice later drops the interface and parent references that si570 and the class share.
Partial Public Class clsSynthDT
    Inherits clsSeqDT

    ''' <summary>
    ''' EEPROM layout of the synthesizer DT card (eeFields).
    ''' </summary>
    Private Sub InitEEPROM()
        ' The name and default pairs give four fields in eeFields order (ID, CRC, revision,
        ' serial), and the CRC is kept at index 1; the ID default is this card's own fab number
        ' from BRDIDs.
        EE = NewEEPROM(EEPROM.EETYPE.EEI2C, eeFields.BRDCRC, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board Rev.", "A-A", "Board SN.", "001")
        ' For slot 3 this gives "[3] SEQ 4xWD".
        EE.ID = "[" & SlotNumber & "] " & BRDIDs(0, 1)
        EE.objIF = objIF
        ' Every card uses the same base I2C EEPROM address and tells slots apart by the slot
        ' number as sub-address, so each instance reads only its own slot's card.
        EE.Address = clsRootCOM.I2CEEStartAddr
        EE.SubAddress = SlotNumber
    End Sub

    Public Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef slotnum As Short)
        Try
            objIF = pObj
            SlotNumber = slotnum

            'pass the interface object
            si570.objIF = objIF

            'retrieve EE Structure
            InitEEPROM()
            ' The EEPROM goes into the shared EEPROMS list before it is read.
            EEPROMS.Add(EE)
            EE.EEReceive()

            ' VB's And evaluates both sides, so the read ID and the init status are always both
            ' checked; the card counts as present only when the ID read is "11671" and the read
            ' succeeded.
            If EE.EEGetReadField(eeFields.BRDID) = BRDIDs(0, 0) And EE.Initialized = EEPROM.EEINIT.SUCCESS Then
                ' The read image is copied into the write image, so later writes start from what
                ' is already stored on the card.
                EE.EEImageCopyReadToWrite()
                mvarPresent = True
                objIF.UpdateUserStatus(Me.BRDIDs(0, 1) & " was detected " & "[" & EE.EEGetReadField(eeFields.BRDSN) & "]")
            Else
                objIF.UpdateUserStatus(Me.BRDIDs(0, 1) & " was NOT detected")
                mvarPresent = False
            End If
        Catch myErr As Exception
            ' On an exception mvarPresent keeps whatever value it had before this call.
            modMain.ExceptionHandler(myErr, ErrModId, "Initialize")
        End Try
    End Sub
    Public EE As EEPROM
    Private Const ErrModId As String = "clsSynthDT: "


#Region "Construction/Destruction"
    Public Sub New()
        MyBase.New()
        Try
            'Very Important. define the boardids this device is compatible with here. the first index is the ID 2nd is the name and 3rd and subsequent are daughter card BRDIDS. 
            BRDIDs = New String(0, 1) {{"11671", "SEQ 4xWD"}}

            'hook up the basic element 
            si570 = New clsSi570
            ' si570 gets its I2C port and drive settings here, but its interface object only in
            ' Initialize, so WDFrequency needs Initialize to have run first.
            With si570
                .I2CPort = I2CPRT.Addr
                .SCK_DRV = I2CPRT.SCLK_drv
                .SDATA_DRV = I2CPRT.sdat_drv
            End With
        Catch myErr As Exception
            modMain.ExceptionHandler(myErr, ErrModId, "New")
        End Try
    End Sub
    Private Enum I2CPRT As UShort
        Addr = &HF420
        SCLK_drv = 2
        sdat_drv = 1
    End Enum
#End Region

#Region "Properties"
    Public Enum eeFields As Short
        BRDID = 0
        BRDCRC = 1
        brdRev = 2
        BRDSN = 3
    End Enum
    Private si570 As clsSi570
    Public Property WDFrequency() As Double
        Get
            Return si570.Frequency
        End Get
        Set(ByVal value As Double)
            si570.Frequency = value
        End Set
    End Property
    Public Overrides Property ParentDev() As clsUnknownDevice
        Get
            Return myParent
        End Get
        Set(ByVal value As clsUnknownDevice)
            ' The incoming device is cast to clsSequencer before it is stored.
            myParent = CType(value, clsSequencer)
        End Set
    End Property
    Private myParent As clsUnknownDevice
    Private mvarWDFrequency As Double = 10
#End Region
    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            Select Case purpose
                Case 0
                    ' For slot 2 this gives "SEQ 4xWD - 2"; any other purpose value gives the
                    ' class name.
                    Return BRDIDs(0, 1) & " - " & SlotNumber
                Case Else
                    Return "EvteRen.clsSynthDT"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property FABNum() As String
        Get
            ' Reads the field through EEGetField, not the read-image call that Initialize uses.
            Return EE.EEGetField(eeFields.BRDID)
        End Get
    End Property
    Public Overrides ReadOnly Property FABRev() As String
        Get
            '801-8782_04-0052-03_C or 801-8782_04-0052-03
            Dim tempStr As String = EE.EEGetField(eeFields.brdRev).ToString
            ' The whole revision string is passed to ParseNext with "-" as separator.
            Return modMain.ParseNext(tempStr, "-")
        End Get
    End Property

    Public Overrides Sub ShutDownDevice()
        ' si570 releases its interface first, then the parent and the class's own interface are
        ' cleared.
        si570.objIF = Nothing
        myParent = Nothing
        objIF = Nothing
    End Sub


End Class
