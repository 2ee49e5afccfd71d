' Reads and writes the preamp's serial registers. A write turns the address and a 16-bit value
' into an MSB-first bit frame, and a read turns returned bits back into a Short; both go through
' the shared IntrfExt object. Addresses with bit 4 (value 16) set are reached by setting bit 0 of
' register 15 before the access and clearing it after, through SetRegBits, which itself goes back
' through SetRegister. The two dump methods read addresses 0 to 25 through GetRegister into hex
' text.
Imports System.Text
Imports PreampBaseNET

Public Class clsPreampIO
    Implements iPreampIO
    ''' <summary>
    ''' Reads the whole register over the serial link first, so each call costs a full read before
    ''' IntrfExt.GetRegBits applies the mask.
    ''' </summary>
    Public Function GetRegBits(ByVal addr As Short, ByVal mask As Short) As Short Implements iPreampIO.GetRegBits
        Return IntrfExt.GetRegBits(mask, GetRegister(addr))
    End Function

    ''' <summary>
    ''' Builds a 21-entry frame: index 0 is the write flag (0), indices 1 to 4 are address bits 3
    ''' down to 0, and indices 5 to 20 are data bits 15 down to 0. For addr 5 and data &amp;H3 the
    ''' frame is 0,0,1,0,1, then fourteen zeros, then 1,1.
    ''' </summary>
    Public Sub SetRegister(ByVal addr As Short, ByVal data As Short) Implements iPreampIO.SetRegister
        Dim DataBits(0 To 20) As Short
        Dim i As Short
        ' When the daughter card flag is not set, nothing is sent and RegImage is left unchanged;
        ' the call returns silently.
        If (Pr.daughterCardCheckFlag = True) Then
            RegImage(addr) = data
            ' Only the low four address bits travel in the frame, so bit 4 is expressed through
            ' register 15. That inner write uses address 15, so it does not come back into this
            ' branch.
            If (addr And 16) Then
                Call SetRegBits(15, 1, 1) 'Set the InCntrlMode Bit to prepare for a write
            End If
            DataBits(i) = 0 'Bit0 - Write command
            i = i + 1
            DataBits(i) = (addr And 8) / 8
            i = i + 1
            DataBits(i) = (addr And 4) / 4
            i = i + 1
            DataBits(i) = (addr And 2) / 2
            i = i + 1
            DataBits(i) = (addr And 1) / 1
            i = i + 1
            ' &H8000S is the Short -32768, so the And gives -32768 or 0 and the division still
            ' yields 1 or 0.
            DataBits(i) = (data And &H8000S) / (&H8000S)
            i = i + 1
            DataBits(i) = (data And &H4000) / (&H4000)
            i = i + 1
            DataBits(i) = (data And &H2000) / (&H2000)
            i = i + 1
            DataBits(i) = (data And &H1000) / (&H1000)
            i = i + 1
            DataBits(i) = (data And &H800) / (&H800)
            i = i + 1
            DataBits(i) = (data And &H400) / (&H400)
            i = i + 1
            DataBits(i) = (data And &H200) / (&H200)
            i = i + 1
            DataBits(i) = (data And &H100) / (&H100)
            i = i + 1
            DataBits(i) = (data And &H80) / &H80
            i = i + 1
            DataBits(i) = (data And &H40) / &H40
            i = i + 1
            DataBits(i) = (data And &H20) / &H20
            i = i + 1
            DataBits(i) = (data And &H10) / &H10
            i = i + 1
            DataBits(i) = (data And &H8) / &H8
            i = i + 1
            DataBits(i) = (data And &H4) / &H4
            i = i + 1
            DataBits(i) = (data And &H2) / &H2
            i = i + 1
            DataBits(i) = (data And &H1) / &H1

            Call IntrfExt.SetRegister(addr, data, DataBits)
            If (addr And 16) Then
                Call SetRegBits(15, 1, 0) 'Clear the InCntrlMode Bit after  the write
            End If
        End If
    End Sub

    ''' <summary>
    ''' RegImg is late-bound, so ReDim and UpperBound are resolved at run time. Column 0 gets the
    ''' hex address and column 1 the hex value read from the device.
    ''' </summary>
    Public Sub ReadRegImg(ByRef RegImg As Object) Implements iPreampIO.ReadRegImg
        Dim i As Integer
        RegImg.ReDim(0, 25, 0, 1)

        For i = 0 To RegImg.UpperBound(1)
            RegImg(i, 0) = Hex$(i)
            RegImg(i, 1) = Hex$(GetRegister(i))
        Next i
    End Sub

    ''' <summary>
    ''' The table needs at least two columns. It is emptied, then gets 26 rows for addresses 0 to 25
    ''' (hex 0 to 19), each read from the device.
    ''' </summary>
    Public Sub ReadRegImgNET(ByRef RegImg As DataTable) Implements iPreampIO.ReadRegImgNET
        Dim addr As Short
        RegImg.Rows.Clear()
        For addr = 0 To 25
            RegImg.Rows.Add(addr.ToString("X"), GetRegister(addr).ToString("X"))
        Next addr
    End Sub

    ''' <summary>
    ''' Sends a 6-entry frame made of the read flag 1, address bits 3 to 0, then 0, and receives 16
    ''' data bits, MSB first.
    ''' </summary>
    Public Function GetRegister(ByVal addr As Short) As Short Implements iPreampIO.GetRegister
        Dim RegAddr(0 To 5) As Short
        Dim DataIn(0 To 15) As Short
        Dim i As Integer
        Dim Value As Int64
        If (addr And 16) Then
            Call SetRegBits(15, 1, 1) 'Set the InCntrlMode Bit to prepare for a write
        End If
        RegAddr(0) = 1
        RegAddr(1) = (addr And 8) / 8
        RegAddr(2) = (addr And 4) / 4
        RegAddr(3) = (addr And 2) / 2
        RegAddr(4) = (addr And 1) / 1
        RegAddr(5) = 0
        IntrfExt.GetRegister(RegAddr, DataIn)
        Value = 0
        ' DataIn(0) is bit 15 and DataIn(15) is bit 0, so a set entry at index i adds 2^(15 - i).
        For i = 0 To UBound(DataIn, 1)
            If DataIn(i) Then
                Value = Value Or 2 ^ (UBound(DataIn, 1) - i)
            End If
        Next i
        ' Only the low two bytes of the Int64 are kept, so &H8000 to &HFFFF come back negative:
        ' 65535 gives bytes FF FF and a result of -1.
        GetRegister = BitConverter.ToInt16(BitConverter.GetBytes(CLng(Value)), 0)
        If (addr And 16) Then
            Call SetRegBits(15, 1, 0) 'Clear the InCntrlMode Bit after  the write
        End If
    End Function
    ''' <summary>
    ''' The merged register value comes from IntrfExt.SetRegBits and is written with SetRegister, so
    ''' it only takes effect when the daughter card flag is set.
    ''' </summary>
    Public Sub SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal value As Short) Implements iPreampIO.SetRegBits
        Dim NewValue As Short
        NewValue = IntrfExt.SetRegBits(addr, mask, value)
        Call SetRegister(addr, NewValue)
    End Sub

End Class
