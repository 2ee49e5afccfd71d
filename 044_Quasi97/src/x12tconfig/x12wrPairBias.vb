' Presents two preamp write-current outputs as one iSource. Level reads preamp subchan Mod 2 but
' writes through a bit mask, so one call can set both. Output and Disable are cached locally and
' recombine on every change, so each preamp is active only while its Output is on and its Disable
' is off.
Imports Q97Shared
Imports Quasi97.Q97Tools
Imports x12core
Imports x12core.x12main
Imports x12core.x12FrontEnd

Namespace x12tconfig
    Public Class x12wrPairBias
        Inherits iSource
        Implements iISOSource
        Public Pr() As x12Preamp
        Public wrDTC As x12WRBoard

        Private _output(1) As Boolean
        Private _disable(1) As Boolean

        Default Public Overloads Overrides Property Level(ByVal subchan As Short) As Double
            Get
                Return Pr(subchan Mod 2).WriteCurrent
            End Get
            Set(ByVal value As Double)
                ' The mask is subchan + 1: subchan 0 gives 1 (Pr(0) only), 1 gives 2 (Pr(1) only)
                ' and 2 gives 3 (both).
                If ((subchan + 1) And 1) <> 0 Then Pr(0).WriteCurrent = value
                If ((subchan + 1) And 2) <> 0 Then Pr(1).WriteCurrent = value
            End Set
        End Property

        Public Overloads Overrides Property Output(ByVal subchan As Short) As Boolean
            Get
                Return _output(subchan Mod 2)
            End Get
            Set(ByVal value As Boolean)
                _output(subchan Mod 2) = value
                ' Active is recomputed from both cached flags, so a later Disable change keeps the
                ' Output setting. For example, Output true with Disable true leaves the preamp
                ' inactive.
                Pr(subchan Mod 2).Active = Output(subchan) And Not Disable(subchan)
            End Set
        End Property
        Public Property Disable(ByVal subchan As Short) As Boolean
            Get
                Return _disable(subchan Mod 2)
            End Get
            Set(ByVal value As Boolean)
                _disable(subchan Mod 2) = value
                Pr(subchan Mod 2).Active = Output(subchan) And Not Disable(subchan)
            End Set
        End Property

        Public Overrides ReadOnly Property Min() As Double
            Get
                ' The range limits and resolution come from preamp 0 only.
                Return Pr(0).WriteCurrentMin
            End Get
        End Property
        Public Overrides ReadOnly Property Max() As Double
            Get
                Return Pr(0).WriteCurrentMax
            End Get
        End Property
        Public Overrides ReadOnly Property Resolution() As Double
            Get
                Return Pr(0).WriteCurrentRes
            End Get
        End Property
        Public Property GNDState() As x12BiasSource.GNDState Implements iISOSource.GNDState
            Get
                Return Pr(0).GNDState
            End Get
            Set(ByVal value As x12BiasSource.GNDState)
                Pr(0).GNDState = value
                Pr(1).GNDState = value
            End Set
        End Property
    End Class
End Namespace
