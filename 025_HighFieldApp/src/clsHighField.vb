' Runs a high-field transfer-curve measurement: the magnetic field is stepped through a list of
' sweep ranges, and an amplitude is read at each step into one forward and one reverse column per
' cycle. CreateFieldArray turns the ranges into one ordered field list plus the two indices where
' the sweep changes direction. RunTest walks that list and folds it back into a table whose rows
' are sorted by field. After each cycle the columns are centered, and CalcTransferNew derives that
' cycle's results under the names held in nv. Sweep ranges, averages and cycles are kept per setup
' in an OLE DB table through SetDBase, StoreParameters and RestoreParameters; FieldSweepArr must
' hold at least one range before RunTest.
Option Strict Off
Option Explicit On

Imports Quasi97
Imports System.Drawing
Imports System.Windows.Forms
Imports CWAnalysisAdaptor
Imports Gigasoft.ProEssentials.Enums

Public Class clsHighField
    Inherits Quasi97.clsQSTTestNET


    Private Const ErrModID As String = "clsHighField"

    ''' <summary>
    ''' Each row of this table holds one sweep range, keyed by Setup and ordered by SortIndex.
    ''' </summary>
    Private Const tableName As String = "HighFieldTransfer"


    ''' <summary>
    ''' Set by SetDBase and opened only inside StoreParameters and RestoreParameters; RemoveRecord
    ''' sets it to Nothing, after which both return without touching the database.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection

    ''' <summary>
    ''' RunTest calls RunStress(1) once before the sweep, RunStress(3) at the start of each cycle
    ''' and RunStress(2) in its Finally block; its settings are stored and restored together with
    ''' this test's setup.
    ''' </summary>
    Public Stress As clsStress

    Private TotCurves As Short

    Private myNV As New nv()

    Public Shared SharedTestID As String = "High Field Transfer"

    ''' <summary>
    ''' Read count passed to every resistance, bias and amplitude read, and stored on every sweep
    ''' row.
    ''' </summary>
    Public Property Averages As Short

    ''' <summary>
    ''' Display names of the per-cycle results; New registers them and CalcTransferNew uses the same
    ''' strings as keys, so changing one renames the stored result.
    ''' </summary>
    Private Class nv
        Public BiasCur As String = "Bias Current (mA)"
        Public res As String = "Resistance (Ohm)"
        Public Min As String = "Min (uV)"
        Public Max As String = "Max (uV)"
        Public PkPkAmp As String = "Pk-Pk Amp (uV)"
        Public PkPkAsym As String = "Pk-Pk Asym (%)"
        Public BJ As String = "Barkh. Jump (uV/Oe)"
        Public BJPerc As String = "Barkh. Jump (%)"
        Public BJAt As String = "Barkh. Jump At (Oe)"
        Public Hyst As String = "Hysteresis (uV*Oe)"
        Public HystPerc As String = "Hysteresis (%)"
        Public MaxHyst As String = "Max Hyst (uV)"
        Public MaxHystAt As String = "Max Hyst At (Oe)"
        Public BiasPt As String = "Bias Point (%)"
        Public drr As String = "Delta R/R (%)"
        Public bAngle As String = "Bias Angle (Deg)"
    End Class


    ''' <summary>
    ''' One segment of the field sweep: from the previous enabled segment's end to swTo, in steps of
    ''' swInc, mirrored through zero for the negative sweep.
    ''' </summary>
    Public Class SweepRange

        Public Property swTo() As Single = 1000

        Public Property swInc() As Single = 1

        ''' <summary>
        ''' Bit value 1 puts the segment in the positive sweep and bit value 2 in the negative
        ''' sweep; the default 3 puts it in both and 0 skips it.
        ''' </summary>
        Public Property swdir() As Short = 3

    End Class

    ''' <summary>
    ''' Segments chain end to start, so they are listed by rising swTo; a segment whose swTo is
    ''' below the previous end still adds one point, because the Do loops run at least once.
    ''' </summary>
    Public FieldSweepArr As New List(Of SweepRange)

    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Flattens FieldSweepArr into the full field sequence: from 0 up to the positive limit and
    ''' back, down to the negative limit and back, then a final 0. RevSwStartIdx is where the
    ''' falling half of the positive loop begins, and ForwSwStartIDx is where the rising half of the
    ''' negative loop begins. Example with one segment (swTo=3, swInc=1, swdir=3): FieldArr =
    ''' 0,1,2,3,3,2,1,0,-1,-2,-3,-3,-2,-1,0, with RevSwStartIdx=4 and ForwSwStartIDx=11.
    ''' </summary>
    Public Sub CreateFieldArray(ByRef FieldArr() As Single, ByRef MaxNegField As Single, ByRef ForwSwStartIDx As Integer, _
                                ByRef RevSwStartIdx As Integer)

        Dim Idx, Iidx As Integer, curField, LastField As Single

        Dim ForwSweep As List(Of Single) = New List(Of Single)

        ' Thrown outside the Try, so it reaches the caller's handler; in RunTest this ends the run
        ' before any field is set.
        If FieldSweepArr.Count = 0 Then
            Throw New Exception("Field sweep items not set.")
        End If

        Try

            ' Minus the magnitude of the last segment's limit, e.g. -3 for swTo=3; RunTest drives
            ' the field there once before the first cycle.
            MaxNegField = -Math.Abs(FieldSweepArr(FieldSweepArr.Count - 1).swTo)

            Dim SingleSweep As List(Of Single) = New List(Of Single)

            curField = 0
            LastField = 0

            Dim BackSweep As List(Of Single)

            For Idx = 0 To FieldSweepArr.Count - 1


                ' A segment without bit value 1 adds nothing to the positive sweep and leaves
                ' LastField unchanged.
                If (FieldSweepArr(Idx).swdir And 1) = 0 Then

                    Continue For

                End If

                ' Only the first segment includes its start point 0; later segments start one step
                ' past the previous end, so the joint value is not repeated.
                If Idx = 0 Then
                    Iidx = 0
                Else
                    Iidx = 1
                End If

                curField = LastField + FieldSweepArr(Idx).swInc * Iidx

                ' Each value is computed as LastField + swInc*Iidx rather than by repeated
                ' addition, so rounding does not accumulate. The swInc/10 margin keeps swTo itself
                ' in the list when the product lands slightly above it.
                Do
                    SingleSweep.Add(curField)
                    Iidx += 1
                    curField = LastField + FieldSweepArr(Idx).swInc * Iidx

                Loop While curField <= FieldSweepArr(Idx).swTo + FieldSweepArr(Idx).swInc / 10

                LastField = FieldSweepArr(Idx).swTo


            Next

            ' Length of the rising part, which is also the index of the first point of the
            ' mirrored falling part appended next.
            RevSwStartIdx = SingleSweep.Count

            If SingleSweep.Count > 0 Then

                ForwSweep.AddRange(SingleSweep)

                ' Mirroring repeats the peak, so the positive loop holds each value twice, e.g.
                ' 3,3 at the top.
                SingleSweep.Reverse()
                ForwSweep.AddRange(SingleSweep)
            End If

            LastField = 0

            BackSweep = New List(Of Single)

            ' When a positive loop already returns to 0, the negative sweep starts one step below
            ' 0; without a positive loop it starts at 0 itself. The count is used as a Boolean
            ' here.
            If SingleSweep.Count Then
                Iidx = 1
            Else
                Iidx = 0
            End If

            For Idx = 0 To FieldSweepArr.Count - 1

                If (FieldSweepArr(Idx).swdir And 2) = 0 Then
                    Continue For
                End If

                If Idx > 0 Then
                    Iidx = 1
                End If

                ' The negative sweep reuses each segment's swInc and swTo, mirrored through zero.
                curField = LastField - FieldSweepArr(Idx).swInc * Iidx


                Do
                    BackSweep.Add(curField)
                    Iidx += 1
                    curField = LastField - FieldSweepArr(Idx).swInc * Iidx

                Loop While curField >= -FieldSweepArr(Idx).swTo - FieldSweepArr(Idx).swInc / 10

                LastField = -FieldSweepArr(Idx).swTo


            Next


            If BackSweep.Count > 0 Then
                ForwSwStartIDx = BackSweep.Count
                ForwSweep.AddRange(BackSweep)

                ' Index of the first point of the rising negative half, counted in the combined
                ' list.
                ForwSwStartIDx = ForwSweep.Count

                BackSweep.Reverse()

                ForwSweep.AddRange(BackSweep)

                ' Closes the loop at 0 only when a positive part exists; otherwise the reversed
                ' negative half already ends at 0.
                If SingleSweep.Count > 0 Then ForwSweep.Add(0)

            Else
                ' Without a negative part, 0 never matches the incremented point index in RunTest,
                ' so the sweep never switches back to the forward column.
                ForwSwStartIDx = 0
            End If


            FieldArr = ForwSweep.ToArray()


        Catch ex As IndexOutOfRangeException

            ExceptionHandler(ex, "CreateFieldArray", ErrModID)

        Catch ex As Exception

            ExceptionHandler(ex, "CreateFieldArray", ErrModID)

        End Try

    End Sub

    ''' <summary>
    ''' Registers Averages and Cycles as test parameters and the nv result names; FieldSweepArr
    ''' starts empty until RestoreParameters or a caller fills it.
    ''' </summary>
    Public Sub New()
        Try


            Stress = New clsStress
            Stress.ID = "Stress"


            FieldSweepArr.Clear()

            colParameters.Add(New clsTestParam("Averages", "Averages", Me, Me.Averages.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Me.Cycles.GetType, True, True, Nothing, Nothing))


            RegisterResults(Me.myNV)


        Catch ex As Exception
            ExceptionHandler(ex, "New", ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Nulls the DC offset of one MR channel. The offset is set to 0, the ADC source and the
    ''' channel's scope point are switched so the channel can be read, the reading is applied as a
    ''' negated offset, and the saved scope point is put back. Any channel other than 0 or 1 skips
    ''' both Select blocks, so the read uses setDC 0 and no scope point changes.
    ''' </summary>
    Private Sub AdjustOffset(ByVal MRChannel As Short)

        Dim setDC As Short
        Dim sPoint As Short
        Dim Value As Single

        With qst.QSTHardware
            .SetOffset(MRChannel, 0)

            Select Case MRChannel

                Case 0
                    sPoint = .ScopePoint1
                    .ADCSource = 0
                    .ScopePoint1 = 2 * 256 + 1

                    setDC = 1

                Case 1

                    sPoint = .ScopePoint2
                    .ADCSource = 1
                    .ScopePoint2 = 4 * 256 + 8

                    setDC = 0

            End Select

            Value = .HReadADC(setDC, 10, 50)


            ' A reading of 35 becomes an offset of -35, bringing the next reading near zero.
            .SetOffset(MRChannel, -Value)

            Select Case MRChannel

                Case 0
                    .ScopePoint1 = sPoint

                Case 1
                    .ScopePoint2 = sPoint

            End Select

        End With


    End Sub

    ''' <summary>
    ''' Opens the given file through the ACE OLE DB provider on its own connection (not Dbptr) and
    ''' returns the distinct Setup numbers in this test's table, in ascending order. An empty path
    ''' returns an empty list; on an error, the error is reported and the numbers read so far are
    ''' returned.
    ''' </summary>
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)

        Dim Dbase As OleDb.OleDbConnection
        Dim DbConnString As OleDb.OleDbConnectionStringBuilder = New OleDb.OleDbConnectionStringBuilder
        Dim Dbcommand As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim DbDReader As OleDb.OleDbDataReader

        Dim setList As New List(Of Short)

        If NewDBase <> "" Then

            Try

                Dbase = New OleDb.OleDbConnection

                DbConnString.Provider = "Microsoft.ACE.OLEDB.12.0"
                DbConnString.DataSource = NewDBase
                Dbase.ConnectionString = DbConnString.ConnectionString

                Dbase.Open()

                Dbcommand.CommandText = "SELECT DISTINCT Setup FROM " + tableName + " ORDER BY Setup"
                Dbcommand.Connection = Dbase

                DbDReader = Dbcommand.ExecuteReader
                While DbDReader.Read

                    setList.Add(DbDReader("Setup"))

                End While

                If (Dbase.State <> ConnectionState.Closed) Then Dbase.Close()

            Catch ex As Exception

                ExceptionHandler(ex, "CheckRecords ", ErrModID)

            Finally

                If DbDReader IsNot Nothing Then DbDReader.Close()
                If Dbase IsNot Nothing AndAlso Dbase.State <> ConnectionState.Closed Then Dbase.Close()

            End Try

        End If

        Return setList

    End Function

    ''' <summary>
    ''' Empties colResults first, then notifies listeners through the base class, passing
    ''' doRefreshPlot on.
    ''' </summary>
    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)

        colResults.Clear()

        MyBase.RaiseResultsCleared(doRefreshPlot)

    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return -1
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return True
        End Get
    End Property


    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 119
        End Get
    End Property

    ''' <summary>
    ''' Deletes this setup's rows and stress settings, then drops the connection so later Store and
    ''' Restore calls stop at their Nothing check.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, tableName)

        If Stress IsNot Nothing Then
            Stress.DeleteStressFromDB()
        End If

        Dbptr = Nothing

    End Sub

    ''' <summary>
    ''' Loads one SweepRange per row of the current setup, in SortIndex order. Averages and Cycles
    ''' are stored on every row, so the last row's values win. A setup with no rows first gets a row
    ''' holding only Setup and SortIndex 0, and the query is rerun, so a restored setup ends up with
    ''' at least one range.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim Dscmd As OleDb.OleDbCommand
        Dim DsReader As OleDb.OleDbDataReader

        If Dbptr Is Nothing Then Exit Sub

        Try

            ' Dbptr must be closed on entry; the Finally block closes it again whether or not an
            ' error occurs.
            Dbptr.Open()


            Dscmd = New OleDb.OleDbCommand("SELECT * FROM " + tableName + " WHERE Setup=" & CStr(Setup) & " ORDER BY SortIndex", Dbptr)


            DsReader = Dscmd.ExecuteReader

            If DsReader.HasRows = False Then

                DsReader.Close()

                Dim cmd As OleDb.OleDbCommand

                cmd = New OleDb.OleDbCommand("INSERT INTO " & tableName & " (Setup, SortIndex) VALUES (" & Setup.ToString & ",0)", Dbptr)

                cmd.ExecuteNonQuery()

                DsReader = Dscmd.ExecuteReader

            End If


            ' Cleared only after the query has succeeded, so an error before this point keeps the
            ' previous ranges.
            FieldSweepArr.Clear()

            While DsReader.Read

                Averages = DsReader("Averages")

                Cycles = DsReader("Cycles")

                Dim RangeItem As SweepRange

                RangeItem = New SweepRange
                RangeItem.swTo = DsReader("ToOe")

                RangeItem.swInc = DsReader("IncOe")

                RangeItem.swdir = DsReader("Dir")

                FieldSweepArr.Add(RangeItem)

            End While

            ' Stress settings are restored under the same test ID and setup number.
            Stress.RestoreParameters(TestID, Setup)

        Catch ex As Exception
            ExceptionHandler(ex, "Restore Parameters", ErrModID)
        Finally
            If (Dbptr.State <> ConnectionState.Closed) Then Dbptr.Close()
        End Try

    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)


        MyBase.GenericSetDBase(Dbptr, NewDBase)

        If Stress IsNot Nothing Then
            Stress.OwnerSetupNumber = Setup
            Stress.OwnerTestID = SharedTestID
            Stress.SetDBase(NewDBase, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Rewrites the setup's rows: all of them are deleted, then one row is inserted per SweepRange,
    ''' with SortIndex equal to its list position so that RestoreParameters reads them back in
    ''' order. Averages and Cycles are repeated on each row. With an empty FieldSweepArr no rows
    ''' remain, and the next restore inserts the placeholder row.
    ''' </summary>
    Public Overrides Sub StoreParameters()

        Dim i As Integer
        Dim Dscmd As OleDb.OleDbCommand
        Dim DsCommand As OleDb.OleDbCommand

        If Dbptr Is Nothing Then Exit Sub

        Try

            Dbptr.Open()

            Dscmd = New OleDb.OleDbCommand("DELETE * FROM " & tableName & " WHERE Setup=" & Setup.ToString, Dbptr)
            Dscmd.ExecuteNonQuery()

            DsCommand = New OleDb.OleDbCommand("", Dbptr)

            For i = 0 To FieldSweepArr.Count - 1

                ' Both Single values are formatted with the invariant culture, so the SQL literal
                ' uses '.' as the decimal separator whatever the system locale.
                DsCommand.CommandText = "INSERT INTO " & tableName & "(SortIndex,ToOe,IncOe,Averages,[Setup],Cycles,[Dir]) VALUES (" & i.ToString & ", " & FieldSweepArr(i).swTo.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & FieldSweepArr(i).swInc.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & CType(Averages, String) & ", " & CStr(Setup) & ", " & Cycles & ", " & FieldSweepArr(i).swdir.ToString & ")"

                DsCommand.ExecuteNonQuery()


            Next

            Stress.StoreParametersNew(TestID, Setup)


        Catch ex As Exception
            ExceptionHandler(ex, "Store Parameters", ErrModID)
        Finally
            If (Dbptr.State <> ConnectionState.Closed) Then Dbptr.Close()
        End Try

    End Sub


    Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property


    ''' <summary>
    ''' Runs Cycles sweeps of the full field list and writes each sweep into its own Forw/Rev column
    ''' pair of one result table, whose rows are shared by all cycles and sorted by field. For each
    ''' cycle: stress, resistance and bias reads at the present field, field set to 0, offset nulled
    ''' and a reference amplitude RevRes read, then the sweep, the centering step and
    ''' CalcTransferNew. The sensor state is saved here and put back in Finally.
    ''' </summary>
    Overrides Sub RunTest()


        Dim w As New CStopWatchMM()

        Dim FwdRes, preswitch_Volt As Single
        Dim RevRes, ampReading As Single
        Dim Idx As Integer
        Dim saturated, nearFull As Boolean
        Dim saveMRChannel As Short
        Dim saveSensiEnabled As Boolean
        Dim newResult As ResultNet

        Dim FwdSweepStart As Integer
        Dim RevSweepStart As Integer

        Dim dataIndex As Integer

        Dim FieldArr() As Single
        Dim FieldArrLen As Integer
        Dim MaxNegField As Single

        Dim CycleIdx As Short
        Dim halfRevSweep() As Single

        Dim cell As Single
        Dim AvVoltage As Single
        Dim biasVal As Single
        Dim preswitch_hreadamp As Single

        w.Reset()

        qst.QstStatus.Message = "Running High Field Transfer"

        Try


            ' The MR channel selected at the start is used for every read of the run.
            saveMRChannel = qst.QSTHardware.MRChannel

            saveSensiEnabled = qst.QSTHardware.SensorsEnabled
            qst.QSTHardware.SensorsEnabled = False

            If qst.OptionsParameters.AutoClearResults Then
                ClearResults(False)
            End If

            newResult = New ResultNet()

            With newResult.Data.Columns

                .Clear()

                .Add("Field (Oe)", GetType(Single))

                .Add("Forw (uV)", GetType(Single))

                .Add("Rev (uV)", GetType(Single))

                ' Column 0 is the field, followed by one Forw/Rev pair per cycle, so cycle k
                ' (counted from 0) uses columns 2k+1 and 2k+2; the sweep, the centering step and
                ' CalcTransferNew all rely on this layout.
                For Idx = 2 To Cycles

                    .Add("Forw" & Idx.ToString & " (uV)", GetType(Single))

                    .Add("Rev" & Idx.ToString & " (uV)", GetType(Single))

                Next

            End With

            For Idx = 2 To Me.Cycles

                newResult.Results.Columns.Add("C" & Idx.ToString)

            Next

            ' The new result is inserted at index 0, ahead of any earlier ones.
            colResults.Insert(0, newResult)


            CreateFieldArray(FieldArr, MaxNegField, FwdSweepStart, RevSweepStart)


            Dim listIdx As Integer


            ReDim halfRevSweep(UBound(FieldArr))

            Array.Copy(FieldArr, halfRevSweep, FieldArr.Length)

            Array.Reverse(halfRevSweep)


            Stress.RunStress(CType(1, Short))

            newResult.AddParameters(colParameters)

            For Idx = 0 To FieldSweepArr.Count - 1
                newResult.AddParameter("Field To " & Idx, FieldSweepArr(Idx).swTo)
                newResult.AddParameter("Field Inc " & Idx, FieldSweepArr(Idx).swInc)
            Next

            newResult.AddStressParameters(Stress, Stress.ID)


            ' Drives the field to the most negative sweep limit and back to 0 before the first
            ' cycle, so every run starts from the same field history.
            qst.QSTHardware.SetField(0, MaxNegField)

            qst.QSTHardware.SetField(0, 0)


            dataIndex = 0

            For CycleIdx = 0 To Cycles - 1

                ' Overall progress is the fraction of cycles done; Progress below tracks the
                ' position within the current sweep.
                qst.QstStatus.ProgressDual(Me) = CSng(CycleIdx) / CSng(Cycles)


                qst.QstStatus.Progress = 0

                Stress.RunStress(3)


                FwdRes = qst.QSTHardware.HReadRes(saveMRChannel, Averages, 0, 0, 0, 0, 0)

                biasVal = qst.QSTHardware.HReadBias(saveMRChannel, Averages) * 1000

                qst.QSTHardware.SetField(0, 0)

                AdjustOffset(saveMRChannel)


                PrepareForHreadAmp(saveMRChannel)

                RevRes = HReadAmp(saveMRChannel, Averages, saturated, nearFull)

                ' Rows needed equals the number of distinct fields, |RevSweepStart -
                ' FwdSweepStart|; in the 15-point example that is |4 - 11| = 7 rows, for -3
                ' through 3. Only the first cycle adds rows.
                While newResult.Data.Rows.Count < Math.Abs(RevSweepStart - FwdSweepStart)

                    newResult.Data.Rows.Add()

                End While

                dataIndex = 1 + 2 * CycleIdx

                ' With no positive part the sweep starts by descending, so it fills the Rev column.
                If RevSweepStart = 0 Then dataIndex += 1

                listIdx = 0

                ' Row of the first point (field 0): with a negative part it sits above the
                ' negative rows, e.g. 15 - 11 - 1 = 3; otherwise it is row 0.
                If FwdSweepStart <> 0 Then

                    FieldArrLen = FieldArr.Length - FwdSweepStart - 1

                Else

                    FieldArrLen = 0

                End If

                ' listIdx walks FieldArr while FieldArrLen is the table row. The row rises in the
                ' Forw column and falls in the Rev column, so each field lands on the same row in
                ' both. In the example, rows 3..6 get 0..3 in Forw, rows 6..0 get 3..-3 in Rev,
                ' and rows 0..3 get -3..0 in Forw again.
                While listIdx < FieldArr.Length

                    AvVoltage = 0
                    preswitch_Volt = AvVoltage
                    AvVoltage = FieldArr(listIdx)
                    qst.QSTHardware.SetField(0, AvVoltage)

                    Dim rrow As DataRow = newResult.Data.Rows(FieldArrLen)

                    rrow(0) = AvVoltage

                    ampReading = HReadAmp(saveMRChannel, Averages, saturated, nearFull)

                    ' After a saturated reading past the first point, the offset is nulled again,
                    ' a new reference RevRes is read, and the last stored value is carried in
                    ' preswitch_hreadamp so the column continues from its previous level.
                    If (saturated = True And listIdx > 0) Then

                        qst.QSTHardware.SetField(0, preswitch_Volt)

                        AdjustOffset(saveMRChannel)

                        PrepareForHreadAmp(saveMRChannel)

                        RevRes = HReadAmp(saveMRChannel, Averages, saturated, nearFull)

                        If FieldArrLen > 0 Then
                            preswitch_hreadamp = cell
                        End If

                        qst.QSTHardware.SetField(0, AvVoltage)

                        ampReading = HReadAmp(saveMRChannel, Averages, saturated, nearFull)

                    End If

                    ' The stored value is the reading relative to the reference taken after the
                    ' last nulling, plus the carried level; e.g. a reading of 80, RevRes 20 and a
                    ' carried level of 50 give 110.
                    rrow(dataIndex) = ampReading - RevRes + preswitch_hreadamp

                    ' Near full scale, the offset is nulled before the next point and the value
                    ' just stored becomes the carried level, so later points build on it; this is
                    ' skipped at the last point.
                    If (nearFull = True And listIdx < UBound(FieldArr)) Then

                        AdjustOffset(saveMRChannel)
                        PrepareForHreadAmp(saveMRChannel)
                        RevRes = HReadAmp(saveMRChannel, Averages, saturated, nearFull)

                        preswitch_hreadamp = CType(rrow(dataIndex), Single)

                    End If

                    ' Kept as the last stored value for the saturation branch of the next point.
                    cell = CType(rrow(dataIndex), Single)

                    listIdx += 1

                    ' Sets the column and row for the next point: at RevSweepStart it moves to the
                    ' Rev column starting at the last row, and at FwdSweepStart it moves back to
                    ' the Forw column at row 0.
                    If (listIdx = RevSweepStart) Then

                        dataIndex = 1 + 2 * CycleIdx + 1

                        FieldArrLen = newResult.Data.Rows.Count - 1

                    ElseIf (listIdx = FwdSweepStart) Then

                        dataIndex = 1 + 2 * CycleIdx

                        FieldArrLen = 0

                    Else

                        If dataIndex = (1 + 2 * CycleIdx) Then

                            FieldArrLen += 1

                        Else

                            FieldArrLen -= 1

                        End If

                    End If

                    ' Every 8th point updates progress, lets the UI process pending events and
                    ' checks for an abort, which ends this cycle's sweep early.
                    If (listIdx And 7) = 0 Then

                        qst.QstStatus.Progress = CSng(listIdx / UBound(FieldArr) * 100)

                        System.Windows.Forms.Application.DoEvents()

                        If AbortTest Then Exit While

                    End If

                End While

                qst.QSTHardware.SetField(0, 0)

                dataIndex = 1 + 2 * CycleIdx

                Dim nIndex, rowIndex As Integer

                rowIndex = 0

                With newResult.Data.Rows

                    ' Finds the row whose field is closest to 0; because of <=, a later row wins a
                    ' tie.
                    For nIndex = 0 To .Count - 1

                        If Math.Abs(CSng(.Item(nIndex).Item(0))) <= Math.Abs(CType(.Item(rowIndex).Item(0), Single)) Then

                            rowIndex = nIndex

                        End If

                    Next

                    ' dataIndex and dataIndex + 1 are this cycle's Forw and Rev columns. Both are
                    ' shifted by their mean at the near-zero row: 12 and 8 uV there means 10 uV is
                    ' subtracted from every row.
                    Dim f_amp, r_amp, voltage As Single

                    f_amp = CSng(.Item(rowIndex).Item(dataIndex))
                    r_amp = CSng(.Item(rowIndex).Item(dataIndex + 1))

                    voltage = (f_amp + r_amp) / 2

                    For nIndex = 0 To .Count - 1

                        .Item(nIndex).Item(dataIndex) = CType(newResult.Data.Rows(nIndex)(dataIndex), Single) - voltage

                        .Item(nIndex).Item(dataIndex + 1) = CType(newResult.Data.Rows(nIndex)(dataIndex + 1), Single) - voltage

                    Next

                End With

                ' The bias and resistance read at the start of this cycle feed the delta R/R
                ' result.
                CalcTransferNew(newResult, biasVal, FwdRes, CycleIdx)

                ' Announces both of this cycle's new columns, Forw and then Rev.
                RaiseNewDataAvailable(colResults.Count, dataIndex, -1, dataIndex - 1)
                RaiseNewDataAvailable(colResults.Count, dataIndex + 1, -1, dataIndex + 1 - 1)

                If AbortTest Then Exit For

            Next

            ' Statistics, grading and info are added once, after all cycles have finished.
            newResult.CalcStats("Result", 1)

            qst.GradingParameters.GradeTestNet(Me, 0)


            ' Elapsed time from the stopwatch reset at the start of the run, divided by 1000.
            newResult.AddInfo(Me, w.ElapsedTime / 1000, qst.QuasiParameters.CurInfo)

            MyBase.RaiseNewResultsAvailable(New Integer() {0})

            MyBase.RaiseNewInfoAvailable()

            ' Results are logged only when the run was not aborted and production mode is off.
            If Not qst.QuasiParameters.AbortTest Then
                If Not qst.QuasiParameters.ProductionMode Then
                    qst.QuasiParameters.LogResults(Me, 1, 1, 1, True)
                End If
            End If


        Catch ex As Exception
            ExceptionHandler(ex, "RunTest", ErrModID)

        Finally

            ' Runs after errors and aborts too, so stress step 2 and the saved sensor setting are
            ' applied at the end of every run.
            Stress.RunStress(2)

            qst.QSTHardware.SensorsEnabled = saveSensiEnabled

            qst.QstStatus.Clear()

        End Try


    End Sub

    ''' <summary>
    ''' Derives one cycle's results from the Forw and Rev columns of rslt.Data (columns 2·cycle+1
    ''' and 2·cycle+2), measured against the field in column 0, and adds them under the nv names
    ''' with a 1-based cycle number. The table needs at least two rows, because the slopes start at
    ''' row 1.
    ''' </summary>
    Private Sub CalcTransferNew(ByRef rslt As ResultNet, ByRef Bias As Single, ByRef RES As Single, ByVal cycle As Short)
        Dim bjAt As Double
        Dim BJPerc As Double
        Dim hyst As Double
        Dim MaxHystAt As Double
        Dim MaxHyst As Double
        Dim drr As Double

        Dim PkPkAmp As Double
        Dim PkPkAsym As Double
        Dim BiasAngle As Double
        Dim myBias As Double
        Dim BiasPerc As Double


        Dim revArr() As Double
        Dim forwArr() As Double
        Dim fieldDelta() As Double

        Dim dr As Double
        Dim absDiffRevFwd() As Double

        Dim absAvFieldFwdRev() As Double


        Dim sumDiffNegFwdRev() As Double
        Dim sumDiffPosFwdRev() As Double
        Dim LBardLengths() As Double
        Dim IBarkhJump() As Integer
        Dim index2 As Integer
        Dim LdefLen As Double
        Dim SumDiffImageNeg As Double
        Dim SumDiffImagePos As Double


        ' Nothing is added for an aborted run.
        If AbortTest Then Exit Sub

        Try

            With rslt.Data

                Dim resArr() As Single

                ReDim resArr(.Rows.Count - 1)

                ReDim forwArr(UBound(resArr))
                ReDim fieldDelta(UBound(resArr))

                ReDim revArr(UBound(resArr))

                Dim avFieldSweep(UBound(resArr)) As Double

                Dim dJ(UBound(resArr)) As Double


                Dim index As Integer

                Dim arrIndex(1) As Integer

                arrIndex(0) = cycle * 2 + 1

                arrIndex(1) = cycle * 2 + 2

                'Fill the field array with the result sweep value.


                For index = 0 To rslt.Data.Rows.Count - 1

                    resArr(index) = CSng(.Rows(index).Item(0))

                    forwArr(index) = .Rows(index).Item(arrIndex(0))
                    revArr(index) = .Rows(index).Item(arrIndex(1))

                    If index > 0 Then

                        ' Slope of each curve per Oe between neighbouring rows; e.g. Forw values
                        ' of 10 and 40 at fields 1 and 2 give 30. Where two rows share a field,
                        ' the raw difference is kept undivided.
                        avFieldSweep(index) = forwArr(index) - forwArr(index - 1)


                        fieldDelta(index) = revArr(index) - revArr(index - 1)

                        dJ(index) = resArr(index) - resArr(index - 1)

                    End If

                    If Math.Abs(dJ(index)) > 0 Then

                        avFieldSweep(index) = avFieldSweep(index) / dJ(index)
                        fieldDelta(index) = fieldDelta(index) / dJ(index)

                    End If

                Next

                ' Row 0 has no step of its own, so it borrows row 1's step for the area sums.
                dJ(0) = dJ(1)

                Dim ResultPos(1), ResultNeg(1) As Double

                gCWAnalysis.MaxMin1D(forwArr, ResultPos(0), 0, ResultNeg(0), 0, 0, -1)
                gCWAnalysis.MaxMin1D(revArr, ResultPos(1), 0, ResultNeg(1), 0, 0, -1)

                ' Span over both curves: a max of 120 and a min of -80 give PkPkAmp 200 and an
                ' asymmetry of (120-80)/(120+80)*100 = 20%.
                Dim maxFwdRev As Double = Math.Max(ResultPos(0), ResultPos(1))

                Dim minFwdRev As Double = Math.Min(ResultNeg(0), ResultNeg(1))

                ' Hysteresis area is |Forw - Rev| times the field step, summed over all rows. The
                ' percentage divides it by the area of the mean curve measured from the minimum,
                ' which LinEvArray forms by scaling the sum by 0.5 and adding -minFwdRev.
                absDiffRevFwd = gCWAnalysis.SubArray(forwArr, revArr)

                absDiffRevFwd = gCWAnalysis.AbsArray(absDiffRevFwd)

                absAvFieldFwdRev = gCWAnalysis.AddArray(forwArr, revArr)

                absAvFieldFwdRev = gCWAnalysis.LinEvArray(absAvFieldFwdRev, 0.5, -minFwdRev)


                ReDim sumDiffNegFwdRev(UBound(absDiffRevFwd))

                ReDim sumDiffPosFwdRev(UBound(absDiffRevFwd))

                Dim AbsAvField() As Double

                AbsAvField = gCWAnalysis.AbsArray(absAvFieldFwdRev)

                For index = 0 To UBound(absDiffRevFwd)

                    sumDiffNegFwdRev(index) = absDiffRevFwd(index) * dJ(index)

                    sumDiffPosFwdRev(index) = AbsAvField(index) * dJ(index)

                Next

                SumDiffImageNeg = gCWAnalysis.SumArray(sumDiffNegFwdRev)

                SumDiffImagePos = gCWAnalysis.SumArray(sumDiffPosFwdRev)

                Dim MaxMinIndex As Integer

                ' Largest gap between the two curves, and the field at which it occurs.
                gCWAnalysis.MaxMin1D(absDiffRevFwd, MaxHyst, MaxMinIndex, 0, 0, 0, -1)

                MaxHystAt = resArr(MaxMinIndex)


                ReDim IBarkhJump(1)

                ReDim LBardLengths(1)

                ' Barkhausen jump is the steepest absolute slope of either curve; the curve with
                ' the larger one supplies the field, and BJPerc relates the jump to the span, e.g.
                ' 50 over 200 gives 25%.
                avFieldSweep = gCWAnalysis.AbsArray(avFieldSweep)
                fieldDelta = gCWAnalysis.AbsArray(fieldDelta)

                gCWAnalysis.MaxMin1D(avFieldSweep, LBardLengths(0), IBarkhJump(0), 0, 0, 0, -1)

                gCWAnalysis.MaxMin1D(fieldDelta, LBardLengths(1), IBarkhJump(1), 0, 0, 0, -1)

                If LBardLengths(1) > LBardLengths(0) Then

                    index2 = 1

                Else

                    index2 = 0

                End If


                LdefLen = LBardLengths(index2)


                bjAt = resArr(IBarkhJump(index2))

                PkPkAmp = maxFwdRev - minFwdRev

                ' Avoids a zero denominator when both extremes are 0; the reported Max still
                ' rounds to 0.
                If maxFwdRev = 0 Then maxFwdRev = 1.0E-10
                PkPkAsym = (Math.Abs(maxFwdRev) - Math.Abs(minFwdRev)) / (Math.Abs(maxFwdRev) + Math.Abs(minFwdRev)) * 100.0

                dr = maxFwdRev - minFwdRev

                If SumDiffImagePos <> 0 Then

                    hyst = SumDiffImageNeg / SumDiffImagePos * 100.0

                End If

                If dr > 0 Then
                    BJPerc = LdefLen * 100 / dr

                Else
                    BJPerc = 0
                End If

                ' Applied after BJPerc, this keeps the bias-point and bias-angle divisions defined
                ' when the curves are flat.
                If dr = 0 Then dr = 0.0001

                BiasPerc = (maxFwdRev - myBias) / dr * 100

                ' Head type 0 takes the arccos of the square root of the normalized level, type 1
                ' takes arccos(2x - 1), and any other type reports 0.
                If qst.SystemParameters.HeadType = 0 Then

                    BiasAngle = Math.Acos(Math.Sqrt(Math.Abs(myBias - minFwdRev) / dr))

                ElseIf qst.SystemParameters.HeadType = 1 Then

                    If dr = 1 Or dr = 0.0001 Then dr = 1.0001


                    BiasAngle = Math.Acos(2 * Math.Abs(myBias - minFwdRev) / dr - 1)

                Else

                    BiasAngle = 0

                End If


                ' The span is divided by 1000 and then scaled by bias and resistance; bit 0 of the
                ' preamp's FeatureVectorL divides by Bias/RES instead of Bias. E.g. dr 2000, Bias
                ' 5 and RES 50 without that bit give 100*(2/5)/50 = 0.8. A zero bias or resistance
                ' reports 0.
                drr = dr / 1000
                If (RES <> 0 And Bias <> 0) Then
                    If (qst.CurPreampParameters.FeatureVectorL And 1) > 0 Then
                        drr = 100 * (drr / (Bias / RES)) / RES
                    Else
                        drr = 100 * (drr / Bias) / RES
                    End If
                Else
                    drr = 0
                End If

                ' cycle is ByVal, so this makes the stored cycle number 1-based without affecting
                ' the caller.
                cycle += 1

                rslt.AddResult(myNV.BiasCur, Math.Round(Bias, 2), cycle, True)
                rslt.AddResult(myNV.res, Math.Round(RES, 2), cycle, True)
                rslt.AddResult(myNV.Min, Math.Round(minFwdRev, 2), cycle, True)
                rslt.AddResult(myNV.Max, Math.Round(maxFwdRev, 2), cycle, True)
                rslt.AddResult(myNV.PkPkAmp, Math.Round(PkPkAmp, 3), cycle, True)
                rslt.AddResult(myNV.PkPkAsym, Math.Round(PkPkAsym, 2), cycle, True)
                rslt.AddResult(myNV.BJ, Math.Round(LdefLen, 2), cycle, True)
                rslt.AddResult(myNV.BJPerc, Math.Round(BJPerc, 2), cycle, True)
                rslt.AddResult(myNV.BJAt, Math.Round(bjAt, 2), cycle, True)
                ' Hyst reports the raw area between the curves, and HystPerc reports its ratio to
                ' the mean-curve area.
                rslt.AddResult(myNV.Hyst, Math.Round(SumDiffImageNeg, 2), cycle, True)
                rslt.AddResult(myNV.HystPerc, Math.Round(hyst, 2), cycle, True)
                rslt.AddResult(myNV.MaxHyst, Math.Round(MaxHyst, 2), cycle, True)
                rslt.AddResult(myNV.MaxHystAt, Math.Round(MaxHystAt, 2), cycle, True)
                rslt.AddResult(myNV.BiasPt, Math.Round(BiasPerc, 2), cycle, True)
                rslt.AddResult(myNV.drr, Math.Round(drr, 2), cycle, True)
                rslt.AddResult(myNV.bAngle, Math.Round(BiasAngle, 2), cycle, True)

            End With

        Catch ex As Exception
            ExceptionHandler(ex, "CalcTransfer", ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the base class's colors and line types unchanged.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)

        MyBase.GetSeriesColor(Ridx, dataColIDX, cl, LineType)

    End Sub


End Class
