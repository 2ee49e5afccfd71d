' Measures noise amplitude for an SMAN test from the popcorn capture board. It can read per-gate
' statistics that the board computes, or capture waveforms and analyse them in software.
' DoRunSMANTest arms the board, can first check that enough events cross an initial threshold,
' runs the sequence and waits for it to finish. It then hands off to DoRunSMANTestHDW or
' DoRunSMANTestSTW, and repeats when the software path asks for a retry. Both paths return average
' peak, RMS and maximum through ByRef arguments, and the software path also keeps the raw samples
' of the loudest cycle in MaxCycleXvals and MaxCycleYVals.
Imports System.Math
Imports Quasi97
Module NoiseAppFunctions


    ''' <summary>
    ''' Shared stopwatch used to wait out each sequence run before the board is read.
    ''' </summary>
    Public GTimer As New CStopWatchMM
    Private Const ErrModID As String = "noiseAppFunction: "
    ''' <summary>
    ''' Capture buffers filled by CaptureWaveformNew in DoRunSMANTestSTW; ExactSize comes back as
    ''' the number of points per sequence cycle and sets the cycle length used to split the capture.
    ''' </summary>
    Private xvals() As Single, yvals() As Single, Events(,) As Integer, ExactSize As Integer

    ''' <summary>
    ''' Raw x and y samples of the cycle that held the largest point; rebuilt by each software-path
    ''' run and set to Nothing on the hardware path.
    ''' </summary>
    Public MaxCycleXvals() As Single
    Public MaxCycleYVals() As Single
   
    ''' <summary>
    ''' Column indices into each row of the statistics table that CaptureStats fills, one row per
    ''' gate.
    ''' </summary>
    Private Enum PopStatCols As Integer
        GateNum = 0
        quals = 1
        MaxADC = 2
        minadc = 3
        RMSADC = 4
        OVRFlow = 5

    End Enum
#Region "SMAN Run Test"

    ''' <summary>
    ''' Returns the called path's code, 1 when the threshold check finds fewer than two events
    ''' (outputs zeroed, nothing measured), or 0 after a caught exception.
    ''' </summary>
    Public Function DoRunSMANTest(ByRef test As Object, ByRef AvgAmp As Single, ByRef rms As Single, _
                 ByRef max As Single, ByRef EnaInitThr As Boolean, ByRef Cycles As Integer _
                 , initthres As Single) As Single
        Dim useHDWStats As Boolean
        Dim cnt As Integer
        Dim returnCode As Single

        Try
            ' Hardware statistics are used only when a Popcorn2 board is present and its
            ' preference is set; otherwise the software path runs.
            If Popcrn.Popcorn2Present Then useHDWStats = QST.Popcorn2Parameters.HDWStatCalcPreference
            Dim retryVar As Boolean
            Dim isErr As Boolean
            ' Repeats only when the software path sets retryVar, which happens when the user
            ' answers Yes to its too-few-points prompt.
            Do
                retryVar = False
                isErr = False
                If EnaInitThr Then
                    Popcrn.AmpThreshold = initthres * Popcrn.PreampRdxRdyGain / 10 ^ 6
                    ' This first run only counts events above the initial threshold; its data is
                    ' not analysed.
                    Synth.RunSequence(Cycles)

                    ' SequenceTime_uS * Cycles / 1000 converts the run length to milliseconds:
                    ' 2000 uS and 50 cycles give 100 ms, plus the default 10 ms hold-off gives a
                    ' 110 ms wait.
                    GTimer.Wait(QST.SynthBoardParameters.SequenceTime_uS * Cycles / 1000 + IOHoldOffTimeMS)
                    cnt = Popcrn.GetPopcornCount
                    ' Fewer than two events over the threshold counts as no signal, so the outputs
                    ' are zeroed, isErr ends the loop and no measuring run is started.
                    If cnt < 2 Then
                        AvgAmp = 0
                        rms = 0
                        max = 0
                        isErr = True
                    Else
                        ' The threshold is cleared so the measuring run captures every cycle, not
                        ' only those over the threshold.
                        Popcrn.AmpThreshold = 0
                        Synth.RunSequence(Cycles)
                    End If

                Else
                    Popcrn.AmpThreshold = 0
                    Synth.RunSequence(Cycles)
                End If
                If Not isErr Then
                    ' Waits for the measuring run started by either branch above before its data
                    ' is read.
                    GTimer.Wait(QST.SynthBoardParameters.SequenceTime_uS * Cycles / 1000 + IOHoldOffTimeMS)
                    If useHDWStats Then
                        MaxCycleYVals = Nothing 'we don't support roi here
                        MaxCycleXvals = Nothing
                        returnCode = DoRunSMANTestHDW(test:=test, AvgAmp:=AvgAmp, rms:=rms, max:=max, retryVar:=retryVar, Cycles:=Cycles, cnt:=cnt)
                    Else
                        returnCode = DoRunSMANTestSTW(test:=test, AvgAmp:=AvgAmp, rms:=rms, max:=max, retryVar:=retryVar, Cycles:=Cycles, cnt:=cnt)
                    End If

                Else
                    returnCode = 1
                End If
            Loop While retryVar And Not isErr



        Catch ex As Exception
            ExceptionHandler("DoRunSMAnTest", ex, ErrModID)
            returnCode = 0
        End Try
        Return returnCode
    End Function
    ''' <summary>
    ''' Splits the capture into cycles of ExactSize points, takes the RMS over all kept points,
    ''' averages each cycle's absolute peak into AvgAmp and takes the overall absolute peak as max.
    ''' Returns 1 on success, 0 when no events were counted or an exception is caught, and returns
    ''' with retryVar True when the user asks to retry.
    ''' </summary>
    Public Function DoRunSMANTestSTW(ByRef test As Object, ByRef AvgAmp As Single, ByRef rms As Single, _
                 ByRef max As Single, ByRef retryVar As Boolean, ByRef Cycles As Integer, ByVal cnt As Integer) As Single


        Try
            Dim i As Integer
            retryVar = False
            Dim tempmax As Single
            Dim j As Integer
            Dim k As Integer
            Dim max_Renamed As Double
            Dim minL As Double
            Dim midx As Integer
            Dim minIdx As Integer
            Dim absYvals() As Single = Nothing ' stw   
            Dim AbsChanYvals() As Single = Nothing 'stw 
            Dim cleanedChYvals() As Single = Nothing 'Only used By stw 
            Dim skip As Integer
            Dim yy As Short = 0

            yy = yy + 1
            ' Buffers and ExactSize are reset before each capture.
            ReDim xvals(0), yvals(0), Events(1, 0)
            ExactSize = 0


            Popcrn.CaptureWaveformNew(xvals, yvals, Events, ExactSize, 3, test)

            yy = yy + 1
            cnt = Popcrn.GetPopcornCount

            yy = yy + 1
            ' No counted events means nothing to analyse; 0 is returned and the outputs are left
            ' untouched.
            If cnt < 1 Then Return 0

            yy = yy + 1
            ' Fewer than two samples is treated as a failed capture and goes to the Catch, which
            ' returns 0.
            If UBound(xvals) < 1 Then Throw New Exception("No Digitized Data")


            Dim NumP As Integer, ptoi As Integer, iptr As Integer
            ' Field 5 read from popEE selects how samples are taken from yvals: 1 uses every
            ' sample, 6 the even-indexed ones and 5 the odd-indexed ones. For 10 samples (UBound
            ' 9), pattern 6 keeps indices 0, 2, 4, 6, 8 and pattern 5 keeps 1, 3, 5, 7, 9.
            Dim DataPattern As Double = Val(Popcrn.popEE.EEGetField(5))
            If DataPattern = 1 Then
                absYvals = gCWAnalysis.AbsArray(yvals) 'abs values of yvals
                AbsChanYvals = absYvals
            ElseIf DataPattern = 6 Then
                absYvals = gCWAnalysis.AbsArray(yvals)  'abs values of yvals
                ReDim AbsChanYvals((UBound(yvals) \ 2))
                For i = 0 To UBound(AbsChanYvals)
                    AbsChanYvals(i) = absYvals((i * 2))
                Next
            ElseIf DataPattern = 5 Then
                absYvals = gCWAnalysis.AbsArray(yvals)  'abs values of yvals
                ReDim AbsChanYvals((UBound(yvals) \ 2))
                ' The bound (UBound - 1) \ 2 stops at the last odd index; with UBound 10 there are
                ' 6 slots, 5 are filled from indices 1 to 9 and the last stays 0.
                For i = 0 To (UBound(yvals) - 1) \ 2
                    AbsChanYvals(i) = absYvals(i * 2 + 1)
                Next
            End If

            yy = yy + 1
            cnt = 0
            AvgAmp = 0
            tempmax = 0
            'we need to scan each cycle in the sequence


            NumP = ExactSize 'numpts per cycle
            ' ptoi is the number of whole cycles: 1000 points at NumP = 300 gives 3, and the array
            ' is trimmed to 900 so each cycle starts at a multiple of NumP. A zero ExactSize makes
            ' this division throw, and the Catch returns 0.
            ptoi = (UBound(AbsChanYvals) + 1) \ NumP


            If ptoi * NumP - 1 <> UBound(AbsChanYvals) Then
                ReDim Preserve AbsChanYvals(ptoi * NumP - 1)
            End If

            yy = yy + 1
            If Popcrn.ClampDelay <> 0 Then
                'clean up  yvals
                iptr = 0
                ' The user is asked whether to retry the whole measurement when the capture holds
                ' too few points to drop the first 159 of each cycle.
                If UBound(AbsChanYvals) < ptoi * 159 Then
                    Dim myMsg As String = "Please contact Example Instruments if this error happens. The number of points is less than clampdelay. Do you want to retry?"
                    If (UTILS.MyMesgBox(myMsg, MsgBoxStyle.YesNo, "noiseappfunction:dorunsman") = MsgBoxResult.Yes) Then
                        retryVar = True
                        Exit Function
                    Else
                        Throw New Exception("Num of points is less than clampdelay")
                    End If
                End If
                yy = yy + 1

                ' Holds ptoi × (NumP − 159) points, e.g. 3 × (300 − 159) = 423.
                ReDim cleanedChYvals((UBound(AbsChanYvals) - ptoi * 159))
                yy = yy + 1

                ' The first 159 points of each cycle are zeroed in place so the peak searches
                ' below ignore them, and the rest are packed into cleanedChYvals for the RMS.
                For j = 0 To UBound(AbsChanYvals) Step NumP
                    For k = j To j + 158
                        AbsChanYvals(k) = 0
                    Next
                    For k = j + 159 To j + NumP - 1
                        'Chop off extra 
                        cleanedChYvals(iptr) = AbsChanYvals(k)
                        iptr = iptr + 1
                    Next
                Next
                yy = yy + 1
                rms = gCWAnalysis.RMS(cleanedChYvals)
                yy = yy + 1
            Else
                rms = gCWAnalysis.RMS(AbsChanYvals)
                yy = yy + 1
            End If

            yy = yy + 1
            Dim MaxCycle As Integer = 0, cycleIdx As Integer = 0
            ' Each cycle's largest absolute value is added to AvgAmp, and cnt counts cycles so the
            ' sum becomes a mean at the end.
            For j = 0 To UBound(AbsChanYvals) Step NumP
                If Popcrn.ClampDelay <> 0 Then
                    skip = 159
                Else
                    skip = 0
                End If
                For k = j + skip To j + NumP - 1
                    If AbsChanYvals(k) > tempmax Then
                        tempmax = AbsChanYvals(k)
                        ' MaxCycle holds the index of the largest point seen across all cycles,
                        ' and a point that beats it sets cycleIdx. cycleIdx therefore ends as the
                        ' first cycle that contains the overall peak.
                        If tempmax > AbsChanYvals(MaxCycle) Then
                            MaxCycle = k
                            cycleIdx = cnt
                        End If
                    End If
                Next k
                AvgAmp = AvgAmp + tempmax
                tempmax = 0
                cnt = cnt + 1
            Next j


            If Popcrn.ClampDelay <> 0 Then
                skip = 159
            Else
                skip = 0
            End If
            ' Sized to one cycle less the skipped clamp points.
            ReDim MaxCycleXvals(NumP - 1 - skip), MaxCycleYVals(UBound(MaxCycleXvals))
            'copy over points
            k = 0
            Dim srcIdx As Integer
            ' j runs over the chosen cycle in channel positions, and srcIdx maps each one back to
            ' its place in xvals and yvals as in the pattern split above. The copy therefore keeps
            ' signed raw values, not absolute ones.
            For j = cycleIdx * NumP + skip To NumP * (cycleIdx + 1) - 1
                If DataPattern = 6 Then
                    srcIdx = j * 2
                ElseIf DataPattern = 5 Then
                    srcIdx = j * 2 + 1
                Else
                    srcIdx = j
                End If
                MaxCycleXvals(k) = xvals(srcIdx)
                MaxCycleYVals(k) = yvals(srcIdx)
                k = k + 1

            Next
            yy = yy + 1

            ' The overall max is taken from AbsChanYvals, where the clamp points were zeroed, so
            ' it agrees with the per-cycle peaks above.
            gCWAnalysis.MaxMin1D(AbsChanYvals, max_Renamed, midx, minL, minIdx, 0, -1)
            max = Val(max_Renamed)
            ' AvgAmp becomes the mean per-cycle peak: peaks of 10, 12 and 14 give 12.
            AvgAmp = AvgAmp / cnt
            yy = yy + 1
            Return 1
        Catch ex As Exception
            ExceptionHandler("DoRunSMANTestSTW", ex, ErrModID)
            Return 0

        End Try

    End Function
    ''' <summary>
    ''' Reads the per-gate statistics table from the Popcorn2 board instead of capturing waveforms.
    ''' Each row's peak is the larger magnitude of its max and min ADC columns. AvgAmp is the mean
    ''' of those peaks, max is the largest peak and rms is the mean of the rows' RMS column; a row
    ''' with max 12 and min −15 contributes 15.
    ''' </summary>
    Public Function DoRunSMANTestHDW(ByRef test As Object, ByRef AvgAmp As Single, ByRef rms As Single, _
                     ByRef max As Single, ByRef retryVar As Boolean, ByRef Cycles As Integer, ByVal cnt As Integer) As Single
        Dim timer As New CStopWatchMM
        Try

            Dim i As Integer

            Dim result(0, 6) As Double
            ' UBound(result) is read after this call, so every row CaptureStats leaves in the
            ' buffer is processed.
            QST.Popcorn2Parameters.CaptureStats(result, False)
            Dim temp As Single
            AvgAmp = 0
            max = 0
            rms = 0
            cnt = 0
            For i = 0 To UBound(result)


                If Abs(result(i, PopStatCols.MaxADC)) > Abs(result(i, PopStatCols.minadc)) Then
                    temp = CSng(Abs(result(i, PopStatCols.MaxADC)))
                Else
                    temp = CSng(Abs(result(i, PopStatCols.minadc)))
                End If
                AvgAmp = AvgAmp + temp
                rms = rms + result(i, PopStatCols.RMSADC)
                If temp > max Then
                    max = temp
                End If
                cnt = cnt + 1
            Next
            ' Guards the averages against an empty table, which leaves all outputs at 0.
            If cnt > 0 Then
                AvgAmp = AvgAmp / cnt
                rms = rms / cnt
            End If
            Return 1

        Catch ex As Exception
            ExceptionHandler("DoRunSMANTestHDW", ex, ErrModID)
            Return False

        End Try

    End Function
#End Region


#Region "NoiseSweep"


    ''' <summary>
    ''' Codes 1 to 6 write fixed delay and sample counter pairs to the pattern generator; any other
    ''' code writes 0 to both.
    ''' </summary>
    Public Sub SetSampleRate(ByRef SampRate As Short, ByRef rslt As ResultNet)
        Select Case SampRate
            Case 1
                QST.PatGenBoardParameters.DelayCounter = 102
                QST.PatGenBoardParameters.SampleCounter = 0
            Case 2
                QST.PatGenBoardParameters.DelayCounter = 105
                QST.PatGenBoardParameters.SampleCounter = 1
            Case 3
                QST.PatGenBoardParameters.DelayCounter = 160
                QST.PatGenBoardParameters.SampleCounter = 2
            Case 4
                QST.PatGenBoardParameters.DelayCounter = 189
                QST.PatGenBoardParameters.SampleCounter = 3
            Case 5
                QST.PatGenBoardParameters.DelayCounter = 225
                QST.PatGenBoardParameters.SampleCounter = 6
            Case 6
                QST.PatGenBoardParameters.DelayCounter = 251
                QST.PatGenBoardParameters.SampleCounter = 31
            Case Else
                QST.PatGenBoardParameters.DelayCounter = 0
                QST.PatGenBoardParameters.SampleCounter = 0
        End Select
    End Sub


#End Region
End Module
