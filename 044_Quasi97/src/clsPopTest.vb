'3/1/07 - used 94-charts project-clsAmpVDelaytest.vb as starting point for new version

Option Explicit On
Imports System.Runtime.InteropServices
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Api
Imports Gigasoft.ProEssentials.Enums

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class clsPopTest
    Implements iPopTest

    Private Const ErrModID As String = "clsPopTest: "

    'Popcorn tests are only run via compressed files so no need to draw points/lines

    'changed gain to 1X for AC write pulses - 2/20/8
    'GPIB Separation Amp Threshold Changed, Error Message Changed
    'V. 0.8.1 Version 4/20/99
    'V.2.0  01/10/2000: changed for calling dll functions from amd111-27-99 dll
    'V.2.1  01/31/2000: changed for calling new calibration functions from dll
    'V.2.1   02/13/2000: changed for calling dll functions from clsDMs2000.cls
    'V.2.6.2  3/10/2000: changed for including offset nulling operation
    'V.2.6.4  3/13/2000: changed for including DM-S2000 check
    'V6.0 - modified Popcorn Test for separate Read Write Duration
    '2-2-04 changed DM op mode from 1 to 3 (new mode that does 2X averaging with SSA hardware)
    'changed WaveModel Values referenced to 1333, 333, Zero
    '12/09/04 - release prep updates
    '7/14/05 - changed popcorn family 1 to 1.1 for SMF022506 release

    Private DCWrite As Boolean
    Private Const IOHoldOffTimeMS As Short = 10
    Public ExactSize As Integer
    Public PopCnt As Integer

    Private SaveFreq As Single
    Private SaveField As Single
    Private SaveWrCur As Single
    Private SaveWrData As Boolean

    Public Property TotCurves As Integer Implements iPopTest.TotCurves
    Dim xvals() As Single = Nothing
    Dim yvals() As Single = Nothing
    Dim events(,) As Integer = Nothing

    Public Property AcquireDuringDelay As Boolean Implements iPopTest.AcquireDuringDelay

    Public Property AmpQualDelay As Single Implements iPopTest.AmpQualDelay

    ''' <summary>
    ''' Returns copies, so callers cannot change the stored capture. If no capture has happened yet,
    ''' the arrays are Nothing and Clone throws NullReferenceException.
    ''' </summary>
    Public Sub GetDigitizedData(ByRef DigDataX() As Single, ByRef DigDataY() As Single) Implements iPopTest.GetDigitizedData
        DigDataX = xvals.Clone
        DigDataY = yvals.Clone
    End Sub

    Public Sub SetProperClampDelay(ByRef TestObj As Object, ByVal NoWrite As Boolean) Implements iPopTest.SetProperClampDelay
        ' The nonzero clamp delay is used only when writing with the feature enabled; every other
        ' case uses 0.
        If Not NoWrite And TConfig.Feat.ACClampDelay300 Then
            Popcrn.ClampDelay = 3
        Else
            Popcrn.ClampDelay = 0
        End If
    End Sub

    Public Property FieldType As Short Implements iPopTest.FieldType
    Const FieldTypeDC As Short = 0
    Const FieldTypeAC As Short = 1

    Public Property BiasOnDuringWrite As Boolean Implements iPopTest.BiasOnDuringWrite

    Public Property NoWrite As Boolean Implements iPopTest.NoWrite

    Public Property DigitizePulse As Boolean Implements iPopTest.DigitizePulse

    Public ReadOnly Property ReadDurationMax As Single Implements iPopTest.ReadDurationMax
        Get
            'press upper limit of read time to max we digitize
            If Me.DigitizePulse Then
                If Me.DelayDuration <= 25 Then
                    ' When digitizing, read plus delay must fit in 25 us. For example, a delay of
                    ' 5 allows a read of up to 20. A delay above 25 returns 25 instead of a
                    ' negative limit.
                    ReadDurationMax = 25 - Me.DelayDuration
                Else : ReadDurationMax = 25 'the least possible pulse duration - use Popcorn upper limit
                End If

            Else
                'constant limit when we don't digitize
                ReadDurationMax = 100000 'c_MaxTime = 100000

            End If
        End Get
    End Property

    Public ReadOnly Property DelayDurationMax As Single Implements iPopTest.DelayDurationMax
        Get
            If Me.DigitizePulse Then
                If Me.ReadDuration <= 25 Then
                    ' This mirrors ReadDurationMax, so the delay limit depends on the current
                    ' ReadDuration.
                    DelayDurationMax = 25 - Me.ReadDuration
                Else : DelayDurationMax = 25 'the lest possible pulse duration
                End If

            Else
                'constant limit when we don't digitize
                DelayDurationMax = 100000 'c_MaxTime = 100000

            End If
        End Get
    End Property

    Public Property MultiEventsPerCycle() As Boolean Implements iPopTest.MultiEventsPerCycle
        Get
            Return (_MultiEventsPerCycle)
        End Get
        Set(ByVal Value As Boolean)
            ' The setter pushes to the hardware immediately, while the getter returns only the
            ' cached value without reading it back.
            Popcrn.MultiEventsPerCycle = Value
            _MultiEventsPerCycle = Value
        End Set
    End Property

    Public Property RateQualify() As Boolean Implements iPopTest.RateQualify
        Get
            Return (_RateQualify)
        End Get
        Set(ByVal Value As Boolean)
            ' The value goes straight to the synthesizer; the getter returns the cached value.
            Synth.RateQualify = Value
            _RateQualify = Value
        End Set
    End Property

    Public Property AmpQualify() As Boolean Implements iPopTest.AmpQualify
        Get
            Return (_AmpQualify)
        End Get
        Set(ByVal Value As Boolean)
            Synth.AmpQualify = Value
            _AmpQualify = Value
        End Set
    End Property

    Public Property ReadDuration() As Single Implements iPopTest.ReadDuration
        Get
            Return (_ReadDuration)
        End Get
        Set(ByVal Value As Single)
            _ReadDuration = Value
        End Set
    End Property

    Public Property DelayDuration() As Single Implements iPopTest.DelayDuration
        Get
            Return (_DelayDuration)
        End Get
        Set(ByVal Value As Single)
            _DelayDuration = Value
        End Set
    End Property

    Public Property CycleDelayDuration() As Single Implements iPopTest.CycleDelayDuration
        Get
            Return (_CycleDelayDuration)
        End Get
        Set(ByVal Value As Single)
            _CycleDelayDuration = Value
        End Set
    End Property

    Public Property Field() As Single Implements iPopTest.Field
        Get
            Return (_Field)
        End Get
        Set(ByVal Value As Single)
            _Field = Value
        End Set
    End Property

    Public Property WriteDuration() As Single Implements iPopTest.WriteDuration
        Get
            Return (_WriteDuration)
        End Get
        Set(ByVal Value As Single)
            _WriteDuration = Value
        End Set
    End Property

    Public Property Frequency() As Single Implements iPopTest.Frequency
        Get
            Return (_Frequency)
        End Get
        Set(ByVal Value As Single)
            _Frequency = Value
        End Set
    End Property

    Public Property Threshold() As Single Implements iPopTest.Threshold
        Get
            Return (_Threshold)
        End Get
        Set(ByVal Value As Single)
            _Threshold = Value
        End Set
    End Property

    Public Property RateThreshold() As Single Implements iPopTest.RateThreshold
        Get
            Return (_RateThreshold)
        End Get
        Set(ByVal Value As Single)
            _RateThreshold = Value
        End Set
    End Property

    Public Property WriteCurrent() As Single Implements iPopTest.WriteCurrent
        Get
            Return (_WriteCurrent)
        End Get
        Set(ByVal Value As Single)
            _WriteCurrent = Value
        End Set
    End Property

    Public Property Filter() As Short Implements iPopTest.Filter
        Get
            Return (_Filter)
        End Get
        Set(ByVal Value As Short)
            ' The filter is applied to the hardware as soon as it is set.
            UnivInterf.Filter = Value
            _Filter = Value
        End Set
    End Property

    Private _Filter As Short

    Private _RateQualify As Boolean
    Private _AmpQualify As Boolean
    Private _MultiEventsPerCycle As Boolean

    Public Property Cycles() As Integer Implements iPopTest.Cycles
        Get
            Return (_Cycles)
        End Get
        Set(ByVal Value As Integer)
            _Cycles = Value
        End Set
    End Property

    ''' <summary>
    ''' The upper bound depends on DelayDuration and DigitizePulse as they are at call time, so the
    ''' result depends on the order in which values are validated.
    ''' </summary>
    Public Function ReadDuration_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.ReadDuration_Validate
        'make sure read duration is between 1 and the maximum read duration
        ReadDuration_Validate = ValidateItem(vdata, "Popcorn Test: Read Duration", New Single() {1, Me.ReadDurationMax})
    End Function

    Public Function DelayDuration_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.DelayDuration_Validate
        'make sure delay duration is greater than 0
        'don't worry about the read time - we'll abort in the run procedure if total time exceeds popcorn read time
        DelayDuration_Validate = ValidateItem(vdata, "Popcorn Test: Delay Duration", New Single() {0, Me.DelayDurationMax})
    End Function

    Public Function CycleDelayDuration_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.CycleDelayDuration_Validate
        'make sure Cycle delay duration is greater than 0
        'don't worry about the read time - we'll abort in the run procedure if total time exceeds popcorn read time
        CycleDelayDuration_Validate = ValidateItem(vdata, "Popcorn Test: Cycle Delay Duration", New Single() {0, Me.DelayDurationMax})
    End Function

    Public Function Field_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.Field_Validate
        'make sure field is within bounds
        Field_Validate = ValidateItem(vdata, "Popcorn Test: Field", New Single() {-System.Math.Abs(SysParams.MaximumField), System.Math.Abs(SysParams.MaximumField)})
    End Function

    Public Function WriteDuration_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.WriteDuration_Validate
        'make sure write duration meets the minimum for the write driver used
        Dim minwritetime As Single = 0
        If Me.DigitizePulse Then
            ' When digitizing, the write must last at least as long as read plus delay, for
            ' example 24 + 1 = 25.
            minwritetime = Me.ReadDuration + Me.DelayDuration
        Else : minwritetime = 1
        End If
        If Not Me.NoWrite And Not Me.BiasOnDuringWrite Then
            ' The driver minimum applies only when writing without bias during write. It is scaled
            ' by 1/10, so a MinimumWriteTime of 50 gives 5.
            If (minwritetime < (TimingParams.MinimumWriteTime / 10)) Then minwritetime = TimingParams.MinimumWriteTime / 10
        End If
        WriteDuration_Validate = ValidateItem(vdata, "Popcorn Test: Write Duration", _
            New Single() {minwritetime, 100000}) 'minimum write time, c_MaxTime = 100000
    End Function

    Public Function Frequency_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.Frequency_Validate
        'make sure frequency is between 12.5 KHz and 400 KHz
        Frequency_Validate = True

        ' A frequency of zero selects DC write and is accepted only when the last character of the
        ' synthesizer EE read field sorts at or after "I". Any other value must be in the range
        ' 12.5 to 400.
        If vdata = 0 Then
            'check if hardware configured for DC write (limited field dr/dt or if it is AC x 3)
            If Right(Synth.SynthEE.EEGetReadField(clsSynthesizer.SYNTHEEFLDS.BoardRev), 1) < "I" Then
                gUserMsgBox("Popcorn Test: Hardware Does not support DC Write.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Return (False)
            End If
        Else
            Frequency_Validate = ValidateItem(vdata, "Popcorn Test: Frequency", New Single() {12.5, 400})
        End If
    End Function

    Public Function Threshold_Validate(ByVal uVolts As Single) As Boolean Implements iPopTest.Threshold_Validate
        Threshold_Validate = False
        If Popcrn.Present Then
            'make sure threshold is just above resetable threshold
            ' Popcorn's threshold function has been scaled in +/- 5V corresponding to +/- 2V at Preamp output. ( align Preamp output at +/-2V)
            Dim lPreampRdxRdyGain As Single = Popcrn.PreampRdxRdyGain
            ' A zero gain is replaced by 1 here so that computing the upper limit does not divide
            ' by zero.
            If lPreampRdxRdyGain = 0 Then lPreampRdxRdyGain = 1
            Dim uvolts_AmpEE As Single 'uv_AmpEE < Popcorn's threshold function( scaled value)
            If ValidateItem(uVolts, "Popcorn Test: Amp Threshold", _
                New Single() {8, Popcrn.AmpThresholdMax / lPreampRdxRdyGain * 1000000.0}) Then
                'volts at TestPacket read back at Pream Rdx(Raw) divide by its gain. times 2V/5V. to be for Popcorn's threshold
                If Popcrn.PreampRdxRdyGain = 0 Then
                Else
                    ' Microvolts are converted to volts at the Popcorn input by multiplying by the
                    ' preamp gain. For example, 100 uV with a gain of 200 gives 0.02. When the
                    ' gain reads zero, this branch is skipped and AmpThreshold is set to 0.
                    uvolts_AmpEE = uVolts / 1000000.0 * lPreampRdxRdyGain
                End If
                ' The hardware threshold is written only after the value passes validation. The
                ' property keeps the microvolt value rounded to 0.1.
                Popcrn.AmpThreshold = uvolts_AmpEE
                Threshold_Validate = True
                Me.Threshold = Math.Round(uVolts, 1)
            End If
        End If
    End Function

    Public Function RateThreshold_Validate(ByVal uVolts As Single) As Boolean Implements iPopTest.RateThreshold_Validate
        RateThreshold_Validate = False
        If Popcrn.Present Then
            'make sure rate threshold is just above resetable threshold
            ' Popcorn's threshold function has been scaled in +/- 5V corresponding to +/- 2V at Preamp output. ( align Preamp output at +/-2V)
            Dim lRatePreampGain As Single = Popcrn.PreampRdxRdyGain
            If lRatePreampGain = 0 Then lRatePreampGain = 1
            Dim uvolts_AmpEE As Single
            If ValidateItem(uVolts, "Popcorn Test: Rate Threshold", _
                New Single() {8, Popcrn.RateThresholdMax / lRatePreampGain * 1000000.0}) Then
                'volts at TestPacket read back at Pream Rdx(Raw) divide by its gain. times 2V/5V. to be for Popcorn's threshold
                If Popcrn.PreampRdxRdyGain = 0 Then
                Else
                    ' This uses the same conversion as Threshold_Validate: microvolts times the
                    ' preamp gain, written to the hardware only after validation passes.
                    uvolts_AmpEE = uVolts / 1000000.0 * Popcrn.PreampRdxRdyGain
                End If
                Popcrn.RateThreshold = uvolts_AmpEE
                RateThreshold_Validate = True
                Me.RateThreshold = Math.Round(uVolts, 1)
            End If
        End If
    End Function

    Public Function WriteCurrent_Validate(ByVal vdata As Single) As Boolean Implements iPopTest.WriteCurrent_Validate
        'make sure write current is W/I
        WriteCurrent_Validate = ValidateItem(vdata, "Popcorn Test: Write Current", _
            New Single() {ChanMan.WRSrc.Min, ChanMan.WRSrc.Max})
    End Function

    Private _Field As Single
    Private _Frequency As Single
    Private _ReadDuration As Single
    Private _DelayDuration As Single
    Private _CycleDelayDuration As Single
    Private _WriteDuration As Single
    Private _Threshold As Single
    Private _RateThreshold As Single
    Private _WriteCurrent As Single
    Private _Cycles As Integer

    Private Const ACFieldDuration As Integer = 100300 '100.3 milliseconds should be exactly three on-off cycles of the 5333 Hz (AC)
    Private FieldCycles As Short
    Private PatGenSeqLengthMS As Integer

    Public Function Cycles_Validate(ByVal vdata As Integer) As Boolean Implements iPopTest.Cycles_Validate
        'make sure cycles is greater than zero
        Dim tmpMaxCycles As Integer
        Cycles_Validate = ValidateItem(vdata, "Popcorn Test: Cycles", New Integer() {1, 65000})
        If Me.FieldType = FieldTypeAC Then
            ' Pulses per field cycle are 100300 us divided by the pulse period. A period of 25 + 1
            ' + 24 = 50 us gives 2006, so the limit is 6018. CType to Short throws
            ' OverflowException if the quotient exceeds 32767, which happens with a period under
            ' about 3.06 us.
            tmpMaxCycles = CType((ACFieldDuration / (Me.WriteDuration + Me.DelayDuration + Me.ReadDuration)), Short)
            Cycles_Validate = ValidateItem(vdata, "Popcorn Test: Cycles", New Integer() {1, tmpMaxCycles * 3})

        Else
            Cycles_Validate = ValidateItem(vdata, "Popcorn Test: Cycles", New Integer() {1, 65000})

        End If


    End Function

    ''' <summary>
    ''' Relies on PrepareForPopcorn having built the run sequence and, in AC mode, set
    ''' PatGenSeqLengthMS. Exceptions are caught and reported, not rethrown.
    ''' </summary>
    Public Sub DoRunPopcornTest() Implements iPopTest.RunTest

        Dim SaveMR1 As Short, SaveMR2 As Short,
            SaveBiasOn As Boolean,
            TotalSequenceTime As Integer

        Try

            'make sure bias is on if requested
            'preamps are now able to run zero
            'suppression and averaging at the same time.  Also, added More Gain (block 2) switching
            'this warrents changing preamp config to Normal Gain(block 1)
            SaveMR1 = CType(CurHdw.AnalogSwitchMR1, Short)
            SaveMR2 = CType(CurHdw.AnalogSwitchMR2, Short)

            SaveBiasOn = CurHdw.BiasOnDuringWrite
            CurHdw.BiasOnDuringWrite = Me.BiasOnDuringWrite
            'since only synth bias line is used (because current amp bias is disabled), the
            'preamp option (SaveBiasOption input) must be false and pass dummy saveMR states
            Synth.SetSynthBiasControl(True, Me.BiasOnDuringWrite, SaveMR1, SaveMR2)

            'turn DC on or off unless freq<>0 or writecurrent=0
            If Synth.Frequency = 0 Or Me.DCWrite Then
                ' DC write is used when the synthesizer frequency is zero or when
                ' PrepareForPopcorn set DCWrite.
                CurHdw.OscSwitch = False 'turn SetField on (changes front panel setting to follow SetField value)
            Else
                CurHdw.OscSwitch = True
            End If

            If (Me.FieldType = FieldTypeAC) Then
                ' Zero level must be transmitted before top level.
                PatGen.PGRETransmit(True) 'set zero current level 
                PatGen.PGRETransmit(False) 'move to top current level   

                'set rdisc output to lowest current setting (there are 5 square wave cycles
                'with step up between each cycle - go with lowest current initially)
                PatGen.FieldDriverOn = True

                PatGen.EnablePGOut = True
            End If

            'vtotalsequencetime is 3 msecs, need to be in 1 usec to use it in hDelay function
            TotalSequenceTime = CType(Synth.SequenceTime_uS * Cycles, Integer)

            'run pulse sequence and MR poll loops - no data-ready check
            If (Me.FieldType = FieldTypeAC) Then
                'pg output is 255 times quicker than ddc, synthesizer and preamp is pushed
                'another serial word(needs to be fixed up) below because we can not predict when they should toggle when
                'Time scale is contracted by 255 times so the time out should also be contracted by 255
                PatGen.DelayCounterNew = 255
                'Sample counter should be clear so Pattern generator will do the first first fall
                'half cycle seemingly same as DDC
                PatGen.SampleCounter = 0
                'Start Pattern generator sequence
                'Run PG that was loaded before DM run
                PatGen.PGRunSequence(True)
                CurHdw.Hdelay(25075)
                ' In AC mode the wait comes from the pattern generator length, not from Cycles.
                ' With 351 ms this is 351000 - 25075 = 325925 us, because 25075 us has already
                ' elapsed above. The fixed 10000 us margin is added afterward.
                TotalSequenceTime = CType(1000 * PatGenSeqLengthMS - 25075, Integer)
            End If
            ' In AC mode, Cycles has already been replaced with the whole-field-cycle count from
            ' PrepareForPopcorn.
            Synth.RunSequence(Cycles)

            'delay and allow clock time to elapse
            CurHdw.Hdelay(TotalSequenceTime + (10000))

            ' The pattern generator stops only after the full wait, so the field covers the whole
            ' sequence. Outputs are turned off in the reverse of the start order.
            If (Me.FieldType = FieldTypeAC) Then
                'Stop the PG sequence by stopping the clock
                PatGen.PGRunSequence(False)

                'Stop PG (forcing all output to zero)
                PatGen.FieldDriverOn = False

                PatGen.EnablePGOut = False

            End If

            'do nothing if nothing wanted
            If Me.DigitizePulse Then
                ' Captures only after the wait, and fills the arrays that GetDigitizedData
                ' returns.
                Popcrn.CaptureWaveformNew(xvals, yvals, events, ExactSize, 3, Me)
            End If

            ' The count is read on every run, whether or not waveforms are digitized.
            PopCnt = Popcrn.GetPopcornCount()

            ' Synthesizer bias control is released before the saved bias flag is restored.
            Synth.SetSynthBiasControl(False, Me.BiasOnDuringWrite, SaveMR1, SaveMR2)
            CurHdw.BiasOnDuringWrite = SaveBiasOn

        Catch ex As Exception
            ExceptionHandler("DoRunPopcornTest", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the values that RestorePreTestConditions puts back, so it must run before
    ''' DoRunPopcornTest and be paired with that restore. A second call before the restore
    ''' overwrites the saved values.
    ''' </summary>
    Public Sub PrepareForPopcorn() Implements iPopTest.PrepareForRun
        Try
            ' Sensors are disabled before any hardware setting changes and are enabled again only
            ' as the last step of the restore.
            CurHdw.SensorsEnabled = False 'safety off, preamp bias off
            CurHdw.PreampABHV(False)

            'prepare popcorn
            'save all parameters used in this function to be restored on exit
            SaveFreq = Synth.Frequency
            SaveField = CurHdw.GetField(0)
            SaveWrCur = ChanMan.WRSrc.Level(2)
            SaveWrData = CurHdw.OscSwitch

            ' With frequency zero, the synthesizer frequency is left as it is and DCWrite selects
            ' the DC path at run time.
            If Me.Frequency <> 0 Then
                Synth.Frequency = Me.Frequency
                Me.DCWrite = False
            Else
                Me.DCWrite = True
            End If
            ' Assigning the property to itself runs its setter, which pushes the stored value to
            ' UnivInterf.Filter.
            Filter = Me.Filter 'turn G-Filter,U-Filter on
            ChanMan.WRSrc.Level(2) = Me.WriteCurrent

            Me.SetProperClampDelay(Me, Me.NoWrite)
            Popcrn.OperMode = clsPopcorn.POPOPERMODE.MULTIPLESHORTBURSTQUAL

            'added code so Bfield is on through entire write and read
            'pulse time.  Force DC Iwrite, 3x multiplexing and use Init triangle wave command
            'on sequence generator board to implement field gen at 10 Hz
            If (Me.FieldType = FieldTypeDC) Then
                'default case - field is dc level throughout pulse
                CurHdw.SetField(0, Me.Field)
            Else 'FieldType = AC
                Dim TotalMaxCycles As Integer
                ' The same per-cycle pulse count as Cycles_Validate, so both use the same pulse
                ' period and field duration.
                TotalMaxCycles = CType((ACFieldDuration / (Me.WriteDuration + Me.DelayDuration + Me.ReadDuration)), Short)

                'For f97, max base field cycles(3) for 25.5 microsec pulse is lower than # of cycles
                'that can fit in 100 milliseconds using normal (Dac) interface.  Use the overlapped
                'base field cycles to get to 100.3 milliseconds, i.e.
                'if the writeduration+delayduration+readduration=25 microseconds then max cycles base field
                'duration =3 , but total # cycles that can be run = 3333.(so duration of
                'base field =83.333 milliseconds
                '
                'ideally, use same amount of time for both discrete pulse and base field at same
                'stimulation rate as the sine wave, a field duration that generates exactly 3, 5 and 10
                'on-off cycles of the base field, while the pulse is applied at TotalMaxCycles different
                'times during base field, i.e. while field is on, wait writeduration+delayduration+readduration,
                'then apply pulse, either continue for opposite polarity part of base field or reverse
                'base field polarity to same as pulse polarity (easier to do), then wait full cycle
                'of field and apply another pulse. repeat until base field is off(positive and negative part)
                'Forget repetition rates < 1 for now
                '
                'if iPulseDuration is < 25 microseconds then there are more than 3 on-off cycles that
                'base field can go through in 100.3 msecs and still apply a pulse during every field cycle

                'base field cycles are greater than TotalMaxCycles if iBasefieldCycles are less than
                'iTotalMaxCycles. ie: if iTotalMaxCycles > (TriangleBaseCycles*2)then make TriangleBaseCycles
                'less than to be  (TriangleBaseCycles*2)
                FieldCycles = 1
                ' Each pass adds one more field cycle's worth of pulses until the requested Cycles
                ' fit. Cycles_Validate limits AC cycles to three times the per-cycle count, so
                ' within that limit the loop stops by FieldCycles = 3.
                Do While TotalMaxCycles < Cycles
                    FieldCycles += 1
                    TotalMaxCycles += CType((ACFieldDuration / (Me.WriteDuration + Me.DelayDuration + Me.ReadDuration)), Short)
                Loop
                If FieldCycles > 3 Then FieldCycles = 3

                'use 180 degree overlap so positive and negative halves of field are equal
                Dim OverlapDegrees As Single = 180
                ' Cycles is replaced by a whole number of field cycles' pulses, and this value
                ' stays in the public property. For example, with 2006 pulses per cycle, a request
                ' of 3000 becomes FieldCycles 2 and Cycles 4012.
                Cycles = TotalMaxCycles 'need accuracy of 0.05% in triangular generator frequency at low frequency

                ' configure CS-32
                CurHdw.GenerateTriangleWaveFreq(FieldCycles + 0.51, Me.Field, 10, OverlapDegrees,
                    TConfig.GetFieldPolarity(Quasi.CurrentHead))

                ' Pattern generator length in ms for a 10 Hz field. FieldCycles 2 gives 1000 *
                ' 2.51 / 10 = 251 ms, and FieldCycles 3 gives 351 ms.
                PatGenSeqLengthMS = CType(1000 * (FieldCycles + 0.51) / 10, Integer)

            End If

            'build and assign object variables
            Synth.GenerateRunSequenceNew(Me)

            'END OF PREP
        Catch ex As Exception
            ExceptionHandler("PreapreForPopcorn", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Puts back the values saved by PrepareForPopcorn, so it is meaningful only after that call.
    ''' </summary>
    Public Sub RestorePreTestConditions() Implements iPopTest.RestorePreRunState
        CurHdw.PreampABHV(True)

        'restore parameters changed for popcorn
        Synth.Frequency = SaveFreq
        CurHdw.SetField(0, SaveField)
        ChanMan.WRSrc.Level(2) = SaveWrCur
        CurHdw.OscSwitch = SaveWrData

        'reset Popcrn delay to 0
        Popcrn.ClampDelay = 0

        CurHdw.SensorsEnabled = True 'safety on, Preamp bias is restored by BiasOn1/Off1 settings because I/O pin was set False

    End Sub

    Dim VividColors(7) As Color

    ''' <summary>
    ''' Fills the eight plot colors that PlotResult cycles through.
    ''' </summary>
    Public Sub New()
        Me.AcquireDuringDelay = False
        'set up default colors, primary colors, flipped to light shades
        VividColors(0) = Color.Blue
        VividColors(1) = Color.FromArgb(0, 136, 0)
        VividColors(2) = Color.FromArgb(204, 0, 0)
        VividColors(3) = Color.FromArgb(238, 136, 0)
        VividColors(4) = Color.FromArgb(0, 136, 136)
        VividColors(5) = Color.FromArgb(204, 0, 136)
        VividColors(6) = Color.FromArgb(15, 255, 0)
        VividColors(7) = Color.Black
    End Sub
    ''' <summary>
    ''' Overwrites the test durations, NoWrite, DigitizePulse, AmpQualify and AcquireDuringDelay,
    ''' and leaves them changed. EE field 5 is saved and restored.
    ''' </summary>
    Friend Sub VerifyOffsetAB()
        'adapted from nulloffset subroutine from Popcorn program

        Dim SaveGainJumpers As String
        Dim A_Sum As Double, b_Sum As Double


        Try

            'get data before changing
            SaveGainJumpers = Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.PopcornMode)

            'for this routine, no amp-delay
            Me.AmpQualify = True 'indicate none
            ' Read plus delay equals 25, which fits the digitizing limit checked by
            ' ReadDurationMax.
            Me.ReadDuration = 24
            Me.DelayDuration = 1
            Me.WriteDuration = 25
            Me.NoWrite = True
            Popcrn.AmpThreshold = 0
            Me.DigitizePulse = True
            Popcrn.popEE.EESetField(clsPopcorn.POPEEFLDS.PopcornMode, "1") 'want always have clampdelay to 0.3us when take offset.

            Me.AcquireDuringDelay = False 'we have Amp-Q now, so don't need to degauss

            Popcrn.OperMode = clsPopcorn.POPOPERMODE.MULTIPLESHORTBURSTQUAL 'use 3x simultaneous acquire/dac board

            'build and assign object variables
            Synth.GenerateRunSequenceNew(Me)

            If Popcrn2.Present Then
                Popcrn2.SamplingRate = 160 'force 1X gain, 20 microsec averaging
            End If

            'get data from peak values to do null for all 4 gain
            'make sure we start on gain1
            Popcrn.GainSelect = clsPopcorn.POPGAINSEL.HighGain
            'also set gainchange offset values to 0 (defaults) - use constant offset for all ranges
            Popcrn.popEE.EESetField(clsPopcorn.POPEEFLDS.ChanOffsetA, "0") 'set default
            ' Offsets are cleared before measuring so the old correction does not bias the new
            ' reading.
            Popcrn.popEE.EESetField(clsPopcorn.POPEEFLDS.ChanOffsetB, "0") 'set default
            Popcrn.GainSelect = clsPopcorn.POPGAINSEL.HighGain 'force these new eeoptions to take effect
            Me.MeasureADCOffset(A_Sum, b_Sum, True)
            If Popcrn2.Present Then
                ' With Popcrn2 present, A and B are averaged and the same offset is stored for
                ' both.
                A_Sum = (A_Sum + b_Sum) / 2
                b_Sum = A_Sum
            End If
            Popcrn.popEE.EESetField(clsPopcorn.POPEEFLDS.ChanOffsetA, FormatEENum(A_Sum, 8)) 'store A offset
            Popcrn.popEE.EESetField(clsPopcorn.POPEEFLDS.ChanOffsetB, FormatEENum(b_Sum, 8)) 'store B offset

            If Popcrn2.Present Then
                'null the offset for each of the 4 gain settings

                gStatus.Progress = 20
                Popcrn2.SamplingRate = 500 'set to up mode
                Popcrn.GainSelect = clsPopcorn.POPGAINSEL.HighGain
                ' Each gain has its own adjust field, and the indexes are not in gain order: gain
                ' 1 uses 26, gain 2 uses 23, gain 3 uses 24 and gain 4 uses 25.
                MeasureADCOffsetBinary(26)

                gStatus.Progress = 40
                Popcrn.GainSelect = clsPopcorn.POPGAINSEL.LOWGAIN
                MeasureADCOffsetBinary(23)

                gStatus.Progress = 60
                Popcrn.GainSelect = clsPopcorn.POPGAINSEL.midhigh
                MeasureADCOffsetBinary(24)

                gStatus.Progress = 80
                Popcrn.GainSelect = clsPopcorn.POPGAINSEL.midlow
                MeasureADCOffsetBinary(25)

                gStatus.Progress = 0
                Popcrn2.SamplingRate = SysParams.DefaultSamplingRate
            End If

            'Update status and offset registers
            If Popcrn.Popcorn2Present Then
                Popcrn2.UpdateStatOffsReg()
            End If

            'previous gain
            Popcrn.popEE.EESetField(clsPopcorn.POPEEFLDS.PopcornMode, SaveGainJumpers) 'restore data

            Popcrn.GainSelect = clsPopcorn.POPGAINSEL.HighGain
        Catch ex As Exception
            ExceptionHandler("VerifyOffsetAB", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Binary search on this gain's adjust field. The adder starts at 2/512 and is halved before
    ''' each comparison, so the first step is 1/512. The loop ends once the adder drops below
    ''' (1/512)/200, about 9.8e-6, which takes nine measure-and-adjust passes.
    ''' </summary>
    Private Sub MeasureADCOffsetBinary(ByRef eeIdx As Short)
        'this subroutine reads the adc values, sets the adj reg and the offset
        'until offset values settle to 128 counts above each other

        Dim startval As Single, adder As Single
        Dim noisepad As Single, A_Sum As Double, b_Sum As Double

        noisepad = 1 / 512
        adder = 2 * noisepad

        'set adj to zero
        Popcrn.popEE.EESetField(eeIdx, "0")
        MeasureADCOffset(A_Sum, b_Sum, True)
        'startval need to be at center of most potive(A_Sum) and most negative(B_sum) needs to find the midlevel
        startval = CSng((A_Sum + b_Sum) / 2) - noisepad

        'control loop to 1/2 disk noise level
        Do
            Popcrn.popEE.EESetField(eeIdx, FormatEENum(startval, 8)) 'set offset
            '8 char + null back
            MeasureADCOffset(A_Sum, b_Sum, False)

            adder = adder / 2

            ' The sums arrive negated from MeasureADCOffset, so the step direction follows the
            ' sign of the combined correction.
            If ((A_Sum + b_Sum) > 0) Then
                startval = startval + adder 'too positive
            Else
                startval = startval - adder 'too negative
            End If

        Loop Until (adder < (noisepad / 200))

    End Sub

    ''' <summary>
    ''' Runs ten sequences, captures, and averages interleaved samples: even indexes go to A and odd
    ''' indexes to B. With two or fewer samples, TotalPoints stays 0 and the Double division gives
    ''' NaN rather than an exception.
    ''' </summary>
    Private Sub MeasureADCOffset(ByRef A_sum As Double, ByRef b_sum As Double, Optional ByRef rawd As Boolean = False)
        'adapted from popcorn offset section of nullpara()
        'for now, this only environmental offset and use universal a to d wave mode reading as in popcorn test
        'there is additional code in popcorn that reads offset values at different gain levels but we'll leave
        'that complication for when (if) it is needed

        ' the additional periods are at different gain levels, interve pulse sequence, 5 identical
        'sequences each are separated by interval pulse sequence
        Dim PeriodScaling As Integer,
            j As Integer
        Dim TotalPoints As Integer

        'let's quantify how much time total time 5 sequences and measurement code takes in uSecs
        PeriodScaling = 10 'we could get to top gain in second period

        ' The wait is 10 sequence times plus a 10000 us margin before capture.
        Synth.RunSequence(PeriodScaling)

        'delay and allow clock time to elapse
        CurHdw.Hdelay(CType((PeriodScaling * Synth.SequenceTime_uS + 10000), Integer))

        'changed all offset calculations to average rather than peak values for the following reasons:
        '1) random noise appears as peak values in one direction or the other, thus giving a bias error.  With 200 samples
        '(loop sampling at a rate of 4 MHz ~= 512 samples per DM pulse), we would expect some of the samples to be close to +/- 2 bits
        'and their average to drift +/- 1 bit in one direction or other; this large of bias drift might cause the
        'baseline to interfere with the popcorn sensitivity (bias drift up could cause some popcorns to disappear,
        'bias drift down could cause a shift in the threshold (resistive offset is added to popcorn amplitude
        '2) averaging the peak amplitude over the pulse fully immunizes us from any of the effects of white noise

        If rawd Then
            Popcrn.CaptureWaveformNew(xvals, yvals, events, ExactSize, -1, Me) 'last num is signal level 1, get raw data
            '12 bit resolution -2048 to +2047 (plus can remove -1 from CS-32), 5V full scale , 2.4414 mV/bit
            'use these raw counts directly and don't scale to preamplifier output voltage
        Else
            Popcrn.CaptureWaveformNew(xvals, yvals, events, ExactSize, 1, Me)
            'preamp output = 2.5*readout (10 bit resolution, 2V full scale( += 1.0V), 1.953125 mV/bit
        End If

        If rawd Then
            Dim slope As Single = -1, yint As Single = 1 / 512 'fixed ( -1 to +1)V span
            TotalPoints = 0
            A_sum = 0
            b_sum = 0
            'fill in points and subtract offsets
            For j = 0 To UBound(yvals) - 2 Step 2
                ' Raw counts are rescaled as (count + 512) / 512 - 1, which equals count / 512.
                ' For example, a count of 256 gives 768/512 - 1 = 0.5.
                A_sum = A_sum + (yvals(j) + 512) * yint + slope
                b_sum = b_sum + (yvals(j + 1) + 512) * yint + slope
                TotalPoints += 1
            Next
        Else
            TotalPoints = 0
            A_sum = 0
            b_sum = 0
            'fill in points and subtract offsets
            For j = 0 To UBound(yvals) - 2 Step 2

                A_sum += yvals(j)
                b_sum += yvals(j + 1)
                TotalPoints += 1
            Next
        End If

        A_sum /= TotalPoints
        b_sum /= TotalPoints

        ' The averages are returned negated, so the values stored in the EE fields act as
        ' corrections against the measured offset.
        A_sum = -A_sum
        b_sum = -b_sum

    End Sub

    ''' <summary>
    ''' Appends one subset per call and does nothing when grfdata is Nothing. Points grows to the
    ''' longest array, and each subset is written at offset s * Points.
    ''' </summary>
    Friend Sub PlotResult(ByRef grfdata As Gigasoft.ProEssentials.Pesgo, ByVal label As String,
        ByRef xV() As Single, ByRef yV() As Single)
        Dim s As Short 'index for current subset
        If Not grfdata Is Nothing Then
            grfdata.PeData.Subsets += 1
            s = CType(grfdata.PeData.Subsets - 1, Short)
            'resize x and y array based on new x array, assume arrangement is always x1,y1,x2,y2...
            If grfdata.PeData.Points < (UBound(xV, 1) + 1) Then grfdata.PeData.Points = (UBound(xV, 1) + 1) 'internal arrays are 1 based
            'note: pesetEx is set up to copy the values and not the reference, this greatly reduces the speed of graphing
            '0.7 ms to load 256 elements 4 curves into proessentials, is same as this loop approach
            'ultra fast 0.23 ms for all 4 curves

            'ok to misalign x and y as long as they are correct size
            PEvsetEx(grfdata.PeSpecial.HObject, 2135, CInt((s * grfdata.PeData.Points)), UBound(xV, 1) + 1, xV, 0) 'x data
            PEvsetEx(grfdata.PeSpecial.HObject, 2140, CInt((s * grfdata.PeData.Points)), UBound(yV, 1) + 1, yV, 0) 'y data
            grfdata.PeString.SubsetLabels(s) = label
            ' Colors repeat every eight subsets, so the ninth subset is blue again.
            grfdata.PePlot.SubsetColors(s) = VividColors(s Mod (UBound(VividColors) + 1))
            grfdata.PePlot.SubsetLineTypes(s) = LineType.ThinSolid
            '1ms of 3-4ms is in plot.drawcurve
            'ms to load and display 256 elements 4 beautiful different colored curves into proessentials when
            'using ultra fast drawing method and don't render then this method is 16 ms total when render
            grfdata.PeData.AutoScaleData = False
            grfdata.PeLegend.SubsetsToLegend(-1) = 0
            grfdata.PeData.RandomSubsetsToGraph(-1) = 0 'specifies remove from graph
            'also, if an image is saved then at this point the legend and title are re-positioned
            grfdata.PeFunction.ReinitializeResetImage()
            ' Lets the control repaint immediately. Other queued UI events can also run here.
            System.Windows.Forms.Application.DoEvents()
        End If

    End Sub

End Class
