' Wraps the bar board's bias DACs and resistance measurements as source and channel objects.
' clsAuxBias, clsBarDiffVB and clsPrWriter are sources exposing a range, a resolution,
' per-subchannel levels and an output switch. clsRDChannelVB, clsRDChannel and clsAuxChannel (and
' clsELGChannel, derived from it) hold such a source, apply bias, and turn readings into
' resistance. A source's setter writes its level as a value divided by 1000 into
' imgLastMeasuredBias, and the channels' Bias getters multiply it back by 1000. Resistance results
' also go to CurHdw.imgLastMeasuredR and ChanMan.ACchannel.UpdateDUTParams, which feed
' AdjustedACGain.
Imports Q97Shared

<Serializable()> _
Public Class clsAuxBias
	Inherits iSource

	''' <summary>
	''' Field initializers run before the constructor body, so myMax is filled for dfh0; changing
	''' dacCH later does not refresh myMax.
	''' </summary>
	Public dacCH As cls2xBarG3.eDACCHAN = cls2xBarG3.eDACCHAN.dfh0

	Private myMax() As Double
	Public bar As cls2xBarG3

       Sub New(ByVal b As cls2xBarG3)
           bar = b
           ' The array order mode20ma, mode5V, mode50ma, mode5ma, mode2ma matches the BiasRange
           ' values 0 to 4, so Max can index myMax directly with the range number.
           myMax = New Double() {bar.AuxBiasMaxVal(dacCH, cls2xBarG3.EAuxMode.mode20ma), bar.AuxBiasMaxVal(dacCH, cls2xBarG3.EAuxMode.mode5V), bar.AuxBiasMaxVal(dacCH, cls2xBarG3.EAuxMode.mode50ma), bar.AuxBiasMaxVal(dacCH, cls2xBarG3.EAuxMode.mode5ma), bar.AuxBiasMaxVal(dacCH, cls2xBarG3.EAuxMode.mode2ma)}
           MyBase.FeatureVector = Features.CanCalibrate Or Features.CanCheckProvided Or Features.CanInclude
       End Sub

	''' <summary>
	''' Holds the mode read back from the bar after a write, not necessarily the number that was
	''' requested.
	''' </summary>
	Protected _BiasRange As Short
	' The values are the EAuxMode numbers the setter passes on, so 5000mV is 1 and 50mA is 2.
	<UserAPI(isStrictLimit:=True, LimitsDisp:={"20mA", "50mA", "5mA", "2mA", "5000mV"}, LimitsVals:={0, 2, 3, 4, 1})> _
	Public Property BiasRange() As Short
		Get
			Return _BiasRange
		End Get
		Set(ByVal Value As Short)
               ' The setter writes the mode and then reads it back, so the cached range always
               ' reflects what the bar reports.
               bar.AuxBiasMode(dacCH) = Value
               _BiasRange = bar.AuxBiasMode(dacCH)
		End Set
	End Property

	''' <summary>
	''' This default of 5 V is returned until the setter runs; the setter stores the Single value
	''' read back from the bar.
	''' </summary>
	Protected _ClampingV As Double = 5.0F
	<UserAPI(isStrictLimit:=False, LimitsDisp:={"0", "5.00"})> _
	Public Property ClampingVoltage() As Double
		Get
			Return _ClampingV
		End Get
		Set(ByVal Value As Double)
               bar.AuxClampVoltage(dacCH) = CSng(Value)
               _ClampingV = bar.AuxClampVoltage(dacCH)
		End Set
	End Property

	Public Overrides ReadOnly Property Max() As Double
		Get
			' Picks the limit for the current range, e.g. BiasRange 2 returns the mode50ma
			' maximum. A range outside 0 to 4 would raise IndexOutOfRangeException.
			Return myMax(BiasRange)

		End Get
	End Property

	Public Overrides ReadOnly Property Min() As Double
		Get
               ' The range is symmetric, so Min is simply the negated Max.
               Return -myMax(BiasRange)
		End Get
	End Property

	Public Overrides ReadOnly Property Resolution() As Double
		Get
			' Splits Max into 2^15 steps per polarity; e.g. Max 5000 gives 5000 / 32768 = 0.1526
			' per step.
			Return Max / 2 ^ 15
		End Get
	End Property

	Default Public Overrides Property Level(ByVal subchan As Short) As Double
		Get
			' Subchannel 1 addresses the DAC channel right after dacCH.
			Return bar.AuxBias(dacCH + subchan)
		End Get
		Set(ByVal value As Double)
               bar.AuxBias(dacCH + subchan) = CSng(value)
               ' The cache gets the read-back level divided by 1000, so it matches the hardware
               ' rather than the request.
               imgLastMeasuredBias(subchan) = CSng(bar.AuxBias(dacCH + subchan) / 1000)
		End Set
	End Property

	Public Overrides Property Output(ByVal subchan As Short) As Boolean
		Get
               ' Any nonzero enable value counts as on.
               Return bar.AuxBiasEnable(CType(dacCH + subchan, cls2xBarG3.eDACCHAN)) <> 0
		End Get
		Set(ByVal value As Boolean)
               ' CType of True to Short gives -1 and False gives 0, which is what is written to
               ' the bar.
               bar.AuxBiasEnable(dacCH + subchan) = CType(value, Short)
		End Set
	End Property

End Class

''' <summary>
''' Reuses clsAuxChannel's bias and resistance logic on the elg0 DAC, with a different set of mux
''' selections.
''' </summary>
Public Class clsELGChannel
       Inherits clsAuxChannel

       ''' <summary>
       ''' RD16 is value 3 while ELGC is 4. Writing 3 to elg0 is the same selection that
       ''' Enable16Bits compares against eELGPins.RD.
       ''' </summary>
       <UserAPI(isStrictLimit:=True, LimitsDisp:={"None", "ELGA", "ELGB", "ELGC", "ELGD", "RD16"}, LimitsVals:={0, 1, 2, 4, 5, 3})> Overrides Property OutMux() As Short
		Get
               Return _outMux
		End Get
		Set(ByVal value As Short)
               _outMux = value
			' No read-back here, so _outMux keeps whatever value was requested.
			Bar(BaseDACCH) = value
		End Set
	End Property

       Public Overrides Sub UndoModifications(ByVal dAPIs As System.Collections.Generic.Dictionary(Of String, DiscoveredAPI))
           ' Output is switched off before the mux changes and re-enabled afterwards from
           ' SysParams.ShieldVoltEnable.
           BiasSource.Output(0) = False
           OutMux = SysParams.ShieldDefault
           BiasSource.Output(0) = SysParams.ShieldVoltEnable
       End Sub

       Sub New()
           ' With elg0 as base, Bias(0) and Bias(1) in clsAuxChannel address elg0 and the DAC
           ' channel after it.
           _muxAddr = 186
           BaseDACCH = cls2xBarG3.eDACCHAN.elg0
       End Sub

   End Class

   <System.Runtime.InteropServices.ComVisible(False)> _
   Public Class clsBarDiffVB
       Inherits iSource

       Private Const ErrModID As String = "clsBarDiffVB"

       ''' <summary>
       ''' Output state is kept only in this two-entry array; nothing is sent to hardware, and only
       ''' subchannels 0 and 1 are valid.
       ''' </summary>
       Private _output(1) As Boolean

       ''' <summary>
       ''' The same constant gain is returned for every head. setBGain and SetBOffset ignore their
       ''' arguments, so the calibration delegates always see these constants.
       ''' </summary>
       Public Function BGain(ByVal hd As Short) As Double
           Return 0.010077
       End Function

       Sub setBGain(ByVal hd As Short, ByVal value As Double)
       End Sub

       Public Function BOffset(ByVal hd As Short) As Double
           Return -0.022
       End Function

       Public Sub SetBOffset(ByVal hd As Short, ByVal offs As Double)
       End Sub

       Sub New()
           MyBase.new()
           ' LinCal calibration code reaches gain and offset through these delegates.
           MyBase.Offset = New LinCal.ByChanGet(AddressOf BOffset)
           MyBase.Gain = New LinCal.ByChanGet(AddressOf BGain)
           MyBase.setOffset = New LinCal.ByChanSet(AddressOf SetBOffset)
           MyBase.setGain = New LinCal.ByChanSet(AddressOf setBGain)
           ' One entry per channel, holding the last applied bias divided by 1000.
           MyBase.imgLastMeasuredBias = New Double(1) {}
           MyBase.FeatureVector = Features.CanCalibrate Or Features.CanCheckProvided
           ' Max and Min are constant overrides, so this is 4000 / 16384 = 0.2441 mV per step.
           MyBase._Resolution = (Max - Min) * 1.0 / 2 ^ 14
           MyBase.Unit = "mV"
       End Sub

       Public Overrides Function ValidateLevel(ByRef item As Double, Optional ByRef label As String = "") As Boolean
           ' Accepts values within ±2000 mV.
           Return ValidateItem(item, label, Min, Max)
       End Function

       Public Overrides ReadOnly Property Max() As Double
           Get
               Return 2000
           End Get
       End Property

       Public Overrides ReadOnly Property Min() As Double
           Get
               Return -2000
           End Get
       End Property

       ''' <summary>
       '''     Bias value in mV.
       ''' </summary>
       ''' <remarks>
       '''     The bias code and voltage has a linear relationship. But
       '''     the gain and offset are different from hd to hd. Gain and
       '''     offset are tuned at calibration time to make the bias
       '''     as linear as possible over the entire range and over all
       '''     the hds.
       ''' 
       '''     The set-bias parameter has got both bias value and bias-
       '''     code in its range. One egg "SET-BIAS 1", "SET-BIAS -10000",
       '''     "SET-BIAS "321253". So when set-bias specifies a bias code
       '''     (i.e. a integer), bias gain and offset will be added in
       '''     the sending code.
       ''' </remarks>
       Default Public Overrides Property Level(ByVal Chan As Short) As Double
           Get
               ' The getter folds the channel with Mod 2, e.g. channel 3 reads entry 1.
               Return imgLastMeasuredBias(Chan Mod 2) * 1000
           End Get
           Set(ByVal BiasVal As Double)
               ' Convert from mV to Volt
               BiasVal *= BGain(Chan)
               ' Example: 1000 mV becomes 1000 * 0.010077 - 0.022 = 10.055, which is the value
               ' sent to the board.
               BiasVal += BOffset(Chan)
               ' Send command to bar board
               MainBrd.SetLowLevelBias(Chan, BiasVal)
               ' Convert the measured bias value to mV
               BiasVal -= BOffset(Chan)
               ' This exactly undoes the scaling above, so the cache stores the requested mV times
               ' 1e-3 and not a measurement. Unlike the getter, the setter indexes by Chan
               ' directly, so only 0 and 1 are accepted.
               BiasVal /= BGain(Chan)
               ' Convert volt to mV
               imgLastMeasuredBias(Chan) = BiasVal * 1.0E-03
               ' wait un tile the voltage settles down.
               If CurHdw.ReadBiasSettleTime_mS > 0 Then
                   ' Blocks for the configured settle time before returning, so the next reading
                   ' is taken after the bias has settled.
                   GTimer.Wait(CurHdw.ReadBiasSettleTime_mS)
               End If
           End Set
       End Property

       Public Overrides Property Output(ByVal subChan As Short) As Boolean
           Get
               Return _output(subChan)
           End Get
           Set(ByVal value As Boolean)
               _output(subChan) = value
           End Set
       End Property

   End Class

''' <summary>
''' Maps the preamp write current onto the source interface. Level ignores subchan because there is
''' a single write current.
''' </summary>
Public Class clsPrWriter
       Inherits iSource

       Public Overrides ReadOnly Property Max() As Double
           Get
               Return BarG3.PreampIC.WriteCurrentMax
           End Get
       End Property

       Public Overrides ReadOnly Property Min() As Double
           Get
               Return BarG3.PreampIC.WriteCurrentMin
           End Get
       End Property

       Public Overrides ReadOnly Property Resolution() As Double
           Get
               Return BarG3.PreampIC.WriteCurrentRes
           End Get
       End Property

       Default Public Overrides Property Level(ByVal subchan As Short) As Double
           Get
               Return BarG3.PreampIC.WriteCurrent
           End Get
           Set(ByVal value As Double)
               BarG3.PreampIC.WriteCurrent = value
           End Set
       End Property

       Public Overrides Property Output(ByVal subchan As Short) As Boolean
           Get
               ' Output is True when PrWrRdMode compares equal to False. The setter selects
               ' prmWrite for True and prmRead for False.
               Return CurHdw.PrWrRdMode = False
           End Get
           Set(ByVal value As Boolean)
               CurHdw.PrWrRdMode = IIf(value, PrWrModes.prmWrite, PrWrModes.prmRead)
           End Set
       End Property
   End Class

   Public Class clsRDChannelVB
       Inherits MeasChannel
       Implements iResChannel
       Implements iACChannel
       Implements iOmmitedPropLookup

       Public Bar As cls2xBarG3

       <UserAPIParent()> Public BiasSource As clsBarDiffVB ' Bias source object
       ''' <summary>
       ''' Two-entry per-channel store behind LastMeasuredR.
       ''' </summary>
       Private _LastMeasuredR(1) As Double
       Private _ResOffset(1) As Double
       Public _muxAddr As Integer = &HE7

       ''' <summary>
       ''' Initialised from VtoICoef, so it holds 100.
       ''' </summary>
       Private SenseRes As Double = VtoICoef
       Const minvoltforupdateres As Double = 10.0R
       Private Const VtoICoef As Double = 100.0R

       ''' <summary>
       ''' Last resistance per channel passed to UpdateDUTParams; the Use4Terminal case of
       ''' AdjustedACGain reads it.
       ''' </summary>
       Private RR(1) As Double

       <UserAPI(isStrictLimit:=False, LimitsDisp:={"0", "255"}, EmptyByDefault:=True, Expert:=True)> Public Property MuxAddress() As Integer
           Get
               Return _muxAddr
           End Get
           Set(ByVal Value As Integer)
               _muxAddr = Value
               ' Also pushes the address to the bar, so the cached field and the hardware stay in
               ' step.
               Bar.MuxAddr = Value
           End Set
       End Property

       Public ReadOnly Property SRC() As iSource Implements iChanOutput.SRC
           Get
               Return BiasSource
           End Get
       End Property

       Public ReadOnly Property Enable16Bits() As Boolean
           Get
               Return BarG3(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.eELGPins.RD
           End Get
       End Property

       Public Sub DoAutoCal(ByVal chan As Short) Implements iChanOutput.DoAutoCal
           Bar.AutoLoGainCal(chan)
       End Sub

       Public Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Double = 0.0R) As Double Implements iResChannel.MeasureR
           Try
               ' With no bias given, the source's measured bias is used. If that is also 0, 0.001
               ' keeps the numerator nonzero.
               If Bias = 0.0R Then Bias = SRC.Measure(chan, Avg)
               If Bias = 0.0R Then Bias = 1 / 1000
               Dim Voltage As Double = Bar.MeasureV(chan, Avg)
               If Math.Abs(Voltage) > 0.00000001 Then
                   ' Resistance is taken as Bias / Voltage minus the channel offset, e.g. 200 / 2
                   ' - 0.5 = 99.5, rounded to 4 decimals.
                   MeasureR = Math.Round(Bias / Voltage - ResOffset(chan Mod 2), 4)
               Else
                   ' For near-zero voltage, gInfinityResults chooses between the logging sentinel
                   ' and a signed infinity. A voltage of exactly 0 gives negative infinity.
                   If (Not gInfinityResults) Then
                       MeasureR = SelectiveLoggingInfinityNumber
                   Else
                       If Voltage > 0.0R Then
                           MeasureR = Double.PositiveInfinity
                       Else
                           MeasureR = Double.NegativeInfinity
                       End If
                   End If
               End If
           Catch ex As Exception
               ' On any exception the result is 0 and the update below is skipped.
               ExceptionHandler("clsBarInterface2X:ReadRes", ex, "clsRDChannelVB")
               Return 0
           End Try
           ' update the calculator only if we passed a bias with it
           If Math.Abs(Bias) > minvoltforupdateres Then
               CurHdw.imgLastMeasuredR(chan) = CSng(MeasureR)
               ChanMan.ACchannel.UpdateDUTParams(chan, MeasureR)
           End If
       End Function

       ''' <summary>
       ''' Supplies defaults for properties left empty. MuxAddress depends on slider type, Bias on
       ''' the channel index, and any other name gives an empty string.
       ''' </summary>
       Public Function LookupOmmitedValue(ByVal propname As String, ByVal propidx As Integer) As String Implements iOmmitedPropLookup.LookupOmmitedValue
           Dim Val As String = ""
           Select Case propname
               Case "MuxAddress"
                   If Bar.SliderType = HeadTypes.Sled Then
                       Val = CStr(50)
                   ElseIf Bar.SliderType = HeadTypes.BestqForce Then
                       Val = CStr(84)
                   Else
                       Val = CStr(231)
                   End If
               Case "Bias"
                   If propidx < 1 Then
                       Val = SysParams.DefaultReadBiasCh1
                   Else
                       Val = SysParams.DefaultReadBiasCh2
                   End If
           End Select
           Return Val
       End Function

       Public Property NominalACGain(ByVal ch As Short) As Single Implements iACChannel.NominalACGain
           Get
               ' The setter discards its value, so the gain always comes from the bar.
               Return Bar.PreampRdxRdyGain(ch)
           End Get
           Set(ByVal value As Single)
           End Set
       End Property

       Public Property BiasUnit() As String Implements iResChannel.BiasUnit
           Get
               ' The unit is fixed; the setter has no effect.
               Return "mV"
           End Get
           Set(ByVal value As String)

           End Set
       End Property

       Public Property ResOffset(ByVal ch As Short) As Double Implements iResChannel.ResOffset
           Get
               Return _ResOffset(ch)
           End Get
           Set(ByVal value As Double)
               _ResOffset(ch) = value
           End Set
       End Property

       ''' <summary>
       '''     The last measured R made by MR and stored in the array.
       ''' </summary>
       Public Property LastMeasuredR(ByVal chan As Short) As Double Implements iResChannel.LastMeasuredR
           Get
               Return _LastMeasuredR(chan)
           End Get
           Set(ByVal value As Double)
               _LastMeasuredR(chan) = value
           End Set
       End Property

       Public Overrides Sub UndoModifications(ByVal dAPIs As System.Collections.Generic.Dictionary(Of String, DiscoveredAPI))
           ' Leaves the channel with current-sense mode off and the optional V-to-I gain at 1.
           CurHdw.CurrentSenseMode = False
           Bar.OptionalVToIgain = 1.0R
       End Sub

       Public Function AdjustedACGain(ByVal ch As Short) As Single Implements iACChannel.AdjustedACGain
           Dim DUTR As Double, ACGain As Single
           Dim PreampRIn As Single
           Dim PreampNomR As Single
           ' PreampGain = NominalACGain when ACRin = ACRin_Nominal
           PreampRIn = Bar.ACInputTermination
           PreampNomR = Bar.ACRNominal
           ' Scales half the nominal gain by the termination ratio, e.g. nominal 100, RIn 50, NomR
           ' 50, MR 150 gives 50 * 100 / 200 = 25.
           ACGain = NominalACGain(ch) / 2 * (PreampRIn + PreampNomR) / (PreampRIn + CurHdw.ReadImgResMR(ch))

           Select Case SysParams.AdjustGainforMRResOption
               ' No0 only sets DUTR and keeps the halved gain, while UseReadBias doubles it back
               ' to the full value.
               Case AdjustGainforMRResOptions.No0
                   DUTR = 0

               Case AdjustGainforMRResOptions.UseReadBias
                   ACGain *= 2

               Case AdjustGainforMRResOptions.Use4Terminal
                   Dim ReadBias As Double
                   Dim gainCorrection As Double
                   Try
                       ReadBias = Bias(ch)
                       gainCorrection = CurHdw.ExePreampGainFormula2(SysParams.AdjustGainCorrfactor, RR(ch), ReadBias)
                   Catch ex As Exception
                       ExceptionHandler("AdjustedACGain", ex, "clsRDChannel")
                       ' If the formula fails, a correction of 1 leaves the gain unchanged.
                       gainCorrection = 1
                   End Try
                   ACGain /= gainCorrection

               Case AdjustGainforMRResOptions.no
                   ' Do nothing
           End Select
           Return ACGain
       End Function

       Public Sub UpdateDUTParams(ByVal ch As Short, ByVal R As Double) Implements iACChannel.UpdateDUTParams
           ' Only stores R; it takes effect the next time AdjustedACGain uses Use4Terminal.
           RR(ch) = R
       End Sub

       Public Function ValidateBias(ByRef item As Object, Optional ByRef label As String = "") As Boolean Implements iResChannel.ValidateBias
           Return BiasSource.ValidateLevel(item, label)
       End Function

       Public Function isVoltageBias(ByVal Bias As Single, Optional ByRef skipBiasSet As Boolean = False) As Boolean Implements iResChannel.IsVoltageBias
           ' Every bias is treated as a voltage bias here.
           Return True
       End Function

   End Class

   Public Class clsRDChannel
       Inherits clsQuasiResChannel
       Implements iACChannel
       Implements iOmmitedPropLookup

       Public Bar As cls2xBarG3

       <UserAPIParent()> Public BiasSource As clsMBIBias ' Bias source object
       ''' <summary>
       ''' Src returns this source instead of BiasSource while elg0 is set to the RD pin.
       ''' </summary>
       Public BiasSource16 As clsAuxBias ' Bias source for 16 bits mode
       Public _muxAddr As Integer = &HF7

       Public Sub New()
           MyBase.New(2)
           ' Replaces the base array with a three-entry one after MyBase.New(2).
           _LastMeasuredR = New Double(2) {}
       End Sub

       <UserAPI(isStrictLimit:=False, LimitsDisp:={"0", "255"}, EmptyByDefault:=True, Expert:=True)> Public Property MuxAddress() As Integer
           Get
               Return _muxAddr
           End Get
           Set(ByVal Value As Integer)
               _muxAddr = Value
               Bar.MuxAddr = Value
           End Set
       End Property

       Public Overrides ReadOnly Property Src As iSource
           Get
               If Enable16Bits Then
                   Src = BiasSource16
               Else
                   Src = BiasSource
               End If
           End Get
       End Property

       Public ReadOnly Property Enable16Bits() As Boolean
           Get
               Return BarG3(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.eELGPins.RD
           End Get
       End Property

       Public Overrides Sub DoAutoCal(ByVal chan As Short)
           Bar.AutoLoGainCal(chan)
       End Sub

       Public Overrides Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Double = 0) As Double
           ' The offset is looked up with chan Mod 2, and the result is rounded to 4 decimals.
           MeasureR = Bar.ReadRes(chan, Avg, Bias) - ResOffset(chan Mod 2)
           MeasureR = Math.Round(MeasureR, 4)
           ' Only a caller-supplied bias above 0.05 in magnitude updates the shared results, so
           ' the default of 0 never does.
           If Math.Abs(Bias) > 0.05F Then
               CurHdw.imgLastMeasuredR(chan) = CSng(MeasureR)
               ChanMan.ACchannel.UpdateDUTParams(chan, MeasureR)
           End If
       End Function

       Public Function LookupOmmitedValue(ByVal propname As String, ByVal propidx As Integer) As String Implements iOmmitedPropLookup.LookupOmmitedValue
           Dim Val As String = ""
           Select Case propname
               Case "MuxAddress"
                   If Bar.SliderType = HeadTypes.Sled Then
                       Val = CStr(50)
                   ElseIf Bar.SliderType = HeadTypes.BestqForce Then
                       Val = CStr(84)
                   Else
                       Val = CStr(231)
                   End If
               Case "Bias"
                   If propidx < 1 Then
                       Val = SysParams.DefaultReadBiasCh1
                   Else
                       Val = SysParams.DefaultReadBiasCh2
                   End If
           End Select
           Return Val
       End Function

       ''' <summary>
       '''     Bias in mV
       ''' </summary>
       <UserAPI(isStrictLimit:=False, SubChannels:=2, EmptyByDefault:=True)> Default Public Overrides Property Bias(ByVal chan As Short) As Double
           Get
               ' Negative channels are folded too, e.g. -3 becomes 1. The value comes from
               ' whichever source Src currently selects.
               chan = Math.Abs(chan) Mod 2
               Return Src.imgLastMeasuredBias(chan And 1) * 1000
           End Get
           Set(value As Double)
               ' A disabled channel always gets a bias of 0.
               If Not Bar.ChannelEnabled(chan And 1) Then value = 0
               MyBase.Bias(chan) = value
           End Set
       End Property

       Public Overloads Property NominalACGain(ByVal ch As Short) As Single Implements iACChannel.NominalACGain
           Get
               Return Bar.PreampRdxRdyGain(ch)
           End Get
           Set(ByVal value As Single)
           End Set
       End Property

       Private RR(1) As Double

       Public Sub UpdateDUTParams(ByVal ch As Short, ByVal R As Double) Implements iACChannel.UpdateDUTParams
           RR(ch) = R
       End Sub

       Public Overrides Function IsVoltageBias(ByVal Bias As Single, Optional ByRef skipBiasSet As Boolean = False) As Boolean
           Dim toReturn As Short = 0
           ' In RD mode a bias counts only outside 5 V mode and above the aux maximum or 20. For
           ' example, 100 in 5 V mode gives False, and 25 outside RD mode gives True.
           If Bar(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.eELGPins.RD Then
               ' Allow high bias values if Bias Range is in Voltage mode
               If (Not Bar.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = cls2xBarG3.EAuxMode.mode5V) _
                   And (Math.Abs(Bias) > Bar.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.elg0) Or Math.Abs(Bias) > 20) Then
                   toReturn = 1
               End If
           Else
               If Math.Abs(Bias) > 20 Then toReturn = 1
           End If
           ' Bit 0 of the hex brdFeatures field decides skipBiasSet, e.g. "1A" has bit 0 clear,
           ' giving True. Text that is not hex makes Integer.Parse throw.
           skipBiasSet = (Integer.Parse(Bar.PREEprom1.EEGetField(cls2xBarG3.EEPROBECARDFLDS.brdFeatures), Globalization.NumberStyles.HexNumber) And &H1) = 0
           ' The Short 1 or 0 converts to True or False.
           Return toReturn
       End Function

   End Class

Public Class clsAuxChannel
       Inherits clsQuasiResChannel

	Public BaseDACCH As cls2xBarG3.eDACCHAN
       <UserAPIParent()> Public BiasSource As clsAuxBias ' Bias source object
	Public Bar As cls2xBarG3

       ''' <summary>
       ''' Defaults to 1, listed as "Aux".
       ''' </summary>
       Protected _outMux As Short = 1
       <UserAPI(isStrictLimit:=True, LimitsVals:={0, 1, 2}, LimitsDisp:={"None", "Aux", "WR"})> Overridable Property OutMux() As Short
		Get
               Return _outMux
		End Get
		Set(ByVal value As Short)
               _outMux = value
			' The mux value is written to the bar's BaseDACCH slot without read-back.
			Bar(BaseDACCH) = value
		End Set
	End Property

       ''' <summary>
       ''' &amp;H99 is 153.
       ''' </summary>
       Public _muxAddr As Integer = &H99

       <UserAPI(isStrictLimit:=False, LimitsDisp:={"0", "255"}, Expert:=True)> Public Property MuxAddress() As Integer
           Get
               Return _muxAddr
           End Get
           Set(ByVal Value As Integer)
               _muxAddr = Value
               Bar.MuxAddr = Value
           End Set
       End Property

       Public Overrides ReadOnly Property Src As iSource
           Get
               Return BiasSource
           End Get
       End Property

       <UserAPI(Expert:=True)> _
       Public Overrides Sub DoAutoCal(ByVal chan As Short)
           Bar.AutoLoGainCal(chan)
       End Sub

       Sub New()
           MyBase.New(2)
       End Sub

       ''' <summary>
       ''' Unlike the RD channels, this never updates CurHdw.imgLastMeasuredR or the AC channel.
       ''' </summary>
       Public Overrides Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Double = 0) As Double
           Dim measuredR As Double
           measuredR = Bar.ReadRes(chan, Avg, Bias) - ResOffset(chan Mod 2)
           measuredR = Math.Round(measuredR, 4)
           MeasureR = measuredR
       End Function

       <UserAPI(isStrictLimit:=False, SubChannels:=2, LimitsDisp:={"-5000", "5000"}, Expert:=False)> Default Public Overrides Property Bias(ByVal chan As Short) As Double
           Get
               ' Returns the DAC level directly, without the division by 1000 used in the cache.
               Return Bar.AuxBias(BaseDACCH + chan)
           End Get
           Set(ByVal BiasVal As Double)
               If Not Bar.ChannelEnabled(chan And 1) Then BiasVal = 0
               ' The bits of chan + 1 choose the DACs: 0 sets the first, 1 the second, 2 both.
               ' With 2, ChannelEnabled(0) decides, and the second DAC gets the first's read-back
               ' value.
               If (chan + 1) And 1 Then
                   Bar.AuxBias(BaseDACCH) = CSng(BiasVal)
                   Src.imgLastMeasuredBias(0) = 1 / 1000 * Bar.AuxBias(BaseDACCH)
                   BiasVal = Bar.AuxBias(BaseDACCH)
               End If
               If (chan + 1) And 2 Then
                   Bar.AuxBias(BaseDACCH + 1) = CSng(BiasVal)
                   Src.imgLastMeasuredBias(1) = 1 / 1000 * Bar.AuxBias(BaseDACCH + 1)
                   BiasVal = Bar.AuxBias(BaseDACCH + 1)
               End If
           End Set
       End Property

       Public Overrides Sub UndoModifications(ByVal dAPIs As System.Collections.Generic.Dictionary(Of String, DiscoveredAPI))
           'Restore config vals before exit:
           If BaseDACCH = cls2xBarG3.eDACCHAN.dfh0 Or BaseDACCH = cls2xBarG3.eDACCHAN.dfh1 Then
               BiasSource.Output(0) = SysParams.AuxBiasEnable
               Bar.AuxBiasOnInReadMode(BaseDACCH) = SysParams.AuxBiasOnInReadMode
           End If
       End Sub

       Public Overrides Sub FullConfigure(ByVal dAPIs As System.Collections.Generic.Dictionary(Of String, DiscoveredAPI))
           ' Applies read mode, mux, address, clamp, range, then both biases, so the biases are
           ' written with the final range in place. Each key must exist in dAPIs or the lookup
           ' throws.
           modMain.CurHdw.PrWrRdMode = modMain.PrWrModes.prmRead
           dAPIs("OutMux").ApplyValue()
           dAPIs("MuxAddress").ApplyValue()
           dAPIs("BiasSource.ClampingVoltage").ApplyValue()
           dAPIs("BiasSource.BiasRange").ApplyValue()
           dAPIs("Bias").ApplyValue()
           dAPIs("Bias_1").ApplyValue()
           ' Output is enabled only after all levels are set. The value -1 is True written as a
           ' Short.
           BiasSource.Output(0) = True
           Bar.AuxBiasOnInReadMode(BaseDACCH) = -1
       End Sub
   End Class
