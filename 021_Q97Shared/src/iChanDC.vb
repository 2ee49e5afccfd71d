''' <summary>
''' The DC side of a measurement channel: the bias per subchannel and its DC gain correction.
''' </summary>
Public Interface iChanDC

    Property Bias(chan As Short) As Double
    Sub ResetDCGain()

End Interface
