''' <summary>
''' Manages one USB-attached chassis and the modules in its slots, including a simulated setup.
''' Initialize drops any earlier modules and creates a new clsRootCOM. For a real unit it finds the
''' target board with ScanFor2010, turns power on, and checks the bus with InitializeBus. It then
''' fills HdwModules by reading each slot's EEPROM board ID with DiscoverDevice and matching that ID
''' against the prototypes from InitSupportedDeviceList. Every module is then handed the full list
''' through PeersReady. Events from objRoot come back out as UpdateStatus and UpdateProgress, or
''' update Channels, and GetControlMenu turns an argument string into the form for one module.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class cls2010


    Public Const simulationSN As String = "SIMULATION"
    Private Const ErrModID As String = "clsQST: "

    ''' <summary>
    ''' Measurement channels that objRoot announces; objRoot_AnnounceMeasureChannel adds and removes
    ''' them and never adds the same channel twice.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Channels As New List(Of iMeasChannel)

    Event UpdateStatus(ByVal laststatus As String)
    Event UpdateProgress(ByVal prg As Single)


    ''' <summary>
    ''' Modules in the order they were added, whether discovered or simulated; GetControlMenu
    ''' indexes this list by position, not by a module's SlotNumber.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public HdwModules As New List(Of clsUnknownDevice)
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public ReadOnly Property Devices As Quasi97.clsCollection
        Get
            ' Builds a new COM collection on every read because the underlying list is hidden from
            ' COM, so adding to or removing from the result leaves HdwModules unchanged.
            Dim temp As New Quasi97.clsCollection
            For idx As Integer = 0 To HdwModules.Count - 1
                temp.Add(HdwModules(idx))
            Next
            Return temp
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive its announcements; Initialize
    ''' replaces it, and handlers follow the new instance.
    ''' </summary>
    Public WithEvents objRoot As clsRootCOM

    Sub New(ByVal prodID As UInt32, ByVal addr1 As UInt32, ByVal addr2 As UInt32, ByVal eepType As Integer, _
            ByVal eepAddr As UInt32, ByVal eepAddrWidth As UInt32)
        ' Field initializers run before this body, so the defaults below only matter if a
        ' constructor that skips these assignments is used.
        mvarPID = prodID
        mvarAddr1 = addr1
        mvarAddr2 = addr2
        mvareepType = eepType
        mvareepAddr = eepAddr
        mvareepAddrWidth = eepAddrWidth
    End Sub

    Private mvarChannel As Short
    ''' <summary>
    ''' Product ID passed to DetectAllBoards and objRoot.Initialize to choose which USB boards
    ''' count.
    ''' </summary>
    Private mvarPID As UInt32 = &H100F
    ''' <summary>
    ''' Both bus addresses go to VerifyBus in ScanFor2010 and InitializeBus.
    ''' </summary>
    Private mvarAddr1 As UInt16 = &HF002
    Private mvarAddr2 As UInt16 = &HF003


    ''' <summary>
    ''' These three EEPROM settings set how DiscoverDevice addresses each slot's ID EEPROM; the slot
    ''' number goes in as the sub-address.
    ''' </summary>
    Private mvareepType As EEPROM.EETYPE = EEPROM.EETYPE.EEI2C

    Private mvareepAddr As UInt16 = &H8000US
    Private mvareepAddrWidth As UInt16

    ''' <summary>
    ''' Bit masks in the CONT0 register; PWR_Drop Or PWR_ON gives &amp;HC000, the mask VerifyPower
    ''' reads.
    ''' </summary>
    Private Enum CONT0_ As UShort
        LED_R = 1  'LEDG LED area
        LED_G = 2  'LEDR LED area
        LED1 = 4    'Indicates a receive error
        LED2 = 8    'EEPROM Is Busy
        LED3 = 16   'Power Good
        BUFF_CSn = &H100&
        GPIO_OEn = &H200&
        GPIO916_DIR = &H400&
        MSTR_SLV = &H800&
        PWR_Drop = &H4000& 'This should always read back as a '0' and only write as a '1'
        PWR_ON = &H8000&
    End Enum

    ''' <summary>
    ''' Register addresses handed to objRoot.GetRegB and SetRegB.
    ''' </summary>
    Private Enum DEFUSB As UShort
        FIRMWARE = &HF001US
        STAT2xMB16 = &HF004US
        CONT0 = &HF005US
    End Enum

    ''' <summary>
    ''' Fields of the STAT2xMB16 status register; InitializeBus tests only bit 0 of the CNFG field.
    ''' </summary>
    Private Enum STAT2xMB16_ As UShort
        CNFG = &HF
        MSTR_SLV = &H10
        BUFF_DIR = &H20&
        BUFF_CSn = &H40&
        GPIO_OEn = &H80&
        GPIO815_DRI = &H100&
        POWERBIT = &H1000&
    End Enum

    Public Sub ShowControlMenu(ByVal Arg As String)
        Try
            Dim frm As System.Windows.Forms.Form = GetControlMenu(Arg)
            ' A Nothing form, from an empty or unknown argument or from an error GetControlMenu
            ' caught, just means nothing is shown.
            If frm Is Nothing Then
                Exit Sub
            End If
            gShowForm(frm)
            frm.Activate()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "ShowControlMenu")
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing on any failure: a non-numeric slot, a missing second field, or a slot past
    ''' the end of HdwModules all raise, are reported, and leave frm empty.
    ''' </summary>
    Friend Function GetControlMenu(ByVal arg As String) As System.Windows.Forms.Form
        Dim slot As Short
        Dim dev As clsUnknownDevice
        Dim args() As String
        Dim frm As System.Windows.Forms.Form = Nothing
        Try
            If arg <> "" Then
                args = arg.Split(","c)
                ' "q" opens the whole-chassis form; anything else must be "slotIndex,menuType",
                ' for example "2,0" opens the diagnostic form for HdwModules(2).
                If args(0) = "q" Then
                    frm = New frmQST2010
                    CType(frm, frmQST2010).OwnerQST = Me
                Else
                    slot = Short.Parse(args(0))
                    Dim menuType As Short = Short.Parse(args(1))
                    dev = HdwModules(slot)
                    ' Menu type 0 picks a diagnostic form by device class. TypeOf also matches
                    ' derived classes, so the first branch a module's class passes decides the
                    ' form, and the order of this chain matters.
                    If menuType = 0 Then
                        If TypeOf dev Is clsBackPlane Then
                            frm = New frmBackplane
                        ElseIf TypeOf dev Is clsDigitizer2010 Then
                            frm = New frmDigitizer
                        ElseIf TypeOf dev Is clsIntrfBoard Then
                            frm = New frmIntrf
                        ElseIf TypeOf dev Is clsRIA Then
                            frm = New frmRIADiag
                        ElseIf TypeOf dev Is clsSpectrum Then
                            frm = New frmSpectrum
                        ElseIf TypeOf dev Is cls2xMB16 Then
                            frm = New frm2xMB16
                        ElseIf TypeOf dev Is clsSequencer Then
                            frm = New frmPGen
                        ElseIf TypeOf dev Is clsSynthDT Then
                            frm = New frmSeq4xWD
                        ElseIf TypeOf dev Is clsQMSFiber Then
                            frm = New frmQMSFiber
                        ElseIf TypeOf dev Is clsHSD500 Then
                            frm = New frmHSD500
                        ElseIf TypeOf dev Is clsQSTG5 Then
                            frm = New frmQSTG5
                        ElseIf TypeOf dev Is clsUnivInterf Then
                            frm = New frmUI
                        ElseIf TypeOf dev Is cls2xBarG3 Then
                            frm = New frm2xBar
                        ElseIf TypeOf dev Is x12_2xMux Then
                            frm = New frm2xMux
                        ElseIf TypeOf dev Is clsWrapPulser Then
                            ' The wrapper classes hand their Hardware object to the form, not the
                            ' wrapper itself.
                            frm = New frmWrapPulser With {.DeviceObj = CType(dev, clsWrapPulser).Hardware}
                        ElseIf TypeOf dev Is clsWrapPulser3 Then
                            frm = New frmWrapPulser3 With {.DeviceObj = CType(dev, clsWrapPulser3).Hardware}
                        ElseIf TypeOf dev Is clsWrapQPX Then
                            frm = New frmWrapQPX With {.DeviceObj = CType(dev, clsWrapQPX).Hardware}
                        ElseIf TypeOf dev Is clsWrapQPX2 Then
                            frm = New frmWrapQPX2 With {.DeviceObj = CType(dev, clsWrapQPX2).Hardware}
                        ElseIf TypeOf dev Is clsWrap6xQMS Then
                            frm = New frmWrap6xQMS With {.curHDW = CType(dev, clsWrap6xQMS).Hardware}
                        End If
                    ElseIf TypeOf dev Is clsRIA Then
                        frm = New frmRIAGUI
                    ElseIf TypeOf dev Is clsSpectrum Then
                        frm = New frmSpectrumGUI
                    End If
                    If frm IsNot Nothing Then
                        ' Each form created here must inherit frmMain.subForm, or this cast throws
                        ' and is reported by the handler below.
                        CType(frm, frmMain.subForm).Dev = dev
                    End If
                End If
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "GetControlMenu")
        End Try
        Return frm
    End Function

    Private _Present As Boolean
    Public Property Present() As Boolean
        Get
            Return _Present
        End Get
        Set(ByVal value As Boolean)
            _Present = value
        End Set
    End Property

    Public ReadOnly Property SerialNumber As String
        Get
            Return objRoot.TAG
        End Get
    End Property

    '  This routine assumes that the system should already be connected and it should
    '  check all possible options to make sure the system has been identified.
    '  The method of operation is to start with the HdwModules having already been
    '  set and made available for proper servicing.  Clear the system out for
    '  operation if necessary.
    Sub Initialize(ByRef targetSN As String)
        ' Present stays False until a real unit is found and passes its checks; the simulated
        ' branch leaves it False.
        Present = False

        '  Cleanup any old stuff
        For Each mdev As clsUnknownDevice In HdwModules
            ' Detaches every old module from its peers before the list is cleared, the same order
            ' Terminate uses.
            mdev.PeersReady(Nothing, True)
        Next
        HdwModules.Clear()

        objRoot = New clsRootCOM


        If targetSN <> simulationSN Then

            '  We have to be specific about which Target.  Start with that...
            '  Loop here if the targeted device cannot be located
            Dim result As Integer
            Do
                ' Repeats the scan only while the user's answer equals Retry; any other answer
                ' ends the loop with Present False.
                Present = ScanFor2010(targetSN)
                If Present = False Then
                    result = gUserMsgBox("Could not locate OBSARIA " & targetSN & ". Please check connection.", _
                        MsgBoxStyle.SystemModal + MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo, "EvteRen")
                End If
            Loop Until Present Or Not (result = MsgBoxResult.Retry)

            ' Power, bus and module discovery run only if objRoot reports the board present after
            ' the scan.
            If objRoot.Present Then
                ' Sets the PWR_ON bit of CONT0 before the bus is checked.
                objRoot.SetRegB(DEFUSB.CONT0, CONT0_.PWR_ON, CONT0_.PWR_ON)
                ' Discovery runs even when the bus check fails, so Present can be False while
                ' modules were still found.
                Present = InitializeBus

                '  Now its time to discover all HdwModules.
                DiscoverHdwModules(Nothing)

            End If

            Dim ppdev As clsBackPlane
            ' Only the first backplane found counts; if it is not present, the whole system is
            ' marked not present. With no backplane, Present is left as it was.
            For devidx As Integer = 0 To HdwModules.Count - 1
                If TypeOf HdwModules(devidx) Is clsBackPlane Then
                    ppdev = HdwModules(devidx)
                    Present = Present And ppdev.Present
                    Exit For
                End If
            Next
        Else  'Everybody is simulated

            ' Builds a fixed tree with no hardware access: backplane in slot 7, sequencer and
            ' HSD500 at the root, and a QSTG5 carrying a universal interface that carries a
            ' 2xBarG3.
            objRoot.TAG = simulationSN
            Present = False

            Dim ppdev As New clsBackPlane
            With ppdev
                .SlotNumber = 7
            End With
            HdwModules.Add(ppdev)
            ppdev.Initialize(objRoot, 7)

            Dim seqbrd As New clsSequencer With {.SlotNumber = 0}
            seqbrd.Initialize(objRoot, 0)
            HdwModules.Add(seqbrd)

            ' Unlike its siblings, the HSD500 gets a parent but no Initialize call.
            Dim hsdbrd As New clsHSD500 With {.SlotNumber = 1, .ParentDev = ppdev}
            HdwModules.Add(hsdbrd)

            '  Add the QST_G5 interface board
            Dim istrPlane As New clsQSTG5() With {.SlotNumber = 1}
            istrPlane.Initialize(objRoot, 1)
            HdwModules.Add(istrPlane)

            '  Add the UI to the QST_G5 interface board
            Dim uiface As New clsUnivInterf() With {.SlotNumber = 0, .ParentDev = istrPlane}
            ' Child modules are initialized against their parent device rather than objRoot, which
            ' places them under that parent.
            uiface.Initialize(istrPlane, 0)
            HdwModules.Add(uiface)

            '  Add a 2xBarG3 to the UI
            Dim BarG3 As New cls2xBarG3 With {.SlotNumber = 0, .ParentDev = uiface}
            BarG3.Initialize(uiface, 0)
            HdwModules.Add(BarG3)


        End If

        For Each mdev As clsUnknownDevice In HdwModules
            ' Runs last on both paths so every module sees the complete list of its peers.
            mdev.PeersReady(HdwModules, False)
        Next

    End Sub

    Friend Function ScanFor2010(ByVal targetSN As String, Optional ByRef All2010s As List(Of String) = Nothing) As Boolean
        Dim qst2010 As String = Nothing
        Dim usbstr() As String = Nothing
        Dim usbbrds As UInt16
        Dim idx As Integer = Nothing
        Dim result As Boolean = False

        ' DetectAllBoards fills usbstr from index 1 on; an upper bound of 0 therefore means no
        ' board with mvarPID was found.
        ReDim usbstr(1)
        objRoot.DetectAllBoards(usbstr, mvarPID)
        If UBound(usbstr) = 0 Then
            RaiseEvent UpdateStatus("No compatible USB HdwModules were found")
            Return False
        End If

        ' Returns True whenever some board exists, even if targetSN matched none of them; the
        ' caller only sees a failure when no board is detected.
        If targetSN <> "" Then
            ' Locate the target SN of the 2010. A target that names no board found (the option
            ' passes "-" when no board was chosen) takes the first board, as an empty name does.
            For idx = 1 To UBound(usbstr)
                If usbstr(idx) = targetSN Then qst2010 = targetSN
            Next
            objRoot.Initialize(If(qst2010, ""), mvarPID)
            Return True
        ElseIf UBound(usbstr) > 0 Then
            ' With no target, the first detected board is opened and its bus is checked; the
            ' VerifyBus result is not used.
            objRoot.Initialize(usbstr(1), mvarPID)
            objRoot.VerifyBus(mvarAddr1, mvarAddr2, "")
            Return True
        End If

    End Function

    '  Discover ALL of the HdwModules in the system
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub DiscoverHdwModules(ByRef devs As List(Of clsUnknownDevice))
        Dim idx As Integer
        Dim jdx As Integer
        Dim devicename As String
        Dim SupportedDevices As New List(Of clsUnknownDevice)
        ' Probes slots 0 through 7, one EEPROM read per slot.
        Dim maxdevices As Integer = 8

        Try
            InitSupportedDeviceList(SupportedDevices)
            ' Resets the timer so a status message goes out at most about every 3 seconds during a
            ' slow scan, not once per slot.
            GTimer.Reset()

            For idx = 0 To maxdevices - 1
                devicename = DiscoverDevice(idx)
                If GTimer.ElapsedTimems > 3000 Then
                    RaiseEvent UpdateStatus("Checking available hardware...")
                    GTimer.Reset()
                End If
                For jdx = 0 To SupportedDevices.Count - 1
                    ' The first prototype whose isMyType accepts the name wins, and Exit For stops
                    ' the search, so list order decides which class claims an ID.
                    If SupportedDevices(jdx).isMyType(devicename) Then
                        ' Creates a new instance of the matching prototype's runtime type; the
                        ' prototypes themselves are never initialized or added.
                        Dim tmpdev As clsUnknownDevice = Activator.CreateInstance(SupportedDevices(jdx).GetType)
                        tmpdev.Initialize(objRoot, CShort(idx))
                        HdwModules.Add(tmpdev)
                        '  Discover any devices connected to the new device
                        tmpdev.DiscoverDevices(HdwModules)
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            ' An exception in one slot ends the scan; modules already added stay in HdwModules.
            ExceptionHandler(ex, ErrModID, "DiscoverHdwModules")
        End Try

    End Sub

    ''' <summary>
    ''' Returns 1 when power is on and CONT0 shows no issue, 0 when the user had to be asked or the
    ''' readback is wrong; it skips all checks and returns 1 when Present is False.
    ''' </summary>
    Function VerifyPower(Optional ByVal quietoption As Boolean = False) As Short
        Dim result As MsgBoxResult = MsgBoxResult.Retry
        Dim issuespresent As Boolean
        '  Make sure the power is on.
        If Present Then
            While ((objRoot.GetRegB(DEFUSB.CONT0, CONT0_.PWR_ON) = 0) And (result = MsgBoxResult.Retry))
                If quietoption Then
                    ' In quiet mode the first off reading counts as Abort, so Present becomes
                    ' False without a prompt.
                    result = MsgBoxResult.Abort
                Else
                    result = gUserMsgBox("Turn on the power to OBSARIA " & objRoot.TAG & " to continue.", MsgBoxStyle.AbortRetryIgnore, "EvteRen")
                End If
                issuespresent = True
            End While
            ' Abort or Ignore at the prompt marks the system not present; Retry reads the power
            ' bit again.
            If Not result = MsgBoxResult.Retry Then
                Present = False
            End If

            ' Under mask &HC000, PWR_ON must read back set and PWR_Drop clear, otherwise an issue is reported.
            If objRoot.GetRegB(DEFUSB.CONT0, CONT0_.PWR_Drop Or CONT0_.PWR_ON) <> CONT0_.PWR_ON Then
                issuespresent = True
            End If
        End If

        Return IIf(issuespresent, 0, 1)
    End Function

    Function InitializeBus() As Boolean
        Dim test As Boolean
        If Present Then
            ' Writes a 1 to PWR_Drop, which the CONT0 enum says is write-only as a 1 and reads
            ' back 0.
            objRoot.SetRegB(DEFUSB.CONT0, CONT0_.PWR_Drop, CONT0_.PWR_Drop)
            test = objRoot.VerifyBus(mvarAddr1, mvarAddr2, "")
            If Not test Then
                ' A failed bus check gets one retry after a one-second wait that keeps the UI
                ' responsive.
                GTimer.WaitDoEvents(1000)
                test = objRoot.VerifyBus(mvarAddr1, mvarAddr2, "")
            End If

            If test Then
                objRoot.UpdateUserStatus("Verify Bus Test - OK")
            Else
                objRoot.UpdateUserStatus("Verify Bus Test - Fail")
            End If
        End If

        ' Reads the jumper bit even when Present is False; test is then False and is returned as
        ' such.
        If (objRoot.GetRegB(DEFUSB.STAT2xMB16, STAT2xMB16_.CNFG) And 1) <> 0 Then
            gUserMsgBox("Please remove the local gclk40 jumper", MsgBoxStyle.OkOnly, "EvteRen")
        End If
        Return test
    End Function

    ''' <summary>
    ''' Detaches all modules from their peers before any is shut down, so no module shuts down while
    ''' a peer can still reach it; the list is then emptied.
    ''' </summary>
    Public Sub Terminate()

        'Deatach the from the ubs layers
        For Each mdev As clsUnknownDevice In HdwModules
            mdev.PeersReady(Nothing, True)
        Next
        For idx = 0 To HdwModules.Count - 1
            HdwModules(idx).ShutDownDevice()
        Next
        HdwModules.Clear()
    End Sub

    Private Sub objRoot_AnnounceMeasureChannel(ByRef MeasCh As iMeasChannel, ByVal ChState As iMeasChannel.ChannelStates) Handles objRoot.AnnounceMeasureChannel

        Select Case ChState
            Case iMeasChannel.ChannelStates.doRegister
                If Not Channels.Contains(MeasCh) Then
                    Channels.Add(MeasCh)
                End If
            Case iMeasChannel.ChannelStates.doUnregister
                If Channels.Contains(MeasCh) Then
                    Channels.Remove(MeasCh)
                End If
            ' Any state other than register or unregister only shows a prompt; Channels is left
            ' unchanged.
            Case Else
                gUserMsgBox(MeasCh.ChannelTag & " Needs attention", MsgBoxStyle.OkOnly, "EvteRen")
        End Select
    End Sub

    Private Sub Root_PopHDWMessage(ByVal strVal As String) Handles objRoot.PopHDWMessage
        RaiseEvent UpdateStatus(strVal)
    End Sub
    ''' <summary>
    ''' Shares its name with the handler above; the two differ only by parameter type, one
    ''' forwarding text and one forwarding progress.
    ''' </summary>
    Private Sub Root_PopHDWMessage(ByVal prVal As Single) Handles objRoot.PopHDWProgress
        RaiseEvent UpdateProgress(prVal)
    End Sub


#Region "Slot Designations"

    ' Config slot number
    Public Overridable Function DiscoverDevice(ByRef slotNum As Short) As String
        ' Builds a two-field EEPROM layout, board ID then CRC, reads it from the slot's
        ' sub-address, and returns field 0, the board ID string that DiscoverHdwModules matches
        ' against the prototypes.
        Dim v0 As New EEPROM
        '  Note that we can read 64 bytes from the part, no matter how it's configured.
        '  (Else InitDevice will fail!)
        With v0
            .objIF = objRoot
            .AddressType = mvareepType
            .CRCField = 1
            .Address = mvareepAddr
            .SubAddress = slotNum
            .AddrWidth = mvareepAddrWidth
            ' The ID text is also the default value of the Board ID field.
            .ID = "Slot #" & slotNum
            .Initialized = EEPROM.EEINIT.none
            .AddItem("Board ID", .ID)
            .AddItem("CRC", "0")
        End With

        v0.EEReceive()
        DiscoverDevice = v0.EEGetReadField(0)

    End Function
#End Region

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub InitSupportedDeviceList(ByRef devcol As List(Of clsUnknownDevice))
        ' Empties the passed list first, so calling it again does not duplicate prototypes.
        devcol.Clear()
        devcol.Add(New clsWrapPulser)
        devcol.Add(New clsWrapQPX2)
        devcol.Add(New clsWrapPulser3)
        devcol.Add(New clsWrap6xQMS)
        devcol.Add(New cls2xMB16)
        devcol.Add(New clsDigitizer2010)
        devcol.Add(New clsIntrfBoard)
        devcol.Add(New clsBackPlane)
        devcol.Add(New clsSequencer)
        devcol.Add(New clsQSTG5)
        devcol.Add(New x12_2xMux)

        '  KEEP THIS LAST!!  It is the generic which will
        '  hopefully keep it from being descructive!
        devcol.Add(New clsUnknownDevice)
    End Sub

End Class
