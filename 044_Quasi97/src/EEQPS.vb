''' <summary>
''' Moves the character image table between a serial EEPROM and memory by bit-banging a hardware
''' register: each data bit becomes a pair of register words, one with the data bit on bit &amp;H10
''' and one that also raises the clock on bit &amp;H1000. EESend builds a command, address and
''' character stream per table row with EESetByte and writes it block by block. EEReceive sends one
''' read command, clocks in samples, and decodes them with EEGetByte. Both save and turn off
''' CurHdw.SensorsEnabled for the transfer and restore it afterwards. Chip select polarity flips
''' when NewMotherBoardDetected is set: on new boards CSMask set selects the chip, on older boards
''' clearing it does.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> <System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> Public Class EEQPS
    Inherits EEPROM

    Private Const ErrModID As String = "EEQPS: "

    Public Sub New()

    End Sub

    '*************************************************************************************************************
    'Procedure:             EESend
    '
    '
    'Overview:              Write the image table to the EEPROM
    '
    'Inputs:                Boolean to skip CRC calc
    '
    '
    'Outputs:               none
    '
    '
    'Called by:             Other classes any Level
    '                       EE access form
    '
    '*************************************************************************************************************
    Public Overrides Sub EESend(Optional ByVal skipCRC As Boolean = False)
        Dim i As Short
        Dim k As Short
        Dim MemStartAddr_1stChar As Byte
        Dim DataBuffer(159) As Short
        Dim ControlWord(15) As Short
        Dim SensorsEnabledState As Boolean
        Dim ctrlIDX As UShort

        Dim currData As Short

        CheckforDBNull()

        ' When the image is file-backed, the table is saved to file and no hardware is touched.
        If EEReadFromFile = True Then
            EEWrite_ToFile()
            Exit Sub
        End If


        If CurHdw.Present Then
            Try
                ' Raise Event 
                Raise_Event(evBeginSend)

                ' The sensor state is saved so the Finally block can restore it even if the
                ' transfer throws.
                SensorsEnabledState = CurHdw.SensorsEnabled

                CurHdw.SensorsEnabled = False

                ' The CRC is refreshed into the table before the rows are serialized, so the
                ' written image carries it.
                If skipCRC = False Then
                    EESetCRC()
                End If

                gStatus.Message = "Writing " & iD

                If NewMotherBoardDetected Then
                    CurHdw.SetRegBits(Address, CSMask, 0)
                Else
                    CurHdw.SetRegBits(Address, CSMask, CSMask)
                End If

                ' The clock line (bit &H1000) starts low so the first generated word gives a clean
                ' rising edge.
                CurHdw.SetRegBits(Address, &H1000, 0)

                MemStartAddr_1stChar = MemStartAddr

                ''Read from image table and create control and data buffers
                Dim endidx As Short = EEImg.Upperbound(1)
                For i = 0 To endidx
                    ctrlIDX = 0
                    If NewMotherBoardDetected Then
                        CurHdw.SetRegBits(Address, CSMask, CSMask)
                    Else
                        CurHdw.SetRegBits(Address, CSMask, 0)
                    End If
                    ' The live register word is the base for every generated word, so bits other
                    ' than data and clock keep their current values.
                    currData = CurHdw.GetRegWord(Address)
                    ' Each row is preceded by its own select, send, deselect cycle carrying
                    ' command byte 6 as a 16-word control burst.
                    EESetByte(6, ControlWord, ctrlIDX, currData)
                    CurHdw.SetRegBlock(Address, ControlWord, 0.5F)
                    CurHdw.SetRegBits(Address, &H1000, 0)
                    If NewMotherBoardDetected Then
                        CurHdw.SetRegBits(Address, CSMask, 0)
                    Else
                        CurHdw.SetRegBits(Address, CSMask, CSMask)
                    End If

                    ctrlIDX = 0
                    ' The row frame is command byte 2, the running start address, then the row's
                    ' characters; DataBuffer holds 160 words, which is 10 bytes at 16 words each,
                    ' so a row can carry at most 8 characters.
                    EESetByte(2, DataBuffer, ctrlIDX, currData)
                    EESetByte(MemStartAddr_1stChar, DataBuffer, ctrlIDX, currData)
                    For k = 1 To EEImg(i, 4)
                        EESetByte(GetCharMy(i, k), DataBuffer, ctrlIDX, currData)
                    Next

                    CurHdw.SetRegBits(Address, &H1000, 0)
                    If NewMotherBoardDetected Then
                        CurHdw.SetRegBits(Address, CSMask, CSMask)
                    Else
                        CurHdw.SetRegBits(Address, CSMask, 0)
                    End If
                    ' Only the ctrlIDX words actually built are sent; for a 3-character row that
                    ' is (2 + 3) × 16 = 80 words.
                    Dim RowBuffer(ctrlIDX - 1) As Short
                    Array.Copy(DataBuffer, RowBuffer, ctrlIDX)
                    CurHdw.SetRegBlock(Address, RowBuffer, 0.5F)

                    CurHdw.SetRegBits(Address, &H1000, 0) 'CLK low

                    If NewMotherBoardDetected Then
                        CurHdw.SetRegBits(Address, CSMask, 0)
                    Else
                        CurHdw.SetRegBits(Address, CSMask, CSMask)
                    End If

                    ' A pause after deselect gives the device time to finish the row before the
                    ' next one starts.
                    CStopWatchMM.ControlledSleep(5, False)

                    ' The address advances by the row's character count, so rows are stored back
                    ' to back; a row starting at 10 with 4 characters puts the next at 14.
                    MemStartAddr_1stChar = MemStartAddr_1stChar + CByte(EEImg(i, 4))
                    ' With a single row endidx is 0, so progress reporting is skipped; otherwise
                    ' row 2 of endidx 4 reports 50.
                    If endidx > 0 Then
                        gStatus.Progress = (i / (endidx)) * 100
                    End If
                Next i

                ''Disable EEPROM
                If NewMotherBoardDetected Then
                    CurHdw.SetRegBits(Address, CSMask, 0)
                Else
                    CurHdw.SetRegBits(Address, CSMask, CSMask)
                End If

                ' Raise Event 
                Raise_Event(evEndSend)
            Catch ex As Exception
                ExceptionHandler("EESend ", ex, ErrModID)
            Finally
                gStatus.Clear()
                CurHdw.SensorsEnabled = SensorsEnabledState

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Appends one byte, most significant bit first, as 16 words to buffer starting at idx and
    ''' leaves idx just past them; Img is the base register word and is not changed.
    ''' </summary>
    Private Sub EESetByte(ByVal val As Byte, ByRef buffer() As Short, ByRef idx As UShort, ByRef Img As Short)
        'register setup to write a byte to the EEPROM 

        '9600 bit banging scheme

        Try


            'write 8 bits 
            Dim k As Byte
            For k = 0 To 7
                ' The first word of each pair clears the data bit; it is then set when the current
                ' top bit of val is 1.
                buffer(idx) = Img And &HFFEFS
                'set data bit in data word
                If val And &H80 Then
                    buffer(idx) = Img Or &H10S
                End If

                ' Shifting and masking to 8 bits brings the next bit to &H80; for &HA0 the bits go
                ' out as 1,0,1,0,0,0,0,0.
                val = (val << 1) And &HFF
                'register setup to clock in data bit on rising clock edge in EEPROM 
                buffer(idx + 1) = buffer(idx) Or &H1000S
                idx = idx + 2
            Next k

        Catch ex As Exception
            ExceptionHandler("EESetByte ", ex, ErrModID)
        End Try
    End Sub


    '*************************************************************************************************************
    'Procedure:             EEReceive
    '
    '
    'Overview:              Read the EEPROM into the image table
    '
    'Inputs:                none
    '
    '
    'Outputs:               none
    '
    '
    'Called by:             Other classes any Level
    '                       EE access form
    '
    '*************************************************************************************************************
    Public Overrides Sub EEReceive()
        Dim i As Short
        Dim RecDataBuff() As Short
        Dim SendDataBuffer() As Short

        Dim MemStartAddr_1stChar As Byte
        Dim FinAddr As UShort
        Dim SCLCntr As Short
        Dim CR As Short
        Dim SensorsEnabledState As Boolean

        Dim currData As Short

        ' Reading falls back to the file whenever hardware is absent, unlike EESend, which then
        ' does nothing.
        If EEReadFromFile = True Or CurHdw.Present = False Then
            EERead_FromFile()
            Exit Sub
        End If

        Try

            SensorsEnabledState = CurHdw.SensorsEnabled

            CurHdw.SensorsEnabled = False


            ' The sample buffer allows 64 samples, or 8 bytes, per table row plus 3 extra entries.
            ReDim RecDataBuff(EEImg.Table.Rows.Count * 64 + 2)

            If NewMotherBoardDetected Then
                CurHdw.SetRegBits(Address, CSMask, 0)
            Else
                CurHdw.SetRegBits(Address, CSMask, CSMask)
            End If
            MemStartAddr_1stChar = MemStartAddr
            FinAddr = 0
            ' The buffer starts at 33 words and is cut to 32 after the command and address bytes,
            ' which fill exactly 2 × 16 words.
            ReDim SendDataBuffer(4 * 8)

            If NewMotherBoardDetected Then
                CurHdw.SetRegBits(Address, CSMask, CSMask)
            Else
                CurHdw.SetRegBits(Address, CSMask, 0)
            End If
            currData = CurHdw.GetRegWord(Address)

            EESetByte(3, SendDataBuffer, FinAddr, currData)
            EESetByte(MemStartAddr_1stChar, SendDataBuffer, FinAddr, currData)
            ReDim Preserve SendDataBuffer(31)

            CurHdw.SetRegBlock(Address, SendDataBuffer, 0.5F)

            ' Each sample pulses the clock high then low on register 4 and reads register 1
            ' afterwards; every sample holds one data bit.
            For SCLCntr = 0 To UBound(RecDataBuff)
                CurHdw.SetRegBits(4, &H1000, &H1000)
                CurHdw.SetRegBits(4, &H1000, 0)
                RecDataBuff(SCLCntr) = CurHdw.GetRegWord(1)
            Next

            Dim endidx As Short = EEImg.Upperbound(1)
            FinAddr = 0
            ' Decoding walks the rows in the same order and with the same lengths as EESend, so
            ' the sample index lines up with each row's characters.
            For i = 0 To endidx
                EEImg(i, 2) = ""
                For CR = 0 To CShort(EEImg(i, 4)) - 1
                    ' EEGetByte consumes 8 samples per character, and ReceiveChar turns the byte
                    ' into text for that row.
                    EEImg(i, 2) = EEImg(i, 2).ToString & ReceiveChar(i, EEGetByte(RecDataBuff, FinAddr))
                Next
            Next

        Catch ex As Exception
            ExceptionHandler("EEReceive ", ex, ErrModID)
        Finally
            ' Deselect and sensor restore run even when the read fails part way.
            If NewMotherBoardDetected Then
                CurHdw.SetRegBits(Address, CSMask, 0)
            Else
                CurHdw.SetRegBits(Address, CSMask, CSMask)
            End If
            CurHdw.SensorsEnabled = SensorsEnabledState
            gStatus.Clear()

        End Try
    End Sub

    ''' <summary>
    ''' Builds a byte from 8 consecutive samples, taking bit &amp;H80 of each as the next bit, most
    ''' significant first, and advances idx by 8; samples with &amp;H80 set only in the 1st and 3rd
    ''' positions give &amp;HA0.
    ''' </summary>
    Private Function EEGetByte(ByRef buff() As Short, ByRef idx As UShort) As Byte
        Dim k As Byte
        EEGetByte = 0
        Try
            For k = 0 To 7

                EEGetByte = (EEGetByte << 1) And &HFF
                If buff(idx) And &H80 Then
                    EEGetByte = EEGetByte Or &H1
                Else
                    EEGetByte = EEGetByte And &HFE
                End If
                idx = idx + 1
            Next k
        Catch ex As Exception
            ' On an exception the partially assembled value is returned.
            ExceptionHandler("EEGetByte ", ex, ErrModID)
        End Try
    End Function

End Class
