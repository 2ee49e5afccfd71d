' Writes one test result's logged output into the open Excel log workbook, and also opens log
' files for viewing, raises the run-test event and checks add-in dates against the license.
' LogExcelResultsNET builds header and value arrays for system, info and per-test parameters, then
' pastes them onto per-test sheets. Those sheets are named from the result's test name plus "
' Stat", " Plot", " Result" or " Data", and each section is gated by OptParams flags and
' CustomLogVector bits. Headers are written only when the test's RefreshLogHeader is set or the
' sheet looks empty. The workbook is saved at most once per LOGEXCELSAVETIMECONST seconds, tracked
' in hw. The two validation functions compare a module's linker timestamp with the license date
' from MainBrd(-1).
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports FastReport

Partial Public Class QuasiCls

    ''' <summary>
    ''' Used as the caption of the maintenance-period message boxes in both validation functions.
    ''' </summary>
    Private Const AssyName As String = "Quasi97"
    ''' <summary>
    ''' Compared with the result's test name to choose a different starting row for raw data.
    ''' </summary>
    Private Const TemperatureTestID As String = "Temperature"

    'Constant indicating the idle time to auto save file (sec)
    'Collection of add-in if created dynamically
    'Global option flag
    ''' <summary>
    ''' Time of the last automatic save of the Excel log.
    ''' </summary>
    Private hw As Date

    'Log one test's variables
    <ComVisible(False)>
    Private Sub LogExcelResultsNET(ByVal TestNet As clsQSTTestNET, ByVal rsltidx As Short, Optional ByVal RowIdx As Short = 1, Optional ByVal colidx As Short = 1, Optional ByVal Save As Boolean = True)

        Dim i As Integer
        Dim j As Integer
        Dim s As Object
        Dim lcnt As Integer
        Dim inBetween As Short

        'Global excel column id, enum, and test name storage
        Dim TestNameovrride As String
        ' Next free column returned by Paste1DinExcel, so the info, parameter and stat blocks sit
        ' side by side on one row.
        Dim csf As Integer

        Dim r As ResultNet
        Dim ResultInfoString() As String = Nothing

        Dim ResultInfoObject(,) As Object = Nothing
        Dim LogColCnt As Short

        ' Row and next free column for the raw results sheet, used the same way as lcnt and csf.
        Dim PRE As Integer
        Dim pst As Integer

        ' A missing test logs nothing and leaves the cursor and status untouched.
        If TestNet Is Nothing Then Exit Sub

        ' When all five logging options are off, the method returns before any sheet, status or
        ' save work happens.
        If Not (OptParams.LogRawResults) And Not (OptParams.LogStatistics) And Not (OptParams.LogPlots) And Not (OptParams.LogRawData) And Not (OptParams.LogTransferRawData) Then Exit Sub

        ' With no file name the user is told and nothing is logged; with a name but a file that is
        ' not open, OpenLogFile is called and logging carries on.
        If OptParams.LogFileName = "" Or OptParams.LogFileStatus <> LOGFILEOPEN Then
            If OptParams.LogFileName = "" Then
                Call gUserMsgBox("Please open log file before logging results", vbOKOnly)
                Cursor.Current = Cursors.Default
                Exit Sub
            Else
                Call OpenLogFile(OptParams.LogFileName)
            End If

        End If

        ' Any exception in the sections below goes to ExceptionHandler. Finally always resets the
        ' cursor, progress and status, and may save the workbook.
        Try

            'Start Logging Time Stamp and initializa Log

            Call SetStatusMessage("Logging Results")
            Cursor.Current = Cursors.WaitCursor

            ' Sheet names come from the selected result's TestName, not from the test object, so
            ' different result indexes can write to different sheets.
            TestNameovrride = TestNet.colResults(rsltidx).TestName


            ' Column budget of 255 for CSV and 16384 otherwise; it is only used to cap the
            ' statistics columns.
            LogColCnt = CShort(IIf(OptParams.LogFileType = LogTypes.CSV, 255, 16384))


            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '/////////////////////////////////////////////////// SYSTEM PARAMETERS   ///////////////////////////////////////////////////////////////////////////////////////////

            If (SysParams.SystemChanged Or Not TimingParams.IsLogged Or Not CustomStress.IsLogged) And ((OptParams.MiscOptions And Options.eMiscOptions.LogSysOnResRow) = 0) Then

                ' This system block runs only when the LogSysOnResRow option bit is clear, and
                ' when the system changed or timing or custom stress parameters are not yet
                ' logged.
                Dim SysID() As String = Nothing
                Dim SysIDObj() As Object = Nothing
                Dim SysInBetween As Short
                SysInBetween = 0
                ' Parameters are stored before the arrays are built, so the logged row reflects
                ' the current system state.
                SysParams.StoreParameters()

                'create the print arry
                If TestNet.TestID = "Production" And TestNet IsNot Nothing Then
                    ' Production tests pass their start time; all other tests pass the zero OLE
                    ' Automation date instead.
                    Call CreateSystemLogArraysNew(SysID, SysIDObj, TestNet.TestStartTime, SysInBetween)
                Else
                    Call CreateSystemLogArraysNew(SysID, SysIDObj, Date.FromOADate(0), SysInBetween)
                End If

                ' The "System" sheet is fetched by name; if it is missing, the indexer throws and
                ' the Catch below reports it.
                s = ExcelWorkBookEvents.Worksheets("System")
                lcnt = WorkSheetLastRow(s)

                ' The header row goes above the values only when the test asks for a header
                ' refresh; lcnt then moves one row down for the values.
                If TestNet.RefreshLogHeader Then
                    'put the header in
                    If SysInBetween > 0 Then Call Paste1DinExcel(s, lcnt, 1, SysID)
                    lcnt = lcnt + 1
                End If

                If SysInBetween > 0 Then Call Paste1DinExcel(s, lcnt, 1, SysIDObj)

                ' Cleared so later calls skip this block until the system parameters change again.
                SysParams.SystemChanged = False
            End If

            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '/////////////////////////////////////////////////// INFO PARAMETERS     ///////////////////////////////////////////////////////////////////////////////////////////

            If gModMain.CurTestNet Is TestNet Then LogExcelGradeFailNET(TestNet)

            ' Info header and value arrays, with their count in inBetween. They are built once and
            ' reused by the stat, plot, result and data sections.
            Dim ParamID() As String = Nothing
            Dim ParamIDObj() As Object = Nothing
            Dim METCnt As Short

            Call CreateInfoLogArraysNET(TestNet, ParamID, ParamIDObj, inBetween, rsltidx)

            'add the test current parameters changes
            Dim TestParamID() As String = Nothing
            Dim TestParamIDObj() As Object = Nothing

            ' METCnt is the count of per-test parameter columns; at zero, those arrays are skipped
            ' in every section.
            Call CreateParameterLogArraysNET(TestNet, TestParamID, TestParamIDObj, rsltidx, METCnt)
            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '//////////////////////////////////////////////////////// LOG STATISTICS /////////////////////////////////////////////////////////////////////////////////////
            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////// STATISTICS   ///////////////////////////////////////////////////////////////////////////////////////////

            If (OptParams.LogStatistics) And ((CustomLogVector And LogVector.NOSTAT) = 0) Then
                ' inBetween1 receives the number of statistics columns filled in by
                ' CreateStatArraysNET.
                Dim StatID() As String = Nothing
                Dim StatIDObj() As Object = Nothing
                Dim inBetween1 As Short
                inBetween1 = 0
                'create the print arry
                Call CreateStatArraysNET(TestNet, rsltidx, StatIDObj, StatID, inBetween1)
                ' The cap leaves room for the info and parameter columns. For example, with CSV
                ' (255), inBetween 20, METCnt 10 and 240 stats, 270 > 255, so inBetween1 becomes
                ' 225. If info and parameters alone fill the budget, the result is zero or less,
                ' and the stat arrays are not pasted.
                If (inBetween1 + inBetween + METCnt) > LogColCnt Then
                    Call gUserMsgBox("Number of Stat. results exceeded " & CStr(LogColCnt) & " columns to log, data will be truncated.  Please reduce number of statistics enabled.", vbOKOnly)
                    inBetween1 = (LogColCnt - inBetween) - METCnt

                End If

                ' Excel sheet names allow at most 31 characters, so Right keeps the last 31. Long
                ' test names lose their start, and two names with the same tail share one sheet.
                AddExcelSheet(Right(TestNameovrride & " Stat", 31))
                s = ExcelWorkBookEvents.Worksheets(Right(TestNameovrride & " Stat", 31))

                ' A last row of 1 is treated as an empty sheet and forces a header, even without
                ' RefreshLogHeader.
                lcnt = WorkSheetLastRow(s)
                csf = 1

                If TestNet.RefreshLogHeader Or lcnt = 1 Then
                    ' Each paste returns the next column, so the parameter and stat blocks start
                    ' right after the info block.
                    If inBetween > 0 Then csf = Paste1DinExcel(s, lcnt, 1, ParamID)
                    If METCnt > 0 Then csf = Paste1DinExcel(s, lcnt, csf, TestParamID)
                    If inBetween1 > 0 Then Call Paste1DinExcel(s, lcnt, csf, StatID)
                    lcnt = lcnt + 1
                End If

                If inBetween > 0 Then csf = Paste1DinExcel(s, lcnt, 1, ParamIDObj)
                If METCnt > 0 Then csf = Paste1DinExcel(s, lcnt, csf, TestParamIDObj)
                If inBetween1 > 0 Then Call Paste1DinExcel(s, lcnt, csf, StatIDObj)

                'we might add a red mark if there is a fail limit that is exceed. 
                If TestNet.colResults(rsltidx).FAILLIST.Count > 0 Then
                    s.Rows(lcnt).Font.Color = QBColorNew(12)
                End If
            End If

            '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            '//////////////////////////////////////////////////////// LOG PLOTS       ////////////////////////////////////////////////////////////////////////////////////
            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

            '//////////////////////////////////////////////////////////////////////////////////////
            '/////////////////////////////////// PLOTS      //////////////////////////////////////
            '//////////////////////////////////////////////////////////////////////////////////////

            If OptParams.IsTestAvailbleForPlotLogging(TestNet) And OptParams.LogPlots And ((CustomLogVector And LogVector.NOPLOT) = 0) And CBool(TestNet.ContainsGraph) Then

                'Log Plots
                System.Windows.Forms.Application.DoEvents()
                ' Status and DoEvents let the UI repaint before the slow chart export.
                Call SetStatusMessage("Logging Plots")
                ' A 28 by 2 array whose first 27 rows get "*" in column 0. It is pasted under the
                ' picture so those 27 rows hold content; the last row and the second column stay
                ' empty.
                Dim ptarray(27, 1) As String

                For i = 0 To 26
                    ptarray(i, 0) = "*"
                Next
                Call AddExcelSheet(Right(TestNameovrride & " Plot", 31))
                s = ExcelWorkBookEvents.Worksheets(Right(TestNameovrride & " Plot", 31))

                ' Cells.Select below needs this sheet to be the active one in Excel.
                s.Activate()

                lcnt = WorkSheetLastRow(s)
                ' Unlike the other sheets, the plot sheet writes a header and a value row on every
                ' call, whatever RefreshLogHeader is.
                csf = Paste1DinExcel(s, lcnt, 1, ParamID)
                If METCnt > 0 Then Call Paste1DinExcel(s, lcnt, csf, TestParamID)
                lcnt = lcnt + 1
                csf = Paste1DinExcel(s, lcnt, 1, ParamIDObj)
                If METCnt > 0 Then Call Paste1DinExcel(s, lcnt, csf, TestParamIDObj)

                lcnt = lcnt + 1
                ' The picture is scaled to fill this 27-row by 11-column block starting under the
                ' value row.
                Dim MMRange As Excel.Range = s.Range(s.Cells(lcnt, 1), s.Cells(lcnt + 26, 11))
                s.Cells(lcnt, 1).Select()

                Dim xlss As Excel.Shape

                Dim tff As String

                ' The temporary EMF is overwritten on each call and deleted right after
                ' AddPicture. The False and True arguments embed the picture in the workbook
                ' rather than linking to the file.
                tff = AppDataUserPath & "\TempLoggingImage.emf"

                ' The test's control must exist under TestNet.Key; its chart is exported at size
                ' 60 by 45 as a metafile.
                TestControls.Item(TestNet.Key).GetChart(60, 45).Save(tff, ImageFormat.Emf)
                xlss = s.Shapes.AddPicture(tff, False, True, MMRange.Left, MMRange.Top, MMRange.Width, MMRange.Height)
                File.Delete(tff)

                'sits next to the datacomment part.
                If (lcnt + 30) < 65536 Then
                    Call Paste2DinExcel(s, lcnt, 1, ptarray)
                Else
                    Call gUserMsgBox("Excel log file reached the last row. Please change the data file", MsgBoxStyle.Critical, "Quasi 97")
                End If
            End If

            '//////////////////////////////////////////////////////////////////////////////////////
            '////////////////////////////////// RAW RESULTS    ////////////////////////////////////
            '//////////////////////////////////////////////////////////////////////////////////////

            'Log result array of selected test
            If (OptParams.LogRawResults) And ((CustomLogVector And LogVector.NORESULT) = 0) Then

                ' The result table has 8 leading columns. Column 0 is written as the cycle, and
                ' columns from index 8 on are the logged values.
                r = TestNet.colResults(rsltidx)

                'Create string array of the result table header
                'Log header

                Erase ResultInfoString
                Erase ResultInfoObject

                Dim vResults(,) As Object = r.GetVariantArray(r.Results)
                ' Number of logged value columns. For example, a table of 12 columns gives 12 - 7
                ' - 1 = 4.
                Dim ResColCnt As Short = CShort(r.Results.Columns.Count - 7 - 1)

                ' One slot for "Cycle" plus one per result row. With 3 rows, ResultInfoString has
                ' 4 entries and ResultInfoObject is 4 by 4 for the 12-column example, with slot 0
                ' of its second index holding the column names.
                ReDim ResultInfoString(UBound(vResults, 1) + 1)

                ReDim ResultInfoObject(ResColCnt - 1, UBound(vResults, 1) + 1)

                Dim inBetween3 As Integer
                j = 0
                inBetween3 = 0
                ResultInfoString(inBetween3) = "Cycle"

                For ii = 8 To UBound(vResults, 2)
                    ResultInfoObject(j, inBetween3) = r.Results.Columns(ii).ColumnName
                    j = j + 1
                Next

                ' Each result row fills the next slot: its cycle goes into the header string
                ' array, and its value columns go into the object array at that same slot index.
                For i = 0 To UBound(vResults, 1)

                    inBetween3 = inBetween3 + 1
                    ResultInfoString(inBetween3) = CStr(vResults(i, 0))

                    j = 0

                    For ii = 8 To UBound(vResults, 2)
                        ResultInfoObject(j, inBetween3) = vResults(i, ii)
                        j = j + 1
                    Next
                Next

                Call AddExcelSheet(Right(TestNameovrride & " Result", 31))
                s = ExcelWorkBookEvents.Worksheets(Right(TestNameovrride & " Result", 31))
                PRE = WorkSheetLastRow(s)
                pst = 1

                ' Same header rule as the stat sheet: refresh requested or last row 1.
                If TestNet.RefreshLogHeader Or PRE = 1 Then
                    'put the header in
                    If inBetween > 0 Then pst = Paste1DinExcel(s, PRE, 1, ParamID)
                    If METCnt > 0 Then pst = Paste1DinExcel(s, PRE, pst, TestParamID)
                    Call Paste1DinExcel(s, PRE, pst, ResultInfoString)
                    PRE = PRE + 1
                End If

                If inBetween > 0 Then pst = Paste1DinExcel(s, PRE, 1, ParamIDObj)
                If METCnt > 0 Then pst = Paste1DinExcel(s, PRE, pst, TestParamIDObj)
                ' The result block starts after the info and parameter columns, at column pst.
                Call Paste2DinExcel(s, PRE, pst, ResultInfoObject)
            End If
            '//////////////////////////////////////////////////////////////////////////////////////
            '//////////////////////////////////// RAW DATA ////////////////////////////////////////
            '///////////////////////////////////////////////////////////////////////////////////////

            If ((CustomLogVector And LogVector.NODAT) = 0) And OptParams.IsTestAvailbleForRawDataLogging(TestNet) And ((OptParams.LogRawData And Not (TypeOf (TestNet) Is TransferFunctionTest)) Or (OptParams.LogTransferRawData And TypeOf (TestNet) Is TransferFunctionTest)) Then
                ' Raw data is logged when the NODAT bit is clear and the test is allowed. It also
                ' needs LogRawData for ordinary tests, or LogTransferRawData for
                ' TransferFunctionTest.
                r = TestNet.colResults(rsltidx)
                ' With the CSV option bit set, the worksheet is bypassed: Production tests log the
                ' whole test, and others log only this result index.
                If (OptParams.MiscOptions And Options.eMiscOptions.UseCSVRawDataLogging) <> 0 Then
                    If TestNet.TestID = "Production" Then
                        LogCSVRawDataInProduction(TestNet)
                    Else
                        LogCSVRawDataNET(TestNet, rsltidx)
                    End If
                Else
                    ' A data table with no rows or no columns writes nothing to the Data sheet.
                    If r.Data.Columns.Count > 0 And r.Data.Rows.Count > 0 Then

                        Dim vArray(,) As Object = r.GetVariantArray(r.Data)
                        Dim RowUB As Integer = UBound(vArray, 1)
                        Dim ColUB As Short = CShort(UBound(vArray, 2))

                        'Log Raw Data

                        Dim DataID() As String
                        ' kh is the first data column copied; at 0, every column from the first
                        ' one is logged.
                        Dim kh As Integer = 0
                        Dim DataIDObj() As String = Nothing
                        Dim dat1(,) As Object = Nothing

                        ReDim DataID(ColUB)
                        ReDim DataIDObj(ColUB)

                        For j = kh To ColUB
                            ' If the array reports more columns than the table has, the extra
                            ' headers repeat the last column name.
                            If r.Data.Columns.Count > j Then ' idiotproofing
                                DataID(j) = r.Data.Columns(j).ColumnName
                            Else
                                DataID(j) = r.Data.Columns(r.Data.Columns.Count - 1).ColumnName
                            End If

                            DataIDObj(j) = DataID(j)
                        Next

                        Call AddExcelSheet(Right(TestNameovrride & " Data", 31))
                        s = ExcelWorkBookEvents.Worksheets(Right(TestNameovrride & " Data", 31))
                        ReDim dat1(RowUB, ColUB)

                        Dim ColCnt As Short = CShort(ColUB - kh + 1)

                        ' CShort throws an overflow for more than 32767 data rows, which ends this
                        ' call through the Catch.
                        Dim RowCnt As Short = CShort(RowUB + 1)


                        For i = 0 To RowUB
                            For j = kh To ColUB
                                ' DBNull cells are logged as 0; every other cell goes through
                                ' myCDbl.
                                If IsDBNull(vArray(i, j)) Then
                                    dat1(i, j) = 0
                                Else
                                    dat1(i, j) = myCDbl(vArray(i, j))
                                End If

                            Next
                            ' Progress updates at rows 1, 101, 201 and so on. For example, with
                            ' 500 rows, row 101 reports 20.2 percent.
                            If i Mod 100 = 1 Then
                                Call SetProgressStatus(i * (100 / RowCnt))
                            End If

                        Next

                        Dim tstr() As String
                        Dim tcol() As Object
                        tstr = Nothing
                        tcol = Nothing
                        ' tstr is only used below for its length, in the Temperature row
                        ' calculation.
                        r.InfoArrayFormat(tstr, tcol)
                        Dim DatR1c As Integer = 1

                        Dim DatCol As Integer = 1

                        ' the starting row
                        Dim UsedRows As Integer = CInt(s.UsedRange.Rows.Count)

                        'adjust for timing
                        If UsedRows = 1 Then
                            DatR1c = 1
                            DatCol = inBetween + METCnt + 1
                        ElseIf kh = 0 Then
                            DatR1c = UsedRows + 1
                            DatCol = inBetween + METCnt + 1
                            ' For Temperature results the block is placed back up the sheet. For
                            ' example, with UsedRows 100, RowUB 9, tstr.Length 3 and rsltidx 1:
                            ' 100 - 11 * (3 - 1 + 2) + 1 = 57.
                            If TestNameovrride = TemperatureTestID And RowIdx > 0 Then
                                DatR1c = UsedRows - (RowUB + 2) * (tstr.Length - rsltidx + 2) + 1
                            End If
                        Else
                            DatCol = inBetween + METCnt + 2 + (colidx - 1) * ColCnt
                            DatR1c = UsedRows - (RowUB + 2) * RowIdx + 2
                        End If


                        ' Info and parameter headers share the row of the data column names, so
                        ' one header row describes the whole block.
                        If kh = 0 Then
                            Call Paste1DinExcel(s, DatR1c, 1, ParamID)
                            If METCnt > 0 Then
                                Call Paste1DinExcel(s, DatR1c, inBetween + 1, TestParamID)
                            End If
                        End If

                        Call Paste1DinExcel(s, DatR1c, DatCol, DataIDObj)

                        DatR1c = DatR1c + 1

                        If kh = 0 Then
                            Call Paste1DinExcel(s, DatR1c, 1, ParamIDObj)
                            If METCnt > 0 Then
                                Call Paste1DinExcel(s, DatR1c, inBetween + 1, TestParamIDObj)
                            End If

                        End If

                        ' The row check runs before the paste; the thrown exception skips the
                        ' reset below, so RefreshLogHeader stays set.
                        If (DatR1c + RowCnt - 1) > 65536 Then
                            Throw New Exception("Log File Reached Excel Row Limit.  Pleaes create new log file.")
                        Else
                            Call Paste2DinExcel(s, DatR1c, DatCol, dat1)
                        End If

                    End If
                End If
            End If
            ' Reached only when no section threw, so a failed call rewrites headers the next time.
            TestNet.RefreshLogHeader = False

        Catch ex As Exception
            ' The error is reported, not rethrown; the Finally block still runs afterwards.
            Call ExceptionHandler("LogResults", ex, ErrModID)
        Finally
            Cursor.Current = Cursors.Default
            Call SetProgressStatus(0)
            Call SetStatusMessage("")

            ' AndAlso skips the date check when Save is False. Since hw starts at the default
            ' Date, the first saving call always saves.
            If Save AndAlso DateDiff(DateInterval.Second, hw, Now) > LOGEXCELSAVETIMECONST Then
                Call SetStatusMessage("Saving Log File")
                ExcelWorkBookEvents.Save()
                hw = Now
                Call SetStatusMessage("")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Shows the log to the user in a way that depends on the log file type.
    ''' </summary>
    Public Sub ViewLogFile()

        'Shows a dialog to the user to load the Aux. Log File (if any)
        Try

            Select Case OptParams.LogFileType

                Case LogTypes.CSV, LogTypes.XLSX    'presumably Excel
                    ' Excel-based logs are reopened if closed, then the Excel window is made
                    ' visible.
                    If OptParams.LogFileStatus = LOGFILECLOSED Then
                        Call OpenLogFile(OptParams.LogFileName)
                    End If
                    XlApp.Visible = True
                Case LogTypes.DFF
                    Dim LogDir As String = Path.GetDirectoryName(OptParams.LogFileName)
                    Dim LogFileOnly As String = Path.GetFileName(OptParams.LogFileName)

                    'open a explorer directory for the user to view.
                    Process.Start("explorer.exe", LogDir) 'Explorer.exe with an argument displays the contents

                    ' DFF logs open the folder, plus the first production file if it exists, which
                    ' Process.Start opens with its associated program.
                    If File.Exists(OptParams.LogFileName & ".Production.1." & OptParams.LogFileExtension) Then
                        Process.Start(OptParams.LogFileName & ".Production.1." & OptParams.LogFileExtension)
                    End If
                Case LogTypes.LVF
                    Dim LogDir As String = Path.GetDirectoryName(OptParams.LogFileName)
                    Dim LogFileOnly As String = Path.GetFileName(OptParams.LogFileName)

                    'open a explorer directory for the user to view.
                    Process.Start("explorer.exe", LogDir) 'Explorer.exe with an argument displays the contents
                    ' LVF file names also include the part ID between the log name and
                    ' ".Production.1.".
                    If File.Exists(OptParams.LogFileName & "." & SysParams.PartID & ".Production.1." & OptParams.LogFileExtension) Then
                        Process.Start(OptParams.LogFileName & "." & SysParams.PartID & ".Production.1." & OptParams.LogFileExtension)
                    End If
            End Select
        Catch ex As Exception
            Call ExceptionHandler("ViewLogFile", ex, ErrModID)
        End Try

    End Sub
    ''' <summary>
    ''' Forwards the test and its PreNPost flag to any RunTestEvent handlers.
    ''' </summary>
    Friend Sub NotifyRunTest(ByVal tsh As clsQSTTestNET, ByVal PreNPost As Boolean)
        RaiseEvent RunTestEvent(tsh, PreNPost)
    End Sub
    ''' <summary>
    ''' The body is empty, so doReg has no effect.
    ''' </summary>
    Private Sub RegisterDefParamSet(ByVal doReg As Boolean)
    End Sub
    '''Verify that the dll passed to the function is either a valid one (return True), 
    '''  otherwise (dll ran out of maintenance or is not found on registry), throw up a message box 
    '''  stating the reason and asking the user to download a more recent version or contact support (return False)

    <ComVisible(False)>
    Public Function ValidateQuasiAddInNET(ByVal asy As System.Reflection.Assembly) As Boolean
        Try
            ' With no MainBrd object, every add-in is accepted without a date check.
            If MainBrd Is Nothing Then 'idiot proofing.
                Return True
            End If
            ' The assembly's CodeBase URI is turned into a local path so the linker timestamp can
            ' be read from the file.
            Dim dateAssembly As Date = ADOUtils.RetrieveLinkerTimestamp(New Uri(asy.CodeBase).LocalPath)
            ' The license date is read from MainBrd at index -1 and compared with the module's
            ' build date.
            Dim dateLicense As Date = MainBrd(-1)

            ' STDACC_FRM, CAL and QSTOWNED licenses accept any module. Other licenses reject a
            ' module only when its company attribute matches the fixed string and it was built
            ' after the license date.
            Select Case CurHdw.LicenseValid

                Case LicValEnum.STDACC_FRM, LicValEnum.CAL
                    Return True
                Case LicValEnum.QSTOWNED
                    'Always return True if Quasi launched inside InSite
                    Return True
                Case Else
                    If ADOUtils.GetAssyCompany(asy).ToUpper = "INTEGRAL SOLUTIONS INT'L" AndAlso DateTime.Compare(dateAssembly, dateLicense) > 0 Then
                        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(New Uri(asy.CodeBase).LocalPath)
                        Call RootMsgBox("Module " & asy.GetName().Name & " " & fvi.FileVersion & " is not supported because it is newer [" & dateAssembly.ToString("d") & "] than your maintenance period. Please renew your software maintenance contract [" & dateLicense.ToString("d") & "].", vbExclamation, AssyName)
                        Return False
                    Else
                        Return True
                    End If
            End Select
        Catch ex As Exception
            Call ExceptionHandler("ValidateQuasiAddin", ex, ErrModID)
            ' Any failure while reading timestamps or versions rejects the add-in.
            Return False
        End Try
    End Function
    <ComVisible(False)>
    Public Function ValidateQuasiAddInCOM(ByVal dllName As String) As Boolean
        Try
            If MainBrd Is Nothing Then 'idiot proofing.
                Return True
            End If
            ' GetModuleFileName fills a 256-character buffer with the path of the loaded module.
            ' Under Win32, a name that is not loaded gives a null handle, which resolves to the
            ' host executable's path.
            Dim sb As New System.Text.StringBuilder(256)
            Call GetModuleFileName(GetModuleHandle(dllName), sb, sb.Capacity)
            Dim dateAssembly As Date = ADOUtils.RetrieveLinkerTimestamp(sb.ToString())
            Dim dateLicense As Date = MainBrd(-1)

            ' Only QSTSCRTBL licenses are date-checked here; every other license kind accepts the
            ' COM module.
            Select Case CurHdw.LicenseValid
                Case LicValEnum.QSTOWNED
                    'Always return True if Quasi launched inside InSite
                    Return True
                Case LicValEnum.QSTSCRTBL
                    If DateTime.Compare(dateAssembly, dateLicense) > 0 Then
                        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(sb.ToString())
                        Call RootMsgBox("Module " & dllName & " " & fvi.FileVersion & " is not supported because it is newer [" & dateAssembly.ToString("d") & "] than your maintenance period. Please renew your software maintenance contract [" & dateLicense.ToString("d") & "].", vbExclamation, AssyName)
                        Return False
                    Else
                        Return True
                    End If
                Case Else
                    Return True
            End Select
        Catch ex As Exception
            Call ExceptionHandler("ValidateQuasiAddin", ex, ErrModID)
            ' As in the .NET check, any exception rejects the module.
            Return False
        End Try
    End Function

End Class
