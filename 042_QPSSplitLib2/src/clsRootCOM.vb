' Exposes a COM-visible iSerialCom that sends register reads and writes to a USB device through
' clsUSBUCom. RegImg holds a 65536-word shadow of the last value written to each address. RegValue
' and the read-modify-write in SetRegB rely on that shadow and not on the hardware. Each word or
' block access raises an event with a text trace. Errors are passed to ExceptionHandler instead of
' being thrown to the caller.
Imports QPSSplitLib
Imports System.Runtime.InteropServices

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)>
Public Class clsRootCOM
	Implements iSerialCom

	Public Event RegWordEvent(ByRef strVal As String)
	Public Event RegBlockEvent(ByRef strVal As String, ByRef buf() As UInt16)
	Public Event PopHDWMessage(ByVal strVal As String)
	Public Event PopHDWProgress(ByVal prg As Single)

	Public TAG As String

	Private Const errModID As String = "clsRootCOM: "
	''' <summary>
	''' 2^16 - 1 as the upper bound gives one slot for every UShort address.
	''' </summary>
	Private RegImg(2 ^ 16 - 1) As UInt16
	Dim USB As New clsUSBUCom


	Public Sub New()

	End Sub
	Public Sub UpdateUserStatus(ByVal newstatus As String)
		RaiseEvent PopHDWMessage(newstatus)
	End Sub
	Public Sub UpdateUserProgress(ByVal NewPrg As Single)
		RaiseEvent PopHDWProgress(NewPrg)
	End Sub
	Public Sub DetectAllBoards(ByRef strAr() As String, prodID As UInt32)
		USB.DetectAll(strAr, prodID)
	End Sub
	Public Sub Initialize(ByRef sDriverName As String, prodID As UInt32) Implements iSerialCom.Initialize
		USB.Initialize(sDriverName, prodID)
	End Sub
	Public ReadOnly Property Present() As Boolean Implements iSerialCom.Present
		Get
			Return USB.Present
		End Get
	End Property


	Public Const SPIEEStartAddr As UInt16 = &H8030
	Public Const I2CEEStartAddr As UInt16 = &H8000

	'QPSSplitLIB.iSerialCom methods
	Public ReadOnly Property RegValue(ByVal Addr As UShort, ByVal Mask As UShort) As UShort Implements iSerialCom.RegValue
		Get
			' Returns the last value written to this address and does not read the device, so
			' hardware-side changes are not seen here.
			Return RegImg(Addr) And Mask
		End Get
	End Property
	Public Sub SetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort, ByVal data As UInt16) Implements iSerialCom.SetRegB
		' Bits inside Mask are cleared from the shadow, then data is ORed in unmasked. For
		' example, shadow &H00F0, Mask &H000F and data &H0003 write &H00F3.
		Dim lData As UInt16 = (RegImg(RegAddr) And Not Mask) Or data
		SetRegWord(RegAddr, lData)
	End Sub
	Function GetRegB(ByVal RegAddr As UShort, ByVal Mask As UInt16) As UInt16 Implements iSerialCom.GetRegB
		Return GetRegWord(RegAddr) And Mask
	End Function
	Public Sub SetRegWord(ByVal Addr As UShort, ByRef data As UInt16) Implements iSerialCom.SetRegWord
		Try
			USB.SingleWrite(Addr, data)
			' The shadow is updated only after the USB write returns, so a failed write leaves it
			' unchanged.
			RegImg(Addr) = data
			RaiseEvent RegWordEvent("Set " & Addr.ToString("X4") & "=" & Hex(data))
		Catch ex As Exception
			ExceptionHandler(ex, errModID, "SetRegWord")
		End Try
	End Sub
	Function GetRegWord(ByVal Addr As UShort) As UInt16 Implements iSerialCom.GetRegWord
		Dim Value As UInt16 = 0
		Try
			Dim rv As UInt16
			USB.SingleRead(Addr, rv)
			Value = rv
			RaiseEvent RegWordEvent("Get " & Addr.ToString("X4") & "=" & rv.ToString("X4"))
		Catch ex As Exception
			ExceptionHandler(ex, errModID, "GetRegWord")
		End Try
		' Returns 0 when the read fails. Reads never update the shadow.
		Return Value
	End Function

	Public Sub SetRegBlock(ByVal Addr As UShort, ByRef buffer() As UShort, Optional ByRef ResetCS As Short = 1) Implements iSerialCom.SetRegBlock
		Try
			RaiseEvent RegBlockEvent("SetRegBlock " & Addr.ToString("X4"), buffer)
			USB.BurstFifoWrite(Addr, buffer, ResetCS)
			' The whole block is sent to one address, so only its last word is recorded as that
			' address's shadow value.
			RegImg(Addr) = buffer(UBound(buffer))
		Catch ex As Exception
			ExceptionHandler(ex, errModID, "SetRegBlock")
		End Try
	End Sub
	Public Sub GetRegBlock(ByVal Addr As UShort, ByRef buffer() As UShort, Optional ByRef ResetCS As Short = 1) Implements iSerialCom.GetRegBlock
		Try
			USB.BurstFifoRead(Addr, buffer, ResetCS)
			RaiseEvent RegBlockEvent("GetRegBlock " & Addr.ToString("X4"), buffer)
		Catch ex As Exception
			ExceptionHandler(ex, errModID, "GetRegBlock")
		End Try
	End Sub
	Public Function VerifyBus(Optional ByRef ReadBackAddr1 As UShort = &HF002, Optional ByRef ReadBackAddr2 As UShort = &HF003, Optional ByRef StatDescr As String = "") As Boolean Implements iSerialCom.VerifyBus
		Dim rv As UInt16

		' The complementary &H5555 and &HAAAA patterns toggle every data bit. The second address
		' is read back only when the first one matches.
		SetRegB(ReadBackAddr1, &HFFFF, &H5555)
		SetRegB(ReadBackAddr2, &HFFFF, &HAAAA)

		rv = GetRegB(ReadBackAddr1, &HFFFF)
		RaiseEvent PopHDWMessage(StatDescr & ReadBackAddr1.ToString("X4") & " VerifyBus h5555 = h" & rv.ToString("X4"))

		If rv <> &H5555 Then
			VerifyBus = False
		Else
			rv = GetRegB(ReadBackAddr2, &HFFFF)
			RaiseEvent PopHDWMessage(StatDescr & ReadBackAddr2.ToString("X4") & " VerifyBus hAAAA = h" & rv.ToString("X4"))

			If rv = &HAAAA Then
				VerifyBus = True
			Else
				VerifyBus = False
			End If
		End If

	End Function
	Public Sub GetRegBlockSpecial(ByVal Addr As UInt16, ByRef buffer() As UInt16, ByVal Words As Integer, ByVal TimeoutSec As Single, ByRef EndOfTest As Boolean) Implements iSerialCom.GetRegBlockSpecial
		Try
			Dim Bufsize As Integer = 200000
			' ReDim replaces the caller's array with 200001 fresh elements before the burst read
			' fills it.
			ReDim buffer(Bufsize)
			USB.BurstFifoReadSpecial(Addr, buffer)

		Catch ex As Exception
			ExceptionHandler(ex, errModID, "GetRegBlockSpecial")
		End Try
	End Sub


End Class
