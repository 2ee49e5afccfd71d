Friend Class clsADCtwosComplement 'Tools class for readability
    ''' <summary>
    ''' Total number of steps in ADC
    ''' </summary>
    ''' <remarks>For 24 bits, 16777216</remarks>
    Public ADCSteps As Integer

    ''' <summary>
    ''' Resolution in V/Steps
    ''' </summary>
    Public ADCRes As Double

    Public Fullmask As Integer, MaxPosMask As Integer, MinNegBit As Integer

    Sub New(ByVal Steps As Integer, ByVal Res As Double)
        ADCSteps = Steps
        ADCRes = Res
        ' Steps must be a power of two. For example, 65536 gives MinNegBit &H8000, MaxPosMask
        ' &H7FFF and Fullmask &HFFFF.
        MinNegBit = ADCSteps >> 1
        MaxPosMask = (ADCSteps >> 1) - 1
        Fullmask = ADCSteps - 1
    End Sub

    Public Function toVolt(ByVal ADCVal As Short) As Single
        ' The Short is sign-extended before masking, so -1 becomes &HFFFF and then -1 again
        ' after the subtraction below.
        Dim val As Integer = ADCVal And Fullmask
        Dim Tmp As Integer = val
        ' Full-scale codes become infinities only when gInfinityResults is set.
        If gInfinityResults And (val = MaxPosMask) Then Return Single.PositiveInfinity
        If gInfinityResults And (val = MinNegBit) Then Return Single.NegativeInfinity
        'return interger from two's complement value 
        If val And MinNegBit Then Tmp -= ADCSteps

        toVolt = CSng(Tmp / ADCRes)
    End Function

    Public Function toVolt(ByVal ADCVal As Integer) As Double
        Dim val As Integer = ADCVal And Fullmask
        Dim Tmp As Integer = val
        If gInfinityResults And (val = MaxPosMask) Then Return Double.PositiveInfinity
        If gInfinityResults And (val = MinNegBit) Then Return Double.NegativeInfinity
        'return interger from two's complement value 
        If val And MinNegBit Then Tmp -= ADCSteps

        ' Kept at full Double precision when returned.
        toVolt = Tmp / ADCRes
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("Steps: {0}, Res: {1}, FMask: {2}, PosMask: {3}, NegBit: {4}", ADCSteps.ToString("X"), ADCRes.ToString("F3"), Fullmask.ToString("X"), MaxPosMask.ToString("X"), MinNegBit.ToString("X"))
    End Function
End Class
