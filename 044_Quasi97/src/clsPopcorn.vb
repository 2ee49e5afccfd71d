' Controls a popcorn-noise acquisition board and turns its captured data into waveforms. Settings
' such as gain, operating mode, clamp delay and thresholds are written as bits of the control
' register through CurHdw, and the last value written is kept in a private field that each getter
' returns. Board constants come from an EEPROM image built by InitEEPROM and read in the
' constructor, so popEE must exist before any property that parses a field is used. The capture
' routines read a block of 16-bit words from a FIFO register, find event header words by bit 15,
' unpack packed 10-bit samples and scale them by the channel gain and ADC offsets. When
' Popcorn2Present reports a later board revision, gain, thresholds, sample rate and offsets are
' delegated to Popcrn2, and the late-bound wrappers pass the caller's test object through
' clsDummyPopTestBase.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' AutoDual exposes the class interface to COM clients, both early- and late-bound; members taking
''' iPopTest are hidden from COM and reached through the Object-typed wrappers further down.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class clsPopcorn
    ''' <summary>
    ''' Prefix passed to ExceptionHandler by every Catch in this class, so reported errors name this
    ''' module.
    ''' </summary>
    Const ErrModID As String = "clsPopcorn: "

    Dim RunSeq() As Short 'array pointer to the run sequence

    ''' <summary>
    ''' Passed as the block-size argument of every GetRegBlockSpecial call in the class, so it
    ''' bounds how many FIFO words each capture routine receives.
    ''' </summary>
    Private BuffSize As Integer

    ''' <summary>
    ''' Each member is a single bit of the Altera control register, so members can be combined with
    ''' Or and passed as the mask argument of CurHdw.SetRegBits; RESET3 is the Short literal for bit
    ''' 15 and so is negative (-32768) as a Short.
    ''' </summary>
    Enum ALTERACONTROL As Short        ' Alteracontrol word
        SINGLONGBURST = 1               ' Set this bit for single long burst, else multiple
        SINGLONGBURSTQUAL = 2           ' Set this bit for single long burst quality  
        MULTLSHORTBURSTQUAL = 4         ' Set this bit for Multiple short burst quality, pass through
        LOWGAIN = 8                     ' sets low gain. Used for set GAIN command
        HighGain = 16                   ' sets high gain.
        ALLOWIOHOLD = 32                ' setting this bit allows us to read data of AD7675 even during rdwr cycle.
        ENAPAGECONTROL = 64             ' Enable automatic page turnover
        FIFOMSTRRESET = 128             ' Reset the bit in ALTCONTROL to reset Master Reset to AD7675
        FIFOFLAG1 = 1 << 8              ' waiting for empty flag to go LO during FIFO  readout
        FIFOFLAG2 = 1 << 9              ' waiting for empty flag to go Hi circliar buffer readout
        ENAMULTIEVENTDET = 1 << 10      ' Enable multiple event per line cycle
        CLAMPDEL1 = 1 << 11             ' reset every read cycle, 2 bits to control clamp delay
        CLAMPDEL2 = 1 << 12             ' reset every read cycle, 2 bits to control clamp delay
        MANUALAMPQUAL = 1 << 13         ' When on will return all waveforms based on amplitude threshold
        RESET2 = 1 << 14                ' this bit is needed to be set for multiple short bursts with qualifier
        RESET3 = &H8000S                ' this bit is needed to be set for single long burst modes
    End Enum

    Enum DATAMASK
        MASK1 = 63       ' ................................................000000
        MASK2 = 1047552  ' ..............................000000..........011111
        MASK3 = 1072693248 ' 111111........111111111111................000000
    End Enum

    ' FPGA OPERATION MODES
    Enum ALTERAMODE
        SIMPLE = 0    ' scaler buffer mode
        FULL = 1      ' Buffer memory to find the exact number of words for the main memory.
        RawData = 2   ' Raw Data to Circular Buffer Circular Fifo, Normal mode
        RAWFIFO = 3   ' Raw Data to Circular Buffer Circular Fifo
        FULLFIFO = 4  ' Used to identify total number of words stored in the main memory. (Sequence acqisi)
        FULLODD = 5
        FULLEVEN = 6
    End Enum

    ''' <summary>
    ''' Bits of the word returned by GetStatus; CheckStatus tests BUFMEMOVERFLOW, and the capture
    ''' routines test MAINMEMOVERFLOW to correct their curve count.
    ''' </summary>
    Enum ALTERASTATUS
        ENDRUN = 1                      ' also event flag 1
        ZEROQUAL = 2                    ' no waveform qualifies
        BUFMEMOVERFLOW = 4
        MAINMEMOVERFLOW = 8
        MAINMEMFULL = 16
        MAINMEMFULLACQ = 32             ' Circular Buffer overwrite mode. Don't care about the overwriting
    End Enum

    ' **********************POPCORN needs these Enums specific only******************
    Enum POPREGADDR As Short        ' Current pa qddresses of the popcorn registers
        WRRDTEST = 2192
        FIFODRCT = &H860&           ' FIFO data direct address
        ALTSTATUS = &H8C0&          ' address of Status register in altera
        ALTCONTROL = &H8D0&         ' address of control register in altera
        eventcnt = &H8E0&           ' address of event counter register in altera
        FIFODATA = &H8F0&           ' address of data buffer register in altera
    End Enum

    ' command words used by popcorn commands in the opcode tables
    Enum POPOPERMODE
        COUNTMODE = 0
        SINGLELONGBURST = 1
        SINGLELONGBURSTQUAL = 2
        MULTIPLESHORTBURSTQUAL = 3
    End Enum

    ''' <summary>
    ''' Values accepted by ClampDelay, each selecting one combination of the two clamp-delay bits
    ''' CLAMPDEL1 and CLAMPDEL2.
    ''' </summary>
    Enum CLAMPDEL
        DELAYNONE = 0
        DELAY100NS = 1
        DELAY200NS = 2
        DELAY300NS = 3
    End Enum

    ''' <summary>
    ''' Field indexes into popEE; members line up one-to-one and in order with the AddItem calls in
    ''' InitEEPROM (27 each), so a new field has to be appended both here and there at the same
    ''' position.
    ''' </summary>
    Enum POPEEFLDS As Short
        BOARDID = 0
        BoardRev
        BoardSN
        LowGn
        HighGn
        PopcornMode
        AmpThrOffset
        AmpThrDacMax
        ampThrDacSteps
        RateThrDacMax
        RateThrDacSteps
        RateThrDelay
        ChanOffsetA
        ChanOffsetB
        DigAmpThrGainFctr
        RateThrOffset
        RateThrAmpThrGainFctr
        BRDCRC
        SkpWrds
        MidLowGain
        MidHighGain
        SyncDelays
        HFDigAmpFactor
        LGainOffset
        MHGainOffset
        MLGainOffset
        HGainOffset
        ' next field goes here
    End Enum

    ''' <summary>
    ''' Built by InitEEPROM and registered with CurHdw; nearly every setter, scaling function and
    ''' capture routine parses a field from it, and Popcorn2Present reads the board revision from it
    ''' on each call.
    ''' </summary>
    Public popEE As EEPROM

    Private Const DIFFTOSINGLEFCTR As Single = 0.5

    Const POPADCMIN As Short = -1  ' Min voltage V
    Const POPADCMAX As Short = 1   ' Max voltage V
    Const POPADCSTEPS As Short = 1024
    Const POPADCRES As Short = 512 ' DAC resolution V

    ''' <summary>
    ''' Gain selections used by GainSelect, GetChannelGain and ADCOffsetV; midhigh and midlow reach
    ''' the hardware only through Popcrn2, because on the earlier board GainSelect maps them to high
    ''' gain.
    ''' </summary>
    Public Enum POPGAINSEL As Short
        BOTHOFF = 0
        HighGain
        LOWGAIN
        midhigh
        midlow
    End Enum

    Event PreampGainChanged(ByRef vdata As Single)

    ''' <summary>
    ''' Assigning this WithEvents field in ConnectEventHandlers attaches CustomStressEvts_RunStress
    ''' to the stress manager, and setting it to Nothing detaches it.
    ''' </summary>
    Dim WithEvents CustomStressEvts As clsCustomStress
    ''' <summary>
    ''' Threshold actually applied, in gain-scaled volts with the EEPROM offset added back; the
    ''' AmpThreshold getter divides by the board gain to return the value the caller asked for after
    ''' quantization.
    ''' </summary>
    Dim _AmpThreshold As Single
    ''' <summary>
    ''' Same as the amplitude cache, with the extra RateThrAmpThrGainFctr scaling undone by the
    ''' getter.
    ''' </summary>
    Dim _RateThreshold As Single
    ''' <summary>
    ''' Cached gain selection; GetChannelGain and ADCOffsetV fall back to it when no explicit
    ''' selection is passed.
    ''' </summary>
    Dim _GainSelect As Short
    Dim _OperMode As Short
    Dim _MultiEventsPerCycle As Boolean
    Dim _ClampDelay As Short

    Private WithEvents HdwEvents As clsHardware

    ''' <summary>
    ''' Stress parameter ID returned by RegisterStressParameter and matched against EventID in
    ''' RunStress; set to -1 after unregistering.
    ''' </summary>
    Private Gain_sid As Short

    ''' <summary>
    ''' Set by the constructor once the EEPROM board ID matches.
    ''' </summary>
    Private _Present As Boolean

    ''' <summary>
    ''' Returns 1 whatever NominalGain holds; the real preamp gain is available from
    ''' PreampRdxRdyGain.
    ''' </summary>
    <Obsolete("Use PreampRdxRDYGain property instead")> _
    Public Function GetAdjustedACGain(ByRef NominalGain As Single) As Double
        Return 1
    End Function

    ''' <summary>
    ''' Preamp gain of the current MR channel: the adjusted gain when hardware is present and
    ''' SysParams.AdjustGainForMRRes is on, else the nominal gain. GetChannelGain(True) multiplies
    ''' by this, so it scales every microvolt value the capture routines produce; the setter always
    ''' throws.
    ''' </summary>
    Public Property PreampRdxRdyGain() As Single
        Get
            If HardwarePresent = True And SysParams.AdjustGainForMRRes Then
                Return ChanMan.ACchannel.AdjustedACGain(CurHdw.MRChannel)
            Else
                Return ChanMan.ACchannel.NominalACGain(CurHdw.MRChannel)
            End If
        End Get
        Set(ByVal value As Single)
            Throw New NotImplementedException("clsPopcorn.PreampRDXRDYGain set is obsolete; use ChanMan.ACchannel.NominalACGain instead")
        End Set
    End Property

    ''' <summary>
    ''' Writes the two clamp-delay bits as two separate masked writes: DELAYNONE sets both,
    ''' DELAY100NS clears both, DELAY200NS sets only CLAMPDEL1 and DELAY300NS sets only CLAMPDEL2. A
    ''' value outside 0 to 3 writes nothing but is still cached.
    ''' </summary>
    Public Property ClampDelay() As Short
        Get
            ClampDelay = _ClampDelay
        End Get
        Set(ByVal value As Short)
            Select Case value
                Case CLAMPDEL.DELAYNONE
                    CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL1, ALTERACONTROL.CLAMPDEL1)
                    CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL2, ALTERACONTROL.CLAMPDEL2)
                Case CLAMPDEL.DELAY100NS
                    CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL1, 0)
                    CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL2, 0)
                Case CLAMPDEL.DELAY200NS
                    CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL1, ALTERACONTROL.CLAMPDEL1)
                    CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL2, 0)
                Case CLAMPDEL.DELAY300NS
                    CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL1, 0)
                    CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL2, ALTERACONTROL.CLAMPDEL2)
            End Select
            _ClampDelay = value
        End Set
    End Property


    ''' <summary>
    ''' In random-results mode during a running test the hardware is not read and 1 (ENDRUN) is
    ''' returned. Otherwise the Short register word is reinterpreted byte for byte as UInt16, so a
    ''' word with bit 15 set, such as -32768, comes back as 32768 rather than a negative number.
    ''' </summary>
    Public ReadOnly Property GetStatus() As Integer
        Get
            ' mainram status (Q165) and FIFO status (Q149)
            If gRandomTestResultsMode And gRunTestInProgress Then
                GetStatus = 1
            Else
                GetStatus = System.BitConverter.ToUInt16(System.BitConverter.GetBytes(CurHdw.GetRegWord(POPREGADDR.ALTSTATUS)), 0)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Cached value only; it reflects the last mode the setter accepted.
    ''' </summary>
    Public Property OperMode() As Short
        Get
            OperMode = _OperMode
        End Get
        Set(ByVal value As Short)
            ' Writes are allowed only while bit value 16 of the PopcornMode EEPROM field is clear;
            ' with the default "1", 1 And 16 = 0 so the mode is applied. When the bit is set
            ' nothing is written and the cache is not updated, and a non-numeric field makes
            ' Short.Parse throw out of the setter since there is no Try here.
            If (Short.Parse(popEE.EEGetField(POPEEFLDS.PopcornMode)) And 16) = 0 Then
                ' Each case writes all three burst bits so that switching modes leaves no bit of a
                ' previous mode set; a value outside the enum skips the writes but is still cached
                ' below.
                Select Case CType(value, POPOPERMODE)
                    Case POPOPERMODE.COUNTMODE
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.MULTLSHORTBURSTQUAL, 0)
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURST, 0)
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURSTQUAL, 0)
                    Case POPOPERMODE.MULTIPLESHORTBURSTQUAL
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.MULTLSHORTBURSTQUAL, ALTERACONTROL.MULTLSHORTBURSTQUAL)
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURST, 0)
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURSTQUAL, 0)
                    Case POPOPERMODE.SINGLELONGBURST
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.MULTLSHORTBURSTQUAL, 0)
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURST, ALTERACONTROL.SINGLONGBURST)
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURSTQUAL, 0)
                    Case POPOPERMODE.SINGLELONGBURSTQUAL
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.MULTLSHORTBURSTQUAL, 0)
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURST, 0)
                        CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURSTQUAL, ALTERACONTROL.SINGLONGBURSTQUAL)
                End Select

                _OperMode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cached value only; on the later board it is the selection last accepted by
    ''' Popcrn2.SelectGain.
    ''' </summary>
    Public Property GainSelect() As Short
        Get
            GainSelect = _GainSelect
        End Get
        Set(ByVal value As Short)
            ' Gated by bit value 32 of the PopcornMode field in the same way OperMode is gated by
            ' 16; with the gate set, the request is silently ignored.
            If (Short.Parse(popEE.EEGetField(POPEEFLDS.PopcornMode)) And 32) = 0 Then
                If Popcorn2Present() Then
                    ' The cache is updated only after SelectGain succeeds, so a failure leaves the
                    ' previous selection cached; the status/offset register is refreshed after the
                    ' cache changes.
                    Try
                        Popcrn2.SelectGain(value)
                        _GainSelect = value
                        Popcrn2.UpdateStatOffsReg()
                    Catch ex As Exception
                        ExceptionHandler("GainSelect", ex, ErrModID)
                    End Try
                Else
                    ' Both gain bits are written under one combined mask so they change together:
                    ' BOTHOFF clears both, LOWGAIN sets only bit value 8, and every other value,
                    ' including midhigh and midlow, sets bit value 16 and is cached as HighGain.
                    Select Case CType(value, POPGAINSEL)
                        Case POPGAINSEL.BOTHOFF
                            CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, (ALTERACONTROL.HighGain Or ALTERACONTROL.LOWGAIN), 0)
                            _GainSelect = POPGAINSEL.BOTHOFF
                        Case POPGAINSEL.LOWGAIN
                            CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, (ALTERACONTROL.HighGain Or ALTERACONTROL.LOWGAIN), CType(ALTERACONTROL.LOWGAIN, Short))
                            _GainSelect = POPGAINSEL.LOWGAIN
                        Case Else
                            CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, (ALTERACONTROL.HighGain Or ALTERACONTROL.LOWGAIN), CType(ALTERACONTROL.HighGain, Short))
                            _GainSelect = POPGAINSEL.HighGain
                    End Select
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets or clears ENAMULTIEVENTDET and caches the flag; unlike OperMode and GainSelect there is
    ''' no EEPROM gate.
    ''' </summary>
    Public Property MultiEventsPerCycle() As Boolean
        Get
            MultiEventsPerCycle = _MultiEventsPerCycle
        End Get
        Set(ByVal value As Boolean)
            If value Then
                CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.ENAMULTIEVENTDET, ALTERACONTROL.ENAMULTIEVENTDET)
            Else
                CurHdw.SetRegBits(POPREGADDR.ALTCONTROL, ALTERACONTROL.ENAMULTIEVENTDET, 0)
            End If
            _MultiEventsPerCycle = value
        End Set
    End Property

    ''' <summary>
    ''' Undoes the setter's scaling: the cached applied level is divided by the board gain and then
    ''' by RateThrAmpThrGainFctr, so the caller reads back the quantized threshold rather than the
    ''' exact value written.
    ''' </summary>
    Public Property RateThreshold() As Single
        Get
            Dim localresult As Single
            localresult = _RateThreshold / Me.GetChannelGain ' compensate for gain select
            ' scale to output value, incremental value
            RateThreshold = localresult / Single.Parse(popEE.EEGetField(POPEEFLDS.RateThrAmpThrGainFctr))
        End Get
        Set(ByVal value As Single)
            ' Converts the requested threshold to DAC volts by multiplying by the board gain
            ' (preamp excluded, as GetChannelGain is called with its defaults) and
            ' RateThrAmpThrGainFctr, then subtracting RateThrOffset; negative results are clamped
            ' to 0. Any parse or hardware failure is reported and leaves the cache unchanged.
            Try
                'Deal with sign of rate threshold through DAT flag select 

                value = value * GetChannelGain()
                value = value * Single.Parse(popEE.EEGetField(POPEEFLDS.RateThrAmpThrGainFctr))

                ' scale to decimal absolute value
                value = value - Single.Parse(popEE.EEGetField(POPEEFLDS.RateThrOffset))

                If value < 0 Then value = 0

                ' On the later board Popcrn2 quantizes and applies the value itself, and the level
                ' it reports back plus the offset becomes the cached value.
                If Popcorn2Present() Then
                    Popcrn2.RateThreshold = value
                    _RateThreshold = (Popcrn2.RateThreshold + Single.Parse(popEE.EEGetField(POPEEFLDS.RateThrOffset)))
                Else
                    ' Quantizes to the DAC grid: step = DacMax / (Steps - 1). With the defaults
                    ' 1.2 and 256 the step is about 0.0047059 V, so 0.5 V gives 106.25, CShort
                    ' rounds to code 106, and 106 x 0.0047059 = about 0.4988 V is what is applied
                    ' and cached.
                    Dim OfsetMin As Single = 0.0
                    Dim OfsetMax As Single = CSng(popEE.EEGetField(POPEEFLDS.RateThrDacMax))
                    Dim Points As Short = CType(popEE.EEGetField(POPEEFLDS.RateThrDacSteps), Short)
                    Dim Step_Renamed As Single = (OfsetMax - OfsetMin) / (Points - 1)
                    Dim Speckle As Short

                    If Math.Abs(value) < OfsetMin Then value = OfsetMin
                    If Math.Abs(value) > OfsetMax Then value = OfsetMax

                    Speckle = CShort(((Math.Abs(value) - OfsetMin) / Step_Renamed))
                    ' Keeps the code within 0 to Points - 1, the range the step was derived from.
                    If Speckle > Points - 1 Then Speckle = Points - 1

                    ' we want to set the actual value for the speckle. It is not a
                    ' multiple of the step value, however
                    CurHdw.SetRegWord(2208, Speckle Or &H100)
                    ' The rate threshold goes to the same address as the amplitude threshold, and
                    ' differs only by bit &H100 being set in the written word.
                    _RateThreshold = (Speckle * Step_Renamed + OfsetMin + Single.Parse(popEE.EEGetField(POPEEFLDS.RateThrOffset)))
                End If
            Catch ex As Exception
                ExceptionHandler("clsPopcorn:RateThreshold", ex, ErrModID)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Highest DAC voltage referred back through the board gain; unlike the threshold setter, no
    ''' offset is involved.
    ''' </summary>
    Public ReadOnly Property AmpThresholdMax() As Single
        Get
            ' scale to legitimate output value
            AmpThresholdMax = Single.Parse(popEE.EEGetField(POPEEFLDS.AmpThrDacMax)) / GetChannelGain()
        End Get
    End Property
    ''' <summary>
    ''' Same as AmpThresholdMax but also divided by RateThrAmpThrGainFctr, matching the
    ''' RateThreshold getter.
    ''' </summary>
    Public ReadOnly Property RateThresholdMax() As Single
        Get
            RateThresholdMax = Single.Parse(popEE.EEGetField(POPEEFLDS.RateThrDacMax)) / Me.GetChannelGain ' compensate for gain select
            ' scale to output value, incremental value
            RateThresholdMax = RateThresholdMax / Single.Parse(popEE.EEGetField(POPEEFLDS.RateThrAmpThrGainFctr))
        End Get
    End Property

    ''' <summary>
    ''' Returns the cached applied level divided by the board gain, the inverse of the setter's gain
    ''' step.
    ''' </summary>
    Public Property AmpThreshold() As Single
        Get
            AmpThreshold = _AmpThreshold / GetChannelGain()
        End Get
        Set(ByVal value As Single)
            ' Same pipeline as RateThreshold without the rate gain factor: scale by board gain,
            ' subtract AmpThrOffset, clamp at 0, then either delegate to Popcrn2 or quantize to
            ' AmpThrDacMax / (ampThrDacSteps - 1) and write the code to the register without bit
            ' &H100. For example, with board gain 10 a request of 0.05 becomes 0.5 V and code 106.
            Try
                ' compensate for gain select
                value = value * GetChannelGain()
                ' scale to decimal absolute value
                value = value - Single.Parse(popEE.EEGetField(POPEEFLDS.AmpThrOffset))
                If value < 0 Then value = 0

                If Popcorn2Present() Then
                    Popcrn2.AmpThreshold = value
                    _AmpThreshold = (Popcrn2.AmpThreshold + Single.Parse(popEE.EEGetField(POPEEFLDS.AmpThrOffset)))
                Else

                    Dim OfsetMin As Single = 0.0
                    Dim OfsetMax As Single = CSng(popEE.EEGetField(POPEEFLDS.AmpThrDacMax))
                    Dim Points As Short = CType(popEE.EEGetField(POPEEFLDS.ampThrDacSteps), Short)
                    Dim Step_Renamed As Single
                    Dim Speckle As Short

                    Step_Renamed = (OfsetMax - OfsetMin) / (Points - 1)

                    If Math.Abs(value) < OfsetMin Then value = OfsetMin
                    If Math.Abs(value) > OfsetMax Then value = OfsetMax

                    Speckle = CShort(((Math.Abs(value) - OfsetMin) / Step_Renamed))
                    If Speckle > Points - 1 Then Speckle = Points - 1

                    ' we want to set the actual value for the speckle. It is not a
                    ' multiple of the step value, however
                    CurHdw.SetRegWord(2208, Speckle)
                    _AmpThreshold = (Speckle * Step_Renamed + OfsetMin + Single.Parse(popEE.EEGetField(POPEEFLDS.AmpThrOffset)))
                End If
            Catch ex As Exception
                ExceptionHandler("AmpThreshold", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Property Present() As Boolean
        Get
            Present = _Present
        End Get
        Set(ByVal value As Boolean)
            _Present = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the status word and warns the user on buffer-memory overflow; every capture routine
    ''' calls it once after decoding. Exceptions, including those from GetStatus, are reported
    ''' through ExceptionHandler rather than raised.
    ''' </summary>
    Public Function CheckStatus() As Boolean
        Try
            Dim value As Integer = GetStatus()

            If value And ALTERASTATUS.BUFMEMOVERFLOW Then
                gUserMsgBox("Buffer memory overflow!", MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            ExceptionHandler("CheckStatus", ex, ErrModID)
        End Try

    End Function

    ' This function initializes the Popcorn EEPROM by setting all custom fields
    ' And setting the eeprom address of the popcorn board
    Public Sub InitEEPROM()
        ' Builds a fresh EEPROM descriptor on each call, discarding any earlier popEE. Values are
        ' kept as strings and parsed where they are used; with the default Popcorn Mode "1", both
        ' setter gates are open and the low nibble is not 5 or 6, so no CSV dump is written.
        Try
            popEE = New EEPROM()
            With popEE
                .iD = "Popcorn Board EEPROM"
                .Address = &H880& ' custom eeprom address
                .AddItem("Board ID", "POPCORN")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "1000")
                .AddItem("Low Gain", "2")
                .AddItem("High Gain", "10")
                .AddItem("Popcorn Mode", "1")
                .AddItem("Amp Thr Offset (V)", "0")
                .AddItem("Amp Thr DAC Max (V)", "1.2")
                .AddItem("Amp Thr DAC Steps", "256")
                .AddItem("Rate Thr DAC Max (V)", "1.2")
                .AddItem("Rate Thr DAC Steps", "256")
                .AddItem("Rate Thr DELAY (nS)", "15")
                .AddItem("Channel Offset A (V)", "0")
                .AddItem("Channel Offset B (V)", "0")
                .AddItem("Dig/AmpThr Gain Fctr ", "1")
                .AddItem("Rate Thr Offset (V)", "0")
                .AddItem("RateThr/AmpThr Gain Fctr ", "1")
                .AddItem("CRC", "0")
                .AddItem("Digitizer Skip Words", "12")
                .AddItem("Mid Low Gain", "3")
                .AddItem("Mid High Gain", "6")
                .AddItem("Sync Delays (xFF)", "x45")
                .AddItem("HF Dig/Amp Thr Factor", "1.04")
                .AddItem("Low Gain ADC Offset", "0")
                .AddItem("Mid High Gain ADC Offset", "0")
                .AddItem("Mid Low Gain ADC Offset", "0")
                .AddItem("High Gain ADC Offset", "0")
                ' Board revision and serial number are marked protected after the list is cleared,
                ' so only those two fields carry protection.
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {POPEEFLDS.BoardRev, POPEEFLDS.BoardSN})
                ' The CRC field index must point at the "CRC" item; it matches because
                ' POPEEFLDS.BRDCRC sits at position 17 as does the eighteenth AddItem.
                popEE.CRCField = POPEEFLDS.BRDCRC
            End With
            ' Registering the EEPROM with CurHdw happens last, after every field and the CRC index
            ' are set.
            CurHdw.AddEE(popEE)
        Catch ex As Exception
            ExceptionHandler("clsPopcorn:InitEEPROM", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Returns the 16-bit event counter as an unsigned value, so 65535 events read as 65535 and not
    ''' -1. Any exception returns 0, which callers cannot tell apart from an empty count.
    ''' </summary>
    Public Function GetPopcornCount() As Integer
        Try
            ' there are only 16 bits used. If implemented as signed, interesting things
            ' will happen at the count over 16bits ( a negative number). Use unsigned
            ' implementation: convert the short to a ushort and then to an integer
            Return System.BitConverter.ToUInt16(System.BitConverter.GetBytes(CurHdw.GetRegWord(POPREGADDR.eventcnt)), 0)
        Catch
            Return 0
        End Try
    End Function

    Public Sub CaptureWaveform1New(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events() As Integer, _
                                   ByRef TimeoutSec As Object, ByVal tst As Object)
        gUserMsgBox("Capturewaveform1New is not implemented")
    End Sub

    ' not a generic command
    Public Sub CaptureWaveformRaw(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Integer, ByRef ExactSize As Integer, ByRef TimeoutSec As Object)
        Dim buf() As Short = Nothing
        Try
            ReDim events(1, 1)
            ReDim xvals(0)
            ReDim yvals(0)
            Dim i As Integer
            Dim DataVal As Integer
            Dim DataVal1 As Integer
            Dim Piper As Integer
            Dim datumPiper As Short, datHi As Short, datLo As Short
            Dim datHi1 As Integer, datLo1 As Short
            Dim pntr As Integer
            'CircBuffers on Popcorn
            Dim Bit1To10_1 As Integer, Bit11To20_1 As Integer, Bit21To30_1 As Integer
            Dim tmpVal As Integer
            Dim RawOrigin As Single = 0.001953125 'is expressed on fullscale 1024 points /2
            Dim m_asynbufc As Boolean
            Dim m_numbuf As Integer
            pntr = 0
            m_asynbufc = False
            m_numbuf = 0
            CurHdw.GetRegBlockSpecial(POPREGADDR.FIFODATA, buf, BuffSize, 30, m_asynbufc)
            ' Each four words produce six points, so the arrays grow by 1.5 times the buffer's
            ' upper bound; xvals is sized from yvals' new bound, so it ends up slightly larger
            ' before the final trim.
            ReDim Preserve yvals(CInt((UBound(yvals) + UBound(buf) * 1.5)))
            ReDim Preserve xvals(CInt((UBound(yvals) + UBound(buf) * 1.5)))

            ' Steps one four-word group at a time and stops at UBound - 4, so the highest index
            ' read, i + 3, stays inside the buffer.
            For i = 0 To UBound(buf) - 4 Step 4
                'Detect if the data element is overflowed
                If buf(i) And &H8000 Then
                    'Detected 2 events
                    m_numbuf += 1
                    tmpVal = (CInt(datHi) << 15) Or datLo
                    DataVal = tmpVal And &HFFF
                    Piper = tmpVal >> 10 And &HFFF
                    DataVal1 = tmpVal >> 20 And &HFFF
                    datHi1 = (CInt(datumPiper) << 15) Or datLo1
                    Bit1To10_1 = datHi1 And &HFFF
                    Bit11To20_1 = datHi1 >> 10 And &HFFF
                    Bit21To30_1 = datHi1 >> 20 And &HFFF


                    yvals(pntr) = -1 + Piper * RawOrigin
                    xvals(pntr) = pntr

                    yvals(pntr + 1) = -1 + (DataVal) * RawOrigin
                    xvals(pntr + 1) = pntr + 1

                    yvals(pntr + 2) = -1 + (Bit1To10_1) * RawOrigin
                    xvals(pntr + 2) = pntr + 2

                    yvals(pntr + 3) = -1 + (DataVal1) * RawOrigin
                    xvals(pntr + 3) = pntr + 3

                    yvals(pntr + 4) = -1 + (Bit21To30_1) * RawOrigin
                    xvals(pntr + 4) = pntr + 4

                    yvals(pntr + 5) = -1 + (Bit11To20_1) * RawOrigin
                    xvals(pntr + 5) = pntr + 5

                    pntr += 6
                Else
                    datLo = buf(i)
                    datHi = buf(i + 1)
                    datLo1 = buf(i + 2)
                    datumPiper = buf(i + 3)

                    tmpVal = (CInt(datHi) << 15) Or datLo

                    DataVal = tmpVal And &H3FF
                    Piper = tmpVal >> 10 And &H3FF
                    DataVal1 = tmpVal >> 20 And &H3FF


                    datHi1 = (CInt(datumPiper) << 15) Or datLo1
                    Bit1To10_1 = datHi1 And &H3FF
                    Bit11To20_1 = datHi1 >> 10 And &H3FF
                    Bit21To30_1 = datHi1 >> 20 And &H3FF

                    ' Output order within a group: bits 10-19 of the first pair, bits 0-9 of the
                    ' first, bits 0-9 of the second, bits 20-29 of the first, bits 20-29 of the
                    ' second, then bits 10-19 of the second.
                    yvals(pntr) = -1 + Piper * RawOrigin
                    xvals(pntr) = pntr

                    yvals(pntr + 1) = -1 + (DataVal) * RawOrigin
                    xvals(pntr + 1) = pntr + 1

                    yvals(pntr + 2) = -1 + (Bit1To10_1) * RawOrigin
                    xvals(pntr + 2) = pntr + 2

                    yvals(pntr + 3) = -1 + (DataVal1) * RawOrigin
                    xvals(pntr + 3) = pntr + 3

                    yvals(pntr + 4) = -1 + (Bit21To30_1) * RawOrigin
                    xvals(pntr + 4) = pntr + 4

                    yvals(pntr + 5) = -1 + (Bit11To20_1) * RawOrigin
                    xvals(pntr + 5) = pntr + 5

                    pntr += 6

                End If
            Next

            CheckStatus()

            ' ReDim to pntr keeps pntr + 1 elements, so the arrays end one zero element past the
            ' last point written, while ExactSize reports exactly the pntr points decoded.
            ReDim Preserve yvals(pntr)
            ReDim Preserve xvals(pntr)
            ExactSize = pntr

        Catch ex As Exception
            ExceptionHandler("clsPopcorn:CaptureWaveformRaw", ex, ErrModID)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reads one sample per word from FIFODRCT: normally the low 10 bits, but a word with bit 15
    ''' set is used whole as a negative Short. The converted value is then clamped: above +1 V the
    ''' code becomes 1024 (+1 V), below -1 V it becomes 0 (-1 V); for example a flagged word of
    ''' -32000 gives -63.5 V and is clamped to -1 V.
    ''' </summary>
    Public Sub CaptureWaveformRawFifo(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Integer, ByRef ExactSize As Integer, ByRef TimeoutSec As Object)
        Dim buf() As Short = Nothing
        Try
            ReDim events(1, 1)
            ReDim xvals(0)
            ReDim yvals(0)
            Dim datHi As Short
            Dim i As Integer
            Dim j As Integer
            Dim PiperVal As Integer
            Dim RawOrigin As Single = 0.001953125 'is expressed on fullscale 1024 points /2

            ' The arrays start at 100001 elements and then grow by another 1.5 times the buffer
            ' bound, so the loop cannot outrun them for any buffer size.
            ReDim yvals(100000)
            ReDim xvals(100000)
            j = 0
            Dim m_asynbufc As Boolean
            Dim m_numbuf As Integer
            m_asynbufc = False
            m_numbuf = 0
            CurHdw.GetRegBlockSpecial(POPREGADDR.FIFODRCT, buf, BuffSize, 30, m_asynbufc)
            ReDim Preserve yvals(CInt((UBound(yvals) + UBound(buf) * 1.5)))
            ReDim Preserve xvals(CInt((UBound(yvals) + UBound(buf) * 1.5)))

            ' Stops at UBound - 1, so the last word of the block is not converted.
            For i = 0 To UBound(buf) - 1
                datHi = buf(i)
                If buf(i) And &H8000 Then
                    'Detected 2 events
                    m_numbuf += 1
                    PiperVal = datHi
                Else
                    PiperVal = datHi And 1023
                End If

                If (-1 + PiperVal * RawOrigin) > 1 Then
                    PiperVal = 1024
                ElseIf (-1 + PiperVal * RawOrigin) < -1 Then
                    PiperVal = 0
                End If


                yvals(j) = -1 + PiperVal * RawOrigin
                xvals(j) = j
                j += 1
            Next


            CheckStatus()
            ' As in CaptureWaveformRaw, the trimmed arrays keep one element past the last point,
            ' and ExactSize holds the count written.
            ReDim Preserve yvals(j)
            ReDim Preserve xvals(j)
            ExactSize = j

        Catch ex As Exception
            ExceptionHandler("clsPopcorn:CaptureWaveformRawFIFO", ex, ErrModID)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Smallest amplitude step referred to the input in microvolts: one DAC step in volts times 1e6
    ''' divided by the full gain including the preamp. With DacMax 1.2, 256 steps and a total gain
    ''' of 1000, the step is 1.2 / 255 = 0.0047059 V, giving about 4.7 uV. On the earlier board the
    ''' fields come from the global Popcrn instance's EEPROM rather than this object's popEE.
    ''' </summary>
    Public Function GetAmpThresholdResolution() As Single
        Dim datasteps As Single
        If Popcorn2Present() = False Then
            datasteps = Single.Parse(Popcrn.popEE.EEGetField(POPEEFLDS.AmpThrDacMax)) / (Single.Parse(Popcrn.popEE.EEGetField(POPEEFLDS.ampThrDacSteps)) - 1)
        Else
            datasteps = Popcrn2.GetAmpThresholdResolution()
        End If
        GetAmpThresholdResolution = 1000000.0 * datasteps / GetChannelGain(True)
    End Function
    ''' <summary>
    ''' Same calculation for the rate DAC, without the RateThrAmpThrGainFctr factor; the step is
    ''' computed in Double and the result narrowed to Single on return.
    ''' </summary>
    Public Function GetRateThresholdResolution() As Single
        Dim datasteps As Double
        If Popcorn2Present() = False Then
            datasteps = CDbl(Popcrn.popEE.EEGetField(POPEEFLDS.RateThrDacMax)) / (CDbl(Popcrn.popEE.EEGetField(POPEEFLDS.RateThrDacSteps)) - 1)
        Else
            datasteps = Popcrn2.GetRateThresholdResolution()
        End If
        GetRateThresholdResolution = 1000000 * datasteps / GetChannelGain(True)
    End Function

    ''' <summary>
    ''' Number of samples a scan may hold; the capture routines use it as CapscanSamples to decide
    ''' which segments can shrink the per-curve length.
    ''' </summary>
    Public Function MAXDATASAMPLES() As Single
        If Popcorn2Present() Then
            MAXDATASAMPLES = Popcrn2.MAXDATASAMPLES()
        Else
            MAXDATASAMPLES = 40000
        End If
    End Function

    ' default speed is 160 kHz
    Public Function GetDigAmpFactor(Optional ByVal curSampleRate As Single = 0.0) As Double
        If curSampleRate = 0 Then
            If Popcorn2Present() Then
                curSampleRate = Popcrn2.SamplingRate
            Else
                curSampleRate = 160
            End If
        End If
        If curSampleRate = 160 Then
            Return popEE.EEGetField(POPEEFLDS.DigAmpThrGainFctr)
        Else
            Return popEE.EEGetField(POPEEFLDS.HFDigAmpFactor)
        End If
    End Function

    ''' <summary>
    ''' Hidden from COM because it takes iPopTest; CaptureWaveformNew is the COM-facing entry. It
    ''' makes two passes over one FIFODATA block: the first finds every event header, records its
    ''' counter and low 4 bits in events, and finds the shortest segment length and the last header
    ''' position; the second unpacks each segment into its own fixed-length slot of xvals and yvals.
    ''' The slot length is returned in ExactSize and the curve count is written to tst.TotCurves.
    ''' </summary>
    <ComVisible(False)> _
    Public Sub CaptureWaveformNewTSafe(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Integer, ByRef ExactSize As Integer, ByVal TimeoutSec As Short, ByVal tst As iPopTest)
        ' **** combination 1st and second tests. Only the main ram and required bits are saved
        Dim CurHorizOffset As Single
        Dim piperoflw As Integer
        Dim buf() As Short = Nothing
        Dim u, v, w, x, y, z As UInt32
        Dim i, j, l, m As Integer
        Dim k As Short
        Dim data(5) As Integer
        Dim sw1 As New CStopWatchMM
        Dim sampoffcnt As Integer
        Dim skpwrds As Short 'number of short words skipped per sample point
        Dim skpsmpls As Short 'number of samples skipped per sample point
        Dim overflow As Boolean
        Dim chunklen As Integer
        Dim Lval, rawGain, HorizOffset, horizDif As Single
        Dim curhorizval As Integer
        Dim ourfilestream As StreamWriter = Nothing
        Dim schrev As Integer
        Dim RawOffset(5) As Single
        Dim numevents As Integer = 0
        Dim savedata As Boolean
        Dim posindex As Integer

        ' The low nibble of PopcornMode acts as a debug selector: 5 or 6 writes each decoded group
        ' as raw code pairs to TESTFILE.csv under AppDataUserPath, overwriting the file on each
        ' call.
        Dim usercln As Short = Short.Parse(popEE.EEGetField(POPEEFLDS.PopcornMode)) And &HF
        Dim writefile As Boolean = usercln = 5 Or usercln = 6

        ' 4-5-99, cahnge to always used full length. We may change this in the future
        ' If it causes problems
        Dim CapscanSamples As Single

        CapscanSamples = MAXDATASAMPLES()
        Dim ReadDuration As Single = tst.ReadDuration
        Dim DelayDuration As Single = tst.DelayDuration
        Dim AcquireBeforeDelay As Boolean = tst.AcquireDuringDelay

        Try
            ' An incoming ExactSize of -1 lets the measured segment length decide the slot size;
            ' any other value forces the slot length computed from the test's durations.
            savedata = ExactSize <> -1 ' turn on savedata if savemem=true

            ' Sample period of one packed sample; 0.00625 equals 1/160, the same 160 rate
            ' GetDigAmpFactor assumes for the earlier board.
            If Popcorn2Present() Then
                HorizOffset = 1 / Popcrn2.SamplingRate
            Else
                HorizOffset = 0.00625
            End If

            If writefile Then _
               ourfilestream = New StreamWriter(AppDataUserPath & "\TESTFILE.csv", False)

            ' ** now it is possible the data is raw. Don't scale it in that case

            If TimeoutSec < 0 Then
                rawGain = (1) ' gainfctr raw value 
                Lval = -512
                horizDif = 1
            Else
                ' Scaled output in microvolts at the input: y = (-1 + code / 512 + offset) / (gain
                ' x |dig factor| / 1e6). For example code 768 with zero offset is 0.5 V, and with
                ' a total gain of 100 becomes 5000 uV. Schematic revisions L to P negate the 1e6
                ' and so invert the sign.
                Dim Rval1 As Single
                Rval1 = (1000000.0#)
                schrev = Asc(GetSchRev(popEE.EEGetField(POPEEFLDS.BoardRev)))
                If schrev >= 76 And schrev < 81 Then Rval1 = -1 * Rval1 ' schematic revisions "L" to "P"
                rawGain = (GetChannelGain(True) * Math.Abs(GetDigAmpFactor()) / Rval1) ' gain factors for LL G1
                ' Offsets are assigned per position in a six-sample group: channel A's offset to
                ' positions 0, 2 and 4, channel B's to 1, 3 and 5, following the interleaved
                ' unpacking below.
                RawOffset(0) = Me.ADCOffsetV(True)
                RawOffset(1) = Me.ADCOffsetV(False)
                RawOffset(2) = RawOffset(0)
                RawOffset(4) = RawOffset(0)
                RawOffset(3) = RawOffset(1)
                RawOffset(5) = RawOffset(1)
                Lval = -1
                horizDif = 0.001953125
            End If

            ReDim yvals(0)
            ReDim xvals(0)
            j = 0
            posindex = -1
            sampoffcnt = 0
            overflow = False

            ' Header words skipped after each event and the matching sample shift: every four
            ' words carry six samples, so the default 12 skipped words give 6 x (12 \ 4) = 18
            ' samples of time offset on the x axis.
            skpwrds = Short.Parse(popEE.EEGetField(POPEEFLDS.SkpWrds))
            skpsmpls = CShort(6 * (skpwrds \ 4))   ' 6 words for every 4 is the number of
            ' samples skipped. This selects until the first point after eoc

            ExactSize = CType(Int(DelayDuration / HorizOffset) * Math.Abs(CInt(AcquireBeforeDelay = True)) + Int(ReadDuration / HorizOffset) - 1.5 * skpwrds, Integer)
            ExactSize = 6 * (ExactSize \ 6)

            CurHdw.GetRegBlockSpecial(POPREGADDR.FIFODATA, buf, BuffSize, 30, overflow)

            i = 0
            ' Starts at an upper bound and only ever shrinks to the shortest segment seen, so
            ' every segment fits the same slot length.
            curhorizval = 67500
            j = 0
            l = 0

            ' get buffer
            ' you want to copy the full path region into array
            For i = 0 To UBound(buf)
                If l = 0 Then
                    'skip dummy or invalid words
                    i += skpwrds
                End If

                ' A header is any word with bit 15 set. piperoflw is overwritten on each header,
                ' so after the pass it marks the last data word before the final header and bounds
                ' the second pass.
                If buf(i) And &H8000 Then

                    ' event line is identified by bit 16 (-32768) set
                    ' but also need a pair of events in sequence 
                    ' if last event then its a read error
                    piperoflw = i - skpwrds - 1

                    ' Segment length in samples is 6 x (l \ 4); for example l = 93 gives 23
                    ' groups, or 138 samples. Only headers within the first CapscanSamples worth
                    ' of buffer, or the very first header, may shrink the length.
                    If ((i \ 4) * 6 < CapscanSamples Or posindex = -1) AndAlso 6 * (l \ 4) < curhorizval Then _
                       curhorizval = (l \ 4) * 6


                    ' The following code handles the event words
                    z = CUInt(buf(i + 1) And &H1F) << 11
                    u = CUInt(buf(i) And &H7FFF&)
                    ' event counter
                    x = z Or (u >> 4)

                    posindex += 1
                    ReDim Preserve events(1, posindex)

                    events(0, posindex) = CInt(x And &HFFFF&)
                    ' You need the short of the event counter, datval and pipervalue
                    ' in order to be able to do the right cropping of the arrays
                    ' for each curve
                    events(1, posindex) = CInt(u And 15)
                    ' Only headers with a non-zero counter count as curves.
                    If events(0, posindex) > 0 Then numevents += 1

                    sampoffcnt = 0

                    ' Steps past a run of consecutive header words; 20 in a row is treated as the
                    ' end of valid data, which sets overflow and ends the pass early. The message
                    ' appears only when j exceeds 393216.
                    While ((buf(i) And &H8000&) <> 0) And i < UBound(buf) - 4
                        i += 1
                        sampoffcnt += 1
                        If sampoffcnt >= 20 Then
                            If j > 393216 Then
                                gUserMsgBox("Unexpected end of test detected")
                            End If

                            overflow = True
                            Exit For
                        End If

                    End While

                    ' After a header run, counting restarts at 1 and the skip words are stepped
                    ' over before data resumes.
                    l = 1
                    i += skpwrds
                Else
                    l += 1
                End If
            Next

            If savedata Then _
                curhorizval = ExactSize

            ' One slot per recorded event, each as long as the larger of the expected and measured
            ' lengths, so yvals holds (events x slot) points.
            ReDim yvals(((UBound(events, 2) + 1) * Math.Max(ExactSize, curhorizval)) - 1)
            ReDim xvals(UBound(yvals))

            i = 0
            j = 0

            ' Second pass: for each segment, skip the header's skip words, copy up to one slot of
            ' groups, pad j to the next slot, then move past the next header run.
            While i <= UBound(buf) And piperoflw >= 0

                ' you want to copy the full path region into array
                i += skpwrds

                ' A segment ending before the last header is copied at full slot length; otherwise
                ' only the groups left before piperoflw are copied.
                If i + (curhorizval \ 6) * 4 < piperoflw Then
                    chunklen = curhorizval - 1
                Else
                    chunklen = 6 * ((piperoflw - i) \ 4)
                End If

                ' Each iteration consumes four words and writes six points; bit 15 of every data
                ' word is masked off before the two 30-bit values are formed.
                For m = 0 To chunklen Step 6
                    u = CUInt((buf(i) And &H7FFF&))
                    w = CUInt((buf(i + 1) And &H7FFF&))
                    y = CUInt((buf(i + 2) And &H7FFF&))
                    z = CUInt((buf(i + 3) And &H7FFF&))

                    ' event counter
                    v = (w << 15) Or u
                    ' event counter
                    x = (z << 15) Or y

                    data(1) = CInt(v And CUInt(&H3FF&))
                    data(0) = CInt((v >> 10) And CUInt(&H3FF&))      ' pipervals
                    data(3) = CInt((v >> 20) And CUInt(&H3FF&))
                    data(2) = CInt(x And CUInt(&H3FF&))
                    data(5) = CInt(((x >> 10) And CUInt(&H3FF&)))
                    data(4) = CInt((x >> 20) And CUInt(&H3FF&))

                    For k = 0 To 5
                        ' Time of each point: (position in segment + skipped samples) x sample
                        ' period; with 18 skipped samples and period 0.00625 the first point sits
                        ' at 0.1125.
                        xvals(j + k) = ((m + k + skpsmpls) * HorizOffset + CurHorizOffset)
                        yvals(j + k) = (((Lval + data(k) * horizDif + (RawOffset(k))) / rawGain))
                    Next

                    If writefile Then
                        ourfilestream.WriteLine(data(0).ToString & "," & data(1).ToString)
                        ourfilestream.WriteLine(data(2).ToString & "," & data(3).ToString)
                        ourfilestream.WriteLine(data(4).ToString & "," & data(5).ToString)
                    End If
                    i += 4
                    j += 6

                Next

                ' After the inner loop, the element at index j - m is checked and a zero x there
                ' is replaced by 0.001.
                If xvals(j - m) = 0 Then
                    xvals(j - m) = 0.001
                End If

                ' Protect from internal buffer overflow if
                ' size is not known
                If ExactSize > curhorizval Then j += ExactSize - curhorizval

                ' Advances to the next header word, then steps over its run with the same 20-word
                ' limit as the first pass.
                While ((buf(i) And &H8000&) = 0)
                    i += 1
                End While

                sampoffcnt = 0

                While ((buf(i) And &H8000&) <> 0) And i < UBound(buf)

                    i += 1
                    sampoffcnt += 1
                    If sampoffcnt >= 20 Then
                        If j > 393216 Then
                            gUserMsgBox("Unexpected end of test detected")
                        End If

                        overflow = True
                        GoTo END_CAPTURE
                    End If

                End While

            End While
END_CAPTURE:
            CheckStatus()

            ' On main-memory overflow two curves are dropped from the count.
            Dim poststatus As Integer = GetStatus()
            ' Returned to the caller as the slot length used, so curve n occupies indexes n x
            ' ExactSize onward.
            ExactSize = Math.Max(ExactSize, curhorizval)
            If poststatus And ALTERASTATUS.MAINMEMOVERFLOW Then _
                numevents = numevents - 2

        Catch ex As Exception

            ExceptionHandler("CaptureWaveformNew ", ex, ErrModID)
            Exit Sub
        Finally
            ' Runs even after an exception, so TotCurves always receives the count reached so far
            ' and the CSV file is closed.
            tst.TotCurves = numevents
            If ourfilestream IsNot Nothing Then _
                ourfilestream.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Offset added to raw ADC volts. A gainsel of -1 means the cached GainSelect. On the later
    ''' board Popcrn2 returns the offset for the gain selection and AnB is not used; on the earlier
    ''' board gainsel is not used and AnB picks ChanOffsetA or ChanOffsetB.
    ''' </summary>
    Private Function ADCOffsetV(ByVal AnB As Boolean, Optional ByVal gainsel As Short = -1) As Single
        If gainsel = -1 Then gainsel = Me.GainSelect
        If Me.Popcorn2Present Then
            ADCOffsetV = Popcrn2.ADCOffsetV(gainsel)
        Else
            Dim neweedata As POPEEFLDS
            If AnB Then
                neweedata = (POPEEFLDS.ChanOffsetA)
            Else
                neweedata = (POPEEFLDS.ChanOffsetB)
            End If
            ADCOffsetV = Single.Parse(popEE.EEGetField(neweedata))

        End If
    End Function

    ''' <summary>
    ''' Same two-pass decode as CaptureWaveformNewTSafe, driven by DiagVector instead of TimeoutSec
    ''' and ExactSize: bit 0 selects raw codes and bit 1 keeps the measured segment length. It
    ''' returns the slot length per curve and writes the curve count to tst.TotCurves. Setup, scan
    ''' and copy each have their own Try, so a failure in one stage is reported and the next still
    ''' runs.
    ''' </summary>
    <ComVisible(False)> _
    Function CapturePopcornTSafe(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Integer, ByVal tst As iPopTest, Optional ByVal DiagVector As Short = 0) As Integer
        Dim posindex As Integer
        Dim skpwrds As Short 'number of short words skipped per sample point
        Dim skpsmpls As Short 'number of samples skipped per sample point
        Dim Lval, rawGain, HorizOffset, horizDif As Single
        Dim NumSamples As Integer
        Dim CurHorizOffset As Single
        Dim piperoflw, numevents As Integer
        Dim buf() As Short = Nothing
        Dim u, v, w, x, y, z As UInt32
        Dim i, j, lastcount, m As Integer
        Dim k As Short
        Dim data(5) As Integer
        Dim sw1 As New CStopWatchMM
        Dim myevtcnt As Integer
        Dim sampoffcnt As Integer
        Dim overflow As Boolean
        Dim chunklen As Integer
        Dim ourfilestream As StreamWriter = Nothing
        Dim schrev As Integer
        Dim RawOffset(5) As Single
        Dim numcurves As Integer = 0
        Dim devcode As Short = 5
        Dim usercln As Short
        Dim savedata As Boolean
        ' devcode 5 is the PopcornMode field index, so this is the same low-nibble selector as
        ' elsewhere; here a value of 5 or 6 means only that the CSV dump is written.
        usercln = Short.Parse(popEE.EEGetField(devcode)) And &HF
        savedata = usercln = 5 Or usercln = 6
        sw1.Reset()

        ' begin initialize with real numbers

        Dim CapscanSamples As Single

        CapscanSamples = MAXDATASAMPLES()
        Dim AcquireBeforeDelay As Boolean = tst.AcquireDuringDelay

        Try
            If Popcorn2Present() Then
                HorizOffset = 1 / Popcrn2.SamplingRate
            Else
                HorizOffset = 0.00625
            End If

            If savedata Then _
                ourfilestream = New StreamWriter(AppDataUserPath & "\TESTFILE.csv", False)

            ' DiagVector bit 0 chooses raw codes centered on 512; otherwise the same microvolt
            ' scaling and per-position A/B offsets as CaptureWaveformNewTSafe are used.
            If (DiagVector And 1) <> 0 Then
                rawGain = (1) ' gainfctr raw value 
                Lval = -512
                horizDif = 1
            Else
                Dim Rval1 As Single
                Rval1 = (1000000.0#)
                schrev = Asc(GetSchRev(popEE.EEGetField(POPEEFLDS.BoardRev)))
                If schrev >= 76 And schrev < 81 Then Rval1 = -1 * Rval1 ' schematic revisions "L" to "P"
                rawGain = (GetChannelGain(True) * Math.Abs(GetDigAmpFactor()) / Rval1) ' gain factors for LL G1
                RawOffset(0) = Me.ADCOffsetV(True)
                RawOffset(1) = Me.ADCOffsetV(False)
                RawOffset(2) = RawOffset(0)
                RawOffset(4) = RawOffset(0)
                RawOffset(3) = RawOffset(1)
                RawOffset(5) = RawOffset(1)
                Lval = -1
                horizDif = 0.001953125
            End If

            ReDim yvals(0)
            ReDim xvals(0)
            j = 0
            posindex = -1
            sampoffcnt = 0
            overflow = False

            skpwrds = Short.Parse(popEE.EEGetField(POPEEFLDS.SkpWrds))
            skpsmpls = CShort(6 * (skpwrds \ 4))   ' 6 words for every 4 is the number of
            ' samples skipped. This selects until the first point after eoc

            If Not AcquireBeforeDelay Then CurHorizOffset += tst.DelayDuration

            ' numevents holds the expected samples per curve, not an event count: the same
            ' duration formula as ExactSize elsewhere, rounded down to a multiple of 6 and then
            ' raised by one group. For example 142 becomes 138 and then 144.
            numevents = CInt(Int(tst.DelayDuration / HorizOffset) * Math.Abs(CInt(AcquireBeforeDelay = True)) + Int(tst.ReadDuration / HorizOffset) - 1.5 * skpwrds)
            numevents = (numevents \ 6) * 6
            numevents += 6

            CurHdw.GetRegBlockSpecial(POPREGADDR.FIFODATA, buf, BuffSize, 30, overflow)
        Catch ex As Exception
            ExceptionHandler("CapturePopcorn ", ex, ErrModID)

        End Try

        Try
            i = 0
            ' Upper bound that shrinks to the shortest segment found by the scan.
            NumSamples = 67500
            j = 0
            lastcount = 0

            ' Scan pass over the buffer; unlike the For loop in CaptureWaveformNewTSafe, i is
            ' advanced explicitly at the end of each iteration.
            While i <= UBound(buf) And piperoflw >= 0

                ' you want to copy the full path region into array
                If lastcount = 0 Then _
                    i += skpwrds

                ' piperoflw is overwritten on each header, so after the scan it marks the last
                ' data word before the final header.
                If buf(i) And &H8000 Then

                    ' event line is identified by bit 16 (-32768) set
                    ' but also need a pair of events in sequence 
                    ' if last event then its a read error
                    piperoflw = i - 1 - skpwrds

                    If ((i \ 4) * 6 < CapscanSamples Or posindex = -1) AndAlso 6 * (lastcount \ 4) < NumSamples Then _
                       NumSamples = (lastcount \ 4) * 6


                    ' The following code handles the event words
                    u = CUInt((buf(i) And &H7FFF&))
                    z = CUInt((buf(i + 1) And &H1F&)) << 11

                    ' event counter
                    myevtcnt = CInt(z Or (u >> 4))

                    posindex += 1
                    ReDim Preserve events(1, posindex)

                    events(0, posindex) = CInt(myevtcnt And &HFFFF&)
                    ' You need the short of the event counter, datval and pipervalue
                    ' in order to be able to do the right cropping of the arrays
                    ' for each curve
                    events(1, posindex) = CInt(u And 15)
                    If events(0, posindex) > 0 Then numcurves += 1

                    sampoffcnt = 0

                    While ((buf(i) And &H8000&) <> 0) And i < UBound(buf) - 4
                        i += 1
                        sampoffcnt += 1
                        If sampoffcnt >= 20 Then
                            If j > 393216 Then
                                gUserMsgBox("Unexpected end of test detected")
                            End If

                            overflow = True
                            GoTo END_SCAN
                        End If
                    End While

                    lastcount = 1
                    i += skpwrds
                Else
                    lastcount += 1
                End If
                i += 1
            End While
END_SCAN:
        Catch ex As Exception
            ExceptionHandler("CapturePopcorn ", ex, ErrModID)
        End Try

        Try
            ' Unless DiagVector bit 1 is set, the measured shortest segment is replaced by the
            ' length expected from the test's durations.
            If (DiagVector And 2) = 0 Then
                NumSamples = numevents
            End If

            ' One slot per event, sized by the larger of the expected and measured lengths.
            ReDim yvals(((UBound(events, 2) + 1) * Math.Max(numevents, NumSamples)) - 1)
            ReDim xvals(UBound(yvals))

            i = 0
            j = 0

            While (i <= UBound(buf))

                i += skpwrds
                ' Full slot when the segment ends before the last header; otherwise the groups
                ' remaining before piperoflw.
                If (i + (NumSamples \ 6) * 4 < piperoflw) Then
                    chunklen = NumSamples - 1
                Else
                    chunklen = CInt(((piperoflw - i) \ 4) * 6)
                End If

                For m = 0 To chunklen Step 6
                    u = CUInt((buf(i) And &H7FFF&))
                    v = CUInt((buf(i + 1) And &H7FFF&))
                    y = CUInt((buf(i + 2) And &H7FFF&))
                    z = CUInt((buf(i + 3) And &H7FFF&))

                    ' event counter
                    w = (v << 15) Or u
                    ' event counter
                    x = (z << 15) Or y

                    data(1) = CInt(w And CUInt(&H3FF&))
                    data(0) = CInt((w >> 10) And CUInt(&H3FF&))      ' pipervals
                    data(3) = CInt((w >> 20) And CUInt(&H3FF&))
                    data(2) = CInt(x And CUInt(&H3FF&))
                    data(5) = CInt(((x >> 10) And CUInt(&H3FF&)))
                    data(4) = CInt((x >> 20) And CUInt(&H3FF&))

                    For k = 0 To 5
                        ' x starts from the skipped-sample offset plus CurHorizOffset, the delay
                        ' shift set above.
                        xvals(j + k) = ((m + k + skpsmpls) * HorizOffset + CurHorizOffset)
                        yvals(j + k) = (((Lval + data(k) * horizDif + (RawOffset(k))) / rawGain))
                    Next

                    If savedata = True Then
                        ourfilestream.WriteLine(data(0).ToString & "," & data(1).ToString)
                        ourfilestream.WriteLine(data(2).ToString & "," & data(3).ToString)
                        ourfilestream.WriteLine(data(4).ToString & "," & data(5).ToString)
                    End If

                    i += 4
                    j += 6

                Next

                If xvals(j - m) = 0 Then
                    xvals(j - m) = 0.001
                End If

                ' Protect from internal buffer overflow if
                ' size is not known
                If numevents > NumSamples Then j += (numevents - NumSamples)

                While ((buf(i) And &H8000&) = 0)
                    i += 1
                End While

                sampoffcnt = 0

                ' Steps over a run of header words; 20 in a row ends the copy as overflow.
                While ((buf(i) And &H8000&) <> 0) And i < UBound(buf)

                    i += 1
                    sampoffcnt += 1
                    If sampoffcnt >= 20 Then
                        If j > 393216 Then
                            gUserMsgBox("Unexpected end of test detected")
                        End If

                        overflow = True
                        GoTo END_CAPTURE
                    End If

                End While

            End While
END_CAPTURE:
            CheckStatus()

            Dim poststatus As Integer = GetStatus()
            ' The returned slot length is the larger of the expected and measured lengths,
            ' matching how yvals was sized.
            numevents = Math.Max(numevents, NumSamples)
            ' Main-memory overflow removes two curves from the reported count.
            If poststatus And ALTERASTATUS.MAINMEMOVERFLOW Then _
                numcurves = numcurves - 2

        Catch ex As Exception
            ExceptionHandler("CapturePopcorn2 ", ex, ErrModID)
        End Try
        CapturePopcornTSafe = numevents
        tst.TotCurves = numcurves
        If ourfilestream IsNot Nothing Then _
            ourfilestream.Close()

    End Function

    ''' <summary>
    ''' Single-pass capture of fixed-length bursts from FIFODATA. Each header starts a curve, and up
    ''' to ExactSize samples follow it, where ExactSize is derived from usec minus the skipped-word
    ''' allowance. Samples are unpacked six per four words and scaled to microvolts, with A and B
    ''' offsets alternating by position. x restarts at each header, so the curves overlay on one
    ''' time axis.
    ''' </summary>
    Public Sub CaptureBurst(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Integer, ByRef ExactSize As Integer, ByRef TimeoutSec As Object, ByRef usec As Single)
        Dim kincr As Integer
        Dim buf() As Short = Nothing
        Dim ourfilestream As StreamWriter = Nothing
        Try

            Dim dtal, dtah, data2l, data2h As Short
            Dim i, j, sampoffcnt As Integer
            Dim pipersum, myevtcnt As Integer
            Dim posindex As Integer

            Dim skpwrds As Short
            Dim HorizOffset As Single
            Dim RawGain, HorizDiff As Single

            Dim usercln As Short
            Dim Bit1To10, Bit11To20, Bit21To30 As Integer
            Dim Bit1To10_1, Bit11To20_1, Bit21To30_1 As Integer

            Dim foundevent, overflow As Boolean
            Dim VertOffset As Single
            Dim VertOffset1 As Single
            Dim schrev As Integer

            If Popcorn2Present() Then
                HorizOffset = 1 / Popcrn2.SamplingRate
            Else
                HorizOffset = 0.00625
            End If
            ' A low nibble of 5 or 6 in PopcornMode turns on the CSV dump of raw code pairs.
            usercln = Short.Parse(popEE.EEGetField(POPEEFLDS.PopcornMode)) And &HF
            If usercln = 5 Or usercln = 6 Then _
                   ourfilestream = New StreamWriter(AppDataUserPath & "\TESTFILE.csv", False)


            Dim Rval1 As Single
            Rval1 = (1000000.0#)
            schrev = Asc(GetSchRev(popEE.EEGetField(POPEEFLDS.BoardRev)))
            If schrev >= 76 And schrev < 81 Then Rval1 = -1 * Rval1 ' schematic revisions "L" to "P"
            ' Unlike the other routines, RawGain here excludes the 1e6 factor; each sample is
            ' divided by RawGain and then multiplied by Rval1, which gives the same microvolt
            ' result with the sign inversion for revisions L to P.
            RawGain = (GetChannelGain(True) * Math.Abs(GetDigAmpFactor())) ' gain factors for LL G1
            VertOffset = ADCOffsetV(True)
            VertOffset1 = ADCOffsetV(False)

            HorizDiff = 0.001953125
            ReDim yvals(0)
            ReDim xvals(0)

            j = 0
            posindex = -1
            sampoffcnt = 0
            foundevent = False
            overflow = False
            skpwrds = Short.Parse(popEE.EEGetField(POPEEFLDS.SkpWrds))
            ' Samples per burst: usec / period minus 1.5 per skipped word, rounded down to a
            ' multiple of 6. With usec 1, period 0.00625 and 12 skip words: 160 - 18 = 142, giving
            ' 138.
            ExactSize = CType(Int(usec / HorizOffset) - 1.5 * skpwrds, Integer)
            ExactSize = Int(ExactSize \ 6) * 6
            CurHdw.GetRegBlockSpecial(POPREGADDR.FIFODATA, buf, BuffSize, 30, overflow)

            ReDim yvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            ReDim xvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            ' Stops four words short of the end so the four-word group reads stay inside the
            ' buffer.
            For i = 0 To UBound(buf) - 4
                ' Skip words are stepped over while j is still 0, that is, until the first data
                ' group has been written.
                If j = 0 Then i += skpwrds
                ' foundevent stops a second header from being taken as a new curve until a data
                ' group has been decoded in between.
                If (buf(i) And &H8000) <> 0 And Not foundevent Then
                    foundevent = True
                    kincr = 0 ' restart the datum count

                    dtah = buf(i + 1) And &H1F
                    dtal = buf(i) And &H7FFF
                    ' now string data together and extract the number of events.
                    myevtcnt = (dtal >> 4) Or (dtah << 11)

                    posindex += 1
                    ReDim Preserve events(1, posindex)

                    events(0, posindex) = myevtcnt And &HFFFF
                    ' You need the short of the event counter, datval and pipervalue
                    ' in order to be able to do the right cropping of the arrays
                    ' for each curve
                    events(1, posindex) = dtal And 15

                    ' sampoffcnt is reset only in the data branch, so the 20-word limit counts
                    ' header words since the last data group.
                    While (buf(i) And &H8000) <> 0 And i < UBound(buf) - 4
                        i += 1
                        sampoffcnt += 1
                        ' secure end of while loop
                        If sampoffcnt >= 20 Then
                            If j > 393216 Then
                                gUserMsgBox("Unexpected end of test detected")
                            End If

                            overflow = True
                            GoTo END_CAPTURE
                        End If
                    End While
                    ' Subtracts one because the For statement adds one more on the next iteration.
                    i += skpwrds - 1
                ElseIf (kincr < ExactSize) Then
                    sampoffcnt = 0
                    foundevent = False
                    dtal = buf(i)
                    data2l = buf(i + 1)
                    dtah = buf(i + 2)

                    data2h = buf(i + 3)

                    pipersum = (CInt(data2l) << 15) Or dtal

                    Bit1To10 = pipersum And &H3FF
                    Bit11To20 = (pipersum >> 10) And &H3FF
                    Bit21To30 = (pipersum >> 20) And &H3FF


                    pipersum = (CInt(data2h) << 15) Or dtah
                    Bit1To10_1 = pipersum And &H3FF
                    Bit11To20_1 = (pipersum >> 10) And &H3FF
                    Bit21To30_1 = (pipersum >> 20) And &H3FF


                    ' Channel A offset goes to positions 0, 2 and 4 and channel B to 1, 3 and 5; x
                    ' adds 1.5 samples per skipped word, so with 12 skip words the first point is
                    ' at 18 periods.
                    yvals(j) = (-1 + Bit11To20 * HorizDiff + VertOffset) / RawGain * Rval1
                    xvals(j) = ((kincr + skpwrds * 1.5) * HorizOffset)

                    yvals(j + 1) = (-1 + Bit1To10 * HorizDiff + VertOffset1) / RawGain * Rval1
                    xvals(j + 1) = ((kincr + 1 + skpwrds * 1.5) * HorizOffset)

                    yvals(j + 2) = (-1 + Bit1To10_1 * HorizDiff + VertOffset) / RawGain * Rval1
                    xvals(j + 2) = ((kincr + 2 + skpwrds * 1.5) * HorizOffset)

                    yvals(j + 3) = (-1 + Bit21To30 * HorizDiff + VertOffset1) / RawGain * Rval1
                    xvals(j + 3) = ((kincr + 3 + skpwrds * 1.5) * HorizOffset)

                    yvals(j + 4) = (-1 + Bit21To30_1 * HorizDiff + VertOffset) / RawGain * Rval1
                    xvals(j + 4) = ((kincr + 4 + skpwrds * 1.5) * HorizOffset)

                    yvals(j + 5) = (-1 + Bit11To20_1 * HorizDiff + VertOffset1) / RawGain * Rval1
                    xvals(j + 5) = ((kincr + 5 + skpwrds * 1.5) * HorizOffset)


                    If usercln = 5 Or usercln = 6 Then
                        ourfilestream.WriteLine(Bit11To20.ToString & "," & Bit1To10.ToString)
                        ourfilestream.WriteLine(Bit1To10_1.ToString & "," & Bit21To30.ToString)
                        ourfilestream.WriteLine(Bit21To30_1.ToString & "," & Bit11To20_1.ToString)
                    End If

                    j += 6
                    ' With the For statement's own increment this moves four words, one full
                    ' group.
                    i += 3
                    kincr += 6
                End If
            Next
END_CAPTURE:

            CheckStatus()
            Dim myoffset As Double = GetStatus()

            ' Trims to j + 1 elements, so one zero element follows the last point.
            ReDim Preserve yvals(j)
            ReDim Preserve xvals(j)
        Catch ex As Exception
            ExceptionHandler("CaptureBurst", ex, ErrModID)
        Finally
            If ourfilestream IsNot Nothing Then _
                ourfilestream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Hidden from COM because it takes iPopTest; CaptureWaveform2New wraps it. Reads FIFODRCT, one
    ''' 10-bit sample per word, at twice the base sample period (2 / SamplingRate, or 0.0125). Each
    ''' header starts a curve that collects up to ExactSize points, scaled to microvolts using only
    ''' channel A's offset and the full channel gain, with no digitizer factor or sign inversion.
    ''' </summary>
    <ComVisible(False)> _
    Public Sub CaptureWaveform2NewTSafe(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Integer, _
                                        ByRef ExactSize As Integer, ByRef TimeoutSec As Object, ByVal tst As iPopTest)
        Dim kincr As Integer
        Dim buf() As Short = Nothing
        Try
            Dim datum As Short
            Dim posindex, i, j, PiperVal As Integer
            Dim overflow As Boolean
            Dim myevtcnt, sampoffcnt As Integer
            Dim foundevent As Boolean
            Dim HorizDiff As Single
            Dim skpwrds, tailwrds As Short
            Dim RawGain, VertOffset, HorizOffset As Single

            If Popcorn2Present() Then
                HorizOffset = 2 / Popcrn2.SamplingRate
            Else
                HorizOffset = 0.0125
            End If
            VertOffset = ADCOffsetV(True)
            RawGain = GetChannelGain(True)
            HorizDiff = 0.001953125
            ReDim yvals(0)
            ReDim xvals(0)

            j = 0
            posindex = -1
            sampoffcnt = 0
            foundevent = False
            overflow = False
            ' Fixed skip and tail counts; the EEPROM skip-word field is not used here.
            skpwrds = 4
            tailwrds = 2
            tst.TotCurves = 0

            ' Delay and read samples are both counted, minus the tail and skip words, then rounded
            ' down to even. With delay 0, read 1 and period 0.0125: 80 - 6 = 74.
            ExactSize = CInt(Int(tst.DelayDuration / HorizOffset) + Int(tst.ReadDuration / HorizOffset) - tailwrds - skpwrds)
            ExactSize = Int(ExactSize \ 2) * 2
            CurHdw.GetRegBlockSpecial(POPREGADDR.FIFODRCT, buf, BuffSize, 30, overflow)

            ReDim yvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            ReDim xvals(CInt(UBound(yvals) + UBound(buf) * 1.5))

            For i = 0 To UBound(buf) - 1
                If j = 0 Then i += skpwrds
                If (buf(i) And &H8000) <> 0 And Not foundevent Then
                    foundevent = True
                    kincr = 0 ' restart the datum count
                    ' Here the counter is bits 4-14 of the header word alone, with no bits from
                    ' the next word, and the low 4 bits go to events(1, ...) as before.
                    datum = buf(i) And &H7FFF
                    myevtcnt = datum >> 4

                    posindex += 1
                    ReDim Preserve events(1, posindex)

                    ' &HFFFFFFFF is -1 as an Integer literal, so the And keeps every bit of the
                    ' counter.
                    events(0, posindex) = myevtcnt And &HFFFFFFFF
                    events(1, posindex) = datum And 15
                    ' Every header counts as a curve, whatever its counter value.
                    tst.TotCurves += 1

                    ' Steps past a run of header words; 20 in a row stops the whole scan.
                    While (buf(i) And &H8000) <> 0 And i < UBound(buf) - 1
                        i += 1
                        sampoffcnt += 1
                        If sampoffcnt >= 20 Then
                            If j > 393216 Then
                                gUserMsgBox("Unexpected end of test detected")
                            End If

                            overflow = True
                            Exit For
                        End If
                    End While
                    i += skpwrds - 1
                ElseIf kincr < ExactSize Then
                    sampoffcnt = 0
                    foundevent = False
                    datum = buf(i)
                    PiperVal = datum And 1023

                    yvals(j) = (-1 + PiperVal * HorizDiff + VertOffset) / RawGain * 1000000.0
                    ' x counts samples from the header plus the fixed skip, at the doubled sample
                    ' period.
                    xvals(j) = (kincr + skpwrds) * HorizOffset
                    j += 1
                    kincr += 1
                End If
            Next

            CheckStatus()

            ReDim Preserve yvals(j)
            ReDim Preserve xvals(j)
            If tst.TotCurves > 0 Then
                ' The reported size becomes the average points per curve, rounded down to even:
                ' 1000 points over 3 curves gives CInt(333.33) = 333, then 332.
                ExactSize = CInt(j / tst.TotCurves)
            End If
            ExactSize = CInt(Int(ExactSize / 2) * 2)
        Catch ex As Exception
            ExceptionHandler("CaptureWaveform2New ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Mode 1 adds this parameter to the current stress layer. Mode 3 for this parameter applies
    ''' the requested gain name through GainSelect, so its EEPROM gate and hardware writes apply,
    ''' and hands back the previous gain's name in StressParam. An unknown name leaves the gain
    ''' unchanged, and a previous BOTHOFF selection returns an empty name.
    ''' </summary>
    Private Sub CustomStressEvts_RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String) Handles CustomStressEvts.RunStress
        Dim oldGainName As String = ""
        Select Case mode
            Case 1 ' register
                CustomStressEvts.CurrentParamLayer.AddParam(Gain_sid, False)
            Case 3 ' start
                If EventID = Gain_sid Then
                    Select Case _GainSelect
                        Case POPGAINSEL.HighGain
                            oldGainName = "High Gain"
                        Case POPGAINSEL.LOWGAIN
                            oldGainName = "Low Gain"
                        Case POPGAINSEL.midhigh
                            oldGainName = "Mid High"
                        Case POPGAINSEL.midlow
                            oldGainName = "Mid Low"
                    End Select
                    Select Case StressParam
                        Case "High Gain"
                            Me.GainSelect = POPGAINSEL.HighGain
                        Case "Low Gain"
                            Me.GainSelect = POPGAINSEL.LOWGAIN
                        Case "Mid High"
                            Me.GainSelect = POPGAINSEL.midhigh
                        Case "Mid Low"
                            Me.GainSelect = POPGAINSEL.midlow
                    End Select
                    StressParam = oldGainName
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Registering hooks the event handler first so RunStress is ready when the parameter exists;
    ''' the gain names offered (four on the later board, two otherwise) must match the strings
    ''' RunStress compares. Unregistering removes the parameter, resets Gain_sid to -1 and detaches
    ''' the handler.
    ''' </summary>
    Public Sub EnableACGainStress(Optional ByRef doregister As Boolean = True)
        Try

            If doregister Then
                Dim garray() As String
                ConnectEventHandlers(True)
                If Popcorn2Present() Then
                    ReDim garray(3)
                    garray(0) = "High Gain"
                    garray(1) = "Low Gain"
                    garray(2) = "Mid High"
                    garray(3) = "Mid Low"
                Else
                    ReDim garray(1)
                    garray(0) = "High Gain"
                    garray(1) = "Low Gain"
                End If
                Gain_sid = CustomStress.RegisterStressParameter("Popcorn", "AC Gain", garray, True, True)
            Else
                CustomStress.UnregisterStressParameter("Popcorn", "AC Gain")
                Gain_sid = -1
                ConnectEventHandlers(False)
            End If

        Catch ex As Exception
            ExceptionHandler("clsPopcorn:EnableACGainStress", ex, ErrModID)

        End Try
    End Sub

    ''' <summary>
    ''' Assigning the WithEvents field attaches RunStress to the global CustomStress object, and
    ''' Nothing detaches it.
    ''' </summary>
    Public Sub ConnectEventHandlers(Optional ByRef doConnect As Boolean = True)
        If doConnect Then
            Me.CustomStressEvts = CustomStress
        Else
            Me.CustomStressEvts = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Late-bound entry point: the caller's test object is wrapped in clsDummyPopTestBase for the
    ''' typed routine, and the curve count is copied back afterwards. A caller object without a
    ''' writable TotCurves is tolerated, since that copy's failure is ignored.
    ''' </summary>
    Public Sub CaptureWaveformNew(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Integer, _
                                  ByRef ExactSize As Integer, ByVal TimeoutSec As Short, _
                                  ByVal tst As Object)

        Dim dt As New clsDummyPopTestBase(tst)

        CaptureWaveformNewTSafe(xvals, yvals, events, ExactSize, TimeoutSec, dt)
        Try
            tst.TotCurves = dt.TotCurves
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Same wrapping pattern as CaptureWaveformNew, for the one-sample-per-word capture.
    ''' </summary>
    Public Sub CaptureWaveform2New(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Integer, _
                                   ByRef ExactSize As Integer, ByRef TimeoutSec As Object, ByVal tst As Object)

        Dim dt As New clsDummyPopTestBase(tst)
        CaptureWaveform2NewTSafe(xvals, yvals, events, ExactSize, TimeoutSec, dt)

        Try
            tst.TotCurves = dt.TotCurves
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Same wrapping pattern; the slot length returned by CapturePopcornTSafe is passed through as
    ''' the result.
    ''' </summary>
    Public Function CapturePopcorn(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Integer, ByVal tst As Object, Optional ByVal DiagVector As Short = 0) As Integer

        Dim dt As New clsDummyPopTestBase(tst)

        CapturePopcorn = CapturePopcornTSafe(xvals, yvals, events, dt, DiagVector)

        Try
            tst.TotCurves = dt.TotCurves
        Catch

        End Try

    End Function

    ''' <summary>
    ''' Gain = EEPROM gain for the selection x universal interface BRDACGAIN1 x 0.5 x buffer board
    ''' AC gain, optionally x the preamp gain. With HighGn 10, BRDACGAIN1 2 and a buffer gain of 1
    ''' the result is 10, and with a preamp gain of 100 it is 1000. A selection of 0 or below,
    ''' including an explicit BOTHOFF, falls back to the cached selection.
    ''' </summary>
    Public Function GetChannelGain(Optional ByVal InclPreampGain As Boolean = False, Optional ByVal lGainSel As Short = -1) As Single
        Dim tmpgain As Single
        Dim ACgainA As Single
        ' inclpreampgain = false means return total board gain
        If lGainSel <= 0 Then
            lGainSel = _GainSelect
        End If
        Select Case lGainSel
            Case POPGAINSEL.LOWGAIN
                tmpgain = Single.Parse(popEE.EEGetField(POPEEFLDS.LowGn))
            Case POPGAINSEL.HighGain
                tmpgain = Single.Parse(popEE.EEGetField(POPEEFLDS.HighGn))
            Case POPGAINSEL.midhigh
                tmpgain = Single.Parse(popEE.EEGetField(POPEEFLDS.MidHighGain))
            Case POPGAINSEL.midlow
                tmpgain = Single.Parse(popEE.EEGetField(POPEEFLDS.MidLowGain))
        End Select
        ' BOTHOFF or an unknown selection leaves the gain at 0, which becomes 1 so later divisions
        ' by the gain cannot divide by zero.
        If tmpgain = 0 Then tmpgain = 1

        ' SHOULD BE BOARDMOD
        ACgainA = tmpgain * Single.Parse(UnivInterf.UNIVEE.EEGetField(clsUnivInterf.EEUNIVFLDS.BRDACGAIN1)) * 0.5F * CurHdw.BufferBoardACGain

        If InclPreampGain = True Then
            ACgainA = ACgainA * Me.PreampRdxRdyGain()
        End If

        GetChannelGain = ACgainA

    End Function

    ''' <summary>
    ''' The later board is loaded with an empty path; the earlier board loads popcorn.rbf from
    ''' AppDataPath.
    ''' </summary>
    Public Sub ReloadAltera()

        If Popcorn2Present() Then
            Altera.Load("")
        Else
            Altera.Load(AppDataPath & "\popcorn.rbf")
        End If
    End Sub

    ''' <summary>
    ''' popEE is built first because every later step reads it. The board is probed only when
    ''' Dut.Present; otherwise Present stays False and the gain stress parameter is neither
    ''' registered nor removed.
    ''' </summary>
    Public Sub New()
        'set up the popcorn dut object
        'initialize the popcorn eeprom
        InitEEPROM()
        If Dut.Present = True Then
            popEE.EEReceive()
            ' Identification compares the board ID in the image just read; on a match the read
            ' image is copied into the write image before any setter parses fields.
            If popEE.EEGetReadField(POPEEFLDS.BOARDID) = "POPCORN" Then
                Present = True
                gStatus.Message = "Popcorn Board - Detected"
                popEE.EEImageCopyReadToWrite()
                ReloadAltera()
                UnivInterf.HighFreqChan = True

                ' Clamp delay is written to hardware. On the earlier board the gain goes through
                ' the GainSelect setter, which writes the control bits; on the later board only
                ' the cache is set to high gain, with no call to Popcrn2.
                ClampDelay = 0
                If Popcorn2Present() = False Then
                    GainSelect = POPGAINSEL.HighGain
                Else
                    _GainSelect = POPGAINSEL.HighGain  ' Select high gain when initializing the popcorn
                End If
                EnableACGainStress(True)
            Else
                Present = False
                gStatus.Message = "Popcorn Board - Not Detected"
                UnivInterf.HighFreqChan = False
                EnableACGainStress(False)
            End If
            gStatus.Clear()
        End If
    End Sub


    ''' <summary>
    ''' Compares the character code of the fabrication revision with 81 ("Q"), so "Q" through "Z"
    ''' and any lowercase letter count as the later board. It is re-evaluated from the EEPROM field
    ''' on every call, so a changed revision field switches every delegating member at once.
    ''' </summary>
    Public Function Popcorn2Present() As Boolean
        ' fabrication revision "Q" and later
        Return Asc(GetFabRev(popEE.EEGetField(POPEEFLDS.BoardRev))) >= 81
    End Function


End Class
