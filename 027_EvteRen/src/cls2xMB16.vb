' Drives one slot's motherboard: it identifies the board from its I2C EEPROM, loads calibration
' from its SPI EEPROM, then sets bias, reads the ADC and switches DT-card power, chip select and
' strobes through registers at mvarBaseAddr plus an MB16SL0 offset. Initialize must run first,
' because it sets objIF, SlotNumber, mvarBaseAddr and BoardType, which every register access and
' EEPROM lookup relies on. Bias and voltage conversions use the gain and offset fields of the SPI
' EEPROM. SetBias stores the programmed magnitude and sign for GetBias. DiscoverDevices probes
' eight card addresses and creates, initializes and recursively scans a device for each recognised
' ID.
Imports System.Runtime.InteropServices
Imports EvteRen.modMain
Imports Quasi97


<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)>
Partial Public Class cls2xMB16
    Inherits clsUnknownDevice

    ''' <summary>
    ''' EEPROM layouts: the I2C board EEPROM (EEMBI2CFLDS) and the SPI calibration EEPROM (EEMBSPIFLDS).
    ''' </summary>
    Private Sub InitEEPROM()
        ' Field order must match EEMBI2CFLDS (ID, CRC, SN, Rev), because getters index fields by
        ' that enum; BRDIDs must already be filled, since the default board ID comes from row
        ' BoardType.
        EEMBI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, EEMBI2CFLDS.BRDCRC, "Board ID", BRDIDs(BoardType, 0), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A")
        EEMBI2C.ID = BRDIDs(BoardType, 1) & " I2C"
        ' The I2C address depends on the slot, so two boards in different slots never share it.
        EEMBI2C.Address = CUShort(clsRootCOM.I2CEEStartAddr + 32 + SlotNumber)
        ' The twelve fields line up with EEMBSPIFLDS; defaults of gain 1 and offset 0 make the
        ' conversions pass values through unchanged until calibration is read.
        EEMBSPI = NewEEPROM(EEPROM.EETYPE.SPI, EEMBSPIFLDS.BRDCRC, "Board ID", BRDIDs(BoardType, 0), "CRC", "0", _
            "Bias Gain 0", "1", "Bias Gain 1", "1", "Bias Gain 2", "1", "Bias Gain 3", "1", _
            "Bias Offs 0", "0", "Bias Offs 1", "0", "Bias Offs 2", "0", "Bias Offs 3", "0", "ADC Gain", "1", "ADC Offs", "0")
        EEMBSPI.ID = BRDIDs(BoardType, 1) & " SPI"
    End Sub
    Const ErrModID = "cls2xMB16: "

    ''' <summary>
    ''' Register offsets below are added to mvarBaseAddr, which Initialize derives from the slot
    ''' number.
    ''' </summary>
    Private Enum MB16DC As UShort
        DB0CONTR = 0
        DB0ADDRSER = 1
        DB0DATSER = 2
        LONGSERRD = 3
    End Enum
    Private Enum MB16SL0 As UShort
        FIRMWARE = 1
        BUSTEST0 = 2
        BUSTEST1 = 3
        STAT2xMB16 = 4
        CONT0 = 5
        cont1 = 6
        BIASDAC = 7
        ADCSTART = 8
        ADCREADBACK = 9
        dbcontreg0 = 10
        DBDATABURSTRD = 11
    End Enum
    Private Enum EEMBI2CFLDS As Short
        BRDID = 0
        BRDCRC = 1
        BRDSN = 2
        brdRev = 3
    End Enum
    Private Enum EEMBSPIFLDS As Short
        BRDID = 0
        BRDCRC = 1
        bGain0 = 2
        bGain1 = 3
        bGain2 = 4
        bGain3 = 5
        BOffs0 = 6
        BOffs1 = 7
        BOffs2 = 8
        BOffs3 = 9
        eADCGain = 10
        eADCOFFS = 11
    End Enum

    ''' <summary>
    ''' Bit masks of the dbcontreg0 register, which selects, powers and strobes the DT boards.
    ''' </summary>
    Private Enum DBCONTREG0_ As UShort
        DB_SEL = 1
        DB0_PWR_ON = 2
        DB1_PWR_ON = 4
        CLK20_EN = 8
        CS0 = 16
        CS1 = 32
        DBSTRB0_En = 256
        DBSTRB1_En = 512
        DBSTRB0 = 1024
        DBSTRB1 = 2048
    End Enum
    ''' <summary>
    ''' Bit fields of the cont1 register. Range is bits 0-1, ADCChan bits 8-10 and ADCSample bits
    ''' 12-14, so writers shift values into place.
    ''' </summary>
    Private Enum Cont1_ As UShort
        Range = &H3S
        CurntPos = &H4S
        OutEn1 = &H8S
        BiasRef = &H10S
        BiasWrGain = &H20S
        OutEn2 = &H40US
        ADCChan = &H700US
        ADCSampleFreq = &H800US
        ADCSample = &H7000US
    End Enum


    Public Enum ADCSrc
        BiasOffs = 0
        GND = 7
    End Enum

    ''' <summary>
    ''' Values fit the two-bit Range field, and BiasGain, BiasOffset and MaxBias accept 0 to 3.
    ''' </summary>
    Public Enum bRange As Short
        R12_5 = 0
        R25 = 1
        R62_5 = 2
        R125 = 3
    End Enum

    ''' <summary>
    ''' Cache of the last value written to each cont1 field, returned by the getters without reading
    ''' hardware.
    ''' </summary>
    Dim mvarBiasRange As Short
    ''' <summary>
    ''' Sign of the bias, either 1 or -1 after SetBias; it is 0 before that, so GetBias returns 0.
    ''' </summary>
    Dim mvarBiasDir As Short
    Dim mvarBiasEna As UShort
    Dim mvarADCSource As UShort
    Dim mvarADCSamples As Short

    ''' <summary>
    ''' Number of reads Measure averages; it is also sent to hardware as a log2 sample count by
    ''' MeasSamples.
    ''' </summary>
    Dim mvarMeasSamples As Short = 10

    ''' <summary>
    ''' Magnitude of the bias as recomputed from the DAC code, so it includes rounding of the DAC.
    ''' </summary>
    Dim mvarCurBias As Single
    Private mvarChannel As Short
    Dim mvarADCSampleFrequency As UShort

    ''' <summary>
    ''' Row index into BRDIDs (0 or 1), chosen in Initialize from the board ID read from the I2C
    ''' EEPROM.
    ''' </summary>
    Public BoardType As Short
    Public EEMBI2C As EEPROM
    Public EEMBSPI As EEPROM
    Public NumberofChannels As Short = 2

    ''' <summary>
    ''' Restarted by the constructor and by each SetBias, so it gives the time since the last bias
    ''' change.
    ''' </summary>
    Public SetBiasTimer As New CStopWatchMM
    Overrides ReadOnly Property FABNum() As String
        Get
            FABNum = EEMBI2C.EEGetField(EEMBI2CFLDS.BRDID)
        End Get
    End Property

    Overrides ReadOnly Property FABRev() As String
        Get
            FABRev = lFabRev
        End Get
    End Property
    <ComVisible(True)>
    Public ReadOnly Property Root() As clsRootCOM
        Get
            Return objIF
        End Get
    End Property
    Public Overrides Property ParentDev() As clsUnknownDevice
        Get
            Return Nothing
        End Get
        Set(ByVal value As clsUnknownDevice)

        End Set
    End Property

    ''' <summary>
    ''' One flag per DT address 0-7; DiscoverDevice returns "-" for a flagged address without
    ''' reading it.
    ''' </summary>
    Dim ReservedI2CAddr(7) As Boolean
    Private lFabRev As String = "A"
    Private _retArray As Double

    Private Property RetArray(ByVal i As Short) As Double
        Get
            Return _retArray
        End Get
        Set(ByVal value As Double)
            _retArray = value
        End Set
    End Property

    ''' <summary>
    ''' Setting an entry makes DiscoverDevices skip that card address on later scans.
    ''' </summary>
    Sub ReserveI2C(ByRef idx As Short, ByRef doreserve As Boolean)
        ReservedI2CAddr(idx) = doreserve
    End Sub
    ''' <summary>
    ''' Reads the board ID of the card at address DTNum through a temporary two-field I2C EEPROM
    ''' image, and returns the ID field as read.
    ''' </summary>
    Function DiscoverDevice(ByVal DTNum As Short) As String
        Dim myi2c As New EEPROM


        If ReservedI2CAddr(DTNum) Then
            Return "-"
        End If

        ' The temporary image has the layout of the board ID and CRC fields and reads at
        ' SubAddress DTNum under the slot's base address.
        Dim m As New EEPROM With {.objIF = objIF}
        With m
            .AddressType = EEPROM.EETYPE.EEI2C
            .CRCField = 1
            .Address = 32800 + SlotNumber
            .SubAddress = DTNum
            .ID = "addr " & (DTNum)
            .Initialized = EEPROM.EEINIT.FAILED
            .AddItem("Board ID", .ID)
            .AddItem("CRC", "0")
        End With
        m.EEReceive()

        Return m.EEGetReadField(0)


    End Function

    Overrides ReadOnly Property MaxDTCards() As Short
        Get
            Return 8
        End Get
    End Property

    Property ADCSampleFrequency() As UShort
        Get
            ADCSampleFrequency = mvarADCSampleFrequency
        End Get
        Set(ByVal Value As UShort)
            ' Only 0 and 1 are accepted; other values leave both the cache and the register
            ' unchanged. For example, 1 writes &H800 to the ADCSampleFreq bit.
            If Value >= 0 And Value < 2 Then
                mvarADCSampleFrequency = Value
                objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.ADCSampleFreq, Cont1_.ADCSampleFreq * Value)
            End If
        End Set
    End Property

    Property Channel() As Short
        Get
            Return mvarChannel
        End Get
        Set(ByVal Value As Short)
            ' Folds any value into 0 or 1; for example, -3 gives 1.
            mvarChannel = Math.Abs(Value) Mod 2
        End Set
    End Property
    Public Overrides ReadOnly Property StatusRegister() As UShort
        Get
            StatusRegister = objIF.GetRegWord(mvarBaseAddr + MB16SL0.STAT2xMB16)
        End Get
    End Property

    Friend Property ADCOffset() As Single
        Get
            Return EEMBSPI.EEGetField(EEMBSPIFLDS.eADCOFFS)
        End Get
        Set(ByVal Value As Single)
            ' Writes only the write image of the SPI EEPROM; FormatEENum formats the value with 8
            ' as its second argument.
            EEMBSPI.EESetField(EEMBSPIFLDS.eADCOFFS, FormatEENum(Value, 8))
        End Set
    End Property
    Friend Property ADCGain() As Single
        Get
            Return EEMBSPI.EEGetField(EEMBSPIFLDS.eADCGain)
        End Get
        Set(ByVal Value As Single)
            EEMBSPI.EESetField(EEMBSPIFLDS.eADCGain, FormatEENum(Value, 8))
        End Set
    End Property

    ''' <summary>
    ''' A range above 3 reads as 0 and is ignored on write. A negative or omitted range uses the
    ''' current BiasRange, and the field is bGain0 plus the range, so range 2 selects "Bias Gain 2".
    ''' </summary>
    Friend Property BiasGain(Optional ByVal bRange As Short = -1) As Single
        Get
            If bRange > 3 Then
                BiasGain = 0
            Else
                If bRange < 0 Then bRange = mvarBiasRange
                BiasGain = EEMBSPI.EEGetField(EEMBSPIFLDS.bGain0 + bRange)
            End If

        End Get
        Set(ByVal Value As Single)
            If bRange > 3 Then
                Exit Property
            End If

            If bRange < 0 Then bRange = mvarBiasRange
            EEMBSPI.EESetField(EEMBSPIFLDS.bGain0 + bRange, FormatEENum(Value, 8))
        End Set
    End Property

    Friend Property BiasOffset(Optional ByVal bRange As Short = -1) As Single
        Get
            If bRange > 3 Then
                BiasOffset = 0
            Else
                If bRange < 0 Then bRange = mvarBiasRange

                BiasOffset = EEMBSPI.EEGetField(EEMBSPIFLDS.BOffs0 + bRange)
            End If
        End Get
        Set(ByVal Value As Single)
            If bRange > 3 Then
                Exit Property
            End If
            If bRange < 0 Then bRange = mvarBiasRange
            EEMBSPI.EESetField(EEMBSPIFLDS.BOffs0 + bRange, FormatEENum(Value, 8))
        End Set
    End Property
    Property BiasRange() As Short
        Get
            BiasRange = mvarBiasRange
        End Get
        Set(ByVal Value As Short)
            ' The Range mask limits the write to bits 0-1, but the cache stores Value exactly as
            ' given.
            objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.Range, Value)
            mvarBiasRange = Value
        End Set
    End Property

    Property BiasEna() As UShort
        Get
            BiasEna = mvarBiasEna
        End Get
        Set(ByVal Value As UShort)
            Dim R1D As UShort
            Dim R2D As UShort

            ' Bit 0 of Value drives OutEn1 and bit 1 drives OutEn2; for example, Value 3 writes
            ' &H48 under mask &H48.
            R1D = Value And &H1US
            R2D = (Value And &H2US) >> 1

            objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.OutEn1 Or Cont1_.OutEn2, R1D * Cont1_.OutEn1 Or R2D * Cont1_.OutEn2)
            mvarBiasEna = Value
        End Set
    End Property
    Property ADCSource() As UShort
        Get
            ADCSource = mvarADCSource
        End Get
        Set(ByVal Value As UShort)
            ' Shifting by 8 places the source in ADCChan; for example, ADCSrc.GND (7) writes
            ' &H700.
            objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.ADCChan, Value << 8)
            mvarADCSource = Value
        End Set
    End Property
    Property ADCSamples() As Short
        Get
            ADCSamples = mvarADCSamples
        End Get
        Set(ByVal Value As Short)
            ' Value is the log2 exponent of the hardware sample count, so 3 writes &H3000 and asks
            ' for 8 samples.
            objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.ADCSample, Value << 12)
            mvarADCSamples = Value
        End Set
    End Property

    Property MeasSamples() As Short
        Get
            MeasSamples = mvarMeasSamples
        End Get
        Set(ByVal Value As Short)
            mvarMeasSamples = Value

            ' Converts a count to its log2 exponent for the register. A count of 8 gives 3; a
            ' count that is not a power of two, such as the default 10, converts its log of 3.32
            ' to the whole number 3.
            objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.ADCSample, Math.Log(Value, 2) << 12)
        End Set
    End Property

    Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = clsUnknownDevice.DevNameMode.Name) As String
        Get
            Select Case purpose
                Case DevNameMode.Name
                    Return "[" & SlotNumber & "] " & BRDIDs(BoardType, 1)
                Case DevNameMode.Class
                    Return "EvteRen.cls2xMB16"
                Case Else
                    Return ""
            End Select

        End Get
    End Property

    Sub SelectDtCard(ByRef DTNum As Short)
        ' Offset 10 is dbcontreg0 and mask 1 is DB_SEL. Cards 0-3 need 0 and cards 4-7 need 1, and
        ' the register is written only when the bit differs.
        If (objIF.RegValue(mvarBaseAddr + 10, 1)) / 1 <> DTNum \ 4 Then
            objIF.SetRegB(mvarBaseAddr + 10, 1, 1 * (DTNum \ 4))
        End If
    End Sub
    Friend Sub SetBiasRef(Optional ByRef doEnable As Boolean = False)
        If doEnable Then
            objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.BiasRef, Cont1_.BiasRef)
        Else
            objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.BiasRef, 0)
        End If

    End Sub

    Function SerialNumber() As String
        SerialNumber = EEMBI2C.EEGetField(EEMBI2CFLDS.BRDSN)
    End Function

    ''' <summary>
    ''' BRDIDs must be filled before InitEEPROM, which reads the ID and name for the current
    ''' BoardType.
    ''' </summary>
    Public Sub New()
        ReDim BRDIDs(1, 1)
        objIF = New clsRootCOM

        BRDIDs(0, 0) = "11422"
        BRDIDs(0, 1) = "2xMB16"
        BRDIDs(1, 0) = "11464"
        BRDIDs(1, 1) = "3xMB16"

        Call InitEEPROM()
        SetBiasTimer.Restart()
    End Sub

    Overrides ReadOnly Property FirmwareVersion() As UShort
        Get
            FirmwareVersion = objIF.GetRegWord(mvarBaseAddr + MB16SL0.FIRMWARE)
        End Get
    End Property
    Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef lSlotNumber As Short)
        Try
            objIF = pObj


            ' Rebuilds both EEPROM images, so the slot prefix added below is applied once per
            ' Initialize and not stacked on IDs from an earlier call.
            Call InitEEPROM()

            SlotNumber = lSlotNumber

            ' Each slot gets a 32-address block; for example, slot 3 gives &HF200 Or &H60 Or 1 =
            ' &HF261.
            mvarBaseAddr = &HF200 Or &H20S * SlotNumber Or 1
            Dim errID As String
            errID = "[" & CStr(SlotNumber) & "] "

            ' The checks use the BUSTEST0 and BUSTEST1 registers (base plus 2 and plus 3).
            objIF.VerifyBus(mvarBaseAddr + 2, mvarBaseAddr + 3, errID)

            EEPROMS.Clear()

            EEMBI2C.ID = errID & EEMBI2C.ID
            EEMBSPI.ID = errID & EEMBSPI.ID

            EEMBI2C.objIF = objIF
            EEMBI2C.SubAddress = SlotNumber
            EEMBI2C.EEReceive()
            ' BoardType becomes 1 only on an exact match with the second board ID; any other or
            ' failed read falls back to type 0.
            If EEMBI2C.EEGetReadField(EEMBI2CFLDS.BRDID) = BRDIDs(1, 0) Then
                BoardType = 1
            Else
                BoardType = 0

            End If
            ' The board counts as present only if the read succeeded and its ID matches the
            ' selected type; only then does the read image become the working image.
            If EEMBI2C.Initialized = EEPROM.EEINIT.SUCCESS And EEMBI2C.EEGetReadField(EEMBI2CFLDS.BRDID) = BRDIDs(BoardType, 0) Then
                EEMBI2C.EEImageCopyReadToWrite()
                mvarPresent = True
                objIF.UpdateUserStatus(EEMBI2C.ID & " was detected")
            End If

            EEPROMS.Add(EEMBI2C)
            ' FABRev is taken from the revision field using ParseNext with "-" as the separator.
            lFabRev = ParseNext(EEMBI2C.EEGetField(EEMBI2CFLDS.brdRev), "-")


            EEMBSPI.objIF = objIF
            EEMBSPI.Address = 32816 + SlotNumber

            ' The SPI calibration EEPROM is read only on a detected board. Otherwise it keeps its
            ' defaults of gain 1 and offset 0, yet it is still added to EEPROMS.
            If mvarPresent Then
                EEMBSPI.EEReceive()
                If EEMBSPI.Initialized = EEPROM.EEINIT.SUCCESS And EEMBSPI.EEGetReadField(EEMBSPIFLDS.BRDID) = BRDIDs(BoardType, 0) Then
                    EEMBSPI.EEImageCopyReadToWrite()
                    objIF.UpdateUserStatus(EEMBSPI.ID & " was detected")
                End If
            End If
            EEPROMS.Add(EEMBSPI)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub
    Function MaxBias(Optional ByRef bRange As Short = -1) As Single
        If bRange > 3 Then
            Return 0.0!
        End If
        If bRange < 0 Then bRange = mvarBiasRange
        ' Full scale is 2.5 divided by the range's bias gain, times 1000; a gain of 1 gives 2500.
        ' A range above 3 returns 0.
        MaxBias = (5 / 2 / (Single.Parse(EEMBSPI.EEGetField(EEMBSPIFLDS.bGain0 + bRange))) * 1000)

    End Function

    Function MeasVolt(Optional ByRef Samples As Short = 0) As Double
        Try
            Dim ADCFSR As Single
            Dim HexVal As Single
            ADCFSR = 5 / 32768


            If Samples > 0 Then
                ' A positive Samples is sent as its log2 exponent, as in MeasSamples; 0 keeps the
                ' current hardware setting.
                objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.ADCSample, Math.Log(Samples, 2) << 12)
            End If

            ' Writes one plus the ADCSTART value that RegValue returns for mask 15, modulo 2, so a
            ' stored 0 becomes 1 and 1 becomes 0.
            objIF.SetRegWord(mvarBaseAddr + MB16SL0.ADCSTART, (1 + objIF.RegValue(mvarBaseAddr + MB16SL0.ADCSTART, 15)) Mod 2)

            ' Samples is returned by reference as the count now set in hardware; for example, a
            ' field of 3 gives 8.
            Samples = 2 ^ (objIF.RegValue(mvarBaseAddr + MB16SL0.cont1, Cont1_.ADCSample) >> 12)

            ' The readback is treated as offset binary centred on 32767. Raw 49151 gives 16384
            ' counts, which is 2.5 V at 5/32768 V per count, before the gain and offset.
            HexVal = (objIF.GetRegWord(mvarBaseAddr + MB16SL0.ADCREADBACK) - 32767)

            MeasVolt = HexVal * ADCFSR * ADCGain + ADCOffset

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, System.Reflection.MethodInfo.GetCurrentMethod().Name)
            MeasVolt = 0
        End Try
    End Function
    Sub SetBias(ByVal biasval As Single)
        Dim BIASVPERBIT As Single
        Dim BiasDif As Single
        Dim BiasDACVal As Integer
        Dim polbit As UShort

        Try

            ' The DAC spans 2500 over 65535 codes, about 0.0381 per code.
            BIASVPERBIT = 2500 / (2 ^ 16 - 1)
            BiasDif = biasval * BiasGain() + BiasOffset()
            ' The DAC takes a magnitude, and the sign goes to the CurntPos bit. For example, a
            ' request of 100 with gain 1 and offset 0 gives 100/0.03815, rounded to code 2621.
            BiasDACVal = Math.Abs(BiasDif) / BIASVPERBIT
            If BiasDACVal < 0 Then BiasDACVal = 0
            If BiasDACVal > 2 ^ 16 - 1 Then BiasDACVal = 2 ^ 16 - 1


            ' The value 4 equals the CurntPos mask, so a positive difference sets that bit and
            ' zero or negative leaves it clear.
            If BiasDif > 0 Then polbit = 4
            ' When the magnitude grows, polarity is switched before the DAC rises; when it
            ' shrinks, the DAC drops first. Either way the polarity changes while the output holds
            ' the smaller magnitude.
            If Math.Abs(BiasDif) > Math.Abs(mvarCurBias * mvarBiasDir * BiasGain() + BiasOffset()) Then
                objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.CurntPos, polbit)
                objIF.SetRegWord(mvarBaseAddr + MB16SL0.BIASDAC, BitConverter.ToUInt16(BitConverter.GetBytes(BiasDACVal), 0))
            Else
                objIF.SetRegWord(mvarBaseAddr + MB16SL0.BIASDAC, BitConverter.ToUInt16(BitConverter.GetBytes(BiasDACVal), 0))
                objIF.SetRegB(mvarBaseAddr + MB16SL0.cont1, Cont1_.CurntPos, polbit)
            End If
            ' Converts the DAC code back to bias units, so code 2621 with gain 1 stores 99.98 and
            ' not the requested 100.
            mvarCurBias = (BiasDACVal * BIASVPERBIT - If(polbit <> 0, 1, -1) * BiasOffset()) / BiasGain()
            If polbit Then
                mvarBiasDir = 1
            Else
                mvarBiasDir = -1
            End If

            SetBiasTimer.Restart()


        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub
    Function GetBias() As Single
        ' Applies the stored direction to the magnitude kept by SetBias; a zero request leaves the
        ' direction at -1.
        GetBias = mvarCurBias * mvarBiasDir
    End Function

    ''' <summary>
    ''' Detaches the interface from both EEPROM images and empties EEPROMS; any exception is
    ''' swallowed.
    ''' </summary>
    Overrides Sub ShutDownDevice()
        Try
            EEMBI2C.objIF = Nothing
            EEMBSPI.objIF = Nothing
            EEPROMS.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Averages mvarMeasSamples burst reads, 3 apart, and fills RetArray with each scaled read.
    ''' hexval returns the last raw value; with a sample count of 0, the integer division throws,
    ''' and the handler returns 0.
    ''' </summary>
    Function Measure(Optional ByRef RetArray As Object = Nothing, Optional ByRef hexval As Integer = 0) As Double
        Dim tempword(1) As UShort
        Try
            ReDim RetArray(0 To mvarMeasSamples - 1)
            Dim cntr As Short
            Dim retval As Integer
            Dim SumP1 As Integer = 0

            For cntr = 0 To mvarMeasSamples - 1

                objIF.GetRegBlock(mvarBaseAddr + MB16SL0.DBDATABURSTRD, tempword, 1)
                ' Word 1 is the high half and word 0 the low half of a 32-bit reading.
                retval = CInt(tempword(1)) << 16 Or tempword(0)
                ' Readings scale at 16/32768 per count with the sign inverted; raw 32768 gives
                ' -16.
                RetArray(cntr) = -(retval * (16 / 32768))
                hexval = retval
                SumP1 += retval * 1

                GTimer.Wait(3)
            Next

            ' The average uses integer division, so the fraction is dropped before scaling.
            SumP1 \= mvarMeasSamples

            Measure = -(SumP1 * 16.0 / 32768)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, System.Reflection.MethodInfo.GetCurrentMethod().Name)
            Measure = 0
        End Try


    End Function

    Sub SelectDTBurstChannel(ByVal DTNum As Byte)
        Dim regdata As UShort
        Dim DB0EN As UShort
        Dim DB1EN As UShort

        ' DTNum 0 writes &H12 (CS0, DB0 power), DTNum 1 writes &H25 (CS1, DB1 power, DB_SEL), both
        ' under mask &H37. Higher numbers write nothing.
        If DTNum <= 1 Then
            If DTNum = 0 Then DB0EN = 1
            If DTNum = 1 Then DB1EN = 1
            regdata = DB0EN * &H10US Or DB1EN * &H20US Or DB0EN * &H2US Or DB1EN * &H4US Or DB1EN * &H1US

            objIF.SetRegB(mvarBaseAddr + MB16SL0.dbcontreg0, &H30US Or &H1US Or &H2US Or &H4US, regdata) 'running in fast mode, strobing
        End If

    End Sub
    Sub PowerOnDTBoard(ByVal DTNum As Byte, Optional ByRef PowerOn As Boolean = True)
        Dim bitmask As UShort
        Dim boolint As UShort
        ' For any DTNum other than 0 or 1 the mask stays 0, so the write changes no bits.
        If DTNum = 0 Then
            bitmask = DBCONTREG0_.CS0 Or DBCONTREG0_.DB0_PWR_ON
        ElseIf DTNum = 1 Then
            bitmask = DBCONTREG0_.CS1 Or DBCONTREG0_.DB1_PWR_ON
        End If
        If PowerOn Then boolint = 1

        objIF.SetRegB(mvarBaseAddr + MB16SL0.dbcontreg0, bitmask, boolint * bitmask)

    End Sub

    Sub DBStrobe(ByVal DTNum As Byte, ByRef StrobeEn As Short, ByRef theStrobe As Short)
        Dim strbmask As Integer
        Dim strbreg As UInt16
        Dim DtSel As UInt16

        If DTNum >= 4 Then
            DtSel = 1
        Else
            DtSel = 0
        End If

        strbmask = DBCONTREG0_.DBSTRB0_En Or DBCONTREG0_.DBSTRB0

        If StrobeEn Then strbreg = DBCONTREG0_.DBSTRB0_En
        If theStrobe Then strbreg = strbreg Or DBCONTREG0_.DBSTRB0

        objIF.SetRegB(mvarBaseAddr + MB16SL0.dbcontreg0, DBCONTREG0_.DB_SEL Or strbmask, strbreg Or DtSel)

    End Sub
    Sub DBStrobeNew(ByVal DTNum As Byte, ByRef StrobeNum As Short, ByRef StrobeEn As Short, ByRef theStrobe As Short)
        Dim strbmask As Integer
        Dim strbreg As UInt16
        Dim DtSel As UInt16

        If DTNum >= 4 Then DtSel = 1


        If StrobeNum = 0 Then
            strbmask = DBCONTREG0_.DBSTRB0_En Or DBCONTREG0_.DBSTRB0

            If StrobeEn Then strbreg = DBCONTREG0_.DBSTRB0_En
            If theStrobe Then strbreg = strbreg Or DBCONTREG0_.DBSTRB0
        ElseIf StrobeNum = 1 Then
            strbmask = DBCONTREG0_.DBSTRB1_En Or DBCONTREG0_.DBSTRB1

            If StrobeEn Then strbreg = DBCONTREG0_.DBSTRB1_En
            If theStrobe Then strbreg = strbreg Or DBCONTREG0_.DBSTRB1
        End If


        objIF.SetRegB(mvarBaseAddr + MB16SL0.dbcontreg0, DBCONTREG0_.DB_SEL Or strbmask, strbreg Or DtSel)

    End Sub
    Sub MeasureDTBurst(ByRef Buff() As UShort)
        Try
            objIF.GetRegBlock(mvarBaseAddr + MB16SL0.DBDATABURSTRD, Buff, 1)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub
    Function MeasVoltBurst(ByRef Buff() As Single, Optional ByRef NoADCStart As Boolean = False) As Boolean
        Try
            Dim ADCFSR As Single
            Dim Indx As Integer
            Dim HexVal As Single
            ' The raw buffer has the same bounds as Buff, so one block read fills every output
            ' element.
            Dim IBuff(UBound(Buff)) As UShort
            ADCFSR = 5 / 32768


            ' NoADCStart reads back results of a conversion already started, without toggling
            ' ADCSTART.
            If Not NoADCStart Then
                objIF.SetRegWord(mvarBaseAddr + MB16SL0.ADCSTART, (1 + objIF.RegValue(mvarBaseAddr + MB16SL0.ADCSTART, 15)) Mod 2)
            End If
            objIF.GetRegBlock(mvarBaseAddr + MB16SL0.ADCREADBACK, IBuff, 1)
            For Indx = 0 To UBound(Buff)
                ' Uses the same offset-binary scaling as MeasVolt, then applies the calibrated ADC
                ' gain and offset per sample.
                HexVal = (IBuff(Indx) - 32767) * ADCFSR
                HexVal = HexVal * ADCGain + ADCOffset
                Buff(Indx) = HexVal
            Next

            MeasVoltBurst = True
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, System.Reflection.MethodInfo.GetCurrentMethod().Name)
            MeasVoltBurst = False
        End Try
    End Function
    <ComVisible(False)>
    Overrides Sub InitSupportedDeviceList(ByRef devcol As List(Of clsUnknownDevice))
        devcol.Clear()

        devcol.Add(New clsRIA)
        devcol.Add(New clsSpectrum)
        devcol.Add(New clsDTCard)
    End Sub
    <ComVisible(False)>
    Overrides Sub DiscoverDevices(ByRef devs As List(Of clsUnknownDevice))
        Dim lstdevs As New List(Of clsUnknownDevice)

        Dim i As Integer, j As Integer, scnid As String
        Dim MBMaxMBNum As Integer = 8

        Try
            InitSupportedDeviceList(lstdevs)
            ' Scans all eight card addresses, matching MaxDTCards; reserved addresses return "-"
            ' from DiscoverDevice.
            For i = 0 To MBMaxMBNum - 1

                scnid = DiscoverDevice(i)
                For j = 0 To lstdevs.Count - 1
                    If lstdevs(j).isMyType(scnid) Then
                        ' A new instance of the first matching type is built, held as clsDTCard,
                        ' initialized with this board and the address, then asked to discover its
                        ' own devices. Exit For stops further matching, so each address yields at
                        ' most one device.
                        Dim ndev As clsDTCard = Activator.CreateInstance(lstdevs(j).GetType())
                        With ndev
                            .Initialize(Me, i)
                        End With
                        devs.Add(ndev)
                        ndev.DiscoverDevices(devs)
                        Exit For
                    End If
                Next
            Next

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub


End Class
''' <summary>
''' A card behind the motherboard, holding its board and sharing the board's interface.
''' </summary>
Public Class clsDTCard
    Inherits clsUnknownDevice
    Property MotherBoard() As cls2xMB16

    Public Overridable Overloads Sub Initialize(ByRef mb As cls2xMB16, ByVal slotnum As Short)
        MotherBoard = mb
        ' MotherBoard is set before the base Initialize, so it is already available during that
        ' call.
        MyBase.Initialize(mb.objIF, slotnum)
    End Sub
End Class
