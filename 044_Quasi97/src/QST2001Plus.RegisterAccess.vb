' Provides register access to the tester through the usb object and keeps a software image of
' register values through SetImg and GetImg. Writes update the image, and most reads are answered
' from it; only a fixed list of addresses is read from hardware. While HSACTLRegQueIndex is 0 or
' more, writes to register 160 are appended to HSACTLRegBuffer instead of being sent, and touching
' any other address first pushes that queue. Serial and port-select transfers are built as
' sequences of register-160 words and sent in one block through SetRegBlock. When random-results
' mode and a test run are both active, writes are dropped and hardware reads return random or
' preset data.
Option Explicit On

Imports System.Math
Imports System.Runtime.InteropServices
Imports NLog
Imports muParserNET2

Partial Public Class QST2001Plus
	
	''' <summary>
	''' -1 means register-160 writes go straight to hardware. A value of 0 or more is the count of
	''' words already queued in HSACTLRegBuffer, and it is also the offset where the next write is
	''' appended.
	''' </summary>
	Public HSACTLRegQueIndex As Integer = -1
	
	'  Register Image Array
	Private RegImage(65535) As Short
	
	'  Watch Dog for health check
	Private ToutWatchDog As New CStopWatchMM
	
	''' <summary>
	''' Hidden from COM clients even though it is Public.
	''' </summary>
	<ComVisible(False)>
	Public EEPROMList As List(Of EEPROM) = New List(Of EEPROM)
	
    '   Observer
    Private Notifier As New List(Of Object)

    ''' <summary>
    ''' An array declared with (1) holds two entries and one declared with (3) holds four, because
    ''' the upper bound in VB is inclusive.
    ''' </summary>
    Private _Status As Short = 0
    Private imgOffsetDACV(1) As Single
    Private _LicenseValid As Short = 0
    Friend ImgPrWrRdMode As Short = 1
    Friend mvarBiasOnDuringWrite As Boolean = True
    Friend LastBiasSwitchVal As Boolean = True
    Private _MRChannel As Short = 0
    <ComVisible(False)>
    Public _MaxFieldExt As Single = 1000000
    Private ImgVoltReg(3) As Single
    Private _ScopePoint(1) As Short
    Private _lastStatus As Integer = 0
    Private _Relays(1) As Boolean
    Private _AnalogSwitch(1) As Boolean
    Private ImgAdjustOffset(3) As Single
    Private _OffsDacOffs(1) As Single
    Private _OffsDacGain(1) As Single
    Friend imgLastMeasuredR(1) As Single
    ''' <summary>
    ''' Marked Obsolete, so any code that uses these fields gets a compiler warning.
    ''' </summary>
    <Obsolete>
    Friend _AddDCOffs(1) As Single
    <Obsolete>
    Friend _AddDCGain(1) As Single

    ''' <summary>
    ''' Only the last word of buffer is stored in the image, so after a burst the image shows the
    ''' final value written. When queueing is on, the queue array grows by the buffer length. For
    ''' example, with index 2 and a 3-word buffer, the array is resized to upper bound 4, the words
    ''' go into slots 2 to 4, and the index becomes 5.
    ''' </summary>
    Public Sub SetRegBlock(ByVal Addr As Short, ByRef buffer() As Short, ByVal TimeoutSec As Single) Implements iQST2001Plus.SetRegBlock
        If HardwarePresent AndAlso Not (gRandomTestResultsMode And gRunTestInProgress) Then
            Try
                If SkipIfHSACTLQue(Addr) Then
                    ReDim Preserve HSACTLRegBuffer(HSACTLRegQueIndex + buffer.GetUpperBound(0))
                    buffer.CopyTo(HSACTLRegBuffer, HSACTLRegQueIndex)
                    HSACTLRegQueIndex += 1 + buffer.GetUpperBound(0)
                Else
                    usb.BurstFifoWrite(Addr, buffer)
                End If
                SetImg(Addr, buffer(buffer.GetUpperBound(0)))
            Catch ex As Exception
                ExceptionHandler("SetRegBlock ", ex, ErrModID)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Works on the image rather than a hardware read. Bits in mask are cleared and val is ORed in
    ''' without masking. For example, image &amp;HF0 with mask &amp;H30 and val &amp;H10 gives
    ''' &amp;HC0 Or &amp;H10, which is &amp;HD0; the result is then written through SetRegWord.
    ''' </summary>
    Public Sub SetRegBits(ByVal Addr As Short, ByVal mask As Short, ByVal val_Renamed As Short) Implements iQST2001Plus.SetRegBits
        If HardwarePresent Then
            Try
                Dim regVal As Short = GetImg(Addr) And Not mask
                regVal = regVal Or val_Renamed
                SetRegWord(Addr, regVal)
            Catch ex As Exception
                ExceptionHandler("SetRegBits ", ex, ErrModID)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The result comes from hardware or from the image, depending on whether GetRegWord treats
    ''' Addr as a hardware-read address.
    ''' </summary>
    Public Function GetRegBits(ByVal Addr As Short, ByVal mask As Short) As Short Implements iQST2001Plus.GetRegBits
        Return GetRegWord(Addr) And mask
    End Function

    ''' <summary>
    ''' The image is updated before the queue and usb checks. It therefore changes even when the
    ''' word is only queued or no usb object exists. An Addr of -1 is redirected to
    ''' usb.USBRegDirect.
    ''' </summary>
    Public Sub SetRegWord(ByVal Addr As Short, ByVal val_Renamed As Short) Implements iQST2001Plus.SetRegWord
        If HardwarePresent AndAlso Not (gRandomTestResultsMode And gRunTestInProgress) Then
            Try
                SetImg(Addr, val_Renamed)
                If SkipIfHSACTLQue(Addr) Then
                    ReDim Preserve HSACTLRegBuffer(HSACTLRegQueIndex)
                    HSACTLRegBuffer(HSACTLRegQueIndex) = val_Renamed
                    HSACTLRegQueIndex += 1
                    Exit Sub
                End If
                If usb Is Nothing Then
                    Exit Sub
                End If
                If Addr = -1 Then
                    Addr = usb.USBRegDirect
                End If
                usb.SingleWrite(Addr, val_Renamed)
            Catch ex As Exception
                ExceptionHandler("SetRegWord ", ex, ErrModID)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns True only for address 160 while queueing is active. Any other address pushes the
    ''' queued words to hardware and resets the index to 0, so queueing stays active but empty. The
    ''' return value also decides whether the caller skips its own hardware write.
    ''' </summary>
    Friend Function SkipIfHSACTLQue(ByVal addr As Short) As Boolean
        If HSACTLRegQueIndex >= 0 Then
            If addr = 160 Then
                Return True
            End If
            HSACTLRegPush()
            HSACTLRegQueIndex = 0
        End If
        Return False
    End Function

    ''' <summary>
    ''' In random mode, ORing with 1 makes the result odd and nonzero. Only the listed addresses are
    ''' read from hardware, and the pending queue is pushed first. If usb is not present, those
    ''' addresses return 0. Every other address returns the image value, and any exception also
    ''' gives 0.
    ''' </summary>
    Public Function GetRegWord(ByVal Addr As Short) As Short Implements iQST2001Plus.GetRegWord
        Dim readVal As Short
        GetRegWord = 0
        If Not HardwarePresent Then
            GetRegWord = 0
        ElseIf gRandomTestResultsMode And gRunTestInProgress Then
            GetRegWord = 1 Or CShort(Rnd() * 32766)
        Else
            Try
                If Addr = -1 Then
                    Addr = usb.USBRegDirect
                End If
                Select Case Addr
                    Case 1, 7, 176, 2096, 2272, 2240, 2288, 1024, 512, 1536, -32767, usb.USBRegDirect, -32768
                        SkipIfHSACTLQue(Addr)
                        If usb.Present Then
                            usb.SingleRead(Addr, readVal)
                            GetRegWord = readVal
                        End If
                    Case Else
                        GetRegWord = GetImg(Addr)
                End Select
            Catch ex As Exception
                ExceptionHandler("GetRegWord ", ex, ErrModID)
                GetRegWord = 0
            End Try
        End If
    End Function

    ''' <summary>
    ''' Updates only the bits of the serial shadow that lie in mask, then sends the whole shadow
    ''' word to Addr.
    ''' </summary>
    Public Sub SetSerialRegBits(ByVal Addr As Short, ByVal mask As Short, ByVal val_Renamed As Short) Implements iQST2001Plus.SetSerialRegBits
        LastSerialConfigRegister = LastSerialConfigRegister And Not mask
        LastSerialConfigRegister = LastSerialConfigRegister Or (val_Renamed And mask)
        SetSerialRegWord(Addr, LastSerialConfigRegister)
    End Sub

    ''' <summary>
    ''' Returns the shadow from the last serial write without any hardware access. Addr is ignored.
    ''' </summary>
    Public Function GetSerialRegWord(ByVal Addr As Object) As Short Implements iQST2001Plus.GetSerialRegWord
        GetSerialRegWord = LastSerialConfigRegister
    End Function

    ''' <summary>
    ''' DutInterface is forced to 3 while the sequence is built. The saved value is restored after
    ''' the Try, so it comes back even if building fails. The full data word is kept in the shadow,
    ''' but only its low 8 bits are shifted out.
    ''' </summary>
    Public Sub SetSerialRegWord(ByVal Addr As Short, ByVal data As Short) Implements iQST2001Plus.SetSerialRegWord
        Dim savedInterface As Short
        Dim dataBits(7) As Short
        If HardwarePresent Then
            Try
                Dim bitMask As Integer
                Dim bitIdx As Short
                Dim curCtl As Short
                Dim seq() As Short = Nothing
                savedInterface = Dut.DutInterface
                If Dut.DutInterface <> 3 Then
                    Dut.DutInterface = 3
                End If
                LastSerialConfigRegister = data
                ' The current control word is read here and used as the base for every word added
                ' to the sequence.
                curCtl = GetRegWord(160)
                Dim portBits As Short
                SerialAddWord(curCtl, (curCtl Or 128) And Not 8, seq, True)
                SerialAddPortSelBlock(0, curCtl, seq, True)
                portBits = 0
                ' Address bits 0, 1 and 2 select register-160 bits 1024, 4096 and 8192. For
                ' example, Addr 5 gives 1024 Or 8192, which is 9216.
                If (Addr And 1) <> 0 Then
                    portBits = portBits Or 1024S
                End If
                If (Addr And 2) <> 0 Then
                    portBits = portBits Or 4096S
                End If
                If (Addr And 4) <> 0 Then
                    portBits = portBits Or 8192S
                End If
                SerialAddWord(curCtl, curCtl Or portBits, seq, False)
                bitMask = 128
                ' Bits are taken most significant first. Each entry keeps the masked bit value,
                ' such as 128 or 64, rather than 1.
                For bitIdx = 0 To 7
                    dataBits(bitIdx) = data And bitMask
                    bitMask = bitMask >> 1
                Next
                SerialAddBlock(curCtl, dataBits, seq)
                ' 13312 equals 1024 + 4096 + 8192, so this final word clears all three port bits
                ' set above.
                SerialAddWord(curCtl, curCtl And Not 13312S, seq, False)
                SetRegBlock(160, seq, 0.1)
            Catch ex As Exception
                ExceptionHandler("SetSerialRegWord ", ex, ErrModID)
            End Try
            Dut.DutInterface = savedInterface
        End If
    End Sub

    Public Function GetSerialRegBits(ByVal Addr As Short, ByVal mask As Short) As Short Implements iQST2001Plus.GetSerialRegBits
        Return GetSerialRegWord(Addr) And mask
    End Function

    ''' <summary>
    ''' In random mode the buffer is filled with values from 0 to 32767 and 0 is returned. Otherwise
    ''' the queue is pushed, the block is read, and the last buffer element is returned, even when
    ''' the read threw.
    ''' </summary>
    Public Function GetRegBlock(ByVal Addr As Short, ByRef buffer() As Short, ByVal TimeoutSec As Single) As Short Implements iQST2001Plus.GetRegBlock
        Try
            If gRandomTestResultsMode And gRunTestInProgress Then
                For i As Integer = 0 To buffer.GetUpperBound(0)
                    buffer(i) = CShort(32767 * Rnd())
                Next
                Return 0
            End If
            If Not HardwarePresent Then Return 0
            SkipIfHSACTLQue(Addr)
            usb.BurstFifoRead(Addr, buffer)
            ' If more than 1000 ms have passed since the last reset on a QST2USB connection, the
            ' low 4 bits of the power register are checked. Any value other than 1 calls
            ' CheckHealth.
            If ToutWatchDog.ElapsedTimems() > 1000 And usb.QST2USB Then
                ToutWatchDog.Reset()
                If GetRegBits(usb.PowerRegAddr, 15) <> 1 Then
                    CheckHealth("", 0)
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("GetRegBlock ", ex, ErrModID)
        End Try
        Return buffer(buffer.GetUpperBound(0))
    End Function

    ''' <summary>
    ''' Sends one bit per data element, least index first, as three words each. The sequence has
    ''' 3n+1 words.
    ''' </summary>
    Public Sub SerialWrite(ByRef data() As Short) Implements iQST2001Plus.SerialWrite
        If Not HardwarePresent Or SkipSerialComm Then Exit Sub
        Try
            Dim i As Integer
            Dim ctlVal As Short = GetImg(160)
            Dim bitIdx As Short
            Dim seq((data.GetUpperBound(0) + 1) * 3) As Short
            ctlVal = ctlVal Or 128S
            bitIdx = 0
            ' Each word is derived from the previous one, so changes accumulate. Bit 2 follows the
            ' data element, then bit 4 is driven low and then high, with bit 128 held set. For
            ' example, data {1,0} starting from control word 0 gives &H82, &H82, &H86, &H84, &H80,
            ' &H84.
            For i = 0 To seq.GetUpperBound(0) - 2 Step 3
                seq(i) = IIf(data(bitIdx) <> 0, ctlVal Or 2, ctlVal And Not 2)
                ctlVal = seq(i)
                seq(i + 1) = ctlVal And Not 4
                ctlVal = seq(i + 1)
                seq(i + 2) = ctlVal Or 4
                ctlVal = seq(i + 2)
                bitIdx += 1
            Next
            ' The trailing word sets bit 2 and clears bit 128. In the example above it is (&H84 Or
            ' 2) And Not &H80, which is &H06.
            seq(seq.GetUpperBound(0)) = (ctlVal Or 2) And Not 128
            SetRegBlock(160, seq, 0.1)
        Catch ex As Exception
            ExceptionHandler("SerialWrite ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The number of bits read equals the length of data. Each bit costs three register accesses:
    ''' clear bits 128 and 4 of register 160, read bit 16 of hardware register 176 as 1 or 0, then
    ''' set bit 4 with bit 128 still clear.
    ''' </summary>
    Public Sub SerialRead(ByRef data() As Short) Implements iQST2001Plus.SerialRead
        If Not HardwarePresent Or SkipSerialComm Then Exit Sub
        Try
            GetImg(160)
            Dim i As Integer
            Dim bitVal As Short
            For i = 0 To data.GetUpperBound(0)
                SetRegBits(160, 132, 0)
                bitVal = GetRegBits(176, 16)
                data(i) = IIf(bitVal <> 0, 1, 0)
                SetRegBits(160, 132, 4)
            Next
        Catch ex As Exception
            ExceptionHandler("SerialRead ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Only Addr 1 maps to an enable bit, which is bit 8. For any other Addr a message is shown and
    ''' enBit stays 0. The SetRegBits call that follows then rewrites register 160 with its image
    ''' value unchanged.
    ''' </summary>
    Public Sub SerialEnable(ByVal Addr As Short, ByVal val_Renamed As Short) Implements iQST2001Plus.SerialEnable
        Dim enBit As Short
        If Not HardwarePresent Or SkipSerialComm Then Exit Sub
        Try
            Select Case Addr
                Case 1
                    enBit = 8
                Case Else
                    gUserMsgBox("Unsupported Serial Device.", vbInformation, My.Application.Info.Title, 0)
            End Select
            If val_Renamed <> 0 Then
                SetRegBits(160, enBit, enBit)
            Else
                SetRegBits(160, enBit, 0)
            End If
        Catch ex As Exception
            ExceptionHandler("SerialEnable ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' In random mode the buffer becomes a copy of gRandomSMANArray. Otherwise it is reallocated to
    ''' 200,001 elements before the special burst read, and the read fills it. The power-register
    ''' watchdog works the same way as in GetRegBlock.
    ''' </summary>
    Public Sub GetRegBlockSpecial(ByVal Addr As Short, ByRef buffer() As Short, ByVal Words As Integer, ByVal TimeoutSec As Single, ByRef EndOfTest As Boolean) Implements iQST2001Plus.GetRegBlockSpecial
        Try
            Dim i As Integer
            Dim bufSize As Integer
            If gRandomTestResultsMode And gRunTestInProgress Then
                ReDim buffer(gRandomSMANArray.GetUpperBound(0))
                For i = 0 To buffer.GetUpperBound(0)
                    buffer(i) = gRandomSMANArray(i)
                Next
            Else
                SkipIfHSACTLQue(Addr)
                bufSize = 200000
                ReDim buffer(bufSize)
                usb.BurstFifoReadSpecial(Addr, buffer)
                If ToutWatchDog.ElapsedTimems() > 1000 And usb.QST2USB Then
                    ToutWatchDog.Reset()
                    If GetRegBits(usb.PowerRegAddr, 15) <> 1 Then
                        CheckHealth("", 0)
                    End If
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("GetRegBlockSpecial ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' An sp of -1 reuses LastPortSelect. LastPortSelect is reset to -1 first and restored only
    ''' after the block is sent, so an early exit or an exception leaves it at -1.
    ''' </summary>
    Friend Sub SelectSPIperipheral(Optional ByVal sp As Short = -1)
        Dim seq() As Short = Nothing
        If sp < 0 Then
            sp = LastPortSelect
        End If
        LastPortSelect = -1
        Dim curCtl As Short
        If sp < 0 Or Not UnivInterf.ConfigLineSupport Then Exit Sub
        If Dut.DutInterface = 3 Then
            Try
                ' The saved control word is written back after the port-select block, so register
                ' 160 and its image end up as they were before.
                Dim savedCtl As Short = CurHdw.GetImg(160)
                CurHdw.SerialAddWord(curCtl, (savedCtl Or 128) And Not 8, seq, True)
                CurHdw.SerialAddPortSelBlock(sp, curCtl, seq, False)
                CurHdw.SetRegBlock(160, seq, 0.1)
                CurHdw.SetRegWord(160, savedCtl)
                LastPortSelect = sp
            Catch ex As Exception
                ExceptionHandler("cmdSelectPeripheral", ex, ErrModID)
            End Try
        End If
    End Sub

	Friend Property CheckTesterConfigRunOnce As Boolean
		Get
			' Plain wrapper around _CheckTesterConfigRunOnce.
			CheckTesterConfigRunOnce = _CheckTesterConfigRunOnce
		End Get
		Set(ByVal Value As Boolean)
			_CheckTesterConfigRunOnce = Value
		End Set
	End Property

    ''' <summary>
    ''' Turns off hardware access and replaces the board objects with fresh instances; the main
    ''' board uses a software bias source. BarG3 is disabled before it is replaced. The new BarG3
    ''' shares the same preamp instance as HSABuffBrd.
    ''' </summary>
    Private Sub SetEditMode()
        HardwarePresent = False
        Beep()
        gUserMsgBox("All Hardware Operations Are Disabled.  System Is In Edit Mode.", vbOKOnly, My.Application.Info.Title, 0)
        gStatus.Message = "EDIT MODE IS ON"

        MainBrd = New clsMainBoard
        MainBrd.BiasSource = New clsMBIBias  'USE SOFTWARE SIMULATION
        CustomStress = New clsCustomStress
        FieldGain = MainBrd.MainEE.EEGetField(8)


        Dut = New clsDUT
        PatGen = New clsPatGen
        PowerSupply = New clsPowerSupply
        Dut.Present = True

        UnivInterf = New clsUnivInterf
        UnivInterf.InitFilterEEPROM(1)
        UnivInterf.InitFilterEEPROM(2)
        UnivInterf.InitFilterEEPROM(3)
        Synth = New clsSynthesizer
        Synth.Present = True
        Popcrn = New clsPopcorn
        Popcrn2 = New clsPopcorn2
        If Not BarG3 Is Nothing Then
            BarG3.DisableObject()
        End If
        HSABuffBrd = New clsHSABuffBoard With {.PreampIC = New clsPreampHSA}
        BarG3 = New cls2xBarG3 With {.PreampIC = HSABuffBrd.PreampIC}

        x12HGA = New clsx12HGA
        GMux6x = New clsMux6x
        DiagBrd = New clsDiagBoard


    End Sub

    ''' <summary>
    ''' Creates the expression parser and defines the variables i and r, both starting at 0.
    ''' </summary>
    Public Sub New()
        FieldChannel = 0
        LastInnerSensor = 1

        AWK = InitParser()
        AWK.DefineVar("i", New ParserVariable(0))
        AWK.DefineVar("r", New ParserVariable(0))

    End Sub

    ''' <summary>
    ''' Runs only when feature bit 1 is set and hardware is present. The power and voltage checks
    ''' run under a lock on usb. A power fault or power-off sets SuspendAll to -1. With the bias
    ''' switch on, a failed voltage-regulator check gives 1, and a present supply with status 0
    ''' gives 2, which overrides 1.
    ''' </summary>
    Public Sub CheckVitalHardware2(ByRef tInnerSense As Boolean)
        Dim _RunTestInProgress As Boolean
        Try
            _RunTestInProgress = gRunTestInProgress
            If (CheckFeatureBit(1) And HardwarePresent) Then
                'V7.0.1 Added status control byte modes.
                gRunTestInProgress = False ' Disable Background updates durning ovenState...That confuses the instument and echanges state to continueous
                SyncLock usb
                    usb.RefreshPowerReg()
                    tInnerSense = ReadInnerSensor()
                    If (usb.verifyPowerFault() Or (Not usb.verifyPowerOn)) Then
                        SuspendAll = -1
                        gUserMsgBox("Power Fault Detected.  System Will Be Reinitialized.", vbOKOnly Or vbInformation, My.Application.Info.Title, 0)
                    Else
                        If BiasSwitch Then
                            If Not (Dut.VerifyVoltReg) Then
                                SuspendAll = 1
                            End If
                            If PowerSupply.Present AndAlso PowerSupply.PSStatus = 0 Then
                                SuspendAll = 2
                            End If
                        End If
                    End If
                End SyncLock
                ' SuspendAll is only raised in this method, never cleared, so a nonzero value left
                ' from earlier also triggers SuspendNotify. The notify runs after the lock is
                ' released.
                If SuspendAll Then
                    SuspendNotify()
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("CheckVitalHarware ", ex, ErrModID)
        End Try
        ' Restored outside the Try, so background updates resume even if the checks threw.
        gRunTestInProgress = _RunTestInProgress
    End Sub
	
	
    <Obsolete>
	Public Sub CheckVitalHardware() Implements iQST2001Plus.CheckVitalHardware
        Dim dummy As Boolean
		CheckVitalHardware2(dummy)
	End Sub

#Region "Observer"
	'   Observer
	'---------------------------------------------------------------
	Public Sub AddNotifier(ByRef notobj As Object) Implements iQST2001Plus.AddNotifier, iHOption.AddNotifier
		'   Adds a notifier to the list of notifyable objects
		If Not Notifier.Contains(notobj) Then
			' Contains uses Equals, so the same object is never listed twice.
			Notifier.Add(notobj)
		End If
	End Sub
	'---------------------------------------------------------------
	Public Sub RemoveNotifier(ByRef notobj As Object) Implements iQST2001Plus.RemoveNotifier, iHOption.RemoveNotifier
		'   Removes a notifier from the list of notifyable objects
		If Notifier.Contains(notobj) Then
			Notifier.Remove(notobj)
		End If
	End Sub
#End Region

	Public ReadOnly Property iD() As String Implements iQST2001Plus.iD, iHOption.iD
		Get
			' Fixed identifier, returned the same for every instance.
			Return "Quasi97.QST2001Plus"
		End Get
	End Property

	Public ReadOnly Property EventInterests() As Integer Implements iQST2001Plus.EventInterests, iHOption.EventInterests
		Get
			Return 3
		End Get
	End Property

	Public Sub DetectAllNew(ByRef strAr() As String) Implements iQST2001Plus.DetectAllNew, iHOption.DetectAllNew
		' A new clsUSBUcom is created on each call. Exceptions are passed to ExceptionHandler, and
		' strAr is left as DetectAll left it.
		Dim u As clsUSBUcom
		u = New clsUSBUcom
		Try
			u.DetectAll(strAr)
		Catch ex As Exception
			ExceptionHandler("DetectAllNew ", ex, ErrModID)
		End Try
	End Sub


End Class
