' Measures capacitance and resistance on one head through the CMeterHDW hardware object and keeps
' this test's setup in one database row per Setup. RunTest builds a three-column result table and
' runs preconditioning stress around the loop when any is enabled. It then times one probe
' measurement, checks the reference capacitor, and for each cycle records one resistance and an
' averaged capacitance before grading and logging. RestoreParameters and StoreParameters use the
' connection that SetDBase assigns, and PreConditioning keeps its own parameters alongside.
' RemoveRecord drops that connection, so SetDBase must run again before parameters can be loaded
' or saved.
Option Strict Off
Option Explicit On

Imports Quasi97

Public Class clsCTestHd
    Inherits clsQSTTestNET

    ''' <summary>
    ''' Times the probe measurement in RunTest; that time sets how many capacitance readings are
    ''' averaged per cycle.
    ''' </summary>
    Dim CapSW As New CStopWatchMM

    Public PreConditioning As New clsStress With {.ID = "PreConditioning"}
    Public Shared SharedTestID As String = "CMeter Hd"

    Dim dbPTR As OleDb.OleDbConnection
    Const ErrModID As String = "clsCTestHd: "

    Dim myTableName As String = "CMeterHd"
    Dim myNV As New nv
    ''' <summary>
    ''' Timeout in milliseconds handed to CMeterHDW before each run; the setter keeps it on a grid
    ''' of hardware steps.
    ''' </summary>
    Private mvarResTimeoutMs As Single = 1000
    ''' <summary>
    ''' Ceiling for each resistance reading in RunTest; RestoreParameters writes this field straight
    ''' from the database, bypassing the setter's 200 minimum.
    ''' </summary>
    Private mvarMaxResistance As Single = 200

    Public Property ResTimeout As Single
        Get
            ResTimeout = mvarResTimeoutMs
        End Get
        Set(value As Single)
            ' Values outside the hardware range are ignored and the old value stays; inside it,
            ' the value snaps to the nearest step, e.g. a range of 100 to 1100 in 10 steps gives a
            ' step of 100, and 349 becomes CShort(2.49)=2, so 300.
            If value >= CMeterHDW.ResTimeoutMin And value <= CMeterHDW.ResTimeoutMax Then
                Dim myStep As Single = (CMeterHDW.ResTimeoutMax - CMeterHDW.ResTimeoutMin) / CMeterHDW.ResTimeoutSteps
                mvarResTimeoutMs = CShort((value - CMeterHDW.ResTimeoutMin) / myStep) * myStep + CMeterHDW.ResTimeoutMin
            End If
        End Set
    End Property

    Public Property MaxResistance As Single
        Get
            MaxResistance = mvarMaxResistance
        End Get
        Set(value As Single)
            ' Anything below 200 is ignored silently.
            If value >= 200 Then mvarMaxResistance = value
        End Set
    End Property

    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            TestNotAvailable = gTestNotAvailable(Me)
        End Get
    End Property

    Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        ' Ridx counts from 1, so result 1 takes the first colour and the palette wraps once Ridx
        ' passes its length.
        cl = VividColors((Ridx - 1) Mod VividColors.Length)
        LineType = 9
    End Sub
    ''' <summary>
    ''' The second argument of each parameter is the property's name as a string and must match the
    ''' property it refers to.
    ''' </summary>
    Sub New()
        MyBase.New()
        Try
            Cycles = 1
            RegisterResults2(myNV)
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Cycles.GetType))
            colParameters.Add(New clsTestParam("Cycle Delay (ms)", "DelayBetweenCycles", Me, DelayBetweenCycles.GetType, True, True))
            colParameters.Add(New clsTestParam("Timeout (ms)", "ResTimeout", Me, ResTimeout.GetType))
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub


    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        CheckRecords = GenericCheckRecords(NewDBase, myTableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        MyBase.RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            ContainsGraph = -1
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            ContainsResultPerCycle = False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            DualChannelCapable = ((False))
        End Get
    End Property
    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            FeatureVector = 115
        End Get
    End Property
    ''' <summary>
    ''' After this dbPTR is Nothing, so RestoreParameters and StoreParameters do nothing until
    ''' SetDBase runs again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(dbPTR, myTableName)
        PreConditioning.DeleteStressFromDB()
        dbPTR = Nothing
    End Sub
    Public Overrides Sub RestoreParameters()
        Dim RS As OleDb.OleDbDataReader
        Try
            If dbPTR Is Nothing Then Exit Sub
            dbPTR.Open()
            Dim oCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM " & myTableName & _
                " WHERE Setup=" & CStr(Setup))
            oCmd.Connection = dbPTR
            With oCmd
                .ExecuteScalar()
                RS = .ExecuteReader()
                ' No row for this Setup yet: one is inserted holding only Setup, and the SELECT is
                ' read again so the remaining columns come from the table's defaults.
                If (Not RS.Read()) Then
                    RS.Close()
                    Dim oCmdI As OleDb.OleDbCommand = New OleDb.OleDbCommand( _
                        "INSERT INTO " & myTableName & " (Setup) VALUES (" & CStr(Setup) & ")", dbPTR)
                    oCmdI.ExecuteNonQuery()
                    .ExecuteNonQuery()
                    RS = .ExecuteReader()
                    RS.Read()
                End If
            End With

            ' MaxRes goes straight into the field, so the 200 minimum of the MaxResistance setter
            ' is not applied here.
            If Not RS Is Nothing Then
                Cycles = RS.Item("Cycles")
                PlotMode = RS.Item("PlotMode")
                DelayBetweenCycles = RS.Item("DelayBetweenCycles")
                mvarMaxResistance = RS.Item("MaxRes")
            End If
            PreConditioning.RestoreParameters(TestID, Setup)
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            ' Closes the connection on every path, including after an exception.
            If dbPTR IsNot Nothing AndAlso dbPTR.State <> ConnectionState.Closed Then dbPTR.Close()
        End Try
    End Sub
    Public Overrides Sub RunTest()
        Dim SampleRow As DataRow

        Dim sw = New Quasi97.CStopWatchMM

        Dim iSample As Integer
        Dim iSampleCap As Single
        Dim iRes As Single, CurRefCap As Single
        Dim [iS] As Short, nSAmplesusedForGettingCapacitance As Short
        Dim Head As Short, BitMask, ResBitmask As Short, ErrCode, CapPresent As Short
        Dim EnabledStressPresents As Boolean = Nothing
        Dim RTmeasure As New ResultNet

        Try
            ' The zero defaults let the capacitance column act as a running sum that later
            ' readings are added to.
            With RTmeasure.Data.Columns
                .Clear()
                .Add("Sample #", GetType(Short))
                .Add("Cap (nF)", GetType(Single)).DefaultValue = 0
                .Add("Res (MOhm)", GetType(Single)).DefaultValue = 0
            End With


            sw.Reset()
            If qst.OptionsParameters.AutoClearResults Then
                ClearResults(False)
            End If

            ' A negative head means nothing to measure; the Finally block still clears the status.
            If qst.QuasiParameters.CurrentHead < 0 Then
                Exit Sub
            End If
            qst.Normalization.InitTest2(TestID, -1)
            qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)

            SetStatusMessage("Running " & TestID)

            ' Inserting at index 0 makes this run the newest result, which is the index 0 that
            ' RaiseNewResultsAvailable reports.
            colResults.Insert(0, RTmeasure)

            With RTmeasure
                RTmeasure.AddParameters(colParameters)

                ' Stress parameters are stored and the stress is run before any measurement; they
                ' are restored after the loop.
                If PreConditioning.HasEnabledStressItems Then  ''not null add Stress Parameters
                    .AddStressParameters(PreConditioning, PreConditioning.ID)
                    PreConditioning.RunStress2(clsStress.StressMode.strStoreParams)
                    PreConditioning.RunStress2(clsStress.StressMode.strRunStress)
                    EnabledStressPresents = True
                End If

                .AddResult2(myNV.Cap, 0, 1, True)
                .AddResult2(myNV.res, 0, 1, True)
            End With

            If qst.QSTHardware.TesterConfig = 1 Then
                ' With TesterConfig 1 the head wraps into 0 to 3, e.g. head 5 becomes 1 and head
                ' -6 becomes 2.
                Head = Math.Abs(qst.QuasiParameters.CurrentHead) Mod 4
            Else
                Head = qst.QSTHardware.MRChannel
            End If


            ' One bit per head, e.g. head 2 gives 4, used for both resistance and capacitance
            ' selection.
            ResBitmask = 1 << Head
            BitMask = 1 << Head

            CMeterHDW.ResTimeout = mvarResTimeoutMs

            CapSW.Reset()
            ' The extra bit 16 is bit 4, and index 4 is then read back as the reference
            ' capacitance.
            CMeterHDW.StartMeasure(BitMask Or 16, 0, 0)
            If CMeterHDW.Present Then
                CMeterHDW.LoadResultsNew()
            End If

            ' Chunks per sample come from timing one measurement against a 500 ms window; if one
            ' measurement takes 125 ms, 500 / 125 gives 4 readings averaged per cycle, and
            ' anything over 1000 ms rounds to 0 and is raised to 1. A probe under 1 ms (no board
            ' answers) counts as 1 ms, so the count fits its Short.
            nSAmplesusedForGettingCapacitance = CShort(500.0F / Math.Max(CapSW.ElapsedTimems(), 1))
            If nSAmplesusedForGettingCapacitance < 1 Then nSAmplesusedForGettingCapacitance = 1

            ' A head reading under 100 sets that head's bit in CapPresent, which every later
            ' StartMeasure receives.
            If CMeterHDW.GetCapacitance(Head) < 100 Then CapPresent = CapPresent Or (1 << (Head And &HF))

            ' Scaled by 1000 to compare with the nF value from GetRefCapnF.
            iSampleCap = CMeterHDW.GetCapacitance(4) / 1000.0F
            CurRefCap = (CMeterHDW.GetRefCapnF() - iSampleCap)

            ' A deviation above 2% sets the error code, e.g. a 10 nF reference read as 10.3 gives
            ' 0.03; every stored value in the loop is then replaced by that code.
            If CMeterHDW.Present And (Math.Abs(1.0F - iSampleCap / CMeterHDW.GetRefCapnF()) > 0.02) Then
                MyMesgBox("Reference capacitor value changed signficantly [" & Math.Round(iSampleCap, 3) & " vs " & Math.Round(CMeterHDW.GetRefCapnF(), 3) & "]. The capacitance meter module may be broken. Please contact VELVOVO", MsgBoxStyle.OkCancel, "CMeterApp", Not VerifiedCalOnce)
                ErrCode = ErrCodeInfo.eTestInfo.ettTestGradingError
            End If

            For iSample = 0 To Cycles - 1
                If iSample > 0 Then
                    ' The delay runs only between cycles, never before the first.
                    GTimer.WaitDoEvents(DelayBetweenCycles)
                End If
                If AbortTest Then
                    Exit For
                End If

                SampleRow = RTmeasure.Data.Rows.Add((iSample + 1).ToString())
                CMeterHDW.StartMeasure(BitMask, ResBitmask, CapPresent)
                If CMeterHDW.Present Then
                    ' A failed load ends the whole cycle loop, leaving the current row as filled
                    ' so far.
                    If Not CMeterHDW.LoadResultsNew() Then
                        Exit For
                    End If
                End If
                If (BitMask And (1 << Head)) <> 0 Then
                    iSampleCap = CMeterHDW.GetCapacitance(Head) / 1000.0#
                    SampleRow.Item(1) = CSng(SampleRow.Item(1)) + iSampleCap
                End If
                If (ResBitmask And (1 << Head)) <> 0 Then
                    iRes = CMeterHDW.GetResistance(Head)
                    ' NaN is clamped to the ceiling only when the ceiling is positive; any reading
                    ' above it is clamped too, e.g. 350 with a ceiling of 200 becomes 200, and
                    ' negatives become 0.
                    If (mvarMaxResistance > 0 AndAlso Single.IsNaN(iRes)) Or iRes > mvarMaxResistance Then
                        iRes = mvarMaxResistance
                    End If
                    If iRes < 0 Then
                        iRes = 0
                    End If
                    SampleRow.Item(2) = iRes
                    If ErrCode <> 0 Then SampleRow.Item(2) = ErrCode
                End If

                ' The first reading was taken with the resistance measurement, so this loop adds
                ' the rest; with a count of 1 it runs no passes.
                For [iS] = 2 To nSAmplesusedForGettingCapacitance
                    'take 500 ms chunk
                    CMeterHDW.StartMeasure(BitMask, 0, CapPresent)
                    If CMeterHDW.Present Then
                        If Not CMeterHDW.LoadResultsNew() Then
                            Exit For
                        End If
                    End If
                    iSampleCap = CMeterHDW.GetCapacitance(Head) / 1000.0F
                    SampleRow.Item(1) = CSng(SampleRow.Item(1)) + iSampleCap
                Next
                If ErrCode <> 0 Then
                    SampleRow.Item(1) = ErrCode
                Else
                    ' Turns the sum into a mean, e.g. four readings summing 40 give 10 nF.
                    SampleRow.Item(1) = CSng(SampleRow.Item(1)) / nSAmplesusedForGettingCapacitance
                End If
                ' Progress is taken before the cycle counts as done, so the last of 4 cycles
                ' reports 0.75.
                qst.QstStatus.ProgressDual(Me) = 1.0F * iSample / Cycles

                ' PlotMode shifts the plot selector passed with each new row.
                RaiseNewDataAvailable(colResults.Count, 1 + PlotMode, -1, 0)
            Next iSample
            If EnabledStressPresents Then
                PreConditioning.RunStress2(clsStress.StressMode.strrestoreparams)
                EnabledStressPresents = False
            End If

            ' Statistics, normalization and grading run once, over all rows collected.
            RTmeasure.CalcStats2(True, 1)

            qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", RTmeasure)
            qst.GradingParameters.GradeTestNet2(Me, 0)

            RTmeasure.AddInfo2(Me, sw.ElapsedTimems() / 1000.0F, qst.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer() {0})
            RaiseNewInfoAvailable()

            ' Results are logged only when the run was not aborted and not in production mode.
            If Not qst.QuasiParameters.AbortTest Then
                If Not qst.QuasiParameters.ProductionMode Then
                    qst.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("clsCTestHd: RunTest", ex, ErrModID)
        Finally
            ' Clears the status on every path, including the early exit for a negative head.
            qst.QstStatus.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' PreConditioning is tied to this test's ID and Setup so its stored records follow this test.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(dbPTR, NewDBase)
        PreConditioning.OwnerTestID = TestID
        PreConditioning.OwnerSetupNumber = Setup
        PreConditioning.SetDBase(NewDBase, voidParam)
    End Sub

    Public Overrides Sub StoreParameters()
        Dim nm As DataTable = New DataTable
        Dim myCB As OleDb.OleDbCommandBuilder
        ' The adapter is built before the Nothing check; the check inside the Try decides whether
        ' anything is written.
        Dim oleDA As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM " & myTableName & _
            " WHERE Setup=" & CStr(Setup), dbPTR)
        myCB = New OleDb.OleDbCommandBuilder(oleDA)
        With myCB
            .QuotePrefix = "["
            .QuoteSuffix = "]"
        End With

        Try
            If dbPTR Is Nothing Then Exit Sub
            dbPTR.Open()

            ' The update command is generated from the SELECT, with names quoted in brackets.
            oleDA.UpdateCommand = myCB.GetUpdateCommand
            Dim nRows As Int16 = oleDA.Fill(nm)

            ' A row added here is new, so Update writes it as an insert rather than an update.
            If nRows = 0 Then
                'Empty data table
                nm.Rows.Add()
            End If
            With nm
                .Rows(0).Item("Setup") = Setup
                .Rows(0).Item("DelayBetweenCycles") = DelayBetweenCycles
                .Rows(0).Item("PlotMode") = PlotMode
                .Rows(0).Item("Cycles") = Cycles
                .Rows(0).Item("MaxRes") = mvarMaxResistance
            End With
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        End Try

        ' This block runs even when filling the table failed above, then saves the stress
        ' parameters.
        Try
            oleDA.Update(nm)
            PreConditioning.StoreParametersNew(TestID, Setup)

        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModID)
        Finally
            If dbPTR.State <> ConnectionState.Closed Then dbPTR.Close()
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            TestID = SharedTestID
        End Get
    End Property
    ''' <summary>
    ''' Stored with the setup and added to the plot selector in RunTest.
    ''' </summary>
    Public Property PlotMode As Short = 0
    Public Property DelayBetweenCycles As Short = 0

    ''' <summary>
    ''' Result names registered in the constructor and passed again to AddResult2 in RunTest; the
    ''' two must match.
    ''' </summary>
    Private Class nv
        Public Cap As String = "Capacitance (nF)"
        Public res As String = "Resistance (MOhm)"
    End Class
End Class
