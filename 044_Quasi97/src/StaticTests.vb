' Runs a configurable list of static tests and keeps their settings in an OLE DB database. Each
' row of the Tests table names a test and says whether it is enabled. RunTest sorts each enabled
' row into head, system or non-preamp tests, runs it against one shared StaticTestsCOM object, and
' copies that object's result matrix into a new ResultNet. SetDBase must run first:
' StoreParameters, RestoreParameters and RemoveRecord do nothing while the connection is Nothing.
' RestoreParameters ends by calling RegisterResults, so the result names always match the restored
' list. A preamp change stores the current list, switches PreampID, then restores.
#Region "Options and Imports"
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports PreampBaseNET
#End Region

Public Class StaticTests
    Inherits clsQSTTestNET
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so errors raised here can be traced to this class.
    ''' </summary>
    Private ErrModID As String = "StaticTests: "
    ''' <summary>
    ''' Created, but not opened, by SetDBase; each database method opens and closes it. RemoveRecord
    ''' sets it back to Nothing, which turns later store and restore calls into no-ops until
    ''' SetDBase runs again.
    ''' </summary>
    Private DbPtr As OleDb.OleDbConnection
    Public Shared sharedtestid As String = "Static Tests"
    Private Const DBTable As String = "Static"
    Private Const DBTableTests As String = "StaticTests"

#Region "Properties"

    Public Event RunTestInitiate()
    Public Event RunTestTerminate()
    Public Event PreampChanged()

    ''' <summary>
    ''' Declared WithEvents so sys_PreampChipChanged receives preamp changes; assigned in the
    ''' constructor and set to Nothing in Dispose.
    ''' </summary>
    Private WithEvents sys As clsSystem
    Private _Cycles As Short = 1
    ''' <summary>
    ''' Default of 10 equals the lower bound enforced by the Averages setter and by the clamp in
    ''' RunTest.
    ''' </summary>
    Private _Averages As Short = 10
    ''' <summary>
    ''' Nothing means "use the system default write frequency"; RunTest only overrides the system
    ''' value when this has a value.
    ''' </summary>
    Private _Frequency As Single? = 12.5
    ''' <summary>
    ''' Stress step run before the tests and restored afterwards; it is stored, restored and deleted
    ''' along with this test's records.
    ''' </summary>
    Public PreTest As New clsStress With {.ID = "PreConditioning"}
    ''' <summary>
    ''' Key for rows in the StaticTests table, so each preamp keeps its own test list for the same
    ''' setup.
    ''' </summary>
    Public PreampID As String = ""
    ''' <summary>
    ''' Column 0 holds the test name and column 1 the enable flag; the row position becomes
    ''' SortIndex when stored.
    ''' </summary>
    Public Tests As New DataTable
    Private _SmallDriveVoiceCoil As Boolean

    Public Property SmallDriveVoiceCoil() As Boolean
        Get
            Return _SmallDriveVoiceCoil
        End Get
        Set(ByVal value As Boolean)
            _SmallDriveVoiceCoil = value
        End Set
    End Property

    ''' <summary>
    ''' Setting True also flags TestSeq, when one exists; setting False only resets the base value.
    ''' </summary>
    Public Overloads Property RefreshLogHeader() As Boolean
        Get
            Return MyBase.RefreshLogHeader
        End Get
        Set(ByVal value As Boolean)
            MyBase.RefreshLogHeader = value
            If value Then
                If TestSeq IsNot Nothing Then
                    TestSeq.RefreshLogHeader = True
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property ColnonPreampTests() As clsCollection
        Get
            Return StaticsColnonPreampTests
        End Get
    End Property

    ''' <summary>
    ''' Nothing is accepted without checks; any other value must fall within the synthesizer's
    ''' min/max range. If ValidateItemExcep returns False, the previous value stays.
    ''' </summary>
    Public Property Frequency As Single?
        Get
            Return _Frequency
        End Get
        Set(ByVal value As Single?)
            If value Is Nothing Then
                _Frequency = value
            ElseIf ValidateItemExcep(value.Value, Synth.MinFreq, Synth.MaxFreq, "Write Frequency") Then
                _Frequency = value.Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepted range is 1 to 1000, so the CShort narrowing cannot overflow.
    ''' </summary>
    Public Overrides Property Cycles() As Integer
        Get
            Return _Cycles
        End Get
        Set(ByVal value As Integer)
            If ValidateItemExcep(value, 1, 1000, "Cycles") Then
                _Cycles = CShort(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Values outside 10 to 250 are rejected by ValidateItemExcep, and the old value is kept.
    ''' </summary>
    Public Property Averages() As Short
        Get
            Return _Averages
        End Get
        Set(ByVal value As Short)
            If ValidateItemExcep(value, 10, 250, "Averages") Then
                _Averages = value
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The columns get non-null defaults, so a row added without values reads "" and False.
    ''' Parameters are registered by property name. The nullable frequency is also registered with
    ''' DefaultParamSet so it can stay empty. RegisterResults is hooked to the
    ''' available-tests-changed event and unhooked in Dispose.
    ''' </summary>
    Public Sub New()
        With Tests.Columns
            .Add("Test", GetType(String))
            .Add("Enable", GetType(Boolean))
            .Item(0).AllowDBNull = False
            .Item(0).DefaultValue = ""
            .Item(1).AllowDBNull = False
            .Item(1).DefaultValue = False
        End With

        ' The table is still empty at this point; rows are only filled by RestoreParameters.
        Tests.Rows.Clear()

        Dim colpar = colParameters
        colpar.Add(New clsTestParam("Averages", "Averages", Me, _Averages.GetType, True, True, Nothing, Nothing))
        colpar.Add(New clsTestParam("Cycles", "Cycles", Me, _Cycles.GetType, True, True, Nothing, Nothing))
        ' AllowNull lets this parameter hold Nothing, matching the Frequency property.
        colpar.Add(New clsTestParam("Write Frequency (MHz)", "Frequency", Me, GetType(Single?), True, True, Nothing, Nothing) With {.AllowNull = True})
        If DefaultParamSet IsNot Nothing Then
            DefaultParamSet.RegisterNullableParams(colParameters)
        End If

        AddHandler gModMain.evNotifyStaticAvailableTestsChanged, AddressOf RegisterResults
        sys = SysParams
    End Sub

    ''' <summary>
    ''' Rebuilds colResultNames from a throwaway StaticTestsCOM object. For each enabled row, the
    ''' matching test's Initialize registers its result names on that object. The Implicit flags say
    ''' whether names count as head results (head and non-preamp tests) or system results (system
    ''' tests). Exceptions from a single test are swallowed so the other tests still register.
    ''' </summary>
    Public Sub RegisterResults()

        Dim Test As New StaticTestsCOM
        Dim TestNum As Short
        Dim TestTitle As String

        Try
            For TestNum = 0 To CShort(Tests.Rows.Count - 1)
                ' A DBNull name is replaced with "" before ClearBrackets reads it; the same guard
                ' appears in StoreParameters and InitTestTypes.
                If IsDBNull(Tests.Rows(CInt(TestNum))(0)) Then
                    Tests.Rows(CInt(TestNum))(0) = ""
                End If
                If CBool(Tests.Rows(CInt(TestNum))(1)) Then
                    TestTitle = ClearBrackets(Tests.Rows(CInt(TestNum))(0), True)
                    ' StaticTestType maps known preamp test titles to their category; any other
                    ' title is looked up in the non-preamp collection.
                    If StaticTestType.ContainsKey(TestTitle) Then
                        Try
                            Select Case StaticTestType.Item(TestTitle)
                                Case StaticTestEnum.tsklHead
                                    Test.ImplicitRegHdResultsNow = True
                                    Test.ImplicitRegSysResultsNow = False
                                    HSAUtils.colHdTests.Item(TestTitle).Initialize(Test)
                                Case StaticTestEnum.tsklSys
                                    Test.ImplicitRegHdResultsNow = False
                                    Test.ImplicitRegSysResultsNow = True
                                    HSAUtils.ColSystemTests.Item(TestTitle).Initialize(Test)
                            End Select
                        Catch ex As Exception
                        End Try
                    Else
                        Try
                            Test.ImplicitRegHdResultsNow = True
                            Test.ImplicitRegSysResultsNow = False
                            If StaticsColnonPreampTests.Contains(TestTitle) Then
                                StaticsColnonPreampTests.Item(TestTitle).initialize(Test)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next TestNum
        Catch ex As Exception
            ExceptionHandler("RegisterResults ", ex, ErrModID)
        End Try

        ' Applied before the copy below, so colResultNames receives the adjusted names.
        Test.FixOhmsInColResNames()

        'Update internal list of Results names
        colResultNames.Clear()
        ' The source collection is indexed from 1, and colResultNames is cleared above, so it ends
        ' up holding exactly these entries.
        With Test.colResultNames
            For TestNum = 1 To CShort(.Count)
                colResultNames.Add(CType(.Item(CObj(TestNum)), ResultName))
            Next TestNum
        End With


    End Sub

    ''' <summary>
    ''' Acts only when Setup is non-zero. The current list is stored under the old PreampID before
    ''' the ID changes; switching first would save the old list under the new preamp.
    ''' RestoreParameters then loads the new preamp's list, or builds a default one.
    ''' </summary>
    Private Sub sys_PreampChipChanged(ByRef Preamp As String) Handles sys.PreampChipChanged
        Try
            If Setup <> 0 Then
                StoreParameters()
                PreampID = TConfig.PreampIC.iD
                RestoreParameters()
                RaiseEvent PreampChanged()
            End If
        Catch ex As Exception
            ExceptionHandler("StaticTests:PreampChipChanged", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the normalized name if it is a known preamp test or matches the id of a non-preamp
    ''' test. Otherwise IsInvalid is set to True and the ClearBrackets(False) form of the name is
    ''' returned.
    ''' </summary>
    Private Function ValidateTest(ByVal TestName As String, ByRef IsInvalid As Boolean) As String
        Dim i As Short

        TestName = ClearBrackets(TestName, True)
        IsInvalid = False
        If StaticTestType.ContainsKey(TestName) Then
            ValidateTest = TestName
        Else
            ' The non-preamp collection is indexed from 1.
            For i = 1 To CShort(StaticsColnonPreampTests.Count)
                If StaticsColnonPreampTests.Item(i).id = TestName Then
                    ValidateTest = TestName
                    Exit Function
                End If
            Next i
            IsInvalid = True
            ValidateTest = ClearBrackets(TestName, False)
        End If
    End Function

    ''' <summary>
    ''' Opens its own connection to the given file and returns the Setup number of every row in the
    ''' Static table. An empty path returns an empty list. If an error occurs, the list holds
    ''' whatever was read before it, and the connection is still closed in Finally.
    ''' </summary>
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Dim db As New OleDb.OleDbConnection
        Dim cs As New OleDb.OleDbConnectionStringBuilder
        Dim TempCmd As OleDb.OleDbCommand
        Dim rs As OleDb.OleDbDataReader
        Dim RecArrayList As New List(Of Short)

        If NewDBase = "" Then Return RecArrayList

        Try
            cs.Provider = "Microsoft.ACE.OLEDB.12.0"
            cs.DataSource = NewDBase
            db.ConnectionString = cs.ConnectionString
            db.Open()
            TempCmd = New OleDb.OleDbCommand("SELECT * FROM Static", db)
            rs = TempCmd.ExecuteReader
            While rs.Read
                RecArrayList.Add(CShort(rs.Item("Setup")))
            End While

        Catch ex As Exception
            ExceptionHandler("CheckRecords ", ex, ErrModID)
        Finally
            If db.State <> ConnectionState.Closed Then db.Close()
        End Try

        Return RecArrayList
    End Function

    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        'Remove all stored results
        colResults.Clear()
        ' doRefreshPlot is passed on to the cleared event; RunTest passes False when
        ' auto-clearing.
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return eTestContainsGraph.NO
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            ' Matches the per-cycle columns (C1, C2, ...) that RunTest appends to each result.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 95
        End Get
    End Property

    ''' <summary>
    ''' Deletes this setup's rows from both tables; for StaticTests that covers every preamp's list.
    ''' Errors are shown as a message box, not passed to ExceptionHandler. The connection is then
    ''' dropped, and the stress record is deleted too.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        Dim cmd As OleDbCommand
        Dim objE As Exception

        If dbPtr IsNot Nothing Then
            cmd = New OleDbCommand("DELETE * FROM Static WHERE Setup=" & Setup, dbPtr)
            Try
                dbPtr.Open()
                cmd.ExecuteNonQuery()
                cmd.CommandText = "DELETE * FROM StaticTests WHERE Setup=" & Setup
                cmd.ExecuteNonQuery()
            Catch objE
                gUserMsgBox(objE.Message, MsgBoxStyle.Information, "Quasi 97", 0)
            Finally
                dbPtr.Close()
            End Try
            dbPtr = Nothing
            PreTest.DeleteStressFromDB()
        End If
    End Sub

    ''' <summary>
    ''' Reads the scalar settings for Setup straight into the fields, bypassing the setters'
    ''' validation. It then reads this preamp's test list in SortIndex order. If nothing is found,
    ''' it builds a default list of every known test, disabled. Stress settings, result names and
    ''' the restore event follow after the connection closes.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader
        Dim objE As Exception
        Dim y As Short
        Dim Invalid As Boolean

        If dbPtr IsNot Nothing Then
            Try
                cmd = New OleDbCommand("SELECT * FROM Static WHERE Setup=" & Setup.ToString, dbPtr)
                dbPtr.Open()
                rs = cmd.ExecuteReader
                If rs.Read Then
                    _Averages = CShort(rs.Item("Averages"))
                    _Cycles = CShort(rs.Item("Cycles"))
                    ' NullableFromDB handles a null database value, so a stored empty frequency
                    ' can come back as Nothing.
                    _Frequency = NullableFromDB(rs.Item("Frequency"), GetType(Single))
                    SmallDriveVoiceCoil = CBool(rs.Item("SmallDriveVoiceCoil"))
                    ExtRangeCapacitanceMeasure = CBool(rs.Item("ExtRangeCapMeasurement"))
                End If
                rs.Close()

                cmd.CommandText = "SELECT * FROM StaticTests WHERE Setup=" & Setup & " AND PreampID=? ORDER BY SortIndex"
                cmd.Parameters.Clear()
                ' Nothing is sent as "", the same as in StoreParameters, so stored and queried
                ' keys match.
                cmd.Parameters.AddWithValue("@PreampID", If(PreampID, ""))
                rs = cmd.ExecuteReader
                ' The table is cleared only when rows exist. With no stored list, the rows already
                ' in memory survive and are validated below.
                If rs.HasRows Then Tests.Rows.Clear()
                While rs.Read
                    Tests.Rows.Add(ClearBrackets(CStr(rs.Item("Test")), True), rs.Item("Enable"))
                End While

                'validate tests
                For Each r As DataRow In Tests.Rows
                    ' The Invalid flag is not checked. Unknown names stay in the list in their
                    ' ClearBrackets(False) form, and InitTestTypes later marks them unknown.
                    r(0) = ValidateTest(CStr(r(0)), Invalid)
                Next
                ' Default order: non-preamp tests first, then head tests, then system tests, all
                ' disabled.
                If Tests.Rows.Count = 0 Then
                    'Add new stuff
                    For y = 1 To CShort(StaticsColnonPreampTests.Count)
                        Tests.Rows.Add(StaticsColnonPreampTests.Item(y).iD, False)
                    Next y
                    If HSAUtils.colHdTests IsNot Nothing Then
                        For Each test As iPreampTest In HSAUtils.colHdTests.Values
                            Tests.Rows.Add(test.ID, False)
                        Next
                    End If
                    If HSAUtils.ColSystemTests IsNot Nothing Then
                        For Each test As iPreampTest In HSAUtils.ColSystemTests.Values
                            Tests.Rows.Add(test.ID, False)
                        Next
                    End If
                End If

            Catch objE
                ExceptionHandler("RestoreParameters ", objE, ErrModID)
            Finally
                If dbPtr.State <> ConnectionState.Closed Then dbPtr.Close()
            End Try
            ' Runs even if the database read failed, so result names and listeners are still
            ' refreshed.
            PreTest.RestoreParameters(TestID, Setup)
            RegisterResults()
            RaiseRestoreParams()
        End If
    End Sub

    ''' <summary>
    ''' Saves the system state, runs the pre-conditioning stress, then makes one pass, or two, over
    ''' the enabled tests. Each pass builds one ResultNet and grades, normalizes and logs it. The
    ''' Finally block restores the stress, write frequency, small-voice-coil flag, SystemChanged and
    ''' sensors, whether or not an exception occurred.
    ''' </summary>
    Public Overrides Sub RunTest()

        ' Small offset added to the DC source minimum when the bias is lowered for system-mode
        ' tests.
        Const WOClick As Double = 0.0001

        Dim testnum As Short
        Dim i As Short
        Dim chan As Short
        Dim testclock As New CStopwatchMM
        Dim Head As Short
        Dim saveSmallVC As Boolean
        Dim TestTypes As Byte()
        Dim needstidleytester As Boolean
        Dim needshdamolytester As Boolean

        Dim Repeated As Boolean
        Dim QstauxHeadNumber As Short
        Dim WriteBias As Single

        Dim j As Short
        Dim curPreampID As String
        Dim DoStaticTests As StaticTestsCOM
        Dim StaticTestsResult As Result
        Dim Res As New ResultNet
        Dim cellValue As Object

        Dim SaveSystemChanged As Boolean
        Dim SaveHDWFreq As Double

        Try
            CurHdw.SensorsEnabled = False
            RaiseEvent RunTestInitiate()

            NormParams.InitTest2(TestID, Setup)
            QstauxHeadNumber = Quasi.CurrentHead

            'determine if we should run and take the small VC driver case into account
            saveSmallVC = Dut.SmallDriveVoiceCoil
            Dut.SmallDriveVoiceCoil = SmallDriveVoiceCoil
            'do adaptive single criteria retest
            NormParams.GetAdaptParam2(TestID, Setup, "", 0)
            ' Saved so the Finally block can put the system's values back after the run.
            SaveSystemChanged = sys.SystemChanged
            SaveHDWFreq = sys.DefaultWriteFrequency
            If Frequency.HasValue Then sys.DefaultWriteFrequency = Frequency.Value
            ' Parameters are stored before the stress runs so that strrestoreparams in Finally can
            ' return them.
            PreTest.RunStress2(clsStress.StressMode.strStoreParams)
            PreTest.RunStress2(clsStress.StressMode.strRunStress)

            ' Argument order matters. The first flag receives sten, which is set by system and
            ' non-preamp tests. The second receives hden, which is set by head and non-preamp
            ' tests.
            InitTestTypes(TestTypes, needshdamolytester, needstidleytester)
            ' Outside production mode, with system-level tests enabled and a static head present,
            ' the first pass runs at head -1 (system). The saved head is clamped to 0. Example:
            ' start on head 2; pass 1 runs at -1, then the end of the loop returns to head 2 and
            ' repeats if head tests exist; pass 2 runs the head tests and stops.
            If Not Quasi.ProductionMode And needshdamolytester And TConfig.Feat.HasStaticHead = True Then 'HDA
                Quasi.CurrentHead = -1
                Me.RefreshLogHeader = True
                If QstauxHeadNumber < 0 Then
                    QstauxHeadNumber = 0
                End If
            End If

            If OptParams.AutoClearResults Then
                'delete the last available results
                ClearResults(doRefreshPlot:=False)
            End If

            'START Loop
            Do

                ' A fresh COM object each pass, so results from the first pass do not mix into the
                ' second.
                DoStaticTests = New StaticTestsCOM With {.Cycles = Cycles, .Average = Averages,
                                                               .SmallDriveVoiceCoil = SmallDriveVoiceCoil,
                                                               .Frequency = If(Frequency, sys.DefaultWriteFrequency)}

                StaticTestsResult = InitComResult()
                ' Rows start empty (upper bound -1) and the tests append them; columns run 0 to
                ' 7+Cycles. Example: with Cycles 3, there are columns 0 to 10, where 8 to 10 are
                ' the per-cycle values.
                StaticTestsResult.Results.[ReDim](0, -1, 0, 7 + Cycles)
                DoStaticTests.colResults.Add(StaticTestsResult)

                Dut.ExtendedCapGNDRange = ExtRangeCapacitanceMeasure

                Repeated = False
                testclock.Reset()

                Res = New ResultNet

                ' Fields restored from the database skip validation, so this enforces the minimum
                ' of 10 at run time.
                If _Averages < 10 Then _Averages = 10

                Res.AddParameters(colParameters)
                Res.AddStressParameters(PreTest, PreTest.ID)

                ' The newest result goes to index 0, which is the index passed to
                ' RaiseNewResultsAvailable and LogResults2.
                colResults.Insert(0, Res)

                Head = Quasi.CurrentHead

                ' Head -1 means system mode, where the preheat timer is stopped instead of joined.
                If Head <> -1 Then
                    gModMain.PreHeatTimerJoin()
                Else
                    Quasi.StopPreHeatTimer()
                End If

                WriteBias = CurHdw.GetReadBias(CurHdw.MRChannel)
                ' In system mode, a bias above the DC source maximum is lowered to the minimum
                ' plus WOClick for the tests, then put back after the loop.
                If Head = -1 And WriteBias > ChanMan.DCChannel.SRC.Max Then
                    CurHdw.SetBias(CurHdw.MRChannel, CSng(ChanMan.DCChannel.SRC.Min + WOClick))
                End If
                For testnum = 0 To CShort(Tests.Rows.Count - 1)
                    ' TestTypes shares row indexes with Tests because InitTestTypes built it from
                    ' the same table. Head tests run only when a head is selected and system tests
                    ' only at head -1. Non-preamp tests run on every pass, and unknown types match
                    ' no case.
                    If CBool(Tests.Rows(CInt(testnum))(1)) AndAlso Tests.Rows(testnum)(0) <> "" Then
                        If AbortTest Then Exit For
                        curPreampID = CStr(Tests.Rows(testnum)(0))
                        Try
                            Select Case TestTypes(testnum)
                                Case StaticTestEnum.tsklHead
                                    If Head <> -1 Then
                                        HSAUtils.colHdTests(curPreampID).Execute(DoStaticTests)
                                    End If
                                Case StaticTestEnum.tsklSys
                                    If Head = -1 Then
                                        HSAUtils.ColSystemTests(curPreampID).Execute(DoStaticTests)
                                    End If
                                Case StaticTestEnum.tsklNonPreamp
                                    StaticsColnonPreampTests.Item(curPreampID).Execute(DoStaticTests)
                            End Select

                        Catch Objex As Exception
                            ExceptionHandler("DoRunTest " & curPreampID, Objex, ErrModID)
                        End Try
                        ' Progress is measured after a row finishes. Example: finishing row index
                        ' 2 of 4 rows reports 0.5.
                        gStatus(Me) = CSng(testnum / Tests.Rows.Count) 'Fraction of total tests we are doing
                    End If
                Next
                If Head = -1 And WriteBias > ChanMan.DCChannel.SRC.Max Then
                    CurHdw.SetBias(CurHdw.MRChannel, WriteBias)
                End If

                'Append results columns
                For i = CShort(Res.Results.Columns.Count) To CShort(StaticTestsResult.Results.UpperBound(2))
                    Res.Results.Columns.Add("C" & CStr(i - 7), GetType(String))
                Next i

                For testnum = 0 To CShort(StaticTestsResult.Results.UpperBound(1))
                    'print the result in the first column!
                    j = CShort(1)
                    curPreampID = ""
                    ' Makes row keys unique. If a name already exists, it is prefixed "[2] ", then
                    ' "[3] ", and so on; a second "Res" becomes "[2] Res".
                    Do While Res.Results.Rows.Contains(curPreampID & StaticTestsResult.Results.value(testnum, 0))
                        j += 1S
                        curPreampID = "[" & CStr(j) & "] "
                    Loop
                    Res.Results.Rows.Add(New Object() {curPreampID & StaticTestsResult.Results.value(testnum, 0)})

                    For chan = 1 To StaticTestsResult.Results.UpperBound(2)
                        cellValue = StaticTestsResult.Results.value(testnum, chan)
                        ' Empty matrix cells become "" so no Nothing lands in the table.
                        If cellValue Is Nothing Then
                            Res.Results.Rows(testnum)(chan) = ""
                        Else
                            Res.Results.Rows(testnum)(chan) = cellValue
                        End If
                    Next chan
                Next testnum

                ' When flagged, "(Ohms)" in row names is rewritten to "(Ohm)", ignoring case.
                If StaticTestOhmsDetected Then
                    For testnum = 0 To CShort(Res.Results.Rows.Count - 1)
                        curPreampID = CStr(Res.Results.Rows(CInt(testnum))(0))
                        Res.Results.Rows(CInt(testnum))(0) = modParser.Replace(curPreampID, "(Ohms)", "(Ohm)", StringComparison.InvariantCultureIgnoreCase)
                    Next
                End If

                Res.CalcStats2(False, 1)
                NormParams.AddResultforRecordNET2(TestID, Setup, "", Res)
                GradeParams.GradeTestNet2(Me, 0)
                ' The stopwatch gives milliseconds, so dividing by 1000 yields seconds.
                Res.AddInfo2(Me, testclock.ElapsedTimems / 1000, Quasi.CurInfo)

                'restore the system settings
                sys.SystemChanged = SaveSystemChanged
                ' An aborted pass is neither published nor logged, but it is still graded and
                ' stored above.
                If Not Quasi.AbortTest Then
                    RaiseNewInfoAvailable()
                    RaiseNewResultsAvailable({0})
                    If Quasi.ProductionMode = False Then
                        Quasi.LogResults2(Me, 0, 1, 1, True)

                        SaveSystemChanged = False

                    End If
                End If

                'restore QSTAuxstate
                If Quasi.ProductionMode = False And Quasi.CurrentHead <> QstauxHeadNumber Then
                    Quasi.CurrentHead = QstauxHeadNumber
                    Me.RefreshLogHeader = True
                    If needstidleytester Then Repeated = True
                End If

            Loop While Repeated
            RaiseEvent RunTestTerminate()

        Catch Objex As Exception
            ExceptionHandler("RunTest", Objex, ErrModID)
        Finally
            PreTest.RunStress2(clsStress.StressMode.strrestoreparams)
            sys.DefaultWriteFrequency = CSng(SaveHDWFreq)
            'Restore Hdw settings
            Dut.SmallDriveVoiceCoil = saveSmallVC
            sys.SystemChanged = SaveSystemChanged
            CurHdw.SensorsEnabled = True
        End Try
    End Sub

    ''' <summary>
    ''' An empty path leaves the current connection unchanged. Otherwise a new connection string is
    ''' built, but the connection stays closed. The stress object gets this test's ID, setup and the
    ''' same database file, and PreampID is taken from the current configuration.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            Dim db As New OleDb.OleDbConnectionStringBuilder()
            If NewDBase = "" Then Exit Sub

            dbPtr = New OleDb.OleDbConnection
            db.Provider = "Microsoft.ACE.OLEDB.12.0"
            db.DataSource = NewDBase
            dbPtr.ConnectionString = db.ConnectionString


            PreTest.OwnerTestID = Me.TestID
            PreTest.OwnerSetupNumber = Me.Setup
            PreTest.SetDBase(NewDBase, Nothing)
            PreampID = TConfig.PreampIC.iD

        Catch ex As Exception
            ExceptionHandler("SetDBase ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the single Static row for this setup. It deletes and re-inserts only this preamp's
    ''' test rows, so other preamps' lists for the setup are kept. Each row's position is saved as
    ''' SortIndex so RestoreParameters reproduces the order. The stress parameters are stored
    ''' afterwards.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        Dim cmd As OleDb.OleDbCommand
        Dim x As Short
        Dim objE As Exception

        If dbPtr IsNot Nothing Then
            Try
                cmd = New OleDb.OleDbCommand("DELETE * FROM Static WHERE Setup=" & Setup.ToString, dbPtr)
                dbPtr.Open()
                cmd.ExecuteNonQuery()
                cmd.CommandText = "INSERT INTO Static (Averages, Cycles, Frequency, Setup, SmallDriveVoiceCoil, ExtRangeCapMeasurement) " &
                    "VALUES (" & _Averages.ToString & "," & _Cycles.ToString & "," & NullableToDB(_Frequency) & "," & Setup.ToString & "," &
                    SmallDriveVoiceCoil.ToString & "," & ExtRangeCapacitanceMeasure.ToString & ")"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "DELETE * FROM StaticTests WHERE Setup=" & Setup & " AND PreampID=?"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@PreampID", If(PreampID, ""))
                cmd.ExecuteNonQuery()
                For x = 0 To CShort(Tests.Rows.Count - 1)
                    If IsDBNull(Tests.Rows(CInt(x))(0)) Then
                        Tests.Rows(CInt(x))(0) = ""
                    End If
                    ' OLE DB parameters are matched by position, so the two AddWithValue calls
                    ' must follow the ? order: PreampID first, then Test.
                    cmd.CommandText = "INSERT INTO StaticTests (Setup,PreampID,Test,Enable,SortIndex) VALUES (" & Setup.ToString & ",?,?, " & Tests.Rows(x)(1) & ", " & x.ToString & ")"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@PreampID", If(PreampID, ""))
                    cmd.Parameters.AddWithValue("@Test", ClearBrackets(Tests.Rows(x)(0), True))
                    cmd.ExecuteNonQuery()
                Next x
            Catch objE
                ExceptionHandler("StoreParameters ", objE, ErrModID)
            Finally
                If dbPtr.State <> ConnectionState.Closed Then dbPtr.Close()
            End Try
            PreTest.StoreParametersNew(TestID, Setup)
        End If

    End Sub

#Region "Overridden Properties"
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return sharedtestid
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Fills TestTypes with one category per row. Rows that are disabled or have an empty name keep
    ''' the array's default of 0. The first flag is set by system and non-preamp tests, the second
    ''' by head and non-preamp tests; neither is reset to False here.
    ''' </summary>
    Private Sub InitTestTypes(ByRef TestTypes As Byte(), ByRef sten As Boolean, ByRef hden As Boolean)
        Dim TestNum As Short
        Dim Test As StaticTestEnum
        Dim Ex As Exception
        Dim TestTitle As String
        ' Sized to the row count so that RunTest can index it by row number.
        ReDim TestTypes(Tests.Rows.Count - 1)
        For TestNum = 0 To CShort(Tests.Rows.Count - 1)
            If IsDBNull(Tests.Rows(CInt(TestNum))(0)) Then
                Tests.Rows(CInt(TestNum))(0) = ""
            End If
            If Tests.Rows(CInt(TestNum))(1) And (CStr(Tests.Rows(CInt(TestNum))(0)) <> "") Then
                TestTitle = ClearBrackets(Tests.Rows(CInt(TestNum))(0), True)
                If StaticTestType.ContainsKey(TestTitle) Then
                    Test = StaticTestType.Item(TestTitle)
                    Select Case Test
                        Case StaticTestEnum.tsklHead
                            TestTypes(CInt(TestNum)) = CByte(StaticTestEnum.tsklHead)
                            hden = True
                        Case StaticTestEnum.tsklSys
                            TestTypes(CInt(TestNum)) = CByte(StaticTestEnum.tsklSys)
                            sten = True
                    End Select
                Else
                    Try
                        ' A title missing from the collection throws; the row is then marked
                        ' unknown, reported, and the loop moves on.
                        TestTitle = CStr(StaticsColnonPreampTests.Item(TestTitle).iD)
                        TestTypes(CInt(TestNum)) = CByte(StaticTestEnum.tsklNonPreamp)
                        sten = True : hden = True
                    Catch Ex
                        TestTypes(CInt(TestNum)) = CByte(StaticTestEnum.tsklUnknown)
                        ExceptionHandler(" Could not find test " & TestTitle & " anywhere. ", Ex, ErrModID)
                    End Try

                End If
            End If
        Next TestNum
    End Sub

    ''' <summary>
    ''' Releases sys, which detaches its event handler, and unhooks RegisterResults before the base
    ''' class disposes.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        sys = Nothing
        RemoveHandler gModMain.evNotifyStaticAvailableTestsChanged, AddressOf RegisterResults
        MyBase.dispose(disposing)
    End Sub

    ''' <summary>
    ''' Stored in the ExtRangeCapMeasurement column and copied to Dut.ExtendedCapGNDRange at the
    ''' start of each pass.
    ''' </summary>
    Public Property ExtRangeCapacitanceMeasure As Boolean = False



End Class
