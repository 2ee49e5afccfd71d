' Runs a field-swept noise test. For each field point from FromField toward ToField, or for one
' fixed point, it drives write/read cycles on the synth and Popcorn hardware and stores one row of
' noise amplitude, RMS and peak values, then derives summary results from those rows. The timing,
' current, field, threshold and cycle setters pass each new value through ValidateTestParameter.
' RestoreParameters and StoreParameters copy the same values to and from the SMAN2 row for the
' current Setup, using the connection that SetDBase provides. RunTest saves the hardware defaults
' and configures the hardware. At each point it calls DoRunSMAN2Test or DoRunSMANTest depending on
' LegacyMode, and its Finally block puts the defaults back. EarlyAbortFlag and EnaInitThr are
' shared between RunTest and DoRunSMAN2Test and are rewritten at each point.
Imports System.Data.OleDb
Imports Quasi97
Imports System.Math
Public Class clsSMAN2
    Inherits clsQSTTestNET

    ''' <summary>
    ''' Set by GenericSetDBase in SetDBase and cleared by RemoveRecord. While it is Nothing,
    ''' RestoreParameters and StoreParameters return without touching the database.
    ''' </summary>
    Private Dbptr As OleDbConnection
    Private Const TableName = "SMAN2"
    Private Const ErrModID = "clsSMAN2: "
    Public Shared SharedTestID As String = "S.M.A.N. II Test"
    ''' <summary>
    ''' Its stress runs in three phases: pre-test and pre-run inside RunTest, and post-run in the
    ''' Finally block. Its settings are stored and restored under this test's ID and Setup.
    ''' </summary>
    Public PreConditioning As New clsStress With {.ID = "PreConditioning"}

    ''' <summary>
    ''' When True, RunTest skips enabling synth bias control, and WriteDuration may go up to 100000
    ''' instead of 10000.
    ''' </summary>
    Public Property NoWrite As Boolean

    Public Property UnivFilter As Short = 1

    ''' <summary>
    ''' The stored user choice. RunTest overrides it at every point, forcing it False at the first
    ''' and last points, and copies the saved value back after the sweep loop.
    ''' </summary>
    Public EnaInitThr As Boolean

    Public EnableFixedField As Boolean
    Public EnaEarlyAbort As Boolean
    ''' <summary>
    ''' When False, LegacyMode is True, so every point goes through DoRunSMAN2Test.
    ''' </summary>
    Public UseAllCycles As Boolean
    Public Property AcquireDuringDelay As Boolean = False

    Private mvarCycles As Integer
    Private mvarWriteCurrent As Single
    Private mvarFrequency As Single
    Private mvarWriteDuration As Single
    Private mvarDelayDuration As Single
    Private mvarReadDuration As Single
    Private mvarBiasOnDuringWrite As Boolean
    Private mvarFromField As Single
    Private mvarToField As Single
    Private mvarIncField As Single
    Private mvarThreshold As Single
    Private mvarEarlyAbortVal As Single
    ''' <summary>
    ''' True when Frequency is 0. RunTest then turns the oscillator switch off.
    ''' </summary>
    Private DCWrite As Boolean
    ''' <summary>
    ''' Set when a point's peak exceeds EarlyAbortVal, or when the hardware-stats path gets 0 back
    ''' from DoRunSMANTest. While it is set, DoRunSMAN2Test skips measuring and returns 0. RunTest
    ''' clears it at the first and last sweep points.
    ''' </summary>
    Private EarlyAbortFlag As Boolean

    Private myNV As New NV
    ''' <summary>
    ''' Names of the native results. The same instance is used to register them in New and again
    ''' through RegisterAllNativeResults in RestoreParameters, and as keys when RunTest adds the
    ''' values.
    ''' </summary>
    Private Class NV
        Public namp As String = "Noise Amp (uV)"
        Public nAmpAt As String = "Noise Amp- Max Field (Oe)"
        Public nRMS As String = "Noise RMS (uV)"
        Public nRMSAt As String = "Noise RMS-Max Field (Oe)"
        Public nMax As String = "Max Noise Amp (uV)"
        Public nMaxat As String = "Max Noise Amp-Max Field (Oe)"
    End Class

    Public WithEvents ResDef As clsResultsDefinition
    ''' <summary>
    ''' Holds the type name that ResDef_ValidateParameter and EvaluateUserFunctions use to recognise
    ''' ROI user functions.
    ''' </summary>
    Private Class UsrFunc
        Public ROI As String = "ROI"
    End Class
    Private myUsrFun As New UsrFunc
    Public Property CycleDelayDuration As Single = 0
    Public Property TotCurves As Integer
    ''' <summary>
    ''' Builds the parameter list that RunTest attaches to each result set. It also registers the
    ''' six native results and the ROI user-result type. Any exception goes to ExceptionHandler, so
    ''' a failed constructor still returns an object.
    ''' </summary>
    Sub New()
        Try
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, mvarCycles.GetType, True, True, mvarCycles))
            ' The Filter entry passes fltName so the filter can be shown by name. Its registered
            ' default is the current UnivFilter value, 1.
            colParameters.Add(New clsTestParam("Filter", "UnivFilter", Me, UnivFilter.GetType, False, False, UnivFilter, AddressOf fltName))
            colParameters.Add(New clsTestParam("Frequency (Mhz)", "Frequency", Me, mvarFrequency.GetType))
            colParameters.Add(New clsTestParam("Write Current (mA)", "WriteCurrent", Me, mvarWriteCurrent.GetType))
            colParameters.Add(New clsTestParam("Write Duration (us)", "WriteDuration", Me, mvarWriteDuration.GetType))
            colParameters.Add(New clsTestParam("Delay Duration (us)", "DelayDuration", Me, mvarDelayDuration.GetType))
            colParameters.Add(New clsTestParam("Read Duration (us)", "ReadDuration", Me, mvarReadDuration.GetType))
            colParameters.Add(New clsTestParam("Field From(Oe)", "FromField", Me, FromField.GetType))
            colParameters.Add(New clsTestParam("Field To(Oe)", "ToField", Me, ToField.GetType))
            colParameters.Add(New clsTestParam("Field Inc(Oe)", "IncField", Me, IncField.GetType))
            colParameters.Add(New clsTestParam("Threshold", "Threshold", Me, (Threshold.GetType)))
            ' Gain is registered with a fixed value of 1. Its own getter always reads the live
            ' preamp gain, and its setter ignores writes.
            colParameters.Add(New clsTestParam("Gain", "Gain", Me, Gain.GetType, False, False, 1))
            ResDef = New clsResultsDefinition()
            ResDef.RegisterNativeResult(myNV.nMax, "Amplitude of the maximum spike detected (uV)")
            ResDef.RegisterNativeResult(myNV.namp, "Average of Max Amplitudes detected in each cycle (uV)")
            ResDef.RegisterNativeResult(myNV.nRMS, "RMS value")
            ResDef.RegisterNativeResult(myNV.nMaxat, "Field where Max Spike was detected (out of field sweep)", True)
            ResDef.RegisterNativeResult(myNV.nAmpAt, "Field where Max Avg Amplitude was detected (out of field sweep)", True)
            ResDef.RegisterNativeResult(myNV.nRMSAt, "Field where Max rms was detected (out of field sweep)", True)
            ResDef.RegisterResultType(myUsrFun.ROI, "Calculates statistics within the specified [field] region of interest.", myBasicSmanVar.All())
            RequiredChannelInterface = {"iACChannel"}
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try


    End Sub

    ''' <summary>
    ''' Returns True only when the named value is in range. Unknown names and any exception give
    ''' False. The setters keep their old value on False, so a rejected value is dropped without
    ''' notice apart from what ValidateItem reports.
    ''' </summary>
    Public Function ValidateTestParameter(ByVal paramname As String, ByRef thisParam As Object) As Boolean

        Dim myValidate As Boolean


        Dim tmpDelayDur As Double
        Dim myDelayDurMax As Double
        Try
            Select Case paramname
                Case "ReadDuration"
                    ' The accepted read duration range is 2.5 to ReadDurationMax, which is 25.
                    myValidate = UTILS.ValidateItem(thisParam, 2.5, ReadDurationMax, TestID & "." & UserName & " : " & paramname)
                Case "WriteDuration"
                    ' The lower bound for the write duration starts at the current read duration,
                    ' so a write never gets shorter than the read that follows.
                    tmpDelayDur = mvarReadDuration
                    ' This branch applies when writing is on and bias is off during the write. The
                    ' lower bound is raised to MinimumWriteTime / 10 when that is larger, and the
                    ' cap is 10000. For example, a read duration of 2.5 with a MinimumWriteTime of
                    ' 50 gives a floor of 5. In every other case the cap is 100000.
                    If (Not NoWrite And Not BiasOnDuringWrite) Then
                        If tmpDelayDur < QST.TimingParameters.MinimumWriteTime / 10 Then tmpDelayDur = QST.TimingParameters.MinimumWriteTime / 10
                        myDelayDurMax = 10000
                    Else
                        myDelayDurMax = 100000
                    End If
                    myValidate = UTILS.ValidateItem(thisParam, tmpDelayDur, myDelayDurMax, TestID & "." & UserName & " : " & paramname)
                Case "DelayDuration"
                    myValidate = UTILS.ValidateItem(thisParam, 0, DelayDurationMax, TestID & "." & UserName & " : " & paramname)
                Case "WriteCurrent"
                    myValidate = UTILS.ValidateItem(thisParam, QST.CurPreampParameters.WriteCurrentMin, QST.CurPreampParameters.WriteCurrentMax, TestID & "." & UserName & " : " & paramname)
                Case "Threshold", "EarlyAbortVal"
                    myDelayDurMax = Round(Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0, 1)
                    ' Threshold and EarlyAbortVal only have to be positive. There is no upper
                    ' bound.
                    myValidate = CSng(thisParam) > 0.0


                Case "IncField"
                    myValidate = UTILS.ValidateItem(thisParam, -Abs(QST.SystemParameters.MaximumField), Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                    ' A step of zero passes the first range check. It is then checked again with a
                    ' lower limit of 10, so zero is not accepted as a field step.
                    If myValidate And CSng(thisParam) = 0 Then
                        myValidate = UTILS.ValidateItem(thisParam, 10, Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                    Else
                        myValidate = myValidate
                    End If
                Case "Frequency"
                    ' Zero, meaning a DC write, is accepted only when the last character of the
                    ' synth board's EE read field 1 compares at or above "I" as a string.
                    ' Otherwise the frequency must be between 12.5 and 400 MHz.
                    If CSng(thisParam) = 0 And Right(QST.SynthBoardParameters.SynthEE.EEGetReadField(1), 1) >= "I" Then
                        myValidate = True
                    Else
                        myValidate = UTILS.ValidateItem(thisParam, 12.5, 400, TestID & "." & UserName & " : " & paramname)
                    End If
                Case "FromField", "ToField"
                    myValidate = UTILS.ValidateItem(thisParam, -Abs(QST.SystemParameters.MaximumField), Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                Case "Cycles"
                    ' 1 to 65000 cycles per field point.
                    myValidate = UTILS.ValidateItem(thisParam, 1, 65000, TestID & "." & UserName & " : " & paramname)
                Case Else
                    myValidate = False
            End Select
        Catch ex As Exception
            ExceptionHandler("ValidateTestParameter", ex, ErrModID)
            myValidate = False
        End Try
        Return myValidate


    End Function


    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)


        ' Checks records against this test's SMAN2 table.
        Return GenericCheckRecords(NewDBase, TableName)


    End Function

    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)


        ' Removes all stored result sets, not only the last one, before raising the cleared event.
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)


    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return -1
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 119UI
        End Get
    End Property

    ''' <summary>
    ''' Measures one field point and appends its row to rslt. It returns 1 when the sweep may
    ''' continue and 0 on early abort or exception. Row columns are field, averaged per-cycle peak,
    ''' RMS value and overall peak. Depending on Popcorn2 availability and preference, the values
    ''' come from a captured waveform processed in software, or from hardware statistics.
    ''' </summary>
    Private Function DoRunSMAN2Test(ByRef rslt As ResultNet, ByRef Field As Single, ByRef Idx As Short) As Single
        Dim sw As CStopWatchMM
        Dim tmpMaxVal As Single
        Dim i As Integer
        Dim iCntr As Integer
        Dim tmpMaxNAmp As Single
        Dim tmpMaxttlSpike As Single
        Dim tmpKey As Single
        Dim tmpttlSpikes As Single

        Dim tmpidx As Integer
        Dim tmpStopMaxVal As Double
        Dim tmpStopMaxIdx As Integer
        Dim tmpStartMinVal As Double
        Dim tmpStartMinIdx As Integer
        Dim tmpMagAmp() As Single = Nothing
        Dim tmpPopData() As Single = Nothing
        Dim AbsArr() As Single = Nothing
        Dim tmpMaxmagArr() As Single = Nothing

        sw = New CStopWatchMM
        Dim tmppopw As CStopWatchMM = New CStopWatchMM
        Dim tmprw As DataRow = rslt.Data.NewRow
        Try
            ' While the flag is set, nothing is measured. The row is still added with the field
            ' and all values at zero.
            If Not EarlyAbortFlag Then
                With Popcrn
                    Dim tmpThr As Single = mvarThreshold

                    ' Converts the threshold from microvolts to the Popcorn threshold using the
                    ' preamp gain. For example, 50 uV at a gain of 100 gives 50 * 100 / 1e6 =
                    ' 0.005.
                    .AmpThreshold = mvarThreshold * .PreampRdxRdyGain / 1000000.0
                    Synth.RunSequence(mvarCycles)
                    ' Waits for the whole sequence before reading. The sequence time in
                    ' microseconds times the cycle count, divided by 1000, gives milliseconds. For
                    ' example, 20 us × 1000 cycles gives 20 ms, plus IOHoldOffTimeMS.
                    GTimer.WaitDoEvents(QST.SynthBoardParameters.SequenceTime_uS * Cycles / 1000 + IOHoldOffTimeMS)
                    ReDim AbsArr(0), tmpPopData(0)
                    Dim tmpColArr(1, 0) As Integer, tmpMaxcoll As Integer
                    tmppopw.Reset()


                    tmpMaxcoll = 0
                    If Not .Popcorn2Present Or Not QST.Popcorn2Parameters.HDWStatCalcPreference Then
                        Popcrn.CaptureWaveformNew(AbsArr, tmpPopData, tmpColArr, tmpMaxcoll, 3, Me)
                        Dim multiPopcorn As Boolean = Popcrn.GetPopcornCount > 1
                        ' When a trailing capture column has 0 in its first row and there is more
                        ' than one column, that empty column is dropped, so later counts use only
                        ' the filled columns.
                        If tmpColArr(0, UBound(tmpColArr, 2)) = 0 And (UBound(tmpColArr, 2) > 0) Then
                            ReDim Preserve tmpColArr(1, UBound(tmpColArr, 2) - 1)
                        End If

                        ' EE field 5 of the Popcorn selects how the magnitude array is built. Mode
                        ' 1 uses the absolute value of every sample. Mode 6 uses even-indexed
                        ' samples and mode 5 uses odd-indexed samples, each giving half the
                        ' length. In modes 5 and 6 the loops stop one short, so the last slot of
                        ' tmpMagAmp stays 0.
                        Dim tmpp As Double = Val(Popcrn.popEE.EEGetField(5))
                        If tmpp = 1 Then 'max
                            tmpMaxmagArr = gCWAnalysis.AbsArray(tmpPopData)
                            tmpMagAmp = tmpMaxmagArr
                        ElseIf tmpp = 6 Then 'nmag
                            tmpMaxmagArr = gCWAnalysis.AbsArray(tmpPopData)
                            ReDim tmpMagAmp(UBound(tmpPopData) \ 2)
                            For i = 0 To UBound(tmpMagAmp) - 1
                                tmpMagAmp(i) = tmpMaxmagArr(i * 2)
                            Next i
                        ElseIf tmpp = 5 Then 'max-avgamp
                            tmpMaxmagArr = gCWAnalysis.AbsArray(tmpPopData)
                            ReDim tmpMagAmp(UBound(tmpPopData) \ 2)
                            For i = 0 To UBound(tmpMagAmp) - 1
                                tmpMagAmp(i) = tmpMaxmagArr(i * 2 + 1)
                            Next i
                        End If

                        iCntr = 0
                        tmpMaxttlSpike = 0
                        tmpttlSpikes = 0
                        Dim je As Integer
                        ' DoRunSMANTest supplies tmpKey, tmpMaxNAmp and tmpMaxVal. It passes 250 /
                        ' ReadDuration as a short, for example 100 at 2.5 us. With a single
                        ' Popcorn and EnaInitThr set, it is not called, and all three stay 0.
                        If multiPopcorn Or (Not multiPopcorn And Not EnaInitThr) Then
                            DoRunSMANTest(Me, tmpKey, tmpMaxNAmp, tmpMaxVal, False, CShort(250 / mvarReadDuration), Threshold)
                        End If
                        If multiPopcorn Then
                            ' With several Popcorns, the magnitude array is viewed as one block of
                            ' tmpMaxcoll samples per capture column. The largest sample in each
                            ' block is summed into tmpMaxttlSpike, and iCntr counts the blocks.
                            ReDim Preserve tmpMagAmp(((UBound(tmpColArr, 2) + 1) * tmpMaxcoll) - 1)
                            For i = 0 To UBound(tmpMagAmp) - 1 Step tmpMaxcoll
                                tmpidx = i
                                ' With a clamp delay, the first 160 samples of each block are
                                ' zeroed, and the scan starts at sample 159 of the block. This
                                ' keeps the clamped region out of the block maximum.
                                If Popcrn.ClampDelay <> 0 Then
                                    For je = i To i + 159
                                        tmpMagAmp(je) = 0.0

                                    Next je
                                    tmpidx += 159
                                End If

                                For je = tmpidx To i + tmpMaxcoll - 1
                                    If tmpMagAmp(je) > tmpttlSpikes Then
                                        tmpttlSpikes = tmpMagAmp(je)
                                    End If
                                Next je
                                tmpMaxttlSpike += tmpttlSpikes
                                tmpttlSpikes = 0
                                iCntr += 1
                            Next i

                        End If

                        ' Sets the total cycle count used as the divisor. When the captured
                        ' columns cover at least 250 us of reading, the count comes from row 0 of
                        ' the last column. Otherwise it is Cycles.
                        If (UBound(tmpColArr, 2) + 1) * ReadDuration >= 250 Then
                            i = tmpColArr(0, UBound(tmpColArr, 2))
                        Else
                            i = Cycles
                        End If

                        If multiPopcorn Then
                            ' The peak is the larger of the captured array's maximum and the
                            ' maximum that DoRunSMANTest reports.
                            gCWAnalysis.MaxMin1D(tmpMagAmp, tmpStopMaxVal, tmpStopMaxIdx, tmpStartMinVal, tmpStartMinIdx, 0, -1)

                            tmpStopMaxVal = Math.Max(CDbl(tmpMaxVal), tmpStopMaxVal)
                        Else
                            tmpStopMaxVal = tmpMaxVal
                        End If

                        ' Cycles that were not captured are filled in at tmpKey before averaging.
                        ' For example, 100 captured blocks summing to 500 with tmpKey 4 over 1000
                        ' cycles gives (500 + 4 * 900) / 1000 = 4.1. With a single Popcorn, iCntr
                        ' is 0 and the result is tmpKey itself.
                        tmpMaxttlSpike += tmpKey * (i - iCntr)

                        tmpMaxttlSpike /= i


                    Else 'Popcorns RunSMANTest...
                        With QST.Popcorn2Parameters
                            Dim tmpss(,) As Double = New Double(0, 6) {}
                            ' Each statistics row gives a count in column 0, two signed extremes
                            ' in columns 2 and 3, and a value in column 4. Column 4 is averaged
                            ' into the RMS column. At most 250 / ReadDuration rows are used, for
                            ' example 100 at 2.5 us.
                            Dim tmpps As Boolean = .CaptureStats(tmpss, False)
                            tmpMaxttlSpike = 0
                            tmpStopMaxVal = 0
                            tmpMaxNAmp = 0
                            iCntr = 0
                            Dim ps As Short = Fix(250 / ReadDuration)
                            If tmpps Then
                                For i = 0 To Min(UBound(tmpss, 1), ps - 1)
                                    ' A row's spike is the larger magnitude of its two extremes,
                                    ' so a negative excursion counts the same as a positive one.
                                    If Abs(tmpss(i, 2)) > Abs(tmpss(i, 3)) Then
                                        tmpttlSpikes = Abs(CSng(tmpss(i, 2)))
                                    Else
                                        tmpttlSpikes = Abs(CSng(tmpss(i, 3)))
                                    End If
                                    tmpMaxttlSpike += tmpttlSpikes
                                    tmpMaxNAmp += tmpss(i, 4)
                                    If tmpttlSpikes > tmpStopMaxVal Then
                                        tmpStopMaxVal = tmpttlSpikes
                                    End If
                                    iCntr += 1
                                Next i
                                ' Sum divided by count. When CaptureStats fails or returns no
                                ' rows, both stay 0.
                                If iCntr > 0 Then tmpMaxttlSpike /= iCntr : tmpMaxNAmp /= iCntr
                            End If
                            ' Timing on tmppopw is paused while DoRunSMANTest runs and resumed
                            ' afterwards.
                            tmppopw.StopTiming()

                            If tmpps Or (Not tmpps And Not EnaInitThr) Then
                                ' A return value of 0 from DoRunSMANTest sets the early-abort
                                ' flag, which makes this method return 0 below.
                                If DoRunSMANTest(Me, tmpKey, tmpMaxNAmp, tmpMaxVal, False, CShort(250 / mvarReadDuration), Threshold) = 0 Then
                                    EarlyAbortFlag = True
                                End If
                            End If
                            tmppopw.StartTiming()

                            tmpStopMaxVal = Math.Max(CDbl(tmpMaxVal), tmpStopMaxVal)

                            ' When iCntr is 0, the product is 0, so Cycles is used and the row
                            ' index iCntr - 1 is never read.
                            If iCntr * ReadDuration >= 250 Then
                                i = tmpss(iCntr - 1, 0)
                            Else
                                i = Cycles
                            End If
                            ' Turns the average back into a sum and then fills the uncaptured
                            ' cycles with tmpKey, as in the software path. For example, an average
                            ' of 5 over 100 rows with tmpKey 4 and 1000 cycles gives (500 + 3600)
                            ' / 1000 = 4.1.
                            tmpMaxttlSpike = tmpMaxttlSpike * iCntr + tmpKey * (i - iCntr)
                            tmpMaxttlSpike /= i

                        End With
                    End If 'use hardware stats
                End With
            End If
            tmprw(0) = Field
            tmprw(1) = Round(tmpMaxttlSpike, 3)
            tmprw(2) = Round(tmpMaxNAmp, 3)
            tmprw(3) = Round(tmpStopMaxVal, 3)
            ' The flag set here is seen by RunTest through the 0 return value. The row that
            ' tripped it is still added.
            If EnaEarlyAbort Then
                If Abs(tmpStopMaxVal) > Abs(EarlyAbortVal) Then
                    EarlyAbortFlag = True
                End If
            End If
            rslt.Data.Rows.Add(tmprw)

            ' CInt(True) is -1 in VB, so Abs turns Not EarlyAbortFlag into 1 when the flag is
            ' clear and 0 when it is set.
            DoRunSMAN2Test = Abs(CInt(Not EarlyAbortFlag))
        Catch ex As Exception
            ExceptionHandler("DoRunSMAN2Test", ex, ErrModID)
            DoRunSMAN2Test = 0
        End Try

    End Function



    Public Overloads Property Gain As Single
        Get
            ' Always the live preamp gain. Writes are ignored, so the value stored with the
            ' parameters cannot change it.
            Gain = Popcrn.PreampRdxRdyGain
        End Get
        Set(ByVal Value As Single)
            'nothing to do
        End Set
    End Property

    ''' <summary>
    ''' Checks six stored values in order and stops at the first failure. Threshold, the field
    ''' values and EarlyAbortVal are not rechecked here, because their setters already guard them.
    ''' </summary>
    Public Function ValidateTestParameters() As Boolean


        ValidateTestParameters = ValidateTestParameter("Cycles", mvarCycles)
        If ValidateTestParameters Then ValidateTestParameters = ValidateTestParameter("DelayDuration", mvarDelayDuration)
        If ValidateTestParameters Then ValidateTestParameters = ValidateTestParameter("Frequency", mvarFrequency)
        If ValidateTestParameters Then ValidateTestParameters = ValidateTestParameter("ReadDuration", mvarReadDuration)
        If ValidateTestParameters Then ValidateTestParameters = ValidateTestParameter("WriteCurrent", mvarWriteCurrent)
        If ValidateTestParameters Then ValidateTestParameters = ValidateTestParameter("WriteDuration", mvarWriteDuration)


    End Function

    Public Sub SetSMANTestParams()


        ' Turns amplitude qualification on and rate qualification off. This matches the fixed
        ' values returned by the AmpQualify and RateQualify properties.
        QST.SynthBoardParameters.AmpQualify = True
        Popcrn.MultiEventsPerCycle = True
        QST.SynthBoardParameters.RateQualify = False


    End Sub

    ''' <summary>
    ''' Sweeps the field, collects one row per point, and then reports the field where each column
    ''' peaks, along with stats, user functions, grading and logging. Hardware settings changed here
    ''' are put back in Finally, but only after tmpDefaultsSet shows that the defaults were
    ''' captured.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim tmpFreq As Single
        Dim tmpAMP As Single
        Dim tmpDefField As Single
        Dim tmpCurField As Single


        Dim tmpMaxVal As Single, tmpMaxNAmp As Single, tmpMaxttlSpike As Single
        Dim tmpCntr As Short, i As Short
        Dim fldval As Single, fldstp As Single
        Dim tmpCntr2 As Short

        Dim tmpAmpAtField As Single, tmpRMSAtField As Single, tmpMaxAtField As Single
        Dim tmpMaxRow As Short
        Dim tmprw As DataRow
        Dim tmp4statswatch As CStopWatchMM = New CStopWatchMM
        Dim k As Short


        ' A value of -1 for the current head means nothing is tested and no hardware is changed.
        If QST.QuasiParameters.CurrentHead = -1 Then Exit Sub

        Dim trw As CStopWatchMM = New CStopWatchMM
        Dim tmpSBW As Short
        Dim tmpSBR As Short
        Dim tmpbs As Boolean
        Dim tmpDefaultsSet As Boolean = False
        Try
            trw.Reset()

            'clear the normalizations data for this test
            QST.Normalization.InitTest(TestID, -1)

            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)

            If Not ValidateTestParameters() Then
                Exit Sub
            End If

            tmp4statswatch.Reset()
            ' With a fixed field, the end point equals FromField and the step is 1, so the sweep
            ' has exactly one point at FromField.
            If EnableFixedField Then
                fldval = mvarFromField
                fldstp = 1.0F
            Else
                fldval = mvarToField
                fldstp = mvarIncField
            End If
            SetSMANTestParams()

            'don't run the SMAN during preheat!!
            While QST.GetMainModNew.tmrPreHeatEnabled
                System.Windows.Forms.Application.DoEvents()
            End While

            'Clear out any old data
            If QST.OptionsParameters.AutoClearResults Then
                ClearResults(False)
            End If

            SetStatusMessage("Running " & TestIDandSetup)

            QST.Hardware.SensorsEnabled = False
            Dim tmpNewRS As New ResultNet
            With tmpNewRS.Data.Columns
                .Clear()
                .Add("Field", GetType(Single))
                .Add("Noise Amp (uV)", GetType(Single))
                .Add("Noise RMS (uV)", GetType(Single))
                .Add("Max Noise Amp (uV)", GetType(Single))
            End With
            ' Values of 0.0 are flagged to be ignored. Rows of zeros written by DoRunSMAN2Test
            ' after an early abort fall into this case.
            tmpNewRS.UseAllDataValues = False
            tmpNewRS.DataValueToIgnore = 0.0


            tmpFreq = QST.SystemParameters.DefaultWriteFrequency
            tmpDefField = QST.SystemParameters.DefaultField
            tmpAMP = QST.SystemParameters.DefaultWriteCurrent
            tmpbs = QST.Hardware.BiasOnDuringWrite
            ' From here on, Finally restores frequency, field, write current, bias and HV, even if
            ' a later step throws.
            tmpDefaultsSet = True


            PreConditioning.RunStress(eTestPhase.tpPreTest)
            QST.Hardware.PreampABHV(False)
            ' now Subsitute the new frequency if there is one.
            If mvarFrequency <> 0 Then
                Synth.Frequency = mvarFrequency
            End If

            DCWrite = (mvarFrequency = 0)
            UnivInterf.Filter = UnivFilter
            QST.QSTHardware.PrWriteCurrent = mvarWriteCurrent
            ' MR1 and MR2 switch states as -1 or 0. They are passed to SetSynthBiasControl here
            ' and reused unchanged in Finally.
            tmpSBW =
                If(QST.Hardware.AnalogSwitchMR1, -1S, 0S)
            tmpSBR =
                If(QST.Hardware.AnalogSwitchMR2, -1S, 0S)
            PreConditioning.RunStress(eTestPhase.tpPreRun)
            tmpNewRS.AddParameters(colParameters)
            tmpNewRS.AddStressParameters(PreConditioning, PreConditioning.ID)
            ' Captured again after the pre-run stress. The value restored in Finally is therefore
            ' the bias setting as it stood after preconditioning.
            tmpbs = QST.Hardware.BiasOnDuringWrite
            QST.Hardware.BiasOnDuringWrite = mvarBiasOnDuringWrite
            If Not NoWrite Then
                QST.SynthBoardParameters.SetSynthBiasControl(True, mvarBiasOnDuringWrite, tmpSBW, tmpSBR)
            End If
            ' The oscillator is switched off for a DC write, or when the synth frequency is
            ' already 0.
            If QST.SynthBoardParameters.Frequency = 0 Or DCWrite Then
                QST.Hardware.OscSwitch = False
            Else
                QST.Hardware.OscSwitch = True
            End If
            SetProperClampDelay(NoWrite)
            Popcrn.OperMode = 3
            ' The run sequence is generated after frequency, write current, bias control, clamp
            ' delay and Popcorn mode are set.
            QST.SynthBoardParameters.GenerateRunSeqNew(Me)
            ' A zero step is replaced before the point count is computed, which prevents a
            ' division by zero. The property setter accepts 1 because it is non-zero and within
            ' range.
            If IncField = 0 Then IncField = 1
            If fldstp = 0 Then fldstp = IncField

            ' This is the index of the last step, so there are tmpCntr2 + 1 points. For example,
            ' -500 to 500 Oe in 100 Oe steps gives 10, which is 11 points. With a fixed field it
            ' is 0, a single point. It rounds down, so no point goes past ToField; the 0.001 step
            ' margin keeps a whole number of steps whole in Single. More than 32767 steps
            ' overflows CShort and ends up in the handler.
            tmpCntr2 = CShort(Floor(Abs((fldval - FromField) / fldstp) + 0.001))
            tmpNewRS.Data.Rows.Clear()
            ' The result set is inserted at index 0 before the loop. Index 0 is the set reported
            ' by RaiseNewResultsAvailable and graded later.
            colResults.Insert(0, tmpNewRS)

            Dim tmpfldval As Single
            Dim tmpinitset As Boolean
            ' The step takes the sign of the sweep direction. Only its magnitude is used.
            If ToField > FromField Then
                tmpfldval = Abs(fldstp)
            Else
                tmpfldval = -Abs(fldstp)
            End If
            ' Saves the user's EnaInitThr so it can be applied to the interior points and put back
            ' after the loop.
            tmpinitset = EnaInitThr
            For tmpCntr = 0 To tmpCntr2

                ' For example, FromField -500 with a step of 100 puts point 3 at -200 Oe.
                tmpCurField = FromField + tmpCntr * tmpfldval
                QST.QSTHardware.SetField(0, tmpCurField)

                ' The end points always run with EnaInitThr off and a cleared abort flag, so each
                ' is measured even when the flag was left set.
                If tmpCntr = 0 Or tmpCntr = tmpCntr2 Then
                    EnaInitThr = False
                    EarlyAbortFlag = False

                Else
                    EnaInitThr = tmpinitset
                End If
                ' In legacy mode DoRunSMAN2Test adds the row itself, and the code below is
                ' skipped. A return value of 0 ends the sweep, and the row that tripped the abort
                ' is kept.
                If LegacyMode Then
                    If DoRunSMAN2Test(tmpNewRS, tmpCurField, tmpCntr) Then
                        GoTo skipandexit
                    Else
                        EarlyAbortFlag = True
                        Exit For

                    End If

                End If

                ' The non-legacy path runs the full cycle count with a threshold argument of 0 and
                ' builds the row here.
                DoRunSMANTest(Me, tmpMaxttlSpike, tmpMaxNAmp, tmpMaxVal, False, mvarCycles, 0)
                tmprw = tmpNewRS.Data.NewRow
                tmprw(0) = tmpCurField
                tmprw(1) = Round(tmpMaxttlSpike, 3)
                tmprw(2) = Round(tmpMaxNAmp, 3)
                tmprw(3) = Round(tmpMaxVal, 3)
                ' Exits before Rows.Add, so on this path the point that trips the abort has no
                ' row. This differs from the legacy path.
                If EnaEarlyAbort And Abs(Val(CStr(tmpMaxVal))) > Abs(EarlyAbortVal) Then
                    EarlyAbortFlag = True
                    Exit For
                End If
                tmpNewRS.Data.Rows.Add(tmprw)
skipandexit:
                ' Progress is the point index over the point count. For example, point 10 of 11
                ' gives 10 / 11 ≈ 0.91, so it stays below 1 inside the loop.
                QST.QstStatus.ProgressDual(Me) = tmpCntr / (tmpCntr2 + 1)

                If AbortTest Then Exit For

            Next tmpCntr


            ' Announces the three data columns (amplitude, RMS, peak) of the newest result set.
            RaiseNewDataAvailable(colResults.Count, 1, -1, -1)
            RaiseNewDataAvailable(colResults.Count, 2, -1, -1)
            RaiseNewDataAvailable(colResults.Count, 3, -1, -1)
            EnaInitThr = tmpinitset

            QST.QSTHardware.SetFieldNoDelay(0, tmpDefField)


            'par points det 
            For i = 1 To tmpNewRS.Data.Columns.Count - 1
                ' Reuses tmpMaxVal, whose sweep value is no longer needed at this point. The
                ' starting value of -100000 is below any value recorded in the rows.
                tmpMaxVal = -100000.0
                For k = 0 To tmpNewRS.Data.Rows.Count - 1
                    If CSng(tmpNewRS.Data.Rows(k)(i)) > tmpMaxVal Then
                        tmpMaxVal = CSng(tmpNewRS.Data.Rows(k)(i))
                        tmpMaxRow = k
                    End If
                Next k
                If tmpNewRS.Data.Rows.Count = 0 Then Continue For
                Select Case i
                    Case 1
                        tmpAmpAtField = CSng(tmpNewRS.Data.Rows(tmpMaxRow)(0))
                    Case 3
                        tmpMaxAtField = CSng(tmpNewRS.Data.Rows(tmpMaxRow)(0))
                    Case 2
                        tmpRMSAtField = CSng(tmpNewRS.Data.Rows(tmpMaxRow)(0))
                    Case Else
                        Continue For
                End Select
            Next i

            ResDef.AddNativeResult(tmpNewRS, myNV.namp, 0, 1, Nothing)
            ResDef.AddNativeResult(tmpNewRS, myNV.nRMS, 0, 1, Nothing)
            ResDef.AddNativeResult(tmpNewRS, myNV.nMax, 0, 1, Nothing)
            ' Stats are calculated after the three value results are added and before the three
            ' field-of-maximum results.
            tmpNewRS.CalcStats("data", 1)
            ResDef.AddNativeResult(tmpNewRS, myNV.nAmpAt, tmpAmpAtField, 1, Nothing)
            ResDef.AddNativeResult(tmpNewRS, myNV.nRMSAt, tmpRMSAtField, 1, Nothing)
            ResDef.AddNativeResult(tmpNewRS, myNV.nMaxat, tmpMaxAtField, 1, Nothing)

            EvaluateUserFunctions(tmpNewRS)

            ' The result set is trimmed before it is recorded for normalization and graded.
            ResDef.TrimResults(tmpNewRS)
            QST.Normalization.AddResultforRecordNET(TestID, Setup, "", tmpNewRS)
            QST.GradingParameters.GradeTestNet(Me, 0)


            ' Elapsed time in seconds, counted from the reset before the sweep. For example, 2500
            ' ms gives 2.5.
            tmpNewRS.AddInfo(Me, tmp4statswatch.ElapsedMilliseconds * 0.001F, QST.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer() {0})

            RaiseNewInfoAvailable()

            ' Save results to the database
            If Not AbortTest AndAlso Not QST.QuasiParameters.ProductionMode Then
                QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
            End If


        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            ' Restores the hardware in roughly the reverse order of setup and runs the post-run
            ' stress. The field goes back to the default that was read before the run.
            If tmpDefaultsSet Then
                QST.Hardware.PreampABHV(True)

                QST.QSTHardware.SetFieldNoDelay(0, tmpDefField)

                PreConditioning.RunStress(eTestPhase.tpPostRun)
                QST.SynthBoardParameters.Frequency = tmpFreq

                QST.SynthBoardParameters.SetSynthBiasControl(False, mvarBiasOnDuringWrite, tmpSBW, tmpSBR)

                QST.Hardware.BiasOnDuringWrite =
                    tmpbs
                QST.Hardware.PrWriteCurrent = tmpAMP
                Popcrn.ClampDelay = 0
            End If
            SetStatusMessage("")
            ' Status and sensors are reset even when the defaults were never captured.
            QST.Hardware.SensorsEnabled = True
        End Try
    End Sub


    Public Overrides ReadOnly Property TestID As String
        Get
            Return "S.M.A.N. II Test"
        End Get
    End Property


    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            ' Uses non-short-circuit And and Or. Without QST hardware the result is False. With
            ' QST hardware it is True when either the Popcorn or the synth board is missing.
            Return QST.QSTHardware.Present And (Not Popcrn.Present Or Not QST.SynthBoardParameters.Present)
        End Get
    End Property

    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)

        ' Column 3, the peak, is drawn in blue with line type 1. The other two data columns use
        ' line type 0. Any other index leaves cl and LineType as the caller passed them.
        Select Case dataColIDX
            Case 1
                cl = Color.Red
                LineType = 0
            Case 2
                cl = Color.Magenta
                LineType = 0
            Case 3
                cl = Color.Blue
                LineType = 1
        End Select

    End Sub

    Public Property AmpQualDelay As Single
        Get
            ' Reports only whether a clamp delay is set, as 1 or 0. Writes are ignored.
            If Popcrn.ClampDelay <> 0 Then
                Return 1
            Else
                Return 0
            End If
        End Get
        Set(value As Single)

        End Set
    End Property

    Public ReadOnly Property LegacyMode As Boolean
        Get
            ' True when the Popcorn2 sampling rate is 160, when there is no Popcorn2, or when
            ' UseAllCycles is off. Any one of these sends every point through DoRunSMAN2Test.
            Return QST.Popcorn2Parameters.SamplingRate = 160.0F Or
                Not Popcrn.Popcorn2Present Or Not UseAllCycles
        End Get
    End Property
    Public Property WriteCurrent As Single
        Get
            Return mvarWriteCurrent
        End Get
        Set(ByVal value As Single)
            If ValidateTestParameter("WriteCurrent", value) Then mvarWriteCurrent = value
        End Set
    End Property
    Public Property EarlyAbortVal As Single
        Get
            Return mvarEarlyAbortVal
        End Get
        Set(ByVal value As Single)
            If ValidateTestParameter("EarlyAbortVal", value) Then mvarEarlyAbortVal = value
        End Set
    End Property

    Public Property FromField As Single
        Get
            Return mvarFromField
        End Get
        Set(ByVal value As Single)
            If ValidateTestParameter("FromField", value) Then mvarFromField = value
        End Set
    End Property
    Public Property Threshold As Single
        Get
            Return mvarThreshold
        End Get
        Set(ByVal value As Single)
            If ValidateTestParameter("Threshold", value) Then mvarThreshold = value
        End Set
    End Property
    Public Property ToField As Single
        Get
            Return mvarToField
        End Get
        Set(ByVal value As Single)
            If ValidateTestParameter("ToField", value) Then mvarToField = value
        End Set
    End Property
    Public Property IncField As Single
        Get
            Return mvarIncField
        End Get
        Set(ByVal value As Single)
            If ValidateTestParameter("IncField", value) Then mvarIncField = value
        End Set
    End Property
    Public Property BiasOnDuringWrite As Boolean
        Get
            Return mvarBiasOnDuringWrite
        End Get
        Set(value As Boolean)

            ' Bias off during the write is refused on hardware without support for it. The user is
            ' told, and True is stored instead. Because RestoreParameters uses this setter, the
            ' message can also appear while a setup is being loaded.
            If value = False And hdwBiasOFFDuringWriteSupport() = False Then
                UTILS.MyMesgBox("Bias Off During S.M.A.N. 2 Test Not available for this hardware.", MsgBoxStyle.SystemModal, "NoiseApp")
                value = True
            End If
            mvarBiasOnDuringWrite = value

        End Set
    End Property
    Public Property RateQualify As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Property AmpQualify As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public ReadOnly Property ReadDurationMax As Single
        Get
            Return 25.0
        End Get
    End Property

    Public ReadOnly Property DelayDurationMax As Single
        Get
            Return 100000.0
        End Get
    End Property
    Public Property ReadDuration As Single
        Get
            Return mvarReadDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("ReadDuration", Value) Then mvarReadDuration = Value
            ' Keeps write duration at least equal to read duration. This runs even when the new
            ' read duration was rejected, and it skips the WriteDuration validator.
            If mvarWriteDuration < mvarReadDuration Then mvarWriteDuration = mvarReadDuration
        End Set
    End Property
    Public Property DelayDuration As Single
        Get
            Return mvarDelayDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("DelayDuration", Value) Then mvarDelayDuration = Value
        End Set
    End Property
    Public Property WriteDuration As Single
        Get
            Return mvarWriteDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("WriteDuration", Value) Then mvarWriteDuration = Value
        End Set
    End Property
    Public Property Frequency As Single
        Get
            Return mvarFrequency
        End Get
        Set(ByVal value As Single)
            If ValidateTestParameter("Frequency", value) Then mvarFrequency = value
        End Set
    End Property

    Public Overrides Property Cycles As Integer
        Get
            Return mvarCycles
        End Get
        Set(ByVal value As Integer)
            If ValidateTestParameter("Cycles", value) Then mvarCycles = value
        End Set
    End Property

    ''' <summary>
    ''' Deletes this setup's row and its preconditioning settings, then drops the connection so
    ''' later store and restore calls do nothing.
    ''' </summary>
    Public Overrides Sub RemoveRecord()

        GenericRemoveRecord(Dbptr, TableName)
        If PreConditioning IsNot Nothing Then PreConditioning.DeleteStressFromDB()
        Dbptr = Nothing

    End Sub


    ''' <summary>
    ''' Loads the SMAN2 row for the current Setup. If the row is missing, it inserts one with only
    ''' Setup filled in and reads it back. Most values go straight into fields. BiasOnDuringWrite,
    ''' FromField, ToField and IncField go through their setters, so out-of-range stored values are
    ''' dropped and the earlier values kept.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim CurRecReader As OleDb.OleDbDataReader
        If Dbptr Is Nothing Then Exit Sub
        Try

            Dbptr.Open()

            Dim cmd1 As New OleDbCommand("SELECT * FROM " & TableName & " WHERE Setup=" & CStr(Setup))
            cmd1.Connection = Dbptr
            cmd1.ExecuteScalar()
            CurRecReader = cmd1.ExecuteReader

            ' When no row exists, the reader is closed before the insert, because the connection
            ' can only run one command at a time while a reader is open.
            If Not CurRecReader.Read Then 'SETUP do not exist, create a default one
                CurRecReader.Close()
                Dim newrecsetup As New OleDbCommand("INSERT INTO SMAN2 (Setup) VALUES (" & CStr(Setup) & ")", Dbptr)
                newrecsetup.ExecuteNonQuery()
                cmd1.ExecuteNonQuery()
                CurRecReader = cmd1.ExecuteReader
                CurRecReader.Read()

            End If
            If CurRecReader IsNot Nothing Then
                With CurRecReader
                    UnivFilter = .Item("Filter")
                    mvarWriteCurrent = .Item("WriteCurrent")
                    mvarFrequency = .Item("Frequency")
                    NoWrite = .Item("NoWrite")
                    BiasOnDuringWrite = .Item("BiasOnDuringWrite")
                    mvarDelayDuration = .Item("DelayDuration")
                    mvarReadDuration = .Item("ReadDuration")
                    mvarWriteDuration = .Item("WriteDuration")
                    UseAllCycles = .Item("UseAllCycles")
                    ' Applies the same write-at-least-read rule as the ReadDuration setter, since
                    ' both values were loaded without validation.
                    If mvarWriteDuration < mvarReadDuration Then mvarWriteDuration = mvarReadDuration
                    mvarThreshold = .Item("Threshold")
                    FromField = .Item("FromField")
                    ToField = .Item("ToField")
                    IncField = .Item("IncField")
                    EnableFixedField = .Item("EnableFixedField")
                    EnaInitThr = .Item("EnaInitThr")
                    mvarEarlyAbortVal = .Item("EarlyAbortVal")
                    EnaEarlyAbort = .Item("EnaEarlyAbort")
                    mvarCycles = .Item("Cycles")

                End With ' CurRecReader
            End If
            ' Preconditioning and the result definitions are restored after the main row, and the
            ' restore event is raised last.
            PreConditioning.RestoreParameters(TestID, Setup)
            ResDef.RegisterAllNativeResults(myNV)
            ResDef.RestoreParameters()
            ResDef.FillColResultNames(colResultNames)
            RaiseRestoreParams()

        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)

        Finally
            ' The connection is closed even after an exception. Dbptr cannot be Nothing here,
            ' because of the check at the top.
            If Dbptr.State() = ConnectionState.Open Then
                Dbptr.Close()
            End If
        End Try

    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try

            ' The owner test ID and Setup are assigned before each SetDBase call on
            ' preconditioning and the result definitions, so each can locate its own records.
            GenericSetDBase(Dbptr, NewDBase)

            PreConditioning.OwnerTestID = TestID
            PreConditioning.OwnerSetupNumber = Setup
            PreConditioning.SetDBase(NewDBase, Nothing)
            ResDef.OwnerSetupNumber = Setup
            ResDef.OwnerTestID = TestID

            ResDef.SetDBase(NewDBase)

        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Writes every parameter into the SMAN2 row for Setup. A new row is added when none exists,
    ''' and the command builder supplies the insert or update command. The result definitions are
    ''' stored separately at the end.
    ''' </summary>
    Public Overrides Sub StoreParameters()

        If Dbptr Is Nothing Then Exit Sub

        Dim tmpDBTable As New DataTable


        Dim sql As String = "SELECT * FROM SMAN2 WHERE Setup=" & CStr(Setup)
        Dim da As New OleDbDataAdapter(sql, Dbptr)
        Dim cb As New OleDbCommandBuilder(da)

        ' Brackets quote the generated column names in the SQL.
        cb.QuotePrefix = "["
        cb.QuoteSuffix = "]"

        Try
            Dbptr.Open()
            da.UpdateCommand = cb.GetUpdateCommand

            ' Fill returns 0 when the setup has no row. The added row is then sent as an insert by
            ' Update.
            If da.Fill(tmpDBTable) = 0 Then 'new record was created
                tmpDBTable.Rows.Add()
            End If

            With tmpDBTable
                .Rows(0)("Setup") = Setup
                .Rows(0)("Cycles") = Cycles
                .Rows(0)("Filter") = UnivFilter
                .Rows(0)("WriteCurrent") = WriteCurrent
                .Rows(0)("Frequency") = Frequency
                .Rows(0)("WriteDuration") = WriteDuration
                .Rows(0)("DelayDuration") = DelayDuration
                .Rows(0)("ReadDuration") = ReadDuration
                .Rows(0)("NoWrite") = NoWrite
                .Rows(0)("BiasOnDuringWrite") = BiasOnDuringWrite
                .Rows(0)("Threshold") = Threshold
                .Rows(0)("FromField") = FromField
                .Rows(0)("ToField") = ToField
                .Rows(0)("IncField") = IncField
                .Rows(0)("EnableFixedField") = EnableFixedField
                .Rows(0)("EnaInitThr") = EnaInitThr
                .Rows(0)("EarlyAbortVal") = mvarEarlyAbortVal
                .Rows(0)("EnaEarlyAbort") = EnaEarlyAbort
                .Rows(0)("UseAllCycles") = UseAllCycles

            End With


        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        End Try

        ' The update runs in its own Try block, so it is still attempted if filling the row
        ' failed. The connection is closed in Finally either way.
        Try
            da.Update(tmpDBTable)
            PreConditioning.StoreParametersNew(TestID, Setup)
        Catch ex2 As Exception
            ExceptionHandler("StoreParameters2", ex2, ErrModID)
        Finally
            Dbptr.Close()
        End Try
        ResDef.StoreParameters()

    End Sub
    ''' <summary>
    ''' Checks ROI arguments against the swept range, whichever direction the sweep runs. For
    ''' example, From 500 and To -500 allow -500 to 500. With two arguments, the first must not
    ''' exceed the second. With no arguments the function is rejected. With more than two,
    ''' rtnValidFlag is left as passed in.
    ''' </summary>
    Private Sub ResDef_ValidateParameter(ByRef rsltType As String, ByRef ParamValues() As String, ByRef rtnValidFlag As Boolean) Handles ResDef.ValidateParameter

        If rsltType = myUsrFun.ROI Then
            If ParamValues.Length = 0 Then
                MyMesgBox("You need to specify one or two parameters for the ROI function", MsgBoxStyle.OkOnly, "NoiseApp")
                rtnValidFlag = False
                Exit Sub
            ElseIf ParamValues.Length = 2 Then 'Specified the f1 and f2 parameters in the ParamValues 
                Dim f1 As Double = CDbl(ParamValues(0))
                Dim f2 As Double = CDbl(ParamValues(1))
                rtnValidFlag = ValidateItem(f1, Min(FromField, ToField), Max(FromField, ToField), "ROI")
                rtnValidFlag = rtnValidFlag And ValidateItem(f2, Min(FromField, ToField), Max(FromField, ToField), "ROI")
                If rtnValidFlag Then
                    If f1 > f2 Then
                        MyMesgBox("Measure At argument 1 can not be bigger than argument 2", MsgBoxStyle.OkOnly, "NoiseApp")
                        rtnValidFlag = False
                        Exit Sub
                    End If
                End If
            ElseIf ParamValues.Length = 1 Then 'Only specified an f1, test if value is within range
                Dim f1 As Double = CDbl(ParamValues(0))
                rtnValidFlag = ValidateItem(f1, Min(FromField, ToField), Max(FromField, ToField), "ROI")
            End If

        End If


    End Sub

    ''' <summary>
    ''' Runs each enabled ROI user function on the finished result set. The function's parameter
    ''' string is split on semicolons into the field limits that ResDef_ValidateParameter checks.
    ''' </summary>
    Private Sub EvaluateUserFunctions(ByRef rslt As ResultNet)
        Dim tmpRes1(rslt.Data.Rows.Count - 1) As Double
        Dim tmpRes2(rslt.Data.Rows.Count - 1) As Double
        Dim tmpRes3(rslt.Data.Rows.Count - 1) As Double

        Try
            For Each ur As clsResultsDefinition.UserResult In ResDef.UserResults
                If ur.rsEnable Then
                    Select Case ur.rsType
                        Case myUsrFun.ROI
                            CalcSMANMeasureAt(rslt, ur.rsParameter.Split(";"c), ur.rsName)
                    End Select
                End If
            Next


        Catch ex As Exception
            ExceptionHandler("EvaluateUserFunctions ", ex, ErrModID)
        End Try

    End Sub

End Class
