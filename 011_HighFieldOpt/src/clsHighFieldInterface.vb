Imports Quasi97

''' <summary>
''' The high field interface board: its EEPROM (board ID, board revision, magnet delay coefficients, field
''' sensor DAC, rotational sensor calibration; the rows clsHighFieldParameters reads by index) and
''' its registers on the QST's serial device 1. Registers are written with the 24-bit frame of
''' frmHighFieldParameters.SetRegister and read with the same frame's first byte, its write bit
''' clear, followed by 16 bits clocked in most significant first. Without a tester the QST's serial
''' calls do nothing and the EEPROM comes from its file copy.
''' </summary>
Public Class clsHighFieldInterface
    Public Const BOARDID As String = "HighField"

    Private EE As New EEFrEnd
    Private RegImg(7) As Integer
    Private mvarPresent As Boolean

    Public ReadOnly Property Present() As Boolean
        Get
            Return mvarPresent
        End Get
    End Property

    ''' <summary>
    ''' Field, Write and Read columns of the EEPROM image, one row per field.
    ''' </summary>
    Public ReadOnly Property EEImg() As DataTable
        Get
            Return EE.EEImg.Table
        End Get
    End Property

    ''' <summary>
    ''' Lays out the EEPROM and reads it; the board counts as present when the read passes its CRC
    ''' check and holds the board ID.
    ''' </summary>
    Public Sub Initialize()
        With EE
            .iD = "HighField Interface EEPROM"
            .Address = 2 : .AddressType = EEFrEnd.EETYPE.EEEXTCTL
            .AddItem("Board ID", BOARDID)
            .AddItem("Board Rev.", "A-A")
            .AddItem("CRC", "0")
            .AddItem("Delay A", "0")
            .AddItem("Delay B", "0")
            .AddItem("Delay C", "0")
            .AddItem("Delay D", "0")
            .AddItem("Max Delay (ms)", "0")
            .AddItem("Field Sensor DAC", "0")
            .AddItem("Rot Sensor Offs", "0")
            .AddItem("Rot Sensor LSB", "1")
            .CRCField = 2
        End With
        EEReceive()
        mvarPresent = EE.Initialized = EEPROM.EEPROMINIT.SUCCESS And EE.EEGetReadField(0) = BOARDID
        If mvarPresent Then EE.EEImageCopyReadToWrite()
    End Sub

    Public Sub EEReceive()
        EE.EEReceive()
    End Sub

    Public Sub EESend()
        EE.EESend()
    End Sub

    Public Sub EEImageCopyReadToWrite()
        EE.EEImageCopyReadToWrite()
    End Sub

    ''' <summary>
    ''' 0,0,0,0, the write bit, three address bits and (for a write) 16 data bits, most significant
    ''' first.
    ''' </summary>
    Private Function RegFrame(ByVal Addr As UShort, ByVal isWrite As Boolean, Optional ByVal data As UShort = 0) As Short()
        Dim frame(IIf(isWrite, 23, 7)) As Short
        frame(4) = IIf(isWrite, 1, 0)
        frame(5) = (Addr And 4) \ 4
        frame(6) = (Addr And 2) \ 2
        frame(7) = Addr And 1
        For i As Integer = UBound(frame) To 8 Step -1
            frame(i) = data And 1
            data = data >> 1
        Next
        Return frame
    End Function

    Public Sub SetRegister(ByVal Addr As UShort, ByVal data As UShort)
        Dim frame() As Short = RegFrame(Addr, True, data)
        RegImg(Addr And 7) = data
        qst.QSTHardware.SerialEnable(1, 1)
        qst.QSTHardware.SerialWrite(frame)
        qst.QSTHardware.SerialEnable(1, 0)
    End Sub

    Public Function GetRegister(ByVal Addr As UShort) As Integer
        Dim frame() As Short = RegFrame(Addr, False)
        Dim bits(15) As Short
        qst.QSTHardware.SerialEnable(1, 1)
        qst.QSTHardware.SerialWrite(frame)
        qst.QSTHardware.SerialRead(bits)
        qst.QSTHardware.SerialEnable(1, 0)
        For Each b As Short In bits
            GetRegister = (GetRegister << 1) Or (b And 1)
        Next
    End Function

    Public Function GetRegisterAvg(ByVal Addr As UShort, ByVal n As Short) As Double
        Dim sum As Double
        For i As Integer = 1 To n
            sum += GetRegister(Addr)
        Next
        Return sum / n
    End Function

    ''' <summary>
    ''' Writes value into the bits of mask (value counted from the mask's lowest bit), keeping the
    ''' register's other bits as last written; e.g. mask 4, value 1 sets bit 2.
    ''' </summary>
    Public Sub SetRegBits(ByVal Addr As UShort, ByVal mask As Integer, ByVal value As Integer)
        SetRegister(Addr, CUShort(((RegImg(Addr And 7) And Not mask) Or ((value << MaskShift(mask)) And mask)) And &HFFFF))
    End Sub

    ''' <summary>
    ''' The bits of mask read from the register, counted from the mask's lowest bit.
    ''' </summary>
    Public Function GetRegBits(ByVal Addr As UShort, ByVal mask As Integer) As Integer
        Return (GetRegister(Addr) And mask) >> MaskShift(mask)
    End Function

    Private Function MaskShift(ByVal mask As Integer) As Integer
        Do While mask <> 0 And (mask And 1) = 0
            mask >>= 1
            MaskShift += 1
        Loop
    End Function
End Class
