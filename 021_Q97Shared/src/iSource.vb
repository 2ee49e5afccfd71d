''' <summary>
''' Linear calibration of a source, per channel (head): the gain and offset getters and setters are
''' delegates that each source points at its own calibration store. A source with no store (the
''' preamp's read bias with no preamp board) reads offset 0.
''' </summary>
Public Class LinCal
    Public Delegate Function ByChanGet(ByVal ch As Short) As Double
    Public Delegate Sub ByChanSet(ByVal ch As Short, ByVal value As Double)

    Public Offset As ByChanGet = Function(ch) 0
    Public Gain As ByChanGet
    Public setOffset As ByChanSet
    Public setGain As ByChanSet
End Class

''' <summary>
''' A bias source with one level and one output switch per subchannel. imgLastMeasuredBias holds the
''' last level per subchannel in base units (A or V), which Measure returns when the source has no
''' meter of its own.
''' </summary>
Public MustInherit Class iSource
    Inherits LinCal

    <Flags()> Public Enum Features
        LevelQuery = 1
        Output = 2
        WaitSettle = 4
        VoltageMeter = 8
        TemperatureControl = 16
        CanCalibrate = 32
        CanCheckProvided = 64
        CanInclude = 128
    End Enum

    Public FeatureVector As Features
    Public imgLastMeasuredBias() As Double = New Double(1) {}
    Protected _Resolution As Double = 0

    Private _Unit As String = "mA"
    Public Overridable Property Unit() As String
        Get
            Return _Unit
        End Get
        Set(ByVal value As String)
            _Unit = value
        End Set
    End Property

    Public MustOverride ReadOnly Property Max() As Double
    Public MustOverride ReadOnly Property Min() As Double

    Public Overridable ReadOnly Property Resolution() As Double
        Get
            Return _Resolution
        End Get
    End Property

    Public MustOverride Property Level(ByVal subchan As Short) As Double

    ''' <summary>
    ''' The level of subchannel 0.
    ''' </summary>
    Public Property Level() As Double
        Get
            Return Level(0)
        End Get
        Set(ByVal value As Double)
            Level(0) = value
        End Set
    End Property

    Private _Output(1) As Boolean
    Public Overridable Property Output(ByVal subchan As Short) As Boolean
        Get
            Return _Output(subchan Mod _Output.Length)
        End Get
        Set(ByVal value As Boolean)
            _Output(subchan Mod _Output.Length) = value
        End Set
    End Property

    Public Overridable Function Measure(ByVal subchan As Short, Optional ByVal Avg As Short = 1) As Double
        Return imgLastMeasuredBias(subchan Mod imgLastMeasuredBias.Length)
    End Function

    ''' <summary>
    ''' True when item lies within Min..Max.
    ''' </summary>
    Public Overridable Function ValidateLevel(ByRef item As Double, Optional ByRef label As String = "") As Boolean
        Return item >= Min AndAlso item <= Max
    End Function
End Class
