' Appends one test result to a comma-separated text log and, through helper calls, to raw-data and
' plot logs. LogTextResultsNET builds a file name from the log options, part ID and test name. It
' writes to a .tmp file until a result is saved, then renames that file to the configured
' extension, and later calls append to the final file. A system block, a column header row and
' summary rows are written only when shared flags on SysParams, TimingParams, CustomStress and the
' test call for them, and the system and header flags are cleared once written.
' AppendSysDataToInfo widens info header and value arrays with the same system columns.
Imports System.IO
Imports System.Text

Partial Public Class QuasiCls
    ''' <summary>
    ''' Module prefix handed to ExceptionHandler so reported errors name this class.
    ''' </summary>
    Private Const ErrModID As String = "QuasiCls: "
    Private WithEvents ExcelWorkBookEvents As Microsoft.Office.Interop.Excel.Workbook

    <System.Runtime.InteropServices.ComVisible(False)>
    Private Sub LogTextResultsNET(ByVal TestNet As clsQSTTestNET,
                                  ByVal rsltidx As Short, Optional ByVal RowIdx As Short = 1, Optional ByVal colidx As Short = 1,
                                  Optional ByVal Save As Boolean = True)

        ' Shared loop counter: after each For loop that stops at count minus 2, j holds count
        ' minus 1, which the next line uses to add the last item without a trailing comma; with a
        ' count of 3 the loop covers 0 and 1 and exits with j = 2.
        Dim j As Short
        Dim ParmHdrCount As Short
        Dim InfoHdrCount As Short
        Dim Statsize As Short
        Dim TempString As String = ""
        Dim ParamHdr As String()
        Dim ParamVals As Object()
        Dim InfoHdr As String()
        Dim InfoVals As Object()
        Dim SysHdr As String()
        Dim SysVals As Object()
        Dim StatHdr As String()
        Dim StatVals As Object()
        Dim ResultsHeader As String()
        Dim InfoAttrib As Object()
        Dim HdrLine As New StringBuilder()
        Dim sPath As String = ""
        Dim ct As String = ""
        Dim swSr As StreamWriter = Nothing
        If OptParams.LogStatistics Then
            Try
                ' sPath holds the quote character here, not a path; when EncloseHeadersInQuotes is
                ' zero it stays empty and headers are written bare.
                If OptParams.EncloseHeadersInQuotes <> 0 Then     'add or remove quotes for text headers
                    sPath = """"
                End If

                UTILS.SetStatusMessage("Logging Results")

                ' Base name without extension, e.g. LogFileName "run" and test "Res" give
                ' "run.Res" in multiple-file mode, otherwise the part ID is inserted as
                ' "run.P1.Res".
                TempString = OptParams.LogFileName & "."
                If OptParams.LogFileType = LogFileTypes.Multiple_Files Then
                    TempString = TempString & TestNet.colResults(rsltidx).TestName
                Else
                    If TConfig.Feat.SinglePartID Then
                        ' Falls back to the system part ID if reading the result's PartID throws.
                        Try
                            TempString = TempString & TestNet.colResults(rsltidx).PartID & "." & TestNet.colResults(rsltidx).TestName
                        Catch
                            TempString = TempString & SysParams.PartID & "." & TestNet.colResults(rsltidx).TestName
                        End Try
                    Else
                        TempString = TempString & SysParams.PartID & "." & TestNet.colResults(rsltidx).TestName
                        ' Without SinglePartID every call counts as a save, so the Finally block
                        ' renames the .tmp file.
                        Save = True
                    End If
                End If

                ' Once the final file exists, all rows append to it; until then they append to the
                ' .tmp file.
                If File.Exists(TempString & "." & OptParams.LogFileExtension) Then
                    swSr = New StreamWriter(TempString & "." & OptParams.LogFileExtension, True)
                Else
                    ' A brand-new .tmp file is marked as a system change so it starts with the
                    ' system block.
                    If Not File.Exists(TempString & ".tmp") Then
                        SysParams.SystemChanged = True
                    End If
                    swSr = New StreamWriter(TempString & ".tmp", True)
                End If

                'Creates the System Part of the LogFile if the Machine Parameters have Changed or if it is the first time creating the LogFile
                If (SysParams.SystemChanged Or Not TimingParams.IsLogged Or Not CustomStress.IsLogged) And
                        (OptParams.MiscOptions And Options.eMiscOptions.LogSysOnResRow) = 0 Then
                    ' Forces the column header row to follow the new system block.
                    TestNet.RefreshLogHeader = True
                    SysParams.StoreParameters()
                    CreateSystemLogArraysNew(SysHdr, SysVals, TestNet.TestStartTime, ParmHdrCount)
                    For j = 0 To (ParmHdrCount - 2)  ' print the file parameter description name
                        HdrLine.Append(sPath & SysHdr(j) + sPath + ",")
                    Next
                    If ParmHdrCount > 0 Then
                        HdrLine.Append(sPath & SysHdr(j) & sPath)      ' do not add a comma at the end
                        If HdrLine.Length > 0 Then
                            ' A lone empty quoted header (just two quote characters) is not
                            ' written.
                            If HdrLine.ToString <> (sPath & sPath) Then swSr.WriteLine(HdrLine.ToString())
                        End If
                    End If
                    HdrLine.Clear()
                    For j = 0 To (ParmHdrCount - 2)
                        HdrLine.Append(SysVals(j) & ",")   ' print the file parameter value
                    Next
                    If ParmHdrCount > 0 Then
                        HdrLine.Append(CStr(SysVals(j)))      ' do not add a comma at the end
                    End If
                    If HdrLine.Length > 0 Then swSr.WriteLine(HdrLine.ToString())
                    ' Cleared so the next call skips the system block unless the flag is set
                    ' again.
                    SysParams.SystemChanged = False
                End If
                ' Filled by CreateParameterLogArraysNET and then used as the parameter column
                ' count for both the header row and the value row.
                Dim OutColIdx As Short = 0
                CreateInfoLogArraysNET(TestNet, InfoHdr, InfoVals, InfoHdrCount, rsltidx)

                'Creates the Parameter Part of the LogFile if the Parameters have Changed or if it is the first time creating the LogFile
                CreateParameterLogArraysNET(TestNet, ParamHdr, ParamVals, rsltidx, OutColIdx)
                CreateStatArraysNET(TestNet, rsltidx, StatVals, StatHdr, Statsize)

                HdrLine.Clear()
                ' The header row follows a system block or any requested refresh and lines up
                ' column for column with the value row below.
                If TestNet.RefreshLogHeader Then
                    For j = 0 To (InfoHdrCount - 1)  'write info header to log file
                        HdrLine.Append(sPath & InfoHdr(j) & sPath + ",")
                    Next
                    For j = 0 To (OutColIdx - 1)  'write Parameter Headers to log file
                        HdrLine.Append(sPath & ParamHdr(j) & sPath + ",")
                    Next
                    For j = 0 To (Statsize - 2)    ' print the file parameter description name
                        HdrLine.Append(sPath & StatHdr(j) & sPath + ",")
                    Next
                    If Statsize > 0 Then
                        HdrLine.Append(sPath & StatHdr(j) & sPath)      ' do not add a comma at the end
                    End If
                    If HdrLine.Length > 0 Then
                        swSr.WriteLine(HdrLine.ToString())
                    End If
                    TestNet.RefreshLogHeader = False
                End If

                HdrLine.Clear()

                'Write Values
                For j = 0 To (InfoHdrCount - 1)  'write info values to log file
                    ' Info and parameter values always carry a trailing comma and only the stats
                    ' close the row, so with Statsize 0 the row ends in a comma.
                    HdrLine.Append(InfoVals(j) & ",")
                Next
                For j = 0 To (OutColIdx - 1)
                    HdrLine.Append(ParamVals(j) & ",")   ' print the file parameter value
                Next
                For j = 0 To (Statsize - 2)
                    HdrLine.Append(StatVals(j) & ",")   ' print the file parameter value
                Next
                If Statsize > 0 Then
                    HdrLine.Append(CStr(StatVals(j)))      ' do not add a comma at the end
                End If
                If HdrLine.Length > 0 Then swSr.WriteLine(HdrLine.ToString())
                ResultsHeader = Nothing
                InfoAttrib = Nothing
                ' Summary rows from TestSeq are added only for saved Production results in
                ' single-part-ID mode with one shared file.
                If TConfig.Feat.SinglePartID And TestNet.TestID = "Production" And Save And Not (OptParams.LogFileType = LogFileTypes.Multiple_Files) Then
                    Dim ColCount As Short = 0
                    CreateSummaryLogArrays(ResultsHeader, InfoAttrib, TestSeq, ColCount)

                    ' write resister Headers to Disk
                    HdrLine.Clear()
                    For j = 0 To (ColCount - 2)  'write info header to log file
                        HdrLine.Append(ResultsHeader(j) + ",")
                    Next
                    If ColCount > 0 Then
                        HdrLine.Append(ResultsHeader(j))      ' do not add a comma at the end
                        If HdrLine.Length > 0 Then swSr.WriteLine(HdrLine.ToString())
                    End If

                    'Write Results
                    HdrLine.Clear()

                    For j = 0 To (ColCount - 2)
                        HdrLine.Append(InfoAttrib(j) & ",")   ' print the file parameter value
                    Next
                    If ColCount > 0 Then
                        HdrLine.Append(CStr(InfoAttrib(j)))      ' do not add a comma at the end
                        If HdrLine.Length > 0 Then swSr.WriteLine(HdrLine.ToString())
                    End If
                End If

                ' Raw data is skipped when the NODAT bit is set in CustomLogVector, even if the
                ' raw logging options are on.
                If (OptParams.LogRawData Or OptParams.LogTransferRawData) And ((CustomLogVector And LogVector.NODAT) = 0) AndAlso
                   OptParams.IsTestAvailbleForRawDataLogging(TestNet) Then            'write raw logfile

                    If TestNet.TestID = "Production" Then
                        LogCSVRawDataInProduction(TestNet)
                    Else

                        LogCSVRawDataNET(TestNet, 0)
                    End If
                End If

                ' Ensures the next call starts without a header refresh.
                TestNet.RefreshLogHeader = False
                ct = ""
                LogCSVPlotNET(TestNet, ct)

            Catch ex As Exception
                ' Errors are reported, not rethrown; the Finally block still closes the writer and
                ' may rename the file.
                ExceptionHandler("LogTextResultsNET", ex, ErrModID)
            Finally
                If swSr IsNot Nothing Then

                    ' The writer must be closed before the rename below, since an open .tmp file
                    ' cannot be renamed.
                    swSr.Close()
                End If
                ' Promotes the .tmp file to the final extension once a result is saved; unsaved
                ' results keep accumulating in .tmp.
                If File.Exists(TempString & "." & OptParams.LogFileExtension) = False Then
                    If Save AndAlso File.Exists(TempString & ".tmp") Then
                        Rename(TempString & ".tmp", TempString & "." & OptParams.LogFileExtension)
                    End If
                End If
                gStatus.Clear()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Grows the info header and value arrays by the system columns, copies those columns in at
    ''' infocolumns, and advances infocolumns; e.g. 5 headers, infocolumns 5 and 4 system columns
    ''' give 9-element arrays with system data at 4 to 8 and infocolumns 9. InfoHdrArray must
    ''' already exist, since its Length is read.
    ''' </summary>
    Private Sub AppendSysDataToInfo(ByRef InfoHdrArray() As String, ByRef InfoArray() As Object, ByRef infocolumns As Short)
        Dim ParmHdrCount As Short
        Dim ParamHdr As String() = Nothing
        Dim ParamVals As Object() = Nothing

        CreateSystemLogArraysNew(ParamHdr, ParamVals, Date.FromOADate(0), ParmHdrCount)
        If ParmHdrCount > 0 Then
            ReDim Preserve InfoHdrArray(InfoHdrArray.Length + ParamHdr.Length - 1)
            ' The value array is sized to the header array's upper bound so both stay the same
            ' length.
            ReDim Preserve InfoArray(UBound(InfoHdrArray))
            ' ConstrainedCopy either copies all ParmHdrCount items or leaves the target untouched;
            ' it throws if infocolumns plus the count runs past the end.
            Array.ConstrainedCopy(ParamHdr, 0, InfoHdrArray, infocolumns, ParmHdrCount)
            Array.ConstrainedCopy(ParamVals, 0, InfoArray, infocolumns, ParmHdrCount)
            infocolumns += ParmHdrCount
        End If
    End Sub

End Class
