' Module-wide state and helper routines for the wafer prober application: it holds the shared form
' instances, the prober, tester, video and wafer-description objects, configuration flags, and the
' utilities that other forms and classes call. When the QST host object is present, messages and
' errors are shown through it; otherwise they use local WinForms message boxes. Logging appends
' lines to text files under AppDataPath, so GetAppDataPath must run before any logging, INI
' conversion or InitializeTester call. Without it, those paths resolve relative to the working
' directory. Other helpers parse the fixed-width probe-card alignment reply, tokenize delimited
' strings, look up a wafer in the CSV list file and check a dynamic map path before handing it to
' objWaferDesc.
Option Strict Off
Option Explicit On
Imports System.IO
Imports LorsaTro

Module ModMain

    Public BoardIndex As Short
    Public SecondaryAddress As Short
    ''' <summary>
    ''' These form instances are created once, when the module is first touched. GShowForm replaces
    ''' any of them that have been disposed after the user closed them, so callers should show them
    ''' through GShowForm rather than calling Show directly.
    ''' </summary>
    Public gFrmWaferSM As New frmWaferSliderMap
    Public gFrmWaferSetup As New frmWaferSetup
    Public gFrmWaferDescr As New frmWaferDescription
    Public gfrmProbeCard As New FrmProbeCard
    Public gfrmPCAlign As New frmProbeCardAlign
    Public gfrmTesterOpt As New frmTesterOptions
    Public gFrmProberInterface As New FrmProberInterface
    Public gFrmDiag As New frmDiagnostics
    Public blnPerformIndexClear As Boolean = False
    Public DynamicInBlocks As Boolean = False
    Public SuppressTemp As Boolean = false
    Public BlockNameList As Boolean = False
    Public DynamicEnabled As Boolean
    Public WaferList As string = ""
    Public objProber As New clsTELProber
    Public objVideo As New clsVideo
    Public Const Manufacturer As string = "Northwind Metrology"
    Public objWaferDesc As New clsWaferDesc
    Public objTester As New clsTester
    Public Device As Short
    Public FoundDevices() As Short
    Public SuppressPerm As Boolean
    Public DelayAfterGpibWrite As Boolean
    Public DelayAfterGpibWritems As single
    Private Const ErrModId As String = "modMain: "
    Public gStrFunc as object
    Public gTimer as object
    Public gDbaseFunc As Object
    Public tmpString As String
    Public AllAbort As Boolean
    Public clsDriverInitialized As Boolean
    Public clsDriverInstanceCounter As Short
    Public NeedToMove As Boolean
    Public GStartNextBlock As Boolean
    ''' <summary>
    ''' TurnOnOffLedPower reads ChkBxCameraLed through this reference, so it must be assigned before
    ''' the LED helper runs.
    ''' </summary>
    Public gfrmMain As frmMain              ' Used for referencing Main form's controls from other modules/classes
    Public LogMyEvents As new Collection()
    Public BlnLogGPIBErrors as Boolean
    Public BlnLogProbeErrors as Boolean
    Public BlnLogErrors As Boolean

    Public AppDataPath As string = ""

    ' checkpoint delay parameters
    ' bnCheckFix is delay flag for checkpoint fix.
    Public BlnCheckFix1 As Boolean
    Public BlnCheckFix2 As Boolean
    Public BlnCheckFix3 As Boolean
    Public BlnCheckFix4 As Boolean
    Public CheckFix1Time As Single
    ''' <summary>
    ''' Unlike the other CheckFix times, this is typed as the NI-488.2 TimeoutValue enumeration, so
    ''' it holds one of that library's timeout settings rather than a free number.
    ''' </summary>
    Public CheckFix2Time As NationalInstruments.NI4882.TimeoutValue
    Public CheckFix3Time As Single
    Public CheckFix4Time As Single

    'TEL ProbeCard Alignment structure
    Private Enum ProbeAlignBits
       DeviceName_Size = 16
       DeviceName_Loc = 1
       IndexSizeX_Size = 8
       IndexSizeX_Loc = 17
       IndexSizeY_Size = 8
       IndexSizeY_Loc = 25
       FlatOrientationAngle_Size = 3
       FlatOrientationAngle_Loc = 33
       ProbeTipOffsetLimitFromPadEdge_Size = 2
       ProbeTipOffsetLimitFromPadEdge_Loc = 36
       ProbeTipOffsetLimitFromPadCenter_Size = 2
       ProbeTipOffsetLimitFromPadCenter_Loc = 38
       ProbeTipHeightVariation_Size = 2
       ProbeTipHeightVariation_Loc = 40
       CardCenterX_Size = 8
       CardCenterX_Loc = 42
       CardCenterY_Size = 8
       CardCenterY_Loc = 50
       ProbeTipContactHeight_Size = 5
       ProbeTipContactHeight_Loc = 58
       WaferThickness_Size = 5
       WaferThickness_Loc = 63
       CardAngle_Size = 8
       CardAngle_Loc = 68
       MeasuredItems_Size = 4
       MeasuredItems_Loc = 76
       MaxSiteNum_Size = 3
       MaxSiteNum_Loc = 80
       MaxPadNum_Size = 4
       MaxPadNum_Loc = 83
       ProbeTipMeasuredYear_Size = 2
       ProbeTipMeasuredYear_Loc = 87
       ProbeTipMeasuredMonth_Size = 2
       ProbeTipMeasuredMonth_Loc = 89
       ProbeTipMeasuredDay_Size = 2
       ProbeTipMeasuredDay_Loc = 91
       ProbeTipMeasuredHour_Size = 2
       ProbeTipMeasuredHour_Loc = 93
       ProbeTipMeasuredMinute_Size = 2
       ProbeTipMeasuredMinute_Loc = 95
       ProbeTipMeasuredSecond_Size = 2
       ProbeTipMeasuredSecond_Loc = 97
    End Enum

    ''' <summary>
    ''' Each field holds three strings: VBFixedArray(2) gives an upper bound of 2, so the indices
    ''' run 0 to 2.
    ''' </summary>
    Public Structure DeviceParametersResult
       <VBFixedArray(2)> Dim WaferName() As String
       <VBFixedArray(2)> Dim WaferSize() As String
       <VBFixedArray(2)> Dim FlatOrientationAngle() As String
       <VBFixedArray(2)> Dim XIndexSize() As String
       <VBFixedArray(2)> Dim YIndexSize() As String
       <VBFixedArray(2)> Dim Overdrive() As String
       <VBFixedArray(2)> Dim EdgeCorrect() As String
       <VBFixedArray(2)> Dim ConsecutiveFailMode() As String
       <VBFixedArray(2)> Dim ConsecutiveFailCount() As String
       <VBFixedArray(2)> Dim ConsecutiveFailSkip() As String
       <VBFixedArray(2)> Dim PreSetX() As String
       <VBFixedArray(2)> Dim PreSetY() As String
       <VBFixedArray(2)> Dim Dummy1() As String
       <VBFixedArray(2)> Dim MultiTestingYesNo() As String
       <VBFixedArray(2)> Dim MultiTestingMode() As String
       <VBFixedArray(2)> Dim MultiTestingLocation() As String
       <VBFixedArray(2)> Dim MultiTestingMultiDie() As String
       <VBFixedArray(2)> Dim Dummy2() As String
       ''' <summary>
       ''' A structure's arrays start as Nothing, so Initialize must be called on an instance such
       ''' as DevParamList before any element is indexed.
       ''' </summary>
       Public Sub Initialize()
          ReDim WaferName(2)
          ReDim WaferSize(2)
          ReDim FlatOrientationAngle(2)
          ReDim XIndexSize(2)
          ReDim YIndexSize(2)
          ReDim Overdrive(2)
          ReDim EdgeCorrect(2)
          ReDim ConsecutiveFailMode(2)
          ReDim ConsecutiveFailCount(2)
          ReDim ConsecutiveFailSkip(2)
          ReDim PreSetX(2)
          ReDim PreSetY(2)
          ReDim Dummy1(2)
          ReDim MultiTestingYesNo(2)
          ReDim MultiTestingMode(2)
          ReDim MultiTestingLocation(2)
          ReDim MultiTestingMultiDie(2)
          ReDim Dummy2(2)
       End Sub
    End Structure
    Public DevParamList As DeviceParametersResult
    Public PCardAlignRslt As clsTELProber.ProbeCardAlignResult

    ''' <summary>
    ''' GetGradePurposeNumber returns these values for fail and neutral cases. Pass grades are
    ''' offset by 2 so they land at or above usergrade.
    ''' </summary>
    Public Enum PurposeEnum As Short
       Inputonly = 0
       FailHead = 1
       usergrade = 2
    End Enum

    Public GlobeErrorLogString As String = ""
    Public BadDymapFlag As Boolean = False
    Public AppStarted As boolean
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG2XBARG3 As Short = 8

    ''' <summary>
    ''' This is Nothing when running without the host. ExceptionHandler and gUserMSGBox fall back to
    ''' local boxes in that case, but GetGradePurposeNumber and TurnOnOffLedPower dereference it
    ''' directly.
    ''' </summary>
    Public QST As Quasi97.Application
    Public StartInProgress as boolean
    Public FrontEndBoard
    Public IgnoreQSTEvents As Boolean
    Public SuppressTempMsg as Boolean
    Public gOneSliderMode As Boolean
    Public SuppressAlignAtTempMsg As Boolean
    Public simulation as boolean

    Public ProbeAfterMove As Boolean = True

    Public Sub GetAppDataPath()
        ' No trailing separator is added, so callers append their own "\" or "/" before a file
        ' name. Windows accepts both forms.
        AppDataPath =  Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Northwind Metrology\TELWafer"
    End Sub

    ''' <summary>
    ''' Shows the source tag in brackets, then the exception message and its stack trace, routed
    ''' through the host's message box when QST exists.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal errsource As String, ByVal ex As System.Exception, ByVal errmodid As String)
        If QST IsNot Nothing Then
            QST.UserMsgBox("[" & errsource & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ex.Source, 0)
        Else
            MessageBox.Show("[" & errsource & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, ex.Source, MessageBoxButtons.OK)
        End If
    End Sub


    Public Sub ConvertINItoXML(lAppDataPath As String, fNameNoExtension As String)
        Dim sFullPath As String         'Full patch to INI file
        Dim dFullPath As String         'Full path to XML

        sFullPath = lAppDataPath & "\" & fNameNoExtension & ".ini"
        dFullPath = lAppDataPath & "\" & fNameNoExtension & ".xml"

        ' This is a one-time migration: the XML is written only while the INI exists and the XML
        ' does not, so an existing XML file is never overwritten.
        If File.Exists(sFullPath) And Not File.Exists(dFullPath) Then
            INI2XML.Convert(sFullPath, dFullPath)
        End If
    End Sub

    ''' <summary>
    ''' frmPTr is ByRef so the caller's global variable is replaced with a fresh instance when the
    ''' old form was disposed by closing. Activator needs T to have a parameterless constructor.
    ''' </summary>
    Public Sub GShowForm(Of T As System.Windows.Forms.Form)(ByRef frmPTr As T)
        If frmPTr.IsDisposed Then
            frmPTr = Activator.CreateInstance(GetType(T))
        End If
        frmPTr.Show()
        frmPTr.BringToFront()
        frmPTr.Select()
    End Sub

    Public Sub InitializeTester()
        Dim MsgBoxReturn As MsgBoxResult
        Try
            If objTester.RestoreParameters = True Then ' currently just used to restore the Wafer Setup File

                Dim Exist As Boolean = False
                ' If the file exists on the first pass, MsgBoxReturn keeps its default value and
                ' the loop ends. Retry re-checks the same path. Cancel substitutes generic.mdb
                ' under AppDataPath and leaves the loop without checking that file.
                Do
                    If System.IO.File.Exists(objTester.WaferSetupFile) = False Then
                        MsgBoxReturn = gUserMSGBox("Wafer Setup File: " & objTester.WaferSetupFile & " Does not exist", MsgBoxStyle.RetryCancel, "Database Load Error")
                        If MsgBoxReturn = MsgBoxResult.Cancel Then
                            objTester.WaferSetupFile = AppDataPath & "\generic.mdb"
                        End If
                    Else
                        Exist = True
                    End If
                Loop While MsgBoxReturn = MsgBoxResult.Retry And Exist = False

                ' Restore Wafer Descriptions
                objWaferDesc.SetDBase(objTester.WaferSetupFile)
                objWaferDesc.RestoreParameters(-1)
            End If

            ' The buzzer alert is raised only when the host is present and the light-pole option
            ' is on. QSTHardware is read only inside the nested If, after QST has been tested.
            If QST IsNot Nothing And objTester.UseProberLightPoleToAlert Then
                If QST.QSTHardware.PowerOn = False Then
                    objProber.AlarmBuzzer("Tester Power is Off", Nothing)
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("InitializeTester", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the button pressed so callers can branch on it, as InitializeTester does with Retry
    ''' and Cancel.
    ''' </summary>
    Public Function gUserMSGBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "TELWafer") As MsgBoxResult
        If QST Is Nothing Then
            gUserMSGBox = MsgBox(Prompt, style, title)
        Else
            gUserMSGBox = QST.UserMsgBox(Prompt, style, title, 0)
        End If
    End Function

    Public Function ProcessStringStripLeftnRight(ByRef StrtoProcess As String, ByRef LeftString As String, ByRef rightstring As String) As String
        Dim TmpStr As String = ""

        'see if the leftstring exists, and if it does remove it
        TmpStr = Trim(StrtoProcess)
        ' Trimming never lengthens the string, so this length test passes for any input. In
        ' effect, only an all-blank input returns an empty string.
        If TmpStr <> "" And Len(TmpStr) <= (Len(StrtoProcess) + Len(LeftString) + Len(rightstring)) Then

                'see if the right string exists, and if it does remove it
                If (Len(TmpStr) - Len(rightstring)) > 0 Then
                    ' Strips by length only, without checking that the text actually matches. For
                    ' example, "[abc]" with "[" and "]" becomes "[abc" here and then "abc" after
                    ' the left cut below.
                    TmpStr = Left(TmpStr, Len(TmpStr) - Len(rightstring))
                End If
            'remove the left string
            If TmpStr <> "" Then
                TmpStr = Right(TmpStr, Len(TmpStr) - Len(LeftString))
            End If
        Else
            TmpStr = ""
        End If
        ProcessStringStripLeftnRight = TmpStr
    End Function

    ''' <summary>
    ''' Reads the first result object of the host test sequencer. With no result it returns 0. With
    ''' pass entries it returns the first entry plus 2, so pass code 1 gives 3. With only fail
    ''' entries it returns FailHead (1), and with neither list populated it returns usergrade (2).
    ''' Any exception is shown and yields 0.
    ''' </summary>
    Public Function GetGradePurposeNumber(ByRef Grade As String) As Short
        Try

            Dim results As Quasi97.ResultNet = CType(QST.TestSequencer, Quasi97.clsLegacyInterface).TestObjNet.colResults.Item(0)

            If results Is Nothing Then
               Return 0
            End If
            If results.PASSLIST.Count > 0 Then
                Return results.PASSLIST.Item(0) + 2
            ElseIf results.PASSLIST.Count = 0 And results.FAILLIST.Count > 0 Then
                'something is wrong cause if we are hard failing then we shouldn't be in test
                Return PurposeEnum.FailHead
            Else
                Return PurposeEnum.usergrade
            End If
        Catch ex As Exception
            ExceptionHandler("GetGradePurposeNumber", ex, ErrModId)
            Return 0
        End Try
    End Function

    Public Sub RefreshMapCombo(ByRef cmbMapNumber As ComboBox)
        Dim i As Short
        Dim ListNum As Short

        cmbMapNumber.Items.Clear()
        ' Items are added in MapCrossRefXAR order, so the list index equals the collection index.
        ' If several entries share the tester's map number, the last one wins. If none matches,
        ' ListNum stays 0 and the first item is selected.
        For i = 0 To objWaferDesc.MapCrossRefXAR.Count - 1
            cmbMapNumber.Items.Add(objWaferDesc.MapCrossRefXAR.Item(i).MapName)  ' Ref. Member name "MapName"
            If objWaferDesc.MapCrossRefXAR.Item(i).MapNumber = objTester.WaferMapNumber Then
                ListNum = i
            End If
        Next i
        cmbMapNumber.SelectedIndex = ListNum

    End Sub

    ''' <summary>
    ''' Appends one line and creates the file if it is missing. Write failures are shown through
    ''' ExceptionHandler instead of being thrown to the caller.
    ''' </summary>
    Public Sub LogGPIBErrors(ByVal logstr As String)
        Dim PathName As String
        Try
            PathName = AppDataPath & "/GPIBErrorLog.txt"
            Using sw As New StreamWriter(PathName, True)
                sw.WriteLine(logstr)
            End Using
        Catch ex As Exception
            ExceptionHandler("LogGPIBErrors", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Same append behaviour as LogGPIBErrors, but the line goes to the prober error log file.
    ''' </summary>
    Public Sub LogProbeErrors(ByVal logstr As string)
        Dim PathName As String
        PathName = AppDataPath & "/ProberErrorLog.txt"
        Try
            Using sw As New StreamWriter(PathName, True)
                sw.WriteLine(logstr)
            End Using
        Catch ex As Exception
            ExceptionHandler("LogProbeErrors", ex, ErrModId)
        End Try
    End Sub


    ''' <summary>
    ''' In multi-line mode the text is split on EndLineText and each piece is written on its own
    ''' line. For example, "a|b" with "|" produces two lines, "a" and "b". Without a separator, or
    ''' in single-line mode, the text is written as one line.
    ''' </summary>
    Public Sub LogErrors(ByRef logstr As String, Optional ByRef LogMultiLines As Boolean = False, Optional ByRef EndLineText As String = "")
        Dim strArray As String()
        Dim i As Integer
        Dim PathName As String
        'Open the file and its ok if it doesn't exist yet(created automatically and appended)
        PathName = AppDataPath & "/ErrorLog.txt"
        Try
            Using sw As New StreamWriter(PathName, True)
                If Not LogMultiLines Then
                    sw.WriteLine(logstr)
                Else
                    If IsNothing(EndLineText) Or EndLineText = "" Then
                        sw.WriteLine(logstr)
                    Else
                        strArray = Split(logstr, EndLineText)
                        ' UBound is nonzero only when the separator occurred at least once, so
                        ' this test is true exactly when the split produced more than one piece.
                        If UBound(strArray) Then
                            For i = 0 To UBound(strArray)
                                sw.WriteLine(strArray(i))
                            Next
                        Else
                            sw.WriteLine(logstr)
                        End If
                    End If
                End If
            End Using
        Catch ex As Exception
            ExceptionHandler("LogErrors", ex, ErrModId)
        End Try
    End Sub
    ''' <summary>
    ''' Pcard is a structure passed ByRef, so the caller's copy is filled in. Option Strict Off
    ''' converts each substring to the field's type implicitly. The divisions rescale fixed-point
    ''' text: "00001234"/10 gives 123.4, and the card angle "00012345"/100000 gives 0.12345. A reply
    ''' shorter than 98 characters yields truncated or empty fields, and a conversion error
    ''' propagates to the caller.
    ''' </summary>
    Public Sub GetProbeCardAllignInfo(ByRef BitString As String, ByRef Pcard As clsTELProber.ProbeCardAlignResult)
        'Read up ProbeCardAllign-relate parameters 

        Pcard.DeviceName = Mid$(BitString,1,16)
        Pcard.IndexSizeX = Mid$(BitString,17,8)/10
        Pcard.IndexSizeY = Mid$(BitString,25,8)/10
        Pcard.FlatOrientationAngle = Mid$(BitString,33,3)
        Pcard.ProbeTipOffsetLimitFromPadEdge = Mid$(BitString,36,2)
        Pcard.ProbeTipOffsetLimitFromPadCenter = Mid$(BitString,38,2)
        Pcard.ProbeTipHeightVariation = Mid$(BitString,40,2)

        Pcard.CardCenterX = Mid$(BitString,42,8)/10
        Pcard.CardCenterY = Mid$(BitString,50,8)/10
        Pcard.ProbeTipContactHeight = Mid$(BitString,58,5)
        Pcard.WaferThickness = Mid$(BitString,63,5)
        Pcard.CardAngle = Mid$(BitString,68,8)/100000
        Pcard.MeasuredItems = Mid$(BitString,76,4)
        Pcard.MaxSiteNum = Mid$(BitString,80,3)
        Pcard.MaxPadNum = Mid$(BitString,83,4)
        Pcard.ProbeTipMeasuredYear = Mid$(BitString,87,2)
        Pcard.ProbeTipMeasuredMonth = Mid$(BitString,89,2)
        Pcard.ProbeTipMeasuredDay = Mid$(BitString,91,2)
        Pcard.ProbeTipMeasuredHour = Mid$(BitString,93,2)
        Pcard.ProbeTipMeasuredMinute = Mid$(BitString,95,2)
        Pcard.ProbeTipMeasuredSecond = Mid$(BitString,97,2)

    End Sub
    ''' <summary>
    ''' Performs a depth-first, pre-order search: a node is tested before its children, and an
    ''' earlier sibling's whole subtree is searched before later siblings. The first node whose Name
    ''' matches is returned, or Nothing if none does.
    ''' </summary>
    Public Function LookupNodeRec(ByVal tn As TreeNodeCollection, ByVal nodeName As String) As TreeNode
        Dim foundTn As TreeNode

        For Each current_tn As TreeNode In tn
            If current_tn.Name = nodeName Then

                Return current_tn
            End If

            If current_tn.Nodes.Count > 0 Then
                foundTn = LookupNodeRec(current_tn.Nodes, nodeName)
                If Not foundTn Is Nothing Then

                    Return foundTn
                End If
            End If

        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Only the first character of sDelim is used, and an empty delimiter means a space. For
    ''' example, "A,B,C" with "," returns "A" and leaves "B,C" in sLine. Without a delimiter the
    ''' whole line is returned and sLine becomes empty. Positions are held in Short, so lines longer
    ''' than 32767 characters overflow.
    ''' </summary>
    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim lngA As Short, lngWordStart As Short, sLeft As String, sRight As String, s_delim As String
        If sDelim = "" Then s_delim = " " Else s_delim = Left(sDelim, 1)
        lngWordStart = InStr(sLine, s_delim)
        If lngWordStart Then
            ' get remainder of line after word and delimiter
            sLeft = Left(sLine, lngWordStart - 1)
            sRight = Right(sLine, Len(sLine) - lngWordStart)
        Else
            ' if no more delimiters on line
            sLeft = sLine
            sRight = ""
        End If
        sLine = sRight
        ParseNext = sLeft
    End Function
    ''' <summary>
    ''' The first InStr only checks that a delimiter exists. The backward loop then finds the last
    ''' one. For example, "A,B,C" returns "A,B" and leaves "C" in sLine.
    ''' </summary>
    Public Function ParseLast(ByRef sLine As String, ByRef sDelim As String) As String
        Dim lngA As Short, lngWordStart As Short, sLeft As String, sRight As String, s_delim As String
        If sDelim = "" Then s_delim = " " Else s_delim = Left(sDelim, 1)
        lngWordStart = InStr(sLine, s_delim)
        If lngWordStart Then
            For lngA = Len(sLine) To 1 Step -1
                If Mid(sLine, lngA, 1) = s_delim Then
                    lngWordStart = lngA
                    Exit For
                End If
            Next
            ' get remainder of line after word and delimiter
            sLeft = Left(sLine, lngWordStart - 1)
            sRight = Right(sLine, Len(sLine) - lngWordStart)
        Else
            ' if no more delimiters on line
            sLeft = sLine
            sRight = ""
        End If
        sLine = sRight
        ParseLast = sLeft
    End Function
    ''' <summary>
    ''' Accepts a multi-character delimiter, and the remainder keeps the delimiter at its start. For
    ''' example, "ab::cd" with "::" returns "ab" and leaves "::cd", so the caller must strip it.
    ''' Unlike ParseNext, a line without the delimiter returns "" and sLine is left unchanged.
    ''' </summary>
    Public Function ParseNextString(ByRef sLine As String, ByVal sDelim As String) As String
        Dim lngA As Short, lngWordStart As Short, sLeft As String, sRight As String, lngDelimLen As Short
        lngDelimLen = Len(sDelim)
        ' get position of start of word
        lngWordStart = InStr(sLine, sDelim)
        If lngWordStart Then
            ' get remainder of line after word and delimiter
            sLeft = Left(sLine, lngWordStart - 1)
            sRight = Right(sLine, Len(sLine) - (lngWordStart - 1))
        Else
            ' if no more delimiters on line
            sLeft = ""
            sRight = sLine
        End If
        sLine = sRight
        ParseNextString = sLeft
    End Function

    Public Function ArrayIndexValid2D(ByVal TargArray As Array, ByVal row As Integer, ByVal col As Integer) As Boolean
        If TargArray Is Nothing Then Return False
        ' AndAlso stops at the first failing test, and the check assumes zero lower bounds in both
        ' dimensions.
        Return row >= 0 AndAlso col >= 0 AndAlso row <= UBound(TargArray, 1) AndAlso _
        col <= UBound(TargArray, 2)
    End Function

    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        Dim dgvType As Type = dgv.[GetType]()
        ' DoubleBuffered is a protected member of Control, so it can only be reached through
        ' reflection with the NonPublic and Instance flags. Turning it on reduces flicker when the
        ' grid repaints.
        Dim pi As Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub

    Public Function ProberFind(ByVal addr As NationalInstruments.NI4882.Address) As Int64
        Return 0
    End Function

    'Global/Module level functions.
    Public Sub DelaymS(ByVal Delayms As Double)
        Dim curr As Double
        Dim start As Double
        Dim Delay As Single
        Delay = 1000
        Stopwatch.StartNew()
        ' This busy-waits on the high-resolution counter, converting milliseconds to ticks as
        ' Delayms × Frequency / 1000. For example, 5 ms at 10,000,000 ticks per second waits
        ' 50,000 ticks. It occupies the calling thread for the whole delay, so the UI does not
        ' repaint meanwhile.
        start = Stopwatch.GetTimestamp
        Do
            curr = Stopwatch.GetTimestamp - start
        Loop Until curr >= Delayms * Stopwatch.Frequency / Delay
    End Sub
    Public Sub TurnOnOffLedPower(ByVal TurnOff As boolean)
        ' Both branches write register 6 under mask 2048, setting those bits to 2048 or clearing
        ' them to 0, then swap the checkbox image. Only the turn-on write catches its exception,
        ' so a failure when turning off propagates to the caller.
        If TurnOff = True Then
            QST.Hardware.SetRegBits(6,2048,2048)
            gfrmMain.ChkBxCameraLed.Image = My.Resources.Lightoff
        Else
            Try
                ' power now comes from tester
                QST.Hardware.SetRegBits(6,2048,0)
            Catch ex as Exception
                ExceptionHandler("TurnOffLEDPower", ex, ErrModId)
            End try
            gfrmMain.ChkBxCameraLed.Image = My.Resources.Lighton
        End If
    End Sub

    ''' <summary>
    ''' Appends to the same ErrorLog.txt that LogErrors uses, wrapped in timestamped banner lines. A
    ''' VB Collection is 1-based, hence the loop from 1 to Count.
    ''' </summary>
    Public Sub SaveFile(ByVal mData As Collection)
        Try
            Dim Pathname As String = AppDataPath & "/ErrorLog.txt"
            Using Sw As New StreamWriter(Pathname, True)
                Sw.WriteLine("********setFeducial********" & ControlChars.CrLf & Now())
                For index As Long = 1 To mData.Count()
                    Sw.WriteLine(mData.Item(index).ToString())
                Next
                Sw.WriteLine("********setFeducial-log done********")
            End Using
        Catch ex As Exception
            ExceptionHandler("SaveFile", ex, ErrModId)
        End try
    End Sub

    Public WarnedOperator As Boolean = False

    ''' <summary>
    ''' WaferList names a CSV file where each row holds the wafer ID first and the dynamic map
    ''' second. The match is exact and case-sensitive, and the first matching row sets dyMap. If the
    ''' file is missing, the result is False and dyMap is left untouched.
    ''' </summary>
    Public Function WaferInListFile(waferID As String, ByRef dyMap As String) As Boolean

        If Not System.IO.File.Exists(WaferList) Then Return False
        Dim MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(WaferList)
        MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
        MyReader.SetDelimiters(",")
        Do Until MyReader.EndOfData
            Try
                ' A malformed row, such as one with a single field, throws inside the Try. It is
                ' reported and skipped, and reading continues with the next row.
                Dim currentRow As String() = MyReader.ReadFields()
                If waferID = currentRow(0) Then
                    dyMap = currentRow(1)
                    MyReader.Close()
                    MyReader.Dispose()
                    Return True
                End If
            Catch ex As Exception
                ExceptionHandler("WaferInListFile", ex, ErrModId)
            End Try
        Loop
        MyReader.Close()
        MyReader.Dispose()
        Return False

    End Function
    Public DisplayingDynamic As Boolean = False
    Public NeedRestoreDefault As Boolean = False
    Public DymapLoadedShowDefault As Boolean = False
    Public ViewingDynamic As Boolean = False
    ''' <summary>
    ''' A missing file only triggers the warning and returns, so objWaferDesc.BackupMap is called
    ''' only for a path that existed when it was checked.
    ''' </summary>
    Public Sub CheckPathUpdateMap(ByVal path As String)
        Try
            If Not IO.File.Exists(path) Then
                Dim msg As String = "[Dynamic Device Selection] The path to the dynamic map file: " & Environment.NewLine & _
                path & Environment.NewLine & _
                "is invalid or does not exist. Please verify the path to the dynamic map file. The default die map will be used instead."
                Dim title As String = "TELWafer"
                Dim style As MsgBoxStyle = MsgBoxStyle.OkOnly
                gUserMSGBox(msg, style, title)
                Exit Sub
            End If
            If IO.File.Exists(path) Then
                objWaferDesc.BackupMap(path)
            End If
        Catch ex As Exception
            ExceptionHandler("CheckPathUpdateMap", ex, ErrModId)
        End Try
    End Sub


End Module
