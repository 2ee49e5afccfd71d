' Bias source for the TA channel, shown in mV and quantized on a fixed 40–348.822 scale with a
' 9.962 step. The count goes into a five-bit field of register 13, and the setter clears bit 64 of
' register 15 before writing it. Level and Measure return the cached quantized value. Output
' caches its state and writes bit &H2000 of register 2.
Imports Q97Shared
Imports PreampBaseNET

Public Class clsTABias
    Inherits iSource
    Private PIO As iPreampIO
    ''' <summary>
    ''' (348.822 − 40) / 9.962 = 31 exactly, so the full range fits the five bits under &amp;HF800
    ''' as counts 0–31.
    ''' </summary>
    Private Const tempMax As Double = 348.822
    Private Const tempMin As Double = 40
    Private _level As Double = 0
    Protected _output As Boolean = False
    Public Sub New(ByVal lpio As iPreampIO)
        PIO = lpio
        FeatureVector = iSource.Features.TemperatureControl
    End Sub
    Public Overrides ReadOnly Property Max() As Double
        Get
            Return tempMax
        End Get
    End Property
    Public Overrides ReadOnly Property Min() As Double
        Get
            Return tempMin
        End Get
    End Property
    Public Overrides ReadOnly Property Resolution() As Double
        Get
            Return 9.962
        End Get
    End Property
    <UserAPI(IsStrictLimit:=True, LimitsDisp:=New String() {"mV"}, LimitsVals:=New Integer() {0}, Expert:=False, SubChannels:=0)> Public Property BiasUnit() As Integer
        Get
            ' The unit is fixed at 0 and shown as mV; writes are ignored.
            Return 0
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    <UserAPI(IsStrictLimit:=False, LimitsDisp:=New String() {"40", "348.822"}, SubChannels:=1, Expert:=False), System.Runtime.CompilerServices.IndexerName("Level")> _
    Public Overrides Property Level(ByVal subchan As Short) As Double
        Get
            If subchan > 0 Then Return 0
            Return _level
        End Get
        Set(ByVal Value As Double)
            If subchan > 0 Then Exit Property
            Dim l As Short
            ' Values below Min give count 0 and values above Max give count 31. In between, the
            ' Short conversion rounds: 100 gives (100 − 40) / 9.962 = 6.02, so 6, stored as 40 + 6
            ' × 9.962 = 99.772.
            If Value < Min Then
                l = 0
            ElseIf Value > Max Then
                l = ((Max - Min) / Resolution)
            Else
                l = ((Value - Min) / Resolution)
            End If
            _level = (l * Resolution) + Min
            PIO.SetRegBits(15, 64, 0)
            PIO.SetRegBits(13, BitConverter.ToInt16(BitConverter.GetBytes(&HF800S), 0), l)
        End Set
    End Property
    Public Overrides Function Measure(ByVal subchan As Short, Optional ByVal Avg As Short = 1) As Double
        If subchan > 0 Then Return 0
        ' Returns the cached level times 0.001.
        Return _level * 0.001
    End Function
    Public Overrides Property Output(ByVal subchan As Short) As Boolean
        Get
            Return _output
        End Get
        Set(ByVal Value As Boolean)
            _output = Value
            ' In Visual Basic, CShort(True) is −1 and CShort(False) is 0.
            PIO.SetRegBits(2, &H2000, CShort(Value))
        End Set
    End Property
End Class
