''' <summary>
''' Pulse module exposing its allowed voltage range and step, firing pulses at a set voltage with an
''' optional repeat count, and adjusting a target resistance through ByRef arguments.
''' </summary>
Public Interface iESDOption

    ReadOnly Property PulseModuleType As String
    ReadOnly Property ESDMin As Single
    ReadOnly Property ESDMax As Single
    ReadOnly Property ESDInc As Single

    Sub PrepareForFire()
    Sub Fire_Pulse(ByVal SetVolt As Double, Optional Iterations As Integer = 1)
    Sub PrepareForQST()
    Function ConfirmModuleType() As Boolean
    Sub AdjustResistance(ByRef AimedRes As Single, ByRef p2 As Boolean)

    Property DontPrepareinFirePulse As Boolean

End Interface
