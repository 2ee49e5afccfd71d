' Holds the EEPROM objects, register addresses, bitfield masks and index enums used by the
' register, capture and calibration code of this class. Register addresses above 15 are reached
' through the page register, and each mask matches the field that SetRegB or GetRegB addresses.
' eeFields, HSDEEFields, StatWords and PopStatCols are positional indexes, so their order must
' match the EEPROM entry order or the array layout that uses them.
Imports Quasi97.clsPopTest
Imports Quasi97.regress
Partial Public Class clsHSD500
    Inherits clsUnknownDevice

#Region " Popcorn General Public Definitions "
    '--- Declare Public EEPROM data structure
    Public EE As EEPROM
    ''' <summary>
    ''' Read-only region of the board EEPROM, starting at offset 384.
    ''' </summary>
    Public HSDEE As EEPROM
    '********************************************************************************************************
    '                   EEPROM BLOCKS
    '********************************************************************************************************
    '                               ///  EEPROM 1 \\\
    Private Enum HSDEEFields As Short
        ''' <summary>
        ''' Same order as the four entries added in InitAuxEEPROM.
        ''' </summary>
        BOARDID
        BoardSN
        MadeDate
        CRCField
    End Enum

#End Region

#Region " Private Enum Definitions "

    '--- Register names
    Public Enum POPREGADDR As UShort
        ''' <summary>
        ''' All of these are below 16, so they lie in page 0 and are reached without switching
        ''' pages.
        ''' </summary>
        WRRDTEST = 9
        FIFODRCT = 6
        ALTSTATUS = 12
        ALTCONTROL = 13
        eventcnt = 14
        FIFODATA = 15
    End Enum

    ''' <summary>
    ''' Column indexes of the events array filled by CaptureStats, seven columns in all.
    ''' </summary>
    Public Enum PopStatCols As Short
        GateNum = 0
        quals = 1
        MaxADC = 2
        minadc = 3
        RMSADC = 4
        ADCOvRFlow = 5
        RMSOVRFlow = 6
    End Enum

#End Region

#Region " Public Enum Definitions "
    Public Enum FPGA_REV_PRT As UShort
        ''' <summary>
        ''' Page 2, offset 12.
        ''' </summary>
        Addr = &H2C
    End Enum
    ''' <summary>
    ''' GetChannelGain treats any code of 0 or below as the current selection.
    ''' </summary>
    Public Enum POPGAINSEL As Short
        BOTHOFF = 0
        HighGain = 1
        LOWGAIN = 2
        midhigh = 3
        midlow = 4
    End Enum
    ''' <summary>
    ''' Indexes the DAC cache and, multiplied by 0x100, fills bits 8-9 of the threshold DAC
    ''' register.
    ''' </summary>
    Public Enum DACSelEnum As Byte
        amp = 0
        Rate = 1
        offs = 2
        Spare = 3
    End Enum
    ''' <summary>
    ''' Implicit values 0 to 3. OperMode maps each one to at most one ALTCONTROL mode bit.
    ''' </summary>
    Public Enum POPOPERMODE As Short
        COUNTMODE
        SINGLELONGBURST
        SINGLELONGBURSTQUAL
        MULTIPLESHORTBURSTQUAL
    End Enum
    Public Enum CLAMPDEL As Short
        DELAYNONE
        DELAY100NS
        DELAY200NS
        DELAY300NS
    End Enum

#End Region

#Region " ENUMS "

    ''' <summary>
    ''' Position must match the AddItem order in InitEEPROM; BRDCRC at 17 matches CRCField.
    ''' </summary>
    Public Enum eeFields As Short
        BOARDID
        BoardRev
        BoardSN
        LowGn
        HighGn
        PopcornMode
        AmpThrOffset
        AmpThrDacMax
        ampThrDacSteps
        RateThrDacMax
        RateThrDacSteps
        RateThrDelay
        ChanOffsetA
        ChanOffsetB
        DigAmpThrGainFctr
        RateThrOffset
        RateThrAmpThrGainFctr
        BRDCRC
        SkpWrds 'Digitizer skip words
        MidLowGain
        MidHighGain
        SyncDelays
        HFDigAmpFactor
        LGainOffset
        MHGainOffset
        MLGainOffset
        HGainOffset
    End Enum

    Private Enum Stat_RB As UShort
        ''' <summary>
        ''' Page 1, offset 15; CaptureStats reads its block from here.
        ''' </summary>
        Addr = &H1F
    End Enum

    ''' <summary>
    ''' Indexes into the decoded-field array in CaptureStats.
    ''' </summary>
    Private Enum StatWords As Integer
        ADCMin
        adcmax
        ADCSQRSum0
        ADCSQRSum1
        quals
        GateNum
        gatesize
        ADCOF
        SQRSumOF
    End Enum

    ''' <summary>
    ''' Control Bits of the ALTERA_STATUS Register
    ''' </summary>
    Public Enum ALTERASTATUS As UShort
        ''' <summary>
        ''' CheckStatus tests 0x4, and the capture routines test 0x8.
        ''' </summary>
        ENDRUN = &H1S
        ZEROQUAL = &H2S
        BUFMEMOVERFLOW = &H4S
        MAINMEMOVERFLOW = &H8S
        MAINMEMFULL = &H10S
        MAINMEMFULLACQ = &H20S
    End Enum
    ''' <summary>
    ''' Control Bits of the ALTERA_CONTROL Register
    ''' </summary>
    Public Enum ALTERACONTROL As UShort
        ''' <summary>
        ''' Bits 0-2 select the mode, bits 3-4 the gain, and bits 11-12 the clamp delay.
        ''' </summary>
        SINGLONGBURST = &H1S
        SINGLONGBURSTQUAL = &H2S
        MULTLSHORTBURSTQUAL = &H4S
        LOWGAIN = &H8S
        HighGain = &H10S
        ALLOWIOHOLD = &H20S
        ENAPAGECONTROL = &H40S
        FIFOMSTRRESET = &H80S
        FIFOFLAG1 = &H100S
        FIFOFLAG2 = &H200S
        ENAMULTIEVENTDET = &H400S
        CLAMPDEL1 = &H800S
        CLAMPDEL2 = &H1000S
        MANUALAMPQUAL = &H2000S
        RESET2 = &H4000S
        RESET3 = &H8000US
    End Enum


#End Region

#Region " PRIVATE BITFIELD ENUMS "

    Private Enum I2CPRT As UShort
        ''' <summary>
        ''' Port address and the drive, sense and enable bits handed to the clock-chip driver.
        ''' </summary>
        Addr = &H2E
        sclk_drv = &H8000US
        sdat_DRV = &H4000S
        I2CEN = &H2000S
        SCLK = &H800S
        sdat = &H400S
    End Enum

    Private Enum Stat_Offs_CTRL As UShort
        Addr = &H16
        ''' <summary>
        ''' Ten-bit two's-complement field written by UpdateStatOffsReg.
        ''' </summary>
        OFFS_CORR = &H3FFS
    End Enum
    Private Enum TST_GEN_CTRL_PRT As UShort
        Addr = &H36
        ''' <summary>
        ''' The top nibble selects the generator mode; SelfTest uses 0x1000 for the ramp and 0x3000
        ''' for the programmed levels.
        ''' </summary>
        TST_GEN_CTRL = &HF000US
        TST_AMP_QUAL_BIT = &H800S
        TST_RAte_QUAL_BIT = &H400S
        SMPL0_TST_LEV = &H3FFS
    End Enum
    Private Enum TST_LEV12_PRT As UShort
        Addr = &H39
        ''' <summary>
        ''' Sample 1 and the upper part of sample 2, packed by SetTestModeSamples.
        ''' </summary>
        SMPL1_TST_LEV = &HFFC0US
        SMPL2_TST_LEV = &H3FS
    End Enum
    Private Enum TST_LEV23_PRT As UShort
        Addr = &H3A
        ''' <summary>
        ''' The rest of sample 2, and sample 3 in bits 2-11.
        ''' </summary>
        SMPL2_TST_LEV2 = &HF000US
        SMPL3_TST_LEV = &HFFCS
        DATA_HLD_WR_BIT = &H2S
        STAT_HLD_WR_BIT = &H1S
    End Enum
    Private Enum Thr_DAC_PRT As UShort
        ''' <summary>
        ''' The field layout follows the packing in the Dac setter.
        ''' </summary>
        Addr = &HA
        SPI_Sel = &H300S
        SPI_DATA3_0 = &HF000US
        SPI_DATA11_4 = &HFFS
    End Enum
    Private Enum DataCtrlRB_Prt As UShort
        Addr = &H1E
        IDLY_CTRL_RDY_BIT = &H8000US
        ADC_OVR_LTCH_BIT = &H4000S
        SPI_BUSY_RB_BIT = &H2000S
        REF_DCM_STAT_BIT = &H1000S
        ADC_DCM_STAT_BIT = &H800S
        SYNTHRUN_LTCH_BIt = &H400S
        ACQUIRE_LTCH_BIT = &H200S
        AMPQUALEN_LTCH_BIT = &H100S
        RATEQUALEN_LTCH_BIT = &H80S
        IOHOLDOFF_LTCH_BIT = &H40S
        ''' <summary>
        ''' Union of the five latch bits 0x400, 0x200, 0x100, 0x80 and 0x40.
        ''' </summary>
        SYNTH_LTCH_ALL = &H7C0S
        TAP_DLY_VAL = &H3FS
    End Enum

    Private Enum DataCtrl_Prt As UShort
        Addr = &H1D
        DLY_INCR_EN = &H8000US
        DLY_INCR_BIT = &H4000S
        DLY_CTRL_RST_BIT = &H2000S
        IDLY_RST_BIT = &H1000S
        TST_RST_BIT = &H800S
        OVR_CLR_BIT = &H400S
        ''' <summary>
        ''' Bits 8-9, read and written by LFCutoff.
        ''' </summary>
        CUT_AC = &H300S
        MidGainRangeSEL = &H80S
        ADC_ClkSel = &H20S
        ADC_DCM_RST_BIT = &H2S
    End Enum

    Private Enum SynthStatesLT_Prt As UShort
        Addr = &H3C
        sState5 = &H1S
        sState6 = &H2S
        sState7 = &H4S
        sState8 = &H8S
        sState9 = &H10S
        sState10 = &H20S
        sState11 = &H40S
        ''' <summary>
        ''' Covers the seven state latch bits, 0x01 through 0x40.
        ''' </summary>
        SStatesAll = &H7FS
    End Enum

    ''' <summary>
    ''' Signature used when NotifyCOMM is invoked after each register access.
    ''' </summary>
    Public Delegate Sub delNotifyComm(ByVal eventStr As String, ByVal Addr As UShort, ByVal V As UShort)

#End Region

End Class
