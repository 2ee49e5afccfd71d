' Appends one test result to an open Excel log workbook, writing to a separate worksheet for each
' kind of data. The kinds are system settings, statistics, a pasted chart picture, per-cycle raw
' results and raw data; raw data can instead go to CSV helpers. The info and parameter arrays are
' built once and then pasted at the left of every stat, plot, result and data row. Each
' header-and-row pair uses the return value of Paste1DinExcel as the column where the next block
' starts. TShell.TestPtr.RefreshLogHeader asks for header rows and is cleared only when the whole
' pass succeeds. LastExcelSave paces the periodic workbook save done in the Finally block.
Imports Q97Shared.LogService
Imports Q97Shared.clsIsiServ
Imports PreampBase
Imports System.Math
Imports Q97Shared
Imports x12Logging
Imports TModel
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class QuasiCls

    ' Time of LogExcelResults' last automatic save of the workbook.
    Private LastExcelSave As Date

    ''' <summary>
    ''' Logs the result at rsltidx of the shell's test. RowIdx only affects raw data placement for
    ''' the temperature test. Save lets the caller skip the periodic save.
    ''' </summary>
    Private Sub LogExcelResults(ByRef TShell As TestShell, _
                                ByVal rsltidx As Short, _
                                Optional ByVal RowIdx As Short = 1, _
                                Optional ByVal colidx As Short = 1, _
                                Optional ByVal Save As Boolean = True)
        '10/5/2015 - This routine will be used by both Production and Lab use.  Enhancements for raw and statistical data logging will go into other routines.

        Dim i As Int32
        Dim j As Int32
        Dim TestName As String
        Dim InfoColDesc() As String = Nothing
        Dim InfoCol() As Object = Nothing
        Dim PRMColDesc() As String = Nothing
        Dim PRMCol() As Object = Nothing
        Dim nPRM As Short
        Dim nResult As Short

        '***************** Log Result Variables ******************
        Dim locResultObjects(,) As Object

        Dim ExcelWB As Object
        Dim nH As Int32
        Dim LastRow As Integer
        Dim LastCol As Integer
        Dim MsgPrompt As String
        Dim styl As Microsoft.VisualBasic.MsgBoxStyle
        Dim TitleBarText As String
        Dim n As clsQSTTestNET = Nothing

        ' This returns before the Try, so the Finally block does not run and no save happens.
        If (TShell Is Nothing) Then Exit Sub

        ' The method returns when all five logging options are off.
        If (OptParams.LogRawResults = False) _
            And (OptParams.LogStatistics = False) _
            And (OptParams.LogPlots = False) _
            And (OptParams.LogRawData = False) _
            And (OptParams.LogTransferRawData = False) _
        Then Exit Sub	 'Nothing to log

        ' With no file name, the user is told and nothing is logged. With a name whose status is
        ' not open, OpenLogFile is called and logging goes on.
        If (OptParams.LogFileName = "") Or (OptParams.LogFileStatus <> LOGFILEOPEN) Then
            If OptParams.LogFileName = "" Then
                'log file has not been chosen
                MsgPrompt = "Please open log file before logging results"
                styl = MsgBoxStyle.OkOnly
                TitleBarText = My.Application.Info.Title
                gUserMsgBox(MsgPrompt, styl, TitleBarText, 0)
                ' The cursor is reset here because this exit is outside the Try whose Finally
                ' normally restores it.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
            'Open log file
            OpenLogFile(OptParams.LogFileName)
        End If

        Try
            'Get result pointer
            If TShell.NETOBJ Then
                n = DirectCast(TShell.TestPtr, clsQSTTestNET)
                ' .NET tests index colResults from zero, and other tests read row rsltidx - 1 of
                ' the info table. TestName later prefixes every worksheet name.
                TestName = n.colResults(rsltidx - 1).TestName
            Else
                TestName = TShell.TestPtr.info(rsltidx - 1, modMain.TestInfoCol.colTestName)
            End If

            Dim maxcol As Short
            Dim nInfo As Short


            ' IIf returns Object, hence the CType. Both limits fit in a Short, and maxcol caps how
            ' many statistic columns are allowed.
            maxcol = CType(IIf(OptParams.LogFileType = LogTypes.CSV, 255, 16384), Short)   'really 256 for xls
            SetStatusMessage("Logging Results")
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' A System sheet row is written when the system settings changed or timing or custom
            ' stress parameters are not yet logged. This is skipped when the LogSysOnResRow bit of
            ' MiscOptions is set.
            If (SysParams.SystemChanged Or Not TimingParams.IsLogged Or Not CustomStress.IsLogged) And (OptParams.MiscOptions And Options.eMiscOptions.LogSysOnResRow) = 0 Then
                Dim col1() As String = Nothing
                Dim col2() As Object = Nothing
                Dim SysCount As Short = 0
                SysParams.StoreParameters()

                If TShell.TestID = "Production" And n IsNot Nothing Then
                    '**** This sub will load the system settings as of the start of the test execution ******
                    CreateSystemLogArraysNew(col1, col2, n.TestStartTime, SysCount)
                Else
                    CreateSystemLogArraysNew(col1, col2, Date.FromOADate(0), SysCount) '12:00:00 AM to load default system settings.
                End If

                ExcelWB = CType(ExcelWorkBookEvents.Worksheets("System"), Excel.Worksheet)
                ' The header row is pasted only when RefreshLogHeader is set. The values row then
                ' goes one row lower. Only SystemChanged is cleared afterwards.
                If SysCount > 0 Then
                    LastRow = WorkSheetLastRow(ExcelWB)
                    If TShell.TestPtr.RefreshLogHeader Then
                        Paste1DinExcel(ExcelWB, LastRow, 1, col1)    'Paste column 1
                        LastRow = LastRow + 1
                    End If
                    Paste1DinExcel(ExcelWB, LastRow, 1, col2)

                End If
                SysParams.SystemChanged = False    'OK forget that the system was changed; we just logged!

            End If


            ' Grade and fail logging runs only when this shell's test is the current test.
            If (gModMain.CurTestNet Is TShell.Test) Then LogExcelGradeFail(TShell)

            '===== Setup the arrays for storing results ==========
            CreateInfoLogArrays(TShell, InfoColDesc, InfoCol, nInfo, rsltidx)
            CreateParameterLogArrays(TShell, PRMColDesc, PRMCol, rsltidx, nPRM)
            '===== End Setup ====================================

            Dim StatColDesc() As String = Nothing
            Dim StatCol() As Object = Nothing
            Dim nStats As Short

            ' Statistics are logged when LogStatistics is on and the NOSTAT bit of CustomLogVector
            ' is clear.
            If OptParams.LogStatistics And ((CustomLogVector And LogVector.NOSTAT) = 0) Then
                CreateStatArrays(TShell, rsltidx, StatCol, StatColDesc, nStats)

                ' Example: with CSV (maxcol 255), nInfo 10, nPRM 20 and nStats 240, the total of
                ' 270 exceeds 255. The user is warned and nStats becomes 255 - 10 - 20 = 225.
                If nStats + nInfo + nPRM > maxcol Then
                    MsgPrompt = "Number of Stat. results exceeded " & maxcol & " columns to log, data will be truncated.  Please reduce number of statistics enabled."
                    styl = MsgBoxStyle.OkOnly
                    TitleBarText = My.Application.Info.Title
                    gUserMsgBox(MsgPrompt, styl, TitleBarText, 0)
                    nStats = maxcol - nInfo - nPRM
                End If
                'Add worksheet if it's missing
                AddExcelSheet(Right(TestName & " Stat", 31))
                ExcelWB = CType(ExcelWorkBookEvents.Worksheets(Right(TestName & " Stat", 31)), Excel.Worksheet)
                LastRow = WorkSheetLastRow(ExcelWB)
                nH = 1
                ' A header row is written on request, or when WorkSheetLastRow reports row 1,
                ' which is treated as an empty sheet.
                If TShell.TestPtr.RefreshLogHeader Or LastRow = 1 Then
                    'Info & PRM Headers
                    If (nInfo > 0) Then nH = Paste1DinExcel(ExcelWB, LastRow, 1, InfoColDesc)
                    If (nPRM > 0) Then nH = Paste1DinExcel(ExcelWB, LastRow, nH, PRMColDesc)
                    If (nStats > 0) Then Paste1DinExcel(ExcelWB, LastRow, nH, StatColDesc)
                    LastRow = LastRow + 1
                End If

                'Info & config DATA
                If (nInfo > 0) Then nH = Paste1DinExcel(ExcelWB, LastRow, 1, InfoCol)
                If (nPRM > 0) Then nH = Paste1DinExcel(ExcelWB, LastRow, nH, PRMCol)
                If (nStats > 0) Then Paste1DinExcel(ExcelWB, LastRow, nH, StatCol)
                ' A row for a result with any entry in FAILLIST is coloured with QBColorNew(12).
                If TShell.TestPtr.colResults(rsltidx).FAILLIST.count > 0 Then
                    ExcelWB.Rows(LastRow).Font.Color = QBColorNew(12)
                End If

            End If

            ' ****************** Logging Plots *****************************************************
            If OptParams.IsTestAvailbleForPlotLogging(TShell) And OptParams.LogPlots And ((CustomLogVector And LogVector.NOPLOT) = 0) _
                        And TShell.TestPtr.ContainsGraph <> 0 Then

                ' Moves the grid's bookmark to the result's row before the chart is captured. Any
                ' error here is swallowed so that logging continues.
                Try
                    TShell.TestPtr.TestForm.grdTestInfo.Bookmark = rsltidx - 1
                Catch
                End Try

                ' Lets pending window messages run before the chart is copied.
                System.Windows.Forms.Application.DoEvents()

                SetStatusMessage("Logging Plots")
                ' A 28 by 2 array in which only column 0 of rows 0 to 26 holds "*". Pasted at the
                ' first picture row, the stars fill column A of the 27 rows that oRange covers, so
                ' later rows start after them.
                Dim logplot = New String(27, 1) {}
                Dim PlotCol As Integer
                For i = 0 To 26
                    logplot(i, 0) = "*"
                Next i
                AddExcelSheet(Right(TestName & " Plot", 31))
                ExcelWB = ExcelWorkBookEvents.Worksheets(Right(TestName & " Plot", 31))
                ExcelWB.Activate()
                LastRow = WorkSheetLastRow(ExcelWB)
                ' Unlike the stat and result sheets, every plot gets its own header row and value
                ' row.
                If nInfo > 0 Then PlotCol = Paste1DinExcel(ExcelWB, LastRow, 1, InfoColDesc)
                If nPRM > 0 Then Paste1DinExcel(ExcelWB, LastRow, PlotCol, PRMColDesc)
                LastRow = LastRow + 1
                If nInfo > 0 Then PlotCol = Paste1DinExcel(ExcelWB, LastRow, 1, InfoCol)
                If nPRM > 0 Then Paste1DinExcel(ExcelWB, LastRow, PlotCol, PRMCol)
                LastRow = LastRow + 1
                ExcelWB.Cells(LastRow, 1).Select()

                Dim UL1 As Point
                Dim oRange As Excel.Range
                ' The shape count before pasting shows afterwards whether the paste added a
                ' picture.
                Dim shpBefore As Integer = CInt(ExcelWB.Shapes.Count)
                UL1.X = 15000
                UL1.Y = 11250
                With ExcelWB
                    oRange = .Range(.Cells(LastRow, 1), .Cells(LastRow + 26, 11))
                End With
                ' For ContainsGraph 2, the test's own transfer routine supplies the chart, which
                ' is pasted as an enhanced metafile and then closed with endcharttransfer.
                ' Otherwise the chart control is given UL1 and action 12 before the clipboard is
                ' pasted.
                If TShell.TestPtr.ContainsGraph = 2 Then
                    If CBool(TShell.TestPtr.initcharttransfer(UL1.X, UL1.Y)) Then
                        'this should allow charts to be transferred for the Universal (KT) and Temperature (Thermo Stream) tests
                        ExcelWB.PasteSpecial("Picture (Enhanced Metafile)")
                        TShell.TestPtr.endcharttransfer()
                    End If
                Else
                    With TShell.TestPtr.TestForm.grfdata
                        .PEnarg1 = UL1.X
                        .PEnarg2 = UL1.Y
                        .PEactions = 12
                    End With
                    ExcelWB.Paste()
                End If

                ' When the shape count grew, the last shape is taken as the picture just pasted
                ' and is stretched over the 11-column by 27-row oRange.
                Dim shpCount As Short = CShort(ExcelWB.Shapes.Count)
                If shpCount > shpBefore Then
                    Dim shp As Object = ExcelWB.Shapes.Item(shpCount)
                    shp.ScaleHeight(1, MsoTriState.msoTrue)
                    shp.Width = oRange.Width
                    shp.Height = oRange.Height
                End If

                ' **************************
                If LastRow + 30 < 65536 Then
                    Paste2DinExcel(ExcelWB, LastRow, 1, logplot)
                Else
                    MsgPrompt = "Excel log file reached the last row. Please change the data file"
                    styl = MsgBoxStyle.Critical
                    TitleBarText = "Quasi 97"
                    gUserMsgBox(MsgPrompt, styl, TitleBarText, 0)
                End If
                ' ****************** End of logging plots *****************************************************

            End If

            ' ****************** Logging Raw Results *****************************************************
            If OptParams.LogRawResults And ((CustomLogVector And LogVector.NORESULT) = 0) Then
                Dim ResultColDesc(,) As String = Nothing
                Dim ResultData(,) As Object = Nothing
                Dim nRows As Integer
                Dim nCycles As Short

                ' The variant array holds result columns in dimension 1. Along dimension 2, index
                ' 0 holds the column name, and cycles are read from index 8 on. The output is
                ' transposed: source column i becomes data column i + 1, and column 0 holds the
                ' cycle number. For example, j = 8 fills data row 0 with cycle 1, and j = 9 fills
                ' row 1 with cycle 2.
                With CType(TShell.TestPtr.colResults(rsltidx), Result)
                    'Get column names and result data
                    locResultObjects = CType(.GetVariantArray(.Results), Object(,))
                    nRows = .Results.Count(2) - 7 - 1

                    ReDim ResultColDesc(0, UBound(locResultObjects, 1) + 1)
                    ReDim ResultData(nRows, UBound(locResultObjects, 1) + 1)

                    ResultColDesc(0, 0) = "Cycle"
                    nResult = UBound(locResultObjects, 1)
                    nCycles = nRows

                    For i = 0 To UBound(locResultObjects, 1)
                        For j = 8 To UBound(locResultObjects, 2)
                            ResultData(j - 7 - 1, 0) = j - 7
                            ResultData(j - 7 - 1, i + 1) = locResultObjects(i, j)
                        Next
                        ResultColDesc(0, i + 1) = locResultObjects(i, 0)
                    Next
                End With

                AddExcelSheet(Right(TestName & " Result", 31))
                ExcelWB = ExcelWorkBookEvents.Worksheets(Right(TestName & " Result", 31))
                LastRow = WorkSheetLastRow(ExcelWB)
                nH = 1
                ' Uses the same header rule as the stat sheet. ResultColDesc is a single-row 2D
                ' array so that Paste2DinExcel can write it.
                If TShell.TestPtr.RefreshLogHeader Or LastRow = 1 Then
                    'Info Headers
                    If (nInfo > 0) Then nH = Paste1DinExcel(ExcelWB, LastRow, 1, InfoColDesc)
                    If (nPRM > 0) Then nH = Paste1DinExcel(ExcelWB, LastRow, nH, PRMColDesc)
                    Paste2DinExcel(ExcelWB, LastRow, nH, ResultColDesc)
                    LastRow = LastRow + 1
                End If

                'Info DATA
                If (nInfo > 0) Then nH = Paste1DinExcel(ExcelWB, LastRow, 1, InfoCol)
                If (nPRM > 0) Then nH = Paste1DinExcel(ExcelWB, LastRow, nH, PRMCol)
                Paste2DinExcel(ExcelWB, LastRow, nH, ResultData)
            End If

            ' Raw data is logged when the NODAT bit is clear and the test allows it. The flag that
            ' applies is LogRawData for ordinary tests and LogTransferRawData for
            ' TransferFunctionTest.
            If (CustomLogVector And LogVector.NODAT) = 0 And OptParams.IsTestAvailbleForRawDataLogging(TShell) And ((OptParams.LogRawData And Not TypeOf TShell.Test Is TransferFunctionTest) _
                    Or (OptParams.LogTransferRawData And TypeOf TShell.Test Is TransferFunctionTest)) Then
                '==== Laboratory Raw DATA =================

                Dim locResultStrings(,) As String = Nothing
                Dim ldData(,) As Object = Nothing
                Dim iCols As Short
                Dim iRows As Integer
                Dim FirstCol As Integer = 0

                'CSV Logging
                If (OptParams.MiscOptions And Options.eMiscOptions.UseCSVRawDataLogging) <> 0 Then
                    If TypeOf TShell.Test Is clsTestSeqNET Then
                        LogCSVRawDataInProduction(CType(TShell.Test, clsQSTTestNET))
                    Else
                        LogCSVRawData(TShell, rsltidx)
                    End If
                Else
                    ' Runs only when the test defines data columns and the result's data has rows.
                    If TShell.TestPtr.DataColumns.count() > 0 And TShell.TestPtr.colResults(rsltidx).data.count(1) > 0 Then
                        Dim ResultData(,) As Object
                        Dim Datastring() As String
                        With CType(TShell.TestPtr.colResults(rsltidx), Result)

                            'Get column names and result data
                            ResultData = CType(.GetVariantArray(.data), Object(,))
                            'Get number of rows
                            iRows = UBound(ResultData)

                            'Get number of columsn
                            iCols = UBound(ResultData, 2)
                            FirstCol = 0
                            Datastring = New String(iCols) {}

                            'Store Column names by iterating through datacolumns
                            ReDim locResultStrings(0, iCols)
                            '3/17/16 - Changed 1 to 0 as starting point of for statement, Added code to avoid index error
                            For j = FirstCol To iCols
                                If TShell.TestPtr.DataColumns.count() > j Then
                                    Datastring(j) = TShell.TestPtr.DataColumns(j + 1)
                                Else
                                    Datastring(j) = TShell.TestPtr.DataColumns(TShell.TestPtr.DataColumns.count)
                                End If
                                locResultStrings(0, j) = Datastring(j)
                            Next j
                        End With
                        AddExcelSheet(Right(TestName & " Data", 31))
                        ExcelWB = ExcelWorkBookEvents.Worksheets(Right(TestName & " Data", 31))
                        ldData = New Object(iRows, iCols) {}
                        Dim ColIdxMax As Short = CShort(iCols - FirstCol + 1)
                        Dim RowSize As Short = CShort(iRows + 1)

                        ' DBNull cells become 0, and other cells go through myCDbl on their string
                        ' form. Progress is raised at i = 1, 101, 201 and so on. With iRows 500, i
                        ' = 101 reports 20.2 percent. When iRows is 0 only i = 0 runs, so the
                        ' division is never reached.
                        For i = 0 To iRows
                            For j = FirstCol To iCols
                                If IsDBNull(ResultData(i, j)) Then
                                    ldData(i, j) = 0
                                Else
                                    ldData(i, j) = myCDbl(CStr(ResultData(i, j)))
                                End If
                            Next
                            'Raise event so the UI can update the progress bar
                            If (i Mod 100) = 1 Then
                                SetProgressStatus(i * (100 / iRows))
                            End If
                        Next i
                        Dim LastfRow As Integer
                        Dim lastData As Integer
                        ' A used range of one row is treated as empty, so the block starts at row
                        ' 1. Otherwise it starts below the used range, and its data columns begin
                        ' right after the info and parameter columns.
                        LastfRow = ExcelWB.UsedRange.Rows.Count
                        If LastfRow = 1 Then
                            lastData = 1
                            LastCol = nInfo + nPRM + 1
                        ElseIf (FirstCol = 0) Then
                            lastData = LastfRow + 1
                            LastCol = nInfo + nPRM + 1
                            ' Each block is one header row plus iRows + 1 data rows, so the
                            ' temperature test steps back by whole blocks and rewrites an earlier
                            ' one. Example: LastfRow 100, iRows 9 (11-row blocks), info upper
                            ' bound 3 and rsltidx 2 gives 100 - 11 * 3 + 1 = 68.
                            If TestName = TemperatureTestID And RowIdx > 0 Then
                                lastData = LastfRow - (iRows + 2) * (TShell.TestPtr.info.UpperBound(1) + 1 - rsltidx + 1) + 1
                            End If
                        Else
                            LastCol = nInfo + nPRM + 2 + (colidx - 1) * ColIdxMax
                            lastData = LastfRow - (iRows + 2) * RowIdx + 2
                        End If
                        ' Here the info block is placed at column 1 and the parameter block at the
                        ' fixed column nInfo + 1, not at a returned column.
                        If FirstCol = 0 Then
                            nH = 1
                            Paste1DinExcel(ExcelWB, lastData, nH, InfoColDesc)
                            If nPRM > 0 Then
                                nH = nInfo + 1
                                Paste1DinExcel(ExcelWB, lastData, nH, PRMColDesc)
                            End If
                        End If
                        Paste2DinExcel(ExcelWB, lastData, LastCol, locResultStrings)
                        lastData = lastData + 1
                        If FirstCol = 0 Then
                            nH = 1
                            Paste1DinExcel(ExcelWB, lastData, nH, InfoCol)
                            If nPRM > 0 Then
                                nH = nInfo + 1
                                Paste1DinExcel(ExcelWB, lastData, nH, PRMCol)
                            End If
                        End If
                        If Not lastData + RowSize - 1 <= 65536 Then Throw New Exception("Log File Reached Excel Row Limit.  Pleaes create new log file.")
                        Paste2DinExcel(ExcelWB, lastData, LastCol, ldData)
                    End If
                End If
            End If

            ' Reached only when nothing above threw, so each header refresh request is honoured
            ' until one pass completes.
            TShell.TestPtr.RefreshLogHeader = False
        Catch goober As System.Exception
            ' Every exception is reported under "LogResults" and not rethrown, so the caller
            ' carries on.
            ExceptionHandler("LogResults", goober, ErrModID)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            SetProgressStatus(0)
            SetStatusMessage("")
            'Save the excel file periodically to deal with corruption issues
            If Save AndAlso DateDiff(DateInterval.Second, LastExcelSave, Now) > LOGEXCELSAVETIMECONST Then
                SetStatusMessage("Saving Log File")
                ExcelWorkBookEvents.Save()
                LastExcelSave = Now()
                SetStatusMessage("")
            End If
        End Try
    End Sub

End Class
