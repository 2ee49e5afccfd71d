''' <summary>
''' Provides iExtIO register access for serial device 1 and keeps a 256-entry cache of register
''' values in RegImage. SetRegBits computes a new register value from the cache and returns it
''' without touching hardware. SetRegister records the data in the cache and writes a caller-built
''' buffer to the device. GetRegister sends an address buffer and reads the reply. Each serial
''' transfer enables the device first and disables it in a Finally block. Exceptions are passed to
''' ExceptionHandler instead of being rethrown.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> <System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> Public Class clsGenericIO
    Implements iExtIO
    '*********************************************************************************
    '* clsGenericIO : 
    '* 		Sample extension interface class.
    '*********************************************************************************
    Private Const ErrModID = "clsGenericIO: "
    Private Const SERDEVICEHSA As Short = 1


    ''' <summary>
    ''' Indexed by register address, so addr must be 0 to 255.
    ''' </summary>
    Public RegImage() As UInt16 = New UInt16(255) {}

    Public Function GetRegBits(ByVal mask As Short, ByVal Regval As Short) As Short Implements iExtIO.GetRegBits
        ' A round trip through the bytes reinterprets the signed value as unsigned, so the right
        ' shifts below fill with zeros instead of copying the sign bit.
        Dim Umask As UShort = BitConverter.ToUInt16(BitConverter.GetBytes(mask), 0)
        Dim UValue As UShort = BitConverter.ToUInt16(BitConverter.GetBytes(Regval), 0)
        ' prevent spillage
        UValue = UValue And Umask
        ' Shifts right until the lowest set mask bit is at bit 0. For example, mask &H0F0 and
        ' Regval &H0A50 give &H050, which becomes &H5.
        While (Umask And &H1) = 0
            Umask >>= 1
            UValue >>= 1
        End While
        GetRegBits = BitConverter.ToInt16(BitConverter.GetBytes(UValue), 0)

    End Function


    Public Sub SetRegister(ByVal addr As Short, ByVal data As Short, ByRef buf() As Short) Implements iExtIO.SetRegister
        ' assign to register image
        Try
            ' Only the cache takes data; the device receives buf, so the caller must encode the
            ' same value into it.
            RegImage(addr) = BitConverter.ToUInt16(BitConverter.GetBytes(data), 0)
            Hdw.SerialEnable(SERDEVICEHSA, -1)
            Try
                Hdw.SerialWrite(buf)
            Finally
                ' Runs even when the write throws, so the device is never left enabled.
                Hdw.SerialEnable(SERDEVICEHSA, 0)
            End Try

        Catch ex As Exception
            ExceptionHandler("SetRegister", ex, ErrModID)
        End Try
    End Sub

    Public Sub GetRegister(ByRef addrbuf() As Short, ByRef rdbuf() As Short) Implements iExtIO.GetRegister

        Try
            Hdw.SerialEnable(SERDEVICEHSA, -1)
            Try
                Hdw.SerialWrite(addrbuf)
                ' The read follows the address write inside the same enabled window.
                Hdw.SerialRead(rdbuf)
            Finally
                Hdw.SerialEnable(SERDEVICEHSA, 0)
            End Try

        Catch ex As Exception
            ExceptionHandler("GetRegister", ex, ErrModID)
        End Try
    End Sub

    Public Function SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal Value As Short) As Short Implements iExtIO.SetRegBits
        Dim ShiftMask As UShort
        Dim Umask As UShort
        Dim UValue As UShort

        Try

            Umask = BitConverter.ToUInt16(BitConverter.GetBytes(mask), 0)
            UValue = BitConverter.ToUInt16(BitConverter.GetBytes(Value), 0)

            ' Clears the masked field in the cache before the new value is merged in.
            RegImage(addr) = RegImage(addr) And Not Umask
            ShiftMask = Umask
            ' Shifts Value left to the mask's lowest bit. For example, mask &H0F0, Value 5 and a
            ' cached &H0A0F give &H050 and a result of &H0A5F.
            While (ShiftMask And &H1) = 0
                ShiftMask >>= 1
                UValue <<= 1
            End While
            RegImage(addr) = RegImage(addr) Or (UValue And Umask)
            SetRegBits = BitConverter.ToInt16(BitConverter.GetBytes(RegImage(addr)), 0)

        Catch ex As Exception
            ExceptionHandler("SetRegBits", ex, ErrModID)
            ' On any failure, such as an addr outside 0 to 255, the result is 0.
            SetRegBits = 0
        End Try


    End Function


   
End Class
