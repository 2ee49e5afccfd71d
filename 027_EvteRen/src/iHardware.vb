''' <summary>
''' Register access that the register-set control (ctrlRegSet) drives, and the board serial number.
''' </summary>
Public Interface iSerialCom
    Function SerialNumber() As String
    Sub SetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort, ByVal data As UShort)
    Function GetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort) As UShort
    ''' <summary>The register as last written (the computer's image of it), masked.</summary>
    Default ReadOnly Property RegValue(ByVal RegAddr As UShort, ByVal Mask As UShort) As UShort
End Interface

''' <summary>
''' Boards that take part in the host's start/stop of a test (clsHOption.StartStop).
''' </summary>
Public Interface iStartStop
    Property SkipSerialComm As Boolean
    Sub StartStop(ByRef doStart As Boolean)
End Interface

''' <summary>
''' Boards and high-level devices that connect or disconnect the head (clsHOption.ConnectHead).
''' </summary>
Public Interface iConnectHead
    Property ConnectHead(Optional ByVal objsystem As Object = Nothing) As Boolean
End Interface

''' <summary>
''' Channel that measures amplitudes through the analog inputs (ConfigForMeasure).
''' </summary>
Public Interface iAmplitudeChannel
    Sub ConfigForVoltMeasure(ByVal ACh As Byte, ByVal useHighGain As Boolean)
End Interface

''' <summary>
''' DC channel of the 2xBar card: two sub-channels read through the card's low-gain sense ranges.
''' </summary>
Public MustInherit Class i2xBarDCChannel
    Inherits iIBiasChannel
    Public Ptr2xBar As cls2xBarG3

    Public Sub New(ByVal chTag As String)
        MyBase.New(chTag)
    End Sub

    Public Overrides ReadOnly Property SubChannels As Byte
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' The card's sense ranges in volts, in DCGainSelect order (0 = 3V ... 4 = 6.5V).
    ''' </summary>
    Public Overrides ReadOnly Property SenseRanges As String()
        Get
            Return New String() {"3", "1", "0.3", "0.1", "6.5"}
        End Get
    End Property

    Public Overrides ReadOnly Property MaxSense(ByVal brIDx As Short) As Single
        Get
            Return CSng(Val(SenseRanges(brIDx)))
        End Get
    End Property

    ''' <summary>
    ''' ch(sc) is the bias of sub-channel sc; ch(2) biases both sub-channels alike.
    ''' </summary>
    Default Public Shadows Property Item(ByVal sc As Short) As Single
        Get
            Return BiasOnChannel(CShort(sc Mod 2))
        End Get
        Set(ByVal value As Single)
            If sc >= SubChannels Then
                BiasMultiple(3) = value
            Else
                BiasOnChannel(sc) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The channel's ranges are the aux DAC current ranges (50, 20, 5, 2 mA) and the voltage mode.
    ''' </summary>
    Public Overrides ReadOnly Property BiasRanges As String()
        Get
            Return New String() {"50", "20", "5", "2", "5V"}
        End Get
    End Property
    Public Overrides ReadOnly Property MaxBias(ByVal brIDx As Short) As Single
        Get
            Dim modes() As cls2xBarG3.EAuxMode = {cls2xBarG3.EAuxMode.mode50ma, cls2xBarG3.EAuxMode.mode20ma, cls2xBarG3.EAuxMode.mode5ma, cls2xBarG3.EAuxMode.mode2ma, cls2xBarG3.EAuxMode.mode5V}
            Return Ptr2xBar.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.dfh0, modes(brIDx))
        End Get
    End Property
    Public Overrides Function ReadVoltage(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
        Return Ptr2xBar.ReadVolt(subChan, numAvg, 2)
    End Function
    Public Overrides Function ReadResistance(ByVal numAvg As UShort, ByVal subChan As Byte) As Double
        Return ReadVoltage(numAvg, subChan) / _Bias(subChan)
    End Function

    Public Overrides ReadOnly Property BiasUnits As String
        Get
            Return "mA"
        End Get
    End Property

    ''' <summary>
    ''' Selects the smallest sense range that holds VRange volts (6.5V when none of the others does).
    ''' </summary>
    Protected Sub SelectVRange(ByVal VRange As Single)
        Dim best As Short = 4
        For i As Short = 0 To 3
            If Math.Abs(VRange) <= MaxSense(i) AndAlso MaxSense(i) < MaxSense(best) Then best = i
        Next
        Ptr2xBar.DCGainSelect = best
    End Sub
End Class
