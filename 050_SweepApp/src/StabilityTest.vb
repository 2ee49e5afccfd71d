' Runs a repeated field-response measurement on the current channel while a stress sequence runs,
' and saves its settings in an OleDb table keyed by setup number. SetDBase attaches the
' connection, and then RestoreParameters and StoreParameters read and write this test's row along
' with the Stress settings. RunTest checks the limits and prepares the hardware, then creates a
' single result at index 0 and hands it to DoRunTest, which adds one row per iteration. After
' that, RunTest computes statistics, grades and logs the result, and its Finally block puts the
' channel mode, bias and field back.
Imports Quasi97

Public Class StabilityTest
    Inherits clsQSTTestNET
    ''' <summary>
    ''' Set by SetDBase and cleared by RemoveRecord. While it is Nothing, StoreParameters and
    ''' RestoreParameters return at once. Each of those opens the connection and closes it in its
    ''' Finally block.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection
    Const ErrModID As String = "StabilityTest"
    Private Const myTable As String = "Stability"
    ''' <summary>
    ''' Shares this test's database. SetDBase gives it the owner setup and test ID. DoRunTest
    ''' switches it through its Ramp, Run and Done modes.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    ''' <summary>
    ''' The same instance supplies the registered result names and the data table column names, so
    ''' the two sets of names match.
    ''' </summary>
    Private myNV As New nv

    ''' <summary>
    ''' Registers four properties as test parameters by name, so the name strings must match the
    ''' property names. Exceptions are reported, not rethrown.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Try
            Me.RegisterResults2(myNV)
            colParameters.Add(New clsTestParam("Average", "Average", Me, Me.Average.GetType, True))
            colParameters.Add(New clsTestParam("BiasCurrent", "BiasCurrent", Me, Me.BiasCurrent.GetType, True))
            colParameters.Add(New clsTestParam("TestDuration", "TestDuration", Me, Me.TestDuration.GetType, True))
            colParameters.Add(New clsTestParam("Field", "Field", Me, Me.Field.GetType, True))

            RequiredChannelInterface = {"iResChannel"}
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try

    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, myTable)
    End Function

    ''' <summary>
    ''' RunTest calls this before each run, so colResults holds only the new result at index 0.
    ''' </summary>
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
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

    Public Overrides ReadOnly Property FeatureVector() As UInt32
        Get
            Return 80
        End Get
    End Property


    ''' <summary>
    ''' Deletes this setup's row and its stress data, then drops the connection so later Store and
    ''' Restore calls do nothing until SetDBase runs again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, myTable)
        If Stress IsNot Nothing Then Stress.DeleteStressFromDB()
        Dbptr = Nothing
    End Sub

    ''' <summary>
    ''' Reads the row for the current Setup. If there is none, it inserts a row holding only Setup
    ''' and reads that row back. A column that comes back null makes its conversion throw, and
    ''' ExceptionHandler reports it.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim myReader As OleDb.OleDbDataReader = Nothing
        Try
            Dbptr.Open()
            Dim Cmd As New OleDb.OleDbCommand("SELECT * FROM " & myTable & " WHERE Setup=?", Dbptr)
            Cmd.Parameters.AddWithValue("Setup", Setup)
            Cmd.ExecuteScalar()
            myReader = Cmd.ExecuteReader
            If myReader.Read = False Then
                ' The first reader is closed before further commands run on the same connection.
                myReader.Close()
                Dim InsCmd As New OleDb.OleDbCommand("INSERT INTO " & myTable & " (Setup) VALUES (?)", Dbptr)
                InsCmd.Parameters.AddWithValue("Setup", Setup)
                InsCmd.ExecuteNonQuery()
                Cmd.ExecuteNonQuery()
                myReader = Cmd.ExecuteReader
                myReader.Read()
            End If
            If myReader IsNot Nothing Then
                mvarTestDuration = CShort(myReader.Item("TestDuration"))
                ' The table column is named "Averages" and maps to the Average property.
                mvarAverage = CShort(myReader.Item("Averages"))
                mvarBiasCurrent = CSng(myReader.Item("BiasCurrent"))
                mvarField = CSng(myReader.Item("Field"))
            End If
            ' Stress is restored while this connection is still open. The Finally block below
            ' closes the connection whether or not this step succeeds.
            Stress.RestoreParameters(TestID, Setup)
            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides Sub RunTest()
        Dim BiasIDX As Short
        Dim myWatch As New CStopWatchMM

        ' handle startup required conditions

        If qst Is Nothing Then Exit Sub
        If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub

        ' Both values are captured before the Try so the Finally block can put them back even
        ' after a failure or an early exit.
        Dim MagMode As Boolean = qst.Hardware.DualChanMode
        Dim SaveRBias As Single = curhdw.GetReadBias(curhdw.MRChannel)

        Try
            ' initialize required parameters
            qst.Normalization.InitTest2(TestID, -1)
            qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)

            ' validate parameters
            If Not ValidateBias(mvarBiasCurrent, "StabilityTest: BiasCurrent") Or _
                    Not ValidateItem(mvarField, curhdw.MinField, curhdw.MaxField, "Stability Test: Field") Then
                AbortTest = True
                Exit Sub
            End If



            ' force single ended mode
            qst.Hardware.DualChanMode = False

            ' handle I/O and housekeeping chores
            ClearResults()
            ' Waits while the preheat timer is enabled, pumping UI messages so that timer can
            ' finish.
            While qst.GetMainModNew.tmrPreHeatEnabled
                System.Windows.Forms.Application.DoEvents()
            End While
            qst.QstStatus.Message = "Running " & TestID

            ' create new result and add it to results collection
            Dim newres As New ResultNet
            ' Index 0 is the index that the new-results event and grading refer to below.
            colResults.Insert(0, newres)

            ' set up the data table
            With newres.Data.Columns
                .Clear()
                .Add("Iteration")
                .Add(myNV.Res)
                .Add(myNV.PkPk)
                .Add(myNV.PosAmp)
                .Add(myNV.NegAmp)
                .Add(myNV.Asym)
            End With

            ' add minimal result entries for statistics display
            For BiasIDX = 1 To newres.Data.Columns.Count - 1
                newres.AddResult2(newres.Data.Columns(BiasIDX).ColumnName, Nothing, 1)
            Next BiasIDX

            ' Save parameters and stress information with result
            '-----------------------------------------------------
            newres.AddParameters(colParameters)
            newres.AddStressParameters(Stress, Stress.ID)

            ' Elapsed milliseconds divided by 1000 gives seconds for AddInfo2. For example, 12500
            ' ms is recorded as 12.5.
            myWatch.Reset()

            ' The offset is adjusted after the bias is set, so measurements start from the biased
            ' state.
            curhdw.SetBias(curhdw.MRChannel, mvarBiasCurrent)
            curhdw.AdjustOffsetSmart(curhdw.MRChannel, False)

            ' ready to run test
            DoRunTest(newres)

            ' calculate statistics add data to database
            '-----------------------------------------------
            newres.CalcStats2(True)
            ' Statistics are computed first, so the stored and graded result includes them.
            qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", newres)

            ' grade the result
            '-------------------
            qst.GradingParameters.GradeTestNet2(Me, 0)

            RaiseNewResultsAvailable(New Integer() {0})
            newres.AddInfo2(Me, myWatch.ElapsedMilliseconds / 1000, qst.QuasiParameters.CurInfo)
            RaiseNewInfoAvailable()

            If qst.QuasiParameters.ProductionMode = False Then qst.QuasiParameters.LogResults2(Me, 0)

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            ' runtest required closeout here
            qst.Hardware.DualChanMode = MagMode
            ' The default bias is restored first and then overwritten with the saved bias, so the
            ' value read at the start of RunTest is the one left in place.
            RestoreDefaultBias()
            curhdw.SetField(curhdw.FieldChannel, qst.SystemParameters.DefaultField)
            curhdw.SetBias(curhdw.MRChannel, SaveRBias)
        End Try

    End Sub

    ''' <summary>
    ''' Stress receives its owner setup and test ID before its own SetDBase call.
    ''' </summary>
    Public Overloads Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(Dbptr, NewDBase)
        If Stress IsNot Nothing Then
            Stress.OwnerSetupNumber = Setup
            Stress.OwnerTestID = TestID
            Stress.SetDBase(NewDBase)
        End If
    End Sub

    ''' <summary>
    ''' Deletes and then inserts, so a successful call leaves one row for this Setup. OleDb
    ''' parameters are positional, so the AddWithValue order must follow the column list. Stress is
    ''' stored after the Try block, so it runs even when this store fails.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim cmd As New OleDb.OleDbCommand("", Dbptr)
        Try
            Dbptr.Open()
            Dim DelCmd As New OleDb.OleDbCommand("DELETE * FROM " & myTable & " WHERE Setup=?", Dbptr)
            DelCmd.Parameters.AddWithValue("Setup", Setup)
            DelCmd.ExecuteNonQuery()
            Dim strSQL As String = "INSERT INTO " & myTable & " (Setup,TestDuration,Averages,BiasCurrent,Field)" & _
            " VALUES (?,?,?,?,?)"
            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("Setup", Setup)
            cmd.Parameters.AddWithValue("TestDuration", mvarTestDuration)
            cmd.Parameters.AddWithValue("Averages", mvarAverage)
            cmd.Parameters.AddWithValue("BiasCurrent", mvarBiasCurrent)
            cmd.Parameters.AddWithValue("Field", mvarField)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try

        Stress.StoreParametersNew(TestID, Setup)
    End Sub

    ' properties
    '---------------------------------
    Public Shared SharedTestID As String = "Stability"
    ''' <summary>
    ''' Backed by a shared field, so every instance reports the same ID. That ID is also the key
    ''' passed to Normalization and Stress.
    ''' </summary>
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ' Test Parameters
    ' -------------------
    Private mvarAverage As Short = 10
    Public Property Average() As Short
        Get
            Return mvarAverage
        End Get
        Set(ByVal value As Short)
            ' An out-of-range value (allowed range 1 to 100) is rejected and the old value kept.
            ' This also sets how many readings each measurement call averages.
            If ValidateItem(value, 1, 100, "Stability Test: Averages") Then mvarAverage = value
        End Set
    End Property

    Private mvarBiasCurrent As Single = 5
    Public Property BiasCurrent() As Single
        Get
            Return mvarBiasCurrent

        End Get
        Set(ByVal value As Single)
            ' A rejected value leaves the current bias unchanged. RunTest checks it again before
            ' measuring.
            If ValidateBias(value, "StabilityTest: BiasCurrent") Then mvarBiasCurrent = value
        End Set
    End Property

    Private mvarTestDuration As Short = 10
    Public Property TestDuration() As Short
        Get
            Return mvarTestDuration
        End Get
        Set(ByVal value As Short)
            ' The number of loop iterations, and so the number of data rows, ranges from 1 to
            ' 10000.
            If ValidateItem(value, 1, 10000, "Stability Test: Test Duration") Then mvarTestDuration = value
        End Set
    End Property

    Private mvarField As Single = 50
    Public Property Field() As Single
        Get
            Return mvarField
        End Get
        Set(ByVal value As Single)
            ' The limits come from the current hardware, which is why RunTest checks the field
            ' again at run time.
            If ValidateItem(value, curhdw.MinField, curhdw.MaxField, "Stability Test: Field") Then mvarField = value
        End Set
    End Property

    ''' <summary>
    ''' Disables sensors and ramps the stress, then measures resistance and a scale value once. Each
    ''' iteration then takes readings at zero, +Field and −Field and writes one row. The Finally
    ''' block ends the stress, re-enables sensors and resets progress.
    ''' </summary>
    Private Sub DoRunTest(ByRef rslt As ResultNet)


        Dim RunCtr As Integer
        Dim x As Single
        Dim myAsym As Single
        Dim myNegAmp As Single
        Dim myPosAmp As Single
        Dim myAmp1 As Single
        Dim myAmp2 As Single
        Dim myAmp As Single
        Dim myPkPk As Single
        Dim myRes As Single

        Try
            curhdw.SensorsEnabled = False
            Dim LoopCnt As Integer = mvarTestDuration
            Dim starttime As Date = Now()

            Stress.RunStress2(clsStress.StressMode.Ramp)

            ' calculate resistance
            Dim myChn As Short
            myChn = curhdw.MRChannel

            ' Both values are measured once and reused for every iteration. For example, myRes 50,
            ' myAmp1 0.002 and x 0.001 give myAmp 52.
            myRes = qst.ChannelManager.DCChannel.MeasureR(curhdw.MRChannel, mvarAverage)
            x = qst.ChannelManager.DCChannel.SRC.Measure(curhdw.MRChannel, mvarAverage)

            For RunCtr = 0 To LoopCnt - 1
                ' setup and start stress
                Stress.RunStress2(clsStress.StressMode.Run)

                ' Run Test
                '--------------
                Dim adjl As Boolean
                curhdw.PreampABHV(True)
                Dim ADCWasSaturated As Boolean = False
                ' If AdjustOffsetandRestart returns True after any reading, the remaining readings
                ' are skipped and all three are taken again. The loop ends only after a pass in
                ' which none of the calls returned True.
                Do
                    adjl = False
                    qst.QSTHardware.ADCSaturatedFlag = False
                    curhdw.SetField(curhdw.FieldChannel, 0)
                    myAmp1 = curhdw.HReadAmp(curhdw.MRChannel, mvarAverage)
                    If qst.QSTHardware.AdjustOffsetandRestart(curhdw.MRChannel, ADCWasSaturated) Then adjl = True
                    If adjl = False Then
                        myAmp = myRes + (myAmp1 / x)
                        curhdw.SetField(curhdw.FieldChannel, mvarField)
                        myPosAmp = curhdw.HReadAmp(curhdw.MRChannel, mvarAverage)
                        If qst.QSTHardware.AdjustOffsetandRestart(curhdw.MRChannel, ADCWasSaturated) Then adjl = True
                    End If
                    If adjl = False Then
                        curhdw.SetField(curhdw.FieldChannel, -mvarField)
                        myNegAmp = curhdw.HReadAmp(myChn, mvarAverage)
                        If qst.QSTHardware.AdjustOffsetandRestart(curhdw.MRChannel, ADCWasSaturated) Then adjl = True
                    End If


                Loop While adjl = True


                ' FORCE: myNegAmp is the low field amplitude
                If myNegAmp > myPosAmp Then
                    Dim dumx As Single = myNegAmp
                    myNegAmp = myPosAmp
                    myPosAmp = dumx
                End If

                ' Subtracts the zero-field reading and scales to microvolts. For example, a
                ' reading of 0.0012 with myAmp1 at 0.0010 gives 200.
                myPosAmp = (myPosAmp - myAmp1) * 10 ^ 6
                myNegAmp = (myNegAmp - myAmp1) * 10 ^ 6

                ' With pos 200 and neg −100, PkPk is 300 and Asym is 100*(200−100)/300 ≈ 33.3. A
                ' PkPk of 0 means pos equals neg, so the tiny divisor yields 0 instead of NaN.
                myPkPk = Math.Abs(myPosAmp - myNegAmp)

                myAmp2 = myPkPk
                If myAmp2 = 0 Then myAmp2 = 1 / 10 ^ 11
                myAsym = 100 * (Math.Abs(myPosAmp) - Math.Abs(myNegAmp)) / myAmp2

                ' The column order matches the table layout set up in RunTest: Iteration, Res,
                ' PkPk, PosAmp, NegAmp, Asym.
                Dim thisrow As DataRow = rslt.Data.Rows.Add
                thisrow(0) = RunCtr + 1
                thisrow(1) = myAmp
                thisrow(2) = myPkPk
                thisrow(3) = myPosAmp
                thisrow(4) = myNegAmp
                thisrow(5) = myAsym

                ' Handle UI updates for new data
                '-------------------------------
                qst.QstStatus.ProgressDual(Me) = RunCtr / LoopCnt
                ' Sends one notification for each of the five measured columns of the row just
                ' added.
                RaiseNewDataAvailable(colResults.Count, 1, RunCtr)
                RaiseNewDataAvailable(colResults.Count, 2, RunCtr, 1)
                RaiseNewDataAvailable(colResults.Count, 3, RunCtr, 2)
                RaiseNewDataAvailable(colResults.Count, 4, RunCtr, 3)
                RaiseNewDataAvailable(colResults.Count, 5, RunCtr, 4)
                ' Abort is checked after each row, so completed rows are kept, and RunTest still
                ' computes statistics and grades them.
                If AbortTest Then Exit For

            Next RunCtr

        Catch ex As Exception
            ExceptionHandler("DoRunTest", ex, ErrModID)

        Finally
            Stress.RunStress2(clsStress.StressMode.Done)
            curhdw.SensorsEnabled = True
            qst.QstStatus.ProgressDual(Me) = 0

        End Try


    End Sub

    ''' <summary>
    ''' These strings are both the result names and the data column headers, with units included in
    ''' the names.
    ''' </summary>
    Private Class nv
        Public Res As String = "Res (Ohm)"
        Public PkPk As String = "Pk-Pk Amp (uV)"
        Public PosAmp As String = "Pos Amp (uV)"
        Public NegAmp As String = "Neg Amp (uV)"
        Public Asym As String = "Asym (%)"
    End Class

    ''' <summary>
    ''' Every series uses line type 5. Columns 1 to 5 each get a color, and any other index leaves
    ''' cl unchanged.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        LineType = 5
        Select Case dataColIDX
            Case 1 : cl = Color.Maroon
            Case 2 : cl = Color.Blue
            Case 3 : cl = Color.Red
            Case 4 : cl = Color.Lime
            Case 5 : cl = Color.Cyan
        End Select
    End Sub
End Class
