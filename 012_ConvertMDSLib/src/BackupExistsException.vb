''' <summary>
''' Exception that adds nothing to the base type beyond an optional message.
''' </summary>
Public Class BackupExistsException
    Inherits Exception
    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(msg As String)
        MyBase.new(msg)
    End Sub
End Class
