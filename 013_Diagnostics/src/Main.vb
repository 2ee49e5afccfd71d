Option Strict Off
Option Explicit On

Imports Quasi97

''' <summary>
''' The globals here are shared by every part of the plug-in. qst and CurHdw are set by
''' Preamp.Initialize2, and Pr is set by the Preamp constructor.
''' </summary>
Module Main
    Public qst As Application
    Public CurHdw As QST2001Plus
    Public Pr As Preamp
    '*****************************************************************

    'Preamp Diagnostic Enumerated Constants:
    Enum ORGREGADDR As Short
        ''' <summary>
        ''' &amp;HFFFFS is -1 as a Short.
        ''' </summary>
        REGDIRECT = &HFFFFS
        MAINBRDREGRD = 1
        ADCCS = 5
        MAINBRDREGWRT = 6
        EEPROMCS = 7
        DAC_ENABLE = 8
        ''' <summary>
        ''' DAC_ENABLE and EXTDACAEN share the value 8, so converting that value back to a name
        ''' cannot tell them apart.
        ''' </summary>
        EXTDACAEN = 8
        EXTDACBEN = 9
        OS1DACAEN = 10
        OS1DACBEN = 11
        OS2DACAEN = 12
        OS2DACBEN = 13
        BIAS1DACEN = 14
        BIAS2DACEN = 15
    End Enum
    Enum REG2 As Short
        ADRSCP = &HF
        SYNTHBIAS1ON = &H20
        SYNTHBIAS2ON = &H40
        MAINBDWRTDATA = &H80
        PSADR = &H300
        DACSELECT = &H400
        GNDDACOUT = &H800
        ''' <summary>
        ''' The field covers bits 13 to 15. The DACADDR values all lie inside it, so they are passed
        ''' as the value to SetRegBits without shifting.
        ''' </summary>
        DACADR = &HE000S
    End Enum


    ''' <summary>
    ''' These values match the pin indexes that InitPinArray assigns. Keep the two in step.
    ''' </summary>
    Enum PTPTPOINTS As Short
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
        UNSF = 16
        RDX = 17
        RDY = 18
        V1A = 19
        V1b = 20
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

    'point to point register
    Enum PTPTREGCTL As Short
        ''' <summary>
        ''' &amp;H8000S is bit 15 of a Short, which is -32768.
        ''' </summary>
        SETDRV = &H8000S   'MSB set high to turn on output pin drivers
    End Enum

    'Pattern Generator (replicates a serial register location) (address 0-7):
    Enum PATGENADDR As Short
        DACWRT = &H10       'I/O addresses 10-1F send control words to the DACs, starting at 0x10 for DB0, 0x18 for DB1, 0x1A for DB2, and 0x1C for DB3.
        FIFOWRT = &H20      'I/O addresses 20-2F write data (data bus ignored) to the FIFO. Changes in the Address bus content (0-3,10,11,14,15) signals a new data
        PGCNTRLREG = &H30   'Pattern Generator Control
        CNVRTDLYCOUNTER = &H40  'addresses 40-4F send control words to the conversation drop
        EECS = &H50
    End Enum

    'Pattern Generator Control register functions
    Enum PATGENCTLREG As Short
        RunSequence = &H1S
        RUNCPULOAD = &H2S
        RUNADC = &H4S
        RUNADCSEQUENCE = &H5S
        RUNADCCPULOAD = &H6S
        RETRANSMIT = &H8S
        CLRFIFO = &H10S
        RDONE = &H20S    'Set (READ) after last byte is written to FIFO
        'loop back to beginning of FIFO until
        'runsequence bit cleared
        ENAPGOUT = &H40S 'Turns on and off FIFO output to the serial register
        FLDDRVON = &H80S 'Turns FIFO output tri-states on and off
    End Enum

    'TEMPERATURE ADC MUX (0-7):
    '- (state determines the input to ADC voltage meter):
    Enum DUTREGADCMUX As Short
        ''' <summary>
        ''' Several names share a value: 0 is V1SNS, V1MEAS and VSNSDIFFLOGAIN. Converting a value
        ''' back to a name returns only one of them.
        ''' </summary>
        V1SNS = &H0S
        V2SNS = &H1S
        V3SNS = &H2S
        V4SNS = &H3S
        V1MEAS = &H0S
        V2MEAS = &H10S
        V3MEAS = &H20S
        V4MEAS = &H30S
        TEMPER = &H40S
        VRCurrent = &H50S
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

    '---- DUT ADDRESS LINES -----
    'Serial Write IO Register (bits 0-7):

    Enum DUTADDR As Short
        VR1 = &H80S
        VR2 = &H90S
        RDATENA = &HA0S
        ''' <summary>
        ''' RDATENA and SELRDAT are both &amp;HA0.
        ''' </summary>
        SELRDAT = &HA0S
        STATUSRDENA = &HB0S
        ADCMUX = &HC0S
        CONTROLSEL = &HD0S
        EECS = &HE0S
        POINTDRVMUX = &HF0S
    End Enum

    Enum DUTREGCONTROLSEL As Short
        DELAYSEL = 1
        ENADUTIF = 2    'serial interface
        ENAIFSIGNAL = 4
        ENAIFPOWER = 8
        CONTROLSELRESERVED1 = &H10
        CONTROLSELRESERVED2 = &H20
        WRTDATA = &H40
        CPUWRITEREAD = &H80
    End Enum

    'serial device id's 
    ' most current diagnostics
    Public Const PRWR As Short = 0
    Public Const PRRD As Short = 1
    ''' <summary>
    ''' These are the addresses that Preamp.SetRegister takes. Only address bits 0 to 2 are shifted
    ''' out, so addresses 1 to 8 send 1 to 7, and 8 is sent as 0.
    ''' </summary>
    Enum REGADDR As Short
        REGDIR = &HFFFFS
        REGSSTATUS = 1
        REGWRT2 = 4
        REGADCCS = 5
        REGWRT = 6
        REGEECS = 7
        REGDACENABLE = 8
    End Enum

    'serial device id's for diagnostics
    Public Const SERDEVICEHSA As Short = 1

    'VR ATTENUATION RATIO

    Public Const PGATTENUATION As Double = 6.6667       'holds the pulse generator voltage attenuation
    ''' <summary>
    ''' This is exactly half of PGATTENUATION.
    ''' </summary>
    Public Const PG2ATTENUATION As Double = 3.33335

    ''' <summary>
    ''' -32768 is bit 15 (&amp;H8000) as a signed 16-bit value. It is the only bit-15 pattern that
    ''' CShort accepts without overflow.
    ''' </summary>
    Public Const ADCSELINPUTA As Integer = -32768
    Public Const ADCA1MUXENA As Integer = 512
    Public Const ADCA2MUXENA As Integer = 1024
    Public Const READTWICE As Integer = 8192
    Public Const PREAMPCS As Short = 0
    Public Const PTPTMUX4CTL As Integer = 31
    Public Const PTPTMEASGAIN As Short = 4
    ''' <summary>
    ''' -4096 is &amp;HF000, which covers bits 12 to 15.
    ''' </summary>
    Public Const PTPTADDRADCMUX As Integer = -4096
    Public Const PTPTADCMUXENA As Integer = -32768

    'preamp registers
    Public Const REGHDSW As Integer = 0
    ''' <summary>
    ''' The preamp register addresses step by 8, from 0 to 40.
    ''' </summary>
    Public Const REGWRCUR As Integer = 8
    Public Const REGBIASCUR As Integer = 16
    Public Const REGTACNTL As Integer = 24
    Public Const REGINFO As Integer = 32
    Public Const REGVID As Integer = 40

    'register bits
    Public Const HDSEL As Integer = 15
    ''' <summary>
    ''' The values below are bit masks within an 8-bit register. For example, WRCUR 31 covers bits 0
    ''' to 4, and REV 56 covers bits 3 to 5.
    ''' </summary>
    Public Const GAINSEL As Integer = 16
    Public Const BHVENAB As Integer = 64
    Public Const RESET_Renamed As Integer = 128
    Public Const WRCUR As Integer = 31
    Public Const WDMODE As Integer = 32
    Public Const SEMODE As Integer = 64
    Public Const IDLESLEEP As Integer = 128
    Public Const RDBIAS As Integer = 31
    Public Const BW0 As Integer = 32
    Public Const BW1 As Integer = 64
    Public Const BHVTEMP As Integer = 128
    Public Const TATHRESH As Integer = 31
    Public Const TAENAB As Integer = 32
    Public Const FAULTPOL As Integer = 64
    Public Const DISFLT As Integer = 128
    Public Const HDCOUNT As Integer = 7
    Public Const REV As Integer = 56
    Public Const VID As Integer = 255


    Enum SCOPEPT1 As Short
        BIAS = &H200S
        LOGAIN = &H201S 'changed 6/27/03
        HIGAIN = &H202S
        EXT1 = &H203S
        EXT2 = &H204S
        SENSE = &H205S
        V5 = &H206S
        GND = &H207S
        LOCURR = &H240S
        HALL1 = &H241S
    End Enum

    Enum SCOPEPT2 As Short
        BIAS = &H400S
        LOGAIN = &H408S
        HIGAIN = &H410S 'changed 6/27/03
        OFFSET1 = &H418S
        OFFSET2 = &H420S
        SENSE = &H428S
        V5 = &H430S
        GND = &H438S
        LOCURR = &H480S
        HALL2 = &H488S
    End Enum

    'Enumerated DACADDR Constants (UNSHIFTED DAC ADDRESSES)
    Enum DACADDR As Short
        ''' <summary>
        ''' Each value sets only bits 13 and 14, which lie inside REG2.DACADR.
        ''' </summary>
        BIAS1DAC = &H0S
        BIAS2DAC = &H2000S
        OFFS1DAC = &H4000S
        OFFS2DAC = &H6000S
    End Enum

    Public AssyTitle As String = "Diagnostics"



    ''' <summary>
    ''' Builds the point-to-point pin map and its exclusion pairs. Exclusion entries refer to pins
    ''' by name, so each name must be written exactly as it appears in PinArray, and every pair is
    ''' added in both orders.
    ''' </summary>
    Public Sub InitPinArray(ByRef PinArray As List(Of PreampBaseNET.PinArrayItem), ByRef PinExceptArray As List(Of PreampBaseNET.PinArrayExceptItem))

        ' Both lists are cleared first, so repeated calls do not add duplicate entries.
        PinArray.Clear()
        PinExceptArray.Clear()


        'Input Points
        PinArray.Add(New PreampBaseNET.PinArrayItem(0, "INTERNAL", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(1, "WDY", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(2, "WDX", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(3, "WRRD", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(4, "VC1", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(5, "VC2", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(6, "SPAREDAT0", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(7, "SDATADAT1", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(8, "SCLKDAT2", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(9, "SENDAT3", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(10, "HS2DAT4", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(11, "NBEDAT5", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(12, "HS3DAT6", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(13, "INPUT2DAT7", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(14, "HS1DAT8", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(15, "HS0DAT9", 50))

        'Parked
        PinArray.Add(New PreampBaseNET.PinArrayItem(16, "UNSF", 50))

        'Output
        PinArray.Add(New PreampBaseNET.PinArrayItem(17, "Rdx", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(18, "RDY", 50))

        'Trigger Points
        PinArray.Add(New PreampBaseNET.PinArrayItem(19, "V1A", 10))
        PinArray.Add(New PreampBaseNET.PinArrayItem(20, "V1B", 10))
        PinArray.Add(New PreampBaseNET.PinArrayItem(21, "V2A", 10))
        PinArray.Add(New PreampBaseNET.PinArrayItem(22, "V2B", 10))
        PinArray.Add(New PreampBaseNET.PinArrayItem(23, "V4A", 10))
        PinArray.Add(New PreampBaseNET.PinArrayItem(24, "V4B", 10))


        PinArray.Add(New PreampBaseNET.PinArrayItem(25, "EXTPT1", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(26, "EXTPT2", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(27, "EXTPT3", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(28, "EXTPT4", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(29, "EXTPT5", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(30, "EXTPT6", 50))
        PinArray.Add(New PreampBaseNET.PinArrayItem(31, "EXTPT7", 50))


        'Except list: All functions with their associated except points (to drive the driver)
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("V1A", "V1B", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("V1B", "V1A", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("V2A", "V2B", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("V2B", "V2A", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("V4B", "V4A", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("V4A", "V4B", 0))

        'INPUT Classifications
        'Pin Group 1
        'Only (1) is compatible in group 1
        'WRRD is compatible with SDATADAT1. The rest of the pins in group 1 are contaminants
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WRRD", "SDATADAT1", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("SDATADAT1", "WRRD", 0))

        'VC1 is compatible with VC2, VC2 has no other compatible pins in the list, so just loop back to VC1
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("VC1", "VC2", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("VC2", "VC1", 0))

        'EXTPT4 is not definite; 
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("EXTPT4", "UNSF", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("UNSF", "EXTPT4", 0))

        'Give a pin exception for every other pin in the list:
        'INPUT Classifications:
        'WRRD to conflicting pins
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WRRD", "SPAREDAT0", 0))
        ' WRRD is paired with every data-line input from SPAREDAT0 to HS0DAT9 except INPUT2DAT7.
        ' SDATADAT1 is paired above.
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("SPAREDAT0", "WRRD", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WRRD", "SCLKDAT2", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("SCLKDAT2", "WRRD", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WRRD", "SENDAT3", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("SENDAT3", "WRRD", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WRRD", "HS2DAT4", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("HS2DAT4", "WRRD", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WRRD", "NBEDAT5", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("NBEDAT5", "WRRD", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WRRD", "HS3DAT6", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("HS3DAT6", "WRRD", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WRRD", "HS1DAT8", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("HS1DAT8", "WRRD", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("WRRD", "HS0DAT9", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("HS0DAT9", "WRRD", 0))

        'Inclusive PinException list for those that turned up
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("SPAREDAT0", "SDATADAT1", 0))
        PinExceptArray.Add(New PreampBaseNET.PinArrayExceptItem("SDATADAT1", "SPAREDAT0", 0))
    End Sub
    ''' <summary>
    ''' Calls the hardware object's SetRegBits, not the one on Preamp. Because the mask and value
    ''' are the same bit, each call changes only that bit.
    ''' </summary>
    Sub GroundDUT(ByRef vdata As Boolean)
        'the function is used to ground the inputs to the dut
        'vdata 'true' engages the switches
        'vdata 'false' disengages the switches
        'All UUT inputs need to be tied to the DIB ground plane.
        'The inputs affected are:
        'WDX
        'WDY
        'VC1
        'VC2
        If vdata = True Then
            ' Grounding clears power, then signal, then the interface. Releasing sets them again
            ' in the reverse order.
            CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFPOWER, 0)
            CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFSIGNAL, 0)
            CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENADUTIF, 0)
        Else
            CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENADUTIF, DUTREGCONTROLSEL.ENADUTIF)
            CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFSIGNAL, DUTREGCONTROLSEL.ENAIFSIGNAL)
            CurHdw.SetRegBits(DUTADDR.CONTROLSEL, DUTREGCONTROLSEL.ENAIFPOWER, DUTREGCONTROLSEL.ENAIFPOWER)
        End If
    End Sub
    ''' <summary>
    ''' FuncName appears only in the fallback message box. The message shown through qst omits it.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal ex As System.Exception, ByVal FuncName As String)

        If Not (qst Is Nothing) Then
            qst.UserMsgBox(ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, AssyTitle, 0)
        Else
            MsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, , AssyTitle)
        End If

    End Sub

End Module
