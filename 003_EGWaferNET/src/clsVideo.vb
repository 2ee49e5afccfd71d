''' <summary>
''' The alignment video option (the "AlignVideo" hardware option), reached late-bound through its
''' handle. With no option every call does nothing.
''' </summary>
Public Class clsVideo
    Private ObjVideoDriver As Object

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

    Public Sub InitializeNew(ByVal videoAppPtr As Object)
        Try
            ObjVideoDriver = Nothing
            If videoAppPtr Is Nothing Then Exit Sub
            ObjVideoDriver = videoAppPtr.GetHandle()
        Catch ex As Exception
            gUserMSGBox("Could Not Find AlignVideo application. Please Make Sure that Imaging Driver is installed.", MsgBoxStyle.OkOnly, "EGWafer")
        End Try
    End Sub

    Public Sub Terminate()
        ObjVideoDriver = Nothing
    End Sub

    Public Sub ShowControlWindow()
        If Not ObjVideoDriver Is Nothing Then ObjVideoDriver.ShowControlWindow()
    End Sub
End Class
