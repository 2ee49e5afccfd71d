' Talks Modbus RTU to a controller over one serial port. InitComms sets up the port and the
' character timing, OpenPort opens it, and each public read or write helper then builds a request
' frame, sends it and decodes the reply. Every request takes the same path. BuildModbusMessage
' lays out the frame and appends the CRC, and CheckAndTransmitMessage sends it through Transmit,
' which holds objMutex while RecieveBytes waits for the reply, and may send it a second time.
' ModbusExtractData then checks the CRC, the exception flag and the length, and packs the data
' bytes into a UInt32. Failures surface as exceptions, which the public helpers turn into a
' message box and a False or zero result. A float spans two consecutive registers, with the low
' word in the lower-numbered one.
Option Explicit On

Imports System.IO.Ports

''' <summary>
''' Exposes the class to COM clients with a dual interface, so its public members, fields and
''' constants can be reached from outside .NET.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class clsModBus
    ' Modbus RTU commands
    'The supported commands are:
    '   Read Holding Registers (0x03), 
    '   Read Input Registers (0x04), 
    '   Write Single Register (0x06), 
    '   Write Multiple Registers (0x10), 
    '   Loopback (0x08). 
    Private Const PROTOCOL_MODBUS As Short = 0
    ''' <summary>
    ''' Modbus function codes. BuildModbusMessage accepts only these five, and ModbusExtractData
    ''' decodes replies for 3, 4, 6 and 16, returning 0 for the others.
    ''' </summary>
    Public Enum CommandTypes As Byte
        ReadMult3 = 3
        ReadMul4 = 4
        WriteSingle = 6
        loopback = 8
        writemult = 16
    End Enum

    Event TransmitMessage(ByRef msg As String)
    'just some encapsulation for access
    Public ModBusAddress As Byte
    Private HdwBusy As Boolean
    ''' <summary>
    ''' Single port shared by all calls; InitComms configures it and OpenPort must open it before
    ''' any read or write.
    ''' </summary>
    Private COMM As New System.IO.Ports.SerialPort
    ''' <summary>
    ''' Time for one character in milliseconds at the current baud rate, set by InitComms and never
    ''' below 1.
    ''' </summary>
    Private CharacterDelaymS As Short
    ''' <summary>
    ''' Restarted for each reply so that RecieveBytes can give up after MAX_COMMS_TIMOUT_TIME.
    ''' </summary>
    Private sw As New CStopWatchMM
    Private Const MILLI_SECONDS_5 As Short = 0
    Private Const MILLI_SECONDS_15 As Short = 1
    Private Const MILLI_SECONDS_25 As Short = 2
    Public Const DEFAULT_REGISTER_VALUE As Short = 31000
    Public Const EXCEPTION_RESPONSE_ERROR As Short = -32000
    Public Const CHARACTER_COUNT_ERROR As Short = -32100
    Public Const CRC_ERROR As Short = -32200
    Public Const MODBUS_PROTOCOL As Short = 0 ' MODBUS_A PROTOCOL
    Public Const READ_MULTIPLE As Short = 0
    Public Const WRITE_SINGLE As Short = 1
    Public Const WRITE_MULTIPLE As Short = 2
    Public Const LOOP_BACK As Short = 3
    Public Const MESSAGE_RECEIVED As Short = 0
    Public Const MESSAGE_SENT As Short = 1
    Public Const DECIMAL_DATA_FORMAT As Short = 0
    Public Const HEX_DATA_FORMAT As Short = 1
    Public Const RAW_DATA_FORMAT As Short = 2
    Public Const RIGHT_BUTTON As Short = 2
    Public Const END_OF_DATA_VALUES As UInt16 = 35536
    Public Const MAX_COMMS_TIMOUT_TIME As Short = 2000
    ''' <summary>
    ''' Transmit holds this around each write and read so that two threads never interleave frames
    ''' on the shared port; it is public so other code can take the same lock.
    ''' </summary>
    Public objMutex As New System.Threading.Mutex ' allow only one thread at a time to access.

    ''' <summary>
    ''' Closes the port if it is open and leaves it closed; the caller must call OpenPort
    ''' afterwards.
    ''' </summary>
    Public Sub InitComms(ByVal CommPort As String, ByVal CommBaudRatee As Integer, ByVal modbusAddr As Byte)
        If COMM.IsOpen Then COMM.Close()
        COMM.DtrEnable = True
        COMM.Handshake = Handshake.None
        COMM.ReadBufferSize = 1024
        COMM.DiscardNull = False
        COMM.WriteBufferSize = 512
        COMM.ParityReplace = 63
        COMM.RtsEnable = False
        COMM.PortName = CommPort
        COMM.BaudRate = CommBaudRatee
        COMM.Parity = Parity.None
        COMM.DataBits = 8
        COMM.StopBits = StopBits.One

        ' Ten bits per character (start, 8 data, stop) are converted to ms and rounded by CShort.
        ' At 9600 baud 1000*10/9600 = 1.04 gives 1, and 1200 baud gives 8.33, so 8. At 38400 baud
        ' 0.26 rounds to 0, and the next line raises it to 1.
        CharacterDelaymS = CShort(1000 * (1 / COMM.BaudRate * 10))
        If CharacterDelaymS < 1 Then CharacterDelaymS = 1
        ' Five character times (5 ms at 9600 baud) only bound a blocking Read; RecieveBytes reads
        ' just what BytesToRead reports.
        COMM.ReadTimeout = 5 * CharacterDelaymS

        ModBusAddress = modbusAddr
    End Sub
    Public Sub OpenPort(Optional ByRef clearInBuffer As Boolean = True)
        ' Opens only when closed, so repeated calls are harmless; discarding input drops bytes
        ' that arrived before any request was sent.
        If COMM.IsOpen = False Then COMM.Open()
        If clearInBuffer Then COMM.DiscardInBuffer()
    End Sub
    Public Sub ClosePort()
        If COMM.IsOpen Then COMM.Close()
    End Sub

    Private Function RecieveBytes(ByVal Timeout As Single) As Byte()

        Dim str As String = ""
        Dim NumBytesRead As Integer, bytesRead As Integer = 0
        Dim BytesReceived(CInt(COMM.ReadBufferSize - 1)) As Byte
        Try
            sw.Reset()
            ' Each pass appends the waiting bytes at offset bytesRead, or sleeps 20 ms if none are
            ' waiting. A reply ends once at least 7 bytes are in and a poll finds nothing new.
            ' Frames of 6 bytes or fewer, such as a 5-byte exception response, end only at the
            ' timeout.
            Do
                NumBytesRead = COMM.BytesToRead
                If NumBytesRead > 0 Then
                    COMM.Read(BytesReceived, bytesRead, NumBytesRead)
                Else
                    ' The stopwatch is checked only while the port is idle, so the limit ends a
                    ' wait for a missing or short reply and does not cut off one that is still
                    ' arriving.
                    If sw.ElapsedTimems > MAX_COMMS_TIMOUT_TIME Then
                        Exit Do
                    Else
                        System.Threading.Thread.Sleep(20)
                    End If
                End If

                bytesRead += NumBytesRead
            Loop Until ((NumBytesRead <= 0) And bytesRead > 6 And COMM.BytesToRead = 0)

        Catch ex As Exception

        End Try
        ' If nothing arrived, ReDim to -1 yields an empty array, which ModbusExtractData reports
        ' as "No Response". Read errors are caught above, so any bytes already collected are still
        ' returned.
        ReDim Preserve BytesReceived(bytesRead - 1)
        Return BytesReceived
    End Function
    Private Function Transmit(ByRef btar() As Byte, ByVal Timeout As Single) As Byte()

        Dim rt(CInt(COMM.ReadBufferSize - 1)) As Byte
        Try
            objMutex.WaitOne()
            ' Dropping stale input before writing keeps late bytes from an earlier exchange from
            ' being taken as the start of this reply.
            COMM.DiscardInBuffer()
            COMM.Write(btar, 0, btar.Length)
            rt = RecieveBytes(Timeout)
        Catch ex As Exception
            Throw
        Finally
            ' Releasing in Finally means a failed write or read does not leave the port locked,
            ' while the exception still reaches the caller.
            objMutex.ReleaseMutex()
        End Try

        Return rt
    End Function
#Region "modbus aggregate functions"

    Public Function WriteRegisterFloat(ByVal RegisterNum As UInt16, ByRef value As Single) As Boolean
        Dim ReturnValue As UInt32
        Dim retValues(0 To 1) As UInt16
        Dim BTAR(0) As Byte
        ' Reinterprets the float's bits as a UInt32 and splits them. 1.0 is &H3F800000, so
        ' retValues becomes {&H0000, &H3F80}, low word first, matching the swap in
        ' ReadRegisterFloat.
        ReturnValue = BitConverter.ToUInt32(BitConverter.GetBytes(value), 0)
        retValues(0) = CType(ReturnValue And &HFFFFUI, UInt16)
        retValues(1) = CType(ReturnValue >> 16, UInt16)
        Dim ret_val As UInt32
        ' Function 16 writes both words to RegisterNum and RegisterNum+1 in one frame.
        BuildModbusMessage(CType(CommandTypes.writemult, Byte), ModBusAddress, RegisterNum, retValues, BTAR)
        Try
            ' The reply's data is discarded. An exception after both attempts becomes a message
            ' box and False.
            ret_val = CheckAndTransmitMessage(BTAR)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    Public Function ReadRegisterFloat(ByVal register As UInt16) As Single

        Dim ReturnValue As UInt32
        Dim ManyRegs(0) As UInt16
        Dim BTAR(0) As Byte
        ' The single value after the register address fills the quantity field, so this requests
        ' two registers.
        ManyRegs(0) = 2
        BuildModbusMessage(CommandTypes.ReadMult3, ModBusAddress, register, ManyRegs, BTAR)
        Try
            ReturnValue = CheckAndTransmitMessage(BTAR)
            ' The reply packs the first register into the high half, and swapping the halves
            ' restores the float. Registers {&H0000, &H3F80} pack to &H00003F80 and swap to
            ' &H3F800000, which is 1.0.
            ReturnValue = ((ReturnValue And &HFFFFUI) << 16) Or (ReturnValue >> 16)
            Return BitConverter.ToSingle(BitConverter.GetBytes(ReturnValue), 0)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return 0.0!
        End Try

    End Function
    Public Function ReadRegisterUInt(ByVal register As UInt16) As UInt16

        Dim ReturnValue As UInt16
        Dim ManyRegs(0) As UInt16
        Dim BTAR(0) As Byte
        ManyRegs(0) = 1
        BuildModbusMessage(CommandTypes.ReadMult3, ModBusAddress, register, ManyRegs, BTAR)
        Try
            ' With one register the reply carries two data bytes, so the result already fits in 16
            ' bits. A failure returns 0, which looks the same as a register holding 0.
            ReturnValue = CType(CheckAndTransmitMessage(BTAR) And &HFFFFUI, UInt16)
            Return ReturnValue
        Catch ex As Exception
            MsgBox(ex.Message)
            Return 0

        End Try
    End Function
    Public Function ReadRegisterInt(ByVal register As UInt16) As Short

        Dim TempValue As UInt16
        TempValue = ReadRegisterUInt(register)
        ' Two's complement reinterpretation. For &HFFFF, clearing the top bit leaves 32767, and
        ' -32768 + 32767 = -1; &H8000 gives -32768.
        If TempValue >= &H8000US Then
            Return &H8000S + CShort(TempValue And Not &H8000S)
        Else
            Return CShort(TempValue)
        End If

    End Function
    Public Function WriteRegisterUInt(ByVal RegisterNum As UInt16, ByRef value As UInt16) As Boolean

        Dim retValues(0) As UInt16
        Dim BTAR(0) As Byte
        retValues(0) = value
        Dim ret_val As UInt32
        ' Function 6 sends the register address and the value as one word. The echoed reply is
        ' checked for CRC and length, but its data is not used.
        BuildModbusMessage(CommandTypes.WriteSingle, ModBusAddress, RegisterNum, retValues, BTAR)
        Try
            ret_val = CheckAndTransmitMessage(BTAR)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    Public Function WriteRegisterInt(ByVal RegisterNum As UInt16, ByRef value As Short) As Boolean
        Dim holder As UInt16
        If value < 0 Then
            ' Maps negatives to their 16-bit two's complement pattern: -1 becomes 65535 and -32768
            ' becomes 32768.
            holder = CType(65536 + value, UInt16)
            Return WriteRegisterUInt(RegisterNum, holder)
        Else
            holder = CType(value, UInt16)
            Return WriteRegisterUInt(RegisterNum, holder)
        End If

    End Function
#End Region
#Region "common utility functions"
    '______________________________________________________________________________________________________________ 
    '| Transmits a message and extracts the data of the response, retrying once on failure. 
    Private Function CheckAndTransmitMessage(ByRef btAr() As Byte) As UInt32
        Dim data_ar() As Byte = Nothing
        Dim retries As Short = 1 'when the controller is being reset by another connection thread, a quick retry helps
        Dim DataAsUint As UInt32
        ' BuildModbusMessage leaves a one-element array when it rejects the command or address; in
        ' that case nothing is sent and 0 is returned.
        If UBound(btAr) = 0 Then Return 0
        ' retries starts at 1, so a first failed decode is caught, sets it to 2 and sends the
        ' frame again. The second pass decodes without a catch, so its exception reaches the
        ' caller. Success sets 5 to end the loop, so at most two frames go out. Errors from
        ' Transmit itself are not caught here and end the call at once.
        Do
            data_ar = Transmit(btAr, 5 * CharacterDelaymS) 'wait  5 characters to get 3.5
            If retries < 2 Then 'get some values and return them if all is well
                Try
                    DataAsUint = ModbusExtractData(MESSAGE_RECEIVED, data_ar)
                    retries = 5
                Catch ex As Exception
                    retries += 1
                End Try
            Else 'always throw an exception if we still have a problem
                DataAsUint = ModbusExtractData(MESSAGE_RECEIVED, data_ar) 'This may throw another exception
                retries = 5
            End If
        Loop Until retries >= 3
        Return DataAsUint
    End Function
    '______________________________________________________________________________________________________________ 
    '| Function to extract the values in a given Modbus message. 
    '| Parameters: 
    '|   SentOrReceived  0: Parses a received message. 1: Parses a sent message 
    '|   ByteAr          Array containing the message 
    '| 
    Private Function ModbusExtractData(ByRef sent_or_received As Short, ByRef ByteAr() As Byte) As UInt32
        Dim return_value As UInt32
        Dim start_index, end_index, index As Short
        Dim crc, storedCRC As UShort
        Dim data_message As String
        Dim current_byte_value As Integer
        Dim current_byte_command As Byte
        Dim DataA(65) As Single
        Dim MinBytes, NumReadBytes As Integer

        MinBytes = 6 'shortest valid return is address, addressfunct,databyte,dataByte,crc1,crc2
        ' UBound is the last index, one less than the byte count, so a value below 4 rejects
        ' replies shorter than 5 bytes, the size of an exception response.
        NumReadBytes = UBound(ByteAr) 'do a range check on this
        If NumReadBytes < 4 Then
            DataA(1) = CHARACTER_COUNT_ERROR
            Throw New Exception("No Response")
        End If

        current_byte_value = CInt(ByteAr(0))
        current_byte_command = ByteAr(1)
        data_message = current_byte_value & " " & current_byte_command & " "
        If (current_byte_command And &H80S) Then MinBytes = 5
        'some CRC checking
        If sent_or_received = MESSAGE_RECEIVED Then
            ' The CRC covers every byte except the last two. The trailing pair is stored low byte
            ' first, so the last byte is the high half. Parsing a sent message skips this and
            ' leaves both values at 0.
            crc = CalculateCRC(ByteAr, UBound(ByteAr) - 2) 'don't include CRC in the CRC calc
            storedCRC = CType(CType(1 * ByteAr(UBound(ByteAr)), UInt16) << 8 Or ByteAr(UBound(ByteAr) - 1), UInt16)
        End If
        If (sent_or_received = MESSAGE_RECEIVED) And (crc <> storedCRC) Then
            data_message = data_message & CInt(ByteAr(2)) & " "
            storedCRC = CType(CType(1 * ByteAr(3), UInt16) << 8 Or ByteAr(4), UInt16)
            data_message = data_message & storedCRC.ToString("x") & " "
            Throw New Exception("CRC ERROR")
        End If
        ' A set top bit in the function code marks an exception response: address, function Or
        ' &H80, exception code, CRC. Its address, function and code, plus the CRC in hex, become
        ' the exception message.
        If (current_byte_command And &H80S) Then 'some kind of error response
            data_message = data_message & CInt(ByteAr(2)) & " "
            storedCRC = CType(CType(1 * ByteAr(3), UInt16) << 8 Or ByteAr(4), UInt16)
            data_message = data_message & storedCRC.ToString("x") & " "
            Throw New Exception(data_message)
        End If
        Select Case current_byte_command
            Case CommandTypes.ReadMult3, CommandTypes.ReadMul4 'receive has num bytes then data, transmit has address head and num bytes to read
                If sent_or_received = MESSAGE_RECEIVED Then
                    data_message = data_message & CInt(ByteAr(2)) & " "
                    ' A read reply is address, function, byte count, data, CRC, so its last index
                    ' is 4 + byte count. Two registers give byte count 4, a 9-byte frame with last
                    ' index 8, and data at bytes 3 to 6.
                    start_index = 3
                    end_index = CType(4 + ByteAr(2), Int16)
                Else
                    ' A sent read request is 8 bytes long; indices 2 to 5 pack the register
                    ' address and the quantity.
                    start_index = 2
                    end_index = 7
                End If
                If NumReadBytes <> end_index Then
                    Throw New Exception("Character Count Error RS")
                End If
                return_value = 0
                For index = start_index To end_index - 2
                    ' Shifting left by 8 per byte packs the data big-endian; if there are more
                    ' than four bytes, the earliest ones shift out.
                    return_value = (return_value << 8) Or CUInt(ByteAr(index))
                Next
            Case CommandTypes.WriteSingle
                ' The write-single echo is 8 bytes (last index 7). Bytes 4 to 7 are packed, which
                ' are the written value followed by the two CRC bytes.
                If (NumReadBytes <> 7) Then
                    Throw New Exception("Character Count Error WS")
                End If
                return_value = 0
                For index = 4 To 7
                    return_value = (return_value << 8) Or CUInt(ByteAr(index))
                Next
            Case CommandTypes.writemult
                If sent_or_received = MESSAGE_RECEIVED Then
                    ' A write-multiple reply is address, function, register, quantity and CRC in 8
                    ' bytes. Packing indices 2 to 7 keeps only the last four: the quantity and the
                    ' CRC.
                    start_index = 2
                    end_index = 7
                Else
                    If NumReadBytes < 8 Then
                        Throw New Exception("Character Count Error WM")
                    End If
                    start_index = 7
                    ' In a sent write-multiple frame, byte 6 is the data byte count, so the last
                    ' index is 8 + that count.
                    end_index = CType(8 + ByteAr(6), Int16)
                End If
                If NumReadBytes <> end_index Then
                    Throw New Exception("Character Count Error WM2")
                End If

                return_value = 0
                For index = start_index To end_index
                    return_value = (return_value << 8) Or CUInt(ByteAr(index))
                Next
            ' Function 5, loopback and any other code fall through with a result of 0.
            Case 5
        End Select
        Return return_value
    End Function

    ''' <summary>
    ''' Stores value at idx and advances idx. BuildModbusMessage sizes the array to 101 bytes
    ''' beforehand, so frames up to that length are written straight into the caller's array.
    ''' </summary>
    Private Sub AddByte(ByVal btar() As Byte, ByRef idx As Int32, ByVal value As Byte)
        If idx > UBound(btar) Then ReDim Preserve btar(idx)
        btar(idx) = value
        idx += 1
    End Sub
    Private Function BuildModbusMessage(ByRef command_type As Byte, ByRef addres As Byte, ByRef registerr As UInt16, _
                                        ByRef Values() As UInt16, ByRef btAr() As Byte) As String
        Dim i As Integer, t As UInt16
        ' Resetting to one element first means a rejected command or address leaves a one-byte
        ' array, which CheckAndTransmitMessage treats as nothing to send.
        ReDim btAr(0)
        Select Case (command_type)
            Case CommandTypes.ReadMult3, CommandTypes.ReadMul4, CommandTypes.WriteSingle, CommandTypes.loopback, CommandTypes.writemult
            Case Else : Return "Bad COMMAND TYPE selected."
        End Select
        If addres < 0 Or addres > 247 Then
            Return "Bad ADDRESS entered."
        End If
        ReDim btAr(100)
        Dim ind As Integer = 0
        AddByte(btAr, ind, addres)
        AddByte(btAr, ind, command_type)
        ' The layout is address, function, then register high and low bytes (left out for
        ' loopback).
        If command_type <> CommandTypes.loopback Then
            AddByte(btAr, ind, CType(registerr >> 8, Byte))
            AddByte(btAr, ind, CType(registerr And &HFFS, Byte))
        End If
        ' Function 16 adds the quantity (high byte 0) and the byte count from Values.Length. Two
        ' float words give quantity 2 and count 4, a 13-byte frame including the CRC.
        If command_type = CommandTypes.writemult Then
            AddByte(btAr, ind, 0)
            AddByte(btAr, ind, CType(Values.Length, Byte))
            AddByte(btAr, ind, CType(Values.Length * 2, Byte))
        End If
        ' Each value goes high byte first. For reads, the single value is the register count, so
        ' ReadRegisterUInt sends address, 3, register, 0, 1, CRC.
        For i = 0 To UBound(Values)
            t = Values(i)
            AddByte(btAr, ind, CType(t >> 8, Byte))
            AddByte(btAr, ind, CType(t And &HFFS, Byte))
        Next
        'add on CRC
        t = CalculateCRC(btAr, (ind - 1)) 'don't include CRC in the CRC calc
        AddByte(btAr, ind, CType(t And &HFFS, Byte)) ' store LSB
        AddByte(btAr, ind, CType(t >> 8, Byte)) ' store MSB
        ' Trims the spare capacity so the array length equals the frame length, which Transmit
        ' writes in full.
        If ind > 0 Then
            ReDim Preserve btAr(ind - 1)
        End If
        Return ""
    End Function
    '______________________________________________________________________________________________________________ 
    '|    Returns the Modbus CRC-16 of the bytes 0 to ub of the message. 
    Private Function CalculateCRC(ByRef msg() As Byte, Optional ByVal ub As Int32 = -1) As UInt16
        Dim index, i As Int32
        Dim crc As System.Int32
        Dim flag As System.Int32

        ' The default of -1 covers the whole array; callers here pass the last index before the
        ' CRC.
        If (ub < 0) Then ub = UBound(msg)
        ' Standard Modbus CRC-16 with the reflected polynomial &HA001, sent low byte first. Int32
        ' arithmetic avoids sign effects on the right shifts, and the value never exceeds 16 bits.
        crc = &HFFFF 'load full CRC value
        For index = 0 To ub 'calculate CRC for all bytes
            crc = crc Xor msg(index) 'exclusive OR buffer byte into LSB of CRC value
            For i = 0 To 7 'rotate CRC value
                flag = crc And &H1S 'extract LSB to check for zero or one
                If (flag) Then
                    crc = crc >> 1 'rotate CRC right one bit
                    crc = crc Xor &HA001 'exclusive OR CRC value with Polynomial value
                Else
                    crc = crc >> 1 'rotate CRC right one bit
                End If
            Next i
        Next index

        Return CType(crc And &HFFFF, UInt16) 'convert CRC value to UInt16
    End Function
#End Region
End Class
