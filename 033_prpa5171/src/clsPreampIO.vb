''' <summary>
''' Implements the preamp register interface by turning each 16-bit register access into bit arrays
''' for the shared IntrfExt interface. Writes go through SetRegister, which frames a 0 marker, six
''' address bits and sixteen data bits, most significant first. Reads go through GetRegister, which
''' frames a 1 marker and the address, then reassembles the returned bits into a signed Short.
''' GetRegBits, SetRegBits and both dump methods call these two, so they access the hardware live
''' rather than reading RegImage.
''' </summary>
Public Class clsPreampIO
    Implements PreampBaseNET.iPreampIO

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Reads the whole register from the chip, then passes mask first and the word second to
    ''' IntrfExt.GetRegBits.
    ''' </summary>
    Public Function GetRegBits(ByVal addr As Short, ByVal mask As Short) As Short Implements PreampBaseNET.iPreampIO.GetRegBits
        Dim temp As Short

        temp = IntrfExt.GetRegBits(mask, GetRegister(addr))
        Return (temp)
    End Function

    ''' <summary>
    ''' Does nothing, not even updating RegImage, unless Pr.daughterCardCheckFlag is set. In the
    ''' 23-entry frame, index 0 = 0, indices 1..6 = address bits 5..0 and indices 7..22 = data bits
    ''' 15..0. E.g. addr 5 with data &amp;H8001 gives 0, then 0,0,0,1,0,1, then 1, fourteen zeros
    ''' and 1.
    ''' </summary>
    Public Sub SetRegister(ByVal addr As Short, ByVal data As Short) Implements PreampBaseNET.iPreampIO.SetRegister

        Dim dataValues(22) As Short
        Dim i As Integer
        If Pr.daughterCardCheckFlag Then
            RegImage(addr) = data

            dataValues(i) = 0
            i = i + 1
            ' Masking isolates one bit and dividing by its weight turns it into 0 or 1. Only six
            ' address bits are framed, so only addresses 0..63 are distinct.
            dataValues(i) = ((addr And 32) / 32)
            i = i + 1
            dataValues(i) = ((addr And 16) / 16)
            i = i + 1
            dataValues(i) = ((addr And 8) / 8)
            i = i + 1
            dataValues(i) = ((addr And 4) / 4)
            i = i + 1
            dataValues(i) = ((addr And 2) / 2)
            i = i + 1
            dataValues(i) = ((addr And 1) / 1)
            i = i + 1
            ' 2 ^ n is a Double, which widens the And, so bit 15 of a negative data still yields
            ' 1.
            dataValues(i) = ((data And 2 ^ 15) / 2 ^ 15)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 14) / 2 ^ 14)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 13) / 2 ^ 13)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 12) / 2 ^ 12)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 11) / 2 ^ 11)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 10) / 2 ^ 10)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 9) / 2 ^ 9)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 8) / 2 ^ 8)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 7) / 2 ^ 7)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 6) / 2 ^ 6)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 5) / 2 ^ 5)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 4) / 2 ^ 4)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 3) / 2 ^ 3)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 2) / 2 ^ 2)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 1) / 2 ^ 1)
            i = i + 1
            dataValues(i) = ((data And 2 ^ 0) / 2 ^ 0)
            IntrfExt.SetRegister(addr, data, dataValues)
        End If
    End Sub

    ''' <summary>
    ''' RegImg is late bound and must expose ReDim and UpperBound. Each of the 64 rows gets the
    ''' address in hex and a fresh register read in hex, so -1 shows as FFFF.
    ''' </summary>
    Public Sub ReadRegImg(ByRef RegImg As Object) Implements PreampBaseNET.iPreampIO.ReadRegImg
        Dim i As Integer
        RegImg.ReDim(0, 63, 0, 1)
        For i = 0 To RegImg.UpperBound(1)

            RegImg(i, 0) = Hex(i)
            RegImg(i, 1) = Hex(GetRegister(i))
        Next i
    End Sub

    ''' <summary>
    ''' The table needs at least two columns. Old rows are discarded and 64 rows are added with the
    ''' address and value in uppercase hex; a negative value appears in 16-bit form, e.g. -2 gives
    ''' FFFE.
    ''' </summary>
    Public Sub ReadRegImgNET(ByRef RegImg As DataTable) Implements PreampBaseNET.iPreampIO.ReadRegImgNET
        Dim region As Short

        RegImg.Rows.Clear()
        For region = 0 To 63
            RegImg.Rows.Add(region.ToString("X"), GetRegister(region).ToString("X"))
        Next region

    End Sub

    ''' <summary>
    ''' The read frame is 1, address bits 5..0, then 0. IntrfExt.GetRegister fills the 16 dataBits,
    ''' with index 0 holding bit 15.
    ''' </summary>
    Public Function GetRegister(ByVal addr As Short) As Short Implements PreampBaseNET.iPreampIO.GetRegister
        Dim temp As Short
        Dim data As Long
        Dim addrBits(7) As Short
        Dim dataBits(15) As Short
        Dim i As Integer

        addrBits(0) = 1
        addrBits(1) = ((addr And 2 ^ 5) / 2 ^ 5)
        addrBits(2) = ((addr And 2 ^ 4) / 2 ^ 4)
        addrBits(3) = ((addr And 2 ^ 3) / 2 ^ 3)
        addrBits(4) = ((addr And 2 ^ 2) / 2 ^ 2)
        addrBits(5) = ((addr And 2 ^ 1) / 2 ^ 1)
        addrBits(6) = ((addr And 2 ^ 0) / 2 ^ 0)
        addrBits(7) = 0
        IntrfExt.GetRegister(addrBits, dataBits)

        'the following 6 lines take out the bytes above the short then convert the short out
        data = 0
        For i = 0 To UBound(dataBits)
            If dataBits(i) Then
                ' Index i carries bit 15 - i, and any nonzero entry counts as set. Building the
                ' value in a Long holds 0..65535 without overflow.
                data = data Or (2 ^ (UBound(dataBits) - i))
            End If
        Next i
        ' GetBytes returns the Long low byte first, so ToInt16 takes just the low 16 bits as
        ' signed: 65535 becomes -1, where a direct CShort would throw.
        temp = BitConverter.ToInt16(BitConverter.GetBytes(data), 0)
        GetRegister = temp
    End Function

    ''' <summary>
    ''' IntrfExt.SetRegBits builds the full word from addr, mask and value. SetRegister then sends
    ''' it, so this write is also skipped when the daughter-card flag is clear.
    ''' </summary>
    Public Sub SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal value As Short) Implements PreampBaseNET.iPreampIO.SetRegBits
        Dim temp As Short
        temp = IntrfExt.SetRegBits(addr, mask, value)
        SetRegister(addr, temp)
    End Sub

    ''' <summary>
    ''' Sets PAGESEL to the 16-register block of addr, capped at 3, e.g. addr 20 selects 1. Each
    ''' call writes register 15 even if that page is already selected, and none of the other methods
    ''' here call it.
    ''' </summary>
    Public Sub SetShadowRegister(ByVal addr As Integer)
        If addr > 47 Then
            SetRegBits(RegF.addr, CInt(RegF.PAGESEL), 3) 'Set shadow region for control register to 3
        ElseIf addr > 31 Then
            SetRegBits(RegF.addr, CInt(RegF.PAGESEL), 2) 'Set shadow region for control register to 2
        ElseIf addr > 15 Then
            SetRegBits(RegF.addr, CInt(RegF.PAGESEL), 1) 'Set shadow region for control register to 1
        Else
            SetRegBits(RegF.addr, CInt(RegF.PAGESEL), 0) 'Set shadow region for control register to 0
        End If
    End Sub

End Class
