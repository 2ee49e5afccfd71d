Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.IO
Partial Friend Class frmAbout
    Inherits System.Windows.Forms.Form

    Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
    Const gREGVALSYSINFOLOC As String = "MSINFO"
    Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
    Const gREGVALSYSINFO As String = "PATH"

    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.lblVersion.Text = "Version " & RunningVersionQuasi97 & " " & My.Application.Info.Description
        Me.lblModel.Text = CurHdw.HardwareModel
        Me.lblTitle.Text = My.Application.Info.Title
    End Sub

    Private Sub cmdSysInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSysInfo.Click
        StartSysInfo()
    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
    Public Sub StartSysInfo()
        Dim SysInfoPath As String = ""

        'Try To Get System Info Program Path\Name From Registry...
        Try
            ' OpenSubKey returns Nothing for a missing key, so GetValue throws and the second key
            ' is tried. If the key exists without a PATH value, the second key is tried as well.
            Using SysInfoKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(gREGKEYSYSINFO)
                SysInfoPath = SysInfoKey.GetValue(gREGVALSYSINFO)
            End Using
        Catch
        End Try
        'Try To Get System Info Program Path Only From Registry...
        If String.IsNullOrEmpty(SysInfoPath) Then
            Try
                ' A failure here is ignored and SysInfoPath stays empty.
                Using SysInfoLocKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(gREGKEYSYSINFOLOC)
                    SysInfoPath = Path.Combine(CStr(SysInfoLocKey.GetValue(gREGVALSYSINFOLOC)), "MSINFO32.EXE")
                End Using
            Catch
            End Try
        End If
        'Validate Existance Of Known 32 Bit File Version
        If (File.Exists(SysInfoPath)) Then
            Shell(SysInfoPath, AppWinStyle.NormalFocus)
        Else
            ' Reached for Nothing, an empty path or a folder, since File.Exists is False for each.
            RootMsgBox("System Information Is Unavailable At This Time", MsgBoxStyle.OkOnly, "Quasi97")
        End If
    End Sub
End Class
