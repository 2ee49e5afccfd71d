' Drives a single-channel digitizer board in one slot. It keeps two EEPROM images: board identity
' over I2C, and ADC calibration and gains over SPI. Acquisition settings are held in fields,
' converted to register units, until ProgramDigitizer writes them to the board registers. After an
' acquisition, LoadStats decodes a packed statistics packet for each gate into LoadedStats.
' LoadRawData then uses those per-gate sample counts to unpack 10-bit samples into LoadedRawData.
' The GetLoaded* accessors, GetRawData and CaptureWaveformNew scale the buffered counts with the
' SPI calibration, so Initialize, LoadStats and LoadRawData must run in that order first.
Option Explicit On

Imports System.Globalization

''' <summary>This class contains the functionality of the Digitizer (Base Card).</summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Partial Public Class clsDigitizer2010
    Inherits clsUnknownDevice

    ''' <summary>
    ''' EEPROM layouts: the I2C board EEPROM (EEMBI2CFLDS) and the SPI calibration EEPROM (SPIFLDS).
    ''' </summary>
    Private Sub InitEEPROM()
        ' The field name and default pairs follow the EEMBI2CFLDS indices in order: Board ID is
        ' field 0, CRC 1, serial 2 and revision 3. The default Board ID is the expected FAB
        ' number.
        EEMBI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, EEMBI2CFLDS.BRDCRC, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A")
        EEMBI2C.ID = BRDIDs(0, 1) & " I2C"
        EEMBI2C.Address = clsRootCOM.I2CEEStartAddr
        ' The pairs follow SPIFLDS in order, from Board ID (0) to Front End Gain (5). Gains
        ' default to "1" so the scaling code divides by a non-zero value before any EEPROM is
        ' read.
        EESPI = NewEEPROM(EEPROM.EETYPE.SPI, SPIFLDS.BRDCRC, "Board ID", BRDIDs(0, 0), "CRC", "0", "ADC Offs (counts)", "0", _
            "ADC Gain (counts/V)", "1", "Input Set Gain", "1", "Front End Gain", "1")
        EESPI.ID = BRDIDs(0, 1) & " SPI"
        EESPI.Address = clsRootCOM.SPIEEStartAddr
    End Sub
    Private Const ErrModID As String = "clsDigitizer: "

    ''' <summary>
    ''' Masks for the two bytes of eACQCTRL: the gate length sits in the low byte and the pause in
    ''' the high byte, the same packing ProgramDigitizer builds from AcqGate and AcqPause.
    ''' </summary>
    Enum ACQCTRL_ As UShort
        Gate = &HFF
        PAUSE = &HFF00
    End Enum
    Enum eMiscOut_ As UShort
        Mhz500 = &H1
        ExtCtrl = &H2
    End Enum
    ''' <summary>
    ''' Row indices into the first dimension of LoadedStats. The constructor sizes that dimension to
    ''' 0..5 to match these six values.
    ''' </summary>
    Public Enum DigitizerStats As UShort
        GateNumber = 0
        SQRSum = 1
        ThresholdCross = 2
        SamplesQuant = 3
        Minimum = 4
        Maximum = 5
    End Enum
    Private Enum EEMBI2CFLDS As Short
        BRDID = 0
        BRDCRC = 1
        BRDSN = 2
        brdRev = 3
    End Enum
    Private Enum SPIFLDS As Short
        BRDID = 0
        BRDCRC = 1
        ADCoffs = 2
        ADCGain = 3
        InpSetGain = 4
        frendGain = 5
    End Enum
    ''' <summary>
    ''' Register addresses passed to objIF. The two test pairs for the CPLD and the FPGA are handed
    ''' to VerifyBus during Initialize.
    ''' </summary>
    Enum DigREGS As UShort

        eFPGABUSTEST1 = &HF033   'Test Registers
        eFPGABUSTEST2 = &HF034
        eCPLDBUSSTEST1 = &HF002
        eCPLDBUSSTEST2 = &HF003

        eMiscOut = &HF035

        ADCRawData = &HD038

        eTestGate = &HF040
        eACQCTRL = &HF041
        eTESTSTART = &HF042
        ePPDELAY = &HD006
        ePPLENGTH = &HD008
        eMINTHR = &HD022
        eMAXTHR = &HD023
        eADCOFFS = &HD01E
        eACQNUM = &HD034
        eSTATRB = &HD036
        eGainCtrl = &HD040
    End Enum

    Public EEMBI2C As EEPROM
    Public EESPI As EEPROM
    ''' <summary>
    ''' These hold raw register values. They are only sent to the hardware by ProgramDigitizer.
    ''' </summary>
    Private mvarTestGate As Integer
    Private mvarAcqGate As Short
    Private mvarAcqPause As UShort
    Private mvarPPGateDelay As Integer
    Private mvarPPGateLength As Integer
    Public NumberofChannels As Short

    Public Sub New()
        MyBase.New()
        ' BRDIDs(0, 0) is compared with the Board ID field read from both EEPROMs; BRDIDs(0, 1) is
        ' the display name used in IDs and DeviceName.
        ReDim BRDIDs(0, 1)
        BRDIDs(0, 0) = "11319"
        BRDIDs(0, 1) = "Digitizer"
        NumberofChannels = 1
        InitEEPROM()
        ' Column 0 is never filled by LoadStats, because gates are stored from column 1. With only
        ' column 0, every gate lookup returns 0 until LoadStats runs.
        ReDim LoadedStats(5, 0)
    End Sub

    Public Property FrontEndGain() As Single
        Get
            ' The EEPROM stores text, so Single.Parse uses the current culture and throws if the
            ' field is not numeric. FormatEENum produces the text written back.
            FrontEndGain = Single.Parse(EESPI.EEGetField(SPIFLDS.frendGain))
        End Get
        Set(ByVal Value As Single)
            EESPI.EESetField(SPIFLDS.frendGain, FormatEENum(Value))
        End Set
    End Property
    ''' <summary>Gets both the Counts offset (0) and counts/Volt calibration factors (1)</summary>
    ''' <param name="factorNum">0 for the counts offset, 1 for the counts/Volt factor</param>
    ''' <value>The value associated with the field in the EEPROM</value>
    ''' <returns>The value associated with the field in the EEPROM</returns>
    Public Property ADCCalibration(Optional factorNum As Short = 0S) As Single
        Get
            ' Index 2 + factorNum maps 0 to the ADCoffs field (2) and 1 to the ADCGain field (3).
            ' Values above 1 read as 0 and are ignored when set.
            If factorNum > 1 Then
                Return 0.0
            End If
            Return Single.Parse(EESPI.EEGetField(CShort(2 + factorNum)))
        End Get
        Set(ByVal Value As Single)
            If factorNum > 1 Then
                Exit Property
            End If
            EESPI.EESetField(CShort(2 + factorNum), FormatEENum(Value))
        End Set
    End Property
    ''' <summary>
    ''' dev(0) and dev(1) are the ADC counts offset and counts/Volt (ADCCalibration).
    ''' </summary>
    Default Public Shadows Property Item(ByVal factorNum As Short) As Single
        Get
            Return ADCCalibration(factorNum)
        End Get
        Set(ByVal Value As Single)
            ADCCalibration(factorNum) = Value
        End Set
    End Property
    Public Overrides ReadOnly Property FABNum() As String
        Get
            FABNum = EEMBI2C.EEGetField(EEMBI2CFLDS.BRDID)
        End Get
    End Property
    Public Overrides ReadOnly Property DeviceName(Optional purpose As Byte = 0) As String
        Get
            Select Case purpose
                Case eDeviceName_Purpose.UserInterface
                    ' For example, slot 3 gives "[3] Digitizer".
                    DeviceName = "[" & SlotNumber & "] " & BRDIDs(0, 1)
                Case eDeviceName_Purpose.HardwareConfig
                    DeviceName = "EvteRen.clsDigitizer2010"
                Case Else
                    DeviceName = ""
            End Select
        End Get
    End Property

    Public Property TestGate() As Single
        Get
            TestGate = mvarTestGate
        End Get
        Set(ByVal Value As Single)
            ' Values outside 0..65535 are silently ignored and the old value is kept. CType rounds
            ' to the nearest even integer, so 12.5 is stored as 12.
            If Value >= 0 And Value <= 65535 Then
                mvarTestGate = CType(Value, Integer)
            End If
        End Set
    End Property
    Public Property AcqGate() As Single
        Get
            AcqGate = mvarAcqGate
        End Get
        Set(ByVal Value As Single)
            ' The range is limited to one byte because ProgramDigitizer packs this value into the
            ' low byte of eACQCTRL.
            If Value >= 0 And Value <= 255 Then
                mvarAcqGate = CType(Value, Short)
            End If
        End Set
    End Property
    Public Property AcqPause() As Single
        Get
            AcqPause = mvarAcqPause
        End Get
        Set(ByVal Value As Single)
            ' The range is limited to one byte because ProgramDigitizer shifts this value into the
            ' high byte of eACQCTRL.
            If Value >= 0 And Value <= 255 Then
                mvarAcqPause = CType(Value, UInt16)
            End If
        End Set
    End Property
    Public Property PPGateDelay() As Single
        Get
            PPGateDelay = mvarPPGateDelay
        End Get
        Set(ByVal Value As Single)
            If Value >= 0 And Value <= 65535 Then
                mvarPPGateDelay = CType(Value, Integer)
            End If
        End Set
    End Property
    Public Property PPGateLength() As Single
        Get
            PPGateLength = mvarPPGateLength
        End Get
        Set(ByVal Value As Single)
            If Value >= 0 And Value <= 65535 Then
                mvarPPGateLength = CType(Value, Integer)
            End If
        End Set
    End Property
    Private mvarMinThreshold As Integer
    Private mvarMaxThreshold As Integer
    Public Property MinThreshold() As Single
        Get
            ' Converts stored counts back to volts with the calibration as it is now, so changing
            ' the calibration later changes what this property returns. It does not apply
            ' FrontEndGain, unlike the GetLoaded* methods.
            MinThreshold = (mvarMinThreshold - ADCCalibration()) / ADCCalibration(1S)
        End Get
        Set(ByVal Value As Single)
            ' Volts become counts as value × gain + offset. With gain 200 counts/V and offset 512,
            ' 1.5 V gives 812. Results outside 0..65535 leave the threshold unchanged.
            Dim tmpThr As Integer = CInt(Value * ADCCalibration(1S) + ADCCalibration())
            If tmpThr >= 0 And tmpThr <= 65535 Then
                mvarMinThreshold = tmpThr
            End If
        End Set
    End Property
    Public Property MaxThreshold() As Single
        Get
            MaxThreshold = (mvarMaxThreshold - ADCCalibration()) / ADCCalibration(1S)
        End Get
        Set(ByVal Value As Single)
            ' Uses the same volts-to-counts conversion as MinThreshold. Out-of-range results are
            ' dropped silently.
            Dim tmpThr As Integer = CInt(Value * ADCCalibration(1S) + ADCCalibration())
            If tmpThr >= 0 And tmpThr <= 65535 Then
                mvarMaxThreshold = tmpThr
            End If
        End Set
    End Property
    Public Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef lSlotNumber As Short)
        Try
            objIF = pObj
            SlotNumber = lSlotNumber
            mvarBaseAddr = 0
            Dim ErrSource As String = "[" & SlotNumber & "] "
            ' Both bus checks run before any EEPROM access. If either one throws, the Catch below
            ' skips the rest of initialization.
            Call objIF.VerifyBus(DigREGS.eCPLDBUSSTEST1, DigREGS.eCPLDBUSSTEST2, ErrSource)
            Call objIF.VerifyBus(DigREGS.eFPGABUSTEST1, DigREGS.eFPGABUSTEST2, ErrSource)
            '
            'verify MBI2C EEPROM
            '
            EEMBI2C.objIF = objIF
            ' The I2C EEPROM is selected by slot number.
            EEMBI2C.SubAddress = SlotNumber
            EEMBI2C.EEReceive()
            ' The slot prefix is added after the read, so messages and IDs name the slot.
            EEMBI2C.ID = ErrSource & EEMBI2C.ID
            ' Only a successful read whose Board ID matches this board type copies the read image
            ' to the write image and marks the board present. The EEPROM is added to EEPROMS
            ' either way.
            If EEMBI2C.Initialized = EEPROM.EEINIT.SUCCESS And EEMBI2C.EEGetReadField(EEMBI2CFLDS.BRDID) = BRDIDs(0, 0) Then
                Call EEMBI2C.EEImageCopyReadToWrite()
                mvarPresent = True
                objIF.UpdateUserStatus(EEMBI2C.ID & " was detected")
            End If
            EEPROMS.Add(EEMBI2C)
            '
            '    verify SPIi EEPROM
            '
            EESPI.objIF = objIF
            EESPI.EEReceive()
            EESPI.ID = ErrSource & EESPI.ID

            ' Either EEPROM alone is enough to set mvarPresent. A failed SPI read leaves the
            ' calibration defaults from InitEEPROM, unless the read itself changed them.
            If EESPI.Initialized = EEPROM.EEINIT.SUCCESS And EESPI.EEGetReadField(SPIFLDS.BRDID) = BRDIDs(0, 0) Then
                Call EESPI.EEImageCopyReadToWrite()
                mvarPresent = True
            End If
            EEPROMS.Add(EESPI)
        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "Initialize")
        End Try
    End Sub
    Public Function SerialNumber() As String
        SerialNumber = EEMBI2C.EEGetField(EEMBI2CFLDS.BRDSN)
    End Function
    Public Overrides Sub ShutDownDevice()
        Try
            ' Detaches both EEPROMs from the interface and empties the list. Any error during
            ' shutdown is swallowed.
            EEMBI2C.objIF = Nothing
            EESPI.objIF = Nothing
            EEPROMS.Clear()
        Catch
        End Try
    End Sub
    Public Sub ProgramDigitizer()

        ' The Input Set Gain text is parsed as hexadecimal, so a stored "10" writes 16 to the gain
        ' register.
        objIF.SetRegWord(DigREGS.eGainCtrl, UInt16.Parse(EESPI.EEGetField(SPIFLDS.InpSetGain), NumberStyles.HexNumber))
        objIF.SetRegWord(DigREGS.eTestGate, CUShort(mvarTestGate))
        ' Pause goes into the high byte and gate into the low byte. For example, gate 20 and pause
        ' 3 give &H0314. The mask &HFFFF replaces the whole register.
        objIF.SetRegB(DigREGS.eACQCTRL, &HFFFFUS, CUShort(mvarAcqPause << 8 Or mvarAcqGate))
        objIF.SetRegWord(DigREGS.ePPDELAY, CUShort(mvarPPGateDelay))
        objIF.SetRegWord(DigREGS.ePPLENGTH, CUShort(mvarPPGateLength))
        objIF.SetRegWord(DigREGS.eMINTHR, CUShort(mvarMinThreshold))
        objIF.SetRegWord(DigREGS.eMAXTHR, CUShort(mvarMaxThreshold))
        ' The register receives 512 minus the stored offset, so an offset of 12 writes 500. An
        ' offset above 512 makes the value negative, and CUShort then throws. There is no Try
        ' here, so the caller receives that exception.
        objIF.SetRegWord(DigREGS.eADCOFFS, CUShort(512 - CUShort(EESPI.EEGetField(SPIFLDS.ADCoffs))))
    End Sub
    Private StatCursor As Short
    Public Sub StartDigitize()
        ' Writing 0 to eTESTSTART starts the run. The buffers below are then cut back to one
        ' column, so old results read as 0 until LoadStats runs.
        objIF.SetRegWord(DigREGS.eTESTSTART, 0S)
        ReDim LoadedStats(UBound(LoadedStats), 0)
        ReDim LoadedRawData(0, 0)
        StatCursor = 0
    End Sub
    Public Function NumberOfAcquiredGates() As Integer
        ' The eACQNUM register word is turned into an Integer through its byte representation.
        ' LoadStats, LoadRawData and CaptureWaveformNew all take their gate count from here.
        NumberOfAcquiredGates = System.BitConverter.ToInt32(System.BitConverter.GetBytes(objIF.GetRegWord(DigREGS.eACQNUM)), 0)
    End Function
    ''' <summary>
    ''' Each gate's statistics packet is 8 words (128 bits). The other members give the bit start
    ''' and bit length of each field within one packet, as passed to ExtractData.
    ''' </summary>
    Private Enum StatPacket As Short
        WordSize = 8
        ADCMaxStart = 112
        ADCMaxLength = 10
        ADCMinStart = 96
        ADCMinLength = 10
        PPClocksStart = 64
        PPClocksLength = 32
        ThresholdStart = 63
        ThresholdLength = 1
        SQRSumStart = 0
        SQRSumLength = 49
    End Enum
    Public Function GetStats(ByRef buffer() As UInt16, Optional ByRef NumGates As Short = 1S) As Short
        ' Sizes the buffer to 8 words per requested gate before the block read. The data is not
        ' decoded here; the returned cursor only counts calls since StartDigitize.
        ReDim buffer((StatPacket.WordSize * NumGates) - 1)
        objIF.GetRegBlock(DigREGS.eSTATRB, buffer)
        StatCursor += 1S
        GetStats = StatCursor
    End Function
    Private LoadedStats(,) As Decimal
    Private LoadedRawData(,) As UInt16
    Friend Function GetLoadedStats(ByRef gatenum As Short, ByVal stattype As DigitizerStats) As Decimal
        ' A gate number beyond the loaded columns returns 0 instead of raising an index error.
        If gatenum > UBound(LoadedStats, 2) Then
            Return 0
        End If
        GetLoadedStats = LoadedStats(CUShort(stattype), gatenum)
    End Function
    Public Function LoadStats() As Boolean
        Try
            ' A gate count above 32767 overflows CShort. The Catch below then reports it and the
            ' method returns False.
            Dim AcqNum As Short = CShort(NumberOfAcquiredGates())
            ' Gates are stored in columns 1..AcqNum. With zero gates the block array is empty and
            ' the loop does not run.
            ReDim LoadedStats(UBound(LoadedStats), AcqNum)
            Dim dat((AcqNum * StatPacket.WordSize) - 1) As UInt16
            objIF.GetRegBlock(DigREGS.eSTATRB, dat)
            Dim i As Short
            For i = 1 To AcqNum
                LoadedStats(CUShort(DigitizerStats.GateNumber), i) = i
                ' Each gate's packet starts (i - 1) × 128 bits into the block. For gate 3 the base
                ' is 256, so its Minimum field begins at bit 352.
                LoadedStats(CUShort(DigitizerStats.SQRSum), i) = ExtractData(dat, ((i - 1) * StatPacket.WordSize * 16) + StatPacket.SQRSumStart, CShort(StatPacket.SQRSumLength))
                LoadedStats(CUShort(DigitizerStats.ThresholdCross), i) = ExtractData(dat, ((i - 1) * StatPacket.WordSize * 16) + StatPacket.ThresholdStart, CShort(StatPacket.ThresholdLength))
                LoadedStats(CUShort(DigitizerStats.Minimum), i) = ExtractData(dat, ((i - 1) * StatPacket.WordSize * 16) + StatPacket.ADCMinStart, CShort(StatPacket.ADCMinLength))
                LoadedStats(CUShort(DigitizerStats.Maximum), i) = ExtractData(dat, ((i - 1) * StatPacket.WordSize * 16) + StatPacket.ADCMaxStart, CShort(StatPacket.ADCMaxLength))
                ' The stored clock count is multiplied by 8, so 25 clocks records 200 samples.
                ' Sample counts are therefore always multiples of 8.
                LoadedStats(CUShort(DigitizerStats.SamplesQuant), i) = ExtractData(dat, ((i - 1) * StatPacket.WordSize * 16) + StatPacket.PPClocksStart, CShort(StatPacket.PPClocksLength)) * 8
            Next i
            Return True
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "LoadStats")
            Return False
        End Try
    End Function

    Public Function GetLoadedSQRSum(ByVal acqnum As Short) As Double
        Dim adcgain As Single
        ' Dividing the counts/V gain by 1000 and multiplying by FrontEndGain gives counts per
        ' thousandth of a volt at the input.
        adcgain = ADCCalibration(1S) * FrontEndGain / 1000
        If acqnum <= UBound(LoadedStats, 2) Then
            ' The value is a sum of squared counts, so it is divided by the squared gain. No
            ' offset is subtracted. For example, adcgain 2 turns 400 into 100.
            GetLoadedSQRSum = CDbl(LoadedStats(CUShort(DigitizerStats.SQRSum), acqnum)) / ((adcgain) ^ 2#)
        Else
            GetLoadedSQRSum = 0.0
        End If
    End Function
    Public Function GetLoadedThresholdCross(ByVal acqnum As Short) As Byte
        If acqnum <= UBound(LoadedStats, 2) Then
            GetLoadedThresholdCross = CByte(LoadedStats(CUShort(DigitizerStats.ThresholdCross), acqnum))
        Else
            GetLoadedThresholdCross = 0
        End If
    End Function
    Public Function GetLoadedMinimum(ByVal acqnum As Short) As Double
        Dim adcgain As Single
        adcgain = ADCCalibration(1S) * FrontEndGain / 1000
        If acqnum <= UBound(LoadedStats, 2) Then
            ' With offset 512, gain 200 counts/V and FrontEndGain 1, adcgain is 0.2, so 812 counts
            ' become (812 − 512) / 0.2 = 1500.
            GetLoadedMinimum = (CSng(LoadedStats(CUShort(DigitizerStats.Minimum), acqnum)) - ADCCalibration()) / adcgain
        Else
            GetLoadedMinimum = 0.0
        End If
    End Function
    Public Function GetLoadedMaximum(ByVal acqnum As Short) As Double
        Dim adcgain As Single
        adcgain = ADCCalibration(1S) * FrontEndGain / 1000
        If acqnum <= UBound(LoadedStats, 2) Then
            GetLoadedMaximum = (CSng(LoadedStats(CUShort(DigitizerStats.Maximum), acqnum)) - ADCCalibration()) / adcgain
        Else
            GetLoadedMaximum = 0.0
        End If
    End Function
    Public Function GetLoadedSampleQuant(ByVal acqnum As Integer) As Integer
        ' The gate index is bounds-checked only against LoadedStats. Gate 0 and unloaded gates
        ' return 0.
        If acqnum <= UBound(LoadedStats, 2) Then
            GetLoadedSampleQuant = CInt(LoadedStats(CUShort(DigitizerStats.SamplesQuant), acqnum))
        Else
            GetLoadedSampleQuant = 0
        End If
    End Function
    Public Function LoadRawData() As Boolean
        Try
            Dim NumberOfAcq As Integer
            ' The per-gate sample counts come from LoadedStats, so LoadStats must already have run
            ' for the same acquisition. Otherwise every count is 0.
            NumberOfAcq = NumberOfAcquiredGates()
            objIF.GetRegB(DigREGS.eMiscOut, &H1S)
            Dim i As Integer
            Dim TotalSamples As Integer
            Dim MaxSamples As Integer
            For i = 1 To NumberOfAcq
                TotalSamples = TotalSamples + GetLoadedSampleQuant(i)
                If GetLoadedSampleQuant(i) > MaxSamples Then
                    MaxSamples = GetLoadedSampleQuant(i)
                End If
            Next i
            ' Samples are 10 bits packed with no gaps, 8 samples in 5 words. For example, 200
            ' samples need 200 × 10 \ 16 = 125 words.
            Dim dat((TotalSamples * 10 \ 16) - 1) As UInt16
            objIF.GetRegBlock(DigREGS.ADCRawData, dat)
            ' Row 0 is unused, matching the gate numbering in LoadedStats. Every row is as wide as
            ' the longest gate.
            ReDim LoadedRawData(NumberOfAcq, MaxSamples - 1)
            Dim tmpSamples As Integer
            Dim counter As Integer
            Dim tmpCounter As Integer
            counter = 0
            For i = 1 To NumberOfAcq
                tmpSamples = GetLoadedSampleQuant(i)
                ' Each pass unpacks 8 samples from 5 consecutive words, most significant bits
                ' first. Sample 1 joins the low 6 bits of word 0 with the top 4 bits of word 1.
                ' The counter carries on across gates because the block is one continuous stream.
                For tmpCounter = 0 To (tmpSamples \ 8) - 1
                    LoadedRawData(i, 8 * tmpCounter + 0) = (dat(counter + 0) And &HFFC0US) >> &H6S
                    LoadedRawData(i, 8 * tmpCounter + 1) = ((dat(counter + 0) And &H3FUS) << &H4S) Or ((dat(counter + 1) And &HF000US) >> &HCS)
                    LoadedRawData(i, 8 * tmpCounter + 2) = (dat(counter + 1) And &HFFCUS) >> &H2S
                    LoadedRawData(i, 8 * tmpCounter + 3) = ((dat(counter + 1) And &H3US) << &H8S) Or (dat(counter + 2) >> &H8S)
                    LoadedRawData(i, 8 * tmpCounter + 4) = ((dat(counter + 2) And &HFFUS) << &H2S) Or (dat(counter + 3) >> &HES)
                    LoadedRawData(i, 8 * tmpCounter + 5) = (dat(counter + 3) And &H3FF0US) >> &H4S
                    LoadedRawData(i, 8 * tmpCounter + 6) = ((dat(counter + 3) And &HFUS) << &H6S) Or (dat(counter + 4) >> &HAS)
                    LoadedRawData(i, 8 * tmpCounter + 7) = (dat(counter + 4) And &H3FFUS)
                    counter = counter + 5
                Next tmpCounter
                ' Shorter gates are padded with UInt16.MaxValue up to the common row width.
                For tmpCounter = tmpSamples To MaxSamples - 1
                    LoadedRawData(i, tmpCounter) = UInt16.MaxValue
                Next
            Next i
            Return True
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "LoadRawData")
            Return False
        End Try
    End Function
    Public Function GetRawData(ByVal acqnum As Short, ByRef XVals() As Single, ByRef YVals() As Single, Optional ByRef skipCal As Boolean = False) As Integer
        GetRawData = 0
        Try
            ' The check is made only against LoadedStats, so LoadRawData must have filled the
            ' matching row. Otherwise the index error is caught and 0 is returned, with the arrays
            ' already resized.
            If acqnum <= UBound(LoadedStats, 2) Then

                Dim ndatapts As Integer = GetLoadedSampleQuant(acqnum)
                ReDim XVals(ndatapts - 1)
                ReDim YVals(ndatapts - 1)
                Dim rbck As Byte = CByte(objIF.GetRegB(DigREGS.eMiscOut, &H1S))
                Dim srate As Single
                Dim adcgain As Single
                Dim offset As Single
                ' When bit 0 of eMiscOut reads 0, each sample is 0.001 apart on the X axis;
                ' otherwise 0.002.
                If rbck = 0 Then
                    srate = 0.001
                Else
                    srate = 0.002
                End If
                ' With skipCal set, YVals hold raw ADC counts. Without it they use the same
                ' counts-per-thousandth-volt scaling as GetLoadedMinimum.
                If Not skipCal Then
                    adcgain = ADCCalibration(1S) * FrontEndGain / 1000
                    offset = ADCCalibration()
                Else
                    adcgain = 1.0
                    offset = 0.0
                End If
                Dim i As Integer
                For i = 0 To ndatapts - 1
                    XVals(i) = i * srate
                    YVals(i) = (LoadedRawData(acqnum, i) - offset) / adcgain
                Next i
                ' The count returned equals the gate's sample count. Gate 0 gives empty arrays and
                ' 0.
                GetRawData = ndatapts
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "GetRawData")
        End Try
    End Function
    Public Function CaptureWaveformNew(ByRef XVals() As Single, ByRef YVals() As Single, ByRef events(,) As Integer) As Integer
        Try
            If NumberOfAcquiredGates() = 0 Then
                CaptureWaveformNew = 0
                Exit Function
            End If
            Dim ndatapts As Integer
            Dim srate As Single
            Dim adcgain As Single
            Dim offset As Single
            Dim tmpCounter As Short
            Dim globalCounter As Short
            ' anum is the padded row width from LoadRawData, and it serves as the stride between
            ' gates in the flat arrays. For example, 3 gates of width 200 give 600 elements, with
            ' gate 2 starting at index 200.
            Dim anum As Integer = UBound(LoadedRawData, 2) + 1
            ReDim XVals((NumberOfAcquiredGates() * anum) - 1)
            ReDim YVals((NumberOfAcquiredGates() * anum) - 1)
            ' Row 0 receives each gate's threshold-cross flag. Row 1 is not filled here and stays
            ' 0.
            ReDim events(1, NumberOfAcquiredGates - 1)
            Dim rbck As Byte = CByte(objIF.GetRegB(DigREGS.eMiscOut, &H1S))
            If rbck = 0 Then
                srate = 0.001
            Else
                srate = 0.002
            End If
            adcgain = ADCCalibration(1S) * FrontEndGain / 1000
            offset = ADCCalibration()
            For globalCounter = 1 To NumberOfAcquiredGates()
                ndatapts = GetLoadedSampleQuant(globalCounter)
                events(0, globalCounter - 1) = GetLoadedThresholdCross(globalCounter)

                For tmpCounter = 0 To ndatapts - 1
                    XVals(anum * (globalCounter - 1) + tmpCounter) = tmpCounter * srate
                    YVals(anum * (globalCounter - 1) + tmpCounter) = (LoadedRawData(globalCounter, tmpCounter) - offset) / adcgain
                Next
                ' Padding positions get X values only. Their Y values stay 0 from the ReDim, not
                ' the UInt16.MaxValue marker.
                For tmpCounter = ndatapts To anum - 1
                    XVals(anum * (globalCounter - 1) + tmpCounter) = tmpCounter * srate
                Next
            Next
            ' Returns the per-gate stride, not the total number of points.
            Return anum
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "CaptureWaveformNew")
            Return 0
        End Try
    End Function
End Class
