Option Explicit On

Imports System.Data.OleDb
Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' What frmDB reads the two setup files with and compares them by: tables, fields and records, each
''' compared as sorted lists with clsLCSalgorithm. Summary rows are (outcome, Table, Item, RecordLocator):
''' "=" in both, "+" only in the edited file, "-" only in the reference (the reference is passed first).
''' A closed connection is opened for the call and closed again.
''' </summary>
Module modMain

    Public Sub exceptionhandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, ErrSource, MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' DoubleBuffered is protected on Control, so it is set through reflection with NonPublic.
    ''' </summary>
    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        dgv.GetType().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(dgv, setting, Nothing)
    End Sub

    Public Sub DGVRebind(ByRef dgv As DataGridView)  'allows DataGridView to recalculate column width with changed data without losing scroll position
        Dim c As Object = dgv.DataSource
        dgv.DataSource = Nothing
        dgv.DataSource = c
        dgv.Refresh()
    End Sub

    ''' <summary>
    ''' The user tables in name order; with ShowHidden the system tables too.
    ''' </summary>
    Public Sub GetTables(ByVal db As OleDbConnection, ByRef tablesList As List(Of String), ByVal ShowHidden As Boolean)
        Dim wasClosed As Boolean = db.State = ConnectionState.Closed
        If wasClosed Then db.Open()
        Try
            Dim dt As DataTable = db.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, If(ShowHidden, Nothing, "TABLE")})
            For Each r As DataRow In dt.Rows
                tablesList.Add(CStr(r("TABLE_NAME")))
            Next
            tablesList.Sort(StringComparer.OrdinalIgnoreCase)
        Finally
            If wasClosed Then db.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The table's primary key fields in key order; none when the table has no primary key.
    ''' </summary>
    Public Sub GetPrimaryKeys(ByVal db As OleDbConnection, ByVal table As String, ByRef keys As List(Of String))
        Dim wasClosed As Boolean = db.State = ConnectionState.Closed
        If wasClosed Then db.Open()
        Try
            Dim dt As DataTable = db.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() {Nothing, Nothing, table})
            For Each r As DataRow In dt.Select("", "ORDINAL")
                keys.Add(CStr(r("COLUMN_NAME")))
            Next
        Finally
            If wasClosed Then db.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The fields of a table present in both files, as a SELECT list: "[a],[b]".
    ''' </summary>
    Public Function getcommonfields(ByVal fieldsSummary As DataTable) As String
        Dim o As New List(Of String)
        For Each r As DataRow In fieldsSummary.Rows
            If CStr(r(0)) = dbItem.eUnchanged Then o.Add("[" & CStr(r("Item")) & "]")
        Next
        Return String.Join(",", o)
    End Function

    ''' <summary>
    ''' The table's records with the given fields, less the excluded ones, ordered by the primary key (or by
    ''' all the given fields when there is none), so both files list matching records in the same order.
    ''' </summary>
    Public Sub GetRecords(ByVal db As OleDbConnection, ByVal table As String, ByVal fields As String, ByRef records As List(Of DataRow), ByVal excludeFields As List(Of String))
        Dim wasClosed As Boolean = db.State = ConnectionState.Closed
        Dim keys As New List(Of String)
        If wasClosed Then db.Open()
        Try
            GetPrimaryKeys(db, table, keys)
            Dim order As String = If(keys.Count > 0, "[" & String.Join("],[", keys) & "]", fields)
            Dim da As New OleDbDataAdapter(New OleDbCommand("SELECT " & fields & " FROM [" & table & "] ORDER BY " & order, db))
            Dim dt As New DataTable
            da.Fill(dt)
            If excludeFields IsNot Nothing Then
                For Each f As String In excludeFields
                    If dt.Columns.Contains(f) Then dt.Columns.Remove(f)
                Next
            End If
            records.AddRange(dt.Rows.Cast(Of DataRow))
        Finally
            If wasClosed Then db.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the LCS over two sorted lists and adds one summary row per item.
    ''' </summary>
    Private Sub AddSummary(Of T)(ByVal s1() As T, ByVal s2() As T, ByVal eq As clsLCSalgorithm.delEquals(Of T), ByVal table As String, ByVal itemName As Func(Of String, T, String), ByRef summary As DataTable)
        Dim LCS As New clsLCSalgorithm
        Dim diff As New List(Of KeyValuePair(Of String, T))
        LCS.LongestCommonSubsequence(s1, s2, eq)
        LCS.BackTrackList(s1, s2, s1.Length - 1, s2.Length - 1, eq, diff)
        For Each kv In diff
            summary.Rows.Add(kv.Key, table, itemName(kv.Key, kv.Value), CStr(summary.Rows.Count))
        Next
    End Sub

    Public Sub CompareTables(ByVal dbRef As OleDbConnection, ByVal dbEdit As OleDbConnection, ByRef summary As DataTable)
        Dim t1 As New List(Of String), t2 As New List(Of String)
        GetTables(dbRef, t1, False)
        GetTables(dbEdit, t2, False)
        Dim LCS As New clsLCSalgorithm
        Dim diff As New List(Of KeyValuePair(Of String, String))
        Dim eq As clsLCSalgorithm.delEquals(Of String) = Function(a, b) String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
        LCS.LongestCommonSubsequence(t1.ToArray, t2.ToArray, eq)
        LCS.BackTrackList(t1.ToArray, t2.ToArray, t1.Count - 1, t2.Count - 1, eq, diff)
        For Each kv In diff
            summary.Rows.Add(kv.Key, kv.Value, "", "")
        Next
    End Sub

    Public Sub CompareFields(ByVal dbRef As OleDbConnection, ByVal dbEdit As OleDbConnection, ByVal table As String, ByRef summary As DataTable)
        Dim f1 As List(Of String) = GetFields(dbRef, table), f2 As List(Of String) = GetFields(dbEdit, table)
        AddSummary(f1.ToArray, f2.ToArray, Function(a, b) String.Equals(a, b, StringComparison.OrdinalIgnoreCase), table, Function(k, f) f, summary)
    End Sub

    Private Function GetFields(ByVal db As OleDbConnection, ByVal table As String) As List(Of String)
        Dim wasClosed As Boolean = db.State = ConnectionState.Closed
        Dim o As New List(Of String)
        If wasClosed Then db.Open()
        Try
            For Each r As DataRow In db.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, table}).Rows
                o.Add(CStr(r("COLUMN_NAME")))
            Next
        Finally
            If wasClosed Then db.Close()
        End Try
        o.Sort(StringComparer.OrdinalIgnoreCase)
        Return o
    End Function

    ''' <summary>
    ''' Records are equal when every compared field holds the same value. Item is the record's index in the
    ''' list it came from (the edited file's for "+", the reference's otherwise); RecordLocator is the row's
    ''' index in the summary, which is its row in frmDB's main grid.
    ''' </summary>
    Public Sub CompareRecords(ByVal dbRef As OleDbConnection, ByVal dbEdit As OleDbConnection, ByVal table As String, ByVal fields As String, ByRef summary As DataTable, ByVal excludeFields As List(Of String))
        Dim r1 As New List(Of DataRow), r2 As New List(Of DataRow)
        GetRecords(dbRef, table, fields, r1, excludeFields)
        GetRecords(dbEdit, table, fields, r2, excludeFields)
        AddSummary(r1.ToArray, r2.ToArray, Function(a, b) a.ItemArray.SequenceEqual(b.ItemArray), table,
                   Function(k, r) CStr(If(k = dbItem.eAdded, r2, r1).IndexOf(r)), summary)
    End Sub

End Module
