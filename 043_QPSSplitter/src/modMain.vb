' Holds the program-wide state the tests share: the host application object, the current hardware
' object, the channel constants and the validation mode. It also provides helpers that range-check
' values, show messages and report exceptions. ValidateItem reads GValidateOption to decide
' whether an out-of-range value is refused with a message, clamped or let through. gUserMsgBox
' goes through the host application when QSTEventLog is set, and ExceptionHandler does so when QST
' is assigned; otherwise both fall back to a plain message box.
Option Strict On
Option Explicit On

Imports QPSSplitLib

Module modMain
    Const ErrModID As String = "modMain: "
    ''' <summary>
    ''' LOperator is the level at which gUserMsgBox suppresses messages in event-log mode.
    ''' </summary>
    Private Enum SecLevel As Short
        LOperator = 0%
        ENGINEER = 1%
    End Enum
    ''' <summary>
    ''' Each member is a single bit, so features are combined with Or and tested with And.
    ''' </summary>
    Public Enum TestFeatures As UInteger
        SweepEnab = &H1
        SweepBiasEnab = &H2
        SweepRegistersEnab = &H4
        StaticHeadCapable = &H8
        AdaptiveParameters = &H10
        parametersregistered = &H20
        localabort = &H40
    End Enum

    Public Enum StressMode As Short
        strStoreParams = 1%
        strrestoreparams = 2%
        strRunStress = 3%
    End Enum

    Public gCW As New CWAnalysisAdaptor.CWAnalysis
    Public gNormalNotEditMode As Boolean
    Public QSTEventLog As Boolean

    ''' <summary>
    ''' These are head channel numbers; MR1 and MR2 also index per-head arrays such as AmpDCOffs.
    ''' </summary>
    Public Const MR1 As Short = 0% : Public Const MR2 As Short = 1% : Public Const MR1MR2 As Short = 2%
    Public GValidateOption As ValidateOptions
    Public Enum ValidateOptions As Byte
        eNormal = 0% : eQuiet = 1% : eSkip = 2%
    End Enum
    Public AppDataPath As String
    Public curHDW As clsHardware
    Public Const Manufacturer As String = "Northwind Test Systems"

    Public QST As Quasi97.Application

    ''' <summary>
    ''' This must be called before AppDataPath is read. The folder is built under the machine-wide
    ''' common application data directory.
    ''' </summary>
    Public Sub GetAppDataPath()
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\" & Manufacturer & "\" & "Quasi97"
    End Sub

    Public Function ValidateItem(ByRef item As Integer, ByVal Min As Integer, ByVal max As Integer, _
                                 Optional ByRef label As String = "") As Boolean
        Try
            Dim smsg As String = label & " is out of range: " & Min _
             & " <= " & item & " >= " & max, bRV As Boolean = True

            ' Example: an item of 12 with a range of 0 to 10 shows a message and returns False in
            ' eNormal mode. In eQuiet mode it becomes 10 and returns True, and in eSkip mode it
            ' stays 12 and returns True. A value in range returns True in every mode.
            If Val(item) < Min Or Val(item) > max Then
                Select Case Modmain.GValidateOption
                    Case Modmain.ValidateOptions.eNormal
                        bRV = False
                        gUserMsgBox(smsg, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                    Case Modmain.ValidateOptions.eQuiet
                        If Val(item) < Val(Min) Then item = Min
                        If Val(item) > Val(max) Then item = max
                        bRV = True
                    Case Modmain.ValidateOptions.eSkip
                        bRV = True
                End Select
            End If
            Return bRV
        Catch ex As Exception
            Modmain.ExceptionHandler("ValidateItem", ex, ErrModID)
            ' A failure inside the check counts as an invalid value.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same rules as the Integer overload.
    ''' </summary>
    Public Function ValidateItem(ByRef item As Double, ByVal Min As Double, ByVal max As Double, _
                                 Optional ByRef label As String = "") As Boolean
        Try
            Dim smsg As String = label & " is out of range: " & Min _
            & " <= " & item & " >= " & max, bRV As Boolean = True
            If Val(item) < Min Or Val(item) > max Then
                Select Case Modmain.GValidateOption
                    Case Modmain.ValidateOptions.eNormal
                        bRV = False
                        gUserMsgBox(smsg, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                    Case Modmain.ValidateOptions.eQuiet
                        If Val(item) < Val(Min) Then item = Min
                        If Val(item) > Val(max) Then item = max
                        bRV = True
                    Case Modmain.ValidateOptions.eSkip
                        bRV = True
                End Select
            End If
            Return bRV
        Catch ex As Exception
            Modmain.ExceptionHandler("ValidateItem", ex, ErrModID)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Single arguments: checked as Double, and the (possibly clamped) value is copied back.
    ''' </summary>
    Public Function ValidateItem(ByRef item As Single, ByVal Min As Double, ByVal max As Double, _
                                 Optional ByRef label As String = "") As Boolean
        ' The value is widened to Double for the check and then narrowed back, so any clamp
        ' reaches the caller.
        Dim d As Double = item
        ValidateItem = ValidateItem(d, Min, max, label)
        item = CSng(d)
    End Function
    Public Function gUserMsgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                                     Optional ByRef title As String = "NoiseApp") As MsgBoxResult
        Dim bSuppress As Boolean
        ' Messages are suppressed, and Ok is returned, only when event logging is on and the user
        ' is at operator level.
        If QSTEventLog Then bSuppress = (QST.QuasiParameters.SecurityLevel = SecLevel.LOperator)
        If Not bSuppress Then
            ' Without event logging the style argument is ignored, and only an OK button is shown.
            If Not QSTEventLog Then
                gUserMsgBox = CType(MessageBox.Show(Prompt, title, MessageBoxButtons.OK), MsgBoxResult)
            Else
                gUserMsgBox = CType(QST.UserMsgBox(Prompt, CType(style, Integer), title, 0), MsgBoxResult)
            End If
        Else : gUserMsgBox = MsgBoxResult.Ok
        End If
    End Function
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        ' The stack trace is included in the message, and ErrSource becomes the dialog title.
        ' Before QST is assigned, a plain message box is used.
        If QST IsNot Nothing Then
            QST.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else : MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, ErrSource, MessageBoxButtons.OK)
        End If

    End Sub

End Module
