' Gives register access to the preamp through IntrfExt. Reads and writes pack a cycle flag, the
' 7-bit address and, for writes, the data byte into one array element per bit. Reads rebuild the
' value from the returned bit array. Register dumps read addresses 0 to 127 through GetRegister.
' SetRegBits gets the merged byte from IntrfExt.SetRegBits and writes it through SetRegister.
Imports PreampBaseNET
Imports System.Runtime.InteropServices
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> Public Class clsPreampIO
    Implements iPreampIO
    Public Function GetRegBits(addr As Short, mask As Short) As Short Implements iPreampIO.GetRegBits
        GetRegBits = IntrfExt.GetRegBits(mask, GetRegister(addr))
    End Function
    Public Sub SetRegister(addr As Short, data As Short) Implements iPreampIO.SetRegister
        Dim s(15) As Short
        ' Writes are dropped without error while the daughter card flag is false.
        If Not (Pr.daughterCardCheckFlag) Then Exit Sub
        s(0) = 0    ' Write cycle
        ' Address bits go out high group first: elements 1–3 hold bits 4–6 and elements 4–7 hold
        ' bits 0–3, so address 26 becomes 1,0,0,0,1,0,1.
        s(1) = (addr And 16) \ 16
        s(2) = (addr And 32) \ 32
        s(3) = (addr And 64) \ 64
        s(4) = (addr And 1) \ 1
        s(5) = (addr And 2) \ 2
        s(6) = (addr And 4) \ 4
        s(7) = (addr And 8) \ 8
        ' Data bits 0–7 follow LSB first, and any bits above 7 are ignored.
        s(8) = (data And 1) \ 1
        s(9) = (data And 2) \ 2
        s(10) = (data And 4) \ 4
        s(11) = (data And 8) \ 8
        s(12) = (data And 16) \ 16
        s(13) = (data And 32) \ 32
        s(14) = (data And 64) \ 64
        s(15) = (data And 128) \ 128
        IntrfExt.SetRegister(addr, data, s)
    End Sub
    Public Sub ReadRegImg(ByRef RegImg As Object) Implements iPreampIO.ReadRegImg
        Dim i As Short
        ' The image is sized to 128 rows by 2 columns, holding the address and the value as hex.
        RegImg.ReDim(0%, 127, 0%, 1%)
        For i = 0 To 127
            RegImg.value(i, 0) = Hex(i)
            RegImg.value(i, 1) = Hex(GetRegister(i))
        Next
    End Sub
    <ComVisible(False)> Public Sub ReadRegImgNET(ByRef RegImg As DataTable) Implements iPreampIO.ReadRegImgNET
        Dim i As Short
        ' Rows are cleared first so repeated dumps replace the table instead of appending to it.
        RegImg.Rows.Clear()
        For i = 0 To 127
            RegImg.Rows.Add(New Object() {i.ToString("X"), GetRegister(i).ToString("X")})
        Next
    End Sub
    Public Function GetRegister(addr As Short) As Short Implements iPreampIO.GetRegister
        Dim s(7) As Short, c(7) As Short, i, value As Short
        Dim k As Integer
        value = 0
        s(0) = 1    ' Read cycle
        s(1) = (addr And 16) \ 16
        s(2) = (addr And 32) \ 32
        s(3) = (addr And 64) \ 64
        s(4) = (addr And 1) \ 1
        s(5) = (addr And 2) \ 2
        s(6) = (addr And 4) \ 4
        s(7) = (addr And 8) \ 8
        IntrfExt.GetRegister(s, c)
        k = 0
        ' Any nonzero element sets its bit, so the result is 0–255, e.g. c(0) and c(3) set give 9.
        For i = 0 To UBound(c)
            If c(i) <> 0 Then
                k = k Or (1 << i)
            End If
        Next
        GetRegister = k
    End Function
    Public Sub SetRegBits(addr As Short, mask As Short, value As Short) Implements iPreampIO.SetRegBits
        SetRegister(addr, IntrfExt.SetRegBits(addr, mask, value))
    End Sub
End Class
