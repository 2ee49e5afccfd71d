Imports Microsoft.VisualBasic.ControlChars
Module UTILS
    'utility functions      
    Public Const QPRINT As Short = 0
    Const ErrModID As String = "Utils: "
    Public gForceShowErrors As Boolean
    Public Enum SecLevel As Short
        LOperator
        LEngineer
    End Enum
    Public ValidateInProgress As Boolean
    Public Const MR1 As Short = 0
    Public Const MR2 As Short = 1
    Public Const MR1MR2 As Short = 2
    Public QSTEventLog As Boolean
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG2XHGA As Short = 3
    Public Const CONFIG2XBAR As Short = 4
    Public Const CONFIG2XBARG3 As Short = 8

    Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "HAMRApp") As MsgBoxResult
        If Not QSTEventLog Then
            MyMesgBox = MsgBox(Prompt, style, title)
        Else
            MyMesgBox = qst.UserMsgBox(Prompt, style, title, 0)
        End If
    End Function

    Function ValidateItem(ByRef item As Object, ByRef Min As Object, ByRef max As Object, Optional ByRef label As Object = Nothing) As Object
        Dim msg As String
        Try
            ValidateInProgress = True
            If IsNothing(label) Then
                msg = " Value out of range: " & Min & " <= " & item & " >= " & max
            Else
                msg = CStr(label) & ": value out of range: " & Min & " <= " & item & " >= " & max
            End If
            ValidateItem = True
            If Val(item) < Min Or Val(item) > max Then
                Select Case GValidateOption
                    Case ValidateOptions.enormal
                        ValidateItem = False
                        MyMesgBox(msg, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                    Case ValidateOptions.eQuiet
                        If Val(item) < Val(Min) Then item = Min
                        If Val(item) > (Val(max)) Then item = max
                        ValidateItem = True
                    Case ValidateOptions.eSkip
                        ValidateItem = True
                End Select
            End If
        Catch ex As Exception
            ExceptionHandler("ValidateItem", ex, ErrModID)
            ValidateItem = False
        End Try
        ValidateInProgress = False
    End Function
    Function ValidateHSABias(ByRef item As Object, ByRef Min As Object, ByRef max As Object, ByRef MaxI As Object, Optional ByRef label As Object = Nothing) As Object
        Dim msg As String
        Try
            ValidateInProgress = True
            If IsNothing(label) Then
                msg = " Bias out of range: " & Min & " <= " & item & " >= " & max
            Else
                msg = CStr(label) & ": Bias out of range: " & Min & " <= " & item & " >= " & max
            End If
            If Val(item) < Min Or Val(item) > max Then
                MyMesgBox(msg, , My.Application.Info.Title)
                ValidateHSABias = False
            ElseIf Val(item) > MaxI And Val(item) < 20 Then
                If IsNothing(label) Then
                    msg = " Bias higher than max: " & MaxI & " And lower than minimum Vbias Value 20"
                Else
                    msg = CStr(label) & ": Bias higher than max: " & MaxI & " And lower than minimum Vbias Value 20"
                End If
                MyMesgBox(msg, , My.Application.Info.Title)
                ValidateHSABias = False
            Else
                ValidateHSABias = True
            End If
        Catch ex As Exception
            ExceptionHandler("ValidateHSABias", ex, ErrModID)
            ValidateHSABias = False
            Exit Function
        End Try
        ValidateInProgress = False
    End Function
    Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim j As Short, sRemain As String, locstr As String, delimstr As String
        Dim aDelim As String
        If sDelim = "" Then
            aDelim = " "
        Else
            aDelim = Left(sDelim, 1)
        End If
        j = CShort(InStr(sLine, aDelim))
        If j Then
            locstr = Left(sLine, j - 1)
            sRemain = Right(sLine, Len(sLine) - j)
        Else
            locstr = sLine
            sRemain = ""
        End If
        sLine = sRemain
        ParseNext = locstr
    End Function

    Public Function RemoveOutsideQuotes(ByVal locstr As String) As String
        If Left(locstr, 1) = """"c And Right(locstr, 1) = """"c Then
            RemoveOutsideQuotes = Mid(locstr, 2, Len(locstr) - 2)
        Else
            RemoveOutsideQuotes = locstr
        End If
    End Function

    Public Sub SetStatusMessage(ByRef msg As String)
        If qst IsNot Nothing Then
            qst.QstStatus.Message = msg
        End If
    End Sub

    Function GetSchRev(ByVal fld As String) As String
        Dim delimstr As String
        delimstr = "-"
        ParseNext(fld, delimstr)
        delimstr = "-"
        Return ParseNext(fld, delimstr)

    End Function
    Function ValidateInc(ByVal SharedTestID As String, ByVal sweepFrom As Single, ByVal sweepTo As Single, ByVal sweepStep As Single, ByVal minStep As Single) As Boolean
        Dim absstep As Single = System.Math.Abs(sweepStep)
        Dim maxDeltaV As Single = System.Math.Abs(sweepTo - sweepFrom)
        Dim ErrMsg As String = ""

        If absstep < minStep Then
            ErrMsg = "Absolute value of Increment must be larger than " & minStep.ToString("F4")
        ElseIf (maxDeltaV > 0 AndAlso absstep > maxDeltaV) Then
            ErrMsg = "Absolute value of Increment must be less than " & maxDeltaV.ToString("F2")
            ' New check 10/2015 to catch infinite loop
        ElseIf sweepFrom < sweepTo And sweepStep < 0 Then
            ErrMsg = "Increment value must be positive when From value <= To value"
        ElseIf sweepFrom > sweepTo And sweepStep > 0 Then
            ErrMsg = "Increment value must be negative when From value >= To value"
        End If

        If ErrMsg <> "" Then
            Dim msg As String = "[" & SharedTestID & "] " & ErrMsg
            MyMesgBox(msg)
        End If
        Return ErrMsg = ""
    End Function

End Module
