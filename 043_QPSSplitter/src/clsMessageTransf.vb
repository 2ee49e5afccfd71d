''' <summary>
''' this is for messaging and control functions between test classes 
''' </summary>
''' <remarks></remarks>
Public Class clsMessageTransf
    Public Event SuspendFlag(ByRef srcobj As Object, ByVal v As Boolean)

    Public Property Message() As String
    Public Property Progress() As Single

    ''' <summary>
    ''' Only "SuspendFlag" is handled, and p must then hold at least one value convertible by
    ''' CBool. Other event types are ignored.
    ''' </summary>
    Public Sub DoEvent(ByRef srcobj As Object, ByRef eventtype As String, ByVal ParamArray p() As Object)
        Select Case eventtype
            Case "SuspendFlag"
                RaiseEvent SuspendFlag(srcobj, CBool(p(0)))
            Case Else

        End Select
    End Sub

End Class
