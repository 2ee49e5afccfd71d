Option Explicit On

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> _
Public Class clsPreampIO
   Implements PreampBaseNET.iPreampIO

   ''' <summary>
   ''' Each call reads the whole register over the serial link and lets IntrfExt pick out the masked
   ''' bits. Reading several fields of one register therefore costs one read per field.
   ''' </summary>
   Public Function GetRegBits(ByVal addr As Short, ByVal mask As Short) As Short Implements PreampBaseNET.iPreampIO.GetRegBits
      Return Main.IntrfExt.GetRegBits(mask, GetRegister(addr))
   End Function

   Public Sub SetRegister(ByVal addr As Short, ByVal data As Short) Implements PreampBaseNET.iPreampIO.SetRegister
      Dim FrameData(22) As Short                         'Data array to hold serial stream
      Dim i As Integer                                   'index for bit shifting
      Dim dataTemp As Short                               'local value for masking data
      ' When daughterCardCheckFlag is False nothing is sent, and the caller gets no sign of it.
      If Main.Pr.daughterCardCheckFlag Then
         dataTemp = data
         FrameData(0) = Main.PRWR                        'Read or Write
         ' Entries 1 to 6 carry the address MSB first, and address bits above 63 are dropped.
         ' Example: addr 6 gives 0,0,0,1,1,0.
         FrameData(1) = (addr And 32) \ 32                    'convert address to data
         FrameData(2) = (addr And 16) \ 16                    'MSB to LSB
         FrameData(3) = (addr And 8) \ 8
         FrameData(4) = (addr And 4) \ 4
         FrameData(5) = (addr And 2) \ 2
         FrameData(6) = (addr And 1) \ 1
         ' Index 22 gets bit 0 and index 7 gets bit 15. The shift is arithmetic on a Short, but
         ' only 16 bits are taken, so a negative word still yields its 16 raw bits.
         For i = 22 To 7 Step -1                            'convert data to data
            FrameData(i) = dataTemp And 1                   '   shift right loop
            dataTemp = dataTemp >> 1                      '   LSB to MSB, LSB is clocked first
         Next
         IntrfExt.SetRegister(addr, data, FrameData)
      End If
      Exit Sub
   End Sub

   Public Sub ReadRegImg(ByRef RegImg As Object) Implements PreampBaseNET.iPreampIO.ReadRegImg
      Dim i As Short
      ' RegImg is late bound and must offer ReDim and value(row, col). Filling it takes 64 serial
      ' reads.
      RegImg.ReDim(0, 63, 0, 1)
      For i = 0 To 63                                         'load register image variable
         RegImg.value(i, 0) = Hex(i)                       '  col 0 has index
         RegImg.value(i, 1) = Hex(GetRegister(i))          '  col 1 has register value
      Next
   End Sub

   <System.Runtime.InteropServices.ComVisible(False)> Public Sub ReadRegImgNET(ByRef RegImg As System.Data.DataTable) Implements PreampBaseNET.iPreampIO.ReadRegImgNET
      Dim i As Short
      ' The table must already have at least two columns. Values are hex text without leading
      ' zeros, for example 5 as "5".
      RegImg.Rows.Clear()
      For i = 0 To 63                                         'load register image variable
         RegImg.Rows.Add(New Object() {i.ToString("X"), GetRegister(i).ToString("X")})
      Next
   End Sub

   Public Function GetRegister(ByVal addr As Short) As Short Implements PreampBaseNET.iPreampIO.GetRegister
      Dim FrameData(7) As Short                         'Data array to hold serial stream
      Dim DataArray(15) As Short
      Dim DataReg As Short
      Dim i As Integer                               'index for bit shifting
      Dim temp As Integer
      DataReg = 0
      FrameData(0) = Main.PRRD
      FrameData(1) = (addr And 32) \ 32                    'convert address to data
      FrameData(2) = (addr And 16) \ 16                    'MSB to LSB
      FrameData(3) = (addr And 8) \ 8
      FrameData(4) = (addr And 4) \ 4
      FrameData(5) = (addr And 2) \ 2
      FrameData(6) = (addr And 1) \ 1
      ' A read frame is the read flag, six address bits MSB first, and entry 7 left at 0.
      FrameData(7) = 0
      IntrfExt.GetRegister(FrameData, DataArray)    'handle to serial in data
      temp = 0
      ' DataArray(0) is weighted as bit 15 and DataArray(15) as bit 0, and any nonzero entry
      ' counts as a 1.
      For i = 0 To UBound(DataArray)
         If DataArray(i) Then
            temp = temp Or CInt(2 ^ (UBound(DataArray) - i))
         End If
      Next
      ' temp can reach 65535, which CShort would reject. Taking its low two bytes instead maps
      ' 32768 to -32768.
      DataReg = BitConverter.ToInt16(BitConverter.GetBytes(temp), 0)
      GetRegister = DataReg
      Exit Function
   End Function

   Public Sub SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal value As Short) Implements PreampBaseNET.iPreampIO.SetRegBits
      ' Write to a register
      Dim tmp As Short
      ' The word IntrfExt returns is written whole, so bits outside mask take whatever it returns,
      ' and the write is skipped as in SetRegister.
      tmp = Main.IntrfExt.SetRegBits(addr, mask, value)
      SetRegister(addr, tmp)
   End Sub
End Class
