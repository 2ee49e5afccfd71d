' Holds a message and progress value, and turns a named event request into the SuspendFlag event
' for subscribers.
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports QPSSplitLib

Public Class clsMessageTransf


    Public Event SuspendFlag(ByRef srcobj As Object, ByVal v As Boolean)


    Public Property Message() As String

    Public Property Progress() As Single
    Public Sub DoEvent(ByRef srcobj As Object, ByRef eventtype As String, ParamArray p() As Object)
        Select Case eventtype
            Case "SuspendFlag"
                ' Needs at least one extra argument, and the first one must convert to Boolean.
                RaiseEvent SuspendFlag(srcobj, p(0))
        End Select
    End Sub
End Class
