' A hidden form mirrors a temperature controller's last poll in a system tray icon. Each timer
' tick reads temperature and power from DeviceObj, folds them into a status code, and passes it to
' ModIcon. ModIcon refreshes the tooltip every time but swaps the bitmap only when the status
' changes. SetTrayIcon turns a resource bitmap into an icon the form keeps and disposes the
' previous one, and clicking the icon raises ShowMain.
Imports Q97Shared
Imports System.Runtime.InteropServices

Friend Class frmHidden
    Const ErrModID As String = "frmHidden: "


    Public Event ShowMain()

    Public DeviceObj As clsWatlow

    ''' <summary>
    ''' Starting at -1 means the first ModIcon call with a status from 0 to 3 always sets a bitmap.
    ''' </summary>
    Private curIcon As Integer = -1

    Private trayIcon As Icon

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Private Sub SetTrayIcon(ByVal bmp As Bitmap)
        Dim hIcon As IntPtr = bmp.GetHicon()
        Try
            Dim oldIcon As Icon = trayIcon
            Using tmp As Icon = Icon.FromHandle(hIcon)
                ' The clone keeps the stored icon usable after the Finally block destroys hIcon.
                trayIcon = CType(tmp.Clone(), Icon)
            End Using
            sysTrayIcon.Icon = trayIcon
            ' The old icon is disposed only after the tray already shows the new one.
            If oldIcon IsNot Nothing Then oldIcon.Dispose()
        Finally
            ' Under Mono user32 is absent and the handle is not a Win32 icon.
            If Type.GetType("Mono.Runtime") Is Nothing Then DestroyIcon(hIcon)
            bmp.Dispose()
        End Try
    End Sub

    Public Sub ModIcon(ByRef Status As Short, ByRef Temperature As String, ByRef Power As String)
        sysTrayIcon.Text = "Temperature " & Temperature & "; " & Power & "%."

        ' The tooltip above is still refreshed when the status has not changed.
        If curIcon = Status Then Exit Sub

        Select Case Status
            Case 0 'power off
                SetTrayIcon(My.Resources.pct4)
            Case 1 'out of range
                SetTrayIcon(My.Resources.pct1)
            Case 2 'temp ok & power
                SetTrayIcon(My.Resources.pct2)
            Case Else
                SetTrayIcon(My.Resources.pct3)
        End Select

        curIcon = Status

        sysTrayIcon.Visible = True
    End Sub

#Region " Property & Methods "
    Public Sub InitNIDObject()
        sysTrayIcon.Icon = Icon.FromHandle(My.Resources.pct4.GetHicon())
        sysTrayIcon.Text = "Temperature ?"
    End Sub
#End Region

#Region " Event Handlers "
    Private Sub sysTrayIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sysTrayIcon.Click
        RaiseEvent ShowMain()
    End Sub

    Private Sub tmrUpdateSysTray_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdateSysTray.Tick
        If DeviceObj Is Nothing Then Exit Sub

        Dim curTemp As Single

        curTemp = DeviceObj.LastPoll.Temp

        Dim curPower As Single = DeviceObj.LastPoll.Pwr

        Dim outrange As Integer
        ' Readings from 10 to 40 inclusive count as in range, so 9.9 or 40.1 is flagged.
        If curTemp < 10 Or curTemp > 40 Then outrange = 1

        Dim LabelTemp As String = Math.Round(curTemp, 1).ToString & "C"
        Dim LabelPower As String = Math.Round(curPower, 0).ToString

        ' Out of range adds 1 and power on adds 2, so 45C with power on gives 3 and the pct3
        ' bitmap.
        Dim IconStatus As Short = CShort(IIf(outrange <> 0, 1, 0) + IIf(DeviceObj.PowerOn, 2, 0))

        ModIcon(IconStatus, LabelTemp, LabelPower)

        tmrUpdateSysTray.Enabled = True
    End Sub

#End Region

    Private Sub frmHidden_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With DeviceObj cleared, any later tick exits at its first check.
        DeviceObj = Nothing
        sysTrayIcon.Visible = False
    End Sub

    Private Sub frmHidden_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
