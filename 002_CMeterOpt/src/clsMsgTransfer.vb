''' <summary>
''' Serves as the notifier object registered with the host option. Message and Progress accept
''' values but discard them, returning "" and 0. DoEvent converts a "SuspendFlag" event string into
''' the SuspendFlag event carrying p(0), and ignores other event types.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class clsMsgTransfer

    Public Event SuspendFlag(ByRef srcobj As Object, ByVal v As Boolean)
    Public Property Message() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Property Progress() As Single
        Get
            Return 0
        End Get
        Set(ByVal value As Single)
        End Set
    End Property
    Public Sub DoEvent(ByRef srcobj As Object, ByRef eventtype As String, ByVal ParamArray p() As Object)
        Select Case eventtype
            Case "SuspendFlag"
                RaiseEvent SuspendFlag(srcobj, p(0))
        End Select
    End Sub
End Class
