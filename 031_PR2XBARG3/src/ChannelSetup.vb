Imports Quasi97

''' <summary>
''' DAC channels of the static tests' channel types.
''' </summary>
Module ChannelDefs
    ''' <summary>
    ''' Gives the DAC channel that biases a channel type (N32) and the other DAC of its pair (N16).
    ''' chnl is the static tests' eChnlTypes value: 0 reader14, 1 reader16, 2 aux, 3-6 elga-elgd. The
    ''' read head (14-bit) has its own DAC, the aux point the aux DAC, and the 16-bit reader and the
    ''' ELG points the ELG DAC; the mapping is the same on every tester hw.
    ''' </summary>
    Public Sub ChannelSetup(ByVal hw As QST2001Plus, ByVal chnl As Byte, ByRef N32 As cls2xBarG3.eDACCHAN, ByRef N16 As cls2xBarG3.eDACCHAN)
        Select Case chnl
            Case 2
                N32 = cls2xBarG3.eDACCHAN.aux0
            Case 0
                N32 = cls2xBarG3.eDACCHAN.aux1
            Case Else
                N32 = cls2xBarG3.eDACCHAN.elg0
        End Select
        N16 = CType(N32 Xor 1, cls2xBarG3.eDACCHAN)
    End Sub
End Module
