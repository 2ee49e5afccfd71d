Option Strict Off
Option Explicit On

Imports System.Math
Imports ADOUtils
Imports qmaintmgr
Imports System.Reflection
Imports Q97shared
Imports Q97

Partial Public Class QST2001Plus

#Region "Q1.2 code"

    'last raw resistance measurement (Rx,dummy resistor, re-measure 1Meg)
#End Region

    Private fn As Single
    Private fo As Single
    Private fp As Single
    Private fq As Short
    Private fs As Short

    ''' <summary>
    ''' Reads one cycle of raw ADC samples after the pattern run and converts them to volts in
    ''' pdBuffer(channel, step, cycle - 1). Nothing is done in dual channel mode.
    ''' </summary>
    Public Sub TCSplitCaptureWaveform(ByRef pdBuffer(,,) As Single, cycle As Short, Optional ExtractStepSize As Short = 1) Implements iQST2001Plus.TCSplitCaptureWaveform
        Dim b As Integer    'index

        'pdBuffer has max Readings, rn, tn, Ntemp, rd? dims
        'cycle is current cycle Number 1..ncyc+1

        Dim dOutput(1) As Double    'array for storing field and derivative
        Dim SampleBuf() As Short    'Buffer to hold Input array

        Dim nsamp_current_cycle As Short

        Try
            'The following converts an integer ADC buffer (raw ADC readings) to voltages (reading buffer)
            'It also only selects current cycle(its next step value).
            If Not DualChanMode Then
                ' cycle is 1-based and the third pdBuffer index is 0-based.
                nsamp_current_cycle = cycle - 1

                Dim FieldBufSize As Integer
                Dim nsamp_current_step As Short   'Number of samples per step of current cycle

                RaiseEvent CaptureWaveFormInitiate()

                'force sample-and-hold mode, otherwise data get screwed up later
                SetRegBits(&H30, &H80S, &H80S)

                'compute the Number of samples to be taken
                nsamp_current_step = PatGen.SampleCounter + 1

                'This value now determines the maximum number of steps for the FieldBuf array
                FieldBufSize = FieldBufFull.GetUpperBound(0) + 1

                'Determine total scope samples to be read.
                Select Case MRChannel
                    Case 0
                        ReDim SampleBuf(FieldBufSize * nsamp_current_step - 1)
                        SetRegBits(&H6, &H2000S, &H0)
                        SetRegBits(&H30, &H20S, &H20S)
                    Case 1, 2
                        ' Two channels are interleaved, so twice the samples are read. For 100
                        ' field steps at 4 samples per step, that is 800 shorts.
                        ReDim SampleBuf(FieldBufSize * nsamp_current_step * 2 - 1)
                        SetRegBits(&H6, &H2000S, &H2000S)
                        SetRegBits(&H30, &H20S, &H0)
                End Select
                ' transfer control to PP for measurement cycle
                SetRegBits(&H30S, &H8S, &H8S)
                SetRegBits(&H30S, &H8S, &H0S)

                ' Bit 1 of register -1 is cleared only around the block read. It is set again
                ' after the read and in Finally, so a failed read does not leave it cleared.
                If NewMotherBoardDetected Then SetRegBits(-1, 1, 0)

                ' These bits are held only for the duration of the block read.
                SetRegBits(&H30, &H5, &H5)
                GetRegBlock(5, SampleBuf, 30)
                If NewMotherBoardDetected Then
                    SetRegBits(-1, 1, 1)
                End If
                SetRegBits(&H30, &H5, &H0)

                'At this point, integer ADC readings are stored in SampleBuf

                'The position in the pdBuffer to store the voltage reading.
                Dim Indx As Integer
                Indx = 0

                Dim ADCtwosComplement As clsADCtwosComplement

                ADCtwosComplement = New clsADCtwosComplement(MeasADCSteps, MeasADCRes)

                'Determine scope readings to be extracted based on mode
                Select Case MRChannel
                    Case 0
                        'Single channel mode
                        For b = 0 To SampleBuf.GetUpperBound(0) Step ExtractStepSize
                            pdBuffer(0, Indx, nsamp_current_cycle) = ADCtwosComplement.toVolt(SampleBuf(b))
                            Indx += 1
                        Next b

                    Case 1
                        'Only configured to extract chan2 (chan1 is ASIC out)
                        For b = 1 To SampleBuf.GetUpperBound(0) Step 2 * ExtractStepSize 'every other reading is chan(2) sample
                            pdBuffer(0, Indx, nsamp_current_cycle) = ADCtwosComplement.toVolt(SampleBuf(b))
                            Indx += 1
                        Next

                    Case 2
                        'The resulting indexes are what actual voltage array uses
                        For b = 0 To SampleBuf.GetUpperBound(0) Step 2 * ExtractStepSize 'every other reading is chan(2) sample
                            pdBuffer(0, Indx, nsamp_current_cycle) = ADCtwosComplement.toVolt(SampleBuf(b))
                            pdBuffer(1, Indx, nsamp_current_cycle) = ADCtwosComplement.toVolt(SampleBuf(b + 1)) 'and the next one pure chan1
                            Indx += 1

                        Next

                End Select

                RaiseEvent CaptureWaveFormTerminate()
            End If
        Catch ex As Exception
            ExceptionHandler("Capture Waveform", ex, ErrModID)
            ' Setting AbortTest lets the caller stop the test, because the exception is not
            ' rethrown.
            Quasi.AbortTest = True
        Finally
            If NewMotherBoardDetected Then SetRegBits(-1, 1, 1)
            ' This is in Finally, so ImgField records the last field point even when the capture
            ' fails.
            ImgField = FieldBufFull(FieldBufFull.GetUpperBound(0))
        End Try

    End Sub

    'DC gain stage of the measured channel, ahead of ChanMan.AmpSource
    Private Gauge As Object = New iDCSource(Function(ch As Short) TConfig.DCVGain(ch))

    'DiagnosticVector bits
    Private Enum QuasiDiag As Integer
        SoftSq = 2
    End Enum

    ''' <summary>
    ''' Scales the volts in column pdColNum by the amp and gauge gains, only for the channels
    ''' selected by MRChannel.
    ''' </summary>
    Public Sub TCSplitScaleWaveform2(ByRef pdBuffer As Single(,,), pdColNum As Short, Optional ByVal HighGain As Boolean = True)
        'converts coulomb output to millivoltssecond output

        Dim h As Short
        Dim gain(1) As Double
        Dim ir As Integer
        Dim ampgain(1) As Single

        If Not DualChanMode Then
            If (DiagnosticVector And QuasiDiag.SoftSq) Then
                'This is debug case
                ampgain(0) = 300
                ampgain(1) = 300
            Else
                If HighGain Then
                    ampgain(0) = ChanMan.AmpSource.Gain(0) * CType(Gauge, iDCSource).Gain(0)
                    ampgain(1) = ChanMan.AmpSource.Gain(1) * CType(Gauge, iDCSource).Gain(1)
                Else
                    ampgain(0) = CType(Gauge, iDCSource).Gain(0)
                    ampgain(1) = CType(Gauge, iDCSource).Gain(1)
                End If
            End If

            'resistance for voltage to current conversion is measured in Ohms.
            'multiply by 10^6 for microamps not amps, as the
            'TCSPLIT_LOWGAIN_OFFSET is expressed in uA/V rather than A/V.

            If CurrentSenseMode Then
                ' current sensitivity mode
                gain(0) = imgLastMeasuredR(0) * (10 ^ 6) / ampgain(0)
                gain(1) = imgLastMeasuredR(1) * (10 ^ 6) / ampgain(1)
            Else
                ' voltage sensing mode
                gain(0) = 10 ^ 6 / ampgain(0)
                gain(1) = 10 ^ 6 / ampgain(1)
            End If
            'correct for sign error when bias is negative

            If GetBias(0) < 0 Then gain(0) = -gain(0)
            If GetBias(1) < 0 Then gain(1) = -gain(1)

            For h = 0 To 1
                ' Selects channels by bit mask: MRChannel 0 gives 1 and scales only h = 0,
                ' MRChannel 1 gives 2 and scales only h = 1, MRChannel 2 gives 3 and scales both.
                If ((MRChannel + 1) And (h + 1)) Then
                    For ir = 0 To pdBuffer.GetUpperBound(1)
                        pdBuffer(h, ir, pdColNum) = pdBuffer(h, ir, pdColNum) * gain(h)
                    Next
                End If
            Next
            ' The correction factor is already folded into gain(), so the DC gain is reset to keep
            ' it from being applied twice.
            ChanMan.DCChannel.ResetDCGain() ' gain(0) and gain(1) already calculated with the additional correction factor
        End If
    End Sub
    <Obsolete("use TCSplitScaleWaveform2")>
    Public Sub TCSplitScaleWaveform(ByRef pdBuffer As Single(,,), ByRef pdColNum As Short, Optional ByRef HighGain As Boolean = True) Implements iQST2001Plus.TCSplitScaleWaveform
        'converts coulomb output to millivoltssecond output
        TCSplitScaleWaveform2(pdBuffer, pdColNum, HighGain)
    End Sub

    'this sets up the writing to the PDA without setting the sample rate(Adelay variable which is delay between samples).
    Public Sub TCSplitSelectInput(Optional ByVal doAmpChan As Boolean = True) Implements iQST2001Plus.TCSplitSelectInput
        'Sets multiplexers at MeasMainBrd to select voltages across
        'amp and across sense capacitor according to the state of doAmpChan
        If doAmpChan Then
            TConfig.ResetDCGain(True)
            SetRegBits(&H6, &H8000S, &H0S)      'set MeasMainBrd to low gain
            If (DiagnosticVector And QuasiDiag.SoftSq) Then
                _ScopePoint(0) = 516 ' set pulse generator to first input-net to be measured
            Else
                _ScopePoint(0) = 514 ' set pulse generator to first input-net to be measured
            End If

            _ScopePoint(1) = 1040

        Else
            SetRegBits(&H6, &H8000S, &H0S)      'set MeasMainBrd to low gain
            If (DiagnosticVector And QuasiDiag.SoftSq) Then
                _ScopePoint(0) = 516 ' set pulse generator to first input-net to be measured
            Else
                _ScopePoint(0) = 517 ' set pulse generator to first input-net to be measured
            End If
            _ScopePoint(1) = 1064
        End If
        MainBrd.SelectADCMux1(_ScopePoint(0))           'set PDA scope point to current scope points
        MainBrd.SelectADCMux2(_ScopePoint(1))
    End Sub 'TCSplitSelectInput

    'This adds wasted samples at the beginning of the step, and also sets the delay between samples(Adelay)

    Public Sub TCSplitSetAvg(Avg As Byte) Implements iQST2001Plus.TCSplitSetAvg
        'sets averaging parameter to Avg, adds wasted samples,
        'sets Am8111 settling time
        'Occurs during patternsetup within the other call
        'TCSplitCaptureWaveform is the sample Capture

        Dim Nt As Short
        'The number of samples per step
        'can't have more than 1 byte worth of samples
        Nt = Avg + TCSplitWastedSamples() - 1
        If Nt > 255 Then
            gUserMsgBox("Check magnet response time parameter, trimming to maximum", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Nt = 255
        End If
        PatGen.SampleCounter = Nt
        PatGen.DelayCounterNew = GetADCSettleTime() 'Adc settling time interval
    End Sub 'TCSplitSetAvg

    ''' <summary>
    ''' Returns the number of samples to discard while the magnet settles, limited to 32767.
    ''' </summary>
    Public Function TCSplitWastedSamples() As Short Implements iQST2001Plus.TCSplitWastedSamples
        Dim n As Double

        'total usec is MagnetResp + nAvg *(MeasADCConvertTime + MeasADCSettleTime + 1)
        'MagnetResponse time in usec
        n = TConfig.MagnetResponseTime / 1000 / (MeasADCConvertTime / 1000000.0F + GetADCSettleTime() / 10000000.0F) + 0.5
        ' Capped so the CShort conversion below cannot overflow.
        If n > 2 ^ 15 - 1 Then
            n = 2 ^ 15 - 1
            gUserMsgBox("Check magnet response time parameter, trimming to maximum", MsgBoxStyle.OkOnly, "Quasi 97", 0)
        End If
        TCSplitWastedSamples = CShort(n)
    End Function

    'Hopefully, the use of a single callback for two charges will not be a problem
    Sub CaptureBurst1(ByRef FieldBuf() As Double, ByVal cycle As Short, ByRef pdBuffer(,,) As Single) Implements iQST2001Plus.CaptureBurst1
        If Not DualChanMode Then
            'In dual chan mode, do not capture waveform in this call

            Try
                ' first scope point, reading the amplifier voltage
                TCSplitSelectInput()

                ' set quantity of wasted samples
                PatGen.SampleCounter = 0

                Dim tempcycle As Short
                ' The caller's cycle is 0-based and capture expects 1-based, so the data lands in
                ' column cycle, the same column scaled below.
                tempcycle = cycle + 1

                TCSplitCaptureWaveform(pdBuffer, tempcycle)
                TCSplitScaleWaveform2(pdBuffer, tempcycle - 1)
            Catch ex As Exception
                ExceptionHandler("Capture Burst1 ", ex, ErrModID)
                Quasi.AbortTest = True
            End Try
        End If
    End Sub
    Public Sub WriteACDuration(ByVal usec As Single) Implements iQST2001Plus.WriteACDuration
        If HardwarePresent Then
            Try

                'the effective voltage applied to the coil will probably be half the voltage measured on the scope
                'pwrwrrdmode is a low then there is no load on the output of the PDA, the voltage must be half
                'when the oscswitch is high the divider is in the output circuit

                If Synth.Present Then
                    Synth.GenerateWriteDurationNew(usec, -1)
                    Synth.EnabWriteClock = True

                    Synth.RunSequence(1)

                    Hdelay(usec)
                    Synth.EnabWriteClock = False
                Else
                    OscSwitch = True
                    PrWrRdMode = PRWR
                    Hdelay(usec - 1000)
                    PrWrRdMode = PRRD
                End If
            Catch ex As Exception
                ExceptionHandler("WriteACDuration", ex, ErrModID)
            End Try

            ' This is outside the Try, so read mode is restored even after an exception.
            PrWrRdMode = PRRD ' just in case rd sequence leaves the emitter follower output disconnected from field preamp(error free shutdown), since RdSeq is now automatically used

            OscSwitch = False
        End If
    End Sub
    Public Sub WriteDCDuration(ByVal usec As Single) Implements iQST2001Plus.WriteDCDuration
        'Replaces write with Write_Level_on_bottom
        If HardwarePresent Then
            Try
                If Synth.Present Then
                    Synth.GenerateWriteDurationNew(usec, 0)
                    Synth.RunSequence(1)
                    Hdelay(usec)
                Else
                    PrWrRdMode = PRWR
                    Hdelay(usec - 1000)
                End If
            Catch ex As Exception
                ExceptionHandler("WriteDCDuration", ex, ErrModID)
            Finally
                ' Read mode is restored even if the write fails.
                PrWrRdMode = PRRD
            End Try
        End If
    End Sub

    'Hopefully, the use of a single callback for two charges will not be a problem
    Public Sub CaptureBurst2(ByRef FieldBuf() As Double, ByVal cycle As Short, ByRef pdBuffer(,,) As Single) Implements iQST2001Plus.CaptureBurst2
        Try
            If Not DualChanMode Then
                Dim nNewStepSize As Integer

                TCSplitSelectInput()

                ' The extract step equals the samples per step, so one reading per field step is
                ' kept.
                nNewStepSize = PatGen.SampleCounter + 1
                Dim tempcycle As Short
                tempcycle = cycle + 1

                TCSplitCaptureWaveform(pdBuffer, tempcycle, nNewStepSize)
                TCSplitScaleWaveform2(pdBuffer, tempcycle - 1)
            End If
        Catch ex As Exception
            ExceptionHandler("CaptureBurst2", ex, ErrModID)
            Quasi.AbortTest = True
        End Try
    End Sub
    'added no-overshoot feature
    'replaced with new full scale
    Public Sub GenerateTriangleWaveFreq(Cycles As Single, Field As Single, FrequencyHz As Single, phase As Single, SweepFieldPolarity As Short) Implements iQST2001Plus.GenerateTriangleWaveFreq
        ' Builds a triangle sweep at the given frequency, lengthening the sample period until the
        ' buffer has at most 8192 points or the period reaches 255.
        Dim iVoltage As Single
        Dim StepSize As Single
        Dim Period As Short
        Dim RepeatFlag As Boolean
        Dim PeriodMax As Short
        Dim FieldOffset As Single
        Dim dFieldGain, dFieldDacRes As Double

        FieldOffset = Me.FieldOffset
        dFieldGain = FieldGain
        dFieldDacRes = FieldDacRes

        PeriodMax = 120

        Do 'Wait until a minimum number of steps (FieldBuf.GetUpperBound(0)) can be created
            'given the samples/field FrequencyHz period
            'To optimize the number of samples/step period and field step size
            RepeatFlag = False

            Period = PeriodMax
            ' For 10 Hz and Period 120: 1000 / 10 / 0.0124 = 8064.5, so StepSize = 8065. iVoltage
            ' then overshoots Field by one step, Field / StepSize.
            StepSize = Int(1000 / FrequencyHz / ((Period + 4) / 10000)) + 1
            iVoltage = Field + Field / StepSize

            'perform calculations for number of steps down to an integer value
            PatGen.SampleCounter = 0
            PatGen.DelayCounterNew = Period

            FieldBuf = TriangleWave(StepSize * Cycles, iVoltage, 1 / StepSize, phase)

            If FieldBuf.GetUpperBound(0) > 8192 And Period < 255 Then
                ' If there are more than 8192 points, the period grows in proportion. An upper
                ' bound of 16000 gives Int(1.95) + 1 = 2, so the period becomes 240. Once it is
                ' capped at 255 the loop ends whatever the size.
                PeriodMax = Period * (Int(FieldBuf.GetUpperBound(0) / 8192) + 1)

                If PeriodMax > 255 Then PeriodMax = 255
                RepeatFlag = True
            End If
        Loop While RepeatFlag 'Reenter the loop if the array is still too large

        FieldPolarity = SweepFieldPolarity

        'Set the last field point on the field buffer, and write the field buffer
        'to the FIFO buffer
        FieldBuf(FieldBuf.GetUpperBound(0)) = SysParams.DefaultField
        WriteFIFO(FieldBuf)
    End Sub

    Public Sub GenerateTriangleWave(SweepFrom As Single, SweepTo As Single, SweepInc As Single, SweepSymmetrical As Boolean, SweepFieldPolarity As Short, ByRef VoltBuf() As Double) Implements iQST2001Plus.GenerateTriangleWave
        'Arguments: Sweep region Descriptors
        '           SweepSymmetrical determines what kind of field to send
        '           SweepFieldPolarity determines the sign of the field
        'Results: It updates "FieldBuf" and "VoltBuf" and writes the pattern to the FIFO

        Dim lCount As Integer
        Dim s1 As Integer
        Dim i As Short
        Dim iVoltage As Single
        Dim Nsteps As Integer

        Dim im As Integer
        Dim Samples As Integer
        Dim FieldOffset As Single
        Dim dFieldGain, dFieldDacRes As Double
        Dim FifoBuf() As Double

        Try
            'local values
            FieldOffset = Me.FieldOffset
            dFieldGain = FieldGain
            dFieldDacRes = FieldDacRes

            ' recompute size of field buffer
            If SweepSymmetrical Then
                ' For A = 100 and inc = 10, Nsteps = 21 and Samples = 42. The FIFO buffer gets 42
                ' + 10 + 1 = 53 slots, of which the passes fill 52.
                Nsteps = Abs(SweepFrom * 2 / SweepInc) + 1
                'resize field and voltage buffers to max number of samples
                Samples = Nsteps * 2

                ReDim FifoBuf(Samples + Abs(SweepFrom / SweepInc))

                ReDim VoltBuf(Samples + Abs(SweepFrom / SweepInc))
            Else

                ' Compute number of pattern steps
                Nsteps = Abs((SweepTo - SweepFrom) / SweepInc) + 1
                'resize field and voltage buffers to max number of samples
                Samples = Nsteps * 2 'possibility of last interval nonconforming

                ReDim FifoBuf(Samples)

                ReDim VoltBuf(Samples)
            End If

            ReDim FieldBuf(Samples)

            'initialize array counters
            lCount = 0 'Fieldbuf array counter
            im = 0 'Voltbuf array counter

            i = 0
            ' And binds tighter than Or, so this makes four passes when symmetrical and two
            ' otherwise.
            Do While i < 4 And SweepSymmetrical Or i < 2 And SweepSymmetrical = False

                If SweepSymmetrical Then
                    Select Case i
                        Case 0
                            'half sweep from -A to 0
                            fo = -Abs(SweepFrom)
                            fn = -SweepInc
                            fp = SweepInc

                        Case 1
                            'half sweep from 0 to A
                            fo = 0
                            fn = Abs(SweepFrom)
                            fp = SweepInc

                        Case 2
                            'half sweep from A to -A
                            fo = Abs(SweepFrom)
                            fn = -Abs(SweepFrom)
                            fp = -SweepInc

                        Case 3
                            'half sweep from -A to 0
                            fo = -Abs(SweepFrom)
                            fn = -SweepInc
                            fp = SweepInc

                    End Select
                Else
                    Select Case i
                        Case 0
                            'sweep from start to end
                            fo = SweepFrom
                            fn = SweepTo
                            fp = SweepInc


                        Case 1
                            'sweep back from end to start
                            fo = SweepTo
                            fn = SweepFrom
                            fp = -SweepInc

                    End Select
                End If
                '   Take steps in increments of 1 millivolt
                For s1 = 1000 * fo To 1000 * fn Step 1000 * fp
                    iVoltage = (s1 / 1000.0F - FieldOffset) / dFieldGain
                    ' Fit Voltage to a DAC level
                    iVoltage = CInt(iVoltage / dFieldDacRes) * dFieldDacRes
                    'Write the field level and voltage level for breakpoint
                    If i > 0 Or SweepSymmetrical = False Then
                        FieldBuf(lCount) = iVoltage * dFieldGain + FieldOffset
                        lCount = lCount + 1
                    End If

                    FifoBuf(im) = iVoltage * dFieldGain + FieldOffset
                    ' VoltBuf excludes FieldOffset, while FieldBuf and the FIFO include it.
                    VoltBuf(im) = iVoltage * dFieldGain
                    im = im + 1

                Next 's1

                i += 1
            Loop 'i
            'Write the final point at the default field

            iVoltage = SysParams.DefaultField / dFieldGain

            iVoltage = CInt(iVoltage / dFieldDacRes) * dFieldDacRes
            ' This final point goes into FieldBuf only. It is not in the FIFO buffer.
            FieldBuf(lCount) = iVoltage * dFieldGain

            'store sweep limits
            fo = SweepFrom
            fn = SweepTo
            fp = SweepInc
            ' A Boolean stored in a Short becomes -1 for True and 0 for False.
            fq = SweepSymmetrical
            fs = SweepFieldPolarity
            'allows correct polarity to be sent when
            'gauge chosen.
            FieldPolarity = SweepFieldPolarity

            WriteFIFO(FifoBuf)
        Catch ex As Exception

            ExceptionHandler("GenerateTriangleWave", ex, ErrModID)
        End Try

    End Sub

    'this allows for repeated DC steps, programming of a nonsweep bias level
    Public Sub GenerateLevel(ByRef FldBuf() As Double, Samples As Integer, Field As Single, SweepFieldPolarity As Short) Implements iQST2001Plus.GenerateLevel
        'Arguments: Fldbuf is the return double array
        '           Samples is number of time samples on doing field
        '           Field is actual field desired
        Dim Nsteps As Integer
        Dim iVoltage As Single

        Dim Index As Integer
        Dim Mask As Integer

        Dim FieldOffset As Single
        Dim FieldGain As Single
        Dim dFieldDacRes As Double
        Dim RelField As Single
        Dim dFieldDacGain As Double


        FieldOffset = Me.FieldOffset
        FieldGain = Me.FieldGain
        dFieldDacRes = FieldDacRes

        RelField = Field - FieldOffset
        dFieldDacGain = FieldDacGain
        Try
            Index = 0

            'number of samples is defaulted to the number of samples/step
            Nsteps = Samples + 1

            ' Discard old field buffer and create new one
            ReDim FldBuf(Nsteps - 1)
            For Mask = 0 To Nsteps - 1
                iVoltage = RelField / FieldGain / dFieldDacGain
                'LSB of DAC at this gain
                iVoltage = CInt(iVoltage / dFieldDacRes) * dFieldDacRes
                FldBuf(Index) = iVoltage * FieldGain * dFieldDacGain + FieldOffset
                Index = Index + 1
            Next

            ' Write the buffer to the FIFO
            WriteFIFO(FldBuf)

        Catch ex As Exception
            ExceptionHandler("GenerateLevel", ex, ErrModID)
        End Try
    End Sub
    Public Function HReadAmbTemp(Avg As Short) As Double Implements iQST2001Plus.HReadAmbTemp
        Try
            If Not HardwarePresent Then
                HReadAmbTemp = 0#
            Else
                'set gate so that amb sensor is input
                SetRegBits(&H6, &H8000S, &H8000S)
                SetRegBits(&HC0, &H70S, &H40S)

                SetRegBits(&HC0, &H80S, &H80S)
                HReadAmbTemp = HReadADC(-1, Avg, 100)
                ' With a zero gain the raw ADC value is returned unscaled, which avoids division
                ' by zero.
                If AmbTempGain <> 0 Then
                    HReadAmbTemp = (HReadAmbTemp / AmbTempGain) + AmbTempOffset
                    HReadAmbTemp = Math.Round(HReadAmbTemp, 8)
                End If

                'put the relay back on output sensor
                SetRegBits(&HC0, &H80S, &H0)
            End If

        Catch ex As Exception
            ExceptionHandler("HReadAmbTemp", ex, ErrModID)
            HReadAmbTemp = 0

        Finally
            ' Restores the mux selection from TCSplitSelectInput, so a temperature read does not
            ' disturb a capture setup.
            MainBrd.RestoreScopePoints(_ScopePoint(0), _ScopePoint(1))
        End Try
    End Function

    'for software licensing check
    Friend Function LicenseConfirmationID() As String
        Const kdelim As String = ";"
        Dim f(3) As String
        ' The field order and the ";" delimiter fix the resulting ID. Changing either changes the
        ' ID.
        f(0) = MainBoardSN.Trim
        f(1) = Popcrn2.HSDEE.EEGetReadField(1).Trim
        f(2) = PatGen.PatGenEE.EEGetReadField(2).Trim
        f(3) = Dut.DutEE.EEGetReadField(2).Trim
        Return String.Join(kdelim, f)
    End Function

    Private Sub RemoteChecker()
        With New clsDummyClass
            .RemoteChecker(_LicenseValid)
        End With
    End Sub
#Region "Licensing"
    'the later of the two maintenance dates the licence validation returned
    Public ReadOnly Property LicenseExpirationDate() As Date
        Get
            Return MainBrd.MaintenanceValidBy
        End Get
    End Property

    'True when the assembly carries the same public key token as this one
    Private Shared Function isAssembliesMatch(asm As Assembly) As Boolean
        Return asm.GetName.GetPublicKeyToken.SequenceEqual(Assembly.GetExecutingAssembly.GetName.GetPublicKeyToken)
    End Function

    Private Shared Function BoolToInt16(value As Boolean) As Short
        Return Convert.ToInt16(value)
    End Function

    Friend Function CheckQuasiDLL() As Boolean
        CheckQuasiDLL = False 'assume failure until pass
        glic = New clsInterface
        If Not isAssembliesMatch(Assembly.GetAssembly(glic.GetType)) Then
            gUserMsgBox("Licensing Error 1. Please contact Vendex.")
            Return False
        End If

        Dim currentQMTExeDLLTimeStamp = ADOUtils.RetrieveLinkerTimestamp(New Uri(Reflection.Assembly.GetExecutingAssembly.CodeBase).LocalPath)
        Dim QMTLicDLLTimeStamp As New Date
        Try
            QMTLicDLLTimeStamp = glic.LCExpDate(2)
        Catch

            gUserMsgBox("Licensing Error 3. Please contact Vendex.")
            Return False
        End Try
        'threshold of one day
        If (currentQMTExeDLLTimeStamp - QMTLicDLLTimeStamp).TotalDays > 1 Then
            gUserMsgBox("Licensing Error 2: You may get problems using your runtime license with Quasi97 or add-ins. Run the latest LicenseUpdator or reinstall Quasi97. Contact Vendex if problem persists.", vbInformation)
        End If

        ' Proceed is set here and cleared at the end of ValidateLicense.
        glic.Enquire("Proceed", , "True")
        CheckQuasiDLL = True
    End Function
    Friend Sub ValidateLicense()
        ' Starts as invalid, so the early return below leaves the licence invalid.
        _LicenseValid = BoolToInt16(False)

        Dim lic_extended_flags As Long = -1

        If glic Is Nothing Then Return
        'retrieve MainBoardSw and LicenseSw EEPROMField
        Dim LicenseKeyInMemory(1), LicenseKeyFromEEPROM(1) As String, LicenseValidatedUntil() As String

        LicenseKeyInMemory(0) = MainBrd.MainEE.EEGetReadField(24)
        LicenseKeyInMemory(1) = MainBrd.MainEE.EEGetReadField(25)
        ' Arrays are references, so both names refer to the same two-element array.
        LicenseKeyFromEEPROM = LicenseKeyInMemory
        ReDim LicenseValidatedUntil(2)
        LicenseValidatedUntil(0) = ""
        LicenseValidatedUntil(1) = ""
        LicenseValidatedUntil(2) = ""

        Dim dllLinkerVersion As Date
        dllLinkerVersion = ADOUtils.RetrieveLinkerTimestamp(New Uri(Reflection.Assembly.GetExecutingAssembly.CodeBase).LocalPath).ToString

        glic.Enquire("ValidateLicense", LicenseValidatedUntil, CStr(MainBrd.MainEE.EEGetReadField(2)), LicenseKeyFromEEPROM(0), LicenseKeyFromEEPROM(1), MainBrd.LicenseEEPROM.EEGetReadField(0), dllLinkerVersion.ToString)
        _LicenseValid = CShort(LicenseValidatedUntil(0))
        MainBrd.mvarMaintValidBy(0) = CDate(LicenseValidatedUntil(1))
        MainBrd.mvarMaintValidBy(1) = CDate(LicenseValidatedUntil(2))
        lic_extended_flags = Long.Parse(LicenseValidatedUntil(3))

        ' A zero result starts RemoteChecker on a task, so this method does not wait for the
        ' remote call.
        If _LicenseValid = 0 Then
            ' run new task as remote call takes > 15msec
            Dim t As New Threading.Tasks.Task(AddressOf RemoteChecker)
            t.Start()
        Else ' valid license is found in this EEPROM
            ' check if EEPROM has the extended service flags set incorrectly
            ' there is an issue with encrypting higher word, so lets just clear them
            If lic_extended_flags >= 0 Then

                ' Mod &H10000 keeps the low 16 bits, so &H12345 is written as "2345".
                Dim f2 As UInt16 = CUShort(lic_extended_flags Mod &H10000)
                ' correct flags on eeprom
                MainBrd.LicenseEEPROM.EESetField(0, (MainBrd.LicenseEEPROM.EEGetField(0).Substring(0, 8) & f2.ToString("X4") & MainBrd.LicenseEEPROM.EEGetField(0).Substring(12, 4)))
                MainBrd.LicenseEEPROM.EESend(False)
                ' Reads the EEPROM back after sending so the in-memory image matches what was
                ' written.
                MainBrd.LicenseEEPROM.EEReceive()  'this establishes the "original state for restore"
            End If
        End If

        ' Proceed stays off until CheckQuasiDLL runs again.
        glic.Enquire("Proceed", , False) 'turn off proceed flags until next licensing

    End Sub
#End Region
    Public Sub Hdelay(ByVal usec As Int32) Implements iQST2001Plus.Hdelay
        ' Wait receives milliseconds, so 2500 usec becomes 2.5. A Single argument is rounded to an
        ' Int32 first.
        GTimer.Wait(usec / 1000)
    End Sub

    Public ReadOnly Property SchRev() As String Implements iQST2001Plus.SchRev
        Get
            Dim remainder As String
            Dim token As String
            remainder = CStr(MainBrd.MainEE.EEImg(0, 1))
            token = UTILS.ParseNext(remainder, "-")
            token = UTILS.ParseNext(remainder, "-")
            Return token
        End Get
    End Property

#Region "additional compatibility interface not implemented here"
    ''' <summary>
    ''' Fixed neutral values are returned: 0 here and 1 for DCGainAdditional. Assigned values are
    ''' ignored.
    ''' </summary>
    Public Property LowGainOffsetAdditional(chan As Short) As Single Implements iQST2001Plus.LowGainOffsetAdditional
        Get
            Return 0
        End Get
        Set(Value As Single)

        End Set
    End Property

    Public Property DCGainAdditional(chan As Short) As Single Implements iQST2001Plus.DCGainAdditional

        Get
            Return 1
        End Get
        Set(ByVal Value As Single)

        End Set
    End Property
#End Region

#Region "obsolete"
    <Obsolete("use MagnetResp() instead")>
    Public Function MagnetResponseTime() As Single Implements iQST2001Plus.MagnetResponseTime
        Return MagnetResp
    End Function

    <Obsolete()>
    Public ReadOnly Property ResistanceGain() As Single Implements iQST2001Plus.ResistanceGain
        Get
            Return ResistanceGainNew(MRChannel)
        End Get
    End Property

    <Obsolete()>
    Public Property CalSwitch() As Boolean Implements iQST2001Plus.CalSwitch
        Get
            Return _CalSwitch
        End Get
        Set(ByVal value As Boolean)
            _CalSwitch = value
        End Set
    End Property

    <Obsolete()>
    Public Sub SetOffsetRaw(chan As Short, offset As Single) Implements iQST2001Plus.SetOffsetRaw
    End Sub

    <Obsolete()>
    Public Property WarnUserAboutMaxMinBiasSetting() As Boolean Implements iQST2001Plus.WarnUserAboutMaxMinBiasSetting
        Get
            Return _WarnUserAboutMaxMinBiasSetting
        End Get
        Set(ByVal value As Boolean)
            _WarnUserAboutMaxMinBiasSetting = value
        End Set
    End Property

    <Obsolete()>
    Public Function GetBiasGain(hd As Short) As Single Implements iQST2001Plus.GetBiasGain
        Return MainBrd.BiasSource.Gain.Invoke(hd)
    End Function

    <Obsolete()>
    Public Sub SetBiasGain(hd As Short, val_Renamed As Single) Implements iQST2001Plus.SetBiasGain
        MainBrd.BiasSource.setGain.Invoke(hd, val_Renamed)
    End Sub

    <Obsolete()>
    Public Sub SetBiasOffset(hd As Short, offs As Single) Implements iQST2001Plus.SetBiasOffset
        MainBrd.BiasSource.setOffset.Invoke(hd, offs)
    End Sub

    <Obsolete("MainBrd.BiasSource.Offset(hd)")>
    Public Function GetBiasOffset(hd As Short) As Single Implements iQST2001Plus.GetBiasOffset
        Return MainBrd.BiasSource.Offset.Invoke(hd)
    End Function

    <Obsolete("TConfig.DCVOffset(hd)")>
    Public Function GetLowGainOffs(hd As Short) As Single Implements iQST2001Plus.GetLowGainOffs
        Return TConfig(hd)
    End Function

    <Obsolete("use ChanMan.DCChannel.ResOffset(hd)")>
    Public Sub SetLowGainOffs(hd As Short, offs As Single) Implements iQST2001Plus.SetLowGainOffs
        ChanMan.DCChannel.ResOffset(hd) = offs
    End Sub

    <Obsolete("use  ChanMan.DCChannel.ResOffset(hd) property instead")>
    Public Sub SetResOffs(hd As Short, offs As Single) Implements iQST2001Plus.SetResOffs
        ChanMan.DCChannel.ResOffset(hd) = offs
    End Sub

    <Obsolete("use tconfig.calresoffs(hd)")>
    Public Function GetResOffs(hd As Short) As Single Implements iQST2001Plus.GetResOffs
        Dim resOffset As Single
        resOffset = ChanMan.DCChannel.ResOffset(hd)
        ' Handlers receive the value before it is returned, but they cannot change it because it
        ' is passed by value into the event.
        RaiseEvent GetResOffsetTerminate(resOffset)
        Return resOffset
    End Function

    Public Property ResOffs(Optional chan As Short = 0) As Single Implements iQST2001Plus.ResOffs
        Get
            Return 0
        End Get
        Set(ByVal Value As Single)

        End Set
    End Property
#End Region

End Class
