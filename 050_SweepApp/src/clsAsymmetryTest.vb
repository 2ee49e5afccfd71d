Imports Quasi97
Imports System.Data.OleDb
Imports System.Math

''' <summary>
''' Asymmetry test: sweeps the read bias from SweepFrom to SweepTo by SweepInc and at each point
''' runs a symmetrical transfer curve over plus and minus Field, plotting the positive and
''' negative amplitudes, their peak to peak and the asymmetry against the bias. The results are
''' the smallest asymmetry found and the bias and peak to peak there.
''' </summary>
Public Class clsAsymmetryTest
    Inherits clsQSTTestNET

    Const ErrModID As String = "clsAsymmetryTest"
    Const myTable As String = "Asymmetry"

    ''' <summary>
    ''' Same connection handling as the other tests: SetDBase sets it, RemoveRecord clears it, and
    ''' Restore and Store return at once while it is Nothing.
    ''' </summary>
    Private Dbptr As OleDbConnection
    ''' <summary>
    ''' One transfer test, created in New and reconfigured at the start of each sweep.
    ''' </summary>
    Private Transfer As TransferFunctionTest
    ''' <summary>
    ''' Holds the three result names, registered in New and used by DoRunTest.
    ''' </summary>
    Private mynv As New NV

    Public Shared SharedTestID As String = "Asymmetry"

    ''' <summary>
    ''' These defaults hold until RestoreParameters reads the setup's row.
    ''' </summary>
    Private mvarAverage As Int16 = 10
    Private mvarSweepFrom As Single = 2
    Private mvarSweepTo As Single = 10
    Private mvarSweepInc As Single = 1
    Private mvarCycles As Int16 = 1
    Private mvarField As Single = 100

    Public Property Field() As Single
        Get
            Field = mvarField
        End Get
        Set(ByVal Value As Single)
            ' A value outside 0 to curhdw.MaxField leaves the previous Field.
            If ValidateItem(Value, 0, curhdw.MaxField, SharedTestID & " Field") Then mvarField = Value
        End Set
    End Property

    Public Property SweepFrom() As Single
        Get
            SweepFrom = mvarSweepFrom
        End Get
        Set(ByVal Value As Single)
            ' A bias rejected by ValidateBias leaves the previous value. The same holds for
            ' SweepTo.
            If ValidateBias(Value, SharedTestID & " Sweep From") Then mvarSweepFrom = Value
        End Set
    End Property

    Public Property SweepTo() As Single
        Get
            SweepTo = mvarSweepTo
        End Get
        Set(ByVal Value As Single)
            If ValidateBias(Value, SharedTestID & " Sweep To") Then mvarSweepTo = Value
        End Set
    End Property

    Public Property SweepInc() As Single
        Get
            SweepInc = mvarSweepInc
        End Get
        Set(ByVal Value As Single)
            ' Checked against the current From and To, so set those first.
            If ValidateInc(SharedTestID, mvarSweepFrom, mvarSweepTo, Value, qst.ChannelManager.DCChannel.SRC.Resolution) Then mvarSweepInc = Value
        End Set
    End Property

    Public Overrides Property Cycles() As Integer
        Get
            Cycles = mvarCycles
        End Get
        Set(ByVal Value As Integer)
            ' Accepted range is 1 to 1000, stored as Short.
            If ValidateItem(Value, 1, 1000, SharedTestID & " Cycles") Then mvarCycles = CShort(Value)
        End Set
    End Property

    Public Property Average() As Short
        Get
            Average = mvarAverage
        End Get
        Set(ByVal Value As Short)
            ' Copied to an Integer for ValidateItem and narrowed back when accepted; the range is
            ' 1 to 100.
            Dim tmpAvg As Integer = Value
            If ValidateItem(tmpAvg, 1, 100, SharedTestID & " Averages") Then mvarAverage = CShort(tmpAvg)
        End Set
    End Property

    Public Sub New()
        Try
            Transfer = New TransferFunctionTest
            ' Registers the names in NV as this test's results.
            RegisterResults2(mynv)
            colParameters.Add(New clsTestParam("Averages", NameOf([Average]), Me, Average.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Cycles", NameOf([Cycles]), Me, Cycles.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep From", NameOf(SweepFrom), Me, SweepFrom.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep To", NameOf(SweepTo), Me, SweepTo.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep Inc", NameOf(SweepInc), Me, SweepInc.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Field (Oe)", NameOf(Field), Me, Field.GetType(), True, True, Nothing, Nothing))
            Me.RequiredChannelInterface = {"iResChannel"}
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' One sweep: a row per bias point holding the bias (mA), the positive and negative
    ''' amplitudes and peak to peak (uV) of the transfer curve and its asymmetry (%).
    ''' </summary>
    Private Sub DoRunTest(ByRef rslt As ResultNet, ByVal cycle As Int16)
        ' i is both the row index and the count of points done, starting at 0.
        Dim i As Int16, dt As Single, bias As Single
        Dim LogRaw, LogStat, LogRslt, logTxfRaw As Boolean
        Dim bestAsym As Double = Double.MaxValue, bestBias As Single, bestPkPk As Double

        ' Checked again at run time because From and To may have changed after SweepInc was
        ' accepted.
        If Not ValidateInc(SharedTestID, mvarSweepFrom, mvarSweepTo, mvarSweepInc, qst.ChannelManager.DCChannel.SRC.Resolution) Then Exit Sub
        ' A positive step sweeps upward and a negative one downward, which decides the end test of
        ' the loop.
        Dim UserBiasDir As Boolean = mvarSweepInc > 0
        LogStat = qst.OptionsParameters.LogStatistics
        LogRaw = qst.OptionsParameters.LogRawData
        LogRslt = qst.OptionsParameters.LogRawResults
        logTxfRaw = qst.OptionsParameters.LogTransferRawData
        Try
            ' The transfer runs at each point do not log; the settings come back in Finally.
            curhdw.SensorsEnabled = False
            qst.OptionsParameters.LogRawData = False
            qst.OptionsParameters.LogTransferRawData = False
            qst.OptionsParameters.LogStatistics = False
            qst.OptionsParameters.LogRawResults = False

            ' Number of points, used only for progress. From 2, To 10, Inc 1 gives 1 + 8 = 9
            ' points (2 to 10), so progress runs 0, 1/9 ... 8/9.
            Dim maxidx As Integer = 1 + CInt((mvarSweepTo - mvarSweepFrom) / mvarSweepInc)
            Transfer.Cycles = 1
            Transfer.Average = mvarAverage
            ' Each point runs one cycle of a symmetrical transfer curve from -Field to +Field,
            ' with the same averaging as this test.
            Transfer.SweepFrom = -mvarField
            Transfer.SweepTo = mvarField
            ' Uses a 2.0 step when this hardware feature bit is set, otherwise 10.
            If curhdw.CheckFeatureBit(curhdw.Feature.LimitTransferCurrentTo22mA) Then
                Transfer.SweepInc = 2.0!
            Else
                Transfer.SweepInc = 10
            End If
            Transfer.Symmetrical = True

            dt = mvarSweepFrom
            ' Upward, the sweep stops once dt passes SweepTo; downward, once dt falls below it.
            ' From 10, To 2, Inc -1 therefore runs 10 down to 2.
            Do Until AbortTest Or (UserBiasDir And dt > mvarSweepTo) Or (Not UserBiasDir And dt < mvarSweepTo)
                System.Windows.Forms.Application.DoEvents()
                curhdw.SetBias(curhdw.MRChannel, dt)
                ' The measured bias, not the set value, is recorded, scaled by 1000 for the Bias
                ' (mA) column.
                bias = CSng(qst.ChannelManager.DCChannel.SRC.Measure(curhdw.MRChannel, mvarAverage) * 1000#)
                curhdw.AdjustOffset()
                Transfer.RunTest()

                Dim pos, neg, pkpk, asym As Double
                ' Without a tester the transfer curve gives no amplitude results: the row keeps zeros.
                If Transfer.colResults.Count > 0 AndAlso Transfer.colResults(0).Results.Rows.Find("Pk-Pk Asym (%)") IsNot Nothing Then
                    With Transfer.colResults(0)
                        pos = CDbl(.GetResult("Max (uV)"))
                        neg = CDbl(.GetResult("Min (uV)"))
                        pkpk = CDbl(.GetResult("Pk-Pk Amp (uV)"))
                        asym = CDbl(.GetResult("Pk-Pk Asym (%)"))
                    End With
                End If
                ' The first cycle adds the rows; later cycles write over them.
                Dim rw As DataRow
                ' Row i holds point i, so a sweep with the same points maps onto the same rows in
                ' every cycle.
                If i >= rslt.Data.Rows.Count Then rw = rslt.Data.Rows.Add() Else rw = rslt.Data.Rows(i)
                rw(0) = bias
                rw(1) = pos
                rw(2) = neg
                rw(3) = pkpk
                rw(4) = asym
                ' Compares magnitudes, so -0.5 beats 1.2. The strict < keeps the earlier point on
                ' a tie.
                If Abs(asym) < bestAsym Then
                    bestAsym = Abs(asym)
                    bestBias = bias
                    bestPkPk = pkpk
                End If
                qst.QstStatus.ProgressDual(Me) = i / maxidx
                i += 1S
                ' Computed from SweepFrom rather than by adding SweepInc each pass, so float
                ' rounding does not build up over the sweep.
                dt = mvarSweepFrom + (i * mvarSweepInc)
            Loop

            If bestAsym <> Double.MaxValue Then
                ' Recorded under the current cycle number, rounded to three decimals.
                rslt.AddResult2(mynv.MinAsym, Round(bestAsym, 3), cycle)
                rslt.AddResult2(mynv.BiasAtMinAsym, Round(bestBias, 3), cycle)
                rslt.AddResult2(mynv.PkPkAtMinAsym, Round(bestPkPk, 3), cycle)
            End If
        Catch ex As Exception
            ExceptionHandler("DoRunTest", ex, ErrModID)
        Finally
            ' Runs even after an exception, restoring the log options, sensors, bias and progress
            ' bar.
            qst.OptionsParameters.LogStatistics = LogStat
            qst.OptionsParameters.LogRawResults = LogRslt
            qst.OptionsParameters.LogRawData = LogRaw
            qst.OptionsParameters.LogTransferRawData = logTxfRaw
            curhdw.SensorsEnabled = True
            RestoreDefaultBias()
            qst.QstStatus.ProgressDual(Me) = 0
        End Try
    End Sub

    Public Overrides Sub RunTest()
        Dim MRIter As Int16
        Dim sw As New CStopWatchMM
        ' A current head of -1 means nothing is run.
        If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub
        Dim DualChanModeOld As Boolean = qst.Hardware.DualChanMode
        Try
            qst.Normalization.InitTest2(TestID, -1)
            qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
            ' Either bias failing validation aborts the run before any hardware is touched.
            If Not ValidateBias(mvarSweepFrom, SharedTestID & " Sweep From") Or Not ValidateBias(mvarSweepTo, SharedTestID & " Sweep To") Then
                AbortTest = True
                Exit Sub
            End If
            ' The test runs single-channel; Finally restores the previous mode.
            qst.Hardware.DualChanMode = False
            If qst.OptionsParameters.AutoClearResults Then ClearResults()
            qst.QstStatus.Message = "Running " & TestID
            sw.Reset()

            Dim rsltA As New ResultNet
            ' Inserted at index 0 before the sweep, so it is the current result while its rows
            ' fill.
            colResults.Insert(0, rsltA)
            ' Column order must match the rw(0) to rw(4) writes in DoRunTest.
            With rsltA.Data.Columns
                .Clear()
                .Add("Bias (mA)", GetType(Single))
                .Add("Pos (uV)", GetType(Single))
                .Add("Neg (uV)", GetType(Single))
                .Add("Pk-Pk (uV)", GetType(Single))
                .Add("Asym (%)", GetType(Single))
            End With
            rsltA.AddParameters(colParameters)
            For MRIter = 1 To mvarCycles
                If AbortTest Then Exit For
                ' From the second cycle on, a column C2, C3, ... is added to the Results table
                ' before that cycle runs.
                If MRIter > 1 Then rsltA.Results.Columns.Add("C" & MRIter.ToString, GetType(Single))
                DoRunTest(rsltA, MRIter)
            Next
            rsltA.CalcStats2(False, 1)
            RaiseNewDataAvailable(colResults.Count, 1, rsltA.Data.Rows.Count)
            qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rsltA)
            qst.GradingParameters.GradeTestNet2(Me, 0)
            ' Elapsed milliseconds divided by 1000 gives seconds.
            rsltA.AddInfo2(Me, sw.ElapsedMilliseconds / 1000, qst.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer() {0})
            RaiseNewInfoAvailable()
            If Not qst.QuasiParameters.ProductionMode Then qst.QuasiParameters.LogResults2(Me, 0)
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            qst.Hardware.DualChanMode = DualChanModeOld
        End Try
    End Sub

    Public Overrides Sub RestoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            Dim cmd As New OleDbCommand("SELECT * FROM Asymmetry WHERE Setup=?", Dbptr)
            cmd.Parameters.AddWithValue("@Setup", CInt(Setup))
            Dim drow As OleDbDataReader = cmd.ExecuteReader()
            ' A new setup gets a row holding only Setup; the other columns take their defaults.
            If Not drow.Read() Then
                drow.Close()
                Dim cmd2 As New OleDbCommand("INSERT INTO Asymmetry (Setup) VALUES (?)", Dbptr)
                cmd2.Parameters.AddWithValue("@Setup", CInt(Setup))
                cmd2.ExecuteNonQuery()
                ' Re-runs the same SELECT to read the row just inserted.
                drow = cmd.ExecuteReader()
                drow.Read()
            End If
            ' Fields are set directly, so the property range checks are not applied to stored
            ' values.
            mvarCycles = drow("Cycles")
            mvarAverage = drow("Averages")
            mvarSweepFrom = drow("FromBias")
            mvarSweepTo = drow("ToBias")
            mvarSweepInc = drow("IncBias")
            mvarField = drow("Field")
            drow.Close()
            ' Raised only when reading succeeded, since it sits inside the Try.
            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            ' Delete then insert replaces the setup's single row.
            Dim scmd As New OleDbCommand("DELETE * FROM Asymmetry WHERE Setup=?", Dbptr)
            scmd.Parameters.AddWithValue("@Setup", CInt(Setup))
            scmd.ExecuteNonQuery()
            ' OleDb parameters are positional, so they are added below in the column order listed
            ' here.
            Dim cmd As New OleDbCommand("INSERT INTO Asymmetry (Setup,Cycles,Averages,FromBias,ToBias,IncBias,Field) VALUES (?,?,?,?,?,?,?)", Dbptr)
            cmd.Parameters.AddWithValue("@Setup", CInt(Setup))
            cmd.Parameters.AddWithValue("@Cycles", CInt(mvarCycles))
            cmd.Parameters.AddWithValue("@Averages", CInt(mvarAverage))
            cmd.Parameters.AddWithValue("@FromBias", mvarSweepFrom)
            cmd.Parameters.AddWithValue("@ToBias", mvarSweepTo)
            cmd.Parameters.AddWithValue("@IncBias", mvarSweepInc)
            cmd.Parameters.AddWithValue("@Field", mvarField)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(Dbptr, NewDBase)
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, myTable)
    End Function

    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, myTable)
        Dbptr = Nothing
    End Sub

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return -1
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

    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return &H50
        End Get
    End Property

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Series 1 to 4 (Pos, Neg, Pk-Pk, Asym) each have their own color, the same in every result.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        Dim SeriesColor() As Color = {Color.Red, Color.Blue, Color.Green, Color.Black}
        ' Data column 0 is the bias axis, so columns 1 to 4 map to Red, Blue, Green and Black. A
        ' fifth column would wrap to Red.
        cl = SeriesColor((dataColIDX - 1) Mod SeriesColor.Length)
        LineType = 6
    End Sub

    ''' <summary>
    ''' Result names are kept here so registration and AddResult2 use identical strings.
    ''' </summary>
    Private Class NV
        Public MinAsym As String = "Min Asym (%)"
        Public BiasAtMinAsym As String = "Bias At Min Asym (mA)"
        Public PkPkAtMinAsym As String = "Pk-Pk At Min Asym (uV)"
    End Class
End Class
