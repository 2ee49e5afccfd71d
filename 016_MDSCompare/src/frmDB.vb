' Opens one or two setup database files through working copies, compares them by tables, fields
' and records, and lets the user view and edit the first copy. Choosing files copies each one into
' the work folder and opens a connection to the copy. Choosing the second file runs a comparison
' that fills TablesSummary and the per-table dictionaries FieldsSummary and RecordsSummary, writes
' a CSV report and refreshes both grids. RefreshMainGrid merges the two record sets into ds, with
' an outcome column, and into dEdit, a mirror without it. Cell edits are written to the first
' working copy and copied back on save, and a persisted list of table/field exclusions feeds the
' record comparison.
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel

Friend Class frmDB

    Inherits System.Windows.Forms.Form
    Private ErrModID As String = "frmDB"  'used by the exceptionhandler to identify which module the error was raised from
    ''' <summary>
    ''' Set in the load handler; holds the working copies 0.mds and 1.mds, the comparison report CSV
    ''' and the default filter file.
    ''' </summary>
    Public WorkFolder As String = ""

    Private LCS As New clsLCSalgorithm

    ''' <summary>
    ''' One row per table in the InitDataTable layout, with the outcome in column 0 and the name in
    ''' "Table"; each comparison rebuilds it.
    ''' </summary>
    Private TablesSummary As New DataTable
    ''' <summary>
    ''' Keyed by table name and filled only for tables present in both files; compareSingleTable
    ''' replaces a table's entry instead of adding a second one.
    ''' </summary>
    Private FieldsSummary As New Dictionary(Of String, DataTable)
    Private RecordsSummary As New Dictionary(Of String, DataTable)

    ''' <summary>
    ''' The connections point at the working copies in WorkFolder, not at the chosen files; db(1)
    ''' being Nothing is what modeSingle reports as single-file mode.
    ''' </summary>
    Public db(1) As OleDbConnection  ' mds files
    Private ds As DataTable  'Dataset displayed in the grdMain
    Private dEdit As DataTable  'Dataset used for editing. This is a copy of the table from disk, the datagridview is bound to ds 
    ''' <summary>
    ''' Paths the user picked; cmdSaveChanges writes the first working copy back to DBName(0).
    ''' </summary>
    Public DBName() As String = {"", ""}

    ''' <summary>
    ''' Holds "=", "+" or "-"; it is column 0 of every summary table and an extra last column of ds
    ''' that dEdit lacks.
    ''' </summary>
    Private Const COMPOUTCOMECOLUMN As String = "__CompOutcome_"
    ''' <summary>
    ''' Counts edited cells written since the form opened and enables cmdSaveChanges; nothing here
    ''' resets it.
    ''' </summary>
    Private TotalChanges As Integer = 0

    ''' <summary>
    ''' Pairs of table name and field name, bound to grdFilter and saved to the filter CSV.
    ''' </summary>
    Private ExclusionList As New BindingList(Of KeyValuePair(Of String, String))

    Private Sub cmdDBSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDB2.Click, cmdDB1.Click
        ' The button's position in the array gives the file slot: cmdDB1 gives 0 and cmdDB2 gives
        ' 1.
        Dim Index As Short = CShort(Array.IndexOf(New Button() {cmdDB1, cmdDB2}, eventSender))

        Try
            SelectMDS(Index)

            Dim tablesList As New List(Of String)
            ' Only the first file lists its tables here, and its button is then disabled so that
            ' slot stays fixed; a later comparison refills the list with the common tables only.
            If eventSender Is cmdDB1 Then
                GetTables(db(Index), tablesList, False)
                cmbTable1.Items.Clear()
                Dim i As Integer
                For i = 0 To tablesList.Count - 1
                    cmbTable1.Items.Add(tablesList(i))
                Next
                cmdDB1.Enabled = False
            End If

            txtMDS1.Text = DBName(0)
            txtMDS2.Text = DBName(1)
            cmdDB2.Enabled = True

            ' Choosing the second file enables the comparison controls and runs the comparison at
            ' once, without a click on cmdCompare.
            If Index = 1 Then
                chkShowContext.Enabled = True
                cmdCompare.Enabled = True
                btnCompareSingleField.Enabled = True
            End If

            If cmbTable1.Items.Count > 0 Then cmbTable1.SelectedIndex = 0

            ResizeControls()

            If Index = 1 Then
                CmdCompare2_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            exceptionhandler("cmdDBSelect", ex, ErrModID)
        End Try

    End Sub

    Public Sub ResizeControls()

        ' The second panel is shown only while both connections exist, so single-file mode keeps
        ' it collapsed.
        If db(0) Is Nothing Or db(1) Is Nothing Then
            splMain.Panel2Collapsed = True
        Else
            splMain.Panel2Collapsed = False
        End If

    End Sub
    Public Sub SelectMDS(ByVal Index As Short)

        ' A cancelled dialog sets the slot's connection to Nothing, so cancelling the second file
        ' leaves the form in single-file mode.
        Dim OpenDialog As New OpenFileDialog
        Dim DBName As String

        OpenDialog.DefaultExt = ".MDS"
        OpenDialog.Filter = "Setup File|*.MDS|MDA File|*.MDA"
        OpenDialog.ShowDialog(Me)
        If OpenDialog.FileName <> "" Then
            DBName = OpenDialog.FileName
            OpenDB(Index, DBName)
        Else
            db(Index) = Nothing
        End If

        OpenDialog = Nothing

    End Sub

    Private Sub frmDB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Writes the exclusions to the current FilterFile before the settings are saved, so the
        ' stored path and the file contents agree.
        saveexclusions()
        My.Settings.Save()  'Saves the settings 

    End Sub

    Private Sub frmDB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' The work folder is two levels under the user's application-data folder, and each
            ' level is created if missing.
            WorkFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Example Instruments"
            If Not Directory.Exists(WorkFolder) Then
                Directory.CreateDirectory(WorkFolder)
            End If

            WorkFolder &= "\MDSCompare"
            If Not Directory.Exists(WorkFolder) Then
                Directory.CreateDirectory(WorkFolder)
            End If


       ' Default filter file when none has been stored yet.
       If My.Settings.FilterFile = "" Then
            My.Settings.FilterFile = WorkFolder & "\IgnoreFields.csv"
        End If

            ' Columns are not generated from the bound table, so ClearGrid shows or hides
            ' grdCompare's existing columns by position.
            grdCompare.AutoGenerateColumns = False

            DoubleBufferedDGV(grdMain, True)

            DoubleBufferedDGV(grdCompare, True)

            DoubleBufferedDGV(grdFilter, True)

            splMain.Panel2Collapsed = True

            grdFilter.DataSource = ExclusionList

            ' Loads the last used filter file; if it no longer exists the exclusion list stays
            ' empty.
            loadfiltersettings(My.Settings.FilterFile)

        Catch ex As Exception
            exceptionhandler("Load", ex, ErrModID)
        End Try

    End Sub

    Public Sub mnuShowHidden_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuShowHidden.Click

        ' Only toggles the check mark.
        mnuShowHidden.Checked = Not mnuShowHidden.Checked

    End Sub


    ''' <summary>
    ''' Rebuilds grdMain for the selected table: the whole table in single-file mode, or the merged
    ''' records of both files in compare mode.
    ''' </summary>
    Private Sub RefreshMainGrid() Handles cmbTable1.SelectedIndexChanged
        If db(0) Is Nothing Then Exit Sub

        Try
            Dim query As String = ""
            grdMain.Columns.Clear()
            ' No table selected (Mono raises SelectedIndexChanged when the list is cleared): nothing to show.
            If cmbTable1.Text = "" Then Exit Sub
            ' In single-file mode the grid shows the table ordered by its primary keys. dEdit is
            ' a copy of it, in the same order.
            If modeSingle() Then
                ' Opened explicitly here; the Finally block closes it again.
                db(0).Open()
                Dim select1 As OleDbCommand = New OleDbCommand("SELECT * FROM [" & cmbTable1.Text & "]", db(0))
                Dim da As OleDbDataAdapter = New OleDbDataAdapter(select1)
                dEdit = New DataTable
                da.Fill(dEdit)

                ' Builds a bracketed key list, so keys ID and Name give " ORDER BY [ID],[Name]"; a
                ' table without keys is read unordered.
                Dim keysar As New List(Of String)
                GetPrimaryKeys(db(0), cmbTable1.Text, keysar)

                Dim cnt As Integer
                For cnt = 0 To keysar.Count - 1
                    If query <> "" Then
                        query &= ","
                    End If
                    query &= "[" & keysar(cnt) & "]"
                Next
                If query <> "" Then
                    query = " ORDER BY " & query
                End If
                Dim select2 As OleDbCommand = New OleDbCommand("SELECT * FROM [" & cmbTable1.Text & "]" & query, db(0))
                da = New OleDbDataAdapter(select2)
                ds = New DataTable
                da.Fill(ds)
                ' dEdit is a copy of the ordered ds, so a row index in ds is the same row in
                ' dEdit, which CellEndEdit relies on.
                dEdit = ds.Copy
            Else
                Dim table As String = cmbTable1.Text

                Dim modebuffer0 As New List(Of DataRow)
                Dim modebuffer1 As New List(Of DataRow)
                ds = New DataTable

                ' Each record summary row's "Item" is an index into one buffer: "=" and "-" rows
                ' index the db(1) records and "+" rows index the db(0) records.
                Dim tSummary As DataTable = RecordsSummary(table)
                Dim fieldsList As String = getcommonfields(FieldsSummary(table))

                ' Both files are read with the same common-field list so rows from either buffer
                ' fit the one ds schema.
                GetRecords(db(0), table, fieldsList, modebuffer0, Nothing)
                GetRecords(db(1), table, fieldsList, modebuffer1, Nothing)
                dEdit = New DataTable

                ' Cleared columns let this bound "State" column come first, ahead of the table's
                ' own columns.
                grdMain.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "State", .DataPropertyName = COMPOUTCOMECOLUMN})

                ' The schema is cloned from whichever buffer has a row; with both buffers empty ds
                ' stays the empty table made above.
                If modebuffer0.Count = 0 Then
                    If modebuffer1.Count = 0 Then
                        ' do nothing
                    Else
                        ds = modebuffer1(0).Table.Clone
                    End If
                Else
                    ds = modebuffer0(0).Table.Clone
                End If

                ds.Rows.Clear()
                ' dEdit is cloned before the outcome column is added, so its columns match the
                ' table's and the adapter can update from it.
                dEdit = ds.Clone
                ds.Columns.Add(COMPOUTCOMECOLUMN)

                Dim i As Integer
                For i = 0 To tSummary.Rows.Count - 1
                    Dim tIndex As Integer = CInt(tSummary.Rows(i)("Item"))

                    Dim dNew As DataRow = Nothing

                    Select Case tSummary.Rows(i)(0)
                        Case "="
                            dNew = ds.Rows.Add(modebuffer1(tIndex).ItemArray)
                            dEdit.ImportRow(modebuffer1(tIndex))
                        Case "+"
                            dNew = ds.Rows.Add(modebuffer0(tIndex).ItemArray)
                            dEdit.ImportRow(modebuffer0(tIndex))
                        ' "-" rows are added to ds only, so dEdit has no row for them; CellEndEdit
                        ' shifts its index for this.
                        Case "-"
                            dNew = ds.Rows.Add(modebuffer1(tIndex).ItemArray)
                            If dEdit.Columns.Count = 0 Then
                                dEdit.ImportRow(modebuffer1(tIndex))
                                dEdit.Rows.Clear()
                            End If
                    End Select

                    ' Every ds row is tagged with its outcome, which the row filter, the cell
                    ' colours and the edit check all read.
                    dNew.Item(COMPOUTCOMECOLUMN) = tSummary.Rows(i)(0)

                Next

            End If

            grdMain.DataSource = ds
            If modeSingle() = False Then
                ' Hides "=" rows unless chkShowContext is checked.
                CType(grdMain.DataSource, DataTable).DefaultView.RowFilter = OptionalMainFilter()
            End If
            ' The compare grid shows only this table's rows when limited, so it must follow the
            ' table selection.
            If chkLimitToSelectedTable.Checked Then
                RefreshCompareGrid()
            End If

        Catch ex As Exception
            exceptionhandler("cmbTable", ex, ErrModID)
        Finally
            ' Closes db(0) only if it is still open, so the compare-mode path, which never opened
            ' it here, is covered too.
            If db(0).State <> ConnectionState.Closed Then db(0).Close()
        End Try
    End Sub

    ''' <summary>
    ''' Clears rows and columns and lays out the four summary columns; the order matters because
    ''' rows are copied between such tables by ItemArray and column 0 is read as the outcome.
    ''' </summary>
    Public Sub InitDataTable(ByRef dt As DataTable)
        dt.Clear()
        dt.Columns.Clear()
        dt.Columns.Add(COMPOUTCOMECOLUMN)
        dt.Columns.Add("Table")
        dt.Columns.Add("Item")
        dt.Columns.Add("RecordLocator")
    End Sub

    Private Sub CmdCompare2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCompare.Click
        ' Remembered because the table list is cleared and refilled below.
        Dim prevSelected As Short = CShort(cmbTable1.SelectedIndex)

        ' The summaries are emptied before the two-file check, so a run with a file missing leaves
        ' no stale results.
        FieldsSummary.Clear()
        RecordsSummary.Clear()
        InitDataTable(TablesSummary)
        If db(0) Is Nothing Or db(1) Is Nothing Then
            lstStatus.Items.Insert(0, "There must be two databases open for comparison to run.")
            Exit Sub
        End If

        ' Both connections stay open across every per-table comparison and are closed once the
        ' loop ends.
        db(0).Open()
        db(1).Open()
        Dim firstRun As Boolean = False
        ' db(1) is passed first and db(0) second; compareSingleTable uses the same order, so "+"
        ' and "-" mean the same thing at every level.
        CompareTables(db(1), db(0), TablesSummary)

        cmbTable1.Items.Clear()
        Dim i As Integer
        For i = 0 To TablesSummary.Rows.Count - 1
            ' Only tables in both files are listed and compared field by field and record by
            ' record.
            If TablesSummary.Rows(i)(0) = "=" Then
                Dim tName As String = CStr(TablesSummary.Rows(i)(1))
                cmbTable1.Items.Add(tName)  'adds the common tables to the combobox list
                compareSingleTable(tName)
                ' The percentage counts every summary row, common or not, so row 3 of 10 gives 30
                ' and the bar may stop short of 100.
                pBar.Value = CInt(100.0F * i / TablesSummary.Rows.Count)
            End If
        Next
        db(0).Close()
        db(1).Close()

        If cmbTable1.Items.Count > 0 Then cmbTable1.SelectedIndex = 0

        ' The report is overwritten on each run: first the tables that differ, then for each
        ' common table its differing fields and records.
        Dim sWriter As New Global.System.IO.StreamWriter(WorkFolder & "\MDSCompareFieldValues.csv") 'csv for comparison
        Try
            sWriter.WriteLine("Tables")
            sWriter.WriteLine("#,State,TableName")
            For i = 0 To TablesSummary.Rows.Count - 1
                ' The leading number is the row's position in its summary table; "=" rows are
                ' skipped, so gaps in the numbers mark matching rows.
                If TablesSummary.Rows(i)(COMPOUTCOMECOLUMN) <> "=" Then
                    sWriter.WriteLine(CStr(i) & "," & String.Join(",", TablesSummary.Rows(i).ItemArray))
                End If
            Next
            sWriter.WriteLine("Common Tables")
            For i = 0 To TablesSummary.Rows.Count - 1
                If TablesSummary.Rows(i)(COMPOUTCOMECOLUMN) = "=" Then
                    sWriter.WriteLine("---")
                    Dim tableName As String = CStr(TablesSummary.Rows(i)("Table"))
                    sWriter.WriteLine(tableName & ",-Fields-")
                    sWriter.WriteLine("#,State,Table,Item")
                    Dim fdt As DataTable = FieldsSummary(tableName)
                    Dim fieldsR As Integer
                    For fieldsR = 0 To fdt.Rows.Count - 1
                        If fdt.Rows(fieldsR)(COMPOUTCOMECOLUMN) <> "=" Then
                            sWriter.WriteLine(fieldsR.ToString & "," & String.Join(",", fdt.Rows(fieldsR).ItemArray))
                        End If
                    Next
                    fdt = Nothing
                    sWriter.WriteLine(tableName & ",-Records-")
                    sWriter.WriteLine("#,State,Table,Record")
                    Dim recDt As DataTable = RecordsSummary(tableName)
                    Dim recordR As Integer
                    For recordR = 0 To recDt.Rows.Count - 1
                        If recDt.Rows(recordR)(COMPOUTCOMECOLUMN) <> "=" Then
                            sWriter.WriteLine(recordR.ToString & "," & String.Join(",", recDt.Rows(recordR).ItemArray))
                        End If
                    Next
                    recDt = Nothing
                End If

            Next
        Finally
            If Not sWriter Is Nothing Then sWriter.Dispose()
        End Try

        ' Restores the earlier table choice when that position still exists in the refilled list.
        If prevSelected < cmbTable1.Items.Count Then cmbTable1.SelectedIndex = prevSelected
        ' Selecting the first view, or refreshing it when it is already selected, fills txtTotal
        ' before it is read on the next line.
        If lstShowDiffin.SelectedIndex = 0 Then
            RefreshCompareGrid()
        Else
            lstShowDiffin.SelectedIndex = 0
        End If
        If txtTotal.Text = "0" Then lstStatus.Items.Insert(0, "Files are the same.")
    End Sub

    ''' <summary>
    ''' The list index picks the view: 0 shows record differences, 1 field differences and 2 table
    ''' differences.
    ''' </summary>
    Private Sub RefreshCompareGrid() Handles lstShowDiffin.SelectedIndexChanged
        Dim i, j As Integer
        Select Case lstShowDiffin.SelectedIndex
            Case 2
                ' The number of identifiers sets how many leading columns stay visible; their
                ' names are not checked.
                ClearGrid(grdCompare, {COMPOUTCOMECOLUMN, "Table"})
                grdCompare.DataSource = TablesSummary
            Case 1
                ClearGrid(grdCompare, {COMPOUTCOMECOLUMN, "Table", "Item"})
                If chkLimitToSelectedTable.Checked Then
                    If FieldsSummary.ContainsKey(cmbTable1.Text) Then
                        grdCompare.DataSource = FieldsSummary(cmbTable1.Text)
                    Else
                        grdCompare.DataSource = Nothing
                    End If
                Else
                    ' Concatenates every table's summary into one table; this works because all of
                    ' them share the InitDataTable layout.
                    Dim dtComb As New DataTable
                    InitDataTable(dtComb)
                    For i = 0 To FieldsSummary.Keys.Count - 1
                        Dim f As DataTable = FieldsSummary(FieldsSummary.Keys(i))
                        For j = 0 To f.Rows.Count - 1
                            dtComb.Rows.Add(f.Rows(j).ItemArray)
                        Next
                        f = Nothing
                    Next
                    grdCompare.DataSource = dtComb
                End If

            Case 0
                ClearGrid(grdCompare, {COMPOUTCOMECOLUMN, "Table", "Item"})
                If chkLimitToSelectedTable.Checked Then
                    If RecordsSummary.ContainsKey(cmbTable1.Text) Then
                        grdCompare.DataSource = RecordsSummary(cmbTable1.Text)
                    Else
                        grdCompare.DataSource = Nothing
                    End If
                Else
                    Dim dtComb As New DataTable
                    InitDataTable(dtComb)
                    For i = 0 To RecordsSummary.Keys.Count - 1
                        Dim f As DataTable = RecordsSummary(RecordsSummary.Keys(i))
                        For j = 0 To f.Rows.Count - 1
                            dtComb.Rows.Add(f.Rows(j).ItemArray)
                        Next
                        f = Nothing
                    Next
                    grdCompare.DataSource = dtComb
                End If

        End Select
        If Not grdCompare.DataSource Is Nothing Then
            ' Hides "=" rows unless chkShowContextSummary is checked.
            CType(grdCompare.DataSource, DataTable).DefaultView.RowFilter = OptionalSummaryFilter()
        End If
        If Not modeSingle() And Not (grdCompare.DataSource Is Nothing) Then
            Dim x As Long
            ' Compute counts over the whole table and ignores the view's row filter, so 3 "+", 2
            ' "-" and 10 "=" rows give 5.
            x = CType(CType(grdCompare.DataSource, DataTable).Compute("COUNT(" & COMPOUTCOMECOLUMN & ")", COMPOUTCOMECOLUMN & "<>'='"), Long)
            txtTotal.Text = x.ToString
        End If
    End Sub
    ''' <summary>
    ''' An empty filter shows all rows; otherwise "=" rows are hidden.
    ''' </summary>
    Private Function OptionalMainFilter() As String
        If chkShowContext.Checked Then
            Return ""
        Else
            Return COMPOUTCOMECOLUMN & " <> '='"
        End If
    End Function
    Private Function OptionalSummaryFilter() As String
        If chkShowContextSummary.Checked Then
            Return ""
        Else
            Return COMPOUTCOMECOLUMN & " <> '='"
        End If
    End Function
    ''' <summary>
    ''' With 3 identifiers and 5 columns, columns 0 to 2 are shown and columns 3 and 4 are hidden.
    ''' </summary>
    Private Sub ClearGrid(ByRef tdGrid As DataGridView, ByVal NewColIdentifiers As String())
        Dim startIndex As Integer
        For startIndex = 0 To UBound(NewColIdentifiers)
            tdGrid.Columns(startIndex).Visible = True
        Next
        For startIndex = UBound(NewColIdentifiers) + 1 To tdGrid.ColumnCount - 1
            tdGrid.Columns(startIndex).Visible = False
        Next
    End Sub
    Public Sub OpenDB(ByVal DBNum As Short, ByVal FileName As String)
        'fromthe db index and the name of the MDS file, opens a connection to the db

        Dim dbFn As New OleDbConnectionStringBuilder
        ' Uses the ACE OLE DB provider, which reads the Access-format database files.
        dbFn.Provider = "Microsoft.ACE.OLEDB.12.0"

        db(DBNum) = Nothing

        ' The copy is named by slot, 0.mds or 1.mds, and any earlier copy is deleted first because
        ' File.Copy does not overwrite.
        Dim targetF As String = WorkFolder & "\" & DBNum.ToString & ".mds"
        If File.Exists(targetF) Then File.Delete(targetF)
        File.Copy(FileName, targetF)

        DBName(DBNum) = FileName

        dbFn.DataSource = targetF

        ' The connection is only created here; callers open and close it around each use.
        db(DBNum) = New OleDb.OleDbConnection(dbFn.ConnectionString)
    End Sub


    Private Sub grdCompare_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdCompare.CellDoubleClick

        ' Only the record view can jump to a row in grdMain.
        If lstShowDiffin.SelectedIndex <> 0 Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        Dim dr As DataRowView = CType(grdCompare.Rows(e.RowIndex).DataBoundItem, DataRowView)
        Dim tName As String = CStr(dr("Table"))
        Dim tExists As Boolean = False
        Dim i As Integer
        ' Setting SelectedIndex raises SelectedIndexChanged, so RefreshMainGrid rebuilds grdMain
        ' before the row is located.
        For i = 0 To cmbTable1.Items.Count - 1
            If cmbTable1.Items(i) = tName Then
                cmbTable1.SelectedIndex = i
                tExists = True
                Exit For
            End If
        Next

        If tExists Then
            ' RecordLocator is read as a row index in grdMain; a non-numeric or out-of-range value
            ' is ignored and the current cell stays put.
            Dim rLocator As String = CStr(dr("RecordLocator"))
            Dim pkey As String = CStr(dr.Item(COMPOUTCOMECOLUMN))
            Dim cell As DataGridViewCell
            Try
                cell = grdMain.Rows(CInt(rLocator)).Cells(0)
                grdMain.CurrentCell = cell
            Catch ex As Exception
            End Try
        Else
            lstStatus.Items.Insert(0, "Table can not be shown because it is not present in both mds files")
        End If
        dr = Nothing

    End Sub

    Private Sub grdCompare_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdCompare.CellFormatting

        If e.Value Is Nothing Then Exit Sub

        ' Colours rows by outcome: lime for "+", pale violet red for "-", the default colour for
        ' "=".
        Select Case CType(grdCompare.Rows(e.RowIndex).DataBoundItem, DataRowView).Item(COMPOUTCOMECOLUMN)
            Case "+"
                e.CellStyle.BackColor = Color.Lime
            Case "-"
                e.CellStyle.BackColor = Color.PaleVioletRed
            Case "="
                e.CellStyle.BackColor = grdCompare.DefaultCellStyle.BackColor ' specify the default color
        End Select

    End Sub

    Private Sub chkShowContextSummary_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowContextSummary.CheckedChanged
        RefreshCompareGrid()
    End Sub

    Private Sub grdMain_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grdMain.CellBeginEdit
        ' Single-file mode skips this check, so its edits go straight to CellEndEdit.
        If modeSingle() Then Exit Sub
        Dim table As String = cmbTable1.Text

        ' "-" rows come from db(1) and have no row in dEdit, so the edit is cancelled.
        If grdMain.Rows(e.RowIndex).DataBoundItem.item(COMPOUTCOMECOLUMN) = "-" Then
            'if the rowoutcome is a "-"
            e.Cancel = True
            lstStatus.Items.Insert(0, "Can't edit, the record does not exist in the new database.")
            Exit Sub
        End If

        db(0).Open()

        Dim cmd As OleDbCommand = New OleDbCommand("", db(0))
        If modeSingle() Then
            cmd.CommandText = "SELECT * FROM [" & table & "]"
        Else
            ' In compare mode only the common fields are selected, matching dEdit's columns; the
            ' adapter is built only to test whether an update command can be made.
            cmd.CommandText = "SELECT " & getcommonfields(FieldsSummary(table)) & " FROM [" & table & "]"
        End If

        Dim da As OleDbDataAdapter = New OleDbDataAdapter(cmd)
        Dim cmdBLD As OleDbCommandBuilder = New OleDbCommandBuilder(da)
        cmdBLD.QuotePrefix = "["
        cmdBLD.QuoteSuffix = "]"
        Try
            ' GetUpdateCommand throws when the select gives no key information, and the edit is
            ' then cancelled before any value changes.
            da.UpdateCommand = cmdBLD.GetUpdateCommand()

        Catch ex As Exception
            lstStatus.Items.Insert(0, "Can't edit because there are no keys in the table.")
            e.Cancel = True
        End Try

        db(0).Close()

    End Sub

    Private Sub grdMain_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdMain.CellEndEdit

        Dim drv As DataRowView = CType(grdMain.Rows(e.RowIndex).DataBoundItem, DataRowView)
        Dim dr As DataRow = drv.Row
        Dim table As String = cmbTable1.Text

        Try

            db(0).Open()

            Dim cmdT As OleDbCommand = New OleDbCommand("", db(0))
            If modeSingle() Then
                ' Same select as in CellBeginEdit, so the generated update command fits dEdit's
                ' columns.
                cmdT.CommandText = "SELECT * FROM [" & table & "]"
            Else
                cmdT.CommandText = "SELECT " & getcommonfields(FieldsSummary(table)) & " FROM [" & table & "]"
            End If

            Dim daT As OleDbDataAdapter = New OleDbDataAdapter(cmdT)
            Dim cmdBLD As OleDbCommandBuilder = New OleDbCommandBuilder(daT)
            cmdBLD.QuotePrefix = "["
            cmdBLD.QuoteSuffix = "]"
            Try
                daT.UpdateCommand = cmdBLD.GetUpdateCommand()
            Catch ex As Exception
                lstStatus.Items.Insert(0, "Can not update without defined keys, please open setup using Quasi97 v7 first")
                Exit Sub
            End Try

            ' dEdit has no rows for "-" records, so the row's index in ds is shifted down by the
            ' number of "-" rows above it. With rows "=", "-", "+", editing ds row 2 writes
            ' dEdit row 1.
            Dim editRow As Integer = 0
            editRow = ds.Rows.IndexOf(dr)
            If Not modeSingle() Then
                Dim ii As Integer
                For ii = editRow - 1 To 0 Step -1
                    If ds.Rows(ii).Item(COMPOUTCOMECOLUMN) = "-" Then editRow -= 1
                Next
            End If

            ' Pushes the edited value into the bound row dr before it is copied to dEdit.
            grdMain.CommitEdit(DataGridViewDataErrorContexts.Commit)

            Dim colName As String = grdMain.Columns(e.ColumnIndex).DataPropertyName

            'dEdit is a mirror of ds but does not have an extra column. We update dEdit from ds and update the dataadapter from dEdit
            dEdit.Rows(editRow)(colName) = dr(colName)

            ' Writes the changed dEdit row to the working copy only; the chosen file is untouched
            ' until cmdSaveChanges.
            daT.Update(dEdit)
            TotalChanges += 1
            txtTotalChanges.Text = CStr(TotalChanges)
            ' Each finished edit counts once, including repeated edits of the same cell.
            cmdSaveChanges.Enabled = TotalChanges > 0

        Catch ex As Exception
            exceptionhandler("CellEndEdit", ex, ErrModID)
        Finally
            db(0).Close()
        End Try

    End Sub

    ''' <summary>
    ''' Single-file mode is defined only by the second connection being Nothing.
    ''' </summary>
    Public Function modeSingle() As Boolean
        Return (db(1) Is Nothing)  'single file view
    End Function

    Private Sub grdMain_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdMain.CellFormatting

        If e.Value Is Nothing Then Exit Sub

        ' In single-file mode ds has no outcome column, so no colouring applies; errors while
        ' reading the bound row are ignored.
        If modeSingle() Then Exit Sub

        Try
            Dim oVal As Object = CType(grdMain.Rows(e.RowIndex).DataBoundItem, DataRowView).Item(COMPOUTCOMECOLUMN)
            Select Case oVal
                Case "+"
                    e.CellStyle.BackColor = Color.Lime
                Case "-"
                    e.CellStyle.BackColor = Color.PaleVioletRed
                Case "="
                    e.CellStyle.BackColor = grdMain.DefaultCellStyle.BackColor ' specify the default color
                Case Else

            End Select
        Catch ex As Exception

        End Try

    End Sub

    Private Sub chkLimitToSelectedTable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLimitToSelectedTable.CheckedChanged
        RefreshCompareGrid()
    End Sub
    Private Sub chkShowContext_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowContext.CheckedChanged
        RefreshMainGrid()
    End Sub


    Private Sub cmdSaveChanges_Click(sender As System.Object, e As System.EventArgs) Handles cmdSaveChanges.Click
        ' Only the first file is saved back: the working copy 0.mds replaces the chosen path.
        Dim copyfrom As String = WorkFolder & "\0.mds"
        'copy the file to the original file and backup the original mds file

        Try
            Dim copyto As String = DBName(0)
            ' The old backup is deleted first because File.Move does not overwrite; setup.MDS is
            ' renamed to setup.MDS_bk before the copy is put in its place.
            If File.Exists(copyto & "_bk") Then
                File.Delete(copyto & "_bk")
            End If
            File.Move(copyto, copyto & "_bk")
            File.Copy(copyfrom, copyto)
        Catch ex As Exception
            exceptionhandler("SaveChanges", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnHighLightDiff_Click(sender As System.Object, e As System.EventArgs) Handles btnHighLightDiff.Click
        ' Marks differing cells of two selected rows through ErrorText instead of changing their
        ' values.
        Dim rowDta(1) As DataRowView

        If grdMain.SelectedRows.Count = 2 Then
            Dim r1isNull, r2isNull As Boolean
            Dim cName As String
            Dim i As Integer
            Try
                rowDta(0) = CType(grdMain.SelectedRows(0).DataBoundItem, DataRowView)
                rowDta(1) = CType(grdMain.SelectedRows(1).DataBoundItem, DataRowView)


                For i = 0 To grdMain.Columns.Count - 1
                    cName = grdMain.Columns(i).DataPropertyName
                    r1isNull = IsDBNull(rowDta(0).Item(cName))
                    r2isNull = IsDBNull(rowDta(1).Item(cName))
                    ' Both cells are cleared first so marks from an earlier pair of rows do not
                    ' remain.
                    grdMain.SelectedRows(0).Cells(i).ErrorText = ""
                    grdMain.SelectedRows(1).Cells(i).ErrorText = ""
                    If cName <> COMPOUTCOMECOLUMN Then
                        ' Null and non-null count as different, and the non-null side's value is
                        ' shown on the null cell.
                        If r1isNull And Not r2isNull Then
                            grdMain.SelectedRows(0).Cells(i).ErrorText = "NULL != " & rowDta(1).Item(cName)
                            grdMain.SelectedRows(1).Cells(i).ErrorText = "!= NULL"
                        ElseIf Not r1isNull And r2isNull Then
                            grdMain.SelectedRows(0).Cells(i).ErrorText = "!= NULL"
                            grdMain.SelectedRows(1).Cells(i).ErrorText = "NULL != " & rowDta(0).Item(cName)
                        ElseIf Not r1isNull And Not r2isNull Then
                            ' Values 5 and 7 give "!= 7" on the first row and "!= 5" on the
                            ' second.
                            If rowDta(0).Item(cName) <> rowDta(1).Item(cName) Then
                                grdMain.SelectedRows(0).Cells(i).ErrorText = "!= " & rowDta(1).Item(cName)
                                grdMain.SelectedRows(1).Cells(i).ErrorText = "!= " & rowDta(0).Item(cName)
                            End If
                        Else
                            'both fields are null
                        End If
                    End If
                Next
            Catch ex As Exception
                exceptionhandler("btnHighlightDiff", ex, ErrModID)
            End Try

        Else
            lstStatus.Items.Insert(0, "Please select two rows first")
        End If
    End Sub

    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        Try
            Dim row As KeyValuePair(Of String, String)

            Dim tName As String = cmbTable1.Text
            ' The field is the current cell's column; pairs compare by value, so adding the same
            ' table and field twice keeps one entry.
            Dim fName As String = grdMain.CurrentCell.OwningColumn.DataPropertyName

            row = New KeyValuePair(Of String, String)(tName, fName)

            If Not ExclusionList.Contains(row) Then ExclusionList.Add(row)


            ' The table is compared again with the new exclusion, and both grids are refreshed in
            ' compare mode.
            compareSingleTable(cmbTable1.Text)
            If modeSingle() = False Then
                RefreshCompareGrid()
                RefreshMainGrid()
            End If


        Catch ex As Exception
            exceptionhandler("Remove", ex, ErrModID)
        End Try

    End Sub

    Private Sub btnRemove_Click(sender As System.Object, e As System.EventArgs) Handles btnRemove.Click
        Try
            ' Removes the pair on the filter grid's current row, then compares and refreshes as
            ' when adding.
            ExclusionList.RemoveAt(grdFilter.CurrentCell.RowIndex)
            compareSingleTable(cmbTable1.Text)
            If modeSingle() = False Then
                RefreshCompareGrid()
                RefreshMainGrid()
            End If

        Catch ex As Exception
            exceptionhandler("Remove", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the excluded field names for one table, in list order.
    ''' </summary>
    Private Function GetExcludear(ByVal tname As String) As List(Of String)
        Dim i As Integer
        Dim o As New List(Of String)
        For i = 0 To ExclusionList.Count - 1
            Dim item As KeyValuePair(Of String, String) = ExclusionList(i)
            If item.Key = tname Then
                o.Add(ExclusionList.Item(i).Value)
            End If
        Next
        Return o
    End Function

    Private Sub compareSingleTable(ByVal tName As String)

        Try
            Dim tSummary As New DataTable
            InitDataTable(tSummary)
            ' Fields are compared first; the record comparison then uses that fresh result's
            ' common fields plus this table's exclusions.
            CompareFields(db(1), db(0), tName, tSummary)
            ' An existing entry is removed first because Dictionary.Add throws on a duplicate key.
            If FieldsSummary.ContainsKey(tName) Then
                FieldsSummary.Remove(tName)
            End If
            FieldsSummary.Add(tName, tSummary)

            Dim difTable As New DataTable
            InitDataTable(difTable)
            CompareRecords(db(1), db(0), tName, getcommonfields(tSummary), difTable, GetExcludear(tName))
            If RecordsSummary.ContainsKey(tName) Then
                RecordsSummary.Remove(tName)
            End If
            RecordsSummary.Add(tName, difTable)

        Catch ex As Exception
            exceptionhandler("CompareSingleTable", ex, ErrModID)
        End Try

    End Sub

    Private Sub ListBox1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstStatus.DoubleClick
        ' A double-click clears the status messages.
        lstStatus.Items.Clear()
    End Sub
    Private Sub SaveExclusions()
        ' Overwrites the filter file with one "table,field" line per pair, the format
        ' loadfiltersettings reads back.
        Using sR As New StreamWriter(My.Settings.FilterFile)
            Dim i As Integer
            For i = 0 To ExclusionList.Count - 1
                sR.WriteLine(ExclusionList.Item(i).Key & "," & ExclusionList.Item(i).Value)
            Next
        End Using
    End Sub
    Private Sub btnLoadMask_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadMask.Click
        ' Saves the current list to the old file before the file is switched.
        saveexclusions()

        'I'm using the savefiledialog to save a file even if it does not exist, if it exist then load it
        'this is the only way to be able to save a file without overwriting and not breaking the filename into path and file
        Dim SaveDialog As New SaveFileDialog

        SaveDialog.Filter = "*.csv|*.csv"
        SaveDialog.InitialDirectory = WorkFolder
        SaveDialog.CheckFileExists = False
        SaveDialog.OverwritePrompt = False

        SaveDialog.ShowDialog(Me)

        ' An existing file replaces the list; a new name keeps the current list, which the save
        ' below then writes there.
        If SaveDialog.FileName <> "" Then
            If File.Exists(SaveDialog.FileName) Then loadfiltersettings(SaveDialog.FileName)
            My.Settings.FilterFile = SaveDialog.FileName
        End If

        saveexclusions()
        SaveDialog = Nothing

    End Sub
    Private Sub loadfiltersettings(p1 As String)
        ' Only an existing file changes FilterFile and replaces the list; a missing file leaves
        ' both as they were.
        If File.Exists(p1) Then

            My.Settings.FilterFile = p1
            ExclusionList.Clear()

            Using sR As New StreamReader(p1)
                Dim strDataLine As String
                Dim strDataArray() As String
                Dim colDelimiters(0) As Char
                colDelimiters(0) = ","
                While Not sR.EndOfStream
                    strDataLine = ""
                    strDataLine = sR.ReadLine
                    ' Only the first two parts are used. A line with no comma is skipped, and any
                    ' text after a second comma is dropped.
                    strDataArray = strDataLine.Split(colDelimiters)
                    If strDataArray.Length > 1 Then ExclusionList.Add(New KeyValuePair(Of String, String)(strDataArray(0), strDataArray(1)))
                End While
            End Using

        End If

        ' Runs whether or not the file was loaded.
        DGVRebind(grdFilter)

    End Sub

    Private Sub btnCompareSingleField_Click(sender As System.Object, e As System.EventArgs) Handles btnCompareSingleField.Click

        ' Recompares the selected table only; neither grid is refreshed here.
        compareSingleTable(cmbTable1.Text)

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles btnTextFile.Click
        ' Opens the work folder, where the report and filter files are kept.
        Process.Start(WorkFolder)
    End Sub

    Private Sub grdMain_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdMain.CellContentClick

    End Sub
End Class
