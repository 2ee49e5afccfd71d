Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop
Imports Q97Shared.FST2GBTypes
Imports Q97Shared.Globals

Imports System.Reflection
Imports System.IO
Imports System.Data.OleDb
Imports Q97Shared.QS97Globals

Partial Public Class QuasiCls

    ''' <summary>
    ''' Generic types cannot be exposed to COM, so this member is hidden from it.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public TestControls As SortedList(Of String, iQSTUserControl) = New SortedList(Of String, iQSTUserControl)

    Public Function VerifyPreampCommunication() As Boolean
        '**************************************************************************
        'Purpose:           Read the Preamp IC registers and verify that the
        '                   test head is connected.
        '
        'Parameters:        (none)
        '
        'Returns:           True: Preamplifier registers readable and consistent
        '                   False: Registers are readback are not readable or consistent
        '
        'Modification history:
        '
        ' Date      Reason
        ' 06/12/08  Reformat code
        '**************************************************************************

        'initialize to failed
        VerifyPreampCommunication = False

        ' Any exception, including a value that does not parse as hex ("1F" parses to 31), is
        ' reported and leaves the result False.
        Try

            Dim I As Integer
            Dim J As Integer
            Dim K As Integer

            'get the raw value of writeable registers
            Dim DataResults As New DataTable
            TConfig.PreampIC.ReadRegImgNET(DataResults)
            ' An empty register image is accepted as communicating.
            If DataResults.Rows.Count = 0 Then
                VerifyPreampCommunication = True
                Exit Function
            End If

            'turn reg value into integer
            Dim RegValue As Integer = Integer.Parse(DataResults.Rows(0).Item(1).ToString, System.Globalization.NumberStyles.HexNumber)

            'Check bit setting.  

            If RegValue > 0 Then
                I = 1
            Else
                I = 0
            End If

            'Test to see that it is constant.

            J = RegValue
            If DataResults.Rows.Count > 1 Then 'A 5332 has a cal register but no output register.
                ' Returns True as soon as any register differs from the first one. When all
                ' readings match, the result stays False.
                For K = 1 To DataResults.Rows.Count - 1
                    If Integer.Parse(DataResults.Rows(K).Item(1).ToString, System.Globalization.NumberStyles.HexNumber) <> J Then
                        VerifyPreampCommunication = True
                        Exit For
                    End If
                Next K
            ElseIf I = 1 And Integer.Parse(DataResults.Rows(0).Item(1).ToString, System.Globalization.NumberStyles.HexNumber) < TConfig.PreampIC.DataBitMask Then
                VerifyPreampCommunication = True
            End If

        Catch ex As Exception
            ExceptionHandler("VerifyPreampCommunication ", ex, ErrModID)
        End Try

    End Function

    Private Function CheckTesterConfig() As Boolean
        'Check to see if tester configuration correct before starting test

        Dim BadCFGMsg As String = ""

        ' After the first failure the flag is set below, so the message appears once and later
        ' calls return True.
        If Not CurHdw.CheckTesterConfigRunOnce Then
            ' Without hardware present, the configuration is never treated as bad.
            If HardwarePresent Then
                If Not TConfig.Present Then
                    BadCFGMsg = TConfig.UserID
                End If
            End If
        End If


        If BadCFGMsg <> "" Then
            gUserMsgBox(BadCFGMsg & " was not detected. Please verify tester configuration in the System menu.", vbInformation, "Quasi 97", 0)
            CurHdw.CheckTesterConfigRunOnce = True
            Return False
        End If

        Return True

    End Function


    Public Sub AppendDataReference(ByRef testuid As Short, ByRef CreateNew As Boolean)
        '**************************************************************************
        'Purpose:           Add the data reference string to the print header if
        '                   it is not empty and add the test UID at the front of
        '                   the string to track the history of the data.
        '
        'Parameters:        testuid - unique identifier for the test (output)
        '                   createnew - true to create a new data reference (input)
        '
        'Returns:           (nothing)
        '
        'Modification history:
        '
        ' Date       Reason
        ' 01/29/07   Allow x characters on printout
        ' 01/31/07   Rename ra21ID to gradeID
        ' 07/30/07   Replace FST_CUR_HDW with CurHdw.
        '            Replace FST_TESTER_CONFIG with optTConfig
        ' 08/02/07   Change naming to iDAq/optDAQ
        ' 02/06/08   Use new bit instead of caller name to control datalog counter.
        '**************************************************************************

        'Update the unique test ID for traceability
        DataRefUID = (DataRefUID + 1) Mod 256

        'Add the data reference string to the front of the datalog
        If CreateNew Then


            'Remove all the layers
            DataRefCol.Clear()
            ' Restarting at 0 discards the increment above, so the first layer after a new
            ' reference gets UID 1. testuid is not set on this path.
            DataRefUID = 0

            'Adding a new datalog reference
            If OptParams.MiscOptions And MiscOptionsBits.DataLogReference Then
                ' "H" gives the hour without a leading zero, so 9:05:07 yields "-90507" and
                ' 21:05:07 yields "-210507"; the length varies.
                DataRefCol.Add(Format(Now, "yyMMdd-Hmmss"))
            Else
                ' The serial number is prefixed as a whole number, with any fraction dropped by
                ' Int.
                DataRefCol.Add(Int(CurHdw.QSTSerNumber) & "-" & Format(Now, "yyMMdd-Hmmss"))
            End If

        Else

            'Adding a new set of constraints
            DataRefCol.Insert(0, DataRefUID.ToString("X"))
            ' The UID goes in front as hex (26 becomes "1A") and is returned through testuid so
            ' StripDataReference can remove the same layer. The counter wraps from 255 to 0.
            testuid = DataRefUID

        End If

        ' LayerNum mirrors the entry count: the base reference plus one per open layer.
        gStatus.LayerNum = DataRefCol.Count

    End Sub

    Public Sub StripDataReference(ByRef testuid As Short)
        '**************************************************************************
        'Purpose:           Remove the test UID from the data reference counter
        '
        'Parameters:        testuid - unique identifier for the test (input)
        '
        'Returns:           (nothing)
        '**************************************************************************

        If DataRefCol(0) = testuid.ToString("X") Then
            ' Only the front entry is removed, so layers must be stripped in reverse order of
            ' AppendDataReference. A mismatch leaves the list unchanged.
            DataRefCol.RemoveAt(0)
        Else
            gUserMsgBox("DataLogReference counter has an error.", vbInformation, "Quasi 97", 0)
        End If


        gStatus.LayerNum = DataRefCol.Count

    End Sub

    Private Function CreateGradeString() As String
        '**************************************************************************
        'Purpose:           Creates a grade string.
        '
        'Parameters:        (none)
        '
        'Returns:           the grade string
        '
        'Modification history:
        '
        ' Date      Reason
        ' 07/30/10  Stop grading from botching the TestID string.
        '**************************************************************************

        Dim gs As String = GradeParams.GradeStringforLogging()

        'add Grade
        If gs <> "" Then
            ' Strings under 913 characters lose their last two characters and longer ones are cut
            ' to 911, so the result never exceeds 911: 912 characters give 910, 1000 give 911.
            If Len(gs) < 913 Then
                CreateGradeString = Microsoft.VisualBasic.Left(gs, Len(gs) - 2)
            Else
                If Len(gs) >= 913 Then
                    CreateGradeString = Microsoft.VisualBasic.Left(gs, 911)
                End If
            End If
        Else
            CreateGradeString = ""
        End If

    End Function

    Private Sub ExcelWorkBookEvents_BeforeClose(ByRef Cancel As Boolean)
        '**************************************************************************
        'Purpose:           This event procedure handles the workbookevents close
        '                   button.  Instead of closing the sheet, we go invisible
        '
        'Parameters:        (nothing)
        '
        'Returns:           (nothing)
        '
        'Modification history:
        '
        ' Date       Reason
        ' 12/15/06   New code
        ' 10/01/07   Replace fst_disabledisplayofapps with xlapp
        ' 05/08/08   Convert app shutdown to Marshal.ReleaseComObject
        ' 09/24/12   Enable Excel file cloing.
        '**************************************************************************

        If Not ExcelWBEAllowClose Then
            ' Cancelling keeps the log workbook open. Only CloseLogFile lifts this, by setting
            ' ExcelWBEAllowClose before it closes the workbook.
            Cancel = True
            XlApp.Visible = False
        End If

    End Sub

    Public Sub CloseLogFile()
        '**************************************************************************
        'Purpose:           Close the log file if it was open
        '
        'Parameters:        (none)
        '
        'Returns:           (nothing)
        '
        'Modification history:
        '
        ' Date       Reason
        ' 12/14/06   Add call to retain window settings and remove user settings
        ' 10/25/07   Replace fst_disabledisplayofapps with xlapp
        ' 11/13/10   Add frmCanvas.Data_BI.OutputDataTable(9
        ' 09/07/12   Improve validate excel file is open.
        ' 09/24/12   Enable Excel file cloing.
        ' 02/24/13   Wrap closing excel in cursor change
        ' 05/16/13   Rolled modifications back to 02/24/13 version
        '            in order to eliminate a hang condition.
        '**************************************************************************

        Dim ImmediateTerminate As Boolean

        Try

            RaiseEvent CloseLogFileInitiate(OptParams.LogFileName, ImmediateTerminate)

            ' A handler that takes over the close also skips the status reset, the caption update
            ' and CloseLogFileTerminate.
            If ImmediateTerminate Then Exit Sub

            SetStatusMessage("Closing Log File...")

            Select Case OptParams.LogFileType

                Case LogTypes.XLSX, LogTypes.CSV
                    Cursor.Current = Cursors.WaitCursor
                    If Not (ExcelWorkBookEvents Is Nothing) Then

                        SetStatusMessage("Saving Log File")

                        ' This must be set before Close so the BeforeClose handler lets the
                        ' workbook close instead of cancelling and hiding Excel.
                        ExcelWBEAllowClose = True

                        'Shut down the book events
                        Try
                            ExcelWorkBookEvents.Save()
                            ExcelWorkBookEvents.Close()
                        Catch ex As Exception
                            ExceptionHandler("CloseLogFile", ex, ErrModID)
                        Finally
                            ' This is cleared in Finally, so a failed save or close still drops
                            ' the reference and later calls skip the Excel branch.
                            ExcelWorkBookEvents = Nothing
                        End Try

                        'Shut down the XL object
                        Try
                            ' Quit is reached only when a workbook was open. Releasing the interop
                            ' object and collecting twice lets leftover runtime wrappers go so the
                            ' Excel process can exit.
                            XlApp.Quit()
                            FinalReleaseComObject(XlApp)
                            XlApp = Nothing
                            GC.Collect()
                            GC.Collect()
                        Catch
                            'If the user has poked at the log file, then we might have a else file location problem.
                            'Just let it go and hope that the file has been copied to a new location.
                        End Try

                    End If
                    SetStatusMessage("")
                    Cursor.Current = Cursors.Default

            End Select

            ' Text log types reach this point without any file being closed here; only the status
            ' and the caption change.
            OptParams.LogFileStatus = LOGFILECLOSED
            gModMain.UpdateFrmCaption()

        Catch ex As Exception
            ExceptionHandler("CloseLogFile", ex, ErrModID)
        End Try


        SetStatusMessage("")

        ' This runs even after an exception, so a later close of the workbook from outside
        ' CloseLogFile is again cancelled and hides Excel.
        ExcelWBEAllowClose = False 'Needed for when user decides to not re-enable the log file.

        RaiseEvent CloseLogFileTerminate(OptParams.LogFileName)

    End Sub

    Public Function OpenLogFile(ByRef FileName As String) As String
        '**************************************************************************
        'Purpose:           Open the log file
        '
        'Parameters:        FileName - the log file to open
        '
        'Returns:           status string
        '
        'Modification history:
        '
        ' Date       Reason
        ' 08/06/07   Allow open CSV files
        ' 10/16/07   Replace gDAQStat.LogFileName with OptDAQ.LogFileName
        ' 05/29/08   Add hide to papers on FileNameNoPath
        '            This is needed so gLog will work properly when bootstrapping.
        '**************************************************************************

        Dim ImmediateTerminate As Boolean

        Try

            RaiseEvent OpenLogFileInitiate(FileName, ImmediateTerminate)

            If ImmediateTerminate Then Return ""

            ' Log types not matched below return FileName unchanged; an exception returns ""
            ' instead.
            OpenLogFile = FileName

            'Prep
            SetStatusMessage("Opening Log File...")

            Select Case OptParams.LogFileType
                Case LogTypes.XLSX, LogTypes.CSV
                    OpenLogFile = OpenExcelLogFile(FileName)

                Case LogTypes.LVF, LogTypes.DFF
                    OpenLogFile = OpenTextLogFile(FileName)

            End Select

            FileNameNoPath(SetupFileName)

        Catch ex As Exception
            ExceptionHandler("OpenLogFile", ex, ErrModID)
            Return ""

        Finally

            SetStatusMessage("")

            ' This is in Finally, so it fires even when the Initiate handler cancels or the open
            ' fails. CloseLogFile instead skips its Terminate event on ImmediateTerminate.
            RaiseEvent OpenLogFileTerminate(FileName)

        End Try


    End Function

    ''' <summary>
    ''' Print a test, optionally with the parameters
    ''' </summary>
    ''' <param name="test"></param>
    ''' <param name="Preview"></param>
    ''' <param name="printParams"></param>
    ''' <remarks>Does not handle time stamp and corran strings - to print those, modifications to the crystal report are needed</remarks>
    Public Sub PrintTest(ByRef test As TestShell, ByVal Preview As Boolean, ByVal printParams As Boolean)

        Dim reportData As New DataSet
        Dim VerInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location)

        ' The preview form is reused across calls and recreated only when missing or disposed.
        If oFrmPrint Is Nothing Then
            oFrmPrint = New frmPrintPreview()
        ElseIf oFrmPrint.IsDisposed Then
            oFrmPrint = New frmPrintPreview()
        End If


        Try

            reportData.DataSetName = "Report"

            ' The schema supplies the empty tables the builders fill. A missing file ends in the
            ' exception handler before anything is shown.
            reportData.ReadXmlSchema(AppDataPath & "\Reporting\TestReport.xsd")

            'load report information
            Dim row As DataRow = reportData.Tables("Report").Rows.Add()

            row("TesterModel") = CurHdw.HardwareModel
            row("CreationDate") = Now
            row("TesterSN") = CurHdw.QSTSerNumber
            ' Report_id 0 is the single report that every Run row also points to.
            row("Report_id") = 0
            ' Built from the running assembly's file version, e.g. "Quasi97 4.2.17"; the private
            ' part is left out.
            row("SoftwareVersion") = "Quasi97 " + VerInfo.FileMajorPart.ToString + "." + VerInfo.FileMinorPart.ToString + "." + VerInfo.FileBuildPart.ToString

            'load results info 
            If test.NETOBJ Then
                BuildtestReportNET(DirectCast(test.TestPtr, clsQSTTestNET), reportData)
            Else
                BuildtestReportCOM(test.TestPtr, reportData)
            End If

            If Not printParams Then
                reportData.Tables("Parameter").Rows.Clear()
                ' The parameter section gets one placeholder row instead of staying empty.
                reportData.Tables("Parameter").Rows.Add("[Hidden]")
            End If

            oFrmPrint.ShowReport(AppDataPath & "\Reporting\TestReport.frx", reportData, Preview, ReportstoPrint.TestReport)

            If Preview Then
                myshowDialog(oFrmPrint)
            End If

        Catch ex As Exception
            ExceptionHandler("PrintTest ", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Build the test information pages for the given test
    ''' </summary>
    ''' <param name="Test"></param>
    ''' <param name="dset">dataset with the empty tables to fill in with report data</param>
    ''' <remarks></remarks>
    Private Sub BuildtestReportCOM(ByRef Test As Object, ByVal dset As DataSet)

        'This procedure prints all the results of the test.  Results with
        'more than one set of data are printed on more than one page.
        Dim pageNum As Integer = 0

        'get which stats are enabled
        Dim fillstats As Boolean() = New Boolean(7) {}

        Try
            Dim i As Short
            ' Index 0 stays unused so stat index l matches result column l, from 1 to 7.
            For i = 1 To 7
                fillstats(i) = OptParams.StatEnabled(i)
            Next i

            'Print all the results
            Dim ResNum As Short
            For ResNum = 0 To Test.colResults.Count - 1
                Dim drow As DataRow = dset.Tables("Run").Rows.Add()

                'get graph image
                Try
                    ' Selecting the grid row makes the graph show this run, and DoEvents lets the
                    ' control redraw before the export. Failures here are ignored.
                    Test.TestForm.grdtestInfo.Bookmark = ResNum
                    System.Windows.Forms.Application.DoEvents()
                Catch ex As Exception

                End Try

                Dim ImageFname As String = AppDataUserPath & "\printimage."
                ' Tests whose ContainsGraph equals 2 get no image.
                If Test.ContainsGraph <> 2 Then
                    Dim size As Point
                    ' 15000 by 11250 keeps a 4:3 aspect ratio.
                    size.X = 15000
                    size.Y = 11250

                    With Test.TestForm.grfdata
                        .PEnarg1 = size.X 'Image width (in .01 inches)
                        .PEnarg2 = size.Y 'Image Height (inches)
                        .PEstrarg1 = ImageFname & "wmf"
                        .PEactions = 13 'Save as Windows Metafile
                    End With

                    Dim img As Image
                    Dim imgStream As MemoryStream

                    'Opens the image file saved as Metafile and save it as PNG                    
                    Dim metaImage As System.Drawing.Imaging.Metafile = CType(Image.FromFile(ImageFname & "wmf"), System.Drawing.Imaging.Metafile)
                    ' The stream is never closed because an Image created by FromStream needs its
                    ' stream for its whole lifetime.
                    imgStream = New MemoryStream()
                    metaImage.Save(imgStream, System.Drawing.Imaging.ImageFormat.Png) 'save the image as PNG 
                    IO.File.Delete(ImageFname & "wmf")
                    metaImage.Dispose()

                    img = Image.FromStream(imgStream)
                    drow("image") = img
                End If
                drow("Run_id") = ResNum
                drow("Report_id") = 0

                'get parameter information
                Dim params As Object = Test.colResults(ResNum + 1).Parameters
                ' colResults is indexed from 1 here, so run ResNum reads item ResNum + 1 while
                ' Run_id stays 0-based. Column 0 holds the ID and column 1 the value.
                Dim pNum As Short
                For pNum = 0 To params.UpperBound(1)

                    Dim prow As DataRow = dset.Tables("Parameter").Rows.Add()
                    prow("Run_id") = ResNum
                    prow("ID") = params.value(pNum, 0)
                    prow("Value") = params.value(pNum, 1)

                Next

                'get info data
                Dim infoNum As Short
                Dim inforows As DataRow
                ' Info is indexed by run and column, so UpperBound(2) is the last column;
                ' InfoColHeaders supplies the captions.
                For infoNum = 0 To Test.info.UpperBound(2)
                    inforows = dset.Tables("Info").Rows.Add()
                    inforows("Run_id") = ResNum
                    inforows("ID") = InfoColHeaders(infoNum)
                    inforows("Info_Text") = Test.info.value(ResNum, infoNum)
                Next

                'get the results

                Dim results = Test.colResults(ResNum + 1).Results
                Dim resnum2 As Short
                For resnum2 = 0 To results.UpperBound(1)
                    Dim rrow As DataRow = dset.Tables("Result").Rows.Add()
                    rrow("Run_id") = ResNum
                    rrow("ID") = results.value(resnum2, 0)
                    ' pageNum counts results across all runs, so Result_id is unique in the report
                    ' and ties each STAT row to its result: two runs of three results give 0 to 5.
                    rrow("Result_id") = pageNum

                    'Print the stats
                    Dim l As Short
                    For l = 1 To 7
                        If fillstats(l) = True Then
                            Dim srow As DataRow = dset.Tables("STAT").Rows.Add()

                            srow("Result_id") = pageNum
                            srow("Caption") = Result.GetStatColumnNameByIDX(l)
                            srow("STAT_Text") = results.value(resnum2, l)
                        End If
                    Next l
                    pageNum += 1
                Next

            Next ResNum

        Catch ex As Exception

            ExceptionHandler("BuildTestReportCOM ", ex, ErrModID)
        End Try


    End Sub

    Private Sub BuildtestReportNET(ByRef Test As clsQSTTestNET, ByVal dset As DataSet)

        Dim fillstats(7) As Boolean 'which stats to show
        Dim pagenum As Integer = 0
        Try

            For i As Short = 1 To 7
                fillstats(i) = OptParams.StatEnabled(i)
            Next i

            'Print all the results
            For resultis As Integer = 0 To Test.colResults.Count - 1

                'load a row with information on this run
                Dim drow As DataRow = dset.Tables("Run").Rows.Add()

                'get a graph image. If showgraph is false, then this will be a small blank picture fo 1 pixel
                TestControls.Item(Test.Key).PickResult(resultis)
                drow("Run_id") = resultis
                drow("Report_id") = 0
                Try
                    ' PickResult above selects the run the chart shows. 60 by 45 keeps the 4:3
                    ' ratio of the COM export, and a failure leaves the run without an image.
                    Dim img As Image = TestControls.Item(Test.Key).GetChart(60, 45)
                    drow("image") = img
                Catch ex As Exception

                End Try

                'get parameters
                Dim params As List(Of KeyValuePair(Of String, Object)) = Test.colResults.Item(resultis).Parameters
                ' Unlike the COM path, colResults is 0-based here and parameters come as key/value
                ' pairs.
                For pNum As Integer = 0 To params.Count - 1
                    Dim prow As DataRow = dset.Tables("Parameter").Rows.Add()
                    prow("Run_id") = resultis
                    prow("ID") = params.Item(pNum).Key
                    prow("Value") = params.Item(pNum).Value

                Next
                params = Nothing

                'get info
                Dim infotitle() As String = Nothing
                Dim infovals() As Object = Nothing
                ' InfoArrayFormat fills both arrays by reference, with titles and values paired by
                ' index.
                Test.colResults(resultis).InfoArrayFormat(infotitle, infovals)

                For infoNum As Integer = 0 To UBound(infotitle)
                    Dim inforows As DataRow = dset.Tables("Info").Rows.Add()
                    inforows("Run_id") = resultis
                    inforows("ID") = infotitle(infoNum)
                    inforows("Info_Text") = infovals(infoNum)

                Next
                'Print the core result information: stats and corrans.
                Dim Results As System.Data.DataTable = Test.colResults.Item(resultis).Results

                For results_i As Integer = 0 To Results.Rows.Count - 1
                    'print ID. Print what is in the collection
                    Dim rrow As DataRow = dset.Tables("Result").Rows.Add()
                    rrow("Run_id") = resultis
                    rrow("ID") = Results.Rows(results_i).Item(0)
                    rrow("Result_id") = pagenum
                    ' Result columns 1 to 7 hold the stats, matching the indices of fillstats and
                    ' GetStatColumnNameByIDX.
                    For statIDx As Short = 1 To 7
                        If fillstats(statIDx) Then
                            Dim srow As DataRow = dset.Tables("STAT").Rows.Add()
                            srow("Result_id") = pagenum
                            srow("Caption") = Result.GetStatColumnNameByIDX(statIDx)
                            srow("STAT_Text") = Results.Rows(results_i).Item(statIDx)
                        End If
                    Next
                    pagenum += 1
                Next
                Results = Nothing
            Next resultis


        Catch ex As Exception

            ExceptionHandler("BuildTestReportNET ", ex, ErrModID)
        End Try


    End Sub

    Public Sub ResetSubsetsColor(ByRef CurFrm As Object)

        'reset graph colors in ActiveX graph (setting color bleow 0 resets all)
        Try
            ' Errors are ignored, so a form without this graph control is left as it is.
            CurFrm.grfdata.RandomSubsetsToGraph(-1) = 0
            CurFrm.grfdata.PEactions = 0
        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Registers a peripheral in the tab layout and sets its visibility
    ''' </summary>
    ''' <param name="objpointer">Pointer to the object</param>
    ''' <param name="ProcedureName">Name of the custom layout xml file to load</param>
    ''' <param name="UniqueUserLabel">Name to use in the tab layout</param>
    ''' <remarks></remarks>
    Public Sub RegisterPeripheral(ByRef objpointer As Object, ByVal ProcedureName As String, ByVal UniqueUserLabel As String)
        ' Registers with an empty Arg.
        RegisterPeripheralNew(objpointer, ProcedureName, UniqueUserLabel, "")

    End Sub

    Public Sub RegisterPeripheralNew(ByRef objpointer As Object, ByVal ProcedureName As String, ByVal UniqueUserLabel As String, ByVal Arg As String)

        Try
            'check if it's already registered

            Dim dr As DataRow = PeripheralsProcedures.Rows.Find(UniqueUserLabel)
            ' Re-registering a label replaces both the table row and the stored object instead of
            ' adding a duplicate. Rows.Find needs a primary key on PeripheralsProcedures.
            If Not dr Is Nothing Then
                'if it already exists, remove the old one.
                PeripheralsProcedures.Rows.Remove(dr)
                PeripheralsObjects.Remove(UniqueUserLabel)
            End If
            'add this to the fPeripheralProcedures table
            PeripheralsProcedures.Rows.Add(UniqueUserLabel, ProcedureName, Arg)

            'add this to the fPeripheralObjects collection.
            PeripheralsObjects.Add(objpointer, UniqueUserLabel, Nothing, Nothing)

        Catch ex As Exception
            ExceptionHandler("RegisterPeripheral", ex, ErrModID)
        End Try

    End Sub


    Public Sub UnregisterPeripheral(ByVal uniqueUserLabel As String)
        Try
            Dim dr As DataRow = PeripheralsProcedures.Rows.Find(uniqueUserLabel)

            ' Each store is checked on its own, so an unknown label is a no-op and a
            ' half-registered one is still cleaned up.
            If Not dr Is Nothing Then
                PeripheralsProcedures.Rows.Remove(dr)
            End If

            If PeripheralsObjects.Contains(uniqueUserLabel) Then
                PeripheralsObjects.Remove(uniqueUserLabel)
            End If

        Catch ex As Exception
            ExceptionHandler("UnregisterPeripheral", ex, ErrModID)
        End Try

    End Sub


End Class
