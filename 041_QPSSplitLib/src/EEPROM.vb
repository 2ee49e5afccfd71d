' Keeps an image of fixed-width EEPROM fields in a three-column DataTable and moves it either to a
' serial EEPROM through register block writes on mvarReg or to per-ID XML files under AppDataPath.
' EESend stores a CRC in the CRCField row, then EEXSend shifts each 8-character Write field out
' bit by bit. EEReceive reads the whole device into the Read column with EEXReceive, and
' EECRCValidate then sets the state that Initialized reports. When EEReadFromFile is set, sending
' saves to a file instead and receiving skips the hardware. SetInterface must run before any
' hardware transfer, since mvarReg starts as Nothing.
Imports Quasi97.ADOUtils
Imports System.IO
<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class EEPROM
	Const ErrModID As String = "EEPROM: "
	Dim mvarReg As clsInterface
	''' <summary>
	''' Starts at the EEINITFAILED value, so Initialized reports False until EECRCValidate succeeds.
	''' </summary>
	Dim mvarInitialized As Short = 2

	''' <summary>
	''' Set in New to eight Chr(0); a CRC field that reads back as this, or as all Chr(255), takes
	''' the blank-device check in EECRCValidate.
	''' </summary>
	Dim STRING0 As String
	Dim STRING255 As String
	''' <summary>
	''' True only while EEErase calls EESend, so EESetCRC leaves the all-255 CRC row as it is.
	''' </summary>
	Dim noCRC As Boolean
	''' <summary>
	''' Set by EEWrite_ToFile; EERead_FromFile deletes the legacy .DAT file only when this is False.
	''' </summary>
	Dim xmlWriteFailed As Boolean
	<System.Runtime.InteropServices.ComVisible(False)>
	Public EEImg As New System.Data.DataTable
    Public Property EEReadFromFile As Boolean = False

    Public Enum EEBITS As Byte
        EEPROMSI = &H1
        EEPROMSO = &H2
    End Enum

    Public Enum EEOPCODES As Byte
        EEWREN = &H6
        EEWRDI = &H4
        EERDSR = &H5
        EEWRSR = &H1
        EEREAD = &H3
        EEWRITE = &H2
        EEWRHIADDR = &HA ' Write values go to these locations to access locations > 256
        EERDHIADDR = &HB ' Reading goes here first
    End Enum

    Public Enum EETYPE As Short
        EEINT = 1
        EEEXTHS = 2
        EEEXTCTL = 3
        EENEWINT = 4
        EE2xBARWRITER = 5
        EEDAUGHTERBRD = 6
        EEI2C = 7
    End Enum

    ''' <summary>
    ''' Each character takes 8 buffer entries, one per bit, so one field fills 64 entries.
    ''' </summary>
    Const EEFIELDWIDTH As Short = 8
    Const EEDEPTH As Short = 256
    Const EEINITSUCCESS As Short = 1
    Const EEINITFAILED As Short = 2
    Const FLDHFIELDGAIN As Short = 8
    Dim _CRCField, _AddressType, _CSMask As Short
	Dim _Address As UShort

	Dim _ID As String


#Region "properties"
    Public Property CRCField As Short
        Get
            CRCField = _CRCField
        End Get
        Set(ByVal Value As Short)
            _CRCField = Value
        End Set
    End Property
    Public Property AddressType As Short
        Get
            AddressType = _AddressType
        End Get
        Set(ByVal Value As Short)
            _AddressType = Value
        End Set
    End Property
    Public Property CSMask As Short
        Get
            CSMask = _CSMask
        End Get
        Set(ByVal Value As Short)
            _CSMask = Value
        End Set
    End Property

    Public Property Address As UShort
        Get
            Address = _Address
        End Get
        Set(ByVal Value As UShort)
            _Address = Value
        End Set
    End Property
    Public Property ID As String
        Get
            ID = _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property
#End Region

    Private Const oldExt As String = ".DAT"
    Private Const newExt As String = ".xml"

    ''' <summary>
    ''' The file name is ID with spaces and slashes removed. The .xml form wins. Its Section row
    ''' whose Name is that file name gives a Section_Id, and each Setting row with that id names a
    ''' row index. Indexes past the end of EEImg are ignored. The older .DAT form fills rows from
    ''' its lines in order, then is resaved as XML.
    ''' </summary>
    Sub EERead_FromFile()

        Dim FileName = ID : FileName = FileName.Replace(" ", "") : FileName = FileName.Replace("/", "") : FileName = FileName.Replace("\", "")
        Dim fn As String = AppDataPath & "\EEPROMS\" & FileName
        Try
            Dim i As Short
            If File.Exists(fn & newExt) Then


                Dim ds As New DataSet
                ds.ReadXml(fn & newExt)
                ' Single quotes are doubled so that an ID containing one still forms a valid
                ' Select filter.
                Dim dr() As DataRow = ds.Tables("Section").Select("Name='" & FileName.Replace("'", "''") & "'")
                If dr.Length > 0 Then

                    Dim drs() As DataRow = ds.Tables("Setting").Select("Section_Id='" & dr(0)("Section_Id").ToString & "'")

                    For Each s In drs
                        ' A Name that is not a number throws here; the outer handler catches it,
                        ' and rows already filled stay filled.
                        i = Short.Parse(s("Name").ToString)
                        If i < EEImg.Rows.Count Then
                            EEImg.Rows(i).Item(2) = s("Value")
                        End If
                    Next
                End If

            ElseIf File.Exists(fn & oldExt) Then
                Using sr As New StreamReader(fn & oldExt)
                    i = 0
                    Do While Not sr.EndOfStream And i < EEImg.Rows.Count
                        Dim s As String
                        s = sr.ReadLine
                        EEImg.Rows(i).Item(2) = s
                        i += 1
                    Loop
                End Using
                EEWrite_ToFile()
                ' If the XML save failed, the .DAT file is kept so the data can be loaded again.
                If Not xmlWriteFailed Then File.Delete(fn & oldExt)
            Else
                gUserMsgBox("File " & fn & " does not exist", MsgBoxStyle.OkOnly, "QPSSPlitLib")
            End If

        Catch ex As Exception
            ExceptionHandler(ex, "EERead_FromFile", ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' A new dataset is built on each call, so the file holds only this image. Each row is keyed by
    ''' its index as text, its value is the trimmed Write column, and the field name is passed as
    ''' the last argument.
    ''' </summary>
    Sub EEWrite_ToFile()
        Dim FileName As String = ID.Replace(" ", "") : FileName = FileName.Replace("/", "") : FileName = FileName.Replace("\", "")
        If Not Directory.Exists(AppDataPath & "\EEPROMS") Then
            Directory.CreateDirectory(AppDataPath & "\EEPROMS")
        End If


        xmlWriteFailed = False
        Try
            Dim fn As String = AppDataPath & "\EEPROMS\" & FileName & newExt
            Dim ds As DataSet = initXMLDataSet()
            Dim d() As DataRow, i As Short
            For i = 0 To EEImg.Rows.Count - 1
                SetXMLitem(ds, FileName, i.ToString, Trim(EEImg.Rows(i).Item(1).ToString), EEImg.Rows(i).Item(0).ToString)
            Next
            ds.WriteXml(fn)
        Catch ex As Exception
            xmlWriteFailed = True
            ExceptionHandler(ex, "EEWrite_ToFile ", ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' All IDs share one file. An existing file is loaded first and the whole dataset written back.
    ''' Rows are keyed by field name rather than index, and no Try is used, so I/O errors reach the
    ''' caller.
    ''' </summary>
    Sub BackUPEEPROM() ' just the User Fields
        Dim FileName = ID.Replace(" ", "") : FileName = FileName.Replace("\", "") : FileName = FileName.Replace("/", "")
        Dim fn As String = AppDataPath & "\EEPROMS\" & "QPSSPlitLib - EEPROMS.xml"
        If Not Directory.Exists(AppDataPath & "\EEPROMS") Then
            Directory.CreateDirectory(AppDataPath & "\EEPROMS")
        End If

        Dim ds As DataSet
        If File.Exists(fn) Then

            ds = New DataSet
            ds.ReadXml(fn, XmlReadMode.Auto)
        Else
            ds = initXMLDataSet()
        End If
        Dim d() As DataRow, i As Integer
        For i = 0 To EEImg.Rows.Count - 1

            SetXMLitem(ds, FileName, EEImg.Rows(i).Item(0).ToString, EEImg.Rows(i).Item(1).ToString, Nothing)

        Next
        ds.WriteXml(fn)

    End Sub

    Public ReadOnly Property Initialized() As Boolean
        Get
            Initialized = (mvarInitialized = EEINITSUCCESS)
        End Get
    End Property


	Public Sub EESend()
        Dim buff(79) As Short '64 date + 8 cs+ 8 address
        Dim bufwp(7) As Short
		Try
            ' In file mode no CRC is computed and the hardware is not touched.
            If EEReadFromFile Then

                EEWrite_ToFile()
                Exit Sub
            End If
            EESetCRC()
            EEXSend()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "EEWrite")
        End Try
	End Sub
	''' <summary>
	''' Each row is its own pair of transfers: a WREN byte in the 8-entry bufxwp, then the WRITE
	''' opcode, a one-byte address and 8 data bytes, which fill the 80 entries of bufxp.
	''' </summary>
	Public Sub EEXSend()
		Dim DBITPTR, BITPTR, CharPtr As Short
		Dim TxByte As Byte
		Dim bufxp(79) As UShort
		Dim bufxwp(7) As UShort
		Dim OnePageQSTFirstCSHigh As Boolean
		Try
			' Recomputed here so that callers of EEXSend alone still send a current CRC field.
			EESetCRC()


			' Only Page1 and Page3 are distinguished; with Page3 the chip select is driven by hand
			' around each block, and any other Address leaves it off.
			Select Case Address
				Case mvarReg.QPSPAGES.Page1
					OnePageQSTFirstCSHigh = False
				Case mvarReg.QPSPAGES.Page3
					OnePageQSTFirstCSHigh = True
			End Select
			If OnePageQSTFirstCSHigh Then
				mvarReg.USBQPSChannel = CSMask

				mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 0)
			End If
			TxByte = 0
			For i As Short = 0 To (EEImg.Rows.Count - 1)
				CharPtr = 0
				If OnePageQSTFirstCSHigh Then
					mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 1)

				End If
				' The WREN opcode must come before every WRITE, as serial EEPROMs clear their
				' write-enable latch after each write.
				EEXSetByte(EEOPCODES.EEWREN, bufxwp, CharPtr)
				mvarReg.SetRegBlock(Address, bufxwp)
				mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 0)
				CharPtr = 0
				EEXSetByte(EEOPCODES.EEWRITE, bufxp, CharPtr)
				EEXSetByte(TxByte, bufxp, CharPtr)
				' GetCharMy pads past the end of the value with spaces, so every row sends exactly
				' 8 data bytes.
				For BITPTR = 1 To EEFIELDWIDTH
					If BITPTR <= Len(EEImg.Rows(i).Item(1)) Then
						EEXSetByte(GetCharMy(i, BITPTR), bufxp, CharPtr)
					Else
						EEXSetByte(GetCharMy(i, BITPTR), bufxp, CharPtr)
					End If
				Next
				If OnePageQSTFirstCSHigh Then
					mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 1)
				End If
				mvarReg.SetRegBlock(Address, bufxp)
				mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 0)
				' The 10 ms pause gives the device time to finish its internal write cycle before
				' the next row.
				Threading.Thread.Sleep(10)
				' The address advances only between rows: row 0 goes to 0, row 1 to 8, row 2 to
				' 16.
				If i < EEImg.Rows.Count - 1 Then TxByte += 8
			Next
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "EEXSend")
		Finally
			' Runs on success and on failure, so the chip select is always released. QSTMaster is
			' then assigned its own value, which runs its setter again.
			mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 0)
			mvarReg.QSTMaster = mvarReg.QSTMaster
		End Try
	End Sub
	''' <summary>
	''' The CRC covers the trimmed Read fields, leaving out CRCField. A result of 0 becomes -1, so a
	''' stored CRC is never zero.
	''' </summary>
	Private Function EEGetCRC() As Integer
		Dim StrInput As String
		Dim calStr As String
		StrInput = ""
		Dim crcReversed As Integer = &HFFF

		For i As Integer = 0 To EEImg.Rows.Count - 1
			If i <> CRCField Then
				StrInput &= EEGetReadField(i)
			End If
		Next
		EEGetCRC = CalcCRC(StrInput, Len(StrInput), crcReversed)
		If (EEGetCRC = 0) Then EEGetCRC = -1

	End Function

	''' <summary>
	''' Numeric Write values longer than 8 characters are cut to 8 and stored back. The first 8
	''' characters of every other row are joined and passed to CalcCRC. Str adds a leading space to
	''' non-negative numbers, so 1234 is stored as " 1234".
	''' </summary>
	Private Sub EESetCRC()
		Dim StrInput As String
		Dim i As Short, inputCRC As Integer
		Dim crcReversed As Integer = &HFFF
		Dim calStr As String
		Dim buff() As Short
		StrInput = ""
		For i = 0 To EEImg.Rows.Count - 1
			If IsNumeric(EEImg.Rows(i).Item(1)) And Len(EEImg.Rows(i).Item(1)) > 8 Then
				EEImg.Rows(i).Item(1) = Left(EEImg.Rows(i).Item(1), 8)
			End If

			If i <> CRCField Then
				StrInput += Left(EEImg.Rows(i).Item(1).ToString, EEFIELDWIDTH)
			End If
		Next
		inputCRC = CalcCRC(StrInput, Len(StrInput), crcReversed)
		If (inputCRC = 0) Then inputCRC = -1
		If Not noCRC Then EEImg.Rows(CRCField).Item(1) = Str(inputCRC)
	End Sub

	''' <summary>
	''' Name and Write columns are saved aside, rows are added up to MaxFields (0 means 32), every
	''' row is set to STRING255 and sent without a CRC, and the saved rows are then restored. For
	''' example, 20 rows with the default of 32 gets 12 added, and bytes 0 through 255 are written.
	''' </summary>
	Public Sub EEErase(Optional ByVal MaxFields As Integer = 32)
		Dim keepfields As New DataTable
		Dim i As Integer
		Try
			For i = 0 To EEImg.Columns.Count - 1
				keepfields.Columns.Add()
			Next
			For i = 0 To EEImg.Rows.Count - 1
				keepfields.Rows.Add()
				keepfields.Rows(i).Item(0) = EEImg.Rows(i).Item(0)
				keepfields.Rows(i).Item(1) = EEImg.Rows(i).Item(1)
			Next
			While EEImg.Rows.Count - 1 < CShort(IIf(MaxFields = 0, 31, MaxFields - 1))
				EEImg.Rows.Add()
			End While
			For i = 0 To EEImg.Rows.Count - 1
				EEImg.Rows(i).Item(1) = STRING255
			Next
			noCRC = True
			EESend()
			noCRC = False
			EEImg.Rows.Clear()
			For i = 0 To keepfields.Rows.Count - 1
				' Restoring stops at the first field whose name begins with "[", so that row and
				' all rows after it are dropped.
				If (Left(keepfields.Rows(i).Item(0).ToString, 1) = "[") Then Exit For
				EEImg.Rows.Add()
				EEImg.Rows(i).Item(1) = keepfields.Rows(i).Item(1)
				EEImg.Rows(i).Item(0) = keepfields.Rows(i).Item(0)
			Next
		Catch exc As Exception
			gUserMsgBox(ErrModID & "EEErase " & exc.Message, MsgBoxStyle.OkOnly, "QPSSPlitLib")
		End Try
	End Sub

	Public Sub EEReceive()
		Try
            ' In file mode nothing is read and the initialized state stays as it was.
            If EEReadFromFile Then Exit Sub
			EEXReceive()
			EECRCValidate()
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "EERead")
		End Try
	End Sub
	''' <summary>
	''' A single READ command from address 0 is followed by one GetRegBlock. That call returns the
	''' whole image, with 64 bit entries per row.
	''' </summary>
	Public Sub EEXReceive()
		Dim span As Short
		Dim i As Short
		Dim PTR As Short
		Dim TxByte As Byte
		Dim bufx() As UShort
		Dim bufxp() As UShort
		Dim OnePageQSTFirstCSHigh As Boolean
		Try
			Select Case Address
				Case mvarReg.QPSPAGES.Page1
					OnePageQSTFirstCSHigh = False
				Case mvarReg.QPSPAGES.Page3
					OnePageQSTFirstCSHigh = True
			End Select
			' For 32 rows the upper bound is 32*64+2 = 2050, giving 2051 entries.
			ReDim bufx((((EEImg.Rows.Count - 1 + 1) * 64) + 2))
			If OnePageQSTFirstCSHigh Then
				mvarReg.USBQPSChannel = CSMask
				mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, 2 * mvarReg.ChipSelects.NOCS, 0)
				mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 0)
			End If
			TxByte = 0
			PTR = 0
			ReDim bufxp(15)
			If OnePageQSTFirstCSHigh Then mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 1)
			EEXSetByte(EEOPCODES.EEREAD, bufxp, PTR)
            EEXSetByte(TxByte, bufxp, PTR)

            ' The last entry of the command gets the value 4 on top of its data bit.
            bufxp(UBound(bufxp)) = bufxp(UBound(bufxp)) Or 4

            mvarReg.SetRegBlock(Address, bufxp)
			mvarReg.GetRegBlock(Address, bufx)

            PTR = 0
            ' Each row is rebuilt from 8 bytes, and PTR carries on from one row to the next, so
            ' row 1 starts at entry 64.
            For i = 0 To (EEImg.Rows.Count - 1) ' assume this is largest packet to receive - fix later when go to eeprom above 256 only on device 3
                EEImg.Rows(i).Item(2) = ""
                For span = 0 To EEFIELDWIDTH - 1
                    EEImg.Rows(i).Item(2) &= Chr(EEXGetByte(bufx, PTR))
                Next
			Next
			If OnePageQSTFirstCSHigh Then mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 0)
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "EERead")
		Finally
			mvarReg.SetRegBits(mvarReg.QPSPAGES.Page0, mvarReg.ChipSelects.NOCS, 0)
			mvarReg.QSTMaster = mvarReg.QSTMaster
		End Try
	End Sub

    ''' <summary>
    ''' Must be called before EESend, EEXSend or EEXReceive; those calls use mvarReg without a null
    ''' check.
    ''' </summary>
    Friend Sub SetInterface(ByRef regintrf As clsInterface)
        mvarReg = regintrf
    End Sub

    ''' <summary>
    ''' If the stored CRC reads as all 0xFF or all 0x00, the image passes only when the first
    ''' character of row 0 is printable (0x21 to 0x7E). Otherwise a CRC over the trimmed Read
    ''' fields, skipping blank ones, is formatted with Str and padded on the right to 8. The result
    ''' is compared with the untrimmed CRC field; 1234 must read as " 1234" followed by three
    ''' spaces.
    ''' </summary>
    Private Function EECRCValidate() As Boolean
        Dim crclocalstr As String
        Dim CRC_1, i As Short
        Dim crcValue As Integer, sCRC As String

        crclocalstr = ""
        EECRCValidate = False
		If EEImg.Rows(CRCField).Item(2).ToString = STRING255 Or (EEImg.Rows(CRCField).Item(2).ToString = STRING0) Then
			If Asc(Left(EEImg.Rows(0).Item(2).ToString, 1)) > &H20 And Asc(Left(EEImg.Rows(0).Item(2).ToString, 1)) < &H7F Then
				EECRCValidate = True
			End If
		Else
			For CRC_1 = 0 To EEImg.Rows.Count - 1
                If (Not (CRC_1 = CRCField)) And (Not (EEGetReadField(CRC_1) = STRING255)) Then crclocalstr &= EEGetReadField(CRC_1)
            Next
            crcValue = CalcCRC(crclocalstr, Len(crclocalstr), &HFFF)
            If (crcValue = 0) Then crcValue = -1
            sCRC = Str(crcValue)
            While Len(sCRC) < 8
                sCRC &= " "
            End While
            EECRCValidate = (EEImg.Rows(CRCField).Item(2).ToString = sCRC)
        End If
        If EECRCValidate Then
            mvarInitialized = EEINITSUCCESS
        Else
			mvarInitialized = EEINITFAILED
        End If
    End Function

    ''' <summary>
    ''' In file mode this reads nothing and Initialized stays False.
    ''' </summary>
    Public Sub EEInitialize()
        Try
			EEReceive()
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "EEInitialize")
		End Try
	End Sub
	''' <summary>
	''' Writes v into 8 entries with the most significant bit first, each entry either EEPROMSI (1)
	''' or 0. idx ends 8 further on; for &amp;H03 the entries are 0,0,0,0,0,0,1,1.
	''' </summary>
	Private Sub EESetByte(ByVal v As Byte, ByRef buffer() As UShort, ByRef idx As Short)
		Try
			Dim i As Short
			For i = 0 To 7
				buffer(idx + i) = 0
				If (v And &H80) > 0 Then
					buffer(idx + i) = buffer(idx + i) Or EEBITS.EEPROMSI
				Else
					buffer(idx + i) = buffer(idx + i) And (Not EEBITS.EEPROMSI)
				End If
				v = (v << 1) And &HFF
			Next
			idx += i
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "EESetByte")
		End Try
	End Sub
	''' <summary>
	''' Takes a Short so that both opcodes and byte addresses fit. Masking with &amp;HFF after each
	''' shift means only the low 8 bits are ever sent.
	''' </summary>
	Private Sub EEXSetByte(ByVal v As Short, ByRef buffer() As UShort, ByRef idx As Short)
		Try
			Dim i As Short
			For i = 0 To 7
				buffer(idx + i) = 0
				If (v And &H80) > 0 Then
					buffer(idx + i) = buffer(idx + i) Or EEBITS.EEPROMSI
				Else
					buffer(idx + i) = buffer(idx + i) And (Not EEBITS.EEPROMSI)
				End If
				v = (v << 1) And &HFF
			Next
			idx += i
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "EEXSetByte")
		End Try
	End Sub
    ''' <summary>
    ''' An index past the last row raises error 9. That error and any other go to the handler, which
    ''' makes the function return "".
    ''' </summary>
    Function EEGetField(ByRef idx As Short) As String
        Try
            If idx > (EEImg.Rows.Count - 1) Then Err.Raise(9, , "Invalid EE Field Idx: " & idx)

            EEGetField = Trim(EEImg.Rows(idx).Item(1).ToString)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "EEGetField")
            EEGetField = ""
        End Try
    End Function
    ''' <summary>
    ''' Same as EEGetField, but returns the trimmed Read column.
    ''' </summary>
    Function EEGetReadField(ByRef idx As Short) As String
        Try
            If idx > (EEImg.Rows.Count - 1) Then Err.Raise(9, , "Invalid EE Field Idx: " & idx)

            EEGetReadField = Trim(EEImg.Rows(idx).Item(2).ToString)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "EEGetReadField")
            EEGetReadField = ""
        End Try
    End Function
    ''' <summary>
    ''' No length check is made here; EEXSend sends only the first 8 characters.
    ''' </summary>
    Sub EESetField(ByRef idx As Short, ByRef val_Renamed As String)
        Try
            If idx > (EEImg.Rows.Count - 1) Then Err.Raise(9, , "Invalid EE Field Idx: " & idx)

            EEImg.Rows(idx).Item(1) = val_Renamed

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "EESetField")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the EEPROMSO bit (2) of each entry, most significant bit first, and shifts only
    ''' between bits, so the last bit lands in bit 0. For example, entries 0,0,0,0,0,0,2,0 give
    ''' &amp;H02.
    ''' </summary>
    Private Function EEGetByte(ByRef buff() As UShort, ByRef idx As Short) As Byte
		Try
			Dim i As Short, v As Byte
			v = 0
			For i = 0 To 7
				If buff(idx + i) And 2 Then v = v Or &H1 Else v = v And (Not &H1)
				If i < 7 Then
					v = (v << 1) And &HFF
				End If
			Next
			idx += 8
			EEGetByte = v
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "EEGetByte")
			EEGetByte = 0
		End Try
	End Function
	''' <summary>
	''' Any non-zero entry counts as a 1 bit, whatever its value.
	''' </summary>
	Private Function EEXGetByte(ByRef buff() As UShort, ByRef idx As Short) As Byte
		Try
			Dim i As Short, v As Byte
			v = 0
			For i = 0 To 7
				If buff(idx + i) Then v = v Or &H1 Else v = v And (Not &H1)
				If i < 7 Then
					v = (v << 1) And &HFF
				End If
			Next
			idx += 8
			EEXGetByte = v
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "EEXGetByte")
			EEXGetByte = 0
		End Try
	End Function
	''' <summary>
	''' Rows that read as all 0xFF keep their Write value, so blank locations on the device do not
	''' overwrite defaults.
	''' </summary>
	Public Sub EEImageCopyReadToWrite()
		Try
			Dim x As Integer
			For x = 0 To EEImg.Rows.Count - 1
				If EEImg.Rows(x).Item(2).ToString <> STRING255 Then
					EEImg.Rows(x).Item(1) = EEImg.Rows(x).Item(2)
				End If
			Next
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "EEImageCopyReadToWrite")
		End Try

	End Sub
	''' <summary>
	''' Rows are numbered in the order added, and that order sets each field's device address. The
	''' Read column starts as "-1".
	''' </summary>
	Public Sub AddItem(ByRef name As String, ByRef Default_Renamed As String)
		Try
			Dim item As DataRow
			item = EEImg.Rows.Add()
			item(0) = name
			item(1) = Default_Renamed
			item(2) = -1
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "AddItem")
		End Try
	End Sub
	Public Sub New()
		EEImg.Columns.Add("Field", GetType(String))
		EEImg.Columns.Add("Write", GetType(String))
		EEImg.Columns.Add("Read", GetType(String))
		EEReadFromFile = False
		STRING0 = Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0)
		STRING255 = Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255)
	End Sub

    ''' <summary>
    ''' charnum is 1-based; positions past the end of the Write value give a space (32).
    ''' </summary>
    Function GetCharMy(ByRef fieldnum As Short, ByRef charnum As Short) As Byte
        If charnum <= Len(EEImg.Rows(fieldnum).Item(1)) Then
            GetCharMy = Asc(Mid(EEImg.Rows(fieldnum).Item(1).ToString, charnum, 1))
        Else
            GetCharMy = Asc(" ")
        End If
    End Function

    Private Enum eI2C As Byte
        estart = 0
        eAcknowledge = 1
        estop = 2
        ereset = 3
    End Enum

End Class
