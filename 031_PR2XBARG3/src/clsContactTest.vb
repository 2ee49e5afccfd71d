' Measures contact resistance on up to four channels (Reader, Aux, ELG A, ELG B) and persists its
' settings per Setup in a database table. For each enabled channel and cycle, RunTest switches the
' bar multiplexer to a four-point and then a two-point path and stores the two-point minus
' four-point reading in that channel's column. It then reports the minimum and maximum over all
' cells and hands the result to normalization, grading and logging. RestoreParameters and
' StoreParameters share the Dbptr connection, and RestoreParameters calls StoreParameters when it
' has to create the row. Mux address, gain and ELG pin routing are captured before measuring and
' put back afterwards.
Imports System.Data.OleDb

Public Class clsContactTest
    Inherits Quasi97.clsQSTTestNET
    Const Errmodid As String = "clsProbeContact: "
    Private myNV As New NV

    ''' <summary>
    ''' Result names, registered by the constructor through RegisterResults2 and reused by RunTest
    ''' in AddResult2, so both places always use identical strings.
    ''' </summary>
    Private Class NV
        Public Rd As String = "Reader (Ohm)"
        Public aux As String = "Aux (Ohm)"
        Public ea As String = "ELG A (Ohm)"
        Public eb As String = "ELG B (Ohm)"
        Public minc As String = "Minimum Contact (Ohm)"
        Public maxc As String = "Maximum Contact (Ohm)"
    End Class

    Dim Dbptr As OleDbConnection
    Dim myTable As String = "2xBarG3_Contact"
    ''' <summary>
    ''' Indexes 0 to 3 mean Reader, Aux, ELG A and ELG B, matching TestTypes and the cases in
    ''' SelectMux. TestGains 0 keeps the gain in use before the test, 1 selects gain 4, and n &gt; 1
    ''' selects n - 2.
    ''' </summary>
    Public TestEnable(3) As Boolean
    Public TestGains(3) As Byte
    Private mvarAverages As Short
    Private mvarCycles As Short

    Public Shared sharedTestID As String = "Contact Test"

    Public Property Averages() As Short
        Get
            Averages = mvarAverages
        End Get
        Set(ByVal Value As Short)
            ' The value is kept only when ModTests.ValidateItem accepts it against the bounds 10
            ' and 255. Otherwise the previous Averages stays.
            If ModTests.ValidateItem(Value, 10, 255, "Averages") Then
                mvarAverages = Value
            End If
        End Set
    End Property

    Public Overrides Property Cycles() As Integer
        Get
            Cycles = mvarCycles
        End Get
        Set(ByVal Value As Integer)
            ' Large values are clamped before the narrowing to Short so the conversion cannot
            ' overflow, e.g. 20000 becomes 16000.
            If Value > 16000 Then Value = 16000
            Dim tcyc As Short = Value
            If ModTests.ValidateItem(tcyc, 1, 16000, "") Then
                mvarCycles = tcyc
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            ' The test is unavailable only when hardware is present without the 2xBar G3
            ' parameters. With no hardware it reports available.
            TestNotAvailable = QST.QSTHardware.Present And Not QST.Barx2G3Parameters.Present
        End Get
    End Property

    Public Sub New()
        Try
            ' The parameter names must match the Cycles and Averages properties, which are reached
            ' through Me.
            colParameters.Add(New Quasi97.clsTestParam("Cycles", "Cycles", Me, GetType(Short), True, True))
            colParameters.Add(New Quasi97.clsTestParam("Averages", "Averages", Me, GetType(Short), True, True))
            RegisterResults2(myNV)
        Catch ex As Exception
            ExceptionHandler("New", ex, Errmodid)
        End Try
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        CheckRecords = GenericCheckRecords(NewDBase, myTable)
    End Function


    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)

        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            ContainsGraph = Quasi97.TestGraphCodes.CodeIndexNotAvail
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            ContainsResultPerCycle = False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            DualChannelCapable = False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return Quasi97.ECNFeatureCodes.Probe + Quasi97.ECNFeatureCodes.Preamp + Quasi97.ECNFeatureCodes.BarG3
        End Get
    End Property

    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, myTable)
    End Sub

    Public Overrides Sub RestoreParameters()
        ' Setup 0 has no stored record, so there is nothing to load.
        If Setup = 0 Then Exit Sub
        Dim Fix As Boolean
        Try
            If Dbptr Is Nothing Then Exit Sub
            Dbptr.Open()
            Dim Command As OleDbCommand = New OleDbCommand("SELECT * FROM " & myTable & _
                                                           " WHERE Setup=?")
            Command.Parameters.AddWithValue("Setup", Setup)
            Dim Reader As OleDbDataReader
            Command.Connection = Dbptr
            Command.ExecuteScalar()

            Reader = Command.ExecuteReader()
            ' When no row exists for this Setup, a row holding only the Setup key is inserted and
            ' re-read. The flag set below makes the method write the current values into that new
            ' row.
            If Not Reader.Read Then
                Reader.Close()
                Dim Command2 As OleDbCommand = New OleDbCommand("INSERT INTO " & myTable & _
                                                                " (Setup) VALUES (?)", Dbptr)
                Command2.Parameters.AddWithValue("Setup", Setup)
                Command2.ExecuteNonQuery()
                Command.ExecuteNonQuery()
                Reader = Command.ExecuteReader()
                Reader.Read()
                Fix = True
            End If
            If Not Reader Is Nothing Then
                Dim I As Integer
                ' The column names are built from the index: MeasureGain0..MeasureGain3 and
                ' Include0..Include3.
                For I = 0 To 3
                    TestGains(I) = Reader("MeasureGain" & I)
                    TestEnable(I) = Reader("Include" & I)
                Next
                ' The values are assigned through the properties, so the range checks and the
                ' 16000 clamp also apply to stored values.
                Averages = Reader("Averages")
                Cycles = Reader("Cycles")
            End If
            If Fix Then
                ' The reader and connection are closed first because StoreParameters opens Dbptr
                ' itself.
                Reader.Close()
                Dbptr.Close()
                StoreParameters()
            End If
        Catch ex As Exception
            ExceptionHandler("Restoreparameters", ex, Errmodid)
        Finally
            ' State is tested as a Boolean, so any state other than Closed (0) leads to Close.
            If Dbptr IsNot Nothing AndAlso Dbptr.State Then Dbptr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Warns when no resistor is connected and Ohm is 95 or less, but sets WhichOhm in every case.
    ''' </summary>
    Sub CheckRes(ByVal Whichohm As Short, ByVal Ohm As Single)
        With QST.Resistors
            If Not (.ResistorConnected Or Ohm > 95) Then
                MyMesgBox("You asked for a series resistance greater than the " & _
                " resistor in circuit - please upgrade ")
            End If
            .WhichOhm = Whichohm
        End With
    End Sub

    Public Overrides Sub RunTest()
        Dim MeasureTime As New Quasi97.CStopWatchMM
        Dim TT As Integer
        Dim cnt As Short
        Dim HDC As Short
        Dim SavedResGain As Short
        Dim SavedMRet As Short
        Dim upd As Boolean
        Dim SavedELG As Quasi97.cls2xBarG3.eELGPins
        Try
            ' Results are cleared for Setup 0 or when auto-clear is on. Otherwise the new result
            ' is inserted at index 0 ahead of older ones, so index 0 is always the current run.
            If Setup = 0 OrElse QST.OptionsParameters.AutoClearResults Then ClearResults(False)
            If Setup <> 0 Then QST.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
            Dim R As New Quasi97.ResultNet
            colResults.Insert(0, R)
            R.AddParameters(colParameters)

            MeasureTime.Reset()
            Dim NumTests As Short = 0
            ' Column 0 is the cycle number. Each enabled channel then gets one Single column, in
            ' index order, and curTT later addresses that column. Example: with Reader and ELG B
            ' enabled, the columns are Cycle, Reader, ELG B, and ELG B is written at curTT = 2.
            With R.Data.Columns
                .Clear()
                .Add("Cycle", GetType(Short))
                For cnt = 0 To UBound(TestEnable)
                    If TestEnable(cnt) Then
                        NumTests += 1
                        .Add(TestTypes(cnt), GetType(Single))
                    End If
                Next
            End With
            If TestEnable(0) Then
                R.AddResult2(myNV.Rd, 0, 1)
            End If
            If TestEnable(1) Then
                R.AddResult2(myNV.aux, 0, 1)
            End If
            If TestEnable(2) Then
                R.AddResult2(myNV.ea, 0, 1)
            End If
            If TestEnable(3) Then
                R.AddResult2(myNV.eb, 0, 1)
            End If

            ' This state is restored in Finally (mux, gain) and after each channel (ELG pins).
            ' SavedCombo is also the reader four-point mux address used by SelectMux.
            SavedCombo = QST.Barx2G3Parameters.MuxAddr
            SavedResGain = QST.Barx2G3Parameters.ResistanceGainSelect
            SavedMRet = QST.QSTHardware.MRChannel
            SavedELG = QST.Barx2G3Parameters.ELGPins(QST.Barx2G3Parameters.DACCHAN0 + SavedMRet)
            Dim curTT As Integer = 0
            ' RawData has 8 rows, two per channel: row 2*TT holds the four-point reading and row
            ' 2*TT+1 the two-point reading, one column per cycle.
            ReDim RawData(7, (Cycles - 1))

            For TT = 0 To UBound(TestEnable)
                If TestEnable(TT) Then
                    curTT += 1
                    ' Gain mapping example: TestGains 3 gives ResistanceGainSelect 1, and
                    ' TestGains 1 gives 4.
                    If TestGains(TT) = 1 Then
                        QST.Barx2G3Parameters.ResistanceGainSelect = 4
                    ElseIf TestGains(TT) > 1 Then
                        QST.Barx2G3Parameters.ResistanceGainSelect = TestGains(TT) - 1 - 1
                    Else
                        QST.Barx2G3Parameters.ResistanceGainSelect = SavedResGain
                    End If

                    ' For ELG A and ELG B, the ELG pins of the active DAC channel are routed to
                    ' PreA_Bar or PreB_Bar. Setting upd makes the loop put SavedELG back after
                    ' that channel.
                    If TT = 2 Then
                        QST.Barx2G3Parameters.ELGPins(QST.Barx2G3Parameters.DACCHAN0 + SavedMRet) = Quasi97.cls2xBarG3.eELGPins.PreA_Bar
                        upd = True
                    ElseIf TT = 3 Then
                        QST.Barx2G3Parameters.ELGPins(QST.Barx2G3Parameters.DACCHAN0 + SavedMRet) = Quasi97.cls2xBarG3.eELGPins.PreB_Bar
                        upd = True
                    End If

                    For cnt = 0 To Cycles - 1
                        SelectMux(True, TT)

                        Dim vRfour As Single = QST.ChannelManager.DCChannel.MeasureR(SavedMRet, Averages)
                        ' A failed reading (infinite or NaN) is reported and recorded as 0 so the
                        ' cycle still produces a value.
                        If Double.IsInfinity(vRfour) OrElse Double.IsNaN(vRfour) Then
                            MyMesgBox(TestTypes(TT) & ": 4-Pt measurement failed.  Possibly gain overloaded.")
                            vRfour = 0
                        End If

                        SelectMux(False, TT)

                        Dim vRTwo As Single = QST.ChannelManager.DCChannel.MeasureR(SavedMRet, Averages)
                        If Double.IsInfinity(vRTwo) OrElse Double.IsNaN(vRTwo) Then
                            MyMesgBox(TestTypes(TT) & ": 2-Pt measurement failed.  Possibly gain overloaded.")
                            vRTwo = 0
                        End If

                        ' The first enabled channel creates the rows, with a 1-based cycle number
                        ' in column 0. Later channels fill the same row cnt.
                        If R.Data.Rows.Count < cnt + 1 Then
                            R.Data.Rows.Add(New Object() {cnt + 1})
                        End If

                        ' Contact resistance is the two-point value minus the four-point value,
                        ' e.g. 12.5 - 10.0 = 2.5 Ohm.
                        R.Data.Rows(cnt)(curTT) = vRTwo - vRfour

                        RawData(2 * TT, cnt) = vRfour
                        RawData(2 * TT + 1, cnt) = vRTwo
                    Next
                    ' Listeners are notified once per channel, after all its cycles, with the
                    ' column just filled.
                    RaiseNewDataAvailable(colResults.Count, curTT, -1, curTT - 1)
                End If
                If upd Then QST.Barx2G3Parameters.ELGPins(QST.Barx2G3Parameters.DACCHAN0 + SavedMRet) = SavedELG
            Next

            ' The sentinels start at ±1e8. Every row of every data column (column 0 excluded) is
            ' scanned. With no channel enabled there are no data columns, so the sentinels
            ' themselves are reported.
            Dim minc As Single = 1.0E+08, maxc As Single = -1.0E+08

            R.CalcStats2(True, 1)
            With R.Data.Rows
                For cnt = 1 To R.Data.Columns.Count - 1
                    For HDC = 0 To .Count - 1
                        If minc > .Item(HDC)(cnt) Then minc = .Item(HDC)(cnt)
                        If maxc < .Item(HDC)(cnt) Then maxc = .Item(HDC)(cnt)
                    Next
                Next
            End With

            ' The values are rounded to two decimals, e.g. 2.456 becomes 2.46.
            R.AddResult2(myNV.minc, System.Math.Round(minc, 2), 1, False)
            R.AddResult2(myNV.maxc, System.Math.Round(maxc, 2), 1, False)

            ' Normalization always receives the result. Grading, field reset, events and logging
            ' happen only for a nonzero Setup, events are skipped on abort, and logging is skipped
            ' in production mode.
            QST.Normalization.AddResultforRecordNET2(TestID, Setup, "", R)
            If Setup <> 0 Then QST.GradingParameters.GradeTestNet2(Me, 0)
            R.AddInfo2(Me, MeasureTime.ElapsedTime / 1000, QST.QuasiParameters.CurInfo)
            If Setup <> 0 Then QST.QSTHardware.SetField(0, QST.SystemParameters.DefaultField)
            If Not QST.QuasiParameters.AbortTest And Setup <> 0 Then
                RaiseNewInfoAvailable()
                RaiseNewResultsAvailable(New Integer() {0})
                If Setup <> 0 Then
                    If Not QST.QuasiParameters.ProductionMode Then QST.QuasiParameters.LogResults2(Me, 0)
                End If
            End If

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, Errmodid)
        Finally
            ' This runs even after an exception, so mux and gain are back to their pre-test
            ' values. ELG pins are restored only inside the loop.
            QST.Barx2G3Parameters.MuxAddr = SavedCombo
            QST.Barx2G3Parameters.ResistanceGainSelect = SavedResGain
        End Try
    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(Dbptr, NewDBase)
    End Sub

    Public Overrides Sub StoreParameters()
        ' With Setup 0 or no connection, nothing is written.
        If Setup = 0 Or Dbptr Is Nothing Then Exit Sub
        Dim ts As New DataTable
        Dim Adap As New OleDbDataAdapter("SELECT * FROM " & myTable & _
                                                " WHERE Setup=?", Dbptr)
        Adap.SelectCommand.Parameters.AddWithValue("Setup", Setup)
        ' The command builder derives the update and insert commands from the SELECT. Bracket
        ' quoting keeps the column names usable.
        Dim Bldr As New OleDbCommandBuilder(Adap)
        Bldr.QuotePrefix = "["
        Bldr.QuoteSuffix = "]"
        Try
            Dbptr.Open()
            Adap.UpdateCommand = Bldr.GetUpdateCommand()
        Catch ex As Exception
            MyMesgBox(ex.Message)
        End Try
        Try
            ' When no row exists, an empty one is added and filled below, so Update inserts it
            ' instead of updating.
            If Adap.Fill(ts) = 0 Then
                ts.Rows.Add()
            End If
            ts.Rows(0)("Averages") = Averages
            ts.Rows(0)("Cycles") = Cycles
            ts.Rows(0)("Setup") = Setup
            For I = 0 To UBound(TestEnable)
                ts.Rows(0)("MeasureGain" & I) = TestGains(I)
                ts.Rows(0)("Include" & I) = TestEnable(I)
            Next
            Adap.Update(ts)
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, Errmodid)
        Finally
            If Dbptr.State Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID As String
        Get
            Return sharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Colors follow the data column index, 1 to 4 for the first to fourth enabled channel. Other
    ''' indexes leave cl unchanged, and LineType is always 9.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        Select Case dataColIDX
            Case 1
                cl = Drawing.Color.Blue
            Case 2
                cl = Drawing.Color.Red
            Case 3
                cl = Drawing.Color.Magenta
            Case 4
                cl = Drawing.Color.BlueViolet
        End Select
        LineType = 9
    End Sub

    ''' <summary>
    ''' The four-point reader path uses the mux address saved at test start. The two-point reader
    ''' path depends on the schematic revision read from EEPROM field 1: "D" or later (string
    ''' comparison) uses 231, earlier revisions use rd2pt.
    ''' </summary>
    Private Sub SelectMux(ByVal fourPt As Boolean, ByVal tt As Integer)
        Select Case tt
            Case 0
                If fourPt Then
                    QST.Barx2G3Parameters.MuxAddr = SavedCombo
                Else
                    If GetSchRev(QST.Barx2G3Parameters.BarInterfEE.EEGetField(1)) >= "D" Then
                        QST.Barx2G3Parameters.MuxAddr = 231
                    Else
                        QST.Barx2G3Parameters.MuxAddr = Quasi97.cls2xBarG3.MUXCOMBO.rd2pt
                    End If
                End If
            Case 1
                If fourPt Then
                    QST.Barx2G3Parameters.MuxAddr = Quasi97.cls2xBarG3.MUXCOMBO.DFH4PT
                Else
                    QST.Barx2G3Parameters.MuxAddr = Quasi97.cls2xBarG3.MUXCOMBO.DFH2PT
                End If
            Case 2
                If fourPt Then
                    QST.Barx2G3Parameters.MuxAddr = Quasi97.cls2xBarG3.MUXCOMBO.ELGA4PT
                Else
                    QST.Barx2G3Parameters.MuxAddr = Quasi97.cls2xBarG3.MUXCOMBO.ELGA2PT
                End If
            Case 3
                If fourPt Then
                    QST.Barx2G3Parameters.MuxAddr = Quasi97.cls2xBarG3.MUXCOMBO.ELGb4PT
                Else
                    QST.Barx2G3Parameters.MuxAddr = Quasi97.cls2xBarG3.MUXCOMBO.ELGB2PT
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Indexed like TestEnable. The names serve as result column names and in failure messages.
    ''' </summary>
    Dim TestTypes() As String = {"Reader", "Aux", "ELG A", "ELG B"}
    Dim SavedCombo As Short
    Public RawData(,) As Single

End Class
