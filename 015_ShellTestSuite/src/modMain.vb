Module modMain
    Public QST As Quasi97.Application


#Region " Module specific code "


    'Module specific constants
    Public Const AssyTitle As String = "ShellTestSuite"

#End Region


#Region " Module specific enums "
    ''' <summary>
    ''' Each value is a separate bit so that features can be combined with Or, e.g. SweepEnab Or
    ''' localAbort = 65.
    ''' </summary>
    Enum TestFeatures As UInteger
        ''' <summary>Test is capable of producing a sweep (enabled in clsQSTTestNET.Sweepenabled.</summary>
        SweepEnab = 1
        ''' <summary>Test is capable of sweeping bias (SweepBiasEnab in clsQSTTestNET.Sweepenabled.</summary>
        SweepBiasEnab = 2
        ''' <summary>Test is capable of sweeping control registers (SweepRegistersEnab in clsQSTTestNET.Sweepenabled.</summary>
        SweepRegistersEnab = 4
        ''' <summary>Test Supports Static head feature. It is assumed that dual channel is also available but tht is not necessarily the case.</summary>
        StaticHeadCapable = 8
        ''' <summary>If the test determines the appropriate test parameters to a servotrack file or certification. The common test page has the ability to switch these modes.</summary>
        AdaptiveParameters = 16
        ''' <summary>Set if registration has been done. Cleared if user requests that parameters be specified by a certification file (or by a servotrac file). This is to avoid double registration since QST service prodides this capability.</summary>
        parametersregistered = 32
        ''' <summary>Set if local aborting is allowed. Local aborting consists of aborting a particular test while the other tests are allowed to continue.</summary>
        localAbort = 64
        ''' <summary>Thes is captured from the test parameters. If set only one instance of the test thread may run at a given time. This is required if a test is not re-entrant.</summary>
        SingleThread = 128
    End Enum

#End Region


#Region " Module specific functions "

    'Module specific functions
    Public AppDataPath As String
    Public Const Manufacturer As String = "Northwind Test Systems"


    'Common Code
    'The following functions are common to all modules


    Public Sub GetAppDataPath()
        ' CommonApplicationData is shared by all users on the machine. The backslash is added
        ' because GetFolderPath returns no trailing separator.
        Dim MyPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\"
        ' The result has no trailing backslash. Callers append names that start with "\".
        AppDataPath = MyPath & Manufacturer & "\Quasi97"
    End Sub


    ''' <summary>
    ''' When QST is Nothing, style is ignored and only an OK button is shown. The DialogResult is
    ''' returned as a MsgBoxResult, and OK is 1 in both.
    ''' </summary>
    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "ShellTestSuite") As MsgBoxResult
        If QST Is Nothing Then
            Return MessageBox.Show(Prompt, title, MessageBoxButtons.OK)
        Else
            Return QST.UserMsgBox(Prompt, style, title, 0)
        End If
    End Function

    ''' <summary>
    ''' Messages go through Quasi97 when it is connected. Before Initialize2 or after Dispose they
    ''' fall back to a plain message box. The stack trace is always included.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        If QST IsNot Nothing Then
            QST.UserMsgBox("[" + FuncName + "] " + ex.Message + vbCr + ex.StackTrace + vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            System.Windows.Forms.MessageBox.Show("[" + FuncName + "] " + ex.Message + vbCr + ex.StackTrace + vbCr, ErrSource, MessageBoxButtons.OK)
        End If
    End Sub


#End Region


End Module
