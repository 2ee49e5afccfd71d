' Keeps an image of a serial EEPROM's named fields in the EEImg table, one row per field with a
' name, a write value, a read value, a type and a width. It moves that image to and from the
' device over SPI or a bit-banged I2C bus through objIF, or to and from a .dat file when
' EEReadFromFile is set. EESend raises EESendInitiate, stores a CRC of the write values in the
' CRCField row and then dispatches on AddressType. EEReceive first blanks every read value to
' STRING255 and then reads; the SPI and I2C receive routines call EECRCValidate in their Finally
' blocks to set Initialized. Rows whose name starts with "[" are placeholders the read paths add
' for data found past the named fields. Fields must exist, for example through AddItem, before a
' transfer, because each transfer walks the existing rows.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Exposed to COM with an auto-dual interface, so COM clients can call the public members; EEImg is
''' excluded because a DataTable is marked not COM-visible.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)>
Public Class EEPROM
    Const errModID As String = "EEPROM: "
    ''' <summary>
    ''' Bit flags inside each UInt16 entry of a clocked buffer: EESetByte puts outgoing data in
    ''' EEPROMSI, EEGetByte samples incoming data from EEPROMSO, and EESPIReceive ORs SKPNextClock
    ''' into the last command entry.
    ''' </summary>
    Public Enum EEBITS As Byte
        EEPROMSI = 1
        EEPROMSO = 2
        SKPNextClock = 4
    End Enum
    ''' <summary>
    ''' SPI instruction bytes; EEWRHIADDR and EEREAD-HI equal EEWRITE and EEREAD with bit 3 set, and
    ''' with 8-bit addressing they carry address bit 8 for locations above 255.
    ''' </summary>
    Public Enum EEOPCODES As Byte
        EEWREN = &H6S
        EEWRDI = &H4S
        EERDSR = &H5S
        EEWRSR = &H1S
        EEREAD = &H3S
        EEWRITE = &H2S
        EEWRHIADDR = &HAS
        EERDHIADDR = &HBS
    End Enum
    ''' <summary>
    ''' Only SPI and EEI2C have transfer code; EESend and EEReceive return 1 for the other types
    ''' without touching the device.
    ''' </summary>
    Public Enum EETYPE As Byte
        SPI = 0
        EEI2C = 1
        EEEXTHS = 2
        EEEXTCTL = 3
        EEDAUGHTERBRD = 4
    End Enum
    ''' <summary>
    ''' Bytes per field on the device; also the width given to placeholder rows and the I2C
    ''' word-address step per field.
    ''' </summary>
    Public Const EEFIELDWIDTH As Short = 8
    ''' <summary>
    ''' Sizes the SPI read buffer (MaxFields * 64 bit entries plus spare) and bounds how many fields
    ''' EESPIReceive decodes.
    ''' </summary>
    Public MaxFields As Short = 32
    ''' <summary>
    ''' When True, EEI2CSpecial reports success for acknowledge and reset checks whatever the bus
    ''' returns.
    ''' </summary>
    Public IgnoreAcq As Boolean = False
    ''' <summary>
    ''' Raised at the start of every EESend, before the CRC is computed, so handlers can still
    ''' change write values.
    ''' </summary>
    Public Event EESendInitiate()
    ''' <summary>
    ''' Columns are set up in New: 0 field name, 1 value to write, 2 value last read, 3 field type,
    ''' 4 width in bytes.
    ''' </summary>
    <ComVisible(False)>
    Public EEImg As New DataTable
    ''' <summary>
    ''' I2C device address byte before SubAddress is merged in; bit 0 is the standard I2C read/write
    ''' bit, clear for writes and set with Or 1 for reads.
    ''' </summary>
    Private Const I2CPreamble As Integer = &HA0
    Private Const EEDEPTH As Short = 256
    Private Const FLDHFIELDGAIN As Short = 8
    ''' <summary>
    ''' ORed into Address for register writes that drive the I2C lines directly in manual mode.
    ''' </summary>
    Private ManualModeOverride As UShort = &H100S
    Private mvarInitialized As Short
    Private mvarCRCField As Short
    Public EEReadFromFile As Boolean = False
    ''' <summary>
    ''' Eight NUL characters, the value of an all-zero field; read paths treat it as empty when
    ''' deciding where data ends.
    ''' </summary>
    Protected STRING0 As String = Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0)
    ''' <summary>
    ''' Eight characters of code 255, the content of an erased field; EEErase writes it and
    ''' EEReceive preloads it into every read value.
    ''' </summary>
    Protected STRING255 As String = Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255)

    ''' <summary>
    ''' Set only around EEErase's EESend so EESetCRC leaves the CRC row holding STRING255 instead of
    ''' a computed CRC.
    ''' </summary>
    Private noCRC As Boolean
    Private Const x12DBSelectMask As UShort = &H70
    ''' <summary>
    ''' Bus conditions understood by EEI2CSpecial.
    ''' </summary>
    Private Enum eI2C As Byte
        estart = 0
        eAcknowledge
        estop
        ereset
    End Enum
    ''' <summary>
    ''' Result of EECRCValidate stored in Initialized; none means no validation has run yet.
    ''' </summary>
    Public Enum EEINIT As Short
        none = 0
        SUCCESS = 1
        FAILED
    End Enum
    Friend objIF As clsRootCOM
    ''' <summary>
    ''' Line bits written to register 23 in manual mode: data, clock, direction, and the manual-mode
    ''' select bit.
    ''' </summary>
    Private Enum MMBits As Byte
        i2c_dat = 1
        i2c_CLK = 2
        I2C_DIR = 4
        I2C_SEN = 8
        manmodesel = &H10
    End Enum

    ' New stuff
    Enum EEFieldTypes As Byte ' Int32
        StringField = 0
        Unknown = 1
        IntField = 2
        IntSingleD2 = 3
        IntSingleD3 = 4
        SingleField = 6
        nonNumericStr = 7
    End Enum

    Private _CRCField As Short
    ''' <summary>
    ''' Row index of the field that holds the CRC; it is left out of every CRC computation and
    ''' receives Str(crc) in EESetCRC.
    ''' </summary>
    Public Property CRCField As Short
        Get
            CRCField = _CRCField
        End Get
        Set(ByVal Value As Short)
            _CRCField = Value
        End Set
    End Property
    Private _Initialized As EEINIT
    Public Property Initialized As EEINIT
        Get
            Initialized = _Initialized
        End Get
        Set(ByVal Value As EEINIT)
            _Initialized = Value
        End Set
    End Property
    Private _AddressType As EETYPE
    ''' <summary>
    ''' Chooses the transfer path in EESend and EEReceive.
    ''' </summary>
    Public Property AddressType As EETYPE
        Get
            AddressType = _AddressType
        End Get
        Set(ByVal Value As EETYPE)
            _AddressType = Value
        End Set
    End Property
    Private _Address As UInt16
    ''' <summary>
    ''' Base register address passed to every objIF call.
    ''' </summary>
    Public Property Address As UInt16
        Get
            Address = _Address
        End Get
        Set(ByVal Value As UInt16)
            _Address = Value
        End Set
    End Property
    Private _SubAddress As Short
    ''' <summary>
    ''' For SPI, a nonzero value is shifted into bits 4 to 6 of register &amp;H70 for the transfer
    ''' and cleared afterwards; for I2C it is doubled into bits 1 to 3 of the device address byte.
    ''' </summary>
    Public Property SubAddress As Short
        Get
            SubAddress = _SubAddress
        End Get
        Set(ByVal Value As Short)
            _SubAddress = Value
        End Set
    End Property
    Private _ID As String
    Public Property ID As String
        Get
            ID = _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Device address of the first field in SPI transfers; its low byte also reduces how many
    ''' fields EESPIReceive decodes.
    ''' </summary>
    Public MemStartAddr As Short = 0
    Private _AddrWidth As Short = 8
    ''' <summary>
    ''' Address length in bits for SPI commands; must be a multiple of 8, otherwise both SPI
    ''' routines throw before touching the device.
    ''' </summary>
    Public Property AddrWidth As Short
        Get
            Return _AddrWidth
        End Get
        Set(ByVal Value As Short)
            _AddrWidth = Value
        End Set
    End Property
    Private _AddrMSBFirst As Boolean = True
    Public Property AddrMSBFirst As Boolean
        Get
            Return _AddrMSBFirst
        End Get
        Set(ByVal Value As Boolean)
            _AddrMSBFirst = Value
        End Set
    End Property

    ''' <summary>
    ''' Serialises one byte MSB first into eight consecutive buffer entries, each EEPROMSI or 0, and
    ''' advances idx by 8; for example &amp;H06 becomes 0,0,0,0,0,1,1,0.
    ''' </summary>
    Private Sub EESetByte(ByVal CharVal As Short, ByRef buffer() As UInt16, ByRef idx As Short)
        Try
            Dim i As Short
            For i = 0 To 7
                buffer(idx) = IIf(CharVal And &H80S, EEBITS.EEPROMSI, 0)
                ' Masking to seven bits before shifting keeps the value within a byte so the next
                ' bit tested is always bit 7.
                CharVal = (CharVal And &H7FS) << 1
                idx = idx + 1
            Next i

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESetByte")
        End Try

    End Sub
    ''' <summary>
    ''' Returns the character code at 1-based position charnum of the field's write value, or a
    ''' space past its end, so every field is padded to eight bytes when sent.
    ''' </summary>
    Public Function GetCharMy(ByRef fieldnum As Short, ByRef charnum As Short) As Byte

        If charnum <= Len(EEImg.Rows.Item(fieldnum).Item(1)) Then
            GetCharMy = Asc(Mid((EEImg.Rows.Item(fieldnum).Item(1)), charnum, 1))
        Else
            GetCharMy = &H20S
        End If

    End Function

    ''' <summary>
    ''' Loads read values from the file EEWrite_ToFile writes, one line per row in order; a file
    ''' with more lines than rows ends in ExceptionHandler at the first extra line.
    ''' </summary>
    Public Sub EERead_FromFile()
        Dim fn As String
        Dim inputstr As String
        Try
            fn = ID
            ' Spaces and path separators are removed from ID so it forms a single file name inside
            ' the EEPROMS folder.
            StripCharFromString(fn, " ")
            StripCharFromString(fn, "/")
            StripCharFromString(fn, "\")
            fn = AppDataPath & "\EEPROMS\" & fn & ".dat"

            If File.Exists(fn) Then
                Dim i As Short
                Using reader As New System.IO.StreamReader(fn)
                    While (Not reader.EndOfStream)
                        inputstr = reader.ReadLine
                        EEImg.Rows.Item(i).Item(2) = inputstr
                        i = i + 1
                    End While
                End Using
            End If

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EERead_FromFile")
        End Try
    End Sub
    ''' <summary>
    ''' Stands in for a device write when EEReadFromFile is set: writes each row's write value as
    ''' one line, replacing the file, so EERead_FromFile later returns them as read values.
    ''' </summary>
    Public Sub EEWrite_ToFile()

        Try
            Dim i As Short
            Dim fn As String
            fn = ID
            StripCharFromString(fn, " ")
            StripCharFromString(fn, "/")
            StripCharFromString(fn, "\")

            If Not Directory.Exists(AppDataPath & "\EEPROMS") Then
                Directory.CreateDirectory(AppDataPath & "\EEPROMS")
            End If

            fn = AppDataPath & "\EEPROMS\" & fn & ".dat"
            Using writer As New System.IO.StreamWriter(fn, False)
                For i = 0 To EEImg.Rows.Count - 1
                    writer.WriteLine(EEImg.Rows.Item(i).Item(1))
                Next
            End Using
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEWrite_ToFile")
        End Try
    End Sub
    ''' <summary>
    ''' Saves every field as a key/value pair under a section named from ID in a shared INI file in
    ''' the EEPROMS folder.
    ''' </summary>
    Public Sub BackUPEEPROM()

        Try
            Dim fn As String = "AllOBSARIA.ini"
            Dim Section As String
            Dim Key As String
            Dim data As String
            Dim i As Short
            Section = ID
            StripCharFromString(Section, " ")
            StripCharFromString(Section, "/")
            StripCharFromString(Section, "\")
            ' Square brackets are stripped because INI section headers are delimited by them.
            StripCharFromString(Section, "[")
            StripCharFromString(Section, "]")
            If Not Directory.Exists(AppDataPath & "\EEPROMS") Then
                Directory.CreateDirectory(AppDataPath & "\EEPROMS")
            End If

            fn = AppDataPath & "\EEPROMS\" & fn

            For i = 0 To EEImg.Rows.Count - 1
                Key = EEImg.Rows.Item(i).Item(0)
                data = EEImg.Rows.Item(i).Item(1)
                WritePrivateProfileString(Section, Key, data, fn)
            Next

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "BackUPEEPROM")
        End Try
    End Sub
    ''' <summary>
    ''' Returns 1 on success or when nothing is dispatched, 0 on an exception, or the result of the
    ''' SPI or I2C send.
    ''' </summary>
    Public Overridable Function EESend() As Short
        Dim y As Short
        Dim data(79) As Short
        Dim CrcDat(7) As Short

        y = 1

        Try
            RaiseEvent EESendInitiate()

            If EEReadFromFile Then
                ' The file path skips EESetCRC, so the CRC row is written out as it stands.
                EEWrite_ToFile()
            Else
                EESetCRC()

                Select Case AddressType
                    Case EETYPE.SPI
                        y = EESPISend()
                    Case EETYPE.EEI2C
                        y = EEI2CSend()
                End Select
            End If

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESend")
            y = 0
        End Try

        EESend = y
    End Function
    ''' <summary>
    ''' Writes each row as its own SPI write: a write-enable command, then one buffer of opcode,
    ''' address bytes and eight data bytes, then a pause. Returns 0 when no interface is present.
    ''' </summary>
    Public Function EESPISend() As Short
        Dim x As UInt32
        Dim i As Short
        Dim y As Short
        Dim data(7) As UInt16
        Dim j As Short
        Dim k As Short
        Dim cmdBuff() As UInt16
        Dim AddrBits As UInt32
        Dim AddrByte As Short
        Dim CurrentAddr As Short

        If ((AddrWidth And 7) <> 0) Then
            Throw New Exception("Internal error: address width must be divisble by 8")
        End If
        ' Mask of valid address bits, for example &HFFFF for a 16-bit address; AddrByte is the
        ' number of address bytes, 2 in that case.
        AddrBits = ((1UI << AddrWidth) - 1UI)
        AddrByte = AddrWidth >> 3
        ' One opcode byte, AddrByte address bytes and eight data bytes, each taking eight entries:
        ' 88 entries for 16-bit addressing.
        ReDim cmdBuff(((9 + AddrByte) * 8) - 1)

        Try
            If Not objIF.Present Then Exit Function

            CurrentAddr = MemStartAddr
            ' x carries the address actually sent and steps by 8 per field, wrapping inside
            ' AddrBits; CurrentAddr steps by each row's width and only selects the opcode.
            x = CurrentAddr And AddrBits

            Dim maxClk As Short
            Dim FieldAddrCnt As UInt32

            maxClk = EEImg.Rows.Count - 1

            If (SubAddress <> 0) Then
                objIF.SetRegB(Address, &H70S, SubAddress << 4)
            End If
            objIF.SetRegWord(&HF000, 0)
            For k = 0 To maxClk

                j = 0
                ' Write enable goes out as a separate block before every write command.
                EESetByte(EEOPCODES.EEWREN, data, 0)
                objIF.SetRegBlock(Address, data, 1)

                j = 0


                'Set instruction
                If (AddrWidth = 8) Then
                    ' With 8-bit addressing, address bit 8 travels in the opcode. For example,
                    ' starting at &HF8, the second field is sent with x wrapped to &H00 while
                    ' CurrentAddr is &H100, so the high-address opcode is used.
                    If (CurrentAddr > 255) Then
                        EESetByte(EEOPCODES.EEWRHIADDR, cmdBuff, j)
                    Else
                        EESetByte(EEOPCODES.EEWRITE, cmdBuff, j)
                    End If
                Else
                    EESetByte(EEOPCODES.EEWRITE, cmdBuff, j)
                End If
                'Set address (MSB first)
                Dim addrmask As UInt32
                If (AddrMSBFirst) Then
                    ' MSB-first starts the mask on the top byte and shifts it down. For a 16-bit x
                    ' = &H0123 this sends &H01 then &H23; LSB-first sends &H23 then &H01.
                    addrmask = &HFFUI << (AddrWidth - 8)
                Else
                    addrmask = &HFFUI
                End If
                For y = 1 To AddrByte
                    FieldAddrCnt = (x And addrmask)
                    If (AddrMSBFirst) Then
                        FieldAddrCnt >>= (AddrByte - y) * 8
                        addrmask >>= 8
                    Else
                        FieldAddrCnt >>= (y - 1) * 8
                        addrmask <<= 8
                    End If
                    EESetByte(FieldAddrCnt, cmdBuff, j)
                Next
                'Set data
                For i = 1 To 8
                    If (i <= Len(EEImg.Rows.Item(k).Item(1))) Then
                        EESetByte(GetCharMy(k, i), cmdBuff, j)
                    Else
                        EESetByte(Asc(" "), cmdBuff, j)
                    End If
                Next i
                objIF.SetRegBlock(Address, cmdBuff, 1)

                ' Gives the device time to finish its write cycle before the next write-enable
                ' command.
                Call GTimer.Wait(10)

                'Used with nonfixed start location
                x = ((x + 8) And AddrBits)
                CurrentAddr += EEImg.Rows.Item(k).Item(4)
            Next k
            ' The sub-address select is cleared on both the success and exception paths so later
            ' register traffic is not routed to it.
            If (SubAddress <> 0) Then
                objIF.SetRegB(Address, &H70S, 0)
            End If
            EESPISend = 1
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESPISend")
            If (SubAddress <> 0) Then
                objIF.SetRegB(Address, &H70S, 0)
            End If
            EESPISend = 0
        End Try
    End Function
    ''' <summary>
    ''' Same CRC scheme as EECRCValidate over the trimmed read values, excluding the CRC row; a zero
    ''' result is replaced with a nonzero constant.
    ''' </summary>
    Private Function EEGetCRC() As Integer
        Dim iLoop As Short
        Dim datastring As String = ""
        Try

            Const crcpoly As Integer = &HFFFS
            Dim crcdata As Integer
            For iLoop = 0 To EEImg.Rows.Count - 1
                If iLoop <> CRCField Then
                    datastring = datastring & EEGetReadField(iLoop)
                End If
            Next iLoop

            crcdata = CalcCRC(datastring, Len(datastring), crcpoly)
            If crcdata = 0 Then crcdata = &HFFFFS
            Return crcdata

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEGetCRC")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Builds the CRC over the untrimmed write values of every row except CRCField, in row order,
    ''' and stores it as text in the CRC row.
    ''' </summary>
    Protected Sub EESetCRC()
        Dim Idx As Short
        Dim dataString As String = ""
        Try

            Const crcPoly As Integer = &HFFFS
            Dim crcData As Integer
            For Idx = 0 To EEImg.Rows.Count - 1
                'Make sure all are 8 characters
                If (IsNumeric(EEImg.Rows.Item(Idx).Item(1))) And Len(EEImg.Rows.Item(Idx).Item(1)) > 8 Then
                    ' Only numeric values are cut to eight characters here; other long strings are
                    ' cut by the eight-character data loop when sent.
                    EEImg.Rows.Item(Idx).Item(1) = Left(EEImg.Rows.Item(Idx).Item(1), 8)
                End If

                'Make sure the CRC Field isnt included in the CRC Check:
                If Idx <> CRCField Then
                    dataString = dataString & EEImg.Rows.Item(Idx).Item(1).ToString
                End If
            Next Idx
            crcData = CalcCRC(dataString, Len(dataString), crcPoly)
            'The CRC field is not updated if noCRC is true
            If Not noCRC Then
                ' Str adds a leading space for non-negative numbers, so the stored CRC text begins
                ' with a space; EECRCValidate parses it back with IsNumeric and Integer.Parse,
                ' which accept surrounding spaces.
                EEImg.Rows.Item(CRCField).Item(1) = Str(crcData)
            End If


        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESetCRC")
        End Try
    End Sub
    ''' <summary>
    ''' Erases the device by sending STRING255 in every field, then restores the table's names and
    ''' write values. The MaxFields parameter, not the field, sets how many rows are padded in.
    ''' </summary>
    Public Sub EEErase(Optional ByVal MaxFields As Short = 32)
        Dim idx As Integer
        Dim TempEE As New DataTable
        Try
            ' TempEE gets unnamed columns in matching count, and only the name and write value of
            ' each row are saved.
            For idx = 0 To EEImg.Columns.Count - 1
                TempEE.Columns.Add()
            Next idx

            For idx = 0 To EEImg.Rows.Count - 1
                TempEE.Rows.Add(EEImg.Rows.Item(idx).Item(0), EEImg.Rows.Item(idx).Item(1))
            Next idx

            ' Adds empty rows until there are MaxFields rows so the erase also covers device
            ' fields beyond the defined rows.
            While (EEImg.Rows.Count - 1) < (MaxFields - 1)
                EEImg.Rows.Add()
            End While


            For idx = 0 To EEImg.Rows.Count - 1
                EEImg.Rows.Item(idx).Item(1) = STRING255
            Next idx

            ' noCRC stops EESetCRC from overwriting the CRC row, so it too is written as
            ' STRING255.
            noCRC = True
            EESend()
            noCRC = False

            EEImg.Rows.Clear()
            For idx = 0 To TempEE.Rows.Count - 1
                ' Restoring stops at the first placeholder row, so rows added by earlier reads are
                ' dropped; restored rows get the column defaults for type and width, and their
                ' read values are DBNull.
                If Left(CStr(TempEE.Rows.Item(idx).Item(0)), 1) = "[" Then Exit For 'Placemarkers
                EEImg.Rows.Add()

                EEImg.Rows.Item(idx).Item(1) = TempEE.Rows.Item(idx).Item(1)
                EEImg.Rows.Item(idx).Item(0) = TempEE.Rows.Item(idx).Item(0)
            Next idx
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEErase ")
        End Try
    End Sub
    ''' <summary>
    ''' Returns 1 on success or when nothing is dispatched, 0 on an exception, or the result of the
    ''' SPI or I2C receive.
    ''' </summary>
    Public Overridable Function EEReceive() As Short
        Dim i As Integer
        Dim y As Short
        y = 1

        Try
            For i = 0 To EEImg.Rows.Count - 1
                ' Every read value starts as the erased pattern, so a row the read does not reach
                ' looks erased to EECRCValidate and EEImageCopyReadToWrite.
                EEImg.Rows.Item(i).Item(2) = STRING255
            Next i

            If EEReadFromFile Then
                EERead_FromFile()
            Else
                Select Case AddressType
                    Case EETYPE.SPI
                        y = EESPIReceive()
                    Case EETYPE.EEI2C
                        y = EEI2CReceive()
                End Select
            End If

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEReceive")
            y = 0
        End Try

        EEReceive = y
    End Function
    ''' <summary>
    ''' Reads the whole device region in one command and decodes it twice: first eight bytes into
    ''' each existing row, then again from the start using each row's width while adding or trimming
    ''' placeholder rows. Returns 0 when no interface is present.
    ''' </summary>
    Public Function EESPIReceive() As Short
        Dim i As Short
        Dim j As Short
        Dim idx As Short
        Dim clk As Short
        Dim x As UInt32
        Dim cmdBuff() As UInt16
        Dim data() As UInt16
        Dim addrmask As UInt32
        Dim field_addr_bits As UInt32
        Dim AddrBits As UInt32
        Dim AddrByte As Short

        If ((AddrWidth And 7) <> 0) Then
            Throw New Exception("Internal error: address width must be divisble by 8")
        End If
        AddrBits = ((1UI << AddrWidth) - 1UI)
        AddrByte = AddrWidth >> 3
        Try
            If Not objIF.Present Then Exit Function

            Dim maxClk As Short
            maxClk = EEImg.Rows.Count - 1

            ' MaxFields * 8 bytes * 8 bit entries plus spare; with 32 fields that is entries 0
            ' through 2050.
            ReDim data(MaxFields * 8 * 8 + 2)

            If (SubAddress <> 0) Then
                objIF.SetRegB(Address, &H70S, SubAddress << 4)
            End If
            objIF.SetRegWord(&HF000, 0)

            x = MemStartAddr 'sets the current address in the eeprom, for the first strin

            j = 0
            ReDim cmdBuff(((1 + AddrByte) * 8) - 1)


            If AddrWidth = 8 Then

                ' For 8-bit addressing, bit 8 of the start address selects the high-address read
                ' opcode.
                If (x And &H100S) <> 0 Then
                    EESetByte(EEOPCODES.EERDHIADDR, cmdBuff, j)
                Else
                    EESetByte(EEOPCODES.EEREAD, cmdBuff, j)
                End If

            Else
                EESetByte(EEOPCODES.EEREAD, cmdBuff, j)
            End If

            'Set address (MSB first)
            If (AddrMSBFirst) Then
                addrmask = &HFFUI << (AddrWidth - 8)
            Else
                addrmask = &HFFUI
            End If
            For i = 1 To AddrByte
                field_addr_bits = (x And addrmask)
                If (AddrMSBFirst) Then
                    field_addr_bits >>= (AddrByte - i) * 8
                    addrmask >>= 8
                Else
                    field_addr_bits >>= (i - 1) * 8
                    addrmask <<= 8
                End If
                EESetByte(field_addr_bits, cmdBuff, j)
            Next

            'cmdBuff(byte 2, bit 0) must remain "1"

            cmdBuff(UBound(cmdBuff)) = cmdBuff(UBound(cmdBuff)) Or &H4

            objIF.SetRegBlock(Address, cmdBuff, 0)

            objIF.GetRegBlock(Address, data, 1)
            j = 0
            For clk = 0 To maxClk

                EEImg.Rows.Item(clk).Item(2) = ""
                For idx = 0 To 7
                    EEImg.Rows.Item(clk).Item(2) = EEImg.Rows.Item(clk).Item(2).ToString & Chr(EEGetByte(data, j))
                Next
            Next
            ' maxClk becomes the index of the last row before the first placeholder, that is the
            ' last named field.
            For clk = 0 To EEImg.Rows.Count - 1
                If Left(EEImg.Rows.Item(clk).Item(0).ToString, 1) = "[" Then
                    Exit For
                End If
            Next clk
            maxClk = clk - 1
            j = 0
            ' Fields before MemStartAddr in the same 256-byte page are not read; for example a
            ' start address of &H40 leaves 32 - 8 = 24 fields to decode.
            For clk = 0 To (MaxFields - ((MemStartAddr And &HFFS) \ 8)) - 1

                Dim Extstr As String = ""
                Dim FieldSize As Short
                If clk <= EEImg.Rows.Count - 1 Then
                    FieldSize = EEImg.Rows.Item(clk).Item(4)
                Else
                    FieldSize = EEFIELDWIDTH
                End If
                For idx = 0 To FieldSize - 1
                    Extstr = Extstr & Chr(EEGetByte(data, j))
                Next idx
                ' Named fields are always kept; beyond them a field is kept only if it is neither
                ' all zeros nor all &HFF, and the first blank one ends the scan. The comparison
                ' only matches eight-byte fields.
                If (clk <= maxClk) Or (Extstr <> STRING0 And Extstr <> STRING255) Then
                    If clk > (EEImg.Rows.Count - 1) Then
                        ' Each new placeholder is named "[index]" and given width 8.
                        EEImg.Rows.Add("[" & clk & "]", "", "").Item(4) = EEFIELDWIDTH
                    End If
                    EEImg.Rows.Item(clk).Item(2) = Extstr

                Else
                    Exit For
                End If
            Next clk
            ' clk now points at the first blank field or one past the scan, so rows from there on,
            ' including placeholders left by earlier reads, are removed.
            Do While (EEImg.Rows.Count > clk)
                EEImg.Rows.RemoveAt(clk)
            Loop
            EESPIReceive = 1
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESPIReceive")
            EESPIReceive = 0
        Finally
            ' Runs in Finally so Initialized is updated even when the interface is absent or the
            ' read fails; the read values are then the preloaded STRING255.
            EECRCValidate()

            If (SubAddress <> 0) Then
                objIF.SetRegB(Address, &H70S, 0)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Sets Initialized and returns it: SUCCESS when the stored CRC matches the read values, FAILED
    ''' otherwise or on any exception.
    ''' </summary>
    Protected Function EECRCValidate() As EEINIT
        Dim CRCValue As Integer
        Dim Idx As Integer
        Dim datastring As String = ""
        Dim CRCValid As Boolean = False
        Try
            ' A CRC row reading all &HFF or all zeros holds no CRC; the contents then count as
            ' valid only when the first field's first character is printable, from 33 to 126. An
            ' empty first field makes Asc throw, which ends as FAILED.
            If (EEImg.Rows.Item(CRCField).Item(2).ToString = STRING255) Or (EEImg.Rows.Item(CRCField).Item(2).ToString = STRING0) Then
                If Asc(Left(EEImg.Rows.Item(0).Item(2).ToString, 1)) > 32 And Asc(Left(EEImg.Rows.Item(0).Item(2).ToString, 1)) < 127 Then CRCValid = True
            Else


                For Idx = 0 To EEImg.Rows.Count - 1
                    'No CRC for empty fields
                    If Idx <> CRCField And EEGetReadField(Idx) <> STRING255 Then
                        datastring = datastring & EEGetReadField(Idx)
                    End If
                Next Idx
                'Calculate the expected CRC
                Const cPos = &HFFFS
                CRCValue = CalcCRC(datastring, Len(datastring), cPos)
                If CRCValue = 0 Then CRCValue = &HFFFFS
                Dim s As String = EEImg.Rows.Item(CRCField).Item(2).ToString
                If IsNumeric(s) AndAlso Integer.Parse(s) = CRCValue Then
                    CRCValid = True
                End If
            End If
            'Return result
            If CRCValid Then
                Initialized = EEINIT.SUCCESS
            Else
                Initialized = EEINIT.FAILED
            End If
            EECRCValidate = Initialized
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EECRCValidate")
            EECRCValidate = EEINIT.FAILED
        End Try

    End Function
    ''' <summary>
    ''' Returns the trimmed write value. An index past the last row throws to the caller, while
    ''' other failures go through ExceptionHandler and return an empty string.
    ''' </summary>
    Public Function EEGetField(ByVal idx As Short) As String
        If idx > EEImg.Rows.Count - 1 Then
            Throw New Exception("Invalid EE Field Idx: " & idx)
        End If
        Try
            EEGetField = Trim(EEImg.Rows.Item(idx).Item(1).ToString)
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEGetField ")
            EEGetField = ""
        End Try
    End Function
    ''' <summary>
    ''' Same rules as EEGetField, but for the value last read from the device or file.
    ''' </summary>
    Public Function EEGetReadField(ByVal idx As Short) As String
        If idx > EEImg.Rows.Count - 1 Then
            Throw New Exception("Invalid EE Field Idx: " & idx)
        End If
        Try
            EEGetReadField = Trim(EEImg.Rows.Item(idx).Item(2).ToString)
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEGetReadField ")
            EEGetReadField = ""
        End Try
    End Function
    ''' <summary>
    ''' Stores a write value without trimming or length checks; EESend pads or cuts it to eight
    ''' bytes.
    ''' </summary>
    Public Sub EESetField(ByVal idx As Short, ByVal val_Renamed As String)
        If idx > EEImg.Rows.Count - 1 Then
            Throw New Exception("Invalid EE Field Idx: " & idx)
        End If
        Try
            EEImg.Rows.Item(idx).Item(1) = val_Renamed
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESetField ")
        End Try
    End Sub
    ''' <summary>
    ''' Inverse of EESetByte: builds a byte MSB first from the EEPROMSO bit of eight consecutive
    ''' entries and advances idx by 8.
    ''' </summary>
    Private Function EEGetByte(ByRef Buff() As UInt16, ByRef idx As Short) As Byte
        Dim i As Short
        Dim mask As Byte
        Dim retval As Byte
        mask = &H80S
        retval = 0
        Try
            For i = 0 To 7
                If (Buff(idx) And EEBITS.EEPROMSO) Then
                    retval += mask
                End If
                idx = idx + 1
                mask = mask >> 1
            Next i

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEGetByte ")
        End Try
        EEGetByte = retval
    End Function
    ''' <summary>
    ''' Placeholder rows take the read value as it is; named fields keep their current write value
    ''' when the device read them as erased.
    ''' </summary>
    Public Sub EEImageCopyReadToWrite()
        Try
            Dim idx As Short
            For idx = 0 To EEImg.Rows.Count - 1
                If Left(EEImg.Rows.Item(idx).Item(0).ToString, 1) = "[" Then
                    EEImg.Rows.Item(idx).Item(1) = EEImg.Rows.Item(idx).Item(2)
                Else

                    If EEImg.Rows.Item(idx).Item(2).ToString <> STRING255 Then
                        EEImg.Rows.Item(idx).Item(1) = EEImg.Rows.Item(idx).Item(2)
                    End If
                End If
            Next idx

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEIMAgeCopyReadToWrite")
        End Try
    End Sub
    ''' <summary>
    ''' Appends a field with its name and default write value, type StringField and width 8; the
    ''' read value is set to -1, stored as text.
    ''' </summary>
    Public Sub AddItem(ByRef name As String, ByRef Default_Renamed As String)
        Try
            Dim row As DataRow
            row = EEImg.Rows.Add()
            row(0) = name
            row(1) = Default_Renamed
            row(2) = -1
            row(3) = EEFieldTypes.StringField
            row(4) = 8
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "AddItem ")
        End Try
    End Sub
''' <summary>
''' Defines the five columns; the type and width defaults apply to rows added without values, such
''' as placeholders and rows restored by EEErase.
''' </summary>
Public Sub New()
    With EEImg.Columns
        .Clear()
        .Add("Field", GetType(String))
        .Add("Write", GetType(String))
        .Add("Read", GetType(String))
        .Add("binary", GetType(Byte)).DefaultValue = EEFieldTypes.StringField
        .Add("width", GetType(Short)).DefaultValue = 8

    End With
End Sub
    ''' <summary>
    ''' Writes each row as its own I2C transaction: start, device address, word address, eight data
    ''' bytes, stop, then a pause. Returns 0 when no interface is present or a device address is not
    ''' acknowledged.
    ''' </summary>
    Private Function EEI2CSend() As Short
        Dim field_bit_addr As Short
        Dim maxClk As Short
        Dim clk As Short
        Dim data() As UInt16
        Dim data2(7) As UInt16

        Dim SubAdd As Short = 0

        'Fillup the 16 byte size needed on the write block
        data2(7) = 1

        If Not objIF.Present Then Exit Function

        Try
            maxClk = EEImg.Rows.Count - 1
            ' Only the low byte of SubAdd is sent, so word addresses begin at 0 and step by 8 per
            ' field: the fourth field goes to address 24.
            SubAdd = SubAddress * &H100S
            For clk = 0 To maxClk
                Dim idx As Short
                'Set Start/Acknowledge and clock 3 preamble bits
                idx = 0
                EEI2CSpecial(eI2C.estart)

                ' The address byte is built in data2 and sent on its own so the acknowledge can be
                ' checked before any data is clocked.
                EESetByte(I2CPreamble Or (SubAddress * 2), data2, idx)
                objIF.SetRegBlock(Address, data2, 1)

                'Wait for acknowledge from slave
                If Not EEI2CSpecial(eI2C.eAcknowledge) Then
                    EEI2CSend = 0
                    Exit Function
                End If
                idx = 0
                ' 81 entries: the word-address byte and eight data bytes, each followed by one
                ' zero entry left at the position where I2C's acknowledge bit follows every byte.
                ReDim data(80)

                'Set address bytes (7 bits)
                EESetByte((SubAdd) And &HFFS, data, idx)

                idx = idx + 1

                For field_bit_addr = 1 To 8
                    If field_bit_addr <= (Len((EEImg.Rows.Item(clk).Item(1)))) Then
                        EESetByte(GetCharMy(clk, field_bit_addr), data, idx)

                    Else
                        EESetByte(GetCharMy(clk, field_bit_addr), data, idx)

                    End If
                    idx = idx + 1
                Next field_bit_addr
                objIF.SetRegBlock(Address, data, 1)

                'Bring SCL low
                EEI2CSpecial(eI2C.estop)

                ' Pause between fields so the device can finish its internal write.
                Call GTimer.Wait(5)

                If (clk < maxClk) Then SubAdd = SubAdd + EEFIELDWIDTH
            Next clk

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEI2CSend")
            Return 0
        End Try
        EEI2CSend = 1
    End Function
    ''' <summary>
    ''' Expands each entry of buf into three manual-mode line states: data with clock low, clock
    ''' high, then direction set with clock cleared (&amp;HFD). The final entry clears manmodesel
    ''' (&amp;HEF); for buf = {1} the block is &amp;H11, &amp;H13, &amp;H15, &amp;H05.
    ''' </summary>
    Private Sub ManualWrite(ByRef buf() As Short)
        Dim i As Integer
        Dim cmdbuf((UBound(buf) + 1) * 3) As UInt16
        'Set clk bits low, dat hi

        For i = 0 To UBound(buf)
            cmdbuf(3 * i) = MMBits.manmodesel Or (1 * buf(i) \ MMBits.i2c_dat)
            cmdbuf((3 * i) + 1) = cmdbuf(3 * i) Or MMBits.i2c_CLK
            cmdbuf((3 * i) + 2) = (cmdbuf(3 * i) Or MMBits.I2C_DIR) And &HFDS
        Next i
        cmdbuf(UBound(cmdbuf)) = cmdbuf(UBound(cmdbuf) - 1) And &HEFS 'Return the SCL to low state
        objIF.SetRegBlock(Address Or ManualModeOverride, cmdbuf, 1)
    End Sub
    ''' <summary>
    ''' Clocks one bit per buf entry, sampling register 2 while the clock is high with direction
    ''' set, then writes 0 to register 16 as the acknowledge step also does.
    ''' </summary>
    Private Sub ManualRead(ByRef buf() As Short)
        Dim i As Integer

        For i = 0 To UBound(buf)
            objIF.SetRegB(Address Or ManualModeOverride, 23, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK)
            buf(i) = objIF.GetRegB(Address, 2)
            objIF.SetRegB(Address Or ManualModeOverride, 23, MMBits.manmodesel Or MMBits.I2C_DIR)
        Next i
        objIF.SetRegB(Address Or ManualModeOverride, 16, 0)
    End Sub
    ''' <summary>
    ''' Reads the device as up to eight blocks of 32 eight-byte fields, each block opened with a
    ''' word-address write and a repeated start for reading. Rows are created as placeholders when
    ''' the device holds more fields than the table.
    ''' </summary>
    Private Function EEI2CReceive() As Short
        Dim i As Short
        Dim field_bit_addr As Short
        Dim FieldCntr As Short
        Dim AddrCount As Short
        Dim data2() As UInt16
        Dim maxClk As Short
        Dim Readmax As Boolean
        Dim ReadData() As UInt16
        Dim EOF7 As Boolean

        'I2C EEPROM's Read Data

        If Not objIF.Present Then Exit Function

        Try
            i = 0
            ReDim ReadData(7)
            maxClk = EEImg.Rows.Count - 1
            EOF7 = True
            For FieldCntr = 0 To 7
                ReDim data2(7)

                'Set Start/Acknowledge and clock 3 preamble bits
                EESetByte(I2CPreamble Or (SubAddress * 2), data2, 0)

                EEI2CSpecial(eI2C.estart)

                'Wait for acknowledge from slave
                objIF.SetRegBlock(Address, data2, 0)
                If Not EEI2CSpecial(eI2C.eAcknowledge) Then
                    EEI2CReceive = 0
                    Exit Function
                End If
                'Start Address

                'Set command register
                EESetByte(0, data2, 0)
                objIF.SetRegBlock(Address, data2, 0)
                'Wait for acknowledge from slave
                If Not EEI2CSpecial(eI2C.eAcknowledge) Then
                    EEI2CReceive = 0
                    Exit Function
                End If


                'Begin Data
                EEI2CSpecial(eI2C.estart)
                'Set Start/Acknowledge and clock 3 preamble bits
                EESetByte(I2CPreamble Or SubAddress * 2 Or 1, data2, 0)
                objIF.SetRegBlock(Address, data2, 0)
                'Wait for acknowledge from slave
                If Not EEI2CSpecial(eI2C.eAcknowledge) Then
                    EEI2CReceive = 0
                    Exit Function
                End If

                'Bring SCL low just before executing addr read

                ReDim data2(0)

                For AddrCount = 0 To 31
                    Dim worker As DataRow
                    ' Row index is 32 * block + position; rows beyond the table are added as
                    ' "[index]" placeholders.
                    If ((32 * FieldCntr) + AddrCount) > (EEImg.Rows.Count - 1) Then
                        worker = EEImg.Rows.Add()
                        worker.Item(0) = "[" & CStr(32 * FieldCntr + AddrCount) & "]"
                    Else
                        worker = EEImg.Rows.Item((32 * FieldCntr) + AddrCount)
                    End If
                    worker.Item(2) = ""

                    For field_bit_addr = 0 To 7

                        'Read the data from the slave
                        objIF.GetRegBlock(Address, ReadData, 0)
                        ' data2 holds a single 0 here, sent after each byte to request the next
                        ' one.
                        objIF.SetRegBlock(Address, data2, 0)
                        worker.Item(2) = worker.Item(2).ToString & Chr(EEGetByte(ReadData, 0))

                    Next field_bit_addr

                    ' EOF7 stays True only while every field read so far is all zeros.
                    If worker.Item(2).ToString <> STRING0 Then EOF7 = False
                    If worker.Item(2).ToString <> STRING255 Then
                        ' Reading stops at the last named field if everything read was zero, or at
                        ' the first erased field at or past it. For a 10-row table, field 9
                        ' holding text lets field 10 be read; if that is all &HFF its placeholder
                        ' is removed and reading ends.
                        If ((32 * FieldCntr) + AddrCount) = maxClk And EOF7 Then Readmax = True
                    Else
                        If ((32 * FieldCntr) + AddrCount) > maxClk Then
                            Readmax = True
                            EEImg.Rows.RemoveAt(EEImg.Rows.Count - 1)
                        ElseIf ((32 * FieldCntr) + AddrCount) = maxClk Then
                            Readmax = True
                        End If
                    End If
                    i = i + (EEFIELDWIDTH)

                    If Readmax Then
                        Exit For
                    End If
                Next

                objIF.GetRegBlock(Address, ReadData, 0)

                ' A 1 after the final byte ends the read with a not-acknowledge, as I2C requires
                ' before the stop condition.
                data2(0) = 1

                objIF.SetRegBlock(Address, data2, 0)


                EEI2CSpecial(eI2C.estop)

                If Readmax Then Exit For

            Next

            EEI2CReceive = 1
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEI2CReceive")
            EEI2CReceive = 0
        Finally
            EECRCValidate()
        End Try
    End Function
    ''' <summary>
    ''' Drives the I2C lines through manual-mode writes to register 23 and samples register 2. Start
    ''' and stop always return True, the acknowledge returns True when the line reads 0, and unknown
    ''' states return False.
    ''' </summary>
    Public Function EEI2CSpecial(ByVal State As Short) As Boolean
        Select Case State
            Case eI2C.estart                    ' Place scl low, sda high, then pull sda low while scl is high
                objIF.SetRegB(Address Or ManualModeOverride, 23, MMBits.manmodesel Or MMBits.i2c_dat)
                objIF.SetRegB(Address Or ManualModeOverride, 23, MMBits.manmodesel Or MMBits.i2c_CLK Or MMBits.i2c_dat)
                objIF.SetRegB(Address Or ManualModeOverride, 23, MMBits.manmodesel Or MMBits.i2c_CLK)
                objIF.SetRegB(Address Or ManualModeOverride, 23, MMBits.manmodesel)
                objIF.SetRegB(Address Or ManualModeOverride, 23, 0)
                EEI2CSpecial = True
            Case eI2C.eAcknowledge
                ' Clock is raised with direction set so the slave's acknowledge can be sampled;
                ' register 16 is then cleared.
                objIF.SetRegB(Address Or ManualModeOverride, 23, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK)
                EEI2CSpecial = objIF.GetRegB(Address, 2) = 0
                If IgnoreAcq Then EEI2CSpecial = True
                objIF.SetRegB(Address Or ManualModeOverride, 16, 0)
            Case eI2C.estop                    ' Place scl high, sda low, then sda high
                objIF.SetRegB(Address Or ManualModeOverride, 23, MMBits.manmodesel Or MMBits.i2c_CLK)
                objIF.SetRegB(Address Or ManualModeOverride, 23, MMBits.manmodesel Or MMBits.i2c_CLK Or MMBits.i2c_dat)
                objIF.SetRegB(Address Or ManualModeOverride, 23, 0)
                EEI2CSpecial = True
            Case eI2C.ereset
                Dim i As Short
                ' Polls register 2 up to nine times; i stays 8 or less only when a nonzero read
                ' was seen.
                For i = 0 To 8
                    If objIF.GetRegB(Address, 2) Then Exit For
                Next i
                EEI2CSpecial = i <= 8
                If IgnoreAcq Then EEI2CSpecial = True
            Case Else
                EEI2CSpecial = False
        End Select
    End Function
    'Convert DBNull to "" if needed
    Public Sub CheckforDBNull()
        ' Rows added without values, such as EEErase's restored rows or I2C placeholders, hold
        ' DBNull in the write or read column until this runs.
        Dim Row As DataRow

        For Each Row In EEImg.Rows
            If IsDBNull(Row(1)) Then Row(1) = ""
            If IsDBNull(Row(2)) Then Row(2) = ""
        Next

    End Sub
End Class
