' Holds the program's shared state and the helpers the rest of the program calls. Public fields
' keep the hardware, parameter, form and option objects that other code reaches globally, and
' MainNew fills them at startup in a fixed order: splash form, command-line switches, data
' folders, quasi.xml settings, database synchronization, option modules, hardware object and
' mechanical driver. mvarIsReady is set only at the end of MainNew's Try block, so an exception
' that escapes any earlier step leaves it False. gUserMsgBox is the common message path: OK-only
' messages go to the errors form, other questions go through RootMsgBox on the UI thread, and each
' message is appended to a size-capped CSV event log with a CalcCRC checksum unless
' EventLoggingDisable is set. The ValidateItem family checks values against pairs of inclusive
' bounds and reacts according to a ValidateOptions mode. The rest are registry, formatting, colour
' and list-filling utilities.
Option Explicit On

Imports Microsoft.Office.Interop
Imports QST2001Validation84
Imports ISIServModN
Imports Quasi97.QuasiCls
Imports Q97Shared
Imports muParserNET2
Imports System.Windows.Threading
Imports System.ComponentModel.DataAnnotations
Imports qmaintmgr

Friend Module modMain
    ''' <summary>
    ''' Passed as the error-source argument of every ExceptionHandler call in this module.
    ''' </summary>
    Private Const ErrModID As String = "ModMain: "
    ''' <summary>
    ''' The per-user working copy of the preamp database. MainNew creates it from the shipped
    ''' preampsmda master in AppDataPath or synchronizes it against that master.
    ''' </summary>
    Private Const preampsmds As String = "preamps2k.mds"
    Private Const preampsmda As String = "preamps2k.mda"

    Public Const ChartNullY As Single = 10000000.0F

    Public Const MAGNETRESISTANCEMEASURECURRENT As Single = 0.5
    Public Const ProdTestID As String = _
       "Production"

    'Logfile stuff
    Private Const HardwareLogFile As String = "EventLog.csv"
    ' End Hardware Event Log stuff

    Public GTimer As New CStopWatchMM
    Public PreHeatStatus As New CStopWatchMM
    Public FieldOnWatchDog As New CStopWatchMM

    Public gSECSGEMinterface As Boolean = False

    Public gRandomTestResultsMode As Boolean
    Public gRandomSMANArray() As Short

    Public gRunTestInProgress As Boolean
    Public HardwarePresent As Boolean
    Public FieldBuf() As Double
    Public FieldBufFull() As Double
    Public PrintAll As Short

    Public Const ThisKey As String = "Recent Files"

    ''' <summary>
    ''' The order matches TestInfoCol: index 0 "Hd" is ColHead, and so on through index 15 "Part
    ''' Ref", which is colPartRef. The 17th header, "Channel", sits at index 16, the value
    ''' TestInfoCol names MaxColumns. InitInfoColumns adds the headers in this order.
    ''' </summary>
    Public InfoColHeaders() As String = New String() {"Hd", "Grade", "Cycles", _
                             "Test Time", "Test", "Date", "Time", _
                             "Part ID", "Operator ID", "Tester ID", _
                             "Spec ID", "Lot ID", "Comments", "Fail Code", "Data Reference", "Part Ref", "Channel"}

    ''' <summary>
    ''' Declared with upper bound 7, so it holds eight colours, slots 0 to 7. InitVividColors fills
    ''' all of them.
    ''' </summary>
    Public VividColors(7) As Color

    Public ForceQuasiIntoFocus As Boolean

    Public Enum OSEnum As Short
        Unknown = 0
        Windows9x = 1
        WindowsNT = 2
        WindowsXP = 3
        Windows7 = 4
    End Enum
    Public OperatingPlatform As OSEnum

    Public GStrFunc As ISIServModN.clsStringFunctions

    Public usb As clsUSBUcom

    Public Const SERDEVICEHSA As Short = 1

    Public Const BIASCH1 As Short = 0
    Public Const BIASCH2 As Short = 1
    Public Const BIASCH1CH2 As Short = 2
    Public Const LOGFILEOPEN As Short = 1
    Public Const LOGFILECLOSED As Short = 0
    Public Const ABHVCALC_LINEAR As String = "Linear"
    Public Const ABHVCALC_POLY1 As String = "Polynomial-2"
    Public Const ABHVCALC_POLY3n2 As String = "Polynomial-3 (n2)"
    Public Const EEINITSUCCESS As Short = 1
    Public Const EEINITFAILED As Short = 2
    ''' <summary>
    ''' These four flags are single bits (1, 2, 4 and 8), so they can be combined with Or and tested
    ''' with And. For example, SIMULATETEMPCONT Or DISABLEDRIFTCOMP = 10.
    ''' </summary>
    Public Const INTTRANSFERCURVE As Integer = 1
    Public Const SIMULATETEMPCONT As Integer = 2
    Public Const SIMULATEESDCONT As Integer = 4
    Public Const DISABLEDRIFTCOMP As Integer = 8
    Public Const LOGEXCEL As Short = 2
    Public Const LOGCSV As Short = 3
    Public Const LOGCSVSINGLE As Short = 4
    Public Const LOGEXCEL7 As Short = 5
    Public Const TESTSYSTEM As Short = 1
    Public Const TESTHDDEP As Short = 2
    Public Const CAL As Boolean = True
    Public Const MEAS As Boolean = False
    Public Const PRWR As Short = 0
    Public Const PRRD As Short = 1

    Public Const HDTYPEAMR As Short = 0
    Public Const HDTYPEGMR As Short = 1
    Public Const HDTYPETMR As Short = 2
    Public Const CONFIG6xMUX As Integer = 16
    ''' <summary>
    ''' configDiag is 10, the highest value in eTConfig.
    ''' </summary>
    Public Const MAXTESTERCONFIG As eTConfig = eTConfig.configDiag

    Public NewMotherBoardDetected As Boolean
    Public ByPassTestNAFlag As Short

    Public SysStressParamsSaved As clsParamLayer

    Public AppStarted As Boolean
    Public mvarIsReady As Boolean

    Public ProcessEventLogging As Boolean
    Public EventLoggingDisable As Boolean
    Public LASTPREAMPDATE As Date
    Public NetPreampPath As String = ""
    Public COMPreampPath As String
    Public MuxedBRDNum As Short

    ''' <summary>
    ''' Cleared at the start of MainNew and set only when the operating-system check stops startup.
    ''' </summary>
    Public StartFailed As Boolean = False

    ' ProMetric Stuff
    Public DisableAutoConvert As Boolean = False

    Public AWK As Parser
    Public XlApp As Excel.Application

    ''' <summary>
    ''' Defaults to True and is overwritten by MainNew from the AllowInfinityResults item in
    ''' quasi.xml.
    ''' </summary>
    Public gInfinityResults As Boolean = True
    ''' <summary>
    ''' When True, UserFormat replaces an infinite or NaN number with SelectiveLoggingInfinityNumber
    ''' before applying the format.
    ''' </summary>
    Public SelectiveLoggingUseNumberforInfinity As Boolean = False
    Public SelectiveLoggingInfinityNumber As Double = -1
    ''' <summary>
    ''' gUserMsgBox writes the prefix, in quotes, into the QST_SN column of each event-log row. The
    ''' suffix goes into the Setup_File column.
    ''' </summary>
    Public EventLoggingPrefix As String = ""
    Public EventLoggingSuffix As String = ""

    ''' <summary>
    ''' Set by MainNew to major.minor.build from the executable's file version. gUserMsgBox appends
    ''' it to question-box titles and to the Source column of the event log.
    ''' </summary>
    Public RunningVersionQuasi97 As String = ""

    Public CurTestSelectInProgress As Boolean
    Public StaticTestOhmsDetected As Boolean
    ''' <summary>
    ''' True when a command-line entry starts with NEXTINSTANCE. MainNew then skips the Excel
    ''' clean-up and module activation, and gMyInstance takes the number that follows the switch.
    ''' </summary>
    Public GBlockStoreParameters As Boolean

    Public Const Manufacturer As String = "Northwind Test Systems"

    ''' <summary>
    ''' Owner window for RootMsgBox and myshowDialog. During MainNew it temporarily points at the
    ''' splash form, and the Finally block restores the earlier value.
    ''' </summary>
    Public gRootForm As Form

    Public WPFdispatcher As Dispatcher
    Public WPFApp As Object ' a System.Windows.Application; typed Object because Mono has no WPF assembly to load the type from

    'Add public intances of Forms here..

    Public oFrmModules As frmModules
    Public ofrmPassword As frmPassword
    Public oFrmSystem As frmSystem
    Public ofPrAutoDetect As frmPreampAutoDetect
    Public ofPrCTRL As frmPreampControl
    Public ofCustStress As frmCustomStress
    ''' <summary>
    ''' Set from the REMOTE= command-line switch in MainNew; stays 0 when the switch is absent.
    ''' </summary>
    Public gRemoteMode As Short = 0
    Public ofTiming As frmTiming
    Public oFrmFeatures As frmFeatures
    Public oFrmSplash As frmSplash

    Public ofrmCal2001 As frmCal2001
    Public ofrmDiag As frmDiag
    Public ofrmSelectSetup As frmSelectSetup
    Public ofrmGrading As frmGrading
    Public ofrmHOptManager As frmHOptManager
    Public oFrmPrint As frmPrintPreview
    Public oFrmCustomRes As frmCustomRes
    Public oFrmBarCodeDefinitions As frmBarCodeDefinitions
    Public ofrmConfirmRemovetest As FrmConfirmRemoveTest
    Public oFrmErrors As frmErrors
    Public oFrmLogin As frmLogin
    Public oFrmImportTestParameters As frmImportTestParameters
    Public oFrm2xBarCalibration As frm2xBarCalibration
    Public oFrmNormalization As frmNormalization
    Public ofrmAdaptiveParams As frmAdaptiveParams

    Public oFrmProductionDisplayControl As frmProductionDisplayControl
    Public oFrmTechnician As frmTechnician
    Public oFrmHEadSelect As frmHeadSelect
    Public oFrmAbout As frmAbout
    Public oFrmDiag2001 As frmDiag2001
    Public oFrmLicensing As frmLicensing
    Public oFrmChannels As frmChannels
    Friend glic As clsInterface

    ''' <summary>
    ''' Show calls this with nCmdShow 5 to display forms that are COM objects.
    ''' </summary>
    Private Declare Function ShowWindow Lib "user32" (ByVal HWND As Integer, ByVal nCmdShow As Integer) As Integer

    Public CalParams As New Calibration

    Public SetupListParams As New clsSetups
    Public PasswordFrmParams As New clsPassword

    Public Quasi As QuasiCls
    Public Statics As StaticTestsCOM

    Public TestSeq As clsTestSeqNET
    Public DefaultParamSet As clsParameterSet

    Public SysParams As clsSystem
    Public TimingParams As clsTimingCTRL
    Public OptParams As Options
    Public GradeParams As Grading
    Public HostForm As Object 'Form 

    ''' <summary>
    ''' MainNew creates and initializes this with "EDIT" and HOptManager only if it is still
    ''' Nothing. ValidateField, PrintEEPROM and DetectedTesterConfig read it, so they need MainNew
    ''' to have run first.
    ''' </summary>
    Public CurHdw As QST2001Plus
    Public TConfig As clsDefTConfig
    Public DesigParams As Designators
    Public NormParams As clsNormalization

    ''' <summary>
    ''' MainNew sets its Message before each startup step, so the text shows which step is running
    ''' if one stalls or fails.
    ''' </summary>
    Public gStatus As New clsStatus
    Public ofrmOptions As frmOptions
    Public ofrmDataLog As frmDataLogging
    Public ofrmTestSpecificLog As frmTestSpecificLogging
    Public ofrmLoginParams As frmLoginParams
    ''' <summary>
    ''' Created at declaration and replaced with a fresh instance in MainNew.
    ''' </summary>
    Public ChanMan As New clsChannelManager
    Public Synth As clsSynthesizer
    Public Popcrn As clsPopcorn
    Public Popcrn2 As clsPopcorn2
    Public Dut As clsDUT
    Public UnivInterf As clsUnivInterf
    Public MainBrd As clsMainBoard
    Public PowerSupply As clsPowerSupply
    Public PatGen As clsPatGen
    Public GMux6x As clsMux6x
    Public devUnknown As clsUnknownTooling
    Public DiagBrd As clsDiagBoard
    Public HSABuffBrd As clsHSABuffBoard
    Public BarG3 As cls2xBarG3
    Public x12HGA As clsx12HGA

    ''' <summary>
    ''' Read through its default indexed property by FillStressItemsNew. FillStressSelection
    ''' declares a local Boolean with the same name that hides this field inside that function.
    ''' </summary>
    Public CustomStress As clsCustomStress

    Public Hardware As New clsHardware
    Public BarCodeParams As New clsBarCodeDefinitions
    Public Altera As New clsAltera
    Public Mods As New clsModules
    Public MechDriver As New clsMechanicalDriver
    Public HOptManager As New clsOptionManager

    Public DiagTestsCol As New Collection
    Public PeripheralsObjects As New Collection
    ''' <summary>
    ''' MainNew rebuilds this table with the columns Label, ProcName and Args. Label is the primary
    ''' key, so a second row with the same label is rejected.
    ''' </summary>
    Public PeripheralsProcedures As New DataTable

    ' Begin - Static Controls Stuff
    Public StaticsColnonPreampTests As New clsCollection

    Public PopTest As New clsPopTest
    Public HSAUtils As New HSAPreampUtils

    Public gModMain As New clsSubModMain

    Public StaticTestType As New Dictionary(Of String, Short)

    ''' <summary>
    ''' Stays 1 unless a NEXTINSTANCE switch supplies a number, for example "NEXTINSTANCE3" gives 3.
    ''' </summary>
    Public gMyInstance As Short = 1
    ' End -  Static Controls Stuff

    Private Delegate Function delMSGOnMainThread(ByVal prompt As String, ByVal options As MsgBoxStyle, ByVal Title As String) As DialogResult
    ''' <summary>
    ''' Lets RootMsgBox call itself through oFrmErrors.Invoke, so the box is shown on the thread
    ''' that owns that form.
    ''' </summary>
    Private msgBoxOnMainThread As New delMSGOnMainThread(AddressOf RootMsgBox)

    ''' <summary>
    ''' Fills the eight palette slots with fixed RGB values; slot 7 is (0, 0, 0). MainNew calls this
    ''' before it creates any other form.
    ''' </summary>
    Public Sub InitVividColors()
        VividColors(0) = Color.FromArgb(&H0, &H0, &HFF)
        VividColors(1) = Color.FromArgb(&H0, &H88, &H0)
        VividColors(2) = Color.FromArgb(&HCC, &H0, &H0)
        VividColors(3) = Color.FromArgb(&HEE, &H88, &H0)
        VividColors(4) = Color.FromArgb(&H0, &H88, &H88)
        VividColors(5) = Color.FromArgb(&HCC, &H0, &H88)
        VividColors(6) = Color.FromArgb(&HF, &HFF, &H0)
        VividColors(7) = Color.FromArgb(&H0, &H0, &H0)
    End Sub

    ''' <summary>
    ''' Shows a modal message box and returns the button pressed. It needs oFrmErrors to exist,
    ''' which MainNew creates first. The box is owned by gRootForm when one is set, so it stays on
    ''' top of the current main window.
    ''' </summary>
    Public Function RootMsgBox(ByVal prompt As String, Optional ByVal options As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As String = "Quasi97") As DialogResult
        Dim res As DialogResult
        ' A call from a worker thread is marshalled to the errors form's thread, where this same
        ' function runs again and takes the Else branch.
        If oFrmErrors.InvokeRequired Then
            res = CType(oFrmErrors.Invoke(msgBoxOnMainThread, New Object() {prompt, options, Title}), DialogResult)
        Else
            Dim owner As IWin32Window = gRootForm
            ' MsgBoxStyle keeps the button set in the low four bits and the icon in the next four,
            ' with the same numbers MessageBoxButtons and MessageBoxIcon use. For example, YesNo
            ' (4) Or Question (32) = 36 gives buttons 4 and icon 32. Higher bits such as
            ' SystemModal are dropped by both masks.
            Dim buttons As MessageBoxButtons = CType(CInt(options) And 15, MessageBoxButtons)
            Dim icon As MessageBoxIcon = CType(CInt(options) And 240, MessageBoxIcon)
            Try
                If owner Is Nothing Then
                    res = MessageBox.Show(prompt, Title, buttons, icon)
                Else
                    res = MessageBox.Show(owner, prompt, Title, buttons, icon)
                End If
            Catch ex As ObjectDisposedException
                ' If the owner form has already been disposed, the box is not shown and the caller
                ' gets OK.
                res = DialogResult.OK
            End Try
        End If
        Return res
    End Function

    ''' <summary>
    ''' Shows the form modally, owned by gRootForm when it is set. A disposed form counts as OK
    ''' instead of throwing.
    ''' </summary>
    Public Function myshowDialog(ByRef onForm As Form) As DialogResult
        Dim res As DialogResult
        Dim owner As IWin32Window = gRootForm
        Try
            If owner Is Nothing Then
                res = onForm.ShowDialog()
            Else
                res = onForm.ShowDialog(owner)
            End If
        Catch ex As ObjectDisposedException
            res = DialogResult.OK
        End Try
        Return res
    End Function

    ''' <summary>
    ''' The same owner handling as the Form overload, for file, colour and other common dialogs.
    ''' </summary>
    Public Function myshowDialog(ByRef onForm As CommonDialog) As DialogResult
        Dim res As DialogResult
        Dim owner As IWin32Window = gRootForm
        Try
            If owner Is Nothing Then
                res = onForm.ShowDialog()
            Else
                res = onForm.ShowDialog(owner)
            End If
        Catch ex As ObjectDisposedException
            res = DialogResult.OK
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Builds an empty Result with four XArrayDB arrays created through GStrFunc, so GStrFunc must
    ''' already be set by MainNew. Each array gets the same redim bounds (0, -1, 0, 0), so all four
    ''' start with the same shape.
    ''' </summary>
    Public Function InitComResult() As Result
        Dim res As New Result
        res.Results = GStrFunc.NewXarrayDB()
        res.Grades = GStrFunc.NewXarrayDB()
        res.Parameters = GStrFunc.NewXarrayDB()
        res.data = GStrFunc.NewXarrayDB()
        res.Results.[redim](0, -1, 0, 0)
        res.data.[redim](0, -1, 0, 0)
        res.Grades.[redim](0, -1, 0, 0)
        res.Parameters.[redim](0, -1, 0, 0)
        Return res
    End Function

    ''' <summary>
    ''' Reads or writes a test parameter by name for both kinds of test. For a .NET test the getter
    ''' searches colParameters by the user-visible Parameter name first and then by PropName, and
    ''' returns 0 when neither matches. A legacy test is read late-bound through CallByName. Any
    ''' exception in the getter also yields 0. The setter matches .NET parameters by Parameter only
    ''' and ignores every error.
    ''' </summary>
    Public Property TestParameter(ByVal t As TestShell, ByVal pUserName As String) As Object
        Get
            Try
                If t.NETOBJ Then
                    Dim prm As clsTestParam = CType(t.TestPtr, clsQSTTestNET).colParameters.Find(Function(o) o.Parameter = pUserName)
                    If prm IsNot Nothing Then
                        Return prm.Value
                    End If
                    prm = CType(t.TestPtr, clsQSTTestNET).colParameters.Find(Function(o) o.PropName = pUserName)
                    If prm IsNot Nothing Then
                        pUserName = prm.PropName
                        Return prm.Value
                    End If
                    Return 0
                End If
                Return CallByName(t.TestPtr, pUserName, CallType.Get)
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal value As Object)
            Try
                If t.NETOBJ Then
                    CType(t.TestPtr, clsQSTTestNET).colParameters.Find(Function(o) o.Parameter = pUserName).Value = value
                Else
                    CallByName(t.TestPtr, pUserName, CallType.Let, value)
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Setting DataSource to Nothing and back to the same object makes the grid rebuild its rows
    ''' and columns from that source.
    ''' </summary>
    Public Sub DGVRebind(ByRef dgv As DataGridView)
        Dim src As Object = dgv.DataSource
        dgv.DataSource = Nothing
        dgv.DataSource = src
        dgv.Refresh()
    End Sub

    ''' <summary>
    ''' DoubleBuffered is a protected member of Control, so reflection with the NonPublic and
    ''' Instance flags is needed to set it from outside the grid.
    ''' </summary>
    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        dgv.GetType().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(dgv, setting, Nothing)
    End Sub

    ''' <summary>
    ''' frm is late-bound, so this works for both .NET forms and COM forms. A COM form, whose
    ''' runtime type name is System.__ComObject, is shown through its HWND with ShowWindow and
    ''' restored if minimized. A .NET form is shown and brought to the front. A missing member is
    ''' reported; failures of activate or focus are ignored because the form is already visible by
    ''' then.
    ''' </summary>
    Public Sub Show(ByRef frm As Object)
        Try
            If frm.GetType().FullName = "System.__ComObject" Then
                ShowWindow(CInt(frm.HWND), 5)
                If frm.WindowState = FormWindowState.Minimized Then
                    frm.WindowState = FormWindowState.Normal
                End If
            Else
                frm.Show()
                frm.BringToFront()
            End If
        Catch ex As MissingMemberException
            ExceptionHandler("ShowForm", ex, ErrModID)
        End Try
        Try
            frm.activate()
            frm.focus()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the support databases and the two event-log files from fromloc to toloc, overwriting
    ''' read-only targets. It also makes sure the Manufacturer, Recipies and Logfiles folders exist
    ''' under the common documents folder. MainNew calls it with SkipifCorrupted False.
    ''' </summary>
    Public Sub CopySupportdataFiles(ByRef fromloc As String, ByRef toloc As String, ByVal SkipifCorrupted As Boolean)
        Dim FileList As New ArrayList
        Dim i As Short
        Dim docPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & Manufacturer
        Dim recipePath As String = docPath & "\Recipies"
        Dim logPath As String = docPath & "\Logfiles"
        Dim srcFile, badFile, destFile As String

        If Not IO.Directory.Exists(docPath) Then
            IO.Directory.CreateDirectory(docPath)
        End If
        If Not IO.Directory.Exists(recipePath) Then
            IO.Directory.CreateDirectory(recipePath)
        End If
        If Not IO.Directory.Exists(logPath) Then
            IO.Directory.CreateDirectory(logPath)
        End If

        FileList.Add(preampsmds)
        FileList.Add("SetupDefs2k.mds")
        FileList.Add("ISIHDWDiag.mdb")
        FileList.Add("PopcornBoard.mdb")

        If SkipifCorrupted Then
            ' A corrupted database is renamed with a "bad_" prefix and removed from the list, so
            ' it is not copied. The index advances only when nothing is removed. Example: with
            ' four names and the second one corrupted, the third name shifts into index 1 and is
            ' checked next with i still 1.
            Do While i <= FileList.Count - 1
                srcFile = fromloc & "\" & FileList(i)
                If ADOUtils.isDBCorrupted(srcFile) Then
                    badFile = fromloc & "\bad_" & FileList(i)
                    gUserMsgBox("Found corrupted database " & FileList(i) & ". Renaming to " & badFile, MsgBoxStyle.OkOnly)
                    If IO.File.Exists(badFile) Then
                        IO.File.Delete(badFile)
                    End If
                    IO.File.Move(srcFile, badFile)
                    FileList.RemoveAt(i)
                Else
                    i = CShort(i + 1)
                End If
            Loop
        End If

        ' The log files are added after the corruption check, so they are never checked; they are
        ' still copied when present.
        FileList.Add(HardwareLogFile)
        FileList.Add("_EventLog.csv")

        For i = 0 To CShort(FileList.Count - 1)
            Try
                destFile = toloc & "\" & FileList(i)
                srcFile = fromloc & "\" & FileList(i)
                If IO.File.Exists(srcFile) Then
                    ' The read-only flag is cleared on the source, because File.Copy would carry
                    ' it over to the copy.
                    IO.File.SetAttributes(srcFile, IO.File.GetAttributes(srcFile) And Not IO.FileAttributes.ReadOnly)
                End If
                If IO.File.Exists(destFile) Then
                    ' If the plain delete fails, the destination's read-only flag is cleared and
                    ' the delete is tried once more. A second failure falls to the outer handlers.
                    Try
                        IO.File.Delete(destFile)
                    Catch
                        IO.File.SetAttributes(destFile, IO.File.GetAttributes(destFile) And Not IO.FileAttributes.ReadOnly)
                        IO.File.Delete(destFile)
                    End Try
                End If
                gStatus.Message = "Copying " & FileList(i)
                If IO.File.Exists(srcFile) Then
                    IO.File.Copy(fromloc & "\" & FileList(i), destFile)
                End If
            Catch ex As UnauthorizedAccessException
                ExceptionHandler("Error when processing " & FileList(i) & ".Please correct the problem and try again.", ex, ErrModID)
                Process.Start("explorer.exe", fromloc)
            Catch ex As Exception
                ExceptionHandler("Error when processing " & FileList(i) & ".Please correct the problem and try again.", ex, ErrModID)
                Process.Start("explorer.exe", fromloc)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Appends one CSV row — date, time, event name, then each parameter's ToString — to
    ''' ProcessEvents.csv in AppDataUserPath. It writes only when ProcessEventLogging is True, which
    ''' MainNew sets from quasi.xml. A write failure is reported and the event is lost.
    ''' </summary>
    Public Sub LogProcessEvent(ByRef EventName As String, ByVal ParamArray EventParams() As Object)
        Dim sb As New System.Text.StringBuilder
        If ProcessEventLogging Then
            Try
                Using sw As New IO.StreamWriter(AppDataUserPath & "\ProcessEvents.csv", True)
                    sb.Append(Now.ToString("yyyy-MM-dd") & "," & Now.ToString("HH:mm:ss") & "," & EventName)
                    For i As Integer = 0 To UBound(EventParams)
                        sb.Append("," & EventParams(i).ToString())
                    Next
                    sw.WriteLine(sb.ToString())
                End Using
            Catch ex As Exception
                ExceptionHandler("LogProcessEvent", ex, ErrModID)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Applies a user log format to one value. An empty format returns the text unchanged. A format
    ''' containing "?" applies the part before "?" and then cuts the result to the length given
    ''' after it. Any other format is used as a VB Format string on the text read as a number, or
    ''' else as a date. Text that is neither a number nor a date is returned unchanged.
    ''' </summary>
    Public Function UserFormat(ByVal TextToFormat As String, Optional ByVal FormatParams As String = "", Optional ByVal EncloseInQuotes As Boolean = False) As String
        Dim res As String
        If FormatParams = "" Then
            res = TextToFormat
        ElseIf InStr(FormatParams, "?") <> 0 Then
            Dim subFormat As String
            ' ParseNext returns the part before "?" and leaves the rest in FormatParams, the same
            ' consuming behaviour GetSchRev relies on. Example: "0.000?4" applied to "3.14159"
            ' formats to "3.142" and is then cut to "3.14". A non-numeric remainder becomes 0
            ' through myCDbl and gives an empty string.
            subFormat = UTILS.ParseNext(FormatParams, "?")
            If subFormat <> "" Then
                res = UserFormat(TextToFormat, subFormat)
            Else
                res = TextToFormat
            End If
            res = Left(res, CInt(myCDbl(FormatParams)))
        ElseIf FormatParams <> "" Then
            Dim dblVal As Double
            If Double.TryParse(TextToFormat, dblVal) Then
                If SelectiveLoggingUseNumberforInfinity AndAlso (Double.IsInfinity(dblVal) Or Double.IsNaN(dblVal)) Then
                    dblVal = SelectiveLoggingInfinityNumber
                End If
                res = Format(dblVal, FormatParams)
            Else
                Dim dateVal As Date
                If Date.TryParse(TextToFormat, dateVal) Then
                    res = Format(dateVal, FormatParams)
                Else
                    res = TextToFormat
                End If
            End If
        Else
            res = TextToFormat
        End If
        If EncloseInQuotes Then
            res = """" & res & """"
        End If
        Return res
    End Function

    ''' <summary>
    ''' Computes a checksum by feeding the low bit of each character in first, eight bits per
    ''' character, through the shift register r. When the incoming bit and r's low bit differ, r is
    ''' shifted and XORed with 3803; otherwise it is only shifted. Example: with r = 0 and "A" (65),
    ''' the first bit differs, so r becomes 3803. Whitespace is skipped, so "A B" and "AB" give the
    ''' same value. r is ByRef, so the caller's variable also ends up holding the result.
    ''' </summary>
    Public Function CalcCRC(ByRef buf As String, ByRef cnt As Short, ByRef r As Integer) As Integer
        Dim i, bit, ch As Short
        For i = 0 To CShort(buf.Length - 1)
            If Not Char.IsWhiteSpace(buf(i)) Then
                ch = CShort(Asc(buf(i)))
                For bit = 0 To 7
                    If ((ch And 1) Xor CShort(r And 1)) <> 0 Then
                        r = (r >> 1) Xor 3803
                    Else
                        r = r >> 1
                    End If
                    ch = ch >> 1
                Next
            End If
        Next
        Return r
    End Function

    ''' <summary>
    ''' Adds every InfoColHeaders entry, in order, through a late-bound add call, so cl can be any
    ''' collection or list object that exposes add.
    ''' </summary>
    Public Sub InitInfoColumns(ByRef cl As Object)
        Dim i As Short
        For i = 0 To CShort(UBound(InfoColHeaders))
            cl.add(InfoColHeaders(i))
        Next
    End Sub

    ''' <summary>
    ''' Returns the first "-"-separated field of fld.
    ''' </summary>
    Public Function GetFabRev(ByVal fld As String) As String
        Return UTILS.ParseNext(fld, "-")
    End Function

    ''' <summary>
    ''' The first ParseNext call consumes the first field of fld, so the second call returns the
    ''' second field.
    ''' </summary>
    Public Function GetSchRev(ByVal fld As String) As String
        UTILS.ParseNext(fld, "-")
        Return UTILS.ParseNext(fld, "-")
    End Function

    ''' <summary>
    ''' Marks each legacy test that has a test object so it rebuilds its log header, and flags the
    ''' system parameters as changed. SysParams is checked for Nothing because this can run before
    ''' MainNew has created it.
    ''' </summary>
    Public Sub ForceHeaderRefresh()
        Dim i As Short
        For i = 0 To CShort(Quasi.TestListLegacy.Count - 1)
            If Quasi.TestListLegacy.Values(i).TestPtr IsNot Nothing Then
                Quasi.TestListLegacy.Values(i).TestPtr.RefreshLogHeader = True
            End If
        Next
        If SysParams IsNot Nothing Then
            SysParams.SystemChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps up to four recent setup files in registry values RecentFile1 to RecentFile4 under the
    ''' "Recent Files" key, with the newest in RecentFile1.
    ''' </summary>
    Public Sub WriteRecentFiles(ByRef OPENFILENAME As String)
        Dim i As Integer
        Dim pos As Short
        Dim fileName As String = ""
        Dim keyName As String

        If UTILS.OnRecentFilesList(OPENFILENAME) = 0 Then
            ' A new name shifts slots 3→4, 2→3 and 1→2, working from the top down so no entry is
            ' overwritten before it is copied. The old fourth entry is dropped, and the new name
            ' goes into slot 1.
            For i = 3 To 1 Step -1
                keyName = "RecentFile" & i.ToString()
                fileName = GetSetting(My.Application.Info.Title, ThisKey, keyName, "")
                If fileName <> "" Then
                    keyName = "RecentFile" & (i + 1).ToString()
                    mySaveSetting(My.Application.Info.Title & "\Recent Files", keyName, fileName)
                End If
            Next
            mySaveSetting(My.Application.Info.Title & "\Recent Files", "RecentFile1", OPENFILENAME)
            Exit Sub
        End If

        For i = 1 To 4
            ' pos is the file's current slot minus one. A file already in slot 1 needs no change,
            ' so the method returns.
            If gModMain.RecentRecipe(CShort(i - 1)) = OPENFILENAME Then
                pos = CShort(i - 1)
                If pos = 0 Then
                    Exit Sub
                End If
                Exit For
            End If
        Next

        ' Slots pos down to 1 move one place down, which overwrites the file's old slot pos+1.
        ' Example: a file in RecentFile3 (pos 2) moves slot 2→3 and slot 1→2, then is written to
        ' slot 1.
        For i = pos To 1 Step -1
            keyName = "RecentFile" & i
            fileName = GetSetting(My.Application.Info.Title, ThisKey, keyName, "")
            If fileName <> "" Then
                keyName = "RecentFile" & (i + 1)
                mySaveSetting(My.Application.Info.Title & "\Recent Files", keyName, fileName)
            End If
        Next
        SaveSetting(My.Application.Info.Title, ThisKey, "RecentFile1", OPENFILENAME)
    End Sub

    Public Sub WriteLogFileInitDir(ByVal InitDir As String)
        mySaveSetting(My.Application.Info.Title & "\InitDirs", "LogFile", InitDir)
    End Sub

    ''' <summary>
    ''' Falls back to AppDataUserPath when no LogFile folder has been stored under InitDirs.
    ''' </summary>
    Public Function GetLogFileInitDir() As String
        Return CStr(myGetSetting(My.Application.Info.Title & "\InitDirs", "LogFile", AppDataUserPath))
    End Function

    ''' <summary>
    ''' Starts the application. initCommand holds switches separated by CRLF, each with or without a
    ''' leading "/". Each step needs what the steps before it set up: the errors form before any
    ''' message, the data paths before any file access, quasi.xml before the flags it holds, and the
    ''' setup database before the option manager restores its parameters. Errors inside the Try are
    ''' reported and leave mvarIsReady False.
    ''' </summary>
    Public Sub MainNew(initCommand As String)

        Dim p() As String
        Dim i As Short
        Dim CustomSetup As String = ""
        Dim OSValid As Boolean
        Dim SafeMode As Boolean
        Dim initOptionless As Boolean

        AppStarted = False
        StartFailed = False

        ' Created first because gUserMsgBox and RootMsgBox both go through this form, and any
        ' startup message needs it.
        oFrmErrors = New frmErrors

        InitVividColors()
        GStrFunc = New ISIServModN.clsStringFunctions

        ' The primary key is cleared before the columns, because ADO.NET refuses to remove a
        ' column that belongs to the primary key.
        PeripheralsProcedures.PrimaryKey = New DataColumn() {}
        PeripheralsProcedures.Columns.Clear()
        PeripheralsProcedures.Rows.Clear()
        PeripheralsProcedures.Columns.Add("Label", GetType(String))
        PeripheralsProcedures.Columns.Add("ProcName", GetType(String))
        PeripheralsProcedures.Columns.Add("Args", GetType(String))
        PeripheralsProcedures.PrimaryKey = New DataColumn() {PeripheralsProcedures.Columns(0)}

        ' Points at the Preamps.NET folder next to the executable's folder. Example: an executable
        ' in D:\App\bin gives D:\App\Preamps.NET\ once GetFullPath resolves the "..".
        NetPreampPath = IO.Path.GetFullPath(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & "\..\Preamps.NET\")

        System.Windows.Forms.Application.EnableVisualStyles()
        ' The saved main-window position is used only to choose which screen the splash form is
        ' centred on. A missing or non-numeric value becomes 0 through myCDbl.
        Dim lMainLeft As Long = CLng(myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainLeft", CStr(0))))
        Dim lMainTop As Long = CLng(myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainTop", CStr(0))))
        Dim scnSize = Screen.GetBounds(New Point(CInt(lMainLeft), CInt(lMainTop)))
        ' The current root form is saved and the splash form is made the owner of startup message
        ' boxes. The Finally block puts the saved form back.
        Dim initForm As Object = gRootForm
        oFrmSplash = New frmSplash
        gRootForm = oFrmSplash
        ' Example: on a 1920×1080 screen at (0, 0), a 400×300 splash form is placed at (960 − 200,
        ' 540 − 150) = (760, 390).
        oFrmSplash.Location = New Point _
                                (scnSize.Left + scnSize.Width \ 2 - oFrmSplash.Width \ 2, _
                                scnSize.Top + scnSize.Height \ 2 - oFrmSplash.Height \ 2)
        Show(oFrmSplash)
        ' Lets the splash form paint before the long blocking startup work begins.
        System.Windows.Forms.Application.DoEvents()
        oFrmSplash.BringToFront()
        oFrmSplash.Focus()

        p = Split(initCommand, vbCrLf)

        For i = 0 To CShort(UBound(p))
            If (p(i).Length > 0) Then
                ' One leading "/" is removed, so "/SAFEMODE" and "SAFEMODE" match the same test.
                ' Empty entries are skipped by the length check.
                If p(i).Chars(0) = "/" Then
                    p(i) = p(i).Substring(1)
                End If
            End If
        Next

        ' These three switches match the whole entry, ignoring case.
        SafeMode = Array.Exists(p, Function(o) o.ToUpper() = "SAFEMODE")
        OSValid = Array.Exists(p, Function(o) o.ToUpper() = "OSVALID")
        initOptionless = Array.Exists(p, Function(o) o.ToUpper() = "OPTIONLESS")

        ' Unlike the switches above, NEXTINSTANCE is matched case-sensitively as a prefix.
        GBlockStoreParameters = Array.Exists(p, Function(o) o.StartsWith("NEXTINSTANCE"))

        If GBlockStoreParameters Then
            i = CShort(Array.FindIndex(p, Function(o) o.StartsWith("NEXTINSTANCE")))
            gMyInstance = CShort(p(i).Substring(Len("NEXTINSTANCE")))
        End If

        ' The entry is matched anywhere, ignoring case, but the path is taken after the first six
        ' characters, so the switch is expected at the start. Example: "SETUP=line1.stp" gives
        ' "line1.stp", which is then resolved against the application folder because it is not
        ' rooted.
        If Array.Exists(p, Function(o) InStr(o.ToUpper(), "SETUP=") > 0) Then
            CustomSetup = Array.Find(p, Function(o) InStr(o.ToUpper(), "SETUP=") > 0).Substring(Len("SETUP="))

            If IO.Path.IsPathRooted(CustomSetup) Then
                CustomSetup = CustomSetup
            Else
                CustomSetup = IO.Path.GetFullPath(My.Application.Info.DirectoryPath & "\" & CustomSetup)
            End If
        End If

        If Array.Exists(p, Function(o) o.ToUpper() = "UNLOCKAPPLYLICENSE") Then
            ' UNLOCKAPPLYLICENSE sets bit 1 of RunVector and RESETLICENSE sets bit 2, so both can
            ' be given together.
            gModMain.RunVector = gModMain.RunVector Or 1
        End If

        If Array.Exists(p, Function(o) o.ToUpper() = "RESETLICENSE") Then
            gModMain.RunVector = gModMain.RunVector Or 2
        End If

        ' Without the OSVALID switch, an operating system whose major version is below 6 ends
        ' startup here with StartFailed set, before any data folder is touched.
        If System.Environment.OSVersion.Version.Major < 6 And Not OSValid Then
            MsgBox("This software was intended to work with Windows 7/8/10. You are running different operating system - so it may not work correctly on your operating system.", vbSystemModal)
            StartFailed = True
            Exit Sub
        End If

        ' Only an instance started without NEXTINSTANCE removes windowless Excel processes.
        If Not GBlockStoreParameters Then
            CleanupExcelProcesses()
        End If

        Try

            NormParams = New clsNormalization

            Dim myFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location)

            RunningVersionQuasi97 = myFileVersionInfo.FileMajorPart & "." & myFileVersionInfo.FileMinorPart & "." & myFileVersionInfo.FileBuildPart

            gStatus.Message = "Copying Support Files to User Directory"
            ' Must run before anything below, because every following step builds its paths from
            ' AppDataPath or AppDataUserPath.
            GetAppDataPath()

            ' Migrate QUASI.INI to QUASI.XML
            ConvertQuasiINItoXML(AppDataPath)

            ' Allow user to mess with files in AppDataPath\Support
            CopySupportdataFiles(AppDataPath, AppDataUserPath, False)

            ' Quasi has to exist before it is handed to NormParams as its event source a few lines
            ' below.
            Quasi = New QuasiCls

            ChanMan = New clsChannelManager
            SysParams = New clsSystem()
            TimingParams = New clsTimingCTRL
            OptParams = New Options
            GradeParams = New Grading
            NormParams.QuasiEvents = Quasi

            Dim quasixml As String = AppDataPath & "\" & "quasi.xml"
            Dim ds = New DataSet
            ' If quasi.xml is missing or unreadable, ReadXml throws, the rest of startup is
            ' skipped, and the error is reported by the Catch block.
            ds.ReadXml(quasixml, XmlReadMode.Auto)

            If CustomSetup <> "" Then
                ' A setup given on the command line replaces SelectedSetup in the loaded settings;
                ' the WriteXml at the end of startup saves that choice.
                ADOUtils.SetXMLitem(Of String)(ds, "Setups", "SelectedSetup", CustomSetup, Nothing)
            End If

            DisableAutoConvert = ADOUtils.GetXMLItem(Of Boolean)(ds, "Setups", "DisableAutoConvert", False, True)

            gRemoteMode = 0
            ' Array.Find returns Nothing when there is no REMOTE= switch, and VB compares Nothing
            ' as equal to "", so the If is skipped. Only the last character is read: "REMOTE=2"
            ' gives 2, and "REMOTE=12" also gives 2.
            Dim gRemoteModeText As String = Array.Find(p, Function(o) InStr(o.ToUpper(), "REMOTE=") > 0)
            If gRemoteModeText <> "" Then
                gRemoteMode = CShort(myCDbl(gRemoteModeText.Substring(Len(gRemoteModeText) - 1)))
            End If
            gSECSGEMinterface = (ADOUtils.GetXMLItem(Of Integer)(ds, "Quasi", "SECS_GEM", 0, True) <> 0)
            ProcessEventLogging = (ADOUtils.GetXMLItem(Of Integer)(ds, "Quasi", "ProcessEventLogging", 0, True) <> 0)

            ' A command-line setup always opens automatically; otherwise quasi.xml decides.
            If CustomSetup <> "" Then
                Quasi.AutoOpenSetup = True
            Else
                Quasi.AutoOpenSetup = ADOUtils.GetXMLItem(Of Boolean)(ds, "Quasi", "AutoOpenSetup", False, True)
            End If
            TransferFunctionTest.LegacyRawDataFormat = ADOUtils.GetXMLItem(Of Boolean)(ds, "Quasi", "LegacyTCRawDataFormat", False, True)
            SelectiveLoggingUseNumberforInfinity = ADOUtils.GetXMLItem(Of Boolean)(ds, "Quasi", "SelectiveLoggingUseNumberforInfinity", False, True)
            SelectiveLoggingInfinityNumber = ADOUtils.GetXMLItem(Of Double)(ds, "Quasi", "SelectiveLoggingInfinityNumber", -1, True)
            gInfinityResults = ADOUtils.GetXMLItem(Of Boolean)(ds, "Quasi", "AllowInfinityResults", True, True)

            Dim pctext As String

            gStatus.Message = "Synchronizing preamps2k.mds"

            ' On first run the shipped master is copied to the user folder. After that the
            ' existing user copy is synchronized with the master instead, so user changes are
            ' kept.
            If Not IO.File.Exists(AppDataUserPath & "\" & preampsmds) Then
                gStatus.Message = "Creating a copy of preamps2k.mds"
                FileCopy(AppDataPath & "\" & preampsmda, AppDataUserPath & "\" & preampsmds)
            Else
                gStatus.Message = "Synchronizing preamps2k.mds with preamps2k.mda"
                ADOUtils.SynchronizeDatabases(AppDataPath & "\" & preampsmda, AppDataUserPath & "\" & preampsmds)
            End If


            gStatus.Message = "Synchronizing preamps2k.mds with UserPreamps.mda"

            ' Push UserPreamps.mda into preamps2k.mds if the user preamp is new/modified
            ADOUtils.SynchronizeDatabases(AppDataPath & "\UserPreamps.mda", AppDataUserPath & "\" & preampsmds)

            gStatus.Message = "Detecting Interface Board"

            ' Leftover QuasiEDIT0.mdt to QuasiEDIT3.mdt files are deleted from the user folder.
            For i = 0 To 3
                pctext = AppDataUserPath & "\QuasiEDIT" & i & ".mdt"
                If IO.File.Exists(pctext) Then
                    IO.File.Delete(pctext)
                End If
            Next

            gStatus.Message = "Synchronizing SetupDefs2K"
            ' This points HOptManager and the other setup consumers at the user's SetupDefs2k
            ' database, which RestoreParameters on the next line reads. It runs again after the
            ' hardware and preamp steps.
            RefreshSetupDatabaseRecordsets()

            HOptManager.RestoreParameters()
            ' Option modules are activated only in normal mode and only for a first instance.
            If Not SafeMode And Not GBlockStoreParameters Then
                HOptManager.ActivateModules(True, initOptionless)
            End If

            If CurHdw Is Nothing Then
                CurHdw = New QST2001Plus
                CurHdw.Initialize3("EDIT", HOptManager)
            End If

            ' Set before the remaining steps, so a later exception can leave AppStarted True while
            ' mvarIsReady stays False.
            AppStarted = True
            Statics = New StaticTestsCOM
            DesigParams = New Designators

            gStatus.Message = "Determining the preamp installation date"
            ' The preamp date object is created late-bound by assembly and type name; Unwrap turns
            ' the returned handle into the object itself.
            Dim PdateChk As Object = Activator.CreateInstance("PreampDateLib", "PreampDateLib.clsFileDate").Unwrap
            COMPreampPath = PdateChk.PreampPath

            LASTPREAMPDATE = PdateChk.GetLatestDate()


            RefreshSetupDatabaseRecordsets()


            ' Safe mode skips the mechanical driver and turns off health checks.
            If Not SafeMode Then
                MechDriver.InitDriver()
            End If

            gStatus.Message = "Opening Main Menu"
            HOptManager.CheckHealthEnable = Not SafeMode

            mvarIsReady = True
            ' Saves the settings back, which keeps the SETUP= override for the next start.
            ds.WriteXml(quasixml)
        Catch ex As Exception
            ExceptionHandler("MainNew ", ex, ErrModID)
        Finally
            ' Runs on both success and failure, so the splash form stops owning message boxes once
            ' startup ends either way.
            gRootForm = CType(initForm, Form)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a report DataSet from the EEReport schema and passes it to the print-preview form.
    ''' There is one Report row with id 0, one EEPROM row per list entry, numbered by its index, and
    ''' one EEItem row per row of that entry's image table, taken from its first three columns as
    ''' Field, Write and Read. The dialog is shown only when Preview is True. A disposed preview
    ''' form is replaced first.
    ''' </summary>
    Public Sub PrintEEPROM(ByRef colee As List(Of EEPROM), Preview As Boolean, pageNum As Short)

        Dim ds As New DataSet
        Try

            ds.DataSetName = "Report"

            ds.ReadXml(AppDataPath & "\" & "Reporting\EEReport.xsd")

            Dim drRoot As DataRow
            drRoot = ds.Tables("Report").Rows.Add()
            drRoot.Item("TesterModel") = CurHdw.HardwareModel
            drRoot.Item("CreationDate") = Now
            drRoot.Item("TesterSN") = CurHdw.QSTSerNumber

            Dim drEEPROM As DataRow
            Dim drEEItems As DataRow



            drRoot.Item("Report_id") = 0

            For EEnum As Short = 0 To CShort(colee.Count - 1)
                drEEPROM = ds.Tables("EEPROM").Rows.Add()
                drEEPROM.Item("ID") = colee.Item(EEnum).iD    'EEPROM ID (e.g. 1ZTRF)
                drEEPROM.Item("EEPROM_ID") = EEnum
                drEEPROM.Item("Report_id") = 0

                With colee.Item(EEnum).EEImg.Table.Rows
                    For i As Short = 0 To CShort(.Count - 1)

                        drEEItems = ds.Tables("EEItem").Rows.Add()
                        drEEItems.Item("EEPROM_ID") = EEnum
                        With .Item(i)
                            drEEItems.Item("Field") = .Item(0)
                            drEEItems.Item("Write") = .Item(1)
                            drEEItems.Item("Read") = .Item(2)

                        End With
                    Next i
                End With
            Next EEnum


            ' The preview form is created again when missing or disposed, because a disposed form
            ' cannot be shown again.
            If oFrmPrint Is Nothing OrElse oFrmPrint.IsDisposed Then
                oFrmPrint = New frmPrintPreview
            End If

            oFrmPrint.ShowReport((AppDataPath & "\" & "Reporting\EEReport.frx"), ds, Preview, pageNum)

            If Preview Then
                myshowDialog(oFrmPrint)
            End If
        Catch ex As Exception
            ExceptionHandler("PrintEEPROM ", ex, ErrModID)


        End Try


    End Sub


    ''' <summary>
    ''' The allowed field is symmetric around zero, and its limit is the smaller of the system limit
    ''' and the hardware limit. Example: limits 5000 and 3000 allow −3000 to 3000, so −3500 shows a
    ''' message and returns False. If an exception occurs, it is reported and the field is accepted.
    ''' </summary>
    Public Function ValidateField(ByRef NewField As Single) As Boolean

        Try
            Dim maxField As Single = Math.Min(SysParams.MaximumField, CurHdw.MaxField)

            If Math.Abs(NewField) > maxField Then
                gUserMsgBox("Field out of range: " & (-maxField).ToString("F0") & " <= " & NewField & " >= " & maxField.ToString("F0"), MsgBoxStyle.Information)
                Return (False)
            End If
        Catch ex As Exception
            ExceptionHandler("ValidateField ", ex, ErrModID)
        End Try
        Return (True)
    End Function


    ''' <summary>
    ''' Checks a TextBox value against the range, with the bounds swapped first if they were given
    ''' in reverse. Out of range, the box is reset to the stored glb value, focused, and False is
    ''' returned. In range, the parsed number is stored into glb. Non-numeric text counts as 0
    ''' through myCDbl. Any other control type returns False.
    ''' </summary>
    Public Function ValidateCtl(ByRef ctl As Control, ByRef glb As Object, ByVal minval As Single, ByVal Maxval As Single) As Boolean
        ValidateCtl = False
        Try

            Dim min As Single = Math.Min(minval, Maxval)
            Dim max As Single = Math.Max(minval, Maxval)
            If TypeOf ctl Is TextBox Then
                If myCDbl(ctl.Text) > max Or myCDbl(ctl.Text) < min Then
                    gUserMsgBox("Value out of range: " & min & "<= " & ctl.Text & " >= " & max, MsgBoxStyle.Information)
                    ctl.Text = CStr(glb)
                    ctl.Focus()
                    Return (False)
                Else
                    glb = myCDbl(ctl.Text)
                    Return (True)
                End If
            End If

        Catch ex As Exception
            ExceptionHandler("ValidateCtl", ex, ErrModID)
        End Try
    End Function

    ''' <summary>
    ''' Wraps a single min..max pair into the Subsets form.
    ''' </summary>
    Public Function ValidateItemExcep(Of T As IComparable)(ByRef item As T, Min As T, max As T, ByRef label As String) As Boolean
        Return ValidateItemExcep(item, label, {Min, max})
    End Function

    ''' <summary>
    ''' Checks item in eException mode, so nothing is shown or clamped, and throws
    ''' ArgumentOutOfRangeException when it fails. The exception's ParamName is label, its
    ''' ActualValue is item, and the message lists every allowed pair. Example: Subsets {0, 10, 20,
    ''' 30} lists " 0..10 20..30". ExceptionHandler shows ParamName in brackets for this exception
    ''' type.
    ''' </summary>
    Public Function ValidateItemExcep(Of T As IComparable)(ByRef item As T, ByRef label As String, ByVal Subsets() As T) As Boolean
        Dim i As Short
        If Not ValidateItem(Of T)(ValidateOptions.eException, item, label, Subsets) Then
            Dim rsString As String = ""
            For i = 0 To CShort(UBound(Subsets)) Step 2
                rsString &= " " & Subsets(i).ToString() & ".." & Subsets(i + 1).ToString()
            Next

            Throw New System.ArgumentOutOfRangeException(label, item, "Allowed range: " & rsString)
        Else
            Return True
        End If
    End Function
    Public Function ValidateItemVR(Of T As IComparable)(ByRef item As T, Min As T, max As T, ByRef label As String) As ValidationResult
        Return ValidateItemVR(item, label, {Min, max})
    End Function

    ''' <summary>
    ''' Does the same check as ValidateItemExcep, but returns a ValidationResult carrying the label
    ''' and ranges instead of throwing, for data-annotation validation.
    ''' </summary>
    Public Function ValidateItemVR(Of T As IComparable)(ByRef item As T, ByRef label As String, ByVal Subsets() As T) As ValidationResult
        Dim i As Short
        If Not ValidateItem(Of T)(ValidateOptions.eException, item, label, Subsets) Then
            Dim rsString As String = ""
            For i = 0 To CShort(UBound(Subsets)) Step 2
                rsString &= " " & Subsets(i).ToString() & ".." & Subsets(i + 1).ToString()
            Next

            Return New ValidationResult(String.Format("{0} invalid. Valid range(s): {1}", label, rsString))

        Else
            Return ValidationResult.Success
        End If
    End Function
    ''' <summary>
    ''' Tells ValidateItem what to do when a value is outside every range. enormal shows a message
    ''' and fails, eQuiet clamps to the first pair and passes, eSkip passes unchanged, and
    ''' eException fails silently so the caller can throw.
    ''' </summary>
    Public Enum ValidateOptions As Byte
        enormal = 0
        eQuiet = 1
        eSkip = 2
        eException = 3
    End Enum
    ''' <summary>
    ''' Never assigned here, so it starts as enormal (0) and the overloads that use it show a
    ''' message by default.
    ''' </summary>
    Public gValidateOption As ValidateOptions

    Public Function ValidateItem(Of T As IComparable)(ByRef item As T, ByRef label As String, ByVal Subsets() As T) As Boolean
        Return ValidateItem(gValidateOption, item, label, Subsets)

    End Function
    ''' <summary>
    ''' The range given as min and max, of any numeric type; compared as Double.
    ''' </summary>
    Public Function ValidateItem(ByRef item As Object, ByRef label As String, ByVal min As Object, ByVal max As Object) As Boolean
        ' Turns the two bounds into a one-pair Subsets array.
        Return ValidateItem(item, label, New Object() {min, max})
    End Function

    ''' <summary>
    ''' Pairs of any numeric type, compared as Double. A clamped value (eQuiet) goes back to item in
    ''' item's own type.
    ''' </summary>
    Public Function ValidateItem(ByRef item As Object, ByRef label As String, ByVal Subsets() As Object) As Boolean
        ' The item and bounds are compared as Double, and the result is converted back to the
        ' item's own type, so a value clamped in eQuiet mode returns in that type. Example: a
        ' Short 150 checked against 0..100 in eQuiet comes back as the Short 100.
        Dim d As Double = CDbl(item)
        Dim ds() As Double = Array.ConvertAll(Subsets, Function(o) CDbl(o))
        ValidateItem = ValidateItem(Of Double)(gValidateOption, d, label, ds)
        item = Convert.ChangeType(d, item.GetType())
    End Function

    ''' <summary>
    ''' item is passed by value, so this overload only checks and throws.
    ''' </summary>
    Public Function ValidateItemExcep(ByVal item As Object, ByVal Min As Object, ByVal max As Object, ByRef label As String) As Boolean
        Dim d As Double = CDbl(item)
        Return ValidateItemExcep(Of Double)(d, label, New Double() {CDbl(Min), CDbl(max)})
    End Function

    ''' <summary>
    ''' subsets is a flat list of inclusive pairs [min0, max0, min1, max1, …], and the item passes
    ''' if it falls in any pair. An odd-length list makes subsets(i + 1) throw; that is reported and
    ''' the function returns False.
    ''' </summary>
    Public Function ValidateItem(Of T As IComparable)(valoption As ValidateOptions, ByRef item As T, label As String, subsets() As T) As Boolean

        '' Example:  ValidateItem(acceptableFieldValues, Field, "Field", 0, SysParams.MaximumField)
        Dim i As Short
        Dim min As T
        Dim max As T

        ValidateItem = False

        Try
            ' The message lists the pairs tested so far. It is only shown when no pair matched,
            ' and by then it lists every pair.
            Dim RangeString As String = label & ". " & item.ToString & " is out of range: "
            Dim itemWithinRange As Boolean = False

            For i = 0 To CShort(UBound(subsets)) Step 2
                min = subsets(i)
                max = subsets(i + 1)
                RangeString &= min.ToString & " .. " & max.ToString & "; "
                ' Both comparisons include the bounds. With {0, 10, 20, 30}, the values 10 and 25
                ' pass and 15 fails.
                If (item.CompareTo(min) >= 0) And (item.CompareTo(max) <= 0) Then
                    itemWithinRange = True
                    Exit For
                End If
            Next

            If Not itemWithinRange Then
                ' Clamping uses only the first pair, even when several are given. Example: 15
                ' checked against {0, 10, 20, 30} becomes 10.
                If valoption = ValidateOptions.eQuiet Then
                    min = subsets(0)
                    max = subsets(1)
                    If item.CompareTo(min) < 0 Then item = min
                    If item.CompareTo(max) > 0 Then item = max
                    ValidateItem = True
                ElseIf valoption = ValidateOptions.enormal Then
                    gUserMsgBox(RangeString, MsgBoxStyle.Information)
                    ValidateItem = False
                ElseIf valoption = ValidateOptions.eException Then
                    ValidateItem = False
                Else
                    'Do Nothing --> Exit with True.
                    ValidateItem = True
                End If
            Else
                ValidateItem = True
            End If


        Catch ex As Exception
            ExceptionHandler("ValidateItem", ex, ErrModID)
        End Try

    End Function


    ''' <summary>
    ''' Shows the exception through gUserMsgBox with the exception's Source as title. The text
    ''' starts with ParamName in brackets for ArgumentOutOfRangeException, which ValidateItemExcep
    ''' sets to the value's label, and with Source for other exceptions.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal ex As System.Exception)
        Dim s As String
        If TypeOf ex Is ArgumentOutOfRangeException Then
            With CType(ex, ArgumentOutOfRangeException)
                s = "[" & .ParamName & "] " & .Message & Chr(13) + .StackTrace + Chr(13)
            End With
        Else
            s = "[" & ex.Source & "] " & ex.Message & Chr(13) + ex.StackTrace + Chr(13)
        End If

        With ex
            gUserMsgBox(s, MsgBoxStyle.Information, .Source)
        End With

    End Sub


    ''' <summary>
    ''' The argument order ADOUtils uses.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal ex As System.Exception, ByVal ErrSource As String, ByVal FuncName As String)
        ' Accepts the argument order ADOUtils uses and forwards to the overload below.
        ExceptionHandler(FuncName, ex, ErrSource)
    End Sub

    ''' <summary>
    ''' Same as the one-argument handler, except that the function name, not the Source, goes in the
    ''' brackets for exceptions other than ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As System.Exception, ByVal ErrSource As String)
        Dim s As String
        If TypeOf ex Is ArgumentOutOfRangeException Then
            With CType(ex, ArgumentOutOfRangeException)
                s = "[" & .ParamName & "] " & .Message & Chr(13) + .StackTrace + Chr(13)
            End With
        Else
            s = "[" & FuncName & "] " & ex.Message & Chr(13) + ex.StackTrace + Chr(13)
        End If

        With ex
            gUserMsgBox(s, MsgBoxStyle.Information, .Source)
        End With

    End Sub

    Public AppDataPath As String
    Public AppDataUserPath As String

    ''' <summary>
    ''' Sets up two folder trees, each creating any missing level: Manufacturer\Quasi97 under the
    ''' machine-wide application-data folder becomes AppDataPath, holding shipped master files, and
    ''' the same path under the user's application-data folder becomes AppDataUserPath, holding
    ''' working copies and logs.
    ''' </summary>
    Private Sub GetAppDataPath()

        Dim path, uspath As String
        path = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        path &= "\" & Manufacturer
        If Not IO.Directory.Exists(path) Then
            IO.Directory.CreateDirectory(path)
        End If
        path &= "\Quasi97"
        If Not IO.Directory.Exists(path) Then
            IO.Directory.CreateDirectory(path)
        End If
        AppDataPath = path

        uspath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        uspath &= "\" & Manufacturer
        If Not IO.Directory.Exists(uspath) Then
            IO.Directory.CreateDirectory(uspath)
        End If

        uspath &= "\Quasi97"
        If Not IO.Directory.Exists(uspath) Then
            IO.Directory.CreateDirectory(uspath)
        End If
        AppDataUserPath = uspath
    End Sub

    Public Sub RefreshSetupDatabaseRecordsets()
        ' refresh Option, barcode and hardware
        Dim SetupDefDBPath As String = AppDataUserPath & "\" & "SetupDefs2k" & ".mds"
        ' Copies the SetupDefs2k master into the user folder if it is missing, then synchronizes
        ' the two. It then points HOptManager, BarCodeParams, SetupListParams and MechDriver at
        ' the user copy and reloads barcode and mechanical-driver parameters. Any failure is
        ' reported and leaves the consumers on whatever database they had.
        Try
            If Not IO.File.Exists(AppDataUserPath & "\" & "SetupDefs2k" & ".mds") Then
                FileCopy(AppDataPath & "\" & "SetupDefs2k" & ".mda", AppDataUserPath & "\" & "SetupDefs2k" & ".mds")
            End If
            ADOUtils.SynchronizeDatabases(AppDataPath & "\" & "SetupDefs2k" & ".mda", AppDataUserPath & "\" & "SetupDefs2k" & ".mds")

            HOptManager.SetDBase(SetupDefDBPath)
            BarCodeParams.SetDBase(SetupDefDBPath, True)
            BarCodeParams.RestoreParameters()
            SetupListParams.SetDBase(SetupDefDBPath)
            MechDriver.SetDBase(SetupDefDBPath)
            MechDriver.RestoreParameters()

        Catch ex As Exception
            ExceptionHandler("RefreshSetupDatabaseRecordsets ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Always writes a sign, so 0 gives "+0" and −5 gives "-5".
    ''' </summary>
    Public Function CStrOfSignedLong(ByRef data As Integer) As String
        If data < 0 Then
            Return CStr(data)
        Else
            Return "+" & CStr(data)
        End If
    End Function
    Public Function CStrOfSignedSingle(ByVal data As Single, Optional ByVal NumAfterDecPt As Short = 1) As String

        ' Rounds before checking the sign. Example: 1.26 with one digit gives "+1.3".
        data = CSng(Math.Round(data, NumAfterDecPt))

        If data < 0 Then
            Return CStr(data)
        Else
            Return "+" & CStr(data)
        End If
    End Function

    ''' <summary>
    ''' Fills a combo-box list with key/name pairs. Built-in stresses are keyed by their index in
    ''' StressText. Custom stresses are keyed from itemStress.maxitems + 1, so with maxitems 15 the
    ''' first custom item is 16. Items 0 to MAXCUSTOMSTRESSITEM are added only when AddCustomStress
    ''' is True, while the items above that range are always added. A name in square brackets marks
    ''' an item whose CustomStress default-property value is False.
    ''' </summary>
    Public Sub FillStressItemsNew(ByRef valItems As DataGridViewComboBoxCell.ObjectCollection, Optional ByRef AddCustomStress As Boolean = False)
        Dim objStress As New clsStress
        Dim I As Short, j As Short

        Dim StrExp As String = ""

        Try
            With valItems
                .Clear()

                For I = 0 To CShort(UBound(objStress.StressText))
                    .Add(New KeyValuePair(Of Short, String)(I, objStress.StressText(I)))
                Next
                Dim maxstressItem = itemStress.maxitems
                If AddCustomStress Then
                    For I = 0 To CustomStress.MAXCUSTOMSTRESSITEM
                        If CustomStress(I) Then
                            StrExp = CustomStress.GetName(I)
                        Else
                            StrExp = "[" & CustomStress.GetName(I) & "]"
                        End If
                        .Add(New KeyValuePair(Of Short, String)(CShort(maxstressItem + 1 + I), StrExp))
                    Next

                End If

                For j = CShort(CustomStress.MAXCUSTOMSTRESSITEM + 1) To CustomStress.CountStress()
                    If CustomStress(j) Then
                        StrExp = CustomStress.GetName(j)
                    Else
                        StrExp = "[" & CustomStress.GetName(j) & "]"

                    End If
                    .Add(New KeyValuePair(Of Short, String)(CShort(maxstressItem + 1 + j), StrExp))
                Next

            End With
        Catch ex As Exception
            ExceptionHandler("modMain:FillStressItems", ex, ErrModID)
        End Try


    End Sub
    ''' <summary>
    ''' Does the same as the list overload, but adds two-value rows to a DataTable. valDT must have
    ''' two columns that take the key and the name.
    ''' </summary>
    Public Sub FillStressItemsNew(ByRef valDT As DataTable, Optional ByRef AddCustomStress As Boolean = False)
        Dim objStress As New clsStress
        Dim I As Short, j As Short

        Dim StrExp As String = ""

        Try
            With valDT.Rows
                .Clear()

                For I = 0 To CShort(UBound(objStress.StressText))
                    .Add(I, objStress.StressText(I))
                Next
                Dim maxstressItem = itemStress.maxitems
                If AddCustomStress Then
                    For I = 0 To CustomStress.MAXCUSTOMSTRESSITEM
                        If CustomStress(I) Then
                            StrExp = CustomStress.GetName(I)
                        Else
                            StrExp = "[" & CustomStress.GetName(I) & "]"
                        End If
                        .Add(maxstressItem + 1 + I, StrExp)
                    Next

                End If

                For j = CShort(CustomStress.MAXCUSTOMSTRESSITEM + 1) To CustomStress.CountStress()
                    If CustomStress(j) Then
                        StrExp = CustomStress.GetName(j)
                    Else
                        StrExp = "[" & CustomStress.GetName(j) & "]"

                    End If
                    .Add(maxstressItem + 1 + j, StrExp)
                Next

            End With
        Catch ex As Exception
            ExceptionHandler("modMain:FillStressItems", ex, ErrModID)
        End Try


    End Sub

    ''' <summary>
    ''' Fills suggestItems with the choices clsStress offers for the stress at sItemIDX, and returns
    ''' the Boolean left in the local CustomStress after that call. The local hides the module's
    ''' CustomStress field. If AvailableChoice throws, the list is left as it was and False is
    ''' returned.
    ''' </summary>
    Public Function FillStressSelection(ByRef suggestItems As ArrayList, sItemIDX As Short) As Boolean
        Dim StressString() As String
        Dim CustomStress As Boolean
        Dim j As Short
        Try


            StressString = clsStress.AvailableChoice(sItemIDX, CustomStress)

            With suggestItems
                .Clear()
                For j = 0 To CShort(UBound(StressString))
                    .Add(StressString(j))
                Next
            End With

            Return (CustomStress)
        Catch ex As Exception
            ExceptionHandler("FillStressSelection", ex, ErrModID)
            Return False
        End Try

    End Function

    Public Sub HPDelay(ByVal sec As Single)
        ' Multiplies seconds by 1000, so 0.25 s passes 250 to GTimer.Wait.
        GTimer.Wait(1000.0 * sec)
    End Sub

    Public Sub ClearCollection(ByRef ColVar As Object)
        Dim i As Short, countVal As Short
        ' The count is taken once before the loop. Removing item 1 each time then empties the
        ' 1-based collection without skipping items.
        countVal = ColVar.Count()
        For i = 1 To countVal
            ColVar.Remove(1)
        Next
    End Sub

    Public Sub QSTBeep(ByRef msDur As Integer)

        ' Plays the system Beep sound.
        System.Media.SystemSounds.Beep.Play()

    End Sub

    ''' <summary>
    ''' Relies on the late-bound Item lookup throwing for a missing key; any exception counts as not
    ''' found.
    ''' </summary>
    Public Function isInCollection(ByRef ColVar As Object, ByRef TestID As String) As Boolean
        Try
            ColVar.Item(TestID)
            Return (True)
        Catch
            Return (False)
        End Try
    End Function

    Public Sub SmartColAdd(ByRef vCollection As Collection, ByRef ItemPtr As Object, ByRef ItemID As Object)

        'Sometimes we are just overwriting an existing test... so... just remove
        'the original and install a new one

        If vCollection.Contains(ItemID) Then
            ' An existing item with the same key is removed first, so the new item replaces it,
            ' added at the end.
            vCollection.Remove(ItemID)
        End If

        vCollection.Add(ItemPtr, ItemID)
    End Sub

    ''' <summary>
    ''' Replaces dt's rows with one blank row followed by a key and "TestID.UserName" row for every
    ''' legacy test that has a test object. The test whose ID is ExcludeTestID is left out. Rows are
    ''' sorted by dt's second column. They are first built in a schema-only clone, so dt is cleared
    ''' only after the whole list has been gathered.
    ''' </summary>
    Public Sub FillTestValueItems(ByRef dt As DataTable, Optional ByRef ExcludeTestID As String = "")
        'Fill Value Items with all tests in the current setup...
        Dim i As Short

        Dim otherTest As TestShell
        Dim drs() As DataRow
        Try
            Dim dtClone As DataTable = dt.Clone
            With dtClone.Rows
                .Clear()
                .Add("", "")
                For i = 0 To CShort(Quasi.TestListLegacy.Count - 1)
                    otherTest = Quasi.TestListLegacy.Values.Item(i)
                    If (otherTest.TestID <> ExcludeTestID) And otherTest.TestPtr IsNot Nothing Then
                        .Add(otherTest.Key, otherTest.TestID & "." & otherTest.UserName)
                    End If
                Next i
            End With
            dt.Rows.Clear()
            drs = dtClone.Select(Nothing, dt.Columns(1).ColumnName & " ASC")
            For j As Integer = 0 To UBound(drs)
                dt.Rows.Add(drs(j).ItemArray)
            Next
        Catch ex As Exception
            ExceptionHandler("filltestvalueitems ", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces VItemCol with the result IDs of one test, sorted. And binds tighter than Or, so a
    ''' result is kept when it is a head result and AddNormal is True, or a system result and
    ''' AddStatic is True.
    ''' </summary>
    Public Sub FillResultValueItems(ByRef VItemCol As ArrayList, ByRef TestKey As String, AddStatic As Boolean, AddNormal As Boolean)
        Dim i As Short
        Dim rname As ResultName
        ' For a missing key, the "Constant" pseudo-test or an unknown test, the method returns
        ' without clearing or sorting the list, so its old contents stay.
        If TestKey Is Nothing OrElse TestKey = "Constant" OrElse Not Quasi.TestListLegacy.ContainsKey(TestKey) Then
            Return
        End If
        ' .NET tests hold their result names in a 0-based list; legacy tests use a 1-based
        ' late-bound collection, hence the two loops.
        If (Quasi.TestListLegacy(TestKey).NETOBJ) Then
            Dim myTestPtr = CType(Quasi.TestListLegacy(TestKey).TestPtr, clsQSTTestNET)

            Try
                VItemCol.Clear()
                If myTestPtr.colResultNames.Count > 0 Then
                    For i = 0 To CShort(myTestPtr.colResultNames.Count - 1)
                        rname = myTestPtr.colResultNames.Item(i)
                        If rname.HeadResult And AddNormal Or rname.SystemResult And AddStatic Then
                            VItemCol.Add(rname.ResultID)
                        End If
                    Next
                End If
            Catch ex As Exception
                ExceptionHandler("FillResultValueItems ", ex, ErrModID)
            End Try
        Else
            Try
                Dim myTestPtr = Quasi.TestListLegacy(TestKey).TestPtr
                With VItemCol
                    .Clear()
                    If myTestPtr.colResultNames.count > 0 Then
                        For i = 1 To myTestPtr.colResultNames.count
                            rname = myTestPtr.colResultNames.item(i)
                            If rname.HeadResult And AddNormal Or rname.SystemResult And AddStatic Then
                                .Add(rname.ResultID)
                            End If
                        Next i
                    End If
                End With
            Catch ex As Exception
                ExceptionHandler("FillResultValueItems ", ex, ErrModID)
            End Try
        End If

        VItemCol.Sort()
    End Sub

    ''' <summary>
    ''' Returns "TestID.UserName" for a test object read late-bound, or just the test ID when no
    ''' matching test is found. It returns "" when test is Nothing or has no readable testid. A
    ''' missing or unreadable Setup becomes −1 before the lookup.
    ''' </summary>
    Public Function TestIDandSetup(ByRef test As Object) As String

        Dim Setup As Short
        Dim rs As String = ""
        Dim retstring As String


        If test Is Nothing Then
            retstring = ""
        Else
            Try
                rs = CStr(test.testid)
            Catch
                retstring = rs
                Return retstring
            End Try

            Try
                Setup = CShort(test.Setup)
            Catch ex As Exception
                Setup = -1
            End Try

            Dim tst As TestShell = Quasi.TestObj(test.TestID, Setup)

            If tst Is Nothing Then
                retstring = rs
            Else
                retstring = rs & "." & tst.UserName
            End If
        End If

        Return (retstring)
    End Function

    ''' <summary>
    ''' Renames a custom result, or deletes it when newname is empty, in every place that refers to
    ''' it for the current test sequence's test: the head and static log-format lists, each grade's
    ''' criteria and the normalization grid. It then saves each module and lists the changed modules
    ''' in one message. ofrmGrading and oFrmNormalization must exist, because their grids are
    ''' refreshed.
    ''' </summary>
    Public Sub UpdateCustomResDependents(ByVal oldName As String, ByRef newname As String)

        ' When a trim result is renamed/deleted, Updates the log file options and Grading
        Dim updatestr As String = ""
        Dim gridLstCount As Short = 0
        Dim ItemModified As Boolean
        Dim i, j As Short

        Dim thisTestKey As String

        ' Clean logfile options

        thisTestKey = Quasi.TestObj(TestSeq.TestID, -1).Key

        With OptParams

            ' The same scan runs over both log-format lists in turn.
            For Each MyGridLst As List(Of Options.LogGridItem) In {.LogFileFormatHead, .LogFileFormatStatic}
                i = 0
                Do While i < MyGridLst.Count
                    If MyGridLst(i).TestKey = thisTestKey And MyGridLst(i).Result = oldName Then
                        'This custom resistor has to be deleted
                        ItemModified = True

                        If newname = "" Then
                            'If new name is blank - then delete the logfile option

                            MyGridLst.RemoveAt(i)
                            ' After RemoveAt, the next entry has moved into index i, so i stays
                            ' where it is.
                            i = i
                        Else
                            'If new name is not blank, just assign the new name...
                            MyGridLst(i).Result = newname
                            i = CShort(i + 1)
                        End If

                    Else
                        ' Increase the counter is no action is taken - otherwise the following ones will be skipped.
                        i = CShort(i + 1)
                    End If

                Loop
            Next

            .StoreParameters()

        End With

        If ItemModified Then updatestr = "DATA LOGGING"
        ItemModified = False

        ' Clean grading

        With GradeParams
            ' Remove specific custom resistor
            For i = 0 To CShort(.GradeList.Count - 1)
                gridLstCount = 0
                ' j runs over the original count, and gridLstCount holds how many entries were
                ' removed so far, so j − gridLstCount is the entry's current index. Example:
                ' deleting X from [A, X, X, B] removes index 1 at j = 1 and again at j = 2, then
                ' reads B at index 1 when j = 3.
                For j = 0 To CShort(.GradeList.Item(i).GradeCriteria.Count - 1)
                    If .GradeList.Item(i).GradeCriteria.Item(j - gridLstCount).TestKey = thisTestKey And _
                     .GradeList.Item(i).GradeCriteria.Item(j - gridLstCount).Result = oldName Then
                        ItemModified = True
                        If newname = "" Then
                            .GradeList(i).GradeCriteria.RemoveAt(j - gridLstCount)
                            gridLstCount = CShort(gridLstCount + 1)
                        Else
                            .GradeList(i).GradeCriteria(j - gridLstCount).Result = newname
                        End If
                    End If
                Next
            Next
            .StoreParameters()
            ofrmGrading.grdGrading.Refresh()
        End With

        If ItemModified Then updatestr &= vbCr & "GRADING"
        ItemModified = False

        ' Clean normalization
        gridLstCount = 0
        With NormParams

            i = 0
            ' The same remove-or-advance scan as the log lists: the index moves on only when
            ' nothing was removed.
            Do While i < .ResultGrid.Count
                If (.ResultGrid.Item(i).test_key = thisTestKey) And (.ResultGrid.Item(i).Result = oldName) Then
                    'This custom resistor has to be deleted
                    ItemModified = True

                    If newname = "" Then
                        .ResultGrid.RemoveAt(i)
                    Else
                        'If not blank, just assign the new name...
                        .ResultGrid(i).Result = newname
                        i = CShort(i + 1)
                    End If
                Else
                    ' Increase the counter is no action is taken - otherwise the following ones will be skipped.
                    i = CShort(i + 1)
                End If

            Loop

            .StoreParameters()
            oFrmNormalization.grdNorm.Refresh()
        End With

        If ItemModified Then updatestr &= vbCr & "NORMALIZATION"
        ItemModified = False

        gridLstCount = 0

        If updatestr <> "" Then
            gUserMsgBox("The custom result was updated in the following modules." & vbCr & updatestr, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal)
        End If

    End Sub

    ''' <summary>
    ''' Writes a number in at most FieldSize characters. The sign and the integer digits come first,
    ''' cut to FieldSize. The remaining width then goes to a "." format with one fewer zero than the
    ''' width left. Example: 12.345 with 8 characters gives "12" and then ".34500", so "12.34500".
    ''' 0.5 gives ".5000000", and 0 gives "0".
    ''' </summary>
    Public Function FormatEENum(ByVal number As Double, Optional ByVal FieldSize As Short = 8) As String

        Dim Num_Before_DP As Decimal
        Dim Num_After_DP As Single
        Dim outstr As String

        Num_Before_DP = CDec(Int(Math.Abs(number)))
        Num_After_DP = CSng(Math.Abs(number) - CSng(Num_Before_DP))

        If number < 0 Then
            outstr = "-"
        Else
            outstr = ""
        End If

        If Num_Before_DP <> 0 Then
            outstr &= Left(CStr(Num_Before_DP), FieldSize)
        End If

        If FieldSize - Len(outstr) > 0 And Num_After_DP <> 0 Then
            outstr &= Format(Num_After_DP, Left(".0000000000", FieldSize - Len(outstr)))
        End If

        If outstr = "" Then
            outstr = CStr(0)
        End If

        Return outstr

    End Function

    ''' <summary>
    ''' Shows a message and records it in the event log. Both prompt and title are ByRef, and prompt
    ''' comes back to the caller with its line breaks replaced by ";". Returns the user's answer, or
    ''' OK for an OK-only message.
    ''' </summary>
    Public Function gUserMsgBox(ByRef prompt As String, Optional ByRef buttons As MsgBoxStyle = MsgBoxStyle.Information, _
        Optional ByRef title As String = "Quasi 97", Optional ByRef features As Integer = 0) As MsgBoxResult

        ' Try to open the output file.
        Dim FileStreamOBJ As IO.StreamWriter = Nothing
        Dim UserResponse As MsgBoxResult = MsgBoxResult.Ok

        Dim startTime As DateTime = Now

        Try
            ' The low four bits hold the button set; 0 means OK only. Such messages, including the
            ' default Information style, are added to the errors form without blocking. Any other
            ' button set asks through RootMsgBox and waits for the answer.
            If (buttons And CType(&HF, MsgBoxStyle)) = MsgBoxStyle.OkOnly Then
                oFrmErrors.AddMessage(title, prompt)
                oFrmErrors.BringToFront()
            Else
                UserResponse = CType(RootMsgBox(prompt, buttons, title & " " & RunningVersionQuasi97), MsgBoxResult)
            End If
        Catch ex As Exception
            ' If showing the message fails, a plain OK box with "ERROR " before the prompt is
            ' shown instead.
            UserResponse = CType(RootMsgBox("ERROR " & prompt, MsgBoxStyle.OkOnly, "Quasi97"), MsgBoxResult)
        End Try

        If Not EventLoggingDisable Then
            Dim FilePosition As Int64 = 0
            Dim FileName As String = AppDataUserPath & "\" & HardwareLogFile

            ' The log rolls over at 100,000 bytes: the full file replaces any earlier "_" copy and
            ' a new file is started. At most two files are kept.
            Try
                'Get the current file length
                If Not IO.File.Exists(FileName) Then
                    FilePosition = 0
                    FileStreamOBJ = IO.File.CreateText(FileName)
                Else
                    FilePosition = (New IO.FileInfo(FileName)).Length
                    If (FilePosition > 100000) Then
                        If IO.File.Exists(AppDataUserPath & "\" & "_" & HardwareLogFile) Then
                            IO.File.Delete(AppDataUserPath & "\" & "_" & HardwareLogFile)
                        End If

                        Rename(FileName, AppDataUserPath & "\" & "_" & HardwareLogFile)
                        FileStreamOBJ = IO.File.CreateText(FileName)
                        FilePosition = 0
                    Else
                        FileStreamOBJ = IO.File.AppendText(FileName)
                    End If
                End If

                ' If it's a new file, add the header.  For now, just name the columns

                If FilePosition = 0 Then
                    ' A new or just-rolled file gets the column header first.
                    Dim mystring As String
                    mystring = "Reponse_Date,Reponse_Time,QST_SN,Message,Response,Setup_File,Event_Date,Event_Time,Source,MessageID"
                    FileStreamOBJ.WriteLine(mystring)
                    FilePosition = (mystring & vbCrLf).Length
                End If

                ' Line breaks become ";" so each message stays on one CSV line.
                prompt = prompt.Replace(vbCrLf, ";").Replace(vbCr, ";").Replace(vbLf, ";")

                ' Columns in header order: response date and time, quoted prefix, quoted prompt,
                ' response word, quoted suffix, the time the message was raised, and the title
                ' with the version. The checksum fills the last column.
                Dim outstring As String = Now.ToString("yyyyMMdd") & "," & Now.ToString("HH:mm:ss") & ",""" _
                                                           & EventLoggingPrefix & """,""" & prompt & """," & MsgboxStringResponse(UserResponse) & ",""" & _
                EventLoggingSuffix & """," & startTime.ToString("yyyyMMdd") & "," & startTime.ToString("HH:mm:ss") & "," & title & " " & _
                RunningVersionQuasi97 & ","
                Dim outstring2 As String

                ' The checksum covers the row text plus the file's byte offset as eight hex
                ' digits, for example 4096 as "00001000". The offset itself is not written, so the
                ' checksum also depends on where the row sits in the file.
                outstring2 = outstring & FilePosition.ToString("X8")

                FileStreamOBJ.WriteLine(outstring & CalcCRC(outstring2, CShort(outstring2.Length), 0))

            Catch exc As Exception
                ' A log that cannot be opened, for example because another program has it open, is
                ' reported in a critical box; the message itself has already been shown.
                RootMsgBox("The event log file could not be open. Close the file and try again." & vbCr & FileName, MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical)
            Finally
                If FileStreamOBJ IsNot Nothing Then
                    FileStreamOBJ.Close()
                End If
            End Try
        End If

        Return UserResponse
    End Function

    Public Sub Hdelayus(ByVal usec As Single)
        ' Divides by 1000, so 500 becomes 0.5 for GTimer.Wait, matching HPDelay's scaling.
        GTimer.Wait(usec / 1000)
    End Sub

    ''' <summary>
    ''' Turns the answer into the word written to the event log; any other value gives an empty
    ''' string.
    ''' </summary>
    Private Function MsgboxStringResponse(ByRef code As MsgBoxResult) As String
        Select Case code
            Case MsgBoxResult.Retry
                Return "RETRY"
            Case MsgBoxResult.Ignore
                Return "IGNORE"
            Case MsgBoxResult.Abort
                Return "ABORT"
            Case MsgBoxResult.Cancel
                Return "CANCEL"
            Case MsgBoxResult.Ok
                Return "OK"
            Case MsgBoxResult.Yes
                Return "YES"
            Case MsgBoxResult.No
                Return "NO"
            Case Else
                Return ""
        End Select
    End Function

    Public ReadOnly Property AllTConfigs As List(Of clsDefTConfig)
        Get
            ' A new list is built on each call. The order matters, because DetectedTesterConfig
            ' takes the first present entry: HSABuffBrd first, devUnknown last.
            Return New List(Of clsDefTConfig)(New clsDefTConfig() {HSABuffBrd, BarG3, x12HGA, DiagBrd, devUnknown})
        End Get
    End Property

    Public Function DetectedTesterConfig() As eTConfig
        ' Without tester hardware, no configuration is reported.
        If Not CurHdw.Present Then
            Return eTConfig.ConfigUnknown
        End If
        For Each cfg As clsDefTConfig In AllTConfigs
            If cfg.Present Then
                Return cfg.Feat.tconfigIDX
            End If
        Next
        Return eTConfig.ConfigUnknown
    End Function

    ''' <summary>
    ''' Removes the characters \ / : * ? &lt; &gt; | and the double quote from FName in place.
    ''' Example: "a:b?.txt" becomes "ab.txt".
    ''' </summary>
    Public Sub StripIllegalFileChars(ByRef FName As String)
        Dim i As Short
        Dim illegalChars As String = "\/:*?<>|"""
        For i = 0 To CShort(UBound(illegalChars.ToCharArray()))
            FName = FName.Replace(CStr(illegalChars(i)), "")
        Next
    End Sub

    Public Sub StaticsRefreshLogHeader()
        ' Flags only tests named "Static Tests" in the .NET test list, and only once Statics
        ' exists.
        If Statics IsNot Nothing Then
            For Each tst As clsQSTTestNET In Quasi.TestList.Values
                If tst.TestID = "Static Tests" Then
                    tst.RefreshLogHeader = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends nodes depth-first, each parent before its children. Example: A with children A1 and
    ''' A2, then B, gives A, A1, A2, B.
    ''' </summary>
    Public Sub FlattenNodeTree(ByVal nd As TreeNodeCollection, ByRef nodeList As List(Of TreeNode))
        For i As Short = 0 To CShort(nd.Count - 1)
            nodeList.Add(nd(i))
            If nd(i).Nodes.Count > 0 Then
                FlattenNodeTree(nd(i).Nodes, nodeList)
            End If
        Next
    End Sub

    Private Sub CleanupExcelProcesses()
        ' Kills only EXCEL processes whose MainWindowHandle is zero; Excel windows the user can
        ' see are left running.
        Dim procs() As Process = Process.GetProcessesByName("EXCEL")
        Try
            gStatus.Message = "Cleaning Up Excel processes"
            If procs.Length > 0 Then
                For Each proc As Process In procs
                    If proc.MainWindowHandle = CType(0, IntPtr) Then
                        proc.Kill()
                    End If
                Next
            End If
        Catch ex As Exception
            ExceptionHandler("CleanupExcelProcesses", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Single-bit flags meant to be combined with Or and tested with And.
    ''' </summary>
    Public Enum TestFeatures As UInt32
        SweepEnab = &H1
        SweepBiasEnab = &H2
        SweepRegistersEnab = &H4
        StaticHeadCapable = &H8
        AdaptiveParameters = &H10
        parametersregistered = &H20
        localAbort = &H40
        SingleThread = &H80
        dbShared = &H100

    End Enum

    ''' <summary>
    ''' QST2001Plus.PrWrRdMode: 0 puts the preamp in write mode, 1 in read mode.
    ''' </summary>
    Public Enum PrWrModes As Short
        prmWrite = 0
        prmRead = 1
    End Enum

    ''' <summary>
    ''' LUser shares LOperator's value 0, so both names compare equal.
    ''' </summary>
    Public Enum SecLevel As Byte
        LOperator = 0
        LEngineer = 1
        denied = 2
        LUser = LOperator ' the operator (user) level, as OperatorLoginUpdateGUI names it
    End Enum

    ''' <summary>
    ''' Single-bit flags, combined with Or.
    ''' </summary>
    Public Enum CustomLogEnum As Short
        LastRawDataOnly = &H1
        SkipStats = &H2
        SkipRawResults = &H4
        SkipPlots = &H8
        ForceHeader = &H10
        SkipRawData = &H20
        improductiontype = &H40
    End Enum

    Public Enum AirActMode As Byte
        Disabled = 0
        Inside = 1
        Outside = 2
        SafeStop = 3
    End Enum

    Public Enum TestInfoCol As Integer
        ColHead = 0
        ColGrade = 1
        ColCycles = 2
        colTestTime = 3
        colTestName = 4
        colDateCol = 5
        colTimeCol = 6
        colPartID = 7
        colOperatorID = 8
        colTesterID = 9
        colSpecID = 10
        colLotID = 11
        colComments = 12
        colFailCode = 13
        coldataref = 14
        colPartRef = 15
        MaxColumns = 16
    End Enum

    ''' <summary>
    ''' Only these values appear; DetectedTesterConfig returns one of them from a present
    ''' configuration's features.
    ''' </summary>
    Public Enum eTConfig As Integer
        ConfigUnknown = 0
        CONFIGHSA = 1
        CONFIG2XBARG3 = 8
        CONFIG12XHGA = 9
        configDiag = 10
    End Enum

    Public Enum itemStress As Integer
        StrField = 0
        StrReadBias = 1
        StrWriteCurrent = 2
        StrWriteAC = 3
        StrWriteDC = 4
        strDelay = 5
        strBiasSwitch = 6
        StrWritedCSwitch = 7
        StrWriteACSwitch = 8
        strDelayMin = 9
        strpreampregister = 10
        strBiasOnDuringWrite = 11
        strACField = 12
        strHeadSelect = 13
        strHeadRestore = 14
        strFrequency = 15
        ''' <summary>
        ''' maxitems equals the last built-in index, strFrequency (15), so FillStressItemsNew
        ''' numbers custom stresses from 16. The names below are aliases with the same values as the
        ''' stresses above.
        ''' </summary>
        maxitems = 15
        ' Other names of the stresses above.
        strWrAC = StrWriteAC
        strWrDC = StrWriteDC
        strDCwriteCurrentSwitch = StrWritedCSwitch
        strACwriteCurrentSwitch = StrWriteACSwitch
        strSelectHead = strHeadSelect
        strRestoreHead = strHeadRestore
    End Enum

    Public Class clsMathFunc

        ''' <summary>
        ''' Hue, lightness and saturation use a 0 to 240 scale, while colour channels use 0 to 255.
        ''' UNDEFINED is the hue given to greys.
        ''' </summary>
        Private Const HLSMAX As UShort = 240
        Private Const RGBMAX As UShort = 255
        Private Const UNDEFINED As UShort = 160

        ''' <summary>
        ''' Counts how many times resol must be multiplied by 10 before its integer part is
        ''' non-zero. Examples: 0.5 gives 1, 0.01 gives 2, and anything with magnitude 1 or more
        ''' gives 0. Zero returns at once, because the loop would never end for it.
        ''' </summary>
        Public Shared Function DigitsAfterDecimal(ByVal resol As Double) As Short
            Dim counter As Integer
            If resol = 0 Then
                Return 0
            End If

            While (Fix(resol) = 0)
                resol *= 10
                counter += 1
            End While

            Return CShort(counter)
        End Function

        ''' <summary>
        ''' Reads R from the low byte, G from the next and B from the third. Returns H &lt;&lt; 16
        ''' Or L &lt;&lt; 8 Or S. VB rounds halves to even when converting. Example: pure red (255,
        ''' 0, 0) gives L = 61455 / 510 = 120.5 → 120, S = 61327.5 / 255 = 240.5 → 240, and H = 40 −
        ''' 40 = 0, so the result is 30960.
        ''' </summary>
        Public Shared Function RGBtoHLS(ByVal lRGBColor As UInteger) As UInteger
            Dim R, G, B As UShort
            Dim cMax, cMin As Integer
            Dim H As Integer
            Dim L, S As UShort
            Dim Rdelta, Gdelta, Bdelta As UShort 'intermediate value: % of spread from max

            R = CUShort(lRGBColor And &HFF) 'get R, G, and B out of the long
            G = CUShort((lRGBColor >> 8) And &HFF)
            B = CUShort((lRGBColor >> 16) And &HFF)

            cMax = CByte(Math.Max(Math.Max(R, G), B))
            cMin = CByte(Math.Min(Math.Min(R, G), B))

            L = CUShort(((cMax + cMin) * HLSMAX + RGBMAX) / (2 * RGBMAX)) 'calculate lightness

            ' A grey has no hue, so it gets UNDEFINED with saturation 0. Example: white gives L =
            ' 240, S = 0, H = 160.
            If cMax = cMin Then                 'r=g=b --> achromatic case
                S = 0                           'saturation
                H = UNDEFINED                   'hue
            Else                                'chromatic case
                'saturation
                If L <= HLSMAX / 2 Then
                    ' Dark and light colours divide by different spreads, so both halves of the
                    ' lightness range can reach full saturation (240).
                    S = CUShort((((cMax - cMin) * HLSMAX) + ((cMax + cMin) / 2)) / (cMax + cMin))
                Else
                    S = CUShort((((cMax - cMin) * HLSMAX) + ((2 * RGBMAX - cMax - cMin) / 2)) / (2 * RGBMAX - cMax - cMin))
                End If

                '' hue
                Rdelta = CUShort((((cMax - R) * (HLSMAX / 6)) + ((cMax - cMin) / 2)) / (cMax - cMin))
                Gdelta = CUShort((((cMax - G) * (HLSMAX / 6)) + ((cMax - cMin) / 2)) / (cMax - cMin))
                Bdelta = CUShort((((cMax - B) * (HLSMAX / 6)) + ((cMax - cMin) / 2)) / (cMax - cMin))

                If (R = cMax) Then
                    H = CInt(Bdelta) - CInt(Gdelta)
                ElseIf (G = cMax) Then
                    H = CInt((HLSMAX / 3) + Rdelta - Bdelta)
                Else            'B == cMax
                    H = CInt((2 * (HLSMAX / 3)) + Gdelta - Rdelta)
                End If

                ' Hue wraps into 0 to 240, so a negative red-sector result is moved up by 240.
                If (H < 0) Then H += HLSMAX

                If H > HLSMAX Then H -= HLSMAX

            End If

            Return CUInt((CULng(H) << 16) Or (L << 8) Or S)

        End Function

        ''' <summary>
        ''' Returns one channel on the 0 to 240 scale from the two intermediate values. It rises
        ''' from n1 to n2 for hue below 40, holds n2 below 120, falls back toward n1 below 160, and
        ''' is n1 from there on.
        ''' </summary>
        Public Shared Function HueToRGB(ByVal n1 As Byte, ByVal n2 As Byte, ByVal hue As Byte) As UInteger

            ' This function assumes all values are in the range 0-HLSMAX, not in the
            ' range 0-255 like the other functions here.  This allows it to account for
            ' Windows' HLS criteria of HLSMAX=240 and RGBMAX=255 instead of HLSMAX=255 and RGBMAX=255

            'range check: note values passed add/subtract thirty, so make sure result is in bounds
            If hue < 0 Then hue = 0
            If hue > HLSMAX Then hue = HLSMAX

            ' Adding HLSMAX / 12 before dividing by HLSMAX / 6 rounds to the nearest step instead
            ' of truncating.
            If hue < (HLSMAX / 6) Then
                Return CUInt(n1 + ((CShort((n2 - n1) * hue) + (HLSMAX / 12)) / (HLSMAX / 6)))    'return r,g, or b
            ElseIf hue < (HLSMAX / 2) Then
                Return CUInt(n2)
            ElseIf hue < (HLSMAX * 2 / 3) Then
                Return CUInt(n1 + (((n2 - n1) * ((HLSMAX * 2 / 3) - hue) + (HLSMAX / 12)) / (HLSMAX / 6)))
            Else
                Return CUInt(n1)
            End If

        End Function

        ''' <summary>
        ''' Builds a colour from hue, lightness and saturation on the 0 to 240 scale and packs it
        ''' with RGB, R in the low byte. Greys (sat 0) scale lightness directly, so LUM 240 gives
        ''' 255 in each channel.
        ''' </summary>
        Public Shared Function HLStoRGB(ByVal hue As Byte, ByVal LUM As Byte, ByVal sat As Byte) As UInteger
            Dim R, G, B As UShort
            Dim p1, p2 As UShort

            If (sat = 0) Then '   achromatic case
                R = CUShort(LUM * RGBMAX / 240)  'luminance
                G = R
                B = R
            Else                    'chromatic case
                '                  set up intermediate values
                If LUM <= (HLSMAX / 2) Then
                    ' p2 is the upper bound of the channel values, and p1 on the next line mirrors
                    ' it around the lightness.
                    p2 = CUShort(((LUM * (HLSMAX + sat)) + (HLSMAX / 2)) / HLSMAX)
                Else
                    p2 = CUShort((LUM + sat) - ((LUM * sat) + (HLSMAX / 2)) / HLSMAX)
                End If

                p1 = CUShort((2 * LUM - p2))

                'get R, G, B
                R = CUShort(((HueToRGB(CByte(p1), CByte(p2), CByte(255 And (hue + (HLSMAX / 3)))) * RGBMAX) + (HLSMAX / 2)) / HLSMAX)
                ' The ±80 hue offsets are masked to a byte, so hue 0 minus 80 becomes 176.
                ' HueToRGB then caps anything above 240. Channel results above 255 are capped
                ' below.
                G = CUShort(((HueToRGB(CByte(p1), CByte(p2), CByte(255 And (hue))) * RGBMAX) + (HLSMAX / 2)) / HLSMAX)
                B = CUShort(((HueToRGB(CByte(p1), CByte(p2), CByte(255 And (hue - (HLSMAX / 3)))) * RGBMAX) + (HLSMAX / 2)) / HLSMAX)
                If R > 255 Then R = 255
                If G > 255 Then G = 255
                If B > 255 Then B = 255
            End If

            HLStoRGB = CUInt(RGB(R, G, B))

        End Function

    End Class

    Public Class clsStringFunctions
        ''' <summary>
        ''' Creates an XArrayDB COM object from its ProgID; this fails if that component is not
        ''' registered.
        ''' </summary>
        Public Function NewXarrayDB() As Object
            Return CreateObject("XArrayDBObject.XArrayDB", "")

        End Function
    End Class

    ''' <summary>
    ''' Reads from the registry key that VB's GetSetting and SaveSetting use, so values written
    ''' either way can be read either way. defV is returned when the value is missing, but
    ''' Registry.GetValue returns Nothing when the key itself does not exist.
    ''' </summary>
    Public Function myGetSetting(ByVal key As String, ByVal ValueName As String, ByVal defV As String) As Object
        Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\" & key, ValueName, defV)
    End Function

    ''' <summary>
    ''' Creates the key if needed and stores the value as a string under the same root that
    ''' SaveSetting uses.
    ''' </summary>
    Public Sub mySaveSetting(ByVal key As String, ByVal ValueName As String, ByVal ValObj As String)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\" & key, ValueName, ValObj)
    End Sub

    ''' <summary>
    ''' Returns 0 for text that is not numeric, so "", "abc" and Nothing all give 0 instead of
    ''' throwing.
    ''' </summary>
    Public Function myCDbl(ByVal s As String) As Double
        If IsNumeric(s) Then
            Return Double.Parse(s)
        Else
            Return 0
        End If
    End Function

    Public Function myAsc(c As Char) As Integer
        Return Asc(c)
    End Function

    ''' <summary>
    ''' Converts quasi.ini only when quasi.xml does not exist yet. The INI file is deleted only if
    ''' the conversion reports success, so after a failed conversion it is still there to try again
    ''' on the next start.
    ''' </summary>
    Private Sub ConvertQuasiINItoXML(lAppDataPath As String)
        Dim quasiini = lAppDataPath & "\" & "quasi.ini"
        Dim quasixml = lAppDataPath & "\" & "quasi.xml"

        ' Migrate quasi.ini

        If IO.File.Exists(quasiini) And Not IO.File.Exists(quasixml) Then
            If ISIServdotNet.INI2XML.Convert(quasiini, quasixml) Then
                ' Conversion with no errors
                ' Remove quasi.ini
                IO.File.Delete(quasiini)
            End If
        End If
    End Sub


End Module
