' Implements a single-subchannel read channel on a preamp. Bias requests for channel 0 pass to the
' clsQuasiResChannel setter, which drives BiasSource through Src; higher channels are ignored.
' MeasureR combines the measured bias with TConfig.MeasureV, taking the ratio in one direction or
' the other depending on the current-sense mode, and subtracts a resistance offset stored on the
' HSA buffer board. That offset is used only when the board's stored serial number matches the
' current QST or is zero. FullConfigure runs one resistance measurement after the base
' configuration to fill the cached R values. Pr and BiasSource must be assigned before these
' members are used.
Partial Public Class clsPreampRdChannel
	Inherits clsQuasiResChannel
	Implements Q97Shared.iACChannel
      Implements Q97Shared.iOmmitedPropLookup
	Private Const ErrModID As String = "clsPreampDCChannel"
    Public Pr As clsPreampHSA
    <Q97Shared.UserAPI> Public BiasSource As Q97Shared.iSource
    Private RR As Double

	Public Sub New()
        ' Passes 1 so that clsQuasiResChannel sets SubChannels to 1.
        MyBase.New(1)

    End Sub
    ''' <summary>
    ''' Channels above 0 read as 0 and ignore writes, so only channel 0 reaches the base setter.
    ''' </summary>
    <Q97Shared.UserAPI(Expert:=False, SubChannels:=1, EmptyByDefault:=True, isStrictLimit:=False, LimitsDisp:={("-1000,1000")})> Public Overrides Property Bias(ByVal chan As Short) As Double
        Get
            If chan > 0 Then Bias = 0 Else Bias = MyBase.Bias(chan)
        End Get
        Set(ByVal Value As Double)
            If chan > 0 Then Exit Property
            MyBase.Bias(chan) = Value
        End Set
    End Property
    Public Overrides ReadOnly Property Src As Q97Shared.iSource
        Get
            ' The base Bias setter and MeasureR both go through Src, so BiasSource must be set.
            Src = BiasSource
        End Get
    End Property
    'The goal would be to break up Biaschannel into two types of channels: one for Amplifiers (2/Q and 1/Q) and the other
    'for high voltage sources (MBI_Bias)
    Friend Overrides Sub UpdateBiasRetainingVars(ByVal chan As Short, ByVal LastBiasVal As Single)
        chan += 1
        ' chan was incremented, so an odd value means the original chan was even. For example, 0
        ' becomes 1 and is updated, while 1 becomes 2 and is skipped. The refresh uses the same
        ' formula as clsPreampSrc.Measure.
        If chan And 1 Then
            _Bias(0) = LastBiasVal
            Src.imgLastMeasuredBias(0) = 0.001 * (Pr.MeasureReadBias - Src.Offset(Pr.HeadSelect) * 0.001)
        End If
    End Sub
    Public Overrides Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Double = 0.0#) As Double 'Returns resistance of the DUT
        MeasureR = 0
        Try
            If Not HardwarePresent Then Exit Function
            Dim nAvg As Short = Avg
            ' Averaging is raised to at least 10 samples.
            If nAvg < 10 Then nAvg = 10
            If Bias = 0 Then Bias = CSng(Src.Measure(chan, nAvg))
            ' A zero bias returns 0 before any division by the bias.
            If Bias = 0 Then
                Return 0
            End If
            MeasureR = CSng(TConfig.MeasureV(chan, nAvg))
            If CurHdw.CurrentSenseMode Then
                ' A reading smaller than 1e-6 in magnitude is replaced by +1e-6 before the
                ' division, so the sign of the tiny reading is dropped.
                If Math.Abs(MeasureR) < 0.000001 Then MeasureR = 0.000001
                ' In current-sense mode the bias holds the voltage, so R = bias / measured value.
                ' The offset is taken for Quasi.CurrentHead rather than chan.
                MeasureR = Bias / MeasureR - ResOffset(Quasi.CurrentHead)
            Else
                MeasureR = MeasureR / Bias - ResOffset(Quasi.CurrentHead)
            End If
            MeasureR = CSng(Math.Round(MeasureR, 8))
            ' The result is cached only above 0.05 after scaling by 1000. A bias of 0.0001 (0.1)
            ' is cached, while 0.00001 (0.01) is not.
            If Math.Abs(1000 * Bias) > 0.05F Then
                CurHdw.imgLastMeasuredR(chan) = CSng(MeasureR)
                UpdateDUTParams(chan, MeasureR)
            End If
        Catch ex As Exception
            ExceptionHandler("MeasureR", ex, ErrModID)
        End Try
    End Function
    <Q97Shared.UserAPI> Public Overrides Property ResOffset(ByVal ch As Short) As Double
        Get
            Dim R As Single
            ' ch is not used. The offset comes from the buffer board only when its stored serial
            ' matches the current QST or parses as zero; otherwise it is 0. The setter writes the
            ' offset without updating the serial.
            Dim storedQSTSN As String = HSABuffBrd.BuffEE.EEGetField(clsHSABuffBoard.EEHSABUFFLDS.BRDQSTSN)
            If myCDbl(storedQSTSN) = myCDbl(CurHdw.QSTSerNumber) Or myCDbl(storedQSTSN) = 0 Then
                R = CSng(HSABuffBrd.BuffEE.EEGetField(clsHSABuffBoard.EEHSABUFFLDS.BRDMRRESOFFS))        'returned value should be as obtained from the quasi (no conversion)
            Else
                R = 0
            End If
            ResOffset = R
        End Get
        Set(ByVal Value As Double)
            HSABuffBrd.BuffEE.EESetField(clsHSABuffBoard.EEHSABUFFLDS.BRDMRRESOFFS, Value)
        End Set
    End Property
    Public Overrides Sub FullConfigure(dAPIs As Dictionary(Of String, Q97Shared.DiscoveredAPI))
        MyBase.FullConfigure(dAPIs)
        ' Avg 1 is raised to 10 inside MeasureR, which refreshes imgLastMeasuredR and RR.
        MeasureR(0, 1)
    End Sub
    Public Sub UpdateDUTParams(ByVal ch As Short, ByVal R As Double) Implements Q97Shared.iACChannel.UpdateDUTParams
        ' Only channel 0 or below is stored.
        If ch <= 0 Then RR = R
    End Sub
    Public Property NominalACGain(ByVal ch As Short) As Single Implements Q97Shared.iACChannel.NominalACGain
        Get
            Return Pr.PreampRdxRdyGain
        End Get
        Set(ByVal value As Single)
            Pr.PreampRdxRdyGain = value
        End Set
    End Property
    ' this function overrides default function for the same thing and
    ' returns true if current bias is in voltage and not in current :-)
    Public Overrides Function IsVoltageBias(ByVal Bias As Single, Optional ByRef skipBiasSet As Boolean = False) As Boolean
        ' Bias counts as voltage only when current-sense mode is off and the magnitude exceeds
        ' Pr.ReadBiasMax. With a maximum of 5, a bias of 8 is treated as mV here, while the base
        ' threshold is 20. skipBiasSet is never changed, so the base setter always takes its
        ' normal path.
        If Math.Abs(Bias) > Pr.ReadBiasMax And CurHdw.CurrentSenseMode = False Then Return True
        Return False
    End Function

    Public Function LookupOmmitedValue(propname As String, propidx As Integer) As String Implements Q97Shared.iOmmitedPropLookup.LookupOmmitedValue
        Dim ret As String = ""

        ' Only "Bias" has a default, SysParams.DefaultReadBiasCh1; other names return "" and
        ' propidx is not used.
        Select Case propname
            Case "Bias"
                ret = SysParams.DefaultReadBiasCh1
        End Select
        Return ret
    End Function
    Public Overrides Property BiasUnit() As String
        Get
            ' Reports "mV" in current-sense mode and "mA" otherwise; the setter ignores
            ' assignments.
            If CurHdw.CurrentSenseMode Then
                Return "mV"
            End If
            Return "mA"
        End Get
        Set(ByVal value As String)
        End Set
    End Property
End Class
