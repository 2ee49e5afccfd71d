' Keeps per-test, per-setup axis limits for a ProEssentials scatter chart and persists them in the
' ChartControl table of an Access database through OLE DB. SetDBase must be called first to build
' the connection; until then, or after RemoveRecord, every database method returns at once.
' RestoreParameters loads or creates the row for TestID and SetupNum, and StoreParameters replaces
' that row. ShowChartScaleMenu ties these to a dialog and to ScaleChart, which pushes the limits
' onto grfData. Each database method opens the connection itself and closes it in Finally.
Imports System.Data.OleDb
Imports Gigasoft.ProEssentials.Enums
''' <summary>
''' locally saved charting parameters used by controls which display charts 
''' </summary>
''' <remarks></remarks>
Public Class ChartOptions
    ''' <summary>
    ''' xon and yon choose whether ScaleChart applies the manual X and Y limits or leaves the axis
    ''' unscaled by them.
    ''' </summary>
    Public xon, yon As Boolean
    Public xmin, ymin, xmax, ymax As Single
    Public grfData As Gigasoft.ProEssentials.Pesgo

    Public GoodXIncrement As Single = 10
    Public GoodYIncrement As Single = 10

    Const TableName As String = "ChartControl"
    ''' <summary>
    ''' TestID and SetupNum identify the database row. They keep the last nonblank ID and positive
    ''' setup passed to any method, so later calls with no arguments reuse them.
    ''' </summary>
    Public TestID As String
    Public SetupNum As Short

    Private DBptr As OleDbConnection

    Const ErrModID As String = "ChartOptions:"

    ''' <summary>
    ''' looks in TableName db for these params
    ''' </summary>
    ''' <param name="lTestID">for a given test ID</param>
    ''' <param name="SetupNumber">for a given setup</param>
    ''' <remarks></remarks>
    Sub StoreParameters(Optional ByRef lTestID As String = "", Optional ByRef SetupNumber As Short = 0)
        If DBptr Is Nothing Then Exit Sub
        Dim cmd As New OleDb.OleDbCommand("", DBptr)
        Try
            Dim strSQL As String
            Dim cmdDel As OleDbCommand

            ' A zero or negative setup number, or a blank test ID, keeps the stored value. For
            ' example, StoreParameters("", 0) after a call with setup 3 still writes setup 3.
            If SetupNumber > 0 Then SetupNum = SetupNumber
            If lTestID <> "" Then TestID = lTestID
            DBptr.Open()
            'remove any existing record for this test/setup
            cmdDel = New OleDbCommand("DELETE * FROM " & TableName & " WHERE TestID=?" & _
                            " AND TestSetup=" & SetupNum, DBptr)
            ' Deleting before inserting replaces any existing row for this test and setup. Only
            ' the test ID is passed as a parameter; the setup number and limits are concatenated
            ' into the SQL.
            cmdDel.Parameters.AddWithValue("@TestID", If(TestID, ""))
            cmdDel.ExecuteNonQuery()
            'add 
            strSQL = "INSERT INTO ChartControl (TestID,TestSetup,XOn,YOn,XMin,YMin,XMax,YMax) VALUES (?," & _
                SetupNum & "," & _
                CByte(xon) & "," & CByte(yon) & "," & _
                xmin.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & _
                ymin.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & _
                xmax.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & _
                ymax.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
            ' Limits are formatted with the invariant culture, so the SQL always uses a period as
            ' decimal separator (2.5, not 2,5). Booleans become a byte, zero for False.
            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@TestID", If(TestID, ""))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            ' Closing only when the connection is not closed avoids a second error when Open
            ' itself failed.
            If DBptr.State <> ConnectionState.Closed Then DBptr.Close()
        End Try
    End Sub


    ''' <summary>
    ''' looks in TableName db for these params
    ''' </summary>
    ''' <param name="lTestID">for a given test ID</param>
    ''' <param name="SetupNumber">for a given setup</param>
    ''' <remarks>if nothing stored, sets default</remarks>
    Sub RestoreParameters(Optional ByRef lTestID As String = "", Optional ByRef SetupNumber As Short = 0)
        If DBptr Is Nothing Then Exit Sub

        Try
            Dim rs As OleDbDataReader
            Dim cmd, cmdIns As OleDbCommand

            If SetupNumber > 0 Then SetupNum = SetupNumber
            If lTestID <> "" Then TestID = lTestID

            'check for test/setup exists
            DBptr.Open()
            'check if record exists
            cmd = New OleDbCommand("SELECT * FROM " & TableName & " WHERE TestID=?" & _
                        " AND TestSetup=" & SetupNum)
            cmd.Parameters.AddWithValue("@TestID", If(TestID, ""))
            cmd.Connection = DBptr
            cmd.ExecuteScalar()
            rs = cmd.ExecuteReader
            ' When no row exists, a row with just the test ID and setup is inserted and read back,
            ' so the other columns take whatever the table holds for unset fields.
            If Not rs.Read Then
                rs.Close()
                'add blank record
                cmdIns = New OleDbCommand("INSERT INTO " & TableName & " (TestID,TestSetup) VALUES (?," & _
                                      SetupNum & ")", DBptr)
                cmdIns.Parameters.AddWithValue("@TestID", If(TestID, ""))
                cmdIns.ExecuteNonQuery()  'this will set rs to exists
                cmd.ExecuteNonQuery()  'this will set rs to exists
                rs = cmd.ExecuteReader
                rs.Read()
            End If
            ' Columns are read by name. A missing or unconvertible value raises an error that
            ' ExceptionHandler reports, and fields read before the failure keep their new values.
            If Not rs Is Nothing Then
                xon = rs.Item("Xon")
                yon = rs.Item("Yon")
                xmin = rs.Item("XMin")
                xmax = rs.Item("XMax")
                ymin = rs.Item("YMin")
                ymax = rs.Item("YMax")
            End If
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If DBptr.State <> ConnectionState.Closed Then DBptr.Close()
        End Try

    End Sub
    Sub SetDBase(ByVal NewDBase As String)
        Try
            Dim DBConStrBuilder As New OleDbConnectionStringBuilder()
            Dim cmd As New OleDb.OleDbCommand
            'create db ptr
            If NewDBase = "" Then
                DBptr = Nothing
            Else
                DBptr = New OleDb.OleDbConnection
                ' The ACE 12.0 provider opens Access database files such as the .mda used here.
                DBConStrBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"
                DBConStrBuilder.DataSource = NewDBase
                DBptr.ConnectionString = DBConStrBuilder.ConnectionString
            End If
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub

    Sub RemoveRecord(ByRef lTestID As String, Optional ByRef SetupNumber As Short = 0)
        If DBptr Is Nothing Then Exit Sub
        If SetupNumber > 0 Then SetupNum = SetupNumber
        If lTestID <> "" Then TestID = lTestID
        'remove the record for this test/setup
        Dim cmdDel As New OleDbCommand("DELETE * FROM " & TableName & " WHERE TestID=?" & _
                            " AND TestSetup=" & SetupNum, DBptr)
        cmdDel.Parameters.AddWithValue("@TestID", If(TestID, ""))
        Try
            DBptr.Open()
            cmdDel.ExecuteNonQuery()
        Catch ex As Exception
            ExceptionHandler("RemoveRecord ", ex, ErrModID)
        Finally
            DBptr.Close()
        End Try
        ' Dropping the connection means later store, restore or remove calls do nothing until
        ' SetDBase is called again.
        DBptr = Nothing
    End Sub

    ''' <summary>
    ''' shows ChartControl menu, and then updates the associated chart control
    ''' </summary>
    ''' <remarks></remarks>
    Sub ShowChartScaleMenu()
        Dim chartForm As New frmChartControl
        ' Loads the current row first so the dialog starts from the stored limits; ScaleChart
        ' after ShowDialog applies whatever the fields hold when the dialog closes.
        RestoreParameters()
        chartForm.TargetObject = Me
        chartForm.ShowDialog()
        ScaleChart()
    End Sub

    ''' <summary>
    ''' uppdates linked chart control with chart control params
    ''' </summary>
    ''' <remarks></remarks>
    Sub ScaleChart()
        ' Requires grfData to be set. The limits are written before the scale-control mode, and
        ' ReinitializeResetImage plus Invalidate make the chart redraw with them.
        Me.grfData.PeGrid.Configure.ManualMaxX = CDbl(xmax)
        Me.grfData.PeGrid.Configure.ManualMinX = CDbl(xmin)
        If xon Then Me.grfData.PeGrid.Configure.ManualScaleControlX = ManualScaleControl.MinMax _
        Else Me.grfData.PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
        Me.grfData.PeGrid.Configure.ManualMaxY = CDbl(ymax)
        Me.grfData.PeGrid.Configure.ManualMinY = CDbl(ymin)
        If yon Then Me.grfData.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax _
        Else Me.grfData.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
        Me.grfData.PeFunction.ReinitializeResetImage()
        Me.grfData.Invalidate()
    End Sub

End Class
