Option Explicit On

''' <summary>
''' Base for a test without a graph whose parameters are exactly colParameters: each parameter is
''' stored in the column of MyTable named by its PropName, one row per Setup. A derived test gives
''' MyTable, TestID and RunTest.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public MustInherit Class clsSimpleTest
    Inherits clsQSTTestNET
    Private Const ErrModID As String = "clsSimpleTest: "

    ''' <summary>
    ''' Connection given by SetDBase through GenericSetDBase. StoreParameters and RestoreParameters
    ''' do nothing while it is Nothing, and each of them opens and closes it per call.
    ''' </summary>
    Protected Dbptr As OleDb.OleDbConnection

    Public MustOverride ReadOnly Property MyTable() As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(Dbptr, NewDBase)
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, MyTable)
    End Function

    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, MyTable)
    End Sub

    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim tbl As New DataTable
        ' Setup is bound as a parameter, so only the rows for this Setup are read, and only row 0
        ' is ever written.
        Dim da As New OleDb.OleDbDataAdapter("SELECT * FROM " & MyTable & " WHERE Setup=?", Dbptr)
        da.SelectCommand.Parameters.AddWithValue("Setup", Setup)
        Dim MyCB As New OleDb.OleDbCommandBuilder(da)
        ' The brackets make the builder quote column names, so PropName columns that clash with
        ' SQL words still work.
        MyCB.QuotePrefix = "["
        MyCB.QuoteSuffix = "]"
        Try
            Dbptr.Open()
            ' The builder reads the table schema through the select command, which needs the open
            ' connection.
            da.UpdateCommand = MyCB.GetUpdateCommand
            ' For a Setup with no row yet, Fill returns 0, so a blank row is added and Update
            ' inserts it rather than updating.
            If da.Fill(tbl) = 0 Then
                tbl.Rows.Add()
            End If
            tbl.Rows(0)("Setup") = Setup
            For Each p As clsTestParam In colParameters
                ' A parameter whose PropName has no column is skipped, not an error.
                If tbl.Columns.Contains(p.PropName) Then
                    tbl.Rows(0)(p.PropName) = p.Value
                End If
            Next
            da.Update(tbl)
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            ' Runs even when Open itself throws.
            Dbptr.Close()
        End Try
    End Sub

    Public Overrides Sub RestoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim tbl As New DataTable
        Dim da As New OleDb.OleDbDataAdapter("SELECT * FROM " & MyTable & " WHERE Setup=?", Dbptr)
        da.SelectCommand.Parameters.AddWithValue("Setup", Setup)
        Try
            Dbptr.Open()
            If da.Fill(tbl) > 0 Then
                For Each p As clsTestParam In colParameters
                    ' A missing column or a DBNull field leaves that parameter at its current
                    ' value, and no row leaves all of them unchanged.
                    If tbl.Columns.Contains(p.PropName) AndAlso Not IsDBNull(tbl.Rows(0)(p.PropName)) Then
                        p.Value = tbl.Rows(0)(p.PropName)
                    End If
                Next
            End If
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            Dbptr.Close()
        End Try
        ' Raised outside the Try, so listeners hear it after a failed read too, but not when Dbptr
        ' is Nothing.
        RaiseRestoreParams()
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 0
        End Get
    End Property

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        ' Results are cleared before the event, so handlers see an empty collection.
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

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
End Class
