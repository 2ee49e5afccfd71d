Imports PreampBaseNET

''' <summary>
''' Register access through the tester's serial extension (Ext, a clsG2IO). A frame starts with the
''' cycle bit (0 write, 1 read), then address bits 4-5, a 0 and address bits 0-3; a write follows
''' with data bits 0-7, lowest first, and a read is answered by eight bits, lowest first.
''' </summary>
Public Class clsPreampIO
    Implements iPreampIO
    Public Ext As iExtIO

    Public Sub SetRegister(ByVal addr As Short, ByVal data As Short) Implements iPreampIO.SetRegister
        Dim dt(15) As Short
        AddressFrame(dt, 0, addr)
        For i As Integer = 0 To 7
            dt(8 + i) = (data >> i) And 1
        Next
        Ext.SetRegister(addr, data, dt)
    End Sub

    Public Function GetRegister(ByVal addr As Short) As Short Implements iPreampIO.GetRegister
        Dim dt(7) As Short, dtx(7) As Short
        Dim reg As Short = 0
        AddressFrame(dt, 1, addr)
        Ext.GetRegister(dt, dtx)
        For i As Integer = 0 To 7
            If dtx(i) <> 0 Then reg = reg Or (1 << i)
        Next
        Return reg
    End Function

    Public Function GetRegBits(ByVal addr As Short, ByVal mask As Short) As Short Implements iPreampIO.GetRegBits
        Return Ext.GetRegBits(mask, GetRegister(addr))
    End Function

    Public Sub SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal value As Short) Implements iPreampIO.SetRegBits
        SetRegister(addr, Ext.SetRegBits(addr, mask, value))
    End Sub

    Public Sub ReadRegImg(ByRef RegImg As Object) Implements iPreampIO.ReadRegImg
        RegImg.ReDim(0, 7, 0, 1)
        For i As Short = 0 To 7
            RegImg.Value(i, 0) = Hex(i)
            RegImg.Value(i, 1) = Hex(GetRegister(i))
        Next
    End Sub

    Public Sub ReadRegImgNET(ByRef RegImg As DataTable) Implements iPreampIO.ReadRegImgNET
        RegImg.Rows.Clear()
        For i As Short = 0 To 7
            RegImg.Rows.Add(i.ToString("X"), GetRegister(i).ToString("X"))
        Next
    End Sub

    Private Sub AddressFrame(ByVal dt() As Short, ByVal cycle As Short, ByVal addr As Short)
        dt(0) = cycle
        dt(1) = (addr >> 4) And 1
        dt(2) = (addr >> 5) And 1
        dt(3) = 0
        For i As Integer = 0 To 3
            dt(4 + i) = (addr >> i) And 1
        Next
    End Sub
End Class
