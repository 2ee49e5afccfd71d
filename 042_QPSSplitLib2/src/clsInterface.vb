' Wraps a USB link to register-addressed hardware, offering word, bit-field and burst FIFO access
' while keeping a 65536-entry local copy (RegImage) of values written. The shifted functions add
' AddrShifter to every address before it reaches the USB object, whereas the Raw functions pass
' addresses through unchanged. Bit-field writes are built from the local copy rather than a fresh
' read, so the copy must match the hardware for SetRegBits and SetRegBRaw to keep the other bits
' intact. Every access raises RegWordEvent or RegBlockEvent with a text description for logging.
Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports System.Threading


Imports System.Runtime.InteropServices
Imports QPSSplitLib

Public Class clsInterface

    Public USB As clsUSBUCom
    Private Const ErrModID As String = "clsInterface: "

#Region " Events "
    ''' <summary>
    ''' Describes a single-word access as text, e.g. "Set F105=2A" or "Get F105=002A".
    ''' </summary>
    Public Event RegWordEvent(ByRef strVal As String)
    Public Event RegBlockEvent(ByRef strVal As String, ByRef buf() As UShort)
#End Region

#Region " Member Variables "
    ''' <summary>
    ''' Last value written per address, indices 0 to &amp;HFFFF; shifted writes store only addresses
    ''' up to &amp;HFF, raw writes store any address.
    ''' </summary>
    Dim RegImage(&HFFFF) As UShort
    ''' <summary>
    ''' Added to the caller's address by the shifted functions, so address &amp;H05 reaches the bus
    ''' as &amp;HF105.
    ''' </summary>
    Friend AddrShifter As UShort = &HF100US
#End Region

#Region " Properties "
    Private mvarUSBQPSChannel As Short
    Private mvarQSTMaster As Short
    Public Const DummyMaster As UShort = 7

    Public Property QSTMaster() As Short
        Get
            QSTMaster = mvarQSTMaster
        End Get
        Set(ByVal Value As Short)
            mvarQSTMaster = Value
            ' Changes only the QSTMaster field of the config register, then waits 100 ms before
            ' returning to the caller.
            SetRegBits(clsHardware.RegQPSConfig.Addr, clsHardware.RegQPSConfig.QSTMaster, CUShort(Value))
            System.Threading.Thread.Sleep(100)
        End Set
    End Property
    Public Property USBQPSChannel() As Short
        Get
            USBQPSChannel = mvarUSBQPSChannel
        End Get
        Set(ByVal Value As Short)
        End Set
    End Property

#End Region


#Region " QST Bus Access Functions "
    ''' <summary>
    ''' Reads the register, keeps the masked bits and shifts them down until the mask's lowest set
    ''' bit is bit 0: mask &amp;H0030 on value &amp;H0025 gives &amp;H0020, then 2. The mask needs
    ''' at least one set bit for the loop to end.
    ''' </summary>
    Public Function GetRegBits(ByVal addr As UShort, ByVal mask As UShort) As UShort
        Dim loval As UShort
        loval = GetRegister(addr) And mask
        While (mask And 1) = 0
            mask >>= 1
            loval >>= 1
        End While
        Return loval
    End Function

    Public Sub SetRegister(ByVal addr As UShort, ByVal data As UShort)
        ' Only the low 256 addresses are cached, keyed by the unshifted address.
        If addr <= &HFF Then RegImage(addr) = data
        USB.SingleWrite(AddrShifter + addr, data)
        RaiseEvent RegWordEvent("Set " & (AddrShifter + addr).ToString("X4") & "=" & Hex$(data))
    End Sub

    ''' <summary>
    ''' Same extraction as GetRegBits but taken from the local copy, with no bus read.
    ''' </summary>
    Public Function GetImageBits(ByVal addr As UShort, ByVal mask As UShort) As UShort
        Dim loval As UShort
        loval = GetImage(addr) And mask
        While (mask And 1) = 0
            mask >>= 1
            loval >>= 1
        End While
        Return loval
    End Function

    Public Function GetImage(ByVal addr As UShort) As UShort
        GetImage = RegImage(addr)
    End Function

    Public Sub SetImage(ByVal addr As UShort, ByVal v As UShort)
        RegImage(addr) = v
    End Sub

    Public Function GetRegister(ByVal addr As UShort) As UShort
        Dim V As UShort
        USB.SingleRead(AddrShifter + addr, V)
        GetRegister = V
        RaiseEvent RegWordEvent("Get " & (AddrShifter + addr).ToString("X4") & "=" & V.ToString("X4"))
    End Function

    ''' <summary>
    ''' Clears the field in the cached word, shifts V up to the mask's lowest set bit and ORs it in,
    ''' then writes the whole word; mask &amp;H0030 with V=2 sets &amp;H20. Addresses above &amp;HFF
    ''' are ignored entirely.
    ''' </summary>
    Public Sub SetRegBits(ByVal addr As UShort, ByVal mask As UShort, ByVal V As UShort)
        If addr <= &HFF Then
            RegImage(addr) = (RegImage(addr) And (Not mask))
            While (mask And 1) = 0
                mask >>= 1
                V <<= 1
            End While
            RegImage(addr) = (RegImage(addr) Or V)
            SetRegister(addr, RegImage(addr))
        End If
    End Sub
#End Region

#Region " QST FIFO Access Functions "
    Public Sub GetRegBlock(ByVal addr As UShort, ByRef buffer() As UShort)
        Try
            ' Reads the buffer's length of words from the shifted FIFO address; failures go to
            ' ExceptionHandler instead of propagating.
            USB.BurstFifoRead((AddrShifter + addr), buffer, 1)
            RaiseEvent RegBlockEvent("GetRegBlock " & (AddrShifter + addr).ToString("X4"), buffer)
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "GetRegBlock")
        End Try
    End Sub

    Public Sub SetRegBlock(ByVal addr As UShort, ByRef buffer() As UShort)
        Try
            USB.BurstFifoWrite(addr + AddrShifter, buffer, 1)
            ' Caches the last word of the block as the register's value.
            If addr <= &HFFS Then RegImage(addr) = buffer(UBound(buffer))
            RaiseEvent RegBlockEvent("SetRegBlock " & (AddrShifter + addr).ToString("X4"), buffer)
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "SetRegBlock")
        End Try
    End Sub
#End Region

    Public Sub New()
        ' Each instance creates its own USB connection object.
        USB = New clsUSBUCom
    End Sub

#Region " Unshifted QST Access Functions "
    Public Sub SetRegBlockRaw(ByVal Addr As UShort, ByRef buffer() As UShort, Optional ByRef ResetCS As Short = 1)
        Try
            ' With no USB object the write is skipped, but the cache and event still update.
            If Not USB Is Nothing Then USB.BurstFifoWrite(Addr, buffer, ResetCS)
            RegImage(Addr) = buffer(UBound(buffer))
            RaiseEvent RegBlockEvent("SetRegBlock " & Addr.ToString("X4"), buffer)
        Catch e As Exception
            ' Raw functions report errors in a message box rather than through ExceptionHandler.
            gUserMsgBox("clsInterface: SetRegBlockRaw " & e.Message, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
        End Try
    End Sub

    Public Function GetRegBlockRaw(ByVal Addr As UShort, ByRef buffer() As UShort, Optional ByRef ResetCS As Short = 1) As Short
        Try
            If Not USB Is Nothing Then USB.BurstFifoRead(Addr, buffer, ResetCS)
            RaiseEvent RegBlockEvent("GetRegBlock " & Addr.ToString("X4"), buffer)
        Catch e As Exception
            gUserMsgBox("clsInterface: GetRegBlockRaw " & e.Message, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
        End Try
    End Function

    Public Sub SetRegWordRaw(ByVal Addr As UShort, ByVal data As UShort)
        Try
            If Not USB Is Nothing Then USB.SingleWrite(Addr, data)
            RegImage(Addr) = data
            RaiseEvent RegWordEvent("Set " & Addr.ToString("X4") & "=" & Hex$(data))
        Catch e As Exception
            gUserMsgBox("clsInterface: SetRegWordRaw " & e.Message, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
        End Try
    End Sub

    Public Function GetRegWordRaw(ByVal Addr As UShort) As UShort
        ' Returns 0 when there is no USB object or the read throws.
        Dim V As UShort = 0
        Try
            If Not USB Is Nothing Then USB.SingleRead(Addr, V)
            RaiseEvent RegWordEvent("Get " & Addr.ToString("X4") & "=" & V.ToString("X4"))
        Catch e As Exception
            gUserMsgBox("clsInterface: GetRegWordRaw " & e.Message, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
        End Try
        Return V
    End Function

    Public Sub SetRegBRaw(ByRef RegAddr As UShort, ByVal Mask As UShort, ByVal data As UShort)
        ' Data is not shifted, so it must already sit in the mask's bit positions: cached &H00FF,
        ' mask &H000F and data &H0005 write &H00F5.
        SetRegWordRaw(RegAddr, (RegImage(RegAddr) And Not Mask) Or data)
    End Sub

    Public Function GetRegBRaw(ByRef RegAddr As UShort, ByVal Mask As UShort) As UShort
        ' Reads the hardware and masks without shifting, so mask &H00F0 on &H0035 returns &H0030.
        Return GetRegWordRaw(RegAddr) And Mask
    End Function
#End Region


End Class
