' Drives a QMS/QPS power-supply module by bit-banging the shared control register at &HF3D0. Each
' module owns one four-bit group of that register, chosen by ID, plus one data-in bit in the top
' nibble. clsQMS builds an EEQPS EEPROM for its group and reads it to decide whether the module is
' present; separately, it clocks eight status bits out of the supply. EEQPS turns each byte into
' 16 register words, clock low then clock high for each bit, and streams them with SetRegBlock; on
' a read it samples one word per clock and reassembles the bits MSB first. ObjIF and ID must be
' set before Initialize, because InitEEPROM copies both into the EEPROM's masks.
Option Strict Off
Option Explicit On

Imports System.String
Public Class clsQMS
    Implements IDisposable
    Private ErrModID As String = "clsQMS"
    Private mvarPresent As Boolean = False

    Public psEE As EEQPS
    ''' <summary>
    ''' Each group of four bits serves one module: two select lines, a clock and a data-out line.
    ''' The all* members mask the same role across all three groups.
    ''' </summary>
    Public Enum RegBits As UShort
        addr01 = &H1
        addr11 = &H2
        clk1 = &H4
        PSIn1 = &H8

        addr02 = &H10
        addr12 = &H20
        clk2 = &H40
        PSIn2 = &H80

        addr03 = &H100
        addr13 = &H200
        clk3 = &H400
        PSIn3 = &H800

        PSout1 = &H1000
        PSout2 = &H2000
        PSout3 = &H4000

        allCSelect = &H333
        allCLK = &H444
        allPSIn = &H888
        allPSOut = &H7000

    End Enum

    Public Enum Regs As UShort
        QmsCTRL = &HF3D0   'On the Qps Board
    End Enum

    ''' <summary>
    ''' Selects this module's bit group: the output masks shift by 4*ID, and the data-in bit shifts
    ''' by ID.
    ''' </summary>
    Public Property ID As Byte = 0
    Public Property IDlbl As String = "X"
    Public Enum EEPSFLDS As Short
        BRDID = 0
        brdRev
        BRDSN
        BRDMAGVGAIN
        BRDCRC
        brdMaxCurrent
    End Enum
    Private _ObjIF As clsRootCOM
    Public Property ObjIF() As clsRootCOM
        Get
            Return _ObjIF
        End Get
        Set(ByVal value As clsRootCOM)
            _ObjIF = value
        End Set
    End Property
    Public ReadOnly Property Present() As Boolean
        Get
            Present = mvarPresent
        End Get
    End Property
    Public Sub Initialize(ByRef lobjIF As clsRootCOM)
        Try
            ' ObjIF is set first because InitEEPROM copies it into the new EEQPS.
            ObjIF = lobjIF
            ' A fresh EEQPS is built on every call, which discards any earlier image.
            InitEEPROM()
            psEE.EEReceive()
            ' Either board ID string is accepted; a matching ID with a failed checksum still
            ' leaves the module marked absent.
            If psEE.EEGetReadField(EEPSFLDS.BRDID) = "QMS" Or psEE.EEGetReadField(EEPSFLDS.BRDID) = "QPS" Then
                If psEE.Initialized = EEPROM.EEINIT.SUCCESS Then
                    psEE.EEImageCopyReadToWrite()
                    mvarPresent = True
                    ObjIF.UpdateUserStatus("QMS " & IDlbl & " was detected [" & psEE.EEGetReadField(EEPSFLDS.BRDSN) & "]")
                Else
                    mvarPresent = False
                    ObjIF.UpdateUserStatus("QMS " & IDlbl & " has bad checksum [" & psEE.EEGetReadField(EEPSFLDS.BRDSN) & "]")
                End If
            Else

                ObjIF.UpdateUserStatus("QMS " & IDlbl & " was NOT detected")
                mvarPresent = False
            End If

        Catch e As Exception
            ExceptionHandler(e, ErrModID, "Initialize")
        End Try
    End Sub

    Public Sub InitEEPROM()
        Try
            psEE = New EEQPS
            With psEE
                .ID = "QMS-" & IDlbl
                .Address = &HF3D0
                .ChipSelMask = &H333
                ' For ID 1: ChipSelBit &H10, CLKBit &H40, DataOUTMask &H80 and DataInMask &H2000,
                ' which are addr02, clk2, PSIn2 and PSout2.
                .ChipSelBit = 1 << ((4 * ID) And &HF)
                .CLKMask = &H444
                .CLKBit = 4 << ((4 * ID) And &HF)
                .DataOUTMask = 8 << ((4 * ID) And &HF)
                .DataInMask = 4096 << (ID And &HF)
                .objIF = ObjIF
                Dim lstr As String
                lstr = "Board ID" : .AddItem(lstr, "QMS")
                lstr = "Board Rev." : .AddItem(lstr, "A-A")
                lstr = "Board SN." : .AddItem(lstr, "001")

                lstr = "Magnet V Gain" : .AddItem(lstr, ".125")

                lstr = "CRC" : .AddItem(lstr, "0")
                lstr = "Max Current (A)" : .AddItem(lstr, "10")
            End With
            ' Tells the base class which field holds the checksum; EESetCRC uses it before a send
            ' and EECRCValidate after a read.
            psEE.CRCField = EEPSFLDS.BRDCRC
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "InitEEPROM")
        End Try
    End Sub

    Public Function GetPSStatus() As Byte
        Dim reg(7) As UShort
        Dim lbyte As Byte
        Dim idx As Short
        Dim PSChip As UShort
        Dim clk As UShort
        Dim psout As UShort

        ' Returns 0 without any bus access when no link is set, which looks the same as an
        ' all-clear status.
        If (ObjIF Is Nothing) Then Return 0

        ' Uses the group's second select line, while the EEPROM uses the first; for ID 2 the three
        ' values are &H200, &H400 and &H4000.
        PSChip = 2 << ((4 * ID) And &HF)
        clk = 4 << ((4 * ID) And &HF)
        psout = 4096 << (ID And &HF)

        Try
            lbyte = 0
            ' All selects are dropped before this chip's select is raised, so no other device
            ' stays enabled.
            ObjIF.SetRegB(Regs.QmsCTRL, RegBits.allCSelect, 0)
            ObjIF.SetRegB(Regs.QmsCTRL, RegBits.allCSelect, PSChip)
            ' Eight clock pulses each shift out one bit. Bit idx of the result is set when the
            ' data-in bit reads high after pulse idx, so the first bit read lands in bit 0.
            For idx = 0 To 7
                ObjIF.SetRegB(Regs.QmsCTRL, RegBits.allCLK, clk)
                ObjIF.SetRegB(Regs.QmsCTRL, RegBits.allCLK, 0)
                If CBool(ObjIF.GetRegB(Regs.QmsCTRL, psout)) Then
                    lbyte = lbyte Or 1 << idx
                End If
            Next
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "GetPSStatus")
            lbyte = 0
        Finally
            ' Runs even after an exception, leaving every select low.
            ObjIF.SetRegB(Regs.QmsCTRL, RegBits.allCSelect, 0)
        End Try
        Return lbyte
    End Function


    Private disposedValue As Boolean        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ObjIF = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.

        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
Public Class EEQPS
    Inherits EEPROM
    Const ErrModID As String = "EEQPS: "
    ''' <summary>
    ''' clsQMS.InitEEPROM sets these six masks for each module; they default to zero, so they must
    ''' be filled before EESend or EEReceive is called.
    ''' </summary>
    Public ChipSelMask As UShort = 0
    Public ChipSelBit As UShort = 0
    Public CLKMask As UShort = 0
    Public CLKBit As UShort = 0
    Public DataOUTMask As UShort = 0
    Public DataInMask As UShort = 0
    Public Overrides Function EESend() As Short
        Dim wptr As Short
        Dim lbyteIdx As Short
        Dim addrbyteIdx As Byte
        Dim CondBits As UShort
        Dim wptr1 As Short
        ' 160 words hold 10 bytes at 16 words per byte: the command, the address and up to 8 field
        ' bytes.
        Dim buff(159) As UShort
        Dim addrbuff(15) As UShort
        Try
            ' In file mode the image is written to a file instead, and the call reports success.
            If EEReadFromFile = True Then
                EEWrite_ToFile()
                Return 1
            End If
            If Not objIF.Present Then Return 0
            EESetCRC()
            objIF.SetRegB(Address, CLKMask, 0)

            addrbyteIdx = 0
            For lbyteIdx = 0 To EEImg.Rows.Count - 1
                wptr1 = 0
                objIF.SetRegB(Address, ChipSelMask, ChipSelBit)
                ' The register's other bits are copied into every streamed word, so only the clock
                ' and data bits change while a frame plays out.
                CondBits = objIF.RegValue(Address, &HFFFF) And Not (CLKMask Or DataOUTMask)
                ' A one-byte command goes out in its own select window, closed by clearing the
                ' clock and then the select, before each field's write frame.
                EESetByte(&H6, addrbuff, wptr1, CondBits)
                objIF.SetRegBlock(Address, addrbuff, 1)
                objIF.SetRegB(Address, CLKMask, 0)
                objIF.SetRegB(Address, ChipSelMask, 0)
                wptr1 = 0
                ' Write frame: command byte, then start address, then the field's bytes.
                EESetByte(&H2, buff, wptr1, CondBits)
                EESetByte(addrbyteIdx, buff, wptr1, CondBits)
                For wptr = 1 To EEImg.Rows(lbyteIdx)(4)
                    EESetByte(GetCharMy(lbyteIdx, wptr), buff, wptr1, CondBits)
                Next
                objIF.SetRegB(Address, CLKMask, 0)
                objIF.SetRegB(Address, ChipSelMask, ChipSelBit)
                objIF.SetRegBlock(Address, buff, 1)
                objIF.SetRegB(Address, CLKMask, 0)
                objIF.SetRegB(Address, ChipSelMask, 0)
                ' Pauses 10 ms after each field before the next frame.
                System.Threading.Thread.Sleep(10)

                ' Fields are stored back to back: the address advances by the field length in
                ' column 4, so lengths 3 and 1 put the second field at address 3.
                addrbyteIdx = addrbyteIdx + CByte(EEImg.Rows(lbyteIdx)(4))
            Next
            Return 1

        Catch e As Exception
            ExceptionHandler(e, ErrModID, "EESend")
            Return 0
        Finally

            ' The select is dropped on every exit path.
            objIF.SetRegB(Address, ChipSelMask, 0)
        End Try
    End Function


    ''' <summary>
    ''' Appends 16 words per byte, MSB first. For each bit it writes one word with the clock low and
    ''' the data bit taken from bit 7, then the same word with CLKBit added. For &amp;H80, the first
    ''' pair carries DataOUTMask and the next seven pairs do not. idx is advanced for the caller, so
    ''' successive calls fill the buffer in order.
    ''' </summary>
    Private Sub EESetByte(ByVal vbyte As Byte, ByRef buffer() As UShort, ByRef idx As Short, ByRef Img As UShort)
        Dim lbyteIdx As Byte
        Try
            For lbyteIdx = 0 To 7
                buffer(idx) = Img And Not DataOUTMask
                If CBool(vbyte And &H80) Then
                    buffer(idx) = Img Or DataOUTMask
                End If
                vbyte = (vbyte << 1) And &HFF

                buffer(idx + 1) = buffer(idx) Or CLKBit

                idx = idx + 2
            Next
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "EESetByte ")
        End Try
    End Sub

    Public Overrides Function EEReceive() As Short
        Dim chrptr As Short
        Dim lbyteIdx As Short
        Dim wptr1 As Short
        Dim addrbyteIdx As Byte
        Dim CondBits As UShort
        Try
            ' In file mode, or when the link reports not present, the image is loaded from a file
            ' and the call returns 0.
            If EEReadFromFile = True Or Not objIF.Present Then
                EERead_FromFile()
                Return 0
            End If

            ' One sampled word per clock: Rows*64 + 3 samples, which covers 8 bytes per field on
            ' average.
            Dim buff(EEImg.Rows.Count * 64 + 2) As UShort
            objIF.SetRegB(Address, ChipSelMask, 0)
            addrbyteIdx = 0
            wptr1 = 0
            Dim addrbuff(31) As UShort
            objIF.SetRegB(Address, ChipSelMask, ChipSelBit)
            CondBits = objIF.RegValue(Address, &HFFFF) And Not (CLKMask Or DataOUTMask)
            ' A read command and start address 0 are clocked out, and sampling continues in the
            ' same select window.
            EESetByte(&H3, addrbuff, wptr1, CondBits)
            EESetByte(addrbyteIdx, addrbuff, wptr1, CondBits)
            objIF.SetRegBlock(Address, addrbuff, 1)

            ' Each sample is one clock pulse followed by a read of the whole register; EEGetByte
            ' later picks the DataInMask bit out of it.
            For lbyteIdx = 0 To UBound(buff)
                objIF.SetRegB(Address, CLKMask, CLKBit)
                objIF.SetRegB(Address, CLKMask, 0)
                buff(lbyteIdx) = objIF.GetRegWord(Address)
            Next
            wptr1 = 0
            ' Bytes are handed out in field order and by field length, matching the back-to-back
            ' layout that EESend writes.
            For lbyteIdx = 0 To EEImg.Rows.Count - 1
                EEImg.Rows(lbyteIdx)(2) = ""
                For chrptr = 0 To CShort(EEImg.Rows(lbyteIdx)(4)) - 1
                    EEImg.Rows(lbyteIdx)(2) = CStr(EEImg.Rows(lbyteIdx)(2)) & ReceiveChar(lbyteIdx, EEGetByte(buff, wptr1))
                Next
            Next

            Return 1
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "EEReceive")
            Return 0
        Finally

            objIF.SetRegB(Address, ChipSelMask, 0)
            ' CRC validation runs on every exit path, including after an exception.
            EECRCValidate()
        End Try

    End Function

    Private Function ReceiveChar(ByVal fieldnum As Short, ByVal ByteVal As Byte) As String
        Return Chr(ByteVal)
    End Function


    ''' <summary>
    ''' Consumes 8 samples starting at idx, MSB first, setting a bit whenever DataInMask is high;
    ''' samples high, low, low, low, low, low, low, high give &amp;H81. idx then moves on by 8.
    ''' </summary>
    Private Function EEGetByte(ByRef buff() As UShort, ByRef idx As Short) As Byte
        Dim lbyte As Byte = 0
        Dim lbyteIdx As Short
        Try
            For lbyteIdx = 0 To 7

                lbyte = (lbyte << 1) And &HFF
                If CBool(buff(idx + lbyteIdx) And DataInMask) Then
                    lbyte = lbyte Or 1
                End If
            Next
            idx = idx + 8
            Return lbyte
        Catch e As Exception
            ExceptionHandler(e, ErrModID, "EEGetByte")
            Return 0
        End Try
    End Function

End Class
