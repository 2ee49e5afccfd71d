Imports Quasi97

''' <summary>
''' Shared state and helpers of HighFieldApp: the Quasi97 instance handed over in
''' Application.Initialize2, the CW analysis functions, the module's data folder, error reporting
''' and the amplitude readings of the high field transfer sweep.
''' </summary>
Module modMain
    Public Const Manufacturer As String = "Northwind Test Systems"

    ''' <summary>
    ''' ADC volts at which a reading saturates (as the QST's own HReadAmp counts it).
    ''' </summary>
    Private Const ADCFULLSCALE As Single = 9.9

    Public qst As Quasi97.Application
    Public gCWAnalysis As CWAnalysisAdaptor.CWAnalysis
    Public AppDataPath As String

    Public Sub GetAppDataPath()
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & Manufacturer & "\Quasi97"
    End Sub

    Public Sub ExceptionHandler(ByVal ex As Exception, ByVal FuncName As String, ByVal ErrSource As String)
        Dim msg As String = "[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr
        If qst Is Nothing Then
            MsgBox(msg, MsgBoxStyle.OkOnly, ErrSource)
        Else
            qst.UserMsgBox(msg, MsgBoxStyle.OkOnly, ErrSource, 0)
        End If
    End Sub

    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        Dim pi As Reflection.PropertyInfo = dgv.GetType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub

    ''' <summary>
    ''' Starts a series of amplitude readings after an offset adjustment: clears the QST's ADC
    ''' saturation flag.
    ''' </summary>
    Public Sub PrepareForHreadAmp(ByVal chan As Short)
        qst.QSTHardware.ADCSaturatedFlag = False
    End Sub

    ''' <summary>
    ''' The amplitude of chan in uV. Saturated: the ADC saturated since PrepareForHreadAmp (the
    ''' reading is not valid until the offset is nulled again). NearFull: this reading takes more
    ''' than half the ADC range, so the offset is nulled before the next one.
    ''' </summary>
    Public Function HReadAmp(ByVal chan As Short, ByVal Avg As Short, ByRef Saturated As Boolean, ByRef NearFull As Boolean) As Single
        Dim amp As Double = qst.QSTHardware.HReadAmp(chan, Avg)
        Saturated = qst.QSTHardware.ADCSaturatedFlag
        NearFull = Math.Abs(amp * qst.QSTHardware.AmpGainNew(chan)) > ADCFULLSCALE / 2
        Return CSng(amp * 1000000.0)
    End Function
End Module
