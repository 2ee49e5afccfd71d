Imports PreampBaseNET

''' <summary>
''' Register access over the tester's serial interface (IntrfExt), in the frame of the PA preamps:
''' a write is 0, four address bits and sixteen data bits, most significant first; a read is 1, the
''' four address bits and a trailing 0, answered by sixteen bits, most significant first.
''' </summary>
Public Class clsPreampIO
    Implements iPreampIO

    Public Sub SetRegister(ByVal addr As Short, ByVal data As Short) Implements iPreampIO.SetRegister
        Dim s(20) As Short
        s(0) = 0
        For i As Integer = 0 To 3
            s(1 + i) = (addr >> (3 - i)) And 1
        Next
        For i As Integer = 0 To 15
            s(5 + i) = (data >> (15 - i)) And 1
        Next
        IntrfExt.SetRegister(addr, data, s)
    End Sub

    Public Function GetRegister(ByVal addr As Short) As Short Implements iPreampIO.GetRegister
        Dim s(5) As Short, b(15) As Short
        Dim v As Integer = 0
        s(0) = 1
        For i As Integer = 0 To 3
            s(1 + i) = (addr >> (3 - i)) And 1
        Next
        IntrfExt.GetRegister(s, b)
        ' b(0) is the most significant bit; the 16 bits come back as a signed Short.
        For n As Integer = 0 To 15
            If b(n) <> 0 Then v = v Or (1 << (15 - n))
        Next
        Return BitConverter.ToInt16(BitConverter.GetBytes(v), 0)
    End Function

    Public Function GetRegBits(ByVal addr As Short, ByVal mask As Short) As Short Implements iPreampIO.GetRegBits
        Return IntrfExt.GetRegBits(mask, GetRegister(addr))
    End Function

    Public Sub SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal value As Short) Implements iPreampIO.SetRegBits
        SetRegister(addr, IntrfExt.SetRegBits(addr, mask, value))
    End Sub

    Public Sub ReadRegImg(ByRef RegImg As Object) Implements iPreampIO.ReadRegImg
        RegImg.ReDim(0, 15, 0, 1)
        For i As Short = 0 To 15
            RegImg.Value(i, 0) = Hex(i)
            RegImg.Value(i, 1) = Hex(GetRegister(i))
        Next
    End Sub

    Public Sub ReadRegImgNET(ByRef RegImg As DataTable) Implements iPreampIO.ReadRegImgNET
        RegImg.Rows.Clear()
        For i As Short = 0 To 15
            RegImg.Rows.Add(i.ToString("X"), GetRegister(i).ToString("X"))
        Next
    End Sub
End Class
