' Serial register access for the preamp over the hardware object CurHdw. Each transfer enables the
' serial port, sends a fixed preamble, then the payload, and always disables the port again. A
' local image of 256 registers is kept alongside. SetRegBits only edits that image and returns the
' new value; it never writes to the hardware. GetRegBits pulls a field out of a value the caller
' supplies.
Option Strict Off
Option Explicit On

Imports PreampBaseNET
Public Class clsG2IO
    Implements PreampBaseNET.iExtIO
    Const HSACNTRLREGWRT As Short = &HA0S
    Const HSASERCLK As Short = &H4S
    Dim preamblebuf() As Int16
    ''' <summary>
    ''' Shadow of registers 0 to 255. Any other address throws, and SetRegBits turns that into a
    ''' return of 0.
    ''' </summary>
    Dim regImage(255) As Int16

    Public Sub New()
        preamblebuf = New Int16() {0, 0, 0, 0, 1, 0, 1, 1}
    End Sub

    ''' <summary>
    ''' Masks Regval, then shifts the mask and the result right together until the mask's lowest set
    ''' bit reaches bit 0. For example, mask &amp;H0C and Regval &amp;H0E give &amp;H0C, then 3. A
    ''' zero mask returns 0 before the loop, which would otherwise never end.
    ''' </summary>
    Public Function GetRegBits(ByVal mask As Int16, ByVal Regval As Int16) As Int16 Implements PreampBaseNET.iExtIO.GetRegBits
        GetRegBits = Regval And mask
        If mask = 0 Then Exit Function
        While (mask And 1) = 0
            mask = mask >> 1
            GetRegBits = GetRegBits >> 1
        End While
    End Function

    ''' <summary>
    ''' The image takes data before the hardware check, so it changes even with no hardware
    ''' attached; only buf is sent.
    ''' </summary>
    Public Sub SetRegister(ByVal addr As Int16, ByVal data As Int16, ByRef buf() As Int16) Implements PreampBaseNET.iExtIO.SetRegister
        Try
            regImage(addr) = data
            If (CurHdw Is Nothing) Then Exit Sub
            CurHdw.SerialEnable(1S, -1)
            Try
                CurHdw.SerialWrite(preamblebuf)
                ' The clock bit is cleared between preamble and payload and set again after the transfer.
                CurHdw.SetRegBits(HSACNTRLREGWRT, HSASERCLK, 0)
                CurHdw.SerialWrite(buf)
            Finally
                CurHdw.SerialEnable(1S, 0)
            End Try
            CurHdw.SetRegBits(HSACNTRLREGWRT, HSASERCLK, HSASERCLK)
        Catch ex As Exception
            ExceptionHandler(ex, "SetRegister", "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends addrbuf after the preamble and reads the reply into rdbuf. The image is not touched,
    ''' and with no hardware rdbuf is left as passed in.
    ''' </summary>
    Public Sub GetRegister(ByRef addrbuf() As Int16, ByRef rdbuf() As Int16) Implements PreampBaseNET.iExtIO.GetRegister
        If (CurHdw Is Nothing) Then Exit Sub
        Try
            CurHdw.SerialEnable(1S, -1)
            Try
                CurHdw.SerialWrite(preamblebuf)
                CurHdw.SetRegBits(HSACNTRLREGWRT, HSASERCLK, 0)
                CurHdw.SerialWrite(addrbuf)
                CurHdw.SerialRead(rdbuf)
            Finally
                CurHdw.SerialEnable(1S, 0)
            End Try
            CurHdw.SetRegBits(HSACNTRLREGWRT, HSASERCLK, HSASERCLK)
        Catch ex As Exception
            ExceptionHandler(ex, "GetRegister", "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the field in the image and ORs in val shifted up to the mask's lowest bit. For
    ''' example, image &amp;HFF, mask &amp;H0C and val 1 give &amp;HF3, then 4, then &amp;HF7.
    ''' </summary>
    Public Function SetRegBits(ByVal addr As Int16, ByVal mask As Int16, ByVal val As Int16) As Int16 Implements PreampBaseNET.iExtIO.SetRegBits
        Try
            If mask = 0 Then SetRegBits = 0 : Exit Function
            regImage(addr) = regImage(addr) And (Not mask)
            While (mask And 1) = 0
                mask = mask >> 1
                val = val << 1
            End While
            regImage(addr) = regImage(addr) Or val
            SetRegBits = regImage(addr)
        Catch ex As Exception
            ExceptionHandler(ex, "SetRegBits", "")
            SetRegBits = 0
        End Try
    End Function
End Class
