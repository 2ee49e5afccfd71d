Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices 'InteropServices is needed for COM enabling
Imports System
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Q97Shared.g3Shared
Imports System.IO
Imports Q97Shared.EnumShared
Partial Public Class cls2xBarG3

#Region "Public Variables"

    ''' <summary>
    '''abstract variable linked to preamp IC of concrete classes to determine gain
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property PreampIC As clsPreampControl
        Get
            Return _PreampIC
        End Get
        Set(value As clsPreampControl)
            _PreampIC = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds new panels on every call, all bound to the same SysParams, and ComVisible(False)
    ''' keeps this member out of the COM interface.
    ''' </summary>
    <ComVisible(False)> Public Overrides Function initSysControls() As List(Of paramContainer)
        Return New List(Of paramContainer) From {
        New ucSys2xRead With {.GrouptLabel = "Read Head", .paramSource = SysParams},
        New ucMagneticField With {.GrouptLabel = "Magnetic Field", .paramSource = SysParams},
        New ucSysWrite With {.GrouptLabel = "Write Head", .paramSource = SysParams},
        New ucSysAuxCTRL With {.GrouptLabel = "Aux Channel", .paramSource = SysParams},
        New ucSysELGCtrl With {.GrouptLabel = "ELG Channel", .paramSource = SysParams},
        New ucSysACSetBar With {.GrouptLabel = "AC Channel", .paramSource = SysParams},
        New ucSysBarGlobal With {.GrouptLabel = "Global", .paramSource = SysParams}
        }

    End Function

#Region "Implement Preamp IC Control"

    ''' <summary>
    ''' The board is powered first when PowerIsOn is False, and the gains are loaded before the
    ''' per-channel biases.
    ''' </summary>
    Friend Overrides Sub QuasiReadBiasBeforePreamp(value As Boolean)
        If PowerIsOn = False Then PowerOn2(False)

        ResistanceGainSelect = SysParams.ResGain 'need to set to low (possibly, but let's make some foot prints first)
        AmplitudeGainSelect = SysParams.AmpGain 'need to set to low (possibly, but let's make some foot prints first)
        ' Channels 0 and 1 each take their own default bias from SysParams.
        CurHdw.SetBias(0, SysParams.DefaultReadBiasCh1) 'need to be able to hit reqts..
        CurHdw.SetBias(1, SysParams.DefaultReadBiasCh2) 'need to be able to hit reqts

    End Sub

    ''' <summary>
    ''' Only a False value acts, and True leaves ReadBias(2) unchanged.
    ''' </summary>
    Friend Overrides Sub QuasiReadBiasAfterPreamp(value As Boolean)
        'For the HGA head, get rid of offset not centered on 0 and causing rail problems
        If Not value Then
            ReadBias(2) = False
        End If
    End Sub

    ''' <summary>
    ''' Empty override, so this board does nothing when a test run starts.
    ''' </summary>
    Public Overrides Sub ProdEvents_RunTestInitiate()
    End Sub

    ''' <summary>
    ''' The formula text comes straight from SysParams, so editing that setting changes the gain
    ''' formula without touching this class.
    ''' </summary>
    Friend Overrides Function PreampGainFormula() As String
        Return SysParams.HGAPreampGainFormula
    End Function


    'this function definitely should be overriden by any child celsses
    'it will be the defining part in the class name that should be clarifying and intuitive for
    'anybody to open up this class definition and figure out why the class name is called the way it is
    Public Overrides Function UserID() As String
        ' This string identifies the board type, and changing it changes what every caller of
        ' UserID receives.
        Return "2xBar G3 Board"
    End Function

#End Region

#Region "Private Register Enumerations"
    Public Enum MUXCOMBO As Short
        'global TstRef should be one of 2 codes -- and only be in the modes that allow Kelvin and 2 pt  to measure
        TSTREF = &H1S        '00 0001  'write with tstref high when selbit0 low
        TSTREFpGND = &HF1S ' "11 0001",
        TSTREFnGND = &HF0S '"11 0000", ,

        '   DECODE BY  MSB  ___________-|
        '              nonQUAD    BAR MODE   Each element
        rd2pt = &HF7S   '"11 0111",
        rdup = &H32S  '"00 110010",
        rdupInv = &H23S ' "00 100011", 'only vailable on flying leads.
        rddown = &H54S  '"01 010100",
        rddownInv = &H45S  ' "01 000101",
        DFH2PT = &HFCS   '"11 1100",
        DFH4PT = &H99S    ' "10 011001",
        ELGA2PT = &HFDS  '"11 1101",
        ELGA4PT = &HBAS  ' "10 111010",
        ELGB2PT = &HFES  '"11 1110",
        ELGb4PT = &HDBS    ' "11 011011",
        iso = &HF8S    '"11 1000", 'provides no path to ground   11 1111 gives no path to gnd
        GND = &HFFS  '"11 1111", 'This was the amp to 0V stage
        ELGC2PT = &H7FS   '"01111111",
        ELGC4PT = &H66S   '"01100110",

        ''' <summary>
        ''' Same value as iso (&amp;HF8), so converting &amp;HF8 back to a name cannot tell the two
        ''' apart.
        ''' </summary>
        ELGD2Pt = &HF8S    '"11 1000", 'provides no path to ground   11 1111 gives no path to gnd
        ELGD4Pt = &H98S        '"01100010", '98 was 62 originally


    End Enum

    ''' <summary>
    ''' S_ values 0 to 7 fit the three bits of ISO_MEASPT (&amp;H7), and the Sense values start at
    ''' &amp;H10, above that field.
    ''' </summary>
    Public Enum ISOMUXCOMBO As Short
        S_NC = 0
        S_DFH = 1
        S_WRITERup = 2
        S_ELG1 = 3
        S_ELG2 = 4
        S_SHIELD = 5
        S_10K = 6
        S_WRITERdn = 7
        DFHSense = &H10S
        ELGSense = &H20S
        NCSense = &H30S
    End Enum


    Public Enum REGS As Short
        STATUSREG = 8
        SOFTRESET = 14
        I2CEE = &H18S            'register 24
        WRHD0 = &H19S            'register 25
        WRHD1 = &H1AS            'register 26
        ADCREG = &H1BS            'Register 27
        VCLAMPDAC = &H28S         'register 40
        DACa = &H29S
        DACb = &H2AS
        DACc = &H2BS
        DACd = &H2CS
        DACALL = &H2DS           'register 45
        DCMEAS = &H38S           'register 56
        dfh = &H39S              'register 57
        ELG1REG = &H3AS          'register 58
        iso = &H3CS              'register 60
        acch = &H3DS             'register 61
        adcctrl = &H3ES          'register 62

        PAGEADDRESS = &HFS
        ''' <summary>
        ''' The next two members count up from here: INT6xSTATUS is &amp;H59 (89) and
        ''' INT6xTESTENABLE is &amp;H5A (90), so they move if this value changes.
        ''' </summary>
        INT6xCONFIG = &H58S
        INT6xSTATUS
        INT6xTESTENABLE

        ''' <summary>
        ''' These bias pulse registers are written in decimal, 72 to 77, unlike the hex values
        ''' above.
        ''' </summary>
        BiasPulseConfig = 72
        BiasPulseStatus = 73 'actually has interrupts here and setting done, reset.  Never will be set
        BiasPulseOnTime = 74
        BiasPulseOffTime = 75
        BiasPulseCycleCNT = 76
        BiasPulseSTART = 77

        'names the register code uses
        VClampDACREG = &H28S      'register 40, clamp DAC value in the low byte
        Gen3Regstr2 = &H39S       'register 57, mode/ground bits of aux channels 0/1
        Gen3Regstr3 = &H3AS       'register 58, mode/ground bits of channels 2/3
        ISOBIAS2REG = &H3CS       'register 60, ISO mux address and ground outputs
        DACGainSelectRegister = &H3DS 'register 61, head select bits 2-3 as in ServoMode
    End Enum

    ''' <summary>
    ''' One enum holds bit masks for several registers, so equal values carry separate meanings and
    ''' a value cannot be mapped back to one name. ISO_SHLDGND and ISO_ELG3GND are both &amp;H10,
    ''' and ELG_NRETURNGROUND and ELG_FloatRetA are both &amp;H200.
    ''' </summary>
    Public Enum REGBITS As Short
        'Base status.
        STAT_PWR = &H8000S
        STAT_WRFLT0 = &H2000S
        STAT_WRFLT1 = &H4000S
        STAT_CABLE1 = &H1000S
        STAT_CABLE2 = &H800S
        STAT_INDEXt = &H400S
        STAT_INDEXB = &H200S
        STAT_CLAMP1 = &H100S
        STAT_CLAMP2 = &H80S
        STAT_INTADDR = &H7S

        'VCLAMPregisters
        VCLMP_SEL = 768    '&H300
        VCLMP_MASK = 255    '&HFF

        'DCMEAS
        DCMEAS_MUX = &HFFS
        DCMEAS_GAIN = &HF00S
        DCMeas_BiasWr0 = &H1000S
        DCMeas_BiasWr1 = &H2000S
        ''' <summary>
        ''' Both bias write bits together: &amp;H1000 Or &amp;H2000 = &amp;H3000.
        ''' </summary>
        DCMeas_BiasWR = &H3000S
        DCMEAS_G3BAware = &H8000S


        'DFH register
        DFH_VOLTMODE = &H1
        dfh_currentout = &H2
        DFH_VOLTAGEOUT = &H4
        DFH_DYNWRITEGATE = &H8
        dfh_gainctrl = &H10
        DFH_SENSOR1K = &H20
        DFH_REFLOADOff = &H40
        DFH_SOURCEOUT = &H80
        DFH_NRETURNGROUND = &H200
        DFH_SWITCHCONSTANTFAST = &H1000
        DFH_CLMP_EN = &H2000S

        'ELG register
        ELG_VOLTMODE = &H1              'addr 1, element 1
        elg_CURRENTOUT = &H2            'addr 1, Element 1
        elg_VOLTAGEOUT = &H4            'Addr 1, element 1
        ELG_DYNWRITEGATE = &H8          'Addr 1, element 1
        ELG_GAINCTRL = &H10              'addr 1, Element 1
        ELG_SENSOR1K = &H20          'Addr 1, Element 1
        elg_refloadoff = &H40          'ADDR 1, Element 1
        ELG_1SOURCEOUT = &H80
        ELG_2SOURCEOUT = &H100         'addr 1, element 0
        ELG_NRETURNGROUND = &H200    'Addr 1, Element 1,
        ELG_FloatRetA = &H200        'addr 1, element 0
        ELG_FloatRetb = &H400        'addr 1, element 1
        ELG_FloatRetc = &H800        'addr 1, element 2
        ELG_3SourceOUt = &H1000      'addr 1, element 0
        ELG_CLMP_EN = &H2000S        'addr 1, element 1
        ELG_AUXB_ON = &H4000S        'addr 1, element 1
        ELG_AUXB_out = &H8000S       'addr 1, element 0
        ''' <summary>
        ''' Covers both AUXB bits: &amp;H4000 Or &amp;H8000 = &amp;HC000, which is -16384 as a
        ''' Short.
        ''' </summary>
        ElG_AUXB = &HC000S       'addr 1, element 0
        ELG_SWITCHCONSTANTFAST = &H1000  'addr 1, Element 1
        'ISO ch,  0x3c, active word.  Named in the order we typically change them
        ISO_MEASPT = &H7S   'Analog mux lowest bits (for selectiong ch to measure. 
        iso_DFHGND = &H8S
        ISO_SHLDGND = &H10S
        ISO_ELG3GND = &H10S
        ISO_ELG1GND = &H20S
        ISO_ELG2GND = &H40S
        ISO_WRGNDDN = &H80S
        ISO_WRGNDUP = &H100S

        ISO_AUXSENSE = &H600S    'None, RD, WRTR, ELG1, ELG2, shld $300
        ISO_GND_A6 = &H800S       'Trick: shorting the input with reader plugged in.
        ISO_TST2V = &H1000S
        ISO_TST200mV = &H2000S
        ISO_TST20mV = &H4000S

        ISO_HGA_nBar_CLMP = &H8000S
        '0, 1 = HGA3, nBar G3

        'ACC register
        ACCH_CHSEL = &H1S               'addr 3d, element 1 addr 4d, element 0
        ACCH_nRDENABLE = &H2S           'addr 3d, element 1 addr 4d, element 1
        ACCH_RnWCH0 = &H4S          'Addr 3d, element 1 addr 4d, element 2
        ACCH_RnWCH1 = &H8S          'Addr 3d, element 1 addr 4d, element 2
        ACCH_g1 = &H10S              'Addr 3d, element 1 addr 4d, element 2
        ACCH_G2 = &H20S          'Addr 3d, element 1 addr 4d, element 2
        ACCH_P1L = &H40S              'addr 3d, element 1 addr 4d, element 1
        ACCH_P2L = &H80S          'addr 3d, element 1 addr 4d, element 1
        ACCH_HD0ENAB = &H100S          'addr 3d, element 4d
        ACCH_HD1ENAB = &H200S          'addr 3d, element 4d
        ''' <summary>
        ''' &amp;H100 Or &amp;H200 = &amp;H300, so this mask selects both head enables at once.
        ''' </summary>
        ACCH_HDBOTHENAB = &H300S          'addr 3d, element 4d
        ACCH_BIAS = &H400S          'addr 3d, element 0
        ACCH_DIAG = &H800S          'addr 3D, element 0
        ACCH_GRDEN = &H1000S              'addr 3d, element 1
        ACCH_USEELGFORREAD = &H2000S      'addr 3d, element 1
        ACCH_ACSTATIC = &H4000S           'addr 3d, element 0
        ACCH_ADCchnum = &H8000S          '0 = hd0, 1'Addr 4d, element 0

        'ADC Ctrl register
        ADC_AVG = &HFFS


        'INT6X register SUBVALUES
        INT6XCONFIG_INTSEL = &H7S
        int6xSTATUS_POWER = &H3FS
        INT6xSTATUS_SNS = &HC0S

        INT6xTESTEN_5S = &H3FS
        ''' <summary>
        ''' Six bits, 8 to 13; the write disable and write enable bits sit above them at &amp;H4000
        ''' and &amp;H8000.
        ''' </summary>
        int6xTESTEN_RW = &H3F00S
        int6xTESTEN_WRDIS = &H4000S
        int6xTESTEN_WREN = &H8000S

        bpc_hdSel = &H3S          'electronic switch to low bandwidth
        bpc_powerMon = &H4S
        bps_powerMonFB = &H10S

    End Enum

    Public Enum SliderMode As Byte
        DOWN = 0
        UP = 1
        Down2PT = 2
        IndivSlider = 3 'set when no EEPROM tells which slider is fitted

    End Enum

    'enable (config register) and status bits of the two bias stress channels
    Public Enum eStrTestBits As Short
        ALStressEn0 = 1
        ALStressEn1 = 2
    End Enum

    Public Enum EAuxMode As Short
        mode20ma
        mode5V
        mode50ma
        mode5ma
        mode2ma
        'states AuxBiasModeReg reads back from the register; no caller selects them
        zround
        Off
        Writer
        ELGalways
        ReadInvert
        Vcurrent
        'AuxBiasMaxVal takes -1 as "use the channel's stored mode"
        Unset = -1
        'other names callers use for the ranges above (50, 20, 5, 2 mA and the voltage mode)
        VbiasR = mode50ma
        Vcontrol = mode20ma
        Vmode1 = mode5ma
        Vmode2 = mode2ma
        I = mode50ma
        Current20mA = mode50ma
        Current = mode20ma
        Current5mA = mode5ma
        Current1mA = mode2ma
        ELG20uAPos = mode50ma
        ELG5uAPos = mode20ma
        Bias2mA = mode5ma
        Bias10mA = mode2ma
        eRange20mA = mode50ma
        eFullRange = mode20ma
        eRange2mA = mode5ma
        eRange0_5mA = mode2ma
        _20MA = mode50ma
        _16BIT = mode20ma
        _21MA = mode5ma
        _100MA = mode2ma
        V = mode5V
        Voltage = mode5V
        eBridge = mode5V
        BRIDGECIRCUITmVPos = mode5V
        CurrentBias = mode5V
        ebytIsoAmplifier = mode5V
        'the four aux ranges by index (50, 20, 5, 2 mA)
        nAuxBiasLohBy100 = mode50ma
        nAuxBiasLohBy10000 = mode20ma
        nAuxBiasHiHBy100 = mode5ma
        nAuxBiasHiHBy10000 = mode2ma
        'PR2xBarG3 (031) names: the four current ranges, the static Custom1 bias range (its twin
        'Custom2 passes mode 2 for the same switch) and the fixed-voltage source of the isolation test
        rangeirg50 = mode50ma
        rangeirg20 = mode20ma
        rangeirg5 = mode5ma
        rangeirg2 = mode2ma
        aux6mA = mode50ma
        FixedVoltage = mode5V
    End Enum
#End Region

#Region "Private Enums"
	''' <summary>
	''' Values are positions in the FileVersion array, RD at 0 through elgd at 6, so reordering
	''' members changes which slot each card uses.
	''' </summary>
	Private Enum ePrCardFV As Byte 'ENUM OF ARRAY OF XML Files.  Compensator uses these for positions in the "FileVersion" array
		RD = 0
        wr
        aux
		elga
		elgb
		elgC
		elgd
	End Enum

	''' <summary>
	''' Implicit numbering runs from BRDID = 0 to BRDWRiteCURRENT = 22, and adding a member mid-list
	''' renumbers every field after it.
	''' </summary>
	Private Enum EEBARWRITERFLDS As Short 'enum for the write preamp EE
		BRDID
        brdRev
        BRDSN
        BRDCRC
        BRDPREAMP
        BRDACGAIN0
        BRDACGAIN1
        BRDWRCURA0
        BRDWRCURB0
        BRDWRCURC0
        BRDWRCURA1
        BRDWRCURB1
        BRDWRCURC1
        BRDWRTOGND0
        BRDWRTOGND1
        BRDWRCURdnA0
        BRDWRCURDNB0
        BRDWRCURDNC0
        BRDWRCURdnA1
        BRDWRCURDNB1
        BRDWRCURDNC1
        brdeerev
		BRDWRiteCURRENT
    End Enum

    Private Enum EE6xMUX As Short 'enum for the 5 240 mux parts
        BOARDID
        brdRev
        BRDSN
        BRDCRC
    End Enum

    ''' <summary>
    ''' Members number from 0 in order: BRDID is 0, BRDCRC 1 and Q0ADC_0 2, brdDAC1voffs1 is 42, and
    ''' each DAC block takes 16 slots up to brdDAC4CGain4 at 105. BRDISOAmpOFfs1 ends at 111, and
    ''' inserting a member shifts every value after it.
    ''' </summary>
    Private Enum EEBarG3AUX As Short
        BRDID
        BRDCRC
        Q0ADC_0
        Q0ADC_1
        Q0ADC_2
        Q0ADC_3
        Q0ADC_4
        Q1ADC_0
        Q1ADC_1
        Q1ADC_2
        Q1ADC_3
        Q1ADC_4
        Q0ADCG0
        Q0ADCG1
        Q0ADCG2
        Q0ADCG3
        Q0ADCG4
        Q1ADCG0
        Q1ADCG1
        Q1ADCG2
        Q1ADCG3
        Q1ADCG4
        b0ADC_0
        b0ADC_1
        b0ADC_2
        b0ADC_3
        b0ADC_4
        b1ADC_0
        b1ADC_1
        b1ADC_2
        b1ADC_3
        b1ADC_4
        b0adcg0
        B0ADCG1
        B0ADCG2
        B0ADCG3
        B0ADCG4
        B1ADCG0
        B1ADCG1
        B1ADCG2
        B1ADCG3
        B1ADCG4
        brdDAC1voffs1
        brdDAC1vGain1
        brdDAC1voffs2
        brdDAC1vGain2
        brdDAC1voffs3
        brdDAC1vGain3
        brdDAC1voffs4
        brdDAC1vGain4
        brdDAC1coffs1
        brdDAC1cGain1
        brdDAC1cOffs2
        brdDAC1cGain2
        brdDAC1cOffs3
        brdDAC1cGain3
        brdDAC1cOffs4
        brdDAC1CGain4
        brdDAC2voffs1
        brdDAC2vGain1
        brdDAC2vOffs2
        brdDAC2vGain2
        brdDAC2vOffs3
        brdDAC2vGain3
        brdDAC2vOffs4
        brdDAC2vGain4
        brdDAC2coffs1
        brdDAC2cGain1
        brdDAC2cOffs2
        brdDAC2CGain2
        brdDAC2cOffs3
        brdDAC2CGain3
        brdDAC2cOffs4
        brdDAC2CGain4
        brdDAC3voffs1
        brdDAC3vGain1
        brdDAC3vOffs2
        brdDAC3vGain2
        brdDAC3vOffs3
        brdDAC3vGain3
        brdDAC3vOffs4
        brdDAC3vGain4
        brdDAC3coffs1
        brdDAC3cGain1
        brdDAC3cOffs2
        brdDAC3CGain2
        brdDAC3cOffs3
        brdDAC3CGain3
        brdDAC3cOffs4
        brdDAC3CGain4
        brdDAC4voffs1
        brdDAC4vGain1
        brdDAC4vOffs2
        brdDAC4vGain2
        brdDAC4vOffs3
        brdDAC4vGain3
        brdDAC4vOffs4
        brdDAC4vGain4
        brdDAC4coffs1
        brdDAC4cGain1
        brdDAC4cOffs2
        brdDAC4CGain2
        brdDAC4cOffs3
        brdDAC4CGain3
        brdDAC4cOffs4
        brdDAC4CGain4
        BRDISOOFFS0
        brdISOGain0
        BRDISOOFFS1
        BRDISOGain1
        brdISOAmpOFfs0
        BRDISOAmpOFfs1
    End Enum

	Private Enum EERDFLDS As Short 'enum just for the RD board
		BRDID
        brdRev
        BRDSN
        BRDCRC
        BRDACGAIN0
        BRDACGAIN1
        brdInputTerm
        brdRNom
        brdLFcutOff
    End Enum
    ''' <summary>
    ''' BRDID is 0 and brdRefResistor is 15, and every field's number depends on its place in this
    ''' list.
    ''' </summary>
    Public Enum EEBarG3FLDS As Short
        BRDID
        brdRev
        BRDSN
        BRDCRC
        brdFeatures
        BRDQSTSN
        BRDACGAIN
        BRDTST2KP
        BRDTST2Kn
        BRDTST200P
        BRDTST200n
        BRDTST20P
        BRDTST20n
        brdRefOffs0
        brdRefOffs1
        brdRefResistor
    End Enum

    Public Enum EEPROBECARDFLDS As Short 'enum for the Probe cards
        BRDID
        brdRev
        BRDSN
        BRDCRC
        BRDPARTID
        BRDDESCRIPTION
        brdDate
        BRDCYCLECNT
        brdLifetime
        BrdType
        brdSenseRes
        brdFeatures
        brdReaderSenseRes
    End Enum

	''' <summary>
	''' Single-bit flags meant to be combined with Or, but elgC equals Shld (&amp;H2), so a mask
	''' holding &amp;H2 means both.
	''' </summary>
	Public Enum eISOGrounds As Short
		Reader = 1
		Shld = 2
		aux = 4
		Writer = 8
        elga = &H10
        elgb = &H20
        elgd = &H40
        elgC = &H2
    End Enum


    ''' <summary>
    ''' Aux and AuxWR reuse the values of ELGA (1) and ELGB (2), so a pin value of 1 or 2 matches
    ''' two names.
    ''' </summary>
    Public Enum eELGPins As Short
        none = 0
        ELGA = 1
        ELGB = 2
        'Actually do not know true designations.  A, B, C, D come from EEPROM but for those cards not programmed, these are probable. Switch Probe Section should be custom
        RD = 3
        ELGC = 4
        ELGD = 5
        Aux = 1
        AuxWR = 2 'aux write as temporary measure during development
        'other names callers use for the pins above
        A = ELGA
        B = ELGB
        C = ELGC
        D = ELGD
        AELG = ELGA
        BELG = ELGB
        CELG = ELGC
        DELG = ELGD
        Reader = RD
        eELGA_OUT = RD
        SINGLEENDED = Aux
        eAUXA = Aux
        NOISE = ELGB
        eAUXB = ELGB
        GND = ELGC
        eAUXC = ELGC
        eAUXBISO = ELGD
        Reader14 = RD
        __READER = RD
        __NC = none
        __DFH = Aux
        __DFH_Writer = AuxWR
        __SHLD = ELGC
        __10K = ELGD
        'PR2xBarG3 (031) names; its static Custom2 test passes the same pins as numbers (1, 2, 4, 5, 0)
        pinA_TGL = ELGA
        pinB_TGH = ELGB
        pinC_TSH = ELGC
        pinD_TSL = ELGD
        pinNC_REV = none
        WriteC = ELGC
        noconnect = none
        auxin = Aux
        auxout = RD
        ReadERes = RD
        PreA_Bar = ELGA
        PreB_Bar = ELGB
    End Enum

    Public Enum eDACCHAN As Short
		dfh0
		dfh1
		elg0
		elg1
		'other names callers use: 0/1 the aux pair, 2/3 the ELG (shield, ISO) pair
		aux0 = dfh0
		aux1 = dfh1
		aux2 = elg0
		aux3 = elg1
		aux = dfh0
		I = dfh0
		chAUX1 = dfh0
		biasScr = dfh0
		biasExt = dfh1
		DAC0 = dfh0
		DAC1 = dfh1
		DAC4 = dfh0
		DAC6 = elg0
		elga = elg0
		chELG1 = elg0
		FEDAC0 = elg0
		bias1 = elg0
		bias2 = elg1
		biasAux = elg0
		BiasRef = elg1
		ISO0 = elg0
		ISO1 = elg1
		VB3_DAC2 = elg0
		VB4_DAC3 = elg1
		'connector pin names: B19/B11 the aux pair, B13/B12 the ELG pair
		B19 = dfh0
		B11 = dfh1
		B13 = elg0
		B12 = elg1
		'PR2xBarG3 (031) names: the aux (head) DAC pair and the ELG DAC pair, first channel
		dacxr1 = dfh0
		dacxr2 = elg0
		HeadACoarse = dfh0
		ELGACoarse = elg0
	End Enum

    'registers by number (see REGS)
    Public Enum eREG As Short
        reg58 = REGS.ELG1REG
        reg61 = REGS.acch
    End Enum

    'AuxBiasEnable / AuxBiasOnInReadMode values
    Public Enum eAuxBias As Short
        Disabled = 0
        Enabled = 1
    End Enum

    'ELG DAC of read channel 0; ELGPins(DACCHAN0 + MR channel) is the channel's ELG pin setting
    Public Const DACCHAN0 As eDACCHAN = eDACCHAN.elg0

    ''' <summary>
    ''' Each flag is one bit (1 to 32), so several features combine into one value and are tested
    ''' with And.
    ''' </summary>
    <[ComVisible](False)>
    Public Enum Features
        fGen3B = 1 '0x00000001
        fHGAVer = 2
        f1Gohm = 4
        fBENBackwardComp = 8
        f100mA = 16
        f10VADC = 32

    End Enum
#End Region

End Class
