' Shared state and helpers for the spectrum application: references to the host application and
' hardware objects, tester and feature constants, tables of unit and scale labels, and small
' routines for parsing, validation, status text and messages. Errors and prompts go to the host's
' own message box when it is available, and to a WinForms MessageBox otherwise. GetAppDataPath and
' ReadIOHoldOffTime fill module fields that callers read later. InitFilterCMB builds its filter
' labels once into grdFilt and reuses them on later calls.
Imports CWAnalysisAdaptor
Imports Quasi97

Module modMain

    Const ErrModId$ = "modMain:"

    Public qst As Quasi97.Application
    Public Popcrn As clsPopcorn
    Public Synth As clsSynthesizer
    Public UnivInterf As clsUnivInterf


    Public grdFilt As New List(Of String)

    Public CW As New CWAnalysis

    ''' <summary>
    ''' Default of 10 ms; ReadIOHoldOffTime resets the value to 10 before it reads the INI file.
    ''' </summary>
    Public IOHoldOffTimeMS As Single = 10

    ''' <summary>
    ''' Empty until GetAppDataPath runs; the path it builds has no trailing backslash.
    ''' </summary>
    Public AppDataPath As String

    Public Sub GetAppDataPath()
        Dim tstpath As String

        tstpath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\"
        AppDataPath = tstpath & "Northwind Test Systems\Quasi97"
    End Sub

    Public Const Manufacturer As String = "Northwind Test Systems"

    ''' <summary>
    ''' The upper bound 7 gives eight elements, indices 0 to 7.
    ''' </summary>
    Public VividColors(7) As Color

#Region "Define MR1 MR2 enumerations"
    Public Const MR1 As Short = 0
    Public Const MR2 As Short = 1
    Public Const MR1MR2 As Short = 2
#End Region

    Public QSTEventLog As Boolean

#Region "Define STRESS test by modes and in reverse order to be run"
    Public Enum StressMode As Short
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum
#End Region


    ''' <summary>
    ''' The stress phases clsACSpectrum names: the preconditioning run just before the measurement
    ''' (where clsDCSpectrum runs it with strRunStress) and the restore after it.
    ''' </summary>
    Public Enum enStressSequence As Short
        ''' <summary>
        ''' These members share numeric values with StressMode (3 and 2), so a value converts
        ''' between the two enums unchanged.
        ''' </summary>
        AfterTest = StressMode.strRunStress
        AfterNTests = StressMode.strReStoreParams
    End Enum

#Region "Define test features"
    ''' <summary>
    ''' Each member is a distinct power of two, so features combine with Or and are tested with And;
    ''' for example, SweepEnab Or StaticHeadCapable = 9.
    ''' </summary>
    Public Enum TestFeatures As UInteger
        SweepEnab = 1I
        SweepBiasEnab = 2I
        SweepRegistersEnab = 4I
        StaticHeadCapable = 8I
        AdaptiveParameters = 16I
        parametersregistered = 32I
    End Enum
#End Region


#Region "Define elements of maximum bin search on each frequency on a current set"
    ''' <summary>
    ''' Column indices start at 1, and MAXSTATCOLUMN equals CODCOL, so a loop from 1 To
    ''' MAXSTATCOLUMN covers all seven statistics.
    ''' </summary>
    Public Const AVGCOL As Short = 1
    Public Const MAXCOL As Short = 2
    Public Const MINCOL As Short = 3
    Public Const RANGECOL As Short = 4
    Public Const STDCOL As Short = 5
    Public Const COVCOL As Short = 6
    Public Const CODCOL As Short = 7
    Public Const MAXSTATCOLUMN As Short = 7
#End Region

#Region "Define Tester configuration constants"
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG2XHGA As Short = 3
    Public Const CONFIG2XBAR As Short = 4
    Public Const CONFIG2XBARG3 As Short = 8
#End Region

#Region "Gscale enumeration "
    ''' <summary>
    ''' Indexed from 0 by GUnitsStr. The first four entries are voltage units and the last four are
    ''' the matching densities per root hertz.
    ''' </summary>
    Public GUnits As String() = {"uV rms", "uV Peak", "uV rms*rms", "uV Pk*Pk", _
                                "nV rms / sqrt(Hz)", "nV Pk / sqrt(Hz)", "nV rms*rms / Hz", _
                                "nV Pk*Pk / Hz"}
#End Region

#Region "Gscale properties"
    Public GScales As String() = {"Linear", "dB", "dBm"}
#End Region

    ''' <summary>
    ''' Val reads only the leading number, so non-numeric text counts as 0. Both bounds are
    ''' inclusive: with Min 0 and max 10, the value "10" passes and "12" shows the message and
    ''' returns False. If an exception is raised, the handler runs and the result stays True.
    ''' </summary>
    Function ValidateItem(ByRef item As Object, ByVal Min As Double, ByVal max As Double, _
                          Optional label As String = "") As Boolean
        Dim MsgStr As String
        ValidateItem = True
        Try
            If String.IsNullOrEmpty(label) Then
                MsgStr = " Value out of range: " & Min & " <= " & CStr(item) & " >= " & max
            Else
                MsgStr = label & ": value out of range: " & Min & " <= " & CStr(item) & " >= " & max
            End If
            If Val(item) < Min Or Val(item) > max Then
                Dim style As MsgBoxStyle = MsgBoxStyle.Information Or MsgBoxStyle.SystemModal
                MyMesgBox(MsgStr, style, My.Application.Info.Title)
                ValidateItem = False
            Else
                ValidateItem = True
            End If
        Catch ex As Exception
            ExceptionHandler("ValidateItem", ex, ErrModId)
        End Try
    End Function

    ''' <summary>
    ''' Only the first character of sDelim counts, and an empty delimiter means a space. With
    ''' "A-B-C" and "-", it returns "A" and leaves sLine as "B-C". With no delimiter, it returns the
    ''' whole line and leaves sLine empty.
    ''' </summary>
    Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim nPos As Short, s1 As String, s2 As String, sDlm As String
        Dim s3 As String
        If sDelim = "" Then
            sDlm = " "
        Else
            sDlm = Left(sDelim, 1)
        End If
        nPos = InStr(sLine, sDlm)
        If nPos <> 0 Then
            s3 = Left(sLine, nPos - 1)
            s2 = Right(sLine, Len(sLine) - nPos)
        Else
            s3 = sLine
            s2 = ""
        End If
        sLine = s2
        s1 = s3
        ParseNext = s1
    End Function

    ''' <summary>
    ''' Copies each Single into a new Double array with the same upper bound.
    ''' </summary>
    Function DoubleArray(ByVal sng() As Single) As Double()
        Dim dbl(UBound(sng)) As Double, k As Integer
        For k = 0 To UBound(sng)
            dbl(k) = sng(k)
        Next
        Return (dbl)
    End Function

    Function RemoveOutsideQuotes(ByVal locstr As String) As String
        ' The Len check keeps a lone quote character from matching as both ends. Only one outer
        ' pair is removed.
        If Len(locstr) >= 2 AndAlso Left(locstr, 1) = """" And Right(locstr, 1) = """" Then
            RemoveOutsideQuotes = Mid(locstr, 2, Len(locstr) - 2)
        Else
            RemoveOutsideQuotes = locstr
        End If
    End Function

    Public Sub SetStatusMessage(ByRef msg As String)
        ' Does nothing until qst is set.
        If Not qst Is Nothing Then qst.QstStatus.Message = msg
    End Sub

    ''' <summary>
    ''' Returns the second dash-separated field: "ABC-12-X" gives "12", and text with no dash gives
    ''' "". fld is passed ByVal, so the caller's string is unchanged.
    ''' </summary>
    Public Function GetSchRev(ByVal fld As String) As String
        Dim sDelim As String
        Dim sPartNum As String
        sDelim = "-"
        sPartNum = ParseNext(fld, sDelim)
        sDelim = "-"
        Return ParseNext(fld, sDelim)
    End Function

    ''' <summary>
    ''' v is used directly as a 0-based index into GScales; an index outside 0 to 2 throws.
    ''' </summary>
    Public Function GScalesStr(ByVal v As Object) As String
        Return (GScales(v))
    End Function

    Public Function GUnitsStr(ByVal v As Object) As String
        Return (GUnits(v))
    End Function

    ''' <summary>
    ''' Adds the stack trace to the message so the failing call path is shown.
    ''' </summary>
    Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        If Not qst Is Nothing Then
            qst.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, ErrSource, MessageBoxButtons.OK)
        End If
    End Sub

    Sub SetProperClampDelay(ByRef NoWrite As Boolean)
        ' And does not short-circuit, so qst and Popcrn must both be set even when NoWrite is
        ' True.
        If Not NoWrite And qst.SystemParameters.TesterConfig <> CONFIGHSA And (Not Popcrn.Popcorn2Present Or qst.Popcorn2Parameters.SamplingRate = 160) Then
            Popcrn.ClampDelay = 3
        Else
            Popcrn.ClampDelay = 3
        End If
    End Sub


    Public Sub InitFilterCMB(ByRef cmbFilter As ComboBox)
        Dim k As Short

        ' The labels are built only on the first call; later calls reuse them even if the filter
        ' hardware reports something different.
        If grdFilt.Count = 0 Then
            grdFilt.Clear()
            For k = 0 To 3
                If UnivInterf.FilterPresent(k) Then
                    grdFilt.Add("F" & k & ": " & UnivInterf.GetFilterRange(k, 0) & " - " & UnivInterf.GetFilterRange(k, 1) & " MHz")
                Else
                    grdFilt.Add("F" & k & ": " & "N/A" & " - " & "N/A" & " MHz")
                End If
            Next k
        End If

        ' A Nothing combo box still fills the cache.
        If cmbFilter Is Nothing Then Return
        cmbFilter.Items.Clear()
        For k = 0 To 3
            cmbFilter.Items.Add(grdFilt(k))
        Next k
    End Sub

    Sub ReadIOHoldOffTime()
        Dim Fname As String, tst As String
        Dim found As Boolean
        tst = ""
        ' The INI file is found relative to the application folder, in a sibling Common directory.
        Fname = My.Application.Info.DirectoryPath & "\..\Common\Hardware.INI"
        Try
            IOHoldOffTimeMS = 10
            found = False
            If System.IO.File.Exists(Fname) Then
                Using FP As New IO.StreamReader(Fname)
                    Do While Not FP.EndOfStream And Not found
                        tst = FP.ReadLine
                        ' The match ignores case, and the value is taken from the line right after
                        ' the header.
                        If StrConv(tst, VbStrConv.Uppercase) = "[IOHOLDOFFTIMEMS]" Then found = True
                    Loop
                    If found Then
                        tst = FP.ReadLine
                        If tst <> "" Then
                            ' Text that cannot convert throws here; the handler reports it and the
                            ' value stays at 10.
                            IOHoldOffTimeMS = CType(tst, Single)
                        End If
                    End If
                End Using
            End If
        Catch ex As Exception
            ExceptionHandler("ReadIOHoldOffTime", ex, ErrModId)
        End Try
    End Sub

    Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                       Optional ByRef title As String = "NoiseApp") As MsgBoxResult
        ' On the WinForms path only an OK button is shown, whatever style is passed. The host path
        ' needs qst to be set.
        If QSTEventLog = False Then
            Return MessageBox.Show(Prompt, title, MessageBoxButtons.OK)
        Else
            Return qst.UserMsgBox(Prompt, style, title, 0)
        End If
    End Function

    Public Sub Main()

    End Sub

End Module
