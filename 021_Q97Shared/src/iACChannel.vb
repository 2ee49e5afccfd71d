''' <summary>
''' Per-channel AC gain, both nominal and adjusted, which can be updated from a resistance value.
''' </summary>
Public Interface iACChannel

    Default Property NominalACGain(ch As Short) As Single
    Function AdjustedACGain(ch As Short) As Single
    Sub UpdateDUTParams(ch As Short, R As Double)

End Interface
