''' <summary>
''' Resistance channel that adds averaged, optionally biased resistance measurement to the output
''' and DC channel contracts, and keeps a resistance offset and last reading for each channel.
''' </summary>
Public Interface iResChannel
    Inherits iChanOutput, iChanDC

    Property BiasUnit As String
    Function MeasureR(ch As Short, Avg As Short, Optional bias As Double = 0) As Double
    Property ResOffset(ch As Short) As Double
    Property LastMeasuredR(chan As Short) As Double
    Function ValidateBias(ByRef item As Object, Optional ByRef label As String = "") As Boolean
    Function isVoltageBias(ByVal Bias As Single, Optional ByRef skipBiasSet As Boolean = False) As Boolean
End Interface
