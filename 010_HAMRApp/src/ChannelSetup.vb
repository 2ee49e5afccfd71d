Imports Quasi97

''' <summary>
''' Tester configurations and MR channels that RestoreDefaultBias tells apart, and the DAC channels
''' of the IV test's channel types.
''' </summary>
Module ChannelDefs
    Public Enum ConfigTypes As Short
        qsthsa = 1
        qstspinstand = 2
        qst2xhga = 3
        qst2xbar = 4
        qst2xbarg3 = 8
    End Enum

    Public Enum MRChannels As Short
        A = 0
        B = 1
    End Enum

    ''' <summary>
    ''' Gives the DAC channel that biases a channel type (N32) and the other DAC of its pair (N16).
    ''' The types follow the hardware groups of clsIVTest: the read head (14-bit) on its own DAC,
    ''' the aux point on the aux DAC, and the 16-bit reader and the ELG points on the ELG DAC.
    ''' </summary>
    Public Sub ChannelSetup(ByVal chnl As clsIVTest.eChnlTypes, ByRef N32 As cls2xBarG3.eDACCHAN, ByRef N16 As cls2xBarG3.eDACCHAN)
        Select Case chnl
            Case clsIVTest.eChnlTypes.aux
                N32 = cls2xBarG3.eDACCHAN.aux0
            Case clsIVTest.eChnlTypes.reader14
                N32 = cls2xBarG3.eDACCHAN.aux1
            Case Else
                N32 = cls2xBarG3.eDACCHAN.elg0
        End Select
        N16 = CType(N32 Xor 1, cls2xBarG3.eDACCHAN)
    End Sub
End Module
