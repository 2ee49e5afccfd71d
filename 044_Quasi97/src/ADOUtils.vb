' Shared helpers that bring one Access database file into line with another through the ACE OLE DB
' provider, and that read and write settings held in an XML DataSet. SynchronizeDatabases opens
' both files, then for each source table calls CreateTable or AddFieldstoTable, then
' CopyPrimaryKey, then AddRecordstoTable or AddRecordstoTableNoDelete; every one of these works on
' the two connections it is handed and leaves opening and closing to the caller. Column
' definitions are rebuilt from the OLE DB Columns schema through FieldAttributes and
' getJetTypeFromOLEDBType. The XML helpers expect the Section/Setting layout built by
' initXMLDataSet, with the section-to-setting relation as the DataSet's first relation.
Imports System.Data.OleDb
Imports System.Text
Imports System.IO

Public Class ADOUtils
    ''' <summary>
    ''' Prefix passed to ExceptionHandler with each error so the report names this module.
    ''' </summary>
    Private Const ErrModID As String = "ADOUtils: "
    ''' <summary>
    ''' Tables whose existing destination rows AddRecordstoTable keeps; for any table not listed, it
    ''' replaces the destination rows wholesale.
    ''' </summary>
    Private Shared ReadOnly TablewithRecordsNewUpdate As New ArrayList({"Heads", "Modules", "AvailableModules"})
    ''' <summary>
    ''' If either file fails to open, the error is reported and the sub returns without changing
    ''' anything. A failure inside one table is reported and the loop moves on to the next table, so
    ''' one bad table does not stop the rest.
    ''' </summary>
    Public Shared Sub SynchronizeDatabases(ByRef Source As String, ByRef Dest As String)
        'Connect to the databases
        Dim db As New OleDb.OleDbConnectionStringBuilder()
        ' One builder serves both connections; only DataSource is switched between the two opens.
        db.Provider = "Microsoft.ACE.OLEDB.12.0"
        Dim dbSource As New OleDbConnection
        Dim dbDest As New OleDbConnection
        Dim Src As New DataTable
        Dim Dst As New DataTable
        Dim cmdSrc As OleDbCommand = New OleDbCommand()
        cmdSrc.Connection = dbSource

        Try
            db.DataSource = Source
            dbSource = New OleDbConnection(db.ConnectionString)
            dbSource.Open()
        Catch ex As OleDbException
            ExceptionHandler(ex, ErrModID, "SynchonizeDatabases ")
            Return
        End Try
        Try
            db.DataSource = Dest
            dbDest = New OleDbConnection(db.ConnectionString)
            dbDest.Open()
        Catch ex As OleDbException
            ExceptionHandler(ex, ErrModID, "SynchonizeDatabases ")
            ' The source is already open at this point, so it is closed here before the early
            ' return.
            dbSource.Close()
            Return
        End Try
        'loop through tables by getting the table names from the schema of the source.
        '26 Oct 2012 - changed to use the destination schema to iterate through for each table 
        'found in the source db, check if it exists in the dest db. If not, then create it.
        Try
        ' The restriction array is catalog, schema, table name, table type; "TABLE" limits the
        ' list to user tables, leaving out views and system tables.
        Src = dbSource.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        Dst = dbDest.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

        'loop through the source schema tables and copy to dest db.
        For Each dRow As DataRow In Src.Rows
            Dim tname As String = dRow.Item("TABLE_NAME")
            If CStr(dRow.Item("TABLE_TYPE")) = "TABLE" Then
                'check if table exists in dest. If not, then create it.
                Try
                    ' Order matters: the table and its columns must exist before CopyPrimaryKey
                    ' and the record copy, which select and insert by column name.
                    If TableExists(Dst, tname) = False Then
                        CreateTable(tname, dbDest, dbSource)
                    Else
                        'Add new fields to the table
                        AddFieldstoTable(tname, dbDest, dbSource)
                    End If
                    CopyPrimaryKey(dbSource, dbDest, tname)
                    'Add the records from each table in source to that in the dest with matching names
                    If InStr(Source, "UserPreamps") Then
                        AddRecordstoTableNoDelete(dbSource, dbDest, tname, New DataColumn() {New DataColumn("PreampID")}, "u")
                    Else
                        AddRecordstoTable(dbSource, dbDest, tname)
                    End If
                Catch ex As Exception
                    ExceptionHandler(ex, ErrModID, "SynchDatabases")
                End Try
            End If
        Next
        Finally
            dbSource.Close()
            dbDest.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Drops every column of table tname in the destination file that has no column of the same
    ''' name in the source file. Both connections are opened and closed here.
    ''' </summary>
    Public Shared Sub DeleteUnusedFields(ByVal tname As String, ByVal Src As String, ByVal dst As String)
        'Connect to the databases
        Dim db As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
        db.Provider = "Microsoft.ACE.OLEDB.12.0"
        Dim dbSource As OleDbConnection = Nothing
        Dim dbDest As OleDbConnection = Nothing
        Try
            db.DataSource = Src
            dbSource = New OleDbConnection(db.ConnectionString)
            dbSource.Open()
        Catch ex As OleDbException
            ExceptionHandler(ex, ErrModID, "DeleteUnusedFields S")
        End Try
        Try
            db.DataSource = dst
            dbDest = New OleDbConnection(db.ConnectionString)
            dbDest.Open()
        Catch ex As OleDbException
            ExceptionHandler(ex, ErrModID, "DeleteUnusedFields D")
        End Try
        Dim cmd As OleDbCommand = New OleDbCommand("", dbDest)
        Dim schemaSrc As DataTable = dbSource.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tname, Nothing})
        Dim schemaDst As DataTable = dbDest.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tname, Nothing})
        ' Names are collected first and the columns dropped afterwards, so the schema table is not
        ' walked while the columns are being dropped.
        Dim FldRemoveList As New ArrayList()
        For Each drdst As DataRow In schemaDst.Rows
            Dim sDDst As String = drdst("COLUMN_NAME").ToString
            If Not FieldExists(schemaSrc, sDDst) Then
                FldRemoveList.Add(drdst("COLUMN_NAME").ToString)
            End If
        Next
        Try
            For Each sfld As String In FldRemoveList
                cmd.CommandText = "ALTER TABLE [" & tname & "] DROP COLUMN [" & sfld & "]"
                cmd.ExecuteNonQuery()
            Next
        Finally
            dbDest.Close()
            dbSource.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Makes the destination table's primary key use the same columns as the source key. Each key
    ''' is turned into a bracketed list such as "[A],[B]", and the two strings are compared. Nothing
    ''' happens when they match, including when both tables have no key. When adding the key fails
    ''' on duplicate values, the destination rows are read back, made unique, and written again
    ''' under the new key.
    ''' </summary>
    Public Shared Sub CopyPrimaryKey(ByRef dbSource As OleDbConnection, ByRef dbDest As OleDbConnection, ByVal tname As String)
        Dim cmd As OleDbCommand = New OleDbCommand()
        cmd.Connection = dbDest
        Dim schemaSrc As DataTable
        Dim schemaDst As DataTable
        Dim sCmdPk As New StringBuilder
        Dim sCmdPkDest As New StringBuilder
        Dim sPk As String = ""
        schemaSrc = dbSource.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() {Nothing, Nothing, tname})
        schemaDst = dbDest.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() {Nothing, Nothing, tname})
        sCmdPk.Clear()
        ' Besides building the list, this loop leaves sPk holding the last source key column. That
        ' column is the one renumbered below unless a column marked LASTKEY is found.
        For i As Int16 = 0 To schemaSrc.Rows.Count - 1
            sPk = schemaSrc.Rows(i).Item("COLUMN_NAME")
            sCmdPk.Append("[" & schemaSrc.Rows(i).Item("COLUMN_NAME").ToString() & "],")

        Next
        ' Drops the trailing comma, so "[A],[B]," becomes "[A],[B]".
        If sCmdPk.Length > 0 Then
            sCmdPk.Remove(sCmdPk.Length - 1, 1)
        End If
        sCmdPkDest.Clear()
        For i As Int16 = 0 To schemaDst.Rows.Count - 1
            sCmdPkDest.Append("[" & schemaDst.Rows(i).Item("COLUMN_NAME").ToString() & "],")
        Next

        If sCmdPkDest.Length > 0 Then
            sCmdPkDest.Remove(sCmdPkDest.Length - 1, 1)
        End If
        Dim dastart As New OleDb.OleDbDataAdapter("SELECT * FROM [" & tname & "]", dbSource)
        'If prim key needs to be added to a table with records then we need to populate the key with numbers
        'If the key has precedence then we need to add it to the primary key overwriting any constraint we might 
        'find there.
        Dim bExists As Boolean = False
        If sCmdPkDest.ToString() <> sCmdPk.ToString() Then
            'If the tables are keyless then SchemaDst.rows.count must be 0, if not then
            'there must be a primary key already constraining the table. We need to drop that.
            If schemaDst.Rows.Count <> 0 Then
                ' Item 7 of a Primary_Keys schema row is PK_NAME, the name of the existing key
                ' constraint, which must be dropped before another key can be added.
                cmd.CommandText = "ALTER TABLE [" & tname & "] DROP CONSTRAINT [" & schemaDst.Rows(0).Item(7).ToString & "]"
                cmd.ExecuteNonQuery()
            End If
            'Add the constraint to the base table
            cmd.CommandText = "ALTER TABLE [" & tname & "] ADD CONSTRAINT PrimaryKey PRIMARY KEY (" & sCmdPk.ToString & ")"
            Try
                cmd.ExecuteNonQuery()
            Catch ex As OleDbException
                If ex.ErrorCode = -2147467259 Then 'this is caused by duplicate values in the primary key field
                    bExists = True
                End If
            Finally
            End Try
            If bExists Then
                ' The destination's Columns schema replaces its key schema here; from this point
                ' schemaDst lists every destination column.
                schemaDst = dbDest.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tname})
                Dim FldList As New List(Of String)
                ' Keeps the source key columns that also exist in the destination, in source key
                ' order, for the ORDER BY below.
                For i As Int16 = 0 To schemaSrc.Rows.Count - 1
                    Dim sfld As String = schemaSrc.Rows(i).Item("COLUMN_NAME").ToString()
                    For j As Int16 = 0 To schemaDst.Rows.Count - 1
                        If sfld = schemaDst.Rows(j).Item("COLUMN_NAME").ToString Then
                            FldList.Add("[" & sfld & "]")
                            Exit For
                        End If
                    Next
                Next
                '28sep2012 - Highly modified. 
                'find the key that increments and then convert the matching values
                'to increasing values. Use whatever key is passed as the primary key.
                schemaSrc = dbSource.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tname})
                ' A source column whose Description contains "LASTKEY" (in any case) becomes the
                ' column that gets renumbered. It is moved to the end of the sort list so
                ' duplicates sit next to each other and run in that column's order.
                For Each cName As DataRow In schemaSrc.Rows
                    If Not IsDBNull(cName.Item("DESCRIPTION")) Then
                        If cName.Item("DESCRIPTION").ToString.ToUpper.Contains("LASTKEY") Then
                            sPk = cName.Item("COLUMN_NAME")
                            FldList.Remove("[" & sPk & "]")
                            FldList.Add("[" & sPk & "]")
                            Exit For
                        End If
                    End If
                Next
                Dim sFldList As String = String.Join(",", FldList.ToArray)
                Dim dapend As New OleDb.OleDbDataAdapter("SELECT * FROM [" & tname & "] ORDER BY " & sFldList, dbDest)
                Dim dtend As New DataTable
                Dim NewIncKey As Integer = 0
                ' All rows are read into memory and then deleted from the table. From here on the
                ' rows exist only in dtend until the Update below writes them back.
                dapend.Fill(dtend)
                Dim cmdDel As New OleDbCommand("DELETE * FROM [" & tname & "]", dbDest)
                cmdDel.ExecuteNonQuery()
                Dim strarray As String = sCmdPk.ToString
                strarray = strarray.Replace("[", "")
                strarray = strarray.Replace("]", "")
                Dim sAr() As String = strarray.Split(",")
                ' SetAdded marks every row as new, so the adapter's Update writes each one back
                ' with an INSERT rather than an UPDATE.
                For Each drrow As DataRow In dtend.Rows
                    drrow.SetAdded()
                    For i As Integer = 0 To UBound(sAr, 1)
                        ' Null text key values become "" so the text comparison below treats them
                        ' as equal. Other null key values already compare as "".
                        If IsDBNull(drrow.Item(sAr(i))) AndAlso dtend.Columns(sAr(i)).DataType Is GetType(String) Then
                            drrow.Item(sAr(i)) = ""
                        End If
                    Next
                Next
                'Compare all the values to find if a duplicate has occured
                For i As Integer = 0 To dtend.Rows.Count - 1
                    NewIncKey = 1
                    For j As Integer = i + 1 To dtend.Rows.Count - 1
                        Dim bSame As Boolean = True
                        For k As Integer = 0 To UBound(sAr, 1)
                            If dtend.Rows(i).Item(sAr(k)).ToString = dtend.Rows(j).Item(sAr(k)).ToString Then
                            Else
                                bSame = False
                            End If
                        Next
                        If bSame = True Then
                            If dtend.Columns(sPk).DataType Is GetType(String) Then
                                dtend.Rows(j).Item(sPk) = dtend.Rows(j).Item(sPk).ToString & "[" & NewIncKey.ToString & "]"
                            Else
                                dtend.Rows(j).Item(sPk) = CInt(dtend.Rows(j).Item(sPk)) + 1
                            End If
                            NewIncKey += 1
                        End If
                    Next
                Next
                ' Runs the ADD CONSTRAINT statement still held in cmd again. The table was emptied
                ' above, so duplicate values can no longer block it.
                cmd.ExecuteNonQuery()
                Try
                    ' Reloads the table schema, now with its key, so the command builder can
                    ' generate the INSERT and UPDATE commands.
                    dapend.FillSchema(dtend, SchemaType.Source)
                Catch ex As Exception
                    gUserMsgBox("Could not add index constraint to " & tname, MsgBoxStyle.OkOnly, "STTPulser")
                End Try
                Dim cmdbld As New OleDb.OleDbCommandBuilder(dapend)
                cmdbld.QuotePrefix = "["
                cmdbld.QuoteSuffix = "]"
                dapend.InsertCommand = cmdbld.GetInsertCommand
                dapend.UpdateCommand = cmdbld.GetUpdateCommand
                dapend.Update(dtend)
                gUserMsgBox("The table " & tname & " was modified to include primary index - possible loss of data. Please check the setup file.", MsgBoxStyle.OkOnly, "STTPulser")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks up the name in a Tables schema DataTable. The DataTable.Select comparison is not
    ''' case-sensitive unless CaseSensitive is set on that table.
    ''' </summary>
    Public Shared Function TableExists(ByRef db As DataTable, ByRef name As String) As Boolean
        Return db.Select("Table_Name='" & name & "'").GetLength(0) > 0
    End Function
    ''' <summary>
    ''' Opens and closes con itself, so the caller must pass a closed connection. Any exception, a
    ''' failed open included, gives False.
    ''' </summary>
    Public Shared Function TableExists(ByRef con As OleDbConnection, ByRef tableName As String) As Boolean
        Try
            con.Open()
            Dim schema As DataTable = con.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, tableName, "TABLE"})
            con.Close()
            Return schema.Rows.Count > 0
        Catch ex As Exception
            Return False
        Finally
            con.Close()
        End Try
    End Function
    ''' <summary>
    ''' Builds one CREATE TABLE from the source's Columns schema, such as "CREATE TABLE [T] ([ID]
    ''' Integer NOT NULL, [Name] Text(50))". Columns whose names begin with "s_" are left out.
    ''' Errors from the provider are reported, not thrown.
    ''' </summary>
    Public Shared Sub CreateTable(ByRef tname As String, ByRef dbDest As OleDbConnection, ByRef dbSource As OleDbConnection)
        Dim cmdDestTable As OleDbCommand = New OleDbCommand("", dbDest)
        Dim sCmdTable As New StringBuilder
        Dim schema As DataTable = dbSource.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tname, Nothing})
        Try
            sCmdTable.Clear()
            cmdDestTable.Parameters.Clear()
            For Each dRow As DataRow In schema.Rows
                If Not dRow.Item("COLUMN_NAME").ToString.StartsWith("s_") Then
                    sCmdTable.Append("[" & dRow.Item("COlUMN_NAME").ToString & "]" & FieldAttributes(dRow) & ", ")
                End If
            Next
            ' Removes the trailing ", " left by the last appended column.
            sCmdTable.Remove(sCmdTable.Length - 2, 2)
            cmdDestTable.CommandText = "CREATE TABLE [" & tname & "] (" & sCmdTable.ToString & ")"
            cmdDestTable.ExecuteNonQuery()
        Catch ex As OleDbException
            ExceptionHandler(ex, ErrModID, "CreateTable ")
        End Try
    End Sub
    ''' <summary>
    ''' Turns one Columns schema row into the text that follows a column name in Jet DDL, such as "
    ''' Text(50) DEFAULT "abc" NOT NULL": type, then length, then default, then nullability.
    ''' </summary>
    Public Shared Function FieldAttributes(ByRef dr As DataRow) As String
        Dim locCommand As StringBuilder = New StringBuilder()

        Dim N_dttype As Integer = dr("DATA_TYPE")
        locCommand.Clear()
        Dim dttype As String = getJetTypeFromOLEDBType(CType(N_dttype, OleDbType))
        locCommand.Append(" " & dttype)
        'For text fields
        If Not IsDBNull(dr("CHARACTER_MAXIMUM_LENGTH")) And (dttype <> "yesno") Then
            If CInt(dr("CHARACTER_MAXIMUM_LENGTH")) > 0 Then
                locCommand.Append("(" & dr("CHARACTER_MAXIMUM_LENGTH").ToString & ")")
            End If
        End If
        If dr("COLUMN_HASDEFAULT") Then
            ' The default is appended exactly as the schema stores it, quotes included, so a text
            ' default keeps its quotes in the DDL.
            locCommand.Append(" DEFAULT " & dr("COLUMN_DEFAULT").ToString())
        End If
        If Not CBool(dr("IS_NULLABLE")) Then
            locCommand.Append(" NOT NULL")
        End If
        Return locCommand.ToString
    End Function
    ''' <summary>
    ''' Maps the few OleDbType values whose enum names differ from the Jet type keyword. Every other
    ''' value falls through to its enum name, so OleDbType.Integer gives "Integer".
    ''' </summary>
    Public Shared Function getJetTypeFromOLEDBType(ByVal dtype As OleDbType) As String
        Select Case dtype
            Case OleDbType.Boolean : Return "yesno"
            Case OleDbType.WChar : Return "Text"
            Case OleDbType.UnsignedTinyInt : Return "byte"
            Case Else
        End Select
        Return [Enum].GetName(GetType(OleDbType), dtype)
    End Function
    ''' <summary>
    ''' For each source column missing from the destination table, except those whose names begin
    ''' with "s_", this adds the column and then, if the column has a default, sets that value in
    ''' every existing row. Each column is altered and filled on its own.
    ''' </summary>
    Public Shared Sub AddFieldstoTable(ByRef tname As String, ByRef dbDest As OleDbConnection, ByRef dbSource As OleDbConnection)
        Dim cmdDestAdd As OleDbCommand = New OleDbCommand("", dbDest)
        Dim sCmdAddFlds As New StringBuilder
        Dim schemaSrc As DataTable = dbSource.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tname, Nothing})
        Dim schemaDest As DataTable = dbDest.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tname, Nothing})
        For Each dRow As DataRow In schemaSrc.Rows
            If FieldExists(schemaDest, dRow.Item("COLUMN_NAME").ToString) = False And Not dRow.Item("COLUMN_NAME").ToString.StartsWith("s_") Then
                'add any missing columns
                sCmdAddFlds.Clear()
                sCmdAddFlds.Append("[" & dRow.Item("COLUMN_NAME").ToString & "]" & FieldAttributes(dRow))
                cmdDestAdd.CommandText = "ALTER TABLE [" & tname & "] ADD COLUMN " & sCmdAddFlds.ToString
                cmdDestAdd.ExecuteNonQuery()
                'If the column just added has a default value, populate the column with it - just like an UPDATE command
                If Not IsDBNull(dRow.Item("COLUMN_DEFAULT")) Then
                    ' OLE DB binds parameters by position, so the single value fills the one
                    ' placeholder whatever its name is.
                    cmdDestAdd.CommandText = "UPDATE [" & tname & "] SET [" & dRow.Item("COLUMN_NAME").ToString & "]=@fldValue"
                    cmdDestAdd.Parameters.Clear()
                    If CInt(dRow.Item("DATA_TYPE")) = OleDbType.Boolean Then
                        ' The stored default is text, so a Boolean gets True unless that text is
                        ' "NO", "0" or "FALSE" in any case. "Yes" and "-1" both give True.
                        cmdDestAdd.Parameters.Add(New OleDbParameter With {
                                                  .ParameterName = "@fldValue",
                                                  .Value = Array.IndexOf(New String() {"NO", "0", "FALSE"}, dRow.Item("COLUMN_DEFAULT").ToString.ToUpper) < 0})
                    ElseIf CInt(dRow.Item("DATA_TYPE")) = OleDbType.WChar Then
                        ' A text default is stored with its quotes, so "abc" in quotes is written
                        ' as abc.
                        cmdDestAdd.Parameters.Add(New OleDbParameter With {
                                                  .ParameterName = "@fldValue",
                                                  .Value = RemoveOutsideQuotes(dRow.Item("COLUMN_DEFAULT"))})
                    Else
                        cmdDestAdd.Parameters.Add(New OleDbParameter With {
                                                  .ParameterName = "@fldValue",
                                                  .Value = dRow.Item("COLUMN_DEFAULT")})
                    End If
                    cmdDestAdd.ExecuteNonQuery()
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Strips one pair of surrounding double quotes, so "x" in quotes gives x. A string without a
    ''' quote at both ends comes back unchanged.
    ''' </summary>
    Public Shared Function RemoveOutsideQuotes(ByVal locstr As String) As String
        If Microsoft.VisualBasic.Left(locstr, 1) = """" And Microsoft.VisualBasic.Right(locstr, 1) = """" Then
            Return Microsoft.VisualBasic.Mid(locstr, 2, Len(locstr) - 2)
        Else
            Return locstr
        End If

    End Function
    ''' <summary>
    ''' Looks up a column name in a Columns schema DataTable with the same Select filter as
    ''' TableExists.
    ''' </summary>
    Public Shared Function FieldExists(ByRef db As DataTable, ByRef name As String) As Boolean
        Return db.Select("COLUMN_NAME='" & name & "'").GetLength(0) > 0
    End Function
    ''' <summary>
    ''' Replaces the destination rows with the source rows, but only when the table is not in
    ''' TablewithRecordsNewUpdate and the source has more than one row. A source with zero or one
    ''' row leaves the destination as it is.
    ''' </summary>
    Public Shared Sub AddRecordstoTable(ByRef dbSource As OleDbConnection, ByRef dbDest As OleDbConnection, ByVal TableName As String)
        'for each table in the source 
        Dim dasource As New OleDb.OleDbDataAdapter("SELECT * FROM [" & TableName & "]", dbSource)
        Dim dadest As New OleDb.OleDbDataAdapter("SELECT * FROM [" & TableName & "]", dbDest)
        Dim dtsource As New DataTable
        Dim cmdSource As OleDbCommand = New OleDbCommand
        cmdSource.Connection = dbSource
        Dim cmdDest As OleDbCommand = New OleDbCommand
        cmdDest.Connection = dbDest
        Dim cmdbld As New OleDb.OleDbCommandBuilder(dadest)
        cmdbld.QuotePrefix = "["
        cmdbld.QuoteSuffix = "]"
        Dim dtdest As New DataTable
        ' FillSchema gives dtsource the source's columns and key before Fill; dtdest gets only the
        ' schema and no rows, since it is used just to carry the inserts.
        dasource.FillSchema(dtsource, SchemaType.Source)
        dasource.Fill(dtsource)
        dadest.FillSchema(dtdest, SchemaType.Source)
        dadest.UpdateCommand = cmdbld.GetUpdateCommand
        dadest.InsertCommand = cmdbld.GetInsertCommand

        If dtsource.Rows.Count > 0 Then
            If TablewithRecordsNewUpdate.Contains(TableName) = False And dtsource.Rows.Count > 1 Then
                cmdDest.CommandText = "DELETE * FROM [" & TableName & "]"
                cmdDest.ExecuteNonQuery()
                For Each dRw As DataRow In dtsource.Rows
                    ' ImportRow keeps a row's state, so marking the row Added first makes the
                    ' Update below send it as an INSERT.
                    dRw.SetAdded()
                    dtdest.ImportRow(dRw)
                Next
                dadest.Update(dtdest)
            ElseIf dtsource.Rows.Count > 1 Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Upserts source rows into the destination without deleting any. A row is matched on the
    ''' IndexField columns and only taken when its first index value starts with RequiredPreface, in
    ''' any case; an empty preface takes every row. Matched rows are overwritten column by column
    ''' and new ones inserted, and all changes go out in one Update. Because RequiredPreface is
    ''' ByRef, a variable passed in comes back upper-cased.
    ''' </summary>
    Public Shared Sub AddRecordstoTableNoDelete(ByRef dbSource As OleDbConnection, ByRef dbDest As OleDbConnection, ByVal TableName As String, ByRef IndexField() As DataColumn, Optional ByRef RequiredPreface As String = "")
        'for each table in the source 
        Dim dasource As New OleDb.OleDbDataAdapter("SELECT * FROM [" & TableName & "]", dbSource)
        Dim dadest As New OleDb.OleDbDataAdapter("SELECT * FROM [" & TableName & "]", dbDest)
        Dim dtsource As New DataTable
        Dim dtdest As New DataTable
        Dim cmdbld As New OleDb.OleDbCommandBuilder(dadest)
        cmdbld.QuotePrefix = "["
        cmdbld.QuoteSuffix = "]"
        If RequiredPreface <> "" Then RequiredPreface = UCase(RequiredPreface)
        dasource.Fill(dtsource)
        dadest.FillSchema(dtdest, SchemaType.Source)
        dadest.Fill(dtdest)
        dadest.UpdateCommand = cmdbld.GetUpdateCommand
        dadest.InsertCommand = cmdbld.GetInsertCommand
        For Each drow As DataRow In dtsource.Rows
            If UCase(Microsoft.VisualBasic.Left(drow.Item(IndexField(0).ColumnName), 1)) = RequiredPreface Or RequiredPreface = "" Then
                'Build a query to match on Index field.
                Dim sQry As New StringBuilder
                Dim ict As Int16
                ' Builds a filter such as "[PreampID]='u12'". String values are quoted and other
                ' values are written bare; several fields are joined with " AND ".
                For ict = 0 To IndexField.GetUpperBound(0)
                    If TypeOf drow.Item(IndexField(ict).ColumnName) Is String Then
                        sQry.Append("[" & IndexField(ict).ColumnName & "]='" & drow.Item(IndexField(ict).ColumnName).ToString & "' AND ")
                    Else
                        sQry.Append("[" & IndexField(ict).ColumnName & "]=" & drow.Item(IndexField(ict).ColumnName).ToString & " AND ")
                    End If
                Next
                If sQry.Length > 0 Then
                    ' Removes the final " AND ", which is five characters.
                    sQry.Remove(sQry.Length - 5, 5)
                End If
                Dim dq() As DataRow = dtdest.Select(sQry.ToString)
                If dq.GetLength(0) > 0 Then 'if the record already exists
                    ' Only the first match is updated. Columns whose names begin with "s_" keep
                    ' their destination values.
                    For Each dcol As DataColumn In dtsource.Columns
                        If Not dcol.ToString.StartsWith("s_") Then
                            dq(0).Item(dcol.ColumnName) = drow.Item(dcol.ColumnName)
                        End If
                    Next
                Else 'Make a new record. Mark the source datarow as Added to trick the import row method
                    drow.SetAdded()
                    dtdest.ImportRow(drow)
                End If

            End If
        Next
        dadest.Update(dtdest)
    End Sub
    ''' <summary>
    ''' An empty settings set: &lt;Configuration&gt; with Section (Name) and Setting (Name, Value,
    ''' Comment) rows, each Setting nested in its Section through Section_Id, all as attributes.
    ''' </summary>
    Public Shared Function initXMLDataSet() As DataSet
        Dim e As New DataSet("Configuration")
        Dim tSect As DataTable = e.Tables.Add("Section")
        ' AutoIncrement gives each new Section row its own id, which SetXMLitem copies into the
        ' Section_Id of each Setting row it adds.
        With tSect.Columns.Add("Section_Id", GetType(Integer))
            .AutoIncrement = True
            .ColumnMapping = MappingType.Hidden
        End With
        tSect.Columns.Add("Name", GetType(String)).ColumnMapping = MappingType.Attribute
        Dim tSett As DataTable = e.Tables.Add("Setting")
        tSett.Columns.Add("Name", GetType(String)).ColumnMapping = MappingType.Attribute
        tSett.Columns.Add("Value", GetType(String)).ColumnMapping = MappingType.Attribute
        tSett.Columns.Add("Comment", GetType(String)).ColumnMapping = MappingType.Attribute
        tSett.Columns.Add("Section_Id", GetType(Integer)).ColumnMapping = MappingType.Hidden
        ' Nested makes each Setting element be written inside its Section element. Because the id
        ' columns are Hidden, the nesting is what ties a setting to its section in the file.
        e.Relations.Add("Section_Setting", tSect.Columns("Section_Id"), tSett.Columns("Section_Id")).Nested = True
        Return e
    End Function
    ''' <summary>
    ''' Reads the whole file, changes the one item in memory, and writes the whole DataSet back to
    ''' the same file.
    ''' </summary>
    Public Shared Sub SetXMLitem(Of T)(ByVal xmlFile As String, ByVal tName As String, ByVal Row As String, ByVal Value As T)
        Dim ev As New DataSet
        ev.ReadXml(xmlFile, XmlReadMode.Auto)
        SetXMLitem(ev, tName, Row, Value)
        ev.WriteXml(xmlFile)

    End Sub
    ''' <summary>
    ''' The value is read from the file. When the item is missing and addIfDoesNotExist is set, the
    ''' default is added only to the DataSet read here; this function does not rewrite the file.
    ''' </summary>
    Public Shared Function GetXMLItem(Of T)(ByVal XMLFile As String, ByVal tName As String, ByVal Row As String,
                                           ByVal DefValue As T,
                                           Optional ByVal addIfDoesNotExist As Boolean = True) As T
        Dim ev As New DataSet
        ev.ReadXml(XMLFile, XmlReadMode.Auto)
        Return GetXMLItem(Of T)(ev, tName, Row, DefValue, addIfDoesNotExist)
    End Function

    ''' <summary>
    ''' Finds the section by name, creating it when absent, then finds the setting by a
    ''' case-insensitive name match among that section's children. A match has its Value, and its
    ''' Comment when Cmt is given, overwritten; otherwise a new Setting row is added. Relations(0)
    ''' must be the section-to-setting relation, as initXMLDataSet builds it.
    ''' </summary>
    Public Shared Sub SetXMLitem(Of T)(ByVal ev As DataSet, ByVal SectName As String, ByVal Row As String, ByVal Value As T, Optional ByVal Cmt As String = Nothing)
        Dim tSect As DataTable = ev.Tables("Section")
        Dim tSett As DataTable = ev.Tables("Setting")
        Dim dr() As DataRow = tSect.Select("Name='" & SectName & "'")
        If dr.Length = 0 Then
            dr = New DataRow() {tSect.NewRow()}
            dr(0).Item("Name") = SectName
            tSect.Rows.Add(dr(0))
        End If

        Dim dr2() As DataRow = dr(0).GetChildRows(ev.Relations(0))
        For i As Integer = 0 To dr2.Length - 1
            If dr2(i).Item("Name").ToString.ToUpper() = Row.ToUpper() Then
                dr2(i).Item("Value") = Value.ToString
                If Cmt IsNot Nothing Then dr2(i).Item("Comment") = Cmt
                Exit Sub
            End If
        Next
        dr2 = New DataRow() {tSett.NewRow()}
        dr2(0).Item("Name") = Row
        If Cmt IsNot Nothing Then dr2(0).Item("Comment") = Cmt
        ' Copying the parent's id is what places the new row under its section, both for
        ' GetChildRows and for nesting in the written XML.
        dr2(0).Item("Section_Id") = dr(0).Item("Section_Id")
        tSett.Rows.Add(dr2(0))
        dr2(0).Item("Value") = Value.ToString
    End Sub

    ''' <summary>
    ''' Returns the Value of the first setting in the named section whose name matches Row in any
    ''' case. The stored string is converted to T when it is returned. A row that throws during the
    ''' check is skipped. With no section or no match, DefValue is returned, and it is first stored
    ''' through SetXMLitem when addIfDoesNotExist is True.
    ''' </summary>
    Public Shared Function GetXMLItem(Of T)(ByVal ev As DataSet, ByVal SectName As String, ByVal Row As String,
                                           ByVal DefValue As T,
                                           Optional ByVal addIfDoesNotExist As Boolean = True) As T
        Dim tSect As DataTable = ev.Tables("Section")
        Dim tSett As DataTable = ev.Tables("Setting")
        Dim dr() As DataRow = tSect.Select("Name='" & SectName & "'")
        If dr.Length > 0 Then
            Dim dr2() As DataRow = dr(0).GetChildRows(ev.Relations(0))
            For i As Integer = 0 To dr2.Length - 1
                Try
                    If dr2(i).Item("Name").ToString.ToUpper() = Row.ToUpper() Then
                        Return dr2(i).Item("Value")
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
        If addIfDoesNotExist Then
            SetXMLitem(ev, SectName, Row, DefValue)
        End If
        Return DefValue
    End Function

    ''' <summary>
    ''' Reads the first 2048 bytes of a PE file. The 32-bit value at offset 60 gives the PE header's
    ''' position, and the value 8 bytes past it is the link time in seconds since 1 January 1970.
    ''' That time is then shifted by the local time zone's offset.
    ''' </summary>
    Public Shared Function RetrieveLinkerTimestamp(ByVal AssyFile As String) As DateTime
        Const PeHeaderOffset As Integer = 60
        Const LinkerTimestampOffset As Integer = 8
        Dim b(2047) As Byte
        Dim s As Stream = Nothing
        Try
            s = New FileStream(AssyFile, FileMode.Open, FileAccess.Read)
            s.Read(b, 0, 2048)
        Finally
            If s IsNot Nothing Then s.Close()
        End Try
        Dim i As Integer = BitConverter.ToInt32(b, PeHeaderOffset)
        Dim SecondsSince1970 As Integer = BitConverter.ToInt32(b, i + LinkerTimestampOffset)
        Dim dt As New DateTime(1970, 1, 1, 0, 0, 0)
        dt = dt.AddSeconds(SecondsSince1970)
        dt = dt.AddHours(TimeZone.CurrentTimeZone.GetUtcOffset(dt).Hours)
        Return dt
    End Function
    ''' <summary>
    ''' Returns the Company text from the assembly's AssemblyCompanyAttribute.
    ''' </summary>
    Public Shared Function GetAssyCompany(ByVal asy As Reflection.Assembly) As String
        Dim AC As System.Reflection.AssemblyCompanyAttribute =
            DirectCast(Reflection.AssemblyCompanyAttribute.GetCustomAttribute(asy, GetType(Reflection.AssemblyCompanyAttribute)), System.Reflection.AssemblyCompanyAttribute)
        Return AC.Company
    End Function
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Delegate Sub delSwapper(Of T)(ByVal ToObj As T, ByVal Value As T)
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Shared Function RemoveOrSubAllMatching(Of T)(ByRef l As List(Of T), ByVal c As Predicate(Of T), ByVal Swapper As delSwapper(Of T), Optional ByVal NewValue As T = Nothing) As Boolean
        Dim locAnyWereFound As Boolean = False
        Dim i As Integer = 0
        Do Until i > l.Count - 1
            If c.Invoke(l(i)) Then
                locAnyWereFound = True
                If NewValue Is Nothing Then
                    l.RemoveAt(i)
                Else
                    Swapper.Invoke(l(i), NewValue)
                    i += 1
                End If
            Else
                i += 1
            End If
        Loop
        Return locAnyWereFound
    End Function
    ''' <summary>
    ''' Returns True when the file cannot be opened or its table list cannot be read, for any
    ''' reason, and False otherwise. The connection is closed again in every case.
    ''' </summary>
    Public Shared Function isDBCorrupted(ByVal fromFile As String) As Boolean
        Dim db As New OleDb.OleDbConnectionStringBuilder()
        db.Provider = "Microsoft.ACE.OLEDB.12.0"
        db.DataSource = fromFile
        Dim dbSource As New OleDbConnection(db.ConnectionString)
        Try
            dbSource.Open()
            Dim Src As DataTable = dbSource.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            Return False
        Catch ex As Exception
            Return True
        Finally
            If dbSource.State <> ConnectionState.Closed Then
                dbSource.Close()
            End If
        End Try
    End Function
End Class
