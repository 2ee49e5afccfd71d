Module QST2001Const
    'General Constants
    Public Const IOCLOCK As Integer = 10000000
    ''' <summary>
    ''' A module field is one shared value for the whole program, so every caller sees the latest
    ''' write.
    ''' </summary>
    Public LastOp As Short      ' last hardware operation 

    'Temp File Definitions
    Public Const QUASITEMPFILE As String = "\Quasitmp.mdt"

    Public Const MRLOADRES As Short = 1000

    'Offset Voltage DAC Constants
    Public Const OFFSETDACMAX As Short = 5    'volts full-scale
    ''' <summary>
    ''' 5 V / 4096 is about 1.22 mV per step at the DAC, about 2.44 mV after the gain of 2.
    ''' </summary>
    Public Const OFFSETDACSTEPS As Short = 4096   '12 bits
    Public Const OFFSETDACGAIN As Short = 2   'gain of op amp following DAC

    'External DAC Constants     
    'DAC A & B - both fixed 4096 steps
    Public Const EXTDACMAX As Short = 5
    ''' <summary>
    ''' DAC A: 5 V / 4096 x 2 is about 2.44 mV per step; DAC B: x 1 x 0.5 is about 0.61 mV per step.
    ''' </summary>
    Public Const EXTDACSTEPS As Short = 4096
    Public Const EXTDACAGAIN As Short = 2   'DAC A gain
    Public Const EXTDACBGAIN As Short = 1   'DAC B gain followed by 0.5 bias gain
    Public Const SUMMINGJUNCTIONGAIN As Double = 0.5

    'Volt Regulator power supply parameters
    Public Const VOLTREGDACMAX As Short = 10  ' volts (adds 4x gain)
    ''' <summary>
    ''' 10 V / 256 is about 39 mV per step.
    ''' </summary>
    Public Const VOLTREGDACSTEPS As Short = 256   '8 bits
    Public Const VOLTREGDAC1 As Short = 1
    Public Const VOLTREGDAC2 As Short = 2
    Public Const VOLTREGDAC3 As Short = 3
    Public Const VOLTREGDAC4 As Short = 4
    ''' <summary>
    ''' Also sets the bound of VoltRegSnsOffs.
    ''' </summary>
    Public Const VOLTREGCURRENTRES As Short = 5

    ''' <summary>
    ''' At 0.1 A per volt, 0.5 V across the 10 ohms means 50 mA.
    ''' </summary>
    Public Const VCCURRENT As Double = 1 / 10.0 '.1 amp/volt as VC is measured across 10 ohms 
    'for asynchronous devices
    Public Const MRDUMMYLOAD As Short = 25 'Ohms.  We must provide a load for the volt regulator 
    'even when we do not plug in an MR head.
    Public Const VOLTREGMIN As Double = 1.25
    Public Const VOLTREGMAX As Short = 9

    'HSA Constant Declarations
    Public Const HSA As Short = 1
    ''' <summary>
    ''' NONE, INITMODE, NORMAL, MR1, DirectBias and PRTADDR all equal 0, so a value only means
    ''' something within its own group.
    ''' </summary>
    Public Const NONE As Short = 0
    Public Const INITMODE As Short = 0
    Public Const SLOWWRTMODE As Short = 1
    Public Const SLOWRDMODE As Short = 2
    Public Const FASTWRTMODE As Short = 3
    Public Const FASTRDMODE As Short = 4
    Public Const NORMAL As Short = 0
    Public Const REVERSE As Short = 1

    'the current source field DAC 
    Public Const FIELDDACMAX As Short = 20   'max range in amps
    ''' <summary>
    ''' The full 16383 code (2^14 - 1) equals the 20 A maximum, about 1.22 mA per step; the 12-bit
    ''' DACs here use 4096 instead.
    ''' </summary>
    Public Const FIELDDACSTEPS As Short = 16383     '14 bits

    'MR head indices REMEMBER TO CHANGE FILE BOARDDEF when make changes
    'MR head cube matrix lowest dim identifiers
    Public Const MR1 As Short = 0
    Public Const MR2 As Short = 1
    ' Currently No External Bias Mode *************************NOT NECESSARY*****************
    Public Const MR1MR2 As Short = 2

    'Mode Constants
    Public Const DirectBias As Short = 0
    Public Const AdjustVBias As Short = 1
    Public Const VBIASUSERIRES As Short = 2
    Public Const VBIASSINGLESTEP As Short = 3

    'Cube matrix field pointers
    Public Const PRTADDR As Short = 0
    Public Const PRTDIRCT As Short = 1
    Public Const GRPDATA As Short = 2

    'Cube matrix data (second dim data numbers!!)
    Public Const FLDBOARDREV As Short = 0   'January 97 board Rev = "2"
    Public Const FLDBOARDSN As Short = 1    'hardcoded s/n
    Public Const FLDQSTSN As Short = 2      'Word of quasi s/n
    Public Const FLDMAXBIAS As Short = 3    'Max Bias mA - based on writer design
    Public Const FLDBIASSTEPS As Short = 4  'Bias steps #
    Public Const FLDPRWRHD As Short = 5     'Default MR head based on Product Name
    Public Const FLDHRESGAIN As Short = 6   'balanced voltage quantity
    Public Const FLDHRESOFFS As Short = 7   'backing out mV due to V cur flow
    Public Const FLDHFIELDGAIN As Short = 8 '(mV/amp mean rectif) 800 for DGSHD
    Public Const FLDHFIELDOFFS As Short = 9
    Public Const FLDHBIASGAIN As Short = 10   'amps/volt at VBIAS
    Public Const FLDHTEMPGAIN As Short = 11   'not operative yet
    Public Const FLDHAMPGAIN As Short = 12   'not operative yet HRESGAIN for closed loop opamp
    Public Const FLDHTEMPOFFS As Short = 13   'not operative yet the temp coef (in 800 mvp-p IPT)
    Public Const FLDFEATURE As Short = 14     'the features covered
    Public Const FLDHFIELDDACGAIN As Short = 15     'writer amp/volt gain for field dac
    Public Const FLDHMAGNETRESPONSE As Short = 16  'MR factor for writer - higher gain writ algo
    Public Const FLDMEASMAX As Short = 17   'Max measurement voltage of the range
    Public Const FLDMEASSTEPS As Short = 18   '12 bits
    Public Const FLDMEASCONVERT As Short = 19 'converts volts back to steps (255 steps)
    Public Const FLDLOWGAINOFFS1 As Short = 20      'measured at mid-range
    Public Const FLDLOWGAINOFFS2 As Short = 21
    Public Const FLDRESOFFS1 As Short = 22      'opamp offset for balance resistor mV
    Public Const FLDRESOFFS2 As Short = 23
    Public Const FLDSUMJUNCGAIN1 As Short = 24  'gain 0.5 + 500 Ohm impedance f(internal resistor)
    Public Const FLDSUMJUNCGAIN2 As Short = 25

    ' the QUASI SERIAL DATA ADDRESS ********************************

    'Read/Rite ADDR1 codes
    Public Const ADDR11 As Integer = &H8

    'Write only ADDR1 codes
    Public Const VRSET1 As Integer = &H80 'Volt Regulator Set #1
    ''' <summary>
    ''' Write-only codes step by &amp;H10 in the high nibble and leave the low nibble at zero.
    ''' </summary>
    Public Const VRSET2 As Integer = &H90 'Volt Regulator Set #2
    Public Const HSACNTRLREGWRT As Integer = &HA0 'HSA Cntrl Reg
    Public Const HSASTATREGRD As Integer = &HB0 ' HSA status register
    Public Const HSAMUXCNTRL As Integer = &HC0 'HSA analog MUX 
    Public Const RELAYCNTRL As Integer = &HD0 'Instr & HSA Relay control
    Public Const EXTADR1 As Integer = &HE0
    Public Const EXTADR2 As Integer = &HF0

    'HSA Control Register Write Bit Defs
    Public Const HSARW As Integer = &H1   '1 = rite mode
    Public Const HSASERDATAWRT As Integer = &H2
    Public Const HSASERCLK As Integer = &H4
    Public Const HSASERENA As Integer = &H8
    Public Const HSAHS2 As Short = &H10 'Flex Cable
    Public Const HSABIASENABLE As Integer = &H20
    Public Const HSAHS3 As Short = &H40 'Flex Cable
    Public Const HSAWRENA As Short = &H80 'Flex Cable
    Public Const HSAHS1 As Short = &H100    'Flex Cable
    Public Const HSAHS0 As Short = &H200     'Flex Cable
    Public Const HSARESERVED3 As Integer = &H400   'no conn
    Public Const CLRVCSNS As Integer = &H800  'no conn
    Public Const HSARESERVED4 As Integer = &H1000  'no conn
    Public Const CLRINTRLK As Integer = &H2000   'Flex Cable - need RITE only
    Public Const VCDRV As Integer = &H4000   'on when writing & VC>0 current
    Public Const WRTDATENA As Integer = &H8000S

    'Relay Define (use bit masks for testing)
    Public Const RELAY1 As Integer = &H1      '=Open Boat, 0 = Connect Boat Circuitry to instrument
    Public Const RELAY2 As Integer = &H2      '=Connect V reg to scope
    Public Const RELAY3 As Integer = &H4      '=Connect Exctrnl Bias
    Public Const RELAY4 As Integer = &H8      '=Make AC loop change to writer current activity
    Public Const RELAY5 As Integer = &H10    '=Lift Row 0 away from QUASI
    Public Const RELAY6 As Integer = &H20    '=SHDWARE lift Row 0
    Public Const RELAY7 As Integer = &H40    'top second set is set close diode relays
    Public Const RLYDLYSEL As Integer = &H80    '=Delay driver relay change 

    ''' <summary>
    ''' &amp;H7 = RELAY1 Or RELAY2 Or RELAY3, so it must change if any of those bits move.
    ''' </summary>
    Public Const RELAY123 As Integer = &H7
    ''' <summary>
    ''' &amp;H78 = RELAY4 + RELAY5 + RELAY6 + RELAY7 (8+16+32+64); RLYDLYSEL (&amp;H80) is not
    ''' included.
    ''' </summary>
    Public Const RELAY4567 As Integer = &H78     '8 bits of instr & HSA
    ''' <summary>
    ''' &amp;H60 = RELAY6 Or RELAY7.
    ''' </summary>
    Public Const RELAY67 As Integer = &H60  'for check on PD problem w/

    'HSA Status Register read masks
    Public Const RDXRDY As Integer = &H1   'set read done by Quasi
    Public Const UNSAFE As Integer = &H2   's/w timer pass flag
    Public Const VCSNSPOS As Integer = &H4     'VC discharge protection
    Public Const VCSNSNEG As Integer = &H8     'clear latch every negativ current detect
    Public Const HSASERDATARD As Integer = &H10     'VC reached 0
    Public Const HSAOUT1 As Integer = &H20   'no connect #1
    'no connect #2 is sticky bit, in ByteSHIFT

    'Voltage Regulator Muxs for direct call
    'TO SERIAL LINE via HSA ADC
    Public Const V1SNSPOS As Integer = 0 'Chan 0 LINEAR V REGULATOR MUX 
    Public Const V2SNSPOS As Integer = 1 '1 ANALOG SWITCHING MUX
    Public Const V3SNSPOS As Integer = 2 'VOLTAGE REGULATORS
    Public Const V1SNSNEG As Integer = 3 'power supply for current regulator
    Public Const V1MEASPOS As Integer = 0 'chan 0 MEAS MUX
    Public Const V2MEASPOS As Integer = 16 'INTO INSTR ADC
    Public Const V3MEASPOS As Integer = 32 'PUT ONTO SCOPE
    Public Const V1MEASNEG As Integer = 48
    Public Const TEMPMEAS As Integer = 64
    Public Const VCVOLT As Integer = 80

    ' VOLT REGULATOR DAC B B12 pin connect resistor to CUR CNTRL CIRCUIT
    Public Const MRCRNSSNSMUXENA As Integer = &H400 'for switching to SNS resistor 
    'direct call Mux enable = 0
    Public Const VMEASMUXENA As Integer = &H80  'both set on initial clear
    Public Const VSNSMUXENA As Integer = &H4   'clear also initial

    'in VREG VSNSADDR
    Public Const VSNSADDR As Integer = &H7 'Vreg muxs Digit to serial
    Public Const VMEASADDR As Integer = &H70 'Vreg muxs Digit to instr ADC
    ''' <summary>
    ''' Eight data bits match the 256 DAC steps; VOLTREGAB sits just above them, so a code of 200
    ''' with VOLTREGAB set gives &amp;H1C8.
    ''' </summary>
    Public Const VOLTREGDATA As Integer = &HFF  'MASK FOR VOLTREG VALUES
    Public Const VOLTREGAB As Integer = &H100  'DAC DECODE
    'Skip current DACA B13 to sum junct is constantly connected
    Public Const SAMPLECOUNTR As Short = &HFF00S   'counts higher samples
    Public Const DELAYCOUNTR As Short = &HFFFFS   'delay driver relas 250s
    ''' <summary>
    ''' A Byte holds 0 to 255, so a larger count does not fit.
    ''' </summary>
    Public SampleCount As Byte     'counts higher samples
    Public DelayCount As Byte     'sets delay betwn closing relays

    'Identify Fields in EE serial array for HGA8x
    'FYI 128x8 serial array = 256 words with EEFIELDWIDTH = half word
    Public Const EEFIELDWIDTH As Short = 8
    Public Const EEDEPTH As Short = 256

    'Constants to use in control register to select A&B muxs channels
    Public Const ADCA1MUX As Integer = &H7
    Public Const ADCA1MUX3 As Integer = &H40
    Public Const ADCA2MUX As Integer = &H38
    ''' <summary>
    ''' Each ADC A2 code is the matching A1 code shifted left three bits, so MR2 codes from &amp;H8
    ''' to &amp;H38 fit ADCA2MUX (bits 3-5), and bits 6 and 7 carry a fourth select bit for A1 and
    ''' A2.
    ''' </summary>
    Public Const ADCA2MUX3 As Integer = &H80

    'MR1 ADC A mux codes  ADC A1 mux bits 0-2, ADC A2 muxs 3-5
    Public Const MR1BIASCRNTSNS As Integer = &H0 '000 current pos + neg side of res
    Public Const MR1LOGAIN As Integer = &H1 '001  mux & 0 signals to instr ADC
    Public Const MR1HIGAIN As Integer = &H2 '010   mux & 1 to write to serial ADC
    Public Const EXTINPUT1 As Integer = &H3 '011   INSTR pul for offset DAC A
    Public Const EXTINPUT2 As Integer = &H4 '100  for offset DAC B
    Public Const MR1SNS As Integer = &H5 '101  head current sns resis for PV=V/R
    Public Const REF1_5V As Integer = &H6 '110    SHOULD =1.5 V FOR PV
    Public Const REF1_GND As Integer = &H7 '111    SHLD=0 V FOR PV
    ''' <summary>
    ''' &amp;H8 and &amp;H9 need a fourth select bit; masked with ADCA1MUX alone they drop to 0 and
    ''' 1, the same as MR1BIASCRNTSNS and MR1LOGAIN.
    ''' </summary>
    Public Const MR1LOCURR As Integer = &H8 '1000 current w/o writing in series
    Public Const BUFFHALLEFFECT1 As Integer = &H9 '1001 head op-amp output Vopamp

    'MR2 muxs for future use
    Public Const MR2BIASCRNTSNS As Integer = &H0 'main adc mr1bias+mr2 res
    'second adc for mr2 res current is on adc A1 
    Public Const MR2LOGAIN As Integer = &H8 '001
    Public Const MR2HIGAIN As Integer = &H10 '010
    Public Const EXTDACA As Integer = &H18
    Public Const EXTDACB As Integer = &H20
    Public Const MR2SNS As Integer = &H28 '101  sns resis for MR2
    Public Const REF2_5V As Integer = &H30 '110
    Public Const REF2_GND As Integer = &H38 '111
    Public Const MR2LOCURR As Integer = &H8 '1000 same as MR1LOCURR
    Public Const BUFFHALLEFFECT2 As Integer = &H9 '1001 head op-amp output 

    '*******************Added Constants for Backward Compatibility************************
    Public Const PTPTFAILSHORTRES As Short = 100
    'The edited QUASI 98 seratests includes checks th HSA register < resistors 
    ' at offset (now called HSAstatus) read to be < PTPTFAILSHORTRES (currently = 100)
    '*************************************************************************************

    'NB VoltRegSnsOffs was replaced with VoltRegVoltage thru V4 and current measuremnt
    'VoltRegSnsOffs was introduced for DGSVCDRVNEG - now obselete offset values should be near 0.
    Public VoltRegSnsOffs(VOLTREGCURRENTRES - 1) As Double

    'Constant Definitions for S Series HRG8x Head 
    '-Internal QUASI BOARD EE-PROM FIELDS -
    '**** Remember to use only EEFIELDWIDTH bits*(# of entities/field) 
    'as width of each constant so you don't confuse the bits & ints.
    '256 word x 8 bits allowed 
    '8 # entities requires 8 bits ints
    'Constants for HGA8x head
    <Obsolete()> _
    Public Enum EE8xFields
        ''' <summary>
        ''' Values 0 to 24 have no gaps and lie within EEDEPTH; any use of this enum gives an
        ''' obsolete warning when compiled.
        ''' </summary>
        HGA8xBoardID = 0
        HGA8xBoardRev = 1
        HGA8xBoardSN = 2
        HGA8xQuasiSN = 3
        HGA8xTempOffs = 4
        HGA8xResOffs0 = 5
        HGA8xResOffs1 = 6
        HGA8xResOffs2 = 7
        HGA8xResOffs3 = 8
        HGA8xResOffs4 = 9
        HGA8xResOffs5 = 10
        HGA8xResOffs6 = 11
        HGA8xResOffs7 = 12
        HGA8xLowGainOffs0 = 13
        HGA8xLowGainOffs1 = 14
        HGA8xLowGainOffs2 = 15
        HGA8xLowGainOffs3 = 16
        HGA8xLowGainOffs4 = 17
        HGA8xLowGainOffs5 = 18
        HGA8xLowGainOffs6 = 19
        HGA8xLowGainOffs7 = 20
        BRDCRC = 21
        'removed redundancies from older versions
        HGA8xBRDTYPE = 22
        HGA8xWriterResGain = 23
        HGA8xWriterResOffset = 24
    End Enum

    'Serial Register Address List !!!!!!!!!!!!!!!!!!!!!
    Enum SERREGADDR
        ''' <summary>
        ''' Values 3 and 4 are not used, so the addresses cannot be walked as a plain range.
        ''' </summary>
        EEEXT = 1   'Extrn EEPROM on HSA
        EEUNIV = 2  'Univ EEPPROM addr on HSA
        F1SDEN = 5  'Fault 1 storage in EE addr (s-device)
        F2SDEN = 6  'Fault 2
        CONFIG = 7  'HSA register to configure HSA before operating
        BARINTRF = 8 'Toggle switch to turn off Power Supplies
    End Enum
End Module
