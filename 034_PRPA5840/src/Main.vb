Imports PreampBaseNET

''' <summary>
''' Shared state of the driver: the host (qst) and its hardware (Hdw), both late bound, the driver
''' itself (Pr), the serial interface and the timer the tests wait on.
''' </summary>
Module Main
    Public Pr As Preamp
    Public IntrfExt As New clsGenericIO
    Public gTimer As New clsStopWatch
    Public qst As Object
    Public Hdw As Object
    Public PRExt As New clsPrTemplate

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        MsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ex.Source)
    End Sub
End Module
