' Shared state and definitions for the PR2xBar test classes. The late-bound globals qst and CurHdw
' are used by the test classes to reach the hardware. The Short constants name read/write modes,
' register addresses and configuration codes. The Integer constants are bit masks grouped under
' comments naming the register they apply to. MyMesgBox sends every prompt, including those from
' ExceptionHandler, through qst when it is set, or to a plain MsgBox otherwise.
Option Strict Off
Option Explicit On
Imports PreampBaseNET
Module Main
    ''' <summary>
    ''' qst is late bound, so every member used on it is resolved only at run time; MyMesgBox treats
    ''' Nothing as "no host available".
    ''' </summary>
    Public qst As Object
    Public CurHdw As Object
    ''' <summary>
    ''' PRWR and PRRD are the values written to CurHdw.PrWrRdMode to switch between write and read
    ''' mode.
    ''' </summary>
    Public Const PRWR As Short = 0
    Public Const PRRD As Short = 1
    Public Const SERDEVICEHSA As Short = 1
    Public Const READFAULT As Short = 0
    Public Const WRITEFAULT As Short = 1
    Public Const TI As Short = 1


    Public Const SRCRDX As Short = 6
    Public Const SRCRDY As Short = 7

    Public Const PREAMPCS As Short = 0
    Public Const BHVEN As Short = 0
    Public Const FAULT As Short = 1

    ''' <summary>
    ''' These flags are distinct powers of two, so they can be combined with Or and tested with And.
    ''' </summary>
    Public Const CRNTSNS As Integer = 1     'Prsent if current sense availabl on the preamp
    Public Const ESDENAB As Integer = 2
    Public Const FLTSEPARATE As Integer = 4
    Public Const HASBEBIT As Integer = 8
    Public Const HASBEPIN As Integer = 16


    Public Const REGIDREV As Short = 0
    Public Const REGHSIMR As Short = 1
    Public Const REGIWSERVO As Short = 2
    Public Const REGTA As Short = 3
    Public Const REGMODE As Short = 4
    Public Const REGWCC As Short = 5
    Public Const REGFAULTS As Short = 6
    Public Const REGVTCTEST As Short = 7

    'RegisterID
    Public Const VEN As Integer = 7
    ''' <summary>
    ''' REV = 120 covers bits 3 to 6 (8+16+32+64), sitting between VEN (bits 0 to 2) and CHNLCNT
    ''' (bit 7).
    ''' </summary>
    Public Const REV As Integer = 120
    Public Const CHNLCNT As Integer = 128

    'RegisterIMR
    Public Const HS As Integer = 7

    ''' <summary>
    ''' IMR = 248 covers bits 3 to 7, the complement of HS = 7 within one byte.
    ''' </summary>
    Public Const IMR As Integer = 248

    'Register mode
    Public Const IW As Integer = 31
    ''' <summary>
    ''' IW = 31 is a five-bit field (bits 0 to 4); LVDIS and SBW1 are single bits above it.
    ''' </summary>
    Public Const LVDIS As Integer = 64
    Public Const SBW1 As Integer = 128

    'Register TA
    Public Const TA As Integer = 127
    ''' <summary>
    ''' TAC is bit 7; TA = 127 covers the remaining seven bits.
    ''' </summary>
    Public Const TAC As Integer = 128

    'RegisterWCC
    Public Const SLPB As Integer = 1
    Public Const IDLEB As Integer = 2
    Public Const GAIN As Integer = 4
    Public Const MRM As Integer = 8
    Public Const VORI As Integer = 16
    Public Const SBW0 As Integer = 32
    Public Const ABHV As Integer = 64
    Public Const Temp As Integer = 128

    'RegisterFaults
    Public Const OSC As Integer = 7
    ''' <summary>
    ''' USC = 24 is bits 3 and 4, above OSC (bits 0 to 2); BW = 192 is the top two bits.
    ''' </summary>
    Public Const USC As Integer = 24
    Public Const BIAS As Integer = 32
    Public Const BW As Integer = 192

    'register FaultPLRW
    Public Const TAFLT As Integer = 1
    Public Const LOVDD As Integer = 2
    Public Const MROP As Integer = 4
    Public Const MRSH As Integer = 8
    Public Const WROP As Integer = 16
    Public Const WRSH As Integer = 32
    Public Const LOFR As Integer = 64
    Public Const HOT As Integer = 128


    'RegisterVTCTEST
    Public Const PLRDT As Integer = 3
    ''' <summary>
    ''' PLRPW = 12 is the two-bit field above PLRDT = 3.
    ''' </summary>
    Public Const PLRPW As Integer = 12
    Public Const PLREN As Integer = 16
    Public Const FMSKH As Integer = 32
    Public Const TAD As Integer = 64
    Public Const DUALTA As Integer = 128


    'configuration
    Public Const CONFIGHGA As Short = 0
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG8xHGA As Short = 2
    Public Const CONFIG2XHGA As Short = 3
    Public Const CONFIG2XBAR As Short = 4
    Public Const CONFIGBAR As Short = 5

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 256 entries, indices 0 to 255.
    ''' </summary>
    Public RegImage(255) As Short    'support extension regs

    Public AssyTitle As String = "PR2xBar"
    ''' <summary>
    ''' The message is "[FuncName] " plus the exception text and stack trace, each ending in a
    ''' carriage return; ErrSource is not included in the text.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal ex As Exception, Optional ByVal FuncName As String = "", Optional ByVal ErrSource As String = "")
        Dim ErrStr As String
        ErrStr = "[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr
        MyMesgBox(ErrStr)
    End Sub
    ''' <summary>
    ''' With a host in qst the prompt goes to qst.UserMsgBox with a trailing 0 argument; without one
    ''' it uses MsgBox. Either way AssyTitle is the caption and the button result is returned.
    ''' </summary>
    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        If qst Is Nothing Then
            MyMesgBox = MsgBox(Prompt, style, AssyTitle)
        Else
            MyMesgBox = qst.UserMsgBox(Prompt, style, AssyTitle, 0)
        End If
    End Function
    Public Enum BIASMODE
        bmSystem = 0
        bmCustom = 1
        bmACcurrent = 2
        bmACVoltage = 3
    End Enum
    Public Enum SoftBECtrl
        off = 0
        BiasOff = 1
        biason = 2
    End Enum
End Module
