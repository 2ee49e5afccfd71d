Imports System.Runtime.InteropServices

<ClassInterfaceAttribute(ClassInterfaceType.AutoDual), ComVisibleAttribute(True)> Public Class clsAltera
    Const ErrModID As String = "clsAltera: "

#Region "Classes for future use"

    ''' <summary>
    ''' FAIL and NOTDONE are 0 while OK and done are 1, the same 0/1 values Load derives from the
    ''' status bits.
    ''' </summary>
    Public enum RDNSTATUS
        FAIL
        OK
    End enum

    Public enum RDDONE
        NOTDONE
        done
    End enum

#End Region

    ''' <summary>
    ''' Sends 31 clock pulses, i from 0 to 30 inclusive, on bit &amp;H40 of register 2064.
    ''' </summary>
    Public Sub Terminate()
        ' The loop  terminates with with 2 clocks on cclk after confdone goes high.  Altera pg ff-4
        Dim i As Short

        'timing here should be < 1 us.  We add in calls to microsecond PCI bus read calls
        'verified that the program takes 13 us to run on one clock per 233 MHz.  set for 30
        For i = 0 To 30
            ' High then low, so each pass leaves the clock low.
            CurHdw.SetRegBits(2064, &H40S, &H40S)
            CurHdw.SetRegBits(2064, &H40S, 0)
        Next
    End Sub

    'Read data from file and looks for creates a serial bit string for clocking into altera restricted to 16 bits at all times
    Private Sub SendData(ByRef data As Byte())
        Dim i, d As Integer
        Dim b As Short 'bit of data(d) that goes out next, lowest first
        Dim temp As Short
        Dim val(2) As Short
        Dim intwords() As Short

        Try
            'Set the systems board stuff
            temp = CurHdw.GetRegWord(2064)
            '32 bytes per page x/8 bits per char *8 bits per byte. 3 commands per bit. x 3
            ReDim intwords((UBound(data) + 1) * 8 * 3 - 1) 'handles up to 16 bit address and also writes the dir bit
            d = 0
            For i = 0 To UBound(intwords) - 2 Step 3 'i is intword array index.  d is the character array index

                ' Each triple sets the data bit (&H20), drops the clock and then raises it, so the
                ' bit is in place before the rising edge.
                If data(d) And (1 << b) Then 'the LSB is actually the one that goes into the altera first
                    intwords(i) = (temp Or &H20S)     ' -> This will set the value to "1"
                Else
                    intwords(i) = (temp And &HFFDFS)  ' -> This will set the value to "0"
                End If
                ' Each word is built from the one before it, so the other bits read from register
                ' 2064 at the start keep their values.
                temp = intwords(i) 'We already (possibly) set the data bit. Ignore what's there
                intwords(i + 1) = (temp And &HFFBFS) 'sets clock low
                temp = intwords(i + 1) 'Ignore what's there already.   There is also a msb to send high, but this lives somewhere else 
                intwords(i + 2) = (temp Or &H40S)    'sets clock high
                temp = intwords(i + 2)

                b = b + 1
                If b = 8 Then b = 0 : d = d + 1 'all eight bits sent: increments txtbuff index
            Next

            'Serialized bits ready to send.  Send bytestream:  up to 3 bytes at a time
            CurHdw.SetRegBlock(2064, intwords, 5)
            'Done.
        Catch ex As Exception
            ExceptionHandler("clsAltera:ParseData", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Returns with no action when HardwarePresent is False. With an empty FileName nothing is
    ''' sent, but the start, clock-out and status check still run.
    ''' </summary>
    Public Sub Load(ByRef FileName As String)
        Dim CardStream() As Byte = Nothing
        Dim test As String
        Try
            If HardwarePresent = False Then
                Exit Sub
            End If

            If FileName <> "" Then
                'Open and read card contents into binary array
                If System.IO.File.Exists(FileName) = False Then
                    Throw New Exception("File '" & FileName & "' does not exist.")
                Else
                    Dim starttime As Date 'for testing
                    starttime = Now
                    ReDim CardStream(My.Computer.FileSystem.GetFileInfo(FileName).Length - 1)
                    ' The file is opened for reading only and shared, so it may be read-only or
                    ' held open elsewhere.
                    Using BR As New System.IO.BinaryReader(System.IO.File.Open(FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite))
                        CardStream = BR.ReadBytes(CardStream.Length)
                        BR.Close()
                    End Using
                End If
            End If
            ' Initialize waits for the done bit to drop, SendData clocks the bits and Terminate
            ' adds the trailing clocks. An exception in Initialize lands in the Catch below and
            ' skips the other two.
            Initialize()
            If FileName <> "" Then
                SendData(CardStream)
            End If
            Terminate()

            'Syncronous takes ~ 20us for 2.1 Mb file.(but only  570 clocks on the altera side!)
            'Must read whole file at option bits location.
            'Must compensate the expectation to read this file.
            'case 1:  in EEEX program
            'Case 2:  In secondary boot from Flash.

            Dim nstatus As Short
            Dim done As Short

            'Check outputs and set ending state.
            nstatus = IIf(CurHdw.GetRegBits(2096, &H8S), 1, 0)
            done = IIf(CurHdw.GetRegBits(2096, &H4S), 1, 0)

            ' Both status bits of register 2096 must read 1, &H8 and &H4.
            If nstatus = 0 Or done = 0 Then
                Throw New Exception("Altera loading failed")
            End If

            ' These writes run only after the status check passes. If each call sets just the
            ' masked bits, the word ends as &H380 Or &H10 Or &H20 Or &H400 = &H7B0, with &H80
            ' taken low and then high.
            CurHdw.SetRegWord(2256, &H380S) 'set it all to zero for the beginning!
            CurHdw.SetRegBits(2256, &H80S, 0)              '50 mA 'sets it to a known status.   We could do it in one pass
            CurHdw.SetRegBits(2256, &H80S, &H80S)       'Places TREF2reg in low mode
            CurHdw.SetRegBits(2256, &H8S, 0) 'Clear ELG analog mux
            CurHdw.SetRegBits(2256, &H10S, &H10S)                             'clears bit 5 elg gain control
            CurHdw.SetRegBits(2256, &H20S, &H20S)     'Keep ELG quad decode to stay in the same mode (hopefully)
            CurHdw.SetRegBits(2256, &H2000S, 0)     'Clear reg 61 bit 14 (PRU3)  (might be a problem for the new quasi 95s)
            CurHdw.SetRegBits(2256, &H400S, &H400S) 'ACCH register.  Reg 71, set bit 12 (aux)
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    'This sets up the programming mode
    Public Sub Initialize()
        Dim CONFIGREG As Short

        'CMD Strategy.  Pat must code  1 byte every 3 clocks
        'low->high
        CurHdw.SetRegBits(2064, &H40S, 0)  'Must send last clock low to do the byte check.
        CurHdw.SetRegBits(2064, &H80S, 0)  'to set the input back low from altera (not that it matters
        CurHdw.SetRegBits(2064, &H80S, &H80S) 'This sets cconfig low to initiate configuration

        ' Timer counts seconds since midnight, and the loop gives up after 5 seconds.
        Dim timeout As Object = Microsoft.VisualBasic.DateAndTime.Timer
        Dim bTimeout As Boolean = False

        'NSTATUS=low
        'NOTE WE CANNOT SEND THE 1 CHARACTER, INSTEAD THE FIRST BIT WHICH IS MS !!!!!!!!!!!!!!!!!!!!

        'All of this is a crock as they only clock out 0's.   The next  state should be senddata,
        Do
            CONFIGREG = IIf(CurHdw.GetRegBits(2096, &H4S), 1, 0)
            If Microsoft.VisualBasic.DateAndTime.Timer - timeout > 5 Then bTimeout = True
        Loop While CONFIGREG And Not bTimeout
        If bTimeout Then
            Throw New Exception("Timeout initializing Altera, Done never went low")
        End If
    End Sub

End Class
