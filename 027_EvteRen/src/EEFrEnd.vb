' Moves an EEPROM image held in the EEImg table between this program and the device, one bit per
' UShort element, through the clsQSTG5 front-end interface. Each table row is one field: column 1
' holds the value to write, column 2 receives the value read, column 3 holds the field type and
' column 4 holds the length in bytes. EESend writes the rows one at a time, sending an opcode-6
' cycle and then an address-plus-data cycle for each row. EEReceive sends a single read command
' and one continuous read, decodes the rows in order, and can make a second pass sized by a size
' field. Both methods switch the DUT interface to NORMALUNGND and raise the initiate event, then
' drive a select line through MiscIO or ExtCtlIO according to AddressType, and undo these steps in
' Finally. EESetByte, EEGetByte and BitWise convert values to and from those bit buffers, most
' significant bit first, and advance a shared index by reference.
Imports System.Threading
Public Class EEFrEnd
    Inherits EvteRen.EEPROM

    ''' <summary>
    ''' When this is Nothing, and the image is not backed by a file, EESend and EEReceive return
    ''' success without any hardware traffic.
    ''' </summary>
    Public qstIF As EvteRen.clsQSTG5 = Nothing
    Const ErrModID As String = "EEFrEnd: "

    Public Event EEXReceiveSendInitiate()
    Public Event EEXReceiveSendTerminate()
    Public MuxID As Short = 0
    ''' <summary>
    ''' Row index of the field whose decoded value gives the total EEPROM size in bytes; a negative
    ''' value means EEReceive makes only one read pass.
    ''' </summary>
    Public EESizeFieldidx As Short = -1 'index to the EEImg 'note that we do not set index pointer stuff 'becuase this class caled from Load and 'we do not want the screen to scroll
    ''' <summary>
    ''' Named values for the argument of Raise_Event, although the calls in this class pass the
    ''' literals 0 and 1.
    ''' </summary>
    Protected Enum BEGEND As Integer
        beg = 0
        fin = 1
    End Enum
    ''' <summary>
    ''' A value of 0 raises the initiate event and 1 raises the terminate event; any other value
    ''' raises nothing.
    ''' </summary>
    Protected Sub Raise_Event(ByVal evnttype As Integer)
        Select Case evnttype
            Case 0
                RaiseEvent EEXReceiveSendInitiate()
            Case 1
                RaiseEvent EEXReceiveSendTerminate()
        End Select
    End Sub
    ''' <summary>
    ''' EEStatus is never changed after it is set, so failures are reported through ExceptionHandler
    ''' rather than through the returned status.
    ''' </summary>
    Public Overrides Function EESend() As Short
        Dim EEStatus As Short = modMain.EESUCCESS
        Dim SavedInterfMode As EvteRen.clsQSTG5.DUTINTERFMODE
        Dim hwStarted As Boolean = False

        Dim CommandCycle As UShort()
        ' A single-element buffer holding 1, sent to the daughterboard right after its select is
        ' asserted and before each command cycle.
        Dim CommandCycleNoAddrInc As UShort() = New UShort(0) {}

        Dim addr As Short
        Dim curraddr As Short
        Dim numaddrstoWrite As Short
        Dim eeimgrowIdx As Short
        Dim bitbuffidx As Short
        Try
            CheckforDBNull()

            If EEReadFromFile = True Then
                ' The return inside Try still runs Finally, so the terminate event fires here even
                ' though the initiate event was never raised.
                EEWrite_ToFile()
                Return EESUCCESS
            End If
            If qstIF Is Nothing Then Return EESUCCESS 'used in supported systems where no front end (2000A, Fero, 2000IC)
            ' The CRC is set before any bits are built, so the CRC value is part of what gets
            ' written.
            EESetCRC() 'Set the CRC before you write/reas

            SavedInterfMode = qstIF.DutInterface
            ' hwStarted is set only after the early returns, so Finally resets the select lines
            ' and restores the interface only when hardware was actually used.
            hwStarted = True
            ' The interface is switched only when needed and given 100 ms to settle; Finally
            ' restores SavedInterfMode under the same condition.
            If SavedInterfMode <> EvteRen.clsQSTG5.DUTINTERFMODE.NORMALUNGND Then 'UNGROUNDED = 2
                qstIF.DutInterface = EvteRen.clsQSTG5.DUTINTERFMODE.NORMALUNGND
                Thread.Sleep(100)
            End If
            Raise_Event(0)

            qstIF.objIF.UpdateUserStatus("Writing " & ID)
            addr = MemStartAddr

            ' This holds the index of the last row, not the row count, which is why it also serves
            ' as the progress divisor.
            numaddrstoWrite = EEImg.Rows.Count - 1
            CommandCycleNoAddrInc(0) = &H1 'no autoincrement
            For eeimgrowIdx = 0 To numaddrstoWrite
                ' The first cycle is exactly 8 elements, enough for the single opcode byte 6, and
                ' it is framed by its own select assert and release.
                ReDim CommandCycle(7)
                bitbuffidx = 0
                EESetByte(&H6, CommandCycle, bitbuffidx) 'serialwrite
                Select Case AddressType
                    Case EETYPE.EEEXTHS
                        qstIF.MiscIO(Address)
                    Case EETYPE.EEEXTCTL
                        qstIF.ExtCtlIO(CByte(Address))
                    Case EETYPE.EEDAUGHTERBRD
                        'note !! this part is disabled in the checkinitialized routine
                        qstIF.ExtCtlIO(CByte(Address))
                        qstIF.SerialWrite(CommandCycleNoAddrInc)
                End Select

                qstIF.SerialWrite(CommandCycle) 'operation 6
                Select Case AddressType
                    Case EETYPE.EEEXTHS
                        qstIF.MiscIO(Address + 1) 'bring this line low
                    Case EETYPE.EEEXTCTL, EETYPE.EEDAUGHTERBRD
                        qstIF.ExtCtlIO(0)
                End Select
                ' The data cycle holds 16 bits of opcode and address plus 8 bits per field byte;
                ' for example, a 4-byte field needs 16 + 32 = 48 elements.
                ReDim CommandCycle(16 + 8 * CShort(EEImg.Rows(eeimgrowIdx)(4)) - 1)
                bitbuffidx = 0
                ' Only the low address byte is sent, and addresses above 255 are flagged by the
                ' opcode instead. For example, address 300 is sent as 0x0A followed by 0x2C.
                If addr > 255 Then
                    EESetByte(&HA, CommandCycle, bitbuffidx)
                Else
                    EESetByte(&H2, CommandCycle, bitbuffidx)
                End If
                EESetByte(addr And &HFF, CommandCycle, bitbuffidx)

                'now set val_Renameds for the first byte only on each field
                Select Case CByte(EEImg.Rows(eeimgrowIdx)(3))
                    Case EEFieldTypes.StringField, EEFieldTypes.nonNumericStr
                        'This works fine for string fields
                        'for bytes of a field
                        For curraddr = 1 To EEImg.Rows(eeimgrowIdx)(4)
                            EESetByte(GetCharMy(eeimgrowIdx, curraddr), CommandCycle, bitbuffidx)
                        Next
                    ' Column 1 holds hex text, two digits per byte; for example, "1A2B" with
                    ' length 2 sends 0x1A and then 0x2B, since Mid takes characters 2k-1 and 2k
                    ' for byte k.
                    Case EEFieldTypes.Unknown
                        'two hex digits per byte of a field
                        For curraddr = 1 To EEImg.Rows(eeimgrowIdx)(4)
                            EESetByte(Short.Parse(Mid(EEImg.Rows(eeimgrowIdx)(1).ToString, 2 * curraddr - 1, 2), Globalization.NumberStyles.HexNumber), CommandCycle, bitbuffidx)
                        Next

                    ' The value is scaled by 100, rounded and then written as 16 bits no matter
                    ' what column 4 says; for example, "1.23" is sent as 123. A result outside the
                    ' Short range throws and ends the write.
                    Case EEFieldTypes.IntSingleD2
                        BitWise.SetInt16(CommandCycle, bitbuffidx, CShort(Math.Round(100 * Val(EEImg.Rows(eeimgrowIdx)(1)), 0)))
                    Case EEFieldTypes.IntSingleD3
                        BitWise.SetInt16(CommandCycle, bitbuffidx, CShort(Math.Round(1000 * Val(EEImg.Rows(eeimgrowIdx)(1)), 0)))
                    Case EEFieldTypes.IntField
                        BitWise.SetInt16(CommandCycle, bitbuffidx, CShort(Math.Round(Val(EEImg.Rows(eeimgrowIdx)(1)), 0)))
                    ' SingleField always writes 32 bits, taken from the byte layout that
                    ' BitConverter produces.
                    Case EEFieldTypes.SingleField
                        BitWise.SetSingle(CommandCycle, bitbuffidx, CSng(EEImg.Rows(eeimgrowIdx)(1)))
                End Select
                ' The select line is asserted again for the data cycle and released right after
                ' it, the same framing as the opcode-6 cycle.
                Select Case AddressType
                    Case EETYPE.EEEXTHS
                        qstIF.MiscIO(Address)
                    Case EETYPE.EEEXTCTL
                        qstIF.ExtCtlIO(CByte(Address))
                    Case EETYPE.EEDAUGHTERBRD
                        qstIF.ExtCtlIO(CByte(Address))
                        qstIF.SerialWrite(CommandCycleNoAddrInc)
                End Select

                qstIF.SerialWrite(CommandCycle)
                Select Case AddressType
                    Case EETYPE.EEEXTHS
                        qstIF.MiscIO(Address + 1) 'bring this line low
                    Case EETYPE.EEEXTCTL, EETYPE.EEDAUGHTERBRD
                        qstIF.ExtCtlIO(0)
                End Select
                ' A 10 ms pause follows each field's data cycle before the next field starts.
                Thread.Sleep(10)
                ' The address moves on by the row's byte length, except after the last row, where
                ' no further address is needed.
                If eeimgrowIdx < numaddrstoWrite Then addr = addr + CShort(EEImg.Rows(eeimgrowIdx)(4))

                ' Progress is the row index relative to the last index; for example, with 5 rows,
                ' row 2 reports 100 × 2 / 4 = 50%.
                qstIF.objIF.UpdateUserProgress(100.0F * eeimgrowIdx / numaddrstoWrite)
            Next

        Catch E As Exception
            ExceptionHandler(E, ErrModID, "EESend")
        Finally
            ' Finally runs on every exit from Try, so it releases the select lines and restores
            ' the interface even after an exception.
            Raise_Event(1)
            If hwStarted Then
                Select Case AddressType
                    Case EETYPE.EEEXTHS
                        qstIF.MiscIO(0)
                    Case EETYPE.EEEXTCTL, EETYPE.EEDAUGHTERBRD '5/24/13 added case since no longer needs to wiggle 0/6
                        qstIF.ExtCtlIO(CByte(0))
                End Select
                qstIF.objIF.UpdateUserStatus("")
                If SavedInterfMode <> EvteRen.clsQSTG5.DUTINTERFMODE.NORMALUNGND Then qstIF.DutInterface = SavedInterfMode
            End If
            Thread.Sleep(50)
        End Try
        Return EEStatus
    End Function

    ''' <summary>
    ''' Returns EESUCCESS on every path; read errors are reported through ExceptionHandler.
    ''' </summary>
    Public Overrides Function EEReceive() As Short
        Dim addr As Short
        Dim CommandCycle() As UShort
        Dim numaddrstoRead As Short
        Dim AccumResultbits As Short
        Dim SavedInterfMode As EvteRen.clsQSTG5.DUTINTERFMODE
        Dim CommandCycleNrwd() As UShort = New UShort(0) {} 'No rewind commands
        Dim bitbuffidx As Short
        Dim retcnt As Short
        Dim eeimgrowidx As Short
        Dim tempbyte As Byte
        Dim AcquiredBytes As Short
        Dim EESizeVal As Short
        Dim addrdataar() As UShort

        Dim ers As EEFieldTypes
        ' These early returns come before Try, so, unlike EESend, no events are raised and no
        ' hardware is touched on these paths.
        If EEReadFromFile = True Then
            EERead_FromFile()
            Return EESUCCESS
        End If
        If qstIF Is Nothing Then Return EESUCCESS '30july08 RETURN EESUCCESS
        Try
            CommandCycleNrwd(0) = &H1
            SavedInterfMode = qstIF.DutInterface
            If SavedInterfMode <> EvteRen.clsQSTG5.DUTINTERFMODE.NORMALUNGND Then 'UNGROUNDED = 2
                qstIF.DutInterface = EvteRen.clsQSTG5.DUTINTERFMODE.NORMALUNGND
                Thread.Sleep(100)
            End If
            Raise_Event(0)
            ' This sums the byte lengths of all rows. ReDim(n * 8) gives n * 8 + 1 elements; for
            ' example, rows of 2, 4 and 2 bytes give 8 bytes and indices 0..64.
            AccumResultbits = 0
            For eeimgrowidx = 0 To EEImg.Rows.Count - 1
                AccumResultbits = AccumResultbits + CShort(EEImg.Rows(eeimgrowidx)(4))
            Next
            ReDim addrdataar(AccumResultbits * 8)
            addr = MemStartAddr

            ' The select line is asserted (toggled for EXTCTL and the daughterboard) and stays
            ' asserted for the whole read; it is released after the decode loop.
            Select Case AddressType
                Case EETYPE.EEEXTHS
                    qstIF.MiscIO(Address) 'Address bit
                Case EETYPE.EEEXTCTL
                    qstIF.ExtCtlIO(CByte(Address))
                    qstIF.ExtCtlIO(0)
                    qstIF.ExtCtlIO(CByte(Address))
                Case EETYPE.EEDAUGHTERBRD
                    qstIF.ExtCtlIO(CByte(Address))
                    qstIF.SerialWrite(CommandCycleNrwd)
                    qstIF.ExtCtlIO(0)
                    qstIF.ExtCtlIO(CByte(Address))
                    qstIF.SerialWrite(CommandCycleNrwd)
            End Select
            ' A 16-bit command of opcode 0x3, or 0xB above address 255, followed by the low
            ' address byte.
            ReDim CommandCycle(15)
            bitbuffidx = 0
            If addr > 255 Then
                EESetByte(&HB, CommandCycle, bitbuffidx)
            Else
                EESetByte(&H3, CommandCycle, bitbuffidx)
            End If
            EESetByte(addr, CommandCycle, bitbuffidx)
            qstIF.SerialWrite(CommandCycle) 'this effectively sets up the addr to read from

            'first pass try and read eesizefield if avaiable
            Dim addrdataarlenRemainder, rowsAllocated As Short
            Dim AcqBytesOK As Short
            Dim i1 As Integer 'row count before we added
            Dim i As Short
            ' The first pass decodes the existing rows. A second pass runs only when a size field
            ' exists and the reported size goes beyond the rows decoded so far.
            Do
                retcnt = retcnt + 1
                numaddrstoRead = EEImg.Rows.Count - 1
                ' The second pass reads only the bytes beyond the image, and only when there are 1
                ' to 2048 of them. No new address command is sent before this read. For example,
                ' with a 16-byte image and a size of 19, there are 3 bytes left, so the buffer is
                ' 24 bits and one new row of length 3 is added.
                If retcnt = 2 Then 'second pass
                    addrdataarlenRemainder = EESizeVal - AccumResultbits
                    If addrdataarlenRemainder <= 0 Or addrdataarlenRemainder > (8 * 256) Then Exit Do 'means we want to read till the end of the EE (255 * 8 bytes) max
                    ReDim addrdataar(addrdataarlenRemainder * 8 - 1)
                    rowsAllocated = addrdataarlenRemainder \ 8
                    If (addrdataarlenRemainder Mod 8) <> 0 Then
                        rowsAllocated = rowsAllocated + 1 'still have to assign the last few bytes to a row
                    End If
                    i1 = EEImg.Rows.Count

                    Do While EEImg.Rows.Count < (i1 + rowsAllocated)
                        EEImg.Rows.Add()
                    Loop
                    AcqBytesOK = numaddrstoRead + 1
                    For eeimgrowidx = AcqBytesOK To EEImg.Rows.Count - 1
                        ' The added rows are labelled with their index and typed Unknown, so they
                        ' are decoded as hex text.
                        EEImg.Rows(eeimgrowidx)(0) = "[" & eeimgrowidx & "]"
                        EEImg.Rows(eeimgrowidx)(3) = EEFieldTypes.Unknown
                        EEImg.Rows(eeimgrowidx)(4) = IIf(AccumResultbits + 4 < EESizeVal, 4, EESizeVal - AccumResultbits) 'i4thcol
                        AccumResultbits = AccumResultbits + CShort(EEImg.Rows(eeimgrowidx)(4))
                    Next
                    numaddrstoRead = EEImg.Rows.Count - 1
                Else 'first pass
                    AcqBytesOK = 0
                End If
                ' The buffer size sets how many bits are read, one element per bit.
                qstIF.SerialRead(addrdataar)


                'now shove the info into EEImg
                bitbuffidx = 0
                ' Each pass decodes its own buffer starting at bit 0, so the index and the
                ' per-pass byte total start over. AcquiredBytes keeps counting across both passes.
                AccumResultbits = 0
                For eeimgrowidx = AcqBytesOK To numaddrstoRead
                    EEImg.Rows(eeimgrowidx)(2) = "" 'first empty the result string
                    ' EESizeVal stays 0 until the size row has been decoded, so that row has to
                    ' come before the rows it limits. Rows past the size get STRING255, and the
                    ' bit index stops advancing for them.
                    If AcquiredBytes < EESizeVal Or EESizeVal = 0 Then 'check if we can be setting up the eeimg further than eesize
                        ers = CByte(EEImg.Rows(eeimgrowidx)(3))
                        Select Case ers
                            Case EEFieldTypes.StringField, EEFieldTypes.nonNumericStr
                                For i = 0 To CShort(EEImg.Rows(eeimgrowidx)(4)) - 1
                                    EEImg.Rows(eeimgrowidx)(2) = EEImg.Rows(eeimgrowidx)(2).ToString & Chr(EEGetByte(addrdataar, bitbuffidx))
                                Next
                            Case EEFieldTypes.Unknown
                                For i = 0 To CShort(EEImg.Rows(eeimgrowidx)(4)) - 1
                                    tempbyte = EEGetByte(addrdataar, bitbuffidx)
                                    ' Each byte becomes two uppercase hex digits; for example,
                                    ' 0x2C gives "2C".
                                    EEImg.Rows(eeimgrowidx)(2) = EEImg.Rows(eeimgrowidx)(2).ToString & ((tempbyte And &HF0) >> 4).ToString("X") & _
                                    (tempbyte And &HF).ToString("X")
                                Next
                            Case EEFieldTypes.IntField
                                EEImg.Rows(eeimgrowidx)(2) = CStr(BitWise.GetInt16(addrdataar, bitbuffidx))
                            Case EEFieldTypes.IntSingleD2
                                EEImg.Rows(eeimgrowidx)(2) = CStr(BitWise.GetInt16(addrdataar, bitbuffidx) / 100.0F)
                            Case EEFieldTypes.IntSingleD3
                                EEImg.Rows(eeimgrowidx)(2) = CStr(BitWise.GetInt16(addrdataar, bitbuffidx) / 1000.0F)
                            Case EEFieldTypes.SingleField
                                EEImg.Rows(eeimgrowidx)(2) = CStr(BitWise.GetSingle(addrdataar, bitbuffidx))
                        End Select
                        If eeimgrowidx = EESizeFieldidx Then
                            ' The decoded text of the size field becomes the byte limit for the
                            ' rest of this pass and for the second pass.
                            EESizeVal = CShort(EEImg.Rows(eeimgrowidx)(2))
                        End If
                        AccumResultbits = AccumResultbits + CShort(EEImg.Rows(eeimgrowidx)(4))
                        AcquiredBytes = AcquiredBytes + CShort(EEImg.Rows(eeimgrowidx)(4))
                    Else
                        EEImg.Rows(eeimgrowidx)(2) = STRING255
                    End If
                Next
            Loop Until EESizeFieldidx < 0 Or EESizeVal < AccumResultbits Or retcnt = 2
            Select Case AddressType
                Case EETYPE.EEEXTHS
                    qstIF.MiscIO(Address + 1) 'bring this line low
                Case EETYPE.EEEXTCTL, EETYPE.EEDAUGHTERBRD
                    qstIF.ExtCtlIO(0) 'Address Bit
            End Select
            ' The CRC is checked only after every row has been filled, including any added in the
            ' second pass.
            EECRCValidate()
        Catch E As Exception
            ExceptionHandler(E, ErrModID, "EEReceive")
        Finally
            Raise_Event(1)
            Select Case AddressType
                Case EETYPE.EEEXTHS
                    qstIF.MiscIO(0)
                Case EETYPE.EEEXTCTL
                    qstIF.ExtCtlIO(0)
                Case EETYPE.EEDAUGHTERBRD
                    qstIF.ExtCtlIO(0)
            End Select
            If SavedInterfMode <> EvteRen.clsQSTG5.DUTINTERFMODE.NORMALUNGND Then qstIF.DutInterface = SavedInterfMode
            Thread.Sleep(50)
        End Try
        Return EESUCCESS
    End Function

    'shift register output
    Protected Sub EESetByte(ByVal val_Renamed As Short, ByRef buffer() As UShort, ByRef idx As Short)

        Try
            Dim i As Byte
            ' Each of the 8 bits, MSB first, goes into bit 0 of the next element; the other bits
            ' of that element are kept. For example, 6 gives 0,0,0,0,0,1,1,0. Only the low 8 bits
            ' of the value matter.
            For i = 0 To 7
                If (val_Renamed And &H80) > 0 Then
                    buffer(idx) = buffer(idx) Or CUShort(1)
                Else
                    buffer(idx) = buffer(idx) And (&HFFFE)
                End If
                val_Renamed = (val_Renamed << 1) And &HFF
                idx = idx + 1
            Next
        Catch E As Exception
            ExceptionHandler(E, ErrModID, "EESetByte") 'only expecting possible index error
        End Try
    End Sub
    'shift register input
    Protected Function EEGetByte(ByRef buff() As UShort, ByRef idx As Short) As Byte
        Dim val_Renamed As UShort = 0
        Try
            Dim i As Byte
            ' Any nonzero element counts as a 1 bit. The bits are shifted in MSB first, and idx
            ' advances by 8 so the next field continues from there.
            For i = 0 To 7
                val_Renamed = (val_Renamed << 1) And &HFF
                If buff(idx) <> 0 Then
                    val_Renamed = val_Renamed Or CUShort(1)
                Else
                    val_Renamed = val_Renamed And &HFFFE
                End If
                idx = idx + 1
            Next
        Catch E As Exception
            ExceptionHandler(E, ErrModID, "EEGetByte")
        End Try
        Return CByte(val_Renamed)
    End Function
End Class

''' <summary>
''' BitWise places BitConverter bytes on the bit stream last byte first, each byte MSB first. On a
''' little-endian machine, SetInt16 of 123 gives bytes {0x7B, 0x00} and sends 0x00 then 0x7B, and
''' GetInt16 reverses this.
''' </summary>
Public Class BitWise 'to be shared with the frontend system classes (viz clsQSTG5)
    ''' <summary>
    ''' The first incoming bit becomes the MSB of the last output byte, so this mirrors
    ''' ByteArtoBits. numbits is expected to be a multiple of 8.
    ''' </summary>
    Private Shared Function BitToByteAr(ByRef bitar() As UShort, ByVal offs As Short, ByVal numbits As Short) As Byte()
        Dim retval(numbits \ 8 - 1) As Byte
        Dim bitmask As Byte = 1 'read from MSB toward LSB
        Dim oidx As Integer = UBound(retval) + 1
        For i As Integer = offs To offs + numbits - 1
            If bitmask = 1 Then
                oidx = oidx - 1
                bitmask = &H80
            Else
                bitmask = bitmask >> 1
            End If
            ' Any nonzero element sets the bit, the same rule EEGetByte uses.
            If bitar(i) Then
                retval(oidx) = retval(oidx) Or bitmask
            End If
        Next
        Return retval
    End Function
    Private Shared Sub ByteArtoBits(ByVal bytear() As Byte, ByRef bitarRet() As UShort, ByVal offs As Short)
        'assumption is that the bitar returned buffer (bitarRet) is big enough to hold the equivlanet number of bits
        Dim bidx As Integer = UBound(bytear) + 1
        Dim bitmask As Byte = 1
        ' The loop walks the bytes from last to first and emits 8 bits per byte. The caller's
        ' buffer has to have room from offs onward.
        For iidx As Integer = 0 To 8 * (UBound(bytear) + 1) - 1
            If bitmask = 1 Then
                bidx = bidx - 1
                bitmask = &H80
            Else
                bitmask = bitmask >> 1
            End If
            If (bytear(bidx) And bitmask) Then
                bitarRet(offs + iidx) = 1
            Else
                bitarRet(offs + iidx) = 0
            End If
        Next

    End Sub
    'these guys increment the idx after fetch value
    Public Shared Function GetInt16(ByRef shrtAr() As UShort, ByRef idx As Short) As Short
        Dim r As Short
        ' Reads 16 bits at idx and moves idx past them, so consecutive Get calls decode
        ' consecutive fields.
        r = BitConverter.ToInt16(BitToByteAr(shrtAr, idx, 16), 0)
        idx = idx + 16
        Return r
    End Function
    ''' <summary>
    ''' Writes the 2 bytes of v as 16 bits at idx and advances idx by 16, whatever length the field
    ''' row declares.
    ''' </summary>
    Public Shared Sub SetInt16(ByRef shrtAr() As UShort, ByRef idx As Short, ByVal v As Short)
        ByteArtoBits(BitConverter.GetBytes(v), shrtAr, idx)
        idx = idx + 16
    End Sub
    ''' <summary>
    ''' Reads 32 bits at idx into a Single and advances idx by 32.
    ''' </summary>
    Public Shared Function GetSingle(ByRef shrtAr() As UShort, ByRef idx As Short) As Single
        Dim r As Single
        r = BitConverter.ToSingle(BitToByteAr(shrtAr, idx, 32), 0)
        idx = idx + 32
        Return r
    End Function
    ''' <summary>
    ''' Writes the 4 bytes of v as 32 bits at idx and advances idx by 32.
    ''' </summary>
    Public Shared Sub SetSingle(ByRef shrtAr() As UShort, ByRef idx As Short, ByVal v As Single)
        ByteArtoBits(BitConverter.GetBytes(v), shrtAr, idx)
        idx = idx + 32
    End Sub

End Class
