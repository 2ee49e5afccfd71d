Imports ISI97.IsiSysDev
Imports Q97Shared
Imports ISI97
Public Class clsQuasiResChannel
	Inherits clsResChannelBase

    Private errModID As String = "clsResChannel"


    <UserAPI(Expert:=False, SubChannels:=2, isStrictLimit:=False, LimitsDisp:={("-1000,1000")})> _
    Public Overrides Property Bias(ByVal chan As Short) As Double ' No range check for now
        Get
            ' Mod keeps any chan, including 2 for "both", inside the array.
            Bias = CDbl(_Bias(chan Mod _Bias.Length))
        End Get
        Set(ByVal Value As Double)
            Const BiasUnit = "mA"
            Const VBiasUnit = "mV"
            Dim _bchan() As Integer, ch As Int16
            Dim m As String
            Dim _by100ohmrule As Boolean = False
            Dim vb As Single = CSng(Value)
            CurHdw.RaiseSetBiasEvent(chan, vb, True)
            Dim prev As Boolean = CurHdw.SkipAutoLoGainCal
            ' Suppresses automatic low-gain calibration while bias changes. Every exit path must
            ' restore prev.
            CurHdw.SkipAutoLoGainCal = True
            If IsVoltageBias(vb, _by100ohmrule) Then m = VBiasUnit Else m = BiasUnit
            If Not _by100ohmrule Then
                If chan < 2 Then
                    _bchan = {chan}
                Else
                    ' chan 2 (or higher) applies to both subchannels.
                    _bchan = {0, 1}
                End If
                For Each ch In _bchan
                    If m = BiasUnit Then
                        Src.Level(ch) = vb
                    Else
                        If Not Src.Output(ch) Then
                            CurHdw.SkipAutoLoGainCal = prev
                            Exit Property
                        End If
                        ' Other BiasMode values apply nothing for voltage bias.
                        Select Case SysParams.BiasMode
                            Case 0
                                SetVBias(ch, vb)
                            Case 1
                                SetVBiasRes(ch, vb)
                            Case 2
                                SetVBiasStep(ch, vb)
                        End Select
                    End If
                Next
                UpdateBiasRetainingVars(chan, CSng(Value))
                Hardware.BiasChange(chan, CSng(Value))
            Else
                ' Read-back path: bit 1 of chan + 1 selects subchannel 0 and bit 2 selects
                ' subchannel 1, so chan 2 updates both. Values are stored in A.
                If (chan + 1) And 1 Then Src.imgLastMeasuredBias(0) = 0.001 * GetReadBias(0)
                If (chan + 1) And 2 Then Src.imgLastMeasuredBias(1) = 0.001 * GetReadBias(1)
                Hardware.BiasChange(CShort(0), GetReadBias(0))
                Hardware.BiasChange(CShort(1), GetReadBias(1))
            End If
            _Bias(chan Mod _Bias.Length) = Value
            CurHdw.SkipAutoLoGainCal = prev
            CurHdw.RaiseSetBiasEvent(chan, vb, False)
        End Set
    End Property
    Private Function GetReadBias(ByVal chan As Short) As Single
        GetReadBias = 0
        CurHdw.RaiseGetBiasEvent(chan, GetReadBias, True)
        GetReadBias = CSng(Src.Level(chan))
        CurHdw.RaiseGetBiasEvent(chan, GetReadBias, False)
    End Function
    'NEW FUNCTIONS FOR SETTING BIAS
    'Calculates Desired Voltage per Resistance - returns TRUE if RETRY is needed
    Private Function CalcBiasVolt(ByVal ch As Int16, ByRef curBias As Single, ByRef CurResistance As Single, ByRef TargetVoltage As Single, Optional ByRef ADCResolution As Single = 0, Optional ByRef retries As Int16 = 1) As Boolean
        Dim mptr As Single
        Dim TgtVoltTooLowForResistnace As Boolean = False
        Dim ADCError As Int16

        ' commanded gain forced to 90% to allow for tuning
        Dim gFactor As Single
        ' SetVBias starts TieP at -2, so its passes use 45%, then 90%, then full gain, approaching
        ' the target from below.
        Select Case retries
            Case -1
                gFactor = 0.45
            Case 0
                gFactor = 0.9
            Case Else
                gFactor = 1.0
        End Select

        Dim bsign As Int16
        If curBias < 0 Then
            bsign = -1
        Else
            bsign = 1
        End If

        CurResistance = Math.Abs(CurResistance) 'Sign doesn't matter for...WELL, it didn't

        ' After Abs only zero reaches here. The result is True with curBias unchanged, so the
        ' caller stops retrying.
        If CurResistance <= 0 Then
            'NOTE Protection here if returned resistance <= 0
            CurResistance = 0.1 '
            Return True
        End If

        ' Voltage expected at the measured current; ADCResolution sets the tolerance band around
        ' the target.
        Dim VGuess As Single = Math.Abs(CurResistance * curBias)

        If VGuess < Math.Abs(TargetVoltage) - ADCResolution Then 'check to see if ADC reading is too small
            ADCError = 1
        ElseIf VGuess > Math.Abs(TargetVoltage) + ADCResolution Then    'check to see if ADC reading is too large
            ADCError = 2
        End If

        TgtVoltTooLowForResistnace = False
        Dim Ibias As Double = CurResistance * curBias         '

        ' E.g. target 100 mV at 50 Ω on the first pass: 100 / 50 * 0.45 = 0.9 mA.
        mptr = TargetVoltage / CurResistance * gFactor

        If Math.Abs(mptr) > SysParams.MaximumBiasCurrent Then
            If ADCError = 1 Then TgtVoltTooLowForResistnace = True
            mptr = bsign * SysParams.MaximumBiasCurrent
        ElseIf Math.Abs(mptr) < Src.Min Then
            If ADCError = 2 Then TgtVoltTooLowForResistnace = True
            mptr = bsign * Src.Min
        ElseIf Math.Abs(Ibias) >= 0.95 * TConfig.DCVMax AndAlso ADCError = 1 Then
            TgtVoltTooLowForResistnace = True
        End If
        ' curBias is ByRef, so the caller's VDrop now holds the new current command.
        curBias = mptr 'New curr to take Biasdc to the limit
        Return TgtVoltTooLowForResistnace
    End Function

    Friend Function SetVBiasRes(ByVal c As Int16, ByVal Bias As Single) As Single 'FOR VBIAS OUT OF IBIAS RANGE (3rd)
        Dim mptr As Single, VDrop As Single
        If Bias >= 0 Then      'SET gFRIBias TO PROPER VALUE
            mptr = SysParams.VIBias      '1.6mA
        Else
            mptr = -SysParams.VIBias
        End If

        'updated Vdut measurement

        Src.Level(c) = mptr

        'Measure DUT voltage
        VDrop = 1000 * Src.Measure(c, 10)
        ' Part of the commanded level that the measured DUT current does not account for; it is
        ' added back to the next command.
        Dim ACTarget = mptr - VDrop 'Generic AC term in Current Setting

        Dim temp As Single = (1000 * CurHdw.HReadLoGain(c, 10, 0) - ResOffset(c) * VDrop)
        If VDrop <> 0 Then
            CalcBiasVolt(c, VDrop, temp / VDrop, Bias)    'Reads the loop to get its resistance here
            mptr = (VDrop + (ACTarget))
            Src.Level(c) = mptr
        End If
        SetVBiasRes = mptr

    End Function

    Friend Function SetVBias(ByVal c As Int16, ByVal Bias As Single) As Single 'FOR VBIAS OUT OF IBIAS RANGE (3rd) - THIS ROUTINE APPEARS TO BE VERY MUCH MORE FORCEFUL
        Dim mptr As Single, VDrop As Single
        Dim TieP As Int16 = -2  '-2
        Dim TooLowForResistance As Boolean

        ' Voltage resolution from mainframe EEPROM rows 17 and 18, then divided by the DC
        ' voltmeter gain.
        Dim bres As Single = (CSng(MainBrd.MainEE.EEImg(clsMainBoard.EEMAINFLDS.MEASMAX, 1)) / CSng(MainBrd.MainEE.EEImg(clsMainBoard.EEMAINFLDS.MEASSTEPS, 1))) * 1000 'takes bias resolution from the Memory of the Mainframe board
        Dim List As New List(Of Single)
        bres /= CSng(TConfig.DCVGain(c))

        'Initialize amp level, check if bias is within current source resolution
        If Bias >= 0 Then      'SET gFRIBias TO PROPER VALUE
            mptr = SysParams.VIBias      ' 1.6mA
        Else
            mptr = -SysParams.VIBias
        End If

        Dim FinishSetBias As Boolean = False
        Dim repeat As Boolean = False
        Dim ACTarget As Double = 0
        Dim temp As Single = 0

        Do 'Loop
            TieP += 1
            Src.Level(c) = mptr
            ' A level matching one from an earlier pass (from the second on) ends the loop, since
            ' retrying it cannot converge.
            For i As Integer = 1 To List.Count - 1
                repeat = repeat Or (List(i) = mptr)
            Next 'do not repeat the same amplifier level

            List.Add(mptr)

            ' A flag from the previous pass is acted on here, so one more level is applied and
            ' measured before the loop ends.
            FinishSetBias = TooLowForResistance

            ' Measure DUT voltage
            VDrop = 1000 * Src.Measure(c, 10)
            ACTarget = mptr - VDrop 'Generic AC term in Current Setting

            temp = (1000 * CurHdw.HReadLoGain(c, 10, 0) - ResOffset(c) * VDrop)
            If VDrop <> 0 Then
                ' Calculation of voltage setpoint
                Dim CurR As Single = temp / VDrop
                ' TieP > 5 forces an end within a fixed number of passes.
                TooLowForResistance = CalcBiasVolt(c, VDrop, CurR, Bias, bres, TieP) Or TieP > 5 'Reads the loop to get its resistance here!

                ' VDrop now holds the CalcBiasVolt result, so this is the new current plus the AC
                ' term.
                mptr = (VDrop + (ACTarget))
                ' Overshoot limit, e.g. Bias 100, Resolution 0.01, R 50: max(105, 101) = 105.
                Dim m As Single = Math.Max((Math.Abs(Bias * 1.05)), Bias + Math.Abs(Src.Resolution * CurR) * 2)

                ' On overshoot the source drops back to VIBias and the loop stops.
                If Math.Abs(temp) > m Then
                    If Bias >= 0 Then      'SET gFRIBias TO PROPER VALUE
                        mptr = SysParams.VIBias
                    Else
                        mptr = -SysParams.VIBias
                    End If

                    Src.Level(c) = mptr
                    repeat = True
                End If
            End If
        Loop Until repeat Or FinishSetBias Or (TieP > 0 And temp > Bias - bres And temp < Bias + bres)
        SetVBias = mptr
        
    End Function

    Friend Function SetVBiasStep(ByVal c As Int16, ByVal TargetBias As Single) As Single 'FOR VBIAS OUT OF IBIAS RANGE (3rd)
        Dim mptr As Single, TempError As Single, Vnow As Single, VDrop As Single,
        FRIB1 As Single, ACnow As Double, stepDir As Int16, stepcount As Int16,
        trygains As Int16 = 2, incr As Single
        Dim tempgain As Single
        If TargetBias >= 0 Then      'SET gFRIBias TO PROPER VALUE
            stepDir = 1           '+or- 1 for indicating whether to go + or - from the measured DC
        Else
            stepDir = -1
        End If
        mptr = SysParams.VIBias * stepDir

        'updated Vdut measurement
        Src.Level(c) = mptr
        VDrop = 1000 * Src.Measure(c, 10)
        ACnow = mptr - VDrop 'Generic AC term in Current Setting

        Vnow = 1000 * CurHdw.HReadLoGain(c, 10, 0) - ResOffset(c) * VDrop       'Vnow - last setpt, previous to adjustment
        If VDrop = 0 Then
            SetVBiasStep = 0
            Exit Function
        End If

        mptr = VDrop + ACnow ' IF Ibias <0, curr src CW
        FRIB1 = Vnow / VDrop 'take the DC assuming the amp is out of the circuit then measure Vout then reinject the AC when setting bias
        stepcount = 1 'ADnow (DC term based on VD, ACNow-AC term set earlier, Vnow - non-conj resistance

        Do
            If stepcount = 1 Then
                ' The first pass aims at 80% of the target using double steps; the second finishes
                ' at full target with single steps.
                incr = Src.Resolution * stepDir * trygains : tempgain = 0.8 'Initialize amp level, check if bias is within current source resolution
            Else
                incr = Src.Resolution * stepDir : tempgain = 1
            End If

            ' Steps while the next step is predicted to land closer. E.g. step 0.01 mA at 50 Ω
            ' moves about 0.5 mV.
            Do While Math.Abs(TargetBias * tempgain - (Vnow + FRIB1 * incr)) < Math.Abs(TargetBias * tempgain - Vnow)
                TempError = Math.Abs(TargetBias - Vnow)
                mptr = mptr + incr
                If Math.Abs(mptr) > SysParams.MaximumBiasCurrent Then 'the amplifier level is the previous one plus an increment
                    SetVBiasStep = mptr '
                    Exit Function
                End If
                'Checks to see if current is at the max
                Src.Level(c) = mptr
                VDrop = 1000 * Src.Measure(c, 10)
                ACnow = mptr - VDrop
                Vnow = 1000 * CurHdw.HReadLoGain(c, 10, 0) - ResOffset(c) * VDrop
                If VDrop = 0 Then
                    SetVBiasStep = mptr '
                    Exit Function
                End If
                mptr = VDrop + ACnow
                FRIB1 = Vnow / VDrop

                Dim m As Single = Math.Max((Math.Abs(TargetBias * 1.05)), TargetBias + Math.Abs(Src.Resolution * FRIB1) * 2)
                If Math.Abs(Vnow) > m Then
                    mptr = SysParams.VIBias * stepDir
                    Src.Level(c) = mptr
                    SetVBiasStep = mptr '
                    Exit Function
                End If

                ' If the error grew, back off one step and stop.
                If Math.Abs(TargetBias - Vnow) > TempError Then
                    mptr = mptr - incr
                    Src.Level(c) = mptr
                    SetVBiasStep = mptr '
                    Exit Function
                End If
            Loop
            stepcount += 1
        Loop While stepcount <= 2
        SetVBiasStep = mptr
    End Function

    Public Overrides Function IsVoltageBias(ByVal Bias As Single, Optional ByRef skipBiasSet As Boolean = False) As Boolean
        Try
            ' Magnitudes above 20 are read as mV; at or below 20 as mA.
            IsVoltageBias = Math.Abs(Bias) > 20
        Catch ex As Exception
            ExceptionHandler("IsVoltageBias", ex, errModID)
            Return False
        End Try

    End Function
	Friend Overridable Sub UpdateBiasRetainingVars(ByVal chan As Short, ByVal LastBiasVal As Single)
        chan += 1
        ' chan + 1 maps 0 to bit 1, 1 to bit 2, and 2 to both bits.
        If chan And 2 Then
            ' Sources with a meter refresh the cached measured bias before the value is stored.
            If Src.FeatureVector And Q97Shared.iSource.Features.VoltageMeter Then
                Src.Measure(1, 10)
            End If
            _Bias(1) = LastBiasVal
        End If
        If chan And 1 Then
            If Src.FeatureVector And Q97Shared.iSource.Features.VoltageMeter Then
                Src.Measure(0, 10)
            End If
            _Bias(0) = LastBiasVal
        End If
    End Sub

	Public Sub New(ByVal numch As Short)
		MyBase.New(numch)
		SubChannels = numch
	End Sub
	Public Overrides Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Double = 0.0#) As Double 'Returns resistance of QUASI
		MeasureR = 0
        If Not HardwarePresent Then
            Return 0
        End If
        Try
            If Avg < 10 Then Avg = 10
            If Bias = 0 Then Bias = Src.Measure(chan, Avg)
            If Bias = 0 Then
                Return 0
            End If
            MeasureR = (TConfig.MeasureV(chan, Avg) / Bias) - ResOffset(chan)
            MeasureR = Math.Round(MeasureR, 8)
            ' LastMeasuredR updates only when |Bias| > 0.05.
            If Math.Abs(Bias) > 0.05 Then LastMeasuredR(chan) = MeasureR
        Catch ex As Exception
            ExceptionHandler("Measure", ex, errModID)
        End Try

    End Function

	Public Overrides Function ValidateBias(ByRef [item] As Object, Optional ByRef label As String = "") As Boolean
        Dim bounds As Double() = {-SysParams.MaximumBiasCurrent, SysParams.MaximumBiasCurrent, -1000, -21, 21, 1000}
        Return ValidateItem(Of Double)([item], label, bounds)
    End Function

    Public Overrides Sub UndoModifications(dAPIs As Dictionary(Of String, DiscoveredAPI))
    End Sub

    Private Const IBiasUnit As String = "mA"
    Private Const VBiasUnit As String = "mV"

End Class
