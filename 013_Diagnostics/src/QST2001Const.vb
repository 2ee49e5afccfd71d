' Holds shared constants, enums and a few module-level variables: register bit masks, mux field
' codes, DAC ranges and step counts, and index numbers for calibration fields. Most values are of
' two kinds. One kind is single-bit flags that are powers of two, so several can share one word.
' The other is small sequential numbers used as indices or mode selectors. The module runs no
' code; LastOp, ResetCS, VoltRegSnsOffs, SampleCount and DelayCount only hold state for code that
' reads and writes them.
Imports System
Imports Quasi97
Imports PreampBaseNET
Module QST2001Const
    Public LastOp As Short
    Public ResetCS As Short
    ''' <summary>
    ''' New Double(4) sets the upper bound to 4, so the array has five elements, indices 0 through
    ''' 4.
    ''' </summary>
    Public VoltRegSnsOffs() As Double = New Double(4) {}
    ''' <summary>
    ''' Flags from HSARW to WRTDATENA each take one bit, &amp;H1 to &amp;H8000. Grouped masks are
    ''' the Or of their single bits, e.g. RELAY123 = &amp;H7 = RELAY1 Or RELAY2 Or RELAY3 and
    ''' RELAY67 = &amp;H60. VOLTREGDATA (&amp;HFF) and VOLTREGAB (&amp;H100) split a word into its
    ''' low byte and the bit just above it.
    ''' </summary>
    Public Const IOCLOCK As Integer = 10000000, MRLOADRES As Short = 1000, CRNTSNS As Integer = &H1, _
    ESDENAB As Integer = &H2, OFFSETDACMAX As Short = 5, OFFSETDACSTEPS As Short = 4096, _
    OFFSETDACGAIN As Short = 2, EXTDACMAX As Short = 5, EXTDACSTEPS As Short = 4096, _
    EXTDACAGAIN As Short = 2, EXTDACBGAIN As Short = 1, SUMMINGJUNCTIONGAIN As Double = 0.5, VOLTREGDACMAX As Short = 10, _
    VOLTREGDACSTEPS As Short = 256, VOLTREGDAC1 As Short = 1, _
    VOLTREGDAC2 As Short = 2, VOLTREGDAC3 As Short = 3, VOLTREGDAC4 As Short = 4, _
    VOLTREGCURRENTRES As Short = 5, VCCURRENT As Double = 0.1, _
    MRDUMMYLOAD As Short = 25, VOLTREGMIN As Double = 1.25, VOLTREGMAX As Short = 9, _
    HSA As Short = 1, _
    NONE As Short = 0, _
    INITMODE As Short = 0, _
    SLOWWRTMODE As Short = 1, SLOWRDMODE As Short = 2, FASTWRTMODE As Short = 3, FASTRDMODE As Short = 4, _
    NORMAL As Short = 0, REVERSE As Short = 1, FIELDDACMAX As Short = 20, FIELDDACSTEPS As Short = 16384, _
    MR1 As Short = 0, MR2 As Short = 1, MR1MR2 As Short = 2, IBIAS As Short = 0, VBIAS As Short = 1, VBIASUSERIRES As Short = 2, _
    PRTADDR As Short = 0, PRTDIRCT As Short = 1, GRPDATA As Short = 2, _
    FLDBOARDREV As Short = 0, FLDBOARDSN As Short = 1, FLDQSTSN As Short = 2, FLDMAXBIAS As Short = 3, _
    FLDBIASSTEPS As Short = 4, FLDPRWRHD As Short = 5, _
    FLDHRESGAIN As Short = 6, FLDHRESOFFS As Short = 7, FLDHFIELDGAIN As Short = 8, FLDHFIELDOFFS As Short = 9, _
    FLDHBIASGAIN As Short = 10, _
    FLDHTEMPGAIN As Short = 11, FLDHAMPGAIN As Short = 12, FLDHTEMPOFFS As Short = 13, FLDFEATURE As Short = 14, FLDHFIELDDACGAIN As Short = 15, FLDHMAGNETRESPONSE As Short = 16, _
    FLDMEASMAX As Short = 17, FLDMEASSTEPS As Short = 18, FLDMEASCONVERT As Short = 19, _
    FLDLOWGAINOFFS1 As Short = 20, FLDLOWGAINOFFS2 As Short = 21, FLDRESOFFS1 As Short = 22, FLDRESOFFS2 As Short = 23, _
    FLDSUMJUNCGAIN1 As Short = 24, FLDSUMJUNCGAIN2 As Short = 25, _
    ADDR11 As Integer = &H8, VRSET1 As Integer = &H80, VRSET2 As Integer = &H90, _
    HSACNTRLREGWRT As Integer = &HA0, HSASTATREGRD As Integer = &HB0, HSAMUXCNTRL As Integer = &HC0, _
    RELAYCNTRL As Integer = &HD0, EXTADR1 As Integer = &HE0, EXTADR2 As Integer = &HF0, _
    HSARW As Integer = &H1, HSASERDATAWRT As Integer = &H2, HSASERCLK As Integer = &H4, HSASERENA As Integer = &H8, _
    HSAHS2 As Integer = &H10, HSABIASENABLE As Integer = &H20, HSAHS3 As Integer = &H40, _
    HSAWRENA As Integer = &H80, HSAHS1 As Integer = &H100, HSAHS0 As Integer = &H200, HSARESERVED3 As Integer = &H400, CLRVCSNS As Integer = &H800, _
    HSARESERVED4 As Integer = &H1000, CLRINTRLK As Integer = &H2000, VCDRV As Integer = &H4000, WRTDATENA As Integer = &H8000, RELAY1 As Integer = &H1, RELAY2 As Integer = &H2, RELAY3 As Integer = &H4, RELAY4 As Integer = &H8, RELAY5 As Integer = &H10, _
    RELAY6 As Integer = &H20, RELAY7 As Integer = &H40, RLYDLYSEL As Integer = &H80, RELAY123 As Integer = &H7, _
    RELAY4567 As Integer = &H78, RELAY67 As Integer = &H60, _
    RDXRDY As Integer = &H1, UNSAFE As Integer = &H2, VCSNSPOS As Integer = &H4, VCSNSNEG As Integer = &H8, HSASERDATARD As Integer = &H10, _
    HSAOUT1 As Integer = &H20, V1SNSPOS As Integer = &H0, V2SNSPOS As Integer = &H1, V3SNSPOS As Integer = &H2, _
    V1SNSNEG As Integer = &H3, V1MEASPOS As Integer = &H0, V2MEASPOS As Integer = &H10, V3MEASPOS As Integer = &H20, _
    V1MEASNEG As Integer = &H30, TEMPMEAS As Integer = &H40, VCVOLT As Integer = &H50, MRCRNSSNSMUXENA As Integer = &H400, _
    VMEASMUXENA As Integer = &H80, VSNSMUXENA As Integer = &H4, VSNSADDR As Integer = &H7, VMEASADDR As Integer = &H70, _
    VOLTREGDATA As Integer = &HFF, VOLTREGAB As Integer = &H100, SAMPLECOUNTR As Integer = &HFF00, _
    DELAYCOUNTR As Integer = &HFF00, _
    EEFIELDWIDTH As Short = 8, EEDEPTH As Short = 256
    ''' <summary>
    ''' A Byte holds 0 to 255, the same width as the upper-byte fields that SAMPLECOUNTR and
    ''' DELAYCOUNTR (&amp;HFF00) mask.
    ''' </summary>
    Public SampleCount, DelayCount As Byte
    ''' <summary>
    ''' Members take implicit values from 0, so HGA8xResOffs0 to 7 are 5 to 12, HGA8xLowGainOffs0 to
    ''' 7 are 13 to 20, and BRDCRC is 21; inserting a member shifts every later value.
    ''' </summary>
    Public Enum EE8xFields
        HGA8xBoardID
        HGA8xBoardRev
        HGA8xBoardSN
        HGA8xQuasiSN
        HGA8xTempOffs
        HGA8xResOffs0
        HGA8xResOffs1
        HGA8xResOffs2
        HGA8xResOffs3
        HGA8xResOffs4
        HGA8xResOffs5
        HGA8xResOffs6
        HGA8xResOffs7
        HGA8xLowGainOffs0
        HGA8xLowGainOffs1
        HGA8xLowGainOffs2
        HGA8xLowGainOffs3
        HGA8xLowGainOffs4
        HGA8xLowGainOffs5
        HGA8xLowGainOffs6
        HGA8xLowGainOffs7
        BRDCRC
    End Enum
    ''' <summary>
    ''' ADDRESS, mask and data take the values 0, 1 and 2.
    ''' </summary>
    Public Enum PRINTRFARR
        ADDRESS
        mask
        data
    End Enum
    ''' <summary>
    ''' Values are explicit and leave 3 and 4 unused; a member added without a value takes the
    ''' previous value plus one.
    ''' </summary>
    Public Enum SERREGADDR
        EEEXT = 1
        EEUNIV = 2
        F1SDEN = 5
        F2SDEN = 6
        CONFIG = 7
        BARINTRF = 8
    End Enum
    ''' <summary>
    ''' ADCA1MUX (&amp;H7) covers bits 0 to 2 and ADCA2MUX (&amp;H38) covers bits 3 to 5. The
    ''' channel-1 codes MR1BIASCRNTSNS through REF1_GND are 0 to 7, and MR2LOGAIN through REF2_GND
    ''' are the same 1 to 7 shifted left by 3. For example, EXTDACA is &amp;H18, which is 3 shifted
    ''' left 3, and EXTINPUT1 is 3.
    ''' </summary>
    Public Const ADCA1MUX As Integer = &H7, ADCA1MUX3 As Integer = &H40, ADCA2MUX As Integer = &H38, ADCA2MUX3 As Integer = &H80, MR1BIASCRNTSNS As Integer = &H0, _
    MR1LOGAIN As Integer = &H1, MR1HIGAIN As Integer = &H2, EXTINPUT1 As Integer = &H3, EXTINPUT2 As Integer = &H4, MR1SNS As Integer = &H5, REF1_5V As Integer = &H6, _
    REF1_GND As Integer = &H7, MR1LOCURR As Integer = &H8, BUFFHALLEFFECT1 As Integer = &H9, MR2BIASCRNTSNS As Integer = &H0, _
    MR2LOGAIN As Integer = &H8, MR2HIGAIN As Integer = &H10, EXTDACA As Integer = &H18, EXTDACB As Integer = &H20, _
    MR2SNS As Integer = &H28, REF2_5V As Integer = &H30, REF2_GND As Integer = &H38, MR2LOCURR As Integer = &H8, _
    BUFFHALLEFFECT2 As Integer = &H9, PTPTFAILSHORTRES As Short = 100
End Module
