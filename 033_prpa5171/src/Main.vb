''' <summary>
''' Holds the program-wide state for the preamp code: one instance each of the shell, generic serial
''' I/O and stopwatch helpers, the current Preamp object, and a 256-entry register image. Most of
''' the module is a register map. In each RegN enum, addr is the register's address and every other
''' member is the bit mask of one field in that 16-bit register. clsPreampIO passes these addresses
''' and masks to GetRegBits, SetRegBits and SetShadowRegister. Its SetRegister stores each word it
''' sends in RegImage. InitPinArray and ExceptionHandler are standalone helpers that fill the pin
''' lists and report errors.
''' </summary>
Friend Module Main
    'Global Assembly References: 
    Public PRExt As PreampBaseNET.clsPrTemplate = New PreampBaseNET.clsPrTemplate 'preamp global shell interface
    ''' <summary>
    ''' Every register read and write in clsPreampIO goes through this one instance, including the
    ''' bit extraction and merging done by its GetRegBits and SetRegBits.
    ''' </summary>
    Public IntrfExt As PreampBaseNET.clsGenericIO = New PreampBaseNET.clsGenericIO 'Standard Serial and DigTig interface
    Public gTimer As PreampBaseNET.clsStopWatch = New PreampBaseNET.clsStopWatch 'timing interface

    Public qst As Object
    Public Hdw As Object
    ''' <summary>
    ''' clsPreampIO.SetRegister reads Pr.daughterCardCheckFlag, so Pr must be assigned before any
    ''' register write, or that access fails on Nothing.
    ''' </summary>
    Public Pr As Preamp
    'Preamp Specific Global ASIC Register bits
    '--------------------------------------------------------------
    Public Declare Ansi Function QueryPerformanceFrequency Lib "kernel32" (ByRef lpFrequency As LARGE_INTEGER) As Long
    ''' <summary>
    ''' Both kernel32 timer functions write their result into the LARGE_INTEGER passed ByRef.
    ''' </summary>
    Public Declare Ansi Function QueryPerformanceCounter Lib "kernel32" (ByRef lpPerformanceCount As LARGE_INTEGER) As Long

    Public Structure LARGE_INTEGER
        Dim lowpart As Long
        Dim highpart As Long
    End Structure
    '--------------------------------------------------------------
    'Special commands used to change the intefaces in inline or fast mode
    Public Const HSACNTRLREGWRT As Integer = 160 'register 0x05
    Public Const HSASERCLK = 4 'frequency in KHz of clock in digital section

    Public Const RDFAULT = 0 'Read fault flag from Serialize word
    Public Const WRFAULT = 1 'Write fault flag 
    ''' <summary>
    ''' PRWR and PRRD equal the leading marker bit that clsPreampIO puts before the address: 0 in a
    ''' write frame, 1 in a read frame.
    ''' </summary>
    Public Const PRWR = 0
    Public Const PRRD = 1
    Public Const SERDEVICEHSA = 1
    Public V1_VOLT As Single
    Public V2_VOLT As Single
    Public V4_VOLT As Single
    Public Const SRCRDX = 6
    Public Const SRCRDY = 7
    Public Const PREAMPCS = 0
    Public Const BHVEN = 0
    Public Const FLTEN = 1
    ''' <summary>
    ''' Members count up from 0, so HVer2002USB2 takes the value 4.
    ''' </summary>
    Public Enum HardwareVersionEnum
        HVer2001 = 0
        HVer2001Plus = 1
        HVer2002 = 2
        HVer2002USB = 3
        HVer2002USB2
    End Enum

    'Register Bit Fields----------------------------
    Public Enum SoftBECtrl
        off = 0
        ''' <summary>
        ''' BiasOff and biason take 1 and 2 by implicit numbering after off = 0.
        ''' </summary>
        BiasOff
        biason
    End Enum
    ''' <summary>
    ''' Each member is a distinct power of two, so capabilities combine with Or and test with And;
    ''' e.g. CRNTSNS Or FLTSEPARATE = 5, and 5 And HASBEBIT = 0.
    ''' </summary>
    Public Enum Features
        CRNTSNS = 1
        ESDENAB = 2
        FLTSEPARATE = 4
        HASBEBIT = 8
        HASBEPIN = 16
        ACBIASCAP = 32

    End Enum

    ''' <summary>
    ''' RDZIN = -8192 is 0xE000 written as a signed 16-bit value (bits 15..13). GAIN 7168 = 0x1C00
    ''' is bits 12..10, BIAS 1008 = 0x3F0 is bits 9..4 and HS 15 is bits 3..0, so the four fields
    ''' cover the whole word.
    ''' </summary>
    Public Enum Reg0
        addr = 0
        RDZIN = -8192
        GAIN = 7168
        BIAS = 1008
        HS = 15
    End Enum

    ''' <summary>
    ''' OSDRNG is bit 15, RTC 24576 = 0x6000 is bits 14..13, EIGHTV_FIVEVN is bit 12, WRZ0 3072 =
    ''' 0xC00 is bits 11..10 and WHT 1023 is the low ten bits.
    ''' </summary>
    Public Enum Reg1
        addr = 1
        OSDRNG = 32768
        RTC = 24576
        EIGHTV_FIVEVN = 4096
        WRZ0 = 3072
        WHT = 1023
    End Enum

    ''' <summary>
    ''' Five single-bit flags sit in bits 15..11, above the ten-bit RHT field (1023 = bits 9..0).
    ''' </summary>
    Public Enum Reg2
        addr = 2
        WDFREQTMR = 32768
        DISHTRILIM = 16384
        WRTFLTMODE = 8192
        LTCHFLT = 4096
        WDHTRDELN = 2048
        RHT = 1023
    End Enum

    ''' <summary>
    ''' One bit per condition from bit 15 down to bit 0, in the same positions as the matching Reg7
    ''' members; EN_WRTSHRT = -32768 is bit 15 in signed form.
    ''' </summary>
    Public Enum Reg3
        addr = 3
        EN_WRTSHRT = -32768
        EN_WRTOPN = 16384
        En_PECLOPN = 8192
        EN_LOWFREQ = 4096
        En_RDSHRT = 2048
        En_RDOPN = 1024
        En_DFHSHRT = 512
        En_DFHOPN = 256
        En_Supply = 128
        En_Temp = 64
        En_ClkCnt = 32
        En_ECSSHORT = 16
        En_ECSOPEN = 8
        En_SDLW = 4
        En_ECSERR = 2
        En_IVCFLT = 1
    End Enum

    ''' <summary>
    ''' DFH_PWR = -32768 is bit 15. Tj_Thr 7168 is bits 12..10, RBST 768 is bits 9..8, LFP 224 is
    ''' bits 7..5 and BW 24 is bits 4..3.
    ''' </summary>
    Public Enum Reg4
        addr = 4
        DFH_PWR = -32768
        Tj_Thr = 7168
        RBST = 768
        LFP = 224
        BW = 24
        IDLE = 2
        xSLP = 1
    End Enum

    ''' <summary>
    ''' OSA 64512 = 0xFC00 (bits 15..10), OSD 960 = 0x3C0 (bits 9..6) and IW 63 (bits 5..0) fill the
    ''' word with three fields.
    ''' </summary>
    Public Enum Reg5
        addr = 5
        OSA = 64512
        OSD = 960
        IW = 63
    End Enum

    ''' <summary>
    ''' VID = -32768 is bit 15. ChipID 28672 is bits 14..12, REV 3584 is bits 11..9, DIGITIZE is bit
    ''' 8 and ADC is the low byte.
    ''' </summary>
    Public Enum Reg6
        addr = 6
        VID = -32768
        ChipID = 28672
        REV = 3584
        DIGITIZE = 256
        ADC = 255
    End Enum

    ''' <summary>
    ''' Same bit layout as Reg3, without the En prefixes, one bit per condition.
    ''' </summary>
    Public Enum Reg7
        addr = 7
        WRTSHRT = 32768
        WRTOPN = 16384
        PECLOPN = 8192
        LOWFREQ = 4096
        RDSHRT = 2048
        RDOPN = 1024
        DFHSHRT = 512
        DFHOPN = 256
        Supply = 128
        Temp = 64
        ClkCnt = 32
        ECSSHORT = 16
        ECSOPEN = 8
        SDLW = 4
        ECSERR = 2
        IVCFLT = 1
    End Enum

    ''' <summary>
    ''' FAB_ID = -32768 is bit 15 and Gen 24576 is bits 14..13. DEG_FREQ 56 is bits 5..3 and DEG_DUR
    ''' 6 is bits 2..1, next to the single-bit DEG_EN.
    ''' </summary>
    Public Enum Reg8
        addr = 8
        FAB_ID = -32768
        Gen = 24576
        FLT_POL = 4096
        FLTL_WGH = 2048
        EnDeg_PwrOff = 1024
        SBW0 = 512
        DEG_W2RDLY = 256
        ACERASE = 128
        DGOSoff = 64
        DEG_FREQ = 56
        DEG_DUR = 6
        DEG_EN = 1
    End Enum

    ''' <summary>
    ''' VCCFLTLVL 6144 is bits 12..11 and MEAS 63 is bits 5..0; the other members are single bits.
    ''' </summary>
    Public Enum Reg9
        addr = 9
        DISEXTSLP = 32768
        TFCEXT = 16384
        EnRdBiasOnSupplyFlt = 8192
        VCCFLTLVL = 6144
        ModePol = 1024
        AMUX_FLT = 512
        MODECONFIG = 256
        ClrOnView = 128
        SBW1 = 64
        MEAS = 63
    End Enum

    ''' <summary>
    ''' SWHSEL 16383 = 0x3FFF spans bits 13..0, so bit 14 has no field here.
    ''' </summary>
    Public Enum RegA
        addr = 10
        DISECSINWRT = 32768
        SWHSEL = 16383
    End Enum

    ''' <summary>
    ''' SRHSEL 61440 = 0xF000 is bits 15..12, LOGICLVL 384 is bits 8..7 and IVCDAC 126 is bits 6..1.
    ''' </summary>
    Public Enum RegB
        addr = 11
        SRHSEL = 61440
        STWDATASWITCH = 2048
        RDSBW = 1024
        SDATASLEW0 = 512
        LOGICLVL = 384
        IVCDAC = 126
        IVCENABLE = 1
    End Enum

    ''' <summary>
    ''' Four enables fill bits 15..12. Below them are four two-bit range fields (3072, 768, 192, 48
    ''' = bits 11..10, 9..8, 7..6, 5..4) in the same TFC, IW, OSA, OSD order, then RPCOFFIW 14 in
    ''' bits 3..1.
    ''' </summary>
    Public Enum RegC
        addr = 12
        ENRPCTFC = 32768
        ENRPCIW = 16384
        ENRPCOSA = 8192
        ENRPCOSD = 4096
        RPCRNGTFC = 3072
        RPCRNGIW = 768
        RPCRNGOSA = 192
        RPCRNGOSD = 48
        RPCOFFIW = 14
    End Enum

    ''' <summary>
    ''' ECSBIAS = -2048 is 0xF800 in signed form (bits 15..11). ECSGAIN 1792 is bits 10..8 and
    ''' ECSAMPTH 248 is bits 7..3, followed by bit 2 and bits 1..0.
    ''' </summary>
    Public Enum RegD
        addr = 13
        ECSBIAS = -2048
        ECSGAIN = 1792
        ECSAMPTH = 248
        ECSMKTLONGEN = 4
        ECSMASKTIMERLONG = 3
    End Enum

    ''' <summary>
    ''' ECSHFP is bits 15..13, ECSLFP is bits 12..10, ECSCNTN 1022 is bits 9..1 and ECSCNTM is bit
    ''' 0.
    ''' </summary>
    Public Enum RegE
        addr = 14
        ECSHFP = 57344
        ECSLFP = 7168
        ECSCNTN = 1022
        ECSCNTM = 1
    End Enum

    ''' <summary>
    ''' clsPreampIO.SetShadowRegister writes PAGESEL (bits 1..0) here. Reg1F, Reg2F and Reg3F repeat
    ''' this exact layout at 31, 47 and 63, which is address 15 plus 16 for each page.
    ''' </summary>
    Public Enum RegF
        addr = 15
        ECSDISINRD = 32768
        BLANKCNTEN = 16384
        ECSBIASOFF = 8192
        CLAMPEN = 2048
        DISAUTOCLR = 1024
        ECSANAOUT = 512
        ECSGAINPLUS6DB = 256
        ECSOFFDURTFCDIS = 128
        ECSVORI = 64
        ECSIMP = 48
        ECSCNTRST = 8
        MM2EN = 4
        PAGESEL = 3
    End Enum

    ''' <summary>
    ''' RPCTFCOFFRD is the high byte and RPCTFCOFFWR the low byte.
    ''' </summary>
    Public Enum Reg10
        addr = 16
        RPCTFCOFFRD = 65280
        RPCTFCOFFWR = 255
    End Enum

    ''' <summary>
    ''' From here through Reg1E (addresses 17..30), each register carries a ten-bit SHTH field in
    ''' bits 9..0, numbered SHTH0..SHTH13, with any other fields above bit 9.
    ''' </summary>
    Public Enum Reg11
        addr = 17
        RPCOFFOSD = 57344
        RPCOFFOSA = 7168
        SHTH0 = 1023
    End Enum

    Public Enum Reg12
        addr = 18
        RPCTFCSTEP = 49152
        ENRPCTFCFLT = 8192
        ENRPCIWFLT = 4096
        ENRPCOSAFLT = 2048
        ENRPCOSDFLT = 1024
        SHTH1 = 1023
    End Enum

    Public Enum Reg13
        addr = 19
        RPCTFCFLT = 8192
        RPCIWFLT = 4096
        RPCOSAFLT = 2048
        RPCOSDFLT = 1024
        SHTH2 = 1023
    End Enum

    Public Enum Reg14
        addr = 20
        ECSEDGEDETECTSEL = 49152
        ECSTM24POLSEL = 8192
        SHTH3 = 1023
    End Enum

    Public Enum Reg15
        addr = 21
        SHTH4 = 1023
    End Enum

    Public Enum Reg16
        addr = 22
        SHTH5 = 1023
    End Enum

    Public Enum Reg17
        addr = 23
        SHTH6 = 1023
    End Enum

    Public Enum Reg18
        addr = 24
        SHTH7 = 1023
    End Enum

    Public Enum Reg19
        addr = 25
        MRRNG = -8192
        SHTH8 = 1023
    End Enum

    ''' <summary>
    ''' MEAS6_7 49152 is bits 15..14.
    ''' </summary>
    Public Enum Reg1A
        addr = 26
        MEAS6_7 = 49152
        FLTNMOSSEL = 8192
        IDLEPLUSHEAT = 2048
        WRTPWRSAVEDIS = 1024
        SHTH9 = 1023
    End Enum

    Public Enum Reg1B
        addr = 27
        PECLTHR = 57344
        SHTH10 = 1023
    End Enum

    Public Enum Reg1C
        addr = 28
        FTC = 12288
        SHTH11 = 1023
    End Enum

    ''' <summary>
    ''' AUTOCALRB = -8192 is bits 15..13 in signed form, above three single-bit flags.
    ''' </summary>
    Public Enum Reg1D
        addr = 29
        AUTOCALRB = -8192
        CALCMD = 4096
        CALSUCC = 2048
        MRRNGOVR = 1024
        SHTH12 = 1023
    End Enum

    Public Enum Reg1E
        addr = 30
        TFCSLEW = 57344
        SHTH13 = 1023
    End Enum

    Public Enum Reg1F
        addr = 31
        ECSDISINRD = 32768
        BLANKCNTEN = 16384
        ECSBIASOFF = 8192
        CLAMPEN = 2048
        DISAUTOCLR = 1024
        ECSANAOUT = 512
        ECSGAINPLUS6DB = 256
        ECSOFFDURTFCDIS = 128
        ECSVORI = 64
        ECSIMP = 48
        ECSCNTRST = 8
        MM2EN = 4
        PAGESEL = 3
    End Enum

    ''' <summary>
    ''' ENOSBOOST 768 is the two-bit field in bits 9..8.
    ''' </summary>
    Public Enum Reg20
        addr = 32
        RBHIGAIN = 8192
        DIS100USTIMER = 4096
        ENSSBOOST = 1024
        ENOSBOOST = 768
    End Enum

    Public Enum Reg21
        addr = 33
        ACERASETIMEDIS = 32768
    End Enum

    ''' <summary>
    ''' ECSMUX 6144 is bits 12..11 and ECSENHYSTN 192 is bits 7..6.
    ''' </summary>
    Public Enum Reg22
        addr = 34
        ECSMUX = 6144
        ECSTESTMODE = 1024
        DISECSFASTMODE = 256
        ECSENHYSTN = 192
    End Enum

    Public Enum Reg23
        addr = 35
        SDATASLEW1 = 2048
        FUSELOADSUCC = 1024
    End Enum

    Public Enum Reg2F
        addr = 47
        ECSDISINRD = 32768
        BLANKCNTEN = 16384
        ECSBIASOFF = 8192
        CLAMPEN = 2048
        DISAUTOCLR = 1024
        ECSANAOUT = 512
        ECSGAINPLUS6DB = 256
        ECSOFFDURTFCDIS = 128
        ECSVORI = 64
        ECSIMP = 48
        ECSCNTRST = 8
        MM2EN = 4
        PAGESEL = 3
    End Enum

    Public Enum Reg3F
        addr = 63
        ECSDISINRD = 32768
        BLANKCNTEN = 16384
        ECSBIASOFF = 8192
        CLAMPEN = 2048
        DISAUTOCLR = 1024
        ECSANAOUT = 512
        ECSGAINPLUS6DB = 256
        ECSOFFDURTFCDIS = 128
        ECSVORI = 64
        ECSIMP = 48
        ECSCNTRST = 8
        MM2EN = 4
        PAGESEL = 3
    End Enum

    ''' <summary>
    ''' Indexed by register address 0..255. clsPreampIO.SetRegister stores each word here before
    ''' sending it, so an entry holds the last value written rather than what the chip reports, and
    ''' stays 0 for registers never written.
    ''' </summary>
    Public RegImage(255) As Long

    ''' <summary>
    ''' Clears both lists first, so repeated calls rebuild rather than append. It then adds 17 pins,
    ''' each with a pin number, a name and a string value of "5000" or "0", plus three exception
    ''' entries pairing WDX/WDY, Act-/Act+ and RDy/RDx.
    ''' </summary>
    Sub InitPinArray(ByRef PinArray As List(Of PreampBaseNET.PinArrayItem), ByRef PinExceptArray As List(Of PreampBaseNET.PinArrayExceptItem))
        PinArray.Clear()
        PinExceptArray.Clear()
        PinArray.Add(New PreampBaseNET.PinArrayItem(18, "RDy", "5000")) 'shift read pulse current
        PinArray.Add(New PreampBaseNET.PinArrayItem(17, "RDx", "5000")) 'shift read pulse current
        PinArray.Add(New PreampBaseNET.PinArrayItem(19, "VCC", "0"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(23, "VEE", "0"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(7, "SDATA", "0"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(30, "FLT", "5000")) 'read faults
        PinArray.Add(New PreampBaseNET.PinArrayItem(27, "MRRB", "5000"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(25, "SCLK", "5000"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(26, "SDEN", "5000")) 'Serial load line
        PinArray.Add(New PreampBaseNET.PinArrayItem(28, "R/xW", "5000")) 'Serial load line
        PinArray.Add(New PreampBaseNET.PinArrayItem(2, "WDX", "5000")) 'write data pulse current
        PinArray.Add(New PreampBaseNET.PinArrayItem(1, "WDY", "5000"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(4, "Act-", "0"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(5, "Act+", "0"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(13, "Therm", "0"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(31, "M-Dev", "0"))
        PinArray.Add(New PreampBaseNET.PinArrayItem(10, "M2-Dev", "0"))

        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WDX", "WDY", "0"))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("Act-", "Act+", "0"))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("RDy", "RDx", "0"))
    End Sub

    ''' <summary>
    ''' Shows a message box titled with ex.Source, holding the bracketed function name, the message
    ''' and the stack trace separated by carriage returns. It does not rethrow, so the caller
    ''' continues once the box is closed.
    ''' </summary>
    Sub ExceptionHandler(FuncName As String, ex As Exception, ErrSource As String) 'handle an exception
        MsgBox("[" & FuncName & "] " & ex.Message & ControlChars.Cr & ex.StackTrace & ControlChars.Cr, , ex.Source)
    End Sub

End Module
