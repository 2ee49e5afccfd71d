Imports PreampBaseNET

''' <summary>
''' Shared state of the driver: the host (qst) and its hardware (CurHdw), both late bound, and the
''' driver itself (Pr).
''' </summary>
Module Main
    Public Pr As Preamp
    Public qst As Object
    Public CurHdw As Object

    Public Sub ExceptionHandler(ByVal ex As Exception, Optional ByVal FuncName As String = "", Optional ByVal ErrSource As String = "")
        MsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource)
    End Sub
End Module
