' Keeps an in-memory image of an EEPROM as a DataTable of fields and moves it between that table
' and either the device or XML files under AppDataPath. Each field row has a name, a value to
' write, the value read back, a type and a byte width. Sends run EESend, then EESetCRC, then
' EESPISend or EEI2CSend. Receives run EEReceive, then EESPIReceive or EEI2CReceive, and both
' receive routines end in EECRCValidate, which sets Initialized. On the wire, EESetByte expands
' every byte into eight register words, one per bit, and EEGetByte rebuilds it. The column layout
' built in New must exist before other members are used, and CRCField must index an existing row
' for the CRC steps to succeed.
Imports Quasi97
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class EEPROM
    Private Const errModID As String = "EEPROM: "
    Public Enum EEINIT As Short
        SUCCESS = 1
        FAILED = 2
    End Enum


    ''' <summary>
    ''' Only SPI and EEI2C are dispatched by EESend and EEReceive; other values leave the result at
    ''' 1 without touching the device.
    ''' </summary>
    Public Enum EETYPE As Byte
        'Location of EEPROM  
        SPI = 0
        EEI2C = 1
        EEEXTHS = 2
        EEEXTCTL = 3
        EEDAUGHTERBRD = 4
    End Enum

    ''' <summary>
    ''' Stored in the binary column; AddItem and the column default set StringField, and nothing in
    ''' this class reads the value back.
    ''' </summary>
    Public Enum EEFieldTypes As Byte
        StringField = 0
        Unknown
        IntField
        IntSingleD2
        IntSingleD3
        SingleField = 6
        nonNumericStr
    End Enum

    ''' <summary>
    ''' Sizes the SPI receive buffer (MaxFields times 64 bit words plus three) and bounds how many
    ''' fields EESPIReceive scans; EEErase has its own parameter of the same name, which shadows
    ''' this field there.
    ''' </summary>
    Public MaxFields As Short = 32
    ''' <summary>
    ''' When True, the acknowledge and reset checks in EEI2CSpecial always report success, so I2C
    ''' transfers carry on even when no device answers.
    ''' </summary>
    Public IgnoreAcq As Boolean = False

    Private Const EEDEPTH As Short = 256
    ''' <summary>
    ''' Characters per field that EESetCRC feeds into the CRC; the SPI and I2C send loops likewise
    ''' push exactly eight characters per field.
    ''' </summary>
    Public Const EEFIELDWIDTH As Short = 8
    Private Const FLDHFIELDGAIN As Short = 8

    ''' <summary>
    ''' EEWRHIADDR and EERDHIADDR are ORed onto EEWRITE and EEREAD for 8-bit addressing past 255: 10
    ''' Or 2 gives 10 and 11 Or 3 gives 11, so the high-address code is what goes out.
    ''' </summary>
    Public Enum EEOPCODES As Byte
        EEWREN = 6 'Write Enable
        EEWRDI = 4 'Write Disable
        EERDSR = 5 'Read Status register
        EEWRSR = 1 'Write Status Register
        EEREAD = 3 'Read from Eeprom
        EEWRITE = 2 'Write to Eeprom
        EEWRHIADDR = 10 'Write A8 for S08 eeprom
        EERDHIADDR = 11 'Read A8 for S08 eeprom
    End Enum
    Private Enum eI2C As Byte
        estart
        eAcknowledge
        estop
        ereset
    End Enum

    ''' <summary>
    ''' Bits of the manual-mode register word; every manual sequence writes words holding manmodesel
    ''' with the line bits and ends with a word that lacks it.
    ''' </summary>
    Private Enum MMBits As Byte
        i2c_dat = 1
        i2c_CLK = 2
        I2C_DIR = 4
        I2C_SEN = 8
        manmodesel = 16
    End Enum

    ''' <summary>
    ''' Each word of a bit buffer stands for one bit: EEPROMSI is the bit driven out, EEPROMSO the
    ''' bit sampled back, and SKPNextClock is set on the last word of the SPI read command.
    ''' </summary>
    Public Enum EEBITS As Byte
        EEPROMSI = 1 'bit 0
        EEPROMSO = 2 'bit 1
        SKPNextClock = 4 'bit 2
    End Enum
    ''' <summary>
    ''' Base of the I2C control byte; the code ORs in 2 times SubAddress and, for reads, 1, so
    ''' SubAddress 1 gives &amp;HA2 for writes and &amp;HA3 for reads.
    ''' </summary>
    Private Const I2CPreamble As Integer = &HA0S
    ''' <summary>
    ''' ORed into Address to reach the manual-mode form of the register used by every EEI2CSpecial
    ''' step, ManualWrite and ManualRead.
    ''' </summary>
    Private ManualModeOverride As UShort = &H100S

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public EEImg As New System.Data.DataTable
    ''' <summary>
    ''' Sends EESend and EEReceive to the XML file under AppDataPath instead of the device.
    ''' </summary>
    Public EEReadFromFile As Boolean = False
    Private mvarInitialized As Short
    Private mvarCRCField As Short

    ''' <summary>
    ''' Register access object for every device transfer; it must be assigned before any SPI or I2C
    ''' routine runs.
    ''' </summary>
    Friend objIF As clsInterface
    Private GTimer As New CStopWatchMM

    Private Const oldExt As String = ".DAT"
    Private Const newExt As String = ".xml"
    Private Const x12DBSelectMask As UShort = 112

    ''' <summary>
    ''' Eight-character patterns of all 0x00 and all 0xFF, used to spot blank fields in read data;
    ''' STRING255 is also the fill EEErase writes.
    ''' </summary>
    Protected STRING0 As String = Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0)
    Protected STRING255 As String = Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255)
    Private noCRC As Boolean ' used to suppress CRC characters in EEERASE
    ''' <summary>
    ''' Set by EEWrite_ToFile when saving fails; EERead_FromFile checks it before deleting the old
    ''' .DAT file.
    ''' </summary>
    Private xmlWriteFailed As Boolean
    ''' <summary>
    ''' Writes CharVal into eight words from idx, most significant bit first, each EEPROMSI or 0,
    ''' and moves idx eight places on; &amp;HA2 gives 1,0,1,0,0,0,1,0. Callers passing the literal
    ''' 0S always fill words 0 to 7.
    ''' </summary>
    Private Sub EESetByte(ByVal CharVal As Short, ByRef buffer() As UShort, ByRef idx As Short)

        Try
            For k As Short = 0 To 7
                buffer(idx) = CType(IIf(((CharVal And &H80S) > 0), EEBITS.EEPROMSI, 0), UShort)

                ' Masking with &H7F before the shift keeps the value within one byte, so the next
                ' pass tests the following bit.
                CharVal = (CharVal And &H7FS) << 1
                idx += CType(1, Short)
            Next k

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESetByte")
        End Try
    End Sub


    ''' <summary>
    ''' charnum is 1-based as with Mid; positions past the end of the Write value give 32, a space,
    ''' so shorter values go out padded to eight characters.
    ''' </summary>
    Public Function GetCharMy(ByRef fieldnum As Short, ByRef charnum As Short) As Byte
        If charnum <= Len(EEImg.Rows(fieldnum)(1)) Then
            GetCharMy = CByte(Asc(Mid(EEImg.Rows(fieldnum)(1), charnum, 1)))
        Else
            GetCharMy = 32
        End If
    End Function

    Public Sub EERead_FromFile()

        Dim filename As String
        ' The section name is ID with spaces, slashes and backslashes removed, the same rule
        ' EEWrite_ToFile and BackUPEEPROM apply.
        Dim sectionName As String = ID
        sectionName = sectionName.Replace(" ", "")
        sectionName = sectionName.Replace("/", "")
        sectionName = sectionName.Replace("\", "")
        filename = AppDataPath & "\EEPROMS\" & sectionName

        Try

            ' The .xml form wins when both files exist. Setting rows are joined to the Section row
            ' named after this ID, and each Name is parsed as a row index, matching the keys
            ' EEWrite_ToFile writes. Values land in the Read column, indexes past the table are
            ' skipped, and a non-numeric Name throws into the handler.
            If IO.File.Exists(filename & newExt) Then
                Dim ds As New DataSet
                ds.ReadXml(filename & newExt)
                ' Single quotes in the name are doubled so the Select filter expression stays well
                ' formed.
                Dim secRows As DataRow() = ds.Tables("Section").Select("Name='" & sectionName.Replace("'", "''") & "'")
                If secRows.Length > 0 Then
                    Dim setRows As DataRow() = ds.Tables("Setting").Select("Section_Id='" & secRows(0).Item("Section_Id").ToString & "'")
                    Dim i As Short
                    For Each Row As DataRow In setRows
                        i = Short.Parse(Row.Item("Name").ToString)
                        If i < EEImg.Rows.Count Then
                            EEImg.Rows(i)(2) = Row.Item("Value")
                        End If
                    Next
                End If

            ElseIf IO.File.Exists(filename & oldExt) Then
                ' The .DAT form holds one line per row in row order, read into the Read column
                ' until the file or the table runs out.
                Using reader As New System.IO.StreamReader(filename & oldExt)
                    Dim i As Short = 0
                    While Not reader.EndOfStream And i < EEImg.Rows.Count
                        Dim newLine As String = reader.ReadLine
                        EEImg.Rows(i)(2) = newLine
                        i += 1S
                    End While
                End Using
                ' The image is then saved through EEWrite_ToFile, and the .DAT file is deleted
                ' only when that save did not fail.
                EEWrite_ToFile()
                If Not xmlWriteFailed Then IO.File.Delete(filename & oldExt)
            Else
                gUserMsgBox("File " & filename & " does not exist", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
            End If
            Exit Sub
        Catch ex As Exception
            ExceptionHandler(ex, "EERead_FromFile", errModID)
        End Try

    End Sub
    ''' <summary>
    ''' Writes one setting per row into a fresh dataset, keyed by the row index as text with the
    ''' trimmed Write value, and overwrites this ID's file. The EEPROMS directory is created outside
    ''' the Try, so an error there reaches the caller; errors inside set xmlWriteFailed.
    ''' </summary>
    Public Sub EEWrite_ToFile()
        Dim sectionName As String = ID.Replace(" ", "")
        sectionName = sectionName.Replace("/", "")
        sectionName = sectionName.Replace("\", "")

        If Not IO.Directory.Exists(AppDataPath & "\EEPROMS") Then IO.Directory.CreateDirectory(AppDataPath & "\EEPROMS")

        Dim filename As String
        xmlWriteFailed = False
        Try
            filename = AppDataPath & "\EEPROMS\" & sectionName & newExt

            Dim i As Short
            Dim ds As DataSet
            ds = ADOUtils.initXMLDataSet()
            For i = 0 To EEImg.Rows.Count - 1
                ADOUtils.SetXMLitem(Of String)(ds, sectionName, i.ToString, Trim(EEImg.Rows(i).Item(1).ToString), EEImg.Rows(i).Item(0).ToString)
            Next
            ds.WriteXml(filename)
        Catch ex As Exception
            xmlWriteFailed = True
            ExceptionHandler(ex, "EEWrite_ToFile ", errModID)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Adds this ID's Write values to one backup file shared by every ID, loading the existing file
    ''' first as the starting dataset. Keys here are field names rather than row indexes, values are
    ''' untrimmed, and with no Try any file error reaches the caller.
    ''' </summary>
    Public Sub BackUPEEPROM()
        Dim sectionName As String = ID
        Dim filename As String

        filename = AppDataPath & "\EEPROMS\" & "QPSSPlitLib2 - EEPROMS" & newExt
        sectionName = sectionName.Replace(" ", "")
        sectionName = sectionName.Replace("\", "")
        sectionName = sectionName.Replace("/", "")

        If Not IO.Directory.Exists(AppDataPath & "\EEPROMS") Then IO.Directory.CreateDirectory(AppDataPath & "\EEPROMS")

        Dim i As Integer
        Dim ds As DataSet
        If IO.File.Exists(filename) Then
            ds = New DataSet
            ds.ReadXml(filename, XmlReadMode.Auto)
        Else
            ds = ADOUtils.initXMLDataSet()
        End If

        For i = 0 To EEImg.Rows.Count - 1
            ADOUtils.SetXMLitem(Of String)(ds, sectionName, EEImg.Rows(i).Item(0).ToString, EEImg.Rows(i).Item(1).ToString, Nothing)
        Next
        ds.WriteXml(filename)

    End Sub

    Public Event EESendInitiate()
    ''' <summary>
    ''' Raises EESendInitiate before anything else; with EEReadFromFile set it only saves to file
    ''' and skips the CRC. Otherwise it refreshes the CRC field and returns the result of the bus
    ''' routine chosen by AddressType, or 0 if an exception reaches this level.
    ''' </summary>
    Public Overridable Function EESend() As Short
        Dim data(79) As Short
        Dim test_byte(7) As Short
        Dim retcode As Short = 1

        Try

            RaiseEvent EESendInitiate()
            If EEReadFromFile Then
                EEWrite_ToFile()
                Return retcode
            End If

            'calculate and store CRC 
            EESetCRC()

            Select Case AddressType

                Case EETYPE.SPI 'Using SPI interface
                    retcode = EESPISend()

                Case EETYPE.EEI2C ' Using I2C interface
                    retcode = EEI2CSend()

            End Select
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESend")
            Return 0
        End Try

        Return retcode
    End Function
    ''' <summary>
    ''' Writes each row as its own SPI transaction: a write-enable block, then a block with the
    ''' write opcode, AddrWidth/8 address bytes and eight data characters, then a pause. For
    ''' AddrWidth 8 the data block is (8+1+1)*8 = 80 bit words, for 16 it is 88. QSTMaster is
    ''' restored on both exit paths.
    ''' </summary>
    Public Function EESPISend() As Short
        Const msgsize As Short = 8
        Dim testbyte(7) As UShort
        Dim oldMaster As Short = objIF.QSTMaster

        ' AddrWidth must be a whole number of bytes; 12, for example, is rejected here, outside
        ' the Try, so the exception reaches the caller.
        If (AddrWidth And 7) <> 0 Then
            Throw New Exception("Internal error: address width must be divisble by 8")
        End If
        Dim depthMask As UInteger = CType(1 << AddrWidth, UInteger) - 1UI
        Dim AddrExtraBytes As Short = AddrWidth >> 3S
        Dim byteBuffer((msgsize + 1 + AddrExtraBytes) * 8 - 1) As UShort

        Try

            Const EEWriteEN As Short = &H6S

            Dim memaddr As UInteger
            Dim memstart As Short
            Dim i As Short
            Dim j As Short
            Dim fieldnum As Short
            Dim MultiByteFields As Short

            ' memaddr is the address sent on the wire and advances by a fixed 8 per row; memstart
            ' advances by each row's width column and only chooses the high-address opcode for
            ' 8-bit addressing.
            memstart = MemStartAddr
            memaddr = memstart And depthMask


            MultiByteFields = EEImg.Rows.Count - 1

            If CSMask <> -1 Then objIF.QSTMaster = CSMask + 6 'enable appropriate chip-select (with hardcoded offset...)

            ' Same register write the receive path uses to bring the SPI master state machine to
            ' idle before the first block.
            objIF.SetRegWordRaw(&HF000, 0)



            Dim nbyte As Short
            For fieldnum = 0 To MultiByteFields
                nbyte = 0
                EESetByte(EEWriteEN, testbyte, 0S)
                objIF.SetRegBlockRaw(Address, testbyte, 1S)

                nbyte = 0

                ' With 8-bit addresses, a running start above 255 switches to EEWRHIADDR Or
                ' EEWRITE, which is 10.
                If AddrWidth = 8 Then
                    If memstart > 255 Then
                        EESetByte(EEOPCODES.EEWRHIADDR Or EEOPCODES.EEWRITE, byteBuffer, nbyte)
                    Else
                        EESetByte(EEOPCODES.EEWRITE, byteBuffer, nbyte)
                    End If
                Else
                    EESetByte(EEOPCODES.EEWRITE, byteBuffer, nbyte)

                End If
                Dim jMask As UInteger
                ' Address bytes are cut from memaddr with a sliding byte mask. For AddrWidth 16
                ' and memaddr &H1234, MSB-first sends &H12 then &H34, while LSB-first starts at
                ' &HFF, shifts the mask left and sends &H34 then &H12.
                If AddrMSBFirst Then
                    jMask = &HFFUI << (AddrWidth - 8S)
                Else
                    jMask = &HFFUI
                End If
                For j = 1 To AddrExtraBytes
                    Dim shiftedMask As UInteger

                    shiftedMask = memaddr And jMask
                    If AddrMSBFirst Then
                        shiftedMask >>= ((AddrExtraBytes - j) * 8S)
                        jMask >>= 8
                    Else
                        shiftedMask >>= (((j) - 1) * 8)
                        jMask <<= 8
                    End If
                    EESetByte(CType(shiftedMask, Short), byteBuffer, nbyte)
                Next

                ' Always eight data characters per row, whatever the width column says, with
                ' spaces past the end of the value.
                i = 1
                Do While i <= 8
                    If i <= Len(EEImg.Rows.Item(fieldnum)(1)) Then
                        EESetByte(GetCharMy(fieldnum, i), byteBuffer, nbyte)
                    Else
                        'blank (Chr(32))
                        EESetByte(32, byteBuffer, nbyte)
                    End If
                    i += 1S
                Loop

                'Send the data
                objIF.SetRegBlockRaw(Address, byteBuffer, 1S)

                GTimer.Wait(10)


                ' depthMask wraps the address: with AddrWidth 8 it is 255, so after a row at 248
                ' the next row goes to 0.
                memaddr = (memaddr + msgsize) And depthMask

                memstart += CType(EEImg.Rows.Item(fieldnum)(4), Short)

            Next fieldnum

            objIF.QSTMaster = oldMaster
            Return 1


        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESPISend")
            objIF.QSTMaster = oldMaster
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' CRC from 4095 over the trimmed Read values of every row except CRCField; a CRC of 0 is
    ''' reported as -1, so 0 comes back only from the exception path.
    ''' </summary>
    Private Function EEGetCRC() As Integer
        Dim CRCINITVAL As Integer = 4095
        Dim CRCStr As String = ""
        Dim i As Short

        Try
            For i = 0 To EEImg.Rows.Count - 1
                If i <> CRCField Then CRCStr &= EEGetReadField(i)
            Next

            EEGetCRC = CalcCRC(CRCStr, Len(CRCStr), CRCINITVAL)

            If EEGetCRC = 0 Then EEGetCRC = -1

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEGetCRC")
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Cuts numeric Write values longer than eight characters to eight, then runs CalcCRC from 4095
    ''' over the first eight characters of every other row's Write value. The result is stored as
    ''' Str(CRCval), which puts a leading space before a non-negative number, so 1234 becomes "
    ''' 1234". The store is skipped while noCRC is set.
    ''' </summary>
    Protected Sub EESetCRC()
        Dim CRCINITVAL As Integer = 4095 ' Initial value for the CRC CALCULATION...
        Dim fieldnum As Short
        Dim CRCStr As String = ""
        Dim CRCval As Integer

        Try


            For fieldnum = 0 To EEImg.Rows.Count - 1
                If IsNumeric(EEImg.Rows.Item(fieldnum).Item(1)) And Len(EEImg.Rows.Item(fieldnum).Item(1)) > 8 Then
                    EEImg.Rows.Item(fieldnum).Item(1) = Left(EEImg.Rows.Item(fieldnum).Item(1), 8)
                End If
                If fieldnum <> CRCField Then
                    CRCStr = CRCStr & Left(EEImg.Rows.Item(fieldnum)(1).ToString(), EEFIELDWIDTH)

                End If
            Next fieldnum

            CRCval = CalcCRC(CRCStr, Len(CRCStr), CRCINITVAL)
            ' The same 0 to -1 mapping is applied in EECRCValidate before comparing.
            If CRCval = 0 Then CRCval = -1
            If Not noCRC Then
                EEImg.Rows.Item(CRCField)(1) = Str(CRCval)
            End If
            Exit Sub
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESetCRC")
        End Try

    End Sub

    ''' <summary>
    ''' Its low byte sets how many fields EESPIReceive scans, and bit 8 selects the high-address
    ''' read opcode.
    ''' </summary>
    Public MemStartAddr As Short = 0 'Set to 0 when initialized

    ''' <summary>
    ''' Copies names and Write values aside, pads the image to MaxFields rows (10 rows and MaxFields
    ''' 32 add 22 unnamed rows), fills every Write value with STRING255 and sends it with the CRC
    ''' store suppressed. Rows are then rebuilt from the copy up to the first name beginning with
    ''' "[". Rebuilt rows keep only name and Write value: Read is empty, and type and width return
    ''' to the column defaults.
    ''' </summary>
    Public Sub EEErase(Optional ByVal MaxFields As Short = 32)
        Dim fieldnum As Integer

        Dim tmptable As New System.Data.DataTable
        Try

            For fieldnum = 0 To EEImg.Columns.Count - 1
                tmptable.Columns.Add()
            Next
            For fieldnum = 0 To EEImg.Rows.Count - 1
                tmptable.Rows.Add(EEImg.Rows(fieldnum)(0), EEImg.Rows(fieldnum)(1))

            Next

            While EEImg.Rows.Count - 1 < MaxFields - 1
                EEImg.Rows.Add()
            End While

            For fieldnum = 0 To EEImg.Rows.Count - 1
                EEImg.Rows(fieldnum)(1) = STRING255
            Next

            ' EESend catches its own exceptions, so noCRC is always cleared again afterwards.
            noCRC = True
            EESend()
            noCRC = False

            EEImg.Rows.Clear()

            For fieldnum = 0 To tmptable.Rows.Count - 1
                If (Left(tmptable.Rows(fieldnum)(0), 1) = "[") Then Exit For
                EEImg.Rows.Add()
                EEImg.Rows(fieldnum)(1) = tmptable.Rows(fieldnum)(1)
                EEImg.Rows(fieldnum)(0) = tmptable.Rows(fieldnum)(0)
            Next

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEErase ")
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Every Read value is preset to STRING255, so a row the chosen source leaves untouched reads
    ''' as blank; the file path skips the device and EECRCValidate.
    ''' </summary>
    Public Overridable Function EEReceive() As Short

        Dim fieldnum As Integer

        Dim retcode As Short = 1

        Try
            For fieldnum = 0 To EEImg.Rows.Count - 1


                EEImg.Rows(fieldnum)(2) = STRING255

            Next


            If EEReadFromFile Then
                EERead_FromFile()
                Return retcode
            End If

            Select Case AddressType

                Case EETYPE.SPI

                    retcode = EESPIReceive()

                Case EETYPE.EEI2C

                    retcode = EEI2CReceive()

            End Select


        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEReceive")
            Return 0
        End Try

        Return retcode
    End Function
    ''' <summary>
    ''' Sends the read opcode and address bytes, with the last word flagged SKPNextClock, then reads
    ''' one block of MaxFields*64+3 bit words and decodes it twice. The first pass gives each
    ''' existing row eight bytes. The second restarts at the buffer start and gives each row its
    ''' width in bytes, adding "[n]" placeholders of width 8 past the table.
    ''' </summary>
    Public Function EESPIReceive() As Short ' Get a message From EEPROM.

        Dim fieldnum As Short, n As Short
        Dim lastField As Short
        Dim EERead As UInteger
        Dim bits As UInteger
        Dim j As Short
        Dim byteloop As Short 'Keeps track of byte loop for extrabyte derived from Addrwidth 

        Dim stopeeprom As Short

        Dim Strg As String
        Dim oldMaster As Short = objIF.QSTMaster
        Dim AddrEndMask As UInteger

        If (AddrWidth And 7) <> 0 Then
            Throw New Exception("Internal error: address width must be divisble by 8")
        End If
        Dim depthMask As UInteger = CType(1 << AddrWidth, UInteger) - 1UI
        Dim AddrExtraBytes As Short = AddrWidth >> 3S
        Try

            lastField = EEImg.Rows.Count - 1
            Dim byteBuffer() As UShort

            ReDim byteBuffer(MaxFields * 8 * 8 + 2)


            If CSMask <> -1 Then objIF.QSTMaster = CSMask + 6 'enable appropriate chip-select (with hardcoded offset...)

            objIF.SetRegWordRaw(&HF000, 0) 'Initialize to idle state - SPIQST master state machine

            EERead = CType(MemStartAddr, UInteger)
            byteloop = 0

            Dim dummybytes() As UShort
            ReDim dummybytes((1 + AddrExtraBytes) * 8 - 1)
            If Me.AddrWidth = 8 Then
                ' For 8-bit addressing, bit 8 of the start address picks the high-address opcode;
                ' MemStartAddr 256 sends EERDHIADDR Or EEREAD, which is 11.
                If (EERead And &H100UL) Then
                    EESetByte(EEOPCODES.EERDHIADDR Or EEOPCODES.EEREAD, dummybytes, byteloop)
                Else
                    EESetByte(EEOPCODES.EEREAD, dummybytes, byteloop)
                End If
            Else
                EESetByte(EEOPCODES.EEREAD, dummybytes, byteloop)
            End If

            If AddrMSBFirst Then
                AddrEndMask = &HFFUI << (AddrWidth - 8S)
            Else
                AddrEndMask = &HFFUI
            End If

            For j = 1 To AddrExtraBytes
                bits = EERead And AddrEndMask
                If AddrMSBFirst Then
                    bits >>= ((AddrExtraBytes - j) * 8S)
                    AddrEndMask >>= 8

                Else
                    bits >>= (((j) - 1) * 8)
                    AddrEndMask <<= 8
                End If


                EESetByte(CType(bits, Short), dummybytes, byteloop)
            Next

            dummybytes(UBound(dummybytes)) = dummybytes(UBound(dummybytes)) Or EEBITS.SKPNextClock

            objIF.SetRegBlockRaw(Address, dummybytes, 0S) ' Send out the data
            objIF.GetRegBlockRaw(Address, byteBuffer, 1S)
            byteloop = 0


            ' Get the datapackets from the EEPROM buffer
            For fieldnum = 0 To lastField
                EEImg.Rows.Item(fieldnum)(2) = ""
                stopeeprom = 0
                Do While stopeeprom <= 7
                    EEImg.Rows.Item(fieldnum)(2) = EEImg.Rows.Item(fieldnum)(2).ToString() & Chr(EEGetByte(byteBuffer, byteloop))

                    stopeeprom += 1S
                Loop
            Next fieldnum

            ' Finds Last Valid Field for the stopfield
            For fieldnum = 0 To EEImg.Rows.Count - 1
                If Left(EEImg.Rows(fieldnum)(0).ToString(), 1) = "[" Then Exit For
            Next fieldnum
            ' lastField is the last row before the first "[" name; with no such row it is the last
            ' row, since the loop leaves fieldnum at Rows.Count.
            lastField = fieldnum - 1S

            byteloop = 0


            ' Scans MaxFields fields less those taken by the start address's low byte: MaxFields
            ' 32 and MemStartAddr 64 give 32 - 8 = 24 fields, indexes 0 to 23.
            For fieldnum = 0 To MaxFields - (MemStartAddr And 255S) \ 8S - 1S


                Strg = ""
                n = If(fieldnum > EEImg.Rows.Count - 1, 8S, CType(EEImg.Rows.Item(fieldnum)(4), Short)) - 1S
                For stopeeprom = 0 To n
                    Strg &= Chr(EEGetByte(byteBuffer, byteloop))
                Next stopeeprom
                ' Only an eight-byte field can equal STRING0 or STRING255, so the end test applies
                ' to width-8 fields; fields up to lastField are stored even when blank.
                If fieldnum > lastField And (Strg = STRING0 Or Strg = STRING255) Then
                    Exit For
                Else
                    If fieldnum > EEImg.Rows.Count - 1 Then
                        EEImg.Rows.Add("[" & fieldnum & "]", "", "")(4) = 8S
                    End If
                    EEImg.Rows(fieldnum)(2) = Strg
                End If

            Next fieldnum

            ' Every row from fieldnum onward is removed; when the scan runs to its end, fieldnum
            ' is one past the last index read.
            While EEImg.Rows.Count > fieldnum
                EEImg.Rows.RemoveAt(fieldnum)
            End While

            Return 1


        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESPIReceive")
            Return 0 'Failed

        Finally
            ' Runs on success and failure alike, so Initialized is refreshed and QSTMaster
            ' restored whatever happened.
            EECRCValidate()
            objIF.QSTMaster = oldMaster
        End Try


    End Function
    Public Property CRCField As Short
    ''' <summary>
    ''' Sets Initialized from the Read column and returns it. If the CRC field reads all 0xFF or all
    ''' 0x00, success depends only on row 0's first character being printable (codes 33 to 126).
    ''' Otherwise the CRC over trimmed Read values, excluding the CRC row and rows at STRING255,
    ''' must equal the stored text; Integer.Parse accepts the leading space Str adds.
    ''' </summary>
    Protected Function EECRCValidate() As EEINIT

        Dim fieldnum As Integer
        Dim CRCstr As String = ""

        Dim CRCCalc As Integer

        Dim CRCINITVAL As Integer 'InitialVal for the CRC calculation...

        Dim val As String
        Dim Result As Boolean = False

        Try


            If EEImg.Rows(CRCField)(2).ToString() = STRING255 Or EEImg.Rows(CRCField)(2).ToString() = STRING0 Then 'No Data - Uninitialized EEPROM
                'Assume good if the first character is not weird... something was read...
                If Asc(Left((EEImg.Rows.Item(0)(2).ToString), 1)) > 32 And Asc(Left((EEImg.Rows.Item(0)(2).ToString), 1)) < 127 Then
                    Result = True

                End If

            Else


                'INITIALIZE
                CRCINITVAL = 4095

                For fieldnum = 0 To EEImg.Rows.Count - 1
                    If fieldnum <> CRCField And EEGetReadField(fieldnum) <> STRING255 Then CRCstr &= EEGetReadField(fieldnum)
                Next

                'Calulate CRC-value from EEPROM..... we have to see if we have the default value
                CRCCalc = CalcCRC(CRCstr, Len(CRCstr), CRCINITVAL)

                If CRCCalc = 0 Then CRCCalc = -1

                val = EEImg.Rows(CRCField)(2).ToString()
                ' A numeric text that is not a whole number, such as "12.5", passes IsNumeric but
                ' makes Integer.Parse throw, giving FAILED through the handler.
                If IsNumeric(val) Then
                    If Integer.Parse(val) = CRCCalc Then
                        Result = True

                    End If
                End If

            End If
            If (Result) Then
                Initialized = EEPROM.EEINIT.SUCCESS
            Else
                Initialized = EEPROM.EEINIT.FAILED
            End If

            Return Initialized
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EECRCValidate")
            Return EEPROM.EEINIT.FAILED
        End Try
    End Function

    ''' <summary>
    ''' An index past the last row throws to the caller, outside the Try; a negative index fails
    ''' inside it and yields an empty string after the handler runs.
    ''' </summary>
    Public Function EEGetField(ByVal idx As Short) As String

        If idx > EEImg.Rows.Count - 1 Then
            Throw New Exception("Invalid EE Field Idx: " & idx)
        End If

        Try
            EEGetField = Trim(EEImg.Rows(idx).Item(1).ToString)

            Exit Function
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEGetField ")
        End Try

        EEGetField = ""
    End Function

    ''' <summary>
    ''' Same index rules as EEGetField, applied to the trimmed Read column.
    ''' </summary>
    Public Function EEGetReadField(ByVal idx As Short) As String

        If idx > EEImg.Rows.Count - 1 Then
            Throw New Exception("Invalid EE Field Idx: " & idx)
        End If
        Try
            EEGetReadField = Trim(EEImg.Rows(idx).Item(2).ToString)
            Exit Function
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEGetReadField ")
        End Try

        EEGetReadField = ""


    End Function
    ''' <summary>
    ''' Stores the value as given, with no trimming or length check; EESetCRC later cuts numeric
    ''' values to eight characters, and the send paths use only the first eight.
    ''' </summary>
    Public Sub EESetField(ByVal idx As Short, ByVal val_Renamed As String)
        If idx > EEImg.Rows.Count - 1 Then
            Throw New Exception("Invalid EE Field Idx: " & idx)
        End If
        Try
            EEImg.Rows(idx).Item(1) = val_Renamed
            Exit Sub
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EESetField ")
        End Try

    End Sub
    ''' <summary>
    ''' Reads EEPROMSO in eight words from idx, most significant bit first, and moves idx eight
    ''' places on; SO set only at words 0 and 2 gives &amp;HA0.
    ''' </summary>
    Private Function EEGetByte(ByRef Buff() As UShort, ByRef idx As Short) As Byte

        Dim EEValue As Byte = &H80S
        Dim Result As Byte = 0
        Dim k As Short


        Try
            For k = 0 To 7


                If (Buff(idx) And EEBITS.EEPROMSO) Then Result += EEValue
                idx += CType(1, Short)

                EEValue >>= 1

            Next k
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEGetByte ")
        End Try

        Return Result
    End Function
    ''' <summary>
    ''' Placeholder rows always take the read value; named rows take it only when it is not all
    ''' 0xFF, so blank device fields keep their Write value.
    ''' </summary>
    Public Sub EEImageCopyReadToWrite()
        Try
            Dim fieldnum As Short

            For fieldnum = 0 To EEImg.Rows.Count - 1
                If Left(EEImg.Rows(fieldnum)(0).ToString, 1) = "[" Then
                    EEImg.Rows.Item(fieldnum)(1) = EEImg.Rows(fieldnum)(2)
                ElseIf EEImg.Rows(fieldnum)(2).ToString <> STRING255 Then
                    EEImg.Rows(fieldnum)(1) = EEImg.Rows(fieldnum)(2)
                End If
            Next fieldnum

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEIMAgeCopyReadToWrite")
        End Try
    End Sub


    ''' <summary>
    ''' The Read column starts as -1, stored as the text "-1", so it matches neither blank pattern
    ''' until a receive overwrites it.
    ''' </summary>
    Public Sub AddItem(ByRef name As String, ByRef Default_Renamed As String)


        Try
            With EEImg.Rows.Add

                .Item(0) = name
                .Item(1) = Default_Renamed
                .Item(2) = -1
                .Item(3) = EEFieldTypes.StringField
                .Item(4) = 8

            End With
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "AddItem ")
        End Try

    End Sub
    Public Property SubAddress As Short

    ''' <summary>
    ''' -1 leaves QSTMaster alone in the SPI routines; any other value sets QSTMaster to CSMask + 6
    ''' for the transfer.
    ''' </summary>
    Public Property CSMask As Short = -1

    Public Property Initialized As EEINIT

    Public Property AddressType As EETYPE

    Public Property Address As UShort

    Public Property ID As String

    ''' <summary>
    ''' Builds the five columns in the order the rest of the class indexes them; rows added without
    ''' values get StringField and width 8 from the defaults.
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

    Public Property AddrWidth As Short = 8

    Public Property AddrMSBFirst As Boolean = True

    ''' <summary>
    ''' For each row: start condition, control byte with acknowledge check, then one block with the
    ''' memory address byte and eight data characters, a stop condition and a pause. A missing
    ''' acknowledge returns 0 at once, leaving later rows unsent and no stop sent.
    ''' </summary>
    Private Function EEI2CSend() As Short

        Dim EERD As Short
        Try
            Dim byteBuffer() As UShort
            Dim fieldnum As Short, j As Short
            Dim MultiByteFields As Short

            Dim checkbyte As Short

            EERD = 0
            MultiByteFields = EEImg.Rows.Count - 1

            'byte 9 is the idle bit 0 off just after start, must validate...

            Dim TXB(7) As UShort

            TXB(7) = &H1US

            ' EERD starts at SubAddress*256, whose low byte is 0, so the address bytes sent are 0,
            ' 8, 16 and so on, wrapping after 32 rows.
            EERD = CType(SubAddress * 256, Short)

            'Send the Ee address byte
            For fieldnum = 0 To MultiByteFields

                checkbyte = 0

                EEI2CSpecial(eI2C.estart)
                EESetByte(I2CPreamble Or 2 * SubAddress, TXB, checkbyte)
                objIF.SetRegBlockRaw(Address, TXB, 1S)

                If Not EEI2CSpecial(eI2C.eAcknowledge) Then Return 0 ' ERROR Due to no acknowledge from Simm.

                'Send out the memory address, we truncate to 8 bits
                checkbyte = 0

                ' 81 words hold nine bytes of nine words each: eight bit words from EESetByte plus
                ' one word left at 0 by the extra checkbyte step after every byte.
                ReDim byteBuffer(80)


                EESetByte(EERD And &HFFS, byteBuffer, checkbyte)
                checkbyte += CType(1, Short)

                j = 1
                Do While j <= 8
                    If j <= Len(EEImg.Rows.Item(fieldnum).Item(1)) Then
                        EESetByte(GetCharMy(fieldnum, j), byteBuffer, checkbyte)
                    Else
                        EESetByte(GetCharMy(fieldnum, j), byteBuffer, checkbyte)
                    End If
                    checkbyte += CType(1, Short)
                    j += 1S
                Loop
                objIF.SetRegBlockRaw(Address, byteBuffer, 1S)

                EEI2CSpecial(eI2C.estop)

                GTimer.Wait(5)

                If fieldnum < MultiByteFields Then
                    EERD = EERD + 8S
                End If

            Next fieldnum

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEI2CSend")
            Return 0
        End Try

        Return 1

    End Function
    ''' <summary>
    ''' Each value becomes three words: the value with manmodesel, the same with i2c_CLK added, then
    ''' with I2C_DIR added and i2c_CLK cleared. A final word repeats the last without manmodesel, so
    ''' two values give 3*2+1 = 7 words.
    ''' </summary>
    Private Sub ManualWrite(ByRef buf() As Short)
        Dim ManBuff((UBound(buf) + 1) * 3) As UShort
        Dim i As Integer
        For i = 0 To UBound(buf)
            ManBuff(3 * i) = CType(MMBits.manmodesel Or CType(1 * buf(i) \ CType(1, Short), Short), UShort)
            ManBuff(3 * i + 1) = CType(ManBuff(3 * i) Or MMBits.i2c_CLK, UShort)
            ManBuff(3 * i + 2) = CType((ManBuff(3 * i) Or MMBits.I2C_DIR) And Not MMBits.i2c_CLK, UShort)
        Next
        ManBuff(UBound(ManBuff)) = CType(ManBuff(UBound(ManBuff) - 1) And Not MMBits.manmodesel, UShort)
        objIF.SetRegBlockRaw(CType(Address Or ManualModeOverride, UShort), ManBuff, 1S)

    End Sub

    ''' <summary>
    ''' For each element, sets and then clears i2c_CLK with I2C_DIR held, sampling EEPROMSO between
    ''' the two writes, and ends with a word whose value is 0.
    ''' </summary>
    Private Sub ManualRead(ByRef buf() As Short)
        Dim i As Integer
        For i = 0 To UBound(buf)
            objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK)
            buf(i) = CType(objIF.GetRegBRaw(Address, EEBITS.EEPROMSO), Short)
            objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, MMBits.manmodesel Or MMBits.I2C_DIR)

        Next
        objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel, 0) 'Might stop the SimDaughterBoard?


    End Sub


    ''' <summary>
    ''' Reads up to eight passes of 32 eight-byte fields. Each pass sends start, the write control
    ''' byte, memory address 0, a repeated start and the read control byte, checking every
    ''' acknowledge. Each byte is read as one block followed by a single 0 word. A pass ends with
    ''' one more read, a single 1 word and a stop.
    ''' </summary>
    Private Function EEI2CReceive() As Short
        Dim checkforfinish As Boolean
        Try
            Dim TXB(7) As UShort, RXB(7) As UShort

            Dim i As Short
            Dim lastFieldIdx As Short
            Dim msgsize As Short
            Dim bytecount As Short

            bytecount = 0

            lastFieldIdx = CType(EEImg.Rows.Count - 1S, Short)
            Dim loopcount As Short

            Dim firstblank As Boolean = True

            For loopcount = 0 To 7
                ReDim TXB(7)

                EESetByte(I2CPreamble Or 2 * SubAddress, TXB, 0S)

                EEI2CSpecial(eI2C.estart)
                objIF.SetRegBlockRaw(Address, TXB, 0S)

                If Not EEI2CSpecial(eI2C.eAcknowledge) Then Return 0 ' Error Due to no acknowledge from Simm.
                EESetByte(0, TXB, 0S)
                objIF.SetRegBlockRaw(Address, TXB, 0S)
                If Not EEI2CSpecial(eI2C.eAcknowledge) Then Return 0 ' Error Due to no acknowledge from Simm.

                EEI2CSpecial(eI2C.estart)

                EESetByte(I2CPreamble Or 2 * SubAddress Or 1, TXB, 0S)

                objIF.SetRegBlockRaw(Address, TXB, 0S)

                If Not EEI2CSpecial(eI2C.eAcknowledge) Then Return 0 ' Error Due to no acknowledge from Simm.

                ReDim TXB(0)

                For msgsize = 0 To 31
                    Dim fieldrow As DataRow
                    If 32 * loopcount + msgsize > EEImg.Rows.Count - 1 Then
                        fieldrow = EEImg.Rows.Add()
                        fieldrow(0) = "[" & 32 * loopcount + msgsize & "]"
                    Else
                        fieldrow = EEImg.Rows(32 * loopcount + msgsize)
                    End If

                    fieldrow(2) = ""
                    For i = 0 To 7

                        objIF.GetRegBlockRaw(Address, RXB, 0S)

                        objIF.SetRegBlockRaw(Address, TXB, 0S)

                        fieldrow(2) = fieldrow(2).ToString() & Chr(EEGetByte(RXB, 0S))

                    Next


                    ' firstblank stays True only while every field so far reads all 0x00; reaching
                    ' lastFieldIdx in that state ends the read.
                    If fieldrow(2).ToString() <> STRING0 Then
                        firstblank = False
                    End If
                    ' An all-0xFF field ends the read: past the table its new placeholder is
                    ' removed first, at lastFieldIdx the row is kept. With 10 rows, an all-0xFF
                    ' field 12 leaves placeholders [10] and [11] and stops.
                    If fieldrow(2).ToString() = STRING255 Then

                        If 32 * loopcount + msgsize > lastFieldIdx Then
                            checkforfinish = True
                            EEImg.Rows.RemoveAt(EEImg.Rows.Count - 1)

                        ElseIf 32 * loopcount + msgsize = lastFieldIdx Then
                            checkforfinish = True

                        End If
                    ElseIf 32 * loopcount + msgsize = lastFieldIdx And firstblank Then
                        checkforfinish = True
                    End If
                    bytecount += 8S
                    If checkforfinish Then Exit For
                Next
                objIF.GetRegBlockRaw(Address, RXB, 0S)
                TXB(0) = 1
                objIF.SetRegBlockRaw(Address, TXB, 0S)
                EEI2CSpecial(eI2C.estop)
                If checkforfinish Then
                    Exit For
                End If
            Next

            Return 1
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "EEI2CReceive")
            Return 0
        Finally
            EECRCValidate()
        End Try

    End Function


    ''' <summary>
    ''' Drives single I2C line steps through the manual-mode register. Start drops data while clock
    ''' is high, then writes 0; stop raises data while clock is high, then writes 0. A State outside
    ''' the eI2C values returns False.
    ''' </summary>
    Public Function EEI2CSpecial(ByVal State As Short) As Boolean
        Dim retval As Boolean
        Dim j As Short
        Select Case State
            Case eI2C.estart
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, MMBits.manmodesel Or MMBits.i2c_dat)
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, MMBits.manmodesel Or MMBits.i2c_CLK Or MMBits.i2c_dat)
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, MMBits.manmodesel Or MMBits.i2c_CLK)
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, MMBits.manmodesel)
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, 0)
                retval = True
            Case eI2C.eAcknowledge
                'ACKNOWLEDGE
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK)
                ' EEPROMSO at 0 while I2C_DIR and i2c_CLK are set counts as acknowledged;
                ' IgnoreAcq overrides a missing acknowledge.
                retval = (objIF.GetRegBRaw(Address, EEBITS.EEPROMSO) = 0)
                If IgnoreAcq Then retval = True
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel, 0)

            Case eI2C.estop
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, MMBits.manmodesel Or MMBits.i2c_CLK)
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, MMBits.manmodesel Or MMBits.i2c_CLK Or MMBits.i2c_dat)
                objIF.SetRegBRaw(Address Or ManualModeOverride, MMBits.manmodesel Or MMBits.I2C_DIR Or MMBits.i2c_CLK Or MMBits.i2c_dat, 0)
                retval = True
            Case eI2C.ereset
                ' Polls EEPROMSO up to nine times without clocking. A non-zero read on the third
                ' poll leaves j at 2 and gives True, while nine zero reads leave j at 9 and give
                ' False.
                For j = 0 To 8
                    If objIF.GetRegBRaw(Address, EEBITS.EEPROMSO) <> 0 Then Exit For

                Next
                retval = j <= 8

                If IgnoreAcq Then retval = True

        End Select
        Return retval
    End Function
    ''' <summary>
    ''' Replaces DBNull Write and Read values, such as the Read column of rows EEErase rebuilds,
    ''' with empty strings.
    ''' </summary>
    Public Sub CheckforDBNull()
        For Each R As System.Data.DataRow In EEImg.Rows
            If IsDBNull(R.Item(1)) Then R.Item(1) = ""
            If IsDBNull(R.Item(2)) Then R.Item(2) = ""
        Next
    End Sub

End Class
