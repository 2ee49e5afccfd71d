' Handles bias control, preamp gain formulas, waveform extraction and amplitude saturation checks
' for the tester. Bias calls go to ChanMan.DCChannel and MainBrd, and reads are bracketed by the
' GetBias Initiate and Terminate events. Sampled data lives in a three-dimensional pdBuffer
' indexed (channel, sample, cycle). ReDimPDBuffer2 sizes that buffer, and ExtractPulse,
' ExtractPulseByChannel and ExtractWaveform copy or average one channel and cycle out of it.
' ReDimPDBuffer2 and ExtractWaveform both widen Avg by TCSplitWastedSamples, so the buffer and the
' averaging bins line up only while that value stays the same between the two calls.
Option Explicit On

Imports System.IO
Imports System.Math
Imports QuasiControls
Imports Quasi97Types
Imports muParserNET2

Partial Public Class QST2001Plus

    '! last measured resistance of channel A and B

#Region "iQST2001PLUSVariables"

    ' ==================================================================ics for calcs and formulas

    ' muparser for user I,V formulas
#End Region

    ''' <summary>
    ''' Passes chan straight to the DC channel's auto calibration; the default of 2 is forwarded
    ''' unchanged.
    ''' </summary>
    Public Sub AutoLoGainCal(Optional ByVal chan As Short = 2) Implements iQST2001Plus.AutoLoGainCal
        ChanMan.DCChannel.DoAutoCal(chan)
    End Sub

    <Obsolete("Use ExePreampGainFormula2 instead")>
    Public Function ExePreampGainFormula(ByVal formulastr As String) As Double Implements iQST2001Plus.ExePreampGainFormula
        ' Always returns -1 without evaluating formulastr, so only ExePreampGainFormula2 gives a
        ' real result.
        Return -1
    End Function

    <System.Runtime.InteropServices.ComVisible(False)>
    Public Function ExePreampGainFormula2(ByVal formulastr As String, ByVal R As Double, ByVal I As Double) As Double
        AWK.GetVar().Item("i").Value = I
        AWK.GetVar().Item("r").Value = R
        AWK.SetExpr(formulastr.ToLower)
        Return AWK.Eval()
    End Function

#Region "iQST2001PLUS"

    ' =========================================================================================== biases
    Public Event SetBiasInitiate As OnBias Implements iQST2001Plus.SetBiasInitiate
    Public Event SetBiasTerminate As OnBias Implements iQST2001Plus.SetBiasTerminate
    Public Event GetBiasInitiate As OnBias Implements iQST2001Plus.GetBiasInitiate
    Public Event GetBiasTerminate As OnBias Implements iQST2001Plus.GetBiasTerminate

    Public Property ReadBiasSettleTime_mS As Single Implements iQST2001Plus.ReadBiasSettleTime_mS
        Get
            Return _ReadBiasSettleTime_ms
        End Get
        Set(value As Single)
            _ReadBiasSettleTime_ms = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the source measurement as is, with no scaling; CalBiasOffs multiplies the same
    ''' reading by 1000 to get mA.
    ''' </summary>
    <Obsolete("Use chanman.dcchannel.src.measure")>
    Public Function HReadBias(ByVal chan As Short, ByVal Avg As Short) As Single Implements iQST2001Plus.HReadBias
        Return ChanMan.DCChannel.SRC.Measure(chan, Avg)
    End Function

    <Obsolete>
    Friend Sub UpdateBiasRetainingVars(ByVal chan As Short, ByRef LastBiasVal As Single)
    End Sub

    ' these subs are used by LDI only
    Friend Sub RaiseSetBiasEvent(ByVal chan As Integer, ByRef bias As Single, ByVal doinit As Boolean)
        If doinit Then
            RaiseEvent SetBiasInitiate(chan, bias)
        Else
            RaiseEvent SetBiasTerminate(chan, bias)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as RaiseSetBiasEvent, for the GetBias pair.
    ''' </summary>
    Friend Sub RaiseGetBiasEvent(ByVal chan As Integer, ByRef bias As Single, ByVal doinit As Boolean)
        If doinit Then
            RaiseEvent GetBiasInitiate(chan, bias)
        Else
            RaiseEvent GetBiasTerminate(chan, bias)
        End If
    End Sub

    Public Sub SetBias(ByVal chan As Short, ByVal Bias As Single) Implements iQST2001Plus.SetBias
        Try
            ' Exceptions go to ExceptionHandler instead of propagating from this method.
            ChanMan.DCChannel.Bias(chan) = Bias
        Catch ex As Exception
            ExceptionHandler("setbias", ex, ErrModID)
        End Try
    End Sub

    Public Function BiasResolution() As Single Implements iQST2001Plus.BiasResolution
        Return ChanMan.DCChannel.SRC.Resolution
    End Function

    Public Function GetBias(ByVal chan As Short) As Single Implements iQST2001Plus.GetBias
        ' Reads the source Level, so GetBias and GetProgrammedBias give the same value.
        Return ChanMan.DCChannel.SRC.Level(chan)
    End Function

    'the level the bias source was last programmed to
    Public Function GetProgrammedBias(ByVal chan As Short) As Single Implements iQST2001Plus.GetProgrammedBias
        Return GetBias(chan)
    End Function

    ''' <summary>
    ''' Measures the bias at zero level and takes the reading (mA) off the channel's bias offset.
    ''' The level set before is restored.
    ''' </summary>
    Public Function CalBiasOffs(ByVal chan As Short, ByVal Avg As Short) As Single Implements iQST2001Plus.CalBiasOffs
        ' The restore sits after the Try, so the saved level is written back even when measuring
        ' or setting the offset fails. In that case the return value stays at its default of 0.
        Dim saved As Single = GetBias(chan)
        Try
            SetBias(chan, 0)
            ' With a 0.002 reading this gives 2 (mA). If the stored offset was 5, the next line
            ' writes 3, so the zero-level reading is folded into the offset.
            CalBiasOffs = CSng(ChanMan.DCChannel.SRC.Measure(chan, Avg) * 1000)
            MainBrd.BiasSource.setOffset.Invoke(chan, MainBrd.BiasSource.Offset.Invoke(chan) - CalBiasOffs)
        Catch ex As Exception
            ExceptionHandler("CalBiasOffs", ex, ErrModID)
        End Try
        SetBias(chan, saved)
    End Function

    Public ReadOnly Property BiasSteps() As Single Implements iQST2001Plus.BiasSteps
        Get
            Return MainBrd.BiasSteps
        End Get
    End Property

    ''' <summary>
    ''' Bias is passed ByRef straight through to the main board.
    ''' </summary>
    Public Sub SetLowLevelBias(ByVal chan As Short, ByRef Bias As Single) Implements iQST2001Plus.SetLowLevelBias
        MainBrd.SetLowLevelBias(chan, Bias)
    End Sub

    'default MR head of the main board EEPROM
    Public ReadOnly Property PrWrHead() As Short Implements iQST2001Plus.PrWrHead
        Get
            ' The value comes from column 1 of the EEPROM image row PRWRHD, converted to Short.
            Return CShort(MainBrd.MainEE.EEImg(clsMainBoard.EEMAINFLDS.PRWRHD, 1))
        End Get
    End Property

    Public Function GetReadBias(ByVal chan As Short) As Single Implements iQST2001Plus.GetReadBias
        ' ReadBias starts at 0, so Initiate handlers see 0. It is then overwritten by the channel
        ' reading whatever those handlers did. The value returned is ReadBias after the Terminate
        ' event.
        Dim ReadBias As Single = 0
        RaiseGetBiasEvent(chan, ReadBias, True)
        ReadBias = ChanMan.DCChannel.Bias(chan)
        RaiseGetBiasEvent(chan, ReadBias, False)
        Return ReadBias
    End Function

    Public ReadOnly Property MaxBias As Single Implements iQST2001Plus.MaxBias
        Get
            Return ChanMan.DCChannel.SRC.Max
        End Get
    End Property

    ''' <summary>
    ''' CalcBiasVolt uses this as the lower clamp on the magnitude of the computed bias.
    ''' </summary>
    Public ReadOnly Property MinBias As Single Implements iQST2001Plus.MinBias
        Get
            Return ChanMan.DCChannel.SRC.Min
        End Get
    End Property

    'This is an adaptation of the original code from RICA 2001. Let's do the same bias adjustment as they did
    Private Function CalcBiasVolt(ByRef curBias As Single, ByRef CurResistance As Single, ByRef TargetVoltage As Single, Optional ByRef ADCResolution As Single = 0, Optional ByRef retries As Short = 1) As Boolean
        Dim direction As Short
        Dim act, needed As Single
        Dim attention_message_needed As Boolean
        Dim eGoalCase As Short

        Dim modifier As Single
        ' retries -1 scales the new current to 45%, 0 scales it to 90%, and any other value leaves
        ' it at full.
        If retries = -1 Then
            modifier = 0.45
        ElseIf retries = 0 Then
            modifier = 0.9
        Else
            modifier = 1
        End If

        ' The sign of the incoming bias is kept only for the clamped results. An unclamped result
        ' takes its sign from TargetVoltage/CurResistance.
        If curBias < 0 Then direction = -1 Else direction = 1
        CurResistance = Abs(CurResistance)

        ' A zero resistance is replaced by 0.1 and reported as True, and curBias is left
        ' unchanged.
        If CurResistance <= 0 Then
            CurResistance = 0.1
            CalcBiasVolt = True
        Else
            ' eGoalCase is 1 when the present voltage is below the target window (target ±
            ' ADCResolution), 2 when above, and 0 when inside.
            act = Abs(CurResistance * curBias)
            If act < Abs(TargetVoltage) - ADCResolution Then
                eGoalCase = 1
            ElseIf act > Abs(TargetVoltage) + ADCResolution Then
                eGoalCase = 2
            End If
            attention_message_needed = False

            needed = (TargetVoltage / CurResistance) * modifier

            'Just write the exact, current needed to make the TargetVoltage
            If Abs(needed) > SysParams.MaximumBiasCurrent Then
                If eGoalCase = 1 Then attention_message_needed = True
                needed = direction * SysParams.MaximumBiasCurrent
            ElseIf Abs(needed) < MinBias Then
                If eGoalCase = 2 Then attention_message_needed = True
                needed = direction * MinBias
            ElseIf Abs(CurResistance * curBias) >= ((5000 / TConfig.DCVGain(MRChannel)) * 0.95) Then
                If eGoalCase = 1 Then attention_message_needed = True
            End If

            curBias = needed
            CalcBiasVolt = attention_message_needed
        End If
    End Function
#End Region

#Region "iQST2001PLUSEvents"

    Public Event CaptureWaveFormInitiate As OnHReadAmp Implements iQST2001Plus.CaptureWaveFormInitiate
    Public Event CaptureWaveFormTerminate As OnHReadAmp Implements iQST2001Plus.CaptureWaveFormTerminate
    Public Event HReadAmpInitiate As OnHReadAmp Implements iQST2001Plus.HReadAmpInitiate
    Public Event HReadAmpTerminate As OnHReadAmp Implements iQST2001Plus.HReadAmpTerminate
    Public Event PreampABHVEvent As OnPreampABHVEvent Implements iQST2001Plus.PreampABHVEvent
    Public Event PreampBiasOnDuringWrite As OnPreampBiasOnDuringWrite Implements iQST2001Plus.PreampBiasOnDuringWrite

#End Region

    ''' <summary>
    ''' Once AmpChannelSaturated sets this, later calls to that function return False at once, until
    ''' something clears the flag.
    ''' </summary>
    Public Property ADCSaturatedFlag As Boolean Implements iQST2001Plus.ADCSaturatedFlag
        Get
            Return _ADCSaturatedFlag
        End Get
        Set(value As Boolean)
            _ADCSaturatedFlag = value
        End Set
    End Property

    Public Property DiagnosticVector As Integer Implements iQST2001Plus.DiagnosticVector
        Get
            Return _DiagnosticVector
        End Get
        Set(value As Integer)
            _DiagnosticVector = value
        End Set
    End Property

    Public Property StressBothChannels As Boolean Implements iQST2001Plus.StressBothChannels
        Get
            Return _StressBothChannels
        End Get
        Set(value As Boolean)
            _StressBothChannels = value
        End Set
    End Property

    Public Property DualChanMode As Boolean Implements iQST2001Plus.DualChanMode
        Get
            Return _DualChanMode
        End Get
        Set(value As Boolean)
            _DualChanMode = value
        End Set
    End Property

    ' =================================================================================== preamp
    Public Sub PreampABHV(ByVal val_Renamed As Boolean) Implements iQST2001Plus.PreampABHV
        ' When no preamp IC is configured, the null-conditional call is skipped but
        ' PreampABHVEvent is still raised.
        Try
            TConfig.PreampIC?.onPreampABHV(val_Renamed)
            RaiseEvent PreampABHVEvent(val_Renamed)
        Catch ex As Exception
            ExceptionHandler("PreampABHV", ex, ErrModID)
        End Try
    End Sub


    Public Sub ExtractPulseByChannel(ByRef VoltBuf() As Double, ByVal cycle As Short, ByRef pdBuffer(,,) As Single, Optional chan As Short = -1) Implements iQST2001Plus.ExtractPulseByChannel
        Try
            Dim i As Integer
            ' Any channel outside 0..1, including the default -1, is replaced by MRChannel.
            If chan < 0 Or chan > 1 Then chan = MRChannel
            ' VoltBuf gets GetUpperBound(1) entries, one fewer than the sample dimension, so the
            ' last sample is dropped. A buffer built by ReDimPDBuffer2 with sz*Avg = 600 yields
            ' 600 values, at indices 0..599.
            ReDim VoltBuf(pdBuffer.GetUpperBound(1) - 1)

            i = 0

            For x = 0 To VoltBuf.GetUpperBound(0)
                VoltBuf(i) = pdBuffer(chan, x, cycle)
                i = i + 1
            Next
        Catch ex As Exception
            ExceptionHandler("ExtractPulseByChannel ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Same copy as ExtractPulseByChannel, but fixed to MRChannel. When no hardware is present,
    ''' VoltBuf is left untouched.
    ''' </summary>
    Public Sub ExtractPulse(ByRef VoltBuf() As Double, ByVal cycle As Short, ByRef pdBuffer(,,) As Single) Implements iQST2001Plus.ExtractPulse
        'Changed method of waveform extraction from samples-cycles to cycles-samples
        If HardwarePresent Then
            Try
                Dim i As Integer
                Dim chan As Short = MRChannel

                ReDim VoltBuf(pdBuffer.GetUpperBound(1) - 1)

                i = 0

                For x = 0 To pdBuffer.GetUpperBound(1) - 1
                    VoltBuf(i) = pdBuffer(chan, x, cycle)
                    i = i + 1
                Next
            Catch ex As Exception
                ExceptionHandler("ExtractPulser ", ex, ErrModID)
            End Try
        End If
    End Sub

    Public Sub ExtractWaveform(ByRef VoltBuf() As Double, ByVal Avg As Short, ByVal cycle As Short, ByRef pdBuffer(,,) As Single) Implements iQST2001Plus.ExtractWaveform
        'Changed to the V{proper order]
        If HardwarePresent Then
            Try

                Dim SplitSamples As Short = TCSplitWastedSamples()
                Dim chan As Short = MRChannel

                ' The raw dump is written only if TCurveRaw.csv already exists, and it overwrites
                ' the file. It uses index cycle, while the averaging below reads cycle - 1.
                If IO.File.Exists(AppDataUserPath & "\TCurveRaw.csv") Then
                    Using objWriter As Global.System.IO.StreamWriter = New Global.System.IO.StreamWriter(AppDataUserPath & "\TCurveRaw.csv", False)
                        If objWriter IsNot Nothing Then
                            For x As Integer = 0 To pdBuffer.GetUpperBound(1)
                                objWriter.WriteLine(x.ToString & "," & pdBuffer(chan, x, cycle).ToString & "," & SplitSamples)
                            Next
                        End If
                    End Using
                End If

                ' Each bin spans Avg + SplitSamples samples, and its first SplitSamples are
                ' skipped, matching the widened Avg in ReDimPDBuffer2.
                Avg = Avg + SplitSamples

                Dim Pulse As Short = cycle - 1
                Dim Sample As Integer = 0
                Dim D As Short = 1
                chan = MRChannel
                ' The slash is floating division, converted to an index on ReDim. With Avg 4 and
                ' SplitSamples 2 the bin width is 6; an upper bound of 600 gives VoltBuf(99),
                ' which is 100 bins.
                ReDim VoltBuf(pdBuffer.GetUpperBound(1) / Avg - 1) 'Removing a sample after last averaged bin

                Dim AllSamplesList As New System.Collections.Generic.List(Of String)

                ' With bin width 6 the groups start at 0, 6 … 594, which is 100 groups. Each sums
                ' offsets 2..5 and divides by 4.
                For Group As Integer = 0 To pdBuffer.GetUpperBound(1) - 1 Step Avg

                    VoltBuf(Sample) = 0

                    For i As Integer = SplitSamples To Avg - 1
                        VoltBuf(Sample) += pdBuffer(chan, Group + i, Pulse)

                        ' Every averaged sample is recorded as "bin,value" for the TCurve.csv dump
                        ' below, which is written only if that file already exists.
                        AllSamplesList.Add(Sample.ToString & "," & pdBuffer(chan, Group + i, Pulse).ToString)
                    Next
                    VoltBuf(Sample) /= (Avg - SplitSamples)
                    Sample += D
                Next
                If IO.File.Exists(AppDataUserPath & "\TCurve.csv") Then
                    Using objWriter As Global.System.IO.StreamWriter = New Global.System.IO.StreamWriter(AppDataUserPath & "\TCurve.csv", False)
                        For i As Integer = 0 To AllSamplesList.Count - 1
                            objWriter.WriteLine(AllSamplesList(i))
                        Next
                    End Using
                End If
            Catch ex As Exception
                ExceptionHandler("ExtractWaveform ", ex, ErrModID)
            End Try
        End If
    End Sub

    Public Sub ReDimPDBuffer2(ByVal Avg As Short, ByVal TotCycle As Short, ByRef pdBuffer(,,) As Single) Implements iQST2001Plus.ReDimPDBuffer2
        'This code seems a bit hucky.  I'm not sure you should be redefining the buffer based upon what's in/out
        If DualChanMode = False Then
            Dim SplitSamples As Short
            SplitSamples = TCSplitWastedSamples()
            Avg = Avg + SplitSamples

            Dim sz As Integer
            sz = FieldBufFull.GetUpperBound(0) + 1
            ' The sample dimension gets an upper bound of sz*Avg, where sz is the FieldBufFull
            ' length and Avg is widened by the split samples. That is one extra slot, which the
            ' extract routines leave out.
            ReDim pdBuffer(1, sz * Avg, TotCycle - 1)
        End If
    End Sub

    '! Check if incoming amplitude signal was saturated and do a couple attempts to tweak stim
    'pass in retrycnt value as 0, and then for each call after that,increment retrycnt by 1. if retrycnt is 2, the call that no action will be taken
    Private Function AmpChannelSaturated(ByRef MaxAmp_A As Single, ByRef MaxAmp_B As Single, ByRef retrycnt As Short, Optional ByRef maxattempts As Short = 2) As Boolean
        Dim readACurrent, readBCurrent As Boolean   'these flags let me know if A/B current

        Dim GainForA, GainforB As Double
        Dim OldStimA, OldStimB As Double
        GainForA = -1
        GainforB = -1
        OldStimA = -1
        OldStimB = -1
        Try
            If ADCSaturatedFlag Then
                AmpChannelSaturated = False
                Exit Function
            End If

            AmpChannelSaturated = False
            ' In current sense mode the scale includes the last measured resistance of each
            ' channel. Otherwise it depends only on amplifier gain and DC voltage gain.
            If CurrentSenseMode Then
                GainForA = imgLastMeasuredR(0) * 1.0E+06 / (MainBrd.AmpGain(0) * TConfig.DCVGain(0))
                GainforB = imgLastMeasuredR(1) * 1.0E+06 / (MainBrd.AmpGain(1) * TConfig.DCVGain(1))
            Else
                GainForA = 1.0E+06 / (MainBrd.AmpGain(0) * TConfig.DCVGain(0))
                GainforB = 1.0E+06 / (MainBrd.AmpGain(1) * TConfig.DCVGain(1))
            End If

            ' The scale is negated for negative bias, so a reading is judged by the size of
            ' MaxAmp/Gain whatever the bias polarity.
            If GetBias(0) < 0 Then
                GainForA = -GainForA
            End If
            If GetBias(1) < 0 Then
                GainforB = -GainforB
            End If


            ' A channel counts as saturated when the scaled amplitude exceeds 9.9 in magnitude. B
            ' is considered only when enabled.
            readACurrent = (Abs(MaxAmp_A / GainForA) > 9.9)
            If ChannelEnabled(1) Then
                readBCurrent = (Abs(MaxAmp_B / GainforB) > 9.9)
            Else
                readBCurrent = False
            End If
            If ((ChannelEnabled(0) And readACurrent) Or (ChannelEnabled(1) And readBCurrent)) Then
                retrycnt += 1
            Else
                retrycnt = maxattempts
            End If

            If retrycnt < maxattempts Then
                ' AdjustOffset can change the pattern generator delay and sample counters, so they
                ' are saved here and written back afterwards.
                Dim SaveDelayCounter As Short = PatGen.DelayCounterNew
                Dim SaveSampleCounter As Short = PatGen.SampleCounter
                OldStimA = Round(GetOffset(0), 2)
                OldStimB = Round(GetOffset(1), 2)
                AdjustOffset()
                'Save these two values from being overwritten by subsequently run adjust functions, timing may fail
                PatGen.DelayCounterNew = SaveDelayCounter
                PatGen.SampleCounter = SaveSampleCounter
                ' Offsets are compared after rounding to two decimals. True is returned, and the
                ' flag is set, only when a saturated channel's offset actually moved.
                If readACurrent And OldStimA <> Round(GetOffset(0), 2) Then
                    AmpChannelSaturated = True
                    ADCSaturatedFlag = True
                ElseIf readBCurrent And OldStimB <> Round(GetOffset(1), 2) Then
                    AmpChannelSaturated = True
                    ADCSaturatedFlag = True
                End If
            End If

        Catch ex As Exception
            ExceptionHandler("AmpChannelSaturated", ex, ErrModID)
            ' On any exception the result is forced to False, so callers treat it as no
            ' saturation.
            AmpChannelSaturated = False
        End Try

    End Function

    ''' <summary>
    ''' User wants setting time to be engine calculated so it is fastest
    ''' </summary>
    ''' <param name="Avg">If averaging is low, you should allow a longer ADC Settling time since user won't likely want longer aquisition on low averaging</param>
    ''' <returns>Settling time in microseconds</returns>
    Private Function CalculateOptimalADCSettle(ByVal Avg As Short, ByVal mrtsource As Single) As Integer

        ' The result comes only from GetADCSettleTime, rounded to an Integer by CInt.
        Return CInt(GetADCSettleTime)
    End Function
End Class
