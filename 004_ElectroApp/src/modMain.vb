' Shared module holding the global host application object, validation settings and helper
' routines. Setting checks go through ValidateBias or the ValidateItem overloads, and what
' ValidateItem does with an out-of-range value depends on GValidateOption. Messages and errors go
' through MyMesgBox and ExceptionHandler, which use qst when it has been assigned and fall back to
' a plain message box otherwise. qst must be set before ValidateBias runs, since it reads the
' tester configuration and limits from it.
Option Strict Off
Option Explicit On

Imports vb = Microsoft.VisualBasic

Module modMain

    Private Const ErrModID As String = "modMain"
    ''' <summary>
    ''' Host application object; it stays Nothing until assigned elsewhere, and the message helpers
    ''' check it before use.
    ''' </summary>
    Public qst As Quasi97.Application


    ''' <summary>
    ''' Selects how ValidateItem treats an out-of-range value: enormal rejects it with a message,
    ''' eQuiet clamps it into range and accepts it, and eSkip accepts it unchanged.
    ''' </summary>
    Public Enum ValidateOptions As Byte
        enormal = 0
        eQuiet = 1
        eSkip = 2
    End Enum

    ''' <summary>
    ''' Bit flags, each a distinct power of two, so several can be combined with Or and tested with
    ''' And.
    ''' </summary>
    Public Enum TestFeatures As UInteger
        SweepEnab = &H1
        SweepBiasEnab = &H2
        SweepRegistersEnab = &H4
        StaticHeadCapable = &H8
        AdaptiveParameters = &H10
        parametersregistered = &H20
        localAbort = &H40
        SingleThread = &H80
    End Enum

    Public AppDataPath As String


    Public Const Manufacturer As String = "Example Instruments Ltd"

    Public Const AssyName As String = "ElectroApp"


    Public Const MR1 As Short = 0
    'Gain reduced bias
    Public Const MR2 As Short = 1

    'Full Gain Bias
    Public Const MR1MR2 As Short = 2

    'Unified GMR Bias

    Public Const CONFIGHGA As Short = 0
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG2XHGA As Short = 3
    Public Const CONFIG2XBAR As Short = 4
    ''' <summary>
    ''' Read by every ValidateItem call; it is enormal (zero) until changed.
    ''' </summary>
    Public GValidateOption As ValidateOptions

    Public Sub DoubleBufferedDGV(ByRef dgv As System.Windows.Forms.DataGridView, setting As Boolean)

        Dim dgvType As Type = dgv.[GetType]()
        ' DoubleBuffered is protected on Control, so it is reached by reflection with non-public
        ' instance binding rather than set directly.
        Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", (System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic))
        pi.SetValue(dgv, setting, Nothing)

    End Sub

    Public Sub GetAppDataPath()

        'application settings file path

        Dim CADF As String
        CADF = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\"
        ' Must run before AppDataPath is read, because until then the field is Nothing.
        AppDataPath = CADF & "Northwind Test Systems\Quasi97"

    End Sub

    Public Function ValidateBias(ByRef NewBias As Single) As Boolean

        Dim Msg As String
        ValidateBias = False

        Try

            ' Only the MR2 configuration checks against the preamp's lower limit. Every other
            ' configuration compares magnitudes against the system maximum, so with a maximum of
            ' 5, -6 fails and -4 passes.
            Select Case qst.SystemParameters.TesterConfig

                Case MR2

                    ' With no preamp parameters loaded, the result stays False and no message is
                    ' shown.
                    If Not qst.CurPreampParameters Is Nothing Then
                        If (NewBias < qst.CurPreampParameters.ReadBiasMin Or NewBias > qst.SystemParameters.MaximumBiasCurrent) Then
                            Msg = "Read Bias out of range: " & qst.CurPreampParameters.ReadBiasMin & " <= " & NewBias & " >= " & qst.SystemParameters.MaximumBiasCurrent
                            MsgBox(Msg, , My.Application.Info.Title)
                            ValidateBias = False
                        Else
                            ValidateBias = True
                        End If
                    End If


                Case Else
                    If Math.Abs(NewBias) > Math.Abs(qst.SystemParameters.MaximumBiasCurrent) Then
                        Msg = "Bias out of range: " & -qst.SystemParameters.MaximumBiasCurrent & " <= " & NewBias & " >= " & qst.SystemParameters.MaximumBiasCurrent
                        MsgBox(Msg)
                        ValidateBias = False
                    Else
                        ValidateBias = True
                    End If
            End Select


        Catch ex As Exception
            ' An exception leaves the result False.
            ExceptionHandler("ValidateBias", ex, ErrModID)
        End Try

    End Function

    Public Function ValidateItem(ByRef item As Integer, Min As Integer, max As Integer, Optional label As String = "") As Boolean

        Dim Msg As String

        Try
            Msg = label & " is out of range: " & Min & " <= " & item & " >= " & max
            ValidateItem = True

            ' The range is inclusive, so Min and max themselves pass.
            If Val(item) < Min Or Val(item) > max Then
                Select Case GValidateOption
                    Case ValidateOptions.enormal
                        ValidateItem = False
                        MyMesgBox(Msg, vb.MsgBoxStyle.SystemModal, My.Application.Info.Title)
                    Case ValidateOptions.eQuiet
                        ' Clamping writes back through ByRef, so with a range of 0 to 10 an input
                        ' of 15 becomes 10 and the call returns True.
                        If Val(item) < Val(Min) Then item = Min
                        If Val(item) > Val(max) Then item = max
                        ValidateItem = True
                    Case ValidateOptions.eSkip
                        ValidateItem = True
                End Select

            End If
        Catch ex As Exception
            ExceptionHandler("ValidateItem", ex, ErrModID)
            ' Any exception counts as a failed check, whatever the validate option.
            ValidateItem = False
        End Try

    End Function

    Public Function ValidateItem(ByRef item As Double, Min As Double, max As Double, Optional label As String = "") As Boolean

        Dim Msg As String
        Try
            Msg = label & " is out of range: " & Min & " <= " & item & " >= " & max
            ValidateItem = True

            If Val(item) < Min Or Val(item) > max Then
                Select Case GValidateOption
                    Case ValidateOptions.enormal
                        ValidateItem = False
                        MyMesgBox(Msg, vb.MsgBoxStyle.SystemModal, My.Application.Info.Title)
                    Case ValidateOptions.eQuiet
                        If Val(item) < Val(Min) Then item = Min
                        If Val(item) > Val(max) Then item = max
                        ValidateItem = True
                    Case ValidateOptions.eSkip
                        ValidateItem = True
                End Select

            End If
        Catch ex As Exception
            ExceptionHandler("ValidateItem", ex, ErrModID)
            ValidateItem = False
        End Try

    End Function

    ''' <summary>
    ''' Same rules for Single and Short settings, through the Double and Integer forms.
    ''' </summary>
    Public Function ValidateItem(ByRef item As Single, Min As Double, max As Double, Optional label As String = "") As Boolean
        Dim d As Double = item
        ' Copying into a Double lets the Double overload do the check, and writing d back
        ' afterwards carries any eQuiet clamp to the caller.
        ValidateItem = ValidateItem(d, Min, max, label)
        item = CSng(d)
    End Function

    Public Function ValidateItem(ByRef item As Short, Min As Integer, max As Integer, Optional label As String = "") As Boolean
        Dim i As Integer = item
        ' Same pattern as the Single form, with the Integer overload doing the check and any clamp
        ' copied back.
        ValidateItem = ValidateItem(i, Min, max, label)
        item = CShort(i)
    End Function

    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim iPos As Integer
        Dim sLeft As String
        Dim sChar As String
        Dim sTmp As String

        If sDelim = "" Then
            sChar = " "
        Else
            sChar = vb.Left$(sDelim, 1)
        End If

        ' Only the first character of sDelim is used, and an empty delimiter means a space. With
        ' sLine "abc,def" and ",", the result is "abc" and sLine becomes "def"; with no delimiter
        ' present, the whole line is returned and sLine becomes empty.
        iPos = InStr(sLine, sChar)
        If iPos <> 0 Then
            sLeft = vb.Left(sLine, iPos - 1)
            sTmp = vb.Right(sLine, Len(sLine) - iPos)
        Else
            sLeft = sLine
            sTmp = ""
        End If

        sLine = sTmp
        ParseNext = sLeft
    End Function

    Public Sub ExceptionHandler(ByVal FuncName As String, ex As Exception, ErrSource As String)
        ' The message and stack trace are shown through the host when it is available, and through
        ' a standard message box otherwise.
        If Not qst Is Nothing Then
            qst.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, ErrSource, Windows.Forms.MessageBoxButtons.OK)
        End If
    End Sub

    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = AssyName) As MsgBoxResult
        ' Without qst, the style argument is ignored and only an OK button is shown.
        If qst Is Nothing Then
            MyMesgBox = MessageBox.Show(Prompt, title, System.Windows.Forms.MessageBoxButtons.OK)
        Else
            MyMesgBox = qst.UserMsgBox(Prompt, style, title, 0)
        End If
    End Function

End Module
