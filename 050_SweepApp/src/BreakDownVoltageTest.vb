' Runs a breakdown sweep. For each point of a generated stress array, it drives a chosen bias
' device for the stress time, then runs a user-picked set of other tests and checks their results
' against fail-on limits until one trips or the array ends. RunTest builds the result table and
' prepares the device. DoFirstDataPoint records a baseline row at zero stress, which later delta
' and MFR checks divide by. DoRunSweep then adds one row per point through ApplyStress and
' RunAllTests, and AddResults turns the recorded fail and MFR points into summary results.
' Settings and fail-on items persist five items per database row, and the nested clsDevice binds
' SetBias/GetBias delegates that SelectDevice must set before they are called.
Option Explicit On

Imports Quasi97

Public Class BreakDownVoltageTest
  Inherits clsQSTTestNET

  ''' <summary>
  ''' Chooses how ApplyStress holds the stress, but only when bit 0 of the preamp FeatureVectorL is
  ''' clear. ConstantV recomputes a bias that tracks the target, ConstantI applies the bias once and
  ''' waits, and Ramping re-applies the same bias on every loop pass.
  ''' </summary>
  Public Enum eStressModes As Byte
    ConstantV = 0
    ConstantI = 1
    Ramping = 2
  End Enum

#Region "Base Class Methods"
  ''' <summary>
  ''' Number of leading key columns in each result row before the fail-on columns. It is 2 (stress
  ''' amp, measured) for a single-pass sweep with at most one sweep cycle, otherwise 3 with a cycle
  ''' number first. RunTest sets it, and row building, baseline lookup and GetSeriesColor all offset
  ''' fail-on columns by it.
  ''' </summary>
  Private hdrColumns As Int16 = 2

  ''' <summary>
  ''' Module tag passed to every ExceptionHandler call so logged errors can be traced to this test.
  ''' </summary>
  Private Const ErrModID As String = "BreakDownV"
  ''' <summary>
  ''' Used by CheckRecords and RemoveRecord; StoreParameters and RestoreParameters spell the same
  ''' table name literally, so a rename must touch both.
  ''' </summary>
  Private Const myTable As String = "BreakDownVoltage"
  ''' <summary>
  ''' Set by GenericSetDBase; StoreParameters and RestoreParameters exit at once while it is Nothing
  ''' and open and close it within each call.
  ''' </summary>
  Private Dbptr As System.Data.OleDb.OleDbConnection
  ''' <summary>
  ''' Holds the result names; registered with the base class in the constructor and used as keys
  ''' when AddResults writes summary values.
  ''' </summary>
  Private myNV As New NV

  Public Property DeviceType As String
    Get
      ' Backing field is also written directly by RestoreParameters, which bypasses the interface
      ' update in the setter.
      Return mvarDeviceType
    End Get
    Set(value As String)
      mvarDeviceType = value
      ' Only the first supported device (the read channel) needs an iResChannel interface; every
      ' other device clears the requirement.
      If value = clsDevice.SupportedDevStr(0) Then
        RequiredChannelInterface = {"iResChannel"}
      Else
        RequiredChannelInterface = New String() {}
      End If
    End Set
  End Property
  ''' <summary>
  ''' Returned by TestID and prefixed onto most validation labels, so messages name this test.
  ''' </summary>
  Public Shared SharedTestID As String = "BreakDown Voltage"
  Public Sub New()
    ' Each clsTestParam binds a display label to a property by name, so renaming a property
    ' without updating NameOf breaks parameter display and editing.
    Try
      'enumerate Results
      RegisterResults2(myNV)

      colParameters.Add(New clsTestParam("Sweep From", NameOf(SweepFrom), Me, SweepFrom.GetType))
      colParameters.Add(New clsTestParam("Sweep To", NameOf(SweepTo), Me, SweepTo.GetType))
      colParameters.Add(New clsTestParam("Inc (mV)", NameOf(SweepInc), Me, SweepInc.GetType))
      colParameters.Add(New clsTestParam("Test Bias", NameOf(TestBias), Me, TestBias.GetType))
      colParameters.Add(New clsTestParam("Stress Bias", NameOf(StressBias), Me, StressBias.GetType))
      colParameters.Add(New clsTestParam("Stress Time", NameOf(StressTime), Me, StressTime.GetType))
      colParameters.Add(New clsTestParam("Stress Cycles", NameOf(StressCycles), Me, StressCycles.GetType))
      ' StressModeStr is supplied as the formatter, so the stored enum byte is shown as text.
      colParameters.Add(New clsTestParam("Stress Mode", NameOf(StressMode), Me, StressMode.GetType, False, False,, AddressOf StressModeStr))
      colParameters.Add(New clsTestParam("Device Type", NameOf(DeviceType), Me, DeviceType.GetType, False, False))
      colParameters.Add(New clsTestParam("Sweep Cycles", NameOf(SweepCycles), Me, SweepCycles.GetType, False, False))

    Catch ex As Exception
      ExceptionHandler("New", ex, ErrModID)
    End Try
  End Sub

  Private Function StressModeStr(ByVal i As Object) As String
    ' Indexes the array by the enum value, e.g. Ramping (2) gives "Ramping"; a value outside 0 to
    ' 2 throws.
    Return {"Constant V", " Constant I", "Ramping"}(CInt(i))
  End Function

  '============================================================
  'SetDBase
  '
  Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
    ' Stress gets the owning setup and test ID before its own SetDBase, so its records are keyed
    ' to this test's setup.
    GenericSetDBase(Me.Dbptr, NewDBase)
    If Stress IsNot Nothing Then
      Stress.OwnerSetupNumber = Me.Setup
      Stress.OwnerTestID = Me.TestID
      Stress.SetDBase(NewDBase)
    End If
  End Sub
#End Region

#Region "Properties"
  ''' <summary>
  ''' Switched between Stress, StressBias and NoStress by RunTest and RunAllTests. Its settings are
  ''' stored, restored and deleted together with this test's record.
  ''' </summary>
  Public Stress As New Quasi97.clsStress With {.ID = "Stress"}

  Private _TestBias As Single = 0.05
  Private mvarStressTime As Single = 10.0
  Private mvarStressBias As Single = 0.05
  Private mvarStressCycles As Short = 1
  ''' <summary>
  ''' 0 selects a single-pass voltage sweep; any other value repeats StressBias StressCycles times
  ''' (see GenerateRunTestArray).
  ''' </summary>
  Private mvarTestOption As Short = 0
  Private mvarSweepTo As Single = 150.0
  Private mvarSweepFrom As Single = 1.0
  Private mvarIncrement As Single = 5.0
  Private mvarKeepBiasOn As Boolean = False

  ''' <summary>
  ''' Percent-change thresholds that DoRunSweep compares against the baseline to find the first
  ''' stress voltage where amplitude or resistance shifts.
  ''' </summary>
  Private mvarMFRAmp As Single
  Private mvarMFRRes As Single

  ''' <summary>
  ''' Declared before mvarDeviceType on purpose: field initializers run in order, and constructing
  ''' clsDevice fills SupportedDevStr, which the next line reads.
  ''' </summary>
  Private MyDevice As New clsDevice
  Private mvarDeviceType As String = clsDevice.SupportedDevStr(0)

  Public Property SweepFrom() As Single
    Get
      SweepFrom = mvarSweepFrom
    End Get
    Set(ByVal Value As Single)
      Dim myLabel = SharedTestID & " SweepFrom"
      ' A rejected value leaves the previous SweepFrom in place; validation depends on tester
      ' configuration (BreakdownValidateBias).
      If BreakdownValidateBias(Value, myLabel, True) Then mvarSweepFrom = Value
    End Set
  End Property
  Public Property SweepTo() As Single
    Get
      SweepTo = mvarSweepTo
    End Get
    Set(ByVal Value As Single)
      Dim myLabel = SharedTestID & " SweepTo"
      If BreakdownValidateBias(Value, myLabel, True) Then mvarSweepTo = Value
    End Set
  End Property
  Public Property MFRAmp() As Single
    Get
      MFRAmp = mvarMFRAmp
    End Get
    Set(ByVal Value As Single)
      ' Range 0 to 100 percent; 0 means any nonzero change from baseline is enough to record
      ' MFRAmpVolt.
      If ValidateItem(Value, 0, 100, SharedTestID & "MFRAmp") Then mvarMFRAmp = Value
    End Set
  End Property
  Public Property MFRRes() As Single
    Get
      MFRRes = mvarMFRRes
    End Get
    Set(ByVal Value As Single)
      If ValidateItem(Value, 0, 100, SharedTestID & "MFRRes") Then mvarMFRRes = Value
    End Set
  End Property

  '============================================================
  'SweepInc
  '
  Public Property SweepInc() As Single
    Get
      SweepInc = mvarIncrement
    End Get
    Set(ByVal Value As Single)
      ' Accepts negative values, but GenerateRunTestArray produces no sweep points when the
      ' increment is zero or below in single-pass mode.
      If ValidateItem(Value, -1000, 1000, SharedTestID & "SweepInc") Then mvarIncrement = Value
    End Set
  End Property

  '============================================================
  'TestBias
  '
  Public Property TestBias() As Single
    Get
      Return _TestBias
    End Get
    Set(ByVal Value As Single)
      ' For the read channel, or on a tester that is not config2xBarG3, the value goes through the
      ' usual bias validation. Otherwise an aux device accepts anything with magnitude up to 20
      ' and silently replaces larger values with 1, e.g. 25 becomes 1.
      If DeviceType = clsDevice.SupportedDevStr(0) Or qst.QSTHardware.TesterConfig <> config2xBarG3 Then
        If BreakdownValidateBias(Value, SharedTestID & "TestBias", False) Then _TestBias = Value
      Else
        If (Math.Abs(Value) <= 20) Then _TestBias = Value Else _TestBias = 1
      End If
    End Set
  End Property
  Public Property StressTime() As Single
    Get
      StressTime = mvarStressTime
    End Get
    Set(ByVal Value As Single)
      ' Seconds, 0 to 60; ApplyStress multiplies by 1000 to compare with its millisecond
      ' stopwatch, so 0 ends each stress loop at once.
      If ValidateItem(Value, 0, 60, SharedTestID & "StressTime") Then mvarStressTime = Value
    End Set
  End Property

  Public Property StressBias() As Single
    Get
      StressBias = mvarStressBias
    End Get
    Set(ByVal Value As Single)
      ' Used as the repeated stress value in multi-cycle mode.
      If BreakdownValidateBias(Value, "StressBias", True) Then mvarStressBias = Value
    End Set
  End Property

  Public Property StressCycles() As Short
    Get
      StressCycles = mvarStressCycles
    End Get
    Set(ByVal Value As Short)
      ' Number of repeated stress points in multi-cycle mode, 1 to 100.
      If ValidateItem(Value, 1, 100, SharedTestID & " StressCycles") Then mvarStressCycles = Value
    End Set
  End Property

  ''' <summary>
  ''' Exposes mvarTestOption without validation; the value picks the run array, the header layout
  ''' and what FailPt records.
  ''' </summary>
  Public Property curTest() As Short
    Get
      Return mvarTestOption
    End Get
    Set(ByVal Value As Short)
      mvarTestOption = Value
    End Set
  End Property

#End Region

#Region "Reporting Results"
  ''' <summary>
  ''' Stored and restored with the other settings; SweepCycles repeats each sweep voltage and, above
  ''' 1, switches the table to the 3-column header.
  ''' </summary>
  Public Property StressMode As eStressModes
  Public Property SweepCycles As Short

  ''' <summary>
  ''' Summary result names; changing a string changes the result name seen by logging and grading.
  ''' </summary>
  Private Class NV
    Public StressTime As String = "Stress Time (sec)"
    Public Bias As String = "Bias Current (mA)"
    Public AmbTemp As String = "Amb Temp (C)"
    Public Outcome As String = "Result"
    Public MFRAmp As String = "MFR Amp (mV)"
    Public MFRRes As String = "MFR Res (mV)"
    Public MFRPerc As String = "MFR (%)"
    Public FailPoint As String = "Fail Point"
  End Class

#End Region

#Region "Fail On"
  ''' <summary>
  ''' Any fail-on result whose name contains this text is checked against the MFR resistance
  ''' threshold.
  ''' </summary>
  Private Const MFRkeyword As String = "Resistance"
  ''' <summary>
  ''' User-chosen tests and results to watch. Items restored from the database carry only
  ''' TName/TSetup until TestActionPending or QuasiTestsUpdated fills in TestKey.
  ''' </summary>
  Public FailOnParams As New List(Of FailOnItem)

#End Region

#Region "New Execute"
  '============================================================
  'RunAllTests
  '
  Private Sub RunAllTests(ByRef Volt As Single, Optional ByVal FirstRun As Boolean = False)
    ' Runs one measurement pass at the current stress: each distinct test behind the fail-on items
    ' is run once, every result cycle is tagged with the stress voltage, and logging is kept off
    ' except around individual logging.
    Dim logArray() As Boolean = {}
    Dim HasBeenRun = New List(Of String)

    ' Flags are saved before the Try so the Finally restore always has five saved values, even
    ' when the body throws.
    ToggleLoggingParams(logArray, elogparamopt.save)
    Try
      If FirstRun Then
        ' Only the baseline pass runs with AutoClearResults on; it is turned off again after the
        ' loop.
        qst.OptionsParameters.AutoClearResults = True
      End If
      ToggleLoggingParams(logArray, elogparamopt.off)

      ' Stress is held at StressBias while the other tests run, and the Finally returns it to
      ' NoStress.
      Stress.RunStress2(clsStress.StressMode.StressBias)

      HasBeenRun.Clear()
      For i = 0 To FailOnParams.Count - 1
        Dim FoI = FailOnParams(i)
        Dim curTest = qst.QuasiParameters.TestListLegacy(FoI.TestKey)

        ' Several fail-on items can point at the same test; each test runs once per point and all
        ' its items read the same results.
        If Not HasBeenRun.Contains(FoI.TestKey) Then
          If curTest.NETOBJ Then
            Dim CurTestPtr = DirectCast(curTest.TestPtr, clsQSTTestNET)
            TestShell.RunTestNET(CurTestPtr)
            ' Tags each cycle's results with the applied stress, e.g. a per-cycle test with Cycles
            ' 5 gets five "BreakDown Stress (mV)" entries, while a test without per-cycle results
            ' gets one.
            Dim rc = CurTestPtr.Cycles

            If CurTestPtr.ContainsResultPerCycle = False Then
              rc = 1
            End If
            For j = 1 To CShort(rc)
              CurTestPtr.colResults(0).AddResult2("BreakDown Stress (mV)", Volt, j)
            Next
            ' User logging flags are restored only for the duration of LogResults2 so the
            ' individual log uses them, then switched off again for the next test.
            If qst.OptionsParameters.LogIndividualInProduction Then
              ToggleLoggingParams(logArray, elogparamopt.restore)
              qst.QuasiParameters.LogResults2(CurTestPtr, 0)
              ToggleLoggingParams(logArray, elogparamopt.off)
            End If
          Else

            ' Late-bound test object: results live at the 1-based item(1), and Cycles or
            ' ContainsResultPerCycle may throw, in which case one cycle is tagged.
            Dim CurTestPtr = curTest.TestPtr
            CurTestPtr.RunTest
            Dim rc As Integer
            Try
              rc = CurTestPtr.Cycles
              If Not CurTestPtr.ContainsResultPerCycle Then rc = 1
            Catch ex As Exception
              rc = 1
            End Try

            For j As Short = 1 To CShort(rc)
              CurTestPtr.colResults.item(1).AddResult2("BreakDown Stress (mV)", Volt, j)
            Next
            Try
              ' A display failure is ignored so it cannot stop the sweep.
              CurTestPtr.DisplayResults(CurTestPtr.colResults.item(1))
            Catch ex As Exception

            End Try
            If qst.OptionsParameters.LogIndividualInProduction Then
              ToggleLoggingParams(logArray, elogparamopt.restore)
              qst.QuasiParameters.LogResults2(CurTestPtr, 0)
              ToggleLoggingParams(logArray, elogparamopt.off)
            End If
          End If
          HasBeenRun.Add(FoI.TestKey)
        End If
      Next

      If FirstRun Then
        qst.OptionsParameters.AutoClearResults = False
      End If

    Catch ex As Exception
      ExceptionHandler(SharedTestID & "RunAllTests", ex, ErrModID)
    Finally
      ' Cleanup runs on success and on error, so logging flags, stress mode and the status text
      ' are always reset after a pass.
      ToggleLoggingParams(logArray, elogparamopt.restore)
      Stress.RunStress2(clsStress.StressMode.NoStress)
      qst.QstStatus.Message = "Running " & TestID
    End Try


  End Sub

  '============================================================
  'DoFirstDataPoint
  '
  Private Function DoFirstDataPoint(ByRef rslt As ResultNet) As String

    ' Builds the zero-stress baseline row. Each fail-on item's BaseVal is taken from it for delta
    ' checks, and DoRunSweep reads it back as row 0 for MFR percentages.
    Try
      ' Clearing first guarantees the baseline lands in row 0, which DoRunSweep reads by position.
      rslt.Data.Rows.Clear()
      RunAllTests(0.0, True)
      Dim curRow As DataRow
      ' Key columns are zero, since no stress is applied for the baseline.
      If hdrColumns = 2 Then curRow = rslt.Data.Rows.Add({0, 0}) _
                        Else curRow = rslt.Data.Rows.Add({0, 0, 0})

      For i = 0 To FailOnParams.Count - 1

        Dim FoI = FailOnParams(i)
        Dim curTest = qst.QuasiParameters.TestListLegacy(FoI.TestKey)

        If curTest.NETOBJ Then
          Dim CurTestPtr = DirectCast(curTest.TestPtr, clsQSTTestNET)
          ' Stat is stored 1-based, so one is subtracted to get the statistic index; .NET tests
          ' use colResults(0), legacy tests the 1-based collection.
          FoI.CurVal = CurTestPtr.colResults(0).GetResultStatistic(FoI.Result, CByte(FoI.Stat - 1))
        Else
          Dim CurTestPtr = curTest.TestPtr
          FoI.CurVal = CurTestPtr.colResults(1).GetResultStatistic(FoI.Result, FoI.Stat - 1)
        End If

        ' A non-numeric result gives BaseVal 0, which makes TestMyResults skip the delta check for
        ' that item.
        If IsNumeric(FoI.CurVal) Then FoI.BaseVal = CSng(FoI.CurVal) Else FoI.BaseVal = 0

        curRow.Item(hdrColumns + i) = FoI.CurVal.ToString
      Next

      ' BaseVal equals CurVal here, so the delta level is 0 and only a negative Delta limit, Min
      ' or Max can fail the baseline.
      DoFirstDataPoint = TestMyResults()

    Catch ex As Exception
      ExceptionHandler("DoRunTest", ex, ErrModID)
      DoFirstDataPoint = "Error"
    End Try

  End Function

  '============================================================
  'DoRunSweep
  '
  Private RunArray As New List(Of Single)
  ''' <summary>
  ''' Set only by TestFail and cleared at the start of RunTest; it, not the returned string, is what
  ''' stops the sweep.
  ''' </summary>
  Private TestFailedFlag As Boolean         '<< Test Failed
  Private FailPt As Single                  '<<Location When the test failed
  Private FailPtFlag As Boolean             '<< Test failed to complete
  ''' <summary>
  ''' Walks RunArray: for each point it stresses, restores test conditions, runs the tests, adds a
  ''' row, updates MFR crossing voltages, and checks limits. It returns the last outcome string,
  ''' "Could not set stress voltage", or "Error".
  ''' </summary>
  Private Function DoRunSweep(ByRef rslt As ResultNet, ByRef savedState As clsDevice.DevState) As String


    DoRunSweep = ""
    Try
      Dim curTest = qst.CurPreampParameters
      Dim rSetup = curTest.iD

      For i = 0 To RunArray.Count - 1
        Dim ReportVolt As Single
        Dim Volt = RunArray(i)

        ' Keeps the UI responsive and lets AbortTest be set between points.
        System.Windows.Forms.Application.DoEvents()
        qst.QstStatus.Message = "Turning Bias On"
        WaitPreHeatDelay()
        ' Re-selecting each point re-binds the bias delegates and re-routes aux outputs that the
        ' test runs may have changed.
        MyDevice.SelectDevice(DeviceType)
        ReportVolt = ApplyStress(i)
        ' After stress the read channel goes back to TestBias, while other devices return to the
        ' state saved before the sweep.
        If DeviceType = clsDevice.SupportedDevStr(0) Then
          MyDevice.SetBias(_TestBias)
        Else
          MyDevice.RestoreState(DeviceType, savedState)
        End If
        RunAllTests(ReportVolt)

        Dim newrow As DataRow = rslt.Data.Rows.Add
        ' Row layout follows hdrColumns; in 3-column mode the first column is the 1-based point
        ' number.
        If hdrColumns = 2 Then
          newrow.Item(0) = Math.Round(Volt, 3)
          newrow.Item(1) = Math.Round(ReportVolt, 3)
        Else
          newrow.Item(0) = 1 + i
          newrow.Item(1) = Math.Round(Volt, 3)
          newrow.Item(2) = Math.Round(ReportVolt, 3)
        End If

        Dim curPt = 0
        For j As Short = 0 To CShort(FailOnParams.Count - 1)
          Dim curValue As Single = 1.0
          ' Baseline value for this column from row 0; a non-numeric baseline leaves curValue at
          ' 1.0, so the percentage is taken against 1.
          Dim curVal = rslt.Data.Rows(0)(hdrColumns + j)
          Dim myTest As TestShell
          Dim FoI = FailOnParams(j)

          If IsNumeric(curVal) Then curValue = CSng(curVal)
          myTest = qst.QuasiParameters.TestListLegacy(FoI.TestKey)

          If myTest.NETOBJ Then
            Dim RES = False
            Dim CurTestPtr = DirectCast(myTest.TestPtr, clsQSTTestNET)
            ' The amplitude threshold applies only to .NET items whose test ID is "Transverse" and
            ' whose result name contains "Amp".
            If CurTestPtr.TestID = "Transverse" Then RES = True
            FoI.CurVal = CurTestPtr.colResults(0).GetResultStatistic(FoI.Result, CByte(FoI.Stat - 1))
            If FoI.Result.Contains("Amp") And RES Then
              ' Records only the first crossing because of the = 0 check. For example, baseline
              ' 200 and current 230 give |100*(1.15-1)| = 15; with a threshold of 10 the current
              ' Volt is stored.
              If Math.Abs(100 * ((CSng(FoI.CurVal) / curValue) - 1)) > mvarMFRAmp And MFRAmpVolt = 0 Then
                MFRAmpVolt = Volt
              End If
            ElseIf FoI.Result.Contains(MFRkeyword) Then
              If Math.Abs(100 * ((CSng(FoI.CurVal) / curValue) - 1)) > mvarMFRRes And MFRResVolt = 0 Then
                MFRResVolt = Volt
              End If
            End If
          Else
            Dim CurTestPtr = myTest.TestPtr
            FoI.CurVal = CurTestPtr.colResults.item(1).GetResultStatistic(FoI.Result, FoI.Stat - 1)
            If FoI.Result.Contains(MFRkeyword) Then
              If Math.Abs(100 * ((CSng(FoI.CurVal) / curValue) - 1)) > mvarMFRRes And MFRResVolt = 0 Then
                MFRResVolt = Volt
              End If
            End If
          End If

          ' Numeric values are rounded to two decimals for the table; text results are stored as
          ' returned.
          If IsNumeric(FoI.CurVal) Then
            newrow.Item(hdrColumns + j) = Math.Round(CSng(FoI.CurVal), 2)
          Else
            newrow.Item(hdrColumns + j) = FoI.CurVal
          End If

          ' curPt counts only plotted items, so it gives the series number while hdrColumns + j
          ' gives the data column.
          If (FoI.Plot) Then
            RaiseNewDataAvailable(colResults.Count, hdrColumns + j, i, curPt)
            curPt += 1
          End If
        Next
        ' Overwritten on every point, so the value returned is from the last point run.
        DoRunSweep = TestMyResults()
        ' In single-pass mode FailPt is the stress voltage; otherwise it is the 1-based point
        ' number, e.g. failing on the third repeat gives 3.
        If (AbortTest = True) Or (TestFailedFlag = True) Then
          Select Case mvarTestOption
            Case 0 'Single Pass
              FailPt = Volt
            Case 1 'Multiple Cycle
              FailPt = 1 + i
            Case Else
              FailPt = 1 + i
          End Select
          FailPtFlag = True
          Exit For
        End If

        ' Zero stress skips the ratio, avoiding division by zero. Asking for 100 and measuring 85
        ' gives 0.15 > 0.1 and ends the sweep, without the new-results event for that row.
        If Volt <> 0 Then
          If Math.Abs((ReportVolt / Volt - 1)) > 0.1 Then
            DoRunSweep = "Could not set stress voltage"
            Exit Function
          End If
        End If
        RaiseNewResultsAvailable(New Integer() {0})

        ' Progress is the share of points started, e.g. i = 3 of 30 gives 10.
        If RunArray.Count > 0 Then qst.QstStatus.Progress = ((100 * i) / RunArray.Count)
      Next
    Catch ex As Exception
      ExceptionHandler("RunTestSweep", ex, ErrModID)
      DoRunSweep = "Error"
    End Try

  End Function

#End Region

#Region "Supporting Subs and Functions"
  '============================================================
  'WaitPreHeatDelay
  '
  Private Sub WaitPreHeatDelay()

    ' Blocks, while pumping UI events, until PreHeatTime seconds pass or the test is aborted,
    ' updating progress once per whole second.
    Try
      If qst.SystemParameters.PreHeatTime > 0 Then
        Dim OldTime As Date
        Dim oldcount As Long
        OldTime = Now
        ' Starts at 0, so the status refreshes only when the elapsed whole-second count changes.
        ' For example, with PreHeatTime 20, second 5 shows progress 25.
        oldcount = DateDiff(DateInterval.Second, OldTime, Now)

        Do
          System.Windows.Forms.Application.DoEvents()
          If oldcount <> DateDiff(DateInterval.Second, OldTime, Now) Then
            qst.QstStatus.Progress = (DateDiff(DateInterval.Second, OldTime, Now) / qst.SystemParameters.PreHeatTime * 100)
            qst.QstStatus.Message = "Preheat For " & Str(qst.SystemParameters.PreHeatTime) & " Seconds"
            oldcount = DateDiff(DateInterval.Second, OldTime, Now)
          End If
        Loop Until DateDiff(DateInterval.Second, OldTime, Now) >= qst.SystemParameters.PreHeatTime Or AbortTest = True
      End If

    Catch ex As Exception
      ExceptionHandler(SharedTestID & "WaitPreHeatDelay", ex, ErrModID)
    Finally
      ' Status is cleared even when the wait ends by abort or error.
      qst.QstStatus.Clear()
    End Try

  End Sub

  '============================================================
  'TestMyResults
  '
  Public Function TestMyResults() As String

    ' Checks enabled numeric items in list order and returns on the first failure as "<Result>
    ' Delta", "<Result> Min" or "<Result> Max". Each item is checked for delta, then Min, then
    ' Max; with no failure the result is "Completed".
    For Each FoI In FailOnParams
      If FoI.Enable And IsNumeric(FoI.CurVal) Then
        Dim curSngVal = CSng(FoI.CurVal)

        ' Delta is checked only when both BaseVal and Delta are nonzero. For BaseVal 10, current
        ' 11.5 and Delta 10: Pos gives 15 and fails, Neg gives -15 and passes, Abs gives 15 and
        ' fails.
        If IsNumeric(FoI.CurVal) And Not FoI.BaseVal = 0 And FoI.Delta <> 0 Then
          Dim DeltaLevel As Single = 0
          Select Case FoI.DeltaDir
            Case FailOnItem.eDeltaDir.Abs
              DeltaLevel = CSng(Math.Abs(1 - (curSngVal / FoI.BaseVal)) * 100)
            Case FailOnItem.eDeltaDir.Pos
              DeltaLevel = CSng(((curSngVal / FoI.BaseVal) - 1) * 100)
            Case FailOnItem.eDeltaDir.Neg
              DeltaLevel = CSng((1 - (curSngVal / FoI.BaseVal)) * 100)
          End Select
          If TestFail(DeltaLevel, FoI.Delta) Then Return FoI.Result & " Delta"
        End If

        ' Arguments are ordered so that it fails when the value is below Min, e.g. Min 5 and value
        ' 4.
        If TestFail(FoI.Min, curSngVal) Then Return FoI.Result & " Min"

        If TestFail(curSngVal, FoI.Max) Then Return FoI.Result & " Max"
      End If
    Next


    Return "Completed"
  End Function

  '============================================================
  'TestFail
  '
  Public Function TestFail(ByVal RES1 As Double, ByVal RES2 As Double) As Boolean

    'Returns True if Res1 is greater than Res2

    If RES1 > RES2 Then
      ' Strictly greater, so equal values pass. A failure also sets TestFailedFlag, which stays
      ' set until the next RunTest.
      TestFail = True
      TestFailedFlag = True
    Else
      TestFail = False
    End If

  End Function

  '============================================================
  'GenerateRunTestArray
  '
  Private Sub GenerateRunTestArray()

    'Generate the run time array of stress test vector
    'Canned vectors
    Try
      ' Single-pass example: From 1, To 150, Inc 5, SweepCycles 1 gives 1, 6, ... 146 (next 151
      ' exceeds To), 30 points. SweepCycles 2 lists each value twice for 60 points, and
      ' SweepCycles 0 yields an empty array.
      RunArray.Clear()
      Dim j As Short

      Select Case mvarTestOption
        Case 0 'Single Pass
          Dim Volt As Single
          j = 0
          Volt = mvarSweepFrom
          ' An increment of zero or below ends the loop at once, leaving only the baseline run.
          Do Until (Volt > mvarSweepTo) Or (mvarIncrement <= 0)
            For jj = 1 To SweepCycles
              RunArray.Add(Volt)
            Next
            j += 1S
            ' Computed from the start value each step rather than by accumulating, so rounding
            ' errors do not build up across many steps.
            Volt = mvarSweepFrom + (j * mvarIncrement)
          Loop
        Case 1 'Multiple Cycles
          Dim Volt As Single
          Volt = mvarStressBias
          j = 0
          ' Multi-cycle mode repeats StressBias, e.g. StressBias 0.05 with StressCycles 3 gives
          ' three points of 0.05.
          Do While j < mvarStressCycles
            RunArray.Add(Volt)
            j += 1S
          Loop

        Case Else
          Dim Volt As Single
          Volt = mvarStressBias
          j = 0
          Do While j < mvarStressCycles
            RunArray.Add(Volt)
            j += 1S
          Loop
      End Select

    Catch ex As Exception
      ExceptionHandler("GenerateRunTestArray", ex, ErrModID)
    End Try

  End Sub

  '============================================================
  'TestActionPending
  '
  Public Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean

    ' Fills in TestKey lazily from test name and setup for items restored from the database. It
    ' returns True if any item refers to the given test key.
    For Each FoI In FailOnParams
      If FoI.TestKey = "" Then
        Dim genTest = qst.QuasiParameters.TestObj(FoI.TName, FoI.TSetup)
        If genTest IsNot Nothing Then
          FoI.TestKey = genTest.Key
        End If
      End If
      If FoI.TestKey = TestUniqueKey Then
        Return True
      End If
    Next
    Return False

  End Function

  '============================================================
  'QuasiTestsUpdated
  '
  Public Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)

    'Look For and Remove deleted tests or update those that 
    'Need to be substituted
    Dim i As Short
    ' Resolves missing keys first so a deleted or substituted test is matched even on items not
    ' yet resolved.
    For i = 0 To CShort(FailOnParams.Count - 1)
      If Not FailOnParams(i).TestKey = "" Then Continue For
      Dim genTest = qst.QuasiParameters.TestObj(FailOnParams(i).TName, FailOnParams(i).TSetup)
      If genTest IsNot Nothing Then
        FailOnParams(i).TestKey = genTest.Key
      End If
    Next
    i = 0
    ' Manual index so RemoveAt does not skip the item that shifts into the removed slot; the index
    ' advances only when nothing was removed.
    Do While i < FailOnParams.Count
      If FailOnParams(i).TestKey = TestUniqueKey Then
        If Substitute = "" Then
          'Remove the test
          FailOnParams.RemoveAt(i)
        Else
          'Substitute the Test
          FailOnParams(i).TestKey = Substitute   'New Key with Key of Test
          i += 1S
        End If
      Else
        i += 1S
      End If
    Loop
    ' The changed fail-on list is written back at once.
    StoreParameters()
  End Sub

  '============================================================
  'AddResults
  '
  Private MFRAmpVolt As Single              '<<Amp Pulse Voltage
  ''' <summary>
  ''' Zero means the threshold was never crossed; both are reset at the start of RunTest.
  ''' </summary>
  Private MFRResVolt As Single              '<<Res Pulse Voltage
  ''' <summary>
  ''' Writes the summary results. Unreached points are reported as the text "N\A", and the MFR
  ''' percentage needs both voltages, e.g. amp 40 and res 80 give 50.
  ''' </summary>
  Private Sub AddResults(ByVal rslt As ResultNet)

    rslt.AddResult2(myNV.StressTime, mvarStressTime, 1)
    If FailPtFlag Then
      rslt.AddResult2(myNV.FailPoint, FailPt, 1)
    Else
      rslt.AddResult2(myNV.FailPoint, "N\A", 1)
    End If
    If Math.Abs(MFRAmpVolt) > 0 Then
      rslt.AddResult2(myNV.MFRAmp, MFRAmpVolt, 1)
    Else
      rslt.AddResult2(myNV.MFRAmp, "N\A", 1)
    End If

    If Math.Abs(MFRResVolt) > 0 Then
      rslt.AddResult2(myNV.MFRRes, MFRResVolt, 1)
    Else
      rslt.AddResult2(myNV.MFRRes, "N\A", 1)
    End If

    If (Math.Abs(MFRResVolt) > 0) And (Math.Abs(MFRAmpVolt) > 0) Then
      rslt.AddResult2(myNV.MFRPerc, MFRAmpVolt / MFRResVolt * 100.0, 1)
    Else
      rslt.AddResult2(myNV.MFRPerc, "N\A", 1)
    End If
  End Sub

  '============================================================
  'BreakdownValidateBias 
  '
  Private Function BreakdownValidateBias(ByRef item As Single, ByRef label As String, Optional ByRef useStressPreamp As Boolean = False) As Boolean

    ' Range check for bias-type settings, chosen by tester configuration. On HSA it depends on the
    ' current preamp and rejects every value when no preamp parameters exist. Other configurations
    ' use limits built around MaximumBiasCurrent, and any exception during validation rejects the
    ' value.
    Select Case qst.SystemParameters.TesterConfig
      Case CONFIGHSA

        If qst.CurPreampParameters IsNot Nothing Then
          If qst.CurPreampParameters.FeatureVectorL And 1 Then
            Return ValidateItem(item, qst.QuasiParameters.MinReadBias, qst.QuasiParameters.MaxReadBias, label)
          Else
            Try
              Dim mssgArray() As Single = {qst.QuasiParameters.MinReadBias, qst.CurPreampParameters.ReadBiasMax, 21, 1000}
              Return ValidateItemExcep(item, label, mssgArray)
            Catch ex As Exception
              Return False
            End Try
          End If
        Else
          Return False
        End If

      Case config2xBarG3
        Try
          Dim msgArray() As Single = {-qst.SystemParameters.MaximumBiasCurrent, qst.SystemParameters.MaximumBiasCurrent, -1000, -21, 21, 1000}
          Return ValidateItemExcep(item, label, msgArray)
        Catch
          Return False
        End Try
      Case Else
        Try
          Dim msgArray() As Single = {-qst.SystemParameters.MaximumBiasCurrent, qst.SystemParameters.MaximumBiasCurrent, -1000, -21, 21, 1000}
          Return ValidateItemExcep(item, label, msgArray)
        Catch ex As Exception
          Return False
        End Try
    End Select

  End Function

  '============================================================
  'CheckRecords
  '
  Public Overrides Function CheckRecords(NewDBase As String) As List(Of Short)
    ' Opens its own connection to the given file and returns each setup number once. Because rows
    ' are ordered by Setup, a setup with several FailOnGroup rows, e.g. 1, 1, 2, yields 1, 2.
    Dim SetupList As New List(Of Short)
    Dim cmd As New System.Data.OleDb.OleDbCommand
    Dim rdr As System.Data.OleDb.OleDbDataReader
    Dim cnReadSetupDB As New System.Data.OleDb.OleDbConnection

    Try
      Dim cnb As New System.Data.OleDb.OleDbConnectionStringBuilder()
      cnb.Provider = "Microsoft.ACE.OLEDB.12.0"
      cnb.DataSource = NewDBase
      cnReadSetupDB.ConnectionString = cnb.ConnectionString
    Catch ex As Exception
      ExceptionHandler("CheckRecords", ex, ErrModID)
    End Try

    Try
      cnReadSetupDB.Open()
      cmd.CommandText = "SELECT Setup FROM " & myTable & " ORDER BY Setup, FailOnGroup"
      cmd.Connection = cnReadSetupDB

      ' A read error is swallowed, so the list may be partial; a failure to open returns an empty
      ' list.
      Try
        rdr = cmd.ExecuteReader

        Dim oldSetup As Short = -1
        Do While rdr.Read
          If CShort(rdr.Item("Setup")) <> oldSetup Then
            oldSetup = CShort(rdr.Item("Setup"))
            SetupList.Add(oldSetup)
          End If
        Loop
        rdr.Close()
      Catch ex As Exception
      End Try

    Catch ex As Exception
      ExceptionHandler("CheckRecords2", ex, ErrModID)
    Finally
      ' The connection is closed whether or not the query succeeded.
      If cnReadSetupDB.State <> ConnectionState.Closed Then
        cnReadSetupDB.Close()
      End If
    End Try

    Return SetupList

  End Function

  '============================================================
  'ClearResults
  '
  Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
    ' Removes all stored results and tells listeners, passing through whether the plot should
    ' refresh.
    colResults.Clear()
    RaiseResultsCleared(doRefreshPlot)
  End Sub

#End Region

#Region "Public Atributes"
  Public Overrides ReadOnly Property ContainsGraph() As Short
    Get
      ' True converts to -1 when returned as Short.
      Return True    'Client will determine where to put result on graph by looking at  ... .Data(0).series
    End Get
  End Property

  Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
    Get
      ' Other tests that read this flag treat this test as producing one result cycle.
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property DualChannelCapable() As Boolean
    Get
      Return False  'Defines if the test is enabled to run twinx
    End Get
  End Property

  Public Overrides ReadOnly Property FeatureVector() As UInt32
    Get
      Return 2 ^ 4 Or 2 ^ 6
    End Get
  End Property
  Public Overrides Sub RemoveRecord()
    ' Deletes this setup's rows and the associated stress record.
    GenericRemoveRecord(Dbptr, myTable)
    If Stress IsNot Nothing Then Stress.DeleteStressFromDB()
  End Sub

  ''' <summary>
  ''' Rewrites this setup: deletes its rows, then writes one row per group of five fail-on items,
  ''' each repeating all scalar settings.
  ''' </summary>
  Public Overrides Sub StoreParameters()
    If Dbptr Is Nothing Then Exit Sub

    ' The SELECT supplies the schema for the command builder; filled after the delete, the table
    ' starts empty, so every row is an insert.
    Dim da As New Data.OleDb.OleDbDataAdapter("SELECT * FROM BreakDownVoltage WHERE Setup=" & CStr(Me.Setup), Dbptr)
    Dim dt As New Data.DataTable
    Dim dr As DataRow
    Dim i As Integer
    Dim j As Integer
    Dim counter As Integer

    Try
      Dbptr.Open()
      Dim cmd As New Data.OleDb.OleDbCommand("DELETE * FROM BreakDownVoltage WHERE Setup=" & CStr(Me.Setup), Dbptr)
      cmd.ExecuteNonQuery()
      Dim cb As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(da)
      ' Brackets are needed because several column names contain spaces, such as "Test Bias".
      cb.QuotePrefix = "["
      cb.QuoteSuffix = "]"

      da.UpdateCommand = cb.GetUpdateCommand
      da.InsertCommand = cb.GetInsertCommand
      da.Fill(dt)
      counter = 0
      ' For example, 7 items give Truncate(6/5) = 1, so rows 0 and 1, and the last three slots of
      ' row 1 are blank. With 0 items the bound is Truncate(-0.2) = 0, so one row holding only
      ' settings.
      For i = 0 To CInt(Math.Truncate((FailOnParams.Count - 1) / 5))
        dr = dt.Rows.Add()
        dr("Setup") = Me.Setup
        dr("FailOnGroup") = i
        dr("SweepFrom") = mvarSweepFrom
        dr("SweepTo") = mvarSweepTo
        dr("LowInc") = mvarIncrement
        dr("Test Bias") = _TestBias
        dr("Stress Time") = mvarStressTime
        dr("Stress Cycles") = mvarStressCycles
        dr("Stress Bias") = mvarStressBias
        dr("Test Option") = mvarTestOption
        dr("MFRAmp") = mvarMFRAmp
        dr("MFRRes") = mvarMFRRes
        dr("StressMode") = Me.StressMode
        dr("DeviceType") = mvarDeviceType
        dr("SweepCycles") = Me.SweepCycles
        For j = 0 To 4

          ' A blank name marks an unused slot, which RestoreParameters skips.
          If (counter >= FailOnParams.Count) Then
            dr("FailOn" & CStr(j) & "Name") = ""
          Else
            Dim curFoI = FailOnParams(counter)
            ' The live test's ID and setup are preferred; an unresolved item keeps the name and
            ' setup it was restored with.
            If qst.QuasiParameters.TestListLegacy.ContainsKey(curFoI.TestKey) Then
              Dim myTest = qst.QuasiParameters.TestListLegacy.Item(curFoI.TestKey)
              dr("FailOn" & CStr(j) & "TestName") = myTest.TestID
              dr("FailOn" & CStr(j) & "TestSetup") = myTest.Setup
            Else
              dr("FailOn" & CStr(j) & "TestName") = curFoI.TName
              dr("FailOn" & CStr(j) & "TestSetup") = curFoI.TSetup
            End If
            dr("FailOn" & CStr(j) & "Name") = curFoI.Result
            dr("FailOn" & CStr(j) & "PlotEnab") = curFoI.Plot
            dr("FailOn" & CStr(j) & "Enab") = curFoI.Enable
            dr("FailOn" & CStr(j) & "Delta") = curFoI.Delta
            dr("FailOn" & CStr(j) & "Max") = curFoI.Max
            dr("FailOn" & CStr(j) & "Min") = curFoI.Min
            ' Stored 0-based; RestoreParameters adds one back.
            dr("FailOn" & CStr(j) & "Statistic") = curFoI.Stat - 1
            dr("FailOn" & CStr(j) & "DeltaDir") = curFoI.DeltaDir
          End If

          counter += 1
        Next
      Next
    Catch ex As Exception
      ExceptionHandler("StoreParameters", ex, ErrModID)
    End Try
    Try
      ' The update is attempted even if building rows failed, and the connection is closed in
      ' Finally either way.
      da.Update(dt)
      Stress.StoreParametersNew(Me.TestID, Setup)
    Catch ex As Exception
      ExceptionHandler("StoreParameters2", ex, ErrModID)
    Finally
      Dbptr.Close()
    End Try
  End Sub

  '============================================================
  'RunTest
  '
  Public Overrides Sub RunTest()

    ' Full run: checks the device, resets flags, builds the result table, saves device state, runs
    ' the baseline then the sweep, restores hardware, and adds summary results. It then grades and
    ' logs, and the Finally returns stress, bias, read-bias mode and options to their prior
    ' values.
    Dim sw As New CStopWatchMM
    Dim seedBias As Single

    Dim MR As Boolean
    Dim newMode As Boolean
    Dim autoClear As Boolean
    Dim rslt As String
    Dim RestoreDevType As String
    Dim RestoreCustomChannel As String
    Dim SelectedChannel As Int16

    Dim cResult As ResultNet                  'Shared by Run and Pulse Tests
    ' Does nothing when no head is selected.
    If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub
    SelectedChannel = CShort(qst.QSTHardware.MRChannel)
    ' Read bias is captured so the Finally can put the channel back as it was.
    seedBias = qst.QSTHardware.GetReadBias(SelectedChannel)
    MR = qst.QuasiParameters.ReadBias
    autoClear = qst.OptionsParameters.AutoClearResults
    ' Any device not in the base list is a custom channel and must exist in the current channel
    ' manager, otherwise the run stops before changing anything.
    newMode = Not clsDevice.BaseSupportedDevStr.Contains(DeviceType)

    If newMode Then
      If qst.ChannelManager.GetChannel(DeviceType) Is Nothing Then
        MyMesgBox("[" & ErrModID & "] Device '" & DeviceType & "' is not available in current configuration.", MsgBoxStyle.OkOnly, "SweepApp")
        Exit Sub
      End If
    Else
      If qst.Barx2G3Parameters.PinMuxPresent Then
        qst.Barx2G3Parameters.PinMux.State = Quasi97.iPinMuxControl.MuxState.Device
      End If
    End If

    RestoreDevType = DeviceType
    RestoreCustomChannel = qst.ChannelManager.CurrentCustomChannel
    Try
      ' Crossing points and flags from the previous run are cleared, since DoRunSweep records only
      ' first crossings.
      MFRAmpVolt = 0
      MFRResVolt = 0
      FailPtFlag = False
      TestFailedFlag = False
      'Initialize Normalization
      qst.Normalization.InitTest2(TestID, -1S)
      qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
      Call ClearResults(True)

      'While we are waiting for prompt response... Lets check for Pre-Heat
      Do While qst.GetMainModNew.tmrPreHeatEnabled
        ' Waits, with UI events pumped, until the main module's preheat timer is off.
        System.Windows.Forms.Application.DoEvents()
      Loop

      qst.QstStatus.Message = "Running " & TestID
      cResult = New ResultNet()
      With cResult.Data.Columns
        .Clear()
        'Setup the Header Row for the Pulse Data
        Dim i As Integer


        ' The table gets its 2- or 3-column header here; hdrColumns must match because every later
        ' column index is offset by it.
        If mvarTestOption = 0 And SweepCycles <= 1 Then
          .Add("Stress Amp (mV)", GetType(Single))
          .Add("Stress Meas (mV)", GetType(Single))
          hdrColumns = 2
        Else
          .Add("Cycle #", GetType(Single))
          .Add("Stress Amp (mV)", GetType(Single))
          .Add("Stress Meas (mV)", GetType(Single))
          hdrColumns = 3
        End If


        For i = 0 To CShort(FailOnParams.Count - 1)
          Dim newName = FailOnParams(i).Result & "-" & ResultNet.GetStatColumnNameByIDX(FailOnParams(i).Stat)
          ' Columns are named from the result and statistic; a repeat gets the item index
          ' appended, e.g. a duplicate at index 2 becomes "<name>[2]".
          If .Contains(newName) Then newName = newName & "[" & CStr(i) & "]"
          .Add(newName)
        Next

      End With

      ' The test keys of the fail-on items go to OpenTestMenus through the main form's Invoke, so
      ' that call runs on the UI thread.
      Dim sel = From FailOnParam In FailOnParams Distinct

      'Setup locking parameters
      qst.GetMainModNew.RootForm.Invoke(New clsSubModMain.dOpenTestMenus(AddressOf qst.GetMainModNew.OpenTestMenus),
                                        New Object() {(From FoI In sel Select FoI.TestKey).ToArray})

      ' Inserted at index 0 because raise events, grading and LogResults2 below all refer to
      ' result 0.
      colResults.Insert(0, cResult)

      ' Stress mode is set here; RunAllTests switches it to StressBias and back to NoStress at
      ' each point.
      Stress.RunStress2(clsStress.StressMode.Stress)
      cResult.AddParameters(colParameters)
      ReportFailOnParams(cResult)
      cResult.AddStressParameters(Stress, Stress.ID)

      qst.QstStatus.Progress = 0
      ' Auto clear is held off during the run; the caller's setting is put back in Finally.
      qst.OptionsParameters.AutoClearResults = False

      'Add Test Parameters To the Results
      cResult.AddInfo2(Me, sw.ElapsedMilliseconds / 1000.0F, qst.QuasiParameters.CurInfo)
      RaiseNewInfoAvailable()

      ' A custom channel is made the current custom channel and then driven through the Aux path;
      ' both values are restored in Finally.
      If newMode Then
        qst.ChannelManager.CurrentCustomChannel = DeviceType
        DeviceType = "Aux"
      End If

      Me.GenerateRunTestArray()

      Dim SavedState As New clsDevice.DevState

      ' State is saved before any bias change so it can be restored after each stress point and at
      ' the end.
      MyDevice.SaveState(DeviceType, SavedState)

      ' The read channel gets TestBias and the actual bias read back is recorded as a result. Aux
      ' devices instead store TestBias as seedIBias, which SetAuxBias uses when scaling.
      If DeviceType = clsDevice.SupportedDevStr(0) Then
        MyDevice.SelectDevice(DeviceType)
        MyDevice.SetBias(_TestBias)
        Dim SeedBiasCurrent As Single
        MyDevice.GetBias(SeedBiasCurrent)
        cResult.AddResult2(myNV.Bias, Math.Round(SeedBiasCurrent, 2), 1)
      Else
        MyDevice.seedIBias = _TestBias
      End If

      cResult.AddResult2(myNV.AmbTemp, CStr(qst.Hardware.HReadAmbTemp(10)), 1)
      cResult.CalcStats2(False)
      '------First Data Point Run
      rslt = DoFirstDataPoint(cResult)
      ' A baseline failure or abort skips the sweep and records the fail point as 0.
      If (AbortTest = True) Or (TestFailedFlag = True) Then
        FailPtFlag = True
        FailPt = 0
      Else
        rslt = DoRunSweep(cResult, SavedState)
      End If

      ' Returns the device to its pre-run condition: seed bias for the read channel, saved state
      ' for aux devices.
      If DeviceType = clsDevice.SupportedDevStr(0) Then
        MyDevice.SetBias(seedBias)
      Else
        MyDevice.RestoreState(DeviceType, SavedState)
      End If

      ' Field output is set back to the system default before results are finalized.
      qst.Hardware.SetField(qst.SystemParameters.FieldChannel, qst.SystemParameters.DefaultField)
      AddResults(cResult)

      cResult.AddResult2(myNV.Outcome, rslt, 1)
      cResult.CalcStats2(False)

      'Attempt to add result to normalization array
      qst.Normalization.AddResultforRecordNET2(Me.TestID, Setup, "", cResult)
      ' Grading happens after the outcome and summary results are added, so limits can use them.
      qst.GradingParameters.GradeTestNet2(Me, 0)

      cResult.AddInfo2(Me, sw.ElapsedMilliseconds / 1000.0F, qst.QuasiParameters.CurInfo)
      RaiseNewResultsAvailable(New Integer() {0})
      RaiseNewInfoAvailable()

      ' Logged here only outside production mode.
      If Not qst.QuasiParameters.ProductionMode Then
        qst.QuasiParameters.LogResults2(Me, 0)
      End If

    Catch ex As Exception
      ExceptionHandler("RunTest", ex, ErrModID)
    Finally
      ' Runs even after an exception, so stress is always off and bias, read-bias mode and
      ' auto-clear always return to their saved values.
      Stress.RunStress2(clsStress.StressMode.NoStress)
      qst.QSTHardware.SetBias(SelectedChannel, seedBias)
      qst.QuasiParameters.ReadBias = MR
      qst.OptionsParameters.AutoClearResults = autoClear
      qst.QstStatus.Progress = 0.0
      qst.QstStatus.Message = ""
      If newMode Then
        DeviceType = RestoreDevType
        qst.ChannelManager.CurrentCustomChannel = RestoreCustomChannel
      End If
    End Try

  End Sub

  '============================================================
  'RestoreParameters
  '
  Public Overrides Sub RestoreParameters()

    ' Loads this setup's settings and fail-on items, creating a default row when none exists. An
    ' unknown saved device falls back to the first supported one and is written back.
    Dim rdr As Data.OleDb.OleDbDataReader
    Dim cmd As Data.OleDb.OleDbCommand
    Dim result() As String = New String(0) {}

    Dim countt As Short
    Dim newTable As Boolean = False
    Dim Resave As Boolean = False

    If Dbptr Is Nothing Then Exit Sub
    Try
      Dbptr.Open()
      cmd = New Data.OleDb.OleDbCommand("SELECT * FROM BreakDownVoltage WHERE Setup=" & CStr(Me.Setup) & " ORDER BY FailOnGroup") With {
        .Connection = Dbptr
      }

      cmd.ExecuteScalar()
      rdr = cmd.ExecuteReader()
      ' With no row for this setup, one holding only Setup is inserted and re-read; newTable makes
      ' StressMode default to ConstantV instead of being read from the new row.
      If rdr.HasRows = False Then
        rdr.Close()
        Call New Data.OleDb.OleDbCommand("INSERT INTO BreakDownVoltage (Setup) VALUES (" & CStr(Me.Setup) & ")", Dbptr).ExecuteNonQuery()
        cmd.ExecuteNonQuery()
        rdr = cmd.ExecuteReader
        newTable = True
      End If

      FailOnParams.Clear()
      ' Every row carries the same scalar settings, so later rows overwrite with equal values;
      ' each row adds up to five fail-on items.
      Do While rdr.Read
        mvarSweepFrom = CSng(rdr.Item("SweepFrom"))
        mvarSweepTo = CSng(rdr.Item("SweepTo"))
        mvarIncrement = CSng(rdr.Item("LowInc"))
        _TestBias = CSng(rdr.Item("Test Bias"))
        mvarStressTime = CSng(rdr.Item("Stress Time"))
        mvarStressCycles = CShort(rdr.Item("Stress Cycles"))
        mvarStressBias = CSng(rdr.Item("Stress Bias"))
        mvarTestOption = CShort(rdr.Item("Test Option"))
        mvarMFRAmp = CSng(rdr.Item("MFRAmp"))
        mvarMFRRes = CSng(rdr.Item("MFRRes"))
        Me.mvarDeviceType = CStr(rdr.Item("DeviceType"))

        ' The saved device may not be present now; the first supported device is used and Resave
        ' writes that back after the connection closes.
        If Not clsDevice.SupportedDevStr.Contains(Me.mvarDeviceType) Then
          MyMesgBox("[BreakDownV] Saved Device '" & Me.mvarDeviceType & "' is not available.  Changed to '" & clsDevice.SupportedDevStr(0) & "'", MsgBoxStyle.OkOnly, "SweepApp")
          Me.mvarDeviceType = clsDevice.SupportedDevStr(0)
          Resave = True
        End If
        Me.SweepCycles = CShort(rdr.Item("SweepCycles"))


        If newTable Then
          Me.StressMode = eStressModes.ConstantV
        Else
          Me.StressMode = rdr.Item("StressMode")
        End If

        For countt = 0 To 4S
          ' Blank names are the padding written by StoreParameters and are skipped.
          If Not RemoveOutsideQuotes(CStr(rdr.Item("FailOn" & CStr(countt) & "Name"))) = "" Then
            Dim tempFoI As New FailOnItem
            tempFoI.TName = RemoveOutsideQuotes(CStr(rdr.Item("FailOn" & CStr(countt) & "TestName")))
            tempFoI.TSetup = CShort(rdr.Item("FailON" & CStr(countt) & "TestSetup"))
            ' The older test name is mapped to "Transverse", the ID that DoRunSweep matches for
            ' the amplitude check.
            If tempFoI.TName = "BreakDown Transfer" Then tempFoI.TName = "Transverse"
            tempFoI.Result = RemoveOutsideQuotes(CStr(rdr.Item("FailOn" & CStr(countt) & "Name")))
            tempFoI.Plot = CBool(rdr.Item("FailOn" & CStr(countt) & "PlotEnab"))
            tempFoI.Enable = CBool(rdr.Item("FailOn" & CStr(countt) & "Enab"))
            tempFoI.Delta = CShort(rdr.Item("FailOn" & CStr(countt) & "Delta"))
            tempFoI.Max = CSng(rdr.Item("FailOn" & CStr(countt) & "Max"))
            tempFoI.Min = CSng(rdr.Item("FailOn" & CStr(countt) & "Min"))
            ' Adds one to convert the stored 0-based statistic to the 1-based value used
            ' elsewhere.
            tempFoI.Stat = CType(1 + CShort(rdr.Item("FailOn" & CStr(countt) & "Statistic")), Result.ResultStats)
            tempFoI.DeltaDir = CType(CShort(rdr.Item("FailOn" & CStr(countt) & "DeltaDir")), FailOnItem.eDeltaDir)
            FailOnParams.Add(tempFoI)
          End If
        Next
      Loop
      Stress.RestoreParameters(Me.TestID, Setup)
      RaiseRestoreParams()
    Catch ex As Exception
      ExceptionHandler("RestoreParameters", ex, ErrModID)
    Finally
      If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
      ' Resave runs only after the connection is closed, because StoreParameters opens it again.
      If Resave Then StoreParameters()
    End Try

  End Sub

  '============================================================
  'TestID
  '
  Public Overrides ReadOnly Property TestID() As String
    Get
      ' The same for all instances, from the shared field.
      TestID = SharedTestID
    End Get
  End Property


#End Region

#Region "Reporting Parameters"
  ''' <summary>
  ''' Actions for ToggleLoggingParams; restore depends on a prior save.
  ''' </summary>
  Private Enum elogparamopt
    save = 0
    restore = 1
    off = 2
  End Enum

  '============================================================
  'ToggleLoggingParams
  '
  Private Sub ToggleLoggingParams(ByRef LoggingParamsVector() As Boolean, ByVal ToggleOption As elogparamopt)
    ' The five flags keep a fixed order between save and restore. Calling restore before save
    ' reads an empty array and throws, which is why RunAllTests saves first.
    With qst.OptionsParameters
      Select Case ToggleOption
        Case elogparamopt.save
          LoggingParamsVector = New Boolean() {.LogRawData, .LogStatistics, .LogRawResults, .LogTransferRawData, .LogPlots}
        Case elogparamopt.restore
          .LogRawData = LoggingParamsVector(0)
          .LogStatistics = LoggingParamsVector(1)
          .LogRawResults = LoggingParamsVector(2)
          .LogTransferRawData = LoggingParamsVector(3)
          .LogPlots = LoggingParamsVector(4)
        Case elogparamopt.off
          .LogRawData = False
          .LogStatistics = False
          .LogRawResults = False
          .LogTransferRawData = False
          .LogPlots = False
      End Select
    End With
  End Sub


  '============================================================
  'ReportFailOnParams
  '
  Private Sub ReportFailOnParams(ByRef rslt As ResultNet)

    ' Adds a numbered parameter set per item, starting at 1. A resolved test is shown as
    ' ID.UserName, otherwise the raw key; Stat is reported 0-based.
    For i = 0 To FailOnParams.Count - 1
      Dim myTest As TestShell = qst.QuasiParameters.TestListLegacy(FailOnParams(i).TestKey)
      If myTest IsNot Nothing Then
        rslt.AddParameter("Fail On[" & CStr(i + 1) & "] Test", myTest.TestID & "." & myTest.UserName)
      Else
        rslt.AddParameter("Fail On[" & CStr(i + 1) & "] Test", FailOnParams(i).TestKey)
      End If
      myTest = Nothing

      rslt.AddParameter("Fail On[" & CStr(i + 1) & "] Result", FailOnParams(i).Result)
      rslt.AddParameter("Fail On[" & CStr(i + 1) & "] Stat", CInt(FailOnParams(i).Stat - 1))
      rslt.AddParameter("Fail On[" & CStr(i + 1) & "] Max", CSng(FailOnParams(i).Max))
      rslt.AddParameter("Fail On[" & CStr(i + 1) & "] Min", CSng(FailOnParams(i).Min))
      rslt.AddParameter("Fail On[" & CStr(i + 1) & "] Delta", FailOnParams(i).Delta)
      rslt.AddParameter("Fail On[" & CStr(i + 1) & "] DeltaDir", FailOnParams(i).DeltaDir)
    Next
  End Sub

  '============================================================
  'GetSeriesColor
  '
  Private myColors() As Color = {Color.Red, Color.Black, Color.Green, Color.Blue, Color.Cyan, Color.Maroon, Color.Magenta}
  ''' <summary>
  ''' Only fail-on columns are colored, cycling through the seven colors, e.g. column 10 with 3
  ''' header columns gives index 7 Mod 7 = 0, red; key columns keep the caller's values.
  ''' </summary>
  Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)

    If dataColIDX >= hdrColumns Then
      LineType = 0
      cl = myColors(CInt((dataColIDX - hdrColumns) Mod myColors.Length))
    End If
  End Sub

#End Region

#Region "Device Definition Class"

  ''' <summary>
  ''' Maps ResistanceGainSelect to a voltage ceiling; an unknown setting returns 0, so any positive
  ''' stress is above it.
  ''' </summary>
  Private Function MaxVoltage() As Single

    Select Case qst.Barx2G3Parameters.ResistanceGainSelect
      Case 4 '6500
        Return 6500
      Case 0 '3k
        Return 3000
      Case 1 '1k
        Return 1000
      Case 2 '300
        Return 300
      Case 3 '100
        Return 100
      Case Else
        Return 0
    End Select
  End Function

  ''' <summary>
  ''' Applies RunArray(dtPoint) for StressTime through the bound device and returns the measured
  ''' result. The gain range is temporarily raised when the stress exceeds the current ceiling; on
  ''' error it returns 0, which fails DoRunSweep's 10% check for a nonzero point.
  ''' </summary>
  Private Function ApplyStress(dtPoint As Integer) As Single
    Dim sw As New CStopWatchMM
    Dim tVal As Single
    Dim GSave As Short = -1
    Try
      Dim stressVal = RunArray.Item(dtPoint)
      ' For example, gain 2 (ceiling 300) with stress 500 switches to setting 4, whose ceiling is
      ' 6500; the saved setting comes back in Finally.
      If curhdw.TesterConfig = config2xBarG3 And stressVal > MaxVoltage() Then
        GSave = qst.Barx2G3Parameters.ResistanceGainSelect
        qst.Barx2G3Parameters.ResistanceGainSelect = 4S
      End If

      ' When bit 0 is set StressMode is ignored, and the returned value is the bias read back
      ' rather than a rounded MeasureV.
      If qst.CurPreampParameters.FeatureVectorL And 2 ^ 0 Then
        MyDevice.SetBias(stressVal)
        Do
          System.Windows.Forms.Application.DoEvents()
        Loop Until sw.ElapsedTimems >= (mvarStressTime * 1000) Or AbortTest
        MyDevice.GetBias(tVal)
      Else
        MyDevice.SetBias(stressVal)
        Select Case StressMode
          Case eStressModes.Ramping
            Do
              System.Windows.Forms.Application.DoEvents()
              MyDevice.SetBias(stressVal)
            Loop Until sw.ElapsedTimems >= (mvarStressTime * 1000) Or AbortTest
          Case eStressModes.ConstantI
            Do
              System.Windows.Forms.Application.DoEvents()
            Loop Until sw.ElapsedTimems >= (mvarStressTime * 1000) Or AbortTest
          Case eStressModes.ConstantV
            Dim Iseed As Single = 0
            ' The first pass applies stressVal and reads the bias into Iseed; the next divides
            ' MeasureV by it and reapplies. For example, target 100, bias 2 and reading 400 give a
            ' ratio of 200, so bias 0.5 is set; a new bias above 20 in magnitude resets Iseed to 0
            ' and re-seeds.
            Do While (sw.ElapsedTimems < (mvarStressTime * 1000)) And AbortTest = False

              If Iseed = 0 Then
                MyDevice.SetBias(stressVal)
                MyDevice.GetBias(Iseed)
              Else
                Dim VoltSeed As Single = MyDevice.MeasureV / Iseed
                Iseed = 0
                If VoltSeed <> 0 Then
                  If Math.Abs(stressVal / VoltSeed) <= 20 Then
                    Iseed = stressVal / VoltSeed
                    MyDevice.SetBias(Iseed)
                  End If
                End If
              End If

              System.Windows.Forms.Application.DoEvents()
            Loop

        End Select
        ' Measured after the hold, rounded to three decimals; this is the ReportVolt shown in the
        ' table.
        tVal = Math.Round(MyDevice.MeasureV, 3)
      End If

      Return tVal
    Catch ex As Exception
      ExceptionHandler("ApplyStress", ex, ErrModID)
      Return 0
    Finally
      If GSave > -1 Then
        qst.Barx2G3Parameters.ResistanceGainSelect = GSave
      End If
    End Try

  End Function

  ''' <summary>
  ''' Wraps the read channel and aux bias outputs behind SetBias/GetBias delegates chosen by
  ''' SelectDevice, and saves and restores aux state around a run.
  ''' </summary>
  Public Class clsDevice

    ''' <summary>
    ''' Order matters: SelectDevice treats index 0 as the read channel, 1 as Aux, and 2 to 5 as the
    ''' ELG pins A to D.
    ''' </summary>
    Public Shared BaseSupportedDevStr() As String = {"Channel", "Aux", "ELG A", _
                                                                       "ELG B", "ELG C", "ELG D"}

    ''' <summary>
    ''' Rebuilt by every clsDevice constructor, so it reflects custom channels present at that
    ''' moment.
    ''' </summary>
    Public Shared SupportedDevStr() As String
    Public Sub New()
      RebuildDevs()
    End Sub

    Public Shared Sub RebuildDevs()
      Dim BaseCustomDevices As List(Of String)
      Dim splist As New List(Of String)(BaseSupportedDevStr)
      ' Custom pin-mux channel names are appended after the six base entries.
      BaseCustomDevices = qst.ChannelManager.GetCustomChannels(GetType(iPinMuxChannel)).ConvertAll(Function(x) x.UserName)
      splist.AddRange(BaseCustomDevices)
      clsDevice.SupportedDevStr = splist.ToArray()

    End Sub

    ''' <summary>
    ''' Snapshot of one aux output taken by SaveState and written back by RestoreState; bias holds
    ''' the output and its neighbor.
    ''' </summary>
    Public Class DevState
      Public Mux As Short
      Public Pin As Short
      Public BMode As Short
      Public Enable As Boolean
      Public EnableInRead As Boolean
      Public bias(1) As Single
    End Class

    Public Channel As Short
    ''' <summary>
    ''' Bias applied first when SetAuxBias must scale a request above the aux maximum; RunTest sets
    ''' it to TestBias for aux devices.
    ''' </summary>
    Public seedIBias As Single = 0.1F

    Public Delegate Sub iSetBias(ByVal biasVal As Single)
    Public Delegate Sub iGetBias(ByRef BiasVal As Single)

    ''' <summary>
    ''' Unset until SelectDevice runs, so calling either before selection fails.
    ''' </summary>
    Public SetBias As iSetBias
    Public GetBias As iGetBias

    Public Function MeasureV() As Single
      ' Reads on Channel Mod 2 and scales by 1000, e.g. Channel 3 reads input 1.
      Return CSng(1000 * curhdw.HReadLoGain(CShort(Channel Mod 2), 10, 0))
    End Function
    Private Sub SetReadBias(ByVal biasval As Single)
      curhdw.SetBias(Channel, biasval)
    End Sub
    Private Sub SetAuxBias(ByVal biasVal As Single)
      ' Above the maximum, the seed bias is applied and measured, and the request is rescaled. For
      ' example, seed 0.1 reading 20 gives a ratio of 200, so a request of 100 sets 0.5; a zero
      ' reading leaves the seed bias applied.
      If biasVal > qst.Barx2G3Parameters.AuxBiasMaxVal(Channel, -1) Then
        qst.Barx2G3Parameters.AuxBias(Channel) = seedIBias
        Dim SeedV = MeasureV()
        If SeedV <> 0 AndAlso seedIBias <> 0 Then
          qst.Barx2G3Parameters.AuxBias(Channel) = biasVal / (SeedV / seedIBias)
        End If
      Else
        qst.Barx2G3Parameters.AuxBias(Channel) = biasVal
      End If

    End Sub

    Private Sub GetReadBias(ByRef bVal As Single)
      bVal = curhdw.GetBias(Channel)
    End Sub
    Private Sub GetAuxBias(ByRef bval As Single)
      bval = qst.Barx2G3Parameters.AuxBias(Channel)
    End Sub

    Public Sub SaveState(ByVal devType As String, ByRef SavedState As DevState)
      ' For the read channel only both channel biases are saved; RestoreState returns without
      ' using them.
      If devType = SupportedDevStr(0) Then
        SavedState.bias(0) = curhdw.Getbias(0S)
        SavedState.bias(1) = curhdw.Getbias(1S)
      Else
        Dim elg As Short
        ' Aux saves from index 0 and every other device from index 2, plus the MR channel, as
        ' in RestoreState.
        If devType = SupportedDevStr(1) Then elg = 0 + qst.QSTHardware.MRChannel Else elg = 2 + qst.QSTHardware.MRChannel

        With qst.Barx2G3Parameters
          SavedState.Pin = .ELGPins(elg)
          SavedState.BMode = .AuxBiasMode(elg)
          SavedState.bias(0) = .AuxBias(elg)
          SavedState.bias(1) = .AuxBias(CType(elg + 1, Quasi97.cls2xBarG3.eDACCHAN))
          SavedState.Enable = .AuxBiasEnable(elg)
          SavedState.Mux = .MuxAddr
          SavedState.EnableInRead = .AuxBiasOnInReadMode(elg)
        End With
      End If
    End Sub

    Public Sub RestoreState(ByVal devType As String, ByRef SavedState As DevState)
      ' Nothing is restored for the read channel; aux state goes back through SafeSwitch, with
      ' enable passed as -1 or 0.
      If devType = SupportedDevStr(0) Then Exit Sub
      Dim elg As Short
      If devType = SupportedDevStr(1) Then elg = 0 + qst.QSTHardware.MRChannel Else elg = 2 + qst.QSTHardware.MRChannel
      With qst.Barx2G3Parameters
        .SafeSwitch(elg, CType(SavedState.Pin, Quasi97.cls2xBarG3.eELGPins), CType(SavedState.BMode, Quasi97.cls2xBarG3.EAuxMode), SavedState.bias(0), SavedState.bias(1), CShort(IIf(SavedState.Enable, -1S, 0S)))

        .MuxAddr = SavedState.Mux
        .AuxBiasOnInReadMode(elg) = CShort(IIf(SavedState.EnableInRead, -1S, 0S))

      End With
    End Sub

    ''' <summary>
    ''' Binds the delegates and Channel for the given device, configuring mode, pins, mux and
    ''' enables for aux outputs. Custom names match no case and leave earlier bindings in place, so
    ''' RunTest maps custom channels to "Aux" before calling this.
    ''' </summary>
    Public Sub SelectDevice(ByVal devType As String)
      Dim elg As Short
      Dim mode As Quasi97.cls2xBarG3.EAuxMode = cls2xBarG3.EAuxMode.voltage

      Try
        Dim HdwChannel As Int16 = qst.QSTHardware.MRChannel
        If devType = SupportedDevStr(0) Then
          GetBias = New iGetBias(AddressOf GetReadBias)
          SetBias = New iSetBias(AddressOf SetReadBias)
          Channel = HdwChannel
        Else
          Select Case devType
            Case SupportedDevStr(1)
              elg = 0 + HdwChannel
              qst.Barx2G3Parameters.AuxBiasMode(elg) = mode
              qst.Barx2G3Parameters.MuxAddr = cls2xBarG3.MUXCOMBO.DFH4PT
              qst.Barx2G3Parameters.AuxBiasEnable(elg) = 1
              qst.Barx2G3Parameters.AuxBiasOnInReadMode(elg) = 1
              SetBias = New iSetBias(AddressOf SetAuxBias)
              GetBias = New iGetBias(AddressOf GetAuxBias)
              Channel = 0 + HdwChannel
            Case SupportedDevStr(2)
              elg = 2 + HdwChannel
              qst.Barx2G3Parameters.AuxBiasMode(elg) = mode
              qst.Barx2G3Parameters.ELGPins(elg) = cls2xBarG3.eELGPins.A
              qst.Barx2G3Parameters.MuxAddr = cls2xBarG3.MUXCOMBO.ELGA4PT
              qst.Barx2G3Parameters.AuxBiasEnable(elg) = 1
              qst.Barx2G3Parameters.AuxBiasOnInReadMode(elg) = 1
              SetBias = New iSetBias(AddressOf SetAuxBias)
              GetBias = New iGetBias(AddressOf GetAuxBias)
              Channel = 2 + HdwChannel
            Case SupportedDevStr(3)
              elg = 2 + HdwChannel
              qst.Barx2G3Parameters.AuxBiasMode(elg) = mode
              qst.Barx2G3Parameters.ELGPins(elg) = cls2xBarG3.eELGPins.B
              qst.Barx2G3Parameters.MuxAddr = cls2xBarG3.MUXCOMBO.ELGb4PT
              qst.Barx2G3Parameters.AuxBiasEnable(elg) = 1
              qst.Barx2G3Parameters.AuxBiasOnInReadMode(elg) = 1
              SetBias = New iSetBias(AddressOf SetAuxBias)
              GetBias = New iGetBias(AddressOf GetAuxBias)
              Channel = 2 + HdwChannel
            Case SupportedDevStr(4)
              elg = 2 + HdwChannel
              qst.Barx2G3Parameters.AuxBiasMode(elg) = mode
              qst.Barx2G3Parameters.ELGPins(elg) = cls2xBarG3.eELGPins.C
              qst.Barx2G3Parameters.MuxAddr = cls2xBarG3.MUXCOMBO.ELGC4PT
              qst.Barx2G3Parameters.AuxBiasEnable(elg) = 1
              qst.Barx2G3Parameters.AuxBiasOnInReadMode(elg) = 1
              SetBias = New iSetBias(AddressOf SetAuxBias)
              GetBias = New iGetBias(AddressOf GetAuxBias)
              Channel = 2 + HdwChannel
            Case SupportedDevStr(5)
              elg = 2 + HdwChannel
              qst.Barx2G3Parameters.AuxBiasMode(elg) = mode
              qst.Barx2G3Parameters.ELGPins(elg) = cls2xBarG3.eELGPins.D
              qst.Barx2G3Parameters.ISOMuxAddr = 48
              qst.Barx2G3Parameters.MuxAddr = cls2xBarG3.MUXCOMBO.ELGD4Pt
              qst.Barx2G3Parameters.AuxBiasEnable(elg) = 1
              qst.Barx2G3Parameters.AuxBiasOnInReadMode(elg) = 1
              SetBias = New iSetBias(AddressOf SetAuxBias)
              GetBias = New iGetBias(AddressOf GetAuxBias)
              Channel = 2 + HdwChannel
          End Select

        End If

      Catch ex As Exception
        ExceptionHandler("SelectDevice", ex, ErrModID)
      End Try
    End Sub
  End Class

#End Region

End Class
