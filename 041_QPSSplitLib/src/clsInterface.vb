''' <summary>
''' Mirrors the FPGA register space over USB: every device read and write adds AddrShifter to the
''' address, and RegImage keeps the last value written to each register from 0 to 255. Because of
''' that image, SetRegBits can change one bit field without reading the register back over USB. Bit
''' fields are given as masks, and the helpers shift values to and from the mask's lowest set bit.
''' </summary>
Public Class clsInterface
    Public USB As clsUSBUCom
    Private Const ErrModID As String = "clsInterface: "
    ''' <summary>
    ''' Holds what this object last wrote, not what the device reports: GetImage reads this array
    ''' and GetRegister reads the device.
    ''' </summary>
    Private RegImage(255) As UShort
    ''' <summary>
    ''' Added to each register address for USB access; register &amp;H11 goes to &amp;HF111.
    ''' </summary>
    Friend AddrShifter As UShort = &HF100US   'For USB
    ''' <summary>
    ''' Register pages of the EEPROM transfers: Page0 is the configuration register that holds the
    ''' chip selects, Page1 the main board's EEPROM port, Page3 the power supplies' EEPROM port
    ''' (its chip is picked by USBQPSChannel).
    ''' </summary>
    Public Enum QPSPAGES As UShort
        Page0 = &H10US
        Page1 = &H1US
        Page3 = &H11US
    End Enum
    ''' <summary>
    ''' Chip-select bits in register Page0: NOCS is the power-supply EEPROM select.
    ''' </summary>
    Public Enum ChipSelects As UShort
        NOCS = &H10US
    End Enum

    Public Property QSTMaster() As Short
        Get
            Return mvarQSTMaster
        End Get
        Set(ByVal Value As Short)
            mvarQSTMaster = Value
            SetRegBits(clsHardware.RegQPSConfig.Addr, clsHardware.RegQPSConfig.QSTMaster, CType(Value, UShort))
        End Set
    End Property
    Private mvarQSTMaster As Short
    Private mvarUSBQPSChannel As Short
    Const DUMMYMASTER = 3S
    ''' <summary>
    ''' When the selected channel equals QSTMaster, DUMMYMASTER is written into the master field so
    ''' the two never coincide in hardware. Otherwise QSTMaster is reassigned to itself, which
    ''' rewrites its saved value and undoes an earlier dummy write.
    ''' </summary>
    Public Property USBQPSChannel() As Short
        Get
            Return mvarUSBQPSChannel
        End Get
        Set(ByVal Value As Short)
            mvarUSBQPSChannel = Value
            SetRegBits(clsHardware.RegQPSConfig.Addr, clsHardware.RegQPSConfig.USB_QPS_SEL, CType(Value, UShort))

            If Value = QSTMaster Then
                SetRegBits(clsHardware.RegQPSConfig.Addr, clsHardware.RegQPSConfig.QSTMaster, DUMMYMASTER)
            Else
                QSTMaster = QSTMaster
            End If

        End Set
    End Property

    ''' <summary>
    ''' Reads the live register, keeps the masked bits and shifts them down to the mask's lowest set
    ''' bit; mask &amp;H30 on register &amp;H25 gives &amp;H20 &gt;&gt; 4 = 2. The mask must be
    ''' nonzero, because the loop stops only on a set bit.
    ''' </summary>
    Public Function GetRegBits(ByVal addr As UShort, ByVal mask As UShort) As UShort
        Dim Ltmp As UShort
        Ltmp = GetRegister(addr) And mask
        While (mask And 1) = 0
            mask >>= 1
            Ltmp >>= 1
        End While
        Return Ltmp
    End Function


    Public Sub SetRegister(ByVal addr As UShort, ByVal data As UShort)
        ' Addresses above 255 go to the device but are not mirrored.
        If addr <= 255 Then RegImage(addr) = data
        USB.SingleWrite(AddrShifter + addr, data)
    End Sub

    Public Function GetImageBits(ByVal addr As UShort, ByVal mask As UShort) As UShort
        Dim LTmp As UShort

        LTmp = getImage(addr) And mask
        While ((mask And 1) = 0)
            mask >>= 1
            LTmp >>= 1
        End While
        Return LTmp
    End Function
    Public Function GetImage(ByVal addr As UShort) As UShort
        GetImage = RegImage(addr)
    End Function


    Public Function GetRegister(ByVal addr As UShort) As UShort
        GetRegister = CType(0, UShort)
        USB.SingleRead(AddrShifter + addr, GetRegister)
    End Function

    ''' <summary>
    ''' Clears the field in the image, shifts V up to the mask's lowest bit, ORs it in and writes
    ''' the whole image word. V must fit the field width because it is not masked after shifting;
    ''' mask &amp;H0C with V 2 sets &amp;H08. Addresses above 255 are ignored entirely.
    ''' </summary>
    Public Sub SetRegBits(ByVal addr As UShort, ByVal mask As UShort, ByVal V As UShort)
        Dim maskshift As UShort
        Dim DatShift As UShort

        If addr <= 255 Then
            RegImage(addr) = RegImage(addr) And Not mask
            maskshift = mask
            DatShift = V
            While ((maskshift And 1) = 0)
                maskshift >>= 1
                DatShift <<= 1
            End While
            RegImage(addr) = RegImage(addr) Or DatShift
            SetRegister(addr, RegImage(addr))
        End If
    End Sub
    Public Sub GetRegBlock(ByVal addr As UShort, ByRef buffer() As UShort)
        Try
            ' Errors are reported through ExceptionHandler and not rethrown, so callers continue
            ' with whatever the buffer holds.
            USB.BurstFifoRead(AddrShifter + addr, buffer, 1)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "GetRegBlock")
        End Try
    End Sub

    Public Sub SetRegBlock(ByVal addr As UShort, ByRef buffer() As UShort)
        Try
            USB.BurstFifoWrite(addr + AddrShifter, buffer, 1)
            ' Only the last word of the burst is kept in the image at addr.
            If addr <= 255 Then
                'Only mirror FPGA registers
                RegImage(addr) = buffer(UBound(buffer))
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "SetRegBlock")
        End Try
    End Sub

    Public Sub New()
        USB = New clsUSBUCom
    End Sub

End Class
