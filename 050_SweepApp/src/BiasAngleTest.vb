' Sweeps the MR bias and, at each step, runs an embedded transfer-function test over a symmetric
' ±Field sweep to read a bias angle, recording measured bias against angle. RunTest builds one
' ResultNet with a bias column and one angle column per cycle, then calls DoRunTest once per
' cycle. DoRunTest fills the rows, keeps the bias whose angle lies nearest the optimum for the
' head type, and fits a line for the slope. Parameters persist per Setup in the BiasAngle table,
' which needs SetDBase to supply the connection first. Logging options and sensors are switched
' off during the sweep and restored afterwards, even on error.
Imports Quasi97
Imports System.Data.OleDb
Imports System.Math

Public Class BiasAngleTest
    Inherits clsQSTTestNET

    Const ErrModID As String = "BiasAngleTest"
    Const myTable As String = "BiasAngle"

    Private Dbptr As OleDbConnection

    ''' <summary>
    ''' Created in New; DoRunTest overwrites its sweep settings on every cycle, so settings made on
    ''' it elsewhere do not survive a run.
    ''' </summary>
    Private Transfer As TransferFunctionTest


    Private mynv As New NV

    ''' <summary>
    ''' Serves as TestID and as the prefix of validation messages.
    ''' </summary>
    Public Shared SharedTestID As String = "Bias Angle"

    Public Property Field() As Single
        Get
            Field = mvarField
        End Get
        Set(ByVal Value As Single)
            ' A rejected value is ignored and the old one kept; the range is 0 to curhdw.MaxField.
            ' The other setters follow the same pattern.
            If ValidateItem(Value, 0, curhdw.MaxField, SharedTestID & " Field") Then mvarField = Value
        End Set
    End Property

    ''' <summary>
    ''' Used both for the bias measurement and as the transfer test's Average.
    ''' </summary>
    Private mvarAverage As Int16 = 10
    Public Property SweepTo() As Single
        Get
            SweepTo = mvarSweepTo
        End Get
        Set(ByVal Value As Single)
            If ValidateBias(Value, SharedTestID & "Sweep To") Then mvarSweepTo = Value

        End Set
    End Property

    Public Property SweepInc() As Single
        Get
            SweepInc = mvarSweepInc
        End Get
        Set(ByVal Value As Single)
            ' Checked against the current From and To, so set those first; DoRunTest checks the
            ' increment again before sweeping.
            If ValidateInc(SharedTestID, mvarSweepFrom, mvarSweepTo, Value, qst.ChannelManager.DCChannel.SRC.Resolution) Then mvarSweepInc = Value
        End Set
    End Property

    Public Property SweepFrom() As Single
        Get
            SweepFrom = mvarSweepFrom
        End Get
        Set(ByVal Value As Single)
            If ValidateBias(Value, SharedTestID & "Sweep From") Then mvarSweepFrom = Value
        End Set
    End Property

    Public Overrides Property Cycles() As Integer
        Get
            Cycles = mvarCycles
        End Get
        Set(ByVal Value As Integer)
            ' Allowed range is 1 to 1000, stored as Int16.
            If ValidateItem(Value, 1, 1000, SharedTestID & " Cycles") Then mvarCycles = CShort(Value)
        End Set
    End Property

    Public Property Average() As Short
        Get
            Average = mvarAverage
        End Get
        Set(ByVal Value As Short)
            ' Widened to Integer for ValidateItem.
            Dim tmpAvg As Integer = Value
            If ValidateItem(tmpAvg, 1, 100, SharedTestID & " Averages") Then mvarAverage = CShort(tmpAvg)
        End Set
    End Property

    Private mvarSweepFrom As Single = 2
    Private mvarSweepTo As Single = 10

    Private mvarSweepInc As Single = 1
    Private mvarCycles As Int16 = 1
    ''' <summary>
    ''' Public, so direct writes bypass the Field setter's range check.
    ''' </summary>
    Public mvarField As Single = 100


    ''' <summary>
    ''' Writes the measured bias to column 0 and angles to column cycle. Cycle 1 uses "Angle (Deg)"
    ''' at index 1, and cycle n uses "C&lt;n&gt;" at index n.
    ''' </summary>
    Private Sub DoRunTest(ByRef rslt As ResultNet, ByRef cycle As Int16)
        Dim i As Int16
        Dim dt As Single
        Dim tmpval As Single
        Dim LogStat, LogRaw, LogRslt, LogPlt, logTxfRaw As Boolean
        Dim opt, tmpbest As Single
        Dim slp, off, cc As Double

        ' Values may have changed since the setter ran, so the increment is checked again here.
        If Not ValidateInc(SharedTestID, mvarSweepFrom, mvarSweepTo, mvarSweepInc, qst.ChannelManager.DCChannel.SRC.Resolution) Then Exit Sub

        ' The sign of the increment sets the direction: a negative increment sweeps downward and
        ' stops once dt falls below SweepTo.
        Dim UserBiasDir As Boolean = mvarSweepInc > 0


        LogPlt = qst.OptionsParameters.LogPlots
        LogStat = qst.OptionsParameters.LogStatistics
        LogRaw = qst.OptionsParameters.LogRawData
        LogRslt = qst.OptionsParameters.LogRawResults
        logTxfRaw = qst.OptionsParameters.LogTransferRawData


        Try


            ' Keeps the per-step transfer runs from logging; the saved flags are put back in
            ' Finally.
            curhdw.SensorsEnabled = False
            qst.OptionsParameters.LogRawData = False
            qst.OptionsParameters.LogTransferRawData = False
            qst.OptionsParameters.LogStatistics = False
            qst.OptionsParameters.LogRawResults = False


            Dim BiasAngleOptimal As Single
            ' The target angle is 45 degrees for AMR heads and 90 otherwise.
            If qst.SystemParameters.HeadType = HDTYPEAMR Then
                BiasAngleOptimal = 45
            Else
                BiasAngleOptimal = 90
            End If

            ' Step count for progress; From 2, To 10, Inc 1 gives 1 + 8 = 9.
            Dim maxidx As Integer = 1 + CInt((mvarSweepTo - mvarSweepFrom) / mvarSweepInc)

            ' One cycle over -Field to +Field; the step is 2 when the hardware limits transfer
            ' current to 22 mA, otherwise 10.
            Transfer.Cycles = 1
            Transfer.Average = mvarAverage
            Transfer.SweepFrom = -mvarField
            Transfer.SweepTo = mvarField
            Transfer.SlopeFieldRange = 10
            If curhdw.CheckFeatureBit(curhdw.Feature.LimitTransferCurrentTo22mA) Then
                Transfer.SweepInc = 2.0!
            Else
                Transfer.SweepInc = 10
            End If
            Transfer.Symmetrical = True
            Transfer.MeasureAt = 10
            Transfer.MaxSlopeFieldRange = 10

            ' i counts every step, skipped ones included, and drives both progress and the next
            ' bias. ri counts only rows written.
            i = 0
            Dim ri As Integer = 0

            ' Later values are computed as From + i*Inc rather than summed, so rounding does not
            ' build up across steps.
            dt = mvarSweepFrom

            Do Until AbortTest Or (UserBiasDir And dt > mvarSweepTo) Or (Not UserBiasDir And dt < mvarSweepTo)

                System.Windows.Forms.Application.DoEvents()

                ' When either end exceeds 20 in magnitude, biases with |dt| ≤ 21 are skipped; From
                ' -30, To 30, Inc 5 measures only -30, -25, 25 and 30.
                If (Abs(mvarSweepFrom) > 20 Or Abs(mvarSweepTo) > 20) And Abs(dt) <= 21 Then GoTo nextloop

                curhdw.SetBias(curhdw.MRChannel, dt)

                ' Scaled by 1000 to fill the "Bias (mA)" column.
                tmpval = CSng(qst.ChannelManager.DCChannel.SRC.Measure(curhdw.MRChannel, mvarAverage) * 1000#)

                curhdw.AdjustOffset()

                Transfer.RunTest()

                Dim rw As DataRow
                ' The first cycle adds rows. Later cycles reuse row ri and overwrite column 0 with
                ' their own bias reading.
                If ri >= rslt.Data.Rows.Count Then
                    rw = rslt.Data.Rows.Add()
                Else
                    rw = rslt.Data.Rows(ri)
                End If
                rw(0) = tmpval

                ' The angle is read from the transfer test's first result.
                Dim sng As Single = CSng(Transfer.colResults(0).GetResult("Bias Angle (Deg)"))
                ' tmpbest starts at 0 on each call, so OptBias is per cycle and stays 0 unless
                ' some angle lies nearer the optimum than 0 does. With optimum 90, an angle of 30
                ' wins (60 < 90).
                If Abs(sng - BiasAngleOptimal) < Abs(tmpbest - BiasAngleOptimal) Then
                    tmpbest = sng
                    opt = tmpval
                End If
                rw(cycle) = sng
                ri += 1
nextloop:

                qst.QstStatus.ProgressDual(Me) = i / maxidx

                i += 1

                dt = mvarSweepFrom + (i * mvarSweepInc)
            Loop

            ' Arrays are 1-based with slot 0 unused, and UBound(x) equals the point count. y
            ' always comes from column 1 (the first cycle's angles), while x holds the bias values
            ' last written to column 0.
            Dim x(rslt.Data.Rows.Count) As Double
            Dim y(rslt.Data.Rows.Count) As Double

            For i = 0 To rslt.Data.Rows.Count - 1
                x(1 + i) = rslt.Data.Rows(i)(0)
                y(1 + i) = rslt.Data.Rows(i)(1)
            Next

            regress.RegressionLin2(x, y, UBound(x), slp, off, cc)

            ' Both results are stored against this cycle, rounded to 2 and 3 decimals.
            rslt.AddResult2(mynv.OptBias, Round(opt, 2), cycle)
            rslt.AddResult2(mynv.BiasAngleSlope, Round(slp, 3), cycle)

        Catch ex As Exception
            ' The exception is reported, not rethrown; Finally still restores options, sensors and
            ' bias.
            ExceptionHandler("DoRunTest", ex, ErrModID)
        Finally
            qst.OptionsParameters.LogStatistics = LogStat
            qst.OptionsParameters.LogRawResults = LogRslt
            qst.OptionsParameters.LogRawData = LogRaw
            qst.OptionsParameters.LogTransferRawData = logTxfRaw
            qst.OptionsParameters.LogPlots = LogPlt
            curhdw.SensorsEnabled = True
            ' Returns the head to its default bias after the sweep.
            RestoreDefaultBias()
            qst.QstStatus.ProgressDual(Me) = 0
        End Try

    End Sub


    ''' <summary>
    ''' If creating Transfer fails, the error is reported and construction continues. The
    ''' constructor registers the NV result names and exposes six parameters, bound by property
    ''' name.
    ''' </summary>
    Public Sub New()
        Try
            Try
                Transfer = New TransferFunctionTest
            Catch ex As Exception
                ExceptionHandler("Creating TC Instance", ex, ErrModID)
            End Try
            RegisterResults2(mynv)


            colParameters.Add(New clsTestParam("Averages", NameOf([Average]), Me, Average.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Cycles", NameOf([Cycles]), Me, Cycles.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep From", NameOf(SweepFrom), Me, SweepFrom.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep To", NameOf(SweepTo), Me, SweepTo.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep Inc", NameOf(SweepInc), Me, SweepInc.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Field (Oe)", NameOf(Field), Me, Field.GetType(), True, True, Nothing, Nothing))

            ' The test needs a channel offering the iResChannel interface.
            Me.RequiredChannelInterface = {"iResChannel"}

            Exit Sub
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try

    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        ' Checks records against the BiasAngle table.
        CheckRecords = GenericCheckRecords(NewDBase, myTable)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            ContainsGraph = -1
        End Get
    End Property
    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            ContainsResultPerCycle = False
        End Get
    End Property
    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            DualChannelCapable = False
        End Get
    End Property
    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            FeatureVector = &H50
        End Get
    End Property
    Public Overrides Sub RemoveRecord()
        ' Dropping the connection makes StoreParameters and RestoreParameters do nothing until
        ' SetDBase runs again.
        GenericRemoveRecord(Dbptr, myTable)
        Dbptr = Nothing
    End Sub
    Public Overrides Sub RestoreParameters()

        ' Without a connection, the current values are kept.
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            Dim cmd As New OleDbCommand("SELECT * FROM BiasAngle WHERE Setup=?", Dbptr)
            cmd.Parameters.AddWithValue("@Setup", CInt(Setup))
            cmd.ExecuteScalar()
            Dim drow As OleDbDataReader = cmd.ExecuteReader()


            ' With no row for this Setup, one is inserted holding only Setup and then read back.
            If Not drow.Read() Then
                drow.Close()
                Dim cmd2 As New OleDbCommand("INSERT INTO BiasAngle (Setup) VALUES (?)", Dbptr)
                cmd2.Parameters.AddWithValue("@Setup", CInt(Setup))
                cmd2.ExecuteNonQuery()
                cmd.ExecuteNonQuery()
                drow = cmd.ExecuteReader()
                drow.Read()
            End If

            If drow IsNot Nothing Then
                ' Loaded straight into the fields, bypassing the setters' validation.
                mvarCycles = drow("Cycles")
                mvarAverage = drow("Averages")
                mvarSweepFrom = drow("FromBias")
                mvarSweepTo = drow("ToBias")
                mvarSweepInc = drow("IncBias")
                mvarField = drow("Field")
            End If

            ' Listeners are told once all the fields are loaded.
            RaiseRestoreParams()

        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            ' A nonzero State (not Closed) converts to True.
            If Dbptr.State Then Dbptr.Close()
        End Try
    End Sub
    Public Overrides Sub RunTest()

        Dim MRIter As Int16
        Dim sw As New CStopWatchMM

        ' No current head means nothing runs.
        If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub

        ' Dual-channel mode is forced off for the run and restored in Finally.
        Dim DualChanModeOld As Boolean = qst.Hardware.DualChanMode

        Try
            qst.Normalization.InitTest2(TestID, -1)
            qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
            ' Invalid bias endpoints abort before any result is created, which also skips result
            ' logging.
            If Not ValidateBias(mvarSweepFrom, SharedTestID & "Sweep From") Or Not ValidateBias(mvarSweepTo, SharedTestID & "Sweep To") Then
                AbortTest = True
                Exit Sub
            Else
                qst.Hardware.DualChanMode = False


                If qst.OptionsParameters.AutoClearResults Then ClearResults()
                ' Waits, pumping messages, until the preheat timer is disabled.
                Do Until Not qst.GetMainModNew.tmrPreHeatEnabled
                    System.Windows.Forms.Application.DoEvents()
                Loop

                qst.QstStatus.Message = "Running " & TestID

                sw.Reset()


                Dim rsltA As New ResultNet

                ' The newest run sits at index 0, which the later grading, notification and
                ' logging calls all refer to.
                colResults.Insert(0, rsltA)


                With rsltA.Data.Columns
                    .Clear()
                    .Add("Bias (mA)", GetType(Single))
                    .Add("Angle (Deg)", GetType(Single))
                End With

                rsltA.AddParameters(colParameters)

                For MRIter = 1 To mvarCycles
                    If AbortTest Then Exit For


                    ' Each cycle after the first adds a column whose index equals its cycle
                    ' number, matching the column DoRunTest writes.
                    If MRIter > 1 Then rsltA.Data.Columns.Add("C" & MRIter.ToString, GetType(Single))
                    DoRunTest(rsltA, MRIter)
                Next
                ' Statistics are computed only after all cycles finish.
                rsltA.CalcStats2(False, 1)

                rsltA.GetRawAvg(1)

                RaiseNewDataAvailable(colResults.Count, 1, -1)

                qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rsltA)

                qst.GradingParameters.GradeTestNet2(Me, 0)

                rsltA.AddInfo2(Me, sw.ElapsedMilliseconds / 1000, qst.QuasiParameters.CurInfo)
                RaiseNewResultsAvailable(New Integer() {0})
                RaiseNewInfoAvailable()

            End If

            'log the results if not in production mode
            If Not qst.QuasiParameters.ProductionMode Then qst.QuasiParameters.LogResults2(Me, 0)

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            qst.Hardware.DualChanMode = DualChanModeOld
        End Try
    End Sub
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(Dbptr, NewDBase)
    End Sub
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim cmd As New OleDbCommand("", Dbptr)
        Try
            Dbptr.Open()

            Dim SQL As String
            ' Deletes and reinserts this Setup's row. OleDb parameters are positional, so the
            ' order of the AddWithValue calls must match the column list.
            Dim scmd As New OleDbCommand("DELETE * FROM BiasAngle WHERE Setup=?", Dbptr)
            scmd.Parameters.AddWithValue("@Setup", CInt(Setup))
            scmd.ExecuteNonQuery()
            SQL = "INSERT INTO BiasAngle (Setup,Cycles,Averages,FromBias,ToBias,IncBias,Field) " & "VALUES (?,?,?,?,?,?,?)"

            cmd.CommandText = SQL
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
            If Dbptr.State Then Dbptr.Close()
        End Try
    End Sub
    Public Overrides ReadOnly Property TestID() As String
        Get
            TestID = SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Ridx counts from 1 and cycles through six colors; Ridx 7 gives (7-1) Mod 6 = 0, which is
    ''' Red.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        Dim SeriesColor() As Color = {Color.Red, Color.Blue, Color.Green, Color.Cyan, Color.Black, Color.Maroon} 'colors to use for plot
        cl = SeriesColor((Ridx - 1) Mod SeriesColor.Length)
        LineType = 6
    End Sub

    ''' <summary>
    ''' Names of the two results, registered in New and filled by DoRunTest.
    ''' </summary>
    Private Class NV
        Public OptBias As String = "Optimum Bias (mA)"
        Public BiasAngleSlope As String = "Bias Angle Slope"
    End Class
End Class
