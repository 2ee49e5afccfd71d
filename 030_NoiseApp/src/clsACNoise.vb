Option Explicit On

Imports Quasi97

''' <summary>
''' AC Noise: the read-back noise of the head on the popcorn (AC) channel at one field, over a
''' number of read cycles with no write. The popcorn board captures each cycle's read window
''' (through the universal board's filter); the result is the noise RMS, the mean of the cycle
''' peaks and the largest peak, in uV at the head, and the count of events above the amplitude
''' threshold. Its screen is ucACNoise; its parameters are in the ACNoise table.
''' </summary>
Public Class clsACNoise
    Inherits clsQSTTestNET
    ''' <summary>
    ''' TestID returns this shared name. It also appears in the validation messages, the
    ''' normalization calls and the stress records.
    ''' </summary>
    Public Shared SharedTestID As String = "AC Noise"

    ''' <summary>
    ''' These strings are the result names. RegisterResults gets this same instance, and RunTest
    ''' passes its fields to AddResult, so both sides always use identical names.
    ''' </summary>
    Private Class NV
        Public Rms As String = "Noise RMS (uV)"
        Public Amp As String = "Noise Amp (uV)"
        Public Max As String = "Max Noise Amp (uV)"
        Public Count As String = "Events"
    End Class
    Private myNV As New NV

    Const ErrModID As String = "clsACNoise: "
    Const TableName As String = "ACNoise"
    ''' <summary>
    ''' Stays Nothing until SetDBase runs, and RemoveRecord sets it back to Nothing. While it is
    ''' Nothing, RestoreParameters, StoreParameters and RemoveRecord do nothing.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection

    ''' <summary>
    ''' RunTest calls RunStress(1) and RunStress(3) on both objects before the measurement and
    ''' RunStress(2) in Finally. PreConditioning is nested inside Stress each time: Stress 1,
    ''' PreConditioning 1, PreConditioning 3, Stress 3, then PreConditioning 2, Stress 2.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    Public PreConditioning As New clsStress With {.ID = "PreConditioning"}

    Public Property UnivFilter As Short = 1
    Public Property MultiEventsPerCycle As Boolean = False
    Public Property ResultsAsLog10 As Boolean = False
    Public Property Threshold As Single = 10

    ' Timing of the read-only sequence that the synthesizer and the capture read from this test.
    Public Property NoWrite As Boolean = True
    ''' <summary>
    ''' These timing properties have defaults only. StoreParameters and RestoreParameters save and
    ''' load just Cycles, Threshold, Field, Filter, MultiEventsPerCycle and ResultsAsLog10.
    ''' </summary>
    Public Property BiasOnDuringWrite As Boolean = True
    Public Property WriteDuration As Single = 0
    Public Property DelayDuration As Single = 0
    Public Property ReadDuration As Single = 400
    Public Property CycleDelayDuration As Single = 0
    Public Property AcquireDuringDelay As Boolean = True
    Public Property AmpQualify As Boolean = True
    Public Property RateQualify As Boolean = False
    Public Property AmpQualDelay As Single = 0
    Public Property TotCurves As Integer

    ''' <summary>
    ''' Backs Cycles, which its setter limits to 1 through 100000. RestoreParameters assigns this
    ''' field directly, so a database value skips that check.
    ''' </summary>
    Private mvarCycles As Integer = 100
    Private mvarField As Single = 0

    ''' <summary>
    ''' Registers the result names and builds the parameter list. Cycles, threshold and field are
    ''' added with both flags True. Filter, multi-events and Log10 are added with both flags False
    ''' and a default value, and Filter also gets fltName.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        RegisterResults(myNV)
        With colParameters
            .Add(New clsTestParam("Cycles", "Cycles", Me, GetType(Integer), True, True))
            .Add(New clsTestParam("Amp Threshold (uV)", "Threshold", Me, GetType(Single), True, True))
            .Add(New clsTestParam("Peak Field (Oe)", "Field", Me, GetType(Single), True, True))
            .Add(New clsTestParam("Filter", "UnivFilter", Me, GetType(Short), False, False, UnivFilter, AddressOf fltName))
            .Add(New clsTestParam("Multi Events Per Cycle", "MultiEventsPerCycle", Me, GetType(Boolean), False, False, False))
            .Add(New clsTestParam("Results as Log10", "ResultsAsLog10", Me, GetType(Boolean), False, False, False))
        End With
        ' The test declares that it needs a channel implementing iACChannel.
        RequiredChannelInterface = {"iACChannel"}
    End Sub

    Public Overrides Property Cycles As Integer
        Get
            Return mvarCycles
        End Get
        Set(ByVal value As Integer)
            ' When ValidateItem rejects the value, the previous cycle count is kept.
            If ValidateItem(value, 1, 100000, TestID & ": Cycles") Then mvarCycles = value
        End Set
    End Property

    Public Property Field As Single
        Get
            Return mvarField
        End Get
        Set(ByVal value As Single)
            ' Math.Abs makes the range symmetric whatever the sign of MaximumField. For example,
            ' -500 or 500 both allow -500 to 500 Oe.
            If ValidateItem(value, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), TestID & ": Field") Then mvarField = value
        End Set
    End Property

    Public Overrides Sub RunTest()
        Dim r As New ResultNet
        Dim sw As New CStopWatchMM
        Dim xvals() As Single = Nothing, yvals() As Single = Nothing, events(,) As Integer = Nothing
        Dim ExactSize As Integer
        Dim pField As Single
        ' This exits before the Try, so with no head selected the Finally cleanup does not run and
        ' no hardware state is touched.
        If QST.QuasiParameters.CurrentHead = -1 Then Exit Sub
        Try
            QST.Normalization.InitTest(TestID, -1)
            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)
            If QST.OptionsParameters.AutoClearResults Then ClearResults(False)
            ' Blocks until the preheat timer stops. DoEvents keeps the UI pumping meanwhile.
            While QST.GetMainModNew.tmrPreHeatEnabled : System.Windows.Forms.Application.DoEvents() : End While
            SetStatusMessage("Running " & TestIDandSetup)
            sw.Reset()
            ' Finally turns the sensors back on, including after an exception.
            QST.Hardware.SensorsEnabled = False
            Stress.RunStress(1)
            PreConditioning.RunStress(1)
            ' The field present between the stress phases is saved here. It is restored once after
            ' the results and again in Finally.
            pField = QST.QSTHardware.GetField(0)
            PreConditioning.RunStress(3)
            Stress.RunStress(3)
            QST.QSTHardware.SetField(0, mvarField)
            r.AddParameters(colParameters)
            r.AddStressParameters(Stress, Stress.ID)
            r.AddStressParameters(PreConditioning, PreConditioning.ID)

            UnivInterf.Filter = UnivFilter
            Popcrn.MultiEventsPerCycle = MultiEventsPerCycle
            ' The threshold is in uV at the head; the board takes it in volts after the preamp.
            Popcrn.AmpThreshold = Threshold * Popcrn.PreampRdxRdyGain / 10 ^ 6
            ' Finally resets ClampDelay to 0 whatever this call sets.
            SetProperClampDelay(NoWrite)
            Popcrn.OperMode = PopcornMode.Oscilloscope
            ' The sequence is built from this test's properties, then run for the configured
            ' number of cycles.
            QST.SynthBoardParameters.GenerateRunSeqNew(Me)
            QST.SynthBoardParameters.RunSequence(mvarCycles)
            ' The wait covers the whole run plus a hold-off, converting microseconds to
            ' milliseconds. Example: a 500 uS sequence × 100 cycles / 1000 = 50 ms, plus
            ' IOHoldOffTimeMS.
            NoiseAppFunctions.GTimer.Wait(QST.SynthBoardParameters.SequenceTime_uS * mvarCycles / 1000 + IOHoldOffTimeMS)
            ' The event count is taken before the capture. It is reported raw, never scaled or
            ' logged.
            Dim cnt As Integer = Popcrn.GetPopcornCount
            ReDim xvals(0), yvals(0), events(1, 0)
            ' Afterwards yvals holds the captured samples and ExactSize the samples per cycle. The
            ' block loop below relies on both.
            Popcrn.CaptureWaveformNew(xvals, yvals, events, ExactSize, 3, Me)

            ' Per cycle (ExactSize samples each) the largest magnitude; their mean and maximum.
            Dim absY() As Single = gCWAnalysis.AbsArray(yvals)
            ' The RMS of the absolute values equals the RMS of the signed samples, because
            ' squaring removes the sign.
            Dim rms As Double = gCWAnalysis.RMS(absY)
            Dim amp As Double = 0, mx As Double = 0, n As Integer = 0
            ' Without a valid cycle length, the whole array is treated as one block, so n is 1 and
            ' amp equals mx. This also prevents a Step of 0.
            If ExactSize < 1 Then ExactSize = absY.Length
            ' Example: 1000 samples with ExactSize 400 gives j = 0, 400, 800. Math.Min clips the
            ' last block to 800..999, and n ends at 3.
            For j As Integer = 0 To UBound(absY) Step ExactSize
                Dim pk As Double, ipk As Integer, mn As Double, imn As Integer
                gCWAnalysis.MaxMin1D(absY, pk, ipk, mn, imn, j, Math.Min(j + ExactSize - 1, UBound(absY)))
                amp += pk
                ' Starting mx at 0 is enough because every sample is an absolute value.
                If pk > mx Then mx = pk
                n += 1
            Next
            ' If absY is empty, the loop never runs and n stays 0, so this Double division gives
            ' NaN.
            amp /= n

            ' The three noise values pass through Scaled. The event count is added unscaled.
            r.AddResult(myNV.Rms, Scaled(rms), 1, True)
            r.AddResult(myNV.Amp, Scaled(amp), 1, True)
            r.AddResult(myNV.Max, Scaled(mx), 1, True)
            r.AddResult(myNV.Count, cnt, 1, True)

            QST.QSTHardware.SetField(0, pField)
            QST.Normalization.AddResultforRecordNET(TestID, Setup, "", r)
            ' The new result goes in at index 0, which is the index that grading and the results
            ' event use.
            colResults.Insert(0, r)
            QST.GradingParameters.GradeTestNet(Me, 0)
            ' Elapsed milliseconds times 0.001 gives seconds.
            r.AddInfo(Me, sw.ElapsedMilliseconds * 0.001F, QST.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable({0})
            RaiseNewInfoAvailable()
            ' Logging is skipped for aborted runs and in production mode.
            If Not AbortTest AndAlso Not QST.QuasiParameters.ProductionMode Then QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            ' The stress end phases run in the reverse order of phase 1.
            PreConditioning.RunStress(2)
            Stress.RunStress(2)
            QST.QSTHardware.SetField(0, pField)
            Popcrn.ClampDelay = 0
            QST.Hardware.SensorsEnabled = True
            QST.QstStatus.Progress = 0
            SetStatusMessage("")
        End Try
    End Sub

    ''' <summary>A noise value in uV, or its Log10 when the results are shown as Log10 (0 stays 0).</summary>
    Private Function Scaled(ByVal uV As Double) As Double
        ' Example: 250 uV gives 2.398 as Log10. Zero or negative values are returned rounded as
        ' plain uV, because Log10 needs a positive input.
        If ResultsAsLog10 AndAlso uV > 0 Then Return Math.Round(Math.Log10(uV), 3)
        Return Math.Round(uV, 3)
    End Function

    ''' <summary>
    ''' Removes this test's table record and both stress records, then drops the connection.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        If Dbptr IsNot Nothing Then
            GenericRemoveRecord(Dbptr, TableName)
            Stress.DeleteStressFromDB()
            PreConditioning.DeleteStressFromDB()
            Dbptr = Nothing
        End If
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, TableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            ' Only one result row is produced per run, built from all cycles together.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector() As UInt32
        Get
            Return 23UI
        End Get
    End Property

    ''' <summary>
    ''' Each stress object gets this test's ID and setup before its own SetDBase, so its records are
    ''' tied to this test and setup.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            GenericSetDBase(Dbptr, NewDBase)
            Stress.OwnerTestID = TestID : Stress.OwnerSetupNumber = Setup
            Stress.SetDBase(NewDBase, Nothing)
            PreConditioning.OwnerTestID = TestID : PreConditioning.OwnerSetupNumber = Setup
            PreConditioning.SetDBase(NewDBase, Nothing)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Sub RestoreParameters()
        ' Without a connection the current in-memory values are kept.
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            Dim c As New OleDb.OleDbCommand("SELECT * FROM ACNoise WHERE Setup=?", Dbptr)
            c.Parameters.AddWithValue("@setup", Setup)
            Dim rd As OleDb.OleDbDataReader = c.ExecuteReader
            ' A new setup gets a row holding the table's defaults.
            If Not rd.Read Then
                rd.Close()
                Dim ins As New OleDb.OleDbCommand("INSERT INTO ACNoise (Setup) VALUES (?)", Dbptr)
                ins.Parameters.AddWithValue("@setup", Setup)
                ins.ExecuteNonQuery()
                ' The same SELECT is run again so the new row's column defaults are read back.
                rd = c.ExecuteReader
                rd.Read()
            End If
            mvarCycles = rd("Cycles")
            ' Threshold and the other auto properties are assigned without range checks.
            Threshold = rd("Threshold")
            mvarField = rd("Field")
            UnivFilter = rd("Filter")
            MultiEventsPerCycle = rd("MultiEventsPerCycle")
            ResultsAsLog10 = rd("ResultsAsLog10")
            rd.Close()
            Stress.RestoreParameters(TestID, Setup)
            PreConditioning.RestoreParameters(TestID, Setup)
            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            ' Dbptr cannot be Nothing here because of the early exit. The connection is closed
            ' even when a read fails.
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The setup's row is replaced by a delete followed by an insert. OleDb binds parameters by
    ''' position, so the AddWithValue order must match the column list.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            Dim del As New OleDb.OleDbCommand("DELETE FROM ACNoise WHERE Setup=?", Dbptr)
            del.Parameters.AddWithValue("@setup", Setup)
            del.ExecuteNonQuery()
            Dim c As New OleDb.OleDbCommand("INSERT INTO ACNoise (Setup,Cycles,Threshold,Field,Filter,MultiEventsPerCycle,ResultsAsLog10) VALUES (?,?,?,?,?,?,?)", Dbptr)
            With c.Parameters
                .AddWithValue("@setup", Setup) : .AddWithValue("@cycles", mvarCycles) : .AddWithValue("@thr", Threshold)
                .AddWithValue("@field", mvarField) : .AddWithValue("@filter", UnivFilter)
                .AddWithValue("@multi", MultiEventsPerCycle) : .AddWithValue("@log", ResultsAsLog10)
            End With
            c.ExecuteNonQuery()
            Stress.StoreParametersNew(TestID, Setup)
            PreConditioning.StoreParametersNew(TestID, Setup)
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the shared name, so every instance reports the same ID.
    ''' </summary>
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property
End Class
