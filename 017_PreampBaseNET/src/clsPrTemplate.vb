' Sets up a preamp test module against a host test application. Initialize3 stores the host object
' and its hardware in shared Main state, raises pin series resistance according to a
' universal-board feature field, checks the host version and hardware, and then registers four
' system tests. Dispose releases that same Main-level host reference, so instances share that
' state rather than owning their own. Two string helpers split dash-separated fields. clsStopWatch
' adds millisecond waits that combine sleeping with tick-level busy-waiting.
Imports System.Globalization
Imports PreampBaseNET.Main

Public Class clsPrTemplate
    Implements IDisposable

    ''' <summary>
    ''' Reads and writes the Main-level gPTPTFAILSHORTRES, so every instance of this class sees the
    ''' same value.
    ''' </summary>
    Public Property PTPTFAILSHORTRES As Single
        Get
            Return gPTPTFAILSHORTRES
        End Get
        Set(value As Single)
            gPTPTFAILSHORTRES = value
        End Set
    End Property

    Private Const ErrModID As String = "clsPRTemplate"

    Enum PTPTPOINTS As Byte
        INTERNAL = 0
        WDY = 1
        WDX = 2
        WRRD = 3
        VC1 = 4
        VC2 = 5
        SPAREDAT0 = 6
        SDATADAT1 = 7
        SCLKDAT2 = 8
        SENDAT3 = 9
        HS2DAT4 = 10
        NBEDAT5 = 11
        HS3DAT6 = 12
        INPUT2DAT7 = 13
        HS1DAT8 = 14
        HS0DAT9 = 15
        UNSF = 16
        Rdx = 17
        Rdy = 18
        V1A = 19
        V1B = 20
        V2A = 21
        V2B = 22
        V4A = 23
        V4B = 24
        EXTPT1 = 25
        EXTPT2 = 26
        EXTPT3 = 27
        EXTPT4 = 28
        EXTPT5 = 29
        EXTPT6 = 30
        EXTPT7 = 31
    End Enum

    ''' <summary>
    ''' Uses the same numeric slots 0 to 31 as PTPTPOINTS under newer names. FixExtPt7_10InPinArray
    ''' matches the CAP_IN members against PinMapsTo.
    ''' </summary>
    Enum PTPTPOINTSnew As Short
        INTERNAL = 0
        WDY = 1
        WDX = 2
        WRRD = 3
        VC1 = 4
        VC2 = 5
        CAP_IN3 = 6     'pt8   SPAREDAT0
        SDATA = 7        'pt9   SDATADAT1
        pt9_SCLK = 8        'pt10  SCLKDAT2
        pt10_SEN = 9        'pt11  SENDAT3
        CAP_IN2 = 10    'pt12  HS2DAT4
        pt12_NBE = 11       'pt13  NBEDAT5
        CAP_IN4 = 12    'pt14  HS3DAT6
        INP2 = 13   'pt15  INPUT2DAT7
        pt15_HS1 = 14        'pt16  HS1DAT8
        pt16_HS0 = 15        'pt17  HS0DAT9
        FLT = 16
        RDX = 17
        RDY = 18
        V1A = 19
        V1B = 20
        V2A = 21
        V2B = 22
        V4A = 23
        V4B = 24
        SCLK = 25 'extpt1
        SDEN = 26 'extpt2
        BE = 27
        RnW = 28
        CS = 29
        BHV_TST = 30
        CAP_IN1 = 31 'extpt6
    End Enum

    ''' <summary>
    ''' Bit masks tested against the hex feature field read in FixExtPt7_10InPinArray.
    ''' </summary>
    Private Enum UIFeatureBits
        FourWireSPI = &H1    'Bit Address 0
        ExtPts7_10_5Kohm = &H2  'Bit Address 1
    End Enum

    Public Sub Initialize3(ByRef qs As Object, ByRef PinArray As List(Of PinArrayItem), ByRef PinExceptArray As List(Of PinArrayExceptItem), ByRef colSystemTests As Dictionary(Of String, iPreampTest), ByRef colHeadTests As Dictionary(Of String, iPreampTest))
        Dim statictest As Object
        Dim apparray() As String
        Dim AppVersion As Double

        Try
            ' The previous host reference is released before qst is replaced. qst must be assigned
            ' before FixExtPt7_10InPinArray runs, because that method reads
            ' qst.UniversalBoardParameters.
            Main.DisposeQST()
            qst = qs
            statictest = qst.StaticTests
            Hdw = qst.QSTHardware
            mvarPinArray = PinArray
            mvarPinExceptArray = PinExceptArray
            FixExtPt7_10InPinArray(mvarPinArray)

            Try
                ' If splitting the version fails, a zero version is used instead, and the check
                ' below then treats the host as too old.
                apparray = Split(qst.AppVersion, ".")
            Catch ex As Exception
                apparray = New String() {"0", "0", "0"}
            End Try

            'get the application version number
            AppVersion = Val(apparray(0)) * 100 + Val(apparray(1)) + Val(apparray(2)) / 10000

            ' When the version check fails, both dictionaries are cleared so the caller receives
            ' no tests. A failed hardware check exits without clearing them.
            If AppVersion < 700 Then
                Main.MyMesgBox("Quasi97 version 7.0 or later is needed.", MsgBoxStyle.OkOnly)
                colHeadTests.Clear()
                colSystemTests.Clear()
                Exit Sub
            ElseIf AppVersion < 716 Then
                If localvalidatequasilicense() = False Then
                    colHeadTests.Clear()
                    colSystemTests.Clear()
                    Exit Sub
                End If
            End If
            If Not Hdw.ValidateHardwareVersion(3S) Then
                MsgBox("Preamp requires QST2002 USB system to run.")
                Exit Sub
            End If

            AddTest(colSystemTests, statictest, New RDXRDYTests)
            AddTest(colSystemTests, statictest, New PointPointTests)
            AddTest(colSystemTests, statictest, New PointGndTests)
            AddTest(colSystemTests, statictest, New VoiceCoilTestsPlus)
        Catch ex As Exception
            ExceptionHandler("Initialize3", ex, ErrModID)
        End Try
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Private disposedValue As Boolean
    ''' <summary>
    ''' Only the explicit Dispose path releases the shared host. With no finalizer, disposing is
    ''' never False here.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Main.DisposeQST()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' A test whose ID is already present is neither added nor initialized, so each ID is
    ''' initialized once per dictionary.
    ''' </summary>
    Public Shared Sub AddTest(ByRef colTests As Dictionary(Of String, iPreampTest), ByRef statictest As Object, ByRef tmptest As iPreampTest)
        If Not colTests.ContainsKey(tmptest.ID) Then
            colTests.Add(tmptest.ID, tmptest)
            tmptest.Initialize(statictest)
        End If
    End Sub

    Private Sub FixExtPt7_10InPinArray(ByRef pa As List(Of PinArrayItem))
        'Make sure QSTUniv register features bit #1 is set ( with nothing connected to EXTPt 7 thru 10)
        '   If it is not set then change it's value in the PinArray to something sensible.
        'ExtPt8=DataBit4= VCoil2, Univ pin12
        'ExtPt9=DataBit7=VCoil1, Univ pin16
        'ExtPt10 = WrRd
        'ExtPt11=DataBit5=VCoil1, Univ pin13
        'ExtPt7=DataBit8=FLAT
        Dim ExtPtIDX() As Short = {PTPTPOINTSnew.CAP_IN1, PTPTPOINTSnew.CAP_IN2, PTPTPOINTSnew.CAP_IN3, PTPTPOINTSnew.CAP_IN4}
        Dim retval As Long
        Dim qstuniveereg As Object
        Dim regnum As Integer = 8

        qstuniveereg = qst.UniversalBoardParameters.UNIVEE
        retval = 0
        ' The field is parsed only when the EEPROM image's upper bound covers register 8;
        ' otherwise retval stays 0 and no pins are changed.
        If qstuniveereg.EEImg.Upperbound(1) >= regnum Then
            retval = Long.Parse(qstuniveereg.EEGetField(8), NumberStyles.HexNumber)
        End If

        ' When the feature bit is set, every pin mapped to CAP_IN1 to CAP_IN4 gets at least 5000
        ' ohms of series resistance. Larger values are left unchanged, so 3300 becomes 5000 while
        ' 10000 stays 10000.
        If (retval And UIFeatureBits.ExtPts7_10_5Kohm) Then
            For Each idx In ExtPtIDX
                Dim found As List(Of PinArrayItem)
                found = pa.FindAll(Function(p) p.PinMapsTo = idx)
                For Each pa0 In found
                    If pa0.InSeriesRes < 5000 Then
                        pa0.InSeriesRes = 5000
                    End If
                Next
            Next
        End If
        qstuniveereg = Nothing
    End Sub

    ''' <summary>
    ''' fld is passed by value, so the caller's string is unchanged. For "A-B-C", the first call
    ''' takes "A" and the second returns "B".
    ''' </summary>
    Public Function GetSchRev(fld As String) As String
        Dim l1 As String
        l1 = ParseNext(fld, "-")
        l1 = ParseNext(fld, "-")
        GetSchRev = l1
    End Function

    ''' <summary>
    ''' Consumes sLine by reference, returning the text before the delimiter and keeping the text
    ''' after it. Only the delimiter's first character is used, and an empty delimiter means a
    ''' space. If the delimiter is not found, the whole line is returned and sLine becomes empty.
    ''' </summary>
    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim sDel As String
        Dim n As Integer
        If sDelim = "" Then
            sDel = " "
        Else
            sDel = Left$(sDelim, 1)
        End If
        n = InStr(sLine, sDel)
        If n Then
            ParseNext = Left$(sLine, n - 1)
            sLine = Right$(sLine, Len(sLine) - n)
        Else
            ParseNext = sLine
            sLine = ""
        End If
    End Function


End Class

Public Class clsStopWatch

    Inherits System.Diagnostics.Stopwatch

    ''' <summary>
    ''' Reset is overloaded below to call Restart, so a new watch is already running.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Reset()
    End Sub

    Public Function ElapsedTimems() As Single
        ElapsedTimems = CSng(ElapsedTime)
    End Function

    Public Sub WaitDoEvents(ms As Single)
        If ms = 0 Then Exit Sub
        ' Longer waits sleep for ms minus 5 to yield the thread, then busy-wait for the rest. For
        ' example, at 100 ms it sleeps 95; if 97 ms have actually passed, it spins for 3.
        If ms > 15 Then
            Dim t1 As Double
            Dim t2 As Double
            Dim ms1 As Double
            If IsRunning = False Then Restart()   'keeps total elapsed time up to date to avoid overflow.
            t2 = ElapsedTime
            System.Threading.Thread.Sleep(CInt(ms - 5))     'should give us time back to DoEvents
            t1 = ElapsedTime
            ' A lower reading after the sleep means the watch was restarted meanwhile, so the
            ' elapsed time is unknown and a fixed 5 ms is spun instead.
            If t1 < t2 Then
                ms1 = 5
            Else
                ms1 = (ms - (t1 - t2))
            End If
            If ms1 > 0 Then Wait(CSng(ms1))
        Else
            'wait for 1 to 15 ms
            Wait(ms)
        End If

    End Sub

    Public Sub Wait(ms As Single)
        Dim Timer As Long
        Dim Ticks As Long
        Dim Ticks0 As Long
        ' Converts milliseconds to ticks. With a Frequency of 10,000,000, 2 ms gives 20000 ticks.
        Dim Duration As Long = CLng(ms * Frequency / 1000)
        Ticks0 = MyBase.ElapsedTicks
        ' Restarts when the watch is stopped or when adding Duration could overflow Long, so Timer
        ' stays representable.
        If IsRunning = False OrElse (Long.MaxValue - Ticks0) <= Duration Then
            MyBase.Restart()
            Ticks0 = MyBase.ElapsedTicks
        End If
        Timer = Ticks0 + Duration
        Do
            Ticks = MyBase.ElapsedTicks
        Loop Until Ticks >= Timer Or Ticks < Ticks0
    End Sub

    Public ReadOnly Property ElapsedTime() As Double     'milliseconds
        Get
            Return 1000 * (ElapsedTicks / Frequency)
        End Get
    End Property
    ''' <summary>
    ''' Unlike the base Reset, this keeps the watch running from zero.
    ''' </summary>
    Public Overloads Sub Reset()
        MyBase.Restart()
    End Sub
    Public Sub StartTiming()
        MyBase.Start()
    End Sub
    Public Sub StopTiming()
        MyBase.Stop()
    End Sub

End Class
