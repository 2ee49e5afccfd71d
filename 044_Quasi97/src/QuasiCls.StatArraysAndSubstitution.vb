' Builds the logging rows for a test result, confirms and propagates a test's removal or
' substitution to the tests that depend on it, and appends grade failures to an Excel worksheet.
' CreateStatArrays reads one Result from a test's results collection. It either merges result and
' parameter rows into a clsXarrayShell and picks cells through the configured log grid, or it
' flattens every enabled stat column. It hands its arrays back through ByRef parameters.
' SubstituteTest collects dependent tests, asks the user, then calls QuasiTestsUpdated on each
' dependent. LogExcelGradeFailNET advances _FailGradeEmptyRow as it writes rows, and all of the
' code reads TestListLegacy and OptParams.
#Region " Imports "
Imports NLog
Imports Q97
Imports Utilities.myUtils
#End Region

Partial Public Class QuasiCls

#Region " Events "
#Region " TestActionPending "

#End Region

#Region " QuasiTestsUpdatedEvent "

#End Region
#End Region

    ''' <summary>
    ''' Fills StatArray with one value per logged column, StatHdrArray with header text and
    ''' StatColumns with the value count. rsltidx is used as a key into colresults, and rsltidx
    ''' minus one is used as a row of info.
    ''' </summary>
    Private Sub CreateStatArrays(ByRef tShell As TestShell, _
                                  ByRef rsltidx As Int16, _
                                  ByRef StatArray As Object(), _
                                  ByRef StatHdrArray() As String, _
                                  ByRef StatColumns As Int16) 'Creates LogFile String Array and LogFile String Header Array for Logging Supprt Data
        ' Holds the result rows followed by the parameter rows, with each parameter name wrapped
        ' in angle brackets, so that Find on the name column can locate either kind.
        Dim tmpResults As New clsXarrayShell
        Dim j As Int16
        Dim i As Int16
        Dim rIndx As Int32
        Dim tmpStr As String
        Dim LogFile As String
        Dim Results(,) As Object
        Dim R As Result
        Dim Islogged As Boolean
        Dim TestStationID As String = ""
        Dim tStationID As String
        Dim UserName As String = ""
        Dim tID As String = tShell.TestID
        Dim StaticResult As Boolean = False
        Dim StaticPass As Boolean
        Dim parm As Object(,)
        Dim pOpCount As Int16
        Dim statexists() As Boolean
        Dim populateStatColumns As Boolean
        Dim lKey As String = tShell.Key
        Dim tID1 As String = tShell.TestID
        Dim IsNETOBJ As Boolean

        Dim LogFileArray As New ArrayList
        Dim HeadersFileArray As New ArrayList

        Try


            'Set all Stats Columns to the Max Global Value since arrays are ordered 
            UTILS.TotalStatColumns()

            'Select Log File result object based on current log file..
            R = tShell.TestPtr.colresults(rsltidx)
            ' In the shown code, column 0 of each row holds the result name and the other columns
            ' hold stat values addressed by stat index.
            Results = R.GetVariantArray(R.Results)
            IsNETOBJ = OptParams.SelectLoggedResults
            ' Even when SelectLoggedResults is set, RequireTestID forces the flat path below for
            ' every test except "Production".
            If (OptParams.MiscOptions And Options.LogMiscOptions.RequireTestID) <> 0 And tShell.TestID <> "Production" Then IsNETOBJ = False
            If IsNETOBJ Then
                ' A UBound of -1 means there are no result rows, and the empty xReDim keeps the
                ' upper bounds at -1 so that pOpCount below starts at 0.
                If UBound(Results) <> -1 Then
                    tmpResults.xReDim(0, CShort(UBound(Results)), 0, CShort(UBound(Results, 2)))
                    For j = 0 To CType(UBound(Results), Int16)
                        For i = 0 To CType(UBound(Results, 2), Int16)
                            tmpResults.xSet(j, i, Results(j, i))
                        Next
                    Next
                Else
                    tmpResults.xReDim(0, -1, 0, -1)
                End If

                'Dump the results from Parameters section
                parm = R.GetVariantArray(R.Parameters)
                If UBound(parm) <> -1 Then
                    ' Parameter rows start right after the result rows. For example, results in
                    ' rows 0..4 give pOpCount 5, and parameters with UBound 2 grow the array to
                    ' rows 0..7.
                    pOpCount = CShort(tmpResults.Upperbound(1) + 1)
                    ' At least two columns are needed because each parameter value goes into
                    ' column 1.
                    If tmpResults.Upperbound(2) < 1 Then
                        tmpResults.xReDim(0, CShort(pOpCount + UBound(parm)), 0, 1)
                    Else
                        tmpResults.xReDim(0, CShort(pOpCount + UBound(parm)), 0, CShort(tmpResults.Upperbound(2)))
                    End If

                    For j = 0 To UBound(parm)
                        tmpResults.xSet(pOpCount + j, 0, "<" & CStr(parm(j, 0)) & ">")
                        tmpResults.xSet(pOpCount + j, 1, parm(j, 1))
                    Next
                End If

                Try
                    ' Static status is read from column 0 of info row rsltidx-1. If this throws,
                    ' StaticResult stays False and the head format is used.
                    StaticResult = InStr(tShell.TestPtr.info((rsltidx - 1), 0), "Static") <> 0
                Catch
                End Try

                'Define which results are selected for the current StatType
                Dim l As List(Of Options.LogGridItem)
                If StaticResult Then l = OptParams.LogFileFormatStatic Else l = OptParams.LogFileFormatHead
                ' statexists marks which grid items belong to a known test. With ShowUserTest
                ' every known test counts; otherwise only items whose key equals this test's key
                ' count.
                ReDim statexists(l.Count - 1)
                For j = 0 To l.Count - 1
                    With l(j)
                        rIndx = -1
                        If .Enable Then
                            tStationID = .TestKey

                            If TestListLegacy.ContainsKey(.TestKey) Then
                                tStationID = TestListLegacy(.TestKey).TestID
                                If (CustomLogVector And Options.DataLogMode.ShowUserTest) <> 0 Then
                                    statexists(j) = True
                                ElseIf .TestKey = lKey Then
                                    statexists(j) = True
                                End If
                            End If
                        End If
                    End With
                Next
                'define which stats are selected..
                If UBound(Results) >= 0 Then
                    ' Headers and values are produced only when there is at least one result row.
                    ' With none, both arrays stay empty even if parameters exist.
                    For j = 0 To l.Count - 1
                        With l(j)
                            UserName = ""
                            If .Enable Then
                                If TestListLegacy.ContainsKey(.TestKey) Then
                                    Try
                                        ' If the lookup throws, the item is disabled for later
                                        ' logging and the user is told, but the item is still
                                        ' processed in this pass.
                                        TestStationID = TestListLegacy(.TestKey).TestID
                                    Catch
                                        .Enable = False
                                        gUserMsgBox("Test " & .TestKey & "." & .Result & " does not exist and will be disabled in data logging.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                                    End Try

                                    ' A leading "<" marks a parameter entry, matching the
                                    ' bracketed names written into tmpResults. StaticPass is
                                    ' cleared at the end of each item.
                                    If Left(.Result, 1) = "<" Then
                                        StaticPass = True
                                    End If
                                    LogFile = .Result
                                    ' With ShowUserTest the lookup name gains the user name
                                    ' (except for Production) and the station ID. For example,
                                    ' result "Amp" of user test "T1" on station "Bench" becomes
                                    ' "T1.Amp - Bench", and "<Volt>" becomes "<T1.Volt - Bench>".
                                    If CustomLogVector And Options.DataLogMode.ShowUserTest Then
                                        If TestStationID <> "Production" Then UserName = TestListLegacy(.TestKey).UserName & "."
                                        If StaticPass Then
                                            LogFile = "<" & UserName & Mid(LogFile, 2, Len(LogFile) - 2) & " - " & TestStationID & ">"
                                        Else
                                            LogFile = UserName & LogFile & " - " & TestStationID
                                        End If
                                    End If
                                    ' An explicit label wins. Otherwise a parameter keeps its raw
                                    ' Result text, and a result gets the stat column name for
                                    ' .Stat appended.
                                    If .Label <> "" Then
                                        tmpStr = .Label
                                    Else
                                        If StaticPass Then
                                            tmpStr = .Result
                                        Else
                                            tmpStr = LogFile & "_" & Result.GetStatColumnNameByIDX(.Stat)
                                        End If
                                    End If
                                    ' Placeholder items write their header text as the value too,
                                    ' and they are emitted whether or not statexists is set.
                                    If .Result = "Placeholder" Then
                                        LogFileArray.Add(UserFormat(tmpStr, .eFormat, .Quotes))
                                        HeadersFileArray.Add(tmpStr)
                                    Else
                                        If statexists(j) Then
                                            ' A parameter takes its value from column 1 and a
                                            ' result from column .Stat. A name that is not found
                                            ' still adds an empty formatted value, so values stay
                                            ' aligned with headers.
                                            rIndx = tmpResults.Find(0, 0, LogFile)
                                            If rIndx >= 0 Then
                                                If StaticPass Then
                                                    LogFileArray.Add(UserFormat(tmpResults(rIndx, 1), .eFormat, .Quotes))
                                                Else
                                                    LogFileArray.Add(UserFormat(tmpResults(rIndx, .Stat), .eFormat, .Quotes))
                                                End If
                                            Else
                                                LogFileArray.Add(UserFormat("", .eFormat, .Quotes))
                                            End If
                                            HeadersFileArray.Add(tmpStr)
                                        End If
                                    End If
                                    StaticPass = False
                                End If
                            End If

                        End With
                    Next
                End If
            Else
                ' On the flat path headers are added only when RefreshLogHeader is set but values
                ' always are, so StatHdrArray can be empty while StatArray is filled.
                Islogged = tShell.TestPtr.RefreshLogHeader
                Dim StatList As New List(Of Int16)
                For i = 1 To 7
                    If OptParams.StatEnabled(i) Then
                        StatList.Add(i)
                    End If
                Next
                ' Values are laid out result by result, with enabled stats in index order. For
                ' example, two results with stats 1 and 3 enabled give r0s1, r0s3, r1s1, r1s3.
                For j = 0 To UBound(Results)
                    'This is the total result column count ...
                    For i = 0 To StatList.Count - 1
                        Dim ss As Int16 = StatList(i)
                        If Islogged Then
                            HeadersFileArray.Add(CStr(Results(j, 0)) & " - " & ResultNet.GetStatColumnNameByIDX(ss))
                        End If
                        LogFileArray.Add(Results(j, ss))
                    Next
                Next
            End If
            Return
        Catch ex As Exception
            ExceptionHandler("CreateStatArray", ex, ErrModID)
        Finally
            ' Finally runs after the Return above and after a handled exception, so the caller
            ' always receives whatever was collected up to that point.
            StatHdrArray = CType(HeadersFileArray.ToArray(GetType(String)), String())
            StatArray = LogFileArray.ToArray()
            StatColumns = CType(LogFileArray.Count, Int16)
            R = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the head value from info row rsltidx-1 in OptParams.hdSelect and returns the found
    ''' index, using 0 when Find returns a negative result.
    ''' </summary>
    Private Function LogHeadNumber(ByRef tShell As TestShell, ByRef rsltidx As Int16) As Int16
        Dim hNum As Int32 = -1

        Dim sTestID As String = ""
        sTestID = tShell.TestPtr.info(rsltidx - 1, TestInfoCol.ColHead)
        hNum = OptParams.hdSelect.Find(0, 2, sTestID)
        If hNum < 0 Then hNum = 0

        Return CType(hNum, Int16)
    End Function

    ''' <summary>
    ''' Returns False only when the user declines or when dependents exist but TestsSub is empty. An
    ''' exception is reported and the function still returns True.
    ''' </summary>
    Public Function SubstituteTest(ByRef Node As TestShell, Optional ByVal UserConfirmedAlready As Boolean = False) As Boolean
        Try
            ' Event handlers may add keys to this collection before the loop below adds the tests
            ' that report a pending dependency.
            Dim ModulesAffected As Object = New clsCollection()

            'Check to see that all other tests do not have Test to be replaced as a substitution
            RaiseEvent TestActionPending(Node.Key, ModulesAffected)

            For i As Int16 = 0 To CShort(TestListLegacy.Count - 1)
                Try
                    If TestListLegacy.Values.Item(i).TestPtr IsNot Nothing And TestListLegacy.Values.Item(i).Key <> Node.Key Then
                        ' Any result other than False counts as a dependency. A test that throws
                        ' here is skipped without being added.
                        If Not (TestListLegacy.Values.Item(i).TestPtr.TestActionPending(Node.Key) = False) Then
                            ModulesAffected.Add(TestListLegacy.Values.Item(i).Key)
                        End If
                    End If
                Catch
                End Try
            Next

            If ModulesAffected.Count > 0 Then
                ' When UserConfirmedAlready is set, the dialog is skipped and the current TestsSub
                ' is used directly.
                If UserConfirmedAlready = False Then
                    If ofrmConfirmRemovetest Is Nothing OrElse ofrmConfirmRemovetest.IsDisposed Then
                        ofrmConfirmRemovetest = New FrmConfirmRemoveTest()
                    End If
                    ofrmConfirmRemovetest.ModulesAffected = ModulesAffected
                    ofrmConfirmRemovetest.ShowRemove(Node.Key)
                    myshowDialog(CType(ofrmConfirmRemovetest, System.Windows.Forms.Form))
                End If
                ' An empty TestsSub abandons the operation with False, and no dependent is
                ' notified.
                If TestsSub.Count > 0 Then
                    RaiseEvent QuasiTestsUpdated(Node.Key, ModulesAffected, TestsSub)
                    'For all modules affected remove the Test from their Test List
                    For i As Int16 = 1 To CType(ModulesAffected.Count, Int16)
                        Try
                            TestListLegacy(ModulesAffected.Item(i)).TestPtr.QuasiTestsUpdated(Node.Key, TestsSub.Item(i))
                        Catch
                        End Try
                    Next
                Else
                    Return (False)
                End If
            Else
                ' With no dependents only a yes/no question is asked, and only a No answer returns
                ' False.
                If UserConfirmedAlready = False Then
                    Dim ts As String = "Are you sure you want to remove " & Node.TestID & "." & Node.UserName & " ?"
                    If gUserMsgBox(ts, vbYesNo Or MsgBoxStyle.Question, "Quasi 97", 0) = vbNo Then Return (False)
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("SubstituteTest", ex, ErrModID)
        End Try
        Return (True)
    End Function

    '##########################################################################################################
    '' Logs the Excel Grade Format to excel...18003

    <System.Runtime.InteropServices.ComVisible(False)> _
    Private Sub LogExcelGradeFailNET(ByRef TestNet As clsQSTTestNET)
        ' Appends one 11-column row per grade to the "Grade Failures" sheet, starting at the row
        ' that WorkSheetLastRow reports. The header array is written first when RefreshLogHeader
        ' is set. The columns are part ID, head, grade name, test.result name, stat, result value,
        ' operator, limit value, test time, time and date.
        Try
            Dim TestID As String
            Dim tShell As TestShell
            Dim LogArray(0, 10) As Object
            Dim rIndx As Int32
            Dim j As Int16
            Dim k As Int16
            Dim shtObj As Object
            Dim StatusStr As String
            shtObj = ExcelWorkBookEvents.Worksheets.Item("Grade Failures")
            Me._FailGradeEmptyRow = Me.WorkSheetLastRow(shtObj)
            If TestNet.RefreshLogHeader Then
                UTILS.Paste2DinExcel(shtObj, _FailGradeEmptyRow, 1, Me._FailGradeHeaderArray)
                ExcelWorkBookEvents.Worksheets.Item(1).Move(Before:=ExcelWorkBookEvents.Sheets.Item(1))
                Me._FailGradeEmptyRow += 1
            End If


            TestID = TestNet.TestID
            ' A non-Production test logs the grades of its first result. Production is treated as
            ' a sequence, and each enabled test in it is logged instead.
            If TestID <> "Production" Then
                Dim RsltNet As ResultNet = TestNet.colResults(0)
                For k = 0 To CType(RsltNet.Grades.Count - 1, Int16)
                    Dim GradeData As TestGradeType = RsltNet.Grades(k)
                    ' The leading apostrophe makes Excel keep the part ID as text.
                    LogArray(0, 0) = "'" & RsltNet.PartID
                    LogArray(0, 1) = RsltNet.Head
                    LogArray(0, 2) = GradeData.GradeName
                    LogArray(0, 3) = RsltNet.TestName & "." & GradeData.ResName
                    LogArray(0, 4) = GradeData.Stat
                    LogArray(0, 5) = GradeData.ResValue
                    LogArray(0, 6) = GradeData.Oper
                    LogArray(0, 7) = GradeData.Value
                    LogArray(0, 8) = RsltNet.TestTime
                    LogArray(0, 9) = RsltNet.TimeCol
                    LogArray(0, 10) = RsltNet.Datecol
                    ' The row counter advances after every pasted row, so successive grades fill
                    ' consecutive rows.
                    UTILS.Paste2DinExcel(shtObj, Me._FailGradeEmptyRow, 1, LogArray)
                    Me._FailGradeEmptyRow += 1
                Next
            Else
                ' The Production test is cast to clsTestSeqNET so its TestSequence can be walked.
                ' Each enabled entry's shell is looked up by TestKey.
                Dim qSq As clsTestSeqNET = CType(TestNet, clsTestSeqNET)
                For j = 0 To CType(qSq.TestSequence.Count - 1, Int16)
                    If qSq.TestSequence(j).Enable Then
                        tShell = Me.TestListLegacy(qSq.TestSequence(j).TestKey)
                        If tShell.TestPtr.colResults.count > 0 Then
                            ' NETOBJ shells read grades from the ResultNet list. Other shells read
                            ' them from a variant array whose columns map as 0 result name, 1
                            ' value, 2 stat, 3 operator, 4 limit and 5 grade name.
                            If tShell.NETOBJ Then
                                Dim RsltNet As ResultNet = CType(tShell.TestPtr.colresults(0), ResultNet)
                                For k = 0 To CType(RsltNet.Grades.Count - 1, Int16)
                                    Dim GradeData As TestGradeType = RsltNet.Grades(k)
                                    LogArray(0, 0) = "'" & RsltNet.PartID
                                    LogArray(0, 1) = RsltNet.Head
                                    LogArray(0, 3) = RsltNet.TestName & "." & GradeData.ResName
                                    LogArray(0, 8) = RsltNet.TestTime
                                    LogArray(0, 9) = RsltNet.TimeCol
                                    LogArray(0, 10) = RsltNet.Datecol
                                    LogArray(0, 2) = GradeData.GradeName
                                    LogArray(0, 4) = GradeData.Stat
                                    LogArray(0, 5) = GradeData.ResValue
                                    LogArray(0, 6) = GradeData.Oper
                                    LogArray(0, 7) = GradeData.Value
                                    UTILS.Paste2DinExcel(shtObj, Me._FailGradeEmptyRow, 1, LogArray)
                                    Me._FailGradeEmptyRow += 1
                                Next
                            ElseIf tShell.TestPtr.colResults.count > 0 Then
                                Dim s As Result = tShell.TestPtr.colresults(1)
                                Dim GradeData(,) As Object = s.GetVariantArray(s.Grades)
                                For k = 0 To CType(UBound(GradeData), Int16)
                                    ' For these shells the part, head, test name and times come
                                    ' from info row 0 rather than from the result object.
                                    LogArray(0, 0) = "'" & tShell.TestPtr.info(0, TestInfoCol.colPartID)
                                    LogArray(0, 1) = tShell.TestPtr.info(0, TestInfoCol.ColHead)
                                    LogArray(0, 2) = GradeData(k, 5)
                                    LogArray(0, 3) = tShell.TestPtr.info(0, TestInfoCol.colTestName) & "." & GradeData(k, 0)
                                    LogArray(0, 4) = GradeData(k, 2)
                                    LogArray(0, 5) = GradeData(k, 1)
                                    LogArray(0, 6) = GradeData(k, 3)
                                    LogArray(0, 7) = GradeData(k, 4)
                                    LogArray(0, 8) = tShell.TestPtr.info(0, TestInfoCol.colTestTime)
                                    LogArray(0, 9) = tShell.TestPtr.info(0, TestInfoCol.colTimeCol)
                                    LogArray(0, 10) = tShell.TestPtr.info(0, TestInfoCol.colDateCol)
                                    UTILS.Paste2DinExcel(shtObj, Me._FailGradeEmptyRow, 1, LogArray)
                                    Me._FailGradeEmptyRow += 1
                                Next
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ExceptionHandler("LogExcelGradeFailNET", ex, ErrModID)
        End Try
    End Sub

End Class
