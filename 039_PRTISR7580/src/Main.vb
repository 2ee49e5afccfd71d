''' <summary>
''' Collects the program's shared state and hardware description in one module: public fields
''' reachable from anywhere in the project, serial-interface constants, a routine that fills the
''' scope pin tables, and a register map written as enums. Each RegXX enum pairs an addr member, the
''' register's address, with bit masks for the fields inside that register's 8-bit value, so callers
''' pass addr when addressing the part and apply the masks with And, Or and shifts to read or change
''' one field. InitPinArray fills lists owned by the caller, and the module's fields keep their
''' values for the life of the application.
''' </summary>
Module Main
#Region "Modul Variables"
    ''' <summary>
    ''' Declared without New, so it holds Nothing until assigned, and any member access before then
    ''' raises a NullReferenceException.
    ''' </summary>
    Public Pr As Preamp
    ''' <summary>
    ''' These three are created with New when the module initializes, so one shared instance of each
    ''' exists from the module's first use.
    ''' </summary>
    Public PRExt As New PreampBaseNET.clsPrTemplate
    Public IntrfExt As New PreampBaseNET.clsGenericIO
    Public gTimer As New PreampBaseNET.clsStopWatch
    ''' <summary>
    ''' Typed as Object, so member calls on these two are resolved at run time, and a misspelled
    ''' member fails only when that line executes.
    ''' </summary>
    Public qst As Object
    Public Hdw As Object
#End Region

#Region "Hardware Specific Constants for the TI Cheetah Preamp"
    ''' <summary>
    ''' Several constants share values: RDFAULT, PRWR, PREAMPCSLOW and BHVEN are all 0, and WRFAULT,
    ''' PRRD, SERDEVICEHSA and FLTEN are all 1, so only the argument position a constant is passed
    ''' to tells them apart.
    ''' </summary>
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

    ''' <summary>
    ''' Plain fields rather than constants: they start at 0.0 and hold whatever was last assigned.
    ''' </summary>
    Public V1Volt As Single
    Public V2Volt As Single
    Public V4Volt As Single

    ''' <summary>
    ''' Written in decimal but evenly spaced in hex: 128, 144, 160 and 176 are &amp;H80, &amp;H90,
    ''' &amp;HA0 and &amp;HB0, so only the high nibble differs.
    ''' </summary>
    Public Const VRSET1 As Integer = 128
    Public Const VRSET2 As Integer = 144
    Public Const HSACNTRLREGWRT As Integer = 160
    Public Const HSASTATREGRD As Integer = 176
    ''' <summary>
    ''' HSARW through HSAWRENA each occupy one distinct bit of a byte, so a control byte is built by
    ''' Or-ing them; for example HSASERENA Or HSASERCLK gives 8 Or 4 = &amp;HC.
    ''' </summary>
    Public Const HSARW As Integer = 1
    Public Const HSASERDATAWRT As Integer = 2
    Public Const HSASERCLK As Integer = 4
    Public Const HSASERENA As Integer = 8
    Public Const HSAHS2 As Integer = &H10
    Public Const HSABIASENABLE As Integer = &H20
    Public Const HSAHS3 As Integer = &H40
    Public Const HSAWRENA As Integer = &H80
    ''' <summary>
    ''' Has the same value as HSAHS2, so a test with And &amp;H10 cannot tell the two apart by
    ''' value.
    ''' </summary>
    Public Const HSASERDATARD As Integer = &H10


#End Region


    ''' <summary>
    ''' Shows one modal message box and returns only after the user clicks OK. The message is the
    ''' function name in brackets followed by the exception message and stack trace, and the box
    ''' title is ex.Source. For FuncName "ReadReg" the text begins "[ReadReg] ".
    ''' </summary>
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        MsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ex.Source)
    End Sub

    ''' <summary>
    ''' The lists are cleared and then rebuilt, so the caller's lists are modified in place and
    ''' repeated calls leave exactly one copy of each entry. Passing Nothing for either list fails
    ''' at Clear.
    ''' </summary>
    Public Sub InitPinArray(ByRef PinArray As List(Of PreampBaseNET.PinArrayItem), ByRef PinExceptArray As List(Of PreampBaseNET.PinArrayExceptItem))
        ' Clearing first is what stops a second call from appending duplicate pins after the first
        ' call's entries.
        PinArray.Clear()
        PinExceptArray.Clear()

        ' Scope Name : Pin-Name : Max Value Limit
        PinArray.Add(New PreampBaseNET.PinArrayItem(18, "RDy", 5000))
        ' Entries are appended in code order, so the list order is the order written here, with
        ' RDy first.
        PinArray.Add(New PreampBaseNET.PinArrayItem(17, "RDx", 5000))
        PinArray.Add(New PreampBaseNET.PinArrayItem(19, "VCC", 0))
        PinArray.Add(New PreampBaseNET.PinArrayItem(23, "VEE", 0))

        PinArray.Add(New PreampBaseNET.PinArrayItem(30, "FLT", 5000))



        PinArray.Add(New PreampBaseNET.PinArrayItem(7, "SDAT", 0))
        PinArray.Add(New PreampBaseNET.PinArrayItem(25, "SCLK", 5000))
        PinArray.Add(New PreampBaseNET.PinArrayItem(26, "SDEN", 5000))
        PinArray.Add(New PreampBaseNET.PinArrayItem(28, "RNW", 5000))
        PinArray.Add(New PreampBaseNET.PinArrayItem(2, "WDX", 5000))
        PinArray.Add(New PreampBaseNET.PinArrayItem(1, "WDY", 5000))

        PinArray.Add(New PreampBaseNET.PinArrayItem(27, "MODE", 0))

        PinArray.Add(New PreampBaseNET.PinArrayItem(13, "Therm", 500))

        PinArray.Add(New PreampBaseNET.PinArrayItem(5, "AOUT", 0))
        PinArray.Add(New PreampBaseNET.PinArrayItem(4, "BOUT", 0))

        PinArray.Add(New PreampBaseNET.PinArrayItem(31, "DSA", 0))

        ' Scope Name #1 : Scope Name #2 : Value    increasing = 1   decreasing = 0
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WDX", "WDY", 0))
        ' The names reuse the Pin-Name strings added above, spelled identically, including the
        ' mixed case of RDy and RDx, so a pin renamed in one list should be renamed in the other.
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("AOUT", "BOUT", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("RDy", "RDx", 0))




    End Sub


#Region "Hardware Specific Enumeration for the TI Cheetah Preamp - automated reg code."
    ''' <summary>
    ''' Consecutive values from 0 to 4, so numeric comparisons between versions follow the
    ''' declaration order.
    ''' </summary>
    Public Enum HardwareVersionEnum
        HVer2001 = 0
        HVer2001Plus = 1
        HVer2002 = 2
        HVer2002USB = 3
        HVer2002USB2 = 4
    End Enum

    ''' <summary>
    ''' Each member is a distinct power of two, so a capability set is stored as an Or of members
    ''' and tested with And. For example, CRNTSNS Or HASBEPIN = &amp;H11, and (x And FLTSEPARATE)
    ''' &lt;&gt; 0 tests one bit. Without a Flags attribute, ToString on a combined value returns
    ''' the number rather than the names.
    ''' </summary>
    Public Enum Features
        CRNTSNS = &H1
        ESDENAB = &H2
        FLTSEPARATE = &H4
        HASBEBIT = &H8
        HASBEPIN = &H10
        ACBIASCAP = &H20
    End Enum

#Region "Reg0"
    ''' <summary>
    ''' In every register enum, addr is the register address and the other members are masks over
    ''' the register's byte. A mask of &amp;HFF, as here, spans all eight bits.
    ''' </summary>
    Public Enum Reg0
        addr = &H0
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "Reg1"
    ''' <summary>
    ''' The enums are ordered by name as text (Reg1, Reg10 through Reg1F, then Reg2), not by
    ''' address, so a register is easiest to find by its addr value.
    ''' </summary>
    Public Enum Reg1
        addr = &H1
        TI_RSVD = &H3
    End Enum
#End Region
#Region "Reg10"
    ''' <summary>
    ''' To read a field, And the register byte with its mask, then shift right past the mask's low
    ''' zero bits. For example, &amp;HB5 And Gen (&amp;HE0) = &amp;HA0, and shifting right by 5
    ''' gives 5.
    ''' </summary>
    Public Enum Reg10
        addr = &H10
        Gen = &HE0
        Rev = &H18
        Chnl = &H6
        Vend = &H1
    End Enum
#End Region
#Region "Reg11"
    ''' <summary>
    ''' The four masks &amp;HE0, &amp;H10, &amp;H8 and &amp;H7 together cover the whole byte with no
    ''' overlap. GAIN and HSel are each 3-bit fields holding 0 to 7.
    ''' </summary>
    Public Enum Reg11
        addr = &H11
        GAIN = &HE0
        PassThrough = &H10
        CS = &H8
        HSel = &H7
    End Enum
#End Region
#Region "Reg12"
    Public Enum Reg12
        addr = &H12
        TIOPEN = &H80
        IWDAC0 = &H40
        IWDAC = &H3F
    End Enum
#End Region
#Region "Reg13"
    Public Enum Reg13
        ''' <summary>
        ''' The register is split into two nibbles. To write OSA without disturbing OSD, keep the
        ''' other bits and Or in the new value: for old value &amp;H5A and new OSA 3, (&amp;H5A And
        ''' &amp;HF0) Or 3 = &amp;H53.
        ''' </summary>
        addr = &H13
        OSD = &HF0
        OSA = &HF
    End Enum
#End Region
#Region "Reg14"
    ''' <summary>
    ''' LFP spans bits 6-5, BW spans bits 4-3 and RdZin spans bits 2-0, so their values are shifted
    ''' by 5, 3 and 0 respectively.
    ''' </summary>
    Public Enum Reg14
        addr = &H14
        RBST = &H80
        LFP = &H60
        BW = &H18
        RdZin = &H7
    End Enum
#End Region
#Region "Reg15"
    Public Enum Reg15
        ''' <summary>
        ''' One field fills the whole register, so the field value is the raw byte, from 0 to 255.
        ''' </summary>
        addr = &H15
        MRBias = &HFF
    End Enum
#End Region
#Region "Reg16"
    ''' <summary>
    ''' DeGaussTime (bits 5-4) and DeGaussFreq (bits 3-1) sit above the single DeGaussEn bit. A
    ''' frequency value f is placed with (f &lt;&lt; 1) And &amp;HE, so f = 5 gives &amp;HA.
    ''' </summary>
    Public Enum Reg16
        addr = &H16
        DegaussW2RDly = &H80
        ACErase = &H40
        DeGaussTime = &H30
        DeGaussFreq = &HE
        DeGaussEn = &H1
    End Enum
#End Region
#Region "Reg17"
    Public Enum Reg17
        addr = &H17
        LP_RD_PM1 = &H80
        PM0 = &H40
        DFH_En = &H20
        IBIAS = &H10
        DigOn = &H8
        TI_OPEN = &H6
        XSLP = &H1
    End Enum
#End Region
#Region "Reg18"
    ''' <summary>
    ''' Reg1A repeats this bit layout one for one, so each Reg18 mask and its M-prefixed counterpart
    ''' in Reg1A select the same bit position.
    ''' </summary>
    Public Enum Reg18
        addr = &H18
        Temp = &H80
        LowFreq = &H40
        WrOpSht = &H20
        HDIOpen = &H10
        DFH = &H8
        MROpen = &H4
        Supply = &H2
        DigSeq = &H1
    End Enum
#End Region
#Region "Reg19"
    Public Enum Reg19
        addr = &H19
        HDICNT = &HFF
    End Enum
#End Region
#Region "Reg1A"
    Public Enum Reg1A
        addr = &H1A
        MTemp = &H80
        MLowFreq = &H40
        MWrOpSht = &H20
        MHDIOpen = &H10
        M_DFH = &H8
        MMROpen = &H4
        MSupply = &H2
        MDigSeq = &H1
    End Enum
#End Region
#Region "Reg1B"
    Public Enum Reg1B
        addr = &H1B
        ADC = &HFF
    End Enum
#End Region
#Region "Reg1C"
    Public Enum Reg1C
        addr = &H1C
        RHt = &HFF
    End Enum
#End Region
#Region "Reg1D"
    Public Enum Reg1D
        addr = &H1D
        WHt = &HFF
    End Enum
#End Region
#Region "Reg1E"
    Public Enum Reg1E
        addr = &H1E
        SBW1 = &H80
        VEE_SIF_R = &H40
        WrtFallTime = &H18
        WrtRiseTime = &H6
        DFHPowerMode = &H1
    End Enum
#End Region
#Region "Reg1F"
    Public Enum Reg1F
        addr = &H1F
        ''' <summary>
        ''' MUX is a 5-bit field (0 to 31) in the low bits, so it needs no shift.
        ''' </summary>
        SDATA_2p5 = &H80
        AMUX_FLT = &H40
        DMUX = &H20
        MUX = &H1F
    End Enum
#End Region
#Region "Reg2"
    Public Enum Reg2
        addr = &H2
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "Reg20"
    Public Enum Reg20
        addr = &H20
        SBW_IO_EN_PASS_THRU = &H80
        SBW_IO_EN_NOM = &H40
        RD_SBW = &H10
        SBW_RXW = &H8
        Servo_DFH_EN = &H4
        SBW0 = &H2
        Fab_ID = &H1
    End Enum
#End Region
#Region "Reg21"
    Public Enum Reg21
        addr = &H21
        TI_RSVD = &HC0
        SBWH = &H3F
    End Enum
#End Region
#Region "Reg22"
    ''' <summary>
    ''' HDIRDR occupies the low six bits, holding 0 to 63, below two single-bit enables.
    ''' </summary>
    Public Enum Reg22
        addr = &H22
        HDIFltEn = &H80
        HDICntEn = &H40
        HDIRDR = &H3F
    End Enum
#End Region
#Region "Reg23"
    Public Enum Reg23
        addr = &H23
        TI_OPEN = &HC0
        HDIHPF = &H38
        HDILPF = &H7
    End Enum
#End Region
#Region "Reg24"
    Public Enum Reg24
        addr = &H24
        HDICntClear = &H80
        HDIBIAS = &H40
        DIS_IN_WR = &H20
        HDIACEN = &H10
        HDI_THDAC63 = &HF
    End Enum
#End Region
#Region "Reg25"
    Public Enum Reg25
        addr = &H25
        TI_OPEN = &H80
        HDISHS = &H70
        HDIENSBW = &H8
        HDIGain = &H7
    End Enum
#End Region
#Region "Reg26"
    Public Enum Reg26
        addr = &H26
        CNTR_TH = &HFF
    End Enum
#End Region
#Region "Reg27"
    ''' <summary>
    ''' DC_GAIN spans bits 4-2. For a byte of &amp;H14, &amp;H14 And &amp;H1C = &amp;H14, and
    ''' shifting right by 2 gives a gain field of 5.
    ''' </summary>
    Public Enum Reg27
        addr = &H27
        HDIRDR6 = &H80
        HDI_THDAC_RNG = &H40
        HDIGAINRNG = &H20
        DC_GAIN = &H1C
        SDCCD_GAIN_RED_1P8 = &H2
        DC_EN = &H1
    End Enum
#End Region
#Region "Reg28"
    Public Enum Reg28
        addr = &H28
        TI_OPEN = &HFF
    End Enum
#End Region
#Region "Reg29"
    Public Enum Reg29
        addr = &H29
        TI_OPEN = &HFF
    End Enum
#End Region
#Region "Reg2A"
    Public Enum Reg2A
        addr = &H2A
        TI_OPEN = &HC3
        HDI_NEG_FLT_DIS = &H40
        HDI_POS_FLT_DIS = &H10
        HDI_to_RDXY = &H8
        HDI_OS_EN = &H4
    End Enum
#End Region
#Region "Reg2B"
    Public Enum Reg2B
        addr = &H2B
        EnChirpDegauss = &H80
        DFHOffsetEn = &H40
        DFHOffset_SELECT = &H20
        WrtRiseTime2 = &H10
        DFH_Off_HD_Sw = &H8
        DC_LPF = &H7
    End Enum
#End Region
#Region "Reg2C"
    ''' <summary>
    ''' MASK_TIME_BIT is a 2-bit field in the top bits, read by shifting right 6 after masking with
    ''' &amp;HC0.
    ''' </summary>
    Public Enum Reg2C
        addr = &H2C
        MASK_TIME_BIT = &HC0
        WD_RSVD = &H30
        TI_OPEN = &HF
    End Enum
#End Region
#Region "Reg2D"
    Public Enum Reg2D
        addr = &H2D
        DCDAC = &HFF
    End Enum
#End Region
#Region "Reg2E"
    Public Enum Reg2E
        addr = &H2E
        TI_OPEN = &HD8
        HDI_FMSK = &H20
        HDI_THDAC20 = &H7
    End Enum
#End Region
#Region "Reg2F"
    Public Enum Reg2F
        addr = &H2F
        TI_OPEN = &HFA
        sDCCD_CANCEL_RNG_1P8 = &H4
    End Enum
#End Region
#Region "Reg3"
    Public Enum Reg3
        addr = &H3
        TI_RSVD = &H3
    End Enum
#End Region
#Region "Reg30"
    Public Enum Reg30
        addr = &H30
        TI_OPEN = &HFF
    End Enum
#End Region
#Region "Reg31"
    Public Enum Reg31
        addr = &H31
        TI_OPEN = &HFF
    End Enum
#End Region
#Region "Reg32"
    Public Enum Reg32
        addr = &H32
        TI_OPEN = &HFF
    End Enum
#End Region
#Region "Reg33"
    Public Enum Reg33
        addr = &H33
        TI_OPEN = &HFF
    End Enum
#End Region
#Region "Reg34"
    Public Enum Reg34
        addr = &H34
        TI_OPEN = &HFF
    End Enum
#End Region
#Region "Reg35"
    Public Enum Reg35
        addr = &H35
        TI_OPEN = &HFC
    End Enum
#End Region
#Region "Reg36"
    ''' <summary>
    ''' Enums that hold only addr give a register address with no field masks, so any code using
    ''' them works on the whole byte.
    ''' </summary>
    Public Enum Reg36
        addr = &H36
    End Enum
#End Region
#Region "Reg37"
    Public Enum Reg37
        addr = &H37
    End Enum
#End Region
#Region "Reg38"
    Public Enum Reg38
        addr = &H38
    End Enum
#End Region
#Region "Reg39"
    Public Enum Reg39
        addr = &H39
    End Enum
#End Region
#Region "Reg3A"
    Public Enum Reg3A
        addr = &H3A
    End Enum
#End Region
#Region "Reg3B"
    Public Enum Reg3B
        addr = &H3B
    End Enum
#End Region
#Region "Reg3C"
    Public Enum Reg3C
        addr = &H3C
    End Enum
#End Region
#Region "Reg3D"
    Public Enum Reg3D
        addr = &H3D
    End Enum
#End Region
#Region "Reg3E"
    Public Enum Reg3E
        addr = &H3E
    End Enum
#End Region
#Region "Reg3F"
    Public Enum Reg3F
        addr = &H3F
    End Enum
#End Region
#Region "Reg4"
    Public Enum Reg4
        addr = &H4
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "Reg40"
    ''' <summary>
    ''' Reg40 through Reg45 hold one byte each for indices 0 to 5 at consecutive addresses, so index
    ''' n is at &amp;H40 + n; for example, n = 3 gives &amp;H43, which is Reg43.addr.
    ''' </summary>
    Public Enum Reg40
        addr = &H40
        IDFH_H0 = &HFF
    End Enum
#End Region
#Region "Reg41"
    Public Enum Reg41
        addr = &H41
        IDFH_H1 = &HFF
    End Enum
#End Region
#Region "Reg42"
    Public Enum Reg42
        addr = &H42
        IDFH_H2 = &HFF
    End Enum
#End Region
#Region "Reg43"
    Public Enum Reg43
        addr = &H43
        IDFH_H3 = &HFF
    End Enum
#End Region
#Region "Reg44"
    Public Enum Reg44
        addr = &H44
        IDFH_H4 = &HFF
    End Enum
#End Region
#Region "Reg45"
    Public Enum Reg45
        addr = &H45
        IDFH_H5 = &HFF
    End Enum
#End Region
#Region "Reg46"
    Public Enum Reg46
        addr = &H46
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "Reg47"
    Public Enum Reg47
        addr = &H47
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "Reg48"
    ''' <summary>
    ''' Reg48 through Reg4D share one layout, a single bit at &amp;H40 and a 6-bit field at
    ''' &amp;H3F, at addresses &amp;H48 + n for index n.
    ''' </summary>
    Public Enum Reg48
        addr = &H48
        AIW_H0_b0 = &H40
        AIW_H0_b61 = &H3F
    End Enum
#End Region
#Region "Reg49"
    Public Enum Reg49
        addr = &H49
        AIW_H1_b0 = &H40
        AIW_H1_b61 = &H3F
    End Enum
#End Region
#Region "Reg4A"
    Public Enum Reg4A
        addr = &H4A
        AIW_H2_b0 = &H40
        AIW_H2_b61 = &H3F
    End Enum
#End Region
#Region "Reg4B"
    Public Enum Reg4B
        addr = &H4B
        AIW_H3_b0 = &H40
        AIW_H3_b61 = &H3F
    End Enum
#End Region
#Region "Reg4C"
    Public Enum Reg4C
        addr = &H4C
        AIW_H4_b0 = &H40
        AIW_H4_b61 = &H3F
    End Enum
#End Region
#Region "Reg4D"
    Public Enum Reg4D
        addr = &H4D
        AIW_H5_b0 = &H40
        AIW_H5_b61 = &H3F
    End Enum
#End Region
#Region "Reg4E"
    Public Enum Reg4E
        addr = &H4E
        TI_RSVD = &H7F
    End Enum
#End Region
#Region "Reg4F"
    Public Enum Reg4F
        addr = &H4F
        TI_RSVD = &H7F
    End Enum
#End Region
#Region "Reg5"
    Public Enum Reg5
        addr = &H5
        TI_RSVD = &H3
    End Enum
#End Region
#Region "Reg50"
    Public Enum Reg50
        addr = &H50
        REV_ID_FUSE_STATUS = &H80
        FUSE_VID = &H7
    End Enum
#End Region
#Region "Reg51"
    Public Enum Reg51
        addr = &H51
        WR_LP_DUR = &H80
        FREE = &H57
        WR_LP_ZO = &H20
        SLEW_IWHI_OSLO = &H8
    End Enum
#End Region
#Region "Reg52"
    Public Enum Reg52
        addr = &H52
        TI_RSVD = &H80
        DGF3 = &H40
        ChirP_PROG = &H38
        DCDGPOL = &H4
        DCDGEN = &H2
        DG_OS_DIS = &H1
    End Enum
#End Region
#Region "Reg53"
    ''' <summary>
    ''' Uses the same split as Reg48, a separate &amp;H40 bit above a 6-bit field in the low bits.
    ''' </summary>
    Public Enum Reg53
        addr = &H53
        sSERVO_FORCE_DIS_1P8 = &H80
        sIWDGDAC0 = &H40
        sIWDGDAC61 = &H3F
    End Enum
#End Region
#Region "Reg54"
    Public Enum Reg54
        addr = &H54
        sDIS_ZO_OSCOMP_1P8 = &H80
        sIWOFFSET = &H60
        TI_RSVD = &H10
        sIOSDAC0 = &HE
        IWOSADG_EN = &H1
    End Enum
#End Region
#Region "Reg55"
    Public Enum Reg55
        addr = &H55
        FREE = &H40
        OSD_RNG = &H20
        OS_UP = &H10
        FASTR2W = &H8
        OSD4 = &H4
        sINV_WDPN_1P8 = &H2
        sWBHV_FORCE_DIS_1P8 = &H1
    End Enum
#End Region
#Region "Reg56"
    ''' <summary>
    ''' A 7-bit field in the low bits, holding 0 to 127.
    ''' </summary>
    Public Enum Reg56
        addr = &H56
        sIOSDGDAC = &H7F
    End Enum
#End Region
#Region "Reg57"
    Public Enum Reg57
        addr = &H57
        sOS_ASYM_POL_1P8 = &H40
        sIW_ASYM_POL_1P8 = &H20
        sASYM_EN_1P8 = &H10
        FREE = &HC0
        sUNIPOLAR_POL_1P8 = &H2
        sUNIPOLAR_EN_1P8 = &H1
    End Enum
#End Region
#Region "Reg58"
    ''' <summary>
    ''' Two 4-bit fields. sOSASYM is read with (v And &amp;HF0) &gt;&gt; 4, and sIWASYM is read with
    ''' v And &amp;HF.
    ''' </summary>
    Public Enum Reg58
        addr = &H58
        sOSASYM = &HF0
        sIWASYM = &HF
    End Enum
#End Region
#Region "Reg59"
    ''' <summary>
    ''' sDGT32 spans bits 2-1. For a byte of &amp;H0C, &amp;H0C And &amp;H6 = &amp;H4, and shifting
    ''' right by 1 gives 2.
    ''' </summary>
    Public Enum Reg59
        addr = &H59
        TI_RSVD = &H40
        sDG_FDIV_TEST_1P8 = &H20
        sDG_LINEAR_1P8 = &H8
        sDGT32 = &H6
    End Enum
#End Region
#Region "Reg5A"
    Public Enum Reg5A
        addr = &H5A
        sPP = &HE0
        WR_FALL2 = &H10
        FREE = &H8
        WRT_Zo = &H7
    End Enum
#End Region
#Region "Reg5B"
    Public Enum Reg5B
        addr = &H5B
        FREE = &H80
        sCM_TO_GND_1P8 = &H40
        TI_RSVD = &H3F
    End Enum
#End Region
#Region "Reg5C"
    Public Enum Reg5C
        addr = &H5C
    End Enum
#End Region
#Region "Reg5D"
    Public Enum Reg5D
        addr = &H5D
    End Enum
#End Region
#Region "Reg5E"
    Public Enum Reg5E
        addr = &H5E
    End Enum
#End Region
#Region "Reg5F"
    Public Enum Reg5F
        addr = &H5F
    End Enum
#End Region
#Region "Reg6"
    Public Enum Reg6
        addr = &H6
    End Enum
#End Region
#Region "Reg60"
    Public Enum Reg60
        addr = &H60
    End Enum
#End Region
#Region "Reg61"
    Public Enum Reg61
        addr = &H61
    End Enum
#End Region
#Region "Reg62"
    Public Enum Reg62
        addr = &H62
    End Enum
#End Region
#Region "Reg63"
    Public Enum Reg63
        addr = &H63
    End Enum
#End Region
#Region "Reg64"
    Public Enum Reg64
        addr = &H64
    End Enum
#End Region
#Region "Reg65"
    Public Enum Reg65
        addr = &H65
    End Enum
#End Region
#Region "Reg66"
    Public Enum Reg66
        addr = &H66
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "Reg67"
    Public Enum Reg67
        addr = &H67
        TI_RSVD = &HA3
        FREE = &H40
        sRDOC_EN_1P8 = &H10
        sRDOC_LFP = &HC
    End Enum
#End Region
#Region "Reg68"
    ''' <summary>
    ''' sRDEF is a 6-bit field, 0 to 63, below two single-bit controls.
    ''' </summary>
    Public Enum Reg68
        addr = &H68
        NO_BIAS_MODE = &H80
        FREE = &H40
        sRDEF = &H3F
    End Enum
#End Region
#Region "Reg69"
    Public Enum Reg69
        addr = &H69
        IMR_RNG1 = &H80
        TI_RSVD = &H40
        HFZ1 = &H20
        LFP3 = &H10
        LFP2 = &H8
        XBW0 = &H4
        MSB_2dB = &H2
        STEP_EN_2dB = &H1
    End Enum
#End Region
#Region "Reg6A"
    Public Enum Reg6A
        addr = &H6A
        TI_RSVD = &H3C
        RD_PSTRBUF_GBIT = &H3
    End Enum
#End Region
#Region "Reg6B"
    Public Enum Reg6B
        addr = &H6B
        FREE = &H80
        sEXTMODE_EN_1P8 = &H40
        sHTRNG_1P8 = &H20
        TI_RSVD = &H1F
    End Enum
#End Region
#Region "Reg6C"
    Public Enum Reg6C
        addr = &H6C
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "Reg6D"
    Public Enum Reg6D
        addr = &H6D
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "Reg6E"
    Public Enum Reg6E
        addr = &H6E
        dHTSRC = &H7
    End Enum
#End Region
#Region "Reg6F"
    Public Enum Reg6F
        addr = &H6F
        DFH_W2R_HBT2 = &H8
        HBT = &H6
        TI_RSVD = &H1
    End Enum
#End Region
#Region "Reg7"
    Public Enum Reg7
        addr = &H7
        TI_RSVD = &HF0
    End Enum
#End Region
#Region "Reg70"
    Public Enum Reg70
        addr = &H70
        TEMPFLT_TH = &H7
    End Enum
#End Region
#Region "Reg71"
    Public Enum Reg71
        addr = &H71
        TI_RSVD = &H90
        dIVC_MASTER_EN_1P8 = &H40
        ECS_BFR_FLTR = &H20
        HDITAHYS = &HC
        HDILPF3 = &H2
        HDIHPF3 = &H1
    End Enum
#End Region
#Region "Reg72"
    Public Enum Reg72
        addr = &H72
        TI_RSVD = &H89
        FREE = &H50
        sDCCD_LPF_BYP_1P8 = &H2
        DCDAC = &H6
    End Enum
#End Region
#Region "Reg73"
    ''' <summary>
    ''' sIVC_DAC spans bits 6-1 between two single-bit enables, so its value is (v And &amp;H7E)
    ''' &gt;&gt; 1.
    ''' </summary>
    Public Enum Reg73
        addr = &H73
        ECS_SQRCV_EN = &H80
        sIVC_DAC = &H7E
        ECS_OFFSET_DET_EN = &H1
    End Enum
#End Region
#Region "Reg74"
    ''' <summary>
    ''' ECS_W2R_R2W_DAC spans bits 4-3 and HDI_DIV spans bits 1-0, with single bits at &amp;H20 and
    ''' &amp;H4.
    ''' </summary>
    Public Enum Reg74
        addr = &H74
        TI_RSVD = &H80
        FREE = &H40
        ECS_W2R_R2W_X2 = &H20
        ECS_W2R_R2W_DAC = &H18
        ECS_CLAMP_ENB = &H4
        HDI_DIV = &H3
    End Enum
#End Region
#Region "Reg75"
    ''' <summary>
    ''' ECS_THDAC takes the low seven bits, holding 0 to 127, and the top bit is a separate enable.
    ''' </summary>
    Public Enum Reg75
        addr = &H75
        ECS_DUAL_THD_EN = &H80
        ECS_THDAC = &H7F
    End Enum
#End Region
#Region "Reg76"
    Public Enum Reg76
        addr = &H76
        FLTPOL = &H80
        TI_RSVD = &H2C
        RSETMONI_AMUX_EN = &H2
        CFUSEMONI_AMUX_EN = &H1
    End Enum
#End Region
#Region "Reg77"
    Public Enum Reg77
        addr = &H77
        FREE = &H80
        MEAS5 = &H40
        TIDFT = &H20
        sVIO_3P2_SEL_EN_1P8 = &H10
        SDATA_SRC = &HC
        MASTER_PSTR_BUF_EN = &H1
    End Enum
#End Region
#Region "Reg78"
    Public Enum Reg78
        addr = &H78
        WFCTLZ = &H80
        RFCTLZ = &H40
        DFHCTLZ = &H20
        HDICTLZ = &H10
        TI_RSVD = &H3
    End Enum
#End Region
#Region "Reg79"
    Public Enum Reg79
        addr = &H79
    End Enum
#End Region
#Region "Reg7A"
    ''' <summary>
    ''' For a byte of &amp;H2A, VCC_FLT_LVL is (&amp;H2A And &amp;H38) &gt;&gt; 3 = 5 and
    ''' VEE_FLT_LVL is &amp;H2A And &amp;H7 = 2.
    ''' </summary>
    Public Enum Reg7A
        addr = &H7A
        TI_RSVD = &H40
        VCC_FLT_LVL = &H38
        VEE_FLT_LVL = &H7
    End Enum
#End Region
#Region "Reg7B"
    Public Enum Reg7B
        addr = &H7B
    End Enum
#End Region
#Region "Reg7C"
    Public Enum Reg7C
        addr = &H7C
        ADC10 = &H3
    End Enum
#End Region
#Region "Reg7D"
    Public Enum Reg7D
        addr = &H7D
    End Enum
#End Region
#Region "Reg7E"
    Public Enum Reg7E
        addr = &H7E
    End Enum
#End Region
#Region "Reg7F"
    Public Enum Reg7F
        addr = &H7F
    End Enum
#End Region
#Region "Reg8"
    Public Enum Reg8
        addr = &H8
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "Reg9"
    Public Enum Reg9
        addr = &H9
        TI_RSVD = &HFF
    End Enum
#End Region
#Region "RegA"
    Public Enum RegA
        addr = &HA
        TI_RSVD = &HEB
    End Enum
#End Region
#Region "RegB"
    Public Enum RegB
        addr = &HB
        TI_RSVD = &HC0
        GOOD_DIE = &H1
    End Enum
#End Region
#Region "RegC"
    Public Enum RegC
        addr = &HC
        FUSE_RDBK = &HFF
    End Enum
#End Region
#Region "RegD"
    Public Enum RegD
        addr = &HD
        TrmBits = &HFF
    End Enum
#End Region
#Region "RegE"
    ''' <summary>
    ''' TRMMux spans bits 6-4 (shift right 4), and CFUSE_EN is a 2-bit field in bits 1-0.
    ''' </summary>
    Public Enum RegE
        addr = &HE
        Trim_EN = &H80
        TRMMux = &H70
        CFUSE_EN = &H3
    End Enum
#End Region
#Region "RegF"
    Public Enum RegF
        addr = &HF
        SIF_Reset = &H80
        WRFLTCTR = &H40
        FTEST = &H8
        Zap_EN = &H6
        BWTEST = &H2
    End Enum
#End Region
#End Region

#Region "Software ENUMS"
    ''' <summary>
    ''' Values run from 0 to 5 without gaps, and a newly declared variable of this type starts at
    ''' estart because enum variables default to 0.
    ''' </summary>
    Public Enum eI2C
        estart = 0
        eAcknowledge = 1
        estop = 2
        ereset = 3
        eAckSensor = 4
        eNAckSensor = 5
    End Enum

    ''' <summary>
    ''' A new variable of this type defaults to off, because enum variables start at 0.
    ''' </summary>
    Public Enum SoftBECtrl
        off = 0
        BiasOff = 1
        biason = 2
    End Enum
#End Region
End Module
