' Drives the synthesizer board through CurHdw register writes: it sets the clock frequency,
' control bits and write-stop polarity, and it builds timing sequences that are loaded into the
' board FIFO and run. Most generators describe one iteration in RunSeqNew as timed state words and
' relative gates. SeqTimeSort turns that list into absolute clock times, folds in the gated bits
' and merges entries that share a clock. MakeRunSeq then encodes the result into RunSeq, a Short
' array of state words and time words. Sequence builders call ClearWordsNew, then AddWordNew or
' AddGate, then SeqTimeSort, Reset and WriteFIFO; RunSequence then starts the loaded sequence with
' an iteration count. The constructor reads the board EEPROM to decide Present and registers a
' write-stop-polarity stress parameter.
Imports System.Math
Imports System.IO
Imports Quasi97.UTILS
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class clsSynthesizer
    Const ErrModID As String = "clsSynthesizer: "
    ''' <summary>
    ''' One RunSeqNew entry. A plain entry holds a state word and its length in clocks. A gate (Gate
    ''' True) holds a mask, the level for those bits and a start offset stored in duration.
    ''' SeqTimeSort fills in RealTime.
    ''' </summary>
    Private Structure FIFOCommand
        Public mask, word As Short
        Public duration, RealTime As Integer
        Public Gate As Boolean
    End Structure

    Public Enum SYNTHWRTFIFO As Integer
        FIFOMASK = 65535
    End Enum
    Public Enum SYNTHLOADITERCNT As Integer
        ITERCNTMASK = -1
    End Enum
    Public Enum SYNTHSTATUSRDENA As Integer
        FIFOFULL = 1
        ADCMEMFULL = 2
        CONFDONE = 4
        NSTATUS = 8
        RESERVED3 = 16
        RESERVED4 = 32
        RESERVED5 = 64
        RESERVED6 = 128
    End Enum
    ''' <summary>
    ''' Field masks inside LOADSYNTH: M occupies bits 0–8 and the divider index N occupies bits
    ''' 9–10, matching the shift by 9 in the Frequency setter.
    ''' </summary>
    Public Enum SYNTHLOADSYNTH As Short
        SynthM = 511
        SynthN = 1536
    End Enum
    ''' <summary>
    ''' Bit masks for CONTROLSEL, always written through SetRegBits as a mask plus a value;
    ''' RESERVED4 is bit 15 written as a negative Short.
    ''' </summary>
    Public Enum SYNTHCONTROLSEL As Short
        SEQCNTRL = 1
        LOWMHZ = 2
        RST = 4
        ENDPOS = 8
        ENDNEG = 16
        DATFPGA = 32
        LOADFPGA = 64
        NCONFIG = 128
        WRTMODE = 256
        AMPQUAL = 512
        RATEQUAL = 1024
        ACQURETIME = 2048
        RESERVED1 = 4096
        RESERVED2 = 8192
        RESERVED3 = 16384
        RESERVED4 = -32768
    End Enum
    Public Enum SYNTHEEFLDS As Short
        BOARDID = 0
        BoardRev = 1
        BoardSN = 2
        BRDCRC = 3
    End Enum
    Public Enum SYNTHREGADDR As Short
        LOADSYNTH = &H800
        CONTROLSEL = &H810
        WRTFIFO = &H820
        STATUSRDENA = &H830
        LOADITERCNT = &H840
        WRITEDATACONTRL = &H850
        RESERVED2 = &H860
        EECS = &H870
        POPEECS = &H880
        RESERVED3 = &H890
        CLIPSEL = &H8A0
        RESERVED4 = &H8B0
    End Enum
    Public Enum SYNTHWRITEDATACONTRL As Short
        WRTCLKENAB = &H8000S
    End Enum
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Enum SYNTHSTATES As Short
        WRTMODE = &H1S
        AMPQUAL = &H2S
        RATQUAL = &H4S
        ACQUIRETIME = &H8S
        ioholdoff = &H10S
        SYNTHSTATE5 = &H20S
        SYNTHSTATE6 = &H40S
        WRTDATAEN = &H80S
        BIASCTRL = &H100S
        SYNTHSTATE9_NC = &H200S
        SYNTHSTATE10_NC = &H400S
        SYNTHSTATE11_GND = &H800S
        ENDITERATION = &H4000S
        TIMEWORD = &H8000S
    End Enum
    Public Enum SYNTHSTATEWORD As Short
        WRTMODE = &H1S
        AMPQUAL = &H2S
        RATQUAL = &H4S
        ACQUIRETIME = &H8S
        ioholdoff = &H10S
        SYNTHSTATE5 = &H20S
        SYNTHSTATE6 = &H40S
        SYNTHSTATE7 = &H80S
        SYNTHSTATE8 = &H100S
        SYNTHSTATE9 = &H200S
        SYNTHSTATE10 = &H400S
        SYNTHSTATE11 = &H800S
        ENDITERATION = &H4000S
        TIMEWORD = &H8000S
    End Enum
    Public Enum SYNTHWRSTOPPOL As Short
        Positive = 0
        Negative = 1
    End Enum


    ''' <summary>
    ''' Stays Nothing when the constructor returns early; EnabWriteClock and ValidForBEPin check it
    ''' before reading the board revision.
    ''' </summary>
    Public SynthEE As EEPROM
    Private WriteStopStress_sid As Short
    Private WithEvents CustStress As clsCustomStress
    ''' <summary>
    ''' Working list filled by AddWordNew and AddGate; index 0 is the zero entry left by
    ''' ClearWordsNew.
    ''' </summary>
    Private RunSeqNew() As FIFOCommand
    ''' <summary>
    ''' Span of the last sequence processed by SeqTimeSort, in microseconds, including a fixed 3 µs
    ''' margin; NotifyTesterConfigChanged waits on it.
    ''' </summary>
    Public SequenceTime_uS As Single
    ''' <summary>
    ''' Encoded image sent by WriteFIFO: element 0 is the zero word left by ClearSeqArray, followed
    ''' by state words and time words.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public RunSeq() As Short 'clock tics +1 since 0 is end of build
    ''' <summary>
    ''' Every clock count here is microseconds divided by this period, so 1 µs is 10 clocks.
    ''' </summary>
    Const SEQCLKPRD As Double = 0.1 'usec input clock period
    ''' <summary>
    ''' A time word holds at most 15 bits of count, so longer intervals are split into blocks of
    ''' this many clocks.
    ''' </summary>
    Const SYNTHTIMERFIFOSIZE As Integer = 32768

    Private _Present As Boolean
    Private _WriteStopPolarity As Short

    Private _Frequency As Single '---in MHz
    Private _WriteOper As Boolean
    Private _AmpQualify As Boolean
    Private _RateQualify As Boolean
    Private _Acquire As Boolean
    Private _EnabWriteClock As Boolean
    Private _MinFreq, _MaxFreq As Single

    ''' <summary>
    ''' With Enable set, records the MR analog switch states in statics shared across calls, taking
    ''' the caller's SaveBias values where they are not -2. On a new main board it then opens the
    ''' switch and turns synth bias on for channel 0, channel 1, or both (2). With Enable cleared,
    ''' it restores the saved switches and turns both bias lines off. Both paths return early when
    ''' BiasOnDuringWrite is set, and nothing happens at all without BE timing control.
    ''' </summary>
    Sub SetSynthBiasControl(ByRef Enable As Boolean, ByVal BiasOnDuringWrite As Boolean, Optional ByRef SaveBias1 As Short = -2, Optional ByRef SaveBias2 As Short = -2)
        ' Kept between calls, so the disable call restores what the enable call saw.
        Static saveMR1Bias, saveMR2Bias As Boolean


        If Not TConfig.Feat.BETimingControlAvailable Then Exit Sub

        ' Any supplied value other than -2 becomes the saved state, with non-zero meaning on, even
        ' when Enable is False.
        If Not SaveBias1 = -2 Then saveMR1Bias = SaveBias1
        If Not SaveBias2 = -2 Then saveMR2Bias = SaveBias2
        If Enable Then
            'During this time the analog switches should be disabled, since the analog switches
            'will determine the gates. This allows the tester to switch BE disables rapidly, since it
            'the analog switches delay BE disables to the READ amplifier
            If BiasOnDuringWrite Then Exit Sub
            If SaveBias1 = -2 Then saveMR1Bias = CurHdw.AnalogSwitchMR1
            If SaveBias2 = -2 Then saveMR2Bias = CurHdw.AnalogSwitchMR2
            ' The states are saved above this check, so a later disable call still has them on an
            ' old board.
            If Not MainBrd.IsNewMotherBoard Then Exit Sub 'does nothing for the old main board
            Select Case CurHdw.MRChannel
                Case 0
                    MainBrd.SynthBiasOn1 = True
                    CurHdw.AnalogSwitchMR1 = False
                Case 1
                    CurHdw.AnalogSwitchMR2 = False
                    MainBrd.SynthBiasOn2 = True
                Case 2
                    CurHdw.AnalogSwitchMR1 = False
                    MainBrd.SynthBiasOn1 = True
                    CurHdw.AnalogSwitchMR2 = False
                    MainBrd.SynthBiasOn2 = True
            End Select
        Else 'Re-enable the analog switch
            If BiasOnDuringWrite Then Exit Sub
            CurHdw.AnalogSwitchMR1 = saveMR1Bias
            CurHdw.AnalogSwitchMR2 = saveMR2Bias
            MainBrd.SynthBiasOn1 = False
            MainBrd.SynthBiasOn2 = False
        End If
    End Sub

    ''' <summary>
    ''' Both limits depend on board detection: 12.5 to 400 MHz when present, otherwise a fixed 10.
    ''' </summary>
    Public ReadOnly Property MaxFreq() As Single
        Get
            Return IIf(Present, 400, 10)
        End Get
    End Property

    Public ReadOnly Property MinFreq() As Single
        Get
            Return IIf(Present, 12.5, 10)
        End Get
    End Property

    ''' <summary>
    ''' Setting True gives CONTROLSEL to the sequencer and rewrites the cached Acquire and
    ''' AmpQualify levels to the register. Setting False clears the write-mode, amp-qualify,
    ''' rate-qualify and acquire bits before clearing SEQCNTRL, so those four bits are low when
    ''' SEQCNTRL drops.
    ''' </summary>
    Public WriteOnly Property SynthSeqCntrl() As Boolean
        Set(ByVal Value As Boolean)
            If Value Then
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.SEQCNTRL, SYNTHCONTROLSEL.SEQCNTRL)
                ' Self-assignment runs each setter again, pushing the cached value back to the
                ' register.
                Acquire = Acquire
                AmpQualify = AmpQualify
            Else
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.WRTMODE Or SYNTHCONTROLSEL.AMPQUAL Or SYNTHCONTROLSEL.RATEQUAL Or SYNTHCONTROLSEL.ACQURETIME, 0)
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.SEQCNTRL, 0)
            End If
        End Set
    End Property

    Public Property WriteOper() As Boolean
        Get
            Return _WriteOper
        End Get
        Set(ByVal Value As Boolean)
            ' Order matters: leaving sequencer control clears WRTMODE, so the bit is set only
            ' afterwards. Turning the mode off clears WRTMODE before the sequencer takes over
            ' again.
            If Value Then
                SynthSeqCntrl = False
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.WRTMODE, SYNTHCONTROLSEL.WRTMODE)
            Else
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.WRTMODE, 0)
                SynthSeqCntrl = True
            End If
            _WriteOper = Value
        End Set
    End Property

    Public Property Acquire() As Boolean
        Get
            Return _Acquire
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.ACQURETIME, SYNTHCONTROLSEL.ACQURETIME)
            Else
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.ACQURETIME, 0)
            End If
            _Acquire = Value
        End Set
    End Property


    Public Property EnabWriteClock() As Boolean
        Get
            Return _EnabWriteClock
        End Get
        Set(ByVal Value As Boolean)
            ' The write clock enable is bit 15 of WRITEDATACONTRL.
            If Value Then
                CurHdw.SetRegBits(SYNTHREGADDR.WRITEDATACONTRL, SYNTHWRITEDATACONTRL.WRTCLKENAB, SYNTHWRITEDATACONTRL.WRTCLKENAB)
            Else
                CurHdw.SetRegBits(SYNTHREGADDR.WRITEDATACONTRL, SYNTHWRITEDATACONTRL.WRTCLKENAB, 0)
            End If
            ' The LOWMHZ range depends on whether the write clock runs, so it is chosen again
            ' here. The step is skipped when no EEPROM object exists, because SwitchFreqRange
            ' reads the board revision from it.
            If SynthEE IsNot Nothing Then SwitchFreqRange(_Frequency, Value)
            _EnabWriteClock = Value
        End Set
    End Property


    Public Property RateQualify() As Boolean
        Get
            Return _RateQualify
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.RATEQUAL, SYNTHCONTROLSEL.RATEQUAL)
            Else
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.RATEQUAL, 0)
            End If
            _RateQualify = Value
        End Set
    End Property

    Public Property AmpQualify() As Boolean
        Get
            Return _AmpQualify
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.AMPQUAL, SYNTHCONTROLSEL.AMPQUAL)
            Else
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.AMPQUAL, 0)
            End If
            _AmpQualify = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses M and a divider index N. Targets up to 200 MHz are doubled first. Each divider 2, 4,
    ''' 8, 16 gives M = freq*div/2, and among the Ms that fall in 200–400, the one whose 2*M/div is
    ''' closest to freq wins, with the first kept on ties. The achieved value is stored, not the
    ''' request. Example: 12.5 MHz doubles to 25, and only divider 16 gives an M in range (200). So
    ''' N=3, and the stored value is 2*200/16/2 = 12.5.
    ''' </summary>
    Public Property Frequency() As Single
        Get
            Return _Frequency
        End Get
        Set(ByVal Value As Single)
            Dim NDiv() As Integer = {2, 4, 8, 16}
            Dim bestM(3) As Single
            Try
                ' Without a detected board only the cached value changes; no registers are
                ' written.
                If Not Synth.Present Then
                    _Frequency = Value
                    Exit Property
                End If
                Dim min As Short = 200, max As Short = 400
                Dim i, M, N As Integer
                Dim bestN As Integer
                Dim freq As Single
                Dim Nvalues(3) As Integer
                Dim IsValFound As Boolean
                ' The range bit is chosen from the requested value before the divider search.
                SwitchFreqRange(Value, _EnabWriteClock)

                Dim Scale As Short
                ' Example: 100 MHz becomes 200, and divider 2 then gives M=200 with N=0, so
                ' 2*200/2/2 = 100.
                If Value <= 200 Then
                    Scale = 2
                Else
                    Scale = 1
                End If
                freq = Value * Scale
                For i = 0 To 3
                    'Calculate values for M
                    Nvalues(i) = CInt(freq * NDiv(i) / 2)
                    ' CInt rounds, so an off-grid target lands on the nearest M. A later divider
                    ' replaces the best one only when it is strictly closer, so for 100 MHz
                    ' divider 4 (M=400, also exact) loses to divider 2.
                    If (Nvalues(i) >= min And Nvalues(i) <= max) Then
                        If Abs(2 * Nvalues(i) / NDiv(i) - freq) < _
                        Abs(2 * Nvalues(bestN) / NDiv(bestN) - freq) Or _
                        Not IsValFound Then bestN = i : IsValFound = True
                    End If
                Next
                M = Nvalues(bestN) : N = bestN
                'CHANGE CONTROLS

                _Frequency = 2 * M / NDiv(bestN) / Scale
                ' On failure the cached frequency is zeroed, and the thrown exception reaches
                ' ExceptionHandler before any LOADSYNTH write.
                If Not IsValFound Then
                    _Frequency = 0
                    Throw New Exception("Could not set frequency: " & Value & " Mhz M:" & 511 & " N:" & NDiv(i - 1))
                End If

                ' M and N go into the same LOADSYNTH register as two masked writes.
                CurHdw.SetRegBits(SYNTHREGADDR.LOADSYNTH, SYNTHLOADSYNTH.SynthM, CShort(M))
                CurHdw.SetRegBits(SYNTHREGADDR.LOADSYNTH, SYNTHLOADSYNTH.SynthN, CShort(N) << 9)

                ' Listeners receive the achieved frequency, and the setter then waits through
                ' CurHdw.Hdelay(10000).
                Hardware.FrequencyChanged(_Frequency)
                CurHdw.Hdelay(10000)
            Catch ex As Exception
                ExceptionHandler("Frequency", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Property WriteStopPolarity() As Short
        Get
            Return _WriteStopPolarity
        End Get
        Set(ByVal cI As Short)
            ' Any input reduces to 0 or 1 (for example -3 gives 1). The stored value is this
            ' request, while WriteStopInvert may flip what reaches the hardware.
            cI = Abs(cI) Mod 2
            Dim cOut As Short
            Dim CI2 As SYNTHWRSTOPPOL
            If WriteStopInvert Then
                CI2 = 1 - cI
            Else
                CI2 = cI
            End If

            If CI2 = SYNTHWRSTOPPOL.Positive Then
                cOut = SYNTHCONTROLSEL.ENDPOS
            Else
                cOut = SYNTHCONTROLSEL.ENDNEG
            End If
            ' ENDPOS and ENDNEG are written together, so exactly one of them ends up set.
            CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.ENDNEG Or SYNTHCONTROLSEL.ENDPOS, cOut)
            _WriteStopPolarity = cI

        End Set
    End Property
    ''' <summary>
    ''' When True, the WriteStopPolarity setter drives the opposite edge while the getter still
    ''' reports the requested polarity.
    ''' </summary>
    Public WriteStopInvert As Boolean

    Public Property Present() As Boolean
        Get
            Return _Present
        End Get
        Set(ByVal Value As Boolean)
            _Present = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines the EEPROM fields in SYNTHEEFLDS order (ID, revision, serial, CRC), marks field 3 as
    ''' the CRC, protects revision and serial, and registers the image with CurHdw.
    ''' </summary>
    Sub InitEEPROM()
        Try
            SynthEE = New EEPROM
            With SynthEE
                .iD = "Synth Board EEPROM"
                .Address = SYNTHREGADDR.EECS
                .AddItem("Board ID", "SYNTH")
                .AddItem("Board Rev.", "I-I")
                .AddItem("Board SN.", "001")
                .AddItem("CRC", "0")
                .CRCField = 3
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {SYNTHEEFLDS.BoardRev, SYNTHEEFLDS.BoardSN})
                CurHdw.AddEE(SynthEE)
            End With
        Catch ex As Exception
            ExceptionHandler("InitEEPROM", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Pulses bit 7 of register &amp;H8D0 low then high, then loads the iteration count. The FIFO
    ''' must already hold a sequence written by one of the generators.
    ''' </summary>
    Public Sub RunSequence(ByVal iter As Integer)

        CurHdw.SetRegBits(&H8D0, 128, 0)

        CurHdw.SetRegBits(&H8D0, 128, 128)

        'load iteration counts and start the run
        If iter > 65000 Then iter = 65000
        ' The count is clamped to 1..65000 and loaded minus one, so iter 1 loads 0.
        If iter < 1 Then iter = 1
        ' BitConverter reinterprets the low 16 bits instead of converting, so counts above 32767
        ' do not overflow: 65000 gives 64999 = &HFDE7, loaded as -537.
        Dim sIter As Short = BitConverter.ToInt16(BitConverter.GetBytes(iter - 1), 0)

        ' The same count goes to register 0 and to LOADITERCNT, between setting USBHoldData and
        ' USBClearHoldData.
        usb.USBHoldData = -1

        CurHdw.SetRegWord(0, sIter)
        CurHdw.SetRegWord(SYNTHREGADDR.LOADITERCNT, sIter)
        usb.USBClearHoldData = True
    End Sub

    ''' <summary>
    ''' Sets or clears the LOWMHZ bit (value 2) of CONTROLSEL. The low range applies at 200 MHz or
    ''' below, or whenever the write clock is off. Board revisions from C onward clear the bit for
    ''' the low range and set it otherwise; earlier revisions use the opposite sense. SynthEE must
    ''' be loaded, because the revision comes from its BoardRev field.
    ''' </summary>
    Private Sub SwitchFreqRange(ByRef freq As Single, ByRef oscillator As Boolean)
        If freq <= 200 Or (Not oscillator) Then
            If Asc(GetSchRev(SynthEE.EEGetField(SYNTHEEFLDS.BoardRev))) >= Asc("C") Then
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, 2, 0)
            Else
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, 2, 2)
            End If
        Else
            If Asc(GetSchRev(SynthEE.EEGetField(SYNTHEEFLDS.BoardRev))) >= Asc("C") Then
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, 2, 2)
            Else
                CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, 2, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' RunSeq must already exist, which ClearSeqArray ensures.
    ''' </summary>
    Private Sub AddSeqWord(ByRef word As Short)
        ReDim Preserve RunSeq(UBound(RunSeq) + 1)
        RunSeq(UBound(RunSeq)) = word
    End Sub

    ''' <summary>
    ''' Resets AddWait's carried remainder and leaves RunSeq holding one zero word at index 0, so
    ''' every encoded sequence begins with it.
    ''' </summary>
    Private Sub ClearSeqArray()
        AddWait(0, True)
        ReDim RunSeq(0)
    End Sub

    ''' <summary>
    ''' Appends time words for a wait and carries the remainder between calls in a static counter.
    ''' Each full 32768-clock block becomes a bare TIMEWORD, and the remainder follows with TIMEWORD
    ''' set. Example: 70000 clocks from zero give two &amp;H8000 words and then 4464 Or &amp;H8000,
    ''' with 4464 kept for the next call. A count of zero or less adds nothing.
    ''' </summary>
    Private Sub AddWait(ByRef clocks As Integer, Optional ByRef ResetClocks As Boolean = False)
        Static PrevClocks As Integer
        Dim rptIdx, rptCnt As Integer
        Dim sWord As Short
        If ResetClocks Then PrevClocks = 0
        If clocks > 0 Then
            PrevClocks += clocks
            rptCnt = PrevClocks \ SYNTHTIMERFIFOSIZE
            For rptIdx = 1 To rptCnt
                sWord = SYNTHSTATES.TIMEWORD
                AddSeqWord(sWord)
            Next
            PrevClocks = PrevClocks Mod SYNTHTIMERFIFOSIZE
            sWord = PrevClocks Or SYNTHSTATES.TIMEWORD
            AddSeqWord(sWord)
        End If
    End Sub

    ''' <summary>
    ''' COM entry point; forwards to GenerateRunSeqNew.
    ''' </summary>
    Public Sub GenerateRunSequenceNew(ByRef tst As Object)
        GenerateRunSeqNew(tst)
    End Sub

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub GenerateRunSeqNewTSafe(ByVal tst As iPopTest)
        Dim CycleClocks As Integer = 0
        Dim IntCount As Integer
        Dim Int1Clocks, Int1Count, Int2Clocks As Integer
        Dim WriteClocks As Integer
        Dim AcquireDuringDelay As Boolean = True
        Dim sWriteEn, sBiasDurWriteEn, BiasState As Short
        Dim AmpQualDelay_uS As Single = 0
        Dim Duration As Short, rptIndex As Integer

        CycleClocks = CInt(tst.CycleDelayDuration / SEQCLKPRD)
        AcquireDuringDelay = tst.AcquireDuringDelay
        AmpQualDelay_uS = tst.AmpQualDelay
        Try
            sWriteEn = CLogic(Not tst.NoWrite)
            sBiasDurWriteEn = CLogic(tst.BiasOnDuringWrite)
            TConfig.SynthDetermineBiasState(sBiasDurWriteEn, BiasState)
            ' BE timing parameters are divided by 10 before clock conversion, so a value of 200
            ' gives 200 clocks. They are also scaled by CLogic(Not BiasOnDuringWrite).
            Int1Clocks = CInt(TimingParams.BEWithWriteOn / 10 / SEQCLKPRD * CLogic(Not tst.BiasOnDuringWrite))
            WriteClocks = CInt(tst.WriteDuration / SEQCLKPRD)
            Int2Clocks = CInt(TimingParams.BEwithWriteOff / 10 / SEQCLKPRD * CLogic(Not tst.BiasOnDuringWrite))
            IntCount = CInt(tst.DelayDuration / SEQCLKPRD)
            Int1Count = CInt(tst.ReadDuration / SEQCLKPRD)
            ' From here on AmpQualDelay_uS holds clocks, and it is taken out of the read window so
            ' that the delay plus the read still span ReadDuration. Example: a 50 µs read with a 5
            ' µs delay gives 50 delay clocks and 450 read clocks.
            AmpQualDelay_uS = CInt(AmpQualDelay_uS / SEQCLKPRD)
            Int1Count = CInt(Int1Count - AmpQualDelay_uS)
            ClearWordsNew()
            If SysParams.BEMethod = clsSystem.BECtrl.Pin Then
                ' Gate offsets count from the current time, which is still 0 here. Bias goes to
                ' BiasState at the start (only when Int1Clocks is positive) and to the
                ' during-write level Int1Clocks later.
                If Int1Clocks > 0 Then AddGate(SYNTHSTATES.BIASCTRL, BiasState, 0)
                AddGate(SYNTHSTATES.BIASCTRL, sBiasDurWriteEn, Int1Clocks)
            End If
            If WriteClocks > 0 Then
                Duration = (SYNTHSTATES.WRTMODE * sWriteEn) Or SYNTHSTATES.WRTDATAEN
                AddWordNew(Duration, WriteClocks)
            End If
            ' Added after the write word, so bias returns to BiasState Int2Clocks after the write
            ' ends.
            If SysParams.BEMethod = clsSystem.BECtrl.Pin Then AddGate(SYNTHSTATES.BIASCTRL, BiasState, Int2Clocks)
            Duration = SYNTHSTATES.ioholdoff
            ' Two clocks of holdoff come first, then one clock that also raises acquire when
            ' acquisition runs through the delay.
            rptIndex = 2
            AddWordNew(Duration, rptIndex)
            Duration = SYNTHSTATES.ACQUIRETIME * CLogic(AcquireDuringDelay) Or _
                       SYNTHSTATES.ioholdoff
            rptIndex = 1
            AddWordNew(Duration, rptIndex)
            If IntCount > 0 Then
                Duration = SYNTHSTATES.RATQUAL * CLogic(tst.RateQualify) Or SYNTHSTATES.ACQUIRETIME * CLogic(AcquireDuringDelay) Or _
                       SYNTHSTATES.ioholdoff
                AddWordNew(Duration, IntCount)
            End If
            ' Without acquisition during the delay, acquire is raised for one clock after the
            ' delay instead.
            If Not AcquireDuringDelay Then
                Duration = SYNTHSTATES.ACQUIRETIME Or SYNTHSTATES.ioholdoff
                rptIndex = 1
                AddWordNew(Duration, rptIndex)
            End If
            If AmpQualDelay_uS > 0 Then
                'this is to synchronize the amp qual with the timing BE
                Duration = SYNTHSTATES.ACQUIRETIME Or SYNTHSTATES.ioholdoff
                rptIndex = AmpQualDelay_uS
                AddWordNew(Duration, rptIndex)
            End If
            If Int1Count > 0 Then
                Duration = (SYNTHSTATES.AMPQUAL * CLogic(tst.AmpQualify)) Or _
                           SYNTHSTATES.ACQUIRETIME Or _
                           SYNTHSTATES.ioholdoff
                AddWordNew(Duration, Int1Count)
            End If
            ' After the read, one clock keeps acquire and holdoff with amp qualify dropped; then
            ' every bit is low for the cycle delay.
            Duration = (SYNTHSTATES.ACQUIRETIME Or SYNTHSTATES.ioholdoff)
            rptIndex = 1
            AddWordNew(Duration, rptIndex)
            If CycleClocks > 0 Then
                Duration = 0
                AddWordNew(Duration, CycleClocks)
            End If
            Duration = SYNTHSTATES.ENDITERATION
            rptIndex = 1
            AddWordNew(Duration, rptIndex)
            ' SeqTimeSort fills RunSeq from RunSeqNew, so it must come before Reset and WriteFIFO.
            SeqTimeSort()
            Reset()
            WriteFIFO(RunSeq)
        Catch ex As Exception
            ExceptionHandler("clsSynthesizer:GenerateRunSequence", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a late-bound test object in clsDummyPopTestBase so the typed builder reads its
    ''' settings through iPopTest.
    ''' </summary>
    Public Sub GenerateRunSeqNew(ByRef tst As Object)
        GenerateRunSeqNewTSafe(New clsDummyPopTestBase(tst))
    End Sub

    ''' <summary>
    ''' Builds the same kind of iteration as GenerateRunSeqNewTSafe, but holdoff and acquire are
    ''' driven as gates instead of being repeated in each word. Holdoff rises two clocks before the
    ''' write ends, acquire follows at the write end, and the plain words carry only rate or amp
    ''' qualify. Both gated bits drop again after the read. Writes of 3 clocks or fewer are left
    ''' out.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> Public Sub GeneratePopcornSeqTSafe(ByVal tst As iPopTest)
        Dim CycleClocks As Integer = 0
        Dim IntCount As Integer
        Dim Int1Clocks, Int1Count, Int2Clocks As Integer
        Dim WriteClocks As Integer
        Dim AcquireDuringDelay As Boolean = True
        Dim sWriteEn, sBiasDurWriteEn, BiasState As Short
        Dim AmpQualDelay_uS As Single = 0, rptIndex As Integer, Duration As Short

        CycleClocks = CInt(myCDbl(tst.CycleDelayDuration) / SEQCLKPRD)
        AcquireDuringDelay = tst.AcquireDuringDelay
        AmpQualDelay_uS = tst.AmpQualDelay

        Try
            sWriteEn = CLogic(Not tst.NoWrite)
            sBiasDurWriteEn = CLogic(tst.BiasOnDuringWrite)
            TConfig.SynthDetermineBiasState(sBiasDurWriteEn, BiasState)
            Int1Clocks = CInt(TimingParams.BEWithWriteOn / 10 / SEQCLKPRD * CLogic(Not tst.BiasOnDuringWrite))
            WriteClocks = CInt(tst.WriteDuration / SEQCLKPRD)
            Int2Clocks = CInt(TimingParams.BEwithWriteOff / 10 / SEQCLKPRD * CLogic(Not tst.BiasOnDuringWrite))
            IntCount = CInt(tst.DelayDuration / SEQCLKPRD)
            Int1Count = CInt(tst.ReadDuration / SEQCLKPRD)
            AmpQualDelay_uS = CInt(AmpQualDelay_uS / SEQCLKPRD)
            Int1Count = CInt(Int1Count - AmpQualDelay_uS)
            ClearWordsNew()
            If SysParams.BEMethod = clsSystem.BECtrl.Pin Then
                If Int1Clocks > 0 Then AddGate(SYNTHSTATES.BIASCTRL, BiasState, 0)
                AddGate(SYNTHSTATES.BIASCTRL, sBiasDurWriteEn, Int1Clocks)
            End If

            If WriteClocks > 3 Then
                Duration = SYNTHSTATES.WRTMODE * sWriteEn Or SYNTHSTATES.WRTDATAEN
                AddWordNew(Duration, WriteClocks)
            End If
            ' The negative offset places this gate two clocks before the current time, inside the
            ' end of the write; SeqTimeSort sorts it into place.
            AddGate(SYNTHSTATES.ioholdoff, SYNTHSTATES.ioholdoff, -2)
            AddGate(SYNTHSTATES.ACQUIRETIME, SYNTHSTATES.ACQUIRETIME * CLogic(AcquireDuringDelay), 0)

            If SysParams.BEMethod = clsSystem.BECtrl.Pin Then AddGate(SYNTHSTATES.BIASCTRL, BiasState, Int2Clocks)


            If IntCount > 0 Then
                Duration = SYNTHSTATES.RATQUAL * CLogic(tst.RateQualify)
                AddWordNew(Duration, IntCount)
            End If
            If Not AcquireDuringDelay Then
                AddGate(SYNTHSTATES.ACQUIRETIME, SYNTHSTATES.ACQUIRETIME, 0)
            End If
            If AmpQualDelay_uS > 0 Then
                'this is to synchronize the amp qual with the timing BE
                AddGate(SYNTHSTATES.ACQUIRETIME, SYNTHSTATES.ACQUIRETIME, 0)
                Duration = 0
                rptIndex = AmpQualDelay_uS
                AddWordNew(Duration, rptIndex)
            End If

            If Int1Count > 0 Then
                Duration = SYNTHSTATES.AMPQUAL * CLogic(tst.AmpQualify)
                AddWordNew(Duration, Int1Count)
            End If

            ' Acquire clears one clock after the read ends, and holdoff clears two clocks after,
            ' at the end of the two zero clocks.
            AddGate(SYNTHSTATES.ACQUIRETIME, 0, 1)
            Duration = 0
            rptIndex = 2
            AddWordNew(Duration, rptIndex)
            AddGate(SYNTHSTATES.ioholdoff, 0, 0)
            ' Two cycle-delay clocks were already spent above, so only the rest is added; a cycle
            ' delay of 2 clocks or less adds nothing more.
            If CycleClocks > 2 Then
                Duration = 0
                rptIndex = CycleClocks - 2
                AddWordNew(Duration, rptIndex)
            End If
            Duration = SYNTHSTATES.ENDITERATION
            rptIndex = 1
            AddWordNew(Duration, rptIndex)
            SeqTimeSort()
            Reset()
            WriteFIFO(RunSeq)
        Catch ex As Exception
            ExceptionHandler("GeneratePopcornSeq", ex, ErrModID)
        End Try
    End Sub

    Public Sub GeneratePopcornSeq(ByRef tst As Object)
        GeneratePopcornSeqTSafe(New clsDummyPopTestBase(tst))
    End Sub

    ''' <summary>
    ''' Encodes RunSeq directly, without RunSeqNew or SeqTimeSort, so SequenceTime_uS is left
    ''' unchanged. Bias, holdoff and acquire are held for the requested time, split into a bare
    ''' TIMEWORD per 32768 clocks plus one word with the remainder. Example: 5000 µs is 50000
    ''' clocks, giving one &amp;H8000 word and then 17232 Or &amp;H8000.
    ''' </summary>
    Public Sub GenerateDigitizeSequence(ByRef usec As Single)
        'Calculate and run a sequence with the write mode on
        Try

            Dim clocks As Integer = CInt(usec / SEQCLKPRD)
            Dim ctr As Short
            Dim duration As Short
            ClearSeqArray()
            duration = SYNTHSTATES.ioholdoff
            AddSeqWord(duration)
            duration = SYNTHSTATES.ioholdoff
            AddSeqWord(duration)
            duration = SYNTHSTATES.BIASCTRL Or SYNTHSTATES.ioholdoff Or SYNTHSTATES.ACQUIRETIME
            AddSeqWord(duration)
            If clocks > 0 Then
                duration = SYNTHSTATES.BIASCTRL Or SYNTHSTATES.ioholdoff Or SYNTHSTATES.ACQUIRETIME
                AddSeqWord(duration)
                For ctr = 1 To clocks >> 15
                    duration = SYNTHSTATES.TIMEWORD
                    AddSeqWord(duration)
                Next
                clocks = clocks Mod SYNTHTIMERFIFOSIZE
                duration = clocks Or SYNTHSTATES.TIMEWORD
                AddSeqWord(duration)
            End If
            duration = SYNTHSTATES.BIASCTRL Or SYNTHSTATES.ioholdoff Or SYNTHSTATES.ACQUIRETIME
            AddSeqWord(duration)
            duration = SYNTHSTATES.ENDITERATION
            AddSeqWord(duration)
            Reset()
            WriteFIFO(RunSeq)
        Catch ex As Exception
            ExceptionHandler("clsSynthesizer:GenerateRunSequence", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' CShort(True) is -1 in Visual Basic; GenerateWriteDurationNew only tests for non-zero, so -1
    ''' still enables WRTDATAEN.
    ''' </summary>
    Public Sub GenerateWriteDuration(ByRef usec As Single)
        Try
            'Calculate and run a sequence with the write mode on

            GenerateWriteDurationNew(usec, CShort(EnabWriteClock))
        Catch ex As Exception
            ExceptionHandler("GenerateWriteDuration", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a write-only iteration: a gate at Int1Clocks with mask and level sWriteEn, then the
    ''' write word for usec (with WRTDATAEN when GenWriteClock is non-zero). BiasState is gated
    ''' Int2Clocks after the write ends, followed by one zero clock and the end word. The BE offsets
    ''' here are not scaled by any bias-during-write flag.
    ''' </summary>
    Public Sub GenerateWriteDurationNew(ByRef usec As Single, ByRef GenWriteClock As Short)
        Dim Int1Clocks, Int1Count, Int2Clocks As Integer
        Dim BiasState As Short
        Try

            'old rule, big issue?
            'difference exists between Frequency spikes or not

            Int1Count = CInt(usec / SEQCLKPRD)
            Dim sWriteEn As Short
            sWriteEn = CLogic(SysParams.BiasOnInWriteMode)
            TConfig.SynthDetermineBiasState(sWriteEn, BiasState)

            Int1Clocks = CInt(TimingParams.BEWithWriteOn / 10 / SEQCLKPRD)

            ' The write window is usec in clocks; for example, 20 µs gives 200.
            Int1Count = CInt(usec / SEQCLKPRD)

            Int2Clocks = CInt(TimingParams.BEwithWriteOff / 10 / SEQCLKPRD)
            ClearWordsNew()

            'write bias en pos for T1, write mode off
            AddGate(sWriteEn, sWriteEn, Int1Clocks)


            'write bias en neg, write mode on
            Dim Duration As Short

            'Int1Count
            '----------------------------
            Duration = (CLogic(GenWriteClock <> 0) * SYNTHSTATES.WRTDATAEN) Or SYNTHSTATES.WRTMODE
            AddWordNew(Duration, Int1Count)
            AddGate(BiasState, BiasState, Int2Clocks)
            'write bias en pos for T2, write mode off
            Duration = 0
            AddWordNew(Duration, 1)

            'ends iteration
            Duration = SYNTHSTATES.ENDITERATION
            AddWordNew(Duration, 1)
            SeqTimeSort()
            Reset()
            WriteFIFO(RunSeq)
        Catch ex As Exception
            ExceptionHandler("clsSynthesizer:GenerateWriteDurationNew", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Plays each supplied state word for usec in array order, then one zero clock and the end
    ''' word. Example: three words at 10 µs get 100 clocks each.
    ''' </summary>
    Public Sub GenerateSelfTestSeq(ByRef usec As Single, ByRef SynthStateReg() As Short)
        'Calculate and run a sequence with the write mode on
        Try
            Dim clocks As Integer = CInt(usec / SEQCLKPRD)

            Dim i As Integer

            ClearWordsNew()

            For i = 0 To UBound(SynthStateReg)
                AddWordNew(SynthStateReg(i), clocks)
            Next i

            Dim duration As Short = 0
            AddWordNew(duration, 1)
            duration = SYNTHSTATES.ENDITERATION
            AddWordNew(duration, 1)
            SeqTimeSort()
            Reset()
            WriteFIFO(RunSeq)
        Catch ex As Exception
            ExceptionHandler("GenerateSelfTestSeq", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Runs a one-pass sequence that holds the bias word from SynthDetermineBiasState(0) for 100
    ''' clocks, then waits for it to finish. SequenceTime_uS comes to 0.1*103+3 = 13.3, so the wait
    ''' argument is about 1.013.
    ''' </summary>
    Friend Sub NotifyTesterConfigChanged()
        'places WriteMode FET ON
        Dim BiasState As Short
        TConfig.SynthDetermineBiasState(0, BiasState)
        Dim clocks As Integer = 100
        ClearWordsNew()
        AddWordNew(BiasState, clocks)
        AddWordNew(BiasState, 1)
        ' The stop word keeps the bias bits while it ends the iteration.
        Dim stopword As Short = BiasState Or SYNTHSTATES.ENDITERATION
        AddWordNew(stopword, 1)
        SeqTimeSort()
        Reset()
        WriteFIFO(RunSeq)
        RunSequence(1)
        GTimer.Wait((Me.SequenceTime_uS / 1000) + 1)
    End Sub
    ''' <summary>
    ''' Builds an optional one-clock write followed by a read window. When WriteEna is set, both
    ''' gates are placed from time 0, and the write bits stay on through holdoff and the read,
    ''' because each later word ORs onto Duration. Without a write, Duration starts at 0. The read
    ''' lasts usec in clocks plus one, with acquire and amp qualify, followed by one clock without
    ''' amp qualify and then the end word.
    ''' </summary>
    Public Sub GenerateWriteReadDurationNew(ByRef usec As Single, ByRef GenWriteClock As Short, ByRef WriteEna As Boolean)
        Dim Int1Clocks, Int1Count, Int2Clocks As Integer
        Dim BiasState As Short
        Try

            'old rule, big issue?
            'difference exists between Frequency spikes or not

            Int1Count = CInt(usec / SEQCLKPRD)
            Dim sWriteEn As Short
            sWriteEn = CLogic(SysParams.BiasOnInWriteMode)
            TConfig.SynthDetermineBiasState(sWriteEn, BiasState)

            Int1Clocks = CInt(TimingParams.BEWithWriteOn / 10 / SEQCLKPRD)

            Int1Count = CInt(usec / SEQCLKPRD)

            Int2Clocks = CInt(TimingParams.BEwithWriteOff / 10 / SEQCLKPRD)
            ClearWordsNew()

            Dim Duration As Short
            If WriteEna Then
                'write bias en pos for T1, write mode off
                AddGate(sWriteEn, sWriteEn, Int1Clocks)


                'write bias en neg, write mode on
                AddGate(BiasState, BiasState, Int2Clocks)

                'Int1Count
                '----------------------------
                Duration = (CLogic(GenWriteClock <> 0) * SYNTHSTATES.WRTDATAEN) Or SYNTHSTATES.WRTMODE
                AddWordNew(Duration, 1)
            End If
            '---write is on for one less, then iterate for two clock differences.
            Duration = Duration Or SYNTHSTATES.ioholdoff
            AddWordNew(Duration, 2)
            Duration = Duration Or SYNTHSTATES.ACQUIRETIME Or SYNTHSTATES.AMPQUAL
            AddWordNew(Duration, Int1Count + 1)

            '---Amp Control disabled (low)
            Duration = SYNTHSTATES.ACQUIRETIME Or SYNTHSTATES.ioholdoff
            AddWordNew(Duration, 1)

            'ends iteration
            Duration = SYNTHSTATES.ENDITERATION
            AddWordNew(Duration, 1)
            SeqTimeSort()
            Reset()
            WriteFIFO(RunSeq)
        Catch ex As Exception
            ExceptionHandler("clsSynthesizer:GenerateWriteDurationNew", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' The CType selects the iPopTest overload instead of calling this Object one again.
    ''' </summary>
    Public Sub GenerateCalSequenceNew(ByRef tst As Object)
        Dim i As New clsDummyPopTestBase(tst)
        GenerateCalSequenceNew(CType(i, iPopTest))
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub GenerateCalSequenceNew(ByVal tst As iPopTest)
        '----Seq assumes a 100 microsecond period----
        'delay
        Dim delay As Short = 500
        'during minimum ioholdoff
        Dim IOHoldOffUS As Short = 10
        'Write Pulse Width
        Dim WritePulse As Short = 100
        ClearSeqArray()
        '--- start delay with write mode on
        Dim duration As Short = 1
        AddSeqWord(duration)
        '-----delay-----------------------
        duration = (delay - 10) Or SYNTHSTATES.TIMEWORD
        AddSeqWord(duration)
        'End write mode
        duration = SYNTHSTATES.WRTMODE Or SYNTHSTATES.ioholdoff
        AddSeqWord(duration)
        'Turn off BE
        duration = delay Or SYNTHSTATES.TIMEWORD
        AddSeqWord(duration)
        duration = SYNTHSTATES.ACQUIRETIME Or SYNTHSTATES.ioholdoff Or (SYNTHSTATES.RATQUAL * CLogic(tst.RateQualify))
        AddSeqWord(duration)
        If IOHoldOffUS <= 2 Then
            duration = SYNTHSTATES.ACQUIRETIME Or SYNTHSTATES.ioholdoff Or SYNTHSTATES.AMPQUAL * CLogic(tst.AmpQualify) Or _
                        SYNTHSTATES.RATQUAL * CLogic(tst.RateQualify)
            AddSeqWord(duration)
        Else
            duration = (delay + IOHoldOffUS) Or SYNTHSTATES.TIMEWORD
            AddSeqWord(duration)
            duration = SYNTHSTATES.ACQUIRETIME Or SYNTHSTATES.AMPQUAL * CLogic(tst.AmpQualify) Or SYNTHSTATES.ioholdoff
            AddSeqWord(duration)
            duration = (delay + IOHoldOffUS + WritePulse - 1) Or SYNTHSTATES.TIMEWORD
            AddSeqWord(duration)
            duration = SYNTHSTATES.ACQUIRETIME Or SYNTHSTATES.ioholdoff
            AddSeqWord(duration)
        End If
        duration = SYNTHSTATES.ENDITERATION
        AddSeqWord(duration)
        Reset()
        WriteFIFO(RunSeq)
    End Sub
    ''' <summary>
    ''' Does nothing without hardware. Otherwise it saves a hex dump of the buffer as synthfifo.csv
    ''' under AppDataUserPath, replacing the previous file, and block-writes the buffer to WRTFIFO.
    ''' A failed dump is handled inside dumpbuffer, so the FIFO write still happens.
    ''' </summary>
    Public Sub WriteFIFO(ByRef buffi() As Short)
        Try
            If Not HardwarePresent Then Exit Sub
            dumpbuffer("synthfifo.csv", buffi)
            CurHdw.SetRegBlock(SYNTHREGADDR.WRTFIFO, buffi, 5.0F)
        Catch ex As Exception
            ExceptionHandler("clsSynthesizer:WriteFifo", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the requested write-stop polarity and hands the previous one back through
    ''' StressParam as POS or NEG, so the caller holds what to restore. Any text other than POS
    ''' selects negative.
    ''' </summary>
    Private Sub RunLocalStress(ByRef EventID As Short, ByRef StressParam As String)
        If EventID = WriteStopStress_sid Then
            Dim tmpstr As String = IIf(Synth.WriteStopPolarity = SYNTHWRSTOPPOL.Positive, "POS", "NEG")
            Synth.WriteStopPolarity = IIf(StressParam = "POS", SYNTHWRSTOPPOL.Positive, SYNTHWRSTOPPOL.Negative)
            StressParam = tmpstr
        End If
    End Sub

    ''' <summary>
    ''' Pulses RST low then high and returns control to the sequencer; the generators call it
    ''' between encoding and WriteFIFO.
    ''' </summary>
    Sub Reset()
        CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.RST, 0)
        CurHdw.SetRegBits(SYNTHREGADDR.CONTROLSEL, SYNTHCONTROLSEL.RST, SYNTHCONTROLSEL.RST)
        SynthSeqCntrl = True

    End Sub
    ''' <summary>
    ''' Without a DUT it returns at once, leaving SynthEE and CustStress unset and Present False.
    ''' Otherwise it reads the EEPROM, and the board counts as present when the ID field reads
    ''' SYNTH. A failed first read is retried once, and a success on the retry also resets the
    ''' sequencer. On success the read image is copied to the write image.
    ''' </summary>
    Public Sub New()
        If Dut.Present = False Then Exit Sub
        InitEEPROM()
        SynthEE.EEReceive()
        If SynthEE.EEGetReadField(SYNTHEEFLDS.BOARDID) = "SYNTH" Then ' synth board EEPROM ID
            Present = True
            gStatus.Message = "Synthesizer Board - Detected"
            SynthEE.EEImageCopyReadToWrite()
        Else
            Present = False
            SynthEE.EEReceive()
            If SynthEE.EEGetReadField(SYNTHEEFLDS.BOARDID) = "SYNTH" Then ' synth board EEPROM ID
                Present = True
                gStatus.Message = "Synthesizer Board - Detected"
                SynthEE.EEImageCopyReadToWrite()
                Reset()
            Else
                Present = False
                gStatus.Message = "Synthesizer Board - Not Detected"
            End If
        End If
        CustStress = CustomStress
        ' This writes the polarity bits even when no board was detected.
        WriteStopPolarity = SYNTHWRSTOPPOL.Positive

        ' The returned id lets RunLocalStress recognise its own events.
        WriteStopStress_sid = CustStress.RegisterStressParameter("Synth", "Write Stop Polarity", _
            New String() {"POS", "NEG"}, True, True)

        gStatus.Clear()
    End Sub


    ''' <summary>
    ''' Appends a plain entry lasting duration clocks; RunSeqNew must first be created by
    ''' ClearWordsNew. An entry with zero duration takes no time, so the next entry at the same
    ''' clock overwrites its word in SeqTimeSort.
    ''' </summary>
    Public Sub AddWordNew(ByRef word As Short, Optional ByRef duration As Integer = 1)
        ReDim Preserve RunSeqNew(UBound(RunSeqNew) + 1)
        RunSeqNew(UBound(RunSeqNew)).word = word
        RunSeqNew(UBound(RunSeqNew)).duration = duration
        RunSeqNew(UBound(RunSeqNew)).mask = 0
        RunSeqNew(UBound(RunSeqNew)).Gate = False
    End Sub

    ''' <summary>
    ''' Appends a gate that sets the masked bits to val_Renamed at RelativeStart clocks from the end
    ''' of the entries added so far; a negative offset means earlier. The gate takes no time itself.
    ''' </summary>
    Private Sub AddGate(ByVal mask As Short, ByVal val_Renamed As Short, ByVal RelativeStart As Integer)
        ReDim Preserve RunSeqNew(UBound(RunSeqNew) + 1)
        RunSeqNew(UBound(RunSeqNew)).mask = mask
        RunSeqNew(UBound(RunSeqNew)).word = val_Renamed
        RunSeqNew(UBound(RunSeqNew)).duration = RelativeStart
        RunSeqNew(UBound(RunSeqNew)).Gate = True
    End Sub

    ''' <summary>
    ''' Leaves one zero entry at index 0, which SeqTimeSort treats as a zero-length word at clock 0.
    ''' </summary>
    Public Sub ClearWordsNew()
        ReDim RunSeqNew(0)
    End Sub

    ''' <summary>
    ''' Turns RunSeqNew into absolute clock times and sorts it by time. It shifts the times so the
    ''' earliest entry sits at clock 1, folds gate levels into the words and merges entries that
    ''' share a clock. It then sets SequenceTime_uS and calls MakeRunSeq.
    ''' </summary>
    Public Sub SeqTimeSort()
        Dim AbsClock, i, j As Integer
        Dim BitMask As Short
        Dim o2 As FIFOCommand
        Dim gateval, lastword As Short
        AbsClock = 0
        For i = 0 To UBound(RunSeqNew)
            ' Plain entries with a non-negative duration advance the clock. Gates, and plain
            ' entries with a negative duration, are placed at the current clock plus their offset
            ' without advancing it.
            If RunSeqNew(i).duration >= 0 And Not RunSeqNew(i).Gate Then
                RunSeqNew(i).RealTime = AbsClock
                AbsClock = AbsClock + RunSeqNew(i).duration
            Else
                RunSeqNew(i).RealTime = AbsClock + RunSeqNew(i).duration
            End If
        Next i

        ' Exchange sort: after pass i the smallest remaining time sits at index i.
        For i = 0 To UBound(RunSeqNew)
            For j = i To UBound(RunSeqNew)
                If RunSeqNew(i).RealTime > RunSeqNew(j).RealTime Then
                    o2 = RunSeqNew(i)
                    RunSeqNew(i) = RunSeqNew(j)
                    RunSeqNew(j) = o2
                End If
            Next j
        Next i
        ' Total span in clocks plus one, times 0.1 µs, plus 3 µs. Example: a sequence that starts
        ' at 0 and ends at clock 1000 gives 0.1*1001+3 = 103.1.
        SequenceTime_uS = CSng(SEQCLKPRD * (AbsClock - (RunSeqNew(0).RealTime - 1)) + 3)

        ' Shifts so the earliest entry lands on clock 1. For example, if a gate sits at -2, it
        ' becomes clock 1 and everything else moves up by 3.
        AbsClock = RunSeqNew(0).RealTime - 1
        For i = 0 To UBound(RunSeqNew)
            RunSeqNew(i).RealTime = RunSeqNew(i).RealTime - AbsClock
            ' BitMask collects every bit gated so far, and gateval holds their current levels;
            ' from then on plain words no longer control those bits. A zero-valued gate clears its
            ' mask bits, and any other gate sets its value bits inside the mask. Example: after a
            ' gate that sets BIASCTRL, a plain holdoff word &H10 becomes &H110 until a zero
            ' BIASCTRL gate arrives.
            If RunSeqNew(i).Gate Then
                BitMask = BitMask Or RunSeqNew(i).mask
                If RunSeqNew(i).word = 0 Then
                    gateval = gateval And (Not RunSeqNew(i).mask)
                Else
                    gateval = gateval Or (RunSeqNew(i).word And RunSeqNew(i).mask)
                End If
                RunSeqNew(i).word = (lastword And Not BitMask) Or gateval
            Else
                RunSeqNew(i).word = (RunSeqNew(i).word And Not BitMask) Or gateval
            End If
            lastword = RunSeqNew(i).word
        Next i

        'now that the times are fixed, deal with equal times
        For i = 1 To UBound(RunSeqNew)
            ' When two entries share a clock, the earlier slot takes the later word and the later
            ' slot is removed, so the entry sorted last at that clock wins.
            Do While RunSeqNew(i - 1).RealTime = RunSeqNew(i).RealTime
                RunSeqNew(i - 1).word = RunSeqNew(i).word
                For j = i To UBound(RunSeqNew) - 1
                    RunSeqNew(j) = RunSeqNew(j + 1)
                Next j
                ReDim Preserve RunSeqNew(UBound(RunSeqNew) - 1)
                If i >= UBound(RunSeqNew) Then Exit Do
            Loop
            If i >= UBound(RunSeqNew) Then Exit For
        Next i

        MakeRunSeq()
    End Sub

    ''' <summary>
    ''' Encodes the sorted list into RunSeq after the leading zero. The first word goes in directly.
    ''' For each later entry it adds an &amp;HFFFF rollover word per full 32768 clocks, then a time
    ''' word when needed, then the entry's word. After rollover words are added, this time and all
    ''' later times are reduced by the blocks emitted.
    ''' </summary>
    Private Sub MakeRunSeq()
        Dim i, rptCnt As Integer
        Dim rptIdx As Short
        Dim sWord As Short
        Dim PrevClocks As Integer
        Dim LastTime As Integer

        ClearSeqArray()

        sWord = RunSeqNew(0).word
        AddSeqWord(sWord)

        For i = 1 To UBound(RunSeqNew)
            PrevClocks = 0
            rptCnt = CShort(RunSeqNew(i).RealTime \ SYNTHTIMERFIFOSIZE)

            For rptIdx = 1 To rptCnt
                sWord = &HFFFFS ' Timeword(32768) or -1(32767)
                AddSeqWord(sWord)
                PrevClocks = PrevClocks + 1
            Next

            ' An entry exactly one clock after the previous one needs no time word. Example:
            ' entries at 1, 51 and 40000 give the first word; then &H8000 Or 51 and the second
            ' word; then one &HFFFF, &H8000 Or 7232 and the third word.
            If RunSeqNew(i).RealTime - LastTime > 1 Then
                sWord = (RunSeqNew(i).RealTime And &H7FFFS) Or &H8000S
                AddSeqWord(sWord)
            End If
            If PrevClocks > 0 Then
                For j As Integer = i To UBound(RunSeqNew)
                    RunSeqNew(j).RealTime = RunSeqNew(j).RealTime - (rptCnt * SYNTHTIMERFIFOSIZE)
                Next
            End If

            sWord = RunSeqNew(i).word
            AddSeqWord(sWord)
            LastTime = RunSeqNew(i).RealTime
        Next
    End Sub
    ''' <summary>
    ''' True only when the EEPROM object exists and its revision character is L or later.
    ''' </summary>
    Public Function ValidForBEPin() As Boolean
        If SynthEE IsNot Nothing Then
            If Asc(GetSchRev(SynthEE.EEGetField(SYNTHEEFLDS.BoardRev))) >= Asc("L") Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Mode 1 adds the write-stop parameter to the current stress layer, and mode 3 applies it
    ''' through RunLocalStress; other modes are ignored.
    ''' </summary>
    Private Sub CustStress_RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String) Handles CustStress.RunStress

        Select Case mode
            Case 1
                CustStress.CurrentParamLayer.AddParam(WriteStopStress_sid, False)
            Case 3
                RunLocalStress(EventID, StressParam)
        End Select
    End Sub
    ''' <summary>
    ''' Writes one index,value line per element in hexadecimal, replacing the file. A Short prints
    ''' as its 16-bit pattern, so &amp;H8000 Or 51 appears as 8033.
    ''' </summary>
    Private Sub dumpbuffer(ByVal p1 As String, ByVal buffi() As Short)
        Try
            Dim sw As StreamWriter = New StreamWriter(AppDataUserPath + "\" + p1, False)
            Using sw
                For i As Integer = 0 To UBound(buffi)

                    sw.WriteLine(i.ToString("X") + "," + buffi(i).ToString("X"))
                Next
            End Using
        Catch ex As Exception
            ExceptionHandler("DumpBuffer", ex, ErrModID)
        End Try
    End Sub

End Class
