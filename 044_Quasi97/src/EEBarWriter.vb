<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class EEBarWriter

	Inherits EEFrEnd

	Private Const ErrModID As String = "EEBarWriter: "
	Public Sub New()
	End Sub

	Public Overrides Sub EESend(Optional ByVal skipCRC As Boolean = False)
		'This is kind of manditory when writing EEPROM in order to have a valid value. Maybe this should be
		'   done in a different way but for the time being it's here.
		'N.B.:
		'So we need porting here because for NOW (but maybe for sempre), for PLAYA we only need to write, AND in a different way then the EEPROM we had on PRE-AMP.
		'For PLAYA, units the eep data comes splitted in 4 stright lines. So the WriteDataPacket if different as the ReadDataPacket then now. But the same for code in writing.
		'Also, if EEPROM x12/154 rewrite the eeprom when exit manufacturing mode all the reference value are keept. Unfortunaltely for playa eeprom read out in manufacturing mde
		'   is NOT all fill, and empty fields are filled with zeros and NOT with the originals values. In this way we lose TmpComp calibration ecc.
		'Also, since now we are wrinting an apposite Flash Memory accessed through the SPI, I've added a function for to write data on this bus. It's called WriteDataPacket()
		Dim Nchar, Temp As Short
		' 80 entries hold 16 header bits plus at most 8 bytes per field. A wider field indexes
		' past the end and is reported by the handler.
		Dim EEDataBit(79), EECmd(7) As Short
		Dim sensorsEnabled As Boolean
		Dim DutInterface_Saved As Short
		' A Byte address: going past 255 raises an overflow, which ends the write through the
		' handler.
		Dim MemLoc As Byte
		Dim CtlBuff As UInt16
		CheckforDBNull()
		If EEReadFromFile Then
			EEWrite_ToFile()
			Exit Sub
		End If

		If CurHdw.Present Then
			Try
				sensorsEnabled = CurHdw.SensorsEnabled
				CurHdw.SensorsEnabled = False
				If Not skipCRC Then
					EESetCRC()
				End If
				DutInterface_Saved = Dut.DutInterface
				If DutInterface_Saved <> HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL Then
					Dut.DutInterface = HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL
					' 400 ms to settle here, against 100 ms in EEFrEnd.
					CStopWatchMM.ControlledSleep(400, True)
				End If

				MyBase.Raise_Event(EVENTX_TYPE.EE_RECEIVESEND_INITIATE)

				gStatus.Message = "Writing " & iD
				MemLoc = CByte(MemStartAddr)
				Nchar = CShort(EEImg.Table.Rows.Count - 1)
				For Temp = 0 To Nchar			  ''Write loop
					CtlBuff = 0
					' The write command goes in its own packet before each data packet, both to
					' packet address 2.
					EESetByte(6, EECmd, CtlBuff)		  'write command
					WriteDataPacket(2, EECmd)

					CtlBuff = 0
					ReDim EEDataBit(79)
					' Always opcode 2, so no address bit above the low byte is sent.
					EESetByte(2, EEDataBit, CtlBuff)
					EESetByte(MemLoc, EEDataBit, CtlBuff)
					For i As Short = 1 To EEImg(Temp, 4) 'iReference
						EESetByte(GetCharMy(Temp, i), EEDataBit, CtlBuff)
					Next
					ReDim Preserve EEDataBit(CtlBuff - 1)

					WriteDataPacket(2, EEDataBit)

					CStopWatchMM.ControlledSleep(5)
					'Advances MemLoc into the address afterword
					MemLoc += CByte(EEImg(Temp, 4)) 'iReference

					If Nchar > 0 Then
						gStatus.Progress = CSng(Temp / Nchar * 100.0)
					End If
				Next
			Catch ex As Exception
				ExceptionHandler("EESend ", ex, ErrModID)
			Finally
				MyBase.Raise_Event(EVENTX_TYPE.EE_RECEIVESEND_TERMINATE)
				gStatus.Clear()

				If DutInterface_Saved <> HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL Then
					Dut.DutInterface = DutInterface_Saved
				End If

				CurHdw.SensorsEnabled = sensorsEnabled

				CStopWatchMM.ControlledSleep(50, True)
			End Try
		End If
	End Sub

	Public Overrides Sub EEReceive()
		If (EEReadFromFile) Or Not CurHdw.Present Then
			EERead_FromFile()
			Exit Sub
		End If

		Dim sensorsEnabled As Boolean
		Dim DutInterface_Saved As Short
		Dim EECmd(), EEDataBit() As Short
		Dim MemLoc As Byte
		Dim Temp, Nchar As Short
		Dim CtlBuff As UInt16

		Try
			sensorsEnabled = CurHdw.SensorsEnabled
			CurHdw.SensorsEnabled = False
			DutInterface_Saved = Dut.DutInterface
			If DutInterface_Saved <> HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL Then
				Dut.DutInterface = HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL
				CStopWatchMM.ControlledSleep(400, True)
			End If

			MyBase.Raise_Event(EVENTX_TYPE.EE_RECEIVESEND_INITIATE)
			' A one-bit exchange comes before the read; its result is dropped when EEDataBit is
			' reallocated.
			ReDim EECmd(0), EEDataBit(0)
			ReadDataPacket(2, EECmd, EEDataBit)

			' 64 bits per row plus three spare entries, so 5 rows give 323 entries and fields
			' wider than 8 bytes overrun the buffer.
			ReDim EEDataBit((EEImg.Table.Rows.Count * 64) + 2)

			MemLoc = CByte(MemStartAddr)
			CtlBuff = 0
			ReDim EECmd(15)
			EESetByte(3, EECmd, CtlBuff)
			EESetByte(MemLoc, EECmd, CtlBuff)
			ReadDataPacket(2, EECmd, EEDataBit)
			Nchar = CShort(EEImg.Upperbound(1))
			CtlBuff = 0
			For Temp = 0 To Nchar
				EEImg(Temp, 2) = ""
				For k As Short = 0 To CShort(EEImg(Temp, 4)) - 1
					EEImg(Temp, 2) = EEImg(Temp, 2).ToString & ReceiveChar(Temp, EEGetByte(EEDataBit, CtlBuff))
				Next
			Next

			EECRCValidate()
		Catch ex As Exception
			ExceptionHandler("eeReceive ", ex, ErrModID)
		Finally
			MyBase.Raise_Event(EVENTX_TYPE.EE_RECEIVESEND_TERMINATE)
			If DutInterface_Saved <> HW_INTERFACE.DH2000_EXTENTSION_FRAME_SERIAL Then
				Dut.DutInterface = DutInterface_Saved
			End If

			CurHdw.SensorsEnabled = sensorsEnabled

			CStopWatchMM.ControlledSleep(50, True)
		End Try
	End Sub

	''' <summary>
	''' The header is eight bits: four zeros, a 1 at D19, then the low three bits of Addr, most
	''' significant first. Addr 2 gives 0,0,0,0,1,0,1,0, and values above 7 keep only those bits.
	''' </summary>
	Private Sub WriteDataPacket(ByVal Addr As Short, ByRef buf() As Short)
		Try
			Dim BarWrtComm(7) As Short
			BarWrtComm(0) = 0 'D15
			BarWrtComm(1) = 0 'D16 use external CS asserted 
			BarWrtComm(2) = 0 'D17
			BarWrtComm(3) = 0 'D18
			BarWrtComm(4) = 1 'D19 Write Instruction
			BarWrtComm(5) = (Addr And 4) >> 2
			BarWrtComm(6) = (Addr And 2) >> 1
			BarWrtComm(7) = (Addr And 1)

			CurHdw.SerialEnable(1, 1)
			CurHdw.SerialWrite(BarWrtComm)
			CurHdw.SerialWrite(buf)
			CurHdw.SetRegBits(160, 4, 0)
			CurHdw.SerialEnable(1, 0)
			CurHdw.SetRegBits(160, 4, 4)
		Catch ex As Exception
			ExceptionHandler("WriteDataPacket ", ex, ErrModID)
		End Try
	End Sub

	''' <summary>
	''' Uses the same header as WriteDataPacket, but SetRegBits(160, 4, 0) comes before wrbuf is
	''' sent here, instead of after the payload.
	''' </summary>
	Private Sub ReadDataPacket(ByRef Addr As Short, ByRef wrbuf() As Short, ByRef rdbuf() As Short)
		Dim BarWrtComm(7) As Short
		Try
			BarWrtComm(0) = 0 'D15
			BarWrtComm(1) = 0 'D16 use external CS asserted 
			BarWrtComm(2) = 0 'D17
			BarWrtComm(3) = 0 'D18
			BarWrtComm(4) = 1 'D19 Write Instruction
			BarWrtComm(5) = (Addr And 4) >> 2
			BarWrtComm(6) = (Addr And 2) >> 1
			BarWrtComm(7) = (Addr And 1)

			CurHdw.SerialEnable(1, 1)
			CurHdw.SerialWrite(BarWrtComm)
			CurHdw.SetRegBits(160, 4, 0)
			CurHdw.SerialWrite(wrbuf)
			CurHdw.SerialRead(rdbuf)
			CurHdw.SerialEnable(1, 0)
			CurHdw.SetRegBits(160, 4, 4)
		Catch ex As Exception
			ExceptionHandler("WriteDataPacket ", ex, ErrModID)
		End Try
	End Sub

End Class
