Imports System.ServiceModel
Imports Matrox.MatroxImagingLibrary
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' The alignment-video service: one clsmyMIL and its video window (ctrlVideo). Served by 019_VDM9Host
''' over WCF (iDriver), and used in process as the "AlignVideo" hardware option of the program.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple, UseSynchronizationContext:=False)>
Public Class Driver
    Implements iDriver

    Private Const ErrModID As String = "Driver:"
    Private frmVideo As Form
    Private SavedChannel As Short
    Public Notifier As New Collection

    Public Sub New()
        GetAppDataPath()
        gMIL = New clsmyMIL
        gMIL.InitLiteControls("")
        MIL.MappInquire(MIL.M_DEFAULT, MIL.M_LICENSE_MODULES, gMIL.VideoLicenses)
        gVideoCTRL = New ctrlVideo
    End Sub

    ''' <summary>
    ''' Called on the thread that runs the windows: the service's calls that touch them are sent there.
    ''' </summary>
    Public Sub SetThreadContext()
        If SynchronizationContext.Current Is Nothing Then
            SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        End If
        SyncContext = SynchronizationContext.Current
    End Sub

    Private Sub OnUI(ByVal job As Action)
        If SyncContext Is Nothing OrElse SynchronizationContext.Current Is SyncContext Then
            job()
        Else
            SyncContext.Send(Sub(o) job(), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Tester: the object whose moveaxis moves the lens during a focus search when no service client does.
    ''' </summary>
    Public Sub Initialize(ByVal Tester As Object)
        ptrTester = Tester
    End Sub

    Public Sub Initialize2(ByVal InstanceName As String, ByVal Host As Object)
    End Sub

    Public Sub AddNotifier(ByRef n As Object)
        Notifier.Add(n)
    End Sub

    Public Sub RemoveNotifier(ByRef n As Object)
        For i = 1 To Notifier.Count
            If Notifier(i) Is n Then
                Notifier.Remove(i)
                Exit For
            End If
        Next
    End Sub

    Public ReadOnly Property Status As Short
        Get
            Return If(gMIL.Present, 0, 1)
        End Get
    End Property

    Public Function ID() As String Implements iDriver.ID
        Return "vdMatrox9NET.Driver"
    End Function

    Public Function GetLicenses() As Integer Implements iDriver.GetLicenses
        Return gMIL.VideoLicenses
    End Function

    Public Property Screen As Boolean
        Get
            Return frmVideo IsNot Nothing AndAlso frmVideo.Visible
        End Get
        Set(value As Boolean)
            If value Then ShowAlign() Else OnUI(Sub() If frmVideo IsNot Nothing Then frmVideo.Hide())
        End Set
    End Property

    Private Sub ShowVideo(ByVal Title As String, ByVal WithControls As Boolean)
        OnUI(Sub()
                 If frmVideo Is Nothing OrElse frmVideo.IsDisposed Then
                     frmVideo = New Form With {.ClientSize = New Drawing.Size(660, 640)}
                     gVideoCTRL.Dock = DockStyle.Fill
                     frmVideo.Controls.Add(gVideoCTRL)
                     AddHandler frmVideo.FormClosing, Sub(s, e)
                                                          If e.CloseReason = CloseReason.UserClosing Then
                                                              e.Cancel = True
                                                              frmVideo.Hide()
                                                          End If
                                                      End Sub
                 End If
                 frmVideo.Text = Title
                 gVideoCTRL.ShowControls = WithControls
                 gVideoCTRL.RefreshImage()
                 frmVideo.Show()
                 frmVideo.BringToFront()
             End Sub)
    End Sub

    Public Sub ShowAlign() Implements iDriver.ShowAlign
        ShowVideo("Alignment", False)
    End Sub

    Public Sub ShowControlWindow() Implements iDriver.ShowControlWindow
        ShowVideo("Video Control", True)
    End Sub

    Public Sub ShowUserMenu()
        ShowControlWindow()
    End Sub

    Public Sub ShowDiagnostics()
        ShowControlWindow()
    End Sub

    ''' <summary>
    ''' Sets the mirroring of the channel (0-based), switches to it and shows the video.
    ''' </summary>
    Public Sub ShowUserWindow(ByRef hmir As Short, ByRef vmir As Short, Optional ByRef Channel0Based As Short = 1) Implements iDriver.ShowUserWindow
        Dim ch As Short = Channel0Based
        gVSettings.VChanSettings(ch).MirrorX = hmir <> 0
        gVSettings.VChanSettings(ch).MirrorY = vmir <> 0
        SavedChannel = gMIL.VideoChannel
        OnUI(Sub() gMIL.VideoChannel = ch)
        ShowVideo(gVSettings.VChanSettings(ch).ChanName, False)
    End Sub

    Public Sub RestoreOriginalView() Implements iDriver.RestoreOriginalView
        OnUI(Sub()
                 gMIL.VideoChannel = SavedChannel
                 If frmVideo IsNot Nothing Then frmVideo.Hide()
             End Sub)
    End Sub

    ''' <summary>
    ''' Saves the still image to Filename; barnum names it in the results.
    ''' </summary>
    Public Sub SaveScreen(ByRef Filename As String, ByRef barnum As String) Implements iDriver.SaveScreen
        Dim f As String = Filename, b As String = barnum
        OnUI(Sub()
                 gMIL.SaveImage(f, gMIL.ImgBufStill)
                 gVideoCTRL.AddResult("Saved " & b & ": " & f)
             End Sub)
    End Sub

    ''' <summary>
    ''' Snaps a frame and reads NumOfString strings of ResultString characters in the current ROI.
    ''' </summary>
    Public Sub Readstrings(ByRef ResultString As String, ByRef score As Double, ByRef NumOfString As String) Implements iDriver.Readstrings
        Dim r As String = ResultString, s As Double = score, n As String = NumOfString
        OnUI(Sub()
                 gMIL.Snap()
                 gMIL.GlobalReadStrings(r, s, n)
                 gVideoCTRL.RefreshImage()
             End Sub)
        ResultString = r
        score = s
    End Sub

    ''' <summary>
    ''' The lens moves through the client's MoveLens callback (taken here, inside the service call).
    ''' </summary>
    Public Function FindFocus(ByVal Amplitude As Short) As Integer Implements iDriver.FindFocus
        Dim cb = gCallback
        Return gMIL.FindFocus(Amplitude)
    End Function

    Public Sub Terminate()
        OnUI(Sub()
                 If frmVideo IsNot Nothing Then frmVideo.Dispose()
                 frmVideo = Nothing
                 gMIL.Dispose()
             End Sub)
    End Sub
End Class
