''' <summary>
''' Provides preamp register reads and writes by turning a register address into per-bit control
''' word arrays for IntrfExt. A read sends a leading 1 and address bits 6 to 0, then packs the
''' sixteen returned bit values into a Short. A write sends a leading 0, the address bits and
''' sixteen data bits, and happens only while Pr.daughterCardCheckFlag is set. GetRegBits,
''' SetRegBits and ReadRegImgNET build on GetRegister and SetRegister.
''' </summary>
Public Class clsPreampIO
    Implements PreampBaseNET.iPreampIO


    Public Function GetRegBits(addr As Short, mask As Short) As Short Implements PreampBaseNET.iPreampIO.GetRegBits
        GetRegBits = IntrfExt.GetRegBits(mask, GetRegister(addr)) 'For top level
    End Function

    Public Sub SetRegister(addr As Short, data As Short) Implements PreampBaseNET.iPreampIO.SetRegister
        Dim aryCwData(23) As Short
        Dim i As Integer
        Dim tempdata As Short
        If Pr.daughterCardCheckFlag Then
            tempdata = data
            'Set register bits
            aryCwData(0) = 0 'LSB is 0 always
            ' Only bits 6 down to 0 of addr are used, most significant first, so addr 5 puts
            ' 0,0,0,0,1,0,1 into elements 1 to 7.
            aryCwData(1) = (addr And 64) \ 64
            aryCwData(2) = (addr And 32) \ 32
            aryCwData(3) = (addr And 16) \ 16
            aryCwData(4) = (addr And 8) \ 8
            aryCwData(5) = (addr And 4) \ 4
            aryCwData(6) = (addr And 2) \ 2
            aryCwData(7) = (addr And 1) \ 1
            'Write the register now TOP
            'set the data bits
            For i = 23 To 8 Step -1
                ' Elements 23 down to 8 are filled from the lowest data bit upward, so element 23
                ' holds bit 0 and element 8 holds bit 15.
                aryCwData(i) = tempdata And 1
                tempdata = tempdata >> 1
            Next i
            'End of Top

            IntrfExt.SetRegister(addr, data, aryCwData) 'For top level
        End If
    End Sub

    Public Sub ReadRegImg(ByRef RegImg As Object) Implements PreampBaseNET.iPreampIO.ReadRegImg
    End Sub

    <System.Runtime.InteropServices.ComVisible(False)>
    Public Sub ReadRegImgNET(ByRef RegImg As System.Data.DataTable) Implements PreampBaseNET.iPreampIO.ReadRegImgNET
        RegImg.Rows.Clear()
        For i As Short = 0 To 117
            RegImg.Rows.Add(i.ToString("X"), GetRegister(i).ToString("X"))
        Next
    End Sub

    Public Function GetRegister(addr As Short) As Short Implements PreampBaseNET.iPreampIO.GetRegister
        Dim i As Short
        Dim aryCwData(8) As Short 'Size for the whole register address
        Dim data(15) As Short
        Dim intData As Integer

        'Now Read the data
        intData = 0
        aryCwData(0) = 1 'LSB always 1 for read
        aryCwData(1) = (addr And 64) \ 64
        aryCwData(2) = (addr And 32) \ 32
        aryCwData(3) = (addr And 16) \ 16
        aryCwData(4) = (addr And 8) \ 8
        aryCwData(5) = (addr And 4) \ 4
        aryCwData(6) = (addr And 2) \ 2
        aryCwData(7) = (addr And 1) \ 1
        aryCwData(8) = 0 'LSB always 0

        IntrfExt.GetRegister(aryCwData, data) 'For top level
        'End of readData Top
        For i = 0 To UBound(data)
            If data(i) <> 0 Then
                ' data(0) becomes bit 15 and data(15) becomes bit 0; any nonzero element counts as
                ' a 1.
                intData = intData Or (2 ^ (UBound(data) - i))
            End If
        Next i
        ' The low two bytes of intData are reinterpreted as a signed Short, so &H8000 becomes
        ' -32768 instead of overflowing the conversion.
        i = BitConverter.ToInt16(BitConverter.GetBytes(intData), 0)
        GetRegister = i 'For top level
    End Function

    Public Sub SetRegBits(addr As Short, mask As Short, value As Short) Implements PreampBaseNET.iPreampIO.SetRegBits
        Dim data As Short

        data = IntrfExt.SetRegBits(addr, mask, value)
        SetRegister(addr, data)

    End Sub

End Class
