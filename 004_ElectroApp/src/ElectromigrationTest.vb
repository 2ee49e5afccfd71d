' Runs a timed electromigration stress test on a sensor under a fixed bias current, storing its
' settings per setup in an OleDb table. RunTest saves the channel biases, builds the result
' table's columns, applies the bias and hands control to DoRunTest. DoRunTest samples resistance
' until the duration ends, a resistance limit trips or the test is aborted. It logs a row per
' interval and stops the bias when a limit trips. RunTest then records the summary results, grades
' them and restores the saved hardware state; RestoreParameters and StoreParameters move the
' settings between the fields and the table row keyed by Setup.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports Quasi97

Public Class ElectromigrationTest
    Inherits clsQSTTestNET

    ''' <summary>
    ''' Table name passed to the generic record helpers; the SQL strings below spell the same name
    ''' out directly.
    ''' </summary>
    Private Const Mytable As String = "Electromigration"
    ''' <summary>
    ''' Prefix handed to ExceptionHandler so errors can be traced to this test.
    ''' </summary>
    Private Const ErrMOdId As String = "Electromigration: "

    Private DBPtr As OleDbConnection

    ''' <summary>
    ''' Shared so the test ID can be read without an instance; TestID returns it.
    ''' </summary>
    Public Shared SharedtestID As String = Mytable

    ''' <summary>
    ''' In hours; DoRunTest multiplies by 3600 to get the run length in seconds.
    ''' </summary>
    Private mvarTestDuration As Single = 1
    Private mvarAverage As Short = 10
    Private mvarBiasCurrent As Single = 5
    Private mvarMinResistance As Single = 0
    Private mvarMaxResistance As Single = 100
    Private mvarDeltaResistance As Single = 5
    ''' <summary>
    ''' In seconds; DoRunTest compares it, times 1000, against stopwatch milliseconds.
    ''' </summary>
    Private mvarDeltaResistanceInterval As Single = 1
    Private mvarMaxResistanceChange As Single = 10

    Private mvarCycles As Integer = 1

    Public Overrides Property Cycles() As Integer
        Get
            Return mvarCycles
        End Get
        Set(ByVal Value As Integer)
            mvarCycles = Value
        End Set
    End Property


    ''' <summary>
    ''' Holds the names of the summary results, registered in the constructor and used as keys in
    ''' RunTest. The last three must equal the data column names RunTest creates.
    ''' </summary>
    Public Class NV
        Public BCur As String = "Bias Current (mA)"
        Public InitRes As String = "Initial Resistance (Ohm)"
        Public MaxResD As String = "Max Res Delta (Ohm)"
        Public FinalRes As String = "Final Resist (Ohm)"
        Public TotResChange As String = "Total Resist Change"
        Public TestResult As String = "Test Result"
        ' these are the data column names, we include them here so that we 
        ' can reference them from code 
        Public Res As String = "Res (Ohm)"
        Public MrTemp As String = "MR Temp"
        Public AmbTemp As String = "Amb. Temp (Deg)"
    End Class

    Public myNV As New NV

    Public Property Average() As Short
        Get
            Return mvarAverage
        End Get
        Set(ByVal Value As Short)
            ' ValidateItem gates every setter below: a value outside the range is not stored and
            ' the field keeps its old value.
            If ValidateItem(Value, 10, 100) Then mvarAverage = Value
        End Set
    End Property

    Public Property BiasCurrent() As Single
        Get
            Return mvarBiasCurrent
        End Get
        Set(ByVal Value As Single)
            ' The allowed range is symmetric, so a negative bias of the same size as the system
            ' maximum is also accepted.
            If ValidateItem(Value, -qst.SystemParameters.MaximumBiasCurrent, qst.SystemParameters.MaximumBiasCurrent) Then mvarBiasCurrent = Value
        End Set
    End Property


    Public Property DeltaResistance() As Single
        Get
            Return mvarDeltaResistance
        End Get
        Set(ByVal Value As Single)
            If ValidateItem(Value, 0, 1000) Then mvarDeltaResistance = Value
        End Set
    End Property

    Public Property DeltaResistanceInterval() As Single
        Get
            Return mvarDeltaResistanceInterval
        End Get
        Set(ByVal Value As Single)
            If ValidateItem(Value, 1, 100) Then mvarDeltaResistanceInterval = Value
        End Set
    End Property

    Public Property MaxResistance() As Single
        Get
            Return mvarMaxResistance
        End Get
        Set(ByVal Value As Single)
            If ValidateItem(Value, 0, 1000) Then mvarMaxResistance = Value
        End Set
    End Property

    Public Property MaxResistanceChange() As Single
        Get
            Return mvarMaxResistanceChange
        End Get
        Set(ByVal Value As Single)
            If ValidateItem(Value, 0, 1000) Then mvarMaxResistanceChange = Value
        End Set
    End Property

    Public Property MinResistance() As Single
        Get
            Return mvarMinResistance
        End Get
        Set(ByVal Value As Single)
            If ValidateItem(Value, 0, 1000) Then mvarMinResistance = Value
        End Set
    End Property

    Public Property TestDuration() As Single
        Get
            Return mvarTestDuration
        End Get
        Set(ByVal Value As Single)
            ' The lower bound of 0.0003 hours is about 1.08 seconds of run time.
            If ValidateItem(Value, 0.0003, 1000) Then mvarTestDuration = Value
        End Set
    End Property


    ''' <summary>
    ''' Fills rslt.Data with timed resistance and temperature rows and returns the exit code listed
    ''' below. Its ByRef outputs go back to RunTest for the summary results. The caller must have
    ''' created the four data columns in order, because rows are written by column index.
    ''' </summary>
    Private Function DoRunTest(ByRef rslt As ResultNet, ByRef InitRes As Single, ByRef FinalRes As Single, ByRef DeltaRes As Single, ByRef MaxResChange As Single) As Short
        ' returns :
        ' 0 = nortmal exit
        ' 1 = delta res error
        ' 2 = res change
        ' 3 = min res
        ' 4 = max res
        ' 5 = user abort
        Dim curRes As Single
        Dim SW As New CStopWatchMM
        Dim myMRCHannel As Short = qst.QSTHardware.MRChannel
        qst.QSTHardware.SensorsEnabled = False
        Dim Proc As Short = 0

        Try
            DeltaRes = 0
            ' The first reading is the baseline for the total-change limit and for the MR
            ' temperature estimate.
            InitRes = Math.Abs(qst.Hardware.HReadRes(qst.SystemParameters.MRChannel, mvarAverage))
            ' Lead and wire resistance are taken off the baseline. The result is forced off zero
            ' because the temperature formula divides by it.
            Dim RealResist As Single = InitRes - qst.SystemParameters.LeadResistance - qst.SystemParameters.WireResistance
            If RealResist = 0 Then RealResist = 0.0001
            Dim cnt As Integer = 0
            rslt.Data.Rows.Clear()
            Dim PrevRes As Single
            curRes = InitRes
            PrevRes = curRes
            Dim tmpDR As DataRow
            Dim Start As Date = Now
            SW.Reset()
            Dim temp As Single
            Do
                If AbortTest Then
                    Proc = 5
                    Exit Do
                End If
                ' A reading is taken on every pass, so the limit checks run at the sampling rate.
                ' Rows are logged only once per interval.
                curRes = Math.Abs(qst.Hardware.HReadRes(qst.SystemParameters.MRChannel, mvarAverage))

                If SW.Elapsed.TotalMilliseconds >= (1000 * mvarDeltaResistanceInterval) Then
                    SW.Reset()
                    ' display data
                    tmpDR = rslt.Data.Rows.Add
                    ' DateDiff counts whole seconds, so the time column moves in whole-second
                    ' steps even with four decimals shown.
                    tmpDR(0) = (DateDiff(DateInterval.Second, Start, Now)).ToString("F4")
                    tmpDR(1) = curRes
                    ' The first logged row is skipped, so DeltaRes is the largest jump between
                    ' consecutive logged rows.
                    If cnt > 0 Then DeltaRes = Math.Max(DeltaRes, Math.Abs(curRes - PrevRes))
                    tmpDR(3) = qst.Hardware.HReadAmbTemp(mvarAverage)
                    If qst.SystemParameters.KBetaConstant <> 0 Then
                        ' Estimates MR temperature from the relative resistance change. Example:
                        ' InitRes 50, lead plus wire 2, so RealResist is 48; curRes 50.48 gives
                        ' 0.48 / 48 = 0.01; with KBetaConstant 0.001 that is 10, plus an ambient
                        ' 25 gives 35.
                        temp = (curRes - InitRes) / RealResist / qst.SystemParameters.KBetaConstant + CSng(tmpDR(3))
                        tmpDR(2) = temp.ToString("F3")
                    Else
                        tmpDR(2) = 0
                    End If
                    ' Announces the new row for data columns 1 to 3. These are the same indices
                    ' that GetSeriesColor uses to pick the plot colours.
                    RaiseNewDataAvailable(colResults.Count, 1, cnt, 0)
                    RaiseNewDataAvailable(colResults.Count, 2, cnt, 1)
                    RaiseNewDataAvailable(colResults.Count, 3, cnt, 2)

                    PrevRes = curRes
                    cnt += 1
                End If
                ' Progress is elapsed seconds over total seconds. Example: a 1 hour duration at
                ' 1800 s gives 1800 / 3600 * 100 = 50.
                qst.QstStatus.Progress = DateDiff(DateInterval.Second, Start, Now) / (3600 * mvarTestDuration) * 100


                ' The checks run in this order, and the first match sets the exit code. Each match
                ' sets the bias to zero before leaving the loop.
                If curRes > mvarMaxResistance Then
                    qst.QSTHardware.SetBias(myMRCHannel, 0)
                    Proc = 4
                    Exit Do
                ElseIf curRes < mvarMinResistance Then
                    qst.QSTHardware.SetBias(myMRCHannel, 0)
                    Proc = 3
                    Exit Do
                ElseIf Math.Abs(curRes - InitRes) > mvarMaxResistanceChange Then
                    qst.QSTHardware.SetBias(myMRCHannel, 0)
                    Proc = 2
                    Exit Do
                ElseIf Math.Abs(curRes - PrevRes) > mvarDeltaResistance Then
                    qst.QSTHardware.SetBias(myMRCHannel, 0)
                    Proc = 1
                    Exit Do
                End If
                ' Lets queued window messages run between readings, since the loop holds the
                ' calling thread for the whole test.
                System.Windows.Forms.Application.DoEvents()
            Loop While DateDiff(DateInterval.Second, Start, Now) < 3600 * mvarTestDuration
        Catch ex As Exception
            ' The exception is logged here and rethrown, so RunTest's handler also sees it after
            ' the Finally block has run.
            ExceptionHandler("DoRunTest", ex, ErrMOdId)
            Throw
        Finally
            qst.QstStatus.Clear()
            qst.Hardware.SensorsEnabled = True
            ' Runs even on abort or error, so the outputs hold the last reading. MaxResChange is
            ' signed, unlike the absolute value used in the limit check.
            FinalRes = curRes
            MaxResChange = curRes - InitRes
        End Try

        Return Proc
    End Function

    ''' <summary>
    ''' Sets the plot colour and line style by data column. Any index other than 1 to 3 leaves the
    ''' ByRef values as the caller passed them.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        Select Case dataColIDX
            Case 1
                cl = Color.Red
                LineType = LineTypeDefinitions.SLD_BLACK
            Case 2
                cl = Color.Lime
                LineType = LineTypeDefinitions.DASH_BLACK
            Case 3
                cl = Color.Blue
                LineType = LineTypeDefinitions.DASH_BLACK
        End Select
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, Mytable)
    End Function

    ''' <summary>
    ''' Empties the stored results and then notifies listeners, passing on whether the plot should
    ''' be redrawn.
    ''' </summary>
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
            Return 117
        End Get
    End Property

    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(DBPtr, Mytable)
    End Sub

    ''' <summary>
    ''' Loads the fields for the current Setup. If no row exists, it inserts one holding only Setup
    ''' and reads that row back. Values are assigned straight to the fields, so they do not pass
    ''' through the property range checks.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim Store As Boolean
        If DBPtr Is Nothing Then Exit Sub
        Try
            DBPtr.Open()

            Dim CmdPtr0 As OleDbCommand
            Dim CmdPtr1 As OleDbCommand
            Dim dr As OleDbDataReader

            CmdPtr0 = New OleDbCommand("SELECT * FROM Electromigration WHERE Setup=" & Setup)
            CmdPtr0.Connection = DBPtr
            CmdPtr0.ExecuteScalar()

            dr = CmdPtr0.ExecuteReader

            If dr.Read = False Then
                dr.Close()
                CmdPtr1 = New OleDbCommand("INSERT INTO Electromigration (Setup) VALUES (" & Setup & ")", DBPtr)
                CmdPtr1.ExecuteNonQuery()

                CmdPtr0.ExecuteNonQuery()
                dr = CmdPtr0.ExecuteReader
                dr.Read()
            End If
            If dr IsNot Nothing Then
                ' Column names here must match those written by StoreParameters.
                mvarTestDuration = dr("TestDuration")
                mvarAverage = dr("Averages")
                mvarBiasCurrent = dr("Bias")
                mvarMinResistance = dr("MinRes")
                mvarMaxResistance = dr("MaxRes")
                mvarDeltaResistance = dr("DeltaRes")
                mvarDeltaResistanceInterval = dr("DeltaResInterval")
                mvarMaxResistanceChange = dr("MaxChange")
            End If

            If Store = True Then StoreParameters()

            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrMOdId)
        Finally
            ' Closes the connection only if Open succeeded, so a failed open does not raise a
            ' second error here.
            If DBPtr.State = ConnectionState.Open Then DBPtr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs one test cycle on the current head and does nothing when no head is selected. Both
    ''' channel biases and the dual-channel mode are saved first and restored in Finally, including
    ''' on the early exit for an invalid bias.
    ''' </summary>
    Public Overrides Sub RunTest()
        If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub
        Dim BackupBias(1) As Single
        Dim DualCHMode As Boolean = qst.QSTHardware.DualChanMode
        Dim RE As Single, [ME] As Single, DR As Single, MxR As Single
        Dim ResGroup As Short

        BackupBias(0) = qst.QSTHardware.GetBias(0)
        BackupBias(1) = qst.QSTHardware.GetBias(1)
        Try
            Dim rslt As New ResultNet
            Dim CounterP As New CStopWatchMM()
            ClearResults()
            qst.Normalization.InitTest(TestID)
            qst.Normalization.GetAdaptParam(TestID, Setup, "", 0)

            If ValidateBias(mvarBiasCurrent) = False Then
                qst.QuasiParameters.AbortTest = True
                Exit Sub
            End If

            ' Dual-channel mode is switched off because only the MR channel is stressed.
            qst.QSTHardware.DualChanMode = False

            qst.QstStatus.Message = "Running " & TestID

            ' Column order is fixed: DoRunTest writes time, resistance, MR temperature and ambient
            ' temperature to indices 0 to 3.
            With rslt.Data.Columns
                .Clear()
                .Add("Time (s)", GetType(Single))
                .Add("Res (Ohm)", GetType(Single))
                .Add("MR Temp", GetType(Single))
                .Add("Amb. Temp (Deg)", GetType(Single))
            End With
            rslt.AddParameters(colParameters)
            ' The new result goes in at index 0, so the colResults.Count that DoRunTest reports
            ' includes this run.
            colResults.Insert(0, rslt)
            qst.Hardware.SetBias(qst.SystemParameters.MRChannel, mvarBiasCurrent)
            ' The bias is read back once, before stressing starts, and that reading is the value
            ' reported.
            Dim BiasRead As Single = qst.Hardware.HReadBias(qst.SystemParameters.MRChannel, mvarAverage)
            Dim proc As Short
            proc = DoRunTest(rslt, RE, [ME], DR, MxR)
            ' ResGroup is never assigned, so every result goes into group 0.
            rslt.AddResult(rslt.Data.Columns.Item(1).ColumnName, 0, ResGroup)
            rslt.AddResult(rslt.Data.Columns.Item(2).ColumnName, 0, ResGroup)
            rslt.AddResult(rslt.Data.Columns.Item(3).ColumnName, 0, ResGroup)
            rslt.CalcStats("Data", 1)
            ' The read-back bias is scaled by 1000 for the result labelled in mA.
            rslt.AddResult(myNV.BCur, CStr(BiasRead * 1000), ResGroup, False)
            rslt.AddResult(myNV.InitRes, RE, ResGroup, False)
            rslt.AddResult(myNV.MaxResD, DR, ResGroup, False)
            rslt.AddResult(myNV.FinalRes, [ME], ResGroup, False)
            rslt.AddResult(myNV.TotResChange, MxR, ResGroup, False)
            ' Stores DoRunTest's exit code, 0 to 5, as the pass or fail reason.
            rslt.AddResult(myNV.TestResult, proc, ResGroup, False)

            qst.GradingParameters.GradeTestNet(Me, 0)
            rslt.AddInfo(Me, CounterP.ElapsedMilliseconds / 1000.0F, qst.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer() {0})
            RaiseNewInfoAvailable()
            ' Results are logged only for runs that were not aborted and only outside production
            ' mode.
            If AbortTest = False AndAlso qst.QuasiParameters.ProductionMode = False Then
                qst.QuasiParameters.LogResults(Me, 1, 1, 1)
            End If

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrMOdId)
        Finally
            qst.QSTHardware.DualChanMode = DualCHMode
            qst.QSTHardware.SetBias(0, BackupBias(0))
            qst.QSTHardware.SetBias(1, BackupBias(1))
        End Try
    End Sub

    ''' <summary>
    ''' Writes the fields to the row for the current Setup and adds a row when none exists. The
    ''' command builder derives the update from the SELECT, and the brackets quote column names.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If DBPtr Is Nothing Then Exit Sub
        Dim myTable As New DataTable
        Dim myAdapter As New OleDbDataAdapter("SELECT * FROM Electromigration WHERE Setup=" & Setup, DBPtr)
        Dim myCmdBuilder As OleDbCommandBuilder
        myCmdBuilder = New OleDbCommandBuilder(myAdapter)
        myCmdBuilder.QuotePrefix = "["
        myCmdBuilder.QuoteSuffix = "]"

        Try
            DBPtr.Open()
            myAdapter.UpdateCommand = myCmdBuilder.GetUpdateCommand()
            If myAdapter.Fill(myTable) = 0 Then
                myTable.Rows.Add()
            End If

            myTable.Rows.Item(0)("Setup") = Setup
            myTable.Rows.Item(0)("TestDuration") = mvarTestDuration
            myTable.Rows.Item(0)("Averages") = mvarAverage
            myTable.Rows.Item(0)("Bias") = mvarBiasCurrent
            myTable.Rows.Item(0)("MinRes") = mvarMinResistance
            myTable.Rows.Item(0)("MaxRes") = mvarMaxResistance
            myTable.Rows.Item(0)("DeltaRes") = mvarDeltaResistance
            myTable.Rows.Item(0)("DeltaResInterval") = mvarDeltaResistanceInterval
            myTable.Rows.Item(0)("MaxChange") = mvarMaxResistanceChange
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrMOdId)
        End Try

        ' Update runs in its own Try, so it is still attempted after an error while copying
        ' values, and the connection is always closed.
        Try
            myAdapter.Update(myTable)
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrMOdId)
        Finally
            DBPtr.Close()
        End Try
    End Sub


    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(DBPtr, NewDBase)
    End Sub

    ''' <summary>
    ''' Registers each editable parameter with its display label and the name of the property it
    ''' maps to. It then registers the result names from myNV.
    ''' </summary>
    Public Sub New()
        Try
            ' Create the parameters 
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Cycles.GetType, True, True))
            colParameters.Add(New clsTestParam("Test Duration (Hrs)", "TestDuration", Me, TestDuration.GetType, True, True))
            colParameters.Add(New clsTestParam("Average", "Average", Me, Average.GetType, True, True))
            colParameters.Add(New clsTestParam("Bias (mA)", "BiasCurrent", Me, BiasCurrent.GetType, True, True))
            colParameters.Add(New clsTestParam("Min Resistance (Ohm)", "MinResistance", Me, MinResistance.GetType, True, True))
            colParameters.Add(New clsTestParam("Max Resistance (Ohm)", "MaxResistance", Me, MaxResistance.GetType, True, True))
            colParameters.Add(New clsTestParam("Delta Resisitance (Ohm)", "DeltaResistance", Me, DeltaResistance.GetType, True, True))
            colParameters.Add(New clsTestParam("DeltaResInterval", "DeltaResistanceInterval", Me, DeltaResistanceInterval.GetType, True, True))
            colParameters.Add(New clsTestParam("MaxChange", "MaxResistanceChange", Me, MaxResistanceChange.GetType, True, True))

            RegisterResults(myNV)

        Catch ex As Exception
            ExceptionHandler("New", ex, ErrMOdId)
        End Try
    End Sub
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedtestID
        End Get
    End Property

End Class
