Option Strict Off
Option Explicit On

'Register addresses and bits, and the read bias, pulse and board activation members of the 2xBar G3
'board that the other cls2xBarG3 files use.
Partial Public Class cls2xBarG3

    Private Const cCableSwapCheck As Single = 100           'mV, reading with and without RdGND
    Private Const VClampSettlingDelay As Single = 0.0001    's per averaged ADC sample
    Private Gvoltage As New GVoltageCal With {.fULPC2Cal = 10}

    Public Structure GVoltageCal
        Public fULPC2Cal As Single  'half of the ADC span in volts (-10..+10 V)
    End Structure

    ''' <summary>
    ''' Read bias on (True) or off for read channel 0 or 1, or both (2): the channel's head ground
    ''' bit is set with the bias on and cleared with it off. Bias, when given, is set first.
    ''' </summary>
    Public WriteOnly Property ReadBiasNew(ChanIDX As Short, Optional Bias() As Single = Nothing) As Boolean
        Set(value As Boolean)
            Try
                _ReadBias = CLogic(value)
                If ChanIDX >= 2 Then
                    If value And Bias IsNot Nothing Then
                        CurHdw.SetBias(0, Bias(0))
                        CurHdw.SetBias(1, Bias(1))
                    End If
                    FastReadHeadGround(Not value)
                Else
                    If value And Bias IsNot Nothing Then CurHdw.SetBias(ChanIDX, Bias(ChanIDX))
                    SetRegBits(eSet.eRelCntrl, RdGNDBit(ChanIDX), IIf(value, RdGNDBit(ChanIDX), 0))
                End If
            Catch ex As Exception
                ExceptionHandler("ReadBiasNew", ex, ErrModID)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Pulses the read bias Cycles times with the configured on and off times (us).
    ''' </summary>
    Public Sub PulseReadBias(Cycles As Integer)
        Try
            SetRegBits(REGS.BiasPulseOnTime, DFHISODACSTEPS, CInt(ConfigPulseBiasON))
            SetRegBits(REGS.BiasPulseOffTime, DFHISODACSTEPS, CInt(ConfigPulseBiasOFF))
            SetRegBits(REGS.BiasPulseCycleCNT, DFHISODACSTEPS, Cycles)
            SetRegBits(REGS.BiasPulseSTART, 1, 1)
        Catch ex As Exception
            ExceptionHandler("PulseReadBias", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the system parameters to the board. With UnGRNDHeads 0 the aux and shield biases
    ''' are switched with their enable off; with 1 the enabled read heads are ungrounded.
    ''' </summary>
    Public Sub ActivateBoard(sys As clsSystem, Optional ByRef UnGRNDHeads As Short = 1)
        Try
            sysResetGain(sys)
            sysResetWrite(sys)
            sysResetAux(sys, UnGRNDHeads <> 0)
            sysResetELG(sys, UnGRNDHeads <> 0)
            If UnGRNDHeads = 1 Then FastReadHeadGround(False)
        Catch ex As Exception
            ExceptionHandler("ActivateBoard", ex, ErrModID)
        End Try
    End Sub

    'register addresses used by the aux/ELG, status and ADC code (see REGS)
    Public Enum eSet As Short
        eIDstatus = REGS.STATUSREG
        eADCread = REGS.ADCREG
        evclamp = REGS.VCLAMPDAC
        eaux01 = REGS.dfh           'aux channels 0/1
        eaux23 = REGS.ELG1REG       'aux channels 2/3
        eaniso = &H3BS              'second ELG register: source out, clamp and aux B bits
        eRelCntrl = REGS.acch       'read head ground relays
    End Enum

    'bits of the aux bias registers (see REGBITS DFH_/ELG_) and of the serial port image
    Public Enum eBias As Short
        eBiasOff = 0
        eBiasOn = REGBITS.DFH_VOLTMODE
        eGain1 = REGBITS.dfh_gainctrl
        aBias4 = REGBITS.DFH_SENSOR1K
        eOutput = REGBITS.DFH_SOURCEOUT
        eELGOUT = REGBITS.ELG_1SOURCEOUT
        cReady = &H8S               'serial clock, port image bit 3
        cSerial = &H80S             'serial enable, port image bit 7
    End Enum

    'status register cartridge index bits
    Public Enum eID As Short
        eCartDown = REGBITS.STAT_INDEXB
        eCartUp = REGBITS.STAT_INDEXt
        eCartUD = REGBITS.STAT_INDEXB Or REGBITS.STAT_INDEXt
    End Enum

    Public Enum eGPIB As Short
        ePortImage = 160            'serial port control word
    End Enum

    'read head ground bits of the relay control register
    Public Enum ReadChGND As Short
        ReadLowChanGND = REGBITS.ACCH_HD0ENAB
        ReadHighChanGND = REGBITS.ACCH_HD1ENAB
    End Enum

    'slider types the cable swap check applies to
    Public Enum eDefaultCart As Short
        TitanBGA = 0
        TitanHRFMV = 1
    End Enum

    'DC Measure device selection, as DeviceType values
    Public Enum eBrdType As Short
        BrdRW = Quasi97.DeviceType.WR
        BrdPostAmp = Quasi97.DeviceType.AUX
        BrdElGenPre = Quasi97.DeviceType.ELG
        BrdELGPostPre = Quasi97.DeviceType.ELGb
        BrdCurrentSrc = Quasi97.DeviceType.ELGc
    End Enum

    'bar interface feature vector bits (see Features and CheckFeatureBit)
    Public Enum FeatureBit As Long
        Gen3BCurRead = &H80
    End Enum

    Public Enum eTConfigTesterFeatures As Long
        eDirectForceBias = &H100
    End Enum

    'ISO mux measure points: bits 0-2 measure point, bits 4-5 sense select
    Public Enum eMuxRead As Short
        CURR = 1
        GAIN_MEAS = 6
        SRCE_FB_ISO_D2A = &H11S
    End Enum

    Public Enum emuxGround As Short
        ISOFBGround = 16 Or 32      'both feedback grounds
    End Enum

    'write source level index of the writer calibration
    Public Enum WRCurrentLevel As Short
        lvl20ua = 2
    End Enum

    Public Enum HardwareIDs As Short
        BNMinusTwelve = 1           'voltage regulator 1
    End Enum

    Public Enum BoardID As Short
        _32Quasi = 0                'first board of a muxed system
    End Enum

    'ResistanceGainSelect/AmplitudeGainSelect values by measure range (ohms)
    Public Enum eGainSelect As Short
        g3k = 0
        g1k = 1
        g300 = 2
        g100 = 3
        g6k5 = 4
    End Enum

    'device types of the bar beyond clsChannelManager.eChannelTypes, numbered with them
    Public Enum eChannelTypes As Short
        Aux = clsChannelManager.eChannelTypes.Aux
        Hall = clsChannelManager.eChannelTypes.ELGD + 1
    End Enum

End Class

'DC channel selected by cls2xBarG3.DeviceType (the "DC Measure" list order)
Public Enum DeviceType As Short
    RD = 0
    WR = 1
    AUX = 2
    ELG = 3
    ELGb = 4
    ELGc = 5
    ELGd = 6
End Enum
