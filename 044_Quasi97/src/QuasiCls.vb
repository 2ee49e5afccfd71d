Option Strict Off
Option Explicit On


Imports Quasi97.modMain
Imports System.Runtime.InteropServices
Imports com.solrotix.Q97

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.AutoDual)>
Partial Public Class QuasiCls
    Private Const MAXGRADEFAILURECOLS As Short = 10


    'Database object for connecting to database (User DB)
    Friend DBPtr As OleDb.OleDbConnection
    Friend mvarCurrentHead As Short
    Friend mvarReadBias As Boolean
    Private _SecurityLevel As SecLevel
    Private _AbortTest As Boolean
    Private _AirActuator As Boolean
    Private _Start As Boolean
    Private _FailGradeEmptyRow As Integer
    Dim ExcelWBEAllowClose As Boolean
    Dim ClosingSetupFile As Boolean
    Private LOGEXCELSAVETIMECONST As Integer
    Private EngineeringModeAccessed As Boolean
    Private NormalAirActuatorMinTime As Single
    Private _LastActuatorMoveTime As Single
    Friend ProdMonTest As clsProdMonTest

    '  VERSION 7.0.0
    'The following collections contain all the QST COM tests

    Public dbVersion As Integer 'the setup DB CONTROLS values are from this db version and beyond
    Public CustomLogVector As Integer ' initialized at True Range = 1 to 255.  Once it is initilized it is made zero after first logging so it does not re-enter this routine
    Public CaptureBothChannels As Boolean
    Public DataRefUID As Short
    '=========================================================
    'QST Device Connect Events - the C# Environment Uses Generic Access
    '=========================================================


    ''' <summary>
    ''' Builds the system header and value arrays in the operator's configured order, one header per
    ''' enabled item; sysCols is set to the number of values added.
    ''' </summary>
    Sub CreateSystemLogArraysNew(ByRef SysHdrArray() As String, ByRef SysArray() As Object, ByVal TestStartTime As Date, ByRef sysCols As Short)
        Dim j, i As Integer
        Dim HdrStr As String
        Dim [ParamArray]() As Object = Nothing
        Dim paramnames() As String = Nothing
        Dim hdr As New ArrayList
        Dim data As New ArrayList
        Dim Datastr As String

        'Call to the database and gather any and all required information.

        If OptParams.SelectLoggedResults = False Or OptParams.UseDefaultSystemLogging = True Then
            CreateCompleteSystemLogArrays(SysHdrArray, SysArray, TestStartTime, sysCols)
            Exit Sub
        End If
        ' Both arrays are reset to one element before TimingParams and CustomStress add their
        ' names and values for the fallback lookup below.
        ReDim paramnames(0)
        ReDim [ParamArray](0)
        Call TimingParams.CreateLogArray(paramnames, [ParamArray])
        Call CustomStress.CreateLogArray(paramnames, [ParamArray])
        HdrStr = FileNameNoPath(Me.SetupFileName)
        i = 0
        While i < OptParams.LogFileFormatSystem.Count
            With OptParams.LogFileFormatSystem.Item(i)
                If .Enable = True Then
                    Dim Temp As String = ""
                    'This if statement is only checking AT once per system logging.  Ideally the system logging
                    ' would be done before the test sequence loop. More AT logic should be mived outside the 
                    'test sequence loop but currently we don't have the ability to log outside the loop.
                    If .Label = "" Then
                        Temp = .Result
                    Else
                        Temp = .Label
                    End If
                    hdr.Add(Temp)
                    'Not really sure if all of these things have to be compared everytime?  Maybe
                    'an InfoCols type structure gets built which has everything including the result
                    'and index which is done before the LogResults is called if we decide to exclude


                    Select Case .Result
                        Case "Setup File"
                            data.Add(UserFormat(HdrStr, .eFormat, .Quotes))
                        Case "Date Key"
                            ' Date.FromOADate(0) is the OLE zero date and means no start time was
                            ' passed, so the current time is logged instead.
                            If TestStartTime <> Date.FromOADate(0) Then
                                ' The custom format gives a two-digit day, the current culture's
                                ' abbreviated month name, a four-digit year and a 24-hour time.
                                Datastr = TestStartTime.ToString("dd/MMM/yyyy HH:mm:ss")
                            Else
                                Datastr = Now.ToString("dd/MMM/yyyy HH:mm:ss")
                            End If

                            data.Add(UserFormat(Datastr, .eFormat, .Quotes))
                        Case "ABHV Offset"
                            data.Add(UserFormat(CStr(TConfig(CurHdw.MRChannel)), .eFormat, .Quotes))
                        Case "A"
                            data.Add(UserFormat(CStr(HSAUtils.A_3rd), .eFormat, .Quotes))
                        Case "B"
                            data.Add(UserFormat(CStr(HSAUtils.B_3rd), .eFormat, .Quotes))
                        Case "Tester SN"
                            'SERIAL NUMBER OF PROCESSOR BOARD (REAR CONNECTOR MODULE)
                            data.Add(UserFormat(CurHdw.QSTSerNumber, .eFormat, .Quotes))
                        ' Date is read from the clock at logging time and formatted by CStr for
                        ' the current culture, so it can differ from Date Key.
                        Case "Date"
                            'Do we want the date in here to corespond with the above "Date Key" result?
                            data.Add(UserFormat(CStr(Today) + " " + CStr(TimeOfDay), .eFormat, .Quotes))
                        Case "Grade Params"
                            data.Add(UserFormat(CreateGradeString(), .eFormat, .Quotes))
                        Case "Application Version"
                            data.Add(UserFormat(RunningVersionQuasi97, .eFormat, .Quotes))
                        Case "Part ID"
                            data.Add(UserFormat(SysParams.PartID, .eFormat, .Quotes))
                        ' The system Placeholder repeats its header text as the value, while the
                        ' info Placeholder writes an empty value.
                        Case "Placeholder"
                            data.Add(UserFormat(Temp, .eFormat, .Quotes))
                        Case "DaughterBoard SN"
                            data.Add(UserFormat(HSABuffBrd.DaughterBoardSN, .eFormat, .Quotes))
                        Case "Production Count"
                            data.Add(UserFormat(CStr(HSABuffBrd.ProdCount), .eFormat, .Quotes))
                        Case "Preamp Update"
                            data.Add(UserFormat(CStr(LASTPREAMPDATE), .eFormat, .Quotes))
                        Case "Preamp Revision"
                            data.Add(UserFormat(HSABuffBrd._curPreamp.DLLVersion, .eFormat, .Quotes))
                        Case Else
                            ' Names not handled above are first asked of SysParams; any exception
                            ' from that lookup falls back to the names gathered from TimingParams
                            ' and CustomStress, taking the first exact match.
                            Try
                                data.Add(UserFormat(SysParams.GetRsParameter(.Result), .eFormat, .Quotes))
                            Catch ex As Exception
                                If UBound(paramnames) <> -1 Then
                                    For j = 0 To UBound(paramnames)
                                        If .Result = paramnames(j) Then
                                            data.Add(UserFormat([ParamArray](j).ToString, .eFormat, .Quotes))
                                            Exit For
                                        End If
                                    Next
                                End If
                                If data.Count < hdr.Count Then
                                    data.Add(UserFormat("", .eFormat, .Quotes))
                                End If
                            End Try
                    End Select
                End If
            End With
            i = i + 1
        End While

        SysHdrArray = hdr.ToArray(GetType(String))
        SysArray = data.ToArray()
        ' CShort throws OverflowException above 32767 columns.
        sysCols = CShort(data.Count)

    End Sub

    ''' <summary>
    ''' Builds the info header and value arrays for the result at rsltidx, in the configured order,
    ''' or falls back to complete info logging.
    ''' </summary>
    <ComVisible(False)>
    Public Sub CreateInfoLogArraysNET(ByRef test As clsQSTTestNET, ByRef InfoHdrArray() As String, ByRef InfoArray() As Object, ByRef InfoColumns As Short, ByRef rsltidx As Short)
        Dim col, i As Short
        Dim HdrStr As String
        Dim Datastr As String
        Dim grdidx As Short
        Dim infoArrayValues() As Object = Nothing
        Dim infoArrayNames() As String = Nothing
        Dim SelectLoggedResults As Boolean

        Dim hdr As New ArrayList
        Dim data As New ArrayList

        SelectLoggedResults = OptParams.SelectLoggedResults And Not OptParams.UseDefaultInfoParamLogging
        ' Bit value 16 of MiscOptions forces complete info logging for every test except the one
        ' with TestID "Production", even when the operator selected columns.
        If CBool(OptParams.MiscOptions And Options.eMiscOptions.LogSelectiveInProductionOnly) And test.TestID <> "Production" Then SelectLoggedResults = False
        If SelectLoggedResults = False Then
            CreateCompleteInfoLogArraysNET(test, InfoHdrArray, InfoArray, InfoColumns, rsltidx)
            ' Bit value 128 of MiscOptions appends the system columns to the info row, so this
            ' must be checked on the complete path as well as after the selected path.
            If CBool(modMain.OptParams.MiscOptions And Options.eMiscOptions.LogSysOnResRow) Then
                AppendSysDataToInfo(InfoHdrArray, InfoArray, InfoColumns)

            End If
            Exit Sub
        End If
        HdrStr = FileNameNoPath(Me.SetupFileName)
        ' A negative head number is clamped to 0, so such results use row 0 of hdSelect and log 0
        ' in the Channel column.
        grdidx = test.colResults(rsltidx).HeadNumber
        If grdidx < 0 Then grdidx = 0
        'This code builds the Grade Failure string to include when the grading fails
        Dim GradeFailStr As String = ""
        Dim GradeMeasStr As String = ""
        ' The grade failure and measured strings are fetched once per result, before the loop, and
        ' reused for their columns.
        test.colResults(rsltidx).GetGradeFailStr(GradeFailStr, GradeMeasStr)

        'This retreives the parameters associated with this result
        test.colResults(rsltidx).InfoArrayFormat(infoArrayNames, infoArrayValues)

        ' i starts at -1 and is incremented at the top of the loop so it runs 0 to Count - 1;
        ' moving the increment below the With would skip item 0 and read one past the end.
        i = -1
        While i < (OptParams.LogFileFormatInfo.Count - 1)
            i = i + 1
            With OptParams.LogFileFormatInfo(i)
                If .Enable = True Then
                    If .Label <> "" Then
                        hdr.Add(.Label)
                    Else
                        hdr.Add(.Result)
                    End If
                    Select Case .Result
                        Case "CAL: Res Offs"
                            'CAL: Res Offs
                            data.Add(UserFormat(CStr(ChanMan.DCChannel.ResOffset(CShort(OptParams.hdSelect(grdidx, Options.HDSelEnum.HDChanNum)))), .eFormat, .Quotes))
                        Case "CAL: V Offs"
                            'CAL: V Offs
                            data.Add(UserFormat(CStr(TConfig(CShort(OptParams.hdSelect(grdidx, Options.HDSelEnum.HDChanNum)))), .eFormat, .Quotes))
                        Case "Date Key"
                            ' Only a clsTestSeqNET carries a sequence start time; any other test
                            ' logs the current time, so its Date Key can differ between rows.
                            Dim HSATest As clsTestSeqNET = TryCast(test, clsTestSeqNET)
                            If HSATest IsNot Nothing Then
                                Datastr = HSATest.TestStartTime.ToString("dd/MMM/yyyy HH:mm:ss")
                            Else
                                Datastr = Now.ToString("dd/MMM/yyyy HH:mm:ss")
                            End If
                            data.Add(UserFormat(Datastr, .eFormat, .Quotes))
                        Case "Head Timestamp"
                            'Since we are now capturing data every test.  It now makes since to capture the
                            ' data each test.  This will allow you to compare physical data taken at different times
                            'on the HSA.
                            Datastr = test.colResults(rsltidx).Datecol + " " + test.colResults(rsltidx).TimeCol
                            data.Add(UserFormat(Datastr, .eFormat, .Quotes))
                        Case "HSA Grade"
                            ' Non-sequence tests get an empty, unformatted grade so the column
                            ' still exists.
                            Dim tmpTest As clsTestSeqNET = TryCast(test, clsTestSeqNET)
                            If tmpTest IsNot Nothing Then
                                data.Add(UserFormat(tmpTest.HSAGrade, .eFormat, .Quotes))
                            Else
                                data.Add("")
                            End If
                        Case "Setup File"
                            data.Add(UserFormat(HdrStr, .eFormat, .Quotes))
                        Case "Placeholder"
                            data.Add(UserFormat("", .eFormat, .Quotes))
                        Case "Tester SN"
                            'SERIAL NUMBER OF PROCESSOR BOARD (REAR CONNECTOR MODULE)
                            data.Add(UserFormat(CurHdw.QSTSerNumber, .eFormat, .Quotes))
                        Case "Channel"
                            data.Add(UserFormat(CStr(grdidx), .eFormat, .Quotes))

                        ' Grade Failures and Grade Measured are added raw, so the column's eFormat
                        ' and Quotes settings are not applied to them.
                        Case "Grade Failures"
                            'Grade Failures
                            data.Add(GradeFailStr)

                        Case "Grade Measured"
                            'Grade Measured
                            data.Add(GradeMeasStr)

                        Case Else

                            Dim l As Short = UBound(infoArrayNames)
                            col = 0
                            While col <= l
                                If infoArrayNames(col) = .Result Then
                                    Datastr = CStr(infoArrayValues(col))
                                    ' CR and LF are stripped so a multi-line value cannot break
                                    ' one result across several log lines.
                                    Datastr = Datastr.Replace(vbCr, "")
                                    Datastr = Datastr.Replace(vbLf, "")
                                    data.Add(UserFormat(Datastr, .eFormat, .Quotes))
                                    Exit While
                                End If
                                col = CShort(col + 1)
                            End While
                            ' col only passes UBound when no name matched, because Exit While
                            ' leaves col at the match index; the empty formatted value keeps this
                            ' column in line with its header.
                            If col > UBound(infoArrayNames) Then
                                data.Add(UserFormat("", .eFormat, .Quotes))
                            End If
                    End Select
                End If
            End With
        End While
        InfoHdrArray = hdr.ToArray(GetType(String))
        InfoArray = data.ToArray()
        InfoColumns = CShort(data.Count)
        If CBool(modMain.OptParams.MiscOptions And Options.eMiscOptions.LogSysOnResRow) Then
            AppendSysDataToInfo(InfoHdrArray, InfoArray, InfoColumns)
        End If
    End Sub

    ''' <summary>
    ''' Only the complete path assigns anything here; when selection is active, the arrays and
    ''' ParColumns keep whatever the caller passed in.
    ''' </summary>
    <ComVisible(False)>
    Public Sub CreateParameterLogArraysNET(ByRef test As clsQSTTestNET, ByRef ParHdrArray() As String, ByRef ParArray() As Object, ByRef rsltidx As Short, ByRef ParColumns As Short)
        Dim SelectLoggedResults As Boolean

        SelectLoggedResults = OptParams.SelectLoggedResults And Not OptParams.UseDefaultInfoParamLogging
        If CBool(OptParams.MiscOptions And Options.eMiscOptions.LogSelectiveInProductionOnly) And test.TestID <> "Production" Then SelectLoggedResults = False
        If SelectLoggedResults = False Then
            CreateCompleteParameterLogArraysNET(test, ParHdrArray, ParArray, rsltidx, 0)
            ' The column count is taken from the header array returned by the complete builder.
            ParColumns = CShort(ParHdrArray.Length)
        End If
    End Sub

End Class
