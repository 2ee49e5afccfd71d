' Holds the shared state, constants and register map used by the preamp test and I/O classes. Pr
' supplies the interface object and the daughter-card flag that the register routines check.
' IntrfExt performs the serial transfers and the mask arithmetic that those routines delegate to.
' InitPinArray fills the caller's pin lists with this chip's pin numbers and names. The Reg
' enumerations give each register's address as addr and its fields as bit masks of a 16-bit word,
' which callers pass to GetRegBits and SetRegBits.
Option Explicit On

Module Main
   ''' <summary>
   ''' qst and Hdw have no declared type, so they are Object and are reached through late binding.
   ''' </summary>
   Public qst
   Public Hdw
   ''' <summary>
   ''' Execute casts Pr.InterfaceObj to iPreampIO to reach the register routines. SetRegister writes
   ''' nothing unless Pr.daughterCardCheckFlag is set, so Pr must be assigned before either runs.
   ''' </summary>
   Public Pr As Preamp
   Public Const RDFAULT As Short = 0
   Public Const WRFAULT As Short = 1
   ''' <summary>
   ''' PRWR and PRRD fill the first slot of a serial frame, 0 for a write and 1 for a read, ahead of
   ''' the six address bits sent MSB first.
   ''' </summary>
   Public Const PRWR As Short = 0
   Public Const PRRD As Short = 1
   Public Const SERDEVICEHSA As Short = 1
   Public Const SRCRDX As Short = 6
   Public Const SRCRDY As Short = 7
   Public Const PREAMPCSLOW As Short = 0
   Public Const PREAMPCSHIGH As Short = 2
   Public Const BHVEN As Short = 0
   Public Const FLTEN As Short = 1
   Public V1Volt As Single
   Public V2Volt As Single
   Public V4Volt As Single
   ''' <summary>
   ''' VRSET1 through HSASTATREGRD are spaced 16 apart (128, 144, 160, 176). The HSA flags below are
   ''' single bits from 1 to 128 and combine with Or, e.g. HSASERENA Or HSASERCLK is 12.
   ''' </summary>
   Public Const VRSET1 As Integer = 128
   Public Const VRSET2 As Integer = 144
   Public Const HSACNTRLREGWRT As Integer = 160
   Public Const HSASTATREGRD As Integer = 176
   Public Const HSARW As Integer = 1
   Public Const HSASERDATAWRT As Integer = 2
   Public Const HSASERCLK As Integer = 4
   Public Const HSASERENA As Integer = 8
   Public Const HSAHS2 As Integer = 16
   Public Const HSABIASENABLE As Integer = 32
   Public Const HSAHS3 As Integer = 64
   Public Const HSAWRENA As Integer = 128
   ''' <summary>
   ''' HSASERDATARD has the same value, 16, as HSAHS2, so the two cannot be told apart by value
   ''' alone.
   ''' </summary>
   Public Const HSASERDATARD As Integer = 16
   ''' <summary>
   ''' These instances are created once and shared by every caller. clsPreampIO sends all of its
   ''' register framing and mask work through IntrfExt.
   ''' </summary>
   Public PRExt As New PreampBaseNET.clsPrTemplate
   Public IntrfExt As New PreampBaseNET.clsGenericIO
   Public gTimer As New PreampBaseNET.clsStopWatch
   Public fr As AcknowledgeForm = Nothing
   Public frShow As Boolean = False

   ''' <summary>
   ''' Shows a modal box with the function name, the exception message and the stack trace, titled
   ''' with ex.Source. It only reports and does not rethrow, so the caller carries on after the box
   ''' is closed.
   ''' </summary>
   Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
      MsgBox("[" + FuncName + "] " + ex.Message + vbCr + ex.StackTrace + vbCr, MsgBoxStyle.OkOnly, ex.Source)
      Exit Sub
   End Sub

   ''' <summary>
   ''' Both lists are cleared first, so calling again rebuilds them rather than adding duplicates.
   ''' Each PinArrayItem takes a pin number, a name and a third value, which is 5000 or 0 depending
   ''' on the pin.
   ''' </summary>
   Public Sub InitPinArray(ByRef PinArray As List(Of PreampBaseNET.PinArrayItem), ByRef PinExceptArray As List(Of PreampBaseNET.PinArrayExceptItem))
      PinArray.Clear()
      PinExceptArray.Clear()

      With PinArray
         .Add(New PreampBaseNET.PinArrayItem(18, "RDy", 5000))
         .Add(New PreampBaseNET.PinArrayItem(17, "RDx", 5000))
         .Add(New PreampBaseNET.PinArrayItem(19, "VCC", 0))
         .Add(New PreampBaseNET.PinArrayItem(23, "VEE", 0))
         .Add(New PreampBaseNET.PinArrayItem(30, "FLT", 5000))
         .Add(New PreampBaseNET.PinArrayItem(7, "SDAT", 0))
         .Add(New PreampBaseNET.PinArrayItem(25, "SCLK", 5000))
         .Add(New PreampBaseNET.PinArrayItem(26, "SDEN", 5000))
         .Add(New PreampBaseNET.PinArrayItem(28, "RNW", 5000))
         .Add(New PreampBaseNET.PinArrayItem(2, "WDX", 5000))
         .Add(New PreampBaseNET.PinArrayItem(1, "WDY", 5000))
         .Add(New PreampBaseNET.PinArrayItem(27, "MODE", 5000))
         .Add(New PreampBaseNET.PinArrayItem(13, "Therm", 0))
         .Add(New PreampBaseNET.PinArrayItem(5, "Act+", 0))
         .Add(New PreampBaseNET.PinArrayItem(4, "Act-", 0))
         .Add(New PreampBaseNET.PinArrayItem(31, "DSA", 0))
      End With
      ' Each exception entry pairs two names that must be spelled exactly as in PinArray,
      ' including the case of RDy and RDx.
      With PinExceptArray
         .Add(New PreampBaseNET.PinArrayExceptItem("WDX", "WDY", 0))
         .Add(New PreampBaseNET.PinArrayExceptItem("Act+", "Act-", 0))
         .Add(New PreampBaseNET.PinArrayExceptItem("RDy", "RDx", 0))
      End With
   End Sub

   ''' <summary>
   ''' The values are explicit, so inserting a member does not renumber the others.
   ''' </summary>
   Public Enum HardwareVersionEnum
      HVer2001 = 0
      HVer2001Plus = 1
      HVer2002 = 2
      HVer2002USB = 3
      HVer2002USB2 = 4
   End Enum
   ''' <summary>
   ''' Features are single-bit flags that combine with Or and are tested with And, e.g. CRNTSNS Or
   ''' HASBEPIN gives &amp;H11.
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
   ''' With no explicit values, the members take 0 to 5 in order, so reordering them changes what
   ''' each code means.
   ''' </summary>
   Public Enum eI2C
      estart
      eAcknowledge
      estop
      ereset
      eAckSensor
      eNAckSensor
   End Enum

   Public Enum SoftBECtrl
      off
      BiasOff
      biason
   End Enum

#Region "Register Enumeration in Val %H Bit Mask Form"
   ''' <summary>
   ''' In each RegN enumeration, addr is the register address and every other member masks one field
   ''' of the 16-bit register word. The set bits give the field's position and width, e.g. GAIN
   ''' &amp;H1C00 covers bits 12 to 10, a three-bit field.
   ''' </summary>
   Public Enum Reg0
      addr = 0
      ''' <summary>
      ''' Unsuffixed hex literals here are Integer, so a mask with bit 15 set, such as &amp;HE000 =
      ''' 57344, exceeds Short. Callers needing a Short mask must convert the bit pattern, as
      ''' Execute does for Reg6.VID.
      ''' </summary>
      RDZIN = &HE000
      GAIN = &H1C00
      BIAS = &H3F0
      HS = &HF
   End Enum
   Public Enum Reg1
      addr = 1
      OSDRNG = &H8000
      RTC = &H6000
      EIGHTV_FIVEVN = &H1000
      WRZ0 = &HC00
      WHT = &H3FF
   End Enum
   Public Enum Reg2
      addr = 2
      WDFREQTMR = &H8000
      DISHTRILIM = &H4000
      WRTFLTMODE = &H2000
      LTCHFLT = &H1000
      W2RHTDEL = &HC00
      RHT = &H3FF
   End Enum
   Public Enum Reg3
      addr = 3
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
      En_ECSSHORT = &H10
      En_ECSOPEN = &H8
      En_SDLW = &H4
      En_ECSERR = &H2
      En_IVCFLT = &H1
   End Enum
   Public Enum Reg4
      addr = 4
      TFC_PWR = &H8000
      ETFC = &H6000
      TempFltThr = &H1C00
      RBST = &H300
      LFP = &HE0
      HFP = &H1C
      xSLP = 1
   End Enum
   Public Enum Reg5
      addr = 5
      OSA = &HFC00
      OSD = &H3C0
      IW = &H3F
   End Enum
   ''' <summary>
   ''' IdentificationTests reads VID (bit 15), CID (bits 14 to 12) and ChipEC (bits 11 to 9) from
   ''' this register.
   ''' </summary>
   Public Enum Reg6
      addr = 6
      VID = &H8000
      CID = &H7000
      ChipEC = &HE00
      DIGON = &H100
      ADC = &HFF
   End Enum
   Public Enum Reg7
      addr = 7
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
      ECSSHORT = &H10
      ECSOPEN = &H8
      SDLW = &H4
      ECSERR = &H2
      IVCFLT = &H1
   End Enum
   Public Enum Reg8
      addr = 8
      ''' <summary>
      ''' Fab ID is a single bit, bit 15, which IdentificationTests reads alongside the Reg6 fields.
      ''' </summary>
      FAB_ID = &H8000
      Gen = &H6000
      FLT_POL = &H1000
      ReadFltPol = &H800
      EnDeg_PwrOff = &H400
      SBW0 = &H200
      DEG_W2RDLY = &H100
      ACERASE = &H80
      DGOSoff = &H40
      DEG_FREQ = &H38
      DEG_DUR = &H6
      DEG_EN = &H1
   End Enum
   Public Enum Reg9
      addr = 9
      ETFCon = &H8000
      TFCEXT = &H4000
      EnRdBiasOnSupplyFlt = &H2000
      VCCFLTLVL = &H1800
      ModePol = &H400
      AMUX_FLT = &H200
      XWR_En = &H100
      ClrOnView = &H80
      SBW1 = &H40
      MEAS = &H3F
   End Enum
   Public Enum RegA
      addr = 10
      ECSEdgeDetectSel = &HC000
      SWHSEL = &H3FFF
   End Enum
   Public Enum RegB
      addr = 11
      SRHSEL = &HF000
      STWDATASWITCH = &H800
      RDSBW = &H400
      SDATASLEW0 = &H200
      LOGICLVL = &H180
      HeatSlewRate = &H70
      HeatSlewRateF = &HE
   End Enum
   Public Enum RegC
      addr = 12
      ENRPCTFC = &H8000
      ENRPCIW = &H4000
      ENRPCOSA = &H2000
      ENRPCOSD = &H1000
      RPCRNGTFC = &HC00
      RPCRNGIW = &H300
      RPCRNGOSA = &HC0
      RPCRNGOSD = &H30
      RPCOFFIW = &HE
      ASWon = 1
   End Enum
   Public Enum RegD
      addr = 13
      ECSBIAS = &HF800
      ECSGAIN = &H700
      ECSAMPTH = &HF8
      ECSMKTLONGEN = &H4
      ECSMASKTIMERLONG = &H3
   End Enum
   Public Enum RegE
      addr = 14
      ECSHFP = &HE000
      ECSLFP = &H1C00
      ECSCNTN = &H3FE
      ECSCNTM = &H1
   End Enum
   Public Enum RegF
      addr = 15
      ECSDISINRD = &H8000
      BLANKCNTEN = &H4000
      DisInWrt = &H2000
      ECSMuxEnRDPN = &H1000
      dECSon = &H800
      DISAUTOCLR = &H400
      ECSANAOUT = &H200
      ECSGAINPLUS9DB = &H100
      DCLPFx = &H80
      ECSVORI = &H40
      DisEFltPin = &H20
      ECSProxGainHigh = &H10
      ECSCNTRST = &H8
      MM2EN = &H4
      DCLPF = &H3
   End Enum
   ''' <summary>
   ''' From here the enumeration names are hex-suffixed while addr stays decimal: Reg10 is address
   ''' 16 and Reg3F is address 63.
   ''' </summary>
   Public Enum Reg10
      addr = 16
      RPCTFCOFFRD = &HFF00
      RPCTFCOFFWR = &HFF
   End Enum
   Public Enum Reg11
      addr = 17
      IVCDAC = &HFC00
      SHTH0 = &H3FF
   End Enum
   Public Enum Reg12
      addr = 18
      SHTH1 = &H3FF
   End Enum
   Public Enum Reg13
      addr = 19
      SHTH2 = &H3FF
   End Enum
   Public Enum Reg14
      addr = 20
      SHTH3 = &H3FF
   End Enum
   Public Enum Reg15
      addr = 21
      RPCTFCSTEP = &HE000
      MPICRd = &H1000
      MPICWr = &H800
      ECSOffDuringTFCDis = &H400
      SHTH4 = &H3FF
   End Enum
   Public Enum Reg16
      addr = 22
      RPCOFFOSD = &HE000
      RPCOFFOSA = &H1C00
      SHTH5 = &H3FF
   End Enum
   Public Enum Reg17
      addr = 23
      ENRPCTFCFLT = &H2000
      ENRPCIWFLT = &H1000
      ENRPCOSAFLT = &H800
      ENRPCOSDFLT = &H400
      SHTH6 = &H3FF
   End Enum
   Public Enum Reg18
      addr = 24
      RPCTFCFLT = &H2000
      RPCIWFLT = &H1000
      RPCOSAFLT = &H800
      RPCOSDFLT = &H400
      SHTH7 = &H3FF
   End Enum
   Public Enum Reg19
      addr = 25
      ETFC2 = &H8000
      TWSFlt = &H4000
      TWSTmr = &H3000
      TAutoStp = &H800
      TWSMax = &H400
      SHTH8 = &H3FF
   End Enum
   Public Enum Reg1A
      addr = 26
      ''' <summary>
      ''' A Reserved mask can be scattered bits rather than one field. &amp;HD000 is bits 15, 14 and
      ''' 12, skipping FLTNMOSSEL at bit 13.
      ''' </summary>
      Reserved = &HD000
      FLTNMOSSEL = &H2000
      IDLEPLUSHEAT = &H800
      WRTPWRSAVEDIS = &H400
      SHTH9 = &H3FF
   End Enum
   Public Enum Reg1B
      addr = 27
      PECLTHR = &HE000
      Reserved = &H1C00
      SHTH10 = &H3FF
   End Enum
   Public Enum Reg1C
      addr = 28
      Reserved = &HC100
      FTC = &H3000
      SHTH11 = &H3FF
   End Enum
   Public Enum Reg1D
      addr = 29
      ECS_DT = &HC000
      SHTH12 = &H3FF
   End Enum
   Public Enum Reg1E
      addr = 30
      SHTH13 = &H3FF
   End Enum
   Public Enum Reg1F
      addr = 31
      EnTWS = &H8000
      RstTWS = &H4000
      DisW2RHT = &H2000
      TWSHId = &H1000
      TWSClkSel = &HC00
      ADCIntTWS = &H200
      TWSLim = &H100
      TWSTF = &HFF
   End Enum
   Public Enum Reg20
      addr = 32
      LDon = &H8000
      BiDon = &H4000
      PDAout = &H2000
      LSht = &H1000
      Lopn = &H800
      LDZ = &H600
      LDBias = &HFF
   End Enum
   Public Enum Reg21
      addr = 33
      Reserved = &HF800
      OSBe = &H700
      OSdec = &H1F
   End Enum
   Public Enum Reg22
      addr = 34
      IPDur = &HFF00
      LDTH = &HFF
   End Enum
   Public Enum Reg23
      addr = 35
      HAMR_EnRTerm = &H8000
      EnLSht = &H4000
      EnLopn = &H2000
      Pos = &H1F80
      OsDur = &H7F
   End Enum
   Public Enum Reg24
      addr = 36
      Pus = &H7F80
      UsDur = &H7F
   End Enum
   Public Enum Reg25
      addr = 37
      nOSA = &HFC00
      nIW = &H3F
   End Enum
   Public Enum Reg26
      addr = 38
      VTermDac = &HFC00
      DigOn2 = &H200
      ADC9 = &H1FF
   End Enum
   Public Enum Reg27
      addr = 39
      SbPol = &H200
      VorIb = &H100
      STbias = &HFE
      STOen = &H1
   End Enum
   Public Enum Reg28
      addr = 40
      PDLpf = &H60
      PDGn = &H1C
      DiffBen = &H2
      PDon = &H1
   End Enum
   Public Enum Reg29
      addr = 41
      ''' <summary>
      ''' A Reserved mask of &amp;HFFFF covers the whole register, leaving it no named field.
      ''' </summary>
      Reserved = &HFFFF
   End Enum
   Public Enum Reg2A
      ''' <summary>
      ''' Registers like this one declare only an address and no field masks.
      ''' </summary>
      addr = 42
   End Enum
   Public Enum Reg2B
      addr = 43
      Reserved = &HFF3F
      DisVeryLowSupFlt1 = &H80
      HtrOverCurFltMaskEnable = &H40
   End Enum
   Public Enum Reg2C
      addr = 44
      Reserved = &HF00F
   End Enum
   Public Enum Reg2D
      addr = 45
      Reserved = &HFFFF
   End Enum
   Public Enum Reg2E
      addr = 46
      Reserved = &HFFFF
   End Enum
   Public Enum Reg2F
      addr = 47
   End Enum
   Public Enum Reg30
      addr = 48
      Rdr_ABHIGain = &H2000
      Dis100usTimer = &H1000
      ''' <summary>
      ''' &amp;HBCA marks bits 11, 9 to 6, 3 and 1 as reserved, and none of these overlaps the named
      ''' fields at bits 13, 12 and 4.
      ''' </summary>
      Reserved = &HBCA
      HAMR_ACTermMode = &H10
   End Enum
   Public Enum Reg31
      addr = 49
      ACEraseTimeDis = &H8000
      Reserved = &H7000
   End Enum
   Public Enum Reg32
      addr = 50
      Reserved = &H8200
      ECSMuxSel = &H1800
      ECS_nAcquireTimer = &H400
      ECSBypassProxLpf = &H100
      ECSEnHystN = &HC0
   End Enum
   Public Enum Reg33
      addr = 51
      Reserved = &HD0FF
      SDataSlew1 = &H800
      FuseLoadSuccess = &H400
   End Enum
   Public Enum Reg34
      addr = 52
      Reserved = &HFFFF
   End Enum
   Public Enum Reg35
      addr = 53
   End Enum
   Public Enum Reg36
      addr = 54
      Reserved = &HFF9D
   End Enum
   Public Enum Reg37
      addr = 55
   End Enum
   Public Enum Reg38
      addr = 56
      ''' <summary>
      ''' 4095 is written in decimal and equals &amp;HFFF, the low twelve bits.
      ''' </summary>
      Reserved = 4095
   End Enum
   Public Enum Reg39
      addr = 57
      Wtr_TrimVN12 = &HE000
      Wtr_TrimVP12 = &HE00
      ENSNBoost = &H100
      Wtr_LowPower3p3GBps = &H80
      Wtr_LowPowerMux = &H40
      ''' <summary>
      ''' Here Reserved is the low four bits, and bits 12, 5 and 4 are not named by any member.
      ''' </summary>
      Reserved = &HF
   End Enum
   Public Enum Reg3A
      addr = 58
      TM20Raw89 = 3
   End Enum
   Public Enum Reg3B
      addr = 59
      Reserved = &HFBBF
      ECSTM24_PolSel = &H40
   End Enum
   Public Enum Reg3C
      addr = 60
      Reserved = &HFFDB
   End Enum
   Public Enum Reg3D
      addr = 61
      Reserved = &HFFFF
   End Enum
   Public Enum Reg3E
      addr = 62
      Reserved = &HEFFF
      DisVeryLowSupplyFault0 = &H1000
   End Enum
   Public Enum Reg3F
      ''' <summary>
      ''' Addresses run from 0 up to 63 here. That is the range ReadRegImg and ReadRegImgNET scan
      ''' and the largest value the six address bits of a serial frame can carry.
      ''' </summary>
      addr = 63
   End Enum
#End Region
End Module
