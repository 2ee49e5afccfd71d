' Drives a six-outlet multiplexer that connects one tester interface to six front-end boards,
' either 2xBar G3 boards or HSA buffer boards, depending on a configuration field in the mux's own
' EEPROM. Initialize reads the mux and probe-card EEPROMs, picks the configuration and builds one
' board object per outlet. SelectBoard then switches the outlet register and swaps the
' BarG3/TConfig or HSABuffBrd references, and SelectHead maps a global head number onto a board
' and a local head. Mux registers are reached through a serial bit stream on hardware port &HA0,
' and RegImage caches every written value so SetRegBits can change bits without reading back.
' Initialize (and PreConfigure for the protocol) must run before PowerOn, SelectHead or ReadBias,
' because these index the per-outlet arrays it fills.
Imports ISI.Quasi.Interfaces
Imports System.ComponentModel

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class clsMux6x
    ''' <summary>
    ''' EEPROM image of the mux board; its row order must match MXEEFLD because fields are read back
    ''' by that enum's value. InitEEPROM replaces the instance.
    ''' </summary>
    Public MuxEEPROM As New EEFrEnd
    ''' <summary>
    ''' EEPROM image of the probe card; its row order must match MXPCard.
    ''' </summary>
    Private ProbeCardEEPROM As New EEFrEnd
    Const ErrModID As String = "clsMux6x: "
    ''' <summary>
    ''' One 2xBar G3 object per outlet. The array holds a single slot until Initialize/Init2xBar
    ''' grow it to six, and slot 0 is always the BarG3 object that existed before the mux was found.
    ''' </summary>
    Private MuxedBarG3() As cls2xBarG3
    ''' <summary>
    ''' One HSA buffer board per outlet; it has six slots only after InitHSA and is cut back to one
    ''' by Init2xBar.
    ''' </summary>
    Private MuxedHSA() As clsHSABuffBoard
    ''' <summary>
    ''' Chosen in PreConfigure from the firmware register. True sends a port-select block before
    ''' each register frame, False sends a page-select block built from address bits 4-7.
    ''' </summary>
    Public NewProtocol As Boolean
    ''' <summary>
    ''' Under the old protocol this adds 51 idle words after the page-select block. Initialize turns
    ''' it off for board revisions after D.
    ''' </summary>
    Private SerialEnableDelay As Boolean
    Private Config As eTConfig
    ''' <summary>
    ''' Bits of the &amp;HA0 port image that are raised around each register frame and lowered after
    ''' it; recomputed in PreConfigure once the protocol is known.
    ''' </summary>
    Private ConfigSelectMask As Short
    Const PBCardIDString As String = "6xPBCard"
    Const bartconfigString As String = "2XBAR"
    Public Present As Boolean
    ''' <summary>
    ''' Shared 8-bit frame header. Bit 0 is the read flag (1 read, 0 write), bits 1-4 are fixed by
    ''' the constructor, and bits 5-7 carry the low three address bits. Every sender rewrites bits 0
    ''' and 5-7 before use, because SerialAddPageSelBlock leaves them set to 1.
    ''' </summary>
    Dim preamble(7) As Short
    Private Const MYSERIALPORT As Short = 1
    ' ReadBias channel index that addresses both read channels.
    Private Const chRB As Short = 2
    ''' <summary>
    ''' hdSelect columns: the head's enable, its channel and its dual-channel flag.
    ''' </summary>
    Private Enum HeadSelection As Short
        column = Options.HDSelEnum.hdenablenew
        headA = Options.HDSelEnum.HDChanNum
        headB = Options.HDSelEnum.HDDualChanCapable
    End Enum
    ''' <summary>
    ''' Subscribed in PowerOn. The handler forwards a changed system parameter to its reset action
    ''' only if the name is in mySysParamList and read bias is currently on; any other name is
    ''' ignored.
    ''' </summary>
    Private Sub PropertyChangedhandler(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        If mySysParamList.ContainsKey(e.PropertyName) And Quasi.ReadBias Then
            mySysParamList(e.PropertyName).Invoke(SysParams)
        End If
    End Sub
    ''' <summary>
    ''' Board object for an outlet; a negative index (the default) means the currently selected
    ''' board. An index past the array's upper bound throws.
    ''' </summary>
    Public Property CurINTRF(Optional ByVal brdidx As Short = -1) As cls2xBarG3
        Get
            If brdidx < 0 Then brdidx = MuxedBRDNum
            Return MuxedBarG3(brdidx)
        End Get
        Set(ByVal value As cls2xBarG3)
            If brdidx < 0 Then brdidx = MuxedBRDNum
            MuxedBarG3(brdidx) = value
        End Set
    End Property
    ''' <summary>
    ''' Field positions in the mux EEPROM, in the same order as the AddItem calls. ACGain1 + i gives
    ''' the gain field for outlet i, so outlets 0..5 read ACGain1..ACGAIN6.
    ''' </summary>
    Private Enum MXEEFLD As Short
        BRDID = 0
        brdRev
        BRDSN
        CRC
        ACGain1
        ACGAIN2
        ACGAIN3
        ACGAIN4
        ACGAIN5
        ACGAIN6
        ChansPerBoard
        testerconf
    End Enum
    ''' <summary>
    ''' Field positions in the probe-card EEPROM, in AddItem order.
    ''' </summary>
    Private Enum MXPCard As Short
        BRDID = 0
        CRC
        BRDSN
        BankSize
        MapHd0
    End Enum
    ''' <summary>
    ''' Builds fresh mux and probe-card EEPROM images, removes any earlier images with the same iD
    ''' from the hardware's EEPROM list, and registers the new pair. Calling it again therefore
    ''' never leaves duplicates.
    ''' </summary>
    Public Sub InitEEPROM()
        Dim i As Short, curoffset As Short
        Try
            MuxEEPROM = New EEFrEnd
            With MuxEEPROM
                .EEImg.Table.Rows.Clear()
                .iD = "6xMUX for 2xBar G3"
                .Address = 2
                .AddressType = EEFrEnd.EETYPE.eeextctl
                .MuxID = 7
                ' Index 3 is the CRC row, the same as MXEEFLD.CRC.
                .CRCField = 3
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange({MXEEFLD.brdRev, MXEEFLD.BRDSN})

                .AddItem("Board ID", "6xMUX")
                .AddItem("PCB Rev.", "A-A")
                .AddItem("Board SN.", "0")
                .AddItem("CRC", "0")
                .AddItem("AC Gain 1", "1")
                .AddItem("AC Gain 2", "1")
                .AddItem("AC Gain 3", "1")
                .AddItem("AC Gain 4", "1")
                .AddItem("AC Gain 5", "1")
                .AddItem("AC Gain 6", "1")
                .AddItem("Channels per Board", "2")
                .AddItem("Configuration", bartconfigString)
            End With

            ProbeCardEEPROM = New EEFrEnd
            With ProbeCardEEPROM
                .EEImg.Table.Rows.Clear()
                .MuxID = 8
                .iD = "6xMUX Probe Card"
                .Address = 2
                .AddressType = EEFrEnd.EETYPE.eeextctl
                .CRCField = MXPCard.CRC
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange({MXPCard.BRDSN})
                .AddItem("Board ID", PBCardIDString)
                .AddItem("CRC", "0")
                .AddItem("Serial Number", "0")
                .AddItem("Bank Size", "6")
                .AddItem("Map Hd 0", "0")
            End With

            ' Each removal shifts later entries down, so i - curoffset always points at the next
            ' unvisited entry. With three entries where 0 and 1 match: i=0 removes index 0 (offset
            ' 1), i=1 removes index 0 again (offset 2), and i=2 checks index 0, which is the
            ' original third entry. The loop bound is fixed at the original count, so the index
            ' never passes the end of the shrinking list.
            For i = 0 To CurHdw.EEPROMList.Count - 1
                If CurHdw.EEPROMList(i - curoffset).iD = MuxEEPROM.iD _
                Or CurHdw.EEPROMList(i - curoffset).iD = ProbeCardEEPROM.iD Then
                    CurHdw.EEPROMList.RemoveAt(i - curoffset)
                    curoffset += 1
                End If
            Next i
            CurHdw.AddEE(MuxEEPROM)
            CurHdw.AddEE(ProbeCardEEPROM)
        Catch ex As Exception
            ExceptionHandler("InitEEPROM", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Zeroes both biases, powers down the preamp, then visits each of the six outlets exactly
    ''' once, starting at the selected one, powering and reprogramming every present board with read
    ''' bias off. The loop leaves SelectBoard on the last present outlet it visited.
    ''' </summary>
    Private Sub ResetSystemParameters(Optional onStart As Boolean = False)
        Dim mywatch As New CStopWatchMM()
        Dim curBoard As Short

        Dim init As Boolean
        Dim tmpinit As Boolean
        mywatch.Reset()

        CurHdw.SetBias(0, 0)
        CurHdw.SetBias(1, 0)
        TConfig.PreampIC.PowerDown()
        init = True
        Dim endBoard As Short
        endBoard = SelectBoard
        ' The range covers six consecutive values, and Mod 6 wraps them. Starting at outlet 2, the
        ' visit order is 2, 3, 4, 5, 0, 1.
        For curBoard = SelectBoard To endBoard + 5
            If BoardPresent(curBoard Mod 6) Then
                SelectBoard = curBoard Mod 6
                If init Then
                    ' The first present board gets the mux power-monitor bit and a full register
                    ' reprogram, and tmpinit is set once it is powered. Later boards only have
                    ' SettingsProgrammed raised around PowerOn2.
                    If (Not tmpinit) Then
                        ' This SetRegBits writes the mux's own BiasPulseConfig register;
                        ' BarG3.SetRegBits below writes the selected board's register.
                        SetRegBits(Regs.BiasPulseConfig, RegBits.bpc_powerMon, RegBits.bpc_powerMon)
                        BarG3.ReprogramRegisters = True
                    Else
                        BarG3.SettingsProgrammed() = True
                    End If
                End If
                BarG3.PowerOn2(False)
                If onStart Then
                    BarG3.SetRegBits(Regs.BiasPulseConfig,
                                       RegBits.bpc_powerMon, RegBits.bpc_powerMon)
                End If

                ' chRb is chRB, since identifiers are case-insensitive; channel index 2 switches
                ' off both read channels.
                BarG3.ReadBias(chRb) = False

                If init Then
                    BarG3.ReprogramRegisters = False
                    BarG3.SettingsProgrammed() = False
                    If Not tmpinit Then
                        SetRegBits(Regs.BiasPulseConfig, RegBits.bpc_powerMon, 0)
                        tmpinit = True
                    End If
                End If
            End If
        Next
        Quasi.CurrentHead = Quasi.CurrentHead
    End Sub
    ''' <summary>
    ''' Splits a global head number into outlet = vData \ heads-per-board and local head = vData Mod
    ''' heads-per-board. In HSA mode the head number is first shifted up by one bank. For example,
    ''' with bank size 6, head 4 becomes 10, giving outlet 1 and local head 4. In 2xBar mode with 2
    ''' channels per board, head 5 gives outlet 2 and local head 1. A zero bank or channel count
    ''' makes the integer division throw.
    ''' </summary>
    Public Sub SelectHead(ByVal vData As Short)
        Dim max As Short
        Dim maxSW As Short

        If Config = eTConfig.CONFIGHSA Then
            max = ProbeCardEEPROM.EEGetField(MXPCard.BankSize)
            maxSW = ProbeCardEEPROM.EEGetField(MXPCard.BankSize)
            vData += maxSW
        Else
            max = ChannelsPerBoard
        End If
        ' When the head lives on another outlet, the old board is quietened first (preamp down or
        ' read bias off) before the outlet is switched.
        If vData \ max <> MuxedBRDNum Then
            If Config = eTConfig.CONFIGHSA Then
                TConfig.PreampIC?.PowerDown()
            Else
                BarG3.ReadBiasNew(chRB) = Nothing
            End If

            SelectBoard = vData \ max

            If Config = eTConfig.CONFIGHSA Then
                Dim init As Boolean
                HSAUtils.ABHVOffset = 0
                HSABuffBrd.PreampIC.RaisePreampEvent("Default ABHV Offset")
                HSABuffBrd.PreampIC.PowerUp()
                ChanMan.WRSrc.Level(2) = SysParams.DefaultWriteCurrent
                ''start with the first head
                HSABuffBrd.PreampIC.HeadSelect = vData Mod max
                ' Scans head indices downward from MuxedBRDNum*bank - bank. At each enabled head
                ' it sets the bias slightly above the preamp minimum and runs the ABHV offset
                ' calculation. It stops when a calculation succeeds or when the decremented index
                ' reaches a multiple of the bank size. With bank 6 on outlet 2, it checks indices
                ' 6, 5, 4, 3, 2, 1, which are local heads 0, 5, 4, 3, 2, 1.
                Dim i As Short
                i = (MuxedBRDNum * max) - maxSW
                While i >= 0
                    If OptParams.hdSelect(i, HeadSelection.column) = True Then
                        CurHdw.SetBias(CurHdw.MRChannel, HSABuffBrd.PreampIC.ReadBiasMin + 0.000099999997473788)
                        HSABuffBrd.PreampIC.HeadSelect = i Mod max
                        init = HSAUtils.CalcABHVOffset2
                    End If
                    i -= 1
                    If init Or i Mod max = 0 Then Exit While
                End While
                ' Whatever head the scan stopped on, the requested head is selected again. Channel
                ' 2 bias is then copied from channel 1.
                HSABuffBrd.PreampIC.HeadSelect = vData Mod max
                CurHdw.SetBias(0, SysParams.DefaultReadBiasCh1)
                CurHdw.SetBias(1, CurHdw.GetReadBias(0))
            Else
                ' A True result from PowerMonitor for the new outlet is treated as missing power,
                ' and the test is aborted.
                If BarG3.PowerMonitor(SelectBoard) Then
                    gUserMsgBox(String.Format("Could not detect power on {0} G3", bartconfigString), MsgBoxStyle.Information, "Quasi 97")
                    Quasi.AbortTest = True
                End If
                BarG3.HeadSelect(vData Mod max, False)
                BarG3.ReadBiasNew(chRB) = True
            End If
        Else
            ''same board
            If Config = eTConfig.CONFIGHSA Then
                HSABuffBrd.PreampIC.HeadSelect = vData Mod max
            Else
                BarG3.HeadSelect(vData, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Write-only switch for read bias across the whole mux. In 2xBar mode, True powers the outlets
    ''' and reapplies gains and biases, while False powers every present board off and drops outlet
    ''' power. In HSA mode it only clears the channel columns of hdSelect.
    ''' </summary>
    Public WriteOnly Property ReadBias() As Boolean
        Set(ByVal Value As Boolean)
            Dim idx As Short
            If Config = eTConfig.CONFIG2XBARG3 Then
                If Value Then
                    For idx = 0 To OptParams.hdSelect.Upperbound(1)
                        ' Fills the channel columns from the head index: headA is 1 for even
                        ' indices and 0 for odd ones, and headB is True when idx \ 2 is odd. So
                        ' idx 0..3 give (1,F), (0,F), (1,T), (0,T).
                        OptParams.hdSelect(idx, HeadSelection.headA) = ((idx + 1) Mod 2)
                        OptParams.hdSelect(idx, HeadSelection.headB) = ((idx \ 2) Mod 2) = 1
                    Next
                    Dim bias_was_already_on As Boolean
                    ' Uses the cached TestEnable value, not a hardware read. The 500 ms wait is
                    ' skipped only if all six outlet-enable bits were already set.
                    bias_was_already_on = (RegImage(&H5A) And &H3F) = &H3F
                    SetRegBits(Regs.TestEnable, RegBits.TestEnable_5S, RegBits.TestEnable_5S)
                    If Not bias_was_already_on Then
                        GTimer.Wait(500)
                    End If
                    ResetSystemParameters(True)

                    BarG3.ResistanceGainSelect() = SysParams.ResGain
                    BarG3.AmplitudeGainSelect() = SysParams.AmpGain
                    CurHdw.SetBias(0, SysParams.DefaultReadBiasCh1)
                    CurHdw.SetBias(1, SysParams.DefaultReadBiasCh2)
                Else
                    BarG3.ReadBias(chRB) = False
                    ' Loop bounds are evaluated once, so SelectBoard changing inside the loop does
                    ' not shift the range. Outlets are visited starting after the current one and
                    ' ending on it.
                    For i As Short = SelectBoard + 1 To SelectBoard + 6
                        If BoardPresent(i Mod 6) Then
                            SelectBoard = i Mod 6
                            BarG3.PowerOff()
                        End If
                    Next
                    SetRegBits(Regs.TestEnable, RegBits.TestEnable_5S, 0)
                End If
            ElseIf Config = eTConfig.CONFIGHSA Then
                For idx = 0 To OptParams.hdSelect.Upperbound(1)
                    OptParams.hdSelect(idx, HeadSelection.headA) = 0
                    OptParams.hdSelect(idx, HeadSelection.headB) = 0
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Presence is taken from the array for the active configuration, with idx wrapped by Mod 6.
    ''' The result is False until that array has exactly six slots, and False for an empty slot.
    ''' </summary>
    Public ReadOnly Property BoardPresent(ByVal idx As Short) As Boolean
        Get
            BoardPresent = False
            If Config = eTConfig.CONFIGHSA Then
                If UBound(MuxedHSA) <> (6 - 1) Then
                    BoardPresent = False
                Else
                    If MuxedHSA(idx Mod 6) IsNot Nothing Then BoardPresent = MuxedHSA(idx Mod 6).Present
                End If
            Else
                If UBound(MuxedBarG3) <> (6 - 1) Then
                    BoardPresent = False
                Else
                    If MuxedBarG3(idx Mod 6) IsNot Nothing Then BoardPresent = (MuxedBarG3(idx Mod 6).Present)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' In 2xBar mode the count comes from the mux EEPROM channel field; otherwise it is the
    ''' probe-card bank size. Short.Parse throws if the field is not numeric.
    ''' </summary>
    Public ReadOnly Property ChannelsPerBoard() As Short
        Get
            With MuxEEPROM
                If .EEGetField(MXEEFLD.testerconf) = bartconfigString Then
                    ChannelsPerBoard = Short.Parse(.EEGetField(MXEEFLD.ChansPerBoard))
                Else
                    ChannelsPerBoard = Short.Parse(ProbeCardEEPROM.EEGetField(MXPCard.BankSize))
                End If
            End With
        End Get
    End Property
    ''' <summary>
    ''' Six outlets times heads per board, minus the probe card's MapHd0 value outside 2xBar mode.
    ''' Bank 6 with MapHd0 "2" gives 36 - 2 = 34; 2xBar with 2 channels gives 12.
    ''' </summary>
    Public ReadOnly Property TotalHeads() As Integer
        Get
            TotalHeads = ChannelsPerBoard * 6
            With MuxEEPROM
                If .EEGetField(MXEEFLD.testerconf) <> bartconfigString Then
                    TotalHeads = TotalHeads - Integer.Parse(ProbeCardEEPROM.EEGetField(MXPCard.MapHd0))
                End If
            End With
        End Get
    End Property

    ''' <summary>
    ''' Switches the DUT interface to the mux for the duration (waiting 100 ms if it had to change)
    ''' and writes Value into the three outlet-select bits of MuxConfig. It then points the shared
    ''' board references at the new outlet and restores the previous interface. MuxedBRDNum keeps
    ''' the raw Value, while the array slot is Abs(Value) Mod 6.
    ''' </summary>
    Public Property SelectBoard() As Short
        Get
            Return MuxedBRDNum
        End Get
        Set(ByVal Value As Short)
            Try
                Dim brd As Integer
                Dim OldIntf As Short
                OldIntf = Dut.DutInterface
                If OldIntf <> clsDUT.DUTINTF6XMUX Then
                    Dut.DutInterface = clsDUT.DUTINTF6XMUX
                    GTimer.Wait(100)
                End If
                If Config <> eTConfig.CONFIGHSA Then
                    If Config = eTConfig.CONFIG2XBARG3 Then
                        ' Event handlers of the outgoing board are detached here and reattached on
                        ' the incoming one below, so only the selected board stays connected.
                        If BarG3 IsNot Nothing Then
                            BarG3.ConnectEventHandlers(False)
                        End If
                        BarG3.curpage = -1
                    End If
                End If
                ' SetRegBits masks Value with 7, so Value 3 selects outlet bits 011.
                SetRegBits(Regs.MuxConfig, RegBits.MuxConfig_IntfSEL, Value)

                If Config = eTConfig.CONFIGHSA Then
                    brd = Math.Abs(Value) Mod 6
                    If brd <= UBound(MuxedHSA) Then
                        If MuxedHSA(brd) IsNot Nothing Then HSABuffBrd = MuxedHSA(brd)
                        MuxedBRDNum = Value
                    End If
                ElseIf Config = eTConfig.CONFIG2XBARG3 Then
                    brd = Math.Abs(Value) Mod 6
                    If brd <= UBound(MuxedBarG3) Then
                        ' If the slot is still empty, BarG3 and TConfig keep their previous
                        ' objects. Init2xBar depends on this and assigns them itself.
                        If MuxedBarG3(brd) IsNot Nothing Then
                            BarG3 = MuxedBarG3(brd)
                            TConfig = BarG3
                        End If
                        BarG3.curpage = -1

                        MuxedBRDNum = Value
                        If BarG3 IsNot Nothing Then BarG3.ConnectEventHandlers(True)
                        BarG3.PreampIC.RaisePreampEvent("BoardSelect")
                    End If
                End If

                Dut.DutInterface = OldIntf
            Catch ex As Exception
                ExceptionHandler("SelectBoard", ex, ErrModID)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Bits 0-4 of the frame header are fixed at 0,0,0,0,1. Each listed system-parameter name is
    ''' mapped to the action PropertyChangedhandler runs for it. mySysParamList already exists here
    ''' because field initializers run before the constructor body. The arrays start with one slot,
    ''' and the EEPROM images are registered immediately.
    ''' </summary>
    Public Sub New()
        preamble(0) = 0
        preamble(1) = 0
        preamble(2) = 0
        preamble(3) = 0
        preamble(4) = 1
        mySysParamList.Add("AmpGain", AddressOf sysResetGain)
        mySysParamList.Add("ResGain", AddressOf sysResetGain)
        mySysParamList.Add("PreampChip", AddressOf sysResetPreampChip)
        mySysParamList.Add("ShieldVoltEnable", AddressOf sysResetELG)
        mySysParamList.Add("ShieldVolt", AddressOf sysResetELG)
        mySysParamList.Add("ShieldDefault", AddressOf sysResetELG)
        mySysParamList.Add("ShieldBiasOnInReadMode", AddressOf sysResetELG)
        mySysParamList.Add("ShieldBiasMode", AddressOf sysResetELG)
        mySysParamList.Add("MRClampDuringWrite", AddressOf sysResetRW)
        mySysParamList.Add("DefaultWriteCurrent", AddressOf sysResetRW)
        mySysParamList.Add("DefaultReadBiasCh2", AddressOf sysResetRW)
        mySysParamList.Add("DefaultReadBiasCh1", AddressOf sysResetRW)
        mySysParamList.Add("ClampVoltage", AddressOf sysResetRW)
        mySysParamList.Add("BiasOnInWriteMode", AddressOf sysResetRW)
        mySysParamList.Add("AuxClampV", AddressOf sysResetAux)
        mySysParamList.Add("AuxBiasOnInReadMode", AddressOf sysResetAux)
        mySysParamList.Add("AuxBiasMode", AddressOf sysResetAux)
        mySysParamList.Add("AuxBiasEnable", AddressOf sysResetAux)
        mySysParamList.Add("AuxBiasCurrent", AddressOf sysResetAux)
        ReDim Preserve MuxedBarG3(0)
        ReDim Preserve MuxedHSA(0)
        InitEEPROM()
    End Sub
    ''' <summary>
    ''' Each of these reset actions sets Quasi.ReadBias to True again while it is already on.
    ''' </summary>
    Private Sub sysResetAux(ByVal obj As clsSystem)
        If Quasi.ReadBias Then
            Quasi.ReadBias = True
        End If
    End Sub
    Private Sub sysResetRW(ByVal obj As clsSystem)
        If Quasi.ReadBias Then
            Quasi.ReadBias = True
        End If
    End Sub
    Private Sub sysResetELG(ByVal obj As clsSystem)
        If Quasi.ReadBias Then
            Quasi.ReadBias = True
        End If
    End Sub
    Private Sub sysResetPreampChip(ByVal obj As clsSystem)
        If Quasi.ReadBias Then
            Quasi.ReadBias = True
        End If
    End Sub
    Private mySysParamList As New Dictionary(Of String, Action(Of clsSystem))
    Private Sub sysResetGain(ByVal obj As clsSystem)
        If Quasi.ReadBias Then
            Quasi.ReadBias = True
        End If
    End Sub

    ''' <summary>
    ''' Only boards of revision F or later with the bias switch on are checked; otherwise the result
    ''' stays False. The latched power-good bit in StatReadback is tested first, and its message
    ''' shows the low six outlet bits. If that bit is fine, the firmware's latched-power bit is
    ''' checked. The revision test compares the first character of GetSchRev's result by character
    ''' code.
    ''' </summary>
    Public Function PowerFault() As Boolean
        Dim ret As Long
        With MuxEEPROM
            If Asc(GetSchRev(.EEGetField(MXEEFLD.brdRev))) >= Asc("F") And CurHdw.BiasSwitch Then
                ret = GetRegister(Regs.StatReadback, False)
                PowerFault = ((ret And RegBits.StatReadback_PWRGoodLatch) = 0)
                If PowerFault Then
                    gUserMsgBox("Power on one or all of the 6xMux outlets has been disrupted [now " & (ret And RegBits.TestEnable_5S).ToString("X") & "].", MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, "Quasi 97")
                Else
                    PowerFault = (GetRegBits(Regs.FirmwareReg, RegBits.FmwReg_LatchedPower) = 0)
                    If PowerFault Then
                        gUserMsgBox("6xMux temporarily lost power", MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, "Quasi 97")
                    End If
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Temporarily selects the mux interface and first assumes the new protocol, so the firmware
    ''' register can be read with the new-protocol mask. If either old-protocol bit (&amp;H30) is
    ''' set, it switches to the old protocol and recomputes ConfigSelectMask. It finishes on outlet
    ''' 0 and restores the previous interface.
    ''' </summary>
    Public Sub PreConfigure()
        Dim oldintf As Short
        oldintf = Dut.DutInterface
        If oldintf <> clsDUT.DUTINTF6XMUX Then
            Dut.DutInterface = clsDUT.DUTINTF6XMUX
            GTimer.Wait(100)
        End If
        NewProtocol = True
        ConfigSelectMask = CType(IIf(NewProtocol, CType(&H3400, clsDUT.DUTREGSELRDAT), clsDUT.DUTREGSELRDAT.SERENA), Short)
        SerialEnableDelay = True
        If (GetRegister(Regs.FirmwareReg, False) And RegBits.FmwReg_OldProto) Then
            NewProtocol = False
            gStatus.Message = MuxEEPROM.iD & " " & MuxEEPROM.EEGetReadField(MXEEFLD.brdRev) & " Protocol - Original"
        Else
            gStatus.Message = MuxEEPROM.iD & " " & MuxEEPROM.EEGetReadField(MXEEFLD.brdRev) & " Protocol - New"
        End If
        ConfigSelectMask = CType(IIf(NewProtocol, CType(&H3400, clsDUT.DUTREGSELRDAT), clsDUT.DUTREGSELRDAT.SERENA), Short)

        SelectBoard = 0
        Dut.DutInterface = oldintf
    End Sub


    ''' <summary>
    ''' Grows the 2xBar array to six slots with the existing BarG3 in slot 0 and reads the mux
    ''' EEPROM. The mux is present only if the board ID read back is "6xMUX"; in that case the
    ''' EEPROM configuration field picks the 2xBar or HSA set-up, and the probe card is read
    ''' afterwards. The splash label is hidden even if an exception was handled.
    ''' </summary>
    Public Sub Initialize()
        Try
            Show(oFrmSplash)
            System.Windows.Forms.Application.DoEvents()

            ReDim Preserve MuxedBarG3(6 - 1)
            gStatus.Message = "---"
            MuxedBarG3(0) = BarG3
            MuxEEPROM.EEReceive()
            If MuxEEPROM.EEGetReadField(MXEEFLD.BRDID) = "6xMUX" Then
                MuxEEPROM.EEImageCopyReadToWrite()
                Present = True
                gStatus.Message = MuxEEPROM.iD & " " _
                               & MuxEEPROM.EEGetReadField(MXEEFLD.brdRev) & " [" _
                               & MuxEEPROM.EEGetReadField(MXEEFLD.BRDSN) & "]" & " - Detected"
            Else
                Present = False
                gStatus.Message = MuxEEPROM.iD + " - Not Detected"
            End If
            ' Revisions after D get no serial padding; "E" gives False and "C" gives True.
            SerialEnableDelay = CType(IIf(Asc(GetSchRev(MuxEEPROM.EEGetField(MXEEFLD.brdRev))) > Asc("D"), False, True), Boolean)
            If Present Then
                With MuxEEPROM
                    If .EEGetField(MXEEFLD.testerconf) = bartconfigString Then
                        Config = eTConfig.CONFIG2XBARG3
                        Init2xBar()
                    Else
                        Config = eTConfig.CONFIGHSA
                        InitHSA()
                    End If
                    ProbeCardEEPROM.EEReceive()
                    If ProbeCardEEPROM.EEGetReadField(MXPCard.BRDID) = PBCardIDString Then
                        ProbeCardEEPROM.EEImageCopyReadToWrite()

                        gStatus.Message = ProbeCardEEPROM.iD + " [" + MuxEEPROM.EEGetReadField(MXEEFLD.BRDSN) + "]" + " - Detected"
                    Else
                        'Warning
                        gStatus.Message = ProbeCardEEPROM.iD + " [" + MuxEEPROM.EEGetReadField(MXEEFLD.BRDSN) + "]" + " - NOT Detected"
                    End If
                End With
            End If

        Catch ex As Exception
            ExceptionHandler("Initialize", ex, ErrModID)
        End Try
        oFrmSplash.lblMagnetWarning.Visible = False
    End Sub
    ''' <summary>
    ''' Disables any boards left in outlets 1-5 from an earlier run, drops the HSA array, tags slot
    ''' 0's EEPROMs with mux ID 1 and sets its AC gain from ACGain1. It then selects and initializes
    ''' a new board for each outlet 1-5 with gain field ACGain1 + i, and finally returns to outlet
    ''' 0.
    ''' </summary>
    Public Sub Init2xBar()
        Dim i As Short
        For i = 1 To UBound(MuxedBarG3)
            If MuxedBarG3(i) IsNot Nothing Then
                MuxedBarG3(i).DisableObject()
            End If
        Next
        ReDim Preserve MuxedHSA(0)
        ReDim Preserve MuxedBarG3(6 - 1)
        MuxedBarG3(0).Bar2xWriterEE.MuxID = 1
        MuxedBarG3(0).BarInterfEE.MuxID = 1
        MuxedBarG3(0).G2EEprom.MuxID = 1
        MuxedBarG3(0).PREEprom1.MuxID = 1
        MuxedBarG3(0).RDEEprom.MuxID = 1
        MuxedBarG3(0).ACGainof6xMux = Single.Parse(MuxEEPROM.EEGetField(MXEEFLD.ACGain1))
        MuxEEPROM.EEImageCopyReadToWrite()
        For i = 1 To UBound(MuxedBarG3)
            MuxedBRDNum = i
            gStatus.Message = "Board # " & (i + 1)
            SelectBoard = i
            MuxedBarG3(i) = New cls2xBarG3
            MuxedBarG3(i).ACGainof6xMux = Single.Parse(MuxEEPROM.EEGetField(MXEEFLD.ACGain1 + i))

            ' SelectBoard ran while this slot was still empty, so it left BarG3 unchanged; the new
            ' board is assigned here before Initialize.
            BarG3 = MuxedBarG3(i) 'can not call select board here
            TConfig = BarG3

            BarG3.SkipProbeCardRead = True
            BarG3.SetFeatureBit(cls2xBarG3.Features.fHGAVer, True)
            MuxedBarG3(i).Initialize()
        Next

        BarG3 = MuxedBarG3(0)
        TConfig = BarG3
        BarG3.SkipProbeCardRead = True
        BarG3.SetFeatureBit(cls2xBarG3.Features.fHGAVer, True)
        SelectBoard = 0
    End Sub
    ''' <summary>
    ''' Waits 250 ms, subscribes to parameter changes when bit 16 of the extended tester config is
    ''' set, and confirms mux power. For revision G or later, the firmware's must-be-0 bit must be
    ''' clear and its must-be-1 bit set; then all six outlet power bits must be set. Either check
    ''' can prompt Abort/Retry/Ignore, where Retry repeats the check, Abort returns False and Ignore
    ''' continues. The boards of the active configuration are then brought up.
    ''' </summary>
    Public Function PowerOn() As Boolean
        Dim ret As Long
        Dim regval As Long
        Dim j As Short
        CStopWatchMM.ControlledSleep(250, False) 'wait for the BNC switch to be manually shifted
        If (CurHdw.TesterConfigExt And 16) <> 0 Then
            AddHandler SysParams.PropertyChanged, AddressOf PropertyChangedhandler
        End If

        Do
            ret = vbIgnore
            If Present AndAlso Asc(GetSchRev(MuxEEPROM.EEGetField(MXEEFLD.brdRev))) >= Asc("G") Then
                regval = GetRegister(Regs.FirmwareReg, False)
                ' A healthy firmware pattern is acknowledged by setting MuxConfig's WR_REG bit.
                If ((regval And RegBits.FmwReg_Must0) = 0 And (regval And RegBits.FmwReg_Must1)) Then
                    SetRegBits(Regs.MuxConfig, RegBits.MuxConfig_WR_REG, RegBits.MuxConfig_WR_REG)
                Else
                    ret = gUserMsgBox("6xMux seems to be missing power. Please check power and try again.", MsgBoxStyle.Information Or MsgBoxStyle.AbortRetryIgnore, "Quasi 97")
                End If
            End If
        Loop While (ret = vbRetry)
        If ret = vbAbort Then
            PowerOn = False
        Else
            If CurHdw.Present Then
                Do
                    ret = vbIgnore
                    regval = GetRegister(Regs.StatReadback, False)
                    If (regval And RegBits.StatReadback_PWR) <> RegBits.StatReadback_PWR Then
                        ret = gUserMsgBox("6xMux does not generate power to all outlets [" & regval.ToString("X") + "]. The board may be damaged", MsgBoxStyle.Information Or MsgBoxStyle.AbortRetryIgnore, "Quasi 97")
                    End If
                Loop While (ret = vbRetry)
            End If

            If ret = vbAbort Then
                PowerOn = False
            Else
                ''Change the bank to refresh the INF register after power on. 2008-08-22
                SetRegBits(Regs.MuxConfig, RegBits.MuxConfig_IntfSEL, RegBits.MuxConfig_IntfSEL)
                Select Case Config
                    Case eTConfig.CONFIGHSA
                        ' Visits all six HSA outlets through SelectBoard, verifying and
                        ' programming the CPLD where a preamp object exists. If auto-detection
                        ' changes the preamp chip, the selected board is powered on again.
                        For j = SelectBoard + 1 To SelectBoard + 6
                            SelectBoard = j Mod 6
                            If Not HSABuffBrd.PreampIC Is Nothing Then
                                HSABuffBrd.VerfiyCPLD()
                                HSABuffBrd.ProgramCPLD()
                            End If
                        Next
                        PowerOn = True
                        Dim oldsrc = SysParams.PreampChip
                        HSAUtils.AutoDetectPreamp()
                        If SysParams.PreampChip <> oldsrc Then HSABuffBrd.PowerON()

                    Case eTConfig.CONFIG2XBARG3
                        Dim i As Short
                        ' Resets each board's register image and points the outlet bits at it
                        ' directly, without calling SelectBoard. Every slot must be filled, as
                        ' Init2xBar leaves them. Afterwards the outlet bits go back to
                        ' MuxedBRDNum.
                        For i = SelectBoard + 1 To SelectBoard + 6
                            MuxedBarG3(i Mod 6).ResetregImg()
                            ''SelectBoard updates the outlet too, unfortunately
                            SetRegBits(Regs.MuxConfig, RegBits.MuxConfig_IntfSEL, i Mod 6)
                            MuxedBarG3(i Mod 6).EnsureResetMonDone()
                        Next
                        SetRegBits(Regs.MuxConfig, RegBits.MuxConfig_IntfSEL, MuxedBRDNum)
                        BarG3.PowerOn2(True)
                        ' The 2xBar result is whether the selected board detects a cartridge.
                        PowerOn = BarG3.DetectCartridge(False)
                        For i = SelectBoard + 1 To SelectBoard + 6
                            MuxedBarG3(i Mod 6).PowerIsOn = True
                        Next
                    Case Else
                        PowerOn = True
                End Select
            End If
        End If
    End Function
    ''' <summary>
    ''' Drops the handler (removing one that was never added has no effect), clears all six
    ''' outlet-enable bits and marks every 2xBar slot as unpowered.
    ''' </summary>
    Public Sub PowerOff()
        RemoveHandler SysParams.PropertyChanged, AddressOf PropertyChangedhandler
        SetRegBits(Regs.TestEnable, RegBits.TestEnable_5S, 0)
        Dim i As Integer
        For i = SelectBoard + 1 To SelectBoard + 6
            MuxedBarG3(i Mod 6).PowerIsOn = False
        Next
    End Sub
    ''' <summary>
    ''' Same pattern as Init2xBar for HSA boards. Slot 0 keeps the existing HSABuffBrd, and outlets
    ''' 1-5 get new boards assigned to HSABuffBrd explicitly, because SelectBoard skips empty slots.
    ''' </summary>
    Public Sub InitHSA()
        Dim i As Short
        If Present Then
            ReDim Preserve MuxedHSA(6 - 1)
            ReDim Preserve MuxedBarG3(0)
            MuxedHSA(0) = HSABuffBrd
            MuxedHSA(0).BuffEE.MuxID = 1
            MuxedHSA(0).DaughterEE.MuxID = 1
            MuxedHSA(0).PreampBoardEE.MuxID = 1
            MuxedHSA(0).SetACGainModifier(Single.Parse(MuxEEPROM.EEGetField(MXEEFLD.ACGain1)))
            For i = 1 To UBound(MuxedHSA)
                MuxedBRDNum = i
                gStatus.Message = "Board # " & (i + 1)
                SelectBoard = i
                MuxedHSA(i) = New clsHSABuffBoard
                MuxedHSA(i).Initialize()
                MuxedHSA(i).SetACGainModifier(Single.Parse(MuxEEPROM.EEGetField(MXEEFLD.ACGain1 + i)))
                HSABuffBrd = MuxedHSA(i)
            Next
            HSABuffBrd = MuxedHSA(0)
            SelectBoard = 0
        End If
    End Sub

    ''' <summary>
    ''' Last value written to each register address (0-255), as a 16-bit pattern. SetRegBits
    ''' modifies it, SetRegister stores it, and GetRegister can return it without bus traffic.
    ''' </summary>
    Private RegImage(255) As Integer
    Private Enum Regs As Short
        PAGEADDRESS = &HF
        MuxConfig = &H58
        StatReadback = &H59
        TestEnable = &H5A
        FirmwareReg = &H5C
        BiasPulseConfig = &H48
    End Enum
    ''' <summary>
    ''' Bit masks inside the registers above. IntfSEL covers three bits, which is enough for outlets
    ''' 0-5. &amp;H8000S is a Short literal, so it is negative until SetRegBits masks it with
    ''' &amp;HFFFF.
    ''' </summary>
    Private Enum RegBits As Short
        MuxConfig_IntfSEL = 7
        MuxConfig_WR_REG = 8
        MuxConfig_ICS = &H10

        StatReadback_PWR = &H3F
        StatReadback_SNS = &HC0
        StatReadback_PWRGoodLatch = &H100

        TestEnable_5S = &H3F
        testEnable_PowerMon = &H80

        TestEnable_nRW = &H3F00
        TestEnable_WRSel = &H8000S

        bpc_powerMon = &H4
        bps_powerMonFB = &H10

        FmwReg_Version = &HF
        FmwReg_OldProto = &H30
        FmwReg_Must0 = &H20
        FmwReg_Must1 = &H40
        FmwReg_LatchedPower = &H80
    End Enum
    ''' <summary>
    ''' Read-modify-write against RegImage: bits under Mask are cleared and replaced by val masked
    ''' to Mask. For example, image &amp;H0D with mask 7 and value 3 gives (&amp;H0D And Not 7) Or 3
    ''' = &amp;H0B. Bit 15 travels separately as msb and bits 0-14 as data. Mask is ByRef and is
    ''' masked in place.
    ''' </summary>
    Public Sub SetRegBits(ByRef Addr As Short, ByRef Mask As Integer, val_Renamed As Integer)
        Try
            Dim dataMSB As Short
            Mask = Mask And &HFFFF&
            val_Renamed = val_Renamed And (Mask)
            RegImage(Addr) = RegImage(Addr) And Not Mask

            RegImage(Addr) = RegImage(Addr) Or val_Renamed
            If RegImage(Addr) >= 32768 Then dataMSB = 1
            SetRegister(Addr, CShort(RegImage(Addr) And 32767), dataMSB)
        Catch ex As Exception
            ExceptionHandler("SetRegBits", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Appends a 24-bit page-select frame: the header with address bits 5-7 set to 1, then the page
    ''' number MSB first in bits 20-23 (page 5 gives 0,1,0,1). The frame is wrapped in words that
    ''' raise and then lower ConfigSelectMask.
    ''' </summary>
    Private Sub SerialAddPageSelBlock(ByRef PageNum As Short, ByRef Image As Short, ByRef OutBuf() As Short)
        '           28    24 23  22:20 19    16  15  12  11  8 7 4
        'RegPageSel					500           PageNum  ccc
        ' -----------scc-(ict)ccc-(irw)ccc-(ipnrccc-pp00000000-v---
        Dim i As Short
        Dim pagewrbuf(23) As Short
        preamble(0) = 0
        preamble(5) = 1
        preamble(6) = 1
        preamble(7) = 1
        For i = 0 To 7
            pagewrbuf(i) = preamble(i)
        Next i
        pagewrbuf(20) = (PageNum And 8) \ 8
        pagewrbuf(21) = (PageNum And 4) \ 4
        pagewrbuf(22) = (PageNum And 2) \ 2
        pagewrbuf(23) = (PageNum And 1)
        CurHdw.SerialAddWord(Image, Image Or ConfigSelectMask, OutBuf, False)
        CurHdw.SerialAddBlock(Image, pagewrbuf, OutBuf)
        CurHdw.SerialAddWord(Image, Image And Not ConfigSelectMask, OutBuf, False)
    End Sub
    ''' <summary>
    ''' Only acts while the mux DUT interface is selected; otherwise nothing is sent and RegImage is
    ''' left unchanged. The frame is built as follows. The first word clears port bit &amp;H8 and
    ''' sets &amp;H80. Next comes the protocol's select block, then the mask is raised. Then 24 bits
    ''' are sent: the 8-bit header with bit 0 = 0 and address bits 2-0, bit 8 = msb, and data bits
    ''' 14-0 MSB first. Finally the mask is lowered and the buffer goes out on port &amp;HA0.
    ''' </summary>
    Public Sub SetRegister(ByRef Addr As Short, ByRef data As Short, ByRef msb As Short)
        Dim i As Short
        Dim Image As Short
        Dim regwrbuf(23) As Short
        Dim serBuf() As Short
        'Common register write map
        '           28    24 23  22:20 19    16  15  12  11  8 7 4
        'v---scc-(ict)ccc-(irw)ccc-(ipnrccc-pp00000000-
        Dim AuxByte As Short

        If Dut.DutInterface = clsDUT.DUTINTF6XMUX Then
            Image = CurHdw.GetImg(&HA0) And (Not &H8)
            CurHdw.SerialAddWord(Image, Image Or (&H80 And Not ConfigSelectMask), serBuf, True)
            If NewProtocol Then
                CurHdw.SerialAddPortSelBlock(1, Image, serBuf, True)
            Else
                ' Old protocol: address bits 4-7 become the page number, so &H5A goes out as page
                ' 5 with header address bits 0,1,0.
                SerialAddPageSelBlock(((Addr And &HF0) \ &H10), Image, serBuf)
                '######## [CORRECT] stuffing for SDAT setup/CLK setup (actually before was just coincidence)
                If SerialEnableDelay Then
                    For i = 0 To 50
                        CurHdw.SerialAddWord(Image, Image, serBuf, False)
                    Next i
                End If
                '######## [\CORRECT]
            End If
            CurHdw.SerialAddWord(Image, Image Or (ConfigSelectMask), serBuf, False)
            preamble(0) = 0

            preamble(5) = (Addr And &H4) \ &H4
            preamble(6) = (Addr And &H2) \ &H2
            preamble(7) = (Addr And &H1) \ &H1

            For i = 0 To 7
                regwrbuf(i) = preamble(i)
            Next i

            AuxByte = data
            ' Fills positions 23 down to 9 from the low bit upward, so data &H0003 sets positions
            ' 22 and 23.
            For i = 15 To 1 Step -1
                regwrbuf(8 + i) = (AuxByte And &H1)
                AuxByte = AuxByte >> 1
            Next i
            regwrbuf(8) = msb

            CurHdw.SerialAddBlock(Image, regwrbuf, serBuf)
            CurHdw.SerialAddWord(Image, Image And Not (ConfigSelectMask), serBuf, False)

            CurHdw.SetRegBlock(&HA0, serBuf, 0.1F)
            If BarG3 IsNot Nothing Then BarG3.curpage = -1
            ' Recombines the 15 data bits and msb into the 16-bit value that SetRegBits works
            ' from.
            RegImage(Addr) = (data And &H7FFF) + (msb * &H8000)
        End If
    End Sub
    ''' <summary>
    ''' Returns Mask applied either to the cached image (RegImg True) or to a fresh hardware read.
    ''' </summary>
    Public Function GetRegBits(ByRef Addr As Short, ByRef Mask As Short, Optional ByRef RegImg As Boolean = False) As Integer
        If RegImg Then
            GetRegBits = RegImage(Addr) And Mask
        Else
            GetRegBits = GetRegister(Addr, False) And Mask
        End If
    End Function
    ''' <summary>
    ''' With GetRegImage False, it sends the same select sequence as SetRegister, but with a read
    ''' header (bit 0 = 1) and no data bits. It then drops port bit &amp;H80, sends, and reads 16
    ''' bits back before ending the transfer in the protocol's own way. With GetRegImage True it
    ''' returns the cached value instead.
    ''' </summary>
    Public Function GetRegister(ByRef Addr As Short, Optional ByRef GetRegImage As Boolean = False) As Integer
        Dim i As Short
        Dim data(15) As Short
        Dim serBuf() As Short
        'Common register write map
        'v---scc-(ict)ccc-(irw)ccc-(ipnrccc-
        Dim Image As Short
        If GetRegImage = False Then
            Image = CurHdw.GetImg(&HA0) And (Not &H8)
            CurHdw.SerialAddWord(Image, (Image Or &H80) And Not (ConfigSelectMask), serBuf, True)
            If NewProtocol Then
                CurHdw.SerialAddPortSelBlock(1, Image, serBuf, True)
            Else
                SerialAddPageSelBlock(((Addr And &HF0) \ &H10), Image, serBuf)
                '######## [CORRECT] stuffing for SDAT setup/CLK setup (actually before was just coincidence)
                If SerialEnableDelay Then
                    For i = 0 To 50
                        CurHdw.SerialAddWord(Image, Image, serBuf, False)
                    Next i
                End If
                '######## [\CORRECT]
            End If
            CurHdw.SerialAddWord(Image, Image Or ConfigSelectMask, serBuf, False)
            preamble(0) = 1 'v
            preamble(5) = (Addr And &H4) \ &H4
            preamble(6) = (Addr And &H2) \ &H2
            preamble(7) = (Addr And &H1) \ &H1
            CurHdw.SerialAddBlock(Image, preamble, serBuf)
            CurHdw.SerialAddWord(Image, Image And Not (&H80), serBuf, False)
            CurHdw.SetRegBlock(&HA0, serBuf, 0.1F)
            CurHdw.SerialRead(data)

            If NewProtocol Then
                CurHdw.SerialAddWord(Image, (Image Or &H4 Or &H80) And Not ConfigSelectMask, serBuf, True)

                CurHdw.SetRegBlock(&HA0, serBuf, 0.1F)
            Else
                CurHdw.SetRegWord(&HA0, Image And Not ConfigSelectMask)
            End If
            GetRegister = 0
            ' The 16 read bits are shifted in MSB first; bits ending in 0,1,0,1 give 5.
            For i = 0 To UBound(data)
                GetRegister = (GetRegister << 1) + data(i)
            Next i
            If BarG3 IsNot Nothing Then BarG3.curpage = -1
        Else
            GetRegister = RegImage(Addr)
        End If
    End Function

End Class
