''' <summary>
''' Models a backplane board for a device tree. The constructor fills the board ID table and a fixed
''' list of 16 ADC rows. Initialize must run before the other members: it pins the board to slot 7,
''' builds both EEPROM layouts, checks the bus, then reads the I2C EEPROM to set BoardType and
''' presence, and reads the SPI EEPROM. BoardType picks the display name and MaxDTCards, which
''' bounds the slots DiscoverDevices probes for child cards. RefreshADCData turns one block read of
''' raw words into scaled readings in the same ADC rows.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class clsBackPlane
    Inherits clsUnknownDevice

    ''' <summary>
    ''' EEPROM layouts: the I2C backplane EEPROM (header, then the tester's serial number at field 4)
    ''' and the SPI EEPROM.
    ''' </summary>
    Private Sub InitEEPROM()
        ' Items are name/default pairs in order, and QST SN. comes fifth, at index 4, which
        ' QSTSerialNumber reads.
        EEI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, EEBRDFLDS.BRDCRC, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A", "QST SN.", "")
        EEI2C.ID = BRDIDs(0, 1) & " I2C"
        ' The I2C image takes its start address from clsRootCOM, while the SPI image's address is
        ' set later in Initialize.
        EEI2C.Address = clsRootCOM.I2CEEStartAddr
        EESPI = NewEEPROM(EEPROM.EETYPE.SPI, EEBRDFLDS.BRDCRC, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A")
        EESPI.ID = BRDIDs(0, 1) & " SPI"
    End Sub
    Private Const ErrModID As String = "clsBackPlane: "

    Public Enum Regs As UShort
        FirmwareRev = &HF2E2US
        BusTest0 = &HF2E3US
        BusTest1 = &HF2E4US
        StatReg = &HF2E5US
        ContrReg = &HF2E6US
        ADCBurst = &HF2F0US
    End Enum

    ''' <summary>
    ''' Row index into BRDIDs: 0 when the EEPROM's board ID matches the first entry, otherwise 1.
    ''' </summary>
    Public BoardType As Short = 0S
    Public EEI2C As EEPROM
    Public EESPI As EEPROM

    ''' <summary>
    ''' One display row per ADC channel, holding the raw word in hex and the scaled value from
    ''' RefreshADCData.
    ''' </summary>
    Public Class ADCRow
        Public Property Address As String = "0xF2F0"
        Public Property Description As String = "ADC"
        Public Property HexVal As String
        Public Property CalcVal As Single
        Public Sub New()

        End Sub
        Public Sub New(ByVal addr As String, ByVal desc As String)
            Address = addr
            Description = desc
        End Sub
    End Class

    <System.Runtime.InteropServices.ComVisible(False)>
    Public ADCData As New List(Of ADCRow)

    Public Sub New()
        Try
            ' Row 0 and row 1 each pair an ID number with a display name, chosen later by
            ' BoardType.
            ReDim BRDIDs(1, 1)
            BRDIDs(0, 0) = "11372"
            BRDIDs(0, 1) = "BackPlane"
            BRDIDs(1, 0) = "11660"
            BRDIDs(1, 1) = "QST BP"

            ' addr is incremented before every Add, so the 16 rows are labelled 0xF2F1 through
            ' 0xF300. RefreshADCData works on rows 0 to 15 by position, so their order and count
            ' must stay as listed.
            Dim addr As UShort = &HF2F0US
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[1-1] -5 (A)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[1-2] +5 (A)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[1-3] -15 (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[1-4] +15 (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[1-5] -5 (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[1-6] +15 (A)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[1-7] -15 (A)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[1-8] +3.45 (A)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[2-1] +5D (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[2-2] +5F (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[2-3] -5F (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[2-4] -15F (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[2-5] +15F (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[2-6] +5 (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[2-7] +3.45 (V)"))
            addr += 1
            ADCData.Add(New ADCRow("0x" & addr.ToString("X4"), "[2-8] +5D (V)"))

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "New")
        End Try
    End Sub

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            Select Case purpose
                Case 0
                    ' Slot 7 with BoardType 1 gives "[7] QST BP".
                    DeviceName = "[" & SlotNumber & "] " & BRDIDs(BoardType, 1)
                Case 1
                    DeviceName = "EvteRen.clsBackPlane"
                Case Else
                    DeviceName = ""
            End Select
        End Get
    End Property

    Public ReadOnly Property QSTSerialNumber As String
        Get
            QSTSerialNumber = EEI2C.EEGetField(4)
        End Get
    End Property

    Public Overrides Sub Initialize(ByRef RootDev As clsRootCOM, ByRef lSlotNumber As Short)
        Try
            ' The slot is always set to 7, whatever lSlotNumber holds.
            SlotNumber = 7
            Dim ID As String = "[" & SlotNumber & "] "
            ' EEPROMS is cleared before InitEEPROM builds fresh layouts, so a repeated Initialize
            ' starts from an empty list.
            EEPROMS.Clear()
            objIF = RootDev
            InitEEPROM()              'BackPlaneID slot is always 7

            mvarBaseAddr = CUShort(&HF2E1)

            ' The bus test uses the two scratch registers before any EEPROM access goes over the
            ' bus.
            objIF.VerifyBus(CUShort(Regs.BusTest0), CUShort(Regs.BusTest1), ID)

            EEI2C.objIF = RootDev
            EEI2C.SubAddress = 7
            EEI2C.EEReceive()

            ' Any board ID other than the first entry, including one from a failed read, makes
            ' BoardType 1.
            If EEI2C.EEGetReadField(EEBRDFLDS.BRDID) = BRDIDs(0, 0) Then
                BoardType = 0
            Else
                BoardType = 1
            End If

            If EEI2C.Initialized = EEPROM.EEINIT.SUCCESS Then
                mvarPresent = True
                EEI2C.EEImageCopyReadToWrite()
                ' The slot prefix is added only on a successful read, giving for example "[7]
                ' BackPlane I2C".
                EEI2C.ID = ID & EEI2C.ID
                objIF.UpdateUserStatus(EEI2C.ID + " was detected")
            Else
                mvarPresent = False
            End If

            ' 0x8030 plus slot 7 gives 0x8037. The SPI EEPROM is read whether or not the I2C read
            ' succeeded.
            EESPI.Address = CUShort(&H8030 + SlotNumber)
            EESPI.objIF = RootDev
            EESPI.EESPIReceive()
            EESPI.EEImageCopyReadToWrite()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Initialize")
        End Try
    End Sub
    Public Function SerialNumber() As String
        SerialNumber = EEI2C.EEGetField(EEBRDFLDS.BRDSN)
    End Function
    ''' <summary>
    ''' Only the I2C EEPROM is detached from the interface, and any exception is ignored.
    ''' </summary>
    Public Overrides Sub ShutDownDevice()
        Try
            EEI2C.objIF = Nothing

            EEPROMS.Clear()
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides ReadOnly Property FABNum As String
        Get
            FABNum = EEI2C.EEGetField(EEBRDFLDS.BRDID)
        End Get
    End Property

    Public Sub RefreshADCData()
        ' Raw 0x1000 is 4096, and 4096 × 0.000605 gives 2.478 V before any channel factor.
        Dim mult As Single = 0.000605!   'Volts per LSB
        Dim tmp() As UShort
        ' One word per ADC row, 16 in all, read as a single block from the ADCBurst address.
        ReDim tmp(ADCData.Count - 1)
        Try
            objIF.GetRegBlock(&HF2F0US, tmp, 1S)
            For iVal As Integer = 0 To UBound(tmp)
                With ADCData(iVal)
                    .HexVal = "0x" & tmp(iVal).ToString("X4")
                    .CalcVal = tmp(iVal) * mult
                End With
            Next

            ' Per-channel factors must be applied before the derived lines below, which read the
            ' scaled rows 3, 9, 12 and 13.
            ADCData(0).CalcVal *= 2!
            ADCData(1).CalcVal *= 2!
            ADCData(3).CalcVal /= 0.091!
            ADCData(5).CalcVal *= 2!
            ADCData(6).CalcVal *= 2!
            ADCData(7).CalcVal *= 2!
            ADCData(8).CalcVal *= 3.0!
            ADCData(9).CalcVal *= 3.0!
            ADCData(12).CalcVal /= 0.091!
            ADCData(13).CalcVal *= 3.0!
            ADCData(14).CalcVal *= 2!
            ADCData(15).CalcVal *= 1.5!
            ' Rows 2, 4, 10 and 11 are rebuilt from their own scaled reading and a scaled
            ' reference row. For example, with row 3 at 15.0 and row 2 at 0.5: -((15.0 - 0.5) ×
            ' 2.334 - 15.0) = -18.84.
            ADCData(2).CalcVal = -((ADCData(3).CalcVal - ADCData(2).CalcVal) * 2.334! - ADCData(3).CalcVal)
            ADCData(4).CalcVal = -((ADCData(13).CalcVal - ADCData(4).CalcVal) * 3.487! - ADCData(13).CalcVal)
            ADCData(10).CalcVal = -((ADCData(9).CalcVal - ADCData(10).CalcVal) * 3.487! - ADCData(9).CalcVal)
            ADCData(11).CalcVal = -((ADCData(12).CalcVal - ADCData(11).CalcVal) * 2.334! - ADCData(12).CalcVal)

            For idx As Integer = 0 To UBound(tmp)
                ' Rounded to two decimals, so 4.95616 becomes 4.96.
                ADCData(idx).CalcVal = CSng(Math.Round(ADCData(idx).CalcVal, 2))
            Next

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "RefreshADCData")
        End Try
    End Sub
    Public Overrides ReadOnly Property FirmwareVersion() As UShort
        Get
            ' Each access reads the register live over the interface.
            Return objIF.GetRegWord(CUShort(Regs.FirmwareRev))
        End Get
    End Property
    Public Overrides ReadOnly Property StatusRegister() As UShort
        Get
            Return objIF.GetRegWord(CUShort(Regs.StatReg))
        End Get
    End Property
    Public Overrides ReadOnly Property MaxDTCards() As Short
        Get
            ' Type 0 boards report no card slots, so DiscoverDevices finds nothing under them.
            If BoardType = 1 Then
                MaxDTCards = 4
            Else
                MaxDTCards = 0
            End If
        End Get
    End Property

    <System.Runtime.InteropServices.ComVisible(False)>
    Public Overrides Sub InitSupportedDeviceList(ByRef devcol As List(Of clsUnknownDevice))
        devcol.Clear()
        ' The list holds one prototype instance per supported card type, used only for type
        ' matching.
        devcol.Add(New clsHSD500)
    End Sub

    <System.Runtime.InteropServices.ComVisible(False)>
    Public Overrides Sub DiscoverDevices(ByRef devCol As List(Of clsUnknownDevice))
        Dim sDiscID As String
        Dim supportedTypes As New List(Of clsUnknownDevice)

        Try

            Call InitSupportedDeviceList(supportedTypes)

            ' Slots 0 to MaxDTCards-1 are probed in order. An exception ends discovery for all
            ' remaining slots.
            For DTSlot As Integer = 0 To MaxDTCards - 1
                'Read the ID
                sDiscID = DiscoverDevice(CShort(DTSlot))
                For supList As Integer = 0 To supportedTypes.Count - 1
                    ' The first supported type that claims the ID wins, and the inner loop exits.
                    If supportedTypes(supList).isMyType(sDiscID) Then
                        ' A fresh instance of the matched prototype's type is created and cast to
                        ' clsHSD500.
                        Dim newObj As clsHSD500 = CType(Activator.CreateInstance((supportedTypes(supList)).GetType()), clsHSD500)
                        newObj.ParentDev = Me
                        Call newObj.Initialize(objIF, CShort(DTSlot))
                        devCol.Add(newObj)
                        ' The child adds its own devices to the same collection right after
                        ' itself, so devCol ends up in depth-first order.
                        newObj.DiscoverDevices(devCol)
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "DiscoverDevices")
        End Try
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Function DiscoverDevice(ByVal DTNum As Short) As String
        'This function will generically discover a device at a slot
        'There is an assumption that there is a way to read an ID
        Dim eep As New EEPROM

        With eep
            .objIF = objIF
            .AddressType = EEPROM.EETYPE.SPI
            .CRCField = 1
            ' Card slot n has its ID EEPROM at 0xF351 + n, for example 0xF353 for slot 2.
            .Address = CUShort(&HF351 + DTNum)
            .ID = "Addr " & DTNum
            ' The temporary image starts as failed, with Board ID at field 0 and CRC at field 1.
            .Initialized = EEPROM.EEINIT.FAILED

            .AddItem("Board ID", .ID)
            .AddItem("CRC", "0")

        End With

        eep.EEReceive()
        ' Returns field 0 of the image just read, which each supported type's isMyType checks.
        DiscoverDevice = eep.EEGetReadField(0)
    End Function

End Class
