' Writes per-result test logs as comma-separated text: a results file per part and test, an
' optional raw-data file and optional chart images. LogTextResults builds the file name and
' appends rows to the final log, or to a .tmp file while the final one does not exist yet. It then
' hands off to raw-data logging and to LogCSVPlot. SysParams.SystemChanged and the test's
' RefreshLogHeader flag decide when header rows are repeated. LogCSVRawData fills a matrix whose
' first index is the output column and whose second is the output line, then writes it line by
' line.
Option Strict Off
Option Explicit On

Imports System.IO
Imports FastReport
Imports System.Text
Imports TestConfiguration
Imports TestStepBase
Imports Q97
Imports MCardCFGIO
Imports Gigasoft.ProEssentials.Enums
Imports Q97Shared
Imports System.Drawing.Printing
Imports Q97Shared.QSTSharedStructures
Imports NLog
Imports System.Data.SqlClient
Imports Gigasoft.ProEssentials.Styles
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Const
Imports Q97Shared.Globals

Partial Public Class QuasiCls

    ''' <summary>
    ''' Writes the result row at rsltidx (a 1-based index, read as info row rsltidx - 1), plus any
    ''' header rows it needs, to the part/test log. The Finally block always closes the writer and
    ''' may promote the .tmp file, even after an exception.
    ''' </summary>
    Private Sub LogTextResults(ByRef TShell As TestShell, ByVal rsltidx As Short, Optional ByVal RowIdx As Short = 1, Optional ByVal colidx As Short = 1, Optional ByVal Save As Boolean = True)
        Dim j As Short
        Dim FirstVectorIdx As Short
        Dim NumStats As Short
        Dim LogFileNameWithoutExtension As String = ""
        Dim param() As String = Nothing
        Dim value() As Object = Nothing
        Dim InfCol() As String = Nothing
        Dim InfValue() As Object = Nothing
        Dim StatCol() As String = Nothing
        Dim StatValue() As Object = Nothing
        Dim MidCol() As String = Nothing
        Dim MidValue() As Object = Nothing
        Dim sys() As String = Nothing
        Dim sysID() As Object = Nothing
        Dim LineBuffer As New StringBuilder
        Dim v As Object
        Dim Quote As String = ""
        Dim QST As clsQSTTestNET
        Dim sw As IO.StreamWriter = Nothing
        v = TShell.Test

        ' Nothing is written, including raw data and plots, unless statistics logging is on.
        If OptParams.LogStatistics = False Then
            Exit Sub
        End If
        Try
            ' Only header rows get the quote character; value rows are written bare.
            If OptParams.EncloseHeadersInQuotes <> 0 Then
                Quote = """"
            End If
            LineBuffer.Clear()
            Call SetStatusMessage("Logging Results")
            ' For example, LogFileName "C:\log\run", part "P1" and test "Res" give
            ' "C:\log\run.P1.Res", to which "." and the extension or ".tmp" are added.
            LogFileNameWithoutExtension = OptParams.LogFileName & "."
            If OptParams.LogFileType = LogFile.LogType.Cuecat Then
                LogFileNameWithoutExtension = LogFileNameWithoutExtension & v.info(rsltidx - 1, TestInfoCol.colTestName)
            Else
                If TConfig.Feat.SinglePartID Then
                    ' If the part ID cannot be read from the result's info row, the global
                    ' SysParams.PartID is used instead.
                    Try
                        LogFileNameWithoutExtension = LogFileNameWithoutExtension & v.info(rsltidx - 1, TestInfoCol.colPartID) & "." & v.info(rsltidx - 1, TestInfoCol.colTestName)
                    Catch
                        LogFileNameWithoutExtension = LogFileNameWithoutExtension & SysParams.PartID & "." & v.info(rsltidx - 1, TestInfoCol.colTestName)
                    End Try
                Else    ' Log File Saving Enhancement, corollary to Jump by Sample.
                    LogFileNameWithoutExtension = LogFileNameWithoutExtension & SysParams.PartID & "." & v.info(rsltidx - 1, TestInfoCol.colTestName)
                    ' Without the single-part-ID feature, every call counts as a save, so the .tmp
                    ' file is always promoted in the Finally block.
                    Save = True
                End If
            End If

            ' An existing final file is appended to directly; otherwise rows collect in the .tmp
            ' file until a call with Save set renames it.
            If File.Exists(LogFileNameWithoutExtension & "." & OptParams.LogFileExtension) Then
                sw = New StreamWriter(LogFileNameWithoutExtension & "." & OptParams.LogFileExtension, True)
            Else
                If File.Exists(LogFileNameWithoutExtension & ".tmp") = False Then
                    ' A brand-new .tmp file must start with the system header rows, so this forces
                    ' the system block below.
                    SysParams.SystemChanged = True
                End If
                sw = New StreamWriter(LogFileNameWithoutExtension & ".tmp", True)
            End If
            ' The system rows are written as a separate header/value pair only when the
            ' LogSysOnResRow option bit is clear.
            If ((SysParams.SystemChanged Or TimingParams.IsLogged = False Or CustomStress.IsLogged = False) And (OptParams.MiscOptions And Options.eMiscOptions.LogSysOnResRow) = 0) Then
                ' After new system rows, the result header must be written again so the following
                ' values have column names directly above them.
                v.RefreshLogHeader = True
                Dim NumberOfColumns As Short = 0
                Call SysParams.StoreParameters()
                If TypeOf v Is clsTestSeqNET Then
                    ' Sequences stamp the system rows with their start time; other tests pass the
                    ' zero OLE Automation date.
                    CreateSystemLogArraysNew(sys, sysID, CDate(v.teststarttime), NumberOfColumns)
                Else
                    CreateSystemLogArraysNew(sys, sysID, Date.FromOADate(0), NumberOfColumns)
                End If
                ' Every column but the last is followed by a comma. The last one is taken from the
                ' array's upper bound, so the arrays are expected to hold exactly NumberOfColumns
                ' entries.
                For j = 0 To NumberOfColumns - 2
                    LineBuffer.Append(Quote & sys(j) & Quote & comma)
                Next j
                If NumberOfColumns > 0 Then
                    LineBuffer.Append(Quote & sys(UBound(sys)) & Quote)
                End If
                ' A header made of one empty quoted column (or an empty string when quoting is
                ' off) is not written.
                If LineBuffer.ToString = (Quote + Quote) Then
                Else
                    sw.WriteLine(LineBuffer.ToString)
                End If
                LineBuffer.Clear()
                For j = 0 To NumberOfColumns - 2
                    LineBuffer.Append(CStr(sysID(j)) & comma)
                Next j
                If NumberOfColumns > 0 Then
                    LineBuffer.Append(CStr(sysID(UBound(sysID))))
                End If
                If LineBuffer.Length > 0 Then
                    sw.WriteLine(LineBuffer.ToString)
                End If
                ' Clearing the flag stops later results from repeating the system rows until
                ' something changes it again.
                SysParams.SystemChanged = False
            End If

            Dim Num_params As Short = 0
            ' New-style tests and old-style TestShell tests fill the same info, parameter and
            ' statistic arrays through separate builders.
            If TypeOf v Is clsQSTTestNET Then
                QST = v
                Call CreateInfoLogArraysNET(QST, InfCol, InfValue, FirstVectorIdx, rsltidx)
                Call CreateParameterLogArraysNET(QST, param, value, rsltidx, Num_params)
                Call CreateStatArraysNET(QST, rsltidx, StatValue, StatCol, NumStats)
            Else    'OldStyleTest
                Call CreateInfoLogArrays(TShell, InfCol, InfValue, FirstVectorIdx, rsltidx)
                Call CreateParameterLogArrays(TShell, param, value, rsltidx, Num_params)
                Call CreateStatArrays(TShell, rsltidx, StatValue, StatCol, NumStats)
            End If

            LineBuffer.Clear()

            ' Info and parameter names always end with a comma so the statistic columns follow on
            ' the same line.
            If TShell.TestPtr.RefreshLogHeader Then
                For j = 0 To FirstVectorIdx - 1
                    LineBuffer.Append(Quote & InfCol(j) & Quote & comma)
                Next j

                For j = 0 To Num_params - 1
                    LineBuffer.Append(Quote & param(j) & Quote & comma)
                Next

                For j = 0 To NumStats - 2
                    LineBuffer.Append(Quote & StatCol(j) & Quote & comma)
                Next
                If NumStats > 0 Then
                    ' After a For loop ends, j is one past its last value. With NumStats = 3 the
                    ' loop covers 0 and 1 and leaves j = 2, so the last column is added here
                    ' without a trailing comma. With NumStats = 1 the loop does not run and j
                    ' stays 0.
                    LineBuffer.Append(Quote & StatCol(j) & Quote)
                End If
                If LineBuffer.Length > 0 Then
                    sw.WriteLine(LineBuffer.ToString)
                End If
                v.RefreshLogHeader = False
            End If

            ' The value row follows the same column order and comma rules as the header, so each
            ' value lines up under its name.
            LineBuffer.Clear()
            For j = 0 To FirstVectorIdx - 1
                LineBuffer.Append(CStr(InfValue(j)) & comma)
            Next j
            For j = 0 To Num_params - 1
                LineBuffer.Append(CStr(value(j)) & comma)
            Next
            For j = 0 To NumStats - 2
                LineBuffer.Append(CStr(StatValue(j)) & comma)
            Next
            If NumStats > 0 Then
                LineBuffer.Append(CStr(StatValue(j)))
            End If
            If LineBuffer.Length > 0 Then
                sw.WriteLine(LineBuffer.ToString)
            End If

            ' The summary pair is added only for the sequence object itself, on a saving call, and
            ' not for Cuecat logs.
            If TConfig.Feat.SinglePartID And v Is TestSeq And Save And OptParams.LogFileType <> LogFile.LogType.Cuecat Then
                Dim cnt As Short = 0
                Call CreateSummaryLogArrays(MidCol, MidValue, TestSeq, cnt)

                LineBuffer.Clear()
                For j = 0 To cnt - 2
                    LineBuffer.Append(MidCol(j) & comma)
                Next j
                If cnt > 0 Then
                    LineBuffer.Append(MidCol(j))
                End If
                If LineBuffer.Length > 0 Then
                    sw.WriteLine(LineBuffer.ToString)
                End If
                LineBuffer.Clear()
                For j = 0 To cnt - 2
                    LineBuffer.Append(CStr(MidValue(j)) & comma)
                Next j
                If cnt > 0 Then
                    LineBuffer.Append(CStr(MidValue(j)))
                End If
                If LineBuffer.Length > 0 Then
                    sw.WriteLine(LineBuffer.ToString)
                End If
            End If   'make sure you close this for line balancing.
            ' Raw data is skipped when the NODAT bit is set in CustomLogVector, even if raw
            ' logging is enabled.
            If (OptParams.LogRawData Or OptParams.LogTransferRawData) And (CustomLogVector And LogVector.NODAT) = 0 Then
                If OptParams.IsTestAvailbleForRawDataLogging(TShell) Then
                    If TypeOf v Is clsTestSeqNET Then
                        LogCSVRawDataInProduction(CType(v, clsQSTTestNET))
                    Else
                        LogCSVRawData(TShell, 1)
                    End If
                End If
            End If
            ' Cleared again so the next result row does not repeat the header, whichever branch
            ' ran above.
            v.RefreshLogHeader = False
            LogCSVPlot(TShell)

        Catch ex As Exception
            ExceptionHandler("LogTextResultsNew", ex, ErrModID)
        Finally
            If Not sw Is Nothing Then
                sw.Close()
            End If
            ' The rename happens only while no final file exists. Once it exists, later calls
            ' append to it directly and no longer create a .tmp file.
            If Not File.Exists(LogFileNameWithoutExtension & "." & OptParams.LogFileExtension) Then
                If Save = True AndAlso File.Exists(LogFileNameWithoutExtension & ".tmp") Then
                    Call Rename(LogFileNameWithoutExtension & ".tmp", LogFileNameWithoutExtension & "." & OptParams.LogFileExtension)
                End If
            End If
            gStatus.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Saves the test's chart as an image file. A non-empty FileName forces the save even when plot
    ''' logging is off, and since FileName is ByRef the caller gets back the default name when one
    ''' was filled in.
    ''' </summary>
    Sub LogCSVPlot(ByRef TShell As TestShell, Optional ByRef FileName As String = "")
        Dim MSize As New Gigasoft.ProEssentials.Structs.Point
        ' Plots are saved only for DFF or LVF log types and only when the test reports a graph.
        If (TShell.TestPtr.ContainsGraph And (OptParams.LogFileType = LogTypes.DFF Or OptParams.LogFileType = LogTypes.LVF)) AndAlso
            ((OptParams.LogPlots And OptParams.IsTestAvailbleForPlotLogging(TShell)) Or (FileName <> "")) Then
            ' Here LogFileName is used as a directory; image files go inside it rather than next
            ' to the text log.
            If Not Directory.Exists(OptParams.LogFileName) = True Then
                Directory.CreateDirectory(OptParams.LogFileName)
            End If

            ' Lets pending window messages run before the chart is exported.
            System.Windows.Forms.Application.DoEvents()
            'call the save routine

            If FileName = "" Then
                ' By default the image is named after the first result's data reference.
                FileName = TShell.TestPtr.colResults(1).DataReference
            End If
            ' Graph type 2 is exported through the test's own chart-transfer calls at 600 by 400.
            ' Every other graph type is exported from the form's graph control.
            If TShell.TestPtr.ContainsGraph = 2 Then
                MSize.X = 600
                MSize.Y = 400
                If TShell.TestPtr.initcharttransfer(MSize.X, MSize.Y, OptParams.LogFileName & "\" & FileName) Then
                    TShell.TestPtr.endcharttransfer()
                End If
            Else
                'high res plots needed.  was orig at 1024x768, then 7500x6000
                MSize.X = 15000
                MSize.Y = 11250
                ' The size and path are passed to the graph control as action arguments. Setting
                ' PEactions to 13 then produces the .wmf file that is read back below.
                With TShell.TestPtr.TestForm.grfdata
                    .PEnarg1 = MSize.X
                    .PEnarg2 = MSize.Y
                    .PEstrarg1 = OptParams.LogFileName & "\" & FileName & ".wmf"
                    .PEactions = 13
                End With

                'save as .PNG because .WMF doesnt lend to good resolution due to formating and other issues
                'PEactions is co-opted to build png
                Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(OptParams.LogFileName & "\" & FileName & ".wmf")
                ' The metafile is converted to PNG at the large size set above.
                Dim TempMeta As System.Drawing.Imaging.Metafile = img
                TempMeta.Save(OptParams.LogFileName & "\" & FileName & ".PNG", System.Drawing.Imaging.ImageFormat.Png)
                TempMeta.Dispose()
                ' The .wmf is deleted only after the metafile is disposed, because Image.FromFile
                ' keeps its source file open until then.
                File.Delete(OptParams.LogFileName & "\" & FileName & ".wmf")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the raw data of result rsltidx into an appended "_data" file. The first line holds
    ''' head, part ID, grade, setup file name and data reference, the second holds column names, and
    ''' the data rows follow.
    ''' </summary>
    Private Sub LogCSVRawData(ByRef tShell As TestShell, ByRef rsltidx As Short)
        Dim rrow As Integer
        Dim iv As Integer
        Dim rcol As Integer
        Dim colidx As Integer
        Dim colstep As Short
        Dim ccount As Short
        Dim rVar As Object(,)
        Dim rslt As Result
        Dim scount As Short
        Dim DataMatrix As Object(,) = Nothing
        Dim HDRPrefix As String = ""
        Dim LineBuffer As String
        Dim twt As IO.StreamWriter = Nothing
        Try

            If tShell Is Nothing Then
                Exit Sub
            End If
            If OptParams.IsTestAvailbleForRawDataLogging(tShell) = False Then
                Exit Sub
            End If
            scount = 0
            ' scount adds up the second-dimension data counts over all setups run. It sets how
            ' many output columns the matrix gets.
            If TypeOf tShell.Test Is TransferFunctionTest And OptParams.LogTransferRawData = True Then
                For iv = 1 To CInt(tShell.TestPtr.NumberOfSetupsRun)
                    If tShell.TestPtr.colResults.count > 0 Then
                        scount = scount + tShell.TestPtr.colResults(iv).data.count(2)
                    End If
                Next iv

            Else                                    ' assume we are using a buffered vector scope
                If OptParams.LogRawData Then
                    For iv = 1 To CInt(tShell.TestPtr.NumberOfSetupsRun)
                        If tShell.TestPtr.colResults.count > 0 Then
                            scount = scount + tShell.TestPtr.colResults(iv).data.count(2)
                        End If
                    Next iv
                End If
            End If
            ' At least five columns are kept because the first line always needs five cells for
            ' the identifying fields.
            If scount < 5 Then scount = 5 'just so we can always put a border around the log
            ReDim DataMatrix(scount - 1, 1)

            rcol = 0
            colstep = 0
            ' The second index 0 is the first output line, so these five values sit side by side
            ' in columns 0 to 4.
            DataMatrix(0, 0) = CStr(tShell.TestPtr.info(rsltidx - 1, TestInfoCol.ColHead))
            DataMatrix(1, 0) = CStr(tShell.TestPtr.info(rsltidx - 1, TestInfoCol.colPartID))
            DataMatrix(2, 0) = CStr(tShell.TestPtr.info(rsltidx - 1, TestInfoCol.ColGrade))
            DataMatrix(3, 0) = SetupOnlyFileName
            DataMatrix(4, 0) = tShell.TestPtr.colResults(1).DataReference()
            ' The test ID and setup string prefixes each column name and is also part of the
            ' output file name.
            LineBuffer = TestIDandSetup(tShell)
            If (TypeOf tShell.Test Is TransferFunctionTest And OptParams.LogTransferRawData = True) Or (TypeOf tShell.Test IsNot TransferFunctionTest And OptParams.LogRawData = True) Then
                If tShell.TestPtr.colResults.count > 0 Then
                    rslt = tShell.TestPtr.colResults(rsltidx)
                    rVar = rslt.GetVariantArray(rslt.data)
                    ' An empty variant array has an upper bound of -1, so no column names or data
                    ' are added in that case.
                    If UBound(rVar) > -1 Then
                        rcol = rcol + 1
                        For ccount = 1 To tShell.TestPtr.DataColumns.count
                            DataMatrix(rcol - 1 + colstep + (ccount - 1), 1) = LineBuffer & "." & tShell.TestPtr.DataColumns(ccount)
                        Next
                        'A Header row and each column can be different lengths with no padding
                        If UBound(rVar) + 2 > UBound(DataMatrix, 2) Then
                            ' ReDim Preserve may only grow the last dimension, which here is the
                            ' line count. Two extra lines are kept for the identifying fields and
                            ' the names. For example, an rVar upper bound of 9 gives 12 lines,
                            ' numbered 0 to 11.
                            ReDim Preserve DataMatrix(UBound(DataMatrix, 1), UBound(rVar) + 2)
                        End If
                        For iv = 0 To UBound(rVar)
                            For rrow = 0 To UBound(rVar, 2)
                                ' rVar is transposed: its first index becomes the output line
                                ' (offset by 2) and its second becomes the output column.
                                DataMatrix(rcol - 1 + colstep + rrow, 2 + iv) = rVar(iv, rrow)
                            Next rrow
                        Next iv
                        colstep = colstep + (rslt.data.Count(2) - 1)
                    End If
                End If
            End If
            ' HDRPrefix is a line with every cell empty. Five columns give four commas, ",,,,".
            For colidx = 1 To UBound(DataMatrix, 1)
                HDRPrefix = HDRPrefix & comma
            Next colidx

            ' The line bound only exceeds 1 after the ReDim Preserve above, so a file is opened
            ' only when raw data was copied in.
            If UBound(DataMatrix, 2) > 1 Then
                If OptParams.LogFileType = LogTypes.DFF Or OptParams.LogFileType = LogTypes.LVF Then

                    ' DFF and LVF logs reuse the configured extension; every other log type writes
                    ' a .CSV raw-data file.
                    twt = New StreamWriter(OptParams.LogFileName & "." & LineBuffer & "_data." & OptParams.LogFileExtension, True)
                Else
                    twt = New StreamWriter(OptParams.LogFileName & "." & LineBuffer & "_data.CSV", True)
                End If
                Dim ts As New StringBuilder
                ' Each pass writes one output line by walking the first index. Cells never filled
                ' are written as empty, so shorter columns show as blanks.
                For colidx = 0 To UBound(DataMatrix, 2)
                    ts.Clear()
                    For iv = 0 To UBound(DataMatrix, 1) - 1
                        ts.Append(CStr(DataMatrix(iv, colidx)) & comma)
                    Next
                    ts.Append(DataMatrix(UBound(DataMatrix, 1), colidx))
                    If ts.Length > 0 Then
                        twt.WriteLine(ts.ToString)
                    End If
                    ' Writing stops at the first line whose cells are all empty; that blank line
                    ' has already been written and ends the block.
                    If ts.ToString = HDRPrefix Then
                        Exit For
                    End If
                Next colidx
            End If
        Catch ex As Exception
            ExceptionHandler("LogCSVRawDataInProduction", ex, ErrModID)
        Finally
            If Not twt Is Nothing Then
                twt.Close()
            End If
        End Try
    End Sub
End Class
