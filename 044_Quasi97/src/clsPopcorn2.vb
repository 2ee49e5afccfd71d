' Drives a digitizer board through a paged register window on the shared hardware object CurHdw.
' Register access goes through SetPage, GlobalAddrSpace and a local shadow array, and the
' bit-level helpers SetRegBits and GetRegBits sit on top of that. An I2C bus, bit-banged through
' one of those registers, programs the DCO that supplies non-crystal sampling rates. A 12-bit SPI
' DAC path loads the amplitude, rate and offset levels. CaptureStats unpacks gated statistics
' records, while SelfTest, the offset calibrations and the stress hook combine these pieces with
' the Synth sequencer and the Popcrn board object. The constructor sets the clock, the offset
' correction and the auxiliary EEPROM image that Present and later calls depend on.
Imports ISIServdotNet
''' <summary>
''' The class is COM-visible with an auto-dual interface, so its public members are reachable from
''' COM clients and renaming or reordering them changes that interface.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> <System.Runtime.InteropServices.ComVisible(True)> Public Class clsPopcorn2
    'Popcorn2 board specific code

    Private Const ErrModID As String = "clsPopcorn2: "

    ''' <summary>
    ''' Optional diagnostic sink. When it is set, GetRegister, SetRegister, SetRegBuf and GetRegBuf
    ''' insert a line at index 0, so the newest access appears at the top. It is excluded from COM
    ''' visibility.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> Public lstMonitor As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Assigned by AddCLKDelayStress; WithEvents routes its RunStress event to CSEvents_RunStress.
    ''' </summary>
    Private WithEvents CSEvents As clsCustomStress
    ''' <summary>
    ''' Identifier returned by RegisterStressParameter; RunStress mode 3 acts only when its EventID
    ''' equals this value.
    ''' </summary>
    Private CLKStressEvent As Int16

#Region "EEPROM declaration"
    ''' <summary>
    ''' Field indexes in the order InitAuxEEPROM adds the items, so the AddItem order and these
    ''' values must stay in step; the protected-field list and CRCField refer to them.
    ''' </summary>
    Friend Enum HSDEEFields As Int16
        BOARDID = 0
        BoardSN = 1
        MadeDate = 2
        CRCField = 3
    End Enum

    ''' <summary>
    ''' Shadow of the 256 local registers, indexed by local address and updated by SetRegister and
    ''' SetPage. It is the read-modify-write source for paged registers (upper nibble non-zero),
    ''' because the CurHdw image is keyed by the global address, which carries no page bits.
    ''' </summary>
    Private Pop2RegImg(0 To 255) As Int16

    ''' <summary>
    ''' Local address of the page register. Its low nibble (PageMask) holds the page that decides
    ''' which bank of 16 registers the global window reaches.
    ''' </summary>
    Private Const PageAddr As Int16 = 11
    Private Const PageMask As Int16 = &HF

#End Region

    ''' <summary>
    ''' Bus address of the DCO; shifted left by one it forms the write address byte, and plus one
    ''' the read address byte.
    ''' </summary>
    Public I2CDevAddr As Int16
    ''' <summary>
    ''' Reference value used by the DCOFreq setter to compute the RFREQ multiplier;
    ''' DCODetermineFXtal can derive it from a measured output frequency.
    ''' </summary>
    Public DCOFxtal As Double

#Region "Popcorn Acquire variable"

    ''' <summary>
    ''' Frequency actually achieved after the 28-bit fraction is truncated, not the requested one.
    ''' </summary>
    Dim _DCOFreq As Double
    Private _SamplingRate As Single

#End Region

#Region "Gating Channel Declarations"
    Private _AmpThreshold As Single
    Private _RateThreshold As Single
    Private _CLKDelay As Int16
    ''' <summary>
    ''' Last code written to each of the four SPI DACs, indexed by DACSelEnum; the Dac getter reads
    ''' this cache instead of the hardware.
    ''' </summary>
    Private dacImage(0 To 3) As Int16
    ''' <summary>
    ''' 0 lets HDWStatCalcPreference decide from the sampling rate, 1 forces hardware statistics on,
    ''' and 2 or 3 force them off.
    ''' </summary>
    Private _StatCalcOverride As Int16

#End Region

    ''' <summary>
    ''' Divider search helper; the constructor creates and initializes it before any rate other than
    ''' 160 can reach the DCOFreq setter.
    ''' </summary>
    Private dcoCalc As clsDCOCalc
    ''' <summary>
    ''' Shared test setup reused by the offset calibration routines; each of them overwrites the
    ''' fields it needs before generating a sequence.
    ''' </summary>
    Private PocketPopTest As New clsPopTest
    ''' <summary>
    ''' Auxiliary EEPROM image built by InitAuxEEPROM; Present requires its Initialized state to be
    ''' SUCCESS.
    ''' </summary>
    Public HSDEE As EEPROM

#Region "Popcorn2 Register map"

#Region "Stats and fifo Register block"

    ''' <summary>
    ''' In these register enums, Addr is the local register address (upper nibble = page, lower
    ''' nibble = offset in the page) and the other members are bit masks within that register.
    ''' &amp;H16 is on page 1, and OFFS_CORR is the 10-bit field written by UpdateStatOffsReg.
    ''' </summary>
    Private Enum Stat_Offs_CTRL As Int16
        Addr = CInt(&H16)
        OFFS_CORR = &H3FF
    End Enum

    ''' <summary>
    ''' Start of the statistics readback block that CaptureStats reads.
    ''' </summary>
    Private Enum Stat_RB As Int16
        Addr = CInt(&H1F)
    End Enum

#End Region

#Region "Test Gen block Register map"
    ''' <summary>
    ''' TST_GEN_CTRL (bits 12..15) selects the test generator mode used by SelfTest. The two QUAL
    ''' bits force the amplitude and rate qualifiers, and SMPL0_TST_LEV holds the first 10-bit test
    ''' level.
    ''' </summary>
    Private Enum TST_GEN_CTRL_PRT As Int16
        Addr = &H36
        TST_GEN_CTRL = &HF000S
        TST_AMP_QUAL_BIT = &H800
        TST_RAte_QUAL_BIT = &H400
        SMPL0_TST_LEV = &H3FF
    End Enum
    ''' <summary>
    ''' The second test level fills bits 6..15 here. The third level is split: its bits 4..9 go to
    ''' bits 0..5 here and its bits 0..3 go to TST_LEV23_PRT bits 12..15, as SetTestModeSamples
    ''' packs them.
    ''' </summary>
    Private Enum TST_LEV12_PRT As Int16
        Addr = &H39
        SMPL1_TST_LEV = &HFFC0S
        SMPL2_TST_LEV = &H3F
    End Enum
    Private Enum TST_LEV23_PRT As Int16
        Addr = &H3A
        SMPL2_TST_LEV2 = &HF000S
        SMPL3_TST_LEV = &HFFC
        DATA_HLD_WR_BIT = &H2
        STAT_HLD_WR_BIT = &H1
    End Enum
    ''' <summary>
    ''' Upper byte of register &amp;H2D holds two 4-bit delay fields, which SetProperSyncDelays
    ''' writes together.
    ''' </summary>
    Private Enum TB_DLY_CTRL_PRT As Int16
        Addr = &H2D
        STORE_TB_DLY = &HF000S
        STAT_TB_DLY = &HF00
    End Enum
#End Region

#Region "Synthesizer states latid addr"

    ''' <summary>
    ''' Latched synth-state bits checked by SelfTest; SStatesAll (&amp;HF) covers bits 0..3, i.e.
    ''' states 5 to 8.
    ''' </summary>
    Private Enum SynthStatesLT_Prt As Int16
        Addr = CInt(&H3C)
        sState5 = &H1
        sState6 = &H2
        sState7 = &H4
        sState8 = &H8
        sState9 = &H10
        sState10 = &H20
        sState11 = &H40
        SStatesAll = &HF
    End Enum

#End Region

#Region "Sync Delay Reg block"
    ''' <summary>
    ''' Page-0 register that loads one SPI DAC per write. SPI_Sel (bits 8..9) picks the DAC,
    ''' SPI_DATA11_4 carries data bits 11..4, and SPI_DATA3_0 carries data bits 3..0 in the top
    ''' nibble.
    ''' </summary>
    Private Enum Thr_DAC_PRT As Int16
        Addr = 10
        SPI_Sel = &H300
        SPI_DATA3_0 = &HF000S
        SPI_DATA11_4 = &HFF
    End Enum

#End Region

#Region "Data Ctrl Regs"

    ''' <summary>
    ''' Readback register with status and latch bits. SYNTH_LTCH_ALL is the sum of the five control
    ''' latches that SelfTest compares against expected single bits.
    ''' </summary>
    Private Enum DataCtrlRB_Prt As Int16
        Addr = CInt(&H1E)
        IDLY_CTRL_RDY_BIT = &H8000S
        ADC_OVR_LTCH_BIT = CInt(&H4000)
        SPI_BUSY_RB_BIT = CInt(&H2000)
        REF_DCM_STAT_BIT = CInt(&H1000)
        ADC_DCM_STAT_BIT = CInt(&H800)
        SYNTHRUN_LTCH_BIt = CInt(&H400)
        ACQUIRE_LTCH_BIT = CInt(&H200)
        AMPQUALEN_LTCH_BIT = CInt(&H100)
        RATEQUALEN_LTCH_BIT = CInt(&H80)
        IOHOLDOFF_LTCH_BIT = CInt(&H40)
        SYNTH_LTCH_ALL = SYNTHRUN_LTCH_BIt + ACQUIRE_LTCH_BIT _
        + AMPQUALEN_LTCH_BIT + RATEQUALEN_LTCH_BIT + IOHOLDOFF_LTCH_BIT
        TAP_DLY_VAL = CInt(&H3F)
    End Enum

    ''' <summary>
    ''' Main control register on page 1. It holds delay-tap stepping (DLY_*), resets, the two-bit
    ''' low-pass cutoff CUT_AC, the mid-gain range bit and the ADC clock source select.
    ''' </summary>
    Private Enum DataCtrl_Prt As Int16
        Addr = CInt(&H1D)

        DLY_INCR_EN = &H8000S
        DLY_INCR_BIT = &H4000
        DLY_CTRL_RST_BIT = CInt(&H2000)
        IDLY_RST_BIT = CInt(&H1000)
        TST_RST_BIT = &H800
        OVR_CLR_BIT = CInt(&H400)
        CUT_AC = CInt(&H300)
        MidGainRangeSEL = CInt(&H80)
        ADC_ClkSel = CInt(&H20)
        ADC_DCM_RST_BIT = CInt(&H2)
    End Enum


#End Region

#End Region

#Region "FPGA Programming versions"

    ''' <summary>
    ''' Register &amp;H2C (page 2), read as a whole by GetFPGARev.
    ''' </summary>
    Public Enum FPGA_REV_PRT As Int16
        Addr = 44
    End Enum

#End Region

#Region "DCOControl"

    ''' <summary>
    ''' Register numbers on the DCO's I2C bus, not board registers. HS_N1 through RFREQ5 are the six
    ''' consecutive bytes written by the DCOFreq setter and read back by DCODetermineFXtal.
    ''' </summary>
    Private Enum i2CRegs
        HS_N1 = CInt(&H7)              ' HS_Div & N1_RFR0 I2C registers
        N1_RFREQ1 = CInt(&H8)
        RFREQ2 = CInt(&H9)
        RFREQ3 = CInt(&HA)
        RFREQ4 = CInt(&HB)
        RFREQ5 = CInt(&HC)
        MemCtrl = CInt(&H87)
        FreezeDCO = CInt(&H89)
    End Enum

    ''' <summary>
    ''' Bit fields inside those I2C registers: HS_DIV and N11 share HS_N1, and N12 and RFR1 share
    ''' N1_RFREQ1.
    ''' </summary>
    Private Enum I2CRegBits As Int32
        HS_DIV = CInt(&HE0)
        N11 = CInt(&H1F)
        N12 = CInt(&HC0)
        RFR1 = CInt(&H3F)
        RFR2_5 = CInt(&HFF)
        Rst_Reg = CInt(&H80)            ' REG 135 - Reset Register
        NewFreq = CInt(&H40)             ' REG 135 - New Freq
        FreezeM = CInt(&H20)
        FreezeVCADC = CInt(&H10)        ' Reg 6 - FreezeVCADC
        Recall = CInt(&H1)              ' Reg 6 - Recall from NVM
        FreezeDCO = CInt(&H10)           ' Reg 137 - FreezeDCO bit
    End Enum

#End Region

#Region "I2C Registers"
    ''' <summary>
    ''' Board register &amp;H2E (page 2) used to bit-bang the bus. The *_drv bits drive clock and
    ''' data, I2CEN enables the bus, and sdat/SCLK read the line states. Setting sdat_DRV to 1 lets
    ''' the device pull data low, which the acknowledge and read steps rely on.
    ''' </summary>
    Private Enum I2CPRT As Int16
        Addr = CInt(&H2E)
        sclk_drv = &H8000S
        sdat_DRV = CInt(&H4000)
        I2CEN = CInt(&H2000)
        EEPROM_SEL = CInt(&H1000)
        SCLK = CInt(&H800)
        sdat = CInt(&H400)
    End Enum

#End Region
    ''' <summary>
    ''' Offset DAC codes per unit of measured offset, taken from the two-point slope in AdjustOffset
    ''' and AdjustOffsetMinMax.
    ''' </summary>
    Public DCOffsetCorrection As Single

#Region "New VS Old clas functions"

    ''' <summary>
    ''' Bus conditions produced by I2CSpecial; the numbers serve only as selectors.
    ''' </summary>
    Private Enum eI2C

        ' * I2C Controller Functions

        estart = 0
        eAcknowledge = 1
        estop = 2
        ereset = 3
        eEnab = 4
        edis = 5
        eAckSet = 6             'Set ACK and Send DATA
        eAckSet0 = 7            'Set ACK=0 and reset SDAT_DRV
    End Enum

#End Region

#Region "Popcorn1 function emulation"

    ''' <summary>
    ''' Column indexes of the events array that CaptureStats fills.
    ''' </summary>
    Public Enum PopStatCols As Int16
        GateNum = 0
        quals = 1
        MaxADC = 2
        minadc = 3
        RMSADC = 4           'ADCSqrAvg
        ADCOvRFlow = 5
        RMSOVRFlow = 6           'ADCSqrOvRFlow
    End Enum

#End Region

#Region "CAP STAT VARS"

    ''' <summary>
    ''' Indexes into the Samples array into which CaptureStats decodes each 8-word record.
    ''' </summary>
    Private Enum StatWords
        ADCMin = 0
        adcmax = 1
        ADCSQRSum0 = 2
        ADCSQRSum1 = 3
        quals = 4
        GateNum = 5
        gatesize = 6
        ADCOF = 7
        SQRSumOF = 8
    End Enum

    ''' <summary>
    ''' In scaled mode CaptureStats maps ADC code c to c*(POPADCMAX/POPADCRES)+POPADCMIN before the
    ''' offset and gain terms, so code 0 is -1, code 512 is 0 and code 1023 is about 0.998. Unscaled
    ''' mode subtracts POPADCRES instead.
    ''' </summary>
    Private Const POPADCMIN As Double = -1
    Private Const POPADCMAX As Double = 1
    Private Const POPADCSTEPS As Int16 = 1024
    Private Const POPADCRES As Int16 = 512

#End Region

    ''' <summary>
    ''' Describes the auxiliary EEPROM: its bus address, its start address and four text fields
    ''' whose order must match HSDEEFields. The made-on field defaults to today's date as yy-MM-dd,
    ''' and the values are replaced when EEReceive reads the device. An exception is passed to
    ''' ExceptionHandler and can leave HSDEE only partly set up.
    ''' </summary>
    Public Sub InitAuxEEPROM()

        Try

            '////This procedure creates the read-only EEPROM image of the HSD-500 board
            HSDEE = New EEPROM()
            With HSDEE
                .iD = "HSD-500 Readonly EEPROM"
                .Address = CInt(&H880)
                .MemStartAddr = CInt(&H180)
                .AddItem("Board ID", "HSD-500")
                .AddItem("Board SN.", "0")
                .AddItem("Made on (yy-MM-dd)", Now.ToString("yy-MM-dd"))
                .AddItem("CRC", "0")
                With .ProtectedFields
                    .Clear()
                    ' Only the serial-number field is write-protected; the CRC field is named
                    ' separately just below.
                    .AddRange(New Int16() {CShort(HSDEEFields.BoardSN)})
                End With
                .CRCField = HSDEEFields.CRCField

            End With

            CurHdw.AddEE(HSDEE)

        Catch ex As Exception
            Call ExceptionHandler("InitAuxEEPROM", ex, ErrModID)

        End Try
    End Sub

    ''' <summary>
    ''' Writes the two 4-bit delay fields in the upper byte of TB_DLY_CTRL_PRT. With DoRestore the
    ''' fixed pattern &amp;H1200 is written and the delay text is not parsed. Both parameters are
    ''' ByRef, so a caller's empty DelayValues comes back holding the digits read from the EEPROM.
    ''' </summary>
    Public Sub SetProperSyncDelays(Optional ByRef DoRestore As Boolean = False, Optional ByRef DelayValues As String = "")

        Dim iDelayval As Int16

        ' Characters 2 and 3 of the EEPROM SyncDelays field are used, and the read happens even
        ' when DoRestore is True. If the field has fewer than two characters, Mid returns a short
        ' or empty string and Short.Parse below throws; this routine does not catch that.
        If DelayValues = "" Then
            DelayValues = Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.SyncDelays)
            DelayValues = Mid(DelayValues, 2, 2)
        End If

        If DoRestore = True Then

            Call SetRegBits(CType(TB_DLY_CTRL_PRT.Addr, Int16) _
            , CType(TB_DLY_CTRL_PRT.STORE_TB_DLY Or TB_DLY_CTRL_PRT.STAT_TB_DLY, Int16) _
            , CType(&H1200, Int16))
            Exit Sub

        End If

        ' Parses two hex digits: "1A" gives 26 and "85" gives 133.
        iDelayval = Short.Parse(DelayValues, System.Globalization.NumberStyles.HexNumber)

        ' Bit 7 of the byte maps to register bit 15, and bits 0..6 move up by eight. For "1A", 26
        ' has bit 7 clear, so (26 And &H7F)*256 = &H1A00.
        If (iDelayval And &H80) = 0 Then       'If the high bit is not set this is a digitize time register
            iDelayval = (iDelayval And &H7F) * 256   'Strip off unwanted bits and shift 8 to logical level.   

        Else

            ' For "85", (&H85 And &H7F)*256 = &H500, and Or-ing &HFFFF8000 (the Int32 value
            ' -32768) sets bit 15, giving &H8500. Multiplying bit 7 by 256 would exceed Int16,
            ' which is why it is added this way. The mask in the call below keeps only the upper
            ' byte.
            iDelayval = ((iDelayval And &H7F) * 256) Or &HFFFF8000 'Strip off unwanted bits and shift 8 to logical level.                                            
        End If

        Call SetRegBits(CType(TB_DLY_CTRL_PRT.Addr, Int16) _
        , CType(TB_DLY_CTRL_PRT.STORE_TB_DLY Or TB_DLY_CTRL_PRT.STAT_TB_DLY, Int16) _
        , iDelayval)
    End Sub

    ''' <summary>
    ''' Values outside 0..3 are ignored without any error.
    ''' </summary>
    Friend Property StatCalcOverride() As Int16
        Get
            Return _StatCalcOverride
        End Get
        Set(ByVal Value As Int16)
            '//Overrides the default stat calculation functionality
            '//        1 forces fast
            '//        0 (default)
            If Value >= 0 And Value <= 3 Then _StatCalcOverride = Value
        End Set
    End Property

    ''' <summary>
    ''' False when the board is not Present. A positive override decides on its own (1 gives True, 2
    ''' or 3 give False); otherwise hardware statistics are preferred only when SamplingRate is
    ''' above 160.
    ''' </summary>
    Public ReadOnly Property HDWStatCalcPreference() As Boolean
        Get
            '//This property determines whether stats are calculated by the hardware,
            '//based on the override setting and the sampling rate.

            If Present() = False Then
                HDWStatCalcPreference = False
            Else

                If _StatCalcOverride > 0 Then
                    HDWStatCalcPreference = _StatCalcOverride = 1
                ElseIf SamplingRate > 160 Then
                    HDWStatCalcPreference = True

                Else : HDWStatCalcPreference = False
                End If
            End If

        End Get
    End Property

    ''' <summary>
    ''' The setter programs the DCO over I2C in a fixed order: freeze the DCO, set FreezeM in
    ''' MemCtrl, write the six divider/RFREQ bytes, unfreeze, then set NewFreq. Only the divider
    ''' write is checked. If it is not acknowledged, the exception goes to ExceptionHandler before
    ''' the unfreeze, and _DCOFreq keeps its old value. The getter returns the achieved frequency.
    ''' </summary>
    Public Property DCOFreq() As Double
        Get
            '//Returns DCO frequency
            DCOFreq = _DCOFreq
        End Get
        Set(ByVal Value As Double)
            Dim n1_div_sel As Int16
            Dim hs_div_sel As Int16
            Dim hsdiv_reg As Int16
            Dim sdreg1 As Int16
            Dim iVal As Int32

            Dim i2c_data_str(5) As Byte
            Dim mydcofreq As Double
            Dim fb_div_int As Integer
            Dim fb_div_frac As Integer

            Dim tmpbuf(0) As Byte

            Try

                'Description:  sets dco freq
                'Input: DCO freq in MHZ (ex. 129.1628)
                'Requirement: DCO fxtal (in mhz) must be set

                tmpbuf(0) = I2CRegBits.FreezeDCO
                Call SetI2CWord(i2CRegs.FreezeDCO, tmpbuf)

                tmpbuf(0) = I2CRegBits.FreezeM
                Call SetI2CWord(i2CRegs.MemCtrl, tmpbuf)

                'Get the dividers corresponding to a DCO freq between 4850MHz and 5670MHz
                dcoCalc.OptimizedFindDCODenum(4850 / Value, _
                                                fb_div_int, fb_div_frac)

                ' OptimizedFindDCODenum gets 4850/Value, the smallest total divider whose product
                ' with Value reaches 4850, and returns two dividers. fb_div_frac-4 goes to bits
                ' 5..7 of byte 0. fb_div_int-1 is split: its bits 2..6 go to byte 0 bits 0..4 and
                ' its bits 0..1 to byte 1 bits 6..7. If 10 and 5 are returned, hsdiv_reg = 32,
                ' n1_div_sel = 8>>2 = 2 and hs_div_sel = 1<<6 = 64.
                hsdiv_reg = (fb_div_frac - 4) << 5
                n1_div_sel = CShort(fb_div_int - 1 And &HFC) >> 2
                hs_div_sel = CShort(fb_div_int - 1 And 3) << 6

                ' fval is the RFREQ multiplier: the total divider times the requested frequency,
                ' over DCOFxtal. With dividers 10 and 5, Value 100 and DCOFxtal 114.285, fval =
                ' 5000/114.285 ≈ 43.7503. That gives sdreg1 = 43, and the fraction ≈ 0.7503
                ' becomes iVal ≈ 0.7503*2^28.
                Dim fval As Double = fb_div_int * fb_div_frac * Value / DCOFxtal

                sdreg1 = Fix(fval)    'The integer value of above eq result
                iVal = (fval - sdreg1) * 2 ^ 28  'The fractional value (28 bits)
                ' Recomputes the frequency from the truncated 28-bit fraction, so _DCOFreq holds
                ' what the settings produce rather than the request.
                mydcofreq = DCOFxtal * (sdreg1 + iVal * 1 / 2 ^ 28) / (fb_div_int * fb_div_frac)

                'Break the fractional value into bytes, the integer value fills the upper bits
                i2c_data_str(5) = iVal And &HFF
                ' Bytes 5, 4 and 3 take the low 24 fraction bits, with the least significant byte
                ' last in the buffer. After three shifts iVal holds the top 4 fraction bits, which
                ' fill the low nibble of byte 2.
                iVal = iVal >> 8
                i2c_data_str(4) = iVal And &HFF
                iVal = iVal >> 8
                i2c_data_str(3) = iVal And &HFF
                iVal = iVal >> 8
                ' Byte 2 holds the low 4 integer bits in its upper nibble. Byte 1 holds hs_div_sel
                ' in bits 6..7 and integer bits 4..9 in bits 0..5. With sdreg1 = 43 (&H2B), byte
                ' 2's upper nibble is &HB0, byte 1 is 64 Or 2 = &H42 and byte 0 is 32 Or 2 = &H22,
                ' which DCODetermineFXtal decodes back to 5 and 10.
                i2c_data_str(2) = ((sdreg1 And CShort(15)) << 4) Or iVal

                i2c_data_str(1) = hs_div_sel Or ((sdreg1 And &H3F0) >> 4)

                i2c_data_str(0) = hsdiv_reg Or n1_div_sel

                ' The six bytes go out in one I2C write that starts at register HS_N1; the freeze
                ' and unfreeze writes do not check their results.
                If Not SetI2CWord(i2CRegs.HS_N1, i2c_data_str) Then Throw New Exception("DCO divider registers were not acknowledged")

                ' The DCO is unfrozen by writing 0 to the whole register before NewFreq is
                ' asserted.
                tmpbuf(0) = 0
                Call SetI2CWord(i2CRegs.FreezeDCO, tmpbuf)

                tmpbuf(0) = I2CRegBits.NewFreq
                Call SetI2CWord(i2CRegs.MemCtrl, tmpbuf)
                _DCOFreq = mydcofreq

            Catch ex As Exception
                Call ExceptionHandler("DCOFreq", ex, ErrModID)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' And (not AndAlso) evaluates both sides, so HSDEE must already exist; the constructor's
    ''' InitAuxEEPROM call creates it. The board revision is read from the main EEPROM on every
    ''' call.
    ''' </summary>
    Public ReadOnly Property Present() As Boolean
        Get
            'Fab revision "Q" (81) or later
            Return Asc(GetFabRev(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.BoardRev))) >= 81 And HSDEE.Initialized = EEPROM.EEPROMINIT.SUCCESS

        End Get
    End Property

    ''' <summary>
    ''' 160 selects the crystal clock directly. Any other value strictly between 10 and 600 programs
    ''' the DCO to that value and then switches the ADC clock to it. Other values change no clock
    ''' setting, but the DCM reset pulse still runs and the value is still stored. ADCOffsetV,
    ''' SelectGain and HDWStatCalcPreference read this value.
    ''' </summary>
    Public Property SamplingRate() As Single
        Get
            SamplingRate = _SamplingRate
        End Get
        Set(ByVal Value As Single)
            '//Popcorn2 S.R. is set by the DCO

            If Value = 160 Then
                '// FCLKSEL is 0 (direct from crystal)
                SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                , CType(DataCtrl_Prt.ADC_ClkSel, Int16) _
                , CType(0, Int16))

            ElseIf Value > 10 And Value < 600 Then

                ' The DCO is programmed before ADC_ClkSel is switched. If the DCO write fails,
                ' ExceptionHandler inside DCOFreq absorbs the error and the select bit is still
                ' set.
                DCOFreq = Value

                '// FCLKSEL is 1 (from DCO)
                SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                        , CType(DataCtrl_Prt.ADC_ClkSel, Int16) _
                        , CType(DataCtrl_Prt.ADC_ClkSel, Int16))
            End If

            '//Reset DCM
            SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
            , CType(DataCtrl_Prt.ADC_DCM_RST_BIT, Int16) _
            , CType(DataCtrl_Prt.ADC_DCM_RST_BIT, Int16))
            ' Second half of the DCM reset pulse: the bit is set, then cleared, then a short
            ' HPDelay follows before the rate is stored.
            SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
            , CType(DataCtrl_Prt.ADC_DCM_RST_BIT, Int16) _
            , 0)
            HPDelay(0.01)

            _SamplingRate = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts the requested threshold to DAC counts. MaxBits is the EEPROM step count times 16,
    ''' and the resolution comes from GetRateThresholdResolution. The sign is dropped, counts are
    ''' capped at MaxBits-1, and the stored threshold is the quantized value. Example: steps 256 and
    ''' max 1000 give MaxBits 4096 and resolution ≈ 0.2442. A request of 50 gives 204.75, which
    ''' Int16 conversion rounds to 205, so the threshold reads back ≈ 50.06.
    ''' </summary>
    Friend Property RateThreshold() As Single
        Get
            RateThreshold = _RateThreshold
        End Get
        Set(ByVal Value As Single)

            Try

                ''//Description: This function programs the rate threshold dac
                Dim NewBits As Int16
                Dim MaxBits As Int16
                Dim CurrentResolution As Single

                MaxBits = Short.Parse(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.RateThrDacSteps)) * &H10
                CurrentResolution = GetRateThresholdResolution()

                ' Comparing before converting keeps a very large ratio from being assigned to
                ' Int16.
                If (Math.Abs(Value) / CurrentResolution) > (MaxBits - 1) Then
                    NewBits = MaxBits - 1
                Else
                    NewBits = Math.Abs(Value) / CurrentResolution
                End If

                ' Loads DAC 1 through the Dac property, which also caches the code.
                Dac(DACSelEnum.Rate) = NewBits

                _RateThreshold = NewBits * CurrentResolution
            Catch ex As Exception
                Call ExceptionHandler("RateThreshold", ex, ErrModID)
            End Try

        End Set
    End Property

#Region "DAC Selector"

    '/////////////////////////////////////////////////////////////////////////////
    '//DAC Loading Functions
    'Purpose: Loads the selected threshold/offset DAC with the desired value
    'Input: DacNUM - determines which dac we are loading (see DACSelEnum)
    '       Value - the value to be loaded (0 to 4095)
    '*************************************************************************

    Public Enum DACSelEnum
        amp = 0
        Rate = 1
        offs = 2
        Spare = 3
    End Enum

    ''' <summary>
    ''' Default property indexed by DACSelEnum. Get returns the cached code, or 0 for an index
    ''' outside 0..3, without touching hardware. Set clamps negative values to 0 and masks to 12
    ''' bits, so 4096 wraps to 0 rather than saturating. It then reorders the bits for the SPI
    ''' register and updates dacImage only after the write has been issued.
    ''' </summary>
    Default Friend Property Dac(ByVal DacNUM As DACSelEnum) As Int16
        Get
            If DacNUM < 0 Or DacNUM > 3 Then
                Return 0
            End If

            Return dacImage(DacNUM)
        End Get

        Set(ByVal Value As Int16)
            Dim NewBits As Int16
            Try

                If DacNUM < 0 Or DacNUM > 3 Then Exit Property

                If Value < 0 Then Value = 0
                Value = Value And CType(&HFFF, Int16)

                ' Data bits 4..11 go to register bits 0..7 and bits 0..2 go to bits 12..14. Bit 3
                ' is set separately as &H8000S because 8*4096 would overflow Int16. For &HABC:
                ' &HAB0>>4 = &HAB, 4*4096 = &H4000, and bit 3 adds &H8000, giving &HC0AB; on DAC 1
                ' the written word is &HC1AB. Code 2048 on DAC 2 gives &H280.
                NewBits = ((Value And &HFF0S) >> 4) Or CShort((Value And 7) * 4096)
                If (Value And &H8) <> 0 Then NewBits = NewBits Or &H8000S

                ' DacNUM*256 puts the selector into SPI_Sel bits 8..9. The mask covers every bit
                ' except 10 and 11, so those bits keep their previous image value.
                Call SetRegBits(CType(Thr_DAC_PRT.Addr, Int16) _
                , CType(Thr_DAC_PRT.SPI_Sel Or Thr_DAC_PRT.SPI_DATA11_4 Or Thr_DAC_PRT.SPI_DATA3_0, Int16) _
                , CShort(DacNUM * 256 Or NewBits))

                dacImage(DacNUM) = Value

            Catch ex As Exception

                Call ExceptionHandler("DAC", ex, ErrModID)

            End Try

        End Set
    End Property
#End Region

    ''' <summary>
    ''' Same conversion as RateThreshold, using the amplitude EEPROM fields and DAC 0; the stored
    ''' value is the quantized threshold and is never negative.
    ''' </summary>
    Friend Property AmpThreshold() As Single
        Get
            Return _AmpThreshold
        End Get
        Set(ByVal Value As Single)

            Try
                ''//Description: This function programs the amp threshold dac

                Dim NewBits As Int16
                Dim MaxBits As Int16
                Dim CurrentResolution As Single

                ''//Sets the amp hardware threshold register to the requested value.

                MaxBits = Short.Parse(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.ampThrDacSteps)) * &H10
                CurrentResolution = GetAmpThresholdResolution()

                If (Math.Abs(Value) / CurrentResolution) > (MaxBits - 1) Then
                    NewBits = MaxBits - 1
                Else
                    NewBits = (Math.Abs(Value) / CurrentResolution)
                End If

                Dac(DACSelEnum.amp) = NewBits

                _AmpThreshold = NewBits * CurrentResolution

            Catch ex As Exception
                Call ExceptionHandler("AmpThreshold", ex, ErrModID)

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Zero pulses IDLY_RST_BIT and waits. Any other value sets DLY_INCR_BIT for the direction (1
    ''' up, 0 down), writes DLY_INCR_EN once per unit of difference, then clears it. The getter
    ''' returns the cached count and does not read hardware. Example: going from 3 to 7 sets the
    ''' direction bit and issues four enable writes; going from 7 to 5 clears it and issues two.
    ''' </summary>
    Public Property CLKDelay() As Int16
        Get
            Return _CLKDelay
        End Get
        Set(ByVal Value As Int16)

            Dim tmparr() As Int16
            Dim i As Int16
            If Value = 0 Then
                ' The page stays selected (True) between the two pulse writes; the second call
                ' passes False, which returns the page to 0.
                SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                , CType(DataCtrl_Prt.IDLY_RST_BIT, Int16) _
                , CType(DataCtrl_Prt.IDLY_RST_BIT, Int16), True)

                SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                , CType(DataCtrl_Prt.IDLY_RST_BIT, Int16) _
                , 0, False)

                HPDelay(0.01)
                _CLKDelay = 0

            Else
                If Value > _CLKDelay Then           '//Delay must be incremented

                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                    , CType(DataCtrl_Prt.DLY_INCR_BIT, Int16) _
                    , CType(DataCtrl_Prt.DLY_INCR_BIT, Int16), True)

                ElseIf Value < _CLKDelay Then
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                    , CType(DataCtrl_Prt.DLY_INCR_BIT, Int16) _
                    , 0, True)
                Else
                    Exit Property                      '//Value=ClkDelay no action required
                End If

                ReDim tmparr(0 To Math.Abs(CShort(Value - _CLKDelay)))

                ' Passing True keeps the page selected for the repeated writes; the clearing write
                ' after the loop resets it.
                For i = 1 To Math.Abs(CShort(Value - _CLKDelay))
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                    , CType(DataCtrl_Prt.DLY_INCR_EN, Int16) _
                    , CType(DataCtrl_Prt.DLY_INCR_EN, Int16), True)
                Next

                SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                , CType(DataCtrl_Prt.DLY_INCR_EN, Int16) _
                , 0, False)

                HPDelay(0.01)
            End If
            ' Reached by both the reset path and the stepping path; the equal case has already
            ' left without any write.
            _CLKDelay = Value

        End Set
    End Property

#Region "Lowpass Filters"

    ''' <summary>
    ''' The getter reads Pop2RegImg because this control register is paged, and for paged registers
    ''' SetRegister puts the CurHdw image back to the page-0 register's value. Values outside 0..3
    ''' are ignored by the setter.
    ''' </summary>
    Public Property LFCutoff() As Int16
        Get
            LFCutoff = (Pop2RegImg(DataCtrl_Prt.Addr) And DataCtrl_Prt.CUT_AC) >> 8
        End Get
        Set(ByVal Value As Int16)
            If Value >= 0 And Value <= 3 Then
                SetRegBits(DataCtrl_Prt.Addr _
                , CType(DataCtrl_Prt.CUT_AC, Int16) _
                , CType(Value << 8, Int16))
            End If
        End Set
    End Property

#End Region

#Region "Synth Module Register set functions <Private Region>"

    ''' <summary>
    ''' Only the low nibble reaches the global address, so &amp;H0E, &amp;H1E and &amp;H2E all map
    ''' to &amp;H800 Or (&amp;HE &lt;&lt; 4) = &amp;H8E0. The page register set by SetPage tells
    ''' them apart.
    ''' </summary>
    Private Function GlobalAddrSpace(ByVal locAddr As Int16) As Int16
        'ADC address space with the local address in bits 4-7
        GlobalAddrSpace = (&H800 Or ((locAddr And &HF) << 4))
    End Function

#End Region

#Region "Register access functions"

    ''' <summary>
    ''' Selects the page, reads the word from hardware rather than the image and, unless SkipPgReset
    ''' is True, returns the page to 0. Passing True suits bursts on one page, but a later access
    ''' must then reset the page.
    ''' </summary>
    Public Sub GetRegister(ByVal locAddr As Int16 _
                                , ByRef retval As Int16 _
                               , Optional ByRef SkipPgReset As Boolean = False)

        Call SetPage(locAddr)
        retval = CurHdw.GetRegWord(GlobalAddrSpace(locAddr))
        If SkipPgReset = False Then Call ResetPage()

        If lstMonitor IsNot Nothing Then lstMonitor.Items.Insert(0, "GetRegister(" & locAddr.ToString("X4") _
                & ", " & retval.ToString("X4") & ")")

    End Sub

    ''' <summary>
    ''' Writes a word and keeps both images consistent. Pop2RegImg receives the new value. For a
    ''' paged address, the CurHdw image at the shared global address is restored to the page-0
    ''' register's earlier value, so that value survives the write.
    ''' </summary>
    Public Sub SetRegister(ByVal locAddr As Int16 _
                                 , ByRef setVal As Int16, _
                                 Optional ByRef SkipPgReset As Boolean = False)

        Dim PageVal As Int16

        Call SetPage(locAddr)

        ' Taken from the image after SetPage; it is the cached page-0 value at the same offset,
        ' not a hardware read.
        PageVal = CurHdw.GetImg(GlobalAddrSpace(locAddr And PageMask))

        CurHdw.SetRegWord(GlobalAddrSpace(locAddr), setVal)

        If (locAddr And (PageMask << 4)) <> 0 Then CurHdw.SetImg(GlobalAddrSpace(locAddr And PageMask), PageVal)
        Pop2RegImg(locAddr) = setVal
        If SkipPgReset = False Then Call ResetPage()

        If lstMonitor IsNot Nothing Then lstMonitor.Items.Insert(0, "SetRegister(" & locAddr.ToString("X4") _
                & ", " & setVal.ToString("X4") & ")")

    End Sub

    ''' <summary>
    ''' Takes bits 4..7 of the local address as the page and writes the page register only when the
    ''' cached page differs, so consecutive accesses on one page cost no extra writes. For &amp;H2E
    ''' the page is 2. The cached page in Pop2RegImg(PageAddr) must match the hardware for this skip
    ''' to be correct.
    ''' </summary>
    Public Sub SetPage(ByVal Addr As Int16)
        Dim TempPage As Int16

        TempPage = (Addr And (PageMask << 4)) >> 4
        'Check for existing page setting, if it's already there, don't set it again.
        If (Pop2RegImg(PageAddr) And PageMask) <> TempPage Then
            CurHdw.SetRegBits(GlobalAddrSpace(PageAddr) _
                                        , PageMask, TempPage)

            Pop2RegImg(PageAddr) = (Pop2RegImg(PageAddr) And Not PageMask) Or (TempPage And PageMask)
        End If

    End Sub

    ''' <summary>
    ''' Writes page 0 only when the cached page is non-zero, so repeated calls cost nothing.
    ''' </summary>
    Public Sub ResetPage()
        If (Pop2RegImg(PageAddr) And PageMask) <> 0 Then
            CurHdw.SetRegBits(GlobalAddrSpace(PageAddr) _
                            , PageMask, CType(0, Int16))
            Pop2RegImg(PageAddr) = (Pop2RegImg(PageAddr) And Not PageMask) Or 0
        End If

    End Sub

    ''' <summary>
    ''' Returns a cached value without a hardware read: from the CurHdw image for page-0 addresses
    ''' and from Pop2RegImg for paged ones, matching where SetRegister keeps each.
    ''' </summary>
    Public Sub GetImage(ByVal locAddr As Int16 _
                                , ByRef retval As Int16)

        If (locAddr And (PageMask << 4)) = 0 Then
            retval = CurHdw.GetImg(GlobalAddrSpace(locAddr))
        Else
            retval = Pop2RegImg(locAddr)
        End If

    End Sub

    ''' <summary>
    ''' Block write starting at locAddr. For paged addresses the CurHdw image at that global address
    ''' is saved beforehand and restored afterwards, as in SetRegister. Unlike SetRegister,
    ''' Pop2RegImg is not updated, and the log line shows only the first word.
    ''' </summary>
    Public Sub SetRegBuf(ByVal locAddr As Int16 _
                                     , ByRef BufAr() As Int16, _
                                     Optional ByRef SkipPgReset As Boolean = False)
        Dim PageVal As Int16

        PageVal = CurHdw.GetImg(GlobalAddrSpace(locAddr))

        '//Procedure sets a range of register values.
        '//   Parameters:
        '//       locAddr      The register address to be set
        '//       BufAr        The buffer holding the data to be written

        Call SetPage(locAddr)
        CurHdw.SetRegBlock(GlobalAddrSpace(locAddr), BufAr, 5)

        If SkipPgReset = False Then Call ResetPage()

        If (locAddr And (PageMask << 4)) <> 0 Then
            CurHdw.SetImg(GlobalAddrSpace(locAddr), PageVal)
        End If

        If lstMonitor IsNot Nothing Then lstMonitor.Items.Insert(0, "SetBlock(" & locAddr.ToString("X4") _
                        & ", " & BufAr(0).ToString("X4") & ")")
    End Sub

    ''' <summary>
    ''' Block-read counterpart of GetRegister; neither image is changed.
    ''' </summary>
    Public Sub GetRegBuf(ByVal locAddr As Int16 _
                        , ByRef BufAr() As Int16, _
                         Optional ByRef SkipPgReset As Boolean = False)

        Call SetPage(locAddr)
        CurHdw.GetRegBlock(GlobalAddrSpace(locAddr), BufAr, 5)

        If SkipPgReset = False Then Call ResetPage()
        If lstMonitor IsNot Nothing Then lstMonitor.Items.Insert(0, "GetBlock(" & locAddr.ToString("X4") _
                        & ", " & BufAr(0).ToString("X4") & ")")

    End Sub

    ''' <summary>
    ''' Read-modify-write whose current value comes from Pop2RegImg for paged addresses and from the
    ''' CurHdw image for page 0, never from hardware, so the shadows must match the board. Example:
    ''' image &amp;H1234, mask &amp;H0F00 and iVal &amp;H0500 give &amp;H1534.
    ''' </summary>
    Public Sub SetRegBits(ByVal locAddr As Int16 _
                                 , ByVal mask As Int16 _
                                 , ByVal iVal As Int16 _
                                 , Optional ByRef skpPgReset As Boolean = False)
        Dim retVal As Int16

        If (locAddr And (PageMask << 4)) <> 0 Then
            retVal = (Pop2RegImg(locAddr) And Not mask) Or (mask And iVal)
        Else
            retVal = (CurHdw.GetImg(GlobalAddrSpace(locAddr)) And Not mask) Or (mask And iVal)
        End If

        Call SetRegister(locAddr, retVal, skpPgReset)

    End Sub

    ''' <summary>
    ''' Reads hardware through GetRegister and masks the result; unlike SetRegBits it does not
    ''' consult the images.
    ''' </summary>
    Public Function GetRegBits(ByVal locAddr As Int16 _
                                   , ByVal mask As Int16 _
                                  , Optional ByRef skpPgReset As Boolean = False) As Int16
        Dim retVal As Int16

        Call GetRegister(locAddr, retVal, skpPgReset)
        GetRegBits = retVal And mask

    End Function

#End Region

#Region "I2C Section"

    ''' <summary>
    ''' Returns whether the device acknowledged its write address. Stop and disable follow whatever
    ''' the answer.
    ''' </summary>
    Public Function PingI2C() As Boolean
        I2CSpecial(eI2C.eEnab)
        I2CSpecial(eI2C.estart)
        I2CSerialWrite(CByte(I2CDevAddr * 2))
        PingI2C = I2CSpecial(eI2C.eAcknowledge)
        I2CSpecial(eI2C.estop)
        I2CSpecial(eI2C.edis)
    End Function

    ''' <summary>
    ''' One write transaction: start, device write address, register address, then every byte of
    ''' ValsToSet, each checked for an acknowledge. A missing acknowledge throws into the Catch,
    ''' which disables the bus without a stop condition and returns False. The DCOFreq setter sends
    ''' six bytes this way, starting at HS_N1.
    ''' </summary>
    Public Function SetI2CWord(ByVal I2CAddr As Byte, ByRef ValsToSet() As Byte) As Boolean
        Dim i As Integer

        Try
            I2CSpecial(eI2C.eEnab)
            I2CSpecial(eI2C.estart)

            I2CSerialWrite(CByte(I2CDevAddr * 2))
            If Not I2CSpecial(eI2C.eAcknowledge) Then Throw New Exception()

            I2CSerialWrite(I2CAddr)
            If Not I2CSpecial(eI2C.eAcknowledge) Then Throw New Exception()

            For i = 0 To UBound(ValsToSet)
                I2CSerialWrite(ValsToSet(i))
                If Not I2CSpecial(eI2C.eAcknowledge) Then Throw New Exception()
            Next

            I2CSpecial(eI2C.estop)
            I2CSpecial(eI2C.edis)
            SetI2CWord = True

        Catch ex As Exception
            I2CSpecial(eI2C.edis)
            SetI2CWord = False
        End Try

    End Function

    ''' <summary>
    ''' Write-then-read transaction: the register address follows the write address, then a repeated
    ''' start and the read address I2CDevAddr*2+1. Every byte except the last is acknowledged by
    ''' eAckSet; the last gets eAckSet0, which ends the read. ValsReceived must be sized in advance,
    ''' and a one-element array reads one byte. Failure sends stop and disable, and the boxed result
    ''' is False.
    ''' </summary>
    Public Function GetI2CWord(ByVal I2CAddr As Byte, ByRef ValsReceived() As Byte) As Object
        Dim i As Integer

        I2CSpecial(eI2C.eEnab)
        I2CSpecial(eI2C.estart)

        Try
            I2CSerialWrite(CByte(I2CDevAddr * 2))
            If Not I2CSpecial(eI2C.eAcknowledge) Then Throw New Exception()

            I2CSerialWrite(I2CAddr)
            If Not I2CSpecial(eI2C.eAcknowledge) Then Throw New Exception()

            'Repeated start for the read
            I2CSpecial(eI2C.estart)
            I2CSerialWrite(CByte(I2CDevAddr * 2 + 1))
            If Not I2CSpecial(eI2C.eAcknowledge) Then Throw New Exception()

            For i = 0 To UBound(ValsReceived) - 1
                I2CSerialRead(ValsReceived(i))
                I2CSpecial(eI2C.eAckSet)
            Next

            'Last byte is not acknowledged
            I2CSerialRead(ValsReceived(i))
            I2CSpecial(eI2C.eAckSet0)

            I2CSpecial(eI2C.estop)
            I2CSpecial(eI2C.edis)
            GetI2CWord = True

        Catch ex As Exception
            I2CSpecial(eI2C.estop)
            I2CSpecial(eI2C.edis)
            GetI2CWord = False
        End Try

    End Function

    ''' <summary>
    ''' Shifts the byte out most significant bit first. For each bit the clock goes low, data is
    ''' set, then the clock goes high; the clock is left high at the end. &amp;HAA sends
    ''' 1,0,1,0,1,0,1,0.
    ''' </summary>
    Public Sub I2CSerialWrite(ByRef ValToSet As Byte)
        Dim i As Int16
        Dim bitmask As Byte = 128

        For i = 7 To 0 Step -1
            SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, 0, True)
            If (bitmask And ValToSet) <> 0 Then
                SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, I2CPRT.sdat_DRV, True)
            Else
                SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, 0, True)
            End If
            SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, I2CPRT.sclk_drv, True)
            bitmask = bitmask >> 1
        Next

    End Sub

    ''' <summary>
    ''' Clocks eight bits in, most significant first: data drive is set to 1 so the device can pull
    ''' the line, the clock rises, and sdat is read from hardware. ValReceived starts at 0, so bits
    ''' read as 0 need no action.
    ''' </summary>
    Public Sub I2CSerialRead(ByRef ValReceived As Byte)
        Dim i As Int16
        Dim bitmask As Byte = 128

        ValReceived = 0
        For i = 7 To 0 Step -1
            SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, 0, True)
            SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, I2CPRT.sdat_DRV, True)
            SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, I2CPRT.sclk_drv, True)
            If GetRegBits(I2CPRT.Addr, I2CPRT.sdat, True) <> 0 Then
                ValReceived = ValReceived Or bitmask
            End If
            bitmask = bitmask >> 1
        Next

    End Sub

    ''' <summary>
    ''' Produces one bus condition as a series of SetRegBits calls on the I2C register. The page
    ''' stays selected except for ereset's last write and edis, which return it to 0. Only estart,
    ''' estop, eAcknowledge and ereset set a meaningful result; the others return False, and their
    ''' callers ignore it.
    ''' </summary>
    Private Function I2CSpecial(ByVal State As eI2C) As Boolean
        Dim result As Boolean = False
        Dim loopcnt As Int16

        Select Case State
            ' Start: data rises while the clock is low, then both are high, then data falls while
            ' the clock stays high.
            Case eI2C.estart
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, 0, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, I2CPRT.sdat_DRV, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv Or I2CPRT.sdat_DRV, I2CPRT.sclk_drv Or I2CPRT.sdat_DRV, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, 0, True)
                result = True

            ' Clocks a ninth bit with data released; the device drives it low to acknowledge, so
            ' the result is True when sdat reads 0.
            Case eI2C.eAcknowledge
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, 0, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, I2CPRT.sdat_DRV, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, I2CPRT.sclk_drv, True)
                'Slave pulls data low to acknowledge
                result = GetRegBits(I2CPRT.Addr, I2CPRT.sdat, True) = 0

            ' Master acknowledge after a received byte: data is driven low for one clock pulse.
            Case eI2C.eAckSet
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, 0, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, 0, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, I2CPRT.sclk_drv, True)

            ' Master not-acknowledge after the last byte: data stays released for the clock pulse.
            Case eI2C.eAckSet0
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, 0, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, I2CPRT.sdat_DRV, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, I2CPRT.sclk_drv, True)

            ' Stop: data low, clock high, then data rises while the clock is high.
            Case eI2C.estop
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, 0, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, 0, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, I2CPRT.sclk_drv, True)
                SetRegBits(I2CPRT.Addr, I2CPRT.sdat_DRV, I2CPRT.sdat_DRV, True)
                result = True

            ' Pulses the clock until the data line reads high, at most nine times (loopcnt 0..8).
            ' The result is True if data came high within those pulses; otherwise loopcnt ends at
            ' 9 and the result is False.
            Case eI2C.ereset
                '/* This routine resets the I2C controller */
                loopcnt = 0
                Do
                    SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, I2CPRT.sclk_drv, True)
                    If GetRegBits(I2CPRT.Addr, I2CPRT.sdat, True) <> 0 Then Exit Do
                    SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, 0, True)
                    loopcnt = loopcnt + 1
                Loop While loopcnt <= 8
                result = loopcnt <= 8
                SetRegBits(I2CPRT.Addr, I2CPRT.sclk_drv, 0, False)

            ' Enabling keeps the page selected; disabling in the next case ends with a page reset.
            Case eI2C.eEnab
                SetRegBits(I2CPRT.Addr, I2CPRT.I2CEN, I2CPRT.I2CEN, True)

            Case eI2C.edis
                SetRegBits(I2CPRT.Addr, I2CPRT.I2CEN, 0, False)

        End Select

        Return result
    End Function

#End Region

#Region "oldi2C Section"


    ''' <summary>
    ''' Inverse of the DCOFreq setter. It reads the six divider/RFREQ bytes back and, given the
    ''' measured output frequency, solves fxtal = hs_div * nDiv * f / RFREQ. The result is returned,
    ''' not stored in DCOFxtal; an exception is reported and gives 0.
    ''' </summary>
    Public Function DCODetermineFXtal(ByRef ActualFMhz As Double) As Double

        Dim nDiv As Int16
        Dim fb_div_frac_Low As Int32
        Dim fval As Double
        Dim vbytes(0 To 5) As Byte

        Try

            Call GetI2CWord(i2CRegs.HS_N1, vbytes)

            ' hs_div = 4 + bits 5..7 of byte 0, and nDiv = (bits 0..4 of byte 0)*4 + bits 6..7 of
            ' byte 1 + 1. The divisions by powers of two act as exact shifts because the masked
            ' values are multiples of them. Bytes &H22 and &H42 give hs_div 5 and nDiv 10.
            Dim hs_div As Int16 = 4 + (vbytes(0) And &HE0) / 2 ^ 5
            nDiv = ((vbytes(0) And 31) * 4 + (vbytes(1) And &HC0) / 2 ^ 6 + 1)

            ' Integer part of RFREQ: byte 1 bits 0..5 become bits 4..9 and byte 2's upper nibble
            ' becomes bits 0..3. &H42 and &HB0 give 2*16 + 11 = 43.
            Dim fb_div_frac_hi As Int16 = ((vbytes(1) And &H3F) * 2 ^ 4 + (vbytes(2) And &HF0) / 2 ^ 4)

            ' The 28-bit fraction is built from byte 2's low nibble and bytes 3..5, most
            ' significant first, in an Int32 that stays below 2^28.
            fb_div_frac_Low = vbytes(2) And &HF
            fb_div_frac_Low = (fb_div_frac_Low * &H100) + vbytes(3)
            fb_div_frac_Low = (fb_div_frac_Low * &H100) + vbytes(4)
            fb_div_frac_Low = (fb_div_frac_Low * &H100) + vbytes(5)
            fval = fb_div_frac_hi + fb_div_frac_Low / 2 ^ 28

            DCODetermineFXtal = hs_div * nDiv * ActualFMhz / fval

        Catch ex As Exception
            Call ExceptionHandler("DCODetermineFXTal", ex, ErrModID)
            DCODetermineFXtal = 0
        End Try


    End Function

#End Region

#Region "Device Initialization and Status Class Members"

    ''' <summary>
    ''' The constructor's order matters. dcoCalc must exist before any rate other than 160 reaches
    ''' DCOFreq. SamplingRate is set before UpdateStatOffsReg because ADCOffsetV reads it.
    ''' InitAuxEEPROM creates HSDEE before the board checks use it. Hardware setup runs only with
    ''' hardware present and a fab revision code of 81 or more. An exception is reported and can
    ''' leave the object partly initialized.
    ''' </summary>
    Public Sub New()

        Dim sbuf(0 To 5) As Byte
        Dim scr(0 To 64) As Byte

        Try

            dcoCalc = New clsDCOCalc

            I2CDevAddr = &H55   '//Dev addr is 0xAA
            DCOFxtal = 114.285
            ' 160 selects the crystal clock, so this call needs no DCO programming.
            SamplingRate = 160

            ' Six register addresses and a 65-entry table (1, then 2*i) are handed to
            ' InitializeDCOCalc.
            sbuf(0) = &H4
            sbuf(1) = &H5
            sbuf(2) = &H6
            sbuf(3) = &H7
            sbuf(4) = &H9
            sbuf(5) = &HB                   'Init the I2C reg address locations

            scr(0) = &H1
            Dim i As Integer
            For i = 1 To UBound(scr)
                scr(i) = 2 * i
            Next i

            Call dcoCalc.InitializeDCOCalc(sbuf, scr)

            Call UpdateStatOffsReg()

            Call InitAuxEEPROM()

            'Fab revision "Q" (81) or later
            If HardwarePresent And Asc(GetFabRev(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.BoardRev))) >= 81 Then
                ' Writes the fixed sync-delay pattern, selects gain code 1 and puts the offset DAC
                ' at 2048, the middle of its 0..4095 range.
                Call SetProperSyncDelays(True, "")
                Call SelectGain(CType(1, Int16))
                Dac(DACSelEnum.offs) = 2048

                ' The read image is accepted only when the board ID matches the expected text,
                ' status bit 2 (value 4) is set and initialization succeeded. Otherwise a message
                ' is shown and the read image is not copied to the write image.
                HSDEE.EEReceive()

                If HSDEE.EEGetReadField(HSDEEFields.BOARDID) <> "HSD-500" _
                                  Or (HSDEE.EEGetStatus() And 4) = 0 _
                                  Or Not (HSDEE.Initialized = EEPROM.EEPROMINIT.SUCCESS) Then

                    Call RootMsgBox(HSDEE.iD _
                        & " is not properly initialized. Please contact Acme Instruments.", MsgBoxStyle.OkOnly, "Quasi97")
                Else
                    Call HSDEE.EEImageCopyReadToWrite()
                End If
            End If

        Catch ex As Exception
            Call ExceptionHandler("class_initialize", ex, ErrModID)

        End Try

    End Sub

    ''' <summary>
    ''' Converts the ADC offset for the current gain into counts of 1/512 and writes it to OFFS_CORR
    ''' as a 10-bit two's-complement value, returning what was written. Positive counts are capped
    ''' at &amp;H1FF (511). Negative counts of magnitude 512 or more become &amp;H200, the most
    ''' negative code; others become 1024 minus the magnitude. Examples: 0.5 gives 256, -0.01 gives
    ''' -5.12, rounded to -5 and written as 1019 (&amp;H3FB), and -1.2 gives &amp;H200.
    ''' </summary>
    Public Function UpdateStatOffsReg() As Int16

        Dim stat_offs As Int16
        Dim AdcLsbV As Single = 0.001953125      'ADC lsb in volts

        'Verify that the stat_offs value can be represented by 9 bits i.e. 0-511
        '/* If the counts value is unreasonable, set counts to the max value */
        stat_offs = CShort(ADCOffsetV(Popcrn.GainSelect) / AdcLsbV)

        If stat_offs >= 0 Then
            If stat_offs > &H1FF Then
                stat_offs = &H1FF
            Else : stat_offs = stat_offs
            End If
        Else
            stat_offs = Math.Abs(stat_offs)
            If stat_offs >= &H200 Then
                stat_offs = &H200
            Else
                stat_offs = 1024 - stat_offs
            End If
        End If

        SetRegBits(CType(Stat_Offs_CTRL.Addr, Int16) _
            , CShort(Stat_Offs_CTRL.OFFS_CORR), stat_offs)

        UpdateStatOffsReg = stat_offs

    End Function

    ''' <summary>
    ''' Reads the statistics block and decodes each 8-word record whose first word has bit 15 set
    ''' into one row of events, with columns as in PopStatCols. It returns False when no data is
    ''' found or on an exception, and events is resized only when data is found. Otherwise it
    ''' returns the initgotsample value of the last decoded record.
    ''' </summary>
    Public Function CaptureStats(ByRef events As Double(,),
                                 Optional unScaledData As Boolean = False) As Boolean

        Dim tmpSamples() As Int16
        Dim Samples() As Int32
        Dim tmpbuf() As Int16 = Nothing
        Dim scw As CStopWatchMM = New CStopWatchMM()

        Dim sampcount As Int32
        Dim k As Int16
        Dim ADCRes As Double
        Dim mult As Double
        Dim Offset As Double
        Dim GainScale As Double
        Dim locOffset As Int32
        Dim tmpDoRBCheck As Boolean
        Dim j As Int16
        Dim initgotsample As Boolean

        Try
            Dim MaxADC As Double

            With Popcrn
                '//Routine returns stats data scaled to the waveform units

                If unScaledData Then
                    ' Unscaled mode returns raw codes minus 512, so code 768 reads as 256 and code
                    ' 256 as -256; SelfTest and CalibrateDCOffsetFine compare against this form.
                    ADCRes = 1
                    Offset = 0
                    mult = 1
                    MaxADC = -1 * POPADCRES
                Else
                    ' Scaled mode turns codes into values from -1 in steps of 1/512, adds the
                    ' offset for the selected gain, and divides by mult, which is the channel gain
                    ' times the magnitude of the digital amplification factor over 1e6.
                    GainScale = 1000000
                    mult = .GetChannelGain(True, -1) _
                            * Math.Abs(.GetDigAmpFactor(0)) / GainScale

                    Offset = ADCOffsetV(.GainSelect)

                    ADCRes = POPADCMAX / POPADCRES
                    MaxADC = -1 * POPADCMAX
                End If
            End With

            ' GetRegBlockSpecial is called directly on CurHdw, so the page is selected and reset
            ' explicitly around it.
            Call SetPage(Stat_RB.Addr)
            Call CurHdw.GetRegBlockSpecial(GlobalAddrSpace(CType(Stat_RB.Addr, Int16)), tmpbuf,
                      locOffset, 30, tmpDoRBCheck)
            Call ResetPage()

            ' Scans back from the end for the last position where two adjacent words both have bit
            ' 15 clear, then truncates the buffer there. If no such pair exists, the loop ends
            ' with sampcount 0 and the function returns False.
            For sampcount = UBound(tmpbuf) To 1 Step -1
                If (tmpbuf(sampcount) And &H8000) = 0 And (tmpbuf(sampcount - 1) And &H8000) = 0 Then
                    Exit For
                End If
            Next

            j = 0

            If sampcount > 0 Then
                ReDim Preserve tmpbuf(0 To sampcount)
                ' One row per 8 words: keeping 32 words (UBound 31) gives 4 rows. Rows not reached
                ' by a decoded record stay zero.
                ReDim events(0 To (UBound(tmpbuf) + 1) \ 8 - 1, 0 To 6)
                sampcount = 0

                Do
                    ' A record starts at a word with bit 15 set. Other words are skipped one at a
                    ' time until such a word is found, and then the 8-word record is consumed at
                    ' once.
                    If (tmpbuf(sampcount) And &H8000) <> 0 Then

                        ReDim tmpSamples(7)
                        For k = 0 To 7
                            tmpSamples(k) = tmpbuf(sampcount + k)
                        Next

                        ' Each word carries 15 payload bits, and the fields are packed most
                        ' significant first across words. The fields are: 10-bit max, 10-bit min,
                        ' 8-bit quals, 14-bit gate number, 20-bit gate size, two overflow flags,
                        ' and a 44-bit sum of squares split into a 13-bit high part and a 31-bit
                        ' low part. The indexes follow StatWords.
                        ReDim Samples(8)
                        'adc max gated
                        Samples(1) = (tmpSamples(0) And &H7FE0) >> 5
                        'adc min gated
                        Samples(0) = ((tmpSamples(0) And &H1F) << 5) + ((tmpSamples(1) And &H7C00) >> 10)
                        'quals
                        Samples(4) = (tmpSamples(1) And &H3FC) >> 2
                        'gate number
                        Samples(5) = ((tmpSamples(1) And 3) << 12) + ((tmpSamples(2) And &H7FF8) >> 3)
                        'gate size
                        Samples(6) = ((tmpSamples(2) And 7) << 17) + ((tmpSamples(3) And &H7FFF) << 2) + ((tmpSamples(4) And &H6000) >> 13)
                        'adc overflow
                        Samples(7) = (tmpSamples(4) And &H1000) >> 12
                        'rms overflow
                        Samples(8) = (tmpSamples(4) And &H800) >> 11
                        'adc square sum, high part
                        Samples(3) = ((tmpSamples(4) And &H7FF) << 2) + ((tmpSamples(5) And &H6000) >> 13)
                        'adc square sum, low part
                        Samples(2) = ((tmpSamples(5) And &H1FFF) << 18) + ((tmpSamples(6) And &H7FFF) << 3) + ((tmpSamples(7) And &H7000) >> 12)

                        ' initgotsample is False when the low 12 bits of word 7 are all ones; only
                        ' the value from the final record reaches the function result.
                        initgotsample = Not ((tmpSamples(7) And &HFFF) = &HFFF)

                        events(j, 0) = Samples(5)
                        events(j, 1) = Samples(4)
                        ' Unscaled example: max code 768 gives 768*1 - 512 + 0 = 256. Scaled with
                        ' zero offset and mult 1, the same code gives 768/512 - 1 = 0.5.
                        events(j, 2) = (Samples(1) * ADCRes + MaxADC + Offset) / mult
                        events(j, 3) = (Samples(0) * ADCRes + MaxADC + Offset) / mult

                        ' The sum of squares is rebuilt as low + high*2^31 in Double, which keeps
                        ' the 44-bit value intact. The RMS is then sqrt(sum/(4*gate size)) in
                        ' codes, scaled by ADCRes/mult, with no offset term.
                        events(j, 4) = Samples(2) + Samples(3) * 2 ^ 31
                        events(j, 4) = events(j, 4) / (4 * Samples(6))

                        events(j, 4) = events(j, 4) ^ 0.5
                        events(j, 4) = events(j, 4) * ADCRes / mult

                        events(j, 6) = Samples(8)
                        events(j, 5) = Samples(7)

                        j = j + 1
                        sampcount = sampcount + 8
                    Else
                        sampcount = sampcount + 1
                    End If
                Loop While sampcount < UBound(tmpbuf)

                CaptureStats = initgotsample

            Else : CaptureStats = False

            End If

        Catch ex As Exception
            Call ExceptionHandler("clsPopcorn2:CaptureStats", ex, ErrModID)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' For rates other than 160, returns the EEPROM offset for the requested gain. At 160 it
    ''' returns the mean of the two channel offsets whatever the gain. An unrecognized gain code
    ''' gives 0.
    ''' </summary>
    Friend Function ADCOffsetV(ByVal gainsel As Int16) As Double
        'Routine returns the ADC Offset value (in volts) for the requested gain

        Dim locoffset As Double


        If SamplingRate <> 160 Then

            Select Case gainsel

                Case clsPopcorn.POPGAINSEL.HighGain
                    locoffset = myCDbl(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.HGainOffset))
                Case clsPopcorn.POPGAINSEL.LOWGAIN
                    locoffset = myCDbl(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.LGainOffset))
                Case clsPopcorn.POPGAINSEL.midhigh
                    locoffset = myCDbl(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.MHGainOffset))
                Case clsPopcorn.POPGAINSEL.midlow
                    locoffset = myCDbl(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.MLGainOffset))
            End Select

        Else : locoffset = (myCDbl(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.ChanOffsetA)) + myCDbl(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.ChanOffsetB))) / 2
            '160MS/s is only available if both low gains are on.
        End If
        ADCOffsetV = locoffset
    End Function

    ''' <summary>
    ''' Units per DAC count: the EEPROM full-scale value divided by MaxBits-1, where MaxBits =
    ''' steps*16. Steps 256 and full-scale 1000 give 1000/4095 ≈ 0.2442.
    ''' </summary>
    Friend Function GetAmpThresholdResolution() As Single

        Dim MaxBits As Int16
        Dim CurrentResolution As Single

        MaxBits = Short.Parse(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.ampThrDacSteps)) * &H10

        CurrentResolution = Single.Parse(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.AmpThrDacMax)) _
                            / CShort(MaxBits - 1)

        GetAmpThresholdResolution = CurrentResolution

    End Function

    ''' <summary>
    ''' Same formula with the rate fields; it feeds RateThreshold's quantization.
    ''' </summary>
    Friend Function GetRateThresholdResolution() As Single

        Dim MaxBits As Int16
        Dim CurrentResolution As Single

        MaxBits = Short.Parse(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.RateThrDacSteps)) * &H10

        CurrentResolution = Single.Parse(Popcrn.popEE.EEGetField(clsPopcorn.POPEEFLDS.RateThrDacMax)) _
                            / (MaxBits - 1)

        GetRateThresholdResolution = CurrentResolution

    End Function

    ''' <summary>
    ''' Maps a gain code onto two bits: MidGainRangeSEL in the paged control register, and bit 4 of
    ''' page-0 register 13 (mask 24 covers bits 3..4). Codes 0 and 2 clear both, 1 sets only bit 4,
    ''' 3 sets both, and 4 sets only MidGainRangeSEL. At SamplingRate 160, codes 3 and 4 throw
    ''' before any write and the exception reaches the caller. Other codes do nothing.
    ''' </summary>
    Public Sub SelectGain(ByVal vdata As Int16)

        'Register 13 bits 3-4 hold the gain range selection
        Select Case vdata
            Case 0, 2
                'Select Low Gain
                Call SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                    , CType(DataCtrl_Prt.MidGainRangeSEL, Int16) _
                    , CType(0, Int16), True)
                ' The first write left page 1 selected; this page-0 access makes SetPage switch
                ' back, and its default False resets the page afterwards.
                Call SetRegBits(CType(13, Int16) _
                    , CType(24, Int16) _
                    , CType(0, Int16))

            Case 1
                'Select high gain
                Call SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                         , CType(DataCtrl_Prt.MidGainRangeSEL, Int16) _
                         , CType(0, Int16), True)
                Call SetRegBits(CType(13, Int16) _
                        , CType(24, Int16) _
                        , CType(16, Int16))

            Case 3
                'Select mid high gain
                If SamplingRate = 160 Then Throw New Exception("Unable to set mid high gain in 160MS/s mode")
                Call SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                     , CType(DataCtrl_Prt.MidGainRangeSEL, Int16) _
                     , CType(DataCtrl_Prt.MidGainRangeSEL, Int16), True)
                Call SetRegBits(CType(13, Int16) _
                                        , CType(24, Int16) _
                                        , CType(16, Int16))

            Case 4
                'Select mid low gain
                If SamplingRate = 160 Then Throw New Exception("Unable to set mid low gain in 160MS/s mode")
                Call SetRegBits(CType(DataCtrl_Prt.Addr, Int16) _
                         , CType(DataCtrl_Prt.MidGainRangeSEL, Int16) _
                         , CType(DataCtrl_Prt.MidGainRangeSEL, Int16), True)
                Call SetRegBits(CType(13, Int16) _
                    , CType(24, Int16) _
                    , CType(0, Int16))

            Case Else
                '//do nothing

        End Select

    End Sub

#End Region

#Region "Stress Test Code"
    ''' <summary>
    ''' Registers CLKDelay as a stress parameter with the global CustomStress object and keeps the
    ''' returned ID; later RunStress events from that object arrive in CSEvents_RunStress.
    ''' </summary>
    Public Sub AddCLKDelayStress()

        Dim EventList(0 To 1) As String

        Me.CSEvents = CustomStress
        Me.CLKStressEvent = Me.CSEvents.RegisterStressParameter("Popcorn2", "CLKDelay", EventList, True, False)

    End Sub

    ''' <summary>
    ''' Mode 1 adds this parameter to the current layer. Mode 3 applies StressParam as the new delay
    ''' and passes the previous delay back through the ByRef StressParam. Mode 2 and any other mode
    ''' do nothing. Short.Parse throws on non-numeric text, and nothing here catches it.
    ''' </summary>
    Private Sub CSEvents_RunStress(ByVal mode As Int16, ByVal EventID As Int16, ByRef StressParam As String) Handles CSEvents.RunStress
        '//Generate a new stress profile
        Dim tmpVal As String

        With CSEvents

            Select Case mode

                Case 1
                    .CurrentParamLayer.AddParam(Me.CLKStressEvent, False)

                Case 3
                    If EventID <> Me.CLKStressEvent Then Exit Sub
                    tmpVal = Me.CLKDelay
                    Me.CLKDelay = Short.Parse(StressParam)
                    StressParam = tmpVal

                Case 2
                    'Do Nothing

            End Select
        End With

    End Sub

#End Region

    ''' <summary>
    ''' Returns all 16 bits of register 44; SelfTest treats &amp;HFFFF and 0 as no FPGA
    ''' communication.
    ''' </summary>
    Public Function GetFPGARev() As Int16

        GetFPGARev = GetRegBits(CType(FPGA_REV_PRT.Addr, Int16) _
                                , &HFFFFS)

    End Function

    Public Function MAXDATASAMPLES() As Single
        '//Returns the max total number of samples.
        MAXDATASAMPLES = 64000
    End Function
    ''' <summary>
    ''' Sets the amplitude and rate qualifier override bits in register &amp;H36. Each flag is
    ''' turned into a factor by UTILS.CLogic and multiplied by its bit, and the mask limits the
    ''' write to those two bits.
    ''' </summary>
    Public Sub EnableThresholdOverride( _
        Optional ByRef DoEnableAmp As Boolean = True, _
        Optional ByRef doenableRate As Boolean = True)

        Call SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16), _
                        CType(TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT Or _
                        TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT, Int16) _
                    , CType(UTILS.CLogic(DoEnableAmp) * CType(TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT, Int16) _
                             Or UTILS.CLogic(doenableRate) * CType(TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT, Int16), Int16))

    End Sub

    ''' <summary>
    ''' Runs a fixed series of board checks with progress updates. STState records whether every
    ''' check so far passed, and ContFlag holds the answer to the latest failure prompt. A check
    ''' runs if nothing has failed or the user chose to continue, so answering No skips everything
    ''' after it. The result is STState, so any failure gives False even when the user continued.
    ''' Finally restores the gain selected on entry; thresholds and operating mode stay as the last
    ''' check set them.
    ''' </summary>
    Public Function SelfTest() As Boolean
        'Estimated time for run Self Test 3-5sec

        Dim SelfTestCounts As clsPopTest
        Dim StimBuf(0 To 0) As Int16
        Dim DCOBuf(0 To 9) As Int16
        Dim ContFlag As Boolean
        Dim STState As Boolean
        Dim count As Int32
        Dim vbuf() As Byte

        Dim sw As New CStopWatchMM

        Dim sampleStep As Single
        Dim oldgain As Int16 = -1
        Dim firstv As Single
        Dim lastv As Single
        Dim intgot As Int32
        Dim frevfpga As Int16
        SelfTestCounts = New clsPopTest

        Try

            ' Without Present the function returns False at once, and the Finally restores nothing
            ' because oldgain is still -1.
            If Present() = False Then
                SelfTest = False
                Exit Function

            Else
                STState = True
            End If

            oldgain = Popcrn.GainSelect()

            sw.Reset()

            gStatus.Message = "Testing Popcorn board..."
            gStatus.Progress = 10

            ' Polls the FPGA revision for up to 10000 ms of stopwatch time, treating &HFFFF or 0
            ' as no answer.
            Do
                frevfpga = GetFPGARev()

            Loop While (frevfpga = &HFFFFS Or frevfpga = 0) And sw.ElapsedTimems < 10000

            If frevfpga = &HFFFFS Or frevfpga = 0 Then
                STState = False
                ContFlag = gUserMsgBox("Popcorn board FPGA communication failed. Check if " & _
                   "the FPGA has been programmed. Do you wish to continue self-test" _
                                          , MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
            End If

            gStatus.Progress = 20
            ReDim vbuf(0 To 0)
            'Ping the DCO on the I2C bus

            If STState Or ContFlag Then
                ' The DCO must acknowledge its address and return a byte other than 0 or 255 from
                ' its I2C register 0.
                If PingI2C() = False Then
                    STState = False
                    ContFlag = gUserMsgBox("DCO Ping has failed. You will not be able to set different " & _
                                    "sampling rates. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes

                Else
                    GetI2CWord(0, vbuf)

                    If vbuf(0) = 0 Or vbuf(0) = 255 Then
                        STState = False

                        ContFlag = gUserMsgBox("DCO Readback has failed. You will not be able to set different " & _
                                    "sampling rates. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes

                    End If
                End If
            End If

            gStatus.Progress = 30

            Dim ADC_VolOUT() As Single = Nothing
            Dim TIME_StampOut() As Single = Nothing
            Dim STAT_ARRAYOUT(,) As Int32 = Nothing

            SelfTestCounts.AmpQualify = True
            SelfTestCounts.RateQualify = True
            SelfTestCounts.Cycles = 1
            SelfTestCounts.NoWrite = True
            SelfTestCounts.WriteDuration = 50
            SelfTestCounts.DelayDuration = 10
            SelfTestCounts.ReadDuration = 10
            SelfTestCounts.DigitizePulse = False

            ' High thresholds for the override checks; they are set to 0 before the qualifier
            ' count checks further on.
            Popcrn.AmpThreshold = 5000
            Popcrn.RateThreshold = 5000

            Popcrn.MultiEventsPerCycle = False
            'FUNCTIONAL TESTING

            If frevfpga >= 12 Then
                ' synchronization and validity of control interface signals
                SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                           CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                ' This block runs only for FPGA revision 12 or later. TST_RST_BIT is set before
                ' each check and cleared after the last one; before any sequence runs, the five
                ' control latches must all read 0.
                StimBuf(0) = 0
                If GetRegBits(CType(DataCtrlRB_Prt.Addr, Int16) _
                      , CType(DataCtrlRB_Prt.SYNTH_LTCH_ALL, Int16)) <> 0 Then
                    STState = False
                    ContFlag = gUserMsgBox("Control signals are always high. Do you wish to continue self-test",
                        MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                End If

                '//PART II: simulated timing signals from synthstates to test registers
                If STState Or ContFlag Then
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                     CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                    StimBuf(0) = 0
                    ' Each check runs a one-word stimulus through the synth sequencer, waits for
                    ' it, and expects exactly the SYNTHRUN latch plus the bit matching the
                    ' stimulus: 0 none, 16 IOHOLDOFF, 2 AMPQUALEN, 4 RATEQUALEN, 8 ACQUIRE.
                    Synth.GenerateSelfTestSeq(10, StimBuf)
                    Synth.RunSequence(1)

                    gTimer.Wait(Synth.SequenceTime_uS / 1000 + 1)
                    If GetRegBits(CType(DataCtrlRB_Prt.Addr, Int16) _
                                          , CType(DataCtrlRB_Prt.SYNTH_LTCH_ALL, Int16)) _
                                        <> CType(DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt, Int16) Then
                        STState = False
                        ContFlag = gUserMsgBox("Synthrun latch failed, check synth cable. Do you wish to continue self-test",
                        MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If

                End If
                If STState Or ContFlag Then
                    'test control latches
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                     CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                    StimBuf(0) = 16
                    Synth.GenerateSelfTestSeq(10, StimBuf)
                    Synth.RunSequence(1)

                    gTimer.Wait(Synth.SequenceTime_uS / 1000 + 1)
                    If GetRegBits(CType(DataCtrlRB_Prt.Addr, Int16) _
                                          , CType(DataCtrlRB_Prt.SYNTH_LTCH_ALL, Int16)) _
                                        <> CType(DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt Or DataCtrlRB_Prt.IOHOLDOFF_LTCH_BIT, Int16) Then
                        STState = False
                        ContFlag = gUserMsgBox("IOHold latch failed, check synth cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If
                If STState Or ContFlag Then
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                     CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                    StimBuf(0) = 2
                    Synth.GenerateSelfTestSeq(10, StimBuf)
                    Synth.RunSequence(1)

                    gTimer.Wait(Synth.SequenceTime_uS / 1000 + 1)
                    If GetRegBits(CType(DataCtrlRB_Prt.Addr, Int16) _
                                          , CType(DataCtrlRB_Prt.SYNTH_LTCH_ALL, Int16)) _
                                        <> CType(DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt Or DataCtrlRB_Prt.AMPQUALEN_LTCH_BIT, Int16) Then
                        STState = False
                        ContFlag = gUserMsgBox("Ampqual latch failed, check synth cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If

                'test control latches
                If STState Or ContFlag Then
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                     CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                    StimBuf(0) = 4
                    Synth.GenerateSelfTestSeq(10, StimBuf)
                    Synth.RunSequence(1)

                    gTimer.Wait(Synth.SequenceTime_uS / 1000 + 1)
                    If GetRegBits(CType(DataCtrlRB_Prt.Addr, Int16) _
                                          , CType(DataCtrlRB_Prt.SYNTH_LTCH_ALL, Int16)) _
                                        <> CType(DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt Or DataCtrlRB_Prt.RATEQUALEN_LTCH_BIT, Int16) Then
                        STState = False
                        ContFlag = gUserMsgBox("Ratequal latch failed, check synth cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If
                'test control latches
                If STState Or ContFlag Then
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                     CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                    StimBuf(0) = 8
                    Synth.GenerateSelfTestSeq(10, StimBuf)
                    Synth.RunSequence(1)

                    gTimer.Wait(Synth.SequenceTime_uS / 1000 + 1)
                    If GetRegBits(CType(DataCtrlRB_Prt.Addr, Int16) _
                                          , CType(DataCtrlRB_Prt.SYNTH_LTCH_ALL, Int16)) _
                                        <> CType(DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt Or DataCtrlRB_Prt.ACQUIRE_LTCH_BIT, Int16) Then
                        STState = False
                        ContFlag = gUserMsgBox("Acquire latch failed, check synth cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If
                'test synth state latches
                If STState Or ContFlag Then
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                     CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                    ' Stimuli 32, 64, 128 and 256 must each latch exactly one bit in register
                    ' &H3C, for states 5, 6, 7 and 8 in that order.
                    StimBuf(0) = 32
                    Synth.GenerateSelfTestSeq(10, StimBuf)
                    Synth.RunSequence(1)

                    gTimer.Wait(Synth.SequenceTime_uS / 1000 + 1)
                    If GetRegBits(CType(SynthStatesLT_Prt.Addr, Int16) _
                                          , CType(SynthStatesLT_Prt.SStatesAll, Int16)) _
                                        <> CType(SynthStatesLT_Prt.sState5, Int16) Then
                        STState = False
                        ContFlag = gUserMsgBox("SynthState5 latch failed, check synth cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If

                If STState Or ContFlag Then
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                     CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                    StimBuf(0) = 64
                    Synth.GenerateSelfTestSeq(10, StimBuf)
                    Synth.RunSequence(1)

                    gTimer.Wait(Synth.SequenceTime_uS / 1000 + 1)
                    If GetRegBits(CType(SynthStatesLT_Prt.Addr, Int16) _
                                          , CType(SynthStatesLT_Prt.SStatesAll, Int16)) _
                                        <> CType(SynthStatesLT_Prt.sState6, Int16) Then
                        STState = False
                        ContFlag = gUserMsgBox("SynthState6 latch failed, check synth cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If

                If STState Or ContFlag Then
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                     CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                    StimBuf(0) = 128
                    Synth.GenerateSelfTestSeq(10, StimBuf)
                    Synth.RunSequence(1)

                    gTimer.Wait(Synth.SequenceTime_uS / 1000 + 1)
                    If GetRegBits(CType(SynthStatesLT_Prt.Addr, Int16) _
                                          , CType(SynthStatesLT_Prt.SStatesAll, Int16)) _
                                        <> CType(SynthStatesLT_Prt.sState7, Int16) Then
                        STState = False
                        ContFlag = gUserMsgBox("SynthState7 latch failed, check synth cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If

                If STState Or ContFlag Then
                    SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                                CType(DataCtrl_Prt.TST_RST_BIT, Int16))
                    StimBuf(0) = 256
                    Synth.GenerateSelfTestSeq(10, StimBuf)
                    Synth.RunSequence(1)

                    gTimer.Wait(Synth.SequenceTime_uS / 1000 + 1)
                    If GetRegBits(CType(SynthStatesLT_Prt.Addr, Int16) _
                                          , CType(SynthStatesLT_Prt.SStatesAll, Int16)) _
                                        <> CType(SynthStatesLT_Prt.sState8, Int16) Then
                        STState = False
                        ContFlag = gUserMsgBox("SynthState8 latch failed, check synth cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If
                ' Clears the test reset bit once the latch checks are done.
                SetRegBits(CType(DataCtrl_Prt.Addr, Int16), CType(DataCtrl_Prt.TST_RST_BIT, Int16),
                CType(0, Int16))
            End If

            '//PART II: check timing writes
            If (STState Or ContFlag) And usb.QST2USB Then

                ' Runs only on this USB interface. The sequence alternates words 16 and 17, and
                ' while it runs a write of &H5555 to CurHdw register 7 (after &HAAAA) must not
                ' read back. The second run, with all-zero words, expects the same write to read
                ' back. The failure prompt shows the elapsed time.
                For count = 0 To UBound(DCOBuf)
                    If (count Mod 2) Then
                        DCOBuf(count) = 17
                    Else
                        DCOBuf(count) = 16
                    End If
                Next

                CurHdw.SetRegWord(CInt(&H7), &HAAAAS)
                count = CurHdw.GetRegWord(CInt(&H7))

                Synth.GenerateSelfTestSeq(1000, DCOBuf)

                gTimer.Reset()

                Synth.RunSequence(1)

                CurHdw.SetRegWord(CInt(&H7), &H5555S)

                If CurHdw.GetRegWord(CInt(&H7)) = &H5555S Then
                    STState = False
                    ContFlag = gUserMsgBox("IOHold high failed. Do you wish to continue self-test [" & Math.Round(gTimer.ElapsedTimems, 2) & "mS]", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                End If

                Hdelayus(Synth.SequenceTime_uS + 1000)

            End If


            If STState Or ContFlag Then
                For count = 0 To UBound(DCOBuf)
                    DCOBuf(count) = 0
                Next

                Synth.GenerateSelfTestSeq(1000, DCOBuf)

                CurHdw.SetRegWord(CInt(&H7), &HAAAAS)
                count = CurHdw.GetRegWord(CInt(&H7))

                Synth.RunSequence(1)

                CurHdw.SetRegWord(CInt(&H7), &H5555S)
                If CurHdw.GetRegWord(CInt(&H7)) <> &H5555S Then
                    STState = False
                    ContFlag = gUserMsgBox("IOHold low failed. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                End If
                Hdelayus(Synth.SequenceTime_uS + 1000)


            End If

            ' Called whether or not the IOHold checks ran.
            usb.ResetFault()

            'Check amp threshold override
            If STState Or ContFlag Then
                SelfTestCounts.AcquireDuringDelay = True
                SelfTestCounts.RateQualify = False
                ' Forces only the amplitude qualifier. Exactly one count and at least
                ' 10*SamplingRate samples are expected; the rate-override check below asks for
                ' 19*SamplingRate.
                SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16),
                           CType(TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT Or TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT, Int16),
                            CType(TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT, Int16))

                Popcrn.OperMode = clsPopcorn.POPOPERMODE.MULTIPLESHORTBURSTQUAL
                Synth.GenerateRunSeqNewTSafe(SelfTestCounts)


                Synth.RunSequence(1)

                Hdelayus(Synth.SequenceTime_uS + 1000)

                If Popcrn.GetPopcornCount() <> 1 Then
                    STState = False
                    ContFlag = gUserMsgBox("Amp Threshold override failed to report any counts. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes

                Else
                    intgot = -1
                    Popcrn.CaptureWaveformNew(TIME_StampOut, ADC_VolOUT _
                        , STAT_ARRAYOUT, intgot, -1, SelfTestCounts)
                    If UBound(ADC_VolOUT) < 10 * SamplingRate Then 'we expect 10 sec of data
                        STState = False
                        ContFlag = gUserMsgBox("Amp Threshold override failed to digitize correct number of samples. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If
                SelfTestCounts.RateQualify = True
            End If
            gStatus.Progress = 40

            'Check rate threshold override
            If (STState Or ContFlag) Then
                SelfTestCounts.AmpQualify = False
                SelfTestCounts.AcquireDuringDelay = True
                SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16),
                            CType(TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT Or TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT, Int16),
                             CType(TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT, Int16))
                Popcrn.OperMode = clsPopcorn.POPOPERMODE.MULTIPLESHORTBURSTQUAL
                Synth.GenerateRunSeqNewTSafe(SelfTestCounts)

                Synth.RunSequence(1)
                Hdelayus(Synth.SequenceTime_uS + 1000)

                If Popcrn.GetPopcornCount() <> 1 Then
                    STState = False
                    ContFlag = gUserMsgBox("Rate Threshold override failed to report any counts. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes

                Else
                    intgot = -1
                    Popcrn.CaptureWaveformNew(TIME_StampOut, ADC_VolOUT _
                       , STAT_ARRAYOUT, intgot, -1, SelfTestCounts)
                    If UBound(ADC_VolOUT) < 19 * SamplingRate Then
                        STState = False
                        ContFlag = gUserMsgBox("Rate Threshold override failed to digitize correct number of samples. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    End If
                End If
                SelfTestCounts.AmpQualify = True
                SelfTestCounts.AcquireDuringDelay = False
            End If

            ' Both qualifier overrides are cleared whether or not the override checks ran.
            SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16),
                        CType(TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT Or TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT, Int16), CType(0, Int16))
            gStatus.Progress = 50

            ' With zero thresholds and high gain, each qualifier enabled on its own must produce
            ' at least one count.
            Popcrn.RateThreshold = 0
            Popcrn.AmpThreshold = 0
            Popcrn.GainSelect = clsPopcorn.POPGAINSEL.HighGain

            '//first create a counts run with amp qualifier enabled
            If STState Or ContFlag Then
                SelfTestCounts.AmpQualify = True
                SelfTestCounts.RateQualify = False
                SelfTestCounts.AcquireDuringDelay = False

                Synth.GenerateRunSeqNewTSafe(SelfTestCounts)
                Synth.RunSequence(1)
                Hdelayus(Synth.SequenceTime_uS + 1000)

                If Popcrn.GetPopcornCount() = 0 Then
                    STState = False
                    ContFlag = gUserMsgBox("Amp threshold = 0 failed to produce any counts. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                End If
            End If

            gStatus.Progress = 60

            If (STState Or ContFlag) Then

                SelfTestCounts.AmpQualify = False
                SelfTestCounts.RateQualify = True
                SelfTestCounts.AcquireDuringDelay = True

                Synth.GenerateRunSeqNewTSafe(SelfTestCounts)
                Synth.RunSequence(1)
                Hdelayus(Synth.SequenceTime_uS + 1000)

                If Popcrn.GetPopcornCount() = 0 Then
                    STState = False
                    ContFlag = gUserMsgBox("Rate threshold = 0 failed to produce any counts. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes

                End If
            End If


            gStatus.Progress = 65
            SelfTestCounts.AcquireDuringDelay = False

            If (STState Or ContFlag) Then
                ' Low gain, thresholds 3000 and no qualifiers in single long burst mode must still
                ' digitize the full sample count.
                Popcrn.GainSelect = clsPopcorn.POPGAINSEL.LOWGAIN

                Popcrn.AmpThreshold = 3000
                Popcrn.RateThreshold = 3000

                SelfTestCounts.AmpQualify = False
                SelfTestCounts.RateQualify = False
                Popcrn.OperMode = clsPopcorn.POPOPERMODE.SINGLELONGBURST

                Synth.GenerateRunSeqNewTSafe(SelfTestCounts)
                Synth.RunSequence(1)

                CurHdw.Hdelay(CInt(Synth.SequenceTime_uS + 1000))
                ReDim ADC_VolOUT(0)
                intgot = -1
                Popcrn.CaptureWaveformNew(TIME_StampOut, ADC_VolOUT _
                        , STAT_ARRAYOUT, intgot, -1, SelfTestCounts)
                If UBound(ADC_VolOUT) < 10 * SamplingRate Then 'we expect 10 sec of data
                    STState = False
                    ContFlag = gUserMsgBox("Qual-less run failed to digitize correct number of samples. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                End If
            End If

            gStatus.Progress = 70

            'Ramp test mode
            If STState Or ContFlag Then
                Popcrn.OperMode = clsPopcorn.POPOPERMODE.SINGLELONGBURST

                ' Mask -4096 is &HF000, the TST_GEN_CTRL field, and 4096 writes mode 1 into it.
                ' The slope check needs each of the first 994 samples to rise by exactly 1 over
                ' the one before. The mode is cleared after the check.
                SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16), CType(-4096, Int16), CType(4096, Int16))

                Synth.GenerateRunSeqNewTSafe(SelfTestCounts)
                Synth.RunSequence(1)

                Hdelayus(Synth.SequenceTime_uS + 1000)
                intgot = -1
                Popcrn.CaptureWaveformNew(TIME_StampOut, ADC_VolOUT _
               , STAT_ARRAYOUT, intgot, -1, SelfTestCounts)

                If UBound(ADC_VolOUT) < 10 * SamplingRate Then 'we expect 10 sec of data
                    ContFlag = gUserMsgBox("Ramp test mode did not produce any data. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    STState = False

                Else
                    ' check slope
                    For count = 0 To 992

                        If ADC_VolOUT(count + 1) - ADC_VolOUT(count) <> 1 Then

                            ContFlag = gUserMsgBox("Ramp test showed inconsistent data. Stepsize=" & sampleStep & " measured=" & (ADC_VolOUT(count + 1) - ADC_VolOUT(count)) & ".Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                            STState = False
                            Exit For
                        End If

                    Next
                End If
                SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16), CType(-4096, Int16), CType(0, Int16))


            End If

            gStatus.Progress = 80

            'check DC levels
            If STState Or ContFlag Then
                ' Levels 341, 682, 341, 682 with test mode 3 (12288 = &H3000) should give a
                ' repeating pair of distinct values. Samples 0 and 1 define the pair, and the
                ' pattern is checked four samples at a time.
                SetTestModeSamples(CType(341, Int16), CType(682, Int16), 341, 682)
                Popcrn.OperMode = clsPopcorn.POPOPERMODE.SINGLELONGBURST
                SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16), CType(-4096, Int16), 12288)

                Synth.GenerateRunSeqNewTSafe(SelfTestCounts)
                Synth.RunSequence(1)
                Hdelayus(Synth.SequenceTime_uS + 1000)
                intgot = -1
                Popcrn.CaptureWaveformNew(TIME_StampOut, ADC_VolOUT _
                                     , STAT_ARRAYOUT, intgot, -1, SelfTestCounts)
                If UBound(ADC_VolOUT) < 10 * SamplingRate Then 'we expect 10 sec of data

                    ContFlag = gUserMsgBox("DC level test mode did not produce any data. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    STState = False

                Else
                    firstv = ADC_VolOUT(0)
                    lastv = ADC_VolOUT(1)
                    If lastv = firstv Then
                        ContFlag = gUserMsgBox("DC level test failed: samples are equal. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                        STState = False
                    Else
                        ' Stopping at UBound-3 keeps count+3 inside the array; with UBound 1603
                        ' the last group starts at 1600.
                        For count = 0 To UBound(ADC_VolOUT) - 3 Step 4       '//The-3 term must stay
                            If (ADC_VolOUT(count) <> firstv _
                                Or ADC_VolOUT(count + 2) <> firstv) Or (ADC_VolOUT(count + 1) <> lastv _
                                Or ADC_VolOUT(count + 3) <> lastv) Then
                                'there should be no fudging in ADC outputs
                                ContFlag = gUserMsgBox("DC level test showed inconsistent data. Location=" & count & ". Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                                STState = False
                                Exit For
                            End If
                        Next
                    End If
                End If

                SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16), CType(-4096, Int16), CType(0, Int16))
            End If

            gStatus.Progress = 90
            'check stats
            Dim StatsOut(,) As Double = Nothing
            If STState Or ContFlag Then
                ' Uses levels 256 and 768 with offset correction 0. Mask -2048 (&HF800) writes
                ' mode 3 plus the amplitude qualifier override, since 14336 = &H3800. Unscaled
                ' CaptureStats must then report max 256 (code 768), min -256 (code 256), gate
                ' number 1 and RMS 256, matching a signal that alternates ±256 about mid-scale.
                SetTestModeSamples(CType(256, Int16), CType(768, Int16), CType(256, Int16), CType(768, Int16))

                SelfTestCounts.AmpQualify = True

                SetRegBits(CType(Stat_Offs_CTRL.Addr, Int16), CType(Stat_Offs_CTRL.OFFS_CORR, Int16), CType(0, Int16))

                Popcrn.OperMode = clsPopcorn.POPOPERMODE.SINGLELONGBURST
                Synth.GenerateRunSeqNewTSafe(SelfTestCounts)
                SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16), CType(-2048, Int16), CType(14336, Int16))
                Synth.RunSequence(1)
                Hdelayus(Synth.SequenceTime_uS + 1000)

                'Retrieving popcorn2 stats
                If CaptureStats(StatsOut, True) = False Then

                    ContFlag = gUserMsgBox("Stat calculation test did not produce any data. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                    STState = False

                Else
                    If (STState = True Or ContFlag = True) And (StatsOut(0, 2) <> 256) Then
                        ContFlag = gUserMsgBox("Stat maxadc is wrong. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                        STState = False
                    End If
                    If (STState Or ContFlag) And (StatsOut(0, 3) <> -256) Then
                        ContFlag = gUserMsgBox("Stat MinADC is wrong. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                        STState = False
                    End If
                    If (STState Or ContFlag) And (StatsOut(0, 0) <> 1) Then
                        ContFlag = gUserMsgBox("Stat GateNum is wrong. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                        STState = False
                    End If
                    If (STState Or ContFlag) And (StatsOut(0, 4) <> 256) Then
                        ContFlag = gUserMsgBox("Stat GateNum is wrong. Do you wish to continue self-test", MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.Yes
                        STState = False
                    End If
                End If

                SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16), CType(-2048, Int16), CType(0, Int16))
                ' Puts back the offset correction for the current gain after the stats check
                ' forced it to 0.
                UpdateStatOffsReg()

            End If

            ' The offset DAC returns to mid-scale regardless of any earlier calibration.
            Dac(DACSelEnum.offs) = 2048

            gStatus.Progress = 100
            SelfTest = STState

            If STState = True Then
                gStatus.Message = "Popcorn2 Board - Self-test PASS"
            Else
                gStatus.Message = "Popcorn2 Board - Self-test FAIL"
            End If

        Catch ex As Exception
            Call ExceptionHandler("SelfTest", ex, ErrModID)

            Return False
        Finally
            If oldgain <> -1 Then Popcrn.GainSelect = oldgain

        End Try

    End Function
    ''' <summary>
    ''' Packs four 10-bit test levels into the three test-generator registers. Exactly four
    ''' arguments are needed: five or more fail the UBound check and write nothing, and fewer fail
    ''' on indexes 0..3. Bits that would land in Int16 bit 15 are set through &amp;H8000S to avoid
    ''' overflow. Level 682 (&amp;H2AA) has bit 9 set, so &amp;H39 bits 6..15 get (170*64) Or
    ''' &amp;H8000 = &amp;HAA80. Level 341 as the third value gives 21 in &amp;H39 bits 0..5 and
    ''' &amp;H5000 in &amp;H3A bits 12..15.
    ''' </summary>
    Public Sub SetTestModeSamples(ParamArray Subsets() As Int16)

        If UBound(Subsets) < 4 Then
            SetRegBits(CType(TST_GEN_CTRL_PRT.Addr, Int16), CType(TST_GEN_CTRL_PRT.SMPL0_TST_LEV, Int16), CType(Subsets(0) And TST_GEN_CTRL_PRT.SMPL0_TST_LEV, Int16))
            Dim negative As Int16
            If Subsets(1) And 512 Then negative = &H8000S Else negative = 0     'negative is a virtual bit used only to pass on value
            SetRegBits(CType(TST_LEV12_PRT.Addr, Int16), CType(TST_LEV12_PRT.SMPL1_TST_LEV, Int16), CShort((Subsets(1) And 511) * 16 * 4) Or negative)
            SetRegBits(CType(TST_LEV12_PRT.Addr, Int16), CType(TST_LEV12_PRT.SMPL2_TST_LEV, Int16), CType((Subsets(2) And 1008) \ 16, Int16))
            If Subsets(2) And 8 Then negative = &H8000S Else negative = 0
            SetRegBits(CType(TST_LEV23_PRT.Addr, Int16), CType(TST_LEV23_PRT.SMPL2_TST_LEV2, Int16), CShort((Subsets(2) And 7) * &H1000) Or negative)
            SetRegBits(CType(TST_LEV23_PRT.Addr, Int16), CType(TST_LEV23_PRT.SMPL3_TST_LEV, Int16), CType((Subsets(3) And 1023) * 4, Int16))
        End If
    End Sub

    ''' <summary>
    ''' Sets the offset DAC, reruns the sequence the caller generated, waits for it, and captures
    ''' the waveform. It returns the mean of all samples times totgain/1000.
    ''' </summary>
    Private Function CalcDCOffset(ByVal DacSetting As Int16, ByRef totgain As Single) As Double

        Dim ADC_Vol() As Single = Nothing
        Dim TIME_Stamp() As Single = Nothing
        Dim stat_array(,) As Int32 = Nothing
        Dim tmpsum As Double
        Dim i As Int32

        Dac(DACSelEnum.offs) = DacSetting
        Synth.RunSequence(1)

        Hdelayus(Synth.SequenceTime_uS + 1000)
        Popcrn.CapturePopcorn(TIME_Stamp, ADC_Vol, stat_array, PocketPopTest, 0)

        'calculate the offset over all samples, not just over settled portion

        tmpsum = 0

        For i = 0 To UBound(ADC_Vol)
            tmpsum = tmpsum + (ADC_Vol(i) * totgain * 1.0E-03)
        Next

        CalcDCOffset = tmpsum / (UBound(ADC_Vol) + 1)

    End Function

    ''' <summary>
    ''' Same setup, but returns totgain/1000 times the midpoint of the first record's scaled max and
    ''' min. If CaptureStats finds no record, stat_array stays Nothing and indexing it throws to the
    ''' caller.
    ''' </summary>
    Private Function CalcDCOffsetMinMax(ByVal DacSetting As Int16, ByRef totgain As Single) As Double

        Dim stat_array(,) As Double = Nothing

        Dac(DACSelEnum.offs) = DacSetting
        Synth.RunSequence(1)
        Hdelayus(Synth.SequenceTime_uS + 1000)

        CaptureStats(stat_array, False)

        'calculate the offset from the middle of the min/max range
        'stat_array(0,2) = max adc, stat_array(0,3) = min adc
        CalcDCOffsetMinMax = 1.0E-03 * totgain * (stat_array(0, 2) + stat_array(0, 3)) / 2

    End Function

    ''' <summary>
    ''' Searches for the offset DAC code that zeroes the min/max midpoint, in up to three passes.
    ''' Pass 0 probes the current code ±128 at the entry gain, pass 1 probes codes 1 and 4095 at
    ''' gain code 4, and pass 2 uses the entry gain around the code from pass 1. A pass counts when
    ''' its two readings differ and both are under 100 in magnitude. An accepted pass 1 sets only a
    ''' linear estimate; an accepted pass 0 or 2 takes four more points, fits a line and ends the
    ''' search.
    ''' </summary>
    Public Function AdjustOffsetMinMax(Optional ByVal ReadTimeuS As Single = 10) As Boolean

        Dim a As Double, b As Double, c As Double
        Dim i As Integer
        Dim j As Int16
        Dim k As Int16
        Dim f() As Double, x() As Double

        Dim stoff As Int16
        Dim Vadc As Single
        Dim igain() As Int16 = New Int16(1) {}
        Dim DACword() As Int16 = New Int16(5) {}

        Dim lfcut As Int16, gainsel As Int16

        Dim scw As CStopWatchMM = New CStopWatchMM()

        Try

            Dim numiter As Short = 6
            ReDim f(0 To numiter - 1)
            ReDim x(0 To UBound(f))

            scw.Reset()

            lfcut = LFCutoff
            gainsel = Popcrn.GainSelect

            With PocketPopTest
                .AmpQualify = True
                .ReadDuration = ReadTimeuS
                .DelayDuration = 1
                .WriteDuration = 50
                .NoWrite = True
                .BiasOnDuringWrite = True              '//This is necessary in case the rate dac is hot and there are
                '//counts which will screw up our stats taking
                Popcrn.AmpThreshold = 0

                AdjustOffsetMinMax = False

                .Threshold = 0
                .DigitizePulse = True
                .Cycles = 1
                Popcrn.OperMode = clsPopcorn.POPOPERMODE.SINGLELONGBURSTQUAL

                Synth.GeneratePopcornSeqTSafe(PocketPopTest)

            End With
            ' Cutoff code 2 is used for the measurement; the entry value is restored after the
            ' loop unless an exception skips it.
            LFCutoff = 2

            ' Vadc is passed to the helpers as totgain. It is computed once, so it does not follow
            ' the gain changes made inside the loop.
            Vadc = Single.Parse(UnivInterf.UNIVEE.EEGetField(clsUnivInterf.EEUNIVFLDS.BRDACGAIN1)) * 0.5F * CurHdw.BufferBoardACGain * _
                Popcrn.PreampRdxRdyGain

            stoff = Dac(DACSelEnum.offs)

            igain(0) = gainsel
            'from lowgain = 1 to MidLowGain=4
            igain(1) = 4
            DACword(0) = stoff
            DACword(1) = 128
            DACword(2) = 2048
            DACword(3) = 2047
            DACword(4) = stoff
            DACword(5) = 128

            ' igain is indexed by i Mod 2: the entry gain for passes 0 and 2, code 4 for pass 1.
            ' The (centre, half-span) pairs are (stoff, 128), (2048, 2047) and (updated centre,
            ' 128).
            For i = 0 To 2
                Popcrn.GainSelect = igain((i Mod 2))

                'take average at mid points
                x(0) = CShort(DACword((i * 2) + 0) - DACword((i * 2) + 1))
                f(0) = CalcDCOffsetMinMax(CShort(x(0)), Vadc)

                x(1) = CShort(DACword((i * 2) + 0) + DACword((i * 2) + 1))
                f(1) = CalcDCOffsetMinMax(CShort(x(1)), Vadc)

                'check if these points span the desired offset   
                If (f(1) <> f(0)) And ((Math.Abs(f(0)) < 100) And (Math.Abs(f(1)) < 100)) Then                 'final points are trustworthy

                    If (i = 1) Then
                        ' Two-point slope in DAC codes per unit of offset, then the zero crossing.
                        ' Readings -50 at code 1 and +50 at 4095 give 4094/100 = 40.94 codes per
                        ' unit, and 4095 - 50*40.94 = 2048.
                        DCOffsetCorrection = CSng((x(1) - x(0)) / (f(1) - f(0)))
                        Dac(DACSelEnum.offs) = x(1) - (f(1) * DCOffsetCorrection)
                        DACword(4) = Dac(DACSelEnum.offs)
                        AdjustOffsetMinMax = True
                        If i = 1 Then GoTo 2123

                    End If

                    ' Adds four more points at centre+1, centre-1, centre+2 and centre-2 in
                    ' x(2..5) and f(2..5). RegressionLin2 then receives the measured offsets as
                    ' its first array and the codes as its second.
                    k = 1

                    For j = 2 To numiter - 1 Step 2                 'get other points
                        x(j) = CShort(DACword((i * 2) + 0) + k)
                        f(j) = CalcDCOffsetMinMax(CShort(x(j)), Vadc)

                        x(j + 1) = CShort(DACword((i * 2) + 0) - k)
                        f(j + 1) = CalcDCOffsetMinMax(CShort(x(j + 1)), Vadc)

                        k = k + 1
                    Next

                    regress.RegressionLin2(f, x, (numiter - 1), a, b, c)

                    Dac(DACSelEnum.offs) = a           'the offset where CalcDCOffsetMinMax returns 0
                    AdjustOffsetMinMax = True
                    Exit For

                End If
2123:
            Next

            LFCutoff = lfcut
            Popcrn.GainSelect = gainsel

        Catch ex As Exception
            Call ExceptionHandler("AdjustOffsetMinMax", ex, ErrModID)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Same three-pass search as AdjustOffsetMinMax, but it measures the waveform mean through
    ''' CalcDCOffset and uses only the two-point line. Pass 1 (gain code 4, codes 1 and 4095) is
    ''' accepted whenever its readings differ, with no magnitude limit, and always continues to pass
    ''' 2. Passes 0 and 2 end the search on success, and DCOffsetCorrection keeps the slope of the
    ''' last accepted pass.
    ''' </summary>
    Public Function AdjustOffset(Optional ByVal ReadTimeuS As Single = 10) As Boolean

        Dim n0 As Integer

        Dim DCO() As Double = New Double(1) {}
        Dim DC_Root() As Double = New Double(1) {}

        Dim stoff As Int16
        Dim Vadc As Single

        Dim igain(0 To 1) As Int16
        Dim DACword(0 To 5) As Int16

        Dim lfcut As Int16, gainsel As Int16

        Dim scw As CStopWatchMM = New CStopWatchMM()

        Try

            scw.Reset()

            lfcut = LFCutoff
            gainsel = Popcrn.GainSelect

            Dim DoWITH_LFC As clsPopTest = PocketPopTest
            DoWITH_LFC.Cycles = 1
            DoWITH_LFC.DigitizePulse = True
            DoWITH_LFC.Threshold = 0
            DoWITH_LFC.AmpQualify = True
            DoWITH_LFC.ReadDuration = ReadTimeuS
            DoWITH_LFC.DelayDuration = 1
            DoWITH_LFC.WriteDuration = 50
            DoWITH_LFC.NoWrite = True
            DoWITH_LFC.BiasOnDuringWrite = True              '//This is necessary in case the rate dac is hot and there are
            '//counts which will screw up our stats taking
            Popcrn.AmpThreshold = 0

            AdjustOffset = False

            Popcrn.OperMode = clsPopcorn.POPOPERMODE.SINGLELONGBURSTQUAL

            ' The sequence is generated once; CalcDCOffset reruns it for each DAC setting.
            Synth.GeneratePopcornSeqTSafe(PocketPopTest)

            LFCutoff = 2

            Vadc = Single.Parse(UnivInterf.UNIVEE.EEGetField(clsUnivInterf.EEUNIVFLDS.BRDACGAIN1)) * 0.5F * CurHdw.BufferBoardACGain _
                * Popcrn.PreampRdxRdyGain

            stoff = Dac(DACSelEnum.offs)

            igain(0) = gainsel
            'from lowgain = 1 to MidLowGain=4
            igain(1) = 4
            DACword(0) = stoff
            DACword(1) = 128
            DACword(2) = 2048
            DACword(3) = 2047
            DACword(4) = stoff
            DACword(5) = 128

            For n0 = 0 To 2

                Popcrn.GainSelect = igain(n0 Mod 2)
                '//take average at mid points
                DC_Root(0) = CShort(DACword((n0 * 2) + 0) - DACword((n0 * 2) + 1))
                DCO(0) = CalcDCOffset(CType(DC_Root(0), Int16), Vadc)
                DC_Root(1) = CShort(DACword((n0 * 2) + 0) + DACword((n0 * 2) + 1))

                DCO(1) = CalcDCOffset(CType(DC_Root(1), Int16), Vadc)
                '//check if these points span the desired offset

                If (DCO(1) <> DCO(0)) AndAlso ((n0 = 1) _
                 Or ((Math.Abs(DCO(0)) < 100) And (Math.Abs(DCO(1)) < 100))) Then
                    DCOffsetCorrection = CSng((DC_Root(1) - DC_Root(0)) / (DCO(1) - DCO(0)))
                    Dac(DACSelEnum.offs) = DC_Root(1) - (DCO(1) * DCOffsetCorrection)
                    DACword(4) = Dac(DACSelEnum.offs)
                    AdjustOffset = True
                    If n0 <> 1 Then Exit For
                End If
            Next

            LFCutoff = lfcut
            Popcrn.GainSelect = gainsel

        Catch ex As Exception
            Call ExceptionHandler("CalibrateDCOffsetDACGain", ex, ErrModID)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Measures the mean ADC level at offset DAC codes 0 and 4095 at low gain, draws a line through
    ''' the two points and sets the DAC to its zero crossing. It returns an empty string on success
    ''' or on an exception, and a message when the slope is 0, leaving the DAC at &amp;H800. Gain
    ''' and cutoff end at the SysParams defaults, not the values on entry. With grfData set, each
    ''' capture is plotted, and so is a final one.
    ''' </summary>
    Friend Function CalibrateDCOffsetCoarse(ByVal ReadTime As Single, Optional ByRef grfData As Gigasoft.ProEssentials.Pesgo = Nothing) As String

        'This tool calibrates the offset by measuring the ADC level at both ends of the offset DAC range
        Dim tot As Single
        Dim adccount As Int32
        Dim CalResult As String
        Dim Slope As Double, OffsetAddress As Double, AdcAddress(0 To 1) As Double, AdcResult(0 To 1) As Double
        Dim vadc As Integer

        Dim ADC_Vol() As Single = Nothing
        Dim TIME_Stamp() As Single = Nothing
        Dim stat_array(,) As Int32 = Nothing
        Dim intgot As Int32

        Try

            Dim offmin As Single
            Dim scalestep As Single

            Dim DoWITH_LFC As clsPopTest = PocketPopTest

            CalResult = ""

            With DoWITH_LFC

                .Cycles = 1
                .AmpQualify = True
                .ReadDuration = ReadTime
                .DelayDuration = 1
                .WriteDuration = 1                 '// None zero value must be used
                .NoWrite = True
                .Threshold = 0
                .DigitizePulse = True
                .AcquireDuringDelay = False
            End With

            Popcrn.GainSelect = clsPopcorn.POPGAINSEL.LOWGAIN
            LFCutoff = 2
            Popcrn.OperMode = clsPopcorn.POPOPERMODE.MULTIPLESHORTBURSTQUAL
            Synth.GenerateRunSeqNewTSafe(PocketPopTest)

            offmin = -1         'offset for minimum code
            scalestep = 1 / 512        '=0.001953125


            If grfData IsNot Nothing Then

                grfData.PeData.Subsets = 1
                grfData.PeData.Points = 1
                grfData.PeFunction.ReinitializeResetImage()

            End If

            Dac(DACSelEnum.offs) = 0

            Synth.RunSequence(DoWITH_LFC.Cycles)

            CurHdw.Hdelay(CInt(Synth.SequenceTime_uS + 1000))

            Popcrn.CaptureWaveformNew(TIME_Stamp, ADC_Vol, stat_array, intgot, -1, PocketPopTest)

            adccount = 0

            tot = 0

            ' Each sample v is mapped to (v+512)/512 - 1, so v = 0 gives 0 and v = 256 gives 0.5.
            ' The loop ends one short of UBound, so the last sample is not averaged.
            For vadc = 0 To UBound(ADC_Vol) - 1

                tot = tot + (ADC_Vol(vadc) + 512) * scalestep + offmin
                adccount = adccount + 1
            Next

            AdcAddress(0) = Dac(DACSelEnum.offs)
            AdcResult(0) = tot / adccount

            PocketPopTest.PlotResult(grfData, "DAC=0", TIME_Stamp, ADC_Vol)

            Dac(DACSelEnum.offs) = CType(&HFFF, Int16)

            Synth.RunSequence(DoWITH_LFC.Cycles)
            Hdelayus(Synth.SequenceTime_uS + 1000)

            Popcrn.CaptureWaveformNew(TIME_Stamp, ADC_Vol, stat_array, intgot, -1, PocketPopTest)

            adccount = 0
            tot = 0

            For vadc = 0 To UBound(ADC_Vol) - 1

                tot = tot + (ADC_Vol(vadc) + 512) * scalestep + offmin
                adccount = adccount + 1

            Next

            AdcAddress(1) = Dac(DACSelEnum.offs)
            AdcResult(1) = tot / adccount
            PocketPopTest.PlotResult(grfData, "DAC=FFF", TIME_Stamp, ADC_Vol)

            ' Line through (0, r0) and (4095, r1); the zero crossing is -intercept/slope. Readings
            ' -0.4 and +0.4 give slope 0.8/4095 and intercept -0.4, so the DAC gets 2047.5, which
            ' the Int16 conversion rounds to 2048.
            Slope = (AdcResult(1) - AdcResult(0)) / (AdcAddress(1) - AdcAddress(0))
            OffsetAddress = AdcResult(1) - (AdcAddress(1) * Slope)

            If Slope <> 0 Then
                Dac(DACSelEnum.offs) = -OffsetAddress / Slope

            Else
                Dac(DACSelEnum.offs) = &H800
                CalResult = "Could not calibrate dc offset. Slope = 0."

            End If

            If grfData IsNot Nothing Then
                Synth.RunSequence(DoWITH_LFC.Cycles)
                Hdelayus(Synth.SequenceTime_uS + 1000)

                Popcrn.CaptureWaveformNew(TIME_Stamp, ADC_Vol, stat_array, intgot, -1, PocketPopTest)
                PocketPopTest.PlotResult(grfData, "DAC=" & Dac(DACSelEnum.offs).ToString("X"), TIME_Stamp, ADC_Vol)
            End If

            DoWITH_LFC = Nothing

            Popcrn.GainSelect = SysParams.ACGain
            LFCutoff = SysParams.DefWADCLFCutoff

        Catch ex As Exception
            Call ExceptionHandler("CalibrateDCOffsetCoarse", ex, ErrModID)
            Return ""
        End Try
        CalibrateDCOffsetCoarse = CalResult

    End Function

    ''' <summary>
    ''' Refines the offset DAC at high gain by fitting a parabola to the squared unscaled RMS
    ''' against DAC code and moving to its minimum. Points start at the current code and step out
    ''' alternately above and below, by StepMultipler times 2, 4, 8 and so on. A failed stats
    ''' capture ends the sweep early. When RegressionQ reports an error, R is below 0.6 or the
    ''' quadratic coefficient is 0, the DAC goes to &amp;H800 with a message. Gain and cutoff end at
    ''' the SysParams defaults.
    ''' </summary>
    Friend Function CalibrateDCOffsetFine(ByVal ReadTimeuS As Single, ByVal StepMultipler As Int16, ByVal NumPoints As Int16, Optional ByRef grfData As Gigasoft.ProEssentials.Pesgo = Nothing) As String

        Dim CalResult As String = ""
        Dim DcOffset_A As Double
        Dim DcOffset_B As Double
        Dim DcOffset_C As Double
        Dim Rval As Double
        Dim fitResult As Int16
        Dim n0 As Short

        Dim ADC_Vol() As Single = Nothing
        Dim TIME_Stamp() As Single = Nothing
        Dim stat_array(,) As Int32 = Nothing
        Dim intgot As Int32
        Dim stoff As Int16
        Dim stat_array1(,) As Double = Nothing

        Dim scw As CStopWatchMM = New CStopWatchMM()

        Try

            scw.Reset()

            Dim DoWITH_LFC As clsPopTest = PocketPopTest

            With DoWITH_LFC

                .Cycles = 1
                .AmpQualify = True
                .ReadDuration = ReadTimeuS
                .DelayDuration = 10
                .WriteDuration = 50                 '// None zero value must be used
                .NoWrite = True
                .BiasOnDuringWrite = True

                .Frequency = 100
                .Field = 0
                .Threshold = 0
                Popcrn.AmpThreshold = 0
                .DigitizePulse = False
            End With
            CalResult = ""

            If grfData IsNot Nothing Then

                grfData.PeData.Subsets = 1
                grfData.PeData.Points = 1
                grfData.PeFunction.ReinitializeResetImage()
            End If

            Popcrn.OperMode = clsPopcorn.POPOPERMODE.SINGLELONGBURSTQUAL

            Synth.GenerateRunSeqNewTSafe(PocketPopTest)

            Popcrn.GainSelect = clsPopcorn.POPGAINSEL.HighGain
            Popcrn2.LFCutoff = 2

            stoff = Popcrn2.Dac(DACSelEnum.offs)     'returns the middle of the calibration routine

            Dim DCO_CoarseStep(0 To NumPoints) As Double
            Dim DC_CState_CoarseStep(0 To UBound(DCO_CoarseStep)) As Double
            n0 = 0

            Do

                If n0 = 0 Then                                         '//Determine zero point first to maintain baseline if 
                    Popcrn2.Dac(DACSelEnum.offs) = stoff                   '//offsets calc fail
                Else
                    ' The offset follows n0: 1 gives +2M, 2 gives -2M, 3 gives +4M, 4 gives -4M,
                    ' with M = StepMultipler. With code 2048 and M = 4 the codes are 2048, 2056,
                    ' 2040, 2064, 2032.
                    If ((n0 - 1) Mod 2) = 0 Then

                        Popcrn2.Dac(DACSelEnum.offs) = stoff + (StepMultipler * (2 ^ (1 + (n0 - 1) \ 2)))

                    Else : Popcrn2.Dac(DACSelEnum.offs) = stoff - (StepMultipler * (2 ^ (1 + (n0 - 1) \ 2)))

                    End If
                End If

                Synth.RunSequence(1)
                CurHdw.Hdelay(CInt(Synth.SequenceTime_uS + 1000))

                If grfData IsNot Nothing Then
                    Popcrn.CaptureWaveformNew(TIME_Stamp, ADC_Vol, stat_array, intgot, -1, PocketPopTest)
                    DoWITH_LFC.PlotResult(grfData, "DAC=" & Popcrn2.Dac(DACSelEnum.offs).ToString("X"), TIME_Stamp, ADC_Vol)
                End If

                ' Points are stored at indexes 1..n0 after n0 is incremented, and n0 is the count
                ' passed to RegressionQ.
                If Popcrn2.CaptureStats(stat_array1, True) Then

                    n0 = n0 + 1

                    DCO_CoarseStep(n0) = Popcrn2.Dac(DACSelEnum.offs)

                    'squared rms level
                    DC_CState_CoarseStep(n0) = stat_array1(0, 4) ^ 2

                Else : n0 = NumPoints

                End If

            Loop Until n0 >= NumPoints

            ' DcOffset_C is the coefficient used as the quadratic term below, and the vertex
            ' -B/(2C) is the code of minimum RMS. C = 0.5 and B = -2050 give 2050.
            regress.RegressionQ(DCO_CoarseStep, _
                                DC_CState_CoarseStep, _
                                n0, _
                                DcOffset_C, DcOffset_B, DcOffset_A, _
                                Rval, _
                                fitResult)

            If fitResult Then
                CalResult = "Could not calibrate dc offset. Errorcode =" & fitResult
            ElseIf Rval < 0.6 Then
                CalResult = "Could not calibrate dc offset. R=" & Rval
            ElseIf DcOffset_C = 0 Then
                CalResult = "Could not calibrate dc offset. A=0"
            Else
                CalResult = "" 'always save the final result
                'minimum of the fitted parabola
                Popcrn2.Dac(DACSelEnum.offs) = -DcOffset_B / (2 * DcOffset_C)
            End If

            ' Any failure message sends the DAC to mid-scale, so a rejected fit does not leave the
            ' last sweep code in place.
            If CalResult <> "" Then Popcrn2.Dac(DACSelEnum.offs) = &H800

            If grfData IsNot Nothing Then
                Synth.RunSequence(1)
                HPDelay((Synth.SequenceTime_uS * 0.000001F) + 0.001F)
                Popcrn.CaptureWaveformNew(TIME_Stamp, ADC_Vol, stat_array, intgot, -1, PocketPopTest)
                DoWITH_LFC.PlotResult(grfData, "Final", TIME_Stamp, ADC_Vol)
            End If

            DoWITH_LFC = Nothing
            Popcrn.GainSelect = SysParams.ACGain
            Popcrn2.LFCutoff = SysParams.DefWADCLFCutoff

        Catch ex As Exception
            Call ExceptionHandler("CalibrateDCOffsetFine", ex, ErrModID)
            Return ""
        End Try
        CalibrateDCOffsetFine = CalResult

    End Function

End Class
