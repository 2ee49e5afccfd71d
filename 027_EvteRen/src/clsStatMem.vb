Public Class clsStatMem
    Public Enum Regs As UShort
        dataWR = 0
        addr0 = 1
        addr1 = 2
        memAddrMux = 3
        dataRD = 4
    End Enum

    Public Enum memAddrMux As UShort
        AddrSelector = &H3 '2 bits for the addr selector
        BurstResets = &HC '2 bits for burst address resets, see bit defs below
        'define bit locations for the BurstResets
        WRBurstSetStartAddr = &H4
        RDBurstSetStartAddr = &H8
    End Enum

    Public objIF As clsRootCOM
    Public BaseAddr As UShort = 0

    Public Sub New(ptrIF As clsRootCOM, bAddr As UShort)
        objIF = ptrIF
        BaseAddr = bAddr
    End Sub

    Public Sub MemBurstSelAddr(p1 As UInt32, ForRead As Boolean)
        'set full address
        Dim LowAddr As UShort
        ' The address is 18 bits: the low 16 go to addr0 and bits 16-17 to addr1, e.g. &H2ABCD
        ' gives &HABCD and &H2. Higher bits are dropped.
        LowAddr = p1 And &HFFFF
        objIF.SetRegWord(BaseAddr + Regs.addr0, LowAddr)
        'upper 2 bits
        LowAddr = (p1 >> 16) And &H3
        objIF.SetRegWord(BaseAddr + Regs.addr1, LowAddr)

        If ForRead = True Then
            ' Mask &HF touches only the selector and burst bits. Read sets selector 3 plus bit 3
            ' (&HB), then clears bit 3 (&H3) with the selector kept. Write does the same with
            ' selector 2 and bit 2 (&H6, then &H2).
            objIF.SetRegB(BaseAddr + Regs.memAddrMux, &HF, &HB) 'sets start bit
            objIF.SetRegB(BaseAddr + Regs.memAddrMux, &HF, &H3) 'release start bit
        Else
            objIF.SetRegB(BaseAddr + Regs.memAddrMux, &HF, &H6) 'sets start bit
            objIF.SetRegB(BaseAddr + Regs.memAddrMux, &HF, &H2) 'release start bit
        End If

    End Sub

    ''' <summary>
    ''' Same 18-bit split as the burst call, then the whole mux register is zeroed, clearing both
    ''' the selector and the burst bits.
    ''' </summary>
    Public Sub MemSingleSelAddr(p1 As UInt32)
        'set full address
        Dim LowAddr As UShort
        LowAddr = p1 And &HFFFF
        objIF.SetRegWord(BaseAddr + Regs.addr0, LowAddr)
        'upper 2 bits
        LowAddr = (p1 >> 16) And &H3
        objIF.SetRegWord(BaseAddr + Regs.addr1, LowAddr)
        'normal single cycle read/write mode
        objIF.SetRegWord(BaseAddr + Regs.memAddrMux, CUShort(0))
    End Sub

    Public Sub MemSingleWrite(DT As UShort)
        objIF.SetRegWord(BaseAddr + Regs.dataWR, DT)
    End Sub

    Public Function MemSingleread() As UShort
        Return objIF.GetRegWord(BaseAddr + Regs.dataRD)
    End Function

End Class
