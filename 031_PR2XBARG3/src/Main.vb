Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Shared register, field and configuration constants plus message, parsing and bias helpers used
''' across the station.
''' </summary>
Module Main
    'Extracted from original MainMenu.vb
    'Main environment variables and function(s)

    Public AssyTitle As String = "PR2XBARG3"

    Public Const Manufacturer As String = "Northwind Test Systems"  'default for most app.config files
    '
    'For the FORMS based PR program AppDataPath is defined elsewhere
    ' in the present multi document environment define AppDataPath here
    'In single document mode define it in the Startup form

    'Put settings file in application data folder
    Public AppDataPath As String

    Public QST As Quasi97.Application
    Public Const PRWR As Short = 0
    Public Const PRRD As Short = 1
    Public Const SERDEVICEHSA As Short = 1
    Public Const READFAULT As Short = 0
    Public Const WRITEFAULT As Short = 1

    '= PR 1.0 Registers
    'see QST Module clsPreamps for compiled definition 
    Public Const SRCRDX As Short = 6
    Public Const SRCRDY As Short = 7
    Public Const PREAMPCS As Short = 0
    Public Const BHVEN As Short = 0
    Public Const FAULT As Short = 1
    ''' <summary>
    ''' Single-bit flags that can be combined with Or and tested with And.
    ''' </summary>
    Public Const CRNTSNS As Integer = &H1 'CurrentSNS, bit 0
    Public Const ESDENAB As Integer = &H2 'and ESD enable, 1
    Public Const FLTSEPARATE As Integer = &H4 'and FLT separate, 2
    Public Const HASBEBIT As Integer = &H8 'and HasBE bit, 3
    Public Const HASBEPIN As Integer = &H10 'and HasBE pin, 4

    Public QSTEventLog As Boolean

    Public Const RDFAULT As Short = 0
    Public Const WRFAULT As Short = 1
    '= PR 2.0 Register definitions
    Public Const REGIDREV As Short = 0
    Public Const REGHSIMR As Short = 1
    Public Const REGIWSERVO As Short = 2
    Public Const REGTA As Short = 3
    Public Const REGMODE As Short = 4
    Public Const REGWCC As Short = 5
    Public Const REGFAULTS As Short = 6
    Public Const REGVTCTEST As Short = 7

    '= PR 4.0 Register Field definitions

    Public Const VEN As Integer = &H7
    Public Const REV As Integer = &H78
    Public Const CHNLCNT As Integer = &H80
    Public Const HS As Integer = &H7
    Public Const IMR As Integer = &HF8
    Public Const IW As Integer = &H1F
    Public Const LVDIS As Integer = &H40
    Public Const SBW1 As Integer = &H80
    Public Const TA As Integer = &H7F
    Public Const TAC As Integer = &H80

    Public Const SLPB As Integer = &H1
    Public Const IDLEB As Integer = &H2
    Public Const GAIN As Integer = &H4
    Public Const MRM As Integer = &H8
    Public Const VORI As Integer = &H10
    Public Const SBW0 As Integer = &H20
    Public Const ABHV As Integer = &H40
    Public Const temp As Integer = &H80

    Public Const OSC As Integer = &H7
    Public Const USC As Integer = &H18
    Public Const Bias As Integer = &H20
    Public Const BW As Integer = &HC0

    Public Const TAFLT As Integer = &H1
    Public Const LOVDD As Integer = &H2
    Public Const MROP As Integer = &H4
    Public Const MRSH As Integer = &H8
    Public Const WROP As Integer = &H10
    Public Const WRSH As Integer = &H20
    Public Const LOFR As Integer = &H40
    Public Const HOT As Integer = &H80
    Public Const PLRDT As Integer = &H3
    Public Const PLRPW As Integer = &HC
    Public Const PLREN As Integer = &H10
    Public Const FMSKH As Integer = &H20
    Public Const TAD As Integer = &H40
    Public Const DUALTA As Integer = &H80

    Public Const CONFIGHGA As Short = 0
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG8xHGA As Short = 2
    Public Const CONFIG2XHGA As Short = 3
    Public Const CONFIG2XBAR As Short = 4
    Public Const CONFIGBAR As Short = 5
    ''' <summary>
    ''' Values 6 and 7 are not defined here. ModTests declares its own copies of these configuration
    ''' numbers, so the two sets must keep the same values.
    ''' </summary>
    Public Const CONFIG2XBARG3 As Short = 8

    Public Enum SoftBECtrl As Integer
        off = 0
        BiasOff = 1
        BiasON = 2
    End Enum

    Public Enum BIASMODE As Integer
        bmSystem = 0
        bmCustom = 1
        bmACcurrent = 2
        bmACVoltage = 3
    End Enum


    ''' <summary>
    ''' VB bounds are inclusive, so this holds 12 x 256 entries, indexed 0..11 and 0..255.
    ''' </summary>
    Public RegImage(11, 255) As Short

    ''' <summary>
    ''' Indexes 0 to 7, eight colors.
    ''' </summary>
    Public VividColors(7) As System.Drawing.Color
    '
    '== Event Log
    '
    Public gTimer As New Quasi97.CStopWatchMM
    '
    'Put settings file in application data folder


    Public Sub GetAppDataPath()
        'Which style is that used depends upon the Module environment
        'Multi Document Interface (MDI) )or as Forms projects

        Dim sPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
        ' Shared by all users of the machine and fixed by Manufacturer, so renaming that constant
        ' moves the settings folder.
        AppDataPath = sPath & "\" & Manufacturer & "\Quasi97"
    End Sub

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)

        ' Chr(13) puts the stack trace on its own line in the dialog.
        Call MyMesgBox("[" & FuncName & "] " & ex.Message & Chr(13) & ex.StackTrace & Chr(13))

    End Sub
    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult

        ' When QSTEventLog is set, QST must already be assigned or this call fails.
        If QSTEventLog = False Then
            MyMesgBox = MsgBox(Prompt, style, AssyTitle) 'don't know which image is active
        Else
            MyMesgBox = QST.UserMsgBox(Prompt, style, AssyTitle, 0) 'don't know which image is active
        End If

    End Function

    ''' <summary>
    ''' Returns the text before the first "-" in upper case, e.g. "b-c-0012" gives "B". fld is
    ''' ByVal, so the caller's string is left intact.
    ''' </summary>
    Public Function GetFabRev(ByVal fld As String) As String

        'Used for 2xBarG3
        'Typically the Rev & Tracking for tracknames
        'Interface parses to Fab Rev, Schem Rev, Unit Number
        '
        'Revs are Alpha chars because easy to separate from a single number
        'Greater than 9 revs start at A
        Dim sSeparator As String = "-"
        Dim sNumber As String

        sNumber = Main.ParseNext(fld, sSeparator)
        Return StrConv(sNumber, VbStrConv.Uppercase)
    End Function
    Public Function GetSchRev(ByVal fld As String) As String

        'Used for 2xBarG3
        'Typically the Rev & Tracking for tracknames
        'Interface parses to Fab Rev, Schem Rev, Unit Number
        '
        'Revs are Alpha chars because easy to separate from a single number
        'Greater than 9 revs start at A
        Dim sSeparator As String = "-"
        Dim sNumber As String

        ' The first call drops the fab field, and the second returns the next one, e.g. "b-c-0012"
        ' gives "C".
        sNumber = Main.ParseNext(fld, sSeparator)
        sSeparator = "-"
        sNumber = Main.ParseNext(fld, sSeparator)
        Return StrConv(sNumber, VbStrConv.Uppercase)
    End Function
    ''' <summary>
    ''' Returns the text before the first delimiter and leaves the remainder in sLine. With "A-B-12"
    ''' and "-" it returns "A" and sLine becomes "B-12". Only the first character of sDelim is used,
    ''' and an empty delimiter means a space. With no delimiter found, the whole line is returned
    ''' and sLine becomes "".
    ''' </summary>
    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String

        Dim InsPt As Short
        Dim ParsedResult As String
        Dim sTemp As String
        Dim sWork As String

        'Fetches next parsed string and shortens line
        If sDelim = "" Then sWork = " " Else sWork = Microsoft.VisualBasic.Left(sDelim, 1)
        InsPt = (InStr(sLine, sWork))
        If InsPt Then
            ParsedResult = Microsoft.VisualBasic.Left(sLine, InsPt - 1)
            sTemp = Microsoft.VisualBasic.Right(sLine, Len(sLine) - InsPt)
        Else
            ParsedResult = sLine
            sTemp = ""
        End If
        sLine = sTemp
        Return ParsedResult
    End Function

    Public Sub DGVRebind(ByRef dgv As DataGridView)
        ' Rebind the data source to the DataGridView in order to refresh it!
        Dim tmpDS As Object = dgv.DataSource
        ' Clearing and then restoring DataSource makes the grid rebuild its rows from the same
        ' source.
        dgv.DataSource = Nothing
        dgv.DataSource = tmpDS
        dgv.Refresh()
    End Sub

    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        Dim dgvType As Type = dgv.GetType()
        ' DoubleBuffered is a protected member of Control, so it can only be reached through
        ' reflection with NonPublic.
        Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub
    ''' <summary>
    ''' The parameter Bias hides the module constant Bias inside this function. A magnitude above 20
    ''' counts as a voltage, so 25 or -25 are voltages, while 20 and -15 are currents.
    ''' </summary>
    Public Function IsVoltageBias(ByRef Bias As Single) As Boolean

        On Error GoTo L0
        'Recognizes voltage biases and adapts to currents & constant voltage (for GF circuit)
        If Math.Abs(Bias) > 20 Then
            IsVoltageBias = True
        Else
            IsVoltageBias = False
        End If

' The normal path also falls through to this label, and Err.Number is 0 there. Only a trapped
' error forces True.
L0:
        'see if H1s and onboard D-A connected
        If Err.Number Then 'error trapped 
            Err.Clear()
            IsVoltageBias = True
        End If
        Exit Function

    End Function
    Public Function CorrectForReadSenseResistor(ByVal MeasuredV As Single) As Single
        With QST.Barx2G3Parameters
            ' Corrects only HGA devices with a nonzero read resistor. With RDSenseResistor 100,
            ' SenseResistor 50 and 1.0 V, the result is 1.0 * 1100 / 1050, about 1.048.
            If .DeviceType = Quasi97.DeviceType.RD AndAlso .RDSenseResistor > 0 Then
                Return MeasuredV * (.RDSenseResistor + 1000.0) / (.SenseResistor + 1000.0)
            End If
        End With
        Return MeasuredV
    End Function

End Module
