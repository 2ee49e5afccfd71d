''' <summary>
''' Gathers the named constants used to drive the tester hardware: mux selection codes, bit masks
''' and fields inside register values, register addresses, and debug feature switches. It holds no
''' state and no methods, so callers pick a register address from REGS and build or test that
''' register's value with the matching RegBits masks.
''' </summary>
Module QuasiConstants
    ''' <summary>
    ''' Each code fits in eight bits, and several are not powers of two, so a code is used as one
    ''' whole value and never combined with Or.
    ''' </summary>
    Public Enum MUXCOMBO As Short
        TSTREF = 1
        TSTREFpGND = 241
        TSTREFnGND = 240
        rd2pt = 247
        rdup = 50
        rddown = 84
        DFH2PT = 252
        DFH4PT = 153
        ELGA2PT = 253
        ELGA4PT = 186
        ELGB2PT = 254
        ELGb4PT = 219
        iso = 248
        GND = 255
        ELGC2PT = 127
        ELGC4PT = 102
    End Enum

#Region "register defines"

    ''' <summary>
    ''' Most members are single-bit masks, written as 2 ^ n for bit n, and are combined with Or and
    ''' tested with And; the others are wider fields worked through below.
    ''' </summary>
    Public Enum RegBits As Integer
        ' Status Flag definitions
        STAT_PWR = (2 ^ 15)
        STAT_WRFLT0 = (2 ^ 13)
        STAT_WRFLT1 = (2 ^ 14)
        STAT_CABLE1 = (2 ^ 12)
        STAT_CABLE2 = (2 ^ 11)
        STAT_INDEXt = (2 ^ 10)
        STAT_INDEXB = (2 ^ 9)
        STAT_CLAMP1 = (2 ^ 8)
        STAT_CLAMP2 = (2 ^ 7)
        ''' <summary>
        ''' 2 ^ 3 - 1 = 7 covers bits 0 to 2.
        ''' </summary>
        STAT_INTADDR = (2 ^ 3 - 1) '7 inverted
        ' Vclamp register definitions
        VCLMP_SEL = (3 << 8)
        VCLMP_MASK = (2 ^ 8 - 1)
        ' DC Measure
        DCMEAS_MUX = (2 ^ 8 - 1)
        DCMEAS_GAIN = (15 << 8)
        DCMEAS_G3BAware = (2 ^ 15) ' add this bit to gain when using new board with 3B optimized amp mode
        ' DFH definitions
        DFH_VOLTMODE = (2 ^ 0)
        dfh_currentout = (2 ^ 1)
        DFH_VOLTAGEOUT = (2 ^ 2)
        DFH_DYNWRITEGATE = (2 ^ 3)
        dfh_gainctrl = (2 ^ 4)
        DFH_SENSOR1K = (2 ^ 5)
        DFH_REFLOADOff = (2 ^ 6)
        DFH_SOURCEOUT = (2 ^ 7)
        DFH_NRETURNGROUND = (2 ^ 9)
        DFH_SWITCHCONSTANTFAST = (2 ^ 12)
        ' changed to clmp_en for v4
        DFH_CLMP_EN = (2 ^ 13)
        'ELG definitions
        ELG_VOLTMODE = (2 ^ 0)
        elg_CURRENTOUT = (2 ^ 1)
        elg_VOLTAGEOUT = (2 ^ 2)
        ELG_DYNWRITEGATE = (2 ^ 3)
        ELG_GAINCTRL = (2 ^ 4)
        ELG_SENSOR1K = (2 ^ 5)
        elg_refloadoff = (2 ^ 6)
        ELG_1SOURCEOUT = (2 ^ 7)
        ELG_2SOURCEOUT = (2 ^ 8)
        ELG_NRETURNGROUND = (2 ^ 9)
        ''' <summary>
        ''' This shares bit 9 with ELG_NRETURNGROUND, so a register value alone cannot show which
        ''' name was meant, and converting the value back to a name may return either one.
        ''' </summary>
        ELG_FloatRetA = (2 ^ 9)
        ELG_FloatRetb = (2 ^ 10)
        ELG_FloatRetc = (2 ^ 11)
        ''' <summary>
        ''' Bit 12 is also ELG_SWITCHCONSTANTFAST below, so setting either name sets both.
        ''' </summary>
        ELG_3SourceOUt = (2 ^ 12)
        ' changed to clmp_en for v4
        ELG_CLMP_EN = (2 ^ 13)
        ELG_AUXB_ON = (2 ^ 14)
        ELG_AUXB_out = (2 ^ 15)
        ''' <summary>
        ''' 3 &lt;&lt; 14 = 49152 is ELG_AUXB_ON Or ELG_AUXB_out, for clearing or testing both bits
        ''' together.
        ''' </summary>
        ElG_AUXB = (3 << 14)
        ELG_SWITCHCONSTANTFAST = (2 ^ 12)
        ' Iso Register definitions
        ISO_MEASPT = ((2 ^ 3) - 1)
        iso_DFHGND = (2 ^ 3)
        ISO_SHLDGND = (2 ^ 4)
        ''' <summary>
        ''' Same value as ISO_SHLDGND, bit 4.
        ''' </summary>
        ISO_ELG3GND = ISO_SHLDGND
        ISO_ELG1GND = (2 ^ 5)
        ISO_ELG2GND = (2 ^ 6)
        ISO_WRGNDDN = (2 ^ 7)
        ISO_WRGNDUP = (2 ^ 8)
        ''' <summary>
        ''' 512 + 1024 spans bits 9 and 10 as a two-bit field.
        ''' </summary>
        ISO_AUXSENSE = (2 ^ 9 + 2 ^ 10)
        ISO_GND_A6 = (2 ^ 11)
        ISO_TST2V = (2 ^ 12)
        ISO_TST200mV = (2 ^ 13)
        ISO_TST20mV = (2 ^ 14)
        ISO_HGA_nBar_CLMP = (2 ^ 15)
        'ACCH register definitions
        ACCH_CHSEL = (2 ^ 0)
        ACCH_nRDENABLE = (2 ^ 1)
        ACCH_RnWCH0 = (2 ^ 2)
        ACCH_RnWCH1 = (2 ^ 3)
        ACCH_g1 = (2 ^ 4)
        ACCH_G2 = (2 ^ 5)
        ACCH_P1L = (2 ^ 6)
        ACCH_P2L = (2 ^ 7)
        ACCH_HD0ENAB = (2 ^ 8)
        ACCH_HD1ENAB = (2 ^ 9)
        ''' <summary>
        ''' 256 Or 512 = 768 enables both heads at once.
        ''' </summary>
        ACCH_HDBOTHENAB = (ACCH_HD1ENAB Or ACCH_HD0ENAB)
        ACCH_BIAS = (2 ^ 10)
        ACCH_DIAG = (2 ^ 11)
        ACCH_GRDEN = (2 ^ 12)
        ACCH_USEELGFORREAD = (2 ^ 13)
        ACCH_ACSTATIC = (2 ^ 14)
        ACCH_ADCchnum = (2 ^ 15)

        'ADC register definitions
        ADC_AVG = (2 ^ 8) - 1
        ' 6x INT defs
        INT6XCONFIG_INTSEL = (2 ^ 3 - 1)
        int6xSTATUS_POWER = (2 ^ 6 - 1)
        ''' <summary>
        ''' 128 + 64 = 192, bits 6 and 7.
        ''' </summary>
        INT6xSTATUS_SNS = (2 ^ 7 + 2 ^ 6)
        INT6xTESTEN_5S = (2 ^ 6 - 1)
        ''' <summary>
        ''' 16383 - 255 = 16128, bits 8 to 13, sitting just below the WRDIS (bit 14) and WREN (bit
        ''' 15) flags.
        ''' </summary>
        int6xTESTEN_RW = (2 ^ 14 - 1) - (2 ^ 8 - 1)
        int6xTESTEN_WRDIS = (2 ^ 14)
        int6xTESTEN_WREN = (2 ^ 15)
        ' BPC register defs
        bpc_powerMon = (2 ^ 2)

        bps_powerMonFB = (2 ^ 4)
    End Enum

    ''' <summary>
    ''' The S suffix makes each hex literal a Short, matching the enum's base type.
    ''' </summary>
    Public Enum REGS As Short
        ' register add definitions
        STATUSREG = &H8S
        SOFTRESET = &HEs
        I2CEE = &H18S
        WRHD0 = &H19S
        WRHD1 = &H1As
        ADCREG = &H1Bs
        VCLAMPDAC = &H28S
        DACa = &H29S
        DACb = &H2As
        DACc = &H2Bs
        DACd = &H2Cs
        DACALL = &H2Ds
        DCMEAS = &H38S
        dfh = &H39s
        ELG1REG = &H3As
        iso = &H3Cs
        acch = &H3Ds
        adcctrl = &H3Es
        PAGEADDRESS = &HFs
        ' gen9886 register addresses
        INT6xCONFIG = &H58S
        INT6xSTATUS = &H59s
        INT6xTESTENABLE = &H5As
        BiasPulseConfig = &H48s
        BiasPulseStatus = &H49s
        BiasPulseOnTime = &H4As
        BiasPulseOffTime = &H4Bs
        BiasPulseCycleCNT = &H4Cs
        BiasPulseSTART = &H4Ds
    End Enum

#End Region
#Region "System Debug Features don't effect normal"

    ''' <summary>
    ''' Each value is a distinct power of two, so several features can be joined with Or in one
    ''' Integer and each one tested with And.
    ''' </summary>
    Public Enum SYSFEATURES As Integer
        INNERSENSOR = 1
        TEMPCONTROL = 2
        FASTTRANSFER = 4
        StaticTests = 8
        FEATAIRACTUATOR = 16
        DISVREGVERIFY = 32
        HIGHFIELDSYSTEM = 64
        DisMAGOVERHEAT = 128
        DisTestConfigLimit = 256
    End Enum
#End Region

End Module
