' Runs an ESD stress sweep as a Quasi97 test. It builds a list of pulse voltages from the sweep
' settings. For each voltage it fires pulses through spESDCont, reruns the tests named in the
' fail-on list, and compares their chosen statistics with a baseline taken at 0 V. RunTest sets up
' the result table and calls DoRunTest, which takes the baseline through RunAllTests and then
' hands over to RunTestSweep. Each pass updates BaseVal, LastV and LastDelta on the FailOnItem
' entries, which TestMyResults then grades. TestFailedFlag, MFRAmpVolt and MFRResVolt are run
' state that RunTest resets, and settings persist in the ESD and ESDFailOns tables.
Imports Quasi97
Imports System.Data.OleDb
Public Class ESDTest
    Inherits clsQSTTestNET


    ''' <summary>
    ''' Set by SetDBase through GenericSetDBase. StoreParameters and RestoreParameters open and
    ''' close it around each use and return early while it is Nothing, which is how RemoveRecord
    ''' leaves it.
    ''' </summary>
    Private Dbptr As OleDbConnection

    Const ErrModID As String = "ESDTest: "
    Const MyTable As String = "ESD"
    Const MyFailOnTable As String = "ESDFailOns"
    Const MAXESDTESTRESULTS As Int16 = 2

    ''' <summary>
    ''' Every plotted series is drawn red with line type 5, whatever the result or column index.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(Ridx As Integer, dataColIDX As Integer, ByRef cl As Drawing.Color, ByRef LineType As Integer)
        LineType = 5
        cl = Drawing.Color.Red
    End Sub

    ''' <summary>
    ''' The setter keeps a value only when spESDCont exists and ValidateItem accepts it within the
    ''' controller's ESDMin to ESDMax; otherwise the old value stays. SweepTo and SweepIntermed
    ''' follow the same rule.
    ''' </summary>
    Public Property SweepFrom() As Single
        Get
            Return _SweepFrom
        End Get
        Set(ByVal Value As Single)

            If Not spESDCont Is Nothing Then
                If ValidateItem(Value, spESDCont.ESDMin, spESDCont.ESDMax) Then
                    _SweepFrom = Value
                End If
            End If
        End Set
    End Property

    Public Property SweepTo() As Single
        Get
            Return _SweepTo
        End Get
        Set(ByVal Value As Single)
            If Not spESDCont Is Nothing Then
                If ValidateItem(Value, spESDCont.ESDMin, spESDCont.ESDMax) Then
                    _SweepTo = Value
                End If
            End If
        End Set
    End Property

    Public Property SweepIntermed() As Single
        Get
            Return _SweepIntermed
        End Get
        Set(ByVal Value As Single)
            If Not spESDCont Is Nothing Then
                If ValidateItem(Value, spESDCont.ESDMin, spESDCont.ESDMax) Then
                    _SweepIntermed = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults in volts, used until RestoreParameters loads the stored row. RestoreParameters
    ''' writes these backing fields straight from the database, and GenerateRunTestArray reads them
    ''' directly, so neither goes through the property range checks.
    ''' </summary>
    Dim _SweepIntermed As Single = 40
    Dim _SweepTo As Single = 100
    Dim _SweepFrom As Single = 1
    Dim _LowInc As Single = 5
    Dim _HighInc As Single = 0.5

    ''' <summary>
    ''' Percent delta threshold for amplitude entries. The first pulse voltage at which such an
    ''' entry's LastDelta exceeds it becomes MFRAmpVolt in RunTestSweep. The accepted range is 0 to
    ''' 100, and MFRRes works the same way for resistance.
    ''' </summary>
    Public Property MFRAmp() As Single
        Get
            Return _MFRAmp
        End Get
        Set(value As Single)
            If ValidateItem(value, 0, 100) Then _MFRAmp = value
        End Set
    End Property

    Public Property MFRRes() As Single
        Get
            Return _MFRRes
        End Get
        Set(value As Single)
            If ValidateItem(value, 0, 100) Then _MFRRes = value
        End Set
    End Property

    ''' <summary>
    ''' Step used in the upper sweep segment. It is limited to between ESDInc and the span ESDMax -
    ''' ESDMin, and it is ignored while spESDCont is Nothing. LowInc below has the same limits for
    ''' the lower segment.
    ''' </summary>
    Public Property HighInc() As Single
        Get
            Return _HighInc
        End Get
        Set(ByVal Value As Single)
            If Not spESDCont Is Nothing Then
                If ValidateItem(Value, spESDCont.ESDInc, spESDCont.ESDMax - spESDCont.ESDMin) Then
                    _HighInc = Value
                End If
            End If
        End Set
    End Property

    Public Property LowInc() As Single
        Get
            Return _LowInc
        End Get
        Set(ByVal Value As Single)
            If Not spESDCont Is Nothing Then
                If ValidateItem(Value, spESDCont.ESDInc, spESDCont.ESDMax - spESDCont.ESDMin) Then
                    _LowInc = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs each test named in FailOnParams once and tags that test's newest result, colResults(0),
    ''' with the ESD volt of this pass. Volt is 0 for the baseline call from DoRunTest and the pulse
    ''' voltage for calls from RunTestSweep. FirstRun turns on AutoClearResults for the baseline
    ''' pass only. Logging options are switched off for these inner runs and put back in Finally,
    ''' even when a test throws.
    ''' </summary>
    Private Sub RunAllTests(ByRef Volt As Double, Optional ByVal FirstRun As Boolean = False)
        Dim i As Integer
        Dim ii As Integer
        ' Several fail-on entries can name the same test with different results or statistics, and
        ' this key list makes each test run once per pass. Example: entries on keys A, A, B run A
        ' and B, not A twice.
        Dim TransferDone As New List(Of String)
        Dim tmpTestShell As TestShell

        ' The user's logging options are captured here so they can be restored both for per-test
        ' logging and in Finally.
        Dim tmpOptLogRawData As Boolean = qst.OptionsParameters.LogRawData
        Dim tmpOptLogRS As Boolean = qst.OptionsParameters.LogStatistics
        Dim tmpOptLogRawResults As Boolean = qst.OptionsParameters.LogRawResults
        Dim tmpOptLogTransfer As Boolean = qst.OptionsParameters.LogTransferRawData
        Dim tmpOptLogPlots As Boolean = qst.OptionsParameters.LogPlots
        Dim isTransferFunction As Boolean
        Try
            If FirstRun Then qst.OptionsParameters.AutoClearResults = True
            qst.OptionsParameters.LogTransferRawData = False
            qst.OptionsParameters.LogRawData = False
            qst.OptionsParameters.LogRawResults = False
            qst.OptionsParameters.LogStatistics = False
            qst.OptionsParameters.LogPlots = False

            TransferDone.Clear()

            For i = 0 To FailOnParams.Count - 1
                Dim tmpFO = FailOnParams(i)

                tmpTestShell = qst.QuasiParameters.TestListLegacy(tmpFO.TestKey)
                isTransferFunction = False
                Dim isTransferDone = TransferDone.Contains(tmpFO.TestKey)
                Dim tmpClsQstTest = CType(tmpTestShell.TestPtr, clsQSTTestNET)
                If isTransferDone = False Then
                    If TypeOf tmpTestShell.TestPtr Is TransferFunctionTest Then isTransferFunction = True

                    tmpTestShell.RunTest()

                    ' A test without per-cycle results gets one ESD Volt value at cycle 1. Other
                    ' tests get the same voltage for each of their Cycles, so every cycle carries
                    ' it.
                    If tmpClsQstTest.ContainsResultPerCycle = False Then
                        tmpClsQstTest.colResults(0).AddResult(ESDVolt, Volt, 1)
                    Else
                        For ii = 1 To tmpClsQstTest.Cycles
                            tmpClsQstTest.colResults(0).AddResult(ESDVolt, Volt, CShort(ii))
                        Next
                    End If
                    ' With LogIndividualInProduction set, the saved options are put back just long
                    ' enough to log this one test. They are then switched off again, so the next
                    ' inner test runs without logging.
                    If qst.OptionsParameters.LogIndividualInProduction Then
                        qst.OptionsParameters.LogStatistics = tmpOptLogRS
                        qst.OptionsParameters.LogRawResults = tmpOptLogRawResults
                        qst.OptionsParameters.LogRawData = tmpOptLogRawData
                        qst.OptionsParameters.LogTransferRawData = tmpOptLogTransfer
                        qst.OptionsParameters.LogPlots = tmpOptLogPlots
                        qst.QuasiParameters.LogResults(tmpClsQstTest, 1, 1, 1, True)
                        qst.OptionsParameters.LogStatistics = False
                        qst.OptionsParameters.LogRawResults = False
                        qst.OptionsParameters.LogRawData = False
                        qst.OptionsParameters.LogTransferRawData = False
                        qst.OptionsParameters.LogPlots = False

                    End If
                    TransferDone.Add(tmpFO.TestKey)
                End If
            Next
            If FirstRun Then qst.OptionsParameters.AutoClearResults = False
        Catch ex As Exception
            ExceptionHandler(ex, "RunAllTests", ErrModID)
        Finally
            qst.OptionsParameters.LogStatistics = tmpOptLogRS
            qst.OptionsParameters.LogRawResults = tmpOptLogRawResults
            qst.OptionsParameters.LogRawData = tmpOptLogRawData
            qst.OptionsParameters.LogTransferRawData = tmpOptLogTransfer
            qst.OptionsParameters.LogPlots = tmpOptLogPlots

            ' The inner tests change the status line, so it is reset to this test's name.
            SetStatusMessage("Running " & TestID)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the 0 V baseline and grades it; if the baseline passes, it runs the sweep. Returns the
    ''' status text that RunTest stores as the Result result, or "Incomplete" if an exception is
    ''' caught first. Finally sets CalSwitch, resets the field to DefaultField and re-enables
    ''' sensors, whether the run passed, failed or threw.
    ''' </summary>
    Private Function DoRunTest(ByRef rslt As Quasi97.ResultNet) As String
        Dim RSLT1 As Double
        Dim i As Integer
        Dim TestToRun As Quasi97.TestShell
        Dim CurTestCmd As String
        Dim tmpDataRow As DataRow
        Dim RepeatCnt As Int16
        Dim baseAmp0 As Int16

        Dim tmpTestStatus As String = "Incomplete"

        Try
            qst.Hardware.SensorsEnabled = False

            RepeatCnt = 0

            ' Clearing first makes the baseline row 0 of the table, holding voltage 0 and pulse
            ' number 1.
            rslt.Data.Rows.Clear()
            RunAllTests(0, True)

            tmpDataRow = rslt.Data.Rows.Add(0, 1)

            For i = 0 To FailOnParams.Count - 1
                Dim tmpFO = FailOnParams(i)
                TestToRun = qst.QuasiParameters.TestListLegacy(tmpFO.TestKey)
                CurTestCmd = tmpFO.eResult
                Dim tmpTestPtr = CType(TestToRun.TestPtr, clsQSTTestNET)
                ' The statistic is fetched with eStat - 1, while column and result names use eStat
                ' unchanged. A non-numeric baseline becomes BaseVal 0, which leaves LastDelta
                ' uncomputed for that entry, and the raw text is shown in the row instead.
                Dim tmpVal = tmpTestPtr.colResults(0).GetResultStatistic(CurTestCmd, tmpFO.eStat - 1)

                If IsNumeric(tmpVal) Then
                    tmpFO.BaseVal = Double.Parse(tmpVal)
                    tmpDataRow.Item(2 + i) = tmpFO.BaseVal
                Else
                    tmpFO.BaseVal = 0
                    tmpDataRow.Item(2 + i) = tmpVal
                End If
                ' LastV starts at the baseline so that the Min and Max checks in TestMyResults
                ' grade the baseline itself.
                tmpFO.LastV = tmpFO.BaseVal

                ' baseAmp0 records the sign of the first data point of a transfer-function test: 1
                ' for zero or above, -1 below. With several such entries the last one wins. With
                ' none it stays 0, and RunTestSweep then never flips a sign, since the flip needs
                ' a transfer-function entry.
                If TypeOf tmpTestPtr Is TransferFunctionTest And CurTestCmd <> ESDVolt Then
                    With tmpTestPtr
                        If .colResults(0).GetData(0) >= 0 Then baseAmp0 = 1 Else baseAmp0 = -1
                    End With
                End If
            Next
            ' FirstDTPoint = True skips the delta checks because no pulse has fired yet; Min and
            ' Max limits still apply.
            tmpTestStatus = TestMyResults(True)

            'Check if initial testing fails
            If qst.QuasiParameters.AbortTest Or TestFailedFlag Then
                ' RSLT1 still holds 0 here, so a failing or aborted baseline records a fail point
                ' of 0 V and the sweep is not run.
                rslt.AddResult(myNV.ESDFailPt, RSLT1, 1)
                Return tmpTestStatus
            End If

            tmpTestStatus = RunTestSweep(rslt, baseAmp0)

            If qst.QuasiParameters.AbortTest Or TestFailedFlag Then Exit Try
        Catch ex As Exception
            ExceptionHandler(ex, "DoRunTest", ErrModID)
        Finally
            qst.Hardware.CalSwitch = True
            qst.Hardware.SetField(qst.SystemParameters.FieldChannel, qst.SystemParameters.DefaultField)
            qst.Hardware.SensorsEnabled = True

        End Try

        Return tmpTestStatus

    End Function

    ''' <summary>
    ''' Walks RunArray in order. For each entry it calls LoadOnStress and stress mode 3, sets MR
    ''' bias to 0, fires the pulses, restores test conditions and bias, reruns the fail-on tests
    ''' through RunAllTests and appends one data row. It stops at the first entry where
    ''' TestMyResults fails or the user aborts, recording that voltage as the fail point, then
    ''' reports the MFR voltages found. Returns the last TestMyResults status, or "Test Aborted" if
    ''' the module check fails.
    ''' </summary>
    Private Function RunTestSweep(ByRef rslt As Quasi97.ResultNet, baseAmp0 As Int16) As String
        Dim runIdx As Integer
        Dim numPulse As Short
        Dim PulseVolts As Double
        Dim RSLT2 As Double
        Dim isTransferFunction As Boolean
        Dim ii, lastPulseCnt As Int16
        Dim NumberOfESDTests As Integer
        Dim TestResult As String
        Dim tmpDataRow As DataRow
        Dim tmpPtrCnt As Integer
        Dim FailOnParam As FailOnItem
        Dim tmpTestPtr As clsQSTTestNET

        Dim tmpTestStatus As String = "Incomplete"

        Try
            If Not spESDCont Is Nothing Then spESDCont.DontPrepareinFirePulse = True
            ' Bias is read once before the loop, so every pass restores the same MR bias after
            ' firing with bias at 0.
            Dim MRBIAs = qst.QSTHardware.GetReadBias(qst.QSTHardware.MRChannel)
            ' Resets the pulse-number counters so the first occurrence of each voltage is numbered
            ' 1.
            Iterations(0, True)
            For runIdx = 0 To RunArray.Count - 1
                PulseVolts = RunArray(runIdx)
                System.Windows.Forms.Application.DoEvents()

                qst.Hardware.SensorsEnabled = False
                qst.QstStatus.Message = "Running ESD Stress"
                qst.MechanicalDriver.LoadOnStress()
                Stress.RunStress(3)
                ' MR bias needs to be off for ESD
                qst.QstStatus.Message = "Turning Bias Off"
                qst.QSTHardware.SetBias(qst.QSTHardware.MRChannel, 0.0#)
                If Not spESDCont Is Nothing Then
                    ' The module check runs until it succeeds once. RunTest does not reset
                    ' PulseModuleConfirmed, so later runs skip the check. A failure aborts through
                    ' Exit Try, which also skips the MFR results after the loop.
                    If PulseModuleConfirmed = False Then
                        PulseModuleConfirmed = spESDCont.ConfirmModuleType()
                    End If

                    If PulseModuleConfirmed = False Then
                        MyMesgBox("Module type was changed, without restarting software. Firing will not commence." & vbCr _
                                & "Please restart the software.", MsgBoxStyle.Exclamation, "ESDApp")
                        qst.QuasiParameters.AbortTest = True
                        tmpTestStatus = "Test Aborted"
                        Exit Try
                    End If
                    spESDCont.PrepareForFire()
                End If

                ' In EVERYVOLTAGE mode each RunArray entry fires PulseCnt pulses before one test
                ' pass. In EVERYPULSE mode GenerateRunTestArray has already repeated the entry
                ' PulseCnt times, so each entry fires one pulse and is then tested. Example:
                ' PulseCnt 3 fires three pulses per voltage in both modes, with one test pass or
                ' with three.
                If TestEveryPulse = PULSEOPTENUM.EVERYPULSE Then
                    numPulse = 1
                Else
                    numPulse = mvarPulseCnt
                End If

                ' Each pulse is bracketed by PulseDelay before and AfterPulseDelay after. A
                ' negative delay waits for the user instead of a timer.
                For lastPulseCnt = 1 To numPulse
                    WaitPulseDelay(mvarPulseDelay) 'This should be done Before the generic pulse delay
                    qst.QstStatus.Message = "Firing " & PulseVolts & " V ESD Pulse"
                    If Not spESDCont Is Nothing Then
                        System.Windows.Forms.Application.DoEvents()
                        spESDCont.Fire_Pulse(PulseVolts, 1)
                    End If

                    WaitPulseDelay(mvarAfterPulseDelay)
                Next
                ' Restore order after firing: PrepareForQST on the controller, stress mode 2, load
                ' on test, bias back to the value read before the loop, then the preheat wait.
                ' Only after that are sensors enabled and the tests run.
                If Not spESDCont Is Nothing Then spESDCont.PrepareForQST()

                Stress.RunStress(2)
                qst.MechanicalDriver.LoadOnTest()
                qst.QSTHardware.SetBias(qst.QSTHardware.MRChannel, MRBIAs)
                qst.QstStatus.Message = "Turning Bias On"
                qst.QuasiParameters.ReadBias = True
                WaitPreHeatDelay()
                qst.Hardware.SensorsEnabled = True
                RunAllTests(PulseVolts)

                ' The pulse number comes from Iterations, which counts repeats of this voltage.
                ' With POLPOSNEG and EVERYPULSE, entries 10, -10, 10, -10 get numbers 1, 1, 2, 2.
                tmpDataRow = rslt.Data.Rows.Add(PulseVolts, Iterations(PulseVolts))
                tmpPtrCnt = 0

                For ii = 0 To FailOnParams.Count - 1
                    FailOnParam = FailOnParams(ii)
                    isTransferFunction = False
                    tmpTestPtr = CType(qst.QuasiParameters.TestListLegacy(FailOnParam.TestKey).TestPtr, clsQSTTestNET)
                    TestResult = FailOnParam.eResult
                    ' RSLT2 holds the first data point of a transfer-function test; its sign is
                    ' compared with baseAmp0 below.
                    If TypeOf tmpTestPtr Is TransferFunctionTest And TestResult <> ESDVolt Then

                        isTransferFunction = True
                        RSLT2 = tmpTestPtr.colResults(0).GetData(0)
                    End If

                    ' The delta below is computed from LastV before any sign flip further down, so
                    ' flipping the amplitude never changes the delta.
                    ' A non-numeric statistic counts as 0, as a non-numeric baseline does in DoRunTest.
                    Dim tmpVal = tmpTestPtr.colResults(0).GetResultStatistic(TestResult, FailOnParam.eStat - 1)
                    FailOnParam.LastV = If(IsNumeric(tmpVal), Double.Parse(tmpVal), 0)
                    ' With BaseVal 50 and LastV 55, plusminus gives 10, plus gives 10 and minus
                    ' gives -10. With LastV 45 they give 10, -10 and 10. So plus only trips on
                    ' rises and minus only on falls. A BaseVal of 0 leaves LastDelta at its
                    ' previous value.
                    If FailOnParam.BaseVal <> 0 Then
                        Select Case FailOnParam.DeltaDir
                            Case FailOnItem.eDeltaDir.plusminus
                                FailOnParam.LastDelta = Math.Abs(1 - (FailOnParam.LastV / FailOnParam.BaseVal)) * 100
                            Case FailOnItem.eDeltaDir.plus
                                FailOnParam.LastDelta = ((FailOnParam.LastV / FailOnParam.BaseVal) - 1) * 100
                            Case FailOnItem.eDeltaDir.minus
                                FailOnParam.LastDelta = (1 - (FailOnParam.LastV / FailOnParam.BaseVal)) * 100
                            Case Else
                                'no delta
                        End Select
                    End If
                    ' The amplitude is negated when the first data point has changed sign from the
                    ' baseline. MFRAmpVolt and MFRResVolt each take only the first voltage past
                    ' their threshold, because each is set only while still 0. The resistance
                    ' check applies to any test, not only transfer functions.
                    If InStr(TestResult, "Amp") <> 0 And isTransferFunction Then
                        If baseAmp0 >= 0 And RSLT2 < 0 Then FailOnParam.LastV = -FailOnParam.LastV
                        If baseAmp0 < 0 And RSLT2 > 0 Then FailOnParam.LastV = -FailOnParam.LastV
                        If FailOnParam.LastDelta > _MFRAmp And MFRAmpVolt = 0 Then MFRAmpVolt = PulseVolts
                    ElseIf InStr(TestResult, "Resistance") <> 0 Then
                        If FailOnParam.LastDelta > _MFRRes And MFRResVolt = 0 Then MFRResVolt = PulseVolts
                    End If

                    ' Sweep values are written as text with two decimals, while the baseline row
                    ' holds numbers.
                    tmpDataRow.Item(2 + ii) = FailOnParam.LastV.ToString("F2")
                    If FailOnParam.ePlot Then
                        ' The point index is runIdx + 1 because point 0 is the baseline row.
                        ' tmpPtrCnt counts only entries that are plotted.
                        RaiseNewDataAvailable(colResults.Count, 2 + ii, runIdx + 1, tmpPtrCnt)
                        tmpPtrCnt += 1
                    End If
                Next

                tmpTestStatus = TestMyResults()

                ' Exit For leaves the sweep at this voltage but still runs the MFR reporting
                ' below; the Exit Try from the module check does not.
                If qst.QuasiParameters.AbortTest Or TestFailedFlag Then rslt.AddResult(myNV.ESDFailPt, PulseVolts, 1) : Exit For
                If RunArray.Count > 0 Then
                    ' NumberOfESDTests keeps its default of 0 here, so progress is runIdx over the
                    ' array size: entry 5 of 20 shows 25%.
                    qst.QstStatus.Progress = (runIdx - NumberOfESDTests) * 100 / RunArray.Count
                End If
            Next

            If Math.Abs(MFRAmpVolt) > 0 Then rslt.AddResult(myNV.mframp, MFRAmpVolt, 1)
            If Math.Abs(MFRResVolt) > 0 Then rslt.AddResult(myNV.MFRRes, MFRResVolt, 1)

            ' MFR (%) is reported only when both voltages were found. Example: amplitude at 30 V
            ' and resistance at 60 V give 50%. Two negative voltages also give a positive ratio.
            If Math.Abs(MFRResVolt) > 0 And Math.Abs(MFRAmpVolt) > 0 Then
                Dim mfrpercent As Double
                mfrpercent = MFRAmpVolt / MFRResVolt * 100
                rslt.AddResult(myNV.mfrpercent, mfrpercent, 1)
            End If
        Catch ex As Exception
            ExceptionHandler(ex, "RunTestSweep", ErrModID)
        Finally
            ' Puts the load back on test, sets the bias switch to match ReadBias and turns sensors
            ' back on, even if firing threw or was aborted.
            qst.MechanicalDriver.LoadOnTest()
            qst.Hardware.BiasSwitch = qst.QuasiParameters.ReadBias
            qst.Hardware.SensorsEnabled = True
        End Try

        Return tmpTestStatus
    End Function

    ''' <summary>
    ''' A positive delay waits that many whole seconds while pumping the UI, and returns early on
    ''' abort. A negative delay shows the wait form and blocks until UserIsReady. Because delay is
    ''' ByRef, a new value the user chooses is written back into the caller's field, such as
    ''' mvarPulseDelay, so later pulses use a timer instead of the form. Zero returns at once.
    ''' Status is cleared in Finally on every path.
    ''' </summary>
    Sub WaitPulseDelay(ByRef delay As Int16)
        Dim timestart As System.DateTime

        Dim diff As Long
        Dim firstTime As Boolean = True
        Try
            If delay > 0 Then
                timestart = Now
                diff = DateDiff(DateInterval.Second, timestart, Now)
                Do
                    If qst.QuasiParameters.AbortTest Then Exit Sub

                    System.Windows.Forms.Application.DoEvents()
                    ' Progress and message are refreshed only when the elapsed whole-second count
                    ' changes, plus once on the first pass through firstTime. Example: a 4 s delay
                    ' shows 0%, 25%, 50% and 75%.
                    If diff = DateDiff(DateInterval.Second, timestart, Now) And firstTime = False Then
                        Continue Do
                    End If
                    qst.QstStatus.Progress = (DateDiff(DateInterval.Second, timestart, Now) / delay) * 100
                    qst.QstStatus.Message = "Delay For " & Str(delay) & " Seconds"
                    diff = DateDiff(DateInterval.Second, timestart, Now)
                    firstTime = False
                Loop Until DateDiff(DateInterval.Second, timestart, Now) >= delay
            ElseIf delay < 0 Then
                ' The wait form is recreated if a previous wait disposed of it, then shown over
                ' the main window. The loop spins on DoEvents until UserIsReady becomes true,
                ' since nothing in this loop sets it.
                If gfrmWaitDelay.IsDisposed Then
                    gfrmWaitDelay = New frmWaitDelay
                End If
                gfrmWaitDelay.Show(qst.GetMainModNew.RootForm)
                gfrmWaitDelay.TopLevel = True
                Do
                    System.Windows.Forms.Application.DoEvents()
                Loop Until UserIsReady
                If UserChangedDelay >= 0 Then delay = UserChangedDelay 'Changed the delay so change it in here
            End If
        Catch ex As Exception
            ExceptionHandler(ex, "WaitPulseDelay", ErrModID)
        Finally
            qst.QstStatus.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Backing fields for PulseCnt, PulseDelay and AfterPulseDelay. The delays are in seconds, and
    ''' -1 means a manual wait.
    ''' </summary>
    Dim mvarPulseCnt As Int16
    Dim mvarPulseDelay As Int16
    Dim mvarAfterPulseDelay As Int16
    Dim mvarKeepBiasOn As Boolean

    ''' <summary>
    ''' The same timed wait as WaitPulseDelay, but for the system PreHeatTime. It runs after bias is
    ''' restored and before sensors are re-enabled and tests run, and it is skipped when PreHeatTime
    ''' is 0 or less. With no firstTime flag, the first display update comes after one second.
    ''' </summary>
    Private Sub WaitPreHeatDelay()
        Dim timestart As System.DateTime
        Dim diff As Long
        Try
            If qst.SystemParameters.PreHeatTime > 0 Then
                timestart = Now
                diff = DateDiff(DateInterval.Second, timestart, Now)
                Do
                    If qst.QuasiParameters.AbortTest Then Exit Sub

                    System.Windows.Forms.Application.DoEvents()
                    If diff = DateDiff(DateInterval.Second, timestart, Now) Then
                        Continue Do
                    End If

                    qst.QstStatus.Progress = DateDiff(DateInterval.Second, timestart, Now) / qst.SystemParameters.PreHeatTime * 100
                    qst.QstStatus.Message = "Preheat For " & Str(qst.SystemParameters.PreHeatTime) & " Seconds"
                    diff = DateDiff(DateInterval.Second, timestart, Now)
                Loop Until DateDiff(DateInterval.Second, timestart, Now) >= qst.SystemParameters.PreHeatTime
            End If
        Catch ex As Exception
            ExceptionHandler(ex, "WaitPreHeatDelay", ErrModID)
        Finally
            qst.QstStatus.Clear()
        End Try
    End Sub

    Dim _MFRAmp As Single
    Dim _MFRRes As Single

    ''' <summary>
    ''' Ordered list of watched results. Index i maps to data column 2 + i and to SortOrder i in
    ''' ESDFailOns, so the order must stay the same between RunTest, the sweep and storage.
    ''' </summary>
    Public FailOnParams As List(Of FailOnItem) = New List(Of FailOnItem)

    Public Enum PULSEOPTENUM
        EVERYVOLTAGE = 0
        EVERYPULSE
    End Enum
    ''' <summary>
    ''' Held as Int16 and compared with the enum values; storage writes and reads it as a number.
    ''' </summary>
    Dim _TestEveryPulse As Int16 = CShort(PULSEOPTENUM.EVERYVOLTAGE)
    Public Property TestEveryPulse() As Int16
        Get
            Return _TestEveryPulse
        End Get
        Set(ByVal Value As Int16)
            _TestEveryPulse = Value
        End Set
    End Property

    Public Enum ePolarity As Short
        POLPOS
        POLNEG
        POLPOSNEG
        POLNEGPOS
    End Enum
    ''' <summary>
    ''' POLPOS and POLNEG sweep one sign. POLPOSNEG and POLNEGPOS add each voltage followed by its
    ''' opposite, starting with positive or with negative respectively.
    ''' </summary>
    Dim _Polarity As ePolarity = ePolarity.POLPOSNEG
    Public Property Polarity() As ePolarity
        Get
            Return _Polarity
        End Get
        Set(value As ePolarity)
            _Polarity = value
        End Set
    End Property

    Public Property PulseCnt() As Int16
        Get
            Return mvarPulseCnt
        End Get
        Set(ByVal Value As Int16)
            ' PulseCnt accepts 1 to 30000, and the delays accept -1 to 1000, where -1 selects the
            ' manual wait in WaitPulseDelay. Values outside these ranges are not stored.
            If ValidateItem(Value, 1S, 30000S) Then mvarPulseCnt = Value
        End Set
    End Property

    Public Property PulseDelay() As Int16
        Get
            Return mvarPulseDelay
        End Get
        Set(ByVal Value As Int16)
            If ValidateItem(Value, -1S, 1000S) Then mvarPulseDelay = Value
        End Set
    End Property

    Public Property AfterPulseDelay() As Int16
        Get
            Return mvarAfterPulseDelay
        End Get
        Set(ByVal Value As Int16)
            If ValidateItem(Value, -1S, 1000S) Then mvarAfterPulseDelay = Value
        End Set
    End Property

    Dim _dbaseName As String = ""

    ''' <summary>
    ''' Creates the stress object with ID "Stress" and registers each editable parameter with a
    ''' label, the name of a property of this class and a type, then registers the fixed result
    ''' names.
    ''' </summary>
    Public Sub New()
        Dim tmpCls As New Quasi97.clsStress
        tmpCls.ID = "Stress"
        Me.Stress = tmpCls
        Me.colParameters.Add(New Quasi97.clsTestParam("Sweep From (V)", "SweepFrom", Me, Me.SweepFrom.GetType()))
        Me.colParameters.Add(New Quasi97.clsTestParam("Sweep Intermed (V)", "SweepIntermed", Me, Me.SweepIntermed.GetType()))
        Me.colParameters.Add(New Quasi97.clsTestParam("Sweep To (V)", "SweepTo", Me, Me.SweepTo.GetType()))
        Me.colParameters.Add(New Quasi97.clsTestParam("Low Inc (V)", "LowInc", Me, Me.LowInc.GetType()))
        Me.colParameters.Add(New Quasi97.clsTestParam("High Inc (V)", "HighInc", Me, Me.HighInc.GetType()))
        Me.colParameters.Add(New Quasi97.clsTestParam("After Pulse Delay (s)", "AfterPulseDelay", Me, Me.AfterPulseDelay.GetType()))
        Me.colParameters.Add(New Quasi97.clsTestParam("Pulse Delay (s)", "PulseDelay", Me, Me.PulseDelay.GetType()))
        Me.colParameters.Add(New Quasi97.clsTestParam("Module Type", "ModuleType", Me, Me.PulseDelay.GetType()))
        Me.colParameters.Add(New Quasi97.clsTestParam("Voltage Polarity", "Polarity", Me, Me.Polarity.GetType(), False, False))
        Me.colParameters.Add(New Quasi97.clsTestParam("MFR Amp (%)", "MFRAmp", Me, Me.MFRAmp.GetType(), False, False))
        Me.colParameters.Add(New Quasi97.clsTestParam("MFR Res (%)", "MFRRes", Me, Me.MFRRes.GetType(), False, False))

        Me.RegisterResults(myNV)

    End Sub

    ''' <summary>
    ''' Maps straight onto CurrentHardware, so nothing is stored in this class.
    ''' </summary>
    Public Property ModuleType As String
        Get
            Return CurrentHardware
        End Get
        Set(value As String)
            CurrentHardware = value
        End Set
    End Property


    ''' <summary>
    ''' Builds RunArray as two segments, each stepping from a start value by its increment up to an
    ''' upper bound. Example with POLPOS, From 1, LowInc 5, Intermed 40, HighInc 0.5 and To 100: 1,
    ''' 6 and so on to 36 (41 passes 40), then 40, 40.5 and so on to 100. Values are rounded to
    ''' three decimals and bounds are compared by magnitude, so negative polarity gives -1, -6 and
    ''' so on.
    ''' </summary>
    Private Sub GenerateRunTestArray()
        Try
            Dim tmpSweepValue(1) As Single
            Dim tmpSweepIncrement(1) As Single
            Dim tmpSweepUpper(1) As Single

            Dim cntr, clsp As Integer
            Dim SweepValue As Single
            Dim Polarity As Int16
            Dim numPulse As Int16

            RunArray.Clear()

            If _Polarity = ePolarity.POLNEG Or _Polarity = ePolarity.POLNEGPOS Then
                Polarity = -1
            Else
                Polarity = 1
            End If
            ' EVERYPULSE repeats each voltage PulseCnt times in the array. With a two-sign
            ' polarity the repeats interleave: PulseCnt 2 at 10 V gives 10, -10, 10, -10.
            If TestEveryPulse = PULSEOPTENUM.EVERYPULSE Then
                numPulse = mvarPulseCnt
            Else
                numPulse = 1
            End If
            ' The lower start decides segment order. When From is not below Intermed, the HighInc
            ' segment from Intermed to To comes first.
            If (Me._SweepFrom) < Me._SweepIntermed Then
                tmpSweepValue(0) = Me._SweepFrom
                tmpSweepIncrement(0) = Me._LowInc
                tmpSweepUpper(0) = Me._SweepIntermed
                tmpSweepValue(1) = Me._SweepIntermed
                tmpSweepIncrement(1) = Me._HighInc
                tmpSweepUpper(1) = Me._SweepTo
            Else
                tmpSweepValue(0) = Me._SweepIntermed
                tmpSweepIncrement(0) = Me._HighInc
                tmpSweepUpper(0) = Me._SweepTo
                tmpSweepValue(1) = Me._SweepFrom
                tmpSweepIncrement(1) = Me._LowInc
                tmpSweepUpper(1) = Me._SweepIntermed
            End If
            For cntr = 0 To 1
                SweepValue = Polarity * tmpSweepValue(cntr)
                clsp = 0
                While Math.Abs(SweepValue) <= tmpSweepUpper(cntr)
                    For j As Integer = 1 To numPulse
                        RunArray.Add(Math.Round(SweepValue, 3))
                        'just work on a combined run array
                        If _Polarity = ePolarity.POLPOSNEG Or _Polarity = ePolarity.POLNEGPOS Then
                            RunArray.Add(Math.Round(-1 * SweepValue, 3)) '  calculates negative current for positive run current (and vice versa)
                        End If
                    Next j
                    clsp = clsp + 1
                    SweepValue = Polarity * (tmpSweepValue(cntr) + clsp * tmpSweepIncrement(cntr))
                End While
                ' Subtracting one step recovers the last value added. If it equals the next
                ' segment's start, that start moves up one step so the value is not fired twice.
                ' Example: From 0, LowInc 10, Intermed 20 ends at 20, so the upper segment starts
                ' at 20 + HighInc.
                clsp = clsp - 1
                SweepValue = Polarity * (tmpSweepValue(cntr) + clsp * tmpSweepIncrement(cntr))
                If cntr = 0 Then
                    If Math.Abs(SweepValue) = tmpSweepValue(1) Then
                        'fix overlap if increments produce overlap of runs
                        tmpSweepValue(1) = tmpSweepValue(1) + tmpSweepIncrement(1)
                    End If
                End If
            Next cntr

        Catch ex As Exception
            ExceptionHandler(ex, "GenerateRunTestArra", ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the pulse number for Volt. Static locals keep the latest non-negative voltage (MaxV)
    ''' and negative voltage (MinV), each with its own count, so interleaved pairs are numbered
    ''' correctly. A new voltage of the same sign restarts its count at 1. Calling with clear = True
    ''' resets the sentinels to -1000 and 1000 and returns 0. Only NaN reaches the -1 branch.
    ''' </summary>
    Private Function Iterations(ByRef Volt As Double, Optional ByRef clear As Boolean = False) As Int16
        Static MaxV As Double
        Static MinV As Double
        Static MaxCnt As Int16
        Static MinCnt As Int16
        Dim Result As Int16
        If clear Then
            MaxV = -1000
            MinV = 1000
            MaxCnt = 0
            MinCnt = 0
            Return 0
        End If

        If Volt = MaxV Then
            MaxCnt = MaxCnt + 1
            Result = MaxCnt
        ElseIf Volt = MinV Then
            MinCnt = MinCnt + 1
            Result = MinCnt
        ElseIf Volt >= 0 Then
            MaxCnt = 1
            MaxV = Volt
            Result = MaxCnt
        ElseIf Volt < 0 Then
            MinCnt = 1
            MinV = Volt
            Result = MinCnt
        Else
            Result = -1
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Shared name returned as TestID, also passed to ExceptionHandler in TestActionPending.
    ''' </summary>
    Public Shared sharedTestID As String = "ESD System Control"

    ''' <summary>
    ''' First fills in TestKey for entries that only have TestID and TestSetup, by looking them up.
    ''' Then it returns True if any entry refers to TestUniqueKey. Errors are reported and treated
    ''' as False.
    ''' </summary>
    Public Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Dim tmpCntr As Int16

        TestActionPending = False
        Dim tmpTestS As TestShell
        Try
            For Each fp In FailOnParams
                If fp.TestKey = "" Then
                    tmpTestS = qst.QuasiParameters.TestObj(fp.TestID, fp.TestSetup)
                    If Not tmpTestS Is Nothing Then fp.TestKey = tmpTestS.Key
                End If
            Next

            For tmpCntr = 0 To FailOnParams.Count - 1
                If FailOnParams.Item(tmpCntr).TestKey = TestUniqueKey Then
                    TestActionPending = True
                    Exit Function
                End If
            Next
        Catch ex As Exception
            ExceptionHandler(ex, "TestActionPending", sharedTestID)
            TestActionPending = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves missing keys as TestActionPending does. Every entry whose key equals TestUniqueKey
    ''' then takes Substitute when that is non-empty, or is removed when it is empty. The index is
    ''' not advanced after RemoveAt, because the next entry shifts into the same slot. The list is
    ''' then saved and RaiseRestoreParams is called.
    ''' </summary>
    Public Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)
        Dim tmpCntr As Int16

        Dim tmpTestS As TestShell
        For Each fp In FailOnParams
            If fp.TestKey = "" Then
                tmpTestS = qst.QuasiParameters.TestObj(fp.TestID, fp.TestSetup)
                If Not tmpTestS Is Nothing Then fp.TestKey = tmpTestS.Key
            End If
        Next

        tmpCntr = 0
        While tmpCntr < FailOnParams.Count
            If FailOnParams.Item(tmpCntr).TestKey = TestUniqueKey Then
                If Substitute <> "" Then FailOnParams.Item(tmpCntr).TestKey = Substitute : tmpCntr = tmpCntr + 1 Else FailOnParams.RemoveAt(tmpCntr)
            Else
                tmpCntr = tmpCntr + 1
            End If
        End While

        Me.StoreParameters()
        RaiseRestoreParams()
    End Sub

    ''' <summary>
    ''' Runs the ESD sweep into a new result: data column 0 is the pulse voltage, column 1 the pulse
    ''' number and column 2 + i fail-on entry i (the layout DoRunTest and RunTestSweep fill). The
    ''' sweep stops at the first fail-on limit broken; the test's status goes into the "Result"
    ''' result.
    ''' </summary>
    Public Overrides Sub RunTest()
        ' Returns at once when CurrentHead is -1.
        If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub
        Try
            Dim rslt As New ResultNet
            Dim CounterP As New CStopWatchMM()
            ' State from the previous run is cleared and the voltage list rebuilt before the
            ' result table is laid out.
            ClearResults()
            qst.Normalization.InitTest(TestID, -1)
            qst.Normalization.GetAdaptParam(TestID, Setup, "", 0)
            TestFailedFlag = False
            MFRAmpVolt = 0
            MFRResVolt = 0
            GenerateRunTestArray()
            ' These column names match the names RegisterAllResults registers: fixed columns
            ' first, then one "eResult-statistic" column per fail-on entry.
            With rslt.Data.Columns
                .Clear()
                .Add(myNV.esdAmp, GetType(Single))
                .Add(myNV.Iter, GetType(Short))
                For Each fo As FailOnItem In FailOnParams
                    .Add(fo.eResult & "-" & ResultNet.GetStatColumnNameByIDX(fo.eStat))
                Next
            End With
            rslt.AddParameters(colParameters)
            rslt.AddStressParameters(Stress, Stress.ID)
            ' Inserting at index 0 puts this run's result where GradeTestNet(Me, 0) and the
            ' sweep's inner code look for it.
            colResults.Insert(0, rslt)
            RaiseEvent StartingTest()
            Stress.RunStress2(clsStress.StressMode.strStoreParams)
            SetStatusMessage("Running " & TestID)

            ' DoRunTest's status text becomes the Result result, for example "Completed" or
            ' "Resistance (Ohm) Max".
            rslt.AddResult(myNV.Res, DoRunTest(rslt), 1)

            qst.GradingParameters.GradeTestNet(Me, 0)
            rslt.AddInfo(Me, CounterP.ElapsedMilliseconds / 1000.0F, qst.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer() {0})
            RaiseNewInfoAvailable()
            ' Logged only outside production mode and only when the run was not aborted.
            If AbortTest = False AndAlso qst.QuasiParameters.ProductionMode = False Then
                qst.QuasiParameters.LogResults(Me, 1, 1, 1)
            End If
        Catch ex As Exception
            ExceptionHandler(ex, "RunTest", ErrModID)
        Finally
            qst.QstStatus.Clear()
        End Try
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, MyTable)
    End Function


    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        Me.colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector() As System.UInt32
        Get
            Return &H55
        End Get
    End Property

    ''' <summary>
    ''' Deletes this setup's rows from both tables and the stress settings, then drops the
    ''' connection. StoreParameters and RestoreParameters return early until SetDBase is called
    ''' again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, MyTable)
        GenericRemoveRecord(Dbptr, MyFailOnTable)
        Stress.DeleteStressFromDB()
        Dbptr = Nothing
    End Sub

    ''' <summary>
    ''' The stress object gets this test's ID and setup before its own database is set.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        _dbaseName = NewDBase
        GenericSetDBase(Dbptr, NewDBase)
        Stress.OwnerTestID = Me.TestID
        Stress.OwnerSetupNumber = Me.Setup
        Stress.SetDBase(NewDBase)
    End Sub

    ''' <summary>
    ''' Rewrites this setup's settings. Old rows are removed from both tables, one ESD row is
    ''' refilled from the current fields with DBType 1, and every fail-on is inserted into
    ''' ESDFailOns with SortOrder equal to its list index. DBType 1 makes RestoreParameters read
    ''' fail-ons from ESDFailOns rather than from the old per-row columns.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub

        Try
            'Remove all previous information from this table
            GenericRemoveRecord(Dbptr, MyTable)
            GenericRemoveRecord(Dbptr, MyFailOnTable)
            Dim tmpCmd As OleDb.OleDbCommand
            Dim tmpFailOnCmd As OleDb.OleDbCommand
            Dim tmpAdapter As OleDb.OleDbDataAdapter
            Dim cb As OleDbCommandBuilder
            Dim tmpData As DataTable
            Dim tmpRow As DataRow

            Dbptr.Open()

            'Check the database version
            tmpCmd = New OleDbCommand("SELECT [DBTYPE] FROM ESD WHERE Setup=" & Setup.ToString, Dbptr)
            Dim tmpdataread As OleDbDataReader = tmpCmd.ExecuteReader
            tmpdataread.Read()
            If tmpdataread.HasRows AndAlso CInt(tmpdataread("DBTYPE")) < 1 Then
                MyMesgBox("TempCont table has been converted to the new format")
                tmpdataread.Close()
                tmpCmd = Nothing
            End If

            'Update the common information
            tmpAdapter = New OleDbDataAdapter("SELECT * FROM ESD WHERE Setup=" & Setup.ToString, Dbptr)
            cb = New OleDbCommandBuilder(tmpAdapter)
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"
            tmpData = New DataTable
            tmpAdapter.Fill(tmpData)
            tmpAdapter.UpdateCommand = cb.GetUpdateCommand
            tmpAdapter.InsertCommand = cb.GetInsertCommand
            ' After the delete the select is normally empty, so a new row is added and the command
            ' builder's insert command writes it.
            If tmpData.Rows.Count = 0 Then
                tmpData.Rows.Add()
            End If
            tmpRow = tmpData.Rows(0)
            tmpRow("FailOnGroup") = 0
            tmpRow("Setup") = Setup
            tmpRow("SweepFrom") = _SweepFrom
            tmpRow("SweepTo") = _SweepTo
            tmpRow("LowInc") = _LowInc
            tmpRow("HighInc") = _HighInc
            tmpRow("Pol") = Me.Polarity
            tmpRow("Sweep Intermed") = _SweepIntermed
            tmpRow("Pulse Delay") = mvarPulseDelay
            tmpRow("AfterPulseDelay") = mvarAfterPulseDelay
            tmpRow("Pulse Cnt") = mvarPulseCnt
            tmpRow("MFRAmp") = _MFRAmp
            tmpRow("MFRRes") = _MFRRes
            tmpRow("TestEveryPulse") = TestEveryPulse
            tmpRow("DBType") = 1
            tmpAdapter.Update(tmpData)


            'Update the failon info
            tmpFailOnCmd = New OleDbCommand("", Dbptr)
            Dim ii As Integer
            For ii = 0 To Me.FailOnParams.Count - 1
                With FailOnParams(ii)
                    Dim tmpTestShell As TestShell
                    ' TestID and TestSetup are refreshed from the live test, because keys are not
                    ' stored and RestoreParameters finds the test again by name and setup.
                    If .TestKey <> "" Then
                        tmpTestShell = qst.QuasiParameters.TestListLegacy(.TestKey)
                        If Not tmpTestShell Is Nothing Then
                            .TestID = tmpTestShell.TestID : .TestSetup = tmpTestShell.Setup
                        End If
                    End If
                    ' OleDb binds ? placeholders by position, so the AddWithValue calls must stay
                    ' in the column order of this statement.
                    tmpFailOnCmd.CommandText = "INSERT INTO ESDFailOns (Setup,SortOrder,TestName,TestSetup,ResultName,Statistic,PlotEnab,Grade,DeltaDir,FailOnMax,FailOnMin,FailOnDelta)" & _
                        " VALUES (?,?,?,?,?,?,?,?,?,?,?,?)"
                    tmpFailOnCmd.Parameters.Clear()
                    tmpFailOnCmd.Parameters.AddWithValue("@Setup", Setup)
                    tmpFailOnCmd.Parameters.AddWithValue("@SortOrder", ii)
                    tmpFailOnCmd.Parameters.AddWithValue("@TestName", If(.TestID, ""))
                    tmpFailOnCmd.Parameters.AddWithValue("@TestSetup", CInt(.TestSetup))
                    tmpFailOnCmd.Parameters.AddWithValue("@ResultName", If(.eResult, ""))
                    tmpFailOnCmd.Parameters.AddWithValue("@Statistic", CInt(CByte(.eStat)))
                    tmpFailOnCmd.Parameters.AddWithValue("@PlotEnab", .ePlot)
                    tmpFailOnCmd.Parameters.AddWithValue("@Grade", .eEnable)
                    tmpFailOnCmd.Parameters.AddWithValue("@DeltaDir", CInt(.DeltaDir))
                    tmpFailOnCmd.Parameters.AddWithValue("@FailOnMax", .eMax)
                    tmpFailOnCmd.Parameters.AddWithValue("@FailOnMin", .eMin)
                    tmpFailOnCmd.Parameters.AddWithValue("@FailOnDelta", .eDelta)
                    tmpFailOnCmd.ExecuteNonQuery()
                End With
            Next

            Stress.StoreParametersNew(Me.TestID, Setup)

        Catch ex As Exception
            ExceptionHandler(ex, "StoreParameters", ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID As String
        Get
            Return sharedTestID
        End Get
    End Property

    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            Return qst.QSTHardware.Present And Not gHardwarePresent
        End Get
    End Property

    ''' <summary>
    ''' Reads this setup's ESD row, inserting a row with DBType 1 first if none exists. It loads the
    ''' sweep and pulse settings into the backing fields without range checks, then rebuilds
    ''' FailOnParams from the old layout or from ESDFailOns, depending on DBTYPE. Entries whose test
    ''' is not found keep an empty TestKey, which TestActionPending or QuasiTestsUpdated later try
    ''' to resolve.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim ii As Int16
        Dim tmpFailOn As FailOnItem
        Dim CmdString As String
        Dim tmpDataRow As OleDbDataReader
        Dim tmpCmd As OleDbCommand
        Dim tmpSelect As OleDbCommand
        Dim tmpInsert As OleDbCommand
        Dim skip0Record As Boolean = True
        Dim newRecForSetup As Boolean = False
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()

            tmpSelect = New OleDbCommand("SELECT * FROM ESD WHERE Setup=" & Setup & " ORDER BY FailOnGroup", Dbptr)
            tmpDataRow = tmpSelect.ExecuteReader()

            'READ THE FIRST RECORD AND DETERMINE IF THE RECORD EXISTS
            If tmpDataRow.HasRows = False Then
                ' create record in database
                tmpDataRow.Close()
                tmpInsert = New OleDbCommand("INSERT INTO ESD (Setup,DBType) VALUES (" & Setup.ToString & ",1)", Dbptr)
                newRecForSetup = True

                tmpInsert.ExecuteNonQuery()
                tmpDataRow = tmpSelect.ExecuteReader()
            End If
            tmpDataRow.Read()
            _SweepFrom = CSng(tmpDataRow("SweepFrom"))
            _SweepTo = CSng(tmpDataRow("SweepTo"))
            _LowInc = CSng(tmpDataRow("LowInc"))
            _HighInc = CSng(tmpDataRow("HighInc"))
            Me.Polarity = CShort(tmpDataRow("Pol"))
            _SweepIntermed = CSng(tmpDataRow("Sweep Intermed"))
            mvarPulseDelay = CShort(tmpDataRow("Pulse Delay"))
            mvarAfterPulseDelay = CShort(tmpDataRow("AfterPulseDelay"))
            mvarPulseCnt = CShort(tmpDataRow("Pulse Cnt"))
            _MFRAmp = CSng(tmpDataRow("MFRAmp"))
            _MFRRes = CSng(tmpDataRow("MFRRes"))
            Me.TestEveryPulse = CShort(tmpDataRow("TestEveryPulse"))

            FailOnParams.Clear()

            Dim tmpShell As TestShell
            ' In the old layout each ESD row holds up to five fail-ons in FailOn0 to FailOn4
            ' columns, ending at the first empty name. Further rows, ordered by FailOnGroup, hold
            ' more. The first row was read above, so the loop reads the next one at its end.
            If CInt(tmpDataRow("DBTYPE")) < 1 Then
                Do
                    For ii = 0 To 4
                        tmpFailOn = New FailOnItem
                        'Get the first Failon = test number and name
                        CmdString = "FailOn" & ii.ToString
                        If tmpDataRow.Item(CmdString & "Name").ToString.Trim(""""c) = "" Then
                            Exit For
                        End If
                        tmpFailOn.TestID = tmpDataRow.Item(CmdString & "TestName").ToString.Trim(""""c)
                        tmpFailOn.TestSetup = CShort(tmpDataRow.Item(CmdString & "TestSetup"))

                        ' Entries saved under "ESDCont Transfer" are mapped to the "Transverse"
                        ' test.
                        If tmpFailOn.TestID = "ESDCont Transfer" Then
                            tmpFailOn.TestID = "Transverse"
                            skip0Record = False
                        End If

                        tmpShell = qst.QuasiParameters.TestObj(tmpFailOn.TestID, tmpFailOn.TestSetup)
                        If Not tmpShell Is Nothing Then tmpFailOn.TestKey = tmpShell.Key

                        tmpFailOn.eResult = tmpDataRow.Item(CmdString & "Name").ToString.Trim(""""c)
                        tmpFailOn.ePlot = CBool(tmpDataRow.Item(CmdString & "PlotEnab"))
                        tmpFailOn.eEnable = CBool(tmpDataRow.Item(CmdString & "Enab"))
                        tmpFailOn.eDelta = CDbl(tmpDataRow.Item(CmdString & "Delta"))
                        tmpFailOn.eMax = CDbl(tmpDataRow.Item(CmdString & "Max"))
                        tmpFailOn.eMin = CDbl(tmpDataRow.Item(CmdString & "Min"))
                        ' The old layout stores the statistic one lower than eStat, hence the + 1;
                        ' ESDFailOns stores eStat unchanged.
                        tmpFailOn.eStat = CByte(tmpDataRow.Item(CmdString & "Statistic")) + 1
                        tmpFailOn.DeltaDir = CByte(tmpDataRow.Item(CmdString & "DeltaDir"))

                        FailOnParams.Add(tmpFailOn)
                    Next
                Loop Until tmpDataRow.Read = False

            Else
                tmpCmd = New OleDbCommand("SELECT * FROM ESDFailOns WHERE Setup=" & Setup & " ORDER BY SortOrder", Dbptr)
                tmpDataRow = tmpCmd.ExecuteReader

                While tmpDataRow.Read = True

                    tmpFailOn = New FailOnItem

                    'Get the first Failon = test number and name
                    tmpFailOn.TestID = tmpDataRow.Item("TestName").ToString.Trim(""""c)
                    tmpFailOn.TestSetup = CShort(tmpDataRow.Item("TestSetup"))

                    If tmpFailOn.TestID = "ESDCont Transfer" Then
                        tmpFailOn.TestID = "Transverse"
                        skip0Record = False
                    End If

                    tmpShell = qst.QuasiParameters.TestObj(tmpFailOn.TestID, tmpFailOn.TestSetup)
                    If Not tmpShell Is Nothing Then tmpFailOn.TestKey = tmpShell.Key
                    tmpFailOn.eResult = tmpDataRow.Item("ResultName").ToString.Trim(""""c)
                    tmpFailOn.ePlot = CBool(tmpDataRow.Item("PlotEnab"))
                    tmpFailOn.eEnable = CBool(tmpDataRow.Item("Grade"))
                    tmpFailOn.eDelta = CDbl(tmpDataRow.Item("FailOnDelta"))
                    tmpFailOn.eMax = CDbl(tmpDataRow.Item("FailOnMax"))
                    tmpFailOn.eMin = CDbl(tmpDataRow.Item("FailOnMin"))
                    tmpFailOn.eStat = CByte(tmpDataRow.Item("Statistic"))
                    tmpFailOn.DeltaDir = CByte(tmpDataRow.Item("DeltaDir"))
                    FailOnParams.Add(tmpFailOn)

                End While
            End If
            Stress.RestoreParameters(TestID, Setup)
            RegisterAllResults()
        Catch ex As Exception
            ExceptionHandler(ex, "RestoreParameters", ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the result names: the fixed NV names, then one name per fail-on in the same
    ''' "eResult-statistic" form that RunTest uses for columns.
    ''' </summary>
    Public Sub RegisterAllResults()
        Dim ii As Int16
        colResultNames.Clear()
        Me.RegisterResults(myNV)
        For ii = 0 To Me.FailOnParams.Count - 1
            colResultNames.Add(New Quasi97.ResultName(Me.FailOnParams(ii).eResult & "-" & Quasi97.ResultNet.GetStatColumnNameByIDX(Me.FailOnParams(ii).eStat)))
        Next
    End Sub

    ''' <summary>
    ''' Result name that RunAllTests adds to each inner test's result. Fail-on entries on this
    ''' result are left out of the transfer-function sign handling.
    ''' </summary>
    Friend Const ESDVolt As String = "ESD Volt"
    Dim myNV As New NV

    ''' <summary>
    ''' Fixed result and column names for this test, registered through RegisterResults(myNV).
    ''' </summary>
    Private Class NV
        Public esdAmp As String = "ESD Amp (V)"
        Public Iter As String = "Pulse #"
        Public BCur As String = "Bias Current (mA)"
        Public AmbTemp As String = "Amb Temp (C)"
        Public Res As String = "Result"
        Public mframp As String = "MFR Amp (V)"
        Public MFRRes As String = "MFR Res (V)"
        Public mfrpercent As String = "MFR (%)"
        Public ESDFailPt As String = "ESD Fail Point (V)"
    End Class

    ''' <summary>
    ''' One watched statistic. It names the test (by TestKey, or by TestID and TestSetup when the
    ''' key is unknown), the result and statistic, the limits (eMin, eMax, and eDelta in percent),
    ''' and whether it is graded (eEnable) and plotted (ePlot). The defaults watch the first
    ''' statistic of Resistance (Ohm) on Transverse setup 1, plotted but not graded.
    ''' </summary>
    Public Class FailOnItem

        Public Sub New()
            TestKey = ""
            eResult = "Resistance (Ohm)" : ePlot = True : eEnable = False : eDelta = 0 : eMax = 0 : eMin = 0 : eStat = 1
            TestID = "Transverse" : TestSetup = 1
        End Sub

        Public Property TestKey As String
        Public Property eResult As String
        Public Property ePlot As Boolean
        Public Property eEnable As Boolean
        Public Property eDelta As Double
        Public Property eMax As Double
        Public Property eMin As Double
        Public Property eStat As Quasi97.Result.ResultStats
        Public Property DeltaDir As eDeltaDir
        Public Property TestID As String
        Public Property TestSetup As Short

        ''' <summary>
        ''' Run state that is not saved: BaseVal comes from the 0 V pass, and LastV and LastDelta
        ''' from the latest voltage.
        ''' </summary>
        Public BaseVal As Double = 0
        Public LastV As Double = 0
        Public LastDelta As Double = 0

        Enum eDeltaDir As Byte
            plusminus = 0
            plus = 1
            minus = 2
        End Enum
    End Class

    ''' <summary>
    ''' Set by TestFail and reset only in RunTest, so once any limit trips, DoRunTest and
    ''' RunTestSweep stop.
    ''' </summary>
    Private TestFailedFlag As Boolean


    ''' <summary>
    ''' Checks graded entries in list order and returns the first failure as the result name plus "
    ''' Delta", " Min" or " Max"; otherwise it returns "Completed". Example: eMin 10 with LastV 8
    ''' returns "Resistance (Ohm) Min". Entries with eEnable False are never checked.
    ''' </summary>
    Function TestMyResults(Optional ByVal FirstDTPoint As Boolean = False) As String
        Dim FailOnCnt As Int16
        For FailOnCnt = 0 To FailOnParams.Count - 1
            With FailOnParams.Item(FailOnCnt)
                If .eEnable Then
                    If Not FirstDTPoint Then
                        If TestFail(.LastDelta, .eDelta) Then Return .eResult & " Delta"
                    End If
                    If TestFail(.eMin, .LastV) Then Return .eResult & " Min"
                    If TestFail(.LastV, .eMax) Then Return .eResult & " Max"
                End If
            End With
        Next
        Return "Completed"
    End Function

    ''' <summary>
    ''' Returns True and sets TestFailedFlag when RES1 is strictly above RES2. Equal values pass, so
    ''' a LastV equal to eMax does not fail.
    ''' </summary>
    Function TestFail(ByVal RES1 As Double, ByVal RES2 As Double) As Boolean
        If RES1 > RES2 Then
            TestFailedFlag = True
            Return True
        End If
        Return False
    End Function

    Public Stress As clsStress
    ''' <summary>
    ''' Both stay 0 until a threshold trips during the sweep; RunTest resets them, and
    ''' GenerateRunTestArray rebuilds RunArray on each RunTest.
    ''' </summary>
    Dim MFRAmpVolt, MFRResVolt As Double
    Dim PulseModuleConfirmed As Boolean
    Public RunArray As List(Of Single) = New List(Of Single)

    Public Event StartingTest()
End Class
