''' <summary>
''' Holds only named constants and enums for a test board, with no methods or state. Register
''' numbers (REGS) pair with bit masks inside those registers (RegBits), grouped under comments that
''' name the register. Point and mode codes (PTPTPOINTS, PTPTMEASMODE) sit beside the masks of the
''' fields they fit into. Address, multiplexer and EEPROM field values follow, then scaling limits.
''' Many multi-bit masks cover adjacent, non-overlapping bit ranges, so a whole word can be built
''' with Or and each field read back with And.
''' </summary>
Module QST2001PlusConst

    'Note we called the board aka Question for DAXBAR or WSB or PR2 
    Public Enum REGS As Short
        ''' <summary>
        ''' Members take their explicit values regardless of order, so PAGEADDRESS = 15 listed
        ''' further down is unaffected. The As Short type holds every value here.
        ''' </summary>
        STATUSREG = 8
        SOFTRESET = 14
        I2CEE = 24
        WRHD0 = 25
        WRHD1 = 26
        ADCREG = 27

        VCLAMPDAC = 40
        DACa = 41
        DACb = 42
        DACc = 43
        DACd = 44
        DACALL = 45

        DCMEAS = 56
        dfh = 57
        ELG1REG = 58
        iso = 60
        acch = 61
        adcctrl = 62
        PAGEADDRESS = 15

        INT6xCONFIG = 88
        INT6xSTATUS = 89
        INT6xTESTENABLE = 90
        BiasPulseConfig = 72
        BiasPulseStatus = 73
        BiasPulseOnTime = 74
        BiasPulseOffTime = 75
        BiasPulseCycleCNT = 76
        BiasPulseSTART = 77
    End Enum

    ''' <summary>
    ''' Several names share one value, such as ELG_NRETURNGROUND and ELG_FloatRetA. For such a value
    ''' Enum.ToString reports only one name, so compare by value, not by name.
    ''' </summary>
    Public Enum RegBits As Integer

        '******STATUSREG 8
        STAT_PWR = &H8000
        STAT_WRFLT0 = &H2000
        STAT_WRFLT1 = &H4000
        STAT_CABLE1 = &H1000
        STAT_CABLE2 = &H800
        STAT_INDEXt = &H400
        STAT_INDEXB = &H200
        STAT_CLAMP1 = &H100
        STAT_CLAMP2 = &H80
        ''' <summary>
        ''' Covers bits 0-2, so status And STAT_INTADDR yields 0 to 7.
        ''' </summary>
        STAT_INTADDR = &H7

        '********VCLAMPDAC   40
        VCLMP_SEL = &H300
        ''' <summary>
        ''' VCLMP_SEL (bits 8-9) and VCLMP_MASK (bits 0-7) do not overlap, so both can share one
        ''' word.
        ''' </summary>
        VCLMP_MASK = &HFF

        '*****DC MEAS  56
        DCMEAS_MUX = &HFF
        ''' <summary>
        ''' Bits 8-11: a reading of &amp;H0A05 And &amp;HF00 gives &amp;HA00, which shifted right by
        ''' 8 gives 10.
        ''' </summary>
        DCMEAS_GAIN = &HF00
        DCMEAS_G3BAware = &H8000

        ''' <summary>
        ''' The DFH_ bits 0-7 match the ELG_ bits 0-7 one for one.
        ''' </summary>
        DFH_VOLTMODE = &H1
        DFH_CurrentOUT = &H2
        DFH_VOLTAGEOUT = &H4
        DFH_DYNWRITEGATE = &H8
        DFH_GAINCTRL = &H10
        DFH_SENSOR1K = &H20
        DFH_REFLOADOff = &H40
        DFH_SOURCEOUT = &H80

        DFH_NRETURNGROUND = &H200
        DFH_SWITCHCONSTANTFAST = &H1000
        DFH_CLMP_EN = &H2000

        ELG_Voltmode = &H1
        ELG_CURRENTOUT = &H2
        ELG_VOLTAGEOUT = &H4
        ELG_DYNWRITEGATE = &H8
        ELG_GAINCTRL = &H10
        ELG_SENSOR1K = &H20
        ELG_refloadoff = &H40
        ELG_1SOURCEOUT = &H80

        ELG_2SOURCEOUT = &H100
        ELG_NRETURNGROUND = &H200
        ''' <summary>
        ''' A set bit &amp;H200 cannot tell ELG_FloatRetA from ELG_NRETURNGROUND. Likewise
        ''' ELG_3SourceOUt and ELG_SWITCHCONSTANTFAST are both &amp;H1000.
        ''' </summary>
        ELG_FloatRetA = &H200
        ELG_FloatRetb = &H400
        ELG_FloatRetc = &H800
        ELG_3SourceOUt = &H1000
        ELG_CLMP_EN = &H2000
        ELG_AUXB_ON = &H4000
        ELG_AUXB_out = &H8000
        ''' <summary>
        ''' &amp;HC000 is ELG_AUXB_ON Or ELG_AUXB_out, testing both bits at once.
        ''' </summary>
        ElG_AUXB = &HC000

        ELG_SWITCHCONSTANTFAST = &H1000

        ''' <summary>
        ''' A 3-bit field at bits 0-2.
        ''' </summary>
        ISO_MEASPT = &H7
        ISO_DFHGND = &H8
        ISO_SHLDGND = &H10
        ISO_ELG3GND = &H10
        ISO_ELG1GND = &H20
        ISO_ELG2GND = &H40
        ISO_WRGNDDN = &H80
        ISO_WRGNDUP = &H100
        ''' <summary>
        ''' Folded at compile time into &amp;H600, a two-bit field at bits 9-10.
        ''' </summary>
        ISO_AUXSENSE = &H200 Or &H400
        ISO_GND_A6 = &H800
        ISO_TST2V = &H1000
        ISO_TST200mV = &H2000
        ISO_TST20mV = &H4000
        ISO_HGA_nBar_CLMP = &H8000

        ACCH_CHSEL = 1 'Point Item select using scope measure
        ACCH_nRDENABLE = 2
        ACCH_RnWCH0 = 4
        ACCH_RnWCH1 = 8
        ACCH_g1 = &H10
        ACCH_G2 = &H20
        ACCH_P1L = &H40
        ACCH_P2L = &H80
        ACCH_HD0ENAB = &H100
        ACCH_HD1ENAB = &H200
        ''' <summary>
        ''' Equals ACCH_HD0ENAB Or ACCH_HD1ENAB (&amp;H100 Or &amp;H200).
        ''' </summary>
        ACCH_HDBOTHENAB = &H300
        ACCH_BIAS = &H400
        ACCH_DIAG = &H800
        ACCH_GRDEN = &H1000
        ACCH_USEELGFORREAD = &H2000
        ACCH_ACSTATIC = &H4000
        ACCH_ADCchnum = &H8000
        ''' <summary>
        ''' The low byte, 0 to 255.
        ''' </summary>
        ADC_AVG = &HFF

        INT6XCONFIG_INTSEL = &H7
        int6xSTATUS_POWER = &H3F
        INT6xSTATUS_SNS = &HC0
        INT6xTESTEN_5S = &H3F
        ''' <summary>
        ''' Bits 8-13, six bits like INT6xTESTEN_5S at bits 0-5. WRDIS (bit 14) and WREN (bit 15)
        ''' sit above them.
        ''' </summary>
        int6xTESTEN_RW = &H3F00
        int6xTESTEN_WRDIS = &H4000
        int6xTESTEN_WREN = &H8000

        bpc_powerMon = &H4
        bps_powerMonFB = &H10
    End Enum

    Public Enum SLIDERMODE
        UP = 1
        DOWN = 0
    End Enum
    ' DUT Meas points for RDX, RDY, Voltage CAPACITANCE and RESISTANCE  measurements
    Public Enum PTPTPOINTS
        ''' <summary>
        ''' Codes run 0 to 31 without gaps, exactly the five bits of PTPTMUX4CTL (31).
        ''' </summary>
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
        RDX = 17
        RDY = 18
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

    ' PTPT registers
    Public Enum PTPTREGCTL
        ''' <summary>
        ''' Bit 15, which PTPTDRVDACDATA (&amp;H81FF) also includes.
        ''' </summary>
        SETDRV = &H8000
    End Enum

    ' PTPT measurement modes
    Public Enum PTPTMEASMODE
        ''' <summary>
        ''' Every code is at most &amp;H10 = 16, so each fits in the 5-bit width of
        ''' PTPTMEASMODEMASK.
        ''' </summary>
        PinShortToGnd = 7
        PinToPinRes = &H6
        VCRes = &H2
        VCInduct = &HC
        VCPol = &H8
        CapToGnd = &HD
        DiodeCal = &H10
    End Enum

    '   ******* PTPT board constants
    Public Const PTPTMUX4CTL As Integer = 31
    Public Const PTPTMUX9CTL As Integer = 992
    Public Const PTPTMEASMODEMASK As Integer = 31744
    Public Const DUTREGMRCRNSSNSMUXENA = 1024
    Public Const DUTREGVMEASMUXENA As Integer = 128
    Public Const DUTREGVSNSMUXENA As Integer = 4
    ''' <summary>
    ''' DUTREGVSNSADDR 7 is bits 0-2, DUTREGVMEASADDR 112 = &amp;H70 is bits 4-6, and
    ''' DUTREGVMEASMUXENA 128 is bit 7.
    ''' </summary>
    Public Const DUTREGVSNSADDR As Integer = 7           'VsenseMux control bits
    Public Const DUTREGVMEASADDR As Integer = 112       'VmeasMux control bits
    ''' <summary>
    ''' 15 &lt;&lt; 12 = &amp;HF000 (bits 12-15). PTPTADCMUXENA, 1 &lt;&lt; 15 = &amp;H8000, is the
    ''' top bit of that same mask.
    ''' </summary>
    Public Const PTPTADDRADCMUX As Integer = (15 << 12)
    Public Const PTPTADCMUXENA As Integer = (1 << 15)
    ''' <summary>
    ''' Low byte 0-255, with DUTREGVOLTREGAB at bit 8 just above it.
    ''' </summary>
    Public Const DUTREGVOLTREGDATA As Integer = 255
    Public Const DUTREGVOLTREGAB As Integer = 256
    ' voltage regulator constants
    Public Const DUTVOLTREGMIN As Short = 0         ' voltage in 1/10 volts
    Public Const DUTVOLTREGMAX As Short = 10        ' voltage in 1/10 volts
    ''' <summary>
    ''' 3.5F and 2.5F are Single literals widened to Double. Both are exact in binary, so no
    ''' rounding occurs.
    ''' </summary>
    Public Const DUTVOLTREGCURRENTRES As Double = 3.5F ' volts per amp
    ' DUT board constants
    Public Const DUTNEGV1OFFS As Double = 2.5F


    ''' <summary>
    ''' &amp;H81FF combines data byte &amp;HFF, bit 8 (PTPTDRVDACB, &amp;H100) and bit 15 (SETDRV).
    ''' </summary>
    Public Const PTPTDRVDACDATA As Integer = &H81FF
    Public Const PTPTDRVDACB As Integer = &H100
    Public Const PTPTDCDACVOLTMAX As Double = 2.5F        ' DC voltage out max in volts
    Public Const PTPTDCDACVOLTMIN As Short = 0          ' DC voltage out min in 1/10 volts
    Public Const PTPTDCDACVOLTSTEPS As Short = 256         ' DC Voltage steps in 1/10 volts
    ''' <summary>
    ''' &amp;H1F4 is 500. Below, PTPTVOLTGAIN &amp;HA is 10 and PTPTDRVACFREQ &amp;H32 is 50.
    ''' </summary>
    Public Const PTPTACDACFREQMAX As Short = &H1F4         ' AC frequency maximum (Hz)
    Public Const PTPTACDACFREQMIN As Short = 0          ' AC frequency minimum (Hz)
    Public Const PTPTACDACFREQSTEPS As Short = 256         ' AC frequency total number of steps.
    Public Const PTPTVOLTGAIN As Short = &HA
    Public Const PTPTMEASGAIN As Short = 4
    Public Const PTPTCURRTOVOLTFCTR As Short = 100
    Public Const PTPTDRVDCVOLT As Double = 0.4
    Public Const PTPTDRVACFREQ As Short = &H32
    Public Const PTPTREFRES As Short = 1000
    Public Const PTPTFAILSHORTRES As Short = 100

    Public Enum DUTADDR
        ''' <summary>
        ''' Values step by &amp;H10 from &amp;H80 to &amp;HF0, using only a byte's upper nibble.
        ''' RDATENA and SELRDAT share &amp;HA0.
        ''' </summary>
        VR1 = &H80
        VR2 = &H90
        RDATENA = &HA0
        SELRDAT = &HA0
        STATUSRDENA = &HB0
        ADCMUX = &HC0
        CONTROLSEL = &HD0
        EECS = &HE0
        POINTDRVMUX = &HF0
    End Enum
    'This enum specifies the EEPROM registers for Daxbar board
    Enum DUTEEFLDS
        DUTBoardID = 0
        DUTBoardRev = 1
        DUTBoardSN = 2
        PTPTBoardID = 3
        PTPTBoardRev = 4
        PTPTBoardSN = 5
        V1SenseOffset = 6
        V2SenseOffset = 7
        V3SenseOffset = 8
        V4SenseOffset = 9
        PTPTDrvDCCurrent = 10
    End Enum

    Public Enum DUTREGADCMUX
        ''' <summary>
        ''' SNS codes 0-3 fit DUTREGVSNSADDR (7). MEAS codes step by 16 inside DUTREGVMEASADDR
        ''' (112); for example, V3MEAS 32 And 112 = 32, and shifted right by 4 gives 2. V1SNS and
        ''' V1MEAS are both 0, and the names from VSNSDIFFLOGAIN on reuse 0-7, so 2 is both V3SNS
        ''' and POINTTSTDRV.
        ''' </summary>
        V1SNS = 0
        V2SNS = 1
        V3SNS = 2
        V4SNS = 3
        V1MEAS = 0
        V2MEAS = 16
        V3MEAS = 32
        V4MEAS = 48
        TEMPER = 64
        VRCURRENT = 80
        RDX = 96
        RDY = 112

        VSNSDIFFLOGAIN = 0 ' Vdr
        POINTTSTREFB = 1 ' refb 
        POINTTSTDRV = 2 ' vdrb
        POINTTSTREFA = 3 ' refa
        VCSNSDIFFMEAS = 4 ' verr
        CRNTREF = 5 ' curr
        MUXBSNS = 6 ' fetsns
        VCPOLARITY = 7 ' vcpol
    End Enum

    Public Enum DUTREGCONTROLSEL
        ''' <summary>
        ''' One bit per name, all within one byte.
        ''' </summary>
        DELAYSEL = 1
        ENADUTIF = 2
        ENAIFSIGNAL = 4
        ENAIFPOWER = 8
        CONTROLSELRESERVED1 = &H10
        CONTROLSELRESERVED2 = &H20
        WRTDATA = &H40
        CPUWRITEREAD = &H80
    End Enum

    Public Enum DUTREGSELRDAT
        ''' <summary>
        ''' One bit per name across all 16 bits, so any set combines with Or without collision.
        ''' </summary>
        RW = 1
        SERDATA = 2
        SERCLK = 4
        SERENA = 8
        HS2 = &H10
        BiasEnable = &H20
        HS3 = &H40
        RDAT7 = &H80
        HS1 = &H100
        HS0 = &H200
        EE0 = &H400
        RDAT11 = &H800
        EE1 = &H1000
        EE2 = &H2000
        RDAT14 = &H4000
        RDAT15 = &H8000
    End Enum

    Public Enum DUTREGSTATUSRDENA
        RESVD1 = 1
        ''' <summary>
        ''' Single bits within one byte.
        ''' </summary>
        UNSF = 2  ' test under 1k ohm = fail
        RESVD2 = 4
        RESVD3 = 8
        RDAT1SDATA = &H10
        RDAT7INPUT2 = &H20
        RESVD4 = &H40
        RESVD5 = &H80
    End Enum


End Module
