''' <summary>
''' Shows an exception in a message box titled with the exception's source, listing a bracketed
''' label, the message and the stack trace.
''' </summary>
Public Module Utils

    Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)

        ' Out-of-range errors are labelled with the offending parameter's name instead of the
        ' function name the caller passes in.
        If TypeOf (ex) Is ArgumentOutOfRangeException Then
            MsgBox("[" & CType(ex, ArgumentOutOfRangeException).ParamName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, , ex.Source)
        Else
            MsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, , ex.Source)
        End If

    End Sub

End Module
