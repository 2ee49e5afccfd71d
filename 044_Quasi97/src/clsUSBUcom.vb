' Drives a USB-attached register bus through the native ISIUCom library, reading and writing
' 16-bit words at 16-bit addresses. Initialize opens a device, scanning Ezusb-0 to Ezusb-31
' through DetectAll when no Ezusb name is given, and uses the product ID to choose QST2USB mode,
' which also fixes which register holds the power bit. Before calling the driver, each transfer
' method rewrites the address the same way and zeroes hold data when USBClearHoldData is set;
' afterwards it updates the RDY_Ignore control bit. Burst transfers pin the caller's array for the
' native call and, in QST2USB mode, drop ResetCS while the call runs.
Option Explicit On
Imports System.Runtime.InteropServices
Friend Class clsUSBUcom
#Region "Driver Methods from dll"
    'Initiation Methods
    Private Declare Function OpenUSBHandle Lib "ISIUCom" (ByVal lpFileName As String) As UInt32
    Private Declare Sub CloseUSBHandle Lib "ISIUCom" (ByVal uHandle As UInt32)
    Private Declare Function SingleUSBWrite Lib "ISIUCom" Alias "SingleWrite" (ByVal uHandle As UInt32, _
     ByVal Addr As Short, ByVal data As Short) As Boolean
    Private Declare Function BurstUSBRead Lib "ISIUCom" Alias "BurstFifoRead" (ByVal uHandle As UInt32, _
        ByVal Addr As Short, ByRef DataLen As UInt32, ByVal DataPtr As IntPtr) As Integer
    Private Declare Function BurstUSBReadSpecial Lib "ISIUCom" Alias "BurstFifoReadSpecial" (ByVal uHandle As UInt32, _
        ByVal Addr As Short, ByRef DataLen As UInt32, ByVal DataPtr As IntPtr) As Integer
    Private Declare Function BurstUSBWrite Lib "ISIUCom" Alias "BurstFifoWrite" (ByVal uHandle As UInt32, _
        ByVal Addr As Short, ByRef DataLen As UInt32, ByVal DataPtr As IntPtr) As Integer
    Private Declare Function SingleUSBRead Lib "ISIUCom" Alias "SingleRead" (ByVal uHandle As UInt32, _
        ByVal Addr As Short, ByRef data As Short) As Boolean
    Private Declare Function GetDevDescr Lib "ISIUCom" (ByVal uHandle As UInt32, ByRef VendorID As UInt32, _
        ByRef ProductID As UInt32) As Boolean
    Private Declare Sub SetSlowIO Lib "ISIUCom" ( _
        ByVal uHandle As UInt32, _
        ByVal ValToSet As Boolean)
    Private Declare Function GetQST2USB Lib "ISIUCom" ( _
        ByVal uHandle As UInt32) As Boolean
    Private Declare Sub SetQST2USB Lib "ISIUCom" ( _
        ByVal uHandle As UInt32, _
        ByVal ValToSet As Boolean)
    Private Declare Function GetResetCS Lib "ISIUCom" ( _
        ByVal uHandle As UInt32) As Boolean
    Private Declare Sub SetResetCS Lib "ISIUCom" ( _
        ByVal uHandle As UInt32, _
        ByVal ValToSet As Boolean)
    Private Declare Function GetPtr Lib "ISIUCom" ( _
        ByVal uHandle As UInt32) As UInt32
    Private Declare Function GetPipeInfo Lib "ISIUCom" (ByVal uHandle As UInt32) As Long
#End Region

    Private HDWTimeOutSetting As Integer

#Region "API Call Variables"
    Private imbusy As Boolean
    Private Const INVALID_HANDLE As UInt32 = UInt32.MaxValue
    ''' <summary>
    ''' Number of Ezusb-n device names that DetectAll tries.
    ''' </summary>
    Private Const MAX_USB_DEV_NUMBER As Short = 32
    Private Const ErrModID As String = "clsUSB: "
    Private hDriver As UInt32 = INVALID_HANDLE
#End Region

    ''' <summary>
    ''' Set by Initialize: the fault register &amp;H8000 in QST2USB mode and the power register
    ''' &amp;H400 otherwise, with bit 1 in both.
    ''' </summary>
    Public PowerRegAddr As Short
    Public PowerRegBit As Short

    ''' <summary>
    ''' Literals written as &amp;H8xxxS are negative Short values, e.g. &amp;H8002S is -32766, which
    ''' is why &amp;H8001 appears elsewhere as -32767S.
    ''' </summary>
    Private Enum ControlReg As Short
        Addr = &H8002S
        RDY_Ignore = 1
    End Enum
    Private Enum ControlRegAddedBits As Short
        ACEnab = &H100S
        DHEnab = &H200S
    End Enum
    Private Enum FaultReg As Short
        Addr = &H8000S
        Powerbit = 1
        Timeout = 2
        TransmissionErr = 4
        ReceiveErr = 8
        Readybit = 16
    End Enum
    ''' <summary>
    ''' The retries mask covers the top 4 bits and Timeout the low 12; the &amp;H2800 (10240)
    ''' written by InitializeBusNew and VerifyBus puts 2 in the first and &amp;H800 (2048) in the
    ''' second.
    ''' </summary>
    Private Enum IOControlReg As Short
        Addr = &H8001S
        retries = &HF000S
        Timeout = &HFFFS
    End Enum
    Private Enum PowerReg As Short
        Addr = &H400S
        Powerbit = 1
    End Enum
    Private Enum ReadBackReg As Short
        Addr = &H200S
        AllBitsMask = &HFFFFS
    End Enum

#Region "Class Properties"
    Private _SlowIO As Boolean
    Private _ResetCS As Boolean
    Private _USBReadyIgnore As Boolean
    Private ReadyIgnoreInProgress As Boolean
    Private _USBHoldData As Short
    Private _USBClearHoldData As Boolean
    ''' <summary>
    ''' The one address left out of the &amp;H100 remapping in the transfer methods; Initialize sets
    ''' it to 1536 (&amp;H600).
    ''' </summary>
    Public USBRegDirect As Short
    Public QST2USB As Boolean
    ''' <summary>
    ''' Stays True until verifyPowerFault runs in QST2USB mode, the only path that updates it.
    ''' </summary>
    Public lastPowerFault As Boolean = True
    Public isPowerOn As Boolean = False
    ''' <summary>
    ''' Cache of the power register, filled by RefreshPowerReg and verifyPowerOn and read by
    ''' verifyPowerFault.
    ''' </summary>
    Private LastPowerRegContents As Short
#End Region

    Public Property USBClearHoldData() As Boolean
        Get
            USBClearHoldData = _USBClearHoldData
        End Get
        Set(ByVal Value As Boolean)
            _USBClearHoldData = Value
        End Set
    End Property

    ''' <summary>
    ''' Acts only in QST2USB mode and only on a change: it drives the DHEnab bit of the word at
    ''' address -1 from whether Value is nonzero, and only then clears USBClearHoldData.
    ''' </summary>
    Public WriteOnly Property USBHoldData() As Short
        Set(ByVal Value As Short)
            If QST2USB Then
                If _USBHoldData <> Value Then
                    _USBHoldData = Value
                    CurHdw.SetRegBits(-1S, ControlRegAddedBits.DHEnab, ControlRegAddedBits.DHEnab * CLogic(Not Value = 0))
                    Me.USBClearHoldData = False
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Tests the Readybit (16) of the fault register at &amp;H8000 through CurHdw.
    ''' </summary>
    Public ReadOnly Property Ready() As Boolean
        Get
            Ready = (CurHdw.GetRegBits(FaultReg.Addr, FaultReg.Readybit) <> 0)
        End Get
    End Property

    Public Property USBResetCS() As Boolean
        Get
            USBResetCS = _ResetCS
        End Get
        Set(ByVal Value As Boolean)
            ' The value reaches the driver in every mode; QST2USB mode also mirrors it into the
            ' ACEnab bit of the word at address -1.
            _ResetCS = Value
            SetResetCS(hDriver, _ResetCS)
            If QST2USB Then
                CurHdw.SetRegBits(-1S, ControlRegAddedBits.ACEnab, IIf(Value, ControlRegAddedBits.ACEnab, 0))
            End If
        End Set
    End Property

    Private Property USBReadyIgnore() As Boolean
        Get
            USBReadyIgnore = _USBReadyIgnore
        End Get
        Set(ByVal Value As Boolean)
            ' A set is ignored outside QST2USB mode and while an earlier set is still updating the
            ' register. _SlowIO is cleared in the meantime, so addresses built by this class's
            ' transfer methods carry no &H4000 bit during the update.
            If Not ReadyIgnoreInProgress And QST2USB Then
                ReadyIgnoreInProgress = True
                _USBReadyIgnore = Value
                Dim tempSlowIO As Boolean = _SlowIO
                _SlowIO = False
                If QST2USB Then
                    CurHdw.SetRegBits(ControlReg.Addr, ControlReg.RDY_Ignore, CLogic(Value) * 1S)
                End If
                _SlowIO = tempSlowIO
                ReadyIgnoreInProgress = False
            End If
        End Set
    End Property

    Public Property SlowIO() As Boolean
        Get
            SlowIO = _SlowIO
        End Get
        Set(ByVal Value As Boolean)
            ' Ignored unless Present. The driver's own slow-IO switch is used only outside QST2USB
            ' mode, because in QST2USB mode the transfer methods set address bit &H4000 instead.
            If Present Then
                If hDriver <> INVALID_HANDLE And Not QST2USB Then
                    SetSlowIO(hDriver, Value)
                End If
                _SlowIO = Value
            End If
        End Set
    End Property
    Public Function verifyPowerFault() As Boolean
        ' Works from the cached register value and keeps its low four bits. In QST2USB mode only
        ' exactly 1 counts as no fault. A value of 0 is a fault with no message, while 3 (power
        ' plus timeout) shows "QST 2 Fault Register:3" and sets Present to False. In the other
        ' mode a fault means only that bit 1 is clear.
        Dim cFault As Integer = LastPowerRegContents And 15
        If QST2USB Then
            lastPowerFault = Not cFault = FaultReg.Powerbit
            If lastPowerFault And Not cFault = 0 Then
                Dim msg As String = "QST 2 Fault Register:" & cFault.ToString("X")
                Dim style As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.Information
                Dim title As String = "Quasi 97"
                Dim DefaultVal As Integer = 0
                gUserMsgBox(msg, style, title, DefaultVal)
                Me.Present = False
            End If
            verifyPowerFault = lastPowerFault
        Else
            verifyPowerFault = (cFault And FaultReg.Powerbit) = 0
        End If
    End Function

    ''' <summary>
    ''' Writes 1 to the power bit, which in QST2USB mode is bit 1 of the fault register.
    ''' </summary>
    Friend Sub ResetFault()
        CurHdw.SetRegBits(PowerRegAddr, PowerRegBit, 1)
    End Sub
    ''' <summary>
    ''' Only refreshes the cache; verifyPowerFault reads it without doing a new read.
    ''' </summary>
    Public Sub RefreshPowerReg()
        SingleRead(PowerRegAddr, LastPowerRegContents)
    End Sub
    ''' <summary>
    ''' Reads the power register into the cache first. If the bit is off, QST2USB mode writes it and
    ''' reads it back through CurHdw, while the other mode only reads once more. The result is also
    ''' kept in isPowerOn.
    ''' </summary>
    Public Function verifyPowerOn() As Boolean
        SingleRead(PowerRegAddr, LastPowerRegContents)
        isPowerOn = (LastPowerRegContents And PowerRegBit) <> 0
        If QST2USB Then
            If Not isPowerOn Then
                CurHdw.SetRegBits(PowerRegAddr, PowerRegBit, 1)
                isPowerOn = (CurHdw.GetRegBits(PowerRegAddr, PowerRegBit) <> 0)
            End If
        Else
            ' try again if false
            If Not isPowerOn Then
                SingleRead(PowerRegAddr, LastPowerRegContents)
                isPowerOn = (LastPowerRegContents And PowerRegBit) <> 0
            End If
        End If
        verifyPowerOn = isPowerOn
    End Function

    Private _Present As Boolean
    Public Property Present() As Boolean
        Get
            Present = _Present
        End Get
        Set(ByVal Value As Boolean)
            _Present = Value
        End Set
    End Property

    Private _DriverName As String
    Public Property DriverName() As String
        Get
            DriverName = _DriverName
        End Get
        Set(ByVal Value As String)
            _DriverName = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed start-up sequence for the bus. QST2USB mode loads &amp;H2800 into the I/O control word
    ''' and reads the read-back register (512 = &amp;H200). The other mode reads at 0 twice with
    ''' SlowIO on, then does a series of reads at 0 and -1 and zero writes. Both then call
    ''' SetRegBits with mask 64 (64/0/64) and mask 128 (128/0/128), write 0, -1 and 0 to register 7
    ''' with a read after each, and set mask 1.
    ''' </summary>
    Public Sub InitializeBusNew(ByVal chdw As QST2001Plus)
        Dim buff As Short
        Dim addr As Short

        If QST2USB Then
            chdw.SetRegBits(&H8001S, -1S, 10240S) ' intialize upper bits 
            addr = 512S
            SingleRead(addr, buff)
        Else
            SlowIO = True
            'Initialize the bus (regardless if slow or fast)
            addr = 0S
            SingleRead(addr, buff)
            addr = 0S
            SingleRead(addr, buff)
            SlowIO = False

            'initialize the buffers
            addr = 0S
            SingleRead(addr, buff)
            addr = -1S
            SingleRead(addr, buff)
            addr = 0S
            SingleRead(addr, buff)
            chdw.SetRegWord(0S, 0S)
            addr = 0S
            SingleRead(addr, buff)
            chdw.SetRegWord(0S, 0S)
            addr = 0S
            SingleRead(addr, buff)
            chdw.SetRegWord(0S, 0S)
            chdw.SetRegWord(-1S, 0S)
            chdw.SetRegWord(0S, 0S)
        End If

        chdw.SetRegBits(-1S, 64S, 64S)
        chdw.SetRegBits(-1S, 64S, 0S)
        chdw.SetRegBits(-1S, 64S, 64S)

        ' Only QST2USB mode adds the final 0 for mask 64, and only the other mode makes the 255/65
        ' call.
        If QST2USB Then
            chdw.SetRegBits(-1S, 64S, 0S)
        End If
        chdw.SetRegBits(-1S, 128S, 128S)
        chdw.SetRegBits(-1S, 128S, 0S)
        chdw.SetRegBits(-1S, 128S, 128S)
        If Not QST2USB Then
            chdw.SetRegBits(-1S, 255S, 65S)
        End If
        chdw.SetRegWord(7S, 0S)
        chdw.GetRegWord(7S)
        chdw.SetRegWord(7S, -1S)
        chdw.GetRegWord(7S)
        chdw.SetRegWord(7S, 0S)
        chdw.GetRegWord(7S)
        chdw.SetRegBits(-1S, 1S, 1S)
        ' read to time out
        addr = 5S
        SingleRead(addr, buff)
        addr = 0S
        SingleRead(addr, buff)

    End Sub

    Public Function VerifyBus() As Boolean
        Dim readback As Short
        Dim writeback As Short = 21845S
        Dim addr As Short
        ' The test register is the I/O control word (-32767S is &H8001) in QST2USB mode and the
        ' read-back register &H200 otherwise. The patterns &H5555 (21845) and &HAAAA (-21846) are
        ' bitwise complements, so every data line is checked at both levels.
        addr = IIf(QST2USB, -32767S, ReadBackReg.Addr)

        SingleWrite(addr, writeback)
        SingleRead(addr, readback)
        If readback <> writeback Then
            VerifyBus = False
        Else
            writeback = -21846S
            SingleWrite(addr, writeback)
            SingleRead(addr, readback)
            VerifyBus = (readback = writeback)
            ' The test overwrote the I/O control word, so QST2USB mode writes &H2800 back and then
            ' writes the power bit; this runs only when the first pattern matched.
            If QST2USB Then
                addr = -32767S
                Dim settingVal As Short = 10240S
                SingleWrite(addr, settingVal)
                SingleWrite(PowerRegAddr, PowerRegBit)
            End If
        End If
    End Function

    Public Function VerifyUpperAddressBits() As Boolean
        Dim readback As Short

        ' QST2USB mode skips the check and reports True.
        If QST2USB Then
            VerifyUpperAddressBits = True
        Else
            CurHdw.SetRegBits(-1S, 16S, 16S) 'force AlAg
            ' The read data must echo address bits 9 to 15 (mask &HFE00). &H5400 and &HAA00 are
            ' complements over those bits, so each line is tried at both levels. Mask 16 is
            ' cleared again however the test ends.
            Dim addr As Short = &H5400S
            SingleRead(addr, readback)
            If (readback And &HFE00) <> &H5400 Then
                VerifyUpperAddressBits = False
            Else
                addr = &HAA00S
                SingleRead(addr, readback)
                If (readback And &HFE00) <> &HAA00 Then
                    VerifyUpperAddressBits = False
                Else
                    VerifyUpperAddressBits = True
                End If
            End If
            CurHdw.SetRegBits(-1S, 16S, 0S)
        End If
    End Function


    Public Function OpenDriver(ByRef sDriverName As String) As UInt32
        ' Prefixes the Windows device namespace, so "Ezusb-0" opens \\.\Ezusb-0; the raw handle
        ' comes back unchecked, and DetectAll and Initialize test it with GetPtr.
        Dim sbuff As String = "\\.\" & sDriverName
        OpenDriver = OpenUSBHandle(sbuff)
    End Function

    Public Function SingleWrite(ByRef Addr As Short, ByRef data As Short) As Boolean
        SyncLock Me
            If _USBClearHoldData Then
                USBHoldData() = 0
            End If
            ' Address rewriting shared by all transfer methods. QST2USB mode with slow IO adds
            ' &H4000 (&H0200 becomes &H4200), and any address with bit &H800 set, other than
            ' USBRegDirect, also gets &H100 (&H0805 becomes &H0905).
            Dim tempAddr As Short = IIf(QST2USB And _SlowIO, Addr Or &H4000, Addr)
            If tempAddr And &H800 And Not tempAddr = USBRegDirect Then tempAddr = tempAddr Or &H100
            SingleWrite = SingleUSBWrite(hDriver, tempAddr, data)
            ' Clears RDY_Ignore if a burst read left it set.
            If USBReadyIgnore Then USBReadyIgnore = False
        End SyncLock

    End Function

    Public Function BurstFifoWrite(ByRef Addr As Short, ByRef buffer() As Short) As Integer
        SyncLock Me
            If USBClearHoldData Then
                USBHoldData = 0
            End If
            Dim tempAddr As Short = IIf(QST2USB And SlowIO, Addr Or &H4000, Addr)
            If tempAddr And &H800 And Not tempAddr = USBRegDirect Then tempAddr = tempAddr Or &H100
            Dim length As Integer

            Dim originalResetCS As Boolean
            originalResetCS = _ResetCS
            ' In QST2USB mode ResetCS is dropped for the transfer and put back afterwards only if
            ' it changed, so in the other mode it is never touched.
            If QST2USB And _ResetCS Then
                USBResetCS = False
            End If
            imbusy = True
            ' The whole array is sent. It is pinned so the native call sees a fixed address, and
            ' the pin is released right after the call.
            length = UBound(buffer) + 1

            Dim HandleFromMem As GCHandle = GCHandle.Alloc(buffer, GCHandleType.Pinned)
            BurstFifoWrite = BurstUSBWrite(hDriver, tempAddr, length, _
                 HandleFromMem.AddrOfPinnedObject)
            HandleFromMem.Free()
            imbusy = False
            If USBReadyIgnore Then USBReadyIgnore = False
            If _ResetCS <> originalResetCS Then
                USBResetCS = originalResetCS
            End If
        End SyncLock

    End Function
    Public Function BurstFifoRead(ByVal Addr As Short, ByRef buffer() As Short) As Integer
        SyncLock Me
            Dim length As Integer
            Dim tempAddr As Short
            tempAddr = IIf(QST2USB And SlowIO, Addr Or &H4000, Addr)
            If tempAddr And &H800 And Not tempAddr = USBRegDirect Then tempAddr = tempAddr Or &H100
            If USBClearHoldData Then
                USBHoldData = 0
            End If
            Dim originalResetCS As Boolean
            originalResetCS = _ResetCS
            If QST2USB And _ResetCS Then
                USBResetCS = False
            End If
            length = (UBound(buffer) + 1)
            imbusy = True


            Dim HandleFromMem As GCHandle = GCHandle.Alloc(buffer, GCHandleType.Pinned)
            BurstFifoRead = BurstUSBRead(hDriver, tempAddr, length, _
                 HandleFromMem.AddrOfPinnedObject)
            HandleFromMem.Free()
            imbusy = False
            ' After a burst read RDY_Ignore is set (QST2USB mode only); the next SingleWrite,
            ' SingleRead or BurstFifoWrite clears it.
            USBReadyIgnore = True 'turn back on "Fault" bit checking
            If _ResetCS <> originalResetCS Then
                USBResetCS = originalResetCS
            End If
        End SyncLock

    End Function
    ''' <summary>
    ''' True only while a burst transfer's native call is running.
    ''' </summary>
    Public ReadOnly Property Busy() As Boolean
        Get
            Busy = imbusy
        End Get

    End Property

    ''' <summary>
    ''' Follows BurstFifoRead but resets GTimer before the call and uses the word count the driver
    ''' returns through DataLen.
    ''' </summary>
    Public Function BurstFifoReadSpecial(ByRef Addr As Short, ByRef buffer() As Short) As Integer
        Dim length As UInt32
        Dim tempAddr As Short
        tempAddr = IIf(QST2USB And _SlowIO, Addr Or &H4000, Addr)
        If tempAddr And &H800 And Not tempAddr = USBRegDirect Then tempAddr = tempAddr Or &H100
        If USBClearHoldData Then
            USBHoldData() = 0
        End If
        Dim originalResetCS As Boolean
        originalResetCS = _ResetCS
        If QST2USB And _ResetCS Then
            USBResetCS = False
        End If
        length = UBound(buffer) + 1
        imbusy = True
        GTimer.Reset()
        Dim sample As UInt32


        Dim HandleFromMem As GCHandle = GCHandle.Alloc(buffer, GCHandleType.Pinned)
        BurstFifoReadSpecial = BurstUSBReadSpecial(hDriver, tempAddr, length, _
             HandleFromMem.AddrOfPinnedObject)
        HandleFromMem.Free()
        ' Above 12 words the array is cut to the count read: 1000 slots with 300 read leaves
        ' indices 0 to 299. With 12 or fewer the array keeps its original size.
        sample = length
        If (sample > 12) Then ReDim Preserve buffer(sample - 1)
        imbusy = False
        USBReadyIgnore = True 'turn back on "Fault" bit checking
        If _ResetCS <> originalResetCS Then
            USBResetCS = originalResetCS
        End If

    End Function

    Public Function SingleRead(ByRef Addr As Short, ByRef data As Short) As Integer
        SyncLock Me
            If USBClearHoldData Then
                USBHoldData() = 0
            End If
            Dim tempAddr As Short
            tempAddr = IIf(QST2USB And _SlowIO, Addr Or &H4000, Addr)
            If tempAddr And &H800 And Not tempAddr = USBRegDirect Then tempAddr = tempAddr Or &H100
            ' The driver's Boolean result becomes -1 on success and 0 on failure, because CInt
            ' turns True into -1.
            SingleRead = CInt(SingleUSBRead(hDriver, tempAddr, data))
            If _USBReadyIgnore Then USBReadyIgnore = False
        End SyncLock
    End Function

    ''' <summary>
    ''' Opens Ezusb-0 through Ezusb-31 in turn and lists matches from index 1, leaving index 0
    ''' empty; after trimming, UBound equals the number found, so 0 means none. Every handle opened
    ''' is closed again, a descriptor failure throws, and any device that opens sets Present.
    ''' </summary>
    Public Sub DetectAll(ByRef strAr() As String)
        Dim ind, numInd As Integer
        Dim VendorID As Long
        Dim ProductID As Long
        Dim strT As String
        numInd = 0
        ReDim strAr(100)
        For ind = 0 To MAX_USB_DEV_NUMBER - 1
            strT = "Ezusb-" & CStr(ind)
            hDriver = OpenDriver(strT)
            If Not GetPtr(hDriver) = INVALID_HANDLE Then
                Present = True
                If Not GetDevDescr(hDriver, VendorID, ProductID) Then
                    CloseUSBHandle(hDriver)
                    Dim ex As Exception = New Exception("Could not get USB Device Descriptor")
                    Throw ex
                End If
                ' Devices with another vendor or product ID are closed; matching ones are listed
                ' and then closed. Product &H100B is the one Initialize treats as QST2.
                If VendorID <> 1351 Or Not (ProductID = &H1007 Or ProductID = &H100B) Then
                    CloseUSBHandle(hDriver)
                Else
                    numInd = numInd + 1
                    strAr(numInd) = strT
                    CloseUSBHandle(hDriver)
                End If
            End If
        Next
        ReDim Preserve strAr(numInd)
    End Sub

    Public Sub Initialize(ByVal usbDriveRName As String)
        Dim DeviceStrings() As String = Nothing
        Dim VendorID As Long
        Dim ProductID As Long


        Try

            USBRegDirect = 1536S
            HDWTimeOutSetting = 2048S

            ' A name not starting with Ezusb triggers detection and takes the first match; if
            ' there is none, the name becomes empty and the open below still goes ahead with it.
            If Left(usbDriveRName, 5) <> "Ezusb" Then
                DetectAll(DeviceStrings)
                If UBound(DeviceStrings) > 0 Then
                    usbDriveRName = DeviceStrings(1)
                Else : usbDriveRName = ""
                End If
            End If
            ' Present starts True and is cleared for an invalid handle or a failed descriptor
            ' read. A failed read leaves ProductID at 0, which takes the non-QST2USB branch.
            Present = True
            hDriver = OpenDriver(usbDriveRName)

            If GetPtr(hDriver) = INVALID_HANDLE Then
                Present = False
            Else
                Dim bSuccess As Boolean = GetDevDescr(hDriver, VendorID, ProductID)
                If Not bSuccess Then Present = False
                GetPipeInfo(hDriver)
                ' Product &H100B turns on QST2USB mode both here and in the driver, and the fault
                ' register then carries the power bit; any other product uses the power register
                ' at &H400.
                If ProductID = &H100B Then
                    QST2USB = True
                    Call SetQST2USB(hDriver, QST2USB)
                    PowerRegAddr = FaultReg.Addr
                    PowerRegBit = FaultReg.Powerbit
                Else
                    SetQST2USB(hDriver, False)
                    QST2USB = False
                    PowerRegAddr = PowerReg.Addr
                    PowerRegBit = PowerReg.Powerbit
                End If
            End If
        Catch ex As Exception
            ' Any exception leaves the device marked absent and is passed to ExceptionHandler with
            ' this class's prefix.
            Present = False
            ExceptionHandler("Initialize", ex, ErrModID)
        End Try
    End Sub

End Class
