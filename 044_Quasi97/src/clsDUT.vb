' Drives the DUT board and its point-to-point (PtPt) test board through CurHdw registers. It sets
' the DUT regulator voltages, grounds or floats the DUT interface, and measures pin-to-ground
' resistance, pin-to-pin resistance and shorts, capacitance to ground, and voice coil resistance,
' inductance and polarity. The setters keep Img* copies of what they last wrote, and the mux and
' measure-mode setters skip the register write when the copy already matches, so those copies must
' stay in step with the hardware. Setting PtPtMode to True parks the regulators, tristates the
' interface and runs AutoCalPtPt, whose reference values feed the later resistance formulas.
' Setting it to False restores the regulators from their images.
Option Strict Off
Option Explicit On

''' <summary>
''' AutoDual together with ComVisible(True) exposes the class and its public members to COM clients;
''' members marked ComVisible(False) below are left out of that interface.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Public Class clsDUT

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so that each reported error names this class as well as
    ''' the failing member.
    ''' </summary>
    Private Const ErrModID As String = "clsDUT: "
    ''' <summary>
    ''' DutInterface code while the 6x multiplexer boards are addressed over the DUT serial link.
    ''' </summary>
    Public Const DUTINTF6XMUX As Short = 5
    ' PtPt Related Variables
    Public DutEE As EEPROM

    ''' <summary>
    ''' Reference level measured by AutoCalPtPt, or fixed at 0.4 when useExtPtPtAlg is set. Pin
    ''' measurements take current as (PtPtTstRefA - reading) / PTPTREFRES, so calibration has to run
    ''' before them.
    ''' </summary>
    Friend PtPtTstRefA As Single
    ''' <summary>
    ''' Mux path resistance worked out by AutoCalPtPt from the ratio of two reference readings; 1e9
    ''' stands in when the readings are equal.
    ''' </summary>
    Friend PtPtMuxPathRes As Single
    ''' <summary>
    ''' Sense resistance used by HReadPinToGndSigned to remove the shunt that the sense path puts in
    ''' parallel with the pin under test.
    ''' </summary>
    Friend PtPtMuxSnsRes As Single
    ''' <summary>
    ''' Volts last programmed on regulators 1 to 4, at index 0 to 3; regulator 4 is stored negative.
    ''' SetVoltReg leaves these alone while in PtPt mode, so leaving PtPt mode can restore them.
    ''' </summary>
    Private ImgVoltReg() As Single = New Single(3) {}
    ''' <summary>
    ''' Drive DC level as quantised by the DAC, for example 0.4 requested becomes 41 counts and
    ''' 0.400390625 stored; GetPtPtDrvDC returns this value.
    ''' </summary>
    Private ImgPtPtDrvDC As Single
    ''' <summary>
    ''' Drive AC value as quantised, for example 10 becomes 26 counts and 10.15625 stored; the
    ''' capacitance and inductance formulas read this, not the requested value.
    ''' </summary>
    Private ImgPtPtDrvAC As Single
    ''' <summary>
    ''' Last measure mode written; SetPtPtMeasMode compares against it and writes nothing when they
    ''' match.
    ''' </summary>
    Private ImgPtPtMeasMode As Short
    ''' <summary>
    ''' Last drive mux point (0 to 31), compared before writing in the same way.
    ''' </summary>
    Private ImgPtPtDrvMux As Short
    ''' <summary>
    ''' Last sense mux point (0 to 31), compared before writing in the same way.
    ''' </summary>
    Private ImgPtPtSnsMux As Short
    ''' <summary>
    ''' Image of OscSwitch stored as Short, so True is kept as -1 and converted back to Boolean by
    ''' the getter.
    ''' </summary>
    Private ImgOscSwitch As Short
    ''' <summary>
    ''' Last PrWrRdMode value; the OscSwitch setter reads it to decide whether the mode must be
    ''' re-applied.
    ''' </summary>
    Private ImgPrWrRdMode As Short
    ''' <summary>
    ''' 0 when no PtPt board was detected, 1 when the drive-ratio test in CheckForPtPt passed, 2
    ''' when the follow-up reading was also below 5.
    ''' </summary>
    Private _PtPtPresent As Short
    ''' <summary>
    ''' Allowed excess in ohms over a caller's known resistance before HreadPinToPinShortNew reports
    ''' a short.
    ''' </summary>
    Private Const PINTOPINSHORTRES As Short = 500

    ''' <summary>
    ''' Register addresses passed to CurHdw. RDATENA and SELRDAT share &amp;HA0, so both names reach
    ''' the same register.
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
    ''' Indexes into the DUT EEPROM image. They must follow the AddItem order in InitEEPROM, because
    ''' EEGetField looks fields up by this position.
    ''' </summary>
    Public Enum DUTEEFLDS As Short
        DUTBoardID = 0
        DUTBoardRev = 1
        DUTBoardSN = 2
        PTPTBoardID = 3
        PTPTBoardRev = 4
        PTPTBoardSN = 5
        V1SenseOffset = 6
        V2SenseOffset = 7
        V3SenseOffset = 8
        V4SenseOffset = 9
        PTPTDrvDCCurrent = 10
        BRDCRC = 11
        RMSDetOffset = 12
    End Enum

    ''' <summary>
    ''' High-nibble mask and enable bit in the form the ADCMUX writes below use; the -4096 mask used
    ''' throughout is the same &amp;HF000 pattern.
    ''' </summary>
    Public Enum PTPTADCMUX
        PTPTADDRADCMUX = &HF000S
        PTPTADCMUXENA = &H8000S
    End Enum

    ''' <summary>
    ''' Mux point numbers 0 to 31. Each fits the 5-bit sense field (bits 0 to 4) and the drive field
    ''' (bits 5 to 9) of the POINTDRVMUX register.
    ''' </summary>
    Public Enum PTPTPOINTS As Short
        INTERNAL = 0
        WDY = 1
        WDX = 2
        WRRD = 3
        VC1 = 4
        VC2 = 5
        SPAREDAT0 = 6
        SDATADAT1 = 7
        SCLKDAT2 = 8
        SENDAT3 = 9
        HS2DAT4 = 10
        NBEDAT5 = 11
        HS3DAT6 = 12
        INPUT2DAT7 = 13
        HS1DAT8 = 14
        HS0DAT9 = 15
        FLT = 16
        RDN = 17
        RDP = 18
        V1A = 19
        V1B = 20
        V2A = 21
        V2B = 22
        V4A = 23
        V4B = 24
        EXTPT1 = 25
        EXTPT2 = 26
        EXTPT3 = 27
        EXTPT4 = 28
        EXTPT5 = 29
        EXTPT6 = 30
        EXTPT7 = 31
    End Enum

    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum PTPTPOINTSnew As Short
        INTERNAL = 0
        WDY = 1
        WDX = 2
        WRRD = 3
        VC1 = 4
        VC2 = 5
        CAP_IN3 = 6
        SDATA = 7
        pt9_SCLK = 8
        pt10_SEN = 9
        CAP_IN2 = 10
        pt12_NBE = 11
        CAP_IN4 = 12
        INP2 = 13
        pt15_HS1 = 14
        pt16_HS0 = 15
        FLT = 16
        RDX = 17
        RDY = 18
        V1A = 19
        V1B = 20
        V2A = 21
        V2B = 22
        V4A = 23
        V4B = 24
        SCLK = 25
        SDEN = 26
        BE = 27
        RnW = 28
        CS = 29
        BHV_TST = 30
        CAP_IN1 = 31
    End Enum

    ''' <summary>
    ''' Bit masks within the CONTROLSEL register; the interface setters and OscSwitch change single
    ''' bits through SetRegBits masks.
    ''' </summary>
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
    ''' Bit positions in the RDATENA/SELRDAT register. HSIO writes HS0 to HS3 (mask &amp;H350) and
    ''' ExtCtlIO writes EE0 to EE2 (mask &amp;H3400).
    ''' </summary>
    Public Enum DUTREGSELRDAT As Short
        RW = &H1S
        SERDATA = &H2S
        SERCLK = &H4S
        SERENA = &H8S
        HS2 = &H10S
        BiasEnable = &H20S
        HS3 = &H40S
        RDAT7 = &H80S
        HS1 = &H100S
        HS0 = &H200S
        EE0 = &H400S
        RDAT11 = &H800S
        EE1 = &H1000S
        EE2 = &H2000S
        RDAT14 = &H4000S
        RDAT15 = &H8000S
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

    ''' <summary>
    ''' Bit that HReadVCRes-style reads leave alone but HReadVoltRegCurrent clears on ADCMUX before
    ''' selecting a regulator; ExtCtlIO writes the same value into RDATENA for its bit 0.
    ''' </summary>
    Private Const DUTREGMRCRNSSNSMUXENA As Integer = &H400
    ''' <summary>
    ''' Values overlap because they belong to different fields. V1SNS to V4SNS go in the low three
    ''' bits, V1MEAS to RDY go in bits 4 to 6 (DUTREGVMEASADDR), and HReadVoltRegCurrent writes
    ''' VRCURRENT (&amp;H50) there. The last group reuses 0 to 7, so its meaning depends on the
    ''' field written.
    ''' </summary>
    Public Enum DUTREGADCMUX
        V1SNS = &H0S
        V2SNS = &H1S
        V3SNS = &H2S
        V4SNS = &H3S
        V1MEAS = &H0S
        V2MEAS = &H10S
        V3MEAS = &H20S
        V4MEAS = &H30S
        TEMPER = &H40S
        VRCURRENT = &H50S
        RDX = &H60S
        RDY = &H70S
        VSNSDIFFLOGAIN = &H0S
        POINTTSTREFB = &H1S
        POINTTSTDRV = &H2S
        POINTTSTREFA = &H3S
        VCSNSDIFFMEAS = &H4S
        CRNTREF = &H5S
        MUXBSNS = &H6S
        VCPOLARITY = &H7S
    End Enum
    ''' <summary>
    ''' &amp;H80 also equals CONTROLSEL's CPUWRITEREAD bit; PrWrRdMode writes it on CONTROLSEL, and
    ''' OscSwitch writes it on register 4.
    ''' </summary>
    Private Const DUTREGVMEASMUXENA As Integer = &H80
    Private Const DUTREGVSNSMUXENA As Integer = &H4
    Private Const DUTREGVSNSADDR As Integer = &H7
    Private Const DUTREGVMEASADDR As Integer = &H70
    ''' <summary>
    ''' The 8-bit DAC data field, also used as the 255-count clamp in the regulator, DC and AC
    ''' setters.
    ''' </summary>
    Private Const DUTREGVOLTREGDATA As Integer = &HFF
    ''' <summary>
    ''' Picks the second regulator of a pair: VR1 carries regulators 1 and 2, VR2 carries regulators
    ''' 3 and 4.
    ''' </summary>
    Private Const DUTREGVOLTREGAB As Integer = &H100
    Private Const DUTVOLTREGMIN As Short = 0
    ''' <summary>
    ''' 0 to 10 V across 256 DAC counts gives 0.0390625 V per count.
    ''' </summary>
    Private Const DUTVOLTREGMAX As Short = 10
    ''' <summary>
    ''' Divisor that turns the ADC reading into regulator current in HReadVoltRegCurrent.
    ''' </summary>
    Private Const DUTVOLTREGCURRENTRES As Double = 3.5
    Private Const DUTNEGV1OFFS As Double = 2.5

    ''' <summary>
    ''' Mask covering the nine DAC bits (0 to 8) plus bit 15 of POINTDRVMUX.
    ''' </summary>
    Private Const PTPTDRVDACDATA As Integer = &H81FFS
    ''' <summary>
    ''' Set for DC drive writes and left clear for AC drive writes; this is what tells the two DAC
    ''' writes apart.
    ''' </summary>
    Private Const PTPTDRVDACB As Integer = &H100

    ''' <summary>
    ''' 2.5 V over 256 counts gives 0.009765625 V per DC drive count.
    ''' </summary>
    Private Const PTPTDCDACVOLTMAX As Double = 2.5
    Private Const PTPTDCDACVOLTMIN As Short = 0
    Private Const PTPTDCDACVOLTSTEPS As Short = 256

    ''' <summary>
    ''' 100 over 256 counts gives 0.390625 per AC drive count; the capacitance and inductance
    ''' formulas multiply the stored value by 1000.
    ''' </summary>
    Private Const PTPTACDACFREQMAX As Short = 100
    Private Const PTPTACDACFREQMIN As Short = 0
    Private Const PTPTACDACFREQSTEPS As Short = 256

    Private Const VCINDUCTANCEMEASFREQ As Short = 10
    ''' <summary>
    ''' Divisor applied after PTPTMEASGAIN when reading voice coil voltage.
    ''' </summary>
    Private Const PTPTVOLTGAIN As Short = 10
    ''' <summary>
    ''' Every PtPt ADC reading is divided by this before use.
    ''' </summary>
    Private Const PTPTMEASGAIN As Short = 4
    ''' <summary>
    ''' Multiplier from EEPROM drive current to DC setpoint on PtPt boards up to revision F.
    ''' </summary>
    Private Const PTPTCURRTOVOLTFCTR As Short = 100
    ''' <summary>
    ''' Multiplier from EEPROM drive current to DC setpoint on PtPt boards after revision F.
    ''' </summary>
    Private Const PTPTCURRTOVOLTFCTR1 As Short = 400
    Private Const PTPTDRVDCVOLT As Double = 0.4
    ''' <summary>
    ''' Reference resistor in ohms; reference voltage drop over this gives the test current.
    ''' </summary>
    Private Const PTPTREFRES As Short = 1000


    Public Enum PTPTREGCTL
        SETDRV = &H8000S
    End Enum
    Private Const PTPTMUX4CTL As Integer = &H1F
    Private Const PTPTMUX9CTL As Integer = &H3E0
    Private Const PTPTMEASMODEMASK As Integer = &H7C00

    ''' <summary>
    ''' Codes shifted left by 10 into POINTDRVMUX bits 10 and up, for example PinShortToGnd 7
    ''' becomes &amp;H1C00 and DiodeCal &amp;H10 becomes &amp;H4000.
    ''' </summary>
    Public Enum PtPtMeasMode
        PinShortToGnd = &H7
        PINTOPINRES = &H6
        VCRes = &H2
        VCINDUCT = &HC
        VCPol = &H8
        CAPTOGND = &HD
        DiodeCal = &H10
    End Enum

    ' DUT Related Variables
    Public Enum DUTINTERFMODE As Short
        ''' <summary>
        ''' Values 0 to 3; HW_INTERFACE and eInterface below reuse NORMALUNGND.
        ''' </summary>
        TRISTATEGND
        TRISTATEUNGND
        NORMALGND
        NORMALUNGND
    End Enum
    Public Enum DUTINTERFSIGMODE
        GND
        UNGND
    End Enum
    Public Enum DUTPOWERSIGMODE
        GND
        UNGND
    End Enum

    ''' <summary>
    ''' Last values set through the three interface properties; each setter keeps only its own.
    ''' </summary>
    Private _DutInterface As Short
    Private _DutSigInterface As Short
    Private _DutPowerInterface As Short

    Private _PtPtMode As Boolean
    ''' <summary>
    ''' AC drive set on entering PtPt mode and put back after polarity and extended capacitance
    ''' reads.
    ''' </summary>
    Private _ptptdriveacfreq As Single = 50
    ''' <summary>
    ''' AC drive used only while ExtendedCapGNDRange is on.
    ''' </summary>
    Friend _ptptDriveACFreqExt As Single = 10
    ''' <summary>
    ''' When True, AutoCalPtPt takes a fixed reference of 0.4 and a fixed sense resistance offset
    ''' instead of measuring them.
    ''' </summary>
    Public useExtPtPtAlg As Boolean = False
    Private _Present As Boolean

    Public Property DutInterface() As Short
        Get
            DutInterface = _DutInterface
        End Get
        Set(ByVal Value As Short)
            ' NORMALGND clears all three interface bits, TRISTATEGND sets all three, and
            ' TRISTATEUNGND sets only ENADUTIF; NORMALUNGND is left to CurHdw.EnableDUTIF. Any
            ' other value writes nothing.
            Select Case Value
                Case DUTINTERFMODE.NORMALGND
                    'talk to the DUT output stage so as to float relative to GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENADUTIF, 0)
                    'talk to the DUT power (PA) to stay isolated from GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFPOWER, 0)
                    'talk to the DUT sig to stay isolated from GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFSIGNAL, 0)
                Case DUTINTERFMODE.NORMALUNGND
                    CurHdw.EnableDUTIF()
                Case DUTINTERFMODE.TRISTATEGND
                    'talk to the DUT output stage so as to float relative to GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENADUTIF, DUTREGCONTROLSEL.ENADUTIF)
                    'talk to the DUT sig to pulll to GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFSIGNAL, DUTREGCONTROLSEL.ENAIFSIGNAL)
                    'talk to the DUT power (PA) to pull to GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFPOWER, DUTREGCONTROLSEL.ENAIFPOWER)
                Case DUTINTERFMODE.TRISTATEUNGND
                    'talk to the DUT output stage so as to float relative to GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENADUTIF, DUTREGCONTROLSEL.ENADUTIF)
                    'talk to the DUT sig
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFSIGNAL, 0)
                    'talk to the DUT power (PA)
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFPOWER, 0)
            End Select
            ' Stored even when no Case matched; _DutSigInterface and _DutPowerInterface are not
            ' updated here, so their getters keep their own last-set values.
            _DutInterface = Value
        End Set
    End Property
    Public Property DutSigInterface() As Short
        Get
            DutSigInterface = _DutSigInterface
        End Get
        Set(ByVal Value As Short)
            ' GND clears ENAIFSIGNAL and UNGND sets it; other values only update the stored value.
            Select Case Value
                Case DUTINTERFSIGMODE.GND
                    'talk to the DUT sig to pulll to GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFSIGNAL, 0)
                Case DUTINTERFSIGMODE.UNGND
                    'talk to the DUT sig to stay isolated from GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFSIGNAL, DUTREGCONTROLSEL.ENAIFSIGNAL)
            End Select
            _DutSigInterface = Value
        End Set
    End Property

    Public Property DutPowerInterface() As Short
        Get
            DutPowerInterface = _DutPowerInterface
        End Get
        Set(ByVal Value As Short)
            ' GND clears ENAIFPOWER and UNGND sets it; other values only update the stored value.
            Select Case Value
                Case DUTPOWERSIGMODE.GND
                    'talk to the DUT sig to pulll to GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFPOWER, 0)
                Case DUTPOWERSIGMODE.UNGND
                    'talk to the DUT sig to stay isolated from GND
                    CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFPOWER, DUTREGCONTROLSEL.ENAIFPOWER)
            End Select
            _DutPowerInterface = Value
        End Set
    End Property

    Public Property Present() As Boolean
        Get
            Present = _Present
        End Get
        Set(ByVal value As Boolean)
            _Present = value
        End Set
    End Property
    Public Property PtPtMode() As Boolean
        Get
            PtPtMode = _PtPtMode
        End Get
        Set(ByVal Value As Boolean)
            ' Times the settle waits that follow, so the wait on leaving PtPt mode only covers
            ' what is left of 100 ms.
            Dim sw As New CStopWatchMM
            Try
                ' Set before the hardware steps so that the SetVoltReg calls below see the new
                ' mode: zero output with images kept on entry, real setpoints with images stored
                ' on exit.
                _PtPtMode = Value
                ' Without hardware only the flag changes; no calibration runs.
                If Not HardwarePresent Then Exit Property

                If Value = True Then
                    ' Sensors are turned off and the preamp powered down before the drive and
                    ' regulators move, and they are brought back only when leaving PtPt mode.
                    CurHdw.SensorsEnabled = False
                    TConfig.PreampIC?.PowerDown()
                    'set analog ptpt driver well within adc range
                    SetPtPtDrvDC(PTPTDRVDCVOLT)
                    ' The configured AC drive (50 by default) is applied with no extra delay; the
                    ' 10 ms and 90 ms waits below give the settling time.
                    Dim acfreq As Single = _ptptdriveacfreq
                    SetPtPtDrvACWithDelayChoice(acfreq, False)
                    'select wdy as abhv source for vc1ay and vc2any targets
                    CurHdw.SetRegBits(6, -32768, -32768)
                    'connect regulators to local abhv
                    SetVoltReg(3, 0)
                    ' _PtPtMode is already True, so each call writes 0 counts and leaves
                    ' ImgVoltReg holding the pre-PtPt voltages.
                    SetVoltReg(1, 0)
                    SetVoltReg(2, 0)
                    SetVoltReg(4, 0)
                    ' Regulators settle about 10 ms before the interface is tristated, then 90 ms
                    ' more before calibration reads the ADC.
                    sw.Wait(10)
                    DutInterface = DUTINTERFMODE.TRISTATEUNGND
                    CStopWatchMM.ControlledSleep(90, False)
                    ' Calibration must follow the tristate, because the pin measurements depend on
                    ' the reference values it stores.
                    AutoCalPtPt()
                Else
                    ' Drive DC and AC go to zero and both muxes to point 0 before the regulators
                    ' return, so the DUT sees no test drive once powered.
                    SetPtPtDrvDC(0)
                    SetPtPtDrvACWithDelayChoice(0, False)
                    'attempt to set hte cal mux to the int point
                    'set assembly analog to int
                    'set cal mux to gnd point
                    SetPtPtDrvMux(0)
                    ' set the ptpt meas to gnd crnt
                    SetPtPtSnsMux(0)
                    ' No delay is needed here; the 100 ms wait below covers settling.
                    SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.PinShortToGnd, False)
                    ' Timing restarts here so the 100 ms budget counts from the regulator restore.
                    sw.Restart()
                    ' _PtPtMode is now False, so these calls program the saved voltages and store
                    ' them again. Regulator 4's negative image works because SetVoltReg uses the
                    ' absolute value.
                    SetVoltReg(1, ImgVoltReg(0))
                    SetVoltReg(2, ImgVoltReg(1))
                    SetVoltReg(3, ImgVoltReg(2))
                    SetVoltReg(4, ImgVoltReg(3))
                    If Quasi.Start Then
                        DutInterface = DUTINTERFMODE.NORMALUNGND
                        ' Waits only the remainder: if 30 ms passed since the restart, wt is 70;
                        ' if more than 100 ms passed, no wait.
                        Dim wt As Integer = CInt(100 - sw.ElapsedMilliseconds)
                        If wt > 0 Then CStopWatchMM.ControlledSleep(wt, False)
                        ' Sensors and the preamp come back only after the interface is re-enabled
                        ' and the wait has run.
                        CurHdw.SelectSPIperipheral(-1)
                        'connect regulators to dut

                        CurHdw.SensorsEnabled = True
                        TConfig.PreampIC?.PowerUp()

                    Else
                        ' Without Quasi.Start the DUT interface is grounded and only the sensors
                        ' return; the preamp stays powered down.
                        DutInterface = DUTINTERFMODE.NORMALGND
                        CurHdw.SensorsEnabled = True
                    End If
                End If

            Catch e As Exception
                ExceptionHandler("PtPtMode ", e, ErrModID)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Calibrates the PtPt measuring path and stores PtPtTstRefA, PtPtMuxPathRes and PtPtMuxSnsRes
    ''' for the pin measurements. It leaves the board in PINTOPINRES mode with both muxes at point
    ''' 0, or in PinShortToGnd mode after the internal sense step.
    ''' </summary>
    Friend Sub AutoCalPtPt()
        ' Nominal resistor in ohms used in the path resistance ratio.
        Const DUTMRCNOMRES As Single = 1000.0!

        'set the mux to pin to pin res meas mode, set to short to gnd, no drv mux, no sns mux
        'select the ptpt rvc3 mode to read commoon crrnt
        CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -20480)
        Dim VvptpttstrefB As Single
        ' Delay is requested because the reference is read right after the mode change.
        SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.PINTOPINRES, True)
        If useExtPtPtAlg = False Then
            ' Reference A is read with ADCMUX high nibble &HB000; reference B below uses &H9000.
            PtPtTstRefA = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
        Else
            ' Fixed reference used instead of a reading when useExtPtPtAlg is on.
            PtPtTstRefA = 0.4!
        End If
        SetPtPtDrvMux(0)
        SetPtPtSnsMux(0)
        CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -28672)
        VvptpttstrefB = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
        ' Equal readings would make the denominator zero, so the fixed 1e9 value is used instead.
        If Not (VvptpttstrefB = PtPtTstRefA) Then
            ' With r = B/A, path resistance is r/(1-r)*1000: A 0.4 and B 0.2 give r 0.5 and
            ' 0.5*1000/0.5 = 1000 ohms.
            PtPtMuxPathRes = VvptpttstrefB / PtPtTstRefA * DUTMRCNOMRES / (1 - VvptpttstrefB / PtPtTstRefA)
        Else
            PtPtMuxPathRes = 1000000000.0!
        End If
        ' The internal algorithm measures the sense resistance; the external one skips to the
        ' fixed offset at the end.
        If useExtPtPtAlg = False Then
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.PinShortToGnd, True)
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -8192)
            Dim vgnd As Single = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
            'restore the pin to pin res meas mode
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -28672)
            VvptpttstrefB = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
            ' Current through the 1000-ohm reference: A 0.4 and B 0.3 give 0.0001 A.
            Dim crnt As Single = (PtPtTstRefA - VvptpttstrefB) / PTPTREFRES
            ' A tiny current replaces zero so the division below stays finite.
            If (crnt = 0) Then crnt = 0.00000001
            ' Sense resistance is the short-to-ground voltage over that current, less the path
            ' resistance. For example, 0.05 / 0.0001 = 500 ohms, minus a 1000-ohm path gives -500.
            Dim snsres As Single = System.Math.Abs(vgnd / crnt)
            PtPtMuxSnsRes = snsres - PtPtMuxPathRes
            Exit Sub
        End If
        ' External algorithm: a fixed 47500 plus the path resistance.
        PtPtMuxSnsRes = 47500 + PtPtMuxPathRes
    End Sub
    ''' <summary>
    ''' With a synthesizer present the switch goes to Synth.EnabWriteClock. Otherwise it drives
    ''' CONTROLSEL's WRTDATA bit, and on newer mainboards register 4's &amp;H80 bit as well.
    ''' </summary>
    Public Property OscSwitch() As Boolean
        Get
            'the Lowhz demo assy feedback in conjunction with the controller chip
            'momentarily switches the scope to SCLK (OSCSW) which needs to be visible as crosspoints
            OscSwitch = ImgOscSwitch
        End Get
        Set(ByVal Value As Boolean)
            'Rx SCLK (Oscilloscope Switch)
            Try
                ' Without hardware the image is not updated either, so the getter keeps its old
                ' value.
                If Not HardwarePresent Then Exit Property
                If Synth.Present Then
                    Synth.EnabWriteClock() = Value
                Else
                    If Value Then
                        CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.WRTDATA, DUTREGCONTROLSEL.WRTDATA)
                    Else
                        CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.WRTDATA, 0)
                    End If
                    ' On the new mainboard, register 4 bit &H80 follows the switch: set when on,
                    ' cleared when off.
                    If (MainBrd.IsNewMotherBoard) Then
                        If (Not Value) Then
                            CurHdw.SetRegBits(4, DUTREGVMEASMUXENA, 0)
                        Else
                            CurHdw.SetRegBits(4, DUTREGVMEASMUXENA, DUTREGVMEASMUXENA)
                        End If
                    End If
                End If
                ' Stored before the write/read check below so that PrWrRdMode sees the new switch
                ' state.
                ImgOscSwitch = Value
                'set pr wr/rd / to rd mode if oscsw
                If ImgPrWrRdMode = PrWrModes.prmWrite And Asc(GetSchRev(Synth.SynthEE.EEGetField(clsSynthesizer.SYNTHEEFLDS.BoardRev))) < Asc("I") Then
                    PrWrRdMode = ImgPrWrRdMode
                End If

            Catch exc As Exception
                ExceptionHandler("OscSwitch", exc, ErrModID)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Applies write/read mode either on CONTROLSEL bit &amp;H80 or through Synth.WriteOper,
    ''' depending on synthesizer presence, board revision and the PrPolarityRnW feature. The value
    ''' is also kept for OscSwitch.
    ''' </summary>
    Public WriteOnly Property PrWrRdMode() As Short
        Set(ByVal Value As Short)
            'This status is used only in Lowhz in conjunction with the OscSw! using the read add/strobe
            'overloads the HSC functions. This variable will track its status when the oscsw is on.
            Try
                If Not HardwarePresent Then Exit Property

                ' And binds tighter than Or, so this reads: no synthesizer, or (value 0 and switch
                ' off and synthesizer revision before "I"). Both operands are always evaluated, so
                ' the synthesizer EEPROM is read even when no synthesizer is present.
                If (Not Synth.Present) Or (Value = 0 And ImgOscSwitch = 0) And Asc(GetSchRev(Synth.SynthEE.EEGetField(clsSynthesizer.SYNTHEEFLDS.BoardRev))) < Asc("I") Then
                    ' In this branch the register bit carries the mode: 0 sets &H80, anything else
                    ' clears it, and the synthesizer write flag is held off.
                    If Synth.Present Then Synth.WriteOper = False
                    If Value = 0 Then
                        CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGVMEASMUXENA, DUTREGVMEASMUXENA)
                    Else
                        CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGVMEASMUXENA, 0)
                    End If
                ElseIf Synth.Present Then
                    ' With the PrPolarityRnW feature the bit stays set and Synth.WriteOper follows
                    ' the value as given (nonzero is True); without it the bit is cleared and
                    ' WriteOper is the inverse, True only for 0.
                    If TConfig.Feat.PrPolarityRnW Then
                        CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGVMEASMUXENA, DUTREGVMEASMUXENA)
                        Synth.WriteOper = Value
                    Else
                        CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGVMEASMUXENA, 0)
                        Synth.WriteOper = (Value = 0)
                    End If
                End If
                ' Stored even when neither branch ran.
                ImgPrWrRdMode = Value

            Catch e As Exception
                ExceptionHandler("PrWrRdMode", e, ErrModID)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Returns 1 or -1 when the level difference clears the margins and 0 otherwise, including when
    ''' hardware is absent or an exception occurs. Drive mux point 4 and sense mux point 5 are used,
    ''' as in the voice coil resistance reads.
    ''' </summary>
    Public ReadOnly Property VoiceCoilPolarity() As Short
        Get
            Dim A As Short

            Try
                If HardwarePresent Then
                    ' Small-drive coils are measured at AC drive 100 (255 counts, stored
                    ' 99.609375), then put back to _ptptdriveacfreq at the end of the Try.
                    If (SmallDriveVoiceCoil) Then
                        Dim acfreq As Single = 100.0!
                        SetPtPtDrvACWithDelayChoice(acfreq, False)
                    End If
                    ' Delay is requested after the mode change; each ADCMUX change below gets its
                    ' own Hdelay before its read.
                    SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.VCPol, True)
                    SetPtPtDrvMux(4)
                    SetPtPtSnsMux(5)
                    'select analog pol dvc lvl cmp base abhv and read results
                    CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -32768)
                    ' The base reading averages 10 samples; the low reading below takes one.
                    CurHdw.Hdelay(10000)
                    Dim v5base As Double = CurHdw.HReadADC(0, 10, 100) / PTPTMEASGAIN
                    'select analog pol dvc lvl cmp low abhv for common crrnt canlc
                    CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -4096)
                    CurHdw.Hdelay(10000)
                    Dim v5low As Double = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
                    Dim highmargin As Single
                    Dim lowmargin As Single
                    ' For small-drive coils the readings are swapped, so the difference becomes
                    ' base minus low, and both margins are negative.
                    If SmallDriveVoiceCoil Then
                        VariableSwap(v5low, v5base)
                        highmargin = -0.06!
                        lowmargin = -0.09!
                    Else
                        If Asc(GetSchRev(DutEE.EEGetField(DUTEEFLDS.PTPTBoardRev))) > Asc("F") Then
                            highmargin = 0.1!
                            lowmargin = -0.1!
                        Else
                            highmargin = 0.1!
                            lowmargin = -0.05!
                        End If

                    End If
                    ' Large drive on a PtPt board after revision F: difference 0.15 gives 1, -0.15
                    ' gives -1, and 0.05 gives 0. Up to revision F the low margin is -0.05, so
                    ' -0.07 already gives -1.
                    If (v5low - v5base > highmargin) Then
                        A = 1
                    ElseIf (v5low - v5base < lowmargin) Then
                        A = -1
                    Else
                        A = 0
                    End If
                    ' Small drive: difference -0.05 gives 1, -0.1 gives -1, and -0.07 gives 0;
                    ' anything above 0.5 is forced back to 0.
                    If SmallDriveVoiceCoil AndAlso v5low - v5base > 0.5 Then
                        A = 0
                    End If
                    If VoiceCoilDiagnosticMode Then
                        gUserMsgBox("VoiceCoilPolarity " & CStr(v5low - v5base),
                                 MsgBoxStyle.Information, "Quasi 97", 0)
                    End If

                    ' Runs only on the normal path; after an exception the small-drive AC setting
                    ' is not put back here.
                    If (SmallDriveVoiceCoil) Then
                        Dim acfreq As Single = _ptptdriveacfreq
                        SetPtPtDrvACWithDelayChoice(acfreq, False)
                    End If

                End If
            Catch e As Exception
                ExceptionHandler("VoiceCoilPolarity", e, ErrModID)
                ' Any failure reports 0, the same as an undecided polarity.
                A = 0
            End Try
            VoiceCoilPolarity = A
        End Get
    End Property

    ''' <summary>
    ''' Picks the swapped readings and negative margins in both polarity reads, and the AC 100 drive
    ''' in VoiceCoilPolarity.
    ''' </summary>
    Friend Property SmallDriveVoiceCoil As Boolean

    Friend Property VoiceCoilDiagnosticMode As Short

    Private SDataExceptArray() As Short = New Short() {19, 20, 21, 22, 23, 24}

    ''' <summary>
    ''' Reads the level set by CheckForPtPt; nothing else in the class assigns it.
    ''' </summary>
    Public ReadOnly Property PtPtPresent() As Short
        Get
            PtPtPresent = _PtPtPresent
        End Get
    End Property

    ''' <summary>
    ''' Builds the DUT board EEPROM image with 13 fields whose order matches DUTEEFLDS 0 to 12, then
    ''' registers it with CurHdw. Any exception is reported and DutEE may be left without
    ''' registration.
    ''' </summary>
    Public Sub InitEEPROM()
        Try
            DutEE = New EEPROM
            With DutEE
                .iD = "DUT Board EEPROM"
                ' The EEPROM is reached through the EECS register address.
                .Address = CInt(DUTADDR.EECS)
                .AddItem("DUT Board ID", "DUT")
                .AddItem("DUT Board Rev.", "A-A")
                .AddItem("DUT Board SN.", "001")
                .AddItem("PTPT Board ID", "PTPT")
                .AddItem("PTPT Board Rev.", "A-A")
                .AddItem("PTPT Board SN.", "001")
                .AddItem("V1 Sense Offset", "0")
                .AddItem("V2 Sense Offset", "0")
                .AddItem("V3 Sense Offset", "0")
                .AddItem("V4 Sense Offset", "0")
                .AddItem("PtPt Drv DC Current A", ".006")
                .AddItem("CRC", "0")
                .AddItem("RMS Detector Offset (mV)", "0")
                ' Clears any earlier list before naming the revision and serial fields as
                ' protected.
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {DUTEEFLDS.DUTBoardRev, DUTEEFLDS.DUTBoardSN, DUTEEFLDS.PTPTBoardRev, DUTEEFLDS.PTPTBoardSN})
                ' Field 11 holds the CRC over the image.
                .CRCField = DUTEEFLDS.BRDCRC
            End With
            ' Registered with CurHdw so the hardware layer knows this EEPROM.
            CurHdw.AddEE(DutEE)
        Catch e As Exception
            ExceptionHandler("InitEEPROM", e, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the EEPROM and, if the ID field reads "DUT", clears CONTROLSEL except DELAYSEL and
    ''' zeroes POINTDRVMUX. The images start at 0, so a plain SetPtPtDrvMux(0) would be skipped;
    ''' writing 1 then 0 forces a real write of 0. Writing PinShortToGnd then PINTOPINRES does the
    ''' same for the measure mode.
    ''' </summary>
    Public Sub New()
        InitEEPROM()

        ' Reads the stored fields into the read image; the ID check below uses that image.
        Call DutEE.EEReceive()
        ' Only the ID text decides presence; any other content marks the board absent and skips
        ' all register setup.
        If DutEE.EEGetReadField(DUTEEFLDS.DUTBoardID) = "DUT" Then
            ' Copies the read image to the write image so later writes start from the stored
            ' content.
            DutEE.EEImageCopyReadToWrite()
            gStatus.Message = "DUT Board - FOUND"
            Present = True

            'initialize these variables in the ems to load any defaults
            CurHdw.SetRegWord(DUTADDR.CONTROLSEL, 0)
            CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.DELAYSEL, DUTREGCONTROLSEL.DELAYSEL)
            'initialize the dac setting to the ems register
            CurHdw.SetRegWord(DUTADDR.POINTDRVMUX, 0)
            'the SetPtPtDrvMux statement is kludge to initialize the ems properly
            SetPtPtDrvMux((1))
            'to initialize the immage correctly:
            SetPtPtDrvMux((0))
            'the SetPtPtMux statement is kludge to initialize the ems properly
            SetPtPtSnsMux((1))
            'to initialize the immage correctly:
            SetPtPtSnsMux((0))
            'to initialize the immage correctly:
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.PinShortToGnd, True)
            'to initialize the immage correctly:
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.PINTOPINRES, True)
        Else
            ' Without the board no register is touched.
            Present = False
            gStatus.Message = "DUT Board - Not FOUND"
        End If
        ' Clears the status shown after the FOUND or Not FOUND message.
        gStatus.Clear()

    End Sub

    ''' <summary>
    ''' Measures voice coil resistance at a DC drive of EEPROM current times 100 (0.006 gives 0.6,
    ''' which is 61 counts). It adds the HSA buffer board offset, rounds to 8 places and restores
    ''' the earlier DC drive in Finally, which also runs on the no-hardware exit.
    ''' </summary>
    <Obsolete("use hreadIndRes")>
    Public Function HReadVCRes(ByRef Avg As Short) As Double
        Dim VoldDrv As Single
        Try

            If Not HardwarePresent Then
                HReadVCRes = 0
                Exit Function
            End If

            'save the previous setting
            VoldDrv = GetPtPtDrvDC()
            ' The multiplier here is always 100, whatever the PtPt board revision.
            SetPtPtDrvDC(DutEE.EEGetField(DUTEEFLDS.PTPTDrvDCCurrent) * 100) '0.006*100
            'set the dut mux to tst i>0.6 mA
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.VCRes, True)
            SetPtPtDrvMux(4)
            SetPtPtSnsMux(5)
            'link rdx to vc3an/vc4an
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -16384)
            'read res
            Dim vmeas As Double = CurHdw.HReadADC(0, Avg, 100) / PTPTMEASGAIN / PTPTVOLTGAIN
            ' Resistance is voltage over the EEPROM drive current. An ADC reading of 0.24 gives
            ' 0.24/4/10 = 0.006 V, and 0.006/0.006 = 1 ohm.
            Dim vres As Double = Math.Abs(vmeas / DutEE.EEGetField(DUTEEFLDS.PTPTDrvDCCurrent))
            ' The offset comes from the HSA buffer board EEPROM; the sum is passed through Single
            ' before rounding.
            HReadVCRes = Math.Round(CSng(vres + HSABuffBrd.BuffEE.EEGetField(clsHSABuffBoard.EEHSABUFFLDS.BRDVCRESOFFS)), 8)
        Catch e As Exception
            ExceptionHandler("HReadVCRes", e, ErrModID)
            HReadVCRes = 0.0#
        Finally
            ' Restores only the DC drive; the measure mode and muxes stay on the voice coil
            ' setting.
            SetPtPtDrvDC(VoldDrv)
        End Try
    End Function

    ''' <summary>
    ''' Like HReadVCRes but picks the drive multiplier by PtPt board revision and adds no offset.
    ''' </summary>
    <Obsolete("use hreadIndRes")>
    Public Function HReadVCRawRes(ByRef Avg As Short) As Double
        Dim VoldDrv As Single
        Try
            If Not HardwarePresent Then
                HReadVCRawRes = 0
                Exit Function
            End If
            'save the previous setting
            VoldDrv = GetPtPtDrvDC()
            Dim igain As Single
            ' Revision letters after "F" use multiplier 400: 0.006 * 400 = 2.4 V, about 246
            ' counts; otherwise 100 gives 0.6 V.
            If Asc(GetSchRev(DutEE.EEGetField(DUTEEFLDS.PTPTBoardRev))) > Asc("F") Then
                igain = PTPTCURRTOVOLTFCTR1
            Else
                igain = PTPTCURRTOVOLTFCTR
            End If
            SetPtPtDrvDC(DutEE.EEGetField(DUTEEFLDS.PTPTDrvDCCurrent) * igain) '0.006*100
            'set the dut mux to tst i>0.6 mA
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.VCRes, True)
            SetPtPtDrvMux(4)
            SetPtPtSnsMux(5)
            'link rdx to vc3an/vc4an
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -16384)
            'read res
            Dim vmeas As Double = CurHdw.HReadADC(0, Avg, 100) / PTPTMEASGAIN / PTPTVOLTGAIN
            ' The result does not depend on the multiplier; only the EEPROM current divides the
            ' voltage.
            HReadVCRawRes = Math.Round(CSng(Math.Abs(vmeas / DutEE.EEGetField(DUTEEFLDS.PTPTDrvDCCurrent))), 8)
        Catch e As Exception
            ExceptionHandler("HReadVCRawRes", e, ErrModID)
            HReadVCRawRes = 0.0#
        Finally
            SetPtPtDrvDC(VoldDrv)
        End Try
    End Function

    ''' <summary>
    ''' Returns resistance and inductance through RES and Induct, both with HSA buffer board offsets
    ''' added. It measures resistance with DC drive first, then impedance with AC drive 10, and
    ''' restores both drives in Finally. On the no-hardware exit, and when an exception is raised
    ''' before they are set, RES and Induct keep the caller's values.
    ''' </summary>
    Public Sub HReadVCResInduct(ByVal Avg As Short, ByRef RES As Single, ByRef Induct As Single)
        Dim AA As Single
        Dim BB As Single
        Dim D As Single
        Dim VoldDrvDC As Single
        Dim VoldDrvAC As Single
        Dim DRVIGAIN As Single
        Dim V As Single
        Dim I As Single
        Dim SW As New CStopWatchMM()

        Try
            SW.Reset()

            If Not HardwarePresent Then Exit Sub

            VoldDrvDC = GetPtPtDrvDC()
            VoldDrvAC = GetPtPtDrvAC()

            ' Same revision rule as HReadVCRawRes: multiplier 400 after "F", else 100.
            If Asc(GetSchRev(DutEE.EEGetField(DUTEEFLDS.PTPTBoardRev))) > Asc("F") Then
                DRVIGAIN = PTPTCURRTOVOLTFCTR1
            Else
                DRVIGAIN = PTPTCURRTOVOLTFCTR
            End If
            SetPtPtDrvDC(DutEE.EEGetField(DUTEEFLDS.PTPTDrvDCCurrent) * DRVIGAIN) '0.006*100

            'set the dut mux to tst i>0.6 mA
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.VCRes, True)
            SetPtPtDrvMux(4)
            SetPtPtSnsMux(5)
            'link rdx to vc3an/vc4an
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -16384)
            'read res
            AA = CurHdw.HReadADC(0, Avg, 100) / PTPTMEASGAIN / PTPTVOLTGAIN

            ' Plain DC resistance; the offset is added only at the end, after the inductance uses
            ' the raw value.
            RES = Math.Abs(AA / DutEE.EEGetField(DUTEEFLDS.PTPTDrvDCCurrent))

            ' AC drive 10 quantises to 26 counts, so GetPtPtDrvAC returns 10.15625 for the formula
            ' below.
            SetPtPtDrvACWithDelayChoice(10, False)
            'set the dut mux to tst i>0.6 mA
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.VCINDUCT, True)

            'link rdx to vcsnsdifflg need to link the rms detector back
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -16384)
            ' Same ADC select as the resistance read, now under VCINDUCT mode and AC drive.
            AA = CurHdw.HReadADC(0, Avg, 100) / PTPTMEASGAIN / PTPTVOLTGAIN
            'set mux to short
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -20480)
            CurHdw.Hdelay(10000)
            BB = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -28672)
            CurHdw.Hdelay(10000)
            D = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
            ' Reference drop across the 1000-ohm path, read as high nibble &HB000 minus &H9000.
            V = BB - D
            If (V = 0) Then V = 0.000000001
            I = Math.Abs(AA / V) * 1000
            Dim indsq As Double = Math.Abs(I ^ 2 - RES ^ 2)
            ' Reactance is sqrt(|Z^2 - R^2|), divided by 2*pi*f*1000 and scaled by 1e6. For
            ' example, Z 10 and R 6 give 8, and at f 10.15625 the result is 8/63813.6*1e6, about
            ' 125.4.
            Induct = fortran.Sqrt(indsq) / (6.2831853071795862 * GetPtPtDrvAC() * 1000) * 1000000.0#
            ' Offsets from the HSA buffer board EEPROM are added to both results and rounded to 8
            ' places.
            RES = Math.Round(RES + myCDbl(HSABuffBrd.BuffEE.EEGetField(clsHSABuffBoard.EEHSABUFFLDS.BRDVCRESOFFS)), 8)
            Induct = Math.Round(Induct + myCDbl(HSABuffBrd.BuffEE.EEGetField(clsHSABuffBoard.EEHSABUFFLDS.BRDVCINDOFFS)), 8)
        Catch e As Exception
            ExceptionHandler("HReadVCResInduct", e, ErrModID)
        Finally
            SetPtPtDrvDC(VoldDrvDC)
            SetPtPtDrvACWithDelayChoice(VoldDrvAC, False)
        End Try
    End Sub
    ''' <summary>
    ''' Regulators 1 and 2 share VR1 and regulators 3 and 4 share VR2; the AB bit picks one of the
    ''' pair before its 8-bit data is written. Volt is used as an absolute value and clamped to 10.
    ''' </summary>
    Public Sub SetVoltReg(ByRef VoltReg As Short, ByVal Volt As Single)
        ' Sets the selected voltage regulator (1-4).  Voltage
        ' is given by Volt.
        Dim DCVoltStep As Single = (DUTVOLTREGMAX - DUTVOLTREGMIN) / 256    ' Voltage step for 1 unit of DAC.
        ' Counts at 0.0390625 V each: 5 V gives 128, and 10 V gives 256, which the clamp below
        ' cuts to 255 (stored as 9.9609375 V).
        Dim SetptData As Short          ' Value to send to DUT DAC.

        If Not HardwarePresent Then Exit Sub

        Try
            'limit range to 0 - set res
            If System.Math.Abs(Volt) < DUTVOLTREGMIN Then Volt = DUTVOLTREGMIN
            ' The clamp works on the absolute value, so -12 becomes +10.
            If System.Math.Abs(Volt) > DUTVOLTREGMAX Then Volt = DUTVOLTREGMAX

            'convert to voltage into Setpt data
            SetptData = CShort((System.Math.Abs(Volt) - DUTVOLTREGMIN) / DCVoltStep)

            ' Keeps the count inside the 8-bit data field.
            If SetptData > DUTREGVOLTREGDATA Then SetptData = DUTREGVOLTREGDATA

            ' In PtPt mode every regulator gets 0 counts whatever is asked, and the images below
            ' are left unchanged.
            If _PtPtMode Then SetptData = 0

            Select Case VoltReg
                Case 1
                    ' The AB bit is written before the data so the data lands on the intended
                    ' regulator of the pair.
                    CurHdw.SetRegBits(DUTADDR.VR1, DUTREGVOLTREGAB, 0)
                    CurHdw.SetRegBits(DUTADDR.VR1, DUTREGVOLTREGDATA, SetptData)
                    If Not _PtPtMode Then
                        ImgVoltReg(0) = SetptData * DCVoltStep + DUTVOLTREGMIN
                    End If
                Case 2
                    CurHdw.SetRegBits(DUTADDR.VR1, DUTREGVOLTREGAB, DUTREGVOLTREGAB)
                    CurHdw.SetRegBits(DUTADDR.VR1, DUTREGVOLTREGDATA, SetptData)
                    If Not _PtPtMode Then
                        ImgVoltReg(1) = SetptData * DCVoltStep + DUTVOLTREGMIN
                    End If
                Case 3
                    CurHdw.SetRegBits(DUTADDR.VR2, DUTREGVOLTREGAB, 0)
                    CurHdw.SetRegBits(DUTADDR.VR2, DUTREGVOLTREGDATA, SetptData)
                    If Not _PtPtMode Then
                        ImgVoltReg(2) = SetptData * DCVoltStep + DUTVOLTREGMIN
                    End If
                Case 4
                    CurHdw.SetRegBits(DUTADDR.VR2, DUTREGVOLTREGAB, DUTREGVOLTREGAB)
                    ' Regulator 4 data is offset by 2.5 V worth of counts (64): 5 V is written as
                    ' 128 + 64 = 192.
                    CurHdw.SetRegBits(DUTADDR.VR2, DUTREGVOLTREGDATA, CShort(SetptData + 2.5 / DCVoltStep))
                    If Not _PtPtMode Then
                        ' Stored negative, so GetVoltReg(4) returns -5 for 5 V;
                        ' HReadVoltRegCurrent and VerifyVoltReg rely on this sign.
                        ImgVoltReg(3) = -(SetptData * DCVoltStep + DUTVOLTREGMIN)
                    End If
            End Select
        Catch ex As Exception
            ExceptionHandler("SetVoltReg ", ex, ErrModID)
        End Try

    End Sub

    Public Function GetPtPtDrvDC() As Single
        GetPtPtDrvDC = ImgPtPtDrvDC
    End Function

    ''' <summary>
    ''' Writes the DC drive DAC through the POINTDRVMUX address: the register word is saved, the DAC
    ''' data is written, and the saved word is written back. The image keeps the quantised value:
    ''' 0.8 gives 82 counts, stored as 0.80078125.
    ''' </summary>
    Public Sub SetPtPtDrvDC(ByVal Volt As Single)
        ' Sets the selected dc voltage (1-4).  Voltage
        ' is given by Volt.
        Dim SetptData As Short     ' Value to send Dut Data Register.
        Dim DCVoltStep As Single = (PTPTDCDACVOLTMAX - PTPTDCDACVOLTMIN) / PTPTDCDACVOLTSTEPS ' Voltage step for 1 unit of DAC.
        Dim ReadBack As Short   ' Should know status in non-displayed
        Try
            If Not HardwarePresent Then Exit Sub

            ' The clamp uses the absolute value, so a negative request drives the same magnitude.
            If System.Math.Abs(Volt) < PTPTDCDACVOLTMIN Then Volt = PTPTDCDACVOLTMIN
            If System.Math.Abs(Volt) > PTPTDCDACVOLTMAX Then Volt = PTPTDCDACVOLTMAX

            'convert to voltage into Setpt data
            SetptData = CShort((System.Math.Abs(Volt) - PTPTDCDACVOLTMIN) / DCVoltStep)
            ' Caps at 255 counts, about 2.49 V.
            If SetptData > DUTREGVOLTREGDATA Then SetptData = DUTREGVOLTREGDATA

            ' Sets bit 15 of register 0 before the DAC write; the mux and mode setters clear it
            ' before their writes, so any new write to POINTDRVMUX must set that bit to match.
            CurHdw.SetRegBits(0, -32768, -32768)
            ' The saved word lets the mux and mode bits be written back after the DAC write has
            ' used the same address.
            ReadBack = CurHdw.GetRegWord(DUTADDR.POINTDRVMUX)
            ' Value carries the data, the &H100 DC marker and bit 15; the mask limits the write to
            ' bits 0 to 8 and 15.
            CurHdw.SetRegBits(DUTADDR.POINTDRVMUX, PTPTDRVDACDATA, CShort(SetptData Or PTPTDRVDACB Or -32768))
            ' Writes the saved word back to POINTDRVMUX.
            CurHdw.SetRegWord(DUTADDR.POINTDRVMUX, ReadBack)
            ' Stores the quantised level, not the requested one.
            ImgPtPtDrvDC = SetptData * DCVoltStep + PTPTDCDACVOLTMIN

        Catch ex As Exception
            ExceptionHandler("SetPtPtDrvDC", ex, ErrModID)
        End Try
    End Sub

    Public Function GetPtPtMeasMode() As Short
        GetPtPtMeasMode = ImgPtPtMeasMode
    End Function
    ''' <summary>
    ''' The delay, like the write, happens only when the mode actually changes, so repeated calls
    ''' with the same mode cost nothing.
    ''' </summary>
    Public Sub SetPtPtMeasModeWithDelayChoice(ByRef mode As Short, ByRef Delay As Boolean)
        Try

            ' Skipping when the image already matches relies on the image matching the hardware;
            ' the constructor forces that at start-up.
            If ImgPtPtMeasMode <> mode Then
                SetPtPtMeasMode(mode)
                If Delay Then CurHdw.Hdelay(100000)
            End If
        Catch ex As Exception
            ExceptionHandler("SetPtPtMeasModeWithDelayChoice", ex, ErrModID)
        End Try
    End Sub
    Public Sub SetPtPtMeasMode(ByRef mode As Short)
        Try

            If ImgPtPtMeasMode <> mode Then
                ' Clears bit 15 of register 0 so the POINTDRVMUX write below reaches the mode bits
                ' rather than the DAC.
                CurHdw.SetRegBits(0, -32768, 0)
                ' Mask &HFC00 covers bits 10 to 15; for example VCPol 8 is written as &H2000.
                CurHdw.SetRegBits(DUTADDR.POINTDRVMUX, &HFC00S, mode << 10)
                ImgPtPtMeasMode = mode
            End If
        Catch ex As Exception
            ExceptionHandler("SetPtPtMeasMode", ex, ErrModID)
        End Try
    End Sub

    Public Function GetPtPtDrvMux() As Short
        GetPtPtDrvMux = ImgPtPtDrvMux
    End Function
    ''' <summary>
    ''' Selects the drive mux point (0 to 31) only when it differs from the image.
    ''' </summary>
    Public Sub SetPtPtDrvMux(ByRef src As Short)
        Try


            If ImgPtPtDrvMux <> src Then
                CurHdw.SetRegBits(0, -32768, 0)
                ' Point 4 is written as &H80 into bits 5 to 9, with bit 15 inside the mask.
                CurHdw.SetRegBits(DUTADDR.POINTDRVMUX, &H83E0S, src << 5)
                ImgPtPtDrvMux = src
            End If

        Catch ex As Exception
            ExceptionHandler("SelectPtPtDrvMux", ex, ErrModID)
        End Try
    End Sub

    Public Function GetPtPtSnsMux() As Short
        GetPtPtSnsMux = ImgPtPtSnsMux
    End Function

    ''' <summary>
    ''' Selects the sense mux point (0 to 31) only when it differs from the image.
    ''' </summary>
    Public Sub SetPtPtSnsMux(ByRef src As Short)
        Try

            If ImgPtPtSnsMux <> src Then
                CurHdw.SetRegBits(0, -32768, 0)
                ' The point goes straight into bits 0 to 4; bit 15 is inside the mask as well.
                CurHdw.SetRegBits(DUTADDR.POINTDRVMUX, &H801FS, src)
                ImgPtPtSnsMux = src
            End If

        Catch ex As Exception
            ExceptionHandler("SelectPtPtSnsMux", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the quantised AC value, for example 10.15625 after a request of 10.
    ''' </summary>
    Public Function GetPtPtDrvAC() As Single
        GetPtPtDrvAC = ImgPtPtDrvAC
    End Function

    ''' <summary>
    ''' Returns the same pass/fail as the signed version but gives RES as a magnitude.
    ''' </summary>
    Function HReadPinToGnd(ByVal Pin As Short, ByVal FailRes As Single, ByRef RES As Single) As Boolean
        HReadPinToGnd = HReadPinToGndSigned(Pin, FailRes, RES)
        RES = System.Math.Abs(RES)
    End Function

    ''' <summary>
    ''' Measures one pin to ground with both muxes on that pin, using the calibrated reference and
    ''' sense resistance; passes when |RES| &lt; FailRes. Returns False after any exception.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Function HReadPinToGndSigned(ByVal Pin As Short, ByVal FailRes As Single, ByRef RES As Single) As Boolean
        Try
            ' Same value as PTPTMEASGAIN.
            Const PINTOGNDCRNTGAIN As Single = 4.0!
            Dim Vstart As Single
            Dim Vmeas As Single
            Dim I As Single
            Dim IsnsRes As Single
            ' No settle delay after the mode change, unlike the pin-to-pin reads.
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.PinShortToGnd, False)
            SetPtPtDrvMux(Pin)
            SetPtPtSnsMux(Pin)

            'select analog pin short to gnd, vc1a/b base vref
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -8192)
            ' Voltage across the pin, read with ADCMUX high nibble &HE000.
            Vmeas = CurHdw.HReadADC(0, 1, 100) / PINTOGNDCRNTGAIN
            'select analog pint to pint res, vc1a/b low vref

            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -28672)
            ' Reference level read with high nibble &H9000; its drop from PtPtTstRefA gives the
            ' current.
            Vstart = CurHdw.HReadADC(0, 1, 100) / PINTOGNDCRNTGAIN

            ' A 0.4 reference and a 0.3 reading give 0.0001 A through the 1000-ohm reference.
            I = (PtPtTstRefA - Vstart) / PTPTREFRES
            If I = 0 Then I = 0.00000001
            ' Apparent resistance before removing the sense shunt: 0.5 V over 0.0001 A is 5000
            ' ohms.
            RES = Vmeas / I
            ' Removes the parallel sense resistance with Rx = Rs*Rm/(Rs-Rm): Rs 10000 and Rm 5000
            ' give 10000 ohms. When Rm equals Rs, a tiny denominator replaces zero.
            IsnsRes = PtPtMuxSnsRes - RES
            If (IsnsRes = 0) Then IsnsRes = 0.00000001
            'compute the actual res
            RES = PtPtMuxSnsRes * RES / IsnsRes
            ' The comparison uses the magnitude, so a negative result can still pass.
            HReadPinToGndSigned = (System.Math.Abs(RES) < FailRes)

        Catch e As Exception
            ExceptionHandler("HReadPinToGnd ", e, ErrModID)
            HReadPinToGndSigned = False
        End Try
    End Function
    ''' <summary>
    ''' Works out capacitance from three readings: across the pin (&amp;HE000), start (&amp;HB000)
    ''' and low (&amp;H9000). The normal path treats Vmeas over the reference drop as an impedance.
    ''' The extended path corrects the readings by the RMS detector offset and uses a different
    ''' formula. The result is rounded to 6 places, and 0 is returned on exception.
    ''' </summary>
    Function HReadCapToGnd(ByRef Pin As Short) As Single
        Dim lo As Single = 0.0!
        Dim Newdrvac As Single
        Dim Vlow As Single
        Dim Vstart As Single
        Dim Vmeas As Single
        Dim I As Single
        Dim cap As Single
        Dim avg As Integer = 1
        Try

            ' The extended range switches to the extended AC drive and scales the quantised
            ' frequency by 1.05; Finally switches back to _ptptdriveacfreq.
            If ExtendedCapGNDRange Then
                SetPtPtDrvACWithDelayChoice(_ptptDriveACFreqExt, False)
                ' The EEPROM offset is stored in mV; it is turned to volts and divided by the
                ' measure gain before being subtracted from all three readings.
                lo = 0.001 * Single.Parse(DutEE.EEGetField(DUTEEFLDS.RMSDetOffset)) / PTPTMEASGAIN
                ' Drive 10 quantises to 10.15625, and times 1.05 gives 10.6640625.
                Newdrvac = 1.05 * GetPtPtDrvAC()
                avg = 1
            Else
                Newdrvac = GetPtPtDrvAC()
            End If
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.CAPTOGND, False)

            SetPtPtDrvMux(Pin)

            SetPtPtSnsMux(Pin)
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -8192)
            ' The long settle is needed only after the first ADC select; the later selects wait a
            ' tenth as long.
            CurHdw.Hdelay(100000)

            Vmeas = CurHdw.HReadADC(0, avg, 0) / PTPTMEASGAIN

            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -20480)
            CurHdw.Hdelay(10000)
            Vstart = CurHdw.HReadADC(0, avg, 0) / PTPTMEASGAIN

            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -28672)
            CurHdw.Hdelay(10000)
            Vlow = CurHdw.HReadADC(0, avg, 0) / PTPTMEASGAIN
            'raw in volts

            If ExtendedCapGNDRange Then
                Vstart -= lo
                Vlow -= lo
                Vmeas -= lo

                ' Vstart 0.5, Vlow 0.4 and Vmeas 0.3 give 1000*(1 + (0.4-0.3)/(0.5-0.4)) = 2000.
                Dim gnd As Double = 1000 * (1 + (Vlow - Vmeas) / (Vstart - Vlow))
                ' The same readings give sqrt(0.25/(0.25-0.09) - 1) = 0.75.
                Dim rca As Double = Math.Sqrt(Math.Pow(Vstart, 2) / (Math.Pow(Vstart, 2) - Math.Pow(Vmeas, 2)) - 1)
                ' With 2000, 0.75 and 10.664 the result is 1e6/(2*pi*10.664*1000*2000*0.75), about
                ' 0.00995.
                cap = 1000000.0 / (2 * Math.PI * Newdrvac * 1000 * gnd * rca)

            Else

                ' Reference drop; a tiny value replaces zero so the division stays finite.
                I = Vstart - Vlow
                If I = 0 Then I = 0.000000001
                Dim VolToCap As Single = Vmeas / I * 1000
                If VolToCap = 0 Then VolToCap = 0.000000001
                ' Vmeas 0.1 over drop 0.1 gives 1000; at drive 50 the result is
                ' 1e6/(1000*2*pi*50000), about 0.003183.
                cap = (1 / (VolToCap * 2.0! * 3.1415926535897931 * Newdrvac * 1000) * 1000000.0#)

            End If

            HReadCapToGnd = Math.Round(cap, 6)
        Catch e As Exception
            ExceptionHandler("HReadCapToGnd", e, ErrModID)
            HReadCapToGnd = 0.0!
        Finally
            ' Only the extended path changed the AC drive, so only it restores the drive.
            If ExtendedCapGNDRange Then
                SetPtPtDrvACWithDelayChoice(_ptptdriveacfreq, False)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reports a short only when three readings in short-to-ground mode all exceed 100 after
    ''' scaling: pin1 driving pin2, then the reverse, then the reverse again after a longer wait.
    ''' With KnownResistance above -1, pin-to-pin resistance must also be less than 500 ohms above
    ''' it. Any exception gives False.
    ''' </summary>
    Function HreadPinToPinShortNew(ByRef pin1 As Short, ByRef pin2 As Short, Optional ByRef KnownResistance As Single = -1.0!) As Boolean
        Dim gpin1 As Short = pin1
        Dim gpin2 As Short = pin2
        Try
            HreadPinToPinShortNew = False

            ' Delay is requested because the first reading follows at once.
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.PinShortToGnd, True)
            SetPtPtDrvMux(gpin1)
            SetPtPtSnsMux(gpin2)
            'select analog pint to pint res, vc1a/b base vref
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -8192)
            ' 1000 * reading / 4 > 100 means a raw ADC value above 0.4.
            If (1000 * CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN) > 100 Then
                SetPtPtDrvMux(gpin2)
                SetPtPtSnsMux(gpin1)
                CurHdw.Hdelay(10000)
                ' The reverse direction must also exceed the threshold.
                If (1000 * CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN) > 100 Then
                    CurHdw.Hdelay(70500)
                    ' The repeat after the longer wait must pass too; one reading over the
                    ' threshold is not enough.
                    If (1000 * CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN) > 100 Then
                        If KnownResistance > -1 Then
                            ' A measured 1400 ohms with 1000 known gives 400, under 500, so it
                            ' counts as a short; with the default -1 this check is skipped.
                            If HReadPinToPinRes(gpin1, gpin2) - KnownResistance < PINTOPINSHORTRES Then HreadPinToPinShortNew = True
                        Else
                            HreadPinToPinShortNew = True
                        End If
                    End If
                End If
            End If
        Catch e As Exception
            ExceptionHandler("HReadPinToPinShort", e, ErrModID)
            HreadPinToPinShortNew = False
        End Try
    End Function
    <Obsolete("use hreadpintopinshortnew(p1,p2,-1)")>
    Function HReadPinToPinShort(ByRef pin1 As Short, ByRef pin2 As Short) As Boolean
        ' Same check with no known resistance.
        Return HreadPinToPinShortNew(pin1, pin2, -1.0!)

    End Function
    ''' <summary>
    ''' Returns the magnitude of the signed result; an infinite result stays infinite.
    ''' </summary>
    Function HReadPinToPinRes(ByRef pin1 As Short, ByRef pin2 As Short) As Single
        HReadPinToPinRes = Math.Abs(HReadPinToPinResSigned(pin1, pin2))
    End Function

    ''' <summary>
    ''' Drives pin1 and reads the reference drop with the sense mux on pin2, then on pin1. The
    ''' result is the difference of the two voltage-over-current values, rounded to 8 places; any
    ''' exception gives 0.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Function HReadPinToPinResSigned(ByRef pin1 As Short, ByRef pin2 As Short) As Single
        Try
            Dim VvptpttstrefA As Single
            Dim VvptpttstrefB As Single
            Dim CrntPin1 As Single
            Dim CrntPin2 As Single
            Dim RES As Single
            ' Delay is requested so the first read follows a settled mode change.
            SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.PINTOPINRES, True)
            SetPtPtDrvMux(pin1)
            SetPtPtSnsMux(pin2)
            ' Both reads use high nibble &H9000; only the sense mux point changes between them.
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -28672)
            VvptpttstrefB = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
            ' Reference 0.4 and reading 0.2 give 0.0002 A, so the first term is 1000 ohms.
            CrntPin1 = (PtPtTstRefA - VvptpttstrefB) / PTPTREFRES
            ' Moving the sense mux gets no added delay before the second read.
            SetPtPtSnsMux(pin1)
            VvptpttstrefA = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
            CrntPin2 = (PtPtTstRefA - VvptpttstrefA) / PTPTREFRES
            If CrntPin1 = 0 Then CrntPin1 = 0.0000001
            If CrntPin2 = 0 Then CrntPin2 = 0.0000001
            ' Reading 0.1 gives 0.0003 A and 333.33 ohms, so RES is 1000 - 333.33 = 666.67. A tiny
            ' current replaces zero before these divisions.
            RES = (VvptpttstrefB / CrntPin1) - (VvptpttstrefA / CrntPin2)
            ' Above 1e6 ohms either way, the result becomes +infinity when gInfinityResults is
            ' set, whatever the sign.
            If Math.Abs(RES) > 1000000.0# And gInfinityResults Then RES = Single.PositiveInfinity
            HReadPinToPinResSigned = Math.Round(RES, 8)
        Catch e As Exception
            ExceptionHandler("HReadPinToPinRes", e, ErrModID)
            HReadPinToPinResSigned = 0.0!
        End Try
    End Function

    ''' <summary>
    ''' Unlike the measure-mode variant, this always writes and, when asked, always delays, even if
    ''' the frequency is unchanged.
    ''' </summary>
    Public Sub SetPtPtDrvACWithDelayChoice(ByVal freq As Single, ByRef Delay As Boolean)
        SetPtPtDrvAC(freq)
        If Delay Then CurHdw.Hdelay(100000)
    End Sub
    ''' <summary>
    ''' Writes the AC drive DAC like SetPtPtDrvDC but without the &amp;H100 DC marker, then stores
    ''' the quantised value: 50 gives 128 counts, and 100 gives 256, cut to 255 (99.609375).
    ''' </summary>
    Public Sub SetPtPtDrvAC(ByVal freq As Single)
        Dim DACStep As Single = (PTPTACDACFREQMAX - PTPTACDACFREQMIN) / PTPTACDACFREQSTEPS
        Dim SetptData As Short     ' Value to send Dut Data Register.
        Dim ReadBack As Short   ' Should know status in non-displayed bits.

        Try
            If Not HardwarePresent Then Exit Sub

            If Math.Abs(freq) < PTPTACDACFREQMIN Then freq = PTPTACDACFREQMIN
            ' NaN, or any magnitude above 100, is treated as the maximum of 100.
            If Single.IsNaN(freq) Or Math.Abs(freq) > PTPTACDACFREQMAX Then freq = PTPTACDACFREQMAX

            'convert to voltage into Setpt data

            SetptData = (Math.Abs(freq) - PTPTACDACFREQMIN) / DACStep
            ' Caps at 255 counts, the width of the data field.
            If SetptData > DUTREGVOLTREGDATA Then SetptData = DUTREGVOLTREGDATA


            CurHdw.SetRegBits(0, -32768, -32768)
            ReadBack = CurHdw.GetRegWord(DUTADDR.POINTDRVMUX)
            ' Bit 15 is set and &H100 left clear, which marks the write as AC.
            CurHdw.SetRegBits(DUTADDR.POINTDRVMUX, PTPTDRVDACDATA, CShort(SetptData Or -32768))

            ' Writes the saved word back so the mux and mode bits return after the DAC write.
            CurHdw.SetRegWord(DUTADDR.POINTDRVMUX, ReadBack)
            ' Stores the quantised value used by the capacitance and inductance formulas.
            ImgPtPtDrvAC = SetptData * DACStep + PTPTACDACFREQMIN

        Catch ex As Exception
            ExceptionHandler("SetPtPtDrvAC", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored volts for regulators 1 to 4 (regulator 4 negative) and 0 for any other
    ''' number.
    ''' </summary>
    Public Function GetVoltReg(ByRef VoltReg As Short) As Single
        Try
            Select Case VoltReg
                Case 1
                    GetVoltReg = ImgVoltReg(0)
                    Exit Function
                Case 2
                    GetVoltReg = ImgVoltReg(1)
                    Exit Function
                Case 3
                    GetVoltReg = ImgVoltReg(2)
                    Exit Function
                Case 4
                    GetVoltReg = ImgVoltReg(3)
                    Exit Function
                Case Else
                    GetVoltReg = 0
                    Exit Function
            End Select
        Catch ex As Exception
            ExceptionHandler("GetVoltReg ", ex, ErrModID)
        End Try
        GetVoltReg = 0
    End Function

    ''' <summary>
    ''' Reads regulator current as -(ADC/10)/3.5 minus the EEPROM sense offset in thousandths. ADC
    ''' 0.7 and offset 5 give -0.02 - 0.005 = -0.025. Regulator 4's offset is scaled by its voltage
    ''' over -5, so -5 V gives factor 1 and -2.5 V gives 0.5. Scope points are restored in Finally.
    ''' </summary>
    Public Function HReadVoltRegCurrent(ByRef VoltReg As Short, ByRef Avg As Short) As Double
        ' Measure the voltage at the selected regulator.  Returns in volts.
        Dim VRegMeasMux As Single   ' sense offset of the selected regulator
        Try
            If Not HardwarePresent Then
                HReadVoltRegCurrent = 0
                Exit Function
            End If
            ' Same register 6 bit 15 write as on entering PtPt mode.
            CurHdw.SetRegBits(6, -32768, -32768)
            'directl with the regulator meas muxes
            CurHdw.SetRegBits(DUTADDR.ADCMUX, DUTREGMRCRNSSNSMUXENA, 0)
            ' Regulators 1 to 4 select codes 0 to 3 in the low three bits; any other number leaves
            ' the select and the zero offset unchanged.
            Select Case VoltReg
                Case 1
                    CurHdw.SetRegBits(DUTADDR.ADCMUX, 7, 0)
                    VRegMeasMux = DutEE.EEGetField(DUTEEFLDS.V1SenseOffset)
                Case 2
                    CurHdw.SetRegBits(DUTADDR.ADCMUX, 7, 1)
                    VRegMeasMux = DutEE.EEGetField(DUTEEFLDS.V2SenseOffset)
                Case 3
                    CurHdw.SetRegBits(DUTADDR.ADCMUX, 7, 2)
                    VRegMeasMux = DutEE.EEGetField(DUTEEFLDS.V3SenseOffset)
                Case 4
                    CurHdw.SetRegBits(DUTADDR.ADCMUX, 7, 3)
                    ' Depends on GetVoltReg(4) being negative, so the factor comes out positive.
                    VRegMeasMux = myCDbl(DutEE.EEGetField(DUTEEFLDS.V4SenseOffset)) * GetVoltReg(4) / -5
            End Select

            'connect the adc to the vector sns amplifier
            CurHdw.SetRegBits(DUTADDR.ADCMUX, 4, 4)

            'set the vector sns amplifier's input mux to the selected regulator
            CurHdw.SetRegBits(DUTADDR.ADCMUX, DUTREGVMEASADDR, &H50)
            'set the mux output to the controlsel analog bus
            CurHdw.SetRegBits(DUTADDR.ADCMUX, DUTREGVMEASMUXENA, DUTREGVMEASMUXENA)

            ' ADCMUX bit 4, the VRCURRENT code &H50 in bits 4 to 6 and the &H80 enable are all set
            ' just before this read; bit 4 and the enable are cleared again afterwards.
            HReadVoltRegCurrent = CurHdw.HReadADC(-1, Avg, 100) / 10

            'for the pnwave's preamp
            If TConfig Is HSABuffBrd AndAlso (Not HSABuffBrd.PreampIC.NETPreamp) Then
                ' Only for the HSA buffer board without the NET preamp, an infinite reading is
                ' replaced by 1 before scaling, giving about -0.2857 less the offset.
                If Single.IsInfinity(CSng(HReadVoltRegCurrent)) Then
                    HReadVoltRegCurrent = 1
                End If
            End If
            'disconnect the adc from the vector sns amplifier

            CurHdw.SetRegBits(DUTADDR.ADCMUX, 4, 0)
            'deselect the vector sns amplifier's output
            CurHdw.SetRegBits(DUTADDR.ADCMUX, DUTREGVMEASMUXENA, 0)
            'note the offset res is subtracted since it is
            'permanentlly connected to logic even without setting the bit in the reader

            HReadVoltRegCurrent = (HReadVoltRegCurrent / DUTVOLTREGCURRENTRES) * -1 - VRegMeasMux / 1000
            HReadVoltRegCurrent = Math.Round(HReadVoltRegCurrent, 8)
        Catch e As Exception
            ExceptionHandler("HReadVoltRegCurrent", e, ErrModID)
            HReadVoltRegCurrent = 0.0#
        Finally
            ' Runs on success and on failure, after the ADCMUX changes above.
            MainBrd.RestoreScopePoints(CurHdw.ScopePoint1, CurHdw.ScopePoint2)
        End Try
    End Function

    ''' <summary>
    ''' Maps input bits 0 to 3 onto register bits 9, 8, 4 and 6 (HS0, HS1, HS2, HS3 in
    ''' DUTREGSELRDAT). Mask &amp;H350 covers exactly those four, so other bits in the register stay
    ''' as they were. For example, 4 sets only &amp;H10.
    ''' </summary>
    Public Sub HSIO(ByRef val As Short)
        Dim Bits As Short = 0
        Try
            If Not HardwarePresent Then Exit Sub

            If val And &H1S Then Bits = Bits Or (1 << 9)
            If val And &H2S Then Bits = Bits Or (1 << 8)
            If val And &H4S Then Bits = Bits Or (1 << 4)
            If val And &H8S Then Bits = Bits Or (1 << 6)
            ' Bits not set in val are written as 0 within the mask, so each call sets all four
            ' lines at once.
            CurHdw.SetRegBits(DUTADDR.RDATENA, &H350, Bits)
        Catch ex As Exception
            ExceptionHandler("HSIO", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Maps input bits 0 to 2 onto EE0 (&amp;H400), EE1 (&amp;H1000) and EE2 (&amp;H2000); mask
    ''' 13312 (&amp;H3400) covers exactly those.
    ''' </summary>
    Public Sub ExtCtlIO(ByVal val As Short)
        Dim Bits As Short
        Try
            If Not HardwarePresent Then Exit Sub

            If val And &H1S Then Bits = Bits Or DUTREGMRCRNSSNSMUXENA
            If val And &H2S Then Bits = Bits Or 4096
            If val And &H4S Then Bits = Bits Or 8192
            ' Like HSIO, writes all three lines together and leaves the other bits of the register
            ' alone.
            CurHdw.SetRegBits(DUTADDR.RDATENA, 13312, Bits)
        Catch ex As Exception
            ExceptionHandler("ExtCtlIO", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when regulators are within 0.3 V of their targets, or when no check applies, and
    ''' 0 on a fault or when checking is not possible. A failing regulator also grounds the DUT
    ''' interface and shows a message.
    ''' </summary>
    Public Function VerifyVoltReg() As Short
        ' If ConfigAPCur, measured  using test voltage.  Return -1 if no fault.
        ' Return 0 if Fault.
        Dim Voltage As Single
        Dim I As Integer

        ' No hardware, relays not switched, or PtPt mode (regulators parked at 0) gives 0 without
        ' measuring.
        If Not HardwarePresent Or Not CurHdw.RelaysSwitch Or _PtPtMode Then
            VerifyVoltReg = 0
        ElseIf CurHdw.CheckFeatureBit(32) Then
            VerifyVoltReg = -1
        Else
            Try
                'no power to dut
                If CurHdw.GetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFPOWER) = 0 _
                Or CurHdw.GetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENADUTIF) = 0 Then
                    ' With power or the DUT interface disabled there is nothing to measure, so the
                    ' check passes.
                    Return -1
                End If
                For I = 1 To 4
                    Voltage = CurHdw.HReadVoltRegVoltage(I, 10)
                    ' Compares magnitudes, so regulator 4's negative image works. Target 5 passes
                    ' readings from 4.7 to 5.3, and a reading of 5.35 fails only while
                    ' ReadInnerSensor is true.
                    If (System.Math.Abs(Voltage) > (System.Math.Abs(GetVoltReg(I)) + 0.3) Or _
                        System.Math.Abs(Voltage) < (System.Math.Abs(GetVoltReg(I)) - 0.3)) _
                        And CurHdw.ReadInnerSensor Then
                        ' The interface is grounded before the message, so the DUT is off the
                        ' regulators while the user reads it.
                        DutInterface = DUTINTERFMODE.NORMALGND
                        gUserMsgBox("Voltage Regulator " & CStr(I) & " failed. Target (V): " & CStr(GetVoltReg(I)) & _
                                  " Measured (V): " & CStr(Voltage), MsgBoxStyle.OkOnly, My.Application.Info.Title, 0)
                        VerifyVoltReg = 0
                        Exit Function
                    End If
                Next I
                VerifyVoltReg = -1

            Catch ex As Exception
                ExceptionHandler("VerifyVoltReg ", ex, ErrModID)
                VerifyVoltReg = 0
            End Try
        End If
    End Function

    ''' <summary>
    ''' True when the DUT board revision letter is "P" or later; False when the EEPROM object was
    ''' never created.
    ''' </summary>
    Public Function ValidForBEPin() As Boolean
        ValidForBEPin = False
        If Not DutEE Is Nothing Then
            If Asc(GetSchRev(DutEE.EEGetField(DUTEEFLDS.DUTBoardRev))) >= Asc("P") Then
                ValidForBEPin = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Detects the PtPt board by driving DC 0.8 and then 0.4 in short-to-ground mode and checking
    ''' that the reading ratio exceeds 1.5 with a positive low reading. For example, 0.8 and 0.4
    ''' give a ratio of 2. A second reading on sense point 10 with HS2 set then decides level 2. The
    ''' drives are zeroed afterwards, and the saved DutInterface is set again only inside the
    ''' board-found branch.
    ''' </summary>
    Friend Sub CheckForPtPt()
        'check for pt pt board presence
        Dim VARStatusSel As Short = DutInterface
        ' Cleared first so a failed detection leaves 0.
        _PtPtPresent = 0
        'tristate the andrv output silently
        CurHdw.SetRegBits(6, -32768, -32768)
        'link vc1anl cm5diffamp, vc2anvc5diffamp
        DutInterface = DUTINTERFMODE.TRISTATEUNGND
        'set mtst mux for gnd for slam
        Dim AssyDrv As Short = 0
        SetPtPtDrvMux(AssyDrv)
        Dim AssySns As Short = 0
        SetPtPtSnsMux(AssySns)
        'set the assembly's analog dac a mux to pin short to gnd
        Dim DUTMode As Short = PtPtMeasMode.PinShortToGnd
        ' Written without delay; the reads follow right after each DC change.
        SetPtPtMeasMode(DUTMode)
        'select analog vcsnsdifflog ain-
        'connect vcinastop abhv to sdacc vref
        CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -20480)

        'set diffout to .8
        SetPtPtDrvDC(0.8)
        ' Read at high nibble &HB000 with the drive at 0.8 (82 counts).
        Dim Vhigh As Double = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
        'set difout to .4
        SetPtPtDrvDC(0.4)
        'read a to d for diffout=.4
        Dim Vlow As Double = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN

        'added error check here because vdsp returns inf when 0 is divided by zero
        'also a -ve denominator, which occurs when there's either a shorted or
        'absent mpPtPt board.
        If Vlow > 0 AndAlso Vhigh / Vlow > 1.5 Then
            ' The Vlow > 0 test comes first and AndAlso short-circuits, so the ratio is not
            ' computed for a zero or negative low reading.
            _PtPtPresent = 1
        End If
        'set the amplifier slam back to gnd
        SetPtPtDrvDC(0)
        Dim asw As Single = 0
        SetPtPtDrvACWithDelayChoice(asw, False)
        ' Level 2 testing needs the interface enabled and HS2 driven through HSIO(4).
        If _PtPtPresent > 0 Then
            DutInterface = DUTINTERFMODE.NORMALUNGND
            HSIO(4)
            ' Point 10 is HS2DAT4 in PTPTPOINTS, the line HSIO(4) just set.
            SetPtPtSnsMux(10)
            SetPtPtMeasMode(PtPtMeasMode.PinShortToGnd)
            CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -8192)
            'read the abhv for a sdacc
            Vlow = CurHdw.HReadADC(0, 1, 100)
            ' This reading is compared raw, without dividing by PTPTMEASGAIN.
            If Vlow < 5 Then
                _PtPtPresent = 2
            End If
            HSIO(0)
            SetPtPtSnsMux(0)
            'restore the tristate DutInterface back to the DUT
            DutInterface = VARStatusSel
        End If
        ' Any nonzero level counts as found, and the level number goes into the message.
        If _PtPtPresent Then
            gStatus.Message = "PtPt Board " & CStr(_PtPtPresent) & " - FOUND"
        Else
            gStatus.Message = "PtPt Board - Not FOUND"
        End If
    End Sub

    ''' <summary>
    ''' Like VoiceCoilPolarity, but picks the AC drive from the coil's resistance and inductance
    ''' first, then restores _ptptdriveacfreq. spmode marks that the drive was changed, so the Catch
    ''' can restore it.
    ''' </summary>
    Public Function VoiceCoilPolarity2(ByVal vcRes As Double, ByVal vcInd As Double) As Short
        Dim diff As Double
        Dim base As Double
        Dim highmargin As Single
        Dim lowmargin As Single
        Dim pcalfreq As Double
        Const MIN_INDUCTANCE_TST_FREQ As Double = 10.0!
        Const MAX_INDUCTANCE_TST_FREQ As Double = 100.0!
        Dim spmode As Boolean = False

        Try

            If HardwarePresent Then
                ' vcRes 6 and vcInd 1000 give 0.001*sqrt(346^2 - 36)/(2*pi*0.001), about 55.06.
                pcalfreq = 0.001 * fortran.Sqrt(346 ^ 2 - vcRes ^ 2) / (6.2831853071795862 * vcInd * 0.000001)
                ' Clamped to 10 to 100; NaN, for example from a resistance above 346, and infinity
                ' from zero inductance both end up at 100.
                If pcalfreq < MIN_INDUCTANCE_TST_FREQ Then pcalfreq = MIN_INDUCTANCE_TST_FREQ
                If Double.IsNaN(pcalfreq) OrElse pcalfreq > MAX_INDUCTANCE_TST_FREQ Then pcalfreq = MAX_INDUCTANCE_TST_FREQ
                SetPtPtDrvACWithDelayChoice(CSng(pcalfreq), True)
                ' Set only after the drive change, so the Catch restores the drive only when it
                ' was changed or for small-drive coils.
                spmode = True
                SetPtPtMeasModeWithDelayChoice(PtPtMeasMode.VCPol, True)
                SetPtPtDrvMux(4)
                SetPtPtSnsMux(5)
                'select analog pol dvc lvl cmp base abhv and read results
                CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -32768)
                CurHdw.Hdelay(10000)
                base = CurHdw.HReadADC(0, 10, 100) / PTPTMEASGAIN
                'select analog pol dvc lvl cmp low abhv for common crrnt canlc
                CurHdw.SetRegBits(DUTADDR.ADCMUX, -4096, -4096)
                CurHdw.Hdelay(10000)
                diff = CurHdw.HReadADC(0, 1, 100) / PTPTMEASGAIN
                ' Same swap and margins as VoiceCoilPolarity: negative margins for small drive,
                ' and the board revision picks -0.1 or -0.05 otherwise.
                If SmallDriveVoiceCoil Then
                    VariableSwap(diff, base)
                    highmargin = -0.06!
                    lowmargin = -0.09!
                Else
                    If Asc(GetSchRev(DutEE.EEGetField(DUTEEFLDS.PTPTBoardRev))) > Asc("F") Then
                        highmargin = 0.1
                        lowmargin = -0.1
                    Else
                        highmargin = 0.1
                        lowmargin = -0.05
                    End If
                End If

                ' Difference 0.15 gives 1, -0.15 gives -1, and values between the margins give 0;
                ' with small drive, values above 0.5 are forced to 0 below.
                If (diff - base > highmargin) Then
                    VoiceCoilPolarity2 = 1
                ElseIf (diff - base < lowmargin) Then
                    VoiceCoilPolarity2 = -1
                Else
                    VoiceCoilPolarity2 = 0
                End If
                If SmallDriveVoiceCoil AndAlso diff - base > 0.5 Then
                    VoiceCoilPolarity2 = 0
                End If

                If VoiceCoilDiagnosticMode Then
                    gUserMsgBox("VoiceCoilPolarity2 " & CStr(diff - base),
                                 MsgBoxStyle.Information, "Quasi 97", 0)
                End If
                ' Always restores the configured drive, whatever the coil type.
                SetPtPtDrvACWithDelayChoice(_ptptdriveacfreq, False)
                spmode = False
            End If 'hardware present

        Catch e As Exception
            ExceptionHandler("VoiceCoilPolarity2", e, ErrModID)
            ' Restores the drive only if it may have been changed, then reports 0.
            If spmode Or SmallDriveVoiceCoil Then
                Dim acfreq As Single = _ptptdriveacfreq
                SetPtPtDrvACWithDelayChoice(acfreq, False)
            End If
            VoiceCoilPolarity2 = 0
        End Try
        Return VoiceCoilPolarity2

    End Function
    ''' <summary>
    ''' Switches HReadCapToGnd to the offset-corrected formula, the extended AC drive and the 1.05
    ''' frequency factor.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property ExtendedCapGNDRange As Boolean = False

End Class

'DutInterface values naming the serial (NORMALUNGND) interface of the board EEPROMs and registers
Public Enum HW_INTERFACE As Short
    ''' <summary>
    ''' Equal to NORMALUNGND, so assigning it to DutInterface enables the interface through
    ''' CurHdw.EnableDUTIF.
    ''' </summary>
    DH2000_EXTENTSION_FRAME_SERIAL = clsDUT.DUTINTERFMODE.NORMALUNGND
End Enum
''' <summary>
''' Also equal to NORMALUNGND, with the same DutInterface effect.
''' </summary>
Public Enum eInterface As Short
    QuadHistoG3 = clsDUT.DUTINTERFMODE.NORMALUNGND
End Enum
