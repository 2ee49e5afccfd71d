' Shared helpers: a message-box wrapper that can route through the QST host or hide messages from
' operator-level users, range checks for a general value and for HSA bias, and small string
' helpers for splitting delimited fields and stripping quotes. Both validators report through
' MyMesgBox, so whether a user sees a warning depends on QSTEventLog, the QST security level and
' gForceShowErrors. ParseNext consumes its input line in place, and GetSchRev calls it twice to
' pick out a field.
Imports System.IO.Ports

Module UTILS

    ''' <summary>
    ''' MyMesgBox compares the QST security level with LOperator to decide whether to hide a
    ''' message.
    ''' </summary>
    Public Enum SecLevel As Short
        LOperator = 0
        LEngineer = 1
    End Enum

    Public Const QPRINT As Int16 = 0
    Const ErrModID As String = "Utils: "
    Public gForceShowErrors As Boolean
    ''' <summary>
    ''' Set True at the start of ValidateItem and ValidateHSABias and set False after their Try
    ''' blocks.
    ''' </summary>
    Public ValidateInProgress As Boolean
    Public Const MR1 As Int16 = 0
    Public Const MR2 As Int16 = 1
    Public Const MR1MR2 As Int16 = 2

    Public QSTEventLog As Boolean
    Public Const CONFIGHSA As Int16 = 1
    Public Const CONFIG2XHGA As Int16 = 3
    Public Const CONFIG2XBAR As Int16 = 4
    Public Const CONFIG2XBARG3 As Int16 = 8
    '------------------------------------------------------------------------------------------------------
    Public Function MyMesgBox(ByRef Prompt As String, _
            Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "NoiseApp") As MsgBoxResult
        Dim retval As MsgBoxResult
        Dim db As Boolean
        ' Messages are hidden only when QST logging is on, the user is at operator level and
        ' gForceShowErrors is False; with QSTEventLog False, db stays False and the message is
        ' shown.
        If QSTEventLog Then db = QST.QuasiParameters.SecurityLevel = SecLevel.LOperator And Not gForceShowErrors
        If Not db Then
            If Not QSTEventLog Then
                ' This path shows an OK-only box whatever style is passed, and converts the
                ' DialogResult to MsgBoxResult by its numeric value.
                retval = CType(MessageBox.Show(Prompt, title, MessageBoxButtons.OK), MsgBoxResult)
            Else
                retval = CType(QST.UserMsgBox(Prompt, style, title, 0), MsgBoxResult)
            End If
        Else
            ' A hidden message reports Ok, so callers carry on as if the user had acknowledged it.
            retval = MsgBoxResult.Ok
        End If

        Return retval
    End Function

    '---------------------------------------------------------------------------------------------------
    Public Function ValidateItem(ByRef item As Object, ByVal Min As Double, ByVal max As Double, _
                Optional ByRef label As String = "") As Boolean
        'Returns True if item in range
        'for invalid items it warns or silently corrects the value depending on Validate options
        Try
            ValidateInProgress = True
            Dim ErrMsg As String = label & " is out of range: " & Min & " <= " & item & " >= " & max
            ValidateItem = True
            ' Both bounds are inclusive: with Min 0 and max 10, the values 0 and 10 pass, and 12
            ' fails and is handled by GValidateOption.
            If Val(item) < Min Or Val(item) > max Then

                Select Case GValidateOption
                    Case ValidateOptions.enormal 'Show user message and force setting
                        ValidateItem = False
                        MyMesgBox(ErrMsg, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                    Case ValidateOptions.eQuiet 'Silently correct and passes
                        ' Because item is ByRef, the clamp writes back to the caller: with Min 0,
                        ' max 10 and item 12, item becomes 10 and the result is True.
                        If Val(item) < Val(Min) Then item = Min
                        If Val(item) > Val(max) Then item = max
                        ValidateItem = True
                    Case ValidateOptions.eSkip 'Silently pass
                        ValidateItem = True 'item stays invalid
                End Select
            End If
        Catch ex As Exception
            ExceptionHandler("ValidateItem", ex, ErrModID)
            ValidateItem = False
        End Try
        ValidateInProgress = False
    End Function

    '---------------------------------------------------------------------------------------------------
    Public Function ValidateHSABias(ByRef item As Object, ByRef Min As Object, ByRef max As Object, _
             ByRef MaxI As Object, Optional ByRef label As Object = Nothing) As Boolean
        'Returns True if item in range
        Try
            ValidateInProgress = True
            Dim ErrMsg As String
            If IsNothing(label) Then
                ErrMsg = " Bias out of range: " & Min & " <= " & item & " >= " & max
            Else
                ErrMsg = label & ": Bias out of range: " & Min & " <= " & item & " >= " & max
            End If

            ' The first test is the hard window from Min to max, and the second rejects values
            ' above MaxI that are still under 20. With Min 0, max 40 and MaxI 15: 10 passes, 17 is
            ' rejected and 25 passes.
            If Val(item) < Min Or Val(item) > max Then
                MyMesgBox(ErrMsg, MsgBoxStyle.OkOnly, My.Application.Info.Title)
                ValidateHSABias = False
            ElseIf (Val(item) > MaxI And Val(item) < 20) Then
                If IsNothing(label) Then
                    ErrMsg = " Bias higher than max: " & MaxI & " And lower than minimum Vbias Value 20"
                Else
                    ErrMsg = label & ": Bias higher than max: " & MaxI & " And lower than minimum Vbias Value 20"
                End If
                MyMesgBox(ErrMsg, MsgBoxStyle.OkOnly, My.Application.Info.Title)
                ValidateHSABias = False
            Else
                ValidateHSABias = True
            End If

        Catch ex As Exception
            ExceptionHandler("ValidateHSABias", ex, ErrModID)
            Return False
        End Try
        ValidateInProgress = False
    End Function
    '---------------------------------------------------------------------------------------------------
    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim iPos As Int16
        Dim sDLM As String
        Dim sLocalLine As String
        Dim sFld As String

        ' Only the first character of sDelim is used, and an empty delimiter means a space.
        If sDelim = "" Then
            sDLM = " "
        Else
            sDLM = Left(sDelim, 1)
        End If

        iPos = CShort(InStr(sLine, sDLM))

        ' Example: sLine "A,B,C" with "," returns "A" and leaves "B,C" in sLine. When no delimiter
        ' is found, the whole line is returned and sLine becomes empty.
        If iPos Then
            sFld = Left(sLine, iPos - 1)
            sLocalLine = Right(sLine, Len(sLine) - iPos)
        Else
            sFld = sLine
            sLocalLine = ""
        End If

        sLine = sLocalLine
        Return sFld

    End Function

    '---------------------------------------------------------------------------------------------------
    Public Function RemoveOutsideQuotes(ByVal locstr As String) As String
        ' Only one outer pair of quotes is removed. A lone quote character is returned as it is.
        If Len(locstr) >= 2 AndAlso Left(locstr, 1) = """" And Right(locstr, 1) = """" Then
            Return Mid(locstr, 2, Len(locstr) - 2) ' rmv outer quotes
        Else
            Return locstr
        End If
    End Function

    '---------------------------------------------------------------------------------------------------
    'Always sets the Status Bar message 
    Public Sub SetStatusMessage(ByRef msg As String)
        ' When QST is Nothing, the message is dropped without an error.
        If QST IsNot Nothing Then QST.QstStatus.Message = msg
    End Sub

    '---------------------------------------------------------------------------------------------------
    Public Function GetSchRev(ByVal fld As String) As String
        Dim sdltr As String = "-"
        ' fld is ByVal, so only the local copy is consumed. The first call drops the text up to
        ' the first dash, and the second returns the next field: "ABC-12-X" gives "12", and a
        ' string with no dash gives an empty result.
        ParseNext(fld, sdltr)
        sdltr = "-"
        Return ParseNext(fld, sdltr)
    End Function
 
End Module
