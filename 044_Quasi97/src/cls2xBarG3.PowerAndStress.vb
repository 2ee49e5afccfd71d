' Powers up and configures a test board's register state, works out auxiliary bias limits, and
' serves custom stress events that swap hardware settings in and out. PowerOn2 fixes the order of
' the read-ground bits, checks whether a power-on reset happened, then writes register bits and
' copies defaults from SysParams before it activates the board. FastReadHeadGround writes the
' RdGNDBit pair that PowerOn2 fills, so single-channel grounding depends on PowerOn2 having run.
' The stress handler applies each new setting and hands the previous one back through StressParam
' so it can be restored later. The validator clamps requested values against fixed bounds or
' against AuxBiasMaxVal.
Option Strict Off
Option Explicit On

Imports Q97Shared
Imports Q97Def
Imports x12core

Partial Public Class cls2xBarG3



    ''' <summary>
    ''' POR is an output: it carries the result of EnsureResetMonDone, and only a true result clears
    ''' the register image and turns on the Gen3B monitor bit. Any exception is passed to
    ''' ExceptionHandler and the sub returns normally, so later steps may not have run and POR may
    ''' still hold its incoming value.
    ''' </summary>
    Public Sub PowerOn2(ByRef POR As Boolean)
        Dim myswtch As New CStopWatchMM()
        Try

            myswtch.Reset()

            ' The page marker is set here and again after EnsureResetMonDone; keep both
            ' assignments in that order around the call.
            curpage = -1

            ' VB's And does not short-circuit, so CheckFeatureBit runs even on boards that are not
            ' Gen3B. The Else branch covers every board that is not Gen3B, plus Gen3B boards that
            ' have Gen3BCurRead set. Those boards get the swapped order, with the low-channel
            ' ground in slot 0.
            If Me.Gen3B And Not CheckFeatureBit(FeatureBit.Gen3BCurRead) Then
                RdGNDBit(0) = ReadChGND.ReadHighChanGND
                RdGNDBit(1) = ReadChGND.ReadLowChanGND
            Else
                'reverse low and high ch grounds on gen4
                RdGNDBit(1) = ReadChGND.ReadHighChanGND
                RdGNDBit(0) = ReadChGND.ReadLowChanGND
            End If

            ' This result decides whether the register image is reset below; the writes after the
            ' If block run whether or not a reset was detected.
            POR = EnsureResetMonDone()

            'bit banged registers must clear 2nd time
            curpage = -1

            ' The flag is set before any register writes and does not depend on POR.
            PowerIsOn = True

            If POR Then
                'Reset all of the outputs
                ResetregImg()

                'Turn on ELL power monitor
                If Me.Gen3B Then
                    SetRegBits(Addr:=72, mask:=&H4, data:=&H4)
                End If
            End If
            'clear fansink one
            SetRegBits(Addr:=60, mask:=-32768, data:=-HGAVersion * -32768)
            ' A Boolean negated in VB gives 1 for True and 0 for False, so the data term becomes
            ' -32768 (the 16-bit pattern &H8000) when the flag is set and 0 when it is not. Only
            ' that top bit changes in registers 60 and 56.
            SetRegBits(Addr:=56, mask:=-32768, data:=-Gen3B * -32768)
            'POR UART reset
            SetRegBits(Addr:=61, mask:=&H1000, data:=4096)

            'set default clamp voltage
            ClampVoltage = SysParams.ClampVoltage
            'set default aux readings
            AuxClampVoltage(0) = SysParams.AuxClampV(0)
            ' The two SysParams auxiliary clamp values go to slots 0 and 2; slot 1 is not assigned
            ' here.
            AuxClampVoltage(2) = SysParams.AuxClampV(1)

            'set all other hardware parameters
            _ResGainSelect = SysParams.ResGain
            ' These are the same fields the ResistanceGainSelect and AmplitudeGainSelect stress
            ' events read and overwrite.
            _AmpGainSelect = SysParams.AmpGain

            'isolated yet differential cables
            'why we need to set iso lines 6 and 7 as outputs is a mystery but this 
            'dates back far

            ISOMuxAddr = 0

            ' Floating unselected channels writes 0. Otherwise 6 Or (6 << 3) = 6 Or 48 = 54
            ' (&H36), the same 3-bit value repeated in two fields.
            If SysParams.FloatUnselectedChannels Then
                ISOGroundReturns = 0
            Else
                ISOGroundReturns = 6 Or (6 << 3)
            End If
            'set mode
            SetRegBits(Addr:=61, mask:=&H30, data:=0)

            MuxAddr = VCLAMPDACSTEPS
            ' The three branches give 3<<4 Or 2 = 50, 5<<4 Or 4 = 84 and 7<<5 Or 7 = 231. 50 for
            ' UP and 84 for DOWN are the values the MuxSelect stress event writes for "Reader".
            ' The MuxSelect event also reports 231 as "Reader", because 231 falls into its Else
            ' branch.
            If (_SliderType = SliderMode.UP) Then
                MuxAddr = 3 << 4 Or 2
            ElseIf (_SliderType = SliderMode.DOWN) Then
                MuxAddr = 5 << 4 Or 4
            Else
                MuxAddr = 7 << 5 Or 7
            End If


            ' The channel selection is taken from the current hardware object's MR channel
            ' setting.
            SelectChannel = CurHdw.MRChannel

            ' -1 is cast into eELGPins as a value rather than a named member, and is written to
            ' ELG pin slots 0 and 2 only.
            _ELGPins(0) = CType(-1, eELGPins)
            _ELGPins(2) = CType(-1, eELGPins)

            ' Board activation comes last, after every default above has been placed in the
            ' register image and properties.
            ActivateBoard(SysParams, 1)


        Catch exp As Exception
            ' The error is reported under this method's name rather than rethrown, so callers see
            ' no exception.
            ExceptionHandler("PowerOn2", exp, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' This wrapper always starts with POR False and then discards what PowerOn2 returns, so its
    ''' callers cannot tell whether a power-on reset occurred.
    ''' </summary>
    <System.Obsolete("use poweron2")>
    Public Sub PowerOn()
        Dim iPOR As Boolean
        iPOR = False
        PowerOn2(iPOR)

    End Sub

    ''' <summary>
    ''' Returns CLogic of one comparison: the register image, masked to the bias-control bits, must
    ''' equal the pattern expected for this channel's mode. With Gen3B false, channel 0, mode5V and
    ''' AutoRefLoadOFF 0, the expected pattern is &amp;H80. The result is then true only if bit 7 is
    ''' set and bits 8, 1, 14 and 15 are clear. Exceptions are reported and 0 is returned.
    ''' </summary>
    Private Function AuxBiasEnableReg(ByVal dacchan As eDACCHAN) As Short
        Dim OverRideReg As Short
        Dim BIASREG As Short
        Dim OverBits As Integer
        Dim CurMode As Integer
        Dim BiasBits As Integer
        Dim BiasOnBits As Short

        Try

            ' Only the low two bits of the channel are kept, giving 0 to 3. Channels 0 and 1 then
            ' use register 57, and channels 2 and 3 use register 58.
            dacchan = (dacchan And 3)

            ' Any mode other than mode5V expects bit 1 (&H2) to be set in the register.
            If _AuxBiasMode(dacchan) <> EAuxMode.mode5V Then
                OverBits = &H2
            End If

            ' The mode comes from the class's default indexed property for this channel.
            CurMode = CInt(Me(dacchan))

            ' BiasOnBits stays 0 on boards that are not Gen3B, so mode 4 on channels 2 and 3 then
            ' expects no bias bit at all.
            If Gen3B Then
                BiasOnBits = &H1000
            End If
            If (dacchan < 2) Then
                'channel one
                BIASREG = 57
                BiasBits = &H80
            Else
                BIASREG = 58
                ' A mode outside 1, 2, 4 and 5 leaves BiasBits at 0.
                If CurMode = 1 Then
                    BiasBits = &H80
                ElseIf CurMode = 2 Then
                    BiasBits = 256      '&H100
                ElseIf CurMode = 4 Then
                    BiasBits = BiasOnBits
                ElseIf CurMode = 5 Then
                    BiasBits = -16384
                End If
            End If

            OverRideReg = &H180 Or BiasOnBits Or -16384

            ' Shift binds tighter than Or in VB, so AutoRefLoadOFF << 6 is a single term that
            ' appears in both the mask and the expected value.
            AuxBiasEnableReg = CLogic((RegImage(BIASREG) And (OverRideReg Or AutoRefLoadOFF << 6 Or &H2)) = (AutoRefLoadOFF << 6 Or OverBits Or BiasBits))

        Catch exp As Exception
            ExceptionHandler("clsBarG3:AuxBiasEnableReg", exp, ErrModID)
            AuxBiasEnableReg = 0
        End Try

    End Function


    ''' <summary>
    ''' doground True clears both bits of &amp;H300 in register 61. Two enabled channels set both
    ''' bits. One enabled channel sets only its own RdGNDBit and leaves the other bit alone. No
    ''' enabled channel means no write at all. doground is never changed, even though it is passed
    ''' ByRef.
    ''' </summary>
    Public Sub FastReadHeadGround(Optional ByRef doground As Boolean = False)



        If doground Then
            SetRegBits(Addr:=61, mask:=&H300, data:=0)

        ElseIf (ChannelEnabled(0) And ChannelEnabled(1)) Then
            SetRegBits(Addr:=61, mask:=&H300, data:=&H300)

        ElseIf ChannelEnabled(0) Then
            SetRegBits(Addr:=61, mask:=RdGNDBit(0), data:=RdGNDBit(0))

        ElseIf ChannelEnabled(1) Then
            SetRegBits(Addr:=61, mask:=RdGNDBit(1), data:=RdGNDBit(1))
        End If

    End Sub

    ''' <summary>
    ''' A negative mode means the mode stored for chan And 3 is used. Note that chan itself reaches
    ''' AuxBiasDACGain without that mask. Current modes divide AuxDacMaxVolt by gain entry 1 and
    ''' round to a whole number. mode5V multiplies by 1000, uses gain entry 0 and rounds to 0.1.
    ''' </summary>
    Public Function AuxBiasMaxVal(ByVal chan As eDACCHAN, Optional ByVal lAuxBiasMode As EAuxMode = -1) As Single
        'return in volts for voltage modes and in miliamps for current modes

        If (lAuxBiasMode < 0) Then
            lAuxBiasMode = _AuxBiasMode(chan And 3)
        End If

        Select Case lAuxBiasMode

            ' Math.Round uses banker's rounding, so a ratio of 49.5 gives 50 but 48.5 gives 48.
            Case EAuxMode.mode50ma
                'on curent channels full-scale voltage is fixed, and the resistor changes
                AuxBiasMaxVal = Math.Round((AuxDacMaxVolt / AuxBiasDACGain(chan, lAuxBiasMode, 1)), 0)

            Case EAuxMode.mode20ma
                AuxBiasMaxVal = Math.Round((AuxDacMaxVolt / AuxBiasDACGain(chan, lAuxBiasMode, 1)), 0)

            Case EAuxMode.mode5ma
                AuxBiasMaxVal = Math.Round((AuxDacMaxVolt / AuxBiasDACGain(chan, lAuxBiasMode, 1)), 0)

            Case EAuxMode.mode2ma
                AuxBiasMaxVal = Math.Round((AuxDacMaxVolt / AuxBiasDACGain(chan, lAuxBiasMode, 1)), 0)

            Case EAuxMode.mode5V
                'internal gains are inverse of load gains (3-pi/3)
                AuxBiasMaxVal = Math.Round(1000 * AuxDacMaxVolt / AuxBiasDACGain(chan, lAuxBiasMode, 0), 1)
            ' Unknown modes give a limit of 0, so the validator then accepts only a value of zero.
            Case Else
                AuxBiasMaxVal = 0
        End Select


    End Function


    ''' <summary>
    ''' Maps a bias mode to a field index from 0 to 4. Unknown modes also return 0, so they cannot
    ''' be told apart from mode50ma.
    ''' </summary>
    Private Function DacEEFieldIDX(ByVal lBiasmode As EAuxMode) As Short
        Select Case lBiasmode
            Case EAuxMode.mode20ma
                DacEEFieldIDX = 1
            Case EAuxMode.mode5V
                DacEEFieldIDX = 4
            Case EAuxMode.mode50ma
                DacEEFieldIDX = 0
            Case EAuxMode.mode5ma
                DacEEFieldIDX = 2
            Case EAuxMode.mode2ma
                DacEEFieldIDX = 3
            Case Else
                DacEEFieldIDX = 0
        End Select
    End Function

    ''' <summary>
    ''' CSEStartOptions registers the parameters. CSEEventStress applies one of them. Most event
    ''' cases save the current value as text, apply the new StressParam, then return the saved text
    ''' in StressParam, so sending that text back restores the setting.
    ''' </summary>
    Private Sub CustomStressEvts_RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String) Handles CustomStressEvts.RunStress
        Dim temp As String = ""

        Select Case mode

            Case CSCeventMode.CSEStartOptions
                With CustomStressEvts.CurrentParamLayer
                    .AddParam(AuxBiasBoth_sid, False)
                    .AddParam(AuxBiasON_sid, False)

                    .AddParam(ELGBiasBoth_SID, False)
                    .AddParam(ELGBiasON_SID, False)

                    .AddParam(ResistanceGainSelect_SID, False)
                    .AddParam(AmplitudeGainSelect_SID, False)
                    .AddParam(MuxSelect_SID, False)


                    .AddParam(PulseBiasOFF_SID, False)
                    .AddParam(PulseBiasON_SID, False)
                    .AddParam(PulseBiasPercent_SID, False)

                End With

            Case CSCeventMode.CSEEventStress

                Select Case EventID

                    ' CBool accepts "True", "False" or numeric text; the previous state is
                    ' returned as the text from CStr.
                    Case AuxBiasON_sid
                        temp = CStr(AuxBiasEnable(eDACCHAN.dfh0))
                        AuxBiasEnable(eDACCHAN.dfh0) = CLogic(CBool(StressParam))
                        StressParam = temp
                    Case ELGBiasON_SID
                        temp = CStr(AuxBiasEnable(eDACCHAN.elg0))
                        AuxBiasEnable(eDACCHAN.elg0) = CLogic(CBool(StressParam))
                        StressParam = temp
                    Case AuxBiasBoth_sid
                        ' A comma pair sets dfh0 and dfh1 directly and returns StressParam
                        ' unchanged. Single.Parse follows the current culture, and any text after
                        ' the second value is ignored.
                        If (StressParam.Contains(",")) Then
                            Dim DacStrings() As String = StressParam.Split(CChar(","))
                            AuxBias(eDACCHAN.dfh0) = Single.Parse(DacStrings(0))
                            AuxBias(eDACCHAN.dfh1) = Single.Parse(DacStrings(1))

                        Else
                            ' The saved "old0,old1" text takes the comma path on restore, so both
                            ' channels get back their exact values without any sign change.
                            temp = AuxBias(eDACCHAN.dfh0).ToString & "," & AuxBias(eDACCHAN.dfh1).ToString
                            ' A single value is applied to both channels with a sign chosen per
                            ' channel from SysParams. For example, "2.5" with AuxBiasCurrent(0) at
                            ' 1 and AuxBiasCurrent(1) at -1 gives dfh0 = 2.5 and dfh1 = -2.5.
                            If (SysParams.AuxBiasCurrent(0) >= 0) Then
                                AuxBias(eDACCHAN.dfh0) = CSng(myCDbl(StressParam))

                            Else
                                AuxBias(eDACCHAN.dfh0) = CSng(-myCDbl(StressParam))
                            End If
                            If (SysParams.AuxBiasCurrent(1) >= 0) Then
                                AuxBias(eDACCHAN.dfh1) = CSng(myCDbl(StressParam))

                            Else
                                AuxBias(eDACCHAN.dfh1) = CSng(-myCDbl(StressParam))
                            End If


                            StressParam = temp

                        End If

                    ' This case follows the same comma-or-single rule as the AuxBias case, but
                    ' uses the elg channels and takes its signs from SysParams.ShieldVolt.
                    Case ELGBiasBoth_SID
                        If (StressParam.Contains(",")) Then
                            Dim DacStrings() As String = StressParam.Split(CChar(","))
                            AuxBias(eDACCHAN.elg0) = Single.Parse(DacStrings(0))
                            AuxBias(eDACCHAN.elg1) = Single.Parse(DacStrings(1))

                        Else
                            temp = AuxBias(eDACCHAN.elg0).ToString & "," & AuxBias(eDACCHAN.elg1).ToString
                            If (SysParams.ShieldVolt(0) >= 0) Then
                                AuxBias(eDACCHAN.elg0) = CSng(myCDbl(StressParam))

                            Else
                                AuxBias(eDACCHAN.elg0) = CSng(-myCDbl(StressParam))
                            End If
                            If (SysParams.ShieldVolt(1) >= 0) Then
                                AuxBias(eDACCHAN.elg1) = CSng(myCDbl(StressParam))

                            Else
                                AuxBias(eDACCHAN.elg1) = CSng(-myCDbl(StressParam))
                            End If


                            StressParam = temp

                        End If

                    Case ResistanceGainSelect_SID

                        ' If the current gain is not 0 to 4, temp stays "" and "" is returned.
                        Select Case _ResGainSelect
                            Case 0
                                temp = "+/-3V"
                            Case 1
                                temp = "+/-1V"
                            Case 2
                                temp = "+/-300mV"
                            Case 3
                                temp = "+/-100mV"
                            Case 4
                                temp = "+/-6.5V"
                        End Select

                        ' Text that matches no range leaves _ResGainSelect unchanged, because
                        ' there is no Case Else.
                        Select Case StressParam

                            Case "+/-6.5V"
                                _ResGainSelect = 4
                            Case "+/-3V"
                                _ResGainSelect = 0
                            Case "+/-1V"
                                _ResGainSelect = 1
                            Case "+/-300mV"
                                _ResGainSelect = 2
                            Case "+/-100mV"
                                _ResGainSelect = 3

                        End Select
                        StressParam = temp

                    Case AmplitudeGainSelect_SID

                        Select Case _AmpGainSelect
                            Case -1
                                temp = "-1"
                            Case 0
                                temp = "+/-30mV"
                            Case 1
                                temp = "+/-10mV"
                            Case 2
                                temp = "+/-3mV"
                            Case 3
                                temp = "+/-1mV"
                            Case 4
                                temp = "+/-65mV"
                        End Select

                        ' Unlike the resistance gain, unmatched text sets -1. That value is
                        ' reported back as "-1", and "-1" also falls to Case Else on restore.
                        Select Case StressParam
                            Case "+/-65mV"
                                _AmpGainSelect = 4
                            Case "+/-30mV"
                                _AmpGainSelect = 0
                            Case "+/-10mV"
                                _AmpGainSelect = 1
                            Case "+/-3mV"
                                _AmpGainSelect = 2
                            Case "+/-1mV"
                                _AmpGainSelect = 3
                            Case Else
                                _AmpGainSelect = -1
                        End Select

                        StressParam = temp

                    ' The parameter is the inverse of UseQSTADC: "True" turns it off. The saved
                    ' value is inverted the same way, so restoring puts back the original setting.
                    Case Gen3ADCSelect_SID
                        temp = CStr(Not UseQSTADC)
                        UseQSTADC = Not CBool(StressParam)
                        StressParam = temp

                    Case MuxSelect_SID


                        ' The named addresses 102, 153, 186 and 219 are decoded first. 84 on an UP
                        ' slider or 50 on a DOWN slider reads as "Writer", and 35 or 69 reads as
                        ' "Reader-Invert". Every other address reads as "Reader", including 231
                        ' from PowerOn2.
                        Select Case MuxAddr

                            Case 102
                                temp = "ELGC"
                            Case 153
                                temp = "Aux"
                            Case 186
                                temp = "ELGA"
                            Case 219
                                temp = "ELGB"

                            Case Else
                                If ((SliderType = SliderMode.UP And MuxAddr = 84) Or (SliderType = SliderMode.DOWN And MuxAddr = 50)) Then
                                    temp = "Writer"
                                ElseIf MuxAddr = 35 Or MuxAddr = 69 Then
                                    temp = "Reader-Invert"

                                Else
                                    temp = "Reader"
                                End If
                        End Select

                        ' Writer and Reader treat any slider that is not UP the same as DOWN.
                        ' Unknown text leaves both MuxAddr and DeviceType as they were.
                        Select Case StressParam

                            Case "ELGB"
                                MuxAddr = 219
                                DeviceType = eBrdType.BrdELGPostPre
                            Case "ELGA"
                                MuxAddr = 186
                                DeviceType = eBrdType.BrdElGenPre
                            Case "ELGC"
                                MuxAddr = 102
                                DeviceType = eBrdType.BrdCurrentSrc
                            Case "Aux"
                                MuxAddr = 153
                                DeviceType = eBrdType.BrdPostAmp
                            Case "Writer"
                                If (SliderType = SliderMode.UP) Then
                                    MuxAddr = 84
                                Else
                                    MuxAddr = 50
                                End If
                                DeviceType = eBrdType.BrdRW
                            Case "Reader"
                                If (SliderType = SliderMode.UP) Then
                                    MuxAddr = 50
                                Else
                                    MuxAddr = 84
                                End If
                                DeviceType = 0
                            Case "Reader-Invert"
                                If (SliderType = SliderMode.UP) Then
                                    MuxAddr = 35
                                Else
                                    MuxAddr = 69
                                End If
                                DeviceType = 0

                        End Select

                        ' This runs after every MuxSelect event, including one whose text matched
                        ' no case.
                        CurHdw.AdjustOffsetSmart(2, True)

                        StressParam = temp


                    Case PulseBiasOFF_SID

                        temp = CStr(ConfigPulseBiasOFF)
                        ' CSng parses the text; the validator keeps the absolute value between 5
                        ' and 64000 before this runs.
                        ConfigPulseBiasOFF = CSng(StressParam)
                        StressParam = temp

                    Case PulseBiasON_SID

                        temp = CStr(ConfigPulseBiasON)
                        ConfigPulseBiasON = CSng((StressParam))
                        StressParam = temp

                    Case PulseBiasPercent_SID
                        temp = CStr(ConfigPulseBiasPercent)
                        ConfigPulseBiasPercent = CSng((StressParam))
                        StressParam = temp

                    ' There is no swap in this case: StressParam is left as given, and CInt rounds
                    ' the value with banker's rounding.
                    Case PulseBias_SID
                        PulseReadBias(CInt(myCDbl(StressParam)))

                End Select

        End Select
    End Sub

    ''' <summary>
    ''' Out-of-range values are replaced by the limit they crossed and marked invalid. The upper
    ''' bound is tested first. Because Math.Abs is used, a replaced value is always positive: for a
    ''' limit of 64000, "-70000" becomes "64000" and "3" becomes "5". Event IDs not listed here
    ''' leave IsValidParam unchanged.
    ''' </summary>
    Private Sub CustomStressEvts_ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef IsValidParam As Boolean) Handles CustomStressEvts.ValidateStressParam
        Select Case EventID
            ' Only the dfh0 limit is checked, although a single value is applied to both dfh
            ' channels.
            Case AuxBiasBoth_sid
                'Cuurent mode

                If Math.Abs(myCDbl(StressParam)) <= AuxBiasMaxVal(eDACCHAN.dfh0) Then

                    IsValidParam = True
                Else
                    'get rid of the second parameter written to the trend data string,If a consecutive stress are done with truncated 
                    'parameter values
                    StressParam = CStr(AuxBiasMaxVal(eDACCHAN.dfh0))
                    IsValidParam = False
                End If
            ' Only the elg0 limit is checked, although a single value is applied to both elg
            ' channels.
            Case ELGBiasBoth_SID
                'Cuurent mode
                If Math.Abs(myCDbl(StressParam)) <= AuxBiasMaxVal(eDACCHAN.elg0) Then
                    IsValidParam = True
                Else
                    'get rid of the second parameter written to the trend data string,If a consecutive stress are done with truncated 
                    'parameter values
                    StressParam = CStr(AuxBiasMaxVal(eDACCHAN.elg0))
                    IsValidParam = False
                End If

            Case PulseBiasOFF_SID, PulseBiasON_SID

                If Math.Abs(myCDbl(StressParam)) <= 64000 Then
                    If Math.Abs(myCDbl(StressParam)) >= 5 Then
                        IsValidParam = True

                    Else
                        'get rid of the second parameter written to the trend data string,If a consecutive stress are done with truncated 
                        'parameter values
                        StressParam = CStr(5)
                        IsValidParam = False
                    End If

                Else
                    'get rid of the second parameter written to the trend data string,If a consecutive stress are done with truncated 
                    'parameter values
                    StressParam = CStr(64000)
                    IsValidParam = False
                End If

            Case PulseBias_SID
                If Math.Abs(myCDbl(StressParam)) <= CDbl(65000) Then
                    If Math.Abs(myCDbl(StressParam)) >= 1 Then
                        IsValidParam = True

                    Else
                        'get rid of the second parameter written to the trend data string,If a consecutive stress are done with truncated 
                        'parameter values
                        StressParam = CStr(1)
                        IsValidParam = False
                    End If

                Else
                    'get rid of the second parameter written to the trend data string,If a consecutive stress are done with truncated 
                    'parameter values
                    StressParam = CStr(65000)
                    IsValidParam = False
                End If

            Case PulseBiasPercent_SID
                If Math.Abs(myCDbl(StressParam)) <= 10000 Then
                    If Math.Abs(myCDbl(StressParam)) >= 1 Then
                        IsValidParam = True

                    Else
                        'get rid of the second parameter written to the trend data string,If a consecutive stress are done with truncated 
                        'parameter values
                        StressParam = CStr(1)
                        IsValidParam = False
                    End If

                Else
                    'get rid of the second parameter written to the trend data string,If a consecutive stress are done with truncated 
                    'parameter values
                    StressParam = CStr(10000)
                    IsValidParam = False
                End If

        End Select




    End Sub


End Class
