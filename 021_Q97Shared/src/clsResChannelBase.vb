''' <summary>
''' A channel that measures resistance by driving its bias source (Src) and reading the response.
''' It is also a plain AC channel: without a DUT model the adjusted AC gain equals the nominal one.
''' </summary>
Public MustInherit Class clsResChannelBase
    Inherits MeasChannel
    Implements iResChannel
    Implements iACChannel

    Protected _LastMeasuredR() As Double
    Protected _ResOffset() As Double

    ''' <summary>
    ''' Each array gets at least one slot even when numch is below 1, so the Mod indexing below
    ''' never divides by zero, while SubChannels keeps numch as given. With numch = 2, channel 3
    ''' maps to slot 3 Mod 2 = 1.
    ''' </summary>
    Public Sub New(ByVal numch As Short)
        SubChannels = numch
        If numch < 1 Then numch = 1
        _Bias = New Double(numch - 1) {}
        _LastMeasuredR = New Double(numch - 1) {}
        _ResOffset = New Double(numch - 1) {}
    End Sub

    ''' <summary>
    ''' Returns Nothing here, and setting Bias, BiasUnit and ValidateBias all dereference Src, so a
    ''' derived channel must supply its source before using them.
    ''' </summary>
    Public Overridable ReadOnly Property Src() As iSource Implements iResChannel.SRC
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Setting drives the source level of the subchannel and keeps the value.
    ''' </summary>
    Public Overrides Property Bias(ByVal chan As Short) As Double
        Get
            Return _Bias(chan Mod _Bias.Length)
        End Get
        Set(ByVal value As Double)
            ' The source is driven first, so if setting the level throws, the stored bias keeps
            ' its old value.
            Src.Level(chan) = value
            _Bias(chan Mod _Bias.Length) = value
        End Set
    End Property

    Public Overridable Property AutoCal() As Boolean = False

    Public Overridable Sub DoAutoCal(ByVal ch As Short) Implements iResChannel.DoAutoCal
    End Sub

    Public MustOverride Function MeasureR(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Double = 0) As Double Implements iResChannel.MeasureR

    Public Overridable Property ResOffset(ByVal ch As Short) As Double Implements iResChannel.ResOffset
        Get
            Return _ResOffset(ch Mod _ResOffset.Length)
        End Get
        Set(ByVal value As Double)
            _ResOffset(ch Mod _ResOffset.Length) = value
        End Set
    End Property

    Public Property LastMeasuredR(ByVal chan As Short) As Double Implements iResChannel.LastMeasuredR
        Get
            Return _LastMeasuredR(chan Mod _LastMeasuredR.Length)
        End Get
        Set(ByVal value As Double)
            _LastMeasuredR(chan Mod _LastMeasuredR.Length) = value
        End Set
    End Property

    Public Overridable Property BiasUnit() As String Implements iResChannel.BiasUnit
        Get
            Return Src.Unit
        End Get
        Set(ByVal value As String)
            Src.Unit = value
        End Set
    End Property

    ''' <summary>
    ''' The item is converted with CDbl and written back, so a caller passing text such as "1.5"
    ''' gets back the Double 1.5; the range check and label handling belong to the source's
    ''' ValidateLevel.
    ''' </summary>
    Public Overridable Function ValidateBias(ByRef item As Object, Optional ByRef label As String = "") As Boolean Implements iResChannel.ValidateBias
        Dim v As Double = CDbl(item)
        ValidateBias = Src.ValidateLevel(v, label)
        item = v
    End Function

    ''' <summary>
    ''' True when the bias unit is a voltage (V, mV).
    ''' </summary>
    Public Overridable Function IsVoltageBias(ByVal Bias As Single, Optional ByRef skipBiasSet As Boolean = False) As Boolean Implements iResChannel.isVoltageBias
        ' The Bias argument is ignored and the answer comes from the unit's last character: "mV"
        ' gives True, "mA" gives False; the check is case-sensitive.
        Return BiasUnit.EndsWith("V")
    End Function

    ''' <summary>
    ''' The nominal gain is fixed at 1 and the setter discards its value.
    ''' </summary>
    Public Overridable Property NominalACGain(ByVal ch As Short) As Single Implements iACChannel.NominalACGain
        Get
            Return 1
        End Get
        Set(ByVal value As Single)
        End Set
    End Property

    Public Overridable Function AdjustedACGain(ByVal ch As Short) As Single Implements iACChannel.AdjustedACGain
        Return CType(Me, iACChannel).NominalACGain(ch)
    End Function

    ''' <summary>
    ''' There is no DUT model here, so R is ignored.
    ''' </summary>
    Public Overridable Sub UpdateDUTParams(ByVal ch As Short, ByVal R As Double) Implements iACChannel.UpdateDUTParams
    End Sub
End Class
