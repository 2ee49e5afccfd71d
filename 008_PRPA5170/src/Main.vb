' Holds the global state and register map shared by the preamp support code: hardware objects, the
' shared PRExt and IntrfExt instances, a 256-entry register image and timing helpers. Each RegN
' enum pairs a register address (addr) with masks for that register's bit fields, matching the
' (address, mask) argument pairs that clsPreampIO's GetRegBits and SetRegBits take. The serial
' frame carries only four address bits, so registers above 15 share addresses 0 to 15 and are told
' apart by the page bits of register 15. This is why the RegF layout reappears at 0x1F, 0x2F and
' 0x3F. InitPinArray fills the pin lists and ExceptionHandler reports failures to the operator.
Option Explicit On

Imports PreampBaseNET
Imports Microsoft.VisualBasic.Devices

Module Main

    Public Const HSACNTRLREGWRT = &HA0
    Public Const HSASERCLK = 4 'Use Sbit register

    Public qst, Hdw As Object  ' Quasi97 and Quasi97 hardware support objects
    Public Pr As Preamp  ' Preamp signal interpret class

    Public Enum SoftBECtrl
        off = 0
        BiasOff = 1
        biason = 2
    End Enum

    Public Enum HardwareVersionEnum As Integer
        HVer2001 = 0
        HVer2001Plus = 1
        HVer2002 = 2
        HVer2002USB = 3
        HVer2002USB2 = 4
    End Enum

    ''' <summary>
    ''' Each Features member is a single distinct bit, so several can be combined with Or into one
    ''' flag word and tested one at a time with And.
    ''' </summary>
    Public Enum Features
        CRNTSNS = &H1
        ESDENAB = &H2
        FLTSEPARATE = &H4
        HASBEBIT = &H8
        HASBEPIN = &H10
        ACBIASCAP = &H20
    End Enum

    ''' <summary>
    ''' Reg0's masks cover the 16-bit word exactly once: &amp;HE000 Or &amp;H1C00 Or &amp;H3F0 Or
    ''' &amp;HF = &amp;HFFFF. A field's width follows from its mask; for example, GAIN &amp;H1C00
    ''' spans bits 10 to 12 and so holds 0 to 7.
    ''' </summary>
    Public Enum Reg0
        addr = &H0
        ''' <summary>
        ''' Written as &amp;HFFFFE000 rather than &amp;HE000 because the sign-extended Integer is
        ''' -8192, which fits in a Short. CShort on this mask in clsPreampIO.SetRegBits therefore
        ''' succeeds, and the low 16 bits are still &amp;HE000.
        ''' </summary>
        RDZIN = &HFFFFE000
        GAIN = &H1C00
        BIAS = &H3F0
        HS = &HF
    End Enum

    Public Enum Reg1
        addr = &H1
        OSDRNG = &H8000
        RTC = &H6000
        EIGHTV_FIVEVN = &H1000
        WRZ0 = &HC00
        WHT = &H3FF
    End Enum

    Public Enum Reg2
        addr = &H2
        WDFREQTMR = &H8000
        DISHTRILIM = &H4000
        WRTFLTMODE = &H2000
        LTCHFLT = &H1000
        WDHTRDELN = &H800
        RHT = &H3FF
    End Enum

    ''' <summary>
    ''' The low 16 bits of each Reg3 mask equal those of the Reg7 mask with the same name after the
    ''' En/EN prefix. For example, En_Temp and Temp are both &amp;H40, and EN_WRTSHRT and WRTSHRT
    ''' share bit 15, so each bit in register 3 lines up with the same bit position in register 7.
    ''' </summary>
    Public Enum Reg3
        addr = &H3
        EN_WRTSHRT = &HFFFF8000
        EN_WRTOPN = &H4000
        En_PECLOPN = &H2000
        EN_LOWFREQ = &H1000
        En_RDSHRT = &H800
        En_RDOPN = &H400
        En_DFHSHRT = &H200
        En_DFHOPN = &H100
        En_Supply = &H80
        En_Temp = &H40
        En_ClkCnt = &H20
        En_ECSSHORT = &H10
        En_ECSOPEN = &H8
        En_SDLW = &H4
        En_ECSERR = &H2
    End Enum

    Public Enum Reg4
        addr = &H4
        DFH_PWR = &HFFFF8000
        Tj_Thr = &H1C00
        RBST = &H300
        LFP = &HE0
        BW = &H18
        IDLE = &H2
        xSLP = &H1
    End Enum

    Public Enum Reg5
        addr = &H5
        OSA = &HFC00
        OSD = &H3C0
        IW = &H3F
    End Enum

    Public Enum Reg6
        addr = &H6
        VID = &HFFFF8000
        ChipID = &H7000
        REV = &HE00
        DIGITIZE = &H100
        ADC = &HFF
    End Enum

    Public Enum Reg7
        addr = &H7
        WRTSHRT = &H8000
        WRTOPN = &H4000
        PECLOPN = &H2000
        LOWFREQ = &H1000
        RDSHRT = &H800
        RDOPN = &H400
        DFHSHRT = &H200
        DFHOPN = &H100
        Supply = &H80
        Temp = &H40
        ClkCnt = &H20
        ECSSHORT = &H10
        ECSOPEN = &H8
        SDLW = &H4
        ECSERR = &H2
    End Enum

    ''' <summary>
    ''' DEG_FREQ (&amp;H38) spans bits 3 to 5 and DEG_DUR (&amp;H6) spans bits 1 to 2. Both sit
    ''' beside the single-bit DEG_EN at bit 0.
    ''' </summary>
    Public Enum Reg8
        addr = &H8
        FAB_ID = &HFFFF8000
        Gen = &H6000
        FLT_POL = &H1000
        FLTL_WGH = &H800
        EnDeg_PwrOff = &H400
        SBW0 = &H200
        DEG_W2RDLY = &H100
        ACERASE = &H80
        DGOSoff = &H40
        DEG_FREQ = &H38
        DEG_DUR = &H6
        DEG_EN = &H1
    End Enum

    Public Enum Reg9
        addr = &H9
        DISEXTSLP = &H8000
        TFCEXT = &H4000
        EnRdBiasOnSupplyFlt = &H2000
        VCCFLTLVL = &H1800
        ModePol = &H400
        AMUX_FLT = &H200
        MODECONFIG = &H100
        ClrOnView = &H80
        SBW1 = &H40
        MEAS = &H3F
    End Enum

    Public Enum RegA
        addr = &HA
        DISECSINWRT = &H8000
        SWHSEL = &H3FFF
    End Enum

    Public Enum RegB
        addr = &HB
        SRHSEL = &HF000
        STWDATASWITCH = &H800
        RDSBW = &H400
        SDATASLEW0 = &H200
        LOGICLVL = &H180
        IVCDAC = &H7E
        IVCENABLE = &H1
    End Enum

    Public Enum RegC
        addr = &HC
        ENRPCTFC = &H8000
        ENRPCIW = &H4000
        ENRPCOSA = &H2000
        ENRPCOSD = &H1000
        RPCRNGTFC = &HC00
        RPCRNGIW = &H300
        RPCRNGOSA = &HC0
        RPCRNGOSD = &H30
        RPCOFFIW = &HE
    End Enum

    Public Enum RegD
        addr = &HD
        ECSBIAS = &HFFFFF800
        ECSGAIN = &H700
        ECSAMPTH = &HF8
        ECSMKTLONGEN = &H4
        ECSMASKTIMERLONG = &H3
    End Enum

    Public Enum RegE
        addr = &HE
        ECSHFP = &HE000
        ECSLFP = &H1C00
        ECSCNTN = &H3FE
        ECSCNTM = &H1
    End Enum

    ''' <summary>
    ''' Register 15 holds PAGESEL in bits 0 to 1. clsPreampIO.SetShadowRegister writes 0 to 3 there
    ''' to choose which bank of 16 registers the next 4-bit serial address reaches.
    ''' </summary>
    Public Enum RegF
        addr = &HF
        ECSDISINRD = &H8000
        BLANKCNTEN = &H4000
        ECSBIASOFF = &H2000
        CLAMPEN = &H800
        DISAUTOCLR = &H400
        ECSANAOUT = &H200
        ECSGAINPLUS6DB = &H100
        ECSOFFDURTFCDIS = &H80
        ECSVORI = &H40
        ECSIMP = &H30
        ECSCNTRST = &H8
        MM2EN = &H4
        PAGESEL = &H3
    End Enum

    Public Enum Reg10
        addr = &H10
        RPCTFCOFFRD = &HFF00
        RPCTFCOFFWR = &HFF
    End Enum

    Public Enum Reg11
        addr = &H11
        RPCOFFOSD = &HE000
        RPCOFFOSA = &H1C00
        SHTH0 = &H3FF
    End Enum

    Public Enum Reg12
        addr = &H12
        RPCTFCSTEP = &HC000
        ENRPCTFCFLT = &H2000
        ENRPCIWFLT = &H1000
        ENRPCOSAFLT = &H800
        ENRPCOSDFLT = &H400
        SHTH1 = &H3FF
    End Enum

    Public Enum Reg13
        addr = &H13
        RPCTFCFLT = &H2000
        RPCIWFLT = &H1000
        RPCOSAFLT = &H800
        RPCOSDFLT = &H400
        SHTH2 = &H3FF
    End Enum

    Public Enum Reg14
        addr = &H14
        ECSEDGEDETECTSEL = &HC000
        ECSTM24POLSEL = &H2000
        SHTH3 = &H3FF
    End Enum

    Public Enum Reg15
        addr = &H15
        SHTH4 = &H3FF
    End Enum

    Public Enum Reg16
        addr = &H16
        SHTH5 = &H3FF
    End Enum

    Public Enum Reg17
        addr = &H17
        SHTH6 = &H3FF
    End Enum

    Public Enum Reg18
        addr = &H18
        SHTH7 = &H3FF
    End Enum

    Public Enum Reg19
        addr = &H19
        MRRNG = &HFFFFE000
        SHTH8 = &H3FF
    End Enum

    Public Enum Reg1A
        addr = &H1A
        MEAS6_7 = &HC000
        FLTNMOSSEL = &H2000
        IDLEPLUSHEAT = &H800
        WRTPWRSAVEDIS = &H400
        SHTH9 = &H3FF
    End Enum

    Public Enum Reg1B
        addr = &H1B
        PECLTHR = &HE000
        SHTH10 = &H3FF
    End Enum

    Public Enum Reg1C
        addr = &H1C
        FTC = &H3000
        SHTH11 = &H3FF
    End Enum

    Public Enum Reg1D
        addr = &H1D
        AUTOCALRB = &HFFFFE000
        CALCMD = &H1000
        CALSUCC = &H800
        MRRNGOVR = &H400
        SHTH12 = &H3FF
    End Enum

    Public Enum Reg1E
        addr = &H1E
        TFCSLEW = &HE000
        SHTH13 = &H3FF
    End Enum

    ''' <summary>
    ''' Same layout as RegF. Address 0x1F goes out on the serial line as 0xF after page 1 has been
    ''' selected, and Reg2F and Reg3F do the same for pages 2 and 3.
    ''' </summary>
    Public Enum Reg1F
        addr = &H1F
        ECSDISINRD = &H8000
        BLANKCNTEN = &H4000
        ECSBIASOFF = &H2000
        CLAMPEN = &H800
        DISAUTOCLR = &H400
        ECSANAOUT = &H200
        ECSGAINPLUS6DB = &H100
        ECSOFFDURTFCDIS = &H80
        ECSVORI = &H40
        ECSIMP = &H30
        ECSCNTRST = &H8
        MM2EN = &H4
        PAGESEL = &H3
    End Enum

    Public Enum Reg20
        addr = &H20
        DIS100USTIMER = &H1000
        ENSSBOOST = &H400
        ENOSBOOST = &H300
    End Enum

    Public Enum Reg21
        addr = &H21
        ACERASETIMEDIS = &H8000
    End Enum

    Public Enum Reg22
        addr = &H22
        ECSMUX = &H1800
        ECSTESTMODE = &H400
        DISECSFASTMODE = &H100
        ECSENHYSTN = &HC0
    End Enum

    Public Enum Reg23
        addr = &H23
        SDATASLEW1 = &H800
        FUSELOADSUCC = &H400
    End Enum

    Public Enum Reg2F
        addr = &H2F
        ECSDISINRD = &H8000
        BLANKCNTEN = &H4000
        ECSBIASOFF = &H2000
        CLAMPEN = &H800
        DISAUTOCLR = &H400
        ECSANAOUT = &H200
        ECSGAINPLUS6DB = &H100
        ECSOFFDURTFCDIS = &H80
        ECSVORI = &H40
        ECSIMP = &H30
        ECSCNTRST = &H8
        MM2EN = &H4
        PAGESEL = &H3
    End Enum

    Public Enum Reg3F
        addr = &H3F
        ECSDISINRD = &H8000
        BLANKCNTEN = &H4000
        ECSBIASOFF = &H2000
        CLAMPEN = &H800
        DISAUTOCLR = &H400
        ECSANAOUT = &H200
        ECSGAINPLUS6DB = &H100
        ECSOFFDURTFCDIS = &H80
        ECSVORI = &H40
        ECSIMP = &H30
        ECSCNTRST = &H8
        MM2EN = &H4
        PAGESEL = &H3
    End Enum

    Public Const RDFAULT As Integer = 0
    Public Const WRFAULT As Integer = 1
    ''' <summary>
    ''' These values match the first element of the serial frame: clsPreampIO.SetRegister sends 0
    ''' there and GetRegister sends 1.
    ''' </summary>
    Public Const PRWR = &H0 ' 16 bits adress: 16 bits data
    Public Const PRRD = &H1


    Public Structure LARGE_INTEGER
        Dim lowpart As Long
        Dim highpart As Long
    End Structure
    ''' <summary>
    ''' These are the kernel32 high-resolution timer calls. Elapsed seconds equal the difference
    ''' between two counter readings divided by the frequency.
    ''' </summary>
    Public Declare Function QueryPerformanceCounter Lib "kernel32" (ByRef lpPerformanceCount As LARGE_INTEGER) As Long
    Public Declare Function QueryPerformanceFrequency Lib "kernel32" (ByRef lpFrequency As LARGE_INTEGER) As Long
    ''' <summary>
    ''' Both are created with New at module level, so every caller shares one PRExt and one
    ''' IntrfExt. clsPreampIO routes all register frames and bit-mask work through IntrfExt.
    ''' </summary>
    Public PRExt As New clsPrTemplate
    Public IntrfExt As New clsGenericIO

    Public Const SERDEVICEHSA As Integer = &H1

    Public V1_VOLT As Single
    Public V2_VOLT As Single
    Public V4_VOLT As Single

    Public Const SRCRDX = 6  'HSA 6 LSA 2
    Public Const SRCRDY = 7  'HSA 7 LSA 3

    Public Const PREAMPCS = 0 ' serial port CS1 pin (sbit1) per clsIntrf.vb 
    Public Const BHVEN As Integer = 0 ' sdata(0)
    Public Const FLTEN As Integer = 1
    ''' <summary>
    ''' Indices run from 0 to 255. clsPreampIO.SetRegister stores each written word here at its full
    ''' address, page included, before sending it, and only while Pr.daughterCardCheckFlag is True.
    ''' Register reads do not update it.
    ''' </summary>
    Public RegImage(255) As Long
    Public gTimer As New clsStopWatch

    ''' <summary>
    ''' Both lists are cleared first, so calling this again rebuilds them rather than appending
    ''' duplicates. Each exception entry names two pins by the exact strings used in PinArray, such
    ''' as "WDX" and "WDY", so renaming a pin means changing it in both places.
    ''' </summary>
    Public Sub InitPinArray(ByRef PinArray As List(Of PinArrayItem), _
                            ByRef PinExceptArray As List(Of PinArrayExceptItem))

        PinArray.Clear()
        PinExceptArray.Clear()

        PinArray.Add(New PinArrayItem(18, "RDy", 5000))
        PinArray.Add(New PinArrayItem(17, "RDx", 5000))
        PinArray.Add(New PinArrayItem(19, "VCC", 0))
        PinArray.Add(New PinArrayItem(23, "VEE", 0))
        PinArray.Add(New PinArrayItem(7, "SDATA", 0))
        PinArray.Add(New PinArrayItem(30, "FLT", 5000))
        PinArray.Add(New PinArrayItem(27, "MRRB", 5000))
        PinArray.Add(New PinArrayItem(25, "SCLK", 5000))
        PinArray.Add(New PinArrayItem(26, "SDEN", 5000))
        PinArray.Add(New PinArrayItem(28, "R/xW", 5000))
        PinArray.Add(New PinArrayItem(2, "WDX", 5000))
        PinArray.Add(New PinArrayItem(1, "WDY", 5000))
        PinArray.Add(New PinArrayItem(4, "Act-", 0))
        PinArray.Add(New PinArrayItem(5, "Act+", 0))
        PinArray.Add(New PinArrayItem(13, "Therm", 0))
        PinArray.Add(New PinArrayItem(31, "M-Dev", 0))

        PinExceptArray.Add(New PinArrayExceptItem("WDX", "WDY", 0))
        PinExceptArray.Add(New PinArrayExceptItem("Act-", "Act+", 0))
        PinExceptArray.Add(New PinArrayExceptItem("RDy", "RDx", 0))
    End Sub

    Public Sub ExceptionHandler(ByVal FuncName As String, _
                                ByVal ex As Exception, _
                                ByVal ErrSource As String)
        ' MsgBox is modal and blocks the calling thread until the operator closes it. The title
        ' comes from ex.Source, and ex must not be Nothing. vbCr breaks the message and stack
        ' trace onto separate lines.
        MsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, , ex.Source)

    End Sub
End Module
