Imports PreampBaseNET
Imports System.Runtime.InteropServices

''' <summary>
''' Register access of the preamp over the tester's serial interface (IntrfExt). A frame starts with
''' the cycle bit (0 write, 1 read), then address bits 4-6 and 0-3, then on a write data bits 0-7;
''' so addresses 0 to 127 and 8-bit registers.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> Public Class clsPreampIO
    Implements iPreampIO

    Public Function GetRegBits(ByVal addr As Short, ByVal mask As Short) As Short Implements iPreampIO.GetRegBits
        Return IntrfExt.GetRegBits(mask, GetRegister(addr))
    End Function

    Public Sub SetRegister(ByVal addr As Short, ByVal data As Short) Implements iPreampIO.SetRegister
        Dim s(15) As Short
        ' While the daughter card check has failed nothing is written.
        If Not Pr.daughterCardCheckFlag Then Exit Sub
        AddressFrame(s, 0, addr)
        For i As Integer = 0 To 7
            s(8 + i) = (data >> i) And 1
        Next
        IntrfExt.SetRegister(addr, data, s)
    End Sub

    Public Function GetRegister(ByVal addr As Short) As Short Implements iPreampIO.GetRegister
        Dim s(7) As Short, c(7) As Short
        Dim k As Integer = 0
        AddressFrame(s, 1, addr)
        IntrfExt.GetRegister(s, c)
        ' A nonzero slot i sets bit i.
        For i As Integer = 0 To UBound(c)
            If c(i) <> 0 Then k = k Or (1 << i)
        Next
        Return k
    End Function

    Public Sub SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal value As Short) Implements iPreampIO.SetRegBits
        SetRegister(addr, IntrfExt.SetRegBits(addr, mask, value))
    End Sub

    Public Sub ReadRegImg(ByRef RegImg As Object) Implements iPreampIO.ReadRegImg
        RegImg.ReDim(0%, 127, 0%, 1%)
        For i As Short = 0 To 127
            RegImg.value(i, 0) = Hex(i)
            RegImg.value(i, 1) = Hex(GetRegister(i))
        Next
    End Sub

    <ComVisible(False)> Public Sub ReadRegImgNET(ByRef RegImg As DataTable) Implements iPreampIO.ReadRegImgNET
        RegImg.Rows.Clear()
        For i As Short = 0 To 127
            RegImg.Rows.Add(New Object() {i.ToString("X"), GetRegister(i).ToString("X")})
        Next
    End Sub

    Private Sub AddressFrame(ByVal s() As Short, ByVal cycle As Short, ByVal addr As Short)
        s(0) = cycle
        s(1) = (addr >> 4) And 1
        s(2) = (addr >> 5) And 1
        s(3) = (addr >> 6) And 1
        For i As Integer = 0 To 3
            s(4 + i) = (addr >> i) And 1
        Next
    End Sub
End Class
