Imports Quasi97

''' <summary>
''' S8 test: runs a list of other tests, each on a head of the current head's group of
''' Denominator heads per channel (offset n, n+1, ... from the current head, wrapping within the
''' group), and gathers their results, prefixed, into one result.
''' </summary>
Public Class clsS8Test
    Inherits clsQSTTestNET

    ''' <summary>
    ''' Set by SetDBase through GenericSetDBase and cleared by RemoveRecord. RestoreParameters and
    ''' StoreParameters return at once while it is Nothing.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection
    Const ErrModID As String = "clsS8Test: "
    ''' <summary>
    ''' Shared so Application can register and unregister the test by this ID without an instance.
    ''' </summary>
    Public Shared SharedTestID As String = "S8"
    ''' <summary>
    ''' Used by CheckRecords. RemoveRecord clears both tables, while the SQL text below names them
    ''' literally.
    ''' </summary>
    Const MyTable As String = "S8General"
    Const dbTests As String = "S8Tests"

    ''' <summary>
    ''' One entry of the test list: the head offset it runs on, the test, the prefix of its result
    ''' names and whether it runs. TestKey is resolved from TestID and testsetup when restored.
    ''' </summary>
    Public Class TOen
        Property headnum As Short = 0
        ''' <summary>
        ''' An empty TestKey means no linked test. RunTest and myRegisterResults skip such an entry,
        ''' and QuasiTestsUpdated drops it.
        ''' </summary>
        Property TestKey As String = ""
        Property prefix As String = ""
        Property enable As Boolean = True
        Property TestID As String = ""
        Property testsetup As Short = 0
    End Class

    ''' <summary>
    ''' List order is both the run order and the SortOrder written by StoreParameters.
    ''' </summary>
    Public TestOrder As New List(Of TOen)
    Private mvarDenominator As Short = 8

    ''' <summary>
    ''' Number of heads per channel; values below 1 are ignored.
    ''' </summary>
    Public Property Denominator As Short
        Get
            Return mvarDenominator
        End Get
        Set(ByVal value As Short)
            ' Denominator is a divisor and multiplier in HeadFor, so rejecting 0 and negatives
            ' keeps that arithmetic valid.
            If value > 0 Then mvarDenominator = value
        End Set
    End Property

    Public Sub New()
        ' The grid binds to the property by its name string, so the text "Denominator" must match
        ' the property name.
        colParameters.Add(New clsTestParam("Heads per Channel", "Denominator", Me, Denominator.GetType, True, True, Nothing, Nothing))
    End Sub

    ''' <summary>
    ''' Registers the result names: each listed test's result names behind the entry's prefix.
    ''' </summary>
    Public Sub myRegisterResults()
        Try
            ' Rebuilt from scratch each time, so names of tests no longer listed disappear. Only
            ' NET tests add names, and a prefixed name shared by two entries is added once.
            colResultNames.Clear()
            For Each t As TOen In TestOrder
                If t.TestKey <> "" AndAlso qst.QuasiParameters.TestListLegacy.ContainsKey(t.TestKey) Then
                    Dim ts As TestShell = qst.QuasiParameters.TestListLegacy(t.TestKey)
                    If ts.NETOBJ Then
                        For Each rn As ResultName In CType(ts.TestPtr, clsQSTTestNET).colResultNames
                            If Not colResultNames.Exists(Function(o) o.ResultID = t.prefix & rn.ResultID) Then colResultNames.Add(New ResultName(t.prefix & rn.ResultID))
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("myRegisterResults", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The head an entry runs on: offset headnum from the current head within its group.
    ''' </summary>
    Public Function HeadFor(ByVal curHead As Short, ByVal headnum As Short) As Short
        ' grp is the first head of curHead's group. With Denominator 8, curHead 13 and headnum 3:
        ' grp = 8, and (13 - 8 + 3) Mod 8 = 0, so head 8. A headnum of 0 returns curHead itself.
        Dim grp As Integer = (curHead \ mvarDenominator) * mvarDenominator
        Return CShort(grp + (curHead - grp + headnum) Mod mvarDenominator)
    End Function

    Public Overrides Sub RunTest()
        ' Both values are saved so Finally can put them back after the sub-tests have changed
        ' them.
        Dim curHead As Short = qst.QuasiParameters.CurrentHead
        Dim WasProduction As Boolean = qst.QuasiParameters.ProductionMode
        Dim sw As New CStopWatchMM
        Try
            If qst.OptionsParameters.AutoClearResults Then ClearResults(False)
            ' Re-registered on every run so the result names follow the current TestOrder.
            myRegisterResults()
            sw.Reset()
            sw.StartTiming()
            Dim rslt As New ResultNet
            rslt.AddParameters(colParameters)
            ' Sub-tests run with ProductionMode True. The caller's value is kept in WasProduction.
            qst.QuasiParameters.ProductionMode = True
            For Each t As TOen In TestOrder
                If AbortTest Then Exit For
                ' Disabled entries, unlinked entries and entries whose key is no longer in the
                ' test list are passed over without running.
                If Not t.enable OrElse t.TestKey = "" OrElse Not qst.QuasiParameters.TestListLegacy.ContainsKey(t.TestKey) Then Continue For
                Dim ts As TestShell = qst.QuasiParameters.TestListLegacy(t.TestKey)
                ' Each entry runs on its own head in the group. Finally restores curHead.
                qst.QuasiParameters.CurrentHead = HeadFor(curHead, t.headnum)
                ts.RunTest()
                If ts.NETOBJ Then
                    Dim sub1 As clsQSTTestNET = CType(ts.TestPtr, clsQSTTestNET)
                    If sub1.colResults.Count > 0 Then
                        ' Only the sub-test's newest result (index 0) is copied. Column 0 is taken
                        ' as the name and column 1 as the value, and the prefix keeps the names
                        ' matching those registered in myRegisterResults. Non-NET tests still run
                        ' but add nothing.
                        For Each r As DataRow In sub1.colResults(0).Results.Rows
                            rslt.AddResult2(t.prefix & CStr(r(0)), r(1), 1)
                        Next
                    End If
                End If
            Next
            sw.StopTiming()
            ' Inserted at index 0 because grading and logging below refer to result 0.
            colResults.Insert(0, rslt)
            qst.GradingParameters.GradeTestNet2(Me, 0)
            rslt.AddInfo2(Me, sw.ElapsedTimems / 1000, qst.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer(0) {})
            RaiseNewInfoAvailable()
            ' Tested against WasProduction, since ProductionMode is still forced True until
            ' Finally.
            If Not WasProduction Then qst.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            qst.QuasiParameters.ProductionMode = WasProduction
            qst.QuasiParameters.CurrentHead = curHead
        End Try
    End Sub

    Public Overrides Sub RestoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            Dim cmd As New OleDb.OleDbCommand("SELECT * FROM S8General WHERE Setup=?", Dbptr)
            cmd.Parameters.AddWithValue("Setup", Setup)
            Using dr As OleDb.OleDbDataReader = cmd.ExecuteReader
                ' Goes through the property, so a stored value below 1 leaves the current
                ' Denominator. With no row, Denominator is unchanged.
                If dr.Read Then Denominator = CShort(dr("Denominator"))
            End Using
            ' Reuses cmd with its Setup parameter. Sorting by SortOrder rebuilds TestOrder in its
            ' saved order.
            cmd.CommandText = "SELECT * FROM S8Tests WHERE Setup=? ORDER BY SortOrder"
            TestOrder.Clear()
            Using dr As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While dr.Read
                    Dim t As New TOen With {.headnum = CShort(dr("HeadNum")), .TestID = CStr(dr("TestID")), .testsetup = CShort(dr("TestSetup")),
                                            .prefix = dr("Prefix").ToString, .enable = CBool(dr("Enable"))}
                    ' The key is looked up from the stored ID and setup. If nothing matches,
                    ' TestKey stays "" and the entry is kept but skipped at run time.
                    Dim found As TestShell = qst.QuasiParameters.TestObj(t.TestID, t.testsetup)
                    If found IsNot Nothing Then t.TestKey = found.Key
                    TestOrder.Add(t)
                Loop
            End Using
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
        ' Runs after Finally, so results are re-registered even if reading failed.
        myRegisterResults()
        RaiseRestoreParams()
    End Sub

    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            ' The setup's rows are deleted and then written again, so the tables hold exactly the
            ' current list.
            Dim cmd As New OleDb.OleDbCommand("DELETE * FROM S8General WHERE Setup=?", Dbptr)
            cmd.Parameters.AddWithValue("Setup", Setup)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "DELETE * FROM S8Tests WHERE Setup=?"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO S8General (Setup, Denominator) VALUES (?, ?)"
            ' OleDb parameters are positional: Setup, already in the collection, fills the first
            ' placeholder and Denominator the second.
            cmd.Parameters.AddWithValue("Denominator", Denominator)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO S8Tests (Setup, SortOrder, HeadNum, TestID, TestSetup, Prefix, Enable) VALUES (?, ?, ?, ?, ?, ?, ?)"
            ' i becomes SortOrder. Skipped entries leave gaps in the numbers but keep the relative
            ' order.
            For i As Integer = 0 To TestOrder.Count - 1
                Dim t As TOen = TestOrder(i)
                ' The test's current ID and setup are stored, so a restore finds it again.
                If t.TestKey <> "" AndAlso qst.QuasiParameters.TestListLegacy.ContainsKey(t.TestKey) Then
                    t.TestID = qst.QuasiParameters.TestListLegacy(t.TestKey).TestID
                    t.testsetup = qst.QuasiParameters.TestListLegacy(t.TestKey).Setup
                End If
                ' Entries with no TestID, whether resolved or restored, are not written.
                If t.TestID = "" Then Continue For
                ' Cleared per row so the seven parameters are added in placeholder order.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("Setup", Setup)
                cmd.Parameters.AddWithValue("SortOrder", i)
                cmd.Parameters.AddWithValue("HeadNum", t.headnum)
                cmd.Parameters.AddWithValue("TestID", t.TestID)
                cmd.Parameters.AddWithValue("TestSetup", t.testsetup)
                cmd.Parameters.AddWithValue("Prefix", If(t.prefix, ""))
                cmd.Parameters.AddWithValue("Enable", t.enable)
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Dim k As String = TestUniqueKey
        ' Copied to a local because a ByRef parameter cannot be used inside a lambda.
        Return TestOrder.Exists(Function(t) t.TestKey = k)
    End Function

    Public Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)
        Dim k As String = TestUniqueKey
        If Not TestOrder.Exists(Function(t) t.TestKey = k) Then Exit Sub
        For Each t As TOen In TestOrder
            ' An empty Substitute unlinks the entry, and RemoveAll below drops it.
            If t.TestKey = k Then t.TestKey = Substitute
        Next
        ' An entry whose test was removed (no substitute) is dropped.
        TestOrder.RemoveAll(Function(t) t.TestKey = "")
        ' The changed list is saved at once and its result names rebuilt.
        StoreParameters()
        myRegisterResults()
    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(Dbptr, NewDBase)
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, MyTable)
    End Function

    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, MyTable)
        ' Both of the test's tables are cleared before the connection is dropped.
        GenericRemoveRecord(Dbptr, dbTests)
        Dbptr = Nothing
    End Sub

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInt32
        Get
            Return 64
        End Get
    End Property

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property
End Class
