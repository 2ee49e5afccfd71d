' Reads and writes preamp registers by building one-bit-per-element serial frames and handing them
' to the shared IntrfExt. For addresses 16 to 63, a page number is first written into register 15,
' and page 0 is written back after the access. Registers 0 to 15 are accessed without touching the
' page, which relies on it being 0. Bit-field calls pair IntrfExt's mask helpers with full-word
' reads and writes.
Option Explicit On

Imports PreampBaseNET

Public Class clsPreampIO
    Implements iPreampIO

    Public Sub ReadRegImg(ByRef RegImg As Object) Implements iPreampIO.ReadRegImg
        Dim i As Integer
        RegImg.ReDim(0, 63, 0, 1)
        For i = 0 To RegImg.UpperBound(1)
            RegImg(i, 0) = Hex(i)
            RegImg(i, 1) = Hex(GetRegister(CShort(i)))
        Next
    End Sub

    Public Sub ReadRegImgNET(ByRef RegImg As DataTable) Implements iPreampIO.ReadRegImgNET
        Dim i As Short
        RegImg.Rows.Clear()
        For i = 0 To 63
            RegImg.Rows.Add(i.ToString("X"), GetRegister(i).ToString("X"))
        Next
    End Sub

    Public Sub SetRegBits(ByVal Addr As Short, ByVal mask As Short, ByVal Value As Short) Implements iPreampIO.SetRegBits
        SetRegister(Addr, IntrfExt.SetRegBits(Addr, mask, Value))
    End Sub

    Public Sub SetRegister(ByVal addr As Short, ByVal data As Short) Implements iPreampIO.SetRegister
        ' setRegister turns on WriteMode and writes serial data to the pins designated as the preamps serial inputs.
        Dim sdata(20) As Short
        Dim j As Short

        j = 0
        ' When Pr.daughterCardCheckFlag is False, the call does nothing: no value is stored in
        ' RegImage and no frame is sent.
        If Pr.daughterCardCheckFlag = True Then
            RegImage(addr) = data
            If addr > 15 Then
                SetShadowRegister(addr)
            End If
            ' The 21-element frame is sent most significant bit first. Element 0 is the write flag
            ' (PRWR = 0), elements 1 to 4 are address bits 3 to 0, and elements 5 to 20 are data
            ' bits 15 to 0. For addr &H1F and data &H8005, page 1 is set first, elements 1 to 4
            ' are all 1, and elements 5, 18 and 20 are 1.
            sdata(j) = 0
            j = CShort(j + 1)
            sdata(j) = CShort((addr And 8) / 8)
            j = CShort(j + 1)
            sdata(j) = CShort((addr And 4) / 4)
            j = CShort(j + 1)
            sdata(j) = CShort((addr And 2) / 2)
            j = CShort(j + 1)
            sdata(j) = CShort((addr And 1) / 1)
            j = CShort(j + 1)
            ' data is widened to Integer before the And, so a negative Short still yields exactly
            ' 32768 here, and the division gives 1.
            sdata(j) = CShort((data And 32768) / 32768)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 16384) / 16384)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 8192) / 8192)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 4096) / 4096)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 2048) / 2048)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 1024) / 1024)
            j = CShort(j + 1)

            sdata(j) = CShort((data And 512) / 512)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 256) / 256)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 128) / 128)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 64) / 64)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 32) / 32)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 16) / 16)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 8) / 8)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 4) / 4)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 2) / 2)
            j = CShort(j + 1)
            sdata(j) = CShort((data And 1) / 1)

            IntrfExt.SetRegister(addr, data, sdata)
            If addr > 15 Then
                SetShadowRegister((0))
            End If
        End If

    End Sub


    Public Function GetRegBits(ByVal addr As Short, ByVal mask As Short) As Short Implements iPreampIO.GetRegBits
        GetRegBits = CShort(IntrfExt.GetRegBits(mask, GetRegister(addr)))
    End Function


    Public Function GetRegister(ByVal Addr As Short) As Short Implements iPreampIO.GetRegister
        'Returns register data
        Dim regData As Short
        Dim sdata(5) As Short
        Dim Bdata(15) As Short

        If Addr > 15 Then
            SetShadowRegister(Addr)
        End If

        ' The read frame is the PRRD flag 1, then address bits 3 to 0, then a trailing 0.
        sdata(0) = 1
        sdata(1) = CShort((Addr And 8) / 8)
        sdata(2) = CShort((Addr And 4) / 4)
        sdata(3) = CShort((Addr And 2) / 2)
        sdata(4) = CShort((Addr And 1) / 1)
        sdata(5) = 0

        IntrfExt.GetRegister(sdata, Bdata)

        Dim Val1 As Long
        Dim n As Integer
        ' Bdata(0) is the most significant bit, with weight 2^(15-n). GetBytes followed by ToInt16
        ' keeps the low 16 bits as a signed value, so &H8000 becomes -32768, where CShort(32768)
        ' would overflow.
        For n = 0 To UBound(Bdata)
            If Bdata(n) Then
                Val1 = Val1 Or CLng(2 ^ (UBound(Bdata) - n))
            End If
        Next n
        regData = BitConverter.ToInt16(BitConverter.GetBytes(Val1), 0)

        If Addr > 15 Then
            SetShadowRegister((0))
        End If

        GetRegister = regData

    End Function


    ''' <summary>
    ''' Takes an Integer address and mask and narrows both with CShort, so a mask outside the range
    ''' -32768 to 32767 throws OverflowException.
    ''' </summary>
    Public Sub SetRegBits(ByVal addr As Integer, ByVal mask As Integer, ByVal val As Short)
        'SetRegister set register data
        SetRegister(CShort(addr), CShort(IntrfExt.SetRegBits(CShort(addr), CShort(mask), val)))

    End Sub


    ''' <summary>
    ''' Pages map as 0-15 to 0, 16-31 to 1, 32-47 to 2, and anything above 47 to 3; for example,
    ''' 0x2F (47) selects page 2. Only bits 0 to 1 of register 15 are changed.
    ''' </summary>
    Public Sub SetShadowRegister(ByVal addr As Integer)
        If addr > 47 Then
            SetRegBits(15, 3, 3)
        ElseIf addr > 31 Then                         ' 32 TO 47
            SetRegBits(15, 3, 2)
        ElseIf addr > 15 Then                         ' bank 1 (16-31)
            SetRegBits(15, 3, 1)
        Else
            Call SetRegBits(15, 3, 0)
        End If
    End Sub


End Class
