''' <summary>
''' Validates bias values and numeric parameters that callers pass by reference, and holds the
''' shared enums and flags that test code reads. Every check branches on the module-wide
''' GValidateOption. eNormal shows the message through MyMesgBox and returns False, eQuiet clamps
''' silently and returns True, and eSkip returns True. Because arguments are ByRef, any clamped
''' value reaches the caller. Any exception goes to ExceptionHandler, and the function returns
''' False.
''' </summary>
Module ModTests
    Public Enum ValidateOptions As Byte
        eNormal = 0 'Default to Norm
        eQuiet = 1
        eSkip = 2
    End Enum
    ''' <summary>
    ''' Values are distinct powers of two, so several features can be combined with Or into one flag
    ''' word.
    ''' </summary>
    Public Enum TestFeatures As UInteger
        SweepEnab = 1
        SweepBiasEnab = 2
        SweepRegistersEnab = 4
        StaticHeadCapable = 8
        AdaptiveParameters = &H10
        parametersregistered = &H20
        localAbort = &H40
        SingleThread = &H80
    End Enum
    Public Enum StressMode As Short
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum


    Public LostFocusinProcess As Boolean


    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG2XHGA As Short = 3
    Public Const CONFIG2XBAR As Short = 4
    Public Const CONFIG2XBARG3 As Short = 8
    ''' <summary>
    ''' Not initialised, so it starts at 0, which is eNormal.
    ''' </summary>
    Public GValidateOption As ValidateOptions
    Public Const MAXSTATCOLUMN As Short = 7

    '== Access to network resource via Host
    Public NetHostDetected As Boolean
    '== Error Log
    '
    Const ErrModID As String = "modTests:"

    Public Function ValidateBias(ByRef NewBias As Single) As Boolean

        Try
            ' Only the two bar configurations are range checked; every other TesterConfig value
            ' passes unchanged.
            Select Case QST.SystemParameters.TesterConfig ' Bias physical range using 50 ohm external resistors on bias lines
                Case CONFIG2XBAR, CONFIG2XBARG3
                    ' Magnitudes up to 20 are treated as currents and limited by
                    ' MaximumBiasCurrent. Magnitudes above 20 are voltages, matching IsVoltageBias
                    ' in Main, and are only rejected above 1000. With a maximum of 10: 15 fails,
                    ' 500 passes and 1500 fails.
                    If (Math.Abs(NewBias) > Math.Abs(QST.SystemParameters.MaximumBiasCurrent) And Math.Abs(NewBias) <= 20) Or Math.Abs(NewBias) > 1000 Then
                        Select Case GValidateOption
                            Case ValidateOptions.eNormal
                                Call MyMesgBox("Bias out of range: " & -QST.SystemParameters.MaximumBiasCurrent & " <= " & NewBias & " >= " & QST.SystemParameters.MaximumBiasCurrent)
                                Return False
                            Case ValidateOptions.eQuiet
                                ' The clamp writes the positive maximum regardless of sign, so -15
                                ' with a maximum of 10 becomes 10.
                                If Math.Abs(NewBias) > QST.SystemParameters.MaximumBiasCurrent And Math.Abs(NewBias) <= 20 Then
                                    NewBias = QST.SystemParameters.MaximumBiasCurrent
                                Else
                                    ' A magnitude above 1000 is replaced by 21, the first whole
                                    ' value above the 20 current/voltage threshold, so it stays in
                                    ' the voltage range.
                                    NewBias = 21
                                End If
                                Return True
                            Case ValidateOptions.eSkip
                                Return True
                            Case Else
                                Return False ' Don't ask, just go ahead, if it is skipped then there is no value entered anyway.
                        End Select
                    Else
                        Return True
                    End If
                Case Else
                    'No bias in others
                    Return True
            End Select

        Catch ex As Exception
            Call ExceptionHandler("ValidateBias", ex, ErrModID)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Single overload. Message text is built before any clamping, so it shows the value as
    ''' entered.
    ''' </summary>
    Public Function ValidateItem(ByRef item As Single, ByVal Min As Single, ByVal max As Single, Optional ByVal label As String = "") As Boolean

        Try
            ' Min, Max check
            Dim sMsg As String
            If String.IsNullOrEmpty(label) Then
                sMsg = " Value out of range: " & Min & " <= " & item & " >= " & max
            Else
                sMsg = label & ": value out of range: " & Min & " <= " & item & " >= " & max
            End If
            ' Out-of-range values go through GValidateOption. In-range values fall to the Else
            ' branch and return True.
            If Val(item) < Min Or Val(item) > max Then
                Select Case GValidateOption
                    Case ValidateOptions.eNormal
                        ValidateItem = False
                        Call MyMesgBox(sMsg, MsgBoxStyle.SystemModal)
                    Case ValidateOptions.eQuiet ' No message & Force to limit
                        If Val(item) < Val(Min) Then item = Min
                        If Val(item) > Val(max) Then item = max
                        ValidateItem = True
                    Case ValidateOptions.eSkip ' No Questions
                        ValidateItem = True
                    Case Else
                        ValidateItem = False ' Don't ask, just go ahead
                End Select
            Else
                ValidateItem = True
            End If

            ' This second clamp runs after the Select for every option, so eNormal and eSkip also
            ' hand back a value limited to Min..max. With Min 0, max 5 and item 7 under eNormal,
            ' the message shows 7, the item becomes 5, and the result is False.
            If Val(item) < Val(Min) Then item = Min
            If Val(item) > Val(max) Then item = max
        Catch ex As Exception
            Call ExceptionHandler("ValidateItem", ex, ErrModID)
            ValidateItem = False
        End Try

    End Function
    ''' <summary>
    ''' Short overload with the same flow as the Single version; VB overload resolution picks it for
    ''' Short arguments.
    ''' </summary>
    Public Function ValidateItem(ByRef item As Short, ByVal Min As Short, ByVal max As Short, Optional ByVal label As String = "") As Boolean

        Try
            ' Min, Max check
            Dim sMsg As String
            If String.IsNullOrEmpty(label) Then
                sMsg = " Value out of range: " & Min & " <= " & item & " >= " & max
            Else
                sMsg = label & ": value out of range: " & Min & " <= " & item & " >= " & max
            End If
            If Val(item) < Min Or Val(item) > max Then
                Select Case GValidateOption
                    Case ValidateOptions.eNormal
                        ValidateItem = False
                        Call MyMesgBox(sMsg, MsgBoxStyle.SystemModal)
                    Case ValidateOptions.eQuiet ' No message & Force to limit
                        If Val(item) < Val(Min) Then item = Min
                        If Val(item) > Val(max) Then item = max
                        ValidateItem = True
                    Case ValidateOptions.eSkip ' No Questions
                        ValidateItem = True
                    Case Else
                        ValidateItem = False ' Don't ask, just go ahead
                End Select
            Else
                ValidateItem = True
            End If

            ' As in the Single overload, the value is always left within Min..max whatever the
            ' result.
            If Val(item) < Val(Min) Then item = Min
            If Val(item) > Val(max) Then item = max
        Catch ex As Exception
            Call ExceptionHandler("ValidateItem", ex, ErrModID)
            ValidateItem = False
        End Try

    End Function

End Module
