' Starts the desktop application and holds helpers shared across it. Main installs the exception
' handlers, fixes the culture, makes sure the shared and per-user data folders exist, creates the
' Quasi97.Application host, restores the main window's saved bounds and turns the command line
' into a newline-separated option string for FullInit. It then runs the message loop and kills the
' process when the loop returns. The quitting flag, set by ExitApp, silences both
' unhandled-exception handlers during shutdown. The other helpers cover message boxes owned by the
' outermost active form, file-name cleanup, registry settings, grid refreshes and user32 window
' calls.
Imports System.Globalization
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices


Module modMain
    ''' <summary>
    ''' Created in Main before FullInit; while it is Nothing, UserMsgBox falls back to a plain owned
    ''' MessageBox.
    ''' </summary>
    Public qst As Quasi97.Application
    Public PartIDInDialog As ucMultiPartID.delInDialog
    Public AutoStartPartIDKeyEnter As Boolean

    Public Enum SecLev As Byte
        lOPERATOR = 0
        lENGINEER = 1
        denied = 2
    End Enum

    ''' <summary>
    ''' Each value is a single bit (1, 8, 16), so they can be tested or combined as flags.
    ''' </summary>
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG2XBARG3 As Short = 8
    Public Const CONFIG6xMUX = 16

    Public Const LOGFILEOPEN As Short = 1
    Public Const LOGFILECLOSED As Short = 0

    Public Const BIASCH1 As Short = 0
    Public Const BIASCH2 As Short = 1
    Public Const BIASCH1CH2 As Short = 2

    Public Declare Function GetParent Lib "user32" (ByVal HWND As Integer) As Integer

    <DllImport("user32.dll")>
    Public Function SetParent(ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Function GetSystemMenu(ByVal HWNDValue As Integer, ByVal isRevert As Boolean) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Function EnableMenuItem(ByVal tMenu As Integer, ByVal targetItem As Integer, ByVal targetStatus As Integer) As Integer
    End Function

    Public Declare Function SetForegroundWindow Lib "USER32.DLL" (ByVal HWND As Integer) As Integer
    Public Declare Function BringWindowToTop Lib "user32" (ByVal HWND As Integer) As Integer

    ''' <summary>
    ''' Win32 system-menu values, meant for use with GetSystemMenu and EnableMenuItem to grey or
    ''' re-enable the window's Close command.
    ''' </summary>
    Public Const SC_CLOSE = &HF060
    Public Const MF_ENABLED = &H0
    Public Const MF_GRAYED = &H1
    Public Const MF_DISABLED = &H2

    Public AppDataPath As String
    Public AppDataUserPath As String

    Public Const Manufacturer As String = "Northwind Test Systems"

    '-- Find folder "Common Files\Northwind Test Systems". If not, create it
    ' Usually it's C:\ProgramData\Common Files\Northwind Test Systems folder
    Public Sub GetAppDataPath()
        Dim tPath As String
        tPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\"

        tPath = tPath & Manufacturer
        If Not Directory.Exists(tPath) Then
            Directory.CreateDirectory(tPath)
        End If

        tPath = tPath & "\Quasi97"
        If Not Directory.Exists(tPath) Then
            Directory.CreateDirectory(tPath)
        End If
        AppDataPath = tPath

        tPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\"

        tPath = tPath & Manufacturer
        If Not Directory.Exists(tPath) Then
            Directory.CreateDirectory(tPath)
        End If

        tPath = tPath & "\Quasi97"
        If Not Directory.Exists(tPath) Then
            Directory.CreateDirectory(tPath)
        End If

        AppDataUserPath = tPath

    End Sub


    ''' <summary>
    ''' Runs StripCharFromString once per forbidden character, so for example "a:b?.txt" becomes
    ''' "ab.txt"; other characters are kept in order.
    ''' </summary>
    Public Sub StripIllegalFileChars(ByRef FName As String)
        Dim i As Int16, invalidchars As String
        invalidchars = "\/:*?<>|" + Chr(34)
        For i = 1 To Len(invalidchars)
            StripCharFromString(FName, Mid(invalidchars, i, 1))
        Next i
    End Sub

    ''' <summary>
    ''' Only the first character of stripchar is used, and because it is ByRef the caller's argument
    ''' is truncated too; an empty stripchar never matches, so str1 is left unchanged.
    ''' </summary>
    Public Sub StripCharFromString(ByRef str1 As String, ByRef stripchar As String)
        Dim i As Int16, newstring As String
        newstring = ""
        If Len(stripchar) > 1 Then stripchar = Left(stripchar, 1)
        For i = 1 To Len(str1)

            If Mid(str1, i, 1) <> stripchar Then
                newstring = newstring + Mid(str1, i, 1)
            End If
        Next i

        str1 = newstring
    End Sub


    ''' <summary>
    ''' The count includes this process, so 1 means no other copy with the same process name is
    ''' running.
    ''' </summary>
    Public Function InstancesRunning() As Int16
        Dim procName As String
        procName = Process.GetCurrentProcess.ProcessName
        Return CShort(Process.GetProcessesByName(procName).Length)
    End Function

    ''' <summary>
    ''' Climbs the ParentForm chain so dialogs are owned by the outermost form; returns Nothing when
    ''' the application has no active form, and the MessageBox is then shown without an owner.
    ''' </summary>
    Public Function RootForm() As IWin32Window
        Dim c As Form

        c = Form.ActiveForm
        If c Is Nothing Then Return Nothing
        While c.ParentForm IsNot Nothing
            c = c.ParentForm
        End While
        Return c
    End Function

    '-- should always use this instead of MsgBox(...)
    Public Function RootMsgBox(ByVal prompt As String, Optional ByVal options As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal Title As String = "Quasi97") As DialogResult
        Dim dr As DialogResult
        Dim c As IWin32Window
        c = RootForm()
        ' One value carries both parts: the low nibble selects buttons and the next nibble the
        ' icon, e.g. 36 (YesNo 4 + Question 32) gives op1 = YesNo and op2 = Question.
        Dim op1 As MessageBoxButtons = options And &HF
        Dim op2 As MessageBoxIcon = options And &HF0
        Try
            dr = MessageBox.Show(c, prompt, Title, op1, op2)
        Catch ex As ObjectDisposedException
            dr = DialogResult.OK
        End Try

        Return dr
    End Function

    Public Function UserMsgBox(ByRef prompt As String, Optional ByRef buttons As MsgBoxStyle = MsgBoxStyle.Information, _
                        Optional ByRef title As String = "Quasi 97", Optional ByRef features As Integer = 0) As MsgBoxResult
        ' The style is passed on as its numeric value, which RootMsgBox splits into buttons and
        ' icon.
        If qst Is Nothing Then
            Return RootMsgBox(prompt, buttons, title)
        Else
            Return qst.UserMsgBox(prompt, buttons, title, features)
        End If
    End Function

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        ' Message layout: error source, function name in brackets, exception text, then the
        ' exception's source and the name of the failing method.
        Dim msg As String = ErrSource & vbCr & " [" & FuncName & "] : " & ex.Message
        msg = msg & vbCr & ex.Source + " " + ex.TargetSite.Name
        UserMsgBox(msg)
    End Sub

    Public Sub DGVRebind(ByRef dgv As DataGridView)
        Dim bSource = dgv.DataSource
        ' Clearing and restoring the same DataSource makes the grid rebuild its rows and columns
        ' from it.
        dgv.DataSource = Nothing
        dgv.DataSource = bSource
        dgv.Refresh()
    End Sub

    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)

        ' DoubleBuffered is not public on DataGridView, so it is set through reflection.
        dgv.GetType().GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).SetValue(dgv, setting, Nothing)

    End Sub

    Dim quitting As Boolean = False

    <STAThread(), System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions(), System.Security.SecurityCritical()> _
    Public Sub Main(ByVal S() As String)
        Try
            AddHandler _
                AppDomain.CurrentDomain.UnhandledException, AddressOf _
                DomainUnhandledExcep
            AddHandler Application.ThreadException, AddressOf _
                        ThreadUnhandledExcep

            ' Fixed en-US with user overrides off, so numbers parse with '.' as the decimal
            ' separator, including the settings read through myCDbl.
            Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)

            ' CatchException sends UI-thread exceptions to ThreadUnhandledExcep instead of ending
            ' the application.
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)

            Application.SetCompatibleTextRenderingDefault(False)

            Application.EnableVisualStyles()

            GetAppDataPath()

            ' Makes relative paths resolve against the executable's folder, whatever the launch
            ' directory.
            Directory.SetCurrentDirectory(System.IO.Path.GetDirectoryName(New System.Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase).LocalPath))

            ' A failure here is only reported; Main carries on to build the window.
            Try ' so we at least get the form running....
                qst = New Quasi97.Application
            Catch ex As Exception
                ExceptionHandler("InitQuasi", ex, "ApplicationEvents")
            End Try


            Dim Mdi As New frmMDI

            ' Bounds come from the VB settings store under the application title; missing entries
            ' default to 0,0 and the full primary screen, and non-numeric text becomes 0.
            Mdi.Left = myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainLeft", 0))
            Mdi.Top = myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainTop", 0))
            Mdi.Width = myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainWidth", Screen.PrimaryScreen.Bounds.Width))
            Mdi.Height = myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainHeight", Screen.PrimaryScreen.Bounds.Height))
            Mdi.WindowState = CType(myCDbl(GetSetting(My.Application.Info.Title, "Settings", "MainWindowState", Windows.Forms.FormWindowState.Normal)), Windows.Forms.FormWindowState)

            Dim st As New System.Text.StringBuilder
            ' Each argument becomes one line; a first argument without a leading '/' is wrapped as
            ' /SETUP=, e.g. {"s1", "/o"} gives "/SETUP=s1" and "/o", each followed by CRLF.
            For i As Integer = 0 To UBound(S)
                If i = 0 And Not S(i).StartsWith("/") Then 'For backward compatbility for single argument as setup file
                    st.Append("/SETUP=" + S(i) + vbCrLf)
                Else
                    st.Append(S(i) + vbCrLf)
                End If
            Next
            ' With two copies running, "/NEXTINSTANCE2" is appended without a trailing CRLF.
            If InstancesRunning() > 1 Then st.Append("/NEXTINSTANCE" & CStr(CInt(InstancesRunning)))
            qst.FullInit(st.ToString)
            If qst.StartFailed Then ExitApp()
            qst.GetMainModNew.RootForm = Mdi

            Application.Run(Mdi)

            ' After the main window closes, a short sleep, then Kill ends the process even if
            ' other threads are still alive.
            Quasi97.CStopWatchMM.ControlledSleep(100, True)

            System.Diagnostics.Process.GetCurrentProcess.Kill()
        Catch ex As Exception
            RootMsgBox("MyApplication_UnhandledException: " & ex.Message)
            System.Diagnostics.Process.GetCurrentProcess.Kill()
        End Try

    End Sub

    ''' <summary>
    ''' Once ExitApp has set quitting, errors raised during shutdown are not shown.
    ''' </summary>
    Private Sub ThreadUnhandledExcep(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        If quitting Then Exit Sub
        UserMsgBox("AppThread_UnhandledException: " + e.Exception.Message)
    End Sub

    Private Sub DomainUnhandledExcep(ByVal sender As Object, _
    ByVal e As System.UnhandledExceptionEventArgs)
        If quitting Then Exit Sub
        UserMsgBox("AppDomain_UnhandledException: " + e.ExceptionObject.ToString)
    End Sub

    ''' <summary>
    ''' Follows ActiveControl down through nested ContainerControls until it reaches a
    ''' non-container; returns Nothing if a container has no active control.
    ''' </summary>
    Public Function FindFocusedControl(ByVal c As Control) As Control
        Dim container As ContainerControl = TryCast(c, ContainerControl)

        If (container IsNot Nothing) Then
            Return FindFocusedControl(container.ActiveControl)
        Else
            Return c
        End If
    End Function

    ''' <summary>
    ''' Non-numeric text, including an empty string, yields 0; parsing uses the current culture that
    ''' Main sets to en-US.
    ''' </summary>
    Public Function myCDbl(ByVal s As String) As Double
        If IsNumeric(s) Then Return Double.Parse(s)
        Return 0
    End Function

    Public Sub mySaveSetting(ByVal key As String, ByVal ValueName As String, ByVal ValObj As String)

        ' Writes under the root that VB GetSetting reads, so key can hold "application\section" to
        ' make the value readable there.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VB and VBA Program Settings\" + key,
                                      ValueName, ValObj)

    End Sub

    Public Sub ExitApp()
        ' Set before End so the exception handlers stay silent while the process is torn down.
        quitting = True
        End
    End Sub

    ''' <summary>
    ''' The ten cells of gMain.TestSeqUICell; the names are the keys of the TestSeqUI section of
    ''' quasi.xml.
    ''' </summary>
    Public Enum TestSeqUI As Integer
        ''' <summary>
        ''' Members take the values 0 to 9 in declaration order; the Short constants below are
        ''' aliases for them.
        ''' </summary>
        EngWDispPane
        OpWDispPane
        EngWSeq
        EngHParams
        EngHInfo
        OpHInfo
        EngHGrade
        OpHGrade
        EngWDesignPane
        OpWDesignPane
    End Enum
    Public Const paneSITE As Short = TestSeqUI.EngWDispPane
    Public Const opSITE As Short = TestSeqUI.OpWDispPane
    Public Const wsSeqSITE As Short = TestSeqUI.EngWSeq
    Public Const HdrParamSITE As Short = TestSeqUI.EngHParams
    Public Const HdrInfoSITE As Short = TestSeqUI.EngHInfo
    Public Const HdrInfoOpSITE As Short = TestSeqUI.OpHInfo
    Public Const HdrGradeSITE As Short = TestSeqUI.EngHGrade
    Public Const HdrGradeOpSITE As Short = TestSeqUI.OpHGrade
    Public Const designSITE As Short = TestSeqUI.EngWDesignPane
    Public Const OpDesignSITE As Short = TestSeqUI.OpWDesignPane

End Module
