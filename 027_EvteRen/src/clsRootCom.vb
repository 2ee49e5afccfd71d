' Wraps a USB link object as a COM-visible register interface for a board, reading and writing
' 16-bit words and word blocks at 16-bit addresses and reporting each access through events. A
' local image keeps the last value written to each address, and the masked write merges new bits
' into that image, so it depends on an earlier write having filled it; reads do not update the
' image. Exceptions from the USB calls go to ExceptionHandler and are not rethrown. VerifyBus
' writes two complementary patterns and reads them back to test the link.
Imports System.Runtime.InteropServices


<ComVisible(True), _
ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsRootCOM
    Implements iSerialCom
    Const errModID As String = "clsRootCOM: "
    ''' <summary>
    ''' 65536 entries (0 to 65535) so any UShort address indexes it; each entry stays zero until
    ''' SetRegWord or SetRegBlock stores a value there.
    ''' </summary>
    Dim RegImg(65535) As UShort
    Dim USB As New clsUSBUCom
    ' Events

    Public Event RegWordEvent(ByRef strVal As String)
    Public Event RegBlockEvent(ByRef strVal As String, ByRef buf() As UShort)
    Public Event PopHDWMessage(ByVal strVal As String)
    Public Event PopHDWProgress(ByVal prg As Single)
    Public TAG As String ' optional string that can carry COM port number
    Public Const SPIEEStartAddr As UShort = 32816
    Public Const I2CEEStartAddr As UShort = 32768

    Public Property slowio() As Boolean
        Get
            ' Passes straight through to the USB object's flag; no copy is kept here.
            slowio = USB.slowio
        End Get
        Set(ByVal value As Boolean)
            USB.slowio = value
        End Set
    End Property

    ''' <summary>
    ''' Raises AnnounceMeasureChannel, which is declared further down in the class.
    ''' </summary>
    Public Sub AnnounceMeasChannel(ByRef MeasCh As iMeasChannel, ByVal ChState As iMeasChannel.ChannelStates)
        RaiseEvent AnnounceMeasureChannel(MeasCh, ChState)
    End Sub
    ''' <summary>
    ''' Status text and progress are only forwarded as events; this class does no display itself.
    ''' </summary>
    Public Sub UpdateUserStatus(ByVal newstatus As String)
        RaiseEvent PopHDWMessage(newstatus)
    End Sub
    Public Sub UpdateUserProgress(ByVal NewPrg As Single)
        RaiseEvent PopHDWProgress(NewPrg)
    End Sub

    Public Sub DetectAllBoards(ByRef strAr() As String, ByVal prodID As UInt32)
        USB.DetectAll(strAr, prodID)
    End Sub

    Public Sub Initialize(ByRef sDriverName As String, ByVal prodID As UInt32)
        USB.Initialize(sDriverName, prodID)
    End Sub
    Public ReadOnly Property Present() As Boolean
        Get
            Return USB.Present
        End Get
    End Property

    Public ReadOnly Property RegValue(ByVal Addr As UShort, ByVal Mask As UShort) As UShort Implements iSerialCom.RegValue
        Get
            ' Reads only the cached image, with no bus access; for example, an image of &H1234
            ' with mask &H00F0 gives &H0030.
            RegValue = RegImg(Addr) And Mask
        End Get
    End Property

    Public Sub SetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort, ByVal data As UShort) Implements iSerialCom.SetRegB
        ' Read-modify-write against the image: with image &H12F4, Mask &H00F0 and data &H0050 the
        ' word written is &H1254. Data is ORed in unmasked, so it must already lie within Mask.
        SetRegWord(RegAddr, (RegImg(RegAddr) And (Not Mask)) Or (data))
    End Sub
    Public Function GetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort) As UShort Implements iSerialCom.GetRegB
        Return GetRegWord(RegAddr) And Mask
    End Function

    ''' <summary>
    ''' The root board is known by its TAG (the serial number ScanFor2010 found).
    ''' </summary>
    Public Function SerialNumber() As String Implements iSerialCom.SerialNumber
        Return TAG
    End Function

    ' "Normal" USB read/write

    Public Sub SetRegWord(ByVal Addr As UShort, ByRef data As UShort)
        Try
            USB.SingleWrite(Addr, data)
            ' Runs only if SingleWrite did not throw, so a failed write leaves the cached value
            ' unchanged.
            RegImg(Addr) = data
            RaiseEvent RegWordEvent("Set " & Addr.ToString("X4") & "=" & Hex(data))
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "SetRegWord")
        End Try
    End Sub

    Public Function GetRegWord(ByVal Addr As UShort) As UShort
        ' Preset so that a read that throws returns 0.
        GetRegWord = 0
        Dim val As UShort
        Try
            USB.SingleRead(Addr, val)
            GetRegWord = val
            RaiseEvent RegWordEvent("Get " & Addr.ToString("X4") & "=" & val.ToString("X4"))
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "GetRegWord")
        End Try
    End Function

    Event AnnounceMeasureChannel(ByRef MeasCh As iMeasChannel, ByVal ChState As iMeasChannel.ChannelStates)

    ' FIFO

    Public Sub SetRegBlock(ByVal Addr As UShort, ByRef buffer() As UShort, Optional ByRef ResetCS As Short = 1)
        Try
            ' Raised before the transfer so handlers see the outgoing data, whereas GetRegBlock
            ' raises its event after the read.
            RaiseEvent RegBlockEvent("SetRegBlock " & Addr.ToString("X4"), buffer)
            USB.BurstFifoWrite(Addr, buffer, ResetCS)
            ' Only the final buffer element is cached for Addr; an empty array throws here and
            ' ends in the handler.
            RegImg(Addr) = buffer(UBound(buffer))
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "SetRegBlock")
        End Try
    End Sub

    Public Sub GetRegBlock(ByVal Addr As UShort, ByRef buffer() As UShort, Optional ByRef ResetCS As Short = 1)
        Try
            USB.BurstFifoRead(Addr, buffer, ResetCS)
            RaiseEvent RegBlockEvent("GetRegBlock " & Addr.ToString("X4"), buffer)
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "GetRegBlock")
        End Try
    End Sub

    Public Function VerifyBus(Optional ByRef ReadBackAddr1 As UShort = &HF002, Optional ByRef ReadBackAddr2 As UShort = &HF003, _
                              Optional ByRef StatDescr As String = "") As Boolean
        ' Both values are written before either is read back, so a read that only echoes the most
        ' recent bus value fails on the first check.
        SetRegB(ReadBackAddr1, 65535, &H5555)
        SetRegB(ReadBackAddr2, 65535, &HAAAA)
        Dim ReadBackData As UShort = GetRegB(ReadBackAddr1, 65535)
        RaiseEvent PopHDWMessage(StatDescr & ReadBackAddr1.ToString("X4") + " VerifyBus h5555 = h" + ReadBackData.ToString("X4"))
        If ReadBackData <> &H5555 Then Return False
        ReadBackData = GetRegB(ReadBackAddr2, 65535)
        RaiseEvent PopHDWMessage(StatDescr & ReadBackAddr2.ToString("X4") + " VerifyBus hAAAA = h" + ReadBackData.ToString("X4"))
        If ReadBackData <> &HAAAA Then Return False
        Return True
    End Function

    ' Multi-word read with maximum # of words and timeout
    Public Sub GetRegBlockSpecial(ByVal Addr As UShort, ByRef buffer() As UShort, ByVal Words As Integer, ByVal TimeoutSec As Single, ByRef EndOfTest As Boolean)
        Try
            ' ReDim gives 200001 elements (0 to 200000) and discards whatever the caller passed in
            ' before the FIFO read fills it.
            Dim nword As Integer = 200000 ' maximum length of a test; also sets buffer size
            ReDim buffer(nword)
            USB.BurstFifoReadSpecial(Addr, buffer)
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "GetRegBlockSpecial")
        End Try
    End Sub

End Class
