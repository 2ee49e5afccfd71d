Partial Public Class clsMainBoard
    ' DAC address masks
    Enum DACADDR
        ''' <summary>
        ''' Values sit in bits 13-15, the same bits as REG2.DACADR (&amp;HE000), so a member can be
        ''' passed straight as the value for that mask. OFFS2DAC &amp;H6000 sets bits 13 and 14.
        ''' </summary>
        BIAS1DAC = &H0000
        BIAS2DAC = &H2000
        OFFS1DAC = &H4000
        OFFS2DAC = &H6000
    End Enum

    Enum ADCMUXMASK
        ''' <summary>
        ''' Each mask covers every bit that a channel of its mux can set. A1MUX &amp;H247 is bits
        ''' 0-2, 6 and 9; A2MUX &amp;H4B8 is bits 3-5, 7 and 10.
        ''' </summary>
        A1MUX = &H247
        A2MUX = &H4B8
    End Enum

    ' ADC1 Mux Channel Selects
    Enum ADC1MUXSEL As Short
        ''' <summary>
        ''' Every value carries &amp;H200, which is REGMBREGWRT.ADCA1MUXENA, so selecting a channel
        ''' also enables the mux. The low three bits are ADRA1MUX0-2.
        ''' </summary>
        MR1BIASSNS = &H200
        MR1LOGAIN = &H201
        MR1HIGAIN = &H202
        EXTINP2 = &H204
        MR1SNSFLT = &H205
        REF15V = &H206
        REF1GND = &H207
        MR1LOCURR = &H240
        BUFHALLEFF1 = &H241
    End Enum

    ' ADC2 Mux Channel Selects
    Enum ADC2MUXSEL As Short
        ''' <summary>
        ''' Every value carries &amp;H400, which is REGMBREGWRT.ADCA2MUXENA, and bits 3-5 are
        ''' ADRA2MUX0-2. MR2HIGAIN &amp;H410 is the enable plus select 2.
        ''' </summary>
        MR2BIASSNS = &H400
        MR2LOGAIN = &H408
        MR2HIGAIN = &H410
        OFFSET1 = &H418   ' pickup drive
        OFFSET2 = &H420   ' B field bias
        MR2SNSFLT = &H428
        REF25V = &H430
        REF2GND = &H438
        MR2LOCURR = &H480
        BUFHALLEFF2 = &H488
    End Enum

    Enum STATREG
        ' actual bit locations in Register 1 Status
        STATUS1 = &H1
        STATUS2 = &H2
        STATUS3 = &H4
        STATUS4 = &H8
        SWITCHSNS1 = &H100
        SWITCHSNS2 = &H200
        SWITCHSNS3 = &H400
        SWITCHSNS4 = &H800
        SWITCHSNS5 = &H1000
        PWRFLT = &H2000
        power = &H4000
        ''' <summary>
        ''' Same bit as SWITCHSNS4. IsNewMotherBoard reads it and treats zero as a new board.
        ''' </summary>
        NEWMOTHERBRD = &H800
        ' The EEDIN bit is in Register 2
        EEDIN = &H80
    End Enum

    'Contains the addresses of control registers - all except Status Registers -the direction register has mapped addresses
    'Actual addresses of the registers to be used when writing to control registers
    Enum REGADDR As Short
        REGDIR = -1
        REGSSTATUS = 1
        REGWRT2 = 4
        REGADCCS = 5
        REGWRT = 6
        REGEECS = 7
        REGDACENABLE = 8
        REGPS_ADR0 = 9
        REGPS_ADR1 = 10
    End Enum
    Enum ORGREGADDR As Short
        regdirect = -1
        MAINBRDREGRD = 1
        'pointing to STATUS1
        'Write Only Registers
        ADCCS = 5
        'pointing to DigRegister 
        MAINBRDREGWRT = 6
        'IF ADC Mux is being used accross CCS, resoiration of the data is handled by the control software
        '
        '3.2 changes
        'original tag has been changed EEPULSE --> EECS
        EEPROMCS = 7
        DAC_ENABLE = 8
        EXTDACAEN = 8
        EXTDACBEN = 9
        OS1DACAEN = 10
        OS1DACBEN = 11
        OS2DACAEN = 12
        OS2DACBEN = 13
        BIAS1DACEN = 14
        BIAS2DACEN = 15
    End Enum

    Enum DIRREG As Short
        Convert = &H1
        MR1BIASON = &H2
        MR2BIASON = &H4
        RD = &H10
        WRT = &H20
        MSTRCLRCPU = &H40
        Init = &H80
    End Enum

    ' REGISTER 2
    Enum REG2 As Short
        ADRSCP = &HF           ' bits 0-3 A scope out
        EEDOUT = &H10
        ' bias 1 synth control
        SynthBias1On = &H20
        ' bias 2 synth control
        SynthBias2On = &H40
        ' WRITE data bit 7
        MAINBDWRTDATA = &H80
        ' Bit Port regist7 Low Order
        PSADDR0 = &H100
        ' PS Addr register Bit 8 High Order
        PSADDR1 = &H200
        ' DAC Selector:
        '   bit 10 selects between offset dac and pseudo gnd
        DACSELECT = &H400
        ' use pseudo gnd for digital scope output
        GNDDACOUT = &H800
        ' eeprom clock bit
        EECLK = &H1000
        DACADR = &HE000S 'bits 13-15 used to select which in-put register gets written
    End Enum

    Public Enum REGMBREGWRT As Short
        ADRA1MUX0 = &H1	   ' ADC1  for Mux channel selects
        ADRA1MUX1 = &H2
        ADRA1MUX2 = &H4
        '
        ADRA2MUX0 = &H8
        ADRA2MUX1 = &H10
        ADRA2MUX2 = &H20
        '
        AIRACT = &H100
        ADCA1MUXENA = &H200
        ADCA2MUXENA = &H400
        AIRACTENA = &H800
        EEPROMWP = &H1000
        READTWICE = &H2000
        ' air bearing pickup
        SLOIO = &H4000
        ADCSELINPUTA = &H8000S
    End Enum

    ''' <summary>
    ''' Values match ADC1MUXSEL, and SCOPE2 matches ADC2MUXSEL, so RestoreScopePoints can OR one of
    ''' each into REGWRT.
    ''' </summary>
    Enum SCOPE1
        SCMR1BIAS = &H200
        SCMR1LOGAIN = &H201
        SCMR1HIGAIN = &H202
        SCEXT1 = &H203
        SCEXT2 = &H204
        SCMR1SENSE = &H205
        SC15V = &H206
        SC1GND = &H207
        SCMR1LOCUR = &H240
        SCBUFFHALL1 = &H241
    End Enum
    Enum SCOPE2
        SCMR2BIAS = &H400
        SCMR2LOGAIN = &H408
        SCMR2HIGAIN = &H410
        SCOFFSET1 = &H418
        SCOFFSET2 = &H420
        SCMR2SENSE = &H428
        SC25V = &H430
        SCMBSPARE1 = &H438
        SC2GND = &H438
        SCMR2LOCUR = &H480
        SCBUFFHALL2 = &H488
        SCMBSPAR2 = &H490
        scmbgnd = &H498
    End Enum

    Enum SCOPE3
        SCRW = 0
        SCSYNTHBIASCNTR = 1
        SCSYNTHPG1 = 2
        SCNC = 3
        SCSYNTHSPARE = 4
        SCGNDIFSIGNAL = 5
        SCACK2 = 6
        SC3GND = 7
    End Enum

    Enum MBREGADDR As Short
        REGDIR = -1
        REGSSTATUS = 1
        ''' <summary>
        ''' On the new board several names share an address: REGDACENABLE and REGEECS are both 2,
        ''' and REGPSADR1 and REGWRT2 are both 4.
        ''' </summary>
        REGDACENABLE = 2
        REGEECS = 2
        REGPSADR0 = 3
        REGPSADR1 = 4
        REGWRT2 = 4
        REGADCCS = 5
        REGWRT = 6
        ''' <summary>
        ''' Loopback register. VerifyDataBus writes a word here and expects to read it back
        ''' unchanged.
        ''' </summary>
        REGWRRDLOOP = 7
    End Enum

    ' Register 2 bits
    Enum MBREG2 As Short
        ADRSCP = &HE           ' bits 1-3 A scope out
        ''' <summary>
        ''' Three-bit field written by ScopePoint3, which accepts only 0-7, the same range as
        ''' SCOPE3.
        ''' </summary>
        ADRDIGSCP = &H7           ' digital scope control, bits 4 - 7
        EECLKEN = &H8
        ' after remapping the circuitry in November 1992 the scope didn't use this bit
        EEDOUT = &H10
        SynthBias1On = &H20
        SynthBias2On = &H40
        MAINBDWRTDATA = &H80
        PSADDR0 = &H100
        PSADDR1 = &H200
        DACSELECT = &H400
        GNDDACOUT = &H800
        EECLK = &H1000
        DACADR = &HE000S
    End Enum

    Enum OFFSDAC
        ''' <summary>
        ''' 16384 codes. Boards before rev Q use DACSTEPS \ 4 = 4096 codes, with their midpoint at
        ''' DACSTEPS / 8 = 2048.
        ''' </summary>
        DACSTEPS = &H4000
        ' recall the physical device is 12 bits but I use 14 out
        DACMAX = 10
        DACGAIN = 1
        ' X2 G
    End Enum


End Class
