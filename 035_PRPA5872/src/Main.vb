Imports Q97Shared
Imports PreampBaseNET
Imports System.Windows.Forms

' Name      :   modMain
' Date      :    03/17/2011
' Function  :   Module for global structure definition
' *************************************************************************************************************************************************************************

Module Main
#Region "Enumerations Preamp Formula-Specific Commands"
    ''' <summary>
    ''' Every register enum is As Short, so any mask that uses bit 15 needs the S suffix. Without
    ''' it, &amp;H8000 is the Integer 32768 and does not fit in Short. Such masks are negative as
    ''' Short, and &gt;&gt; on a Short is arithmetic, so a field in the top bits must be masked
    ''' again after shifting. For example, &amp;HF000S &gt;&gt; 12 gives -1, not 15.
    ''' </summary>
    Public Enum Reg0 As Short
        ''' <summary>
        ''' addr is the register address, not a bit mask, so code that walks an enum's members to
        ''' collect masks has to skip it.
        ''' </summary>
        addr = 0
        GAIN = &HF000S ' bits 15:12 default 1001
        HtlnLp = &H400 ' bit 10 default 1: positive supply
        ''' <summary>
        ''' To extract a field, mask it and then shift it down. The default 100101 sits in the
        ''' register as &amp;H250, and (&amp;H250 And &amp;H3F0) &gt;&gt; 4 gives &amp;H25, which is
        ''' 37. The field ranges from 0 to 63.
        ''' </summary>
        BIAS = &H3F0 ' bits 9:4 ; default 1:100101
        HS = &HF ' bits 3:0 ; default 101:0000
    End Enum
    Public Enum Reg1 As Short
        addr = 1
        ETFCOn = &H8000S ' bit 15
        RTC = &H7000 'bits 14:12
        ECSAnaOut = &H800 ' bit 11
        ECSRdpn = &H400
        WHT = &H3FF ' bits 9:0
    End Enum
    Public Enum Reg2 As Short
        addr = 2
        LPRConfig = &H8000S ' bit 15
        ECSCntRst = &H4000 'bit 14
        EnECS = &H2000 'bit 13 default on
        RdZin = &H1C00 ' bits 12:10 default 111
        RHT = &H3FF 'bits 9:0 1100 0000 0000
    End Enum
    ''' <summary>
    ''' Each enable bit here sits at the same position as the matching fault bit in Reg7, so one
    ''' mask value tests both registers. For example, EN_WRTSHRT and WRTSHRT are both &amp;H8000S.
    ''' </summary>
    Public Enum Reg3 As Short
        addr = 3
        EN_WRTSHRT = &H8000S ' trip pin fault if short occurs when BEAT not enabled, and disable enable beat if short occurs and BEAT enabled
        EN_WRTOPN = &H4000 ' disable enable beat if open occurs and BEAT enabled
        En_PECLOPN = &H2000
        EN_WTranFlt = &H1000
        En_RDSHRT = &H800
        En_RDOPN = &H400
        En_DFHSHRT = &H200
        En_DFHOPN = &H100
        En_Supply = &H80
        En_Temp = &H40
        En_ClkCnt = &H20
        En_ECSSHORT = &H10
        En_ECSOPEN = &H8
        En_SPELowInW = &H4
        En_ECSFlt = &H2

        En_IVCFLT = &H1
    End Enum
    Public Enum Reg4 As Short
        addr = 4
        TFC_PWR = &H8000S ' bits 15 default 
        TempFltThr = &H3C00 ' bits 14:11 default 0111
        RBST = &H300 'bits 10:9 default 
        LFP = &HE0 'bits 7:5 
        HFP = &H1C 'bits 4:2
        xSLP = &H1 'bit 1 default
    End Enum
    Public Enum Reg5 As Short
        addr = 5
        OSA = &HFC00S 'bits 15:10
        OSD = &H3C0 'bit 9:6 default 1111
        IW = &H3F 'bits 5-0 default 00 0010
    End Enum
    Public Enum Reg6 As Short
        addr = 6
        Gen = &HE000S 'bits 15:13 default 110
        CID = &H1C00 'Bits 12:10 default 101
        ChipEC = &H380 'bits 9:7 default all 1
        V8_V5N = &H40 'bit 6 
        VID = &H3 'bits 5:4 all 1
    End Enum
    ''' <summary>
    ''' This bit layout mirrors Reg3 one for one, so a position changed in one enum has to be
    ''' changed in the other.
    ''' </summary>
    Public Enum Reg7 As Short
        addr = 7
        WRTSHRT = &H8000S ' trip pin fault if short occurs when BEAT not enabled, and disable enable beat if short occurs and BEAT enabled
        WRTOPN = &H4000 ' disable enable beat if open occurs and BEAT enabled
        PECLOPN = &H2000
        WTranFlt = &H1000
        RDSHRT = &H800
        RDOPN = &H400
        DFHSHRT = &H200
        DFHOPN = &H100
        Supply = &H80
        Temp = &H40
        ClkCnt = &H20
        ECSSHORT = &H10
        ECSOPEN = &H8
        SELowInW = &H4
        ECSFlt = &H2

        IVCFLT = &H1
    End Enum
    Public Enum Reg8 As Short
        addr = 8
        LPRWrFlt = &H8000S ' bit 15
        WDFreqTmr = &H4000 ' the time of wdfreqtmr is set at bits 5 & 4 in register 10 and 11. default 11
        IVCinLP = &H2000 ' bit 13
        FLT_POL = &H1000 ' bit 12 only valid in
        ReadFltPol = &H800 'bit 11
        EnDeg_PwrOff = &H400 'bit 10 default 1
        SBW0 = &H200 ' bit 9
        DEG_W2RDLY = &H100 'bit 8
        ACERASE = &H80 ' bit 7
        DGOSoff = &H40
        DEG_FREQ = &H38 ' 5:3 Deg freq
        DEG_DUR = &H6 'bit 2:1 duration at counter == 0 in mkRbias when dis write all
        DEG_EN = &H1 'bit 0 DIS MKRBIAS DURING WRITE
    End Enum
    Public Enum Reg9 As Short
        addr = 9
        SDATAMatchn = &H8000S 'bit 15
        OSDRng = &H4000 'bit 14 ; 0: 16-32 mv 1: 32 - 64 mv
        EnRdBiasOnSupplyFlt = &H2000
        VCCFLTLVL = &H1800 'bits 12:11 ;
        ModePol = &H400 'bit 10
        AMUX_FLT = &H200 ' bit 9 ; ; when set to 1, amux pin is also set with fault polarity
        RawFlt_En = &H100 'bit 8 ; 1: Turn off fault logic and pass RAW_FLT directly to fault. 0: rawflt deg pass to fault
        ClrOnView = &H80 'bit 7 ; 0 - flts cleared one clock after addr decoded, 1 flts cleared 2 clocks after addr decoded
        SBW1 = &H40 'bit 6 ; PSD recovery enable
        SBWDS = &H20 'bit 5 ; 0: SBW0 select mode; 1: SBW1 select mode
        W2RHTDly = &H3 ' timing for enable read termination following write
    End Enum
    ''' <summary>
    ''' From here on, the enum name carries the register address in hex, so RegA is 10 and Reg10 is
    ''' &amp;H10, which is 16.
    ''' </summary>
    Public Enum RegA As Short
        addr = 10
        Reserved = &H8000S
        LogicLvl = &H6000 'bits 14:13
        WrtZo = &H1800 'bits 12:11
        DisHTLim = &H400 ' bit 10
        SWHSEL = &H3FF 'bits 9:0
    End Enum
    Public Enum RegB As Short
        addr = 11
        Reserved = &HFF00S
        IVCEn = &H80 ' bit 7
        IVCDAC = &H7F 'bits 6:0
    End Enum
    Public Enum RegC As Short
        addr = 12
        ENRPCTFC = &H8000S ' bit 15
        ENRPCWr = &H4000 ' bit 14
        RPCWrSel = &H3800 ' bits 13:11
        RPCdcoff = &H400 ' bit 10
        RPCTFCOff = &H3FF ' bits 9:0
    End Enum
    Public Enum RegD As Short
        addr = 13
        ECSBIAS = &HF800S 'bits 15:11
        ECSGAIN = &H700 'bits 10:8
        ECSAMPTH = &HF8 ' bits 7:3
    End Enum
    Public Enum RegE As Short
        addr = 14
        ECSHFP = &HE000S 'bits 15:13
        ECSLFP = &H1C00 'bits 12:10
        ECSCNTN = &H3FE ' bits 9:1
        ECSCNTM = &H1 ' bit 0
    End Enum
    Public Enum RegF As Short
        addr = 15
        ECSLatch = &H8000S 'bit 15
        BLANKCNTEN = &H4000 ' bit 14
        DisInRd = &H2000 ' bit 13
        MM2En = &H1000 ' bit 12
        DCRXEn = &H800 ' bit 11
        AutoClrEn = &H400 'bit 10
        DisInWrt = &H200 'bit 9
        ECSGNup = &H100 ' bit 8
        ECSOffDuringTFCDis = &H80
        ECSVORI = &H40
        DisEFltPin = &H20
        ECSPol = &H18 'bits 4:3
        MkTLongEn = &H4
        TimerLong = &H3 ' bits 1:0
    End Enum
    Public Enum Reg10 As Short
        addr = &H10
        EnReadAmpA = &H8000S ' bit 15
        EnReadAmpB = &H4000 ' bit 14
        PreventParityRest = &H2000
        TFCOnAtCode0 = &H1000
        Rd_SBW = &H400
        DigOn = &H200
        ADC = &H1FF
    End Enum
    Public Enum Reg11 As Short
        addr = &H11
        GainAdjustB = &HE000S
        SHTH0 = &H3FF
    End Enum
    Public Enum Reg12 As Short
        addr = &H12
        RshortFltA = &H8000S
        RshortFltB = &H4000
        RopenFltA = &H1000
        RopenFltB = &H800
        SHTH1 = &H3FF
    End Enum
    Public Enum Reg13 As Short
        addr = &H13
        TWSLim = &H8000S
        TWSFlt = &H4000
        SHTH2 = &H3FF
    End Enum
    Public Enum Reg14 As Short
        addr = &H14
        TWSTmr = &H3000
        TautoStp = &H800
        TWSMax = &H400
        SHTH3 = &H3FF
    End Enum
    Public Enum Reg15 As Short
        addr = &H15
        RPCTFCSTEP = &HE000S
        RPCWTFCOnly = &H1000
        RPCETFCEn = &H800
        SHTH4 = &H3FF
    End Enum
    Public Enum Reg16 As Short
        addr = &H16
        RPClwStep = &HC000S
        RPCOSAStep = &H3000
        SHTH5 = &H3FF
    End Enum
    Public Enum Reg17 As Short
        addr = &H17
        RdImpOn = &H8000S
        WrImpOn = &H4000
        SHTH6 = &H3FF
    End Enum
    Public Enum Reg18 As Short
        addr = &H18
        Meas = &HFC00S
        SHTH7 = &H3FF
    End Enum
    Public Enum Reg19 As Short
        addr = &H19
        Reserved = &HF800S
        SHTH8 = &H3FF
    End Enum
    Public Enum Reg1A As Short
        addr = &H1A
        Reserved = &H7800
        WstbyEn = &H400
        SHTH9 = &H3FF
    End Enum
    Public Enum Reg1B As Short
        addr = &H1B
        ETFCFaultEn = &H8000S
        ETFCMode = &H4000
        ETFCHdSel = &H3C00
        ETFCHt = &H3FF
    End Enum
    Public Enum Reg1C As Short
        addr = &H1C
        BiasAdjustB = &HF000S
        Reserved = &HC00
        ERPCTFCActive = &H200
    End Enum
    ''' <summary>
    ''' An enum holding only addr names an address with no named fields.
    ''' </summary>
    Public Enum Reg1D As Short
        addr = &H1D
    End Enum
    Public Enum Reg1E As Short
        addr = &H1E
        TFCSR = &HC000S
    End Enum
    Public Enum Reg1F As Short
        addr = &H1F
        ''' <summary>
        ''' Parity covers all 16 bits of the register.
        ''' </summary>
        Parity = &HFFFFS
    End Enum
    Public Enum Reg20 As Short
        addr = &H20
    End Enum
    Public Enum Reg21 As Short
        addr = &H21
    End Enum
    Public Enum Reg22 As Short
        addr = &H22
    End Enum
    Public Enum Reg23 As Short
        addr = &H23
    End Enum
    Public Enum Reg24 As Short
        addr = &H24
    End Enum
    Public Enum Reg25 As Short
        addr = &H25
    End Enum
    Public Enum Reg26 As Short
        addr = &H26
    End Enum
    Public Enum Reg27 As Short
        addr = &H27
        SoftPOR0 = &H8000S
    End Enum
    Public Enum Reg28 As Short
        addr = &H28
        SoftPOR1 = &H4000
    End Enum
    Public Enum Reg29 As Short
        addr = &H29
    End Enum
    Public Enum Reg2A As Short
        addr = &H2A
        EnTWS = &H8000S
        RstTWS = &H4000
        DisW2RHT = &H2000
        TWSHId = &H1000
        TWSClkSel = &H800
        ADCinTWS = &H200
        TWSTF = &HFF
    End Enum
    Public Enum Reg2B As Short
        addr = &H2B
    End Enum
    Public Enum Reg2C As Short
        addr = &H2C
    End Enum
    Public Enum Reg2D As Short
        addr = &H2D
        NDOSD = &H3E0
        NDOSC = &H1F
    End Enum
    Public Enum Reg2E As Short
        addr = &H2E
        TCT = &H4C00
        NDOSB = &H3E0
        NDOSA = &H1F
    End Enum
    Public Enum Reg2F As Short
        addr = &H2F
        DWSmode = &HC000S
        DOCA = &H3C00
        DTA = &H10
    End Enum
    Public Enum Reg30 As Short
        addr = &H30
        CS = &HC000S
        SPlsel = &H3000
        SRHsel = &HF00
        SRCSel = &HC0
        TDMRMux = &H30
        MCSel = &H3
    End Enum
    Public Enum Reg31 As Short
        addr = &H31
        DOSALT = &H8000S
        DTRng = &H4000
        DWSOR = &H2000
        DWSCal0 = &H80
        DWSCalFlag = &H40
        DWSCalReportType = &H20
    End Enum
    Public Enum Reg32 As Short
        addr = &H32
        IwOst = &H7C00
        AWDaten = &H200
        AWDGen = &H100
        DWSCntStart = &H80
        DWSCal1 = &H40
        DGlwOst = &H1F
    End Enum
    Public Enum Reg33 As Short
        addr = &H33
        DGChirpEn = &H4000
        DGFreqChpStr = &H3800
        DgWGon = &H400
        DGFreqChpStp = &H380
    End Enum
    Public Enum Reg34 As Short
        addr = &H34
        AWDGindp = &H8000S
        DGIw = &H7E00
        DGOSA = &H3F
    End Enum
    Public Enum Reg35 As Short
        addr = &H35
        Reserved = &HFE00S
    End Enum
    Public Enum Reg36 As Short
        addr = &H36
        Reserved = &HE00DS
    End Enum
    Public Enum Reg37 As Short
        addr = &H37
        Reserved = &HE000S
        ETFCFlt = &H1000
    End Enum
    Public Enum Reg38 As Short
        addr = &H38
    End Enum
    Public Enum Reg39 As Short
        addr = &H39
    End Enum
    Public Enum Reg3A As Short
        addr = &H3A
    End Enum
    Public Enum Reg3B As Short
        addr = &H3B
    End Enum
    Public Enum Reg3C As Short
        addr = &H3C
    End Enum
    Public Enum Reg3D As Short
        addr = &H3D
    End Enum
    Public Enum Reg3E As Short
        addr = &H3E
    End Enum
    Public Enum Reg3F As Short
        addr = &H3F
    End Enum

    Public Enum Reg40 As Short
        addr = &H40
        Reserved = &HDF5FS
        RBHIGainA = &H2000
        HtrOverCurFltMaskEnable = &H80
        RBHIGainB = &H20
    End Enum
    Public Enum Reg41 As Short
        addr = &H41
        Reserved = &HFFFFS
    End Enum
    Public Enum Reg42 As Short
        addr = &H42
        Reserved = &H7
    End Enum
    Public Enum Reg43 As Short
        addr = &H43
        Reserved = &H7FC1
    End Enum
    Public Enum Reg44 As Short
        addr = &H44
        Reserved = &HFFCFS
    End Enum
    Public Enum Reg45 As Short
        addr = &H45
        Reserved = &HFF81S
    End Enum
    Public Enum Reg46 As Short
        addr = &H46
        Reserved = &HFC07S
    End Enum
    Public Enum Reg47 As Short
        addr = &H47
        Reserved = &H8FFFS
    End Enum
    Public Enum Reg48 As Short
        addr = &H48
        Reserved = &HFFF0S
    End Enum
    Public Enum Reg49 As Short
        addr = &H49
        Reserved = &HFFFFS
    End Enum
    Public Enum Reg4A As Short
        addr = &H4A
        Reserved = &HFFFFS
    End Enum
    Public Enum Reg4B As Short
        addr = &H4B
        Reserved = &HFFFFS
    End Enum
    Public Enum Reg4C As Short
        addr = &H4C
        Reserved = &HFFFFS
    End Enum
    Public Enum Reg4D As Short
        addr = &H4D
        Reserved = &HFFDFS
    End Enum
    Public Enum Reg4E As Short
        addr = &H4E
        Reserved = &HFC7FS
    End Enum
    Public Enum Reg4F As Short
        addr = &H4F
        Reserved = &H7FF7
    End Enum
    Public Enum Reg50 As Short
        addr = &H50
    End Enum
    Public Enum Reg51 As Short
        addr = &H51
        Reserved = &HFFFFS
    End Enum
    Public Enum Reg52 As Short
        addr = &H52
        Reserved = &HFFFFS
    End Enum
    Public Enum Reg53 As Short
        addr = &H53
        Reserved = &HF7
    End Enum
    Public Enum Reg54 As Short
        addr = &H54
    End Enum
    Public Enum Reg55 As Short
        addr = &H55
    End Enum
    Public Enum Reg56 As Short
        addr = &H56
    End Enum
    Public Enum Reg57 As Short
        addr = &H57
    End Enum
    Public Enum Reg58 As Short
        addr = &H58
    End Enum
    Public Enum Reg59 As Short
        addr = &H59
    End Enum
    Public Enum Reg5A As Short
        addr = &H5A
    End Enum
    Public Enum Reg5B As Short
        addr = &H5B
    End Enum
    Public Enum Reg5C As Short
        addr = &H5C
    End Enum
    Public Enum Reg5D As Short
        addr = &H5D
    End Enum
    Public Enum Reg5E As Short
        addr = &H5E
    End Enum
    Public Enum Reg5F As Short
        addr = &H5F
    End Enum

    Public Enum Reg60 As Short
        addr = &H60
    End Enum
    Public Enum Reg61 As Short
        addr = &H61
    End Enum
    Public Enum Reg62 As Short
        addr = &H62
    End Enum
    Public Enum Reg63 As Short
        addr = &H63
    End Enum
    Public Enum Reg64 As Short
        addr = &H64
    End Enum
    Public Enum Reg65 As Short
        addr = &H65
    End Enum
    Public Enum Reg66 As Short
        addr = &H66
    End Enum
    Public Enum Reg67 As Short
        addr = &H67
    End Enum
    Public Enum Reg68 As Short
        addr = &H68
    End Enum
    Public Enum Reg69 As Short
        addr = &H69
    End Enum
    Public Enum Reg6A As Short
        addr = &H6A
    End Enum
    Public Enum Reg6B As Short
        addr = &H6B
    End Enum
    Public Enum Reg6C As Short
        addr = &H6C
    End Enum
    Public Enum Reg6D As Short
        addr = &H6D
    End Enum
    Public Enum Reg6E As Short
        addr = &H6E
    End Enum
    Public Enum Reg6F As Short
        addr = &H6F
    End Enum

    Public Enum Reg70 As Short
        addr = &H70
    End Enum
    Public Enum Reg71 As Short
        addr = &H71
    End Enum
    Public Enum Reg72 As Short
        addr = &H72
    End Enum
    Public Enum Reg73 As Short
        addr = &H73
    End Enum
    Public Enum Reg74 As Short
        addr = &H74
    End Enum
    Public Enum Reg75 As Short
        addr = &H75
    End Enum

    ''' <summary>
    ''' The members take the values 0, 1 and 2 in declared order, so any value stored or sent as a
    ''' number depends on that order.
    ''' </summary>
    Public Enum SoftBECtrl
        off
        BiasOff
        biason
    End Enum
#End Region

    ''' <summary>
    ''' The values are distinct powers of two, so features combine with Or and are tested with And.
    ''' A new member needs the next free bit, which is 64.
    ''' </summary>
    Public Enum Features As Integer
        CRNTSNS = 1
        ESDENAB = 2
        FLTSEPARATE = 4
        HASBEBIT = 8
        HASBEPIN = 16
        ACBIASCAP = 32
    End Enum
    ''' <summary>
    ''' The type is Byte and the values run from 0 to 5 in declared order, so inserting a member
    ''' shifts every later value.
    ''' </summary>
    Public Enum HardwareVersionEnum As Byte
        HVer2001
        HVer2001Plus
        HVer2002
        HVer2002USB
        HVer2002USB2
        HVer2002Plus
    End Enum
    Public Enum eI2C
        estart
        eAcknowledge
        estop
        ereset
        eAckSensor
        eNAckSensor
    End Enum

    '   qst.HWVersion.Value must be set to 0 not to XXXX01 else PrWrt (&h29,&h8000) will
    ' not write as no break point in PrWrt.
    '
    '   Reg27 can be written and read. With TFCMSK = 0 the Read back reg27 should be different from the one written. addr &h27
    '   Reg28 can be written and read. With Wtran = 0 the read back Reg28 should be as written. ReadBack(bit ) = write bit. addr &h28
    '   refer to Reg29 and reg2A. Only EnTWs can be written and read.addr &h2A
    '   refer to Defect Worksheet for Reg23 to reg30, addr &h23 to &h30
    '   Reg40 and Reg42 are Unused.addr &h40, &h42 
    '   addr &h43 to addr &h75: Reserved for future Bias Z devices and write/read tests are not meaningful. Test cases are not
    '   written for reg 43 to reg75 and only write and read test case (for the whole address space and NOT particular to bit)
    ' can be performed.

    Public ReadCHA As clsReadChannel   ' Read PACH A Channel
    Public ReadCHB As clsReadChannel   ' Read PACH B Channel
    Public WriteCH As clsWRChannel    ' Write Channel
    Public HWCH As clsHeaterChannel      ' Heater Channel
    Public TACH As clsTAChannel       ' A M U X Channel
    ''' <summary>
    ''' qst and Hdw are Object, so every member used on them is bound at run time. A misspelled or
    ''' missing member fails only when that line runs, not at compile time.
    ''' </summary>
    Public qst As Object          ' As the Parent QST...
    Public Hdw As Object          ' As the Hdw under QST...
    Public Pr As Preamp
    Public PRExt As New clsPrTemplate
    Public IntrfExt As New clsGenericIO
    Public gTimer As New clsStopWatch
    Public V1Volt As Single
    Public V2Volt As Single
    Public V4Volt As Single
    Public gPTPTFAILSHORTRES As Single = 100

    ''' <summary>
    ''' This shows a modal box and then returns without rethrowing, so the caller carries on after
    ''' the user closes the box.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal FuncName As String, ex As Exception, ByVal ErrSource As String)
        MsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ex.Source)
    End Sub
    ''' <summary>
    ''' Both lists are cleared first, so calling this again rebuilds the map instead of appending
    ''' duplicates. Each entry pairs a number and a label with the series resistance for that point,
    ''' read from the board parameters.
    ''' </summary>
    Public Sub InitPinArray(ByRef PinArray As List(Of PinArrayItem), ByRef PinExceptArray As List(Of PinArrayExceptItem))
        PinArray.Clear()
        PinExceptArray.Clear()
        ' PTPTPOINTS names the tester points by number; the labels carry this chip's pin names.
        PinArray.Add(New PinArrayItem(18, RDAyconst, qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.Rdy)))
        PinArray.Add(New PinArrayItem(17, RDAxconst, qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.Rdx)))
        PinArray.Add(New PinArrayItem(19, "VCC", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.V1A)))
        PinArray.Add(New PinArrayItem(23, "VEE", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.V4A)))
        PinArray.Add(New PinArrayItem(30, "AMUX", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.EXTPT6)))
        PinArray.Add(New PinArrayItem(16, "FLT", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.UNSF)))
        PinArray.Add(New PinArrayItem(7, "SDAT", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.SDATADAT1)))
        PinArray.Add(New PinArrayItem(25, "SCLK", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.EXTPT1)))
        PinArray.Add(New PinArrayItem(26, "SDEN", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.EXTPT2)))
        PinArray.Add(New PinArrayItem(28, "RNW", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.EXTPT4)))
        PinArray.Add(New PinArrayItem(2, "WDX", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.WDX)))
        PinArray.Add(New PinArrayItem(1, "WDY", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.WDY)))
        PinArray.Add(New PinArrayItem(27, "MODE", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.EXTPT3)))
        ' The series resistance comes from the same board table as every other point.
        PinArray.Add(New PinArrayItem(13, "Therm", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.INPUT2DAT7)))   ' Thermister load is common for the 556 and the kit, but 556 meas is referred to the circuit block. So 95ohm is taken into account.
        PinArray.Add(New PinArrayItem(5, "VCM-", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.VC2)))
        PinArray.Add(New PinArrayItem(4, "VCM+", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.VC1)))
        PinArray.Add(New PinArrayItem(31, "HMA+", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.EXTPT7)))
        PinArray.Add(New PinArrayItem(10, "HMA-", qst.UniversalBoardParameters.PointInSeriesRes(clsPrTemplate.PTPTPOINTS.HS2DAT4)))

        ' The exception pairs name pins by the same label strings used in PinArray, so a label
        ' changed in one place must be changed in the other. The read pins use the shared
        ' constants so their strings cannot drift apart.
        PinExceptArray.Add(New PinArrayExceptItem("WDX", "WDY", 0))             ' These two short together
        PinExceptArray.Add(New PinArrayExceptItem("VCM-", "VCM+", 0))             ' These two short together
        PinExceptArray.Add(New PinArrayExceptItem(RDAyconst, RDAxconst, 0))             ' These two short together
        PinExceptArray.Add(New PinArrayExceptItem(RDByconst, RDBxconst, 0))             ' These two short together

    End Sub

    ''' <summary>
    ''' This builds a new array on each call, in the order read A, read B, write, heater, AMUX. A
    ''' channel that has not been assigned appears as Nothing.
    ''' </summary>
    Public Function MyChannels() As MeasChannel()
        Return {ReadCHA, ReadCHB, WriteCH, HWCH, TACH}
    End Function
    ''' <summary>
    ''' True means the check failed, so the caller passes the failing condition, not the passing
    ''' one.
    ''' </summary>
    Public Function iftrueFailStr(ByVal failed As Boolean) As String
        If failed Then
            Return (FailString)
        Else
            Return (OKString)
        End If
    End Function
    ''' <summary>
    ''' This calibrates ABHVOffset from two bias points. It fits a line through the two readings and
    ''' stores the reading at zero bias, but only when the slope passes the mode-dependent limit.
    ''' The offset is set to zero before either reading is taken.
    ''' </summary>
    Public Sub CalcNewOffset(ByVal bs As iSource, ByVal minRes As Double, ByVal BiasToSiCoef As Double)
        Dim CurrentBias As Double, cm1 As Double, cm2 As Double
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        Dim mi As Double, bj As Double
        Dim CrntOffset As Double
        Dim mFlag As Boolean
        Dim OffsetZeroed As Boolean
        ' The bias level is saved here and restored in Finally, so the source is left as found
        ' even when a step throws.
        CurrentBias = bs.Level
        Try
            ' The previous offset is kept so it can be put back when the slope check rejects the
            ' fit.
            CrntOffset = CDbl(qst.CurPreampParameters.ABHVOffset)
            cm2 = bs.Level
            ' A level at or near the minimum would leave no room for a second, lower point, so the
            ' upper point moves to Min plus 8 steps. For example, Min 0, Resolution 0.1 and Level
            ' 0.05 give cm2 = 0.8 and cm1 = 0.4.
            If cm2 < (bs.Min + bs.Resolution) Then cm2 = bs.Min + (8 * bs.Resolution)
            ' The lower point is halfway between Min and the upper point, so cm1 < cm2 whenever
            ' cm2 > Min.
            cm1 = (bs.Min + (cm2 - bs.Min) / 2)
            ' Get Isink at two current points on bias source
            qst.CurPreampParameters.ABHVOffset = 0
            OffsetZeroed = True
            ' For the new method
            bs.Level = cm1
            ' Level is read back rather than using cm1 directly, so y follows the level the source
            ' reports, not the level requested.
            y1 = bs.Level * BiasToSiCoef
            x1 = CDbl(qst.QSTHardware.HReadLoGain(0, 10))

            bs.Level = cm2
            y2 = bs.Level * BiasToSiCoef
            x2 = CDbl(qst.QSTHardware.HReadLoGain(0, 10))

            mFlag = False
            ' mi is the slope of reading against bias, and bj is the reading where the line meets
            ' zero bias. For example, x1 = 2.0 at y1 = 1.0 and x2 = 3.0 at y2 = 2.0 give mi = 1.0
            ' and bj = 1.0, which is stored as 1000.
            mi = (x2 - x1) / (y2 - y1)
            bj = x1 - y1 * mi
            ' The fit is accepted only when the reading rises with bias. Otherwise mFlag stays
            ' False and the old offset is restored.
            If x2 > x1 Then
                ' The slope limit depends on the mode. In current-sense mode, mi may not exceed
                ' 1/minRes; otherwise, mi must be at least minRes.
                If qst.QSTHardware.CurrentSenseMode Then          ' PACH A
                    mFlag = (mi <= (1 / minRes))
                Else
                    mFlag = (mi >= minRes)
                End If
            End If
            ' Calculate m (slope) and b (Y-intercept) and output the "true" offset

            If mFlag Then
                qst.CurPreampParameters.ABHVOffset = 1000 * bj
            Else
                qst.CurPreampParameters.ABHVOffset = CrntOffset
            End If

        Catch ex As Exception
            If OffsetZeroed Then qst.CurPreampParameters.ABHVOffset = CrntOffset
            ExceptionHandler("CalcNewOffset", ex, "modMain")
        Finally
            bs.Level = CurrentBias
        End Try

    End Sub
    Public Const FailString As String = "FAIL"
    Public Const OKString As String = "OK"
    Public Const RDFAULT As Short = 0
    Public Const WRFAULT As Short = 1

    Public Const PRWR As Short = 0
    Public Const PRRD As Short = 1
    Public Const SERDEVICEHSA As Short = 1
    Public Const SRCRDX As Short = 6
    Public Const SRCRDY As Short = 7
    Public Const PREAMPCSLOW As Short = 0
    Public Const PREAMPCSHIGH As Short = 2

    Public Const BHVEN As Short = 0
    Public Const FLTEN As Short = 1

    Public Const VRSET1 As Integer = &H80
    Public Const VRSET2 As Integer = &H90

    ' Control Reg data values HSA
    Public Const HSACNTRLREGWRT As Integer = &HA0
    Public Const HSASTATREGRD As Integer = &HB0

    ' Control Reg bit values HSA
    Public Const HSARW As Integer = &H1
    ''' <summary>
    ''' Each control value is one distinct bit, so the values can be Or'ed together without overlap.
    ''' </summary>
    Public Const HSASERDATAWRT As Integer = &H2
    Public Const HSASERCLK As Integer = &H4
    Public Const HSASERENA As Integer = &H8
    Public Const HSAHS2 As Integer = &H10
    Public Const HSABIASENABLE As Integer = &H20
    Public Const HSAHS3 As Integer = &H40
    ' Status Reg data value HSA
    Public Const HSAWRENA As Integer = &H80
    ''' <summary>
    ''' This has the same value as HSAHS2 (&amp;H10), but it is read from the status register rather
    ''' than written to the control register, so the two do not clash.
    ''' </summary>
    Public Const HSASERDATARD As Integer = &H10

    ''' <summary>
    ''' These labels are shared by the pin list and the exception pairs in InitPinArray, so changing
    ''' one here changes both.
    ''' </summary>
    Public Const RDAyconst As String = "RDAy"
    Public Const RDByconst As String = "RDBy"
    Public Const RDAxconst As String = "RDAx"
    Public Const RDBxconst As String = "RDBx"
End Module
