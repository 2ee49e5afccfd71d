' Drives a heater DAC that keeps a separate read-mode and write-mode setting, each quantized to a
' 10-bit count in either volts or milliwatts. The unit chosen through BiasUnit picks the row of
' Maxes, Mins and RangeResolutions used by Max, Min, Resolution and the quantizer, and it also
' sets the unit bit in register 4. Level and LevelInWriteMode both go through SetHeaterDAC, which
' writes register 2 or register 1 and returns the value the count really represents, so the cached
' levels hold quantized values. EncodeBiasStressValue and DecodeAndSetHTRBias carry one layer's
' setting, with its unit, through a text string and back.
Imports Q97Shared
Imports PreampBaseNET

Public Class clsHeaterBias
    Inherits iSource
    Private PIO As iPreampIO

    Public IMWriteHeater As Boolean = False
    Enum BUnits
        V    ' out = 0
        mw  ' out = 1
    End Enum
    Private _BiasUnit As BUnits = Bunits.V
    ''' <summary>
    ''' Each maximum equals 1023 counts times that unit's step: 1023 × 0.00413 = 4.225 V and 1023 ×
    ''' 0.165 = 168.795 mW.
    ''' </summary>
    Public Maxes() As Double = New Double() {4.225, 168.795}  'Volts, then mW
    ''' <summary>
    ''' Never assigned here, so both minimums stay at 0.
    ''' </summary>
    Public Mins(1) As Double 'Volts, then mW
    ''' <summary>
    ''' Indexed by (unit, column), but only column 0 is ever read, so the two columns of a row are
    ''' never told apart.
    ''' </summary>
    Private RangeResolutions(,) As Double = {{0.00413, 0.00413}, {0.165, 0.165}}
    Private _level As Double = 0
    Private _levelInWriteMode As Double = 0

    Public Sub New(ByVal lpio As iPreampIO, ByVal lIMwrHtr As Boolean)
        PIO = lpio
        IMWriteHeater = lIMwrHtr
        FeatureVector = iSource.Features.TemperatureControl
    End Sub
    <UserAPI(IsStrictLimit:=True, LimitsDisp:=New String() {"V", "mW"}, LimitsVals:=New Integer() {0, 1}, Expert:=False, SubChannels:=0)> Public Property BiasUnit() As Integer
        Get
            Return _BiasUnit
        End Get
        Set(ByVal value As Integer)
            ' Stored levels are not rescaled when the unit changes. They keep the number last
            ' quantized in the old unit until the level is set again.
            _BiasUnit = value
            If _BiasUnit = 0 Then 'volts.
                PIO.SetRegBits(4, BitConverter.ToInt16(BitConverter.GetBytes(&H8000S), 0), 1)
            Else
                PIO.SetRegBits(4, BitConverter.ToInt16(BitConverter.GetBytes(&H8000S), 0), 0)
            End If
        End Set
    End Property
    Public Overrides ReadOnly Property Max() As Double
        Get
            Return Maxes(_BiasUnit)
        End Get
    End Property
    Public Overrides ReadOnly Property Min() As Double
        Get
            Return Mins(_BiasUnit)
        End Get
    End Property

    Public Overrides ReadOnly Property Resolution() As Double
        Get
            Return RangeResolutions(_BiasUnit, 0)
        End Get
    End Property

    <UserAPI(IsStrictLimit:=False, LimitsDisp:=New String() {"0", "4.225"}, SubChannels:=1, Expert:=False), System.Runtime.CompilerServices.IndexerName("Level")> _
    Public Overrides Property Level(ByVal subChan As Short) As Double
        Get
            If subChan > 0 Then Return 0
            Return _level
        End Get
        Set(ByVal value As Double)
            If subChan > 0 Then Exit Property
            _level = SetHeaterDAC(True, value)
        End Set
    End Property

    Public Overrides Function Measure(ByVal subchan As Short, Optional ByVal Avg As Short = 1) As Double
        If subchan > 0 Then Return 0
        Return _level
    End Function
    Public Property LevelInWriteMode(ByVal subchan As Short) As Double
        Get
            If subchan > 0 Then Return 0
            Return _levelInWriteMode
        End Get
        Set(ByVal Value As Double)
            If subchan > 0 Then Exit Property
            _levelInWriteMode = SetHeaterDAC(False, Value)
        End Set
    End Property

    Public Overrides Property Output(ByVal subchan As Short) As Boolean
        Get
            Return Pr.heateroutput
        End Get
        Set(ByVal value As Boolean)
            Pr.heateroutput = value
        End Set
    End Property
    ''' <summary>
    ''' One layer's heater setting (write or read) as a stress parameter "level;unit", so that
    ''' DecodeAndSetHTRBias puts back both the level and the unit it was in.
    ''' </summary>
    Public Function EncodeBiasStressValue(ByVal WriteLayer As Boolean) As String
        ' For example, a read level of 1.5 in volts encodes as "1.5;0". The invariant culture
        ' keeps the decimal point a period, which matches what Val parses back.
        Return CDbl(IIf(WriteLayer, _levelInWriteMode, _level)).ToString(Globalization.CultureInfo.InvariantCulture) & ";" & CInt(_BiasUnit)
    End Function

    ''' <summary>
    ''' Sets one layer's heater from a stress parameter given in Unit (0 V, 1 mW); a value made by
    ''' EncodeBiasStressValue carries its own unit.
    ''' </summary>
    Public Sub DecodeAndSetHTRBias(ByVal StressParam As String, ByVal WriteLayer As Boolean, ByVal Unit As Short)
        Dim parts() As String = StressParam.Split(";"c)
        ' A unit carried in the string wins over the Unit argument; the argument is used only when
        ' there is no semicolon.
        If parts.Length > 1 Then Unit = CShort(parts(1))
        ' The unit is set before the level so that SetHeaterDAC quantizes with the new unit's
        ' step.
        If BiasUnit <> Unit Then BiasUnit = Unit
        If WriteLayer Then
            LevelInWriteMode(0) = Val(parts(0))
        Else
            Level(0) = Val(parts(0))
        End If
    End Sub

    ''' <summary>
    ''' RnW True writes the read-mode register 2 and False writes the write-mode register 1. In both
    ''' cases only the low ten bits (&amp;H3FF) are touched.
    ''' </summary>
    Private Function SetHeaterDAC(ByVal RnW As Boolean, ByVal value As Double) As Double
        Dim count As Short
        Dim OutVal As Double
        ' Anything below one step, including zero or negative input, becomes count 0 and a
        ' returned level of 0.
        If value < RangeResolutions(_BiasUnit, 0) Then
            OutVal = 0
            count = 0
        Else
            ' The Short conversion rounds to the nearest count. In volts, 1.0 / 0.00413 = 242.1
            ' gives 242, and the method returns 242 × 0.00413 = 0.99946.
            count = (value / RangeResolutions(_BiasUnit, 0))
            ' Values above full scale are clamped to 1023 counts, so the returned level tops out
            ' at Maxes for the current unit.
            If count > &H3FF Then count = &H3FF
            OutVal = count * RangeResolutions(_BiasUnit, 0)
        End If
        If RnW = True Then 'read mode 
            PIO.SetRegBits(2, &H3FFS, count)
        Else   'write mode
            PIO.SetRegBits(1, &H3FFS, count)
        End If
        Return OutVal
    End Function
End Class
