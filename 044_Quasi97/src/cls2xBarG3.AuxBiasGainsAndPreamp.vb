' Maps auxiliary bias channels, ADC gains and preamp settings onto calibration fields in several
' EEPROM objects and onto hardware register bits. Each calibration getter works out an EEPROM
' field index from the channel, the gain selection or the bias mode, then converts the stored text
' to a number. Each setter formats the value with FormatEENum(…, 8) and writes it to the same
' index. AuxBias uses the DAC gain and offset pair for the channel's current mode to turn a
' requested bias into a clamped DAC voltage, then recomputes the bias that voltage actually gives.
' The constructor sets feature flags and defaults and registers handlers in mySysParamList that
' re-apply settings when named system parameters change; it calls InitEEPROM and then
' initBaseChannels last, after every default is in place.
Partial Public Class cls2xBarG3

#Region "Declarations"

    ''' <summary>
    ''' Cleared in PowerOff, so after a power-down the probe card EEPROM counts as not yet read.
    ''' </summary>
    Private ProbeCardEEPROMRead As Boolean = False

    Private RegImage(255) As Integer

    ''' <summary>
    ''' Eight entries; the constructor sets the first five, with only element 4 set to 1, and
    ''' elements 5 to 7 keep their default of 0.
    ''' </summary>
    Private preamble(7) As Short
    ''' <summary>
    ''' One flag per channel; the constructor enables both.
    ''' </summary>
    Private _ChannelEnabled(1) As Boolean
#End Region
    ''' <summary>
    ''' Set back to False by PowerOff.
    ''' </summary>
    Public PowerIsOn As Boolean = False

    'Aux Bias
    Private _AuxBiasOnInReadMode(3) As Short
    Private _AuxBiasEnable(3) As Short
    ''' <summary>
    ''' Cached bias mode per aux channel, indexed by chan And 3; the AuxBiasMode setter always
    ''' writes an even/odd pair together.
    ''' </summary>
    Private _AuxBiasMode(3) As EAuxMode
    Private _AuxDAC(3) As Single
    ''' <summary>
    ''' Bias the hardware actually produces after DAC clamping, as recomputed by the AuxBias setter,
    ''' not the value that was requested.
    ''' </summary>
    Private _DeviceBias(3) As Single
    ''' <summary>
    ''' AuxBias clamps every DAC voltage to the range -AuxDacMaxVolt to +AuxDacMaxVolt.
    ''' </summary>
    Private AuxDacMaxVolt As Single = 5.0
    Private _ClampV(3) As Single
    Private _ELGPins(3) As eELGPins
    Private ConfigChangedSW As New CStopWatchMM
    Public RdGNDBit(1) As Integer

    ''' <summary>
    ''' Maps a system parameter name to the handler that re-applies it, and several names share one
    ''' handler; Dictionary.Add throws on a duplicate key, so each name may be registered only once.
    ''' </summary>
    Private mySysParamList As Dictionary(Of String, Action(Of clsSystem)) = New Dictionary(Of String, Action(Of clsSystem))
    Private regsAlwaysReProgram As Short() = {27, 77, 45, 14}
    Public VoltageSensedatContact(1) As Single
    Public OptionalVToIgain As Double = 1.0

#Region "AuxELG parameters"

    ''' <summary>
    ''' Each aux channel owns a block of 16 EEPROM fields (channel bases 43, 59, 75, 91), and a
    ''' nonzero CurnVolt moves 8 fields further on. The gain for a mode sits at base + 2 *
    ''' (DacEEFieldIDX(mode) Mod 4). For example, chan 2 with CurnVolt 1 and field index 3 reads
    ''' field 83 + 6 = 89.
    ''' </summary>
    Friend Property AuxBiasDACGain(chan As eDACCHAN, Optional lBiasmode As Short = -1, Optional CurnVolt As Short = 0) As Single
        Get
            Dim baseAddr As Short
            ' Masking with 3 folds any channel value onto 0 to 3, so one of the four cases always
            ' sets baseAddr.
            Select Case chan And 3
                Case 0
                    If CurnVolt = 0 Then
                        baseAddr = 43
                    Else
                        baseAddr = 51
                    End If
                Case 1
                    If CurnVolt = 0 Then
                        baseAddr = 59
                    Else
                        baseAddr = 67
                    End If
                Case 2
                    If CurnVolt = 0 Then
                        baseAddr = 75
                    Else
                        baseAddr = 83
                    End If
                Case 3
                    If CurnVolt = 0 Then
                        baseAddr = 91
                    Else
                        baseAddr = 99
                    End If
            End Select
            ' A negative mode argument means the channel's cached mode is used.
            If lBiasmode < 0 Then
                lBiasmode = _AuxBiasMode(chan And 3)
            End If
            ' Mod 4 keeps the offset inside the four gain slots of the block, e.g. a field index
            ' of 5 maps to slot 1, i.e. base + 2.
            Return CSng(G2EEprom.EEGetField(baseAddr + 2 * (DacEEFieldIDX(lBiasmode) Mod 4)))
        End Get
        Set(Value As Single)
            Dim baseAddr As Short
            Select Case chan And 3
                Case 0
                    If CurnVolt = 0 Then
                        baseAddr = 43
                    Else
                        baseAddr = 51
                    End If
                Case 1
                    If CurnVolt = 0 Then
                        baseAddr = 59
                    Else
                        baseAddr = 67
                    End If
                Case 2
                    If CurnVolt = 0 Then
                        baseAddr = 75
                    Else
                        baseAddr = 83
                    End If
                Case 3
                    If CurnVolt = 0 Then
                        baseAddr = 91
                    Else
                        baseAddr = 99
                    End If
            End Select
            ' The setter uses lBiasmode exactly as passed when it computes the field.
            G2EEprom.EESetField(baseAddr + 2 * (DacEEFieldIDX(lBiasmode) Mod 4), FormatEENum(Value, 8))
        End Set
    End Property

    ''' <summary>
    ''' Uses the same layout as AuxBiasDACGain but one field lower, so each mode's offset and gain
    ''' are an adjacent even/odd pair. For example, chan 0 with CurnVolt 0 and field index 1 has its
    ''' offset at 44 and its gain at 45.
    ''' </summary>
    Friend Property AuxBiasDACOffs(chan As eDACCHAN, Optional lBiasmode As Short = -1, Optional CurnVolt As Short = 0) As Single
        Get
            Dim baseAddr As Short
            Select Case chan And 3
                Case 0
                    If CurnVolt = 0 Then
                        baseAddr = 42
                    Else
                        baseAddr = 50
                    End If
                Case 1
                    If CurnVolt = 0 Then
                        baseAddr = 58
                    Else
                        baseAddr = 66
                    End If
                Case 2
                    If CurnVolt = 0 Then
                        baseAddr = 74
                    Else
                        baseAddr = 82
                    End If
                Case 3
                    If CurnVolt = 0 Then
                        baseAddr = 90
                    Else
                        baseAddr = 98
                    End If
            End Select
            If lBiasmode < 0 Then
                lBiasmode = _AuxBiasMode(chan And 3)
            End If
            Return CSng(G2EEprom.EEGetField(baseAddr + 2 * (DacEEFieldIDX(lBiasmode) Mod 4)))
        End Get
        Set(Value As Single)
            Dim baseAddr As Short
            Select Case chan And 3
                Case 0
                    If CurnVolt = 0 Then
                        baseAddr = 42
                    Else
                        baseAddr = 50
                    End If
                Case 1
                    If CurnVolt = 0 Then
                        baseAddr = 58
                    Else
                        baseAddr = 66
                    End If
                Case 2
                    If CurnVolt = 0 Then
                        baseAddr = 74
                    Else
                        baseAddr = 82
                    End If
                Case 3
                    If CurnVolt = 0 Then
                        baseAddr = 90
                    Else
                        baseAddr = 98
                    End If
            End Select
            G2EEprom.EESetField(baseAddr + 2 * (DacEEFieldIDX(lBiasmode) Mod 4), FormatEENum(Value, 8))
        End Set
    End Property

    ''' <summary>
    ''' Re-applies the aux settings from the system object: first the clamp voltages, then the
    ''' read-mode flag, then one SafeSwitch call on dfh0/ELGA with the mode, both bias currents and
    ''' the enable state. When this is called through the Action(Of clsSystem) entries in
    ''' mySysParamList, ungndheads keeps its default of True.
    ''' </summary>
    Public Sub sysResetAux(ByVal sys As clsSystem, Optional ByVal ungndheads As Boolean = True)
        resetAuxClamp(sys)
        AuxBiasOnInReadMode(eDACCHAN.dfh0) = CShort(sys.AuxBiasOnInReadMode)

        ' The enable passed on is true only when AuxBiasEnable and ungndheads are both true, so
        ' ungndheads = False always switches the aux bias off.
        SafeSwitch(eDACCHAN.dfh0, eELGPins.ELGA, sys.AuxBiasMode, sys.AuxBiasCurrent(0), sys.AuxBiasCurrent(1), CLogic(sys.AuxBiasEnable And ungndheads))
    End Sub

    Private Sub resetAuxClamp(sys As clsSystem)
        ' Writes the first two values of sys's default indexer into clamp entries 0 and 2, the
        ' even channel of each pair.
        AuxClampVoltage(0) = sys(0)
        AuxClampVoltage(2) = sys(1)
    End Sub

    Public Overloads Property AuxBiasMode(chan As eDACCHAN) As EAuxMode
        Get
            Return _AuxBiasMode(chan And 3)
        End Get
        Set(ByVal lBiasmode As EAuxMode)
            Dim Curnvolt As Short
            Dim Value As Integer
            Dim Value2 As Integer ' <<- used for HSACTLR1
            ' Clearing bit 0 gives the even channel of the pair; for example chan 3 gives i = 2,
            ' and the mode is then stored for channels 2 and 3.
            Dim i As Short = chan And Not 1

            Try
                ' Channels 2 and 3 are programmed through register 58, and channels 0 and 1
                ' through register 57.
                If (chan And 3) >= 2 Then
                    Curnvolt = 58
                Else
                    Curnvolt = 57
                End If
                ' The hardware is touched only when the mode read back from the register differs
                ' from the requested mode; the cached mode is updated in either case.
                Dim setbITs As Short = AuxBiasModeReg(chan)

                ' On boards that are not Gen3B, bit 12 (&H1000) is included in the writes. On
                ' Gen3B boards Value2 stays 0, so the bit-12 SetRegBits calls pass 0 for both
                ' arguments.
                If Gen3B = False Then
                    Value2 = &H1000 'Adding in Serial Bit enabled to bit 12
                End If

                If setbITs <> lBiasmode Then
                    ' When SafeSwitch is not already running, the whole change is handed to it
                    ' along with the pair's current biases and enable state. When it is running,
                    ' the register is programmed directly here instead.
                    If SafeSwitchrunning = False Then
                        SafeSwitch(chan, Me(chan), lBiasmode, AuxBias(i), AuxBias(i + 1), AuxBiasEnable(chan))
                    Else

                        ' Bits 4 and 5 carry the mode, plus bit 12 when Value2 includes it.
                        Value = &H30 Or Value2
                        ' For field indices 2 and 3, bit 12 is cleared before the mode bits
                        ' change. For indices 0 and 1, it is set again afterwards (see below), so
                        ' bit 12 is never set while a high-index mode is being selected.
                        If DacEEFieldIDX(lBiasmode) > 1 Then
                            SetRegBits(Curnvolt, Value2, &H0)
                            If RegisterChanged And Not mvarSettingsProgrammed Then    'Only for Reg2Dual8Shorts()
                                HPDelay(0.01)
                            End If
                        End If
                        Dim blnRegisterChange As Boolean = False

                        ' Field index 0 maps to &H10, 1 to 0, 2 to &H30, and 3 or any other value
                        ' to &H20.
                        Select Case DacEEFieldIDX(lBiasmode)
                            Case 0
                                SetRegBits(Curnvolt, Value, &H10)
                            Case 1
                                SetRegBits(Curnvolt, Value, &H0)
                            Case 2
                                SetRegBits(Curnvolt, Value, &H30)
                            Case 3
                                SetRegBits(Curnvolt, Value, &H20)
                            Case Else
                                SetRegBits(Curnvolt, Value, &H20)
                        End Select
                        ' RegisterChanged is collected after each write, so the settling delay
                        ' runs if either write changed the register.
                        blnRegisterChange = blnRegisterChange Or RegisterChanged

                        If DacEEFieldIDX(lBiasmode) <= 1 Then
                            SetRegBits(Curnvolt, Value2, Value2)
                        End If

                        blnRegisterChange = blnRegisterChange Or RegisterChanged
                        If blnRegisterChange And Not mvarSettingsProgrammed Then    'Only for Reg2Dual8Shorts()
                            HPDelay(0.01)
                        End If
                    End If

                End If

                ' The pair's cached mode is updated even when the register already matched; an
                ' exception before this point leaves the cache unchanged.
                _AuxBiasMode(i) = lBiasmode
                _AuxBiasMode(i + 1) = lBiasmode

            Catch ex As Exception
                ExceptionHandler("AuxBiasMode", ex, ErrModID)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The getter indexes _DeviceBias with chan directly, while the setter stores at the folded
    ''' index computed below.
    ''' </summary>
    Public Property AuxBias(chan As eDACCHAN) As Single
        Get
            Return _DeviceBias(chan)
        End Get
        Set(Value As Single)
            Dim gain, offs, dacVolt As Double
            Dim idx As Short = chan
            ' Channels above 2 fold onto 2 or 3 by their low bit, e.g. 4 maps to 2 and 5 maps to
            ' 3.
            If idx > 2 Then
                idx = 2 + (idx And 1)
            End If
            ' Modes other than mode5V use the CurnVolt = 1 fields with an inverted transfer (gain
            ' unscaled, offset divided by 1000). mode5V uses the CurnVolt = 0 fields with both
            ' gain and offset divided by 1000.
            If _AuxBiasMode(idx) <> EAuxMode.mode5V Then
                gain = AuxBiasDACGain(idx, _AuxBiasMode(idx), 1)
                offs = AuxBiasDACOffs(idx, _AuxBiasMode(idx), 1) / 1000
                dacVolt = -(Value * gain) + offs
            Else
                gain = AuxBiasDACGain(idx, _AuxBiasMode(idx), 0) / 1000
                offs = AuxBiasDACOffs(idx, _AuxBiasMode(idx), 0) / 1000
                ' Example: gain field 2000 and offset field 100 give 2 and 0.1, so a request of 3
                ' gives 6.1 V, which is clamped to 5 V; the stored bias then becomes (5 - 0.1) / 2
                ' = 2.45.
                dacVolt = Value * gain + offs
            End If
            If dacVolt > AuxDacMaxVolt Then
                dacVolt = AuxDacMaxVolt
            End If
            If dacVolt < -AuxDacMaxVolt Then
                dacVolt = -AuxDacMaxVolt
            End If
            ' The bias is recomputed from the value held in _AuxDAC after this write, so clamping
            ' shows up in _DeviceBias. A gain of 0 makes the Double division give Infinity or NaN
            ' rather than throw.
            AuxDAC(idx) = CSng(dacVolt)
            If _AuxBiasMode(idx) <> EAuxMode.mode5V Then
                Value = CSng(-(_AuxDAC(idx) - offs) / gain)
            Else
                Value = CSng((_AuxDAC(idx) - offs) / gain)
            End If
            _DeviceBias(idx) = Value
        End Set
    End Property
#End Region

#Region "Gains"
    Public Overrides ReadOnly Property DCVOffset(ch As Short) As Double
        Get
            ' Offset divided by gain for ADC 0 and the current gain set; DCGain already includes
            ' the sense-resistor compensation here.
            Return LowGainOffs(ch, 0, -1) / DCGain(ch, 0, -1)
        End Get
    End Property

    ''' <summary>
    ''' Offset fields: ADC 0 uses 2 to 6 (chan 0) and 7 to 11 (chan 1), and ADC 1 uses 22 to 26 and
    ''' 27 to 31. Any other chan/ADC pair reads 0 and writes nothing.
    ''' </summary>
    Public Property LowGainOffs(chan As Short, Optional ADCsel As Short = 0, Optional gainselection As Short = -1) As Single
        Get
            If gainselection < 0 Then
                gainselection = _GainSet
            End If
            Dim offs As Single
            ' (gainselection + 1) Mod 5 turns gain sets 0 to 3 into slots 1 to 4, and wraps gain
            ' set 4 to slot 0.
            Dim idx As Short = CShort((gainselection + 1) Mod 5)
            If ADCsel = 0 And chan = 0 Then
                offs = CSng(myCDbl(G2EEprom.EEGetField(2 + idx)))
            ElseIf ADCsel = 0 And chan = 1 Then
                offs = CSng(myCDbl(G2EEprom.EEGetField(7 + idx)))
            ElseIf ADCsel = 1 And chan = 0 Then
                offs = CSng(myCDbl(G2EEprom.EEGetField(22 + idx)))
            ElseIf ADCsel = 1 And chan = 1 Then
                offs = CSng(myCDbl(G2EEprom.EEGetField(27 + idx)))
            End If
            Return offs
        End Get
        Set(Value As Single)
            Dim fieldVal As String
            Dim idx As Short
            If gainselection >= 0 Then
                idx = CShort((gainselection + 1) Mod 5)
            Else
                idx = CShort((_GainSet + 1) Mod 5)
            End If
            fieldVal = FormatEENum(Value, 8)
            If ADCsel = 0 And chan = 0 Then
                G2EEprom.EESetField(2 + idx, fieldVal)
            ElseIf ADCsel = 0 And chan = 1 Then
                G2EEprom.EESetField(7 + idx, fieldVal)
            ElseIf ADCsel = 1 And chan = 0 Then
                G2EEprom.EESetField(22 + idx, fieldVal)
            ElseIf ADCsel = 1 And chan = 1 Then
                G2EEprom.EESetField(27 + idx, fieldVal)
            End If
        End Set
    End Property

    Public ReadOnly Property SenseResistor As Single
        Get
            Return CSng(PREEprom1.EEGetField(EEPROBECARDFLDS.brdSenseRes))
        End Get
    End Property

    Public Property ISOMeasureOffset(chan As Short) As Single
        Get
            ' Offset and gain fields alternate per channel: chan 0 uses 106/107 and chan 1 uses
            ' 108/109.
            Return CSng(G2EEprom.EEGetField(106 + 2 * chan))
        End Get
        Set(Value As Single)
            G2EEprom.EESetField(106 + 2 * chan, FormatEENum(Value, 8))
        End Set
    End Property

    Public Property ISOMeasureGain(chan As Short) As Single
        Get
            Return CSng(G2EEprom.EEGetField(107 + 2 * chan))
        End Get
        Set(Value As Single)
            G2EEprom.EESetField(107 + 2 * chan, FormatEENum(Value, 8))
        End Set
    End Property

    ''' <summary>
    ''' Gain fields: ADC 0 starts at 12 and ADC 1 at 32, and chan 1 adds 5, followed by the same
    ''' slot as LowGainOffs.
    ''' </summary>
    Public Property DCGain(chan As Short, Optional ADCSel As Short = 0, Optional gainselection As Short = -1) As Single
        Get
            ' Mod 2 folds channel 2 onto 0 and channel 3 onto 1.
            chan = CShort(chan Mod 2)
            If gainselection < 0 Then
                gainselection = _GainSet
            End If
            Dim gain As Single
            Dim baseAddr As Short
            Dim idx As Short = CShort((gainselection + 1) Mod 5)
            If ADCSel = 0 Then
                baseAddr = 12
            Else
                baseAddr = 32
            End If
            baseAddr = CShort(baseAddr + chan * 5)
            gain = CSng(myCDbl(G2EEprom.EEGetField(baseAddr + idx)))
            If Not DisableSenseRescompforCalibration Then
                ' Scales by 1000 / (R + 1000); for example, with R = 50 a stored 2.1 reads back as
                ' 2.0. The setter stores the raw value, so a read after a write returns the
                ' compensated figure unless compensation is disabled.
                gain = CSng(gain * 1000.0 / (SenseResistor + 1000.0))
            End If
            Return gain
        End Get
        Set(Value As Single)
            Dim baseAddr As Short
            Dim fieldVal As String
            Dim idx As Short
            ' Unlike the getter, the setter refuses a negative gain selection: it shows a message
            ' and writes nothing.
            If gainselection < 0 Then
                gUserMsgBox("Illegal GainSelection [<0] in LET DCGAIN ", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Exit Property
            End If
            idx = CShort((gainselection + 1) Mod 5)
            If ADCSel = 0 Then
                baseAddr = 12
            Else
                baseAddr = 32
            End If
            chan = CShort(chan Mod 2)
            baseAddr = CShort(baseAddr + chan * 5)
            fieldVal = FormatEENum(Value, 8)
            G2EEprom.EESetField(baseAddr + idx, fieldVal)
        End Set
    End Property
#End Region

#Region "Preamp control"
    Public Property ServoMode As Boolean
        Get
            Return _ServoMode
        End Get
        Set(value As Boolean)
            ' Turning servo mode on writes 12, which sets both bits 2 and 3. Turning it off keeps
            ' only the selected channel's bit: 4 for channel 0, 8 otherwise. The event is raised
            ' only after the register write.
            If value Then
                SetRegBits(REGS.DACGainSelectRegister, 12, 12)
                PreampIC.RaisePreampEvent("ServoMode ON")
            Else
                If _SelectChannel = 0 Then
                    SetRegBits(REGS.DACGainSelectRegister, 12, 4)
                Else
                    SetRegBits(REGS.DACGainSelectRegister, 12, 8)
                End If
                PreampIC.RaisePreampEvent("ServoMode OFF")
            End If
            _ServoMode = value
        End Set
    End Property

    Public Overrides ReadOnly Property PrFault As Short
        Get
            ' Reports the fault input that belongs to the selected channel.
            If _SelectChannel = 0 Then
                PrFault = CurHdw.Input1
            Else
                PrFault = CurHdw.Input2
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gain = ACGainof6xMux × per-channel AC gain × interface AC gain × 2. The per-channel field
    ''' comes from the RD EEPROM when its board ID is "2xBar_RD", and from the writer EEPROM
    ''' otherwise. Any channel other than 1 uses the channel-0 field, and assignments are ignored.
    ''' </summary>
    Public Overrides Property PreampRdxRdyGain(Optional ChanNum As Short = -1) As Single
        Get
            If ChanNum < 0 Then
                ChanNum = _SelectChannel
            End If
            If RDEEprom.EEGetReadField(EERDFLDS.BRDID) = "2xBar_RD" Then
                If ChanNum = 1 Then
                    PreampRdxRdyGain = CSng(ACGainof6xMux * CDbl(RDEEprom.EEGetField(EERDFLDS.BRDACGAIN1)) * CDbl(BarInterfEE.EEGetField(EEBarG3FLDS.BRDACGAIN)) * 2)
                Else
                    PreampRdxRdyGain = CSng(ACGainof6xMux * CDbl(RDEEprom.EEGetField(EERDFLDS.BRDACGAIN0)) * CDbl(BarInterfEE.EEGetField(EEBarG3FLDS.BRDACGAIN)) * 2)
                End If
            ElseIf ChanNum = 1 Then
                PreampRdxRdyGain = CSng(ACGainof6xMux * CDbl(Bar2xWriterEE.EEGetField(EEBARWRITERFLDS.BRDACGAIN1)) * CDbl(BarInterfEE.EEGetField(EEBarG3FLDS.BRDACGAIN)) * 2)
            Else
                PreampRdxRdyGain = CSng(ACGainof6xMux * CDbl(Bar2xWriterEE.EEGetField(EEBARWRITERFLDS.BRDACGAIN0)) * CDbl(BarInterfEE.EEGetField(EEBarG3FLDS.BRDACGAIN)) * 2)
            End If
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property

    ''' <summary>
    ''' Channels above 1 use a single write-current field and ignore Npolynom. Otherwise the
    ''' coefficient is taken from the up or down slider set, at base + (2 - polyIdx).
    ''' </summary>
    Public Property WriteCalibrationFactor(ChanNum As Short, Npolynom As Short) As Single
        Get
            If ChanNum < 0 Then
                ChanNum = _SelectChannel
            End If
            Dim fieldVal As String
            Dim polyIdx As Short
            ' Npolynom is capped at 2, so 2 reads the base field, 1 reads base + 1, and 0 reads
            ' base + 2.
            If Npolynom > 2 Then
                polyIdx = 2
            Else
                polyIdx = Npolynom
            End If
            If ChanNum > 1 Then
                WriteCalibrationFactor = CSng(Bar2xWriterEE.EEGetField(EEBARWRITERFLDS.BRDWRiteCURRENT))
            Else
                If SliderType = SliderMode.UP Then
                    If ChanNum = 1 Then
                        fieldVal = Bar2xWriterEE.EEGetField(EEBARWRITERFLDS.BRDWRCURA1 + (2 - polyIdx))
                    Else
                        fieldVal = Bar2xWriterEE.EEGetField(EEBARWRITERFLDS.BRDWRCURA0 + (2 - polyIdx))
                    End If
                ElseIf ChanNum = 1 Then
                    fieldVal = Bar2xWriterEE.EEGetField(EEBARWRITERFLDS.BRDWRCURdnA1 + (2 - polyIdx))
                Else
                    fieldVal = Bar2xWriterEE.EEGetField(EEBARWRITERFLDS.BRDWRCURdnA0 + (2 - polyIdx))
                End If
                WriteCalibrationFactor = CSng(myCDbl(fieldVal))
            End If
        End Get
        Set(Value As Single)
            Dim fieldVal As String = FormatEENum(Value, 8)
            If ChanNum < 0 Then
                ChanNum = _SelectChannel
            End If
            Dim polyStr As String
            If ChanNum > 1 Then
                Bar2xWriterEE.EESetField(EEBARWRITERFLDS.BRDWRiteCURRENT, fieldVal)
                Exit Property
            End If
            ' The setter uses Npolynom directly in the same base + (2 - n) offset, after a round
            ' trip through a string.
            polyStr = CStr(Npolynom)
            If SliderType = SliderMode.UP Then
                If ChanNum = 1 Then
                    Bar2xWriterEE.EESetField(CShort(EEBARWRITERFLDS.BRDWRCURA1 + (2 - CDbl(polyStr))), fieldVal)
                    Exit Property
                End If
                Bar2xWriterEE.EESetField(CShort(EEBARWRITERFLDS.BRDWRCURA0 + (2 - CDbl(polyStr))), fieldVal)
                Exit Property
            End If
            If ChanNum = 1 Then
                Bar2xWriterEE.EESetField(CShort(EEBARWRITERFLDS.BRDWRCURdnA1 + (2 - CDbl(polyStr))), fieldVal)
                Exit Property
            End If
            Bar2xWriterEE.EESetField(CShort(EEBARWRITERFLDS.BRDWRCURdnA0 + (2 - CDbl(polyStr))), fieldVal)
        End Set
    End Property

    Public Property ISOExistingShort(ChanNum As Short, isopt As Short) As Single
        Get
            ' Options 2 and 7 read a stored per-channel value. Option 5 gives 1e6 on interface
            ' boards whose schematic revision starts with a letter sorting before "H" and that
            ' lack the Gen3B feature, and 500 otherwise. Options 1, 3, 4 and 6 give 500, and any
            ' other option gives 0.
            Select Case isopt
                Case 2, 7
                    ISOExistingShort = CSng(Bar2xWriterEE.EEGetField(EEBARWRITERFLDS.BRDWRTOGND0 + ChanNum))
                Case 5
                    If Mid(GetSchRev(_BarInterfEE.EEGetField(EEBarG3FLDS.brdRev)), 1, 1) < "H" And Not CheckFeatureBit(Features.fGen3B) Then
                        ISOExistingShort = 1000000.0
                    Else
                        ISOExistingShort = 500
                    End If
                Case 1, 3, 4, 6
                    ISOExistingShort = 500
                Case Else
                    ISOExistingShort = 0
            End Select
        End Get
        Set(Value As Single)
            ' Only options 2 and 7 are stored; writes for any other option are ignored.
            Select Case isopt
                Case 2, 7
                    Bar2xWriterEE.EESetField(EEBARWRITERFLDS.BRDWRTOGND0 + ChanNum, CStr(Value))
            End Select
        End Set
    End Property

    Public ReadOnly Property Gen3B As Boolean
        Get
            ' True if either the board ID or the feature bit marks Gen3B; Or evaluates both sides.
            Return _BarInterfEE.EEGetField(EEBarG3FLDS.BRDID) = "2xBarG3B" Or CheckFeatureBit(Features.fGen3B)
        End Get
    End Property

    Public ReadOnly Property HGAVersion As Boolean
        Get
            Return CheckFeatureBit(Features.fHGAVer)
        End Get
    End Property

    Public ReadOnly Property New2xBarInterface As Boolean
        Get
            Return True
        End Get
    End Property

    Private ReadOnly Property ReferenceResistor As Single
        Get
            Return CSng(myCDbl(BarInterfEE.EEGetField(EEBarG3FLDS.brdRefResistor)))
        End Get
    End Property
#End Region

    Public Sub DiagnosticADCOverride(ByRef DoEnable As Boolean, ByRef qstadc As Boolean)
        DiagADCOverride = DoEnable
        UseQSTADC = qstadc
    End Sub

    Public Sub PowerOff()

        ' The queue index is reset before PowerDown, and HSACTLRegPush runs afterwards, so the
        ' push follows the preamp power-down step.
        ReadBias(2) = False
        CurHdw.HSACTLRegQueIndex = 0
        PreampIC.PowerDown()

        CurHdw.HSACTLRegPush()

        ProbeCardEEPROMRead = False
        PowerIsOn = False

    End Sub

    ''' <summary>
    ''' Feature flags, board IDs, handler registrations and numeric defaults are all set before
    ''' InitEEPROM and initBaseChannels run at the end.
    ''' </summary>
    Public Sub New()

        Feat.DualChannelTooling = True

        Feat.ProgrammableACGain = False

        Feat.AuxELGSourceCapable = True
        Feat.PreampSelectable = False
        Feat.DCGainSelectable = True
        Feat.hasReaderClampVoltage = True
        Feat.BETimingControlAvailable = False
        Feat.PrPolarityRnW = True
        Feat.MainBoardBSource = True


        Feat.ACClampDelay300 = True

        Feat.HasStaticHead = False
        Feat.AmpDCGainSelectable = True
        Feat.SinglePartID = False

        Feat.tconfigIDX = eTConfig.CONFIG2XBARG3

        myBoardIDs = New String() {"2xBarG3", "2xBarG3B"}

        ' Parameters that share a handler re-apply the whole group; for example, any of the five
        ' Aux* names re-runs sysResetAux.
        mySysParamList.Add("ShieldVoltEnable", AddressOf sysResetELG)
        mySysParamList.Add("ShieldVolt", AddressOf sysResetELG)
        mySysParamList.Add("ShieldDefault", AddressOf sysResetELG)
        mySysParamList.Add("ShieldBiasOnInReadMode", AddressOf sysResetELG)
        mySysParamList.Add("ShieldBiasMode", AddressOf sysResetELG)
        mySysParamList.Add("DefaultReadBiasCh2", AddressOf sysResetRead)
        mySysParamList.Add("DefaultReadBiasCh1", AddressOf sysResetRead)
        mySysParamList.Add("ClampVoltage", AddressOf sysResetRead)
        mySysParamList.Add("BiasOnInWriteMode", AddressOf sysResetRead)
        mySysParamList.Add("DefaultWriteCurrent", AddressOf sysResetWrite)
        mySysParamList.Add("AuxClampV", AddressOf sysResetAux)
        mySysParamList.Add("AuxBiasOnInReadMode", AddressOf sysResetAux)
        mySysParamList.Add("AuxBiasMode", AddressOf sysResetAux)
        mySysParamList.Add("AuxBiasEnable", AddressOf sysResetAux)
        mySysParamList.Add("AuxBiasCurrent", AddressOf sysResetAux)
        mySysParamList.Add("ResGain", AddressOf sysResetGain)
        mySysParamList.Add("AmpGain", AddressOf sysResetGain)
        mySysParamList.Add("FloatUnselectedChannels", AddressOf sysFloatChanged)

        preamble(0) = 0
        preamble(1) = 0
        preamble(2) = 0
        preamble(3) = 0
        preamble(4) = 1

        ' A multiplier of 1 leaves PreampRdxRdyGain equal to the EEPROM gains × 2.
        ACGainof6xMux = 1
        AutoRefLoadOFF = 1

        IntermediateBoardMarker = 4030020

        ' -1 marks that no EEPROM page is current.
        curpage = -1    'EEREAD Page
        DacoffsWaitTime = 0.1
        DacOffsNumPoints = 20
        _ChannelEnabled(0) = True
        _ChannelEnabled(1) = True
        AUXPOINTCURRENTMAX = 50
        MINCLAMPVOLTAGE = 0.2
        MAXCLAMPVOLTAGE = 2.0
        ConfigPulseBiasON = 100
        ConfigPulseBiasOFF = 100
        ConfigPulseBiasPercent = 100

        InitEEPROM()

        initBaseChannels()
    End Sub

    Private Sub sysFloatChanged(obj As clsSystem)

        ' Any change to FloatUnselectedChannels clears Quasi.Start if it was set.
        If Quasi.Start Then Quasi.Start = False

    End Sub

    Private Sub sysResetGain(obj As clsSystem)
        ResistanceGainSelect = obj.ResGain
        AmplitudeGainSelect = obj.AmpGain
    End Sub

    Private Sub sysResetWrite(obj As clsSystem)
        PreampIC.WriteCurrent = obj.DefaultWriteCurrent
    End Sub

    Private Sub sysResetRead(obj As clsSystem)
        ' True is assigned again only when read bias is already on, so the ReadBias setter runs
        ' once more; when read bias is off, nothing is done.
        If Quasi.ReadBias Then
            Quasi.ReadBias = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same steps as sysResetAux, but to elg0 with the Shield* parameters: it shares
    ''' resetAuxClamp, enables only when ShieldVoltEnable and ungndheads are both true, and then
    ''' restores both read biases from the system defaults.
    ''' </summary>
    Private Sub sysResetELG(obj As clsSystem, Optional ungndheads As Boolean = True)
        resetAuxClamp(obj)
        AuxBiasOnInReadMode(eDACCHAN.elg0) = obj.ShieldBiasOnInReadMode

        SafeSwitch(eDACCHAN.elg0, obj.ShieldDefault, obj.ShieldBiasMode, obj.ShieldVolt(0), obj.ShieldVolt(1), CLogic(obj.ShieldVoltEnable And ungndheads))

        'restore by default read biases, only controlled by read mode.
        CurHdw.SetBias(0, obj.DefaultReadBiasCh1)
        CurHdw.SetBias(1, obj.DefaultReadBiasCh2)

    End Sub

End Class
