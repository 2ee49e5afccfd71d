' Holds shared state and definitions for the preamp code. These include the IntrfExt object that
' clsPreampIO sends its bit frames through, the RegImage cache that SetRegister fills, and the Pr
' object whose members gate writes and pick pins. One enum per register, for addresses 0 to &HF,
' gives the address and the bit mask of each field. InitPinArray builds the pin table for the
' current revision, and ExceptionHandler reports errors in a dialog.
Imports System.Runtime.InteropServices
Imports PreampBaseNET

Module Main

    'public variables
    Public IntrfExt As New clsGenericIO
    Public PRExt As New clsPrTemplate
    ''' <summary>
    ''' Indexed by register address, it holds the last value passed to clsPreampIO.SetRegister while
    ''' the daughter card flag was set. Its 256 entries cover any address up to 255.
    ''' </summary>
    Public RegImage(0 To 255) As Int64
    Public gTimer As New clsStopWatch
    Public qst, Hdw As Object
    ''' <summary>
    ''' Assigned elsewhere. SetRegister reads its daughterCardCheckFlag and InitPinArray reads its
    ''' Revision, so it must hold the right values before either runs.
    ''' </summary>
    Public Pr As Preamp



    'Bit definitions
    Public Const HSACNTRLREGWRT = &HA0
    Public Const HSASERCLK = &H4
    Public Const RDFAULT = 0
    Public Const WRFAULT = 1
    Public Const PRWR = 0
    Public Const PRRD = 1
    Public Const SERDEVICEHSA = 1

    Public V1_VOLT As Single
    Public V2_VOLT As Single
    Public V4_VOLT As Single

    ''' <summary>
    ''' Each register enum pairs the address with masks of its fields, and a field's width is its
    ''' count of set bits. For example, BIAS = &amp;H3F0 is bits 4 to 9 (six bits), and HS = &amp;HF
    ''' is bits 0 to 3.
    ''' </summary>
    Public Enum Reg0 'Register address 0
        addr = 0
        IW = &HFC00
        BIAS = &H3F0
        HS = &HF
    End Enum
    Public Enum Reg1 'Register address 1
        addr = 1
        RHT = &HFF00
        WHT = &HFF
    End Enum
    Public Enum Reg2 'Register address 2
        addr = 2
        EN_WRTSHRT = &H8000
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
        En_ECSSHRT = &H10
        En_ECSOPN = &H8
        En_SDLW = &H4
        En_ECSERR = &H2
        WDFLTIME = &H1
    End Enum
    Public Enum Reg3 'Register address 3
        addr = 3
        DFH_PWR = &H8000
        WRTZ0 = &H6000
        Tj_Thr = &H1C00
        RBST = &H300
        LFP = &HE0
        BW = &H18
        IDLE = &H2
        xSLP = &H1
    End Enum
    Public Enum Reg4 'Register address 4
        addr = 4
        MODECONFIG = &H8000
        OSA = &H7C00
        OSD = &H3C0
        GAIN = &H38
        ZIN = &H7
    End Enum
    Public Enum Reg5  'Register address 5
        addr = &H5
        SRHS = &HF000
        STW_AC_ERASE = &H800
        RD_SBW = &H400
        SBW_HS = &H3FF
    End Enum
    Public Enum Reg6  'Register address 6
        addr = &H6
        VID = &H8000
        ChipID = &H7000
        REV = &HE00
        DIGITIZE = &H100
        ADC = &HFF
    End Enum
    ''' <summary>
    ''' Bits 15 down to 1 sit at the same positions as the matching enable bits in Reg2; for
    ''' example, WRTSHRT and EN_WRTSHRT are both &amp;H8000.
    ''' </summary>
    Public Enum Reg7  'Register address 7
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
        ECSSHRT = &H10
        ECSOPN = &H8
        SDLW = &H4
        ECSFLT = &H2
    End Enum
    Public Enum Reg8  'Register address 8
        addr = &H8
        FAB_ID = &H8000S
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
    Public Enum Reg9   'Register address 9
        addr = &H9
        DFH_SR = &HC000
        EnRdBiasOnSupplyFlt = &H2000
        LV_Wrt = &H1000
        LV_DFH = &H800
        ModePol = &H400
        LogicSel = &H300
        ClrOnView = &H80
        SBW1 = &H40
        MEAS = &H3F
    End Enum
    ''' <summary>
    ''' The ten four-bit IDFH_H fields span three registers: H0 to H3 here, H4 to H7 in RegB, and H8
    ''' and H9 in the low byte of RegC.
    ''' </summary>
    Public Enum RegA   'Register address A
        addr = 10
        IDFH_H3 = &HF000
        IDFH_H2 = &HF00
        IDFH_H1 = &HF0
        IDFH_H0 = &HF
    End Enum
    Public Enum RegB   'Register address B
        addr = &HB
        IDFH_H7 = &HF000
        IDFH_H6 = &HF00
        IDFH_H5 = &HF0
        IDFH_H4 = &HF
    End Enum
    Public Enum RegC   'Register address C
        addr = &HC
        DisDFHShrtI = &H8000
        WRFLT_RD = &H4000
        WDUR_RNG = &H2000
        LATCH_FLT = &H1000
        AMUX_FLT = &H800
        WDDFHDelN = &H400
        DIS_EXT_SLP = &H200
        DFH_EXT = &H100
        IDFH_H9 = &HF0
        IDFH_H8 = &HF
    End Enum
    Public Enum RegD    'Register address D
        addr = &HD
        ECSBIAS = &HF000
        ECSGAIN = &HE00
        ECSAMPTH = &H1F0
        ECSCNTTH = &HF
    End Enum
    Public Enum RegE   'Register address E
        addr = &HE
        ECSHFP = &HE000
        ECSLFP = &H1C00
        ECSANAOUT = &H200
        ECSDISWRT = &H100
        ECSDISTFC = &H80
        ECSCNTRST = &H40
        ECSCNTM = &H38
        ECSCNTN = &H7
    End Enum
    Public Enum RegF   'Register address F
        addr = &HF
        ECSVORI = &H8000
        ECSIMP = &H6000
        ECSCNTRSTTFC = &H1000
        ECSCNTPER = &HF00
        ECSGAINRNG = &H80
        ECSCNTMODE = &H40
        ECSMEASDIS = &H20
        HIFC = &H10
        FASTS2R = &H2
        ''' <summary>
        ''' Mask 1 on register 15 is the bit that clsPreampIO sets before, and clears after, any
        ''' access to an address with bit 4 set.
        ''' </summary>
        SelShdwReg = 1
    End Enum

    'SRCRC C defs
    Public Const SRCRDX = 6
    Public Const SRCRDY = 7

    Public Const PREAMPCS = 0

    Public Const BHVEN = 0
    Public Const FLTEN = 1

    'SoftBias
    Public Enum SoftBECtrl
        off = &H0
        BiasOff = &H1
        biason = &H2
    End Enum

    ''' <summary>
    ''' Each member is a single bit, so several features can be combined with Or and tested with
    ''' And.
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
    ''' No explicit values are given, so the members take 0 to 4 in the order listed.
    ''' </summary>
    Public Enum HardwareVersionEnum
        HVer2001
        HVer2001Plus
        HVer2002
        HVer2002USB
        HVer2002USB2
    End Enum

    ''' <summary>
    ''' Each VB Long is 64 bits, so this sequential layout is 16 bytes with lowpart first.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure LARGE_INTEGER
        Dim lowpart As Long
        Dim highpart As Long
    End Structure


    ''' <summary>
    ''' Both lists are cleared first, so repeated calls do not duplicate entries. The result is 15
    ''' fixed pins plus one chosen by Pr.Revision, 16 in all.
    ''' </summary>
    Public Sub InitPinArray(ByRef PinArray As List(Of PinArrayItem),
                            ByRef PinExceptArray As List(Of PinArrayExceptItem))
        PinArray.Clear()
        PinExceptArray.Clear()
        PinArray.Add(New PinArrayItem(18, "RDy", "5000"))
        PinArray.Add(New PinArrayItem(17, "RDx", "5000"))
        PinArray.Add(New PinArrayItem(19, "VCC", "0"))
        PinArray.Add(New PinArrayItem(23, "VEE", "0"))
        PinArray.Add(New PinArrayItem(7, "SDATA", "0"))
        PinArray.Add(New PinArrayItem(30, "FLT", "5000"))
        PinArray.Add(New PinArrayItem(27, "MRRB", "5000"))
        PinArray.Add(New PinArrayItem(25, "SCLK", "5000"))
        PinArray.Add(New PinArrayItem(26, "SDEN", "5000"))
        PinArray.Add(New PinArrayItem(28, "R/xW", "5000"))
        PinArray.Add(New PinArrayItem(2, "WDX", "5000"))
        PinArray.Add(New PinArrayItem(1, "WDY", "5000"))
        PinArray.Add(New PinArrayItem(4, "Act-", "0"))
        PinArray.Add(New PinArrayItem(5, "Act+", "0"))
        PinArray.Add(New PinArrayItem(13, "Therm", "0"))
        ' Revision 3 gets pin 12 (HMA_P); any other revision gets pin 31 (M-Dev) instead.
        If (Pr.Revision = 3) Then
            PinArray.Add(New PinArrayItem(12, "HMA_P", "5000"))
        Else
            PinArray.Add(New PinArrayItem(31, "M-Dev", "0"))
        End If

        ' Each entry pairs two pin names added above, matched by exact spelling.
        PinExceptArray.Add(New PinArrayExceptItem("WDX", "WDY", "0"))
        PinExceptArray.Add(New PinArrayExceptItem("Act-", "Act+", "0"))
        PinExceptArray.Add(New PinArrayExceptItem("RDy", "RDx", "0"))
    End Sub

    ''' <summary>
    ''' Shows a modal box titled with ex.Source, holding the function name in brackets, the message
    ''' and the stack trace. The caller waits until the box is closed.
    ''' </summary>
    Public Sub ExceptionHandler(FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        MsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ex.Source)
    End Sub

End Module
