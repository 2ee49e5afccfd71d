' Drives an FT232H in MPSSE mode as an SPI master through FTD2XX_NET, and turns the status byte it
' reads back into interlock messages on the notify form. InitUSB opens the first listed device,
' then SPI_Initial resets it, switches to MPSSE, checks the bad-command echo and sets the clock
' and pins. Each transfer routine appends opcodes to the shared OutputBuffer at dwNumBytesToSend,
' between SPI_CSEnable and SPI_CSDisable, then sends them in one Write and resets the count to 0.
' ReadEECmd leaves the reply in InputBuffer(0) and GetStatusResult decodes it into the S_Stat
' flags. RunStatusLoop (blocking) or CheckStatus (one poll per call) shows those flags on
' gfrmNotify and sends the re-arm commands.
Option Explicit On

Imports System.Windows.Forms
Imports System.Text
Imports FTD2XX_NET

Module ModMain
    Private Const ErrModId As String = "ModMain"
    ''' <summary>
    ''' When set, ExceptionHandler reports through this object's UserMsgBox instead of a plain
    ''' MessageBox.
    ''' </summary>
    Public QST As Quasi97.Application

    ''' <summary>
    ''' Win32 INI helpers: the Get call copies at most nSize characters into the StringBuilder,
    ''' which needs that capacity beforehand, and falls back to lpDefault when the key is absent.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Declare Function GetPrivateProfileString Lib "Kernel32" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Counts CheckStatus calls and wraps to 0 at 20000; it numbers the log lines and sets the
    ''' button flash phase.
    ''' </summary>
    Public m_Status_Cnt As Integer = 0
    ''' <summary>
    ''' Ends RunStatusLoop after its current pass; both RunStatusLoop and CheckStatus set it back to
    ''' False.
    ''' </summary>
    Public StopWriteLoop As Boolean = False
    Public m_DoorOpened As Boolean = False
    ''' <summary>
    ''' When True, the next status pass sends the re-arm commands, then clears this flag and
    ''' m_DoorOpened.
    ''' </summary>
    Public m_ReactivateDoor As Boolean = False

    ''' <summary>
    ''' These instances are created once, when the module is first used, and the status routines
    ''' write to their controls directly.
    ''' </summary>
    Public gFrmDiag As New FrmDiagnostics
    Public gfrmUSer As New FrmUserMenu
    Public gfrmNotify As New FormNotify
    Public Const EnablePolling As Boolean = True
    '' Status Monitor
    Public DevMain As FTDI
    Private Const SPIDATALENGTH As Byte = 11
    Private MemSize As Integer = 16
    ''' <summary>
    ''' The random-address routines clock only the top three bits of these opcodes, so READ goes out
    ''' as 110 and WRITE as 101.
    ''' </summary>
    Private Const READ As Byte = &HC0
    Private Const WRITE As Byte = &HA0
    Private Const WREN As Byte = &H98
    Private Const ERAL As Byte = &H90
    Private Const AA_ECHO_CMD_1 As Byte = &HAA
    Private Const AB_ECHO_CMD_2 As Byte = &HAB
    Private Const BAD_COMMAND_RESPONSE As Byte = &HFA
    ''' <summary>
    ''' Bit-mode opcodes take one length byte equal to the bit count minus one, so 7 means 8 bits.
    ''' Byte-mode opcodes take two length bytes, low byte first, equal to the byte count minus one.
    ''' </summary>
    Private Const MSB_RISING_EDGE_CLOCK_BYTE_OUT As Byte = &H10
    Private Const MSB_FALLING_EDGE_CLOCK_BYTE_OUT As Byte = &H11
    Private Const MSB_RISING_EDGE_CLOCK_BIT_OUT As Byte = &H12
    Private Const MSB_FALLING_EDGE_CLOCK_BIT_OUT As Byte = &H13
    Private Const MSB_RISING_EDGE_CLOCK_BYTE_IN As Byte = &H20
    Private Const MSB_RISING_EDGE_CLOCK_BIT_IN As Byte = &H22
    Private Const MSB_FALLING_EDGE_CLOCK_BYTE_IN As Byte = &H24
    Private Const MSB_FALLING_EDGE_CLOCK_BIT_IN As Byte = &H26
    ''' <summary>
    ''' Clocks bits out and captures bits in on the same clocks, so every use puts a reply byte in
    ''' the receive buffer.
    ''' </summary>
    Private Const MSB_FALLING_EDGE_CLOCK_BIT__RISING_EDGE_CLOCK_BIT_OUT As Byte = &H33

    ''' <summary>
    ''' With the 60 MHz master clock, SK = 60 MHz / ((1 + divisor) × 2); 0x1D = 29 gives 60 / (30 ×
    ''' 2) = 1 MHz.
    ''' </summary>
    Private dwClockDivisor As UInt32 = &H1D
    Private MemAddress As Integer = 0
    ''' <summary>
    ''' MemSize is read once, when the module initialises, so these arrays have indices 0..16 (17
    ''' elements).
    ''' </summary>
    Public DataOutBuffer(MemSize) As Integer
    Public DataInBuffer(MemSize) As Integer

    ''' <summary>
    ''' Has 513 cells. The longest sequence built here is 47 bytes, in SPI_WriteByte2RandomAddr: 18
    ''' for CS enable, 3 opcode, 3 address, 3 byte-out header, 2 data and 18 for CS disable.
    ''' </summary>
    Public OutputBuffer(512) As Byte    ' Buffer to hold MPSSE commands 

    Public InputBuffer(512) As Byte     ' Buffer to hold 'n' bytes of data from the 'Rx' buffer of the device
    Public FT_STATUS As FTDI.FT_STATUS    ' Status indicating success or failure of Device access
    Public dwNumBytesToSend As UInt32 = 0    ' Number of bytes present in the MPSSE command buffer
    Public dwNumBytesSent As UInt32 = 0      ' Number of bytes sent to the device
    Public dwNumBytesRead As UInt32 = 0      ' Number of bytes read from the device
    Public dwNumInputBuffer As UInt32 = 0    ' Number of bytes available in the receive buffer of the device

    Public ByteDataRead As Byte
    Private i As Integer = 0
    ''' <summary>
    ''' Every GetStatusResult call rewrites the S_Stat*Active flags. The S_Stat*Actived flags are
    ''' not touched by decoding, but the interlock checks OR them in, so a True value there keeps a
    ''' state asserted whatever the latest byte says.
    ''' </summary>
    Public S_Stat1Active As Boolean
    Public S_Stat2Active As Boolean
    Public S_Stat3Active As Boolean
    Public S_Stat4Active As Boolean
    Public S_Stat1LActive As Boolean
    Public S_Stat2LActive As Boolean
    Public S_Stat3LActive As Boolean
    Public S_Stat1Actived As Boolean
    Public S_Stat2Actived As Boolean
    Public S_Stat3Actived As Boolean
    Public S_Stat4Actived As Boolean
    Public S_Stat1LActived As Boolean
    Public S_Stat2LActived As Boolean
    Public S_Stat3LActived As Boolean
    ''' <summary>
    ''' Only WriteEECmd updates this. CheckStatus passes it to ReadEECmd, so each poll re-sends the
    ''' last command, and it compares it with 0x20.
    ''' </summary>
    Public M_lastwritten As Byte = 0
    ''' <summary>
    ''' Holds "1" after focusing for an open door, "2" after focusing for a cleared interlock, and
    ''' "" after re-arm. It is module-level, so it persists across CheckStatus calls and Focus is
    ''' called only when the state changes.
    ''' </summary>
    Public m_WhoHasFocus As String = ""

    ''' <summary>
    ''' Builds "[FuncName] message" followed by the stack trace, and uses ErrSource as the dialog
    ''' title.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        If QST IsNot Nothing Then
            QST.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, ErrSource, MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Closes any earlier handle before creating a new one. It opens entry 0 by serial number,
    ''' purges, runs SPI_Initial and purges again. The value returned reflects only SPI_Initial, not
    ''' the open, list or purge statuses.
    ''' </summary>
    Public Function InitUSB() As Boolean
        Dim ftdiDeviceCount As UInt32 = 0
        Dim ftStatus As Boolean
        Dim ISInitialized As Boolean = True
        Dim ReturnValue As FTDI.FT_STATUS
        Dim ftdiDeviceInfoList As FTDI.FT_DEVICE_INFO_NODE() ' array to hold device info
        Dim delay As UInt32 = 0
        Dim poll As UInt32 = 0
        Dim data As Byte() = New Byte(15) {}
        If DevMain Is Nothing Then
            DevMain = New FTDI
        Else
            ReturnValue = DevMain.Close
            DevMain = New FTDI
        End If
        ReturnValue = DevMain.GetNumberOfDevices(ftdiDeviceCount)
        If ftdiDeviceCount = 0 Then
            ' No device was found and ftStatus still holds its default, so the function returns
            ' False without opening anything.
            InitUSB = ftStatus
        Else
            If ReturnValue = FTDI.FT_STATUS.FT_OK Then
                ' ReDim takes an upper bound, so the list gets count + 1 entries; entry 0 is the
                ' one opened below.
                ReDim ftdiDeviceInfoList(ftdiDeviceCount)
            End If
            ReturnValue = DevMain.GetDeviceList(ftdiDeviceInfoList)
            ReturnValue = DevMain.OpenBySerialNumber(ftdiDeviceInfoList(0).SerialNumber)
            ftStatus = DevMain.IsOpen
            ReturnValue = DevMain.Purge(3)  'MFC Only supports Purge (TX and RX) 
            ftStatus = SPI_Initial(DevMain)
            If ftStatus = False Then
                ISInitialized = False
            End If
            ' Discards anything left over from the synchronisation exchange before the first
            ' status read.
            ReturnValue = DevMain.Purge(3)  'MFC Only supports Purge (TX and RX) 
            Return ISInitialized
        End If

    End Function

    ''' <summary>
    ''' Appends the set-low-byte command 0x80 with value 0x08 and direction 0x0B (ADBUS0, 1 and 3 as
    ''' outputs), which drives ADBUS3 high and clock and data low. Six repetitions make 18 bytes per
    ''' call and hold the level for six command times. It only appends; the caller sends and resets
    ''' the count.
    ''' </summary>
    Public Sub SPI_CSEnable()
        For i As Integer = 0 To 5
            OutputBuffer(dwNumBytesToSend) = &H80
            dwNumBytesToSend += 1 
            OutputBuffer(dwNumBytesToSend) = &H8
            dwNumBytesToSend += 1 
            OutputBuffer(dwNumBytesToSend) = &HB
            dwNumBytesToSend += 1 
        Next
    End Sub
    ''' <summary>
    ''' Same 18-byte pattern with value 0x00, so every output pin goes low; SPI_Initial sets this
    ''' same idle level.
    ''' </summary>
    Public Sub SPI_CSDisable()
        For i As Integer = 0 To 5
            OutputBuffer(dwNumBytesToSend) = &H80
            dwNumBytesToSend += 1 
            OutputBuffer(dwNumBytesToSend) = &H0
            dwNumBytesToSend += 1 
            OutputBuffer(dwNumBytesToSend) = &HB
            dwNumBytesToSend += 1 
        Next
    End Sub
    ''' <summary>
    ''' Clocks the 8 command bits out MSB first on the falling edge, with CS high around them, as
    ''' one 39-byte Write. M_lastwritten is recorded before the Write, so it changes even if the
    ''' Write fails. Returns the Write status.
    ''' </summary>
    Public Function WriteEECmd(ByVal Dev As FTDI, ByVal command As Byte) As FTDI.FT_STATUS
        dwNumBytesSent = 0
        SPI_CSEnable()
        OutputBuffer(dwNumBytesToSend) = MSB_FALLING_EDGE_CLOCK_BIT_OUT
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = &H7
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = command
        M_lastwritten = command
        dwNumBytesToSend += 1
        SPI_CSDisable()
        FT_STATUS = Dev.Write(OutputBuffer, dwNumBytesToSend, dwNumBytesSent)
        dwNumBytesToSend = 0   ' Clear output buffer
        Return FT_STATUS
    End Function
    ''' <summary>
    ''' Uses the same framing as WriteEECmd, but opcode 0x33 captures 8 bits while the command
    ''' clocks out, so the device returns one byte at InputBuffer(0). If several bytes are pending,
    ''' all of them are read and InputBuffer(0) holds the earliest. Returns the Read status;
    ''' M_lastwritten is not updated here.
    ''' </summary>
    Public Function ReadEECmd(ByVal Dev As FTDI, ByVal command As Byte) As FTDI.FT_STATUS
        dwNumBytesSent = 0
        SPI_CSEnable()
        OutputBuffer(dwNumBytesToSend) = MSB_FALLING_EDGE_CLOCK_BIT__RISING_EDGE_CLOCK_BIT_OUT
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = &H7
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = command
        dwNumBytesToSend += 1
        SPI_CSDisable()
        FT_STATUS = Dev.Write(OutputBuffer, dwNumBytesToSend, dwNumBytesSent)
        dwNumBytesToSend = 0   ' Clear output buffer
        FT_STATUS = Dev.GetRxBytesAvailable(dwNumInputBuffer)
        ' When nothing is pending yet, waits (up to the read timeout) for the status byte.
        If dwNumInputBuffer = 0 Then dwNumInputBuffer = 1
        FT_STATUS = Dev.Read(InputBuffer, dwNumInputBuffer, dwNumBytesRead)
        Return FT_STATUS
    End Function
    ''' <summary>
    ''' Resets the chip, drains stale input, sets driver options, enters MPSSE, checks both echo
    ''' commands, then programs the clock, pin directions and loopback. It returns False with a
    ''' message box at the first failed check, otherwise True.
    ''' </summary>
    Public Function SPI_Initial(ByVal Dev As FTDI) As Boolean
        Dim bSuccess As Boolean = False
        FT_STATUS = Dev.ResetDevice()
        FT_STATUS = Dev.GetRxBytesAvailable(dwNumInputBuffer)
        ' Drains bytes received before the reset, so the echo scan below sees only the reply to
        ' 0xAA.
        If (FT_STATUS = FTDI.FT_STATUS.FT_OK And dwNumInputBuffer > 0) Then
            FT_STATUS = Dev.Read(InputBuffer, dwNumInputBuffer, dwNumBytesRead)
        End If
        FT_STATUS = Dev.InTransferSize(65635)
        FT_STATUS = Dev.SetCharacters(&H0, False, &H0, False)
        ' Timeouts are in milliseconds, so a Read that is short of bytes blocks for up to 3 s;
        ' latency 1 ms makes the chip hand over small replies quickly.
        FT_STATUS = Dev.SetTimeouts(3000, 3000)
        FT_STATUS = Dev.SetLatency(1)
        ' Mode 0 resets the bit mode and mode 2 selects MPSSE. Each call overwrites FT_STATUS, so
        ' the check below sees only the result of enabling MPSSE.
        FT_STATUS = Dev.SetBitMode(&H0, 0) 'SPI_RESET
        FT_STATUS = Dev.SetBitMode(&H0, &H2) 'SPI_ENABLE

        If (FT_STATUS <> FTDI.FT_STATUS.FT_OK) Then
            MsgBox("Failed to Initialize MPSSE Mode on FT232H Device")
            Return False
        End If
        DelaymS(50)
        'Configuring SPI controller on FT232H
        'Execute Synchronizing Command
        'Synchronize the MPSSE interface by sending bad command AA to the MPSSE. 
        'An error response should be returned so bad command can be detected.
        'The second byte returned should be FA followed by the actual bad command.
        'This indicates MPSSE interface is synchronized with the PC. 
        'An command 170 is sent to the MPE and check the respons.
        'It should be FA then AA (250 and 170 in decimal)

        dwNumBytesToSend = 0
        OutputBuffer(dwNumBytesToSend) = AA_ECHO_CMD_1
        dwNumBytesToSend += 1
        FT_STATUS = Dev.Write(OutputBuffer, dwNumBytesToSend, dwNumBytesSent)
        DelaymS(50)
        dwNumBytesToSend = 0   ' Clear output buffer
        ' Polls up to 500 times with no delay, stopping as soon as bytes arrive or a status call
        ' fails.
        Dim tries As Integer = 0
        Do
            FT_STATUS = Dev.GetRxBytesAvailable(dwNumInputBuffer)
            tries += 1
        Loop While (dwNumInputBuffer = 0 And FT_STATUS = FTDI.FT_STATUS.FT_OK And tries < 500)

        bSuccess = False
        FT_STATUS = Dev.Read(InputBuffer, dwNumInputBuffer, dwNumBytesRead)
        ' Looks for 0xFA immediately followed by the echoed opcode anywhere in the bytes read.
        For dwCount As UInt32 = 0 To dwNumBytesRead - 1
            If (InputBuffer(dwCount) = BAD_COMMAND_RESPONSE And InputBuffer(dwCount + 1) = AA_ECHO_CMD_1) Then
                bSuccess = True
                Exit For
            End If
        Next
        If (bSuccess = False) Then
            MsgBox("Failed to synchronize MPSSE with command '0xAA'")
            Return False

        End If
        'Check the second synchronization byte, send bad command AB
        dwNumBytesToSend = 0
        OutputBuffer(dwNumBytesToSend) = AB_ECHO_CMD_2
        dwNumBytesToSend += 1
        FT_STATUS = Dev.Write(OutputBuffer, dwNumBytesToSend, dwNumBytesSent)
        DelaymS(50)
        dwNumBytesToSend = 0   ' Clear output buffer
        tries = 0
        Do
            FT_STATUS = Dev.GetRxBytesAvailable(dwNumInputBuffer)
            tries += 1
        Loop While (dwNumInputBuffer = 0 And FT_STATUS = FTDI.FT_STATUS.FT_OK And tries < 500)
        bSuccess = False
        FT_STATUS = Dev.Read(InputBuffer, dwNumInputBuffer, dwNumBytesRead)
        For dwCount As UInt32 = 0 To dwNumBytesRead - 1
            If (InputBuffer(dwCount) = BAD_COMMAND_RESPONSE And InputBuffer(dwCount + 1) = AB_ECHO_CMD_2) Then
                bSuccess = True
                Exit For
            End If
        Next
        If (bSuccess = False) Then
            MsgBox("Failed to synchronize MPSSE with command '0xAB'")
            Return False
        End If
        '''End send bad command to MPSSE and get error response back

        ' End Check the second synchronization byte, send bad command AB


        'Send others commands to MPSSE to configure the SPI interface
        '//disable divide by 5 to allow 60MHz master clock
        dwNumBytesToSend = 0
        OutputBuffer(dwNumBytesToSend) = &H8A
        dwNumBytesToSend += 1
        '//ensure adaptive clock disabled
        OutputBuffer(dwNumBytesToSend) = &H97
        dwNumBytesToSend += 1
        '//disable 3 phase data clocking
        OutputBuffer(dwNumBytesToSend) = &H8D
        dwNumBytesToSend += 1
        FT_STATUS = Dev.Write(OutputBuffer, dwNumBytesToSend, dwNumBytesSent)

        '// ADBUS set as outputs. All pins ready when MPSSE activated. Chip select high (deselected), SCK low.
        dwNumBytesToSend = 0
        'Set ADBUS line command, initial value and direction
        OutputBuffer(dwNumBytesToSend) = &H80
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = &H0
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = &HB
        dwNumBytesToSend += 1

        '//set SK CLK divisor
        OutputBuffer(dwNumBytesToSend) = &H86
        dwNumBytesToSend += 1
        '//low byte of divisor
        OutputBuffer(dwNumBytesToSend) = (dwClockDivisor And &HFF)
        dwNumBytesToSend += 1
        '//high byte of divisor
        OutputBuffer(dwNumBytesToSend) = (dwClockDivisor >> 8)
        dwNumBytesToSend += 1
        FT_STATUS = Dev.Write(OutputBuffer, dwNumBytesToSend, dwNumBytesSent)
        dwNumBytesToSend = 0   ' Clear output buffer
        '----------------------------------------------------------------
        ' TURN OFF LOOP BACK
        '\----------------------------------------------------------------
        DelaymS(50)
        ' Send Loop back off command
        OutputBuffer(dwNumBytesToSend) = &H85 'LOOP BACK OFF Described on page 10, section 1.2.9 of AN_108_Command_Processor_for_MPSSE_and_MCU_Host_Bus_Emulation_Modes.pdf
        dwNumBytesToSend += 1
        FT_STATUS = Dev.Write(OutputBuffer, dwNumBytesToSend, dwNumBytesSent)
        dwNumBytesToSend = 0   ' Clear output buffer
        DelaymS(50)
        Return True
    End Function
    ''' <summary>
    ''' Sends three bits of WRITE (101), then 8 address bits, then bdata as two bytes MSB first. For
    ''' example, 0x4321 goes out as 0x43 then 0x21. Returns True only when the single Write
    ''' succeeds.
    ''' </summary>
    Public Function SPI_WriteByte2RandomAddr(ByVal Dev As FTDI, ByVal address As Integer, ByVal bdata As Integer) As Boolean
        dwNumBytesSent = 0
        SPI_CSEnable()

        OutputBuffer(dwNumBytesToSend) = MSB_FALLING_EDGE_CLOCK_BIT_OUT
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = 2
        dwNumBytesToSend += 1
        'SPI_TransferSize
        OutputBuffer(dwNumBytesToSend) = WRITE
        dwNumBytesToSend += 1

        OutputBuffer(dwNumBytesToSend) = MSB_FALLING_EDGE_CLOCK_BIT_OUT
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = &H7
        dwNumBytesToSend += 1
        'SPI_TransferSize
        OutputBuffer(dwNumBytesToSend) = address 'value to send
        dwNumBytesToSend += 1
        'SPI_BurstData
        OutputBuffer(dwNumBytesToSend) = MSB_FALLING_EDGE_CLOCK_BYTE_OUT
        dwNumBytesToSend += 1
        ' The byte count is low 0x01 and high 0x00, which means 1 + 1 = 2 bytes.
        OutputBuffer(dwNumBytesToSend) = &H1
        dwNumBytesToSend += 1
        'SPI_TransferSize
        OutputBuffer(dwNumBytesToSend) = &H0
        dwNumBytesToSend += 1
        'SPI_BurstData
        OutputBuffer(dwNumBytesToSend) = bdata >> 8
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = bdata And &HFF
        dwNumBytesToSend += 1

        SPI_CSDisable()

        FT_STATUS = Dev.Write(OutputBuffer, dwNumBytesToSend, dwNumBytesSent)
        dwNumBytesToSend = 0   ' Clear output buffer
        If FT_STATUS = FTDI.FT_STATUS.FT_OK Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sends three bits of READ (110), adds 8 address bits unless address is -1, then clocks 8 bits
    ''' in on the rising edge into InputBuffer(0). That is 44 command bytes with an address and 41
    ''' without. Returns True when the final Read succeeds.
    ''' </summary>
    Public Function SPI_ReadByteRandomAddr(ByVal Dev As FTDI, ByVal bdata As Integer, Optional ByVal address As Integer = -1) As Boolean
        dwNumBytesSent = 0
        SPI_CSEnable()

        OutputBuffer(dwNumBytesToSend) = MSB_FALLING_EDGE_CLOCK_BIT_OUT
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = &H2
        dwNumBytesToSend += 1
        'SPI_TransferSize
        OutputBuffer(dwNumBytesToSend) = READ
        dwNumBytesToSend += 1

        If (address <> -1) Then
            OutputBuffer(dwNumBytesToSend) = MSB_FALLING_EDGE_CLOCK_BIT_OUT
            dwNumBytesToSend += 1
            OutputBuffer(dwNumBytesToSend) = &H7
            dwNumBytesToSend += 1
            'SPI_BurstData
            OutputBuffer(dwNumBytesToSend) = address 'value to send
            dwNumBytesToSend += 1

        End If


        OutputBuffer(dwNumBytesToSend) = MSB_RISING_EDGE_CLOCK_BIT_IN
        dwNumBytesToSend += 1
        OutputBuffer(dwNumBytesToSend) = &H7
        dwNumBytesToSend += 1

        SPI_CSDisable()
        FT_STATUS = Dev.Write(OutputBuffer, dwNumBytesToSend, dwNumBytesSent)
        dwNumBytesToSend = 0   ' Clear output buffer
        FT_STATUS = DevMain.GetRxBytesAvailable(dwNumInputBuffer)
        FT_STATUS = Dev.Read(InputBuffer, dwNumInputBuffer, dwNumBytesRead)

        If FT_STATUS = FTDI.FT_STATUS.FT_OK Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Busy-waits until Delayms milliseconds of timestamp ticks (per Stopwatch.Frequency) have passed;
    ''' for example, DelaymS(50) spins for 50 ms. No window messages are pumped while it spins.
    ''' </summary>
    Public Sub DelaymS(ByVal Delayms As Double)
        Dim time As Double
        Dim srwStart As Stopwatch
        Dim conv As Single
        Dim setup As Double

        srwStart = Stopwatch.StartNew()
        ' For example, a Frequency of 10,000,000 gives conv = 10000, so DelaymS(20) spins until
        ' 200,000 ticks have elapsed.
        conv = Stopwatch.Frequency / 1000  'ticks every millisecond

        setup = System.Diagnostics.Stopwatch.GetTimestamp
        Do
            time = System.Diagnostics.Stopwatch.GetTimestamp - setup
        Loop Until time >= (Delayms * conv)
    End Sub
    ''' <summary>
    ''' Maps bits 0–6 to names, lowest bit first, each followed by ", "; bit 7 is ignored. For
    ''' example, 0x18 sets bits 3 and 4, returns "S2_L, S2, ", sets S_Stat2LActive and S_Stat2Active
    ''' and clears the other five. A 0 returns "" and clears all seven flags.
    ''' </summary>
    Public Function GetStatusResult(ByVal m_StatusByte As Integer) As String
        Dim tmpRetStr As String
        tmpRetStr = ""
        If ((m_StatusByte And &H1) <> 0) Then
            tmpRetStr = tmpRetStr + "S4, "
            S_Stat4Active = True
        Else
            S_Stat4Active = False
        End If
        If ((m_StatusByte And &H2) <> 0) Then
            tmpRetStr = tmpRetStr + "S3_L, "
            S_Stat3LActive = True
        Else
            S_Stat3LActive = False
        End If
        If ((m_StatusByte And &H4) <> 0) Then
            tmpRetStr = tmpRetStr + "S3, "
            S_Stat3Active = True
        Else
            S_Stat3Active = False
        End If
        If ((m_StatusByte And &H8) <> 0) Then
            tmpRetStr = tmpRetStr + "S2_L, "
            S_Stat2LActive = True
        Else
            S_Stat2LActive = False
        End If
        If ((m_StatusByte And &H10) <> 0) Then
            tmpRetStr = tmpRetStr + "S2, "
            S_Stat2Active = True
        Else
            S_Stat2Active = False
        End If
        If ((m_StatusByte And &H20) <> 0) Then
            tmpRetStr = tmpRetStr + "S1_L, "
            S_Stat1LActive = True
        Else
            S_Stat1LActive = False
        End If

        If ((m_StatusByte And &H40) <> 0) Then
            tmpRetStr = tmpRetStr + "S1, "
            S_Stat1Active = True
        Else
            S_Stat1Active = False
        End If
        Return tmpRetStr
    End Function
    ''' <summary>
    ''' Blocks the caller, pumping messages with DoEvents twice per pass and pausing 20 ms, until
    ''' StopWriteLoop is set. The result of InitUSB is not checked.
    ''' </summary>
    Public Sub RunStatusLoop()
        Dim bWriteStatusLoop As Boolean = False
        Dim tmpString As String
        Dim loopcount As Integer
        Dim lastwritten As Byte
        Dim lastread As String = ""
        InitUSB()
        loopcount = 0
        tmpString = ""
        Dim c1 As Color = gfrmNotify.BtnDoor.ForeColor
        ''TURN THE INTERRUPT ON
        WriteEECmd(DevMain, &H0)
        If (WriteEECmd(DevMain, &H0) = FTDI.FT_STATUS.FT_OK) Then
            gFrmDiag.ListBxRslt.Items.Insert(0, "Wrote &H0 Successfully")
        Else
            gFrmDiag.ListBxRslt.Items.Insert(0, "Write &H0 Failed")
        End If

        Do
            loopcount += 1
            Application.DoEvents()
            ' lastwritten is never assigned in this routine, so every read here clocks out 0x00
            ' while it captures the status byte.
            ReadEECmd(DevMain, lastwritten)
            tmpString = GetStatusResult(InputBuffer(0))

            If (tmpString = "") Then

                gFrmDiag.ListBxRslt.Items.Insert(0, "Nothing Read")
            End If
            ' There are three states: no Stat2 flag at all hides the form; latched plus live means
            ' the door is open; latched alone means cleared and ready to re-arm.
            If (S_Stat2LActive = False And S_Stat2LActived = False And S_Stat2Active = False And S_Stat2Actived = False) Then
                gfrmNotify.Hide()

            ElseIf ((S_Stat2LActive = True Or S_Stat2LActived = True) And (S_Stat2Active = True Or S_Stat2Actived = True)) Then
                gfrmNotify.Show()
                ' lastread makes Focus run only on the first pass of each state, not every 20 ms.
                If (lastread <> "1") Then
                    gfrmNotify.Focus()
                    lastread = "1"
                End If
                m_DoorOpened = True
                gfrmNotify.BtnDoor.Enabled = False
                gfrmNotify.LblWattDisplay1.Text = "Interlock Detected"
                gfrmNotify.LblWattDisplay1.ForeColor = Color.Red
                gfrmNotify.LblWattDisplay2.Text = "Door Open"
                gfrmNotify.LblWattDisplay2.ForeColor = Color.Red
                gfrmNotify.BtnDoor.Text = "Close The Door to Continue"
                ' Ten passes make one flash cycle, with the original colour at multiples of 10 and
                ' red at 5. At 20 ms or more per pass, a cycle lasts at least 200 ms.
                If (loopcount Mod 10 = 0) Then gfrmNotify.BtnDoor.ForeColor = c1
                If (loopcount Mod 10 = 5) Then gfrmNotify.BtnDoor.ForeColor = Color.Red

            ElseIf (S_Stat2LActive = True Or S_Stat2LActived = True) Then
                If (lastread <> "2") Then
                    gfrmNotify.Focus()
                    lastread = "2"
                End If
                gfrmNotify.BtnDoor.Enabled = True
                gfrmNotify.LblWattDisplay1.Text = "Interlock Cleared"
                gfrmNotify.LblWattDisplay1.ForeColor = Color.Green
                gfrmNotify.LblWattDisplay2.Text = "OK to Continue"
                gfrmNotify.LblWattDisplay2.ForeColor = Color.Green
                gfrmNotify.BtnDoor.Text = "Press to Re-Activate"
                gfrmNotify.BtnDoor.ForeColor = Color.Blue
            End If
            ' Re-arm sends 0x02, a read, then 0x02 again. S_Stat2LActive is cleared here, but the
            ' next decode overwrites it from the device byte anyway.
            If m_ReactivateDoor Then
                WriteEECmd(DevMain, &H2)
                ReadEECmd(DevMain, lastwritten)
                WriteEECmd(DevMain, &H2)
                gfrmNotify.Hide()
                S_Stat2LActive = False
                m_DoorOpened = False
                m_ReactivateDoor = False
            End If
            Application.DoEvents()
            DelaymS(20)
            ' 20000 is a multiple of 10, so wrapping keeps the counter bounded without breaking
            ' the flash phase.
            If (loopcount = 20000) Then loopcount = 0

        Loop Until StopWriteLoop = True
        ' Resets the stop request so a later call runs again.
        StopWriteLoop = False

    End Sub
    ''' <summary>
    ''' Performs one status poll per call, with no loop or delay. It keeps its counter and focus
    ''' marker in module fields, so repeated calls behave like passes of RunStatusLoop.
    ''' </summary>
    Public Function CheckStatus() As Boolean
        Dim m_KnownError As Boolean = False

        Dim tmpString, lastread As String
        lastread = ""
        tmpString = ""
        m_Status_Cnt += 1
        Application.DoEvents()
        ReadEECmd(DevMain, M_lastwritten)
        tmpString = GetStatusResult(InputBuffer(0))


        If (tmpString = "") Then
            gFrmDiag.ListBxRslt.Items.Insert(0, m_Status_Cnt & ": Nothing Read")
        End If
        If (S_Stat2LActive = False And S_Stat2LActived = False And S_Stat2Active = False And S_Stat2Actived = False) Then
            ' When idle, it sends 0x22 then 0x20, each followed by a read. Afterwards
            ' M_lastwritten is 0x20, so later idle polls skip this until another command is
            ' written.
            If M_lastwritten <> &H20 Then
                WriteEECmd(DevMain, &H22)
                ReadEECmd(DevMain, M_lastwritten)
                WriteEECmd(DevMain, &H20)
                ReadEECmd(DevMain, M_lastwritten)

            End If
            gfrmNotify.Hide()

        ElseIf ((S_Stat2LActive = True Or S_Stat2LActived = True) And (S_Stat2Active = True Or S_Stat2Actived = True)) Then
            gFrmDiag.ListBxRslt.Items.Insert(0, m_Status_Cnt & ": " & tmpString.ToString & "_ Interlock Detected")
            gfrmNotify.Show()

            If (m_WhoHasFocus <> "1") Then
                gfrmNotify.Focus()
                m_WhoHasFocus = "1"
            End If
            m_DoorOpened = True

            gfrmNotify.BtnDoor.Enabled = False
            gfrmNotify.LblWattDisplay1.Text = "Interlock Detected"
            gfrmNotify.LblWattDisplay1.ForeColor = Color.Red
            gfrmNotify.LblWattDisplay2.Text = "Door Open"
            gfrmNotify.LblWattDisplay2.ForeColor = Color.Red
            gfrmNotify.BtnDoor.Text = "Close The Door to Continue"
            ' The colour alternates on every call: black on even counts and red on odd ones.
            If (m_Status_Cnt Mod 2 = 0) Then gfrmNotify.BtnDoor.ForeColor = Color.Black
            If (m_Status_Cnt Mod 2 = 1) Then gfrmNotify.BtnDoor.ForeColor = Color.Red

        ElseIf (S_Stat2LActive = True Or S_Stat2LActived = True) Then
            gFrmDiag.ListBxRslt.Items.Insert(0, m_Status_Cnt & ": " & tmpString.ToString & "_ Interlock Cleared")
            ' CanFocus is False while the form is hidden or disabled, so Show runs only when the
            ' form cannot already take focus.
            If gfrmNotify.CanFocus = False Then
                gfrmNotify.Show()
            End If

            If (m_WhoHasFocus <> "2") Then
                gfrmNotify.Focus()
                m_WhoHasFocus = "2"
            End If

            gfrmNotify.BtnDoor.Enabled = True
            gfrmNotify.LblWattDisplay1.Text = "Interlock Cleared"
            gfrmNotify.LblWattDisplay1.ForeColor = Color.Green
            gfrmNotify.LblWattDisplay2.Text = "OK to Continue"
            gfrmNotify.LblWattDisplay2.ForeColor = Color.Green
            gfrmNotify.BtnDoor.Text = "Press to Re-Activate"
            gfrmNotify.BtnDoor.ForeColor = Color.Blue
        End If
        ' Re-arm uses the same 0x22/0x20 sequence as the idle path and clears m_WhoHasFocus, so
        ' the next state change takes focus again.
        If m_ReactivateDoor Then
            WriteEECmd(DevMain, &H22)
            ReadEECmd(DevMain, M_lastwritten)
            WriteEECmd(DevMain, &H20)
            ReadEECmd(DevMain, M_lastwritten)
            gfrmNotify.Hide()
            S_Stat2LActive = False
            m_DoorOpened = False
            m_ReactivateDoor = False
            m_WhoHasFocus = ""

        End If


        Application.DoEvents()

        If (m_Status_Cnt = 20000) Then m_Status_Cnt = 0


        ' Clears any pending stop request for RunStatusLoop.
        StopWriteLoop = False

    End Function
End Module
