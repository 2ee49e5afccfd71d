' Defines two device drivers that run over a clsRootCOM link. The first is an interface board
' identified by an I2C board EEPROM, with a second SPI EEPROM that carries the same board ID. The
' second is a noise source daughter card reached through a cls2xMB16 motherboard. Each constructor
' fills BRDIDs before it builds the EEPROM layouts, because InitEEPROM reads BRDIDs. Initialize
' wires the link into the EEPROMs and reads them back, then sets mvarPresent only when the stored
' board ID matches and the image reports success. The noise source keeps a shadow of its
' registers, so RegValue and DAC return that shadow rather than reading the bus.
Option Strict Off
Option Explicit On

Imports STTPulserLib3
Imports Gigasoft.ProEssentials
<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Partial Public Class clsIntrfBoard
    Inherits EvteRen.clsUnknownDevice
    ''' <summary>
    ''' EEPROM layouts: the I2C board EEPROM (EEBRDFLDS) and the SPI EEPROM, which carries the same board ID.
    ''' </summary>
    Private Sub InitEEPROM()
        ' The default image takes row 0's board number; when detection succeeds in Initialize, the
        ' values read from the chip replace it.
        EEMBI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, EEBRDFLDS.BRDCRC, "Board ID", BRDIDs(0, BRDIDEnum.BRDID_NUM), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A")
        EEMBI2C.ID = BRDIDs(0, BRDIDEnum.BRDID_NAME) & " I2C"
        EEMBI2C.Address = clsRootCOM.I2CEEStartAddr
        EEMBSPI = NewEEPROM(EEPROM.EETYPE.SPI, EEBRDFLDS.BRDCRC, "Board ID", BRDIDs(0, BRDIDEnum.BRDID_NUM), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A")
        EEMBSPI.ID = BRDIDs(0, BRDIDEnum.BRDID_NAME) & " SPI"
        EEMBSPI.Address = clsRootCOM.SPIEEStartAddr
    End Sub
    Const ErrModID As String = "clsParentBdBoard: "

    ''' <summary>
    ''' Row index into BRDIDs, 0 or 1, picked in Initialize from the board ID read over I2C;
    ''' DeviceName uses it to choose the display name.
    ''' </summary>
    Public BoardType As Short
    Public EEMBI2C As EEPROM
    Public EEMBSPI As EEPROM

    Public Overrides ReadOnly Property FABNum() As String
        Get
            ' Reads the write image, which holds the chip's contents only after a successful
            ' detection has copied the read image across.
            FABNum = EEMBI2C.EEGetField(EEBRDFLDS.BRDID)
        End Get
    End Property

    Public Overrides ReadOnly Property StatusRegister() As UShort
        Get
            ' Live read of the word at &HF004 through the root link; STAT2xMB16_ below gives its
            ' bit layout.
            Return objIF.GetRegWord(DEFUSB.STAT2xMB16)
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            Select Case purpose
                Case 0
                    ' Gives the slot-tagged name; for example, slot 2 with BoardType 1 gives "[2]
                    ' USB-POWER".
                    DeviceName = "[" & CStr(SlotNumber) & "] " & BRDIDs(BoardType, BRDIDEnum.BRDID_NAME)
                Case 1
                    DeviceName = "EvteRen.clsIntrfBoard"
                Case Else
                    DeviceName = ""
            End Select
        End Get
    End Property

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        ' Two rows, one for each accepted board ID; they must be filled before InitEEPROM runs,
        ' because it reads row 0.
        ReDim BRDIDs(1, 1)
        BRDIDs(0, BRDIDEnum.BRDID_NUM) = "11421"
        BRDIDs(0, BRDIDEnum.BRDID_NAME) = "USB POWER"    'Resource name
        BRDIDs(1, BRDIDEnum.BRDID_NUM) = "11455"
        BRDIDs(1, BRDIDEnum.BRDID_NAME) = "USB-POWER"    'Resource name
        InitEEPROM()
    End Sub
#End Region

    Private Enum DEFUSB As UShort
        FIRMWARE = &HF001
        BUSTEST0 = &HF002
        BUSTEST1 = &HF003
        STAT2xMB16 = &HF004
        CONT0 = &HF005 'Output   
    End Enum

#Region "Control Register (0xF004) Bits definitions"
    '   Register returns MBIO 16 Bits
    Private Enum STAT2xMB16_ As UShort
        CNFG = &HF      'Bits A3- A0
        MSTR_SLV = &H10 'Master Slave Select 
        BUFF_DIR = &H20 'LBUS-PBUS
        BUFF_CSn = &H40
        GPIO_OEn = &H80
        GPIO815_DRI = &H100
        POWERBIT = &H1000
    End Enum
#End Region

#Region "Control Register (0xF005) Bits definitions"
    '   Register returns MBIO 16 Bits
    Private Enum CONT0_ As UShort
        LED_R = &H1     'LSB
        LED_G = &H2
        LED1 = &H4
        LED2 = &H8
        LED3 = &H10
        BUFF_CSn = &H100
        GPIO_OEn = &H200
        GPIO916_DIR = &H400
        MSTR_SLV = &H800    'Master Slave Select 
        PWR_Drop = &H4000
        PWR_ON = &H8000
    End Enum
#End Region

    Public Overrides ReadOnly Property FirmwareVersion() As UShort
        Get
            ' Reads the firmware word at &HF001 through objIF, so it works only once Initialize
            ' has assigned objIF.
            FirmwareVersion = objIF.GetRegB(&HF001, &HFFFF)
        End Get
    End Property

    Overrides Sub Initialize(ByRef RootParentBd As clsRootCOM, ByRef lSlotNumber As Short)
        Try
            SlotNumber = lSlotNumber
            mvarBaseAddr = &HF000
            Dim logID As String = "[" & CStr(SlotNumber) & "] "
            ' objIF must be assigned here, before the firmware read on the next line, which goes
            ' through it.
            objIF = RootParentBd
            objIF.UpdateUserStatus(logID & "Firmware version = " & FirmwareVersion.ToString("X4"))

            ' The list is emptied first and both EEPROMs are appended at the end, whether or not
            ' the board is detected, unless an exception skips the adds.
            EEPROMS.Clear()
            EEMBI2C.objIF = objIF
            EEMBI2C.ID = logID & EEMBI2C.ID
            EEMBSPI.objIF = objIF
            EEMBSPI.ID = logID & EEMBSPI.ID
            ' The slot number is passed as the I2C sub-address for this board's EEPROM.
            EEMBI2C.SubAddress = lSlotNumber
            EEMBI2C.EEReceive()
            ' Any ID other than row 0's number falls to type 1. The next check still needs an
            ' exact match with row 1, so an unknown ID leaves the board undetected.
            If EEMBI2C.EEGetReadField(EEBRDFLDS.BRDID) = BRDIDs(0, BRDIDEnum.BRDID_NUM) Then
                BoardType = 0
            Else
                BoardType = 1
            End If
            If EEMBI2C.Initialized = EEPROM.EEINIT.SUCCESS And EEMBI2C.EEGetReadField(EEBRDFLDS.BRDID) = BRDIDs(BoardType, BRDIDEnum.BRDID_NUM) Then
                EEMBI2C.EEImageCopyReadToWrite()
                mvarPresent = True
                objIF.UpdateUserStatus(EEMBI2C.ID & " was detected")
                ' The SPI EEPROM is read only after the I2C check has confirmed the board, and its
                ' result is only logged; presence depends on the I2C check alone.
                EEMBSPI.EEReceive()
                If EEMBSPI.Initialized = EEPROM.EEINIT.SUCCESS And EEMBSPI.EEGetReadField(EEBRDFLDS.BRDID) = BRDIDs(BoardType, BRDIDEnum.BRDID_NUM) Then
                    EEMBSPI.EEImageCopyReadToWrite()
                    objIF.UpdateUserStatus(EEMBSPI.ID & " was detected")
                End If
            End If

            EEPROMS.Add(EEMBI2C)
            EEPROMS.Add(EEMBSPI)

        Catch e As Exception
            ExceptionHandler(e, ErrModID, "Initialize")
        End Try
    End Sub

    Function SerialNumber() As String
        SerialNumber = EEMBI2C.EEGetField(EEBRDFLDS.BRDSN)
    End Function

    Overrides Sub ShutDownDevice()
        ' Detaches both EEPROMs from the link and empties the list; Initialize must run again
        ' before any EEPROM access.
        EEMBI2C.objIF = Nothing
        EEMBSPI.objIF = Nothing
        EEPROMS.Clear()
    End Sub

End Class
<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Partial Public Class clsNoiseSource
    Inherits clsUnknownDevice
    Implements iSerialCom

    ''' <summary>
    ''' EEPROM layout of the noise source DT card (EEFields).
    ''' </summary>
    Private Sub InitEEPROM()
        EEI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, EEFields.CRCField, "Board ID", BRDIDs(0, BRDIDEnum.BRDID_NUM), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A")
        EEI2C.ID = BRDIDs(0, BRDIDEnum.BRDID_NAME)
    End Sub
    Const ErrModID As String = "clsNoiseSource: "
    Public EEI2C As EEPROM
    ''' <summary>
    ''' Replaced by the motherboard passed to Initialize; all bus traffic for the card goes through
    ''' that motherboard's objIF.
    ''' </summary>
    Public MotherBoard As New cls2xMB16
    ''' <summary>
    ''' Shadow of the card's registers, indexed by register offset 0 to 10. SetRegB keeps it in step
    ''' and RegValue reads it without touching the bus, so RegAddr must stay within 0 to 10.
    ''' </summary>
    Private RegImg(10) As UShort

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        ReDim BRDIDs(0, 1)
        BRDIDs(0, BRDIDEnum.BRDID_NUM) = "11472"
        BRDIDs(0, BRDIDEnum.BRDID_NAME) = "Noise Source DTC"    'Resource name
        InitEEPROM()
    End Sub


    Function SerialNumber() As String Implements iSerialCom.SerialNumber
        SerialNumber = EEI2C.EEGetField(EEBRDFLDS.BRDSN)
    End Function

#End Region

    Public ReadOnly Property NumberofChannels() As Short
        Get
            Return 1
        End Get
    End Property

#Region "Default Base  Register"
    ''' <summary>
    ''' DAC0 uses bits 0-5 and DAC1 uses bits 8-13 of the same register, so each is six bits wide.
    ''' </summary>
    Private Enum DACcontrol_ As UShort
        DAC0 = &H3F
        DAC1 = &H3F00
    End Enum

    Private Enum DBRegs As UShort
        DACcontrol = &H0
    End Enum

    Private Enum EEFields As Short
        BRDID = 0
        CRCField
        BRDSN
        brdRev    'for Noise Source
    End Enum

    Public Overloads Sub Initialize(ByRef mboard As cls2xMB16, ByRef DTNum As Short)
        Try
            MyBase.Initialize(mboard.objIF, DTNum)
            MotherBoard = mboard
            SlotNumber = DTNum
            ' Example: DT slot 2 gives (1 + 2*3) * &H10 = &H70, so the base is &HE000 Or &H70 Or 1
            ' = &HE071; slot 0 gives &HE011.
            mvarBaseAddr = &HE000 Or ((1 + SlotNumber * 3) * &H10) Or 1

            Dim lID As String = "[" & CStr(MotherBoard.SlotNumber) & "] "
            EEI2C.objIF = MotherBoard.objIF
            ' Until detection succeeds, the EEPROM carries the generic device name as its ID.
            EEI2C.ID = Me.DeviceName(0)
            ' The EEPROM address follows the motherboard's slot, while the sub-address selects
            ' this DT slot.
            EEI2C.Address = &H8020 + MotherBoard.SlotNumber
            EEI2C.SubAddress = SlotNumber
            EEI2C.EEReceive()
            If EEI2C.Initialized = EEPROM.EEINIT.SUCCESS And EEI2C.EEGetReadField(EEBRDFLDS.BRDID) = BRDIDs(0, BRDIDEnum.BRDID_NUM) Then
                EEI2C.ID = lID & BRDIDs(0, BRDIDEnum.BRDID_NAME) & " @ " & SlotNumber
                EEI2C.EEImageCopyReadToWrite()
                mvarPresent = True
                MotherBoard.objIF.UpdateUserStatus(EEI2C.ID & " was detected")
            End If
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "Initialize")
        End Try

    End Sub

#End Region

#Region "Initialize EEPROM"

#End Region

    Overrides Sub ShutDownDevice()
        MotherBoard = Nothing
        EEI2C.objIF = Nothing
    End Sub

    ''' <summary>
    ''' Bias 0 and 1 map to two different DBStrobe settings; any other value, including a negative
    ''' one, takes the 0,0 setting.
    ''' </summary>
    Sub BiasEnable(ByRef Bias As Short)
        If Bias = 0 Then
            MotherBoard.DBStrobe(SlotNumber, 1, 1)
        ElseIf Bias = 1 Then
            MotherBoard.DBStrobe(SlotNumber, 0, 1)
        Else
            MotherBoard.DBStrobe(SlotNumber, 0, 0)
        End If
    End Sub

    Sub SetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort, ByVal data As UShort) Implements iSerialCom.SetRegB
        Dim NewVal As UShort
        ' The card is selected on the motherboard before each write.
        MotherBoard.SelectDtCard(SlotNumber)
        ' Read-modify-write on the shadow: with RegImg &H1234, Mask &H3F and data 5, NewVal is
        ' (&H1234 And &HFFC0) Or 5 = &H1205. Data is not masked, so any bits it sets outside Mask
        ' are written too.
        NewVal = (RegImg(RegAddr) And Not Mask) Or data
        MotherBoard.objIF.SetRegWord(mvarBaseAddr + RegAddr, NewVal)
        ' The shadow is updated only after the bus write returns, so an exception from SetRegWord
        ' leaves it unchanged.
        RegImg(RegAddr) = NewVal
    End Sub

    Function GetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort) As UShort Implements iSerialCom.GetRegB
        MotherBoard.SelectDtCard(SlotNumber)
        ' Unlike RegValue, this reads the hardware and then keeps only the Mask bits.
        GetRegB = MotherBoard.objIF.GetRegWord(mvarBaseAddr + RegAddr) And Mask
    End Function

    ReadOnly Property RegValue(ByVal RegAddr As UShort, ByVal Mask As UShort) As UShort Implements iSerialCom.RegValue
        Get
            RegValue = RegImg(RegAddr) And Mask
        End Get
    End Property

    Public ReadOnly Property UserGUI() As String
        Get
            UserGUI = ""
        End Get
    End Property


    Property DAC(ByVal dacnum As Short) As Short
        Get
            If dacnum = 0 Then
                ' Returns the shadow value, not a chip read. Any dacnum other than 0 addresses
                ' DAC1, whose bits are shifted down by 8.
                DAC = RegValue(DBRegs.DacControl, DACcontrol_.DAC0)
            Else
                DAC = RegValue(DBRegs.DacControl, DACcontrol_.DAC1) >> 8
            End If
        End Get
        Set(ByVal Value As Short)
            ' Values are clamped to the six-bit range 0 to &H3F; for example, 70 becomes 63, which
            ' for DAC1 is written as &H3F00.
            If Value < 0 Then Value = 0
            If Value > &H3F Then Value = &H3F

            If dacnum = 0 Then
                SetRegB(DBRegs.DacControl, DACcontrol_.DAC0, Value)
            Else
                SetRegB(DBRegs.DacControl, DACcontrol_.DAC1, Value << 8)
            End If


        End Set
    End Property
    Overrides ReadOnly Property FABNum() As String
        Get
            FABNum = EEI2C.EEGetField(EEBRDFLDS.BRDID)
        End Get
    End Property

    Overrides ReadOnly Property FABRev() As String
        Get
            FABRev = "A"
        End Get
    End Property

    Overrides Property ParentDev() As clsUnknownDevice
        Get
            ParentDev = MotherBoard
        End Get
        Set(ByVal Value As clsUnknownDevice)
            ' CType throws InvalidCastException if the value is not a cls2xMB16.
            MotherBoard = CType(Value, cls2xMB16)
        End Set
    End Property

    Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            Select Case purpose
                Case 0
                    DeviceName = "[" & CStr(MotherBoard.SlotNumber) & "] " & BRDIDs(0, BRDIDEnum.BRDID_NAME) & " - " & CStr(SlotNumber)
                Case 1
                    DeviceName = "EvteRen.clsNoiseSource"
                Case Else
                    Return "0"
            End Select
        End Get
    End Property

    ReadOnly Property DiagGUI() As String
        Get
            DiagGUI = "EvteRen.frmNoiseSourceDiag"
        End Get
    End Property
End Class
