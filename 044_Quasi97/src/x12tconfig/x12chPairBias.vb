' Wraps two reader bias sources as one iSource with subchannels 0 and 1. Level and Output go to
' the half named by subchan. Range, dynamic bias control and ground state are written to both
' halves so they stay equal, and their getters read half 0, as Min, Max and Resolution do. The
' unit follows the range: mV in the 5000 mV bypass range and mA otherwise.
Imports Q97Shared
Imports Quasi97.Q97Tools
Imports x12core
Imports x12core.x12main
Imports x12core.x12FrontEnd

Namespace x12tconfig
    Public Class x12chPairBias
        Inherits iSource
        Implements iISOSource
        ''' <summary>
        ''' Two elements, indexes 0 and 1, so a subchan outside that range raises an index error in
        ''' Level and Output.
        ''' </summary>
        Public Hdw(1) As x12BiasSource
        Public rdBrd As x12RDboard
        Public FE As x12FrontEnd

        Default Public Overrides Property Level(ByVal subchan As Short) As Double
            Get
                Return Hdw(subchan).Level
            End Get
            Set(ByVal value As Double)
                Hdw(subchan).Level = value
            End Set
        End Property
        Public Overrides Property Output(ByVal subchan As Short) As Boolean
            Get
                Return Hdw(subchan).Output
            End Get
            Set(ByVal value As Boolean)
                Hdw(subchan).Output = value
            End Set
        End Property
        Public Sub ByPassRDEnable(ByVal subchan As Short, ByVal Enable As Boolean)
            Hdw(0).byPassRdBiasEnable = Enable
        End Sub
        ''' <summary>
        ''' Limits and resolution come from half 0, because the range setter keeps both halves on
        ''' one range.
        ''' </summary>
        Public Overrides ReadOnly Property Max() As Double
            Get
                Return Hdw(0).Max
            End Get
        End Property
        Public Overrides ReadOnly Property Min() As Double
            Get
                Return Hdw(0).Min
            End Get
        End Property
        Public Overrides ReadOnly Property Resolution() As Double
            Get
                Return Hdw(0).Resolution
            End Get
        End Property
        Public Property BiasRange() As x12BiasSource.ERange
            Get
                Return Hdw(0).BiasRange
            End Get
            Set(ByVal value As x12BiasSource.ERange)
                Hdw(0).BiasRange = value
                Hdw(1).BiasRange = value
            End Set
        End Property
        Public Property DynamicBEControl() As x12BiasSource.DynBE
            Get
                Return Hdw(0).DynamicBEControl
            End Get
            Set(ByVal value As x12BiasSource.DynBE)
                Hdw(0).DynamicBEControl = value
                Hdw(1).DynamicBEControl = value
            End Set
        End Property
        Public Overrides Property Unit() As String
            Get
                If Hdw(0).BiasRange = x12BiasSource.ERange.mV5000_ByPass Then
                    ' Assigns the result through the property name. The setter discards any value,
                    ' so the unit can only change through the range.
                    Unit = "mV"
                Else
                    Unit = "mA"
                End If
            End Get
            Set(ByVal Value As String)
            End Set
        End Property

        Public Property GNDState() As x12BiasSource.GNDState Implements iISOSource.GNDState
            Get
                ' Ground state is read from half 0 and set on both halves.
                Return Hdw(0).FloatOutput
            End Get
            Set(ByVal value As x12BiasSource.GNDState)
                Hdw(0).FloatOutput = value
                Hdw(1).FloatOutput = value
            End Set
        End Property

        Public Overrides Function ValidateLevel(ByRef item As Double, Optional ByRef label As String = "") As Boolean
            Return MyBase.ValidateLevel(item, label)
        End Function

        Public Overrides Function Measure(ByVal chan As Short, Optional ByVal Avg As Short = 1) As Double
            Return MyBase.Measure(chan, Avg)
        End Function
    End Class
End Namespace
