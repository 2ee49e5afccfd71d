<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class EEFrEnd

	Inherits EEPROM

	''' <summary>
	''' Selects the framing. EEEXTHS toggles MiscIO between Address and Address + 1. The others use
	''' ExtCtlIO and end each cycle with 0, and EEDAUGHTERBRD also sends one extra bit after each
	''' select.
	''' </summary>
	Enum EETYPE
		EEEXTHS = 2
		EEEXTCTL = 3
		EEDAUGHTERBRD = 4
	End Enum

	Public Property AddressType() As EETYPE
		Get
			Return _AddressType
		End Get
		Set(ByVal value As EETYPE)
			_AddressType = value
		End Set
	End Property
	Dim _AddressType As EETYPE

	Private Const ErrModID As String = "EEFrEnd: "

	Public Delegate Sub EEXReceiveSendInitiateEventHandler()
	Public Delegate Sub EEXReceiveSendTerminateEventHandler()

	Public Event EEXReceiveSendInitiate As EEXReceiveSendInitiateEventHandler
	Public Event EEXReceiveSendTerminate As EEXReceiveSendTerminateEventHandler

	''' <summary>
	''' Maps the base class event codes onto this class's events; any other code is ignored.
	''' </summary>
	Protected Overrides Sub Raise_Event(ByVal evnttype As Integer)
		Select Case evnttype
			Case EVENTX_TYPE.EE_RECEIVESEND_INITIATE
				RaiseEvent EEXReceiveSendInitiate()
			Case EVENTX_TYPE.EE_RECEIVESEND_TERMINATE
				RaiseEvent EEXReceiveSendTerminate()
		End Select

	End Sub

	Public MuxID As Short
	''' <summary>
	''' Index of the field that holds the image size, or -1 when the image has a fixed layout.
	''' </summary>
	Public EESizeFieldidx As Short = -1
	Private Bitwise As ISIServdotNet.clsBitwise

	Public Sub New()
		Bitwise = New ISIServdotNet.clsBitwise
	End Sub

	''' <summary>
	''' Writes the image one field at a time. Each field gets a write command, then a packet holding
	''' the opcode, the low address byte and the field's bytes; the address then advances by the
	''' field's width.
	''' </summary>
	Public Overrides Sub EESend(Optional ByVal skipCRC As Boolean = False)

		' Declared before the Try so the Finally block can restore the interface and the
		' multiplexer board.
		Dim i, j, Nchar, MemLoc, DutInterface_Saved, MuxID_Saved As Short
		Dim EEDataBit(), EECmd(), Spaces(0) As Short
		Dim CtlBuff As UShort
		Dim sensorsEnabled, hwUsed As Boolean

		Try
			CheckforDBNull()
			If EEReadFromFile Then
				EEWrite_ToFile()
				Exit Sub
			End If
			''''''''''''''''''''''''''''''''''''''''''''''
			'Code Ready to Write
			If CurHdw.Present Then
				sensorsEnabled = CurHdw.SensorsEnabled
				hwUsed = True
				' Sensors stay off during the transfer; the Finally block restores the saved
				' state.
				CurHdw.SensorsEnabled = False

				If Not skipCRC Then
					' The checksum is set before writing so the stored bytes include it.
					EESetCRC()
				End If
				DutInterface_Saved = Dut.DutInterface
				If DutInterface_Saved <> HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL Then
					Dut.DutInterface = HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL
					' Gives the interface switch 100 ms to settle before any serial traffic.
					CStopWatchMM.ControlledSleep(100)
				End If

				MyBase.Raise_Event(EVENTX_TYPE.EE_RECEIVESEND_INITIATE)

				' MuxID 0 means no multiplexer. Otherwise it is one-based, so board MuxID - 1 is
				' selected, and the previous board is restored in Finally.
				If MuxID <> 0 Then
					MuxID_Saved = GMux6x.SelectBoard
					GMux6x.SelectBoard = MuxID - 1
				End If

				gStatus.Message = "Writing " & iD
				MemLoc = MemStartAddr
				Nchar = EEImg.Upperbound(1)
				' One bit sent after the select on daughter boards, before each command and data
				' packet.
				Spaces(0) = 1
				For j = 0 To Nchar
					ReDim EECmd(7) ' 8 bit byte

					CtlBuff = 0
					EESetByte(6, EECmd, CtlBuff) 'write command
					Select Case AddressType
						Case EETYPE.EEEXTHS
							CurHdw.MiscIO(Address)
						Case EETYPE.EEEXTCTL
							CurHdw.ExtCtlIO(Address)
						Case EETYPE.EEDAUGHTERBRD
							CurHdw.ExtCtlIO(Address)
							CurHdw.SerialWrite(Spaces)
					End Select

					CurHdw.SerialWrite(EECmd)

					Select Case AddressType
						Case EETYPE.EEEXTHS
							CurHdw.MiscIO(Address + 1)     'complete cycle
						Case EETYPE.EEEXTCTL
							CurHdw.ExtCtlIO(0)       'complete cycle
						Case EETYPE.EEDAUGHTERBRD
							CurHdw.ExtCtlIO(0)       'complete cycle
					End Select

					' Holds the 16 header bits (opcode and address) plus 8 bits per byte of field
					' width; a width of 4 gives 16 + 32 = 48 entries.
					ReDim EEDataBit(16 + 8 * CShort(EEImg(j, 4)) - 1)

					CtlBuff = 0
					' Only the low 8 address bits are sent next. Addresses above 255 therefore use
					' opcode 10, which differs from 2 by &H8, to carry the ninth bit.
					If MemLoc > 255 Then
						EESetByte(10, EEDataBit, CtlBuff)
					Else
						EESetByte(2, EEDataBit, CtlBuff) 'set data to be written. allow more than 3 addr bit -incase we decide on 8k eeprom
					End If

					EESetByte(MemLoc And &HFF, EEDataBit, CtlBuff)
					Select Case CByte(EEImg(j, 3))
						Case EEFieldTypes.String, EEFieldTypes.HString
							For i = 1 To EEImg(j, 4)
								EESetByte(GetCharMy(j, i), EEDataBit, CtlBuff)
							Next
						Case EEFieldTypes.HexString
							For i = 1 To EEImg(j, 4)
								EESetByte(Short.Parse(Mid(EEImg(j, 1).ToString, 2 * i - 1, 2), Globalization.NumberStyles.HexNumber), EEDataBit, CtlBuff)
							Next
						Case EEFieldTypes.DblCent
							' Scaled by 100 and rounded, so 1.23 is stored as 123. Values beyond
							' ±327.67 overflow Short and end the write through the handler.
							Bitwise.SetInt16(EEDataBit, CShort(CtlBuff), CShort(Math.Round(100 * myCDbl(EEImg(j, 1).ToString), 0)))
						Case EEFieldTypes.DblMill
							' Scaled by 1000, so the range is ±32.767.
							Bitwise.SetInt16(EEDataBit, CShort(CtlBuff), CShort(Math.Round(1000 * myCDbl(EEImg(j, 1).ToString), 0)))
						Case EEFieldTypes.Int
							Bitwise.SetInt16(EEDataBit, CShort(CtlBuff), CShort(Math.Round(myCDbl(EEImg(j, 1).ToString), 0)))
						Case EEFieldTypes.A5
							Bitwise.SetInt16(EEDataBit, CShort(CtlBuff), CShort(myCDbl(EEImg(j, 1).ToString)))
					End Select


					Select Case AddressType
						Case EETYPE.EEEXTHS
							CurHdw.MiscIO(Address)
						Case EETYPE.EEEXTCTL
							CurHdw.ExtCtlIO(Address)
						Case EETYPE.EEDAUGHTERBRD
							CurHdw.ExtCtlIO(Address)
							CurHdw.SerialWrite(Spaces)
					End Select

					CurHdw.SerialWrite(EEDataBit)

					Select Case AddressType
						Case EETYPE.EEEXTHS
							CurHdw.MiscIO(Address + 1)     'complete cycle
						Case EETYPE.EEEXTCTL
							CurHdw.ExtCtlIO(0)       'complete cycle
						Case EETYPE.EEDAUGHTERBRD
							CurHdw.ExtCtlIO(0)       'complete cycle
					End Select

					CStopWatchMM.ControlledSleep(5)
					If j < Nchar Then
						MemLoc += CShort(EEImg(j, 4)) 'MemLoc now points at the next free image
						'this is a trick allowing us to confidently skip fields within xml (by not writing things, just set MemLoc across)
					End If
					' Guards against a one-field image, where j / Nchar would be 0 / 0.
					If Nchar > 0 Then
						gStatus.Progress = CSng((j / Nchar) * 100.0)
					End If
				Next

			End If

		Catch ex As Exception
			ExceptionHandler("EESend ", ex, ErrModID)
		Finally
			MyBase.Raise_Event(EVENTX_TYPE.EE_RECEIVESEND_TERMINATE)

			Select Case AddressType
				Case EETYPE.EEEXTHS
					CurHdw.MiscIO(0)
				Case EETYPE.EEEXTCTL, EETYPE.EEDAUGHTERBRD
					CurHdw.ExtCtlIO(0)
			End Select
			'Reset Progress Bar
			gStatus.Clear()

			If hwUsed Then
				If MuxID <> 0 Then
					GMux6x.SelectBoard = MuxID_Saved
				End If

				If DutInterface_Saved <> HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL Then
					Dut.DutInterface = DutInterface_Saved
				End If

				CStopWatchMM.ControlledSleep(50)
				CurHdw.SensorsEnabled = sensorsEnabled
			End If
		End Try


	End Sub

	''' <summary>
	''' Reads the whole image after a single read command and decodes the fields using the widths in
	''' column 4. If a size field gives more bytes than the layout, rows are appended and the extra
	''' bytes are read as well.
	''' </summary>
	Public Overrides Sub EEReceive()
		Dim j, k, Nchar, startOffset, EESizeOffset, EESize, Temp, EESizeBit, RowsToAdd, EEDataBit(), EECmd(), Spaces(0), DutInterface_Saved, MuxID_Saved As Short
		Dim CtlBuff As UShort
		Dim MemLoc As Byte

		If (EEReadFromFile) Or Not CurHdw.Present Then
			EERead_FromFile()
			Exit Sub
		End If

		Dim sensorsEnabled As Boolean

		If CurHdw.Present Then
			Try
				'quasi97 was designed to use true Address and not index.  This led to a problem when defining EEPROMs
				'   of different widths within an XML EE Layout. So why we will denote the size with a adjust variable indicating
				'   offset.  The issue now is we will have to add this value when ever referencing or setting

				sensorsEnabled = CurHdw.SensorsEnabled
				CurHdw.SensorsEnabled = False

				Spaces(0) = 1

				DutInterface_Saved = Dut.DutInterface
				If DutInterface_Saved <> HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL Then
					Dut.DutInterface = HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL
					CStopWatchMM.ControlledSleep(100)
				End If

				If MuxID <> 0 Then
					MuxID_Saved = GMux6x.SelectBoard
					GMux6x.SelectBoard = MuxID - 1
				End If

				MyBase.Raise_Event(EVENTX_TYPE.EE_RECEIVE_INITIATE)

				Dim HexByte As Byte
				Dim TempImgSize As Integer = EEImg.Upperbound(1)

				' Total bytes of all layout fields, used to size the read buffer.
				EESize = 0
				For j = 0 To TempImgSize
					EESize += CShort(EEImg(j, 4))
				Next

				'Note if we ever have EEImages of Word Width >8, or mixed, as can now be done with XML layouts - we will need to know size for each field...

				ReDim EEDataBit(EESize * 8 - 1)

				' MemLoc is a Byte, so a start address above 255 overflows here; the read command
				' carries only an 8-bit address.
				MemLoc = MemStartAddr

				' For EEEXTCTL and EEDAUGHTERBRD the select is pulsed Address, 0, Address before
				' the read command.
				Select Case AddressType
					Case EETYPE.EEEXTHS
						CurHdw.MiscIO(Address)
					Case EETYPE.EEEXTCTL
						CurHdw.ExtCtlIO(Address)
						CurHdw.ExtCtlIO(0)
						CurHdw.ExtCtlIO(Address)
					Case EETYPE.EEDAUGHTERBRD
						CurHdw.ExtCtlIO(Address)
						CurHdw.SerialWrite(Spaces)
						CurHdw.ExtCtlIO(0)
						CurHdw.ExtCtlIO(Address)
						CurHdw.SerialWrite(Spaces)
				End Select

				' One command with the start address; the image is then clocked out by SerialRead
				' with no further commands.
				ReDim EECmd(15) ' 16 bit command

				CtlBuff = 0
				EESetByte(3, EECmd, CtlBuff)                    ' set clk to read
				EESetByte(MemLoc, EECmd, CtlBuff)               'address of EEPROM

				CurHdw.SerialWrite(EECmd)

				' Runs at most twice. It stops after the first pass when there is no size field or
				' the stored size is below the layout size.
				Do
					Temp += 1

					Nchar = EEImg.Upperbound(1)  ' number of EEPROM images in the array minus 1

					'GetEEPROM_Header This step is now Completed within XML??
					If Temp = 2 Then            'after reading header, update array storage for EEPROM image
						Dim EEAdditionalsize As Short
						EEAdditionalsize = EESizeOffset - EESize
						' The extra byte count must be 1 to 2048; otherwise only the layout fields
						' are kept.
						If EEAdditionalsize <= 0 Or (EEAdditionalsize > 2048) Then
							Exit Do
						End If

						' The second read takes only the extra bytes, continuing the stream of the
						' first read without a new command.
						ReDim EEDataBit(EEAdditionalsize * 8 - 1)
						RowsToAdd = EEAdditionalsize >> 2
						If EEAdditionalsize Mod 4 <> 0 Then
							RowsToAdd += 1
						End If

						EEImg.xReDim(0, CShort(EEImg.Upperbound(1) + RowsToAdd), 0, EEImg.Upperbound(2))
						startOffset = Nchar + 1
						Nchar = EEImg.Upperbound(1)
						For j = startOffset To EEImg.Upperbound(1)
							EEImg(j, 0) = "[" & CStr(j) & "]"
							EEImg(j, 3) = EEFieldTypes.Unknown
							' New rows are 4 bytes wide and the last takes the remainder; with
							' EESize 10 and EESizeOffset 17 the widths are 4, then 3.
							EEImg(j, 4) = IIf(((EESize + 4) < EESizeOffset), 4, EESizeOffset - EESize)
							EESize += CShort(EEImg(j, 4))
						Next
					Else
						startOffset = 0
					End If


					CurHdw.SerialRead(EEDataBit)
					'that will need to be updated later, to maintain the socket pointer we still read through to the end, the rest of the data is of no use
					CtlBuff = 0
					EESize = 0
					For j = startOffset To Nchar
						EEImg(j, 2) = ""
						' EESizeOffset 0 means no size has been read yet, so every field decodes.
						' Fields past the stored size get STRING255.
						If EESizeBit < EESizeOffset Or EESizeOffset = 0 Then    'the LSB cut off of the size address will always be in byte form
							Select Case CByte(EEImg(j, 3))
								Case EEFieldTypes.String, EEFieldTypes.HString
									For k = 0 To CShort(EEImg(j, 4)) - 1
										'If the byte is a character, then it is assigned to the appropriate field (ReceiveChar) and the
										'EEDAtaBit index is incrimented (CtlBuff). Until EEImg is filled with all the character values
										EEImg(j, 2) = EEImg(j, 2).ToString & ReceiveChar(j, EEGetByte(EEDataBit, CtlBuff))

									Next 'k
								Case EEFieldTypes.HexString
									For k = 0 To CShort(EEImg(j, 4)) - 1
										HexByte = EEGetByte(EEDataBit, CtlBuff)
										' Each byte becomes two uppercase hex digits, so &H3A
										' reads as "3A".
										EEImg(j, 2) = EEImg(j, 2).ToString & ((HexByte >> 4) And &HF).ToString("X") & (HexByte And &HF).ToString("X")
									Next 'k
								Case EEFieldTypes.Int
									EEImg(j, 2) = CStr(Bitwise.GetInt16(EEDataBit, CShort(CtlBuff)))
								Case EEFieldTypes.DblCent
									EEImg(j, 2) = CStr(Bitwise.GetInt16(EEDataBit, CShort(CtlBuff)) / 100.0!)
								Case EEFieldTypes.DblMill
									EEImg(j, 2) = CStr(Bitwise.GetInt16(EEDataBit, CShort(CtlBuff)) / 1000.0!)
								Case EEFieldTypes.A5
									EEImg(j, 2) = CStr(Bitwise.GetInt16(EEDataBit, CShort(CtlBuff)))
							End Select
							CtlBuff = CUShort(8 * (EESize + CShort(EEImg(j, 4))))

							'if a field is found that holds a value that relates to the byte size of the incoming data set
							'then it initializes EESizeOffset which terminates the data set loop, 'EESize == EESizeOffset'
							'^note: this is first occurence of size data within Image' Termination at 2nd occurence of size
							If j = EESizeFieldidx Then
								' The size field's decoded text becomes the expected image size in
								' bytes. Text that is not a number throws and ends the read
								' through the handler.
								EESizeOffset = EEImg(j, 2)  'take the value of the EEImg of size field and assign to sizeoffset
							End If
							EESize += CShort(EEImg(j, 4)) 'increment the width counter by increment value; EESize becomes a variable limit
							EESizeBit += CShort(EEImg(j, 4))
						Else
							EEImg(j, 2) = STRING255
						End If
					Next 'j
				Loop Until Not (EESizeFieldidx >= 0) Or (EESizeOffset < EESize) Or (Temp = 2) '^note: this is first occurence of size data within Image' Termination at 2nd occurence of size
				'This states that the search completes if EEsize has been found and looped over or temp 2 is reached
				Select Case AddressType
					Case EETYPE.EEEXTHS
						CurHdw.MiscIO(Address + 1)
					Case EETYPE.EEEXTCTL, EETYPE.EEDAUGHTERBRD
						CurHdw.ExtCtlIO(0)       'complete cycle
				End Select

				EECRCValidate()
			Catch ex As Exception
				ExceptionHandler("EEReceive ", ex, ErrModID)
			Finally
				MyBase.Raise_Event(EVENTX_TYPE.EE_RECEIVE_TERMINATE)

				Select Case AddressType
					Case EETYPE.EEEXTHS
						CurHdw.MiscIO(0)
					Case EETYPE.EEEXTCTL
						CurHdw.ExtCtlIO(0)
					Case EETYPE.EEDAUGHTERBRD
						CurHdw.ExtCtlIO(0)
				End Select

				If MuxID <> 0 Then
					GMux6x.SelectBoard = MuxID_Saved
				End If

				If DutInterface_Saved <> HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL Then
					Dut.DutInterface = DutInterface_Saved
				End If

				CurHdw.SensorsEnabled = sensorsEnabled

				CStopWatchMM.ControlledSleep(50, -1)
			End Try

		End If

	End Sub

	''' <summary>
	''' Writes the low 8 bits of the value into eight entries, most significant bit first, and
	''' advances idx by 8; 10 gives 0,0,0,0,1,0,1,0. Only bit 0 of each entry changes. An index past
	''' the end is reported by the handler, with idx partly advanced.
	''' </summary>
	Protected Sub EESetByte(ByVal val_Renamed As Int16, ByRef buffer() As Int16, ByRef idx As UInt16)
		' Sets the value of each bit based on the high order bit from the val parameter. The value of the
		' Index property is incremented for the next call.
		Try
			Dim k As Byte
			For k = 0 To 7
				If (val_Renamed And &H80S) > 0 Then
					buffer(idx) = buffer(idx) Or &H1S
				Else
					buffer(idx) = buffer(idx) And &HFFFES
				End If
				val_Renamed = ((val_Renamed << 1) And &HFFS)
				idx = idx + 1
			Next k
		Catch ex As Exception
			ExceptionHandler("EESetByte ", ex, ErrModID)
		End Try
	End Sub

	''' <summary>
	''' Inverse of EESetByte: reads eight entries, most significant bit first, and counts any
	''' nonzero entry as 1.
	''' </summary>
	Protected Function EEGetByte(ByRef buff() As Int16, ByRef idx As UInt16) As Byte
		' Assembles a byte from the next eight entries of buffer. The value of Index is incremented for
		' the next call.
		EEGetByte = 0
		Try
			Dim k As Byte
			For k = 0 To 7
				EEGetByte = (EEGetByte << 1) And 255
				If buff(idx) <> 0 Then
					EEGetByte = EEGetByte Or 1
				Else
					EEGetByte = EEGetByte And 254
				End If
				idx = idx + 1
			Next k

		Catch ex As Exception
			ExceptionHandler("EEGetByte ", ex, ErrModID)
		End Try

	End Function


End Class
