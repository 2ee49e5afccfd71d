' Turns a finished test's results into the header and value arrays that the summary, stat, info
' and parameter log lines are built from. It also writes raw data tables and chart images straight
' to files beside the log. Stat arrays come either from the user's selective layout in OptParams,
' checked against TestListLegacy, or from every row of the result table for each enabled stat.
' Summary arrays come either from a user list or from a fixed ten-column layout. The array
' builders return headers and values through ByRef parameters and leave the writing to their
' callers. The raw-data writers open their own file for append, and the stat and raw-data paths
' pass errors to ExceptionHandler instead of raising them.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports ISI.Drivers
Imports NLog
Imports System.Text.RegularExpressions

Imports Q97Shared.Structures


Partial Public Class QuasiCls


    ''' <summary>
    ''' Fills StatArray with the logged stat values of result rsltidx, StatHdrArray with the
    ''' matching labels and StatColumns with the number of values. All three are assigned in
    ''' Finally, so after an exception the caller still gets whatever was collected up to that
    ''' point.
    ''' </summary>
    Private Sub CreateStatArraysNET(<[In]> ByRef test As clsQSTTestNET, rsltidx As Short, _
                                ByRef StatArray As Object(), ByRef StatHdrArray As String(), ByRef StatColumns As Short)
        'CustomLogVector bitmask contains user options for how to format summary log
        'bit 6: Use test.resultname format, stat, like lcpiResISht, including status if disabled
        '       Refresh header in CurrConfig with status, Ch#, active etc.


        Dim sbHead As New Text.StringBuilder
        Dim sbLogLine As New Text.StringBuilder

        Dim idx As Short, i As Short
        Dim str As String, LogLblStr As String
        Dim tbl As DataTable
        Dim res As ResultNet
        Dim TestProdName As String, EnclQuotes As String
        Dim IsStatic As Boolean
        Dim TestKey As String = test.Key 'eg dcDiv2Top
        Dim test97 As String = test.TestID, Setup As String = test.Setup
        ' One flag per entry of the chosen layout, true when that entry may read its value from
        ' this test; it is allocated and used only on the selective path.
        Dim LogChanFlag() As Boolean
        Dim SelLogResChk As Boolean
        ' Starts as the head layout and is replaced below by the Static or Head layout, depending
        ' on the result's head text.
        Dim LogFileFormat As List(Of Options.LogGridItem)

        ' Values and headers are gathered in growable lists because their final count depends on
        ' the layout and on the number of result rows.
        Dim StatArraylst As New ArrayList
        Dim StatHdrArraylst As New ArrayList

        LogFileFormat = OptParams.LogFileFormatHead

        Try

            TotalStatColumns()

            res = test.colResults(rsltidx)
            ' On the selective path, rows of this table are located with Rows.Find, which needs
            ' the table to have a primary key on the result name. The non-selective path reads the
            ' name from column 0.
            tbl = res.Results

            SelLogResChk = OptParams.SelectLoggedResults
            ' For non-Production tests, selective logging is switched off when the
            ' LogSelectiveInProductionOnly bit is set, so those tests fall through to logging
            ' every stat of every row.
            If (OptParams.MiscOptions And Options.eMiscOptions.LogSelectiveInProductionOnly) <> 0 And (test.TestID <> "Production") Then
                SelLogResChk = False
            End If

            If SelLogResChk Then

                ' A result whose head text contains "Static" is matched against the static layout,
                ' and every other head uses the per-head layout.
                If InStr(res.Head, "Static") Then
                    LogFileFormat = OptParams.LogFileFormatStatic
                Else
                    LogFileFormat = OptParams.LogFileFormatHead
                End If

                ReDim LogChanFlag(LogFileFormat.Count - 1) 'debug - redim at head change
                With OptParams
                    'Cross check settings in LogFileFormat with SortedList
                    For idx = 0 To LogFileFormat.Count - 1
                        With LogFileFormat(idx)
                            If .Enable Then
                                'check in Dictionary TestList if test exists
                                TestProdName = .TestKey
                                ' An entry qualifies only when its test key is known in
                                ' TestListLegacy. With ShowUserTest set, any known test qualifies
                                ' because labels then carry the test's short name; otherwise only
                                ' entries naming this test's own key qualify.
                                If TestListLegacy.ContainsKey(TestProdName) Then
                                    If CustomLogVector And Options.DataLogMode.ShowUserTest Then
                                        'short name is appended
                                        LogChanFlag(idx) = True
                                    ElseIf TestProdName = TestKey Then
                                        'long name stat has to match TestKey
                                        LogChanFlag(idx) = True
                                    End If
                                End If
                            End If
                        End With
                    Next
                End With

                ' The row count is never negative, so this block runs even for an empty table.
                ' Entries then still yield Placeholder values and empty cells, which keeps the
                ' column layout unchanged.
                If tbl.Rows.Count >= 0 Then 'changed from > to accomodate SelectLoggedResults when raw test is not logged but refresh is set
                    ' JAN 2022: Added .Result.StartsWith condition for custom transfer function.
                    With OptParams
                        For idx = 0 To LogFileFormat.Count - 1
                            With LogFileFormat(idx)
                                EnclQuotes = ""
                                ' Disabled entries and entries with an unknown test key add
                                ' neither a header nor a value, so they drop out of the line
                                ' entirely.
                                If .Enable AndAlso TestListLegacy.ContainsKey(.TestKey) Then

                                    ' If reading the test ID throws, the entry is disabled and the
                                    ' user is warned. Processing of this entry then continues with
                                    ' an empty test ID.
                                    Try
                                        TestProdName = TestListLegacy.Item(.TestKey).TestID
                                    Catch ex As Exception
                                        TestProdName = ""
                                        .Enable = False
                                        'this is when configuration file has old test name which is no longer in configuration
                                        Dim msg As String = "Test " + .TestKey + "." + .Result + " does not exist and will be disabled in data logging."
                                        gUserMsgBox(msg, MsgBoxStyle.OkOnly, "Quasi 97", 0)
                                    End Try

                                    '*** This is code to process a line in the CSV file by TestId and Stat
                                    IsStatic = .Result.StartsWith("<") 'IsStatic defines logging of lists in the result data table with Result.Rows.Count > 1
                                    If IsStatic Then
                                        ' A static entry is the name wrapped in one leading and
                                        ' one trailing character; for example, "<Serial>" gives
                                        ' "Serial". That name is looked up among the result's
                                        ' parameters rather than in the table.
                                        str = .Result.Substring(1, .Result.Length - 2)
                                    Else
                                        str = .Result
                                    End If

                                    ' With ShowUserTest set, the lookup name is decorated. Result
                                    ' "Amp" of a test with user name "T1" and ID "dcTest" becomes
                                    ' "T1.Amp - dcTest", while a Production test gives "Amp -
                                    ' Production" without the prefix.
                                    If CustomLogVector And Options.DataLogMode.ShowUserTest Then
                                        'refresh custom header by appending short name of the test, and current status
                                        If TestProdName <> "Production" Then EnclQuotes = TestListLegacy.Item(.TestKey).UserName + "."
                                        str = EnclQuotes + str + " - " + TestProdName
                                    End If

                                    ' An explicit Label wins. Otherwise a static entry keeps its
                                    ' raw bracketed text, and a table entry becomes name_statname,
                                    ' for example "Amp_" followed by the column name returned for
                                    ' .Stat.
                                    If .Label <> "" Then
                                        LogLblStr = .Label
                                    ElseIf IsStatic Then
                                        LogLblStr = .Result
                                    Else
                                        LogLblStr = str & "_" & Result.GetStatColumnNameByIDX(.Stat)
                                    End If

                                    ' A Placeholder entry always produces a column, with its label
                                    ' text as the value, whether or not this test owns the entry.
                                    If .Result = "Placeholder" Then
                                        StatArraylst.Add(UserFormat(LogLblStr, .eFormat, .Quotes))
                                        StatHdrArraylst.Add(LogLblStr)
                                    ElseIf LogChanFlag(idx) Then 'read from tbl, or current ResultName format if available

                                        If IsStatic Then
                                            ' A parameter that is missing still yields an empty
                                            ' formatted cell, so the column is not lost.
                                            Dim o As Object = res.GetParameter(str)
                                            If o IsNot Nothing Then
                                                StatArraylst.Add(UserFormat(o.ToString, .eFormat, .Quotes))
                                            Else
                                                StatArraylst.Add(UserFormat("", .eFormat, .Quotes))
                                            End If
                                        Else
                                            ' A missing row or a DBNull cell still adds an empty
                                            ' formatted value, so every flagged entry yields
                                            ' exactly one value and one header.
                                            Dim row As DataRow = tbl.Rows.Find(str)
                                            If row IsNot Nothing AndAlso Not IsDBNull(row.Item(.Stat)) Then
                                                StatArraylst.Add(UserFormat(CStr(row.Item(.Stat)), .eFormat, .Quotes))
                                            Else
                                                StatArraylst.Add(UserFormat("", .eFormat, .Quotes))
                                            End If
                                        End If
                                        StatHdrArraylst.Add(LogLblStr)
                                    End If
                                End If
                            End With
                        Next
                    End With
                End If
            Else
                ' Non-selective path: every row of the table is logged with every stat enabled in
                ' StatEnabled(1..7). Headers are built only when the test asks for a header
                ' refresh, so StatHdrArray can be empty while StatArray is full.
                Dim RefreshHead As Boolean = test.RefreshLogHeader
                Dim LogRowArray As New List(Of Short)
                For idx = 1 To 7
                    If OptParams.StatEnabled(idx) Then LogRowArray.Add(idx)
                Next

                ' Output is row-major. For example, two rows with stats 1 and 3 enabled give
                ' row0/stat1, row0/stat3, row1/stat1, row1/stat3, with headers like "name -
                ' statname".
                For i = 0 To tbl.Rows.Count - 1
                    For idx = 0 To LogRowArray.Count - 1
                        Dim StatID As Short = LogRowArray(idx)
                        If RefreshHead Then StatHdrArraylst.Add(CStr(tbl.Rows(i).Item(0)) & " - " & ResultNet.GetStatColumnNameByIDX(StatID))
                        Dim o As Object = tbl.Rows(i).Item(StatID)
                        If IsDBNull(o) Then
                            ' DBNull becomes an empty string. Other values are stored as the raw
                            ' cell object, without UserFormat.
                            StatArraylst.Add("")
                        Else
                            StatArraylst.Add(o)
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
            Const TagStr As String = "CreateStatArraysNET "
            ExceptionHandler(TagStr, ex, ErrModID)
        Finally
            StatArray = StatArraylst.ToArray()
            StatHdrArray = DirectCast(StatHdrArraylst.ToArray(GetType(String)), String())
            ' StatColumns counts values, not headers, which matters when headers were not
            ' refreshed.
            StatColumns = CType(StatArraylst.Count, Short)

            res = Nothing
        End Try


    End Sub


    ''' <summary>
    ''' Builds the summary line either from the fixed layout or from the user's summary list, and
    ''' returns the resulting value count in sumColumns.
    ''' </summary>
    Public Sub CreateSummaryLogArrays(ByRef SummaryHdrArray As String(), ByRef SummaryArray As Object(),
                                        <[In]> test As clsTestSeqNET, ByRef sumColumns As Short)
        'new proc Dec 2019 for more advanced summary logging config
        Dim idx As Integer
        Dim ShortSetup As String

        ' The user list is used only when selective logging is on and default summary logging is
        ' off.
        If Not OptParams.SelectLoggedResults Or OptParams.UseDefaultSummaryLogging Then
            CreateCompleteSummaryLogArrays(SummaryHdrArray, SummaryArray, test)
        Else
            ShortSetup = FileNameNoPath(SetupFileName)
            Dim SumArrayHdr As New ArrayList
            Dim SumArray As New ArrayList
            Dim StrTime As String = ""
            ' Each enabled entry adds exactly one header (Label, else the Result name) and one
            ' value, so both arrays stay aligned. Disabled entries are skipped.
            For idx = 0 To OptParams.LogFileFormatSummary.Count - 1
                With OptParams.LogFileFormatSummary(idx)
                    If .Enable Then
                        'read option data from FileLogFormatSummary
                        If .Label <> "" Then
                            SumArrayHdr.Add(.Label)
                        Else
                            SumArrayHdr.Add(.Result)
                        End If
                        Select Case .Result
                            Case "Part ID"
                                SumArray.Add(UserFormat(SysParams.PartID, .eFormat, .Quotes))
                            Case "Date Key"
                                StrTime = test.TestStartTime.ToString("dd/MMM/yyyy HH:mm:ss")
                                SumArray.Add(UserFormat(StrTime, .eFormat, .Quotes))
                            Case "Setup File"
                                SumArray.Add(UserFormat(ShortSetup, .eFormat, .Quotes))
                            Case "Total Test Time"
                                ' Whole seconds from TestStartTime to the moment the summary is
                                ' built; a test started 95 s earlier gives "95".
                                StrTime = DateDiff(DateInterval.Second, test.TestStartTime, Now).ToString
                                SumArray.Add(UserFormat(StrTime, .eFormat, .Quotes))
                            Case "HSA Grade"
                                SumArray.Add(UserFormat(test.HSAGrade, .eFormat, .Quotes))
                            Case "Date"
                                ' This uses CStr(Today), which follows the current culture's date
                                ' format, unlike the fixed dd/MMM/yyyy of the complete layout.
                                SumArray.Add(UserFormat(CStr(Today), .eFormat, .Quotes))
                            Case "Time"
                                StrTime = TimeOfDay.ToString("HH:mm:ss")
                                SumArray.Add(UserFormat(StrTime, .eFormat, .Quotes))
                            Case "Placeholder"
                                SumArray.Add(UserFormat("", .eFormat, .Quotes))
                            ' Unrecognised result names log an empty formatted cell so their
                            ' column still appears.
                            Case Else
                                SumArray.Add(UserFormat("", .eFormat, .Quotes))
                        End Select
                    End If
                End With
            Next

            SummaryHdrArray = DirectCast(SumArrayHdr.ToArray(GetType(String)), String())
            SummaryArray = SumArray.ToArray()
        End If

        ' In the fixed-layout branch this is always 10.
        sumColumns = CType(SummaryArray.Length, Short)
    End Sub

    ''' <summary>
    ''' Fills a fixed ten-column summary. Slot 0 holds the literal "Summary", and slots 6 and 7 are
    ''' empty values under empty headers.
    ''' </summary>
    Public Sub CreateCompleteSummaryLogArrays(<Out()> ByRef SummaryHdrArray As String(), <Out()> ByRef SummaryArray As Object(), <[In]> ByRef test As clsTestSeqNET)
        Dim ShortSetup As String

        ReDim SummaryHdrArray(9)
        ReDim SummaryArray(9)
        SummaryHdrArray(0) = "" 'PART/STATIC
        SummaryHdrArray(1) = "Part ID"
        SummaryHdrArray(2) = "Date Key"
        SummaryHdrArray(3) = "Setup File"
        SummaryHdrArray(4) = "Total Test Time"
        SummaryHdrArray(5) = "HSA Grade"
        SummaryHdrArray(6) = "" 'maint
        SummaryHdrArray(7) = "" 'debug
        SummaryHdrArray(8) = "Date"
        SummaryHdrArray(9) = "Time"
        ShortSetup = FileNameNoPath(SetupFileName)

        SummaryArray(0) = "Summary"
        SummaryArray(3) = ShortSetup
        SummaryArray(6) = ""
        SummaryArray(7) = ""
        SummaryArray(8) = Today.ToString("dd/MMM/yyyy")
        SummaryArray(9) = TimeOfDay.ToString("HH:mm:ss")

        ' The part ID is taken from the first result, so a given test needs at least one result.
        ' Without a test, only the part ID is filled, from SysParams, and Date Key, Total Test
        ' Time and HSA Grade stay Nothing.
        If test IsNot Nothing Then
            SummaryArray(1) = test.colResults(0).PartID
            SummaryArray(2) = test.TestStartTime.ToString("dd/MMM/yyyy HH:mm:ss")
            SummaryArray(4) = DateDiff(DateInterval.Second, test.TestStartTime, Now)
            SummaryArray(5) = test.HSAGrade
        Else 'without test specCheck
            SummaryArray(1) = SysParams.PartID
        End If

    End Sub

    ''' <summary>
    ''' Appends the first result's raw data table to the shared _data file as three parts: an info
    ''' line, a line of column names, and one line per data row.
    ''' </summary>
    Friend Sub LogCSVRawDataInProduction(ByRef ltest As clsQSTTestNET)
        'Writes data based on ScanPointCount
        Dim ColNo, RowNo As Integer
        Dim res As ResultNet
        Dim FullLine As String
        Dim CommaCntr As Integer, NumCollumnHeads As Short
        Dim RawDataArray(,) As Object
        Dim DelQuotes As String = ""

        FullLine = ""

        Dim sb As New Text.StringBuilder

        Dim Sw As StreamWriter = Nothing
        Try
            If OptParams.EncloseHeadersInQuotes Then
                DelQuotes = ControlChars.Quote
            Else
                DelQuotes = ""
            End If

            ' Only the first result is logged, whatever head it belongs to.
            res = ltest.colResults(0)

            gStatus.Message = "Logging Raw Data"

            'Find number of columns sets
            NumCollumnHeads = CType(res.Data.Columns.Count, Short)
            ' At least five columns are kept so that the five info cells always fit; for example,
            ' a 3-column table still gets a 5-cell info line.
            If NumCollumnHeads < 5 Then NumCollumnHeads = 5

            ReDim RawDataArray(NumCollumnHeads - 1, 0)

            RawDataArray(0, 0) = res.Head
            RawDataArray(1, 0) = res.PartID
            RawDataArray(2, 0) = res.Grade
            RawDataArray(3, 0) = SetupOnlyFileName
            RawDataArray(4, 0) = ltest.colResults(0).DataReference

            ' FullLine holds NumCollumnHeads-1 separators and nothing else. The row loop stops
            ' after writing a line identical to it.
            For CommaCntr = 1 To UBound(RawDataArray)
                FullLine &= comma
            Next

            ' When the table has no rows, no file is opened and nothing is written.
            If res.Data.Rows.Count Then
                If OptParams.LogFileType = LogTypes.DFF Or OptParams.LogFileType = LogTypes.LVF Then
                    ' The file is opened for append, so each call adds a new block after earlier
                    ' ones. DFF and LVF use the configured extension, and all other log types use
                    ' .CSV.
                    Sw = New StreamWriter(OptParams.LogFileName + "_data." + OptParams.LogFileExtension, True) 'filename and extension to append?
                Else
                    Sw = New StreamWriter(OptParams.LogFileName + "_data" & ".CSV", True)
                End If
                sb.Clear()

                ' Info cells beyond the fifth are Nothing and come out as empty fields. When
                ' EncloseHeadersInQuotes is set, every cell is wrapped in quotes.
                For ColNo = 0 To UBound(RawDataArray) - 1
                    sb.Append(DelQuotes & CStr(RawDataArray(ColNo, 0)) & DelQuotes & comma)
                Next
                sb.Append(DelQuotes & CStr(RawDataArray(UBound(RawDataArray), 0)) & DelQuotes)

                Sw.WriteLine(sb.ToString)

                'New code for read rawdata
                sb.Clear()
                ' The loop leaves ColNo at the last column index, so the last name is appended
                ' without a trailing separator. The same approach closes each data row below.
                For ColNo = 0 To res.Data.Columns.Count - 2
                    sb.Append(res.Data.Columns(ColNo).ColumnName & comma)
                Next
                sb.Append(res.Data.Columns(ColNo).ColumnName)
                Sw.WriteLine(sb.ToString)

                For RowNo = 0 To res.Data.Rows.Count - 1
                    sb.Clear()
                    With res.Data.Rows(RowNo)
                        Dim o() As Object = .ItemArray
                        For ColNo = 0 To UBound(o) - 1
                            ' Values are written with ToString, so DBNull renders as an empty
                            ' field and no quoting is applied.
                            sb.Append(o(ColNo).ToString + ",")
                        Next
                        sb.Append(o(ColNo).ToString)
                    End With
                    Sw.WriteLine(sb.ToString)
                    ' The check runs after WriteLine, so the matching line itself is written
                    ' before the loop ends.
                    If sb.ToString = FullLine Then Exit For
                Next

            End If
        Catch ex As Exception
            Const TagStr As String = "LogCSVRawDataInProduction"
            ExceptionHandler(TagStr, ex, ErrModID)
        Finally
            ' Runs after success or error, so the file is closed and the status text set earlier
            ' is cleared either way.
            If Sw IsNot Nothing Then Sw.Close()
            gStatus.Message = ""
        End Try

    End Sub

    ''' <summary>
    ''' Writes result rsltidx's raw table to a per-test file as a matrix with three kinds of rows.
    ''' Row 0 holds info cells, row 1 holds TestSetID.column headers, and the remaining rows hold
    ''' data.
    ''' </summary>
    <ComVisible(False)>
    Private Sub LogCSVRawDataNET(<[In]> ByRef TestNet As clsQSTTestNET, rsltidx As Short)
        Dim CommaCntr As Integer
        Dim ColNo, RowNo, ColLoop As Integer
        Dim tbl As DataTable
        Dim res As ResultNet
        Dim dr As DataRow
        Dim lsi, TestNum As Short
        Dim FullLine As String
        Dim RawDataArray(,) As Object
        Dim TestSetID As String

        FullLine = ""

        If TestNet Is Nothing Then Exit Sub
        If Not OptParams.IsTestAvailbleForRawDataLogging(TestNet) Then Exit Sub
        Try
            lsi = 0
            res = TestNet.colResults(rsltidx)

            ' VB evaluates And before Or. The width therefore comes from the table for a
            ' transfer-function test with LogTransferRawData, or whenever LogRawData is set;
            ' otherwise only the five info columns are reserved.
            If (TypeOf TestNet Is TransferFunctionTest) And OptParams.LogTransferRawData Or (OptParams.LogRawData) Then
                If TestNet.colResults.Count > 0 Then
                    lsi = CType(lsi + res.Data.Columns.Count, Short)
                End If
            End If

            'Find number of columns sets
            If lsi < 5 Then lsi = 5
            ' The matrix starts with two rows, row 0 for info and row 1 for headers. Data rows are
            ' added later with ReDim Preserve, which can only grow this last dimension.
            ReDim RawDataArray(lsi - 1, 1)

            ColNo = 0
            TestNum = 0

            RawDataArray(0, 0) = res.Head
            RawDataArray(1, 0) = res.PartID
            RawDataArray(2, 0) = res.Grade
            RawDataArray(3, 0) = SetupOnlyFileName
            RawDataArray(4, 0) = TestNet.colResults(0).DataReference

            TestSetID = TestIDandSetup(TestNet)

            ' Data is copied only for a transfer-function test with LogTransferRawData, or a test
            ' of another type with LogRawData. A transfer-function test with only LogRawData gets
            ' a sized matrix but no data, so nothing is written below.
            If (TypeOf TestNet Is TransferFunctionTest) And OptParams.LogTransferRawData Or (Not TypeOf TestNet Is TransferFunctionTest) And OptParams.LogRawData Then
                tbl = res.Data
                If tbl.Rows.Count Then
                    TestNum = TestNum + 1
                    For ColNo = 0 To CType(tbl.Columns.Count - 1, Short)
                        ' TestNum is 1 and ColLoop starts at 0 here, so the column index reduces
                        ' to ColNo.
                        RawDataArray(TestNum - 1 + ColLoop + ColNo, 1) = TestSetID + "." + tbl.Columns(ColNo).ColumnName
                    Next
                    ' Grows the matrix to Rows.Count + 2 rows. For example, 3 data rows give row
                    ' indices 0 to 4, with data in 2 to 4.
                    If tbl.Rows.Count + 1 > UBound(RawDataArray, 2) Then ReDim Preserve RawDataArray(UBound(RawDataArray, 1), tbl.Rows.Count + 1) 'adds rows1
                    For RowNo = 0 To tbl.Rows.Count - 1
                        dr = tbl.Rows(RowNo)
                        For ColNo = 0 To tbl.Columns.Count - 1
                            If Not IsDBNull(dr.Item(ColNo)) Then
                                RawDataArray(TestNum - 1 + ColLoop + ColNo, 2 + RowNo) = dr.Item(ColNo)
                            Else
                                ' DBNull cells are stored as 0, so an empty measurement is logged
                                ' as 0 rather than as an empty field.
                                RawDataArray(TestNum - 1 + ColLoop + ColNo, 2 + RowNo) = 0
                            End If
                        Next
                    Next
                    ColLoop = CShort(ColLoop + (tbl.Columns.Count - 1))
                End If
            End If

            For CommaCntr = 1 To UBound(RawDataArray)
                FullLine &= comma
            Next

            ' Only a matrix that grew past the header row is written, which means at least one
            ' data row was present.
            If UBound(RawDataArray, 2) > 1 Then
                Dim FileSpec As String = ""
                If OptParams.LogFileType = LogTypes.DFF Or OptParams.LogFileType = LogTypes.LVF Then
                    ' The name has the form LogFileName.TestSetID_data.ext. The file is opened for
                    ' append through Using, which closes it even if writing fails.
                    FileSpec = OptParams.LogFileName + "." + TestSetID + "_data." + OptParams.LogFileExtension 'filename and extension to append?

                Else
                    FileSpec = OptParams.LogFileName + "." + TestSetID + "_data.CSV"
                End If
                Dim sb As New Text.StringBuilder
                'Finally convert matrix to csv file
                Using Sw As New StreamWriter(FileSpec, True)


                    ' Each matrix row becomes one line, and Nothing cells render as empty fields.
                    ' A 3-column table in a 5-wide matrix therefore ends every line with two empty
                    ' fields.
                    For RowNo = 0 To UBound(RawDataArray, 2)
                        sb.Clear()
                        For ColNo = 0 To UBound(RawDataArray) - 1
                            sb.Append(CStr(RawDataArray(ColNo, RowNo)) & comma)
                        Next
                        sb.Append(RawDataArray(UBound(RawDataArray), RowNo))
                        If sb.Length > 0 Then Sw.WriteLine(sb.ToString)
                        ' A line made only of separators, with every cell empty, is written and
                        ' then ends the output.
                        If sb.ToString = FullLine Then Exit For
                    Next
                End Using
            End If

        Catch ex As Exception
            Const TagStr As String = "LogCSVRawDataNET"
            ExceptionHandler(TagStr, ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the test's chart as a PNG inside a folder named by LogFileName. This happens only for
    ''' DFF or LVF log types and only for tests that contain a graph.
    ''' </summary>
    <ComVisible(False)>
    Public Sub LogCSVPlotNET(<[In]> ByRef test As clsQSTTestNET, Optional ByRef FileName As String = "")
        'oct 6 19: replaced by LogPlotFiles
        'FileName format is "chart_dsbVDrt, see CreateChartNET

        If test.ContainsGraph AndAlso (OptParams.LogFileType = LogTypes.DFF Or OptParams.LogFileType = LogTypes.LVF) Then
            ' With And before Or, passing a FileName forces the save regardless of the plot
            ' options.
            If OptParams.LogPlots And OptParams.IsTestAvailbleForPlotLogging(test) Or FileName <> "" Then
                If Not IO.Directory.Exists(OptParams.LogFileName) Then IO.Directory.CreateDirectory(OptParams.LogFileName)
                ' FileName is ByRef, so the caller gets back the DataReference-based name that was
                ' used.
                If FileName = "" Then
                    FileName = test.colResults(0).DataReference
                End If
                TestControls(test.Key).GetChart(60, 45).Save(OptParams.LogFileName & "\" & FileName & ".PNG", System.Drawing.Imaging.ImageFormat.Png)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds the info line of result rsltidx from the header/data pair produced by
    ''' InfoArrayFormat. It drops ID columns, adds part and timing columns for LVF/DFF logs, and
    ''' appends calibration offsets and grade-failure text; InfoColumns ends as the value count.
    ''' </summary>
    <ComVisible(False)>
    Public Sub CreateCompleteInfoLogArraysNET(ByRef test As clsQSTTestNET, ByRef InfoHdrArray() As String, _
                                            ByRef InfoArray() As Object, ByRef InfoColumns As Short, ByRef rsltidx As Short)
        'CreateInfoLogValues converted to NET, Jun 4 2015

        Dim TmpStr, shortsetup As String
        Dim HdrIdx As Short
        Dim res As ResultNet
        Dim ColumnHdr() As String = Nothing
        Dim ColumnData() As Object = Nothing
        Dim tmpInfoArray As New ArrayList
        Dim InfoHdrArrayArr As New ArrayList

        res = test.colResults(rsltidx)
        Dim HeadNumber As Short = test.colResults(rsltidx).HeadNumber
        ' A negative head number is treated as head 0, so hdSelect is never indexed with a
        ' negative head.
        If HeadNumber < 0 Then HeadNumber = 0
        If OptParams.LogFileType <> LogTypes.LVF And OptParams.LogFileType <> LogTypes.DFF Then
            InfoColumns = 1
        End If

        test.colResults(rsltidx).InfoArrayFormat(ColumnHdr, ColumnData)

        With OptParams
            For HdrIdx = 0 To CShort(UBound(ColumnHdr))
                'debug -  use sorted list of received params
                If HdrIdx <> TestInfoCol.colLotID And HdrIdx <> TestInfoCol.colOperatorID And HdrIdx <> TestInfoCol.colTesterID And HdrIdx <> TestInfoCol.colSpecID And HdrIdx <> TestInfoCol.colPartID Then
                    InfoHdrArrayArr.Add(ColumnHdr(HdrIdx))
                    TmpStr = CStr(ColumnData(HdrIdx))
                    ' Line feeds and carriage returns are removed so that a value cannot split the
                    ' log line.
                    TmpStr = TmpStr.Replace(ChrW(10), "")
                    TmpStr = TmpStr.Replace(ChrW(13), "")
                    tmpInfoArray.Add(TmpStr)
                    ' For LVF and DFF, Part ID follows directly after the Head column, and
                    ' Production tests also get Date Key, Setup File and Head Timestamp. Each
                    ' header is added together with its value so positions stay aligned.
                    If HdrIdx = TestInfoCol.ColHead And (OptParams.LogFileType = LogTypes.LVF Or OptParams.LogFileType = LogTypes.DFF) Then
                        InfoHdrArrayArr.Add("Part ID")
                        tmpInfoArray.Add(res.PartID)
                        If test.TestID = "Production" Then
                            InfoHdrArrayArr.Add("Date Key")
                            tmpInfoArray.Add(test.TestStartTime.ToString("dd/MMM/yyyy HH:mm:ss"))
                            InfoHdrArrayArr.Add("Setup File")
                            shortsetup = FileNameNoPath(SetupFileName)
                            tmpInfoArray.Add(shortsetup)
                            InfoHdrArrayArr.Add("Head Timestamp")
                            tmpInfoArray.Add(res.Datecol + " " + res.TimeCol)
                        End If
                    End If
                ElseIf HdrIdx = TestInfoCol.colPartID And Not (OptParams.LogFileType = LogTypes.LVF Or OptParams.LogFileType = LogTypes.DFF) Then
                    InfoHdrArrayArr.Add(ColumnHdr(HdrIdx))
                    If (OptParams.LogFileType = LogTypes.CSV Or OptParams.LogFileType = LogTypes.XLSX) Then
                        ' The leading apostrophe makes spreadsheet programs such as Excel read the
                        ' part ID as text, which keeps leading zeros.
                        tmpInfoArray.Add("'" + CStr(ColumnData(HdrIdx)))
                    Else
                        tmpInfoArray.Add(ColumnData(HdrIdx))
                    End If

                End If
            Next

            '</Resistive offset not in rslt.CalData array Oct 2013>
            tmpInfoArray.Add(ChanMan.DCChannel.ResOffset(CType(OptParams.hdSelect(HeadNumber, Options.HDSelEnum.HDChanNum), Short)))
            ' Both offsets use the channel that hdSelect gives for this head. Each value is added
            ' just before its header, which keeps the two lists the same length.
            InfoHdrArrayArr.Add("CAL: Res Offs")
            tmpInfoArray.Add(TConfig(CType(OptParams.hdSelect(HeadNumber, Options.HDSelEnum.HDChanNum), Short)))
            InfoHdrArrayArr.Add("CAL: V Offs")
            Dim lsf As String = "", lsm As String = ""
            ' GetGradeFailStr fills lsf and lsm through ByRef. Their two headers are added first
            ' and their two values after, in the same order.
            test.colResults(rsltidx).GetGradeFailStr(lsf, lsm)
            InfoHdrArrayArr.Add("Grade Failures")
            InfoHdrArrayArr.Add("Grade Measured")

            tmpInfoArray.Add(lsf)

            tmpInfoArray.Add(lsm)
        End With

        ' The final count replaces any value set earlier, so InfoColumns always equals the number
        ' of values.
        InfoColumns = CType(tmpInfoArray.Count, Short)
        InfoHdrArray = DirectCast(InfoHdrArrayArr.ToArray(GetType(String)), String())
        InfoArray = tmpInfoArray.ToArray

    End Sub

    ''' <summary>
    ''' Same as PRGM_LogParameters
    ''' </summary>
    ''' <remarks></remarks>
    <ComVisible(False)>
    Public Sub CreateCompleteParameterLogArraysNET(ByRef test As clsQSTTestNET, ByRef ParHdrArray() As String, _
                                            ByRef ParArray() As Object, ByRef rsltidx As Short, Optional ByRef NumParameters As Short = 0)

        Dim ParIdx As Integer
        Dim prm As System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, Object))
        ' Parameters is an ordered list of name/value pairs, so the output keeps the result's
        ' parameter order.
        prm = test.colResults(rsltidx).Parameters

        ' A NumParameters of 0 means all parameters, and the count is written back to the caller.
        ' A nonzero value logs only the first N, and an N larger than the list makes the list
        ' indexer throw.
        If NumParameters = 0 Then NumParameters = CShort(prm.Count)
        ReDim ParHdrArray(NumParameters - 1)
        ReDim ParArray(NumParameters - 1)

        For ParIdx = 0 To NumParameters - 1
            ParHdrArray(ParIdx) = prm(ParIdx).Key
            ParArray(ParIdx) = prm(ParIdx).Value
        Next

        prm = Nothing
    End Sub

End Class
