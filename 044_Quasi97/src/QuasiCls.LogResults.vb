Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Imports Q97Shared

Imports Microsoft.Office.Interop

Partial Public Class QuasiCls

    ''' <summary>
    ''' This works on the currently open log workbook, so one must already be open. Looking up a
    ''' missing sheet throws, and that is the signal to add it.
    ''' </summary>
    Public Sub AddExcelSheet(ByVal SheetName As String)
        ' May2021 Moved from clsResultsUtils because needed by QuasiCls
        ' NOTE: To compile from QSTestNET, a project reference must be added
        Dim Wsht As Excel.Worksheet
        Dim Wbook As Excel.Workbook
        Wbook = ExcelWorkBookEvents
        Try
            Wsht = Wbook.Worksheets(SheetName)
        Catch
            Wbook.Worksheets.Add(After:=Wbook.Sheets(Wbook.Worksheets.Count))
            ' The new sheet was added after the last one, so the last index names it.
            Wbook.Worksheets(ExcelWorkBookEvents.Worksheets.Count).name = SheetName
        End Try
        Wbook = Nothing
    End Sub

    Private Function OpenExcelLogFile(ByRef FileName As String) As String
        Dim SheetIdx As Integer
        Dim Cancel As Boolean
        Dim XlBookFileName As String
        Dim RsltFileName As String
        Try
            If OptParams.LogFileStatus = LOGFILEOPEN Then CloseLogFile()
            ' A listener may set Cancel. The name is then recorded without opening anything and an
            ' empty string is returned. OpenExcelLogFileTerminate is still raised by the Finally
            ' block.
            RaiseEvent OpenExcelLogFileInitiate(FileName, Cancel)
            If Cancel Then
                OptParams.LogFileName = FileName
                ' FileName is ByRef, so the caller gets back the value read from
                ' OptParams.LogFileName.
                FileName = OptParams.LogFileName
                Return "" '13feb12
            End If
            RsltFileName = FileName & "." & OptParams.LogFileExtension
            If System.IO.File.Exists(RsltFileName) Then '18 Mar 05 Add ".xls" extension
                OptParams.LogFileName = FileName
                FileName = OptParams.LogFileName
                RsltFileName = FileName & "." & OptParams.LogFileExtension
                Try
                    ' If Excel cannot be created, only a message is shown. The Workbooks call then
                    ' fails and the outer handler returns an empty name.
                    If XlApp Is Nothing Then XlApp = New Excel.Application
                    XlApp.DisplayAlerts = False 'hides overwrite alert 
                Catch ex2 As Exception
                    gUserMsgBox("excel not found on the system", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Quasi 97", 0)
                End Try
                ' The Workbooks collection is indexed by book name without the path, so the folder
                ' is stripped before the lookup.
                XlBookFileName = FileNameNoPath(RsltFileName)
                XlApp.Workbooks.Open(RsltFileName) '28Feb13
                '9Mar06 This may have been a kludge to get Quasi to operate. 
                'An errror may pop up immediately or not appear until sometime later some other 
                'operation is attempted.
                ExcelWorkBookEvents = XlApp.Workbooks(XlBookFileName)
                ' A workbook in the old Excel 95/97 format is saved again under the same name.
                ' LogFileType 2 keeps the normal workbook format and any other type converts to
                ' Open XML. If the save fails, Excel is shut down and an empty name is returned.
                If ExcelWorkBookEvents.FileFormat = Excel.XlFileFormat.xlExcel9795 Then
                    Try
                        If OptParams.LogFileType = LogTypes.CSV Then
                            ExcelWorkBookEvents.SaveAs(RsltFileName, Excel.XlFileFormat.xlWorkbookNormal)
                        Else
                            ExcelWorkBookEvents.SaveAs(RsltFileName, Excel.XlFileFormat.xlOpenXMLWorkbook)
                        End If
                    Catch ex As Exception
                        ExceptionHandler("OpenExcelLogFile", ex, ErrModID)
                        XlApp.Quit()
                        XlApp = Nothing
                        Return ""
                    End Try
                End If

                ' Grade Failures is moved to the front first, and System after it, so the workbook
                ' ends up with System as sheet 1 and Grade Failures as sheet 2.
                AddExcelSheet("Grade Failures")
                ExcelWorkBookEvents.Worksheets("Grade Failures").Move(Before:=ExcelWorkBookEvents.Sheets(1))

                AddExcelSheet("System")
                ExcelWorkBookEvents.Worksheets("System").Move(Before:=ExcelWorkBookEvents.Sheets(1))

                OptParams.LogFileStatus = LOGFILEOPEN ' the previous log file has been closed
                ' A failed header refresh is tolerated here, unlike the new-workbook branch, where
                ' it reaches the outer handler.
                Try
                    ForceHeaderRefresh()
                Catch exRefreshLogFile As Exception
                    'non-fatal. test list header file will not be refreshed with new log file name. 
                End Try

            Else 'Log "header" sheet on new Excel log file
                Try
                    If XlApp Is Nothing Then XlApp = New Excel.Application
                    XlApp.DisplayAlerts = False 'hides overwrite alert 
                Catch ex2 As Exception
                    gUserMsgBox("Excel was not found on the system." & vbCrLf & ex2.Message _
                                , MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Quasi 97", 0)
                End Try
                Try
                    ' SaveAs runs before LogFileName is updated, so a failed save leaves the
                    ' previous name in OptParams.
                    ExcelWorkBookEvents = XlApp.Workbooks.Add
                    If OptParams.LogFileType = LogTypes.CSV Then
                        ExcelWorkBookEvents.SaveAs(RsltFileName, Excel.XlFileFormat.xlWorkbookNormal)
                    Else
                        ExcelWorkBookEvents.SaveAs(RsltFileName, Excel.XlFileFormat.xlOpenXMLWorkbook)
                    End If
                Catch ex As Exception
                    ExceptionHandler("OpenExcelLogFile", ex, ErrModID)
                    XlApp.Quit()
                    XlApp = Nothing
                    Return ""
                End Try
                OptParams.LogFileName = FileName
                RsltFileName = FileName & "." & OptParams.LogFileExtension
                OptParams.LogFileStatus = LOGFILEOPEN ' the prevous log file has been closed

                'easiest way to refresh headers with new log file name
                ForceHeaderRefresh()

                XlBookFileName = FileNameNoPath(RsltFileName)
                ' Every sheet but the first is deleted and the first becomes System. Grade
                ' Failures is then added after it, giving the same System-then-Grade Failures
                ' order as an existing workbook.
                Do Until ExcelWorkBookEvents.Worksheets.Count <= 1
                    ExcelWorkBookEvents.Worksheets(2).Delete
                Loop
                ExcelWorkBookEvents.Worksheets(1).name = "System"

                AddExcelSheet("Grade Failures")

                'set all label flags for test modules. Initially no labels on new sheet
                For SheetIdx = 0 To TestListLegacy.Count - 1
                    ' A new workbook has no headers yet, so every test is flagged to write its
                    ' header again. A failing entry is skipped so the rest still get flagged.
                    Try
                        If TestListLegacy.Values(SheetIdx).TestPtr IsNot Nothing Then
                            TestListLegacy.Values(SheetIdx).TestPtr.RefreshLogHeader = True
                        End If
                    Catch ex As Exception
                        'not a test or old slstdlib
                    End Try
                Next
            End If

            If SecurityLevel = 1 And _
              ((OptParams.MiscOptions And Options.eMiscOptions.LogOnDemand) <> 0) Then
                XlApp.Visible = True
            End If
            If OptParams.LogFileName <> "" Then SysParams.SystemChanged = True
            OpenExcelLogFile = OptParams.LogFileName
            gModMain.UpdateFrmCaption()
        Catch ex As Exception
            ExceptionHandler("OpenExcelLogFile", ex, ErrModID)
            Return ""
        Finally
            Call SetStatusMessage("")
            RaiseEvent OpenExcelLogFileTerminate(FileName)
        End Try
    End Function

    ''' <summary>
    ''' Nothing is opened on disk here. The initiate event is raised first, and a listener may cancel.
    ''' Otherwise only the name and status are recorded before the headers are refreshed.
    ''' </summary>
    Private Function OpenTextLogFile(ByRef FileName As String) As String
        Dim Cancel As Boolean
        Try
            RaiseEvent OpenTextLogFileInitiate(FileName, Cancel)
            If Cancel Then Return ""
            If OptParams.LogFileStatus = LOGFILEOPEN Then CloseLogFile()
            OptParams.LogFileName = FileName
            Dim RsltFileName As String = FileName & "." & OptParams.LogFileExtension
            OptParams.LogFileStatus = LOGFILEOPEN
            ' refresh headers with new log file name
            ForceHeaderRefresh()
            OpenTextLogFile = OptParams.LogFileName
            gModMain.UpdateFrmCaption()
        Catch ex As Exception
            ExceptionHandler("OpenTextLogFile", ex, ErrModID)
            Return ""
        Finally
            Call SetStatusMessage("")
            RaiseEvent OpenTextLogFileTerminate(FileName)
        End Try
    End Function

    Public Sub CreateLogFile()
        'create a new LogFile name
        'close
        Dim LogFileName As String
        Dim strOrigFileName As String
        Dim intFrom As Integer
        Dim strTmp As String
        Dim LogExt As String
        Dim FilterSpec As String
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            LogExt = OptParams.LogFileExtension
            FilterSpec = "(*." & LogExt & ")|*." & LogExt & "|"
            ' NOTE: ShowSaveAs selects this and add to the top of the file list in the
            ' dialog not necessarilly at the index specified by FilterIndex
            Dim Dlg As New SaveFileDialog
            With Dlg
                .FileName = ""
                ' Overwrite is not prompted because an existing file is handled by the append
                ' question below.
                .OverwritePrompt = False
                Select Case OptParams.LogFileType
                    Case LogTypes.CSV
                        .Filter = "Microsoft Excel Workbook " & FilterSpec & "All Files (*.*)|*.*"
                    Case LogTypes.XLSX
                        .Filter = "Microsoft Excel 7 Workbook " & FilterSpec & "All Files (*.*)|*.*"
                    Case Else
                        .Filter = "Text File Comma Delimited " & FilterSpec & "All Files (*.*)|*.*"
                End Select
                .FilterIndex = 0 'always list save as first
                .InitialDirectory = GetLogFileInitDir()
                myshowDialog(Dlg)
                If Len(.FileName) = 0 Then
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Return
                End If
                If System.IO.File.Exists(.FileName) AndAlso _
                    MessageBox.Show(gRootForm, IO.Path.GetFileName(.FileName) & " already exists. Do you wish to append to existing file?", _
                    "Open Log File", MessageBoxButtons.YesNo) = DialogResult.No Then
                    ' Answering No returns without opening a log. The cursor is reset in Finally.
                    Return
                End If
            End With

            strOrigFileName = Dlg.FileName ' Get file name and path

            'Strip file extension to get starting point for test sequence
            intFrom = Math.Max(InStrRev(strOrigFileName, "\"), InStrRev(strOrigFileName, "/"))
            strTmp = Mid(Dlg.FileName, intFrom + 1, Len(Dlg.FileName) - intFrom)
            LogFileName = Mid(Dlg.FileName, 1, intFrom) & IO.Path.GetFileNameWithoutExtension(strTmp)
            WriteLogFileInitDir(IO.Path.GetDirectoryName(LogFileName))
            ' The name is passed without an extension, and the open functions append
            ' LogFileExtension themselves.
            OptParams.LogFileName = OpenLogFile(LogFileName)
            Dlg = Nothing 'release memory allocated Loading SaveAs Form
        Catch ex As Exception
            ExceptionHandler("CreateLogFile", ex, ErrModID)
        Finally
            ' MISC PROGRAM CLEANUP
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    <Obsolete("LogResults2")>
    Public Sub LogResults(ByRef test As Object, ByVal rsltidx As Short, Optional ByVal RowIdx As Short = 1, Optional ByVal colidx As Short = 1, Optional ByVal Save As Boolean = True)
        ' Callers of LogResults pass a one-based index, and LogResults2 expects zero-based, so 1
        ' is taken off here.
        LogResults2(test, rsltidx - 1, RowIdx, colidx, Save)
    End Sub


    Public Sub LogResults2(ByVal test As Object, ByVal rsltidx As Short, Optional ByVal RowIdx As Short = 1, Optional ByVal colidx As Short = 1, Optional ByVal Save As Boolean = True)
        'log test results to the log file
        'test indicates a TestShell Object by Reference or
        'Name as defined in QSTLoad Function QTime
        ' Executed from either a ChoiceNET, ChoiceFail, ChoiceDone string
        'Excel Log files or Text log files
        'ChoiceDone defines the comments for the log file
        'rsltidx is not the same as the current indexed property
        'and is normally 1 less than the current (generally, but not always) 
        Dim Inhibit As Boolean = False
        Dim TestObjPtr As TestShell
        Dim LogFileType As Short
        Try
            ' While a test is running at security level 1 with MiscOptions bit 64 set, nothing is
            ' logged and neither event is raised. The same settings make Excel visible after a log
            ' file is opened.
            If gRunTestInProgress And SecurityLevel = 1 And ((OptParams.MiscOptions And Options.eMiscOptions.LogOnDemand) <> 0) Then
                Return ' kill all log results throughout the program

            End If
            ' A listener can set Inhibit to skip logging. LogResultsTerminate is still raised
            ' afterwards.
            RaiseEvent LogResultsInitiate(Inhibit)

            'no external venders calls LogResults, excluding myself, increasing risk quasi's event handler 
            'no longer passes the correct Inhibit as ByRef value
            If Not Inhibit Then
                TestObjPtr = If(TypeOf test Is String, TestObj(CStr(test)), TestObj(test))
                ' Exit Sub here, like the early Return above, leaves without raising
                ' LogResultsTerminate. Only the normal, inhibited and exception paths reach the
                ' event at the end.
                If TestObjPtr Is Nothing Then Exit Sub 'test not set. probably in the foundation
                If TestObjPtr.NETOBJ Then
                    LogFileType = OptParams.LogFileType
                    If (LogFileType = LogTypes.CSV) OrElse (LogFileType = LogTypes.XLSX) Then
                        LogExcelResultsNET(TestObjPtr.TestPtr, rsltidx, RowIdx, colidx, Save)
                    Else
                        LogTextResultsNET(TestObjPtr.TestPtr, rsltidx, RowIdx, colidx, Save)
                    End If
                Else
                    LogFileType = OptParams.LogFileType
                    If (LogFileType = LogTypes.CSV) OrElse (LogFileType = LogTypes.XLSX) Then
                        ' Legacy tests take a one-based result index and .NET tests take the
                        ' zero-based rsltidx. For example, rsltidx 0 reaches LogExcelResults as 1.
                        LogExcelResults(TestObjPtr, CShort(1 + rsltidx), RowIdx, colidx, Save)
                    Else
                        LogTextResults(TestObjPtr, CShort(1 + rsltidx), RowIdx, colidx, Save)
                    End If
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("LogResults ", ex, ErrModID)
        End Try
        RaiseEvent LogResultsTerminate()
    End Sub

    <Obsolete("Use LogResultsCustom")>
    Public Sub LogResultsNew(ByRef test As Object, ByVal rsltidx As Short, Optional ByVal RowIdx As Short = 1, Optional ByVal colidx As Short = 1, Optional ByVal Save As Boolean = True, Optional ByVal CustLogVector As Integer = 0)
        LogResultsCustom(test, rsltidx - 1, RowIdx, colidx, Save, CustLogVector) ' the rsltidx in LogResults/LogResultsNew is already incremented by 1; adjust here
    End Sub

    Public Sub LogResultsCustom(ByVal test As Object, ByVal rsltidx As Short, Optional ByVal RowIdx As Short = 1, Optional ByVal colidx As Short = 1, Optional ByVal Save As Boolean = True, Optional ByVal CustLogVector As Integer = 0)
        'The call to LogResultsNew replaces LogResults to allow more options when logging results
        Dim CurLogVector As Integer = CustomLogVector
        ' The vector applies only for this call, and the previous value is restored afterwards.
        CustomLogVector = CustLogVector

        ' test is late-bound, so RefreshLogHeader is set on whatever object is passed, and a test
        ' name is first resolved to its test object. An aborted test gets its header rewritten
        ' unless SelectLoggedResults is on.
        If AbortTest And Not OptParams.SelectLoggedResults Then
            If TypeOf test Is String Then
                Dim TestObjPtr As TestShell = TestObj(CStr(test))
                If TestObjPtr IsNot Nothing AndAlso TestObjPtr.TestPtr IsNot Nothing Then TestObjPtr.TestPtr.RefreshLogHeader = True
            Else
                test.RefreshLogHeader = True
            End If
        End If

        LogResults2(test, rsltidx, RowIdx, colidx, Save)
        CustomLogVector = CurLogVector
    End Sub

    Private Function WorkSheetLastRow(ByRef WRKSheet As Object) As Integer
        'Determines the number of rows in a an Excel Worksheet and 
        'returns the index of the row below the last non empty cell
        Dim cnt As Integer
        cnt = WRKSheet.UsedRange.rows.count
        ' A used range of one row returns 1, so an empty sheet starts at row 1. Five used rows
        ' return 6. This assumes the used range begins at row 1.
        If cnt = 1 Then
            WorkSheetLastRow = 1 ' This will set the index of the new row to the same value as the number non empty rows
        Else
            WorkSheetLastRow = cnt + 1
        End If
    End Function

    ''' <summary>
    ''' This always returns False.
    ''' </summary>
    Public Function CopyPlot(ByRef PlotObj As Integer, ByRef PlotFileName As String) As Boolean
        'uses the graphics sub system rectangles and pens for drawing 
        'instead of using Excel charting
        'This function is no longer active
        Return False
    End Function
End Class
