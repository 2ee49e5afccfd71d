' Presents the preamp's write current on HSABuffBrd.PreampIC as an iSource: the limits and step
' come from the IC's write-current range, Level maps to WriteCurrent, and Output toggles
' CurHdw.PrWrRdMode between write and read.
Option Strict On

Public Class clsHSAPrWriter
    Inherits Q97Shared.iSource

    Public Overrides ReadOnly Property Max() As Double
        Get
            Max = HSABuffBrd.PreampIC.WriteCurrentMax
        End Get
    End Property

    Public Overrides ReadOnly Property Min() As Double
        Get
            Min = HSABuffBrd.PreampIC.WriteCurrentMin
        End Get
    End Property

    Public Overrides ReadOnly Property Resolution() As Double
        Get
            Resolution = HSABuffBrd.PreampIC.WriteCurrentRes
        End Get
    End Property

    Public Overrides Property Level(ByVal subchan As Short) As Double
        Get
            ' subchan is ignored, so all subchannels share one write current.
            Level = HSABuffBrd.PreampIC.WriteCurrent
        End Get
        Set(ByVal value As Double)
            HSABuffBrd.PreampIC.WriteCurrent = value
        End Set
    End Property

    Public Overloads Overrides Property Output(ByVal subchan As Short) As Boolean
        Get
            Output = (CurHdw.PrWrRdMode = PrWrModes.prmWrite)
        End Get
        Set(ByVal Value As Boolean)
            ' True stores 0 and False stores 1, while the getter reports True only when the mode
            ' equals prmWrite.
            CurHdw.PrWrRdMode = CType(IIf(Value, 0S, 1S), Short)
        End Set
    End Property

End Class
