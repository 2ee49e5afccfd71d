' Holds the register addresses, bit flags, field masks and limits used to build and decode control
' words for the DUT board and the point-to-point board. The flag enums use single-bit values, so
' members can be combined with Or and tested with And. The masks below mark where each field sits
' in a 16-bit word. Several enum groups fit inside a matching mask, as noted below.
Imports PreampBaseNET

Friend Module QST2001PlusConst
   'Powering
   Public Enum DUTREGCONTROLSEL
      DELAYSEL = 1
      ENADUTIF = 2
      ENAIFSIGNAL = 4
      ENAIFPOWER = 8
      CONTROLSELRESERVED1 = 16
      CONTROLSELRESERVED2 = 32
      WRTDATA = 64
      CPUWRITEREAD = 128
   End Enum
   ''' <summary>
   ''' Each address sits in the high nibble of a byte. RDATENA and SELRDAT share &amp;HA0, so the
   ''' two names give the same value.
   ''' </summary>
   Public Enum DUTADDR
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
   ''' <summary>
   ''' Members take the default values 0 through 10, in declaration order.
   ''' </summary>
   Public Enum DUTEEFLDS
      DUTBoardID
      DUTBoardRev
      DUTBoardSN
      PTPTBoardID
      PTPTBoardRev
      PTPTBoardSN
      V1SenseOffset
      V2SenseOffset
      V3SenseOffset
      V4SenseOffset
      PTPTDrvDCCurrent
   End Enum
   ''' <summary>
   ''' Values run from 0 to 31, which fits exactly in the five bits of PTPTMUX4CTL (&amp;H1F).
   ''' </summary>
   Public Enum PTPTPOINTS
      INTERNAL
      WDY
      WDX
      WRRD
      VC1
      VC2
      SPAREDAT0
      SDATADAT1
      SCLKDAT2
      SENDAT3
      HS2DAT4
      NBEDAT5
      HS3DAT6
      INPUT2DAT7
      HS1DAT8
      HS0DAT9
      UNSF
      RDX
      RDY
      V1A
      V1B
      V2A
      V2B
      V4A
      V4B
      EXTPT1
      EXTPT2
      EXTPT3
      EXTPT4
      EXTPT5
      EXTPT6
      EXTPT7
   End Enum
   Public Enum PTPTMEASMODE
      PinShortToGnd = &H7
      PinToPinRes = &H6
      VCRes = &H2
      VCInduct = &HC
      VCPol = &H8
      CapToGnd = &HD
      DiodeCal = &H10
   End Enum
   Public Enum DUTREGSELRDAT
      RW = &H1
      SERDATA = &H2
      SERCLK = &H4
      SERENA = &H8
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
      RESVD1 = &H1
      UNSF = &H2
      RESVD2 = &H4
      RESVD3 = &H8
      RDAT1SDATA = &H10
      RDAT7INPUT2 = &H20
      RESVD4 = &H40
      RESVD5 = &H80
   End Enum
   Public Enum PTPTREGCTL
      SETDRV = &H8000
   End Enum
   ''' <summary>
   ''' These are three overlapping groups. Sense selects 0 to 3 fit DUTREGVSNSADDR (&amp;H7).
   ''' Measure selects step by 16 inside DUTREGVMEASADDR (&amp;H70); for example, V3MEAS 32 is
   ''' &amp;H20. The last group reuses 0 to 7.
   ''' </summary>
   Public Enum DUTREGADCMUX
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

      VSNSDIFFLOGAIN = 0
      POINTTSTREFB = 1
      POINTTSTDRV = 2
      POINTTSTREFA = 3
      VCSNSDIFFMEAS = 4
      CRNTREF = 5
      MUXBSNS = 6
      VCPOLARITY = 7
   End Enum
   ''Constants
   'Benicia connections
   Public Const PTPTMUX4CTL = &H1F
   ''' <summary>
   ''' PTPTMUX9CTL covers bits 5 to 9 and PTPTMEASMODEMASK covers bits 10 to 14, so the three fields
   ''' never overlap. A five-bit field holds values up to &amp;H1F, which includes DiodeCal
   ''' &amp;H10.
   ''' </summary>
   Public Const PTPTMUX9CTL = &H3E0
   Public Const PTPTMEASMODEMASK = &H7C00
   'Powering
   Public Const DUTREGMRCRNSSNSMUXENA = &H400
   'DUT voltages
   Public Const DUTREGVMEASMUXENA = &H80
   Public Const DUTREGVSNSMUXENA = &H4
   Public Const DUTREGVSNSADDR = &H7
   Public Const DUTREGVMEASADDR = &H70

   ''' <summary>
   ''' PTPTADCMUXENA is the top bit of the PTPTADDRADCMUX nibble, the same bit as PTPTREGCTL.SETDRV.
   ''' </summary>
   Public Const PTPTADDRADCMUX = &HF000
   Public Const PTPTADCMUXENA = &H8000
   'DUT driving voltage
   Public Const DUTREGVOLTREGDATA = &HFF
   ''' <summary>
   ''' Bit 8 sits just above the 8-bit DUTREGVOLTREGDATA field.
   ''' </summary>
   Public Const DUTREGVOLTREGAB = &H100

   'Comparator voltage levels
   Public Const DUTVOLTREGMIN As Short = 0
   Public Const DUTVOLTREGMAX As Short = 10
   Public Const DUTVOLTREGCURRENTRES = 3.5R
   Public Const DUTNEGV1OFFS = 2.5R

   'PTPT as DAC
   Public Const PTPTDRVDACDATA = &H81FF
   ''' <summary>
   ''' Bit 8 is also part of the PTPTDRVDACDATA mask, together with the low byte and bit 15.
   ''' </summary>
   Public Const PTPTDRVDACB = &H100
   Public Const PTPTDCDACVOLTMAX = 2.5R

   Public Const PTPTDCDACVOLTMIN As Short = 0
   ''' <summary>
   ''' The 256 steps match the low byte of PTPTDRVDACDATA.
   ''' </summary>
   Public Const PTPTDCDACVOLTSTEPS As Short = 256
   Public Const PTPTACDACFREQMAX As Short = 500
   Public Const PTPTACDACFREQMIN As Short = 0
   Public Const PTPTACDACFREQSTEPS As Short = 256

   Public Const PTPTVOLTGAIN As Short = 10
   Public Const PTPTMEASGAIN As Short = 4

   Public Const PTPTCURRTOVOLTFCTR As Short = 100
   Public Const PTPTDRVDCVOLT = 0.4R ': first idea 2.5
   Public Const PTPTDRVACFREQ As Short = 50

   Public Const PTPTREFRES As Short = 1000
   Public Const PTPTFAILSHORTRES As Short = 100

End Module
