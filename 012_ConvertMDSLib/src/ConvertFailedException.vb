''' <summary>
''' Exception carrying a message plus a setup string, which is empty unless the two-argument
''' constructor sets it.
''' </summary>
Public Class ConvertFailedException
    Inherits Exception
    Public SRCSetup As String = ""
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(msg As String, src As String)
        MyBase.New(msg)
        SRCSetup = src
    End Sub
End Class
