Public Class clsVideo
    Private lVideoApp As String
    Private ObjVideoDriver As Object
    Public VideoLicenses As Integer

    Public Event DriverChangedEvent()
    Public Property Screen As Boolean
        Get
            If ObjVideoDriver Is Nothing Then Return False
            Return ObjVideoDriver.Screen
        End Get
        Set(ByVal Value As Boolean)
            If ObjVideoDriver Is Nothing Then Exit Property
            ObjVideoDriver.Screen = Value
        End Set
    End Property
    Public Sub Initialize(ByRef AppName As String)
        If AppName = "" Then Exit Sub
        ' Calling again with the same name, compared case-insensitively, does nothing. The name is
        ' recorded even after a failed attempt, so that name is not retried until Terminate runs
        ' or a different name is given.
        If StrConv(AppName, vbUpperCase) <> lVideoApp Then
            ObjVideoDriver = Nothing
            Try
                ObjVideoDriver = CreateObject(AppName)
                ObjVideoDriver.Initialize(Nothing)
                lVideoApp = StrConv(AppName, vbUpperCase)
                RaiseEvent DriverChangedEvent()
            Catch ex As Exception
                ObjVideoDriver = Nothing
                gUserMSGBox("Could Not Initialize Video Application. Please Make Sure that Imaging Driver is installed and the driver name is spelled correctly", MsgBoxStyle.OkOnly, "TELWafer")
                lVideoApp = StrConv(AppName, vbUpperCase)
            End Try
        End If
    End Sub

    Public Sub InitializeNew(ByVal videoAppPtr As Object)
        Try
            ObjVideoDriver = Nothing
            ' A Nothing pointer leaves the class with no driver, because the old one was released
            ' just above.
            If videoAppPtr Is Nothing Then Exit Sub
            ObjVideoDriver = videoAppPtr.GetHandle()
            lVideoApp = StrConv(ObjVideoDriver.ID, vbUpperCase)
            ' If reading the ID or GetLicenses throws, ObjVideoDriver stays set to the new handle
            ' but no event is raised.
            VideoLicenses = ObjVideoDriver.GetLicenses()
            RaiseEvent DriverChangedEvent()
        Catch ex As Exception
            gUserMSGBox("Could Not Find AlignVideo application. Please Make Sure that Imaging Driver is installed and the driver name is spelled correctly", MsgBoxStyle.OkOnly, "TELWafer")
        End Try
    End Sub
    Public Sub PrepareForOCR(ByRef hmirror As Short, ByRef vmirror As Short, Optional ByRef Channel0Based As Short = 1)
    End Sub
    Public Sub RestoreOriginalView()
        If Not ObjVideoDriver Is Nothing Then ObjVideoDriver.RestoreOriginalView()

    End Sub
    Public Function ReadOCR(ByRef NumChars As Short, Optional ByRef score As Double = Nothing) As String
        Return ""
    End Function
    Public Function ReadOCRMultiRow(ByRef NumChars As Short, Optional ByRef score As Double = Nothing, Optional ByRef NumOfStrings As Short = 1) As String

        If ObjVideoDriver Is Nothing Then Return ""
        ' res carries NumChars as text into Readstrings and is what the method returns, so the
        ' result is whatever the driver leaves in it.
        Dim res As String = CStr(NumChars)
        ObjVideoDriver.Readstrings(res, score, CStr(NumOfStrings))
        Return res

    End Function
    Public Sub Terminate()
        ' Clearing lVideoApp makes the next Initialize create a driver, even for the name used
        ' before.
        ObjVideoDriver = Nothing
        lVideoApp = ""

    End Sub

    Public Sub ShowAlign()
        If Not ObjVideoDriver Is Nothing Then ObjVideoDriver.ShowAlign()

    End Sub

    Public Sub ShowOCR()

    End Sub

    Public Sub SaveScreen(ByRef Filename As String, Optional ByRef barnum As String = "")
        If Not ObjVideoDriver Is Nothing Then
            ' barnum is ByRef, so an empty value is also replaced with the file name in the
            ' caller's variable.
            If barnum = "" Then barnum = Filename
            ObjVideoDriver.SaveScreen(Filename, barnum)
        End If
    End Sub

    Public Sub ShowControlWindow()
        If Not ObjVideoDriver Is Nothing Then ObjVideoDriver.ShowControlWindow()

    End Sub

    Public Sub GetOCRRegion(ByRef x1 As Integer, ByRef y1 As Integer, ByRef X2 As Integer, ByRef Y2 As Integer)

    End Sub

    Public Sub ShowUserWindow(ByRef hmir As Short, ByRef vmir As Short, Optional ByRef Channel0Based As Short = 1)
        If Not ObjVideoDriver Is Nothing Then
            ' The default channel value of 1 uses the two-argument driver call; any other value is
            ' passed as a third argument.
            If Channel0Based = 1 Then
                ObjVideoDriver.ShowUserWindow(hmir, vmir)
            Else
                ObjVideoDriver.ShowUserWindow(hmir, vmir, Channel0Based)
            End If
        End If

    End Sub

End Class
