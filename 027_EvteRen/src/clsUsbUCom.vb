' Wraps the native ISIUCom library so the program can find, open and talk to a USB device by
' reading and writing 16-bit words at addresses. Initialize either uses the driver name it is
' given or scans Ezusb-0 to Ezusb-31 with DetectAll. It opens the first device whose vendor and
' product IDs match, stores the handle in hDriver and sets Present. The read and write methods all
' use hDriver and return 0 or False without calling native code when Present is False. The burst
' methods pin the caller's array for the native call and raise Busy for as long as that call runs.
Imports System.Runtime.InteropServices

Public Class clsUSBUCom
    ''' <summary>
    ''' GetPtr results are compared with this value to tell whether an open succeeded.
    ''' </summary>
    Private Const INVALID_HANDLE As UInt32 = &HFFFFFFFFUI
    ''' <summary>
    ''' True only while a burst transfer is between its set and clear of imbusy.
    ''' </summary>
    Friend ReadOnly Property Busy() As Boolean
        Get
            Return imbusy
        End Get
    End Property
    ''' <summary>
    ''' A device is accepted only when its descriptor's vendor ID equals this value.
    ''' </summary>
    Public ReadOnly Property VendorID() As UInt32
        Get
            Return mvarVID
        End Get
    End Property


    ''' <summary>
    ''' VBByRefStr passes the VB string by reference as an ANSI buffer.
    ''' </summary>
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
    Private Shared Function OpenUSBHandle(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As UInt32
    End Function
    <Runtime.InteropServices.DllImport("ISIUCom", _
     CharSet:=Runtime.InteropServices.CharSet.Ansi, _
     SetLastError:=True, _
     ExactSpelling:=True)> _
    Private Shared Sub CloseUSBHandle(ByVal uHandle As UInt32)
    End Sub
    ''' <summary>
    ''' EntryPoint binds the managed name to the native export SingleWrite; the other burst and read
    ''' imports below are bound the same way.
    ''' </summary>
    <Runtime.InteropServices.DllImport("ISIUCom", _
     EntryPoint:="SingleWrite", _
     CharSet:=Runtime.InteropServices.CharSet.Ansi, _
     SetLastError:=True, _
     ExactSpelling:=True)> _
 Private Shared Function SingleUSBWrite(ByVal uHandle As UInt32, ByVal Addr As UShort, ByVal data As UShort) As Boolean
    End Function
    ''' <summary>
    ''' DataLen is a word count passed by reference, and DataPtr must point to memory that stays
    ''' pinned while the native call runs.
    ''' </summary>
    <Runtime.InteropServices.DllImport("ISIUCom", _
     EntryPoint:="BurstFifoRead", _
     CharSet:=Runtime.InteropServices.CharSet.Ansi, _
     SetLastError:=True, _
     ExactSpelling:=True)> _
 Private Shared Function BurstUSBRead(ByVal uHandle As UInt32, ByVal Addr As UShort, ByRef DataLen As UInt32, ByVal DataPtr As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("ISIUCom", _
     EntryPoint:="BurstFifoReadSpecial", _
     CharSet:=Runtime.InteropServices.CharSet.Ansi, _
     SetLastError:=True, _
     ExactSpelling:=True)> _
Private Shared Function BurstUSBReadSpecial(ByVal uHandle As UInt32, ByVal Addr As UShort, ByRef DataLen As UInt32, ByVal DataPtr As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("ISIUCom", _
    EntryPoint:="BurstFifoWrite", _
    CharSet:=Runtime.InteropServices.CharSet.Ansi, _
    SetLastError:=True, _
    ExactSpelling:=True)> _
Private Shared Function BurstUSBWrite(ByVal uHandle As UInt32, ByVal Addr As UShort, ByRef DataLen As UInt32, ByVal DataPtr As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("ISIUCom", _
     EntryPoint:="SingleRead", _
     CharSet:=Runtime.InteropServices.CharSet.Ansi, _
     SetLastError:=True, _
     ExactSpelling:=True)> _
 Private Shared Function SingleUSBRead(ByVal uHandle As UInt32, ByVal Addr As UShort, ByRef data As UShort) As Boolean
    End Function
    ''' <summary>
    ''' Fills the vendor and product IDs of an open handle and returns False when it cannot.
    ''' </summary>
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
 Private Shared Function GetDevDescr(ByVal uHandle As UInt32, ByRef VendorID As UInt32, ByRef ProductID As UInt32) As Boolean
    End Function
    ''' <summary>
    ''' Called by the slowio setter, which keeps the managed copy in mvarSlowIO.
    ''' </summary>
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
 Private Shared Sub SetSlowIO(ByVal uHandle As UInt32, ByVal ValToSet As Boolean)
    End Sub
    ''' <summary>
    ''' Its result, combined with the slowio flag, decides whether BurstFifoReadSpecial sets address
    ''' bit 14.
    ''' </summary>
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
 Private Shared Function GetQST2USB(ByVal uHandle As UInt32) As Boolean
    End Function
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
 Private Shared Sub SetQST2USB(ByVal uHandle As UInt32, ByVal ValToSet As Boolean)
    End Sub
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
 Private Shared Function GetResetCS(ByVal uHandle As UInt32) As Boolean
    End Function
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
 Private Shared Sub SetResetCS(ByVal uHandle As UInt32, ByVal ValToSet As Boolean)
    End Sub

    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
Private Shared Function GetUSBRegDirect(ByVal uHandle As UInt32) As UShort
    End Function
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
 Private Shared Sub SetUSBRegDirect(ByVal uHandle As UInt32, ByVal ValToSet As UShort)
    End Sub
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
 Private Shared Function GetPtr(ByVal uHandle As UInt32) As UInt32
    End Function
    ''' <summary>
    ''' Initialize calls this after opening and discards the result.
    ''' </summary>
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
Private Shared Function GetPipeInfo(ByVal uHandle As UInt32) As Long
    End Function
    ''' <summary>
    ''' Receives the ResetCS argument of the burst methods before each transfer.
    ''' </summary>
    <Runtime.InteropServices.DllImport("ISIUCom", _
 CharSet:=Runtime.InteropServices.CharSet.Ansi, _
 SetLastError:=True, _
 ExactSpelling:=True)> _
Private Shared Sub SetA3Instr(ByVal uHandle As UInt32, ByVal ValToSet As Boolean)
    End Sub

    ''' <summary>
    ''' DetectAll reuses this field for every handle it opens during the scan, and Initialize then
    ''' reopens the one it chooses.
    ''' </summary>
    Private hDriver As UInt32 = INVALID_HANDLE

    ''' <summary>
    ''' Shared by both burst methods, which allocate and free it within the same call.
    ''' </summary>
    Private handle As GCHandle

    Private mvarPresent As Boolean '             ' Driver is present
    Public ReadOnly Property Present() As Boolean
        Get
            Return mvarPresent
        End Get
    End Property
    Private imbusy As Boolean
    Private mvarVID As UInt32 = &H547
    Private mvarSlowIO As Boolean = False
    ''' <summary>
    ''' The scan tries 32 names, Ezusb-0 to Ezusb-31.
    ''' </summary>
    Private Const MAX_USB_DEV_NUMBER As Short = 32
    Private Const ErrModID As String = "clsUSBUCom: "

    Public Function OpenDriver(ByVal sDriverName As String) As UInt32
        ' The "\\.\" prefix makes a Win32 device path, so "Ezusb-0" is opened as "\\.\Ezusb-0".
        Return OpenUSBHandle("\\.\" & sDriverName)
    End Function

    Public Function SingleWrite(ByVal Addr As UShort, ByVal data As UShort) As Boolean

        ' When no device is present this returns without calling native code.
        If Not mvarPresent Then
            Return False
        End If
        Return SingleUSBWrite(hDriver, Addr, data)
    End Function

    Public Function BurstFifoWrite(ByVal Addr As UInt16, ByRef buffer As UInt16(), Optional ByVal ResetCS As Short = 1) As Integer
        If Not mvarPresent Then
            Return 0
        End If
        ' CBool gives True for any nonzero value, so the default of 1 passes True and only 0
        ' passes False.
        SetA3Instr(hDriver, CBool(ResetCS))

        imbusy = True
        ' Pinning stops the garbage collector from moving the array while native code uses its
        ' address, and the handle is freed as soon as the call returns.
        handle = GCHandle.Alloc(buffer, GCHandleType.Pinned)
        ' The count is in 16-bit elements: a 64-element buffer has UBound 63, so 64 is passed.
        BurstFifoWrite = BurstUSBWrite(hDriver, Addr, UBound(buffer) + 1, handle.AddrOfPinnedObject)

        handle.Free()
        imbusy = False
    End Function

    Public Function BurstFifoRead(ByVal Addr As UInt16, ByRef buffer As UInt16(), Optional ByVal ResetCS As Short = 1) As Integer
        If Not mvarPresent Then
            Return 0
        End If
        SetA3Instr(hDriver, CBool(ResetCS))
        imbusy = True
        handle = GCHandle.Alloc(buffer, GCHandleType.Pinned)

        BurstFifoRead = BurstUSBRead(hDriver, Addr, UBound(buffer) + 1, handle.AddrOfPinnedObject)

        handle.Free()
        imbusy = False
    End Function

    Public Function SingleRead(ByVal Addr As UShort, ByRef data As UShort) As Integer

        If Not mvarPresent Then
            Return 0
        Else
            ' CInt of a Boolean gives -1 for True and 0 for False, so a successful read returns -1
            ' and a failed or skipped read returns 0.
            Return CInt(SingleUSBRead(hDriver, Addr, data))

        End If
    End Function
    Public Sub DetectAll(ByRef strAr() As String, ByVal prodID As UInt32)
        Dim idx As Short
        Dim sDriverName As String = ""
        Dim vid As UInt32
        Dim pid As UInt32
        Dim mm As Integer = 0
        ' Up to 100 matches fit, and slot 0 is left empty.
        ReDim strAr(100)
        For idx = 0 To MAX_USB_DEV_NUMBER - 1 'this goes through all 32 version of Ez-usb
            sDriverName = "Ezusb-" & idx
            hDriver = OpenDriver(sDriverName)
            If GetPtr(hDriver) <> INVALID_HANDLE Then '  we found one
                ' Present becomes True as soon as any device opens, whether or not its IDs match.
                mvarPresent = True
                If GetDevDescr(hDriver, vid, pid) = False Then
                    CloseUSBHandle(hDriver)
                    ' The handle is closed before throwing; when called from Initialize, its Catch
                    ' clears Present.
                    Throw New Exception("Could not get USB Device Descriptor")
                End If
                If vid = Me.VendorID And pid = prodID Then
                    ' Matches are stored from index 1: if Ezusb-2 and Ezusb-5 match, strAr(1) is
                    ' "Ezusb-2", strAr(2) is "Ezusb-5", and the final UBound is 2.
                    mm = mm + 1
                    strAr(mm) = sDriverName
                End If
                CloseUSBHandle(hDriver)
            End If
        Next

        ' With no matches the array shrinks to a single empty slot, so UBound is 0.
        ReDim Preserve strAr(mm)
    End Sub
    Public Sub Initialize(ByRef usbDriveRName As String, ByVal prodID As UInt32)
        Dim ar() As String
        Dim vid As UInt32, pid As UInt32
        Try
            ' A name that starts with "Ezusb" is used as given; any other name starts a scan, and
            ' the first match found replaces it through the ByRef argument.
            If Left$(usbDriveRName, 5) <> "Ezusb" Then
                DetectAll(ar, prodID) ' Detect USB driver
                If UBound(ar) > 0 Then
                    usbDriveRName = ar(1)
                Else
                    ' An empty name makes the open below fail, which leaves Present False.
                    usbDriveRName = ""
                End If
            End If
            mvarPresent = True
            hDriver = OpenDriver(usbDriveRName)
            ' A failed open means no device is connected and is not treated as an error.
            If GetPtr(hDriver) = INVALID_HANDLE Then
                mvarPresent = False
                ' CHANGE - this if just opened to no USB is connected - not a failure.
            Else
                ' Both return values are ignored here; the ID comparison below alone decides
                ' Present.
                GetDevDescr(hDriver, vid, pid)
                GetPipeInfo(hDriver)
                If vid = Me.VendorID And pid = prodID Then
                    mvarPresent = True
                Else
                    ' A device with other IDs is closed at once, so hDriver no longer refers to an
                    ' open device.
                    CloseUSBHandle(hDriver)
                    mvarPresent = False
                End If
            End If

        Catch myErr As Exception
            mvarPresent = False
            modMain.ExceptionHandler(myErr, ErrModID, "Initialize ")
        End Try
    End Sub

    Public Property slowio() As Boolean
        Get
            Return mvarSlowIO
        End Get
        Set(ByVal value As Boolean)
            ' The native flag is set first and the cached value second, so the getter reflects the
            ' last value sent.
            SetSlowIO(hDriver, value)
            mvarSlowIO = value
        End Set
    End Property

    Public Function BurstFifoReadSpecial(ByRef Addr As UShort, ByRef buffer As UInt16()) As Integer
        Dim err As Integer
        Dim dlen As UInt32
        Dim got As Integer
        Dim tAddr As UShort

        ' Special only to read from ADC V2_fw or older.
        ' Special need to set slow=1 and to read EP 2 and ignore first 12 bytes. UGLY
        ' The special function internal add 6 to length - so length ignore last 6 as well and need to divide by 2 (byte to word).
        If (GetQST2USB(hDriver) And mvarSlowIO) Then
            ' If slow to USB set bit 14
            tAddr = Addr Or &H4000US
        Else
            tAddr = Addr
        End If

        ' dlen counts 16-bit elements and is a local variable, so the native call can write the
        ' returned length back into it.
        dlen = UBound(buffer) + 1
        imbusy = True
        gtimer.Reset()
        Dim myGCHandle As GCHandle
        myGCHandle = GCHandle.Alloc(buffer, GCHandleType.Pinned)
        ' The native error code is kept in err and returned unchanged.
        err = BurstUSBReadSpecial(hDriver, tAddr, dlen, myGCHandle.AddrOfPinnedObject)
        myGCHandle.Free()
        got = CInt(dlen)
        ' The buffer is cut to the returned length only when it is above 12; for example, a
        ' 100-element buffer with 40 returned becomes 40 elements, while 12 or less leaves it at
        ' its original size.
        If got > 12 Then
            ReDim Preserve buffer(got - 1)
        End If


        imbusy = False
        Return err
    End Function

End Class
