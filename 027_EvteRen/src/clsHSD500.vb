' Controls one HSD-500 digitizer board in a backplane slot. Every register access goes through
' SetRegB/GetRegB, which select a register page and keep a shadow image (Pop2RegImg) of the last
' word written. The property setters turn gains, thresholds, DAC codes, operating modes and
' sampling rates into register fields, scaled by calibration fields from the main EEPROM. The
' capture routines read a FIFO block, find header words flagged by bit 15, unpack six 10-bit
' samples from each four data words, and convert them to time and voltage arrays. SelfTest and the
' offset calibration routines combine these pieces with sequences run by
' modMain.QST.SynthBoardParameters. Initialize must run first, because it sets the interface, the
' slot base address and the EEPROM images that nearly every other member reads.
#Region " INHERITS "

Imports Gigasoft.ProEssentials.Enums
Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports Quasi97
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Information
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.Strings
Imports System.Math
Imports System.Threading.Thread
Imports Quasi97.clsPopTest
Imports Quasi97.regress

#End Region

Partial Public Class clsHSD500
    Inherits clsUnknownDevice
    Implements iSerialCom

#Region " PRIVATE CONSTANTS "

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so that logged errors can be traced to this class.
    ''' </summary>
    Private Const ErrModId As String = "clsHSD500: "
    ''' <summary>
    ''' Register window base. Initialize adds slot*16, so each slot gets sixteen word addresses; for
    ''' example, slot 2 gives 62224 + 32 = 62256.
    ''' </summary>
    Public Const hsdBaseAddr As UShort = 62224
    ''' <summary>
    ''' SPI address of the board EEPROM. The slot number is added directly, so slot 2 gives 62291.
    ''' InitEEPROM and InitAuxEEPROM both use this address.
    ''' </summary>
    Public Const hsdEEAddr As UShort = 62289
    Private Const DIFFTOSINGLEFCTR As Single = 0.5F
    Private Const POPADCMIN As Short = -1
    Private Const POPADCMAX As Short = 1
    Private Const POPADCSTEPS As Short = 1024
    Private Const POPADCRES As Short = 512
    ''' <summary>
    ''' Register 11 holds the current page in its low nibble. Register addresses above 15 can be
    ''' reached only after SetPage has written their bits 4-7 here.
    ''' </summary>
    Private Const PageAddr As UShort = &HB
    ''' <summary>
    ''' Serves two purposes: the page-number field inside the page register, and the mask that takes
    ''' the in-page offset (low four bits) of any register address.
    ''' </summary>
    Private Const PageMask As UShort = &HF

#End Region

#Region " PRIVATE VARIABLES "

    ''' <summary>
    ''' Backplane that holds this board, set through ParentDev and released in ShutDownDevice.
    ''' </summary>
    Private myParent As clsBackPlane
    ''' <summary>
    ''' Optional callback. When it is set, SetRegB and GetRegB call it after each bus access with
    ''' "SetRegister" or "GetRegister", the logical address and the word involved.
    ''' </summary>
    Public NotifyCOMM As delNotifyComm
    ''' <summary>
    ''' When this flag and gRunTestInProgress are both set, GetStatus returns 1 without reading the
    ''' board.
    ''' </summary>
    Private gRandomTestResultsMode As Boolean = False
    Private gRunTestInProgress As Boolean = False
    ''' <summary>
    ''' Last code written to each of the four DACs, indexed by DACSelEnum. The Dac getter returns
    ''' these values instead of reading hardware, so they are correct only if every write goes
    ''' through the Dac setter.
    ''' </summary>
    Private dacImage(3) As Short
    ''' <summary>
    ''' Threshold in DAC-side units: the quantized code times the resolution, plus the EEPROM
    ''' offset. The getter divides it by the channel gain.
    ''' </summary>
    Private mvarAmpThreshold As Single
    Private mvarRateThreshold As Single
    ''' <summary>
    ''' Current POPGAINSEL value. Initialize presets HighGain without a register write, to match the
    ''' gain bit that AlteraLoad sets. GainSelect changes it only when the EEPROM mode field allows.
    ''' </summary>
    Private mvarGainSelect As Short
    Private mvarOperMode As Short
    Private mvarMultiEventsPerCycle As Boolean
    Private mvarClampDelay As Short
    ''' <summary>
    ''' Raw preamp gain as stored. The public getter passes it through GetAdjustedACGain, which
    ''' returns a fixed value, so readers do not see this number directly.
    ''' </summary>
    Private mvarPreampRdxRdyGain As Single
    Private Gain_sid As Short
    ''' <summary>
    ''' Sampling rate in MHz. The capture routines use 1/SamplingRate as the sample period in
    ''' microseconds; for example, 160 gives 0.00625 µs.
    ''' </summary>
    Private mvarSamplingRate As Single
    ''' <summary>
    ''' Clock-synthesizer driver on the board I2C port. SamplingRate programs its Frequency for any
    ''' rate other than 160.
    ''' </summary>
    Public si570 As clsSi570
    Private BuffSize As Integer
    ''' <summary>
    ''' Shadow of the last word written to each of the 256 logical register addresses. SetRegB
    ''' merges new fields into this copy instead of reading the hardware, RegValue and LFCutoff read
    ''' from it, and the PageAddr entry records which page is currently selected.
    ''' </summary>
    Private Pop2RegImg(255) As UInt16
    ''' <summary>
    ''' Accepts 0 to 3. The setter ignores values outside that range.
    ''' </summary>
    Private mvarStatCalcOverride As Short
    ''' <summary>
    ''' Test-parameter object reused by the calibration routines. Each routine sets the durations
    ''' and flags it needs before generating a sequence from it.
    ''' </summary>
    Friend PocketPopTest As New clsPopTest
    ''' <summary>
    ''' Slope found by AdjustOffset: DAC counts per unit of measured offset. AdjustOffset uses it to
    ''' move the offset DAC to the zero crossing.
    ''' </summary>
    Public DCOffsetCorrection As Single
    ''' <summary>
    ''' Number of delay taps assumed applied. CLKDelay steps the hardware up or down relative to
    ''' this value, so it must stay in step with the board.
    ''' </summary>
    Private mvarCLKDelay As Short
    ''' <summary>
    ''' Eight plot colors. PlotResult cycles through them by subset index.
    ''' </summary>
    Private VividColors(7) As Color

#End Region

    ''' <summary>
    ''' Reads the serial number from the write image of the main EEPROM. Before Initialize copies
    ''' the read image over, this is the default "1000".
    ''' </summary>
    Public Function SerialNumber() As String Implements iSerialCom.SerialNumber
        Return Me.EE.EEGetField(eeFields.BoardSN)
    End Function

    ''' <summary>
    ''' Builds the main EEPROM descriptor. Fields are later read by position through eeFields, so
    ''' the order of the AddItem calls below must match that enum. The second strings are defaults
    ''' that remain in the write image until Initialize copies the values read from the board.
    ''' </summary>
    Public Sub InitEEPROM()
        Try
            Me.EE = New EEPROM
            With Me.EE
                .ID = "[" & Me.SlotNumber.ToString() & "] " & Me.BRDIDs(0, 1)
                .AddressType = EEPROM.EETYPE.SPI
                .Address = CUShort(hsdEEAddr + Me.SlotNumber)
                .objIF = Me.objIF
                ' Index 17 is the position of the "CRC" entry (counting from "Board ID" at 0) and
                ' equals eeFields.BRDCRC. Inserting an entry before it would shift both.
                .CRCField = 17
                'Add EEPROM Entries
                .AddItem("Board ID", "POPCORN")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "1000")
                .AddItem("Low Gain", "2")
                .AddItem("High Gain", "10")
                .AddItem("Popcorn Mode", "1")
                .AddItem("Amp Thr Offset (V)", "0")
                .AddItem("Amp Thr DAC Max (V)", "1.2")
                .AddItem("Amp Thr DAC Steps", "256")
                .AddItem("Rate Thr DAC Max (V)", "1.2")
                .AddItem("Rate Thr DAC Steps", "256")
                .AddItem("Rate Thr DELAY (nS)", "15")
                .AddItem("Channel Offset A (V)", "0")
                .AddItem("Channel Offset B (V)", "0")
                .AddItem("Dig/AmpThr Gain Fctr ", "1")
                .AddItem("Rate Thr Offset (V)", "0")
                .AddItem("RateThr/AmpThr Gain Fctr ", "1")
                .AddItem("CRC", "0")
                ' Entries from here onward follow the CRC entry and map to eeFields.SkpWrds
                ' through eeFields.HGainOffset, in this order.
                .AddItem("Digitizer Skip Words", "12")
                .AddItem("Mid Low Gain", "3")
                .AddItem("Mid High Gain", "6")
                .AddItem("Sync Delays (xFF)", "x45")
                .AddItem("HF Dig/Amp Thr Factor", "1.04")
                .AddItem("Low Gain ADC Offset", "0")
                .AddItem("Mid High Gain ADC Offset", "0")
                .AddItem("Mid Low Gain ADC Offset", "0")
                .AddItem("High Gain ADC Offset", "0")
            End With
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "InitEEPROM")
        End Try
    End Sub

    ''' <summary>
    ''' Describes a second, read-only region of the same SPI device. It uses the same address as the
    ''' main EEPROM but starts at memory offset 384. Its four entries follow HSDEEFields, and
    ''' CRCField 3 points at its "CRC" entry.
    ''' </summary>
    Public Sub InitAuxEEPROM()
        Try
            Me.HSDEE = New EEPROM
            With Me.HSDEE
                .ID = "[" & Me.SlotNumber.ToString() & "] HSD-500 Readonly EEPROM"
                .AddressType = EEPROM.EETYPE.SPI
                .Address = CUShort(hsdEEAddr + Me.SlotNumber)
                .MemStartAddr = 384
                .objIF = Me.objIF
                'Add EEPROM Entries
                .AddItem("Board ID", "HSD-500")
                .AddItem("Board SN.", "0")
                ' The default build date is the current date in yy-MM-dd form. It applies only if
                ' the board image is not copied over it.
                .AddItem("Made on (yy-MM-dd)", Now.ToString("yy-MM-dd"))
                .AddItem("CRC", "0")
                .CRCField = 3
            End With
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "InitAuxEEPROM")
        End Try
    End Sub

    Public Sub New()
        Try
            ' Row 0 holds the identifier that Initialize compares with the EEPROM Board ID field
            ' (column 0) and the display name used in status messages and DeviceName (column 1).
            Me.BRDIDs = New String(,) {{"POPCORN", "HSD-500"}}
            Me.VividColors(0) = System.Drawing.Color.Blue
            Me.VividColors(1) = Color.FromArgb(0, 136, 0)
            Me.VividColors(2) = Color.FromArgb(204, 0, 0)
            Me.VividColors(3) = Color.FromArgb(238, 136, 0)
            Me.VividColors(4) = Color.FromArgb(0, 136, 136)
            Me.VividColors(5) = Color.FromArgb(204, 0, 136)
            Me.VividColors(6) = Color.FromArgb(15, 255, 0)
            Me.VividColors(7) = Color.Black
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "New")
        End Try
    End Sub

    ''' <summary>
    ''' Raised by the PreampRdxRdyGain setter with the adjusted gain, not the raw stored value.
    ''' </summary>
    Public Event PreampGainChanged(ByRef vdata As Single)

    ''' <summary>
    ''' Reads the whole 16-bit revision register (address 0x2C, page 2). SelfTest treats 0 or 0xFFFF
    ''' as no FPGA response.
    ''' </summary>
    Public Function GetFPGARev() As UInt16
        GetFPGARev = GetRegB(FPGA_REV_PRT.Addr, &HFFFFUS)
    End Function

    ''' <summary>
    ''' Packs four 10-bit test levels into three registers. Sample 0 fills bits 0-9 of 0x36. Sample
    ''' 1 puts its low nine bits in bits 6-14 of 0x39 and its bit 9 in bit 15. Sample 2 is split:
    ''' bits 4-9 go to bits 0-5 of 0x39, bit 3 to bit 15 of 0x3A, and bits 0-2 to bits 12-14 of
    ''' 0x3A. Sample 3 fills bits 2-11 of 0x3A. Callers pass four values.
    ''' </summary>
    Public Sub SetTestModeSamples(ByVal ParamArray Subsets() As UInt16)
        If UBound(Subsets) < 4 Then
            SetRegB(TST_GEN_CTRL_PRT.Addr, TST_GEN_CTRL_PRT.SMPL0_TST_LEV, CUShort(Subsets(0) And 1023))
            Dim vdata As UShort
            If (Subsets(1) And 512) > 0 Then
                vdata = &H8000US
            Else
                vdata = 0
            End If
            ' Example: 682 (0x2AA) has bit 9 set, so vdata = 0x8000, and (682 And 511) * 64 =
            ' 0x2A80. The word written is 0xAA80.
            SetRegB(TST_LEV12_PRT.Addr, TST_LEV12_PRT.SMPL1_TST_LEV, ((Subsets(1) And 511) * 64US) Or vdata)
            SetRegB(TST_LEV12_PRT.Addr, TST_LEV12_PRT.SMPL2_TST_LEV, ((Subsets(2) And &H3F0US) \ 16US))
            If (Subsets(2) And 8) > 0 Then
                vdata = &H8000US
            Else
                vdata = 0
            End If
            ' Example: for 341 (0x155), bit 3 is clear, so vdata = 0. The low three bits are 5,
            ' giving 0x5000. The upper six bits, 0x15, were written to 0x39 in the step above.
            SetRegB(TST_LEV23_PRT.Addr, TST_LEV23_PRT.SMPL2_TST_LEV2, ((Subsets(2) And 7) * 4096US) Or vdata)
            SetRegB(TST_LEV23_PRT.Addr, TST_LEV23_PRT.SMPL3_TST_LEV, CUShort((Subsets(3) And 1023US) * 4UI))
        End If
    End Sub

#Region "ENHANCED POPCORN"

    ''' <summary>
    ''' Runs a chain of hardware checks. Each check runs only while DoProceed or TestPassed is true.
    ''' Every failed check except the clock-chip readback clears DoProceed and asks the user whether
    ''' to continue, storing the answer in TestPassed. Later checks therefore run only if the user
    ''' agreed, but the function still returns DoProceed, so one failure gives False. The Finally
    ''' block restores the gain that was selected on entry.
    ''' </summary>
    Public Function SelfTest() As Boolean

        Dim DoProceed As Boolean
        Dim TestPassed As Boolean
        Dim PopK As New clsPopTest
        Dim myPresents(0) As Short
        Dim pulsearr(9) As Short
        Dim first As Single
        Dim Index As Integer
        Dim exactSz As Integer
        Dim testgain As Short
        Dim sw As New CStopWatchMM
        Dim dat() As Byte
        Try
            If Not Me.Present Then
                SelfTest = False : Exit Function
            End If
            DoProceed = True
            testgain = Me.GainSelect
            ' The stopwatch bounds the FPGA polling loop below to 10 seconds.
            sw.Reset()
            '*****************************************************************************
            '***  PRECAMBLE
            '***
            objIF.UpdateUserStatus("Testing HSD-500...")
            objIF.UpdateUserProgress(10)
            Dim fpgarev As UInt16
            'Test FPGA Comm
            Do
                fpgarev = Me.GetFPGARev()
            Loop While (fpgarev = &HFFFFUS Or fpgarev = 0) And sw.ElapsedTimems() < 10000
            If fpgarev = &HFFFFUS Or fpgarev = 0 Then
                DoProceed = False
                TestPassed = _
                    gUserMsgBox("HSD-500 FPGA communication failed. Check if the FPGA has been programmed. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
            End If
            objIF.UpdateUserProgress(20)
            ' Sized to one byte before register 0 of the clock chip is read. A readback of 0 or
            ' 255 only updates TestPassed; unlike a ping failure, it does not clear DoProceed.
            ReDim dat(0)
            If DoProceed Or TestPassed Then
                If Not Me.si570.PingI2C() Then
                    DoProceed = False
                    TestPassed = _
                        gUserMsgBox("DCO Ping has failed. You will not be able to set different sampling rates. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                Else
                    Me.si570.GetI2CWord(0, dat)
                    If dat(0) = 0 Or dat(0) = 255 Then
                        TestPassed = _
                            gUserMsgBox("DCO Readback has failed. You will not be able to set different sampling rates. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If
            End If
            objIF.UpdateUserProgress(30)

            '*****************************************************************************
            '***  Setup
            Dim Sngly() As Single = Nothing
            Dim OutArray() As Single = Nothing
            Dim Intarray(,) As Integer = Nothing
            ' One cycle, no write, and the given write, delay and read durations;
            ' GenerateRunSeqNewTSafe later turns these settings into a sequence.
            PopK.AmpQualify = True
            PopK.RateQualify = True
            PopK.Cycles = 1
            PopK.NoWrite = True
            PopK.WriteDuration = 50
            PopK.DelayDuration = 10
            PopK.ReadDuration = 10
            PopK.DigitizePulse = False
            ' Both thresholds are set far above any real signal, so qualification happens only
            ' when the override bits in the test-generator register force it.
            Me.AmpThreshold = 5000 'Set both threshold high so qual does not occur
            Me.RateThreshold = 5000
            Me.MultiEventsPerCycle = False
            '------------------------------------------------------------------------------

            '*****************************************************************************
            '***  FPGA POPCORN TROUBLESHOOTING
            '***
            If fpgarev >= 12 Then
                'Control signals must be low before any sequence has run
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                myPresents(0) = 0
                ' With the latch-test reset bit set and no sequence run yet, all five bits of
                ' SYNTH_LTCH_ALL (0x7C0) must read zero. This block runs only for FPGA revision 12
                ' or later.
                If Me.GetRegB(DataCtrlRB_Prt.Addr, DataCtrlRB_Prt.SYNTH_LTCH_ALL) <> 0 Then
                    DoProceed = False
                    TestPassed = _
                    gUserMsgBox("Control signals are always high. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                End If
                'Synthrun Break1
                If DoProceed Or TestPassed Then
                    ' Each latch block below follows the same steps: set the latch reset bit,
                    ' build a self-test sequence from the myPresents bit, run it once, wait
                    ' SequenceTime_uS/1000 + 1 so the sequence has finished, and read the latches.
                    ' For example, a 2500 µs sequence gives a wait value of 3.5.
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                    myPresents(0) = 0
                    modMain.QST.SynthBoardParameters.GenerateSelfTestSeq(10, myPresents)
                    modMain.QST.SynthBoardParameters.RunSequence(1)
                    modMain.GTimer.Wait(modMain.QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1)
                    ' The comparison is exact equality, so an extra latched bit fails the check
                    ' just as a missing one does. With myPresents 0, only the run latch may be
                    ' set.
                    If Me.GetRegB(DataCtrlRB_Prt.Addr, DataCtrlRB_Prt.SYNTH_LTCH_ALL) <> DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("Synthrun latch failed, check qst.synthboardparameters cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If
                'iohold latch break
                If DoProceed Or TestPassed Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                    myPresents(0) = 16
                    modMain.QST.SynthBoardParameters.GenerateSelfTestSeq(10, myPresents)
                    modMain.QST.SynthBoardParameters.RunSequence(1)
                    modMain.GTimer.Wait(modMain.QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1)
                    ' A myPresents value of 16 must latch both the run bit and the IO-hold bit
                    ' (0x440).
                    If Me.GetRegB(DataCtrlRB_Prt.Addr, DataCtrlRB_Prt.SYNTH_LTCH_ALL) <> (DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt Or DataCtrlRB_Prt.IOHOLDOFF_LTCH_BIT) Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("IOHold latch failed, check qst.synthboardparameters cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If
                'Amp Qual Latch Break
                If DoProceed Or TestPassed Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                    myPresents(0) = 2
                    modMain.QST.SynthBoardParameters.GenerateSelfTestSeq(10, myPresents)
                    modMain.QST.SynthBoardParameters.RunSequence(1)
                    modMain.GTimer.Wait(modMain.QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1)
                    ' A myPresents value of 2 must latch the run bit and the amp-qualify enable
                    ' (0x500).
                    If Me.GetRegB(DataCtrlRB_Prt.Addr, DataCtrlRB_Prt.SYNTH_LTCH_ALL) <> (DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt Or DataCtrlRB_Prt.AMPQUALEN_LTCH_BIT) Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("Ampqual latch failed, check qst.synthboardparameters cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If

                'Rate Qual Latch Break
                If DoProceed Or TestPassed Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                    myPresents(0) = 4
                    modMain.QST.SynthBoardParameters.GenerateSelfTestSeq(10, myPresents)
                    modMain.QST.SynthBoardParameters.RunSequence(1)
                    modMain.GTimer.Wait(modMain.QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1)
                    ' A myPresents value of 4 must latch the run bit and the rate-qualify enable
                    ' (0x480).
                    If Me.GetRegB(DataCtrlRB_Prt.Addr, DataCtrlRB_Prt.SYNTH_LTCH_ALL) <> (DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt Or DataCtrlRB_Prt.RATEQUALEN_LTCH_BIT) Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("Ratequal latch failed, check qst.synthboardparameters cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If

                'Aquire Latch Break
                If DoProceed Or TestPassed Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                    myPresents(0) = 8
                    modMain.QST.SynthBoardParameters.GenerateSelfTestSeq(10, myPresents)
                    modMain.QST.SynthBoardParameters.RunSequence(1)
                    modMain.GTimer.Wait(modMain.QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1)
                    ' A myPresents value of 8 must latch the run bit and the acquire bit (0x600).
                    If Me.GetRegB(DataCtrlRB_Prt.Addr, DataCtrlRB_Prt.SYNTH_LTCH_ALL) <> (DataCtrlRB_Prt.SYNTHRUN_LTCH_BIt Or DataCtrlRB_Prt.ACQUIRE_LTCH_BIT) Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("Acquire latch failed, check qst.synthboardparameters cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If
                'SynthState5
                If DoProceed Or TestPassed Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                    myPresents(0) = 32
                    modMain.QST.SynthBoardParameters.GenerateSelfTestSeq(10, myPresents)
                    modMain.QST.SynthBoardParameters.RunSequence(1)
                    modMain.GTimer.Wait(modMain.QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1)
                    ' The state checks read register 0x3C instead. The seven-bit state field must
                    ' equal exactly one state bit: 32 selects state 5, 64 state 6, 128 state 7 and
                    ' 256 state 8.
                    If Me.GetRegB(SynthStatesLT_Prt.Addr, SynthStatesLT_Prt.SStatesAll) <> SynthStatesLT_Prt.sState5 Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("SynthState5 latch failed, check qst.synthboardparameters cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If
                'SynthState6
                If DoProceed Or TestPassed Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                    myPresents(0) = 64
                    modMain.QST.SynthBoardParameters.GenerateSelfTestSeq(10, myPresents)
                    modMain.QST.SynthBoardParameters.RunSequence(1)
                    modMain.GTimer.Wait(modMain.QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1)
                    If Me.GetRegB(SynthStatesLT_Prt.Addr, SynthStatesLT_Prt.SStatesAll) <> SynthStatesLT_Prt.sState6 Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("SynthState6 latch failed, check qst.synthboardparameters cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If

                'SynthState7
                If DoProceed Or TestPassed Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                    myPresents(0) = 128
                    modMain.QST.SynthBoardParameters.GenerateSelfTestSeq(10, myPresents)
                    modMain.QST.SynthBoardParameters.RunSequence(1)
                    modMain.GTimer.Wait(modMain.QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1)
                    If Me.GetRegB(SynthStatesLT_Prt.Addr, SynthStatesLT_Prt.SStatesAll) <> SynthStatesLT_Prt.sState7 Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("SynthState7 latch failed, check qst.synthboardparameters cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If

                'SynthState8
                If DoProceed Or TestPassed Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, DataCtrl_Prt.TST_RST_BIT)
                    myPresents(0) = 256
                    modMain.QST.SynthBoardParameters.GenerateSelfTestSeq(10, myPresents)
                    modMain.QST.SynthBoardParameters.RunSequence(1)
                    modMain.GTimer.Wait(modMain.QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1)
                    If Me.GetRegB(SynthStatesLT_Prt.Addr, SynthStatesLT_Prt.SStatesAll) <> SynthStatesLT_Prt.sState8 Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("SynthState8 latch failed, check qst.synthboardparameters cable. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If

                ' Releases the latch-test reset so that normal runs are not held by it.
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.TST_RST_BIT, 0)
            End If
            '*****************************************************************************
            '***  Test FIFO and SynthRun
            If DoProceed Or TestPassed Then
                PopK.AcquireDuringDelay = True   'Test AcquireDelay also
                PopK.RateQualify = False 'No need for rate Qual
                ' The mask covers both override bits, but the data sets only the amp-qualify bit,
                ' so the amp override is forced while the rate override is cleared.
                Me.SetRegB(TST_GEN_CTRL_PRT.Addr, TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT Or TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT, TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT)
                Me.OperMode = POPOPERMODE.MULTIPLESHORTBURSTQUAL
                modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(PopK)
                modMain.QST.SynthBoardParameters.RunSequence(1)
                ' Adds 1000 µs to the sequence time as margin before the count is read. HDelayus
                ' rounds the total to whole milliseconds.
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                ' With Cycles = 1 and a forced qualification, exactly one event must be counted.
                ' Both zero and more than one count as failure.
                If Me.GetPopcornCount() <> 1 Then
                    DoProceed = False
                    TestPassed = _
                        gUserMsgBox("Amp Threshold override failed to report any counts. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                Else
                    ' An ExactSize of -1 asks CaptureWaveformNewTSafe to size each waveform
                    ' itself. A timeout of -1 makes it return raw counts minus 512 instead of
                    ' scaled voltages.
                    exactSz = -1
                    Me.CaptureWaveformNewTSafe(Sngly, OutArray, Intarray, exactSz, -1, PopK)
                    ' SamplingRate is in samples per microsecond. At 160 MHz, for example, UBound
                    ' must be at least 1600.
                    If UBound(OutArray) < 10 * Me.SamplingRate Then 'Should digitize 10 microseconds
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("Amp Threshold override failed to digitize correct number of samples. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If
                PopK.RateQualify = True
            End If
            objIF.UpdateUserProgress(40)
            'Test Rate Qual
            If DoProceed Or TestPassed Then
                PopK.AmpQualify = False
                PopK.AcquireDuringDelay = True   'Test AcquireDelay also
                Me.SetRegB(TST_GEN_CTRL_PRT.Addr, TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT Or TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT, TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT)
                Me.OperMode = POPOPERMODE.MULTIPLESHORTBURSTQUAL
                modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(PopK)
                modMain.QST.SynthBoardParameters.RunSequence(1)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                If Me.GetPopcornCount() <> 1 Then
                    DoProceed = False
                    TestPassed = _
                        gUserMsgBox("Rate Threshold override failed to report any counts. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                Else
                    exactSz = -1
                    Me.CaptureWaveformNewTSafe(Sngly, OutArray, Intarray, exactSz, -1, PopK)
                    ' The rate-qualified run must cover at least 19 µs; at 160 MHz that is 3040
                    ' samples.
                    If UBound(OutArray) < 19 * Me.SamplingRate Then
                        DoProceed = False
                        TestPassed = _
                            gUserMsgBox("Rate Threshold override failed to digitize correct number of samples. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    End If
                End If
                PopK.AmpQualify = True
                PopK.AcquireDuringDelay = False
            End If
            ' Clears both override bits unconditionally, so later steps see real qualification
            ' even if an earlier step was skipped.
            Me.SetRegB(TST_GEN_CTRL_PRT.Addr, TST_GEN_CTRL_PRT.TST_AMP_QUAL_BIT Or TST_GEN_CTRL_PRT.TST_RAte_QUAL_BIT, 0)
            objIF.UpdateUserProgress(50)
            ' Zero thresholds at high gain let noise alone qualify events. Any nonzero count
            ' passes the next two checks.
            Me.RateThreshold = 0
            Me.AmpThreshold = 0
            Me.GainSelect = POPGAINSEL.HighGain
            'Test Amp threshold = 0
            If DoProceed Or TestPassed Then
                PopK.AmpQualify = True
                PopK.RateQualify = False
                PopK.AcquireDuringDelay = False
                modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(PopK)
                modMain.QST.SynthBoardParameters.RunSequence(1)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                If Me.GetPopcornCount() = 0 Then
                    DoProceed = False
                    TestPassed = _
                        gUserMsgBox("Amp threshold = 0 failed to produce any counts. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                End If
            End If
            objIF.UpdateUserProgress(60)
            'Test Rate threshold = 0 with acquire-during-delay
            If DoProceed Or TestPassed Then
                PopK.AmpQualify = False
                PopK.RateQualify = True
                PopK.AcquireDuringDelay = True
                modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(PopK)
                modMain.QST.SynthBoardParameters.RunSequence(1)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                If Me.GetPopcornCount() = 0 Then
                    DoProceed = False
                    TestPassed = _
                        gUserMsgBox("Rate threshold = 0 failed to produce any counts. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                End If
            End If
            objIF.UpdateUserProgress(65)
            PopK.AcquireDuringDelay = False
            'Test no-qual feature
            'this is more like a hardware test than a frontend test
            If DoProceed Or TestPassed Then
                ' Gain code 2 is LOWGAIN. With both qualifications off and thresholds at 3000, the
                ' single long burst must still digitize at least 10 µs of data.
                Me.GainSelect = 2
                Me.AmpThreshold = 3000
                Me.RateThreshold = 3000
                PopK.AmpQualify = False
                PopK.RateQualify = False
                Me.OperMode = POPOPERMODE.SINGLELONGBURST
                modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(PopK)
                modMain.QST.SynthBoardParameters.RunSequence(1)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                ReDim OutArray(0)
                exactSz = -1
                Me.CaptureWaveformNewTSafe(Sngly, OutArray, Intarray, exactSz, -1, PopK)
                If UBound(OutArray) < 10 * Me.SamplingRate Then 'Should digitize 10 microseconds
                    DoProceed = False
                    TestPassed = _
                        gUserMsgBox("Qual-less run failed to digitize correct number of samples. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                End If
            End If
            objIF.UpdateUserProgress(70)
            'Ramp test
            If DoProceed Or TestPassed Then
                Me.OperMode = POPOPERMODE.SINGLELONGBURST
                ' Test-generator mode 0x1000 in the top nibble of register 0x36 drives the ramp
                ' test. Because the capture returns raw counts, neighbouring samples must differ
                ' by exactly 1.
                Me.SetRegB(TST_GEN_CTRL_PRT.Addr, TST_GEN_CTRL_PRT.TST_GEN_CTRL, &H1000S)
                modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(PopK)
                modMain.QST.SynthBoardParameters.RunSequence(1)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                exactSz = -1
                Me.CaptureWaveformNewTSafe(Sngly, OutArray, Intarray, exactSz, -1, PopK)
                If UBound(OutArray) < 10 * Me.SamplingRate Then 'Should digitize 10 microseconds
                    TestPassed = _
                        gUserMsgBox("Ramp test mode did not produce any data. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    DoProceed = False
                Else
                    ' Checks samples 0 through 993. The preceding length check guarantees enough
                    ' samples whenever 10 * SamplingRate is at least 993.
                    For Index = 0 To 992
                        If OutArray(Index + 1) - OutArray(Index) <> 1 Then
                            TestPassed = _
                                gUserMsgBox("Ramp test showed inconsistent data. " & _
                                "Stepsize=" & first & " " & _
                                "measured=" & CStr(OutArray(Index + 1) - OutArray(Index)) & "." & _
                                "Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                            DoProceed = False
                            Exit For
                        End If
                    Next Index
                End If
                Me.SetRegB(TST_GEN_CTRL_PRT.Addr, TST_GEN_CTRL_PRT.TST_GEN_CTRL, 0)
            End If
            objIF.UpdateUserProgress(80)
            'DC level test
            If DoProceed Or TestPassed Then
                Dim smplval1 As Single
                Dim smplval2 As Single
                ' Levels 341 and 682 alternate, so both halves of the 10-bit range are exercised.
                ' Mode 0x3000 outputs the programmed levels in turn.
                Me.SetTestModeSamples(341US, 682US, 341US, 682US)
                Me.OperMode = POPOPERMODE.SINGLELONGBURST
                Me.SetRegB(TST_GEN_CTRL_PRT.Addr, TST_GEN_CTRL_PRT.TST_GEN_CTRL, &H3000S)
                modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(PopK)
                modMain.QST.SynthBoardParameters.RunSequence(1)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                exactSz = -1
                Me.CaptureWaveformNewTSafe(Sngly, OutArray, Intarray, exactSz, -1, PopK)
                If UBound(OutArray) < 10 * Me.SamplingRate Then 'Should digitize 10 microseconds
                    TestPassed = _
                        gUserMsgBox("DC level test mode did not produce any data. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    DoProceed = False
                Else
                    ' The first two samples act as references. They must differ, and every later
                    ' group of four must repeat the pattern a, b, a, b.
                    smplval1 = OutArray(0)
                    smplval2 = OutArray(1)
                    If smplval2 = smplval1 Then
                        TestPassed = _
                            gUserMsgBox("DC level test failed: samples are equal. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                        DoProceed = False
                    Else
                        ' Stepping by four up to UBound - 3 keeps Index + 3 inside the array.
                        For Index = 0 To UBound(OutArray) - 3 Step 4
                            If Not (OutArray(Index) = smplval1 And _
                                    OutArray(Index + 2) = smplval1 And _
                                    OutArray(Index + 1) = smplval2 And _
                                    OutArray(Index + 3) = smplval2) Then
                                TestPassed = _
                                gUserMsgBox("DC level test showed inconsistent data. " & _
                                "Location=" & CStr(Index) & ". " & _
                                "Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                                DoProceed = False
                                Exit For
                            End If
                        Next
                    End If
                End If
                Me.SetRegB(TST_GEN_CTRL_PRT.Addr, TST_GEN_CTRL_PRT.TST_GEN_CTRL, 0)
            End If
            objIF.UpdateUserProgress(90)
            '*****************************************************************************
            '***  CALCULATE STATISTICS
            Dim qualsarray(,) As Double = Nothing
            If DoProceed Or TestPassed Then
                'Test stat generation
                Me.SetTestModeSamples(256US, 768US, 256US, 768US)
                PopK.AmpQualify = True
                Me.SetRegB(Stat_Offs_CTRL.Addr, Stat_Offs_CTRL.OFFS_CORR, 0)
                Me.OperMode = POPOPERMODE.SINGLELONGBURST
                modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(PopK)
                ' Mask 0xF800 covers the generator-mode nibble and the amp-qualify override; data
                ' 0x3800 selects level mode 0x3000 and forces amp qualification.
                Me.SetRegB(TST_GEN_CTRL_PRT.Addr, 63488, 14336)
                modMain.QST.SynthBoardParameters.RunSequence(1)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                If Not Me.CaptureStats(qualsarray, True) Then
                    TestPassed = _
                        gUserMsgBox("Stat calculation test did not produce any data. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                    DoProceed = False
                Else
                    If (DoProceed Or TestPassed) And qualsarray(0, PopStatCols.MaxADC) <> 256 Then
                        TestPassed = _
                            gUserMsgBox("Stat maxadc is wrong. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                        DoProceed = False
                    End If
                    If (DoProceed Or TestPassed) And qualsarray(0, PopStatCols.minadc) <> -256 Then
                        TestPassed = _
                            gUserMsgBox("Stat MinADC is wrong. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                        DoProceed = False
                    End If
                    If (DoProceed Or TestPassed) And qualsarray(0, PopStatCols.GateNum) <> 1 Then
                        TestPassed = _
                            gUserMsgBox("Stat GateNum is wrong. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                        DoProceed = False
                    End If
                    If (DoProceed Or TestPassed) And qualsarray(0, PopStatCols.RMSADC) <> 256 Then
                        TestPassed = _
                            gUserMsgBox("Stat GateNum is wrong. Do you wish to continue self-test", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes
                        DoProceed = False
                    End If
                End If
                ' Turns the generator off, then rewrites the offset correction for the current
                ' gain to undo the zero written above.
                Me.SetRegB(TST_GEN_CTRL_PRT.Addr, 63488, 0US)
                Me.UpdateStatOffsReg()
            End If

            '*****************************************************************************
            '***  TERMINATE
            Me.Dac(DACSelEnum.offs) = &H800S 'Write dc offset dac to mid scale

            objIF.UpdateUserProgress(100)
            ' The result is DoProceed, not TestPassed, so agreeing to continue after a failure
            ' still reports failure.
            SelfTest = DoProceed
            If DoProceed Then
                objIF.UpdateUserStatus("Popcorn2 Board - Self-test PASS")
            Else
                objIF.UpdateUserStatus("Popcorn2 Board - Self-test FAIL")
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "SelfTest")
            SelfTest = False
        Finally
            ' Runs even when an exception occurs, so the caller's gain selection is always
            ' restored.
            Me.GainSelect = testgain
        End Try

    End Function
    ''' <summary>
    ''' Converts microseconds to a Thread.Sleep in whole milliseconds. CInt rounds half to even, so
    ''' 2500 µs sleeps 2 ms, 1400 µs sleeps 1 ms, and anything below 500 µs sleeps 0 ms.
    ''' </summary>
    Private Sub HDelayus(ByVal usdelay As Single)
        Thread.Sleep(CInt(usdelay / 1000))
    End Sub

#End Region

#Region " TS-Special Popcorn voltage calibration functions "
    ''' <summary>
    ''' Values outside 0 to 3 are ignored without error, and the previous setting is kept.
    ''' </summary>
    Friend Property StatCalcOverride() As Short
        Get
            StatCalcOverride = Me.mvarStatCalcOverride
        End Get
        Set(ByVal Value As Short)
            If Value >= 0 And Value <= 3 Then
                Me.mvarStatCalcOverride = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The page is bits 4-7 of the logical address. For example, 0x2C selects page 2, and its
    ''' in-page offset is 0xC. The page register is written only when the shadow shows a different
    ''' page, which saves bus writes when several accesses in a row use the same page.
    ''' </summary>
    Public Sub SetPage(ByVal Addr As UInt16)
        Dim newpage As UInt16
        newpage = (Addr And &HF0US) >> 4
        If (Pop2RegImg(PageAddr) And PageMask) <> newpage Then
            Me.SetRegB(PageAddr, PageMask, newpage)
            ' Changes only the page nibble of the shadow word, so other bits of register 11 keep
            ' the values last written.
            Pop2RegImg(PageAddr) = (Pop2RegImg(PageAddr) And Not (PageMask)) Or (newpage And PageMask)
        End If
    End Sub
    ''' <summary>
    ''' Returns to page 0 after each paged access, so the next SetPage sees a consistent shadow and
    ''' page-0 registers such as ALTCONTROL work without paging.
    ''' </summary>
    Public Sub ResetPage()
        If (Pop2RegImg(PageAddr) And PageMask) <> 0 Then
            Me.SetRegB(PageAddr, PageMask, 0US)
            Pop2RegImg(PageAddr) = (Pop2RegImg(PageAddr) And Not (PageMask)) Or (0US And PageMask)
        End If
    End Sub
    ''' <summary>
    ''' Read-modify-write against the shadow, not the hardware: the bits under Mask are cleared and
    ''' data is ORed in. Data is not masked, so any bits it carries outside Mask are also set.
    ''' Example: shadow 0x0380, Mask 0x0080, data 0 gives 0x0300. The shadow is updated only after
    ''' the bus write and the page reset.
    ''' </summary>
    Public Sub SetRegB(ByVal RegAddr As UInt16, ByVal Mask As UInt16, ByVal data As UInt16) Implements iSerialCom.SetRegB
        Dim wordtoWrite As UInt16

        wordtoWrite = (Pop2RegImg(RegAddr) And Not Mask) Or data
        ' The page register itself is written directly. Paging it would call SetRegB again for the
        ' same address.
        If RegAddr <> PageAddr Then 'Special case
            Me.SetPage(RegAddr)
        End If
        ' The physical address is the slot base plus the low nibble. For example, logical 0x2C on
        ' slot 0 goes to 62224 + 12 after page 2 is selected.
        Me.objIF.SetRegWord(Me.mvarBaseAddr + (RegAddr And PageMask), wordtoWrite)
        If Not (Me.NotifyCOMM Is Nothing) Then
            Me.NotifyCOMM.Invoke("SetRegister", RegAddr, wordtoWrite)
        End If
        If RegAddr <> PageAddr Then 'Special case
            Me.ResetPage()
        End If
        Pop2RegImg(RegAddr) = wordtoWrite
    End Sub
    ''' <summary>
    ''' Always reads the hardware and masks the result. It does not update the shadow, so RegValue
    ''' may differ from what is returned here for status or latch registers.
    ''' </summary>
    Public Function GetRegB(ByVal RegAddr As UInt16, ByVal Mask As UInt16) As UInt16 Implements iSerialCom.GetRegB
        Dim wordRead As UInt16
        If RegAddr <> PageAddr Then 'Special case
            Me.SetPage(RegAddr)
        End If
        wordRead = Me.objIF.GetRegWord(Me.mvarBaseAddr + (RegAddr And PageMask))
        If Not (Me.NotifyCOMM Is Nothing) Then
            Me.NotifyCOMM.Invoke("GetRegister", RegAddr, wordRead)
        End If
        If RegAddr <> PageAddr Then 'Special case
            Me.ResetPage()
        End If
        GetRegB = wordRead And Mask
    End Function
    ''' <summary>
    ''' Used to read spi writeable stat reg
    ''' </summary>
    ''' <param name="addr"></param>
    ''' <param name="mask"></param>
    ''' <returns>regvalue</returns>
    Public ReadOnly Property RegValue(ByVal addr As UInt16, ByVal mask As UInt16) As UInt16 Implements iSerialCom.RegValue
        Get
            ' Returns the shadow, meaning the last value written through SetRegB, not a fresh read
            ' from the board.
            Return (Pop2RegImg(addr) And mask)
        End Get
    End Property

    ''' <summary>
    ''' Two-bit field in bits 8-9 of register 0x1D. The getter reads the shadow, and the setter
    ''' ignores values outside 0 to 3. For example, 2 writes 0x0200 under mask 0x0300.
    ''' </summary>
    Public Property LFCutoff() As Short
        Get
            LFCutoff = CShort((Pop2RegImg(DataCtrl_Prt.Addr) And DataCtrl_Prt.CUT_AC) >> 8)
        End Get
        Set(ByVal Value As Short)
            If Value < 0 Or Value > 3 Then Exit Property
            SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.CUT_AC, CUShort(Value << 8))
        End Set
    End Property

    ''' <summary>
    ''' Two-point linear calibration. It measures the mean input voltage with the offset DAC at 0
    ''' and at 0xFFF, fits a line, and sets the DAC where that line crosses zero volts. It returns
    ''' an error text, which is empty on success and also empty after an exception.
    ''' </summary>
    Friend Function CalibrateDCOffsetCoarse(ByVal ReadTime As Single, Optional ByRef grfData As Gigasoft.ProEssentials.Pesgo = Nothing) As String
        Dim ErrMessage As String
        Dim count As Single
        Dim Index As Integer
        Dim Slope As Double
        Dim Intercept As Double
        Dim ActNdx As Integer
        Dim xVals(1) As Double
        Dim yVals(1) As Double
        Dim t() As Single = Nothing
        Dim v() As Single = Nothing
        Dim aevents(,) As Integer = Nothing
        Dim ExactSZ As Integer
        Try
            Dim RefVal As Single
            Dim stepsiz As Single
            With Me.PocketPopTest
                ErrMessage = ""
                .Cycles = 1 'synthrun shoud not be high in qual less mode
                .AmpQualify = True
                .ReadDuration = ReadTime
                .DelayDuration = 1
                .WriteDuration = 1
                .NoWrite = True
                .Threshold = 0
                .DigitizePulse = True
                .AcquireDuringDelay = False
                Me.GainSelect = POPGAINSEL.LOWGAIN
                Me.LFCutoff = 2
                Me.OperMode = POPOPERMODE.MULTIPLESHORTBURSTQUAL
                modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(Me.PocketPopTest)
                ' The capture returns raw counts minus 512 (timeout -1), so (v + 512) / 512 - 1
                ' maps counts 0 to 1023 onto about -1 to +1 V. For example, v = 256 gives 0.5 V.
                RefVal = -1 * 1
                stepsiz = 1 / 512.0F

                ' An optional graph is reset to one placeholder subset. PlotResult then appends
                ' each run after it.
                If Not grfData Is Nothing Then
                    grfData.PeData.Subsets = 1
                    grfData.PeData.Points = 1
                    grfData.PeFunction.ReinitializeResetImage()
                End If
                '****************************************************************************************
                '***  FIRST ITERATION (ZERO)
                '***
                Me.Dac(DACSelEnum.offs) = 0
                modMain.QST.SynthBoardParameters.RunSequence(.Cycles)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                Me.CaptureWaveformNewTSafe(t, v, aevents, ExactSZ, -1, Me.PocketPopTest)
                Index = 0
                count = 0
                ' Averages every element except the last one of the capture.
                For ActNdx = 0 To UBound(v) - 1
                    count += (v(ActNdx) + 512) * stepsiz + RefVal
                    Index += 1
                Next
                xVals(0) = Me.Dac(DACSelEnum.offs)
                yVals(0) = count / Index
                Me.PlotResult(grfData, "DAC=0", t, v)
                '****************************************************************************************
                '***  SECOND ITERATION (FULL SCALE)
                '***
                Me.Dac(DACSelEnum.offs) = &HFFFS
                modMain.QST.SynthBoardParameters.RunSequence(.Cycles)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                Me.CaptureWaveformNewTSafe(t, v, aevents, ExactSZ, -1, Me.PocketPopTest)
                Index = 0
                count = 0
                For ActNdx = 0 To UBound(v) - 1
                    count += (v(ActNdx) + 512) * stepsiz + RefVal
                    Index += 1
                Next
                xVals(1) = Me.Dac(DACSelEnum.offs)
                yVals(1) = count / Index
                Me.PlotResult(grfData, "DAC=FFF", t, v)
                '****************************************************************************************
                '***  COMPUTE AN ALGEBRAIC SOLUTION TO CALCULATE OFFSET
                '***
                Slope = (yVals(1) - yVals(0)) / (xVals(1) - xVals(0))
                Intercept = yVals(1) - xVals(1) * Slope
                ' A flat response cannot be solved, so the DAC is set to mid-scale 0x800 and an
                ' error is reported.
                If Slope <> 0 Then
                    Me.Dac(DACSelEnum.offs) = CShort(-Intercept / Slope)
                Else
                    Me.Dac(DACSelEnum.offs) = &H800S
                    ErrMessage = "Could not calibrate dc offset. Slope = 0."
                End If

                ' Runs one more capture at the solved DAC only to plot the result; nothing else is
                ' changed.
                If Not grfData Is Nothing Then
                    modMain.QST.SynthBoardParameters.RunSequence(.Cycles)
                    HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                    Me.CaptureWaveformNewTSafe(t, v, aevents, ExactSZ, -1, Me.PocketPopTest)
                    Me.PlotResult(grfData, "DAC=" & Hex(Me.Dac(DACSelEnum.offs)), t, v)
                End If

            End With
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CalibrateDCOffsetCoarse")
            ErrMessage = ""
        End Try
        CalibrateDCOffsetCoarse = ErrMessage
    End Function

    ''' <summary>
    ''' The delay line is moved relative to the stored tap count. A direction bit is set, then
    ''' DLY_INCR_EN is written once per step. For example, going from 3 to 7 sets the up direction
    ''' and makes four enable writes. A value of 0 pulses IDLY_RST instead and needs no stepping.
    ''' </summary>
    Public Property CLKDelay() As Short
        Get
            Return Me.mvarCLKDelay
        End Get
        Set(ByVal Value As Short)
            Dim i As Short
            Dim w() As Short
            If Value = 0 Then 'reset
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.IDLY_RST_BIT, DataCtrl_Prt.IDLY_RST_BIT)
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.IDLY_RST_BIT, 0)
                Sleep(10)
                Me.mvarCLKDelay = 0
            Else
                ' An equal value returns before any register write and leaves the stored count
                ' unchanged.
                If Value > Me.mvarCLKDelay Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.DLY_INCR_BIT, DataCtrl_Prt.DLY_INCR_BIT)
                ElseIf Value < Me.mvarCLKDelay Then
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.DLY_INCR_BIT, 0)
                Else
                    Exit Property
                End If
                ReDim w(System.Math.Abs(Value - Me.mvarCLKDelay))
                For i = 1 To System.Math.Abs(Value - Me.mvarCLKDelay)
                    Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.DLY_INCR_EN, DataCtrl_Prt.DLY_INCR_EN)
                Next
                ' Clears the enable after stepping and waits 10 ms before the new delay is used.
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.DLY_INCR_EN, 0)
                Sleep(10)
            End If
            Me.mvarCLKDelay = Value
        End Set
    End Property

    ''' <summary>
    ''' Finds the offset DAC code that minimizes the squared RMS. It measures at points spread
    ''' around the current code, fits a quadratic with RegressionQ, and moves to its vertex. On a
    ''' failed fit it sets mid-scale and returns an error text; on success or after an exception it
    ''' returns an empty string.
    ''' </summary>
    Friend Function CalibrateDCOffsetFine(ByVal ReadTimeuS As Single, ByVal StepMultipler As Short, ByVal NumPoints As Short, Optional ByRef grfData As Gigasoft.ProEssentials.Pesgo = Nothing) As String
        Dim ErrMessage As String
        Dim coefC, coefA, coefB, rValue As Double
        Dim errCode As Short
        Dim pointNdx As Short
        Dim xVals() As Double
        Dim t() As Single = Nothing
        Dim v() As Single = Nothing
        Dim aevents(,) As Integer = Nothing
        Dim ExactSZ As Integer
        Dim yVals() As Double
        Dim startDac As Short
        Dim stats(,) As Double = Nothing
        Dim sw As New CStopWatchMM
        Try
            sw.Reset()
            With Me.PocketPopTest
                .Cycles = 1
                .AmpQualify = True
                .ReadDuration = ReadTimeuS
                .DelayDuration = 10
                .WriteDuration = 50
                .NoWrite = True
                .BiasOnDuringWrite = True
                .Frequency = 100
                .Field = 0
                .Threshold = 0
                Me.AmpThreshold = 0
                .DigitizePulse = False
            End With
            ErrMessage = ""
            If Not grfData Is Nothing Then
                grfData.PeData.Subsets = 1
                grfData.PeData.Points = 1
                grfData.PeFunction.ReinitializeResetImage()
            End If
            Me.OperMode = POPOPERMODE.SINGLELONGBURSTQUAL
            modMain.QST.SynthBoardParameters.GenerateRunSeqNewTSafe(Me.PocketPopTest)
            Me.GainSelect = POPGAINSEL.HighGain
            Me.LFCutoff = 2
            startDac = Me.Dac(DACSelEnum.offs)
            ReDim xVals(NumPoints)
            ReDim yVals(UBound(xVals))
            pointNdx = 0
            ' Point order: the starting code first, then alternately plus and minus StepMultipler
            ' * 2^(1 + (pointNdx - 1) \ 2). For example, with StepMultipler 4 the codes are start,
            ' +8, -8, +16, -16 and so on.
            Do
                If pointNdx = 0 Then
                    Me.Dac(DACSelEnum.offs) = startDac
                ElseIf (pointNdx - 1) Mod 2 = 0 Then
                    Me.Dac(DACSelEnum.offs) = CShort(startDac + StepMultipler * 2 ^ (1 + (pointNdx - 1) \ 2))
                Else
                    Me.Dac(DACSelEnum.offs) = CShort(startDac - StepMultipler * 2 ^ (1 + (pointNdx - 1) \ 2))
                End If
                modMain.QST.SynthBoardParameters.RunSequence(1)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                If Not grfData Is Nothing Then
                    Me.CaptureWaveformNewTSafe(t, v, aevents, ExactSZ, -1, Me.PocketPopTest)
                    Me.PlotResult(grfData, "DAC=" & Hex(Me.Dac(DACSelEnum.offs)), t, v)
                End If
                ' Each successful statistics read is stored at the incremented index. A failed
                ' read ends the loop early by jumping pointNdx to NumPoints.
                If Me.CaptureStats(stats, True) Then
                    pointNdx = CShort(pointNdx + 1)
                    xVals(pointNdx) = Me.Dac(DACSelEnum.offs)
                    ' RMS squared equals variance plus mean squared. When the mean is linear in
                    ' the DAC code this is a parabola in the code, and its minimum lies where the
                    ' mean is zero.
                    yVals(pointNdx) = stats(0, PopStatCols.RMSADC) ^ 2
                Else
                    pointNdx = NumPoints
                End If
            Loop While pointNdx < NumPoints
            Quasi97.regress.RegressionQ(xVals, yVals, pointNdx, coefA, coefB, coefC, rValue, errCode)
            If errCode <> 0 Then
                ErrMessage = "Could not calibrate dc offset. Errorcode =" & CStr(CInt(errCode))
            ElseIf rValue < 0.6 Then
                ErrMessage = "Could not calibrate dc offset. R=" & CStr(rValue)
            ElseIf coefA = 0 Then
                ErrMessage = "Could not calibrate dc offset. A=0"
            Else
                ErrMessage = ""
                ' The vertex of a*x^2 + b*x + c is at -b/(2a). For example, a = 0.001 and b = -4
                ' give code 2000.
                Me.Dac(DACSelEnum.offs) = CShort(-coefB / (2 * coefA))
            End If
            If ErrMessage <> "" Then
                Me.Dac(DACSelEnum.offs) = &H800S
            End If
            If Not grfData Is Nothing Then
                modMain.QST.SynthBoardParameters.RunSequence(1)
                HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
                Me.CaptureWaveformNewTSafe(t, v, aevents, ExactSZ, -1, Me.PocketPopTest)
                Me.PlotResult(grfData, "Final", t, v)
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CalibrateDCOffsetFine")
            ErrMessage = ""
        End Try
        CalibrateDCOffsetFine = ErrMessage
    End Function

    ''' <summary>
    ''' Appends one subset to the graph. The point count grows to fit the longest array, x and y are
    ''' written with PEvsetEx starting at subsetNdx * Points, the label and color are set, and the
    ''' chart is repainted. The callers first set Subsets to 1, so the first call here writes subset
    ''' index 1.
    ''' </summary>
    Friend Sub PlotResult(ByRef grfdata As Gigasoft.ProEssentials.Pesgo, ByVal label As String, ByRef xV() As Single, ByRef yV() As Single)
        If Not grfdata Is Nothing Then
            grfdata.PeData.Subsets = grfdata.PeData.Subsets + 1
            Dim subsetNdx As Short = CShort(grfdata.PeData.Subsets - 1)
            If grfdata.PeData.Points < UBound(xV) + 1 Then
                grfdata.PeData.Points = UBound(xV) + 1
            End If
            Dim dummy As Single = 0
            'X values of the subset
            Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, 2135, subsetNdx * grfdata.PeData.Points, UBound(xV) + 1, xV, dummy)
            dummy = 0
            'Y values of the subset
            Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, 2140, subsetNdx * grfdata.PeData.Points, UBound(yV) + 1, yV, dummy)
            grfdata.PeString.SubsetLabels(subsetNdx) = label
            ' Colors repeat every eight subsets; subset 9, for example, reuses color 1.
            grfdata.PePlot.SubsetColors(subsetNdx) = Me.VividColors(subsetNdx Mod (UBound(Me.VividColors) + 1))
            grfdata.PePlot.SubsetLineTypes(subsetNdx) = LineType.ThinSolid
            grfdata.PeData.AutoScaleData = False
            grfdata.PeLegend.SubsetsToLegend(-1) = 0
            grfdata.PeData.RandomSubsetsToGraph(-1) = 0
            grfdata.PeFunction.ReinitializeResetImage()
            grfdata.Invalidate()
            ' Processes pending window messages so the graph repaints during long calibration
            ' loops.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Reads the statistics block from register 0x1F (page 1) and decodes each eight-word record
    ''' into a row of events, using the PopStatCols columns. It returns the validity flag of the
    ''' last decoded record, or False when no data remains or on error. Without scaling, ADC values
    ''' are raw counts minus 512. With scaling, they are volts (raw/512 - 1 plus the ADC offset)
    ''' divided by the channel, preamp and digital gain product over 1e6.
    ''' </summary>
    Public Function CaptureStats(ByRef events(,) As Double, Optional ByVal unScaledData As Boolean = False) As Boolean
        Dim statWrds() As UShort
        Dim statVals() As Integer
        Dim buf() As UShort = Nothing
        Dim sw As New CStopWatchMM
        Dim ndx As Integer
        Dim wrdNdx As Short
        Dim lsb, chanGain, adcOffset, uvScale As Double
        Dim readSize As Integer
        Dim extTrig As Boolean
        Dim evNdx As Short
        Dim statValid As Boolean
        Try
            Dim adcBase As Double
            If unScaledData Then
                lsb = 1
                adcOffset = 0
                chanGain = 1
                adcBase = -512
            Else
                uvScale = 1000000.0
                chanGain = Me.GetChannelGain(False, -1) * Me.PreampRdxRdyGain * Math.Abs(Me.GetDigAmpFactor(0)) / uvScale
                adcOffset = Me.ADCOffsetV(Me.GainSelect)
                lsb = 1 / 512
                adcBase = -1
            End If
            Me.SetPage(Stat_RB.Addr)
            Me.objIF.GetRegBlockSpecial(Me.mvarBaseAddr + Stat_RB.Addr, buf, readSize, 30, extTrig)
            Me.ResetPage()
            ' Scans backward for the last pair of adjacent words that both have bit 15 clear. The
            ' trailing header-flagged words after that pair are cut off. If no such pair exists,
            ' ndx ends at 0 and nothing is decoded.
            For ndx = UBound(buf) To 1 Step -1
                If (buf(ndx) And &H8000US) = 0 And (buf(ndx - 1) And &H8000US) = 0 Then
                    Exit For
                End If
            Next
            evNdx = 0
            If ndx > 0 Then
                ReDim Preserve buf(ndx)
                ' Row count assumes eight words per record; for example, 40 remaining words give 5
                ' rows.
                ReDim events((UBound(buf) + 1) \ 8 - 1, 6)
                ndx = 0
                Do
                    ' A set bit 15 starts a record. Any other word is skipped one at a time until
                    ' the next record start.
                    If (buf(ndx) And &H8000US) <> 0 Then
                        ReDim statWrds(7)
                        For wrdNdx = 0 To 7
                            statWrds(wrdNdx) = buf(ndx + wrdNdx)
                        Next
                        ReDim statVals(8)
                        ' Field layout: MaxADC is bits 5-14 of word 0. MinADC is bits 0-4 of word
                        ' 0 followed by bits 10-14 of word 1. Quals is bits 2-9 of word 1. GateNum
                        ' is bits 0-1 of word 1 followed by bits 3-14 of word 2. Gate size takes
                        ' 20 bits from words 2-4.
                        statVals(StatWords.adcmax) = (statWrds(0) And 32736) >> 5
                        statVals(StatWords.ADCMin) = ((statWrds(0) And 31) << 5) + ((statWrds(1) And 31744) >> 10)
                        statVals(StatWords.quals) = (statWrds(1) And 1020) >> 2
                        statVals(StatWords.GateNum) = ((statWrds(1) And 3) << 12) + ((statWrds(2) And 32760) >> 3)
                        statVals(StatWords.gatesize) = ((statWrds(2) And 7) << 17) + ((statWrds(3) And 32767) << 2) + ((statWrds(4) And 24576) >> 13)
                        statVals(StatWords.ADCOF) = (statWrds(4) And 4096) >> 12
                        statVals(StatWords.SQRSumOF) = (statWrds(4) And 2048) >> 11
                        ' The square sum is split: the high part has 13 bits (word 4 bits 0-10 and
                        ' word 5 bits 13-14), and the low part has 31 bits (word 5 bits 0-12, all
                        ' of word 6 and word 7 bits 12-14). They are recombined below as low +
                        ' 2^31 * high.
                        statVals(StatWords.ADCSQRSum1) = ((statWrds(4) And 2047) << 2) + ((statWrds(5) And 24576) >> 13)
                        statVals(StatWords.ADCSQRSum0) = ((statWrds(5) And 8191) << 18) + ((statWrds(6) And 32767) << 3) + ((statWrds(7) And 28672) >> 12)
                        ' A record whose last word has all twelve low bits set is flagged invalid.
                        ' Because this flag is overwritten for each record, only the last one
                        ' decides the return value.
                        statValid = Not ((statWrds(7) And 4095) = 4095)
                        events(evNdx, PopStatCols.GateNum) = statVals(StatWords.GateNum)
                        events(evNdx, PopStatCols.quals) = statVals(StatWords.quals)
                        events(evNdx, PopStatCols.MaxADC) = (statVals(StatWords.adcmax) * lsb + adcBase + adcOffset) / chanGain
                        events(evNdx, PopStatCols.minadc) = (statVals(StatWords.ADCMin) * lsb + adcBase + adcOffset) / chanGain
                        events(evNdx, PopStatCols.RMSADC) = statVals(StatWords.ADCSQRSum0) + 2147483648.0 * statVals(StatWords.ADCSQRSum1)
                        ' RMS = sqrt(sum / (4 * gatesize)) * lsb / gain. In the self-test, where
                        ' every sample is ±256, the result is exactly 256 when the square sum
                        ' covers 4 * gatesize samples.
                        events(evNdx, PopStatCols.RMSADC) = events(evNdx, PopStatCols.RMSADC) / (4 * statVals(StatWords.gatesize))
                        events(evNdx, PopStatCols.RMSADC) = events(evNdx, PopStatCols.RMSADC) ^ 0.5
                        events(evNdx, PopStatCols.RMSADC) = events(evNdx, PopStatCols.RMSADC) * lsb / chanGain
                        events(evNdx, PopStatCols.RMSOVRFlow) = statVals(StatWords.SQRSumOF)
                        events(evNdx, PopStatCols.ADCOvRFlow) = statVals(StatWords.ADCOF)
                        evNdx = CShort(evNdx + 1)
                        ndx = ndx + 8
                    Else
                        ndx = ndx + 1
                    End If
                Loop While ndx < UBound(buf)
                CaptureStats = statValid
            Else
                CaptureStats = False
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CaptureStats")
            CaptureStats = False
        End Try
    End Function

    ''' <summary>
    ''' Estimates the offset DAC slope from pairs of measurements taken symmetrically around a
    ''' center code, then sets the DAC where the measured offset extrapolates to zero. Pass 0 uses
    ''' the current gain around the current code (±128) and is accepted only if both offsets are
    ''' below 100 in magnitude; acceptance ends the loop. Otherwise pass 1 uses midlow gain at codes
    ''' 1 and 4095 and is always accepted if the offsets differ. Pass 2 then returns to the original
    ''' gain, ±128 around pass 1's result.
    ''' </summary>
    Public Function AdjustOffset(Optional ByVal ReadTimeuS As Single = 10) As Boolean
        Dim Success As Boolean
        Dim iter As Integer
        Dim offsets(1) As Double
        Dim dacVals(1) As Double
        Dim startDac As Short
        Dim totgain As Single
        Dim gains(1) As Short
        Dim dacSteps(5) As Short
        Dim oldCutoff, oldGain As Short
        Dim sw As New CStopWatchMM
        Try
            sw.Reset()
            oldCutoff = Me.LFCutoff
            oldGain = Me.GainSelect
            With Me.PocketPopTest
                .Cycles = 1
                .DigitizePulse = True
                .Threshold = 0
                .AmpQualify = True
                .ReadDuration = ReadTimeuS
                .DelayDuration = 1
                .WriteDuration = 50
                .NoWrite = True
                .BiasOnDuringWrite = True
            End With
            Me.AmpThreshold = 0
            Success = False
            Me.OperMode = POPOPERMODE.SINGLELONGBURSTQUAL
            modMain.QST.SynthBoardParameters.GeneratePopcornSeqTSafe(Me.PocketPopTest)
            Me.LFCutoff = 2
            startDac = Me.Dac(DACSelEnum.offs)
            ' gains(iter Mod 2) gives the original gain for passes 0 and 2 and midlow for pass 1.
            ' dacSteps holds a center and half-spread pair for each pass.
            gains(0) = oldGain
            gains(1) = POPGAINSEL.midlow
            dacSteps(0) = startDac
            dacSteps(1) = 128
            dacSteps(2) = 2048
            dacSteps(3) = 2047
            dacSteps(4) = startDac
            dacSteps(5) = 128
            For iter = 0 To 2
                Me.GainSelect = gains(iter Mod 2)
                dacVals(0) = dacSteps(2 * iter) - dacSteps(2 * iter + 1)
                offsets(0) = CalcDCOffset(CShort(dacVals(0)), totgain)
                dacVals(1) = dacSteps(2 * iter) + dacSteps(2 * iter + 1)
                offsets(1) = CalcDCOffset(CShort(dacVals(1)), totgain)
                If offsets(1) <> offsets(0) AndAlso (iter = 1 Or (Math.Abs(offsets(0)) < 100 And Math.Abs(offsets(1)) < 100)) Then
                    ' Example: code 1920 reads -50 and code 2176 reads 30. The correction is
                    ' 256/80 = 3.2 counts per unit, and the new code is 2176 - 30 * 3.2 = 2080.
                    Me.DCOffsetCorrection = CSng((dacVals(1) - dacVals(0)) / (offsets(1) - offsets(0)))
                    Me.Dac(DACSelEnum.offs) = CShort(dacVals(1) - offsets(1) * Me.DCOffsetCorrection)
                    ' Recentres pass 2 on the code found in this pass. Pass 1 does not exit, so
                    ' pass 2 can refine its coarse result at the original gain.
                    dacSteps(4) = Me.Dac(DACSelEnum.offs)
                    Success = True
                    If iter <> 1 Then Exit For
                End If
            Next
            ' Restores the saved cutoff and gain only on the normal path; after an exception they
            ' stay as the calibration left them.
            Me.LFCutoff = oldCutoff
            Me.GainSelect = oldGain
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CalibrateDCOffsetDACGain")
            Success = False
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Sets the offset DAC, runs one sequence, captures scaled data (DiagVector 0) and returns the
    ''' mean of v * totgain * 0.001 over all samples.
    ''' </summary>
    Private Function CalcDCOffset(ByVal DacSetting As Short, ByRef totgain As Single) As Double
        Dim t() As Single = Nothing
        Dim v() As Single = Nothing
        Dim aevents(,) As Integer = Nothing
        Me.Dac(DACSelEnum.offs) = DacSetting
        modMain.QST.SynthBoardParameters.RunSequence(1)
        HDelayus(modMain.QST.SynthBoardParameters.SequenceTime_uS + 1000)
        Me.CapturePopcornTSafe(t, v, aevents, Me.PocketPopTest, 0)
        Dim total As Double = 0
        For ndx As Integer = 0 To UBound(v)
            total += v(ndx) * totgain * 0.001
        Next
        CalcDCOffset = total / (UBound(v) + 1)
    End Function

    ''' <summary>
    ''' Returns 350 whatever the argument, so PreampRdxRdyGain always reads 350 and every gain
    ''' product built from it uses that value.
    ''' </summary>
    Public Function GetAdjustedACGain(ByRef NominalGain As Single) As Double
        Return 350
    End Function

    Public Property PreampRdxRdyGain() As Single
        Get
            Return CSng(GetAdjustedACGain(mvarPreampRdxRdyGain))
        End Get
        Set(ByVal Value As Single)
            mvarPreampRdxRdyGain = Value
            ' The event carries the adjusted gain, the same value the getter returns, not the raw
            ' value just stored.
            RaiseEvent PreampGainChanged(CSng(GetAdjustedACGain(mvarPreampRdxRdyGain)))
        End Set
    End Property

    Public Property ClampDelay() As Short
        Get
            Return mvarClampDelay
        End Get
        Set(ByVal Value As Short)
            ' Mapping onto the two bits: no delay sets both, 100 ns clears both, 200 ns sets only
            ' CLAMPDEL1, and 300 ns sets only CLAMPDEL2. Other values write nothing but are still
            ' stored.
            Select Case Value
                Case CLAMPDEL.DELAYNONE
                    Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL1 Or ALTERACONTROL.CLAMPDEL2, ALTERACONTROL.CLAMPDEL1 Or ALTERACONTROL.CLAMPDEL2)
                Case CLAMPDEL.DELAY100NS
                    Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL1 Or ALTERACONTROL.CLAMPDEL2, 0)
                Case CLAMPDEL.DELAY200NS
                    Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL1 Or ALTERACONTROL.CLAMPDEL2, ALTERACONTROL.CLAMPDEL1)
                Case CLAMPDEL.DELAY300NS
                    Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.CLAMPDEL1 Or ALTERACONTROL.CLAMPDEL2, ALTERACONTROL.CLAMPDEL2)
            End Select
            Me.mvarClampDelay = Value
        End Set
    End Property

    Public ReadOnly Property GetStatus() As Int32
        Get
            ' Reports a fixed status of 1 while both module flags are set; otherwise it reads the
            ' whole status word.
            If gRandomTestResultsMode And gRunTestInProgress Then
                Return 1
            Else
                Return Me.GetRegB(CUShort(POPREGADDR.ALTSTATUS), &HFFFFUS)
            End If
        End Get
    End Property

#End Region

#Region " POPCORN 2 "

    Public Property OperMode() As Short
        Get
            Return mvarOperMode
        End Get
        Set(ByVal Value As Short)
            ' Bit 16 of the EEPROM mode field locks the mode. For example, "17" makes this setter
            ' do nothing and leaves the stored mode unchanged.
            If Not ((Short.Parse(Me.EE.EEGetField(eeFields.PopcornMode)) And 16) <> 0) Then
                ' Three separate writes leave at most one of the three ALTCONTROL mode bits set;
                ' count mode clears all of them. A value outside the enum changes no bits but is
                ' still stored.
                Select Case Value
                    Case POPOPERMODE.COUNTMODE
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.MULTLSHORTBURSTQUAL, 0)
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURST, 0)
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURSTQUAL, 0)
                    Case POPOPERMODE.MULTIPLESHORTBURSTQUAL
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.MULTLSHORTBURSTQUAL, ALTERACONTROL.MULTLSHORTBURSTQUAL)
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURST, 0)
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURSTQUAL, 0)
                    Case POPOPERMODE.SINGLELONGBURST
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.MULTLSHORTBURSTQUAL, 0)
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURST, ALTERACONTROL.SINGLONGBURST)
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURSTQUAL, 0)
                    Case POPOPERMODE.SINGLELONGBURSTQUAL
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.MULTLSHORTBURSTQUAL, 0)
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURST, 0)
                        Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.SINGLONGBURSTQUAL, ALTERACONTROL.SINGLONGBURSTQUAL)
                End Select
                Me.mvarOperMode = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each gain uses two bits in two registers: the mid-range select in 0x1D and the high-gain bit
    ''' in ALTCONTROL. Low or off clears both, high sets only the high bit, midhigh sets both, and
    ''' midlow sets only the mid-range bit. The ALTCONTROL LOWGAIN bit is cleared in every case.
    ''' </summary>
    Public Sub SelectGain(ByVal vdata As Short)
        Select Case vdata

            Case POPGAINSEL.BOTHOFF, POPGAINSEL.LOWGAIN
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.MidGainRangeSEL, 0)
                Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.HighGain Or ALTERACONTROL.LOWGAIN, 0)
            Case POPGAINSEL.HighGain
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.MidGainRangeSEL, 0)
                Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.HighGain Or ALTERACONTROL.LOWGAIN, ALTERACONTROL.HighGain)
            Case POPGAINSEL.midhigh
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.MidGainRangeSEL, DataCtrl_Prt.MidGainRangeSEL)
                Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.HighGain Or ALTERACONTROL.LOWGAIN, ALTERACONTROL.HighGain)
            Case POPGAINSEL.midlow
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.MidGainRangeSEL, DataCtrl_Prt.MidGainRangeSEL)
                Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.HighGain Or ALTERACONTROL.LOWGAIN, 0)

        End Select
    End Sub

#End Region

#Region " PROPERTIES "

    Public Property [GainSelect]() As Short
        Get
            Return mvarGainSelect
        End Get
        Set(ByVal Value As Short)

            ' Bit 32 of the EEPROM mode field locks the gain. When unlocked, the stat offset
            ' register is refreshed because the ADC offset depends on the selected gain.
            If (Short.Parse(Me.EE.EEGetField(eeFields.PopcornMode)) And 32) = 0 Then
                Me.mvarGainSelect = Value
                Me.SelectGain(Value)
                Me.UpdateStatOffsReg()
            End If

        End Set
    End Property

    Public Property SamplingRate() As Single
        Get
            Return mvarSamplingRate
        End Get
        Set(ByVal Value As Single)
            ' 160 keeps the clock source selected when ADC_ClkSel is clear. Rates between 10 and
            ' 600 program the synthesizer and set ADC_ClkSel. Other values change no clock
            ' setting.
            If (Value = 160) Then
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.ADC_ClkSel, 0)
            ElseIf (Value > 10 And Value < 600) Then 'New sampling rate/sample clock ~ all cases
                Me.si570.Frequency = Value
                Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.ADC_ClkSel, DataCtrl_Prt.ADC_ClkSel)
            End If
            ' The clock manager is reset and given 10 ms after every call, and the value is stored
            ' even when no clock setting was changed above.
            Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.ADC_DCM_RST_BIT, DataCtrl_Prt.ADC_DCM_RST_BIT)
            Me.SetRegB(DataCtrl_Prt.Addr, DataCtrl_Prt.ADC_DCM_RST_BIT, 0US)
            Sleep(10)
            Me.mvarSamplingRate = Value
        End Set
    End Property

    ''' <summary>
    ''' At 160 MHz, returns the mean of the two channel offsets; for example, 0.01 and 0.03 give
    ''' 0.02. At other rates it returns the offset field for the given gain, or 0 for BOTHOFF or any
    ''' unknown code.
    ''' </summary>
    Friend Function ADCOffsetV(ByVal gainsel As Short) As Single
        ADCOffsetV = 0
        If Me.SamplingRate = 160 Then
            ADCOffsetV = (Single.Parse(Me.EE.EEGetField(eeFields.ChanOffsetA)) + _
                            Single.Parse(Me.EE.EEGetField(eeFields.ChanOffsetB))) / 2.0F
        Else
            Select Case gainsel
                Case POPGAINSEL.HighGain
                    ADCOffsetV = Single.Parse(Me.EE.EEGetField(eeFields.HGainOffset))
                Case POPGAINSEL.LOWGAIN
                    ADCOffsetV = Single.Parse(Me.EE.EEGetField(eeFields.LGainOffset))
                Case POPGAINSEL.midhigh
                    ADCOffsetV = Single.Parse(Me.EE.EEGetField(eeFields.MHGainOffset))
                Case POPGAINSEL.midlow
                    ADCOffsetV = Single.Parse(Me.EE.EEGetField(eeFields.MLGainOffset))
            End Select
        End If
    End Function

    ''' <summary>
    ''' Converts the ADC offset to LSBs of 1/512 V and writes it as a 10-bit two's-complement field.
    ''' Positive values are clamped at 511 and negative values at -512 (written as 512). For
    ''' example, 0.02 V gives 10.24, which becomes 10, while -0.02 V gives -10, written as 1024 - 10
    ''' = 1014 (0x3F6).
    ''' </summary>
    Public Function UpdateStatOffsReg() As Short

        Dim offsettobivalu As Short
        Dim adcoffsetinV As Single
        Const ADCLSBV As Single = 1 / 512
        adcoffsetinV = Me.ADCOffsetV(Me.GainSelect)
        offsettobivalu = CShort(adcoffsetinV / ADCLSBV)
        If offsettobivalu >= 0 Then
            If offsettobivalu > 511 Then
                offsettobivalu = 511
            Else
                offsettobivalu = offsettobivalu
            End If
        Else
            offsettobivalu = Math.Abs(offsettobivalu)
            If offsettobivalu >= 512 Then
                offsettobivalu = 512
            Else
                offsettobivalu = CShort(1024 - offsettobivalu)
            End If
        End If
        Me.SetRegB(CUShort(Stat_Offs_CTRL.Addr), CUShort(Stat_Offs_CTRL.OFFS_CORR), CUShort(offsettobivalu))
        Return offsettobivalu

    End Function

    Public Property MultiEventsPerCycle() As Boolean
        Get
            Return mvarMultiEventsPerCycle
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.ENAMULTIEVENTDET, ALTERACONTROL.ENAMULTIEVENTDET)
            Else
                Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.ENAMULTIEVENTDET, 0US)
            End If
            Me.mvarMultiEventsPerCycle = Value
        End Set
    End Property

    Public Property RateThreshold() As Single
        Get
            ' Divides by the channel gain and the EEPROM rate/amp factor. The EEPROM offset added
            ' by the setter is not removed here.
            RateThreshold = mvarRateThreshold / Me.GetChannelGain() / Single.Parse(Me.EE.EEGetField(eeFields.RateThrAmpThrGainFctr))
        End Get
        Set(ByVal Value As Single)
            Try
                ' Scales to the DAC side, subtracts the EEPROM offset and clamps at zero, then
                ' quantizes to a code.
                Value = Value * Me.GetChannelGain()
                Value = Value * Single.Parse(Me.EE.EEGetField(eeFields.RateThrAmpThrGainFctr))
                Value = Value - Single.Parse(Me.EE.EEGetField(eeFields.RateThrOffset))
                If Value < 0 Then Value = 0
                Dim resolution As Single
                Dim valtowrite As Short
                Dim numberofsteps As Short

                ' DAC steps are the EEPROM field times 16. The default 256 gives 4096 steps, so
                ' the highest code is 4095, matching the 12-bit limit in the Dac setter.
                numberofsteps = CShort(Short.Parse(Me.EE.EEGetField(eeFields.RateThrDacSteps)) * 16)
                resolution = Me.GetRateThresholdResolution()
                If Math.Abs(Value) / resolution > (numberofsteps - 1) Then
                    valtowrite = CShort(numberofsteps - 1)
                Else
                    ' CShort rounds to the nearest code. For example, 100.3 / 0.5 = 200.6 gives
                    ' code 201, and the stored threshold becomes 100.5 plus the offset.
                    valtowrite = CShort(Math.Abs(Value) / resolution)
                End If

                Me.Dac(DACSelEnum.Rate) = valtowrite

                mvarRateThreshold = (CSng(valtowrite) * resolution)
                mvarRateThreshold = mvarRateThreshold + Single.Parse(Me.EE.EEGetField(eeFields.RateThrOffset))

            Catch ex As Exception
                ExceptionHandler(ex, ErrModId, "RateThreshold")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Index 0 to 3 selects the DAC. The getter returns the cached code, and out-of-range indexes
    ''' read 0 and write nothing.
    ''' </summary>
    Friend Property Dac(ByVal DacNUM As DACSelEnum) As Short
        Get
            If DacNUM < DACSelEnum.amp Or DacNUM > DACSelEnum.Spare Then
                Return 0
            Else
                Return Me.dacImage(DacNUM)
            End If
        End Get
        Set(ByVal Value As Short)
            Try
                Dim datatowrite As UShort
                If DacNUM < DACSelEnum.amp Or DacNUM > DACSelEnum.Spare Then Exit Property
                If Value < 0 Then Value = 0
                ' Negative codes become 0, and only the low 12 bits are kept, so 4096 would wrap
                ' to 0.
                Value = Value And &HFFFS
                datatowrite = CUShort(Value)
                ' Repacks the 12-bit code: bits 4-11 go to bits 0-7, bits 0-2 to bits 12-14, and
                ' bit 3 (next line) to bit 15. The DAC number goes in bits 8-9. For example, code
                ' 0xABC on DAC 2 is written as 0xC2AB.
                datatowrite = ((datatowrite And &HFF0US) >> 4) Or CUShort((datatowrite And 7US) * &H1000S)
                If (Value And &H8S) <> 0 Then datatowrite = datatowrite Or &H8000US
                Me.SetRegB(Thr_DAC_PRT.Addr, &HF3FFUS, CUShort((DacNUM * &H100S) Or datatowrite))
                Me.dacImage(DacNUM) = Value
            Catch ex As Exception
                ExceptionHandler(ex, ErrModId, "DAC")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' EEPROM DAC full scale divided by the channel gain; for example, 1.2 V at gain 10 gives 0.12.
    ''' </summary>
    Public ReadOnly Property AmpThresholdMax() As Single
        Get
            Return Single.Parse(Me.EE.EEGetField(eeFields.AmpThrDacMax)) / Me.GetChannelGain()
        End Get
    End Property

    Public ReadOnly Property RateThresholdMax() As Single
        Get
            ' Also divides by the rate/amp factor, the same divisor the RateThreshold getter uses.
            Return Single.Parse(Me.EE.EEGetField(eeFields.RateThrDacMax)) / Me.GetChannelGain() / Single.Parse(Me.EE.EEGetField(eeFields.RateThrAmpThrGainFctr))
        End Get
    End Property
    Public Property AmpThreshold() As Single
        Get
            AmpThreshold = mvarAmpThreshold / Me.GetChannelGain()
        End Get
        Set(ByVal Value As Single)
            Try 'EEGetField without Try Catch will cause exception if fields are inconsistent.
                'Used Try Catch to protect app.
                Dim amp1 As Single
                amp1 = (Value * Me.GetChannelGain()) - Single.Parse(Me.EE.EEGetField(eeFields.AmpThrOffset))

                Dim resolution As Single
                Dim valtowrite As Short
                Dim numberofsteps As Short

                numberofsteps = CShort(Short.Parse(Me.EE.EEGetField(eeFields.ampThrDacSteps)) * 16)
                resolution = Me.GetAmpThresholdResolution()
                ' The code comes from |Value| / resolution, clamped to steps - 1. For example,
                ' SelfTest's 5000 at a resolution of about 0.08 would need more than 60000 steps,
                ' so it is clamped to 4095.
                If Math.Abs(Value) / resolution > (numberofsteps - 1) Then
                    valtowrite = CShort(numberofsteps - 1)
                Else
                    valtowrite = CShort(Math.Abs(Value) / resolution)
                End If

                Me.Dac(DACSelEnum.amp) = valtowrite

                mvarAmpThreshold = (CSng(valtowrite) * resolution)
                mvarAmpThreshold = mvarAmpThreshold + Single.Parse(Me.EE.EEGetField(eeFields.AmpThrOffset))

            Catch ex As Exception
                ExceptionHandler(ex, ErrModId, "AmpThreshold")
            End Try
        End Set
    End Property

#End Region

#Region " CLASS METHODS "

    ''' <summary>
    ''' Checks status bit 2 (BUFMEMOVERFLOW) and shows a critical message when it is set. It returns
    ''' False in every case.
    ''' </summary>
    Public Function CheckStatus() As Boolean
        Dim vData As Int32

        Try
            vData = Me.GetStatus

            If (vData And 4) <> 0 Then
                gUserMsgBox("Buffer memory overflow!", MsgBoxStyle.Critical, "EvteRen")
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CheckStatus")

        End Try
        Return False
    End Function

    Public Function GetPopcornCount() As Int32
        Try
            ' Full word from event-count register 14. A failed read returns 0, which SelfTest
            ' treats as no counts.
            GetPopcornCount = Me.GetRegB(CUShort(POPREGADDR.eventcnt), &HFFFFUS)
        Catch ex As Exception
            GetPopcornCount = 0
        End Try
    End Function

    ''' <summary>
    ''' Reads the FIFO data block and unpacks each group of four words into six samples. Each pair
    ''' of words forms a 30-bit value, (w1 &lt;&lt; 15) Or w0, whose three 10-bit fields become
    ''' samples. They are emitted in the order y1, y0, y3, y2, y5, y4 as -1 + n/512 volts, with x
    ''' set to the sample index.
    ''' </summary>
    Public Sub CaptureWaveformRaw(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Int32, ByRef ExactSize As Int32, ByRef TimeoutSec As Object)
        Dim buf() As UInt16 = Nothing
        Dim val0, val1 As UInt16
        Dim counter As Int32
        Dim twords As Int32
        Dim val2, val3 As UInt16
        Try
            ReDim events(1, 1)
            ReDim xvals(0)
            ReDim yvals(0)
            Dim y0, y1, y2 As Int32
            Dim y3, y4, y5 As Int32
            Dim ExtTriggerRead As Boolean
            Dim icount As Int32
            Dim vconv As Single = 1 / 512
            Dim utemp As Int32
            twords = 0
            ExtTriggerRead = False
            icount = 0

            Me.objIF.GetRegBlockSpecial(Me.mvarBaseAddr + POPREGADDR.FIFODATA, buf, Me.BuffSize, 30, ExtTriggerRead)
            ' Output is presized to 1.5 times the word count (six samples per four words). It is
            ' trimmed at the end to twords + 1 elements, and ExactSize reports twords.
            ReDim Preserve yvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            ReDim Preserve xvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            For counter = 0 To UBound(buf) - 4 Step 4
                If (buf(counter) And &H8000US) <> 0 Then
                    icount = icount + 1
                    utemp = (val1 << 15) Or val0
                    y0 = utemp And 4095
                    y1 = (utemp >> 10) And 4095
                    y2 = (utemp >> 20) And 4095
                    utemp = (val3 << 15) Or val2
                    y3 = utemp And 4095
                    y4 = (utemp >> 10) And 4095
                    y5 = (utemp >> 20) And 4095
                    yvals(twords) = (-1 + (y1 * vconv))
                    xvals(twords) = twords
                    yvals(twords + 1) = (-1 + (y0 * vconv))
                    xvals(twords + 1) = twords + 1
                    yvals(twords + 2) = (-1 + (y3 * vconv))
                    xvals(twords + 2) = twords + 2
                    yvals(twords + 3) = (-1 + (y2 * vconv))
                    xvals(twords + 3) = twords + 3
                    yvals(twords + 4) = (-1 + (y5 * vconv))
                    xvals(twords + 4) = twords + 4
                    yvals(twords + 5) = (-1 + (y4 * vconv))
                    xvals(twords + 5) = twords + 5
                    twords = twords + 6
                Else
                    val0 = buf(counter)
                    val1 = buf(counter + 1)
                    val2 = buf(counter + 2)
                    val3 = buf(counter + 3)
                    utemp = (val1 << 15) Or val0
                    ' Example: w1 = 1 and w0 = 0x0400 give 0x8400. The low field is then 0, the
                    ' middle field (bits 10-19) is 33, and the high field is 0.
                    y0 = utemp And 1023
                    y1 = (utemp >> 10) And 1023
                    y2 = (utemp >> 20) And 1023
                    utemp = (val3 << 15) Or val2
                    y3 = utemp And 1023
                    y4 = (utemp >> 10) And 1023
                    y5 = (utemp >> 20) And 1023
                    yvals(twords) = (-1 + (y1 * vconv))
                    xvals(twords) = twords
                    yvals(twords + 1) = (-1 + (y0 * vconv))
                    xvals(twords + 1) = twords + 1
                    yvals(twords + 2) = (-1 + (y3 * vconv))
                    xvals(twords + 2) = twords + 2
                    yvals(twords + 3) = (-1 + (y2 * vconv))
                    xvals(twords + 3) = twords + 3
                    yvals(twords + 4) = (-1 + (y5 * vconv))
                    xvals(twords + 4) = twords + 4
                    yvals(twords + 5) = (-1 + (y4 * vconv))
                    xvals(twords + 5) = twords + 5
                    twords = twords + 6
                End If
            Next
            CheckStatus()

            ReDim Preserve yvals(twords)
            ReDim Preserve xvals(twords)
            ExactSize = twords
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "clsPopcorn:CaptureWaveformRaw")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the direct FIFO register, one sample per word. Data words keep their low 10 bits and
    ''' are converted as -1 + n/512 volts; words with bit 15 set keep all 16 bits. x is the word
    ''' index.
    ''' </summary>
    Public Sub CaptureWaveformRawFifo(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Int32, ByRef ExactSize As Int32, ByRef TimeoutSec As Object)
        Dim buf() As UInt16 = Nothing
        Try
            ReDim events(1, 1)
            ReDim xvals(0)
            ReDim yvals(0)
            Dim intW16 As UInt16
            Dim counter As Int32
            Dim twords As Int32
            Dim valu As Int32
            Dim itest As Boolean
            Dim icount As Int32
            Dim vconv As Single = 1 / 512
            ' Starts at 100001 elements and grows by 1.5 times the word count before filling. The
            ' arrays are trimmed to the filled length afterward.
            ReDim yvals(100000)
            ReDim xvals(100000)

            twords = 0

            itest = False
            icount = 0
            Me.objIF.GetRegBlockSpecial(Me.mvarBaseAddr + POPREGADDR.FIFODRCT, buf, Me.BuffSize, 30, itest)
            ReDim Preserve yvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            ReDim Preserve xvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            For counter = 0 To UBound(buf) - 1
                intW16 = buf(counter)
                If (buf(counter) And &H8000US) <> 0 Then
                    icount = icount + 1
                    valu = intW16
                Else
                    valu = intW16 And 1023
                End If

                If (-1 + valu * vconv) > 1 Then
                    valu = 1
                ElseIf (-1 + valu * vconv) < -1 Then
                    valu = -1
                End If

                yvals(twords) = -1 + valu * vconv
                xvals(twords) = twords
                twords = twords + 1
            Next
            CheckStatus()
            ReDim Preserve yvals(twords)
            ReDim Preserve xvals(twords)
            ExactSize = twords
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CaptureWaveformRawFIFO")
        End Try

    End Sub

    ''' <summary>
    ''' Resolution = DAC full scale / (steps - 1), times 1e6, divided by the channel and preamp
    ''' gains. With the defaults (1.2 V, 4096 steps, gain 10, preamp 350) that is 1.2/4095 * 1e6 /
    ''' 10 / 350, about 0.084 per code.
    ''' </summary>
    Public Function GetAmpThresholdResolution() As Single
        Dim numberofsteps As Short
        Dim resolution As Single

        'Formula for resolution is: resolution = threshold_range / (numberofsteps - 1)
        numberofsteps = CShort(Short.Parse(Me.EE.EEGetField(eeFields.ampThrDacSteps)) * 16)
        resolution = Single.Parse(Me.EE.EEGetField(eeFields.AmpThrDacMax)) / CShort(numberofsteps - 1)
        'resolution = (resolution * 1000000) / (Gain of the Channel) / (PreampGain)
        GetAmpThresholdResolution = CSng(1000000.0 * resolution / Me.GetChannelGain() / Me.PreampRdxRdyGain)
    End Function

    Public Function GetRateThresholdResolution() As Single
        Dim numberofsteps As Short
        Dim resolution As Double
        'Formula for resolution is: resolution = threshold_range / (numberofsteps - 1)
        numberofsteps = CShort(Short.Parse(Me.EE.EEGetField(eeFields.RateThrDacSteps)) * 16)
        ' Same formula as the amplitude resolution, but using the rate-threshold EEPROM fields and
        ' double-precision intermediates.
        resolution = Single.Parse(Me.EE.EEGetField(eeFields.RateThrDacMax)) / (numberofsteps - 1)

        'resolution = (resolution * 1000000) / (Gain of the Channel) / (PreampGain)
        GetRateThresholdResolution = CSng((resolution * 1000000) / Me.GetChannelGain() / Me.PreampRdxRdyGain)
    End Function

    Public Function MAXDATASAMPLES() As Single
        ' Sample limit used by the capture routines when they choose the waveform length from the
        ' measured data runs.
        MAXDATASAMPLES = 64000
    End Function

    ''' <summary>
    ''' A rate of 0 means the current sampling rate. At 160 the gain factor field is used; otherwise
    ''' the high-frequency factor is. Val returns 0 for text that does not parse as a number.
    ''' </summary>
    Public Function GetDigAmpFactor(Optional ByVal curSampleRate As Single = 0) As Double
        Dim vData As Double
        If curSampleRate = 0 Then curSampleRate = Me.SamplingRate

        If curSampleRate = 160 Then   'MHz
            vData = Val(Me.EE.EEGetField(eeFields.DigAmpThrGainFctr))
        Else
            vData = Val(Me.EE.EEGetField(eeFields.HFDigAmpFactor))
        End If
        Return vData
    End Function

    ''' <summary>
    ''' Two passes over one FIFO read. The first pass finds each header word (bit 15), records its
    ''' 16-bit timestamp and 4-bit channel in events, and measures the shortest data run (newvec, in
    ''' samples). The second pass unpacks up to that many samples after every header into rows of
    ''' max(ExactSize, newvec). A run of 20 header words marks the end of valid data. tst.TotCurves
    ''' receives the number of headers with a nonzero timestamp.
    ''' </summary>
    Public Sub CaptureWaveformNewTSafe(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Int32, ByRef ExactSize As Int32, ByVal TimeoutSec As Int16, ByVal tst As iPopTest)
        Dim aDelayOffset As Single
        Dim ndx As Int32
        Dim vData() As UInt16 = Nothing
        Dim utempd0, utempd1, utempd2, utempd3 As UInt32
        Dim valuu, valud, valul As UInt32
        Dim start, i, twords, j As Int32
        Dim datapointperFIFOOut(5) As Int32
        Dim swTimeout As New CStopWatchMM
        Dim ExtTriggerRead As Boolean
        Dim startdetectstart As Int32
        Dim testStartSpace, skipwords As Short
        Dim cnvScale, DigampFactor, cnvOffset, gainnum As Single
        Dim newvec As Int32
        Dim digitizePulse As Boolean
        Dim Swr As System.IO.StreamWriter = Nothing
        Dim pause As Single
        Dim schRevCode As Int32
        Dim k As Short
        Dim fixedSize As Boolean
        Dim fValues(5) As Single
        Dim datasampellimit As Single
        Dim NumWaveforms As Int32 = 0
        Dim readdelay, delaydur As Single
        Dim gainsel As Short = CShort(Short.Parse(Me.EE.EEGetField(eeFields.PopcornMode)) And 15)
        ' EEPROM mode values 5 and 6 also dump the raw sample pairs to TESTFILE.csv in the user
        ' data path.
        Dim saveData As Boolean = gainsel = 5 Or gainsel = 6
        Dim startndx As Int32
        Dim indexdir As Int32

        datasampellimit = Me.MAXDATASAMPLES()
        readdelay = tst.ReadDuration
        delaydur = tst.DelayDuration
        digitizePulse = tst.AcquireDuringDelay
        Try
            fixedSize = Not (ExactSize = -1)
            pause = 1 / Me.SamplingRate
            If saveData Then
                Swr = New System.IO.StreamWriter(AppDataUserPath & "\TESTFILE.csv", False)
            End If
            ' A negative timeout returns raw counts minus 512. Otherwise samples are converted to
            ' volts, corrected by the gain-specific ADC offset, and divided by the gain product
            ' over 1e6. The sign is flipped when the schematic revision's character code is
            ' between 76 and 80.
            If TimeoutSec < 0 Then
                DigampFactor = 1
                cnvOffset = -512
                cnvScale = 1
            Else
                gainnum = 1000000
                schRevCode = Asc(GetSchRev(Me.EE.EEGetField(eeFields.BoardRev)))
                If schRevCode >= 76 And schRevCode < 81 Then
                    gainnum = -1 * gainnum
                End If
                DigampFactor = CSng(Me.GetChannelGain() * Math.Abs(Me.GetDigAmpFactor()) * Me.PreampRdxRdyGain / gainnum)
                fValues(0) = Me.ADCOffsetV(Me.mvarGainSelect)
                fValues(1) = Me.ADCOffsetV(Me.mvarGainSelect)
                fValues(2) = fValues(0)
                fValues(4) = fValues(0)
                fValues(3) = fValues(1)
                fValues(5) = fValues(1)
                cnvOffset = -1
                cnvScale = 1 / 512
            End If
            ReDim yvals(0)
            ReDim xvals(0)
            twords = 0
            start = -1
            startdetectstart = 0
            ExtTriggerRead = False
            testStartSpace = Short.Parse(Me.EE.EEGetField(eeFields.SkpWrds))
            ' Converts the skipped words to sample positions; the default of 12 words gives 6 * 3
            ' = 18 samples of time offset.
            skipwords = CShort(6 * (testStartSpace \ 4))
            ' Example at 160 MHz (pause 0.00625 µs) with a 10 µs read, no acquisition during delay
            ' and 12 skip words: 1600 - 18 = 1582, rounded down to 1578. Math.Abs(CShort(True)) is
            ' 1 because True converts to -1.
            ExactSize = CInt(Int(delaydur / pause) * Math.Abs(CShort(digitizePulse)) + Int(readdelay / pause) - 1.5 * testStartSpace)
            ExactSize = 6 * (ExactSize \ 6)
            Me.objIF.GetRegBlockSpecial(Me.mvarBaseAddr + POPREGADDR.FIFODATA, vData, Me.BuffSize, 30, ExtTriggerRead)

            i = 0
            ' Starts far above any real run length, so the first measured data run replaces it.
            newvec = 67500   'To speed up Acquisition and increase FIFO rate
            twords = 0
            startndx = 0
            Do While i <= UBound(vData)
                If startndx = 0 Then
                    i = i + testStartSpace
                End If
                If (vData(i) And &H8000US) = &H8000US Then

                    ndx = i - testStartSpace - 1
                    ' startndx counts the words since the last header. Shorter runs lower newvec
                    ' while the position is within the sample limit, or always for the first
                    ' header.
                    If ((i \ 4) * 6 < datasampellimit Or start = -1) AndAlso 6 * (startndx \ 4) < newvec Then
                        newvec = (startndx \ 4) * 6
                    End If
                    ' The timestamp is bits 4-14 of the header word with bits 0-4 of the next word
                    ' above them. For example, 0x8123 followed by 0x0003 gives 0x1812, and the
                    ' channel is 3, the header word's low nibble.
                    utempd1 = CUInt(vData(i + 1) And &H1FUS) << 11
                    utempd0 = CUInt(vData(i) And &H7FFFUS)
                    valuu = utempd1 Or (utempd0 >> 4)

                    start = start + 1
                    ReDim Preserve events(1, start)
                    events(0, start) = CInt(valuu And &HFFFFUI)
                    events(1, start) = CInt(utempd0 And &HFUI)
                    If events(0, start) > 0 Then
                        NumWaveforms = NumWaveforms + 1
                    End If
                    startdetectstart = 0
                    ' Skips the rest of the header words. Twenty or more in a row means the FIFO
                    ' holds no further valid data, so the scan jumps straight to sizing.
                    Do While ((vData(i) And &H8000US) <> 0) And (i < UBound(vData) - 4)
                        i = i + 1
                        startdetectstart = startdetectstart + 1
                        If startdetectstart >= 20 Then
                            If twords > 393216 Then
                                gUserMsgBox("Unexpected end of test detected", MsgBoxStyle.OkOnly, "EvteRen")
                            End If
                            ExtTriggerRead = True
                            GoTo Buffer_Full
                        End If
                    Loop
                    startndx = 1
                    i = i + testStartSpace

                Else
                    startndx = startndx + 1
                End If
                i = i + 1
            Loop
            '****************************************
Buffer_Full:
            ' A caller-supplied size replaces the measured run length, so every event row gets the
            ' same number of samples.
            If fixedSize Then
                newvec = ExactSize
            End If
            ReDim yvals(((UBound(events, 2) + 1) * Math.Max(ExactSize, newvec)) - 1)
            ReDim xvals(UBound(yvals))

            i = 0
            twords = 0
            Do While i <= UBound(vData) And ndx >= 0
                i = i + testStartSpace
                ' Unpacks a full row unless that would run past ndx, the position just before the
                ' last header found; then only the remaining groups are unpacked.
                If i + (newvec \ 6) * 4 < ndx Then
                    indexdir = newvec - 1
                Else
                    indexdir = 6 * ((ndx - i) \ 4)
                End If
                For j = 0 To indexdir Step 6
                    utempd0 = CUInt(vData(i) And &H7FFFUS)
                    utempd1 = CUInt(vData(i + 1) And &H7FFFUS)
                    utempd2 = CUInt(vData(i + 2) And &H7FFFUS)
                    utempd3 = CUInt(vData(i + 3) And &H7FFFUS)

                    valud = (utempd1 << 15) Or utempd0
                    valul = (utempd3 << 15) Or utempd2

                    ' Per group, the output order is: middle field of the first pair, low field of
                    ' the first pair, low field of the second pair, high field of the first pair,
                    ' high field of the second pair, middle field of the second pair.
                    datapointperFIFOOut(1) = CInt(valud And &H3FFUI)
                    datapointperFIFOOut(0) = CInt((valud >> 10) And &H3FFUI)

                    datapointperFIFOOut(3) = CInt((valud >> 20) And &H3FFUI)
                    datapointperFIFOOut(2) = CInt(valul And &H3FFUI)
                    datapointperFIFOOut(5) = CInt((valul >> 10) And &H3FFUI)
                    datapointperFIFOOut(4) = CInt((valul >> 20) And &H3FFUI)

                    For k = 0 To 5
                        ' Time in microseconds from the sample position plus the skipped samples;
                        ' for example, the first sample at 160 MHz with 18 skipped samples is at
                        ' 0.1125 µs.
                        xvals(twords + k) = (j + k + skipwords) * pause + aDelayOffset
                        yvals(twords + k) = (cnvOffset + (datapointperFIFOOut(k) * cnvScale) + fValues(k)) / DigampFactor
                    Next
                    If saveData Then
                        Extentions.WriteArray(Swr, New Object() {datapointperFIFOOut(0), datapointperFIFOOut(1)})
                        Extentions.WriteArray(Swr, New Object() {datapointperFIFOOut(2), datapointperFIFOOut(3)})
                        Extentions.WriteArray(Swr, New Object() {datapointperFIFOOut(4), datapointperFIFOOut(5)})
                    End If

                    i = i + 4
                    twords = twords + 6
                Next
                If xvals(twords - j) = 0 Then xvals(twords - j) = 0.001
                ' Moves the output index to the start of the next row so that each event starts at
                ' a multiple of the row length.
                If ExactSize > newvec Then
                    twords = twords + (ExactSize - newvec)
                End If
                ' Moves to the next header, then past its header words, applying the same 20-word
                ' end-of-data rule as the first pass.
                Do While (vData(i) And &H8000US) = 0
                    i = i + 1
                Loop
                startdetectstart = 0
                Do While ((vData(i) And &H8000US) <> 0) And (i < UBound(vData))
                    i = i + 1
                    startdetectstart = startdetectstart + 1
                    If startdetectstart >= 20 Then
                        If twords > 393216 Then
                            gUserMsgBox("Unexpected end of test detected", MsgBoxStyle.OkOnly, "EvteRen")
                        End If
                        ExtTriggerRead = True
                        GoTo Buffer_Full2
                    End If
                Loop
            Loop
Buffer_Full2:

            CheckStatus()
            Dim sdlEventsTemp As Int32
            sdlEventsTemp = Me.GetStatus
            ExactSize = Math.Max(ExactSize, newvec)
            ' When main memory overflowed, two waveforms are taken off the reported count.
            If ((sdlEventsTemp And CInt(ALTERASTATUS.MAINMEMOVERFLOW)) <> 0) Then
                NumWaveforms = NumWaveforms - 2
            End If

        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CaptureWaveformNew ")
        End Try
        ' Set after the Try block, so a count is reported even if decoding stopped with an
        ' exception.
        tst.TotCurves = NumWaveforms
        If Not Swr Is Nothing Then
            Swr.Close()
        End If

    End Sub

    ''' <summary>
    ''' Same two-pass decoding as CaptureWaveformNewTSafe, with three differences. DiagVector bit 0
    ''' selects raw counts, and bit 1 keeps the measured run length instead of the computed one. The
    ''' computed length is rounded up to the next multiple of 6, so 1582 becomes 1584 and even 1578
    ''' becomes 1584. The return value is the row length actually used.
    ''' </summary>
    Public Function CapturePopcornTSafe(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Int32, ByVal tst As iPopTest, Optional ByVal DiagVector As Short = 0) As Integer
        Dim start As Int32
        Dim testStartSpace, skipwords As Short
        Dim cnvScale, DigampFactor, cnvOffset As Single
        Dim newvec As Int32
        Dim pause, readdelay As Single
        Dim ndx, numpoints As Int32
        Dim vData() As UInt16 = Nothing
        Dim utempd0, utempd1, utempd2, utempd3 As UInt32
        Dim valud, valul As UInt32
        Dim i, datacntr, startndx, j As Int32
        Dim datapointperFIFOOut(5) As Int32
        Dim swTimeout As New CStopWatchMM
        Dim ExtTriggerRead As Boolean
        Dim valuu, startdetectstart As Int32
        Dim gainnum As Single
        Dim digitizepulse As Boolean
        Dim Swr As System.IO.StreamWriter = Nothing
        Dim schRevCode As Int32
        Dim k As Short
        Dim fValues(5) As Single
        Dim datasampellimit As Single
        Dim NumWaveforms As Int32 = 0
        Dim indexdir As Int32
        Dim gainsel As Short = CShort(Short.Parse(Me.EE.EEGetField(eeFields.PopcornMode)) And 15)
        Dim saveData As Boolean = gainsel = 5 Or gainsel = 6
        swTimeout.Reset()

        datasampellimit = Me.MAXDATASAMPLES()

        digitizepulse = tst.AcquireDuringDelay

        Try
            pause = 1 / Me.SamplingRate
            If saveData Then
                Swr = New System.IO.StreamWriter(AppDataUserPath & "\TESTFILE.csv", False)
            End If
            If (DiagVector And 1) <> 0 Then
                DigampFactor = 1
                cnvOffset = -512
                cnvScale = 1
            Else
                gainnum = 1000000
                schRevCode = Asc(GetSchRev(Me.EE.EEGetField(eeFields.BoardRev)))
                If schRevCode >= 76 And schRevCode < 81 Then
                    gainnum = -1 * gainnum
                End If
                DigampFactor = CSng(Me.GetChannelGain() * Math.Abs(Me.GetDigAmpFactor()) * Me.PreampRdxRdyGain / gainnum)
                fValues(0) = Me.ADCOffsetV(Me.mvarGainSelect)
                fValues(1) = Me.ADCOffsetV(Me.mvarGainSelect)
                fValues(2) = fValues(0)
                fValues(4) = fValues(0)
                fValues(3) = fValues(1)
                fValues(5) = fValues(1)
                cnvOffset = -1
                cnvScale = 1 / 512
            End If

            ReDim yvals(0)
            ReDim xvals(0)

            datacntr = 0
            start = -1
            startdetectstart = 0
            ExtTriggerRead = False

            testStartSpace = Short.Parse(Me.EE.EEGetField(eeFields.SkpWrds))
            skipwords = CShort(6 * (testStartSpace \ 4))
            ' When the delay period is not digitized, x values start at the delay duration, so the
            ' time axis stays aligned with the sequence.
            If Not digitizepulse Then
                readdelay = readdelay + tst.DelayDuration
            End If
            numpoints = CInt(Int(tst.DelayDuration / pause) * Math.Abs(CShort(digitizepulse)) + Int(tst.ReadDuration / pause) - 1.5 * testStartSpace)
            numpoints = 6 * (numpoints \ 6 + 1)
            Me.objIF.GetRegBlockSpecial(Me.mvarBaseAddr + POPREGADDR.FIFODATA, vData, Me.BuffSize, 30, ExtTriggerRead)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CapturePopcorn ")
        End Try
        ' The header scan has its own Try block, so the unpacking below still runs with whatever
        ' headers were found before an error.
        Try
            i = 0
            newvec = 67500 'To speed up Acquisition and increase FIFO rate
            datacntr = 0
            startndx = 0
            Do While i <= UBound(vData) And ndx >= 0
                If startndx = 0 Then
                    i = i + testStartSpace
                End If
                If (vData(i) And &H8000US) = &H8000US Then
                    ndx = i - 1 - testStartSpace
                    If ((i \ 4) * 6 < datasampellimit Or start = -1) AndAlso 6 * (startndx \ 4) < newvec Then
                        newvec = (startndx \ 4) * 6
                    End If
                    utempd0 = CUInt(vData(i) And &H7FFFUS)
                    utempd1 = CUInt(vData(i + 1) And &H1FUS) << 11
                    valuu = CInt(utempd1 Or (utempd0 >> 4))
                    start = start + 1
                    ReDim Preserve events(1, start)
                    events(0, start) = CInt(valuu And &HFFFFL)
                    events(1, start) = CInt(utempd0 And &HFUI)
                    If events(0, start) > 0 Then
                        NumWaveforms = NumWaveforms + 1
                    End If
                    startdetectstart = 0
                    Do While ((vData(i) And &H8000US) <> 0) And (i < UBound(vData) - 4)
                        i = i + 1
                        startdetectstart = startdetectstart + 1
                        If startdetectstart >= 20 Then
                            If datacntr > 393216 Then
                                gUserMsgBox("Unexpected end of test detected", MsgBoxStyle.OkOnly, "EvteRen")
                            End If
                            ExtTriggerRead = True
                            GoTo Buffer_Full
                        End If
                    Loop
                    startndx = 1
                    i = i + testStartSpace

                Else
                    startndx = startndx + 1
                End If
                i = i + 1
            Loop

            '****************************************
Buffer_Full:
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CapturePopcorn ")
        End Try
        Try
            If (DiagVector And 2) = 0 Then
                newvec = numpoints
            End If
            ReDim yvals(((UBound(events, 2) + 1) * Math.Max(numpoints, newvec)) - 1)
            ReDim xvals(UBound(yvals))

            i = 0
            datacntr = 0
            Do While (i <= UBound(vData))
                i = i + testStartSpace  'Skip specified words
                If i + (newvec \ 6) * 4 < ndx Then
                    indexdir = newvec - 1
                Else
                    indexdir = ((ndx - i) \ 4) * 6
                End If
                For j = 0 To indexdir Step 6
                    utempd0 = CUInt(vData(i) And &H7FFFUS)  'Puts all values in int32 and do masking
                    utempd1 = CUInt(vData(i + 1) And &H7FFFUS)
                    utempd2 = CUInt(vData(i + 2) And &H7FFFUS)
                    utempd3 = CUInt(vData(i + 3) And &H7FFFUS)

                    valud = (utempd1 << 15) Or utempd0
                    valul = (utempd3 << 15) Or utempd2

                    datapointperFIFOOut(1) = CInt(valud And &H3FFUI)
                    datapointperFIFOOut(0) = CInt((valud >> 10) And &H3FFUI)

                    datapointperFIFOOut(3) = CInt((valud >> 20) And &H3FFUI)

                    datapointperFIFOOut(2) = CInt(valul And &H3FFUI)
                    datapointperFIFOOut(5) = CInt((valul >> 10) And &H3FFUI)

                    datapointperFIFOOut(4) = CInt((valul >> 20) And &H3FFUI)

                    For k = 0 To 5
                        xvals(datacntr + k) = (j + k + skipwords) * pause + readdelay
                        yvals(datacntr + k) = (cnvOffset + (datapointperFIFOOut(k) * cnvScale) + fValues(k)) / DigampFactor
                    Next
                    If saveData Then
                        Extentions.WriteArray(Swr, New Object() {datapointperFIFOOut(0), datapointperFIFOOut(1)})
                        Extentions.WriteArray(Swr, New Object() {datapointperFIFOOut(2), datapointperFIFOOut(3)})
                        Extentions.WriteArray(Swr, New Object() {datapointperFIFOOut(4), datapointperFIFOOut(5)})
                    End If

                    i = i + 4
                    datacntr = datacntr + 6
                Next
                If xvals(datacntr - j) = 0 Then xvals(datacntr - j) = 0.001
                If numpoints > newvec Then
                    datacntr = datacntr + numpoints - newvec
                End If
                Do While (vData(i) And &H8000US) = 0
                    i = i + 1
                Loop
                startdetectstart = 0
                Do While ((vData(i) And &H8000US) <> 0) And (i < UBound(vData))
                    i = i + 1
                    startdetectstart = startdetectstart + 1
                    If startdetectstart >= 20 Then
                        If datacntr > 393216 Then
                            gUserMsgBox("Unexpected end of test detected", MsgBoxStyle.OkOnly, "EvteRen")
                        End If
                        ExtTriggerRead = True
                        GoTo Buffer_Full2
                    End If
                Loop
            Loop
Buffer_Full2:

            CheckStatus()
            Dim evntsstatus As Int32
            evntsstatus = Me.GetStatus
            numpoints = Math.Max(numpoints, newvec)
            If ((evntsstatus And CInt(ALTERASTATUS.MAINMEMOVERFLOW)) <> 0) Then
                NumWaveforms = NumWaveforms - 2
            End If

        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CapturePopcorn2 ")
        End Try
        tst.TotCurves = NumWaveforms

        If Not Swr Is Nothing Then
            Swr.Close()
        End If

        CapturePopcornTSafe = numpoints
    End Function

    ''' <summary>
    ''' Single-pass decoder driven by a header flag. A header word (bit 15) opens a new event, and
    ''' the following four-word groups are unpacked until ExactSize samples have been taken for that
    ''' event. Voltages are offset-corrected, divided by the channel, digital and preamp gain
    ''' product, and multiplied by ±1e6.
    ''' </summary>
    Public Sub CaptureBurst(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Int32, ByRef ExactSize As Int32, ByRef TimeoutSec As Object, ByRef usec As Single)
        Dim IndexDir As Int32
        Dim gainsel As Short
        Dim buf() As UInt16 = Nothing
        Dim val1, val0 As UInt16
        Dim datacntr, counter, start As Int32
        Dim val2 As UInt16
        Dim y1, y0, y2, y4, y3, y5 As Int32
        Dim ExtTriggerRead As Boolean
        Dim valuu, icount1 As Int32
        Dim sdlEvents As Boolean
        Dim vconv As Single
        Dim skipwords As Short
        Dim lsdres, msdres, msdendres, gainnum As Single
        Dim Swr As System.IO.StreamWriter = Nothing

        Try
            Dim pause As Single = 1 / SamplingRate
            gainsel = CShort(Short.Parse(Me.EE.EEGetField(eeFields.PopcornMode)) And 15)

            If gainsel = 5 Or gainsel = 6 Then
                Swr = New StreamWriter(AppDataUserPath & "\TESTFILE.csv", False)
            End If

            gainnum = 1 * 10 ^ 6

            Dim schRevCode As Int32 = Asc(GetSchRev(Me.EE.EEGetField(eeFields.BoardRev)))
            If schRevCode >= 76 And schRevCode < 81 Then
                gainnum = -1 * gainnum
            End If

            lsdres = Me.ADCOffsetV(Me.mvarGainSelect)
            msdendres = Me.ADCOffsetV(Me.mvarGainSelect)
            msdres = CSng(Me.GetChannelGain() * Math.Abs(Me.GetDigAmpFactor()) * Me.PreampRdxRdyGain)
            vconv = 1 / 512

            ReDim yvals(0)
            ReDim xvals(0)

            datacntr = 0
            start = -1
            icount1 = 0
            sdlEvents = False
            ExtTriggerRead = False
            skipwords = Short.Parse(Me.EE.EEGetField(eeFields.SkpWrds))
            ' ExactSize is set from the burst length. For example, 10 µs at 160 MHz with 12 skip
            ' words gives 1600 - 18 = 1582, rounded down to 1578.
            ExactSize = CInt(Int(usec / pause) - 1.5 * skipwords)
            ExactSize = Int(ExactSize \ 6) * 6
            Me.objIF.GetRegBlockSpecial(Me.mvarBaseAddr + POPREGADDR.FIFODATA, buf, Me.BuffSize, 30, ExtTriggerRead)

            ReDim yvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            ReDim xvals(CInt(UBound(yvals) + UBound(buf) * 1.5))

            For counter = 0 To UBound(buf) - 4
                If datacntr = 0 Then
                    counter = counter + skipwords
                End If
                If (buf(counter) And &H8000US) <> 0 And Not sdlEvents Then
                    'Event header: time stamp and channel information
                    sdlEvents = True
                    IndexDir = 0
                    val0 = buf(counter) And &H7FFFUS
                    val1 = buf(counter + 1) And &H1FUS
                    valuu = (val0 >> 4) Or (val1 << 11)
                    start = start + 1
                    ReDim Preserve events(1, start)
                    events(0, start) = valuu And 65535
                    events(1, start) = val0 And 15
                    Do While (buf(counter) And &H8000US) <> 0 And counter < UBound(buf) - 4
                        counter = counter + 1
                        icount1 = icount1 + 1
                        If icount1 >= 20 Then
                            If datacntr > 393216 Then
                                gUserMsgBox("Unexpected end of test detected", MsgBoxStyle.OkOnly, "EvteRen")
                            End If
                            ExtTriggerRead = True
                            GoTo Buffer_Full
                        End If
                    Loop
                    ' Together with the For loop's own increment, this skips skipwords words past
                    ' the end of the header run.
                    counter = counter + (skipwords - 1)
                ElseIf IndexDir < ExactSize Then
                    'Waveform data: six 10 bit samples packed in four words
                    icount1 = 0
                    sdlEvents = False
                    val0 = buf(counter)
                    val1 = buf(counter + 1)
                    val2 = buf(counter + 2)
                    Dim val3 As UInt16 = buf(counter + 3)
                    Dim utemp As Int32 = (val1 << 15) Or val0
                    y0 = utemp And 1023
                    y1 = (utemp >> 10) And 1023
                    y2 = (utemp >> 20) And 1023
                    utemp = (val3 << 15) Or val2
                    y3 = utemp And 1023
                    y4 = (utemp >> 10) And 1023
                    y5 = (utemp >> 20) And 1023
                    yvals(datacntr) = (-1 + y1 * vconv + lsdres) / msdres * gainnum
                    ' Time is sample position plus 1.5 samples per skipped word, times the sample
                    ' period.
                    xvals(datacntr) = CSng((IndexDir + skipwords * 1.5) * pause)
                    yvals(datacntr + 1) = (-1 + y0 * vconv + msdendres) / msdres * gainnum
                    xvals(datacntr + 1) = CSng((IndexDir + 1 + skipwords * 1.5) * pause)
                    yvals(datacntr + 2) = (-1 + y3 * vconv + lsdres) / msdres * gainnum
                    xvals(datacntr + 2) = CSng((IndexDir + 2 + skipwords * 1.5) * pause)
                    yvals(datacntr + 3) = (-1 + y2 * vconv + msdendres) / msdres * gainnum
                    xvals(datacntr + 3) = CSng((IndexDir + 3 + skipwords * 1.5) * pause)
                    yvals(datacntr + 4) = (-1 + y5 * vconv + lsdres) / msdres * gainnum
                    xvals(datacntr + 4) = CSng((IndexDir + 4 + skipwords * 1.5) * pause)
                    yvals(datacntr + 5) = (-1 + y4 * vconv + msdendres) / msdres * gainnum
                    xvals(datacntr + 5) = CSng((IndexDir + 5 + skipwords * 1.5) * pause)
                    If gainsel = 5 Or gainsel = 6 Then
                        Extentions.WriteArray(Swr, New Object() {y1, y0})
                        Extentions.WriteArray(Swr, New Object() {y3, y2})
                        Extentions.WriteArray(Swr, New Object() {y5, y4})
                    End If
                    datacntr = datacntr + 6
                    ' Together with the For loop's increment, this advances four words per group
                    ' of six samples.
                    counter = counter + 3
                    IndexDir = IndexDir + 6
                End If
            Next
Buffer_Full:
            CheckStatus()
            Dim StartPoints As Single
            StartPoints = GetStatus()

            ReDim Preserve yvals(datacntr)
            ReDim Preserve xvals(datacntr)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "clsPopcorn:CaptureBurst")
        End Try

        If gainsel = 5 Or gainsel = 6 Then
            Swr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Decodes the direct FIFO, one 10-bit sample per word, two sample periods apart (pause =
    ''' 2/SamplingRate). Four words are skipped after each header. When curves are found, ExactSize
    ''' is replaced by the average number of samples per curve, rounded down to an even number.
    ''' </summary>
    Public Sub CaptureWaveform2NewTSafe(ByRef xvals() As Single, ByRef yvals() As Single, ByRef events(,) As Int32, ByRef ExactSize As Int32, ByRef TimeoutSec As Object, ByVal tst As iPopTest)
        Dim IndexDir As Int32
        Dim buf() As UInt16 = Nothing
        Try
            Dim valu As UInt16
            Dim indx, counter, datacounter, dataval As Int32
            Dim ExtTriggerRead As Boolean
            Dim val0, icount As Int32
            Dim sdlEvents As Boolean
            Dim vconv As Single
            Dim aSkipWords, skipwords As Short
            Dim msdres, lsdres As Single
            Dim pause As Single = 2 / SamplingRate
            lsdres = Me.ADCOffsetV(Me.mvarGainSelect)
            msdres = Me.GetChannelGain() * Me.PreampRdxRdyGain
            vconv = 1 / 512
            ReDim yvals(0)
            ReDim xvals(0)
            datacounter = 0
            indx = -1
            icount = 0
            sdlEvents = False
            ExtTriggerRead = False
            aSkipWords = 4
            skipwords = 2
            tst.TotCurves = 0
            ' Example at 160 MHz (pause 0.0125 µs) with a 10 µs delay and a 10 µs read: 800 + 800
            ' - 2 - 4 = 1594 samples.
            ExactSize = CInt(Int(tst.DelayDuration / pause) + Int(tst.ReadDuration / pause) - skipwords - aSkipWords)
            ExactSize = Int(ExactSize \ 2) * 2

            Me.objIF.GetRegBlockSpecial(Me.mvarBaseAddr + POPREGADDR.FIFODRCT, buf, Me.BuffSize, 30, ExtTriggerRead)

            ReDim yvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            ReDim xvals(CInt(UBound(yvals) + UBound(buf) * 1.5))
            For counter = 0 To UBound(buf) - 1
                If datacounter = 0 Then
                    counter = counter + aSkipWords
                End If
                If (buf(counter) And &H8000US) <> 0 And Not sdlEvents Then
                    sdlEvents = True
                    IndexDir = 0
                    valu = buf(counter) And &H7FFFUS
                    val0 = valu >> 4
                    indx = indx + 1
                    ReDim Preserve events(1, indx)
                    events(0, indx) = val0 And &HFFFFFFFF
                    events(1, indx) = valu And 15
                    tst.TotCurves = tst.TotCurves + 1

                    Do While (buf(counter) And &H8000US) <> 0 And counter < UBound(buf) - 1
                        counter = counter + 1
                        icount = icount + 1
                        If icount >= 20 Then
                            If datacounter > 393216 Then
                                gUserMsgBox("Unexpected end of test detected", MsgBoxStyle.OkOnly, "EvteRen")
                            End If
                            ExtTriggerRead = True
                            GoTo Buffer_Full
                        End If
                    Loop
                    counter = counter + (aSkipWords - 1)
                ElseIf IndexDir < ExactSize Then
                    icount = 0
                    sdlEvents = False
                    valu = buf(counter)
                    dataval = valu And 1023
                    ' Volts (-1 + n/512 plus the ADC offset) divided by the channel and preamp
                    ' gains, times 1e6.
                    yvals(datacounter) = CSng((-1 + dataval * vconv + lsdres) / msdres * 1000000.0)
                    xvals(datacounter) = (IndexDir + aSkipWords) * pause
                    datacounter = datacounter + 1
                    IndexDir = IndexDir + 1 'Increments the counter
                End If
            Next
Buffer_Full:
            CheckStatus()
            ReDim Preserve yvals(datacounter)
            ReDim Preserve xvals(datacounter)
            If tst.TotCurves > 0 Then
                ExactSize = CInt(datacounter / tst.TotCurves)
            End If
            ExactSize = CInt(Int(ExactSize / 2) * 2)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "CaptureWaveform2New ")
        End Try
    End Sub

    ''' <summary>
    ''' A gain code of 0 or below means the current selection. BOTHOFF, an unknown code or a zero
    ''' EEPROM field all give 1, so callers that divide by this never divide by zero. With the
    ''' defaults, high is 10, low 2, midhigh 6 and midlow 3, each multiplied by the preamp gain when
    ''' requested.
    ''' </summary>
    Public Function GetChannelGain(Optional ByVal InclPreampGain As Boolean = False, Optional ByVal lGainSel As Short = -1) As Single
        Dim cgain As Single
        If (lGainSel <= 0) Then
            lGainSel = Me.mvarGainSelect
        End If
        Select Case lGainSel
            Case POPGAINSEL.LOWGAIN
                cgain = Single.Parse(Me.EE.EEGetField(eeFields.LowGn))
            Case POPGAINSEL.HighGain
                cgain = Single.Parse(Me.EE.EEGetField(eeFields.HighGn))
            Case POPGAINSEL.midhigh
                cgain = Single.Parse(Me.EE.EEGetField(eeFields.MidHighGain))
            Case POPGAINSEL.midlow
                cgain = Single.Parse(Me.EE.EEGetField(eeFields.MidLowGain))
        End Select
        If cgain = 0 Then cgain = 1
        If InclPreampGain Then
            cgain = cgain * Me.PreampRdxRdyGain
        End If
        Return cgain
    End Function

#End Region

#Region " Altera Functions "

    Public Sub AlteraInitialize()
        Dim CFG_done_low As Short
        Dim timeout As Boolean
        Dim swTimeout As New CStopWatchMM
        swTimeout.Reset()
        timeout = False
        Do
            If swTimeout.ElapsedMilliseconds > 5000 Then
                timeout = True
            End If
        Loop While CFG_done_low <> 0 And timeout
        If timeout Then
            Throw New Exception("Timeout initializing Altera, Done never went low")
        End If
    End Sub

    ''' <summary>
    ''' Does nothing for an absent board. Otherwise it writes ALTCONTROL as a whole word (0x380),
    ''' pulses the FIFO master reset low then high, selects high gain, allows IO hold, clears the
    ''' manual amp qualify and enables multi-event detection. Initialize then sets mvarGainSelect to
    ''' HighGain to match.
    ''' </summary>
    Public Sub AlteraLoad()
        Try
            'Exit as board is not present.
            If Not Me.mvarPresent Then Return

            'Initialize the Altera part for loading VF bit download file
            Me.AlteraInitialize()

            'Terminate the altera part. Set up for force normal operation of PCI I/O pins when interrupt is cleared.
            Me.Terminate()

            'Setup the altera hardware
            Me.SetRegB(POPREGADDR.ALTCONTROL, &HFFFFUS, &H380US)
            Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.FIFOMSTRRESET, 0)
            Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.FIFOMSTRRESET, ALTERACONTROL.FIFOMSTRRESET)
            Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.LOWGAIN, 0)
            Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.HighGain, ALTERACONTROL.HighGain)
            Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.ALLOWIOHOLD, ALTERACONTROL.ALLOWIOHOLD)
            Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.MANUALAMPQUAL, 0)
            Me.SetRegB(POPREGADDR.ALTCONTROL, ALTERACONTROL.ENAMULTIEVENTDET, ALTERACONTROL.ENAMULTIEVENTDET)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "Load")
        End Try
    End Sub

    Public Sub Terminate()
        Dim altctr As Short

        For altctr = 0 To 30
        Next
    End Sub
#End Region

#Region " TS-Special functions placed here for seamless transition to VB.net style "

    ''' <summary>
    ''' The setter casts to clsBackPlane, so assigning any other device type throws
    ''' InvalidCastException.
    ''' </summary>
    Public Overrides Property ParentDev() As clsUnknownDevice
        Get
            Return Me.myParent
        End Get
        Set(ByVal Value As clsUnknownDevice)
            Me.myParent = CType(Value, clsBackPlane)
        End Set
    End Property

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            ' Purpose 0 gives the display name with the slot number, for example "HSD-500 - 3";
            ' any other purpose gives a fixed type string.
            If purpose = 0 Then
                Return Me.BRDIDs(0, 1) & " - " & CStr(Me.SlotNumber)
            Else
                Return "EvteRen.clsQMSFiber"
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property FABNum() As String
        Get
            Return Me.EE.EEGetField(eeFields.BOARDID)
        End Get
    End Property

    Public Overrides ReadOnly Property FABRev() As String
        Get
            ' Passes the revision text, default "A-A", and the "-" separator to ParseNext.
            Dim tempstr As String = Me.EE.EEGetField(eeFields.BoardRev).ToString
            Dim seperator As String = "-"
            Return ParseNext(tempstr, seperator)
        End Get
    End Property

    ''' <summary>
    ''' Releases the parent, the interface and the clock driver. Register access needs the
    ''' interface, so no register method should be called after this.
    ''' </summary>
    Public Overrides Sub ShutDownDevice()
        Me.myParent = Nothing
        Me.objIF = Nothing
        If Not Me.si570 Is Nothing Then
            Me.si570.objIF = Nothing
            Me.si570 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The order matters. The interface, slot and base address are set before the EEPROMs are
    ''' built, because InitEEPROM copies them. Both EEPROMs are read before presence is decided.
    ''' AlteraLoad runs only for a detected board, before ClampDelay writes ALTCONTROL. For example,
    ''' slot 3 gets base address 62224 + 48 = 62272.
    ''' </summary>
    Public Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef slotnum As Short)
        Try
            Me.mvarPreampRdxRdyGain = 270
            Me.objIF = pObj    'Initialize the local memory.
            Me.SlotNumber = slotnum
            Me.mvarBaseAddr = CUShort(hsdBaseAddr + (slotnum * 16))

            InitEEPROM()
            InitAuxEEPROM()
            Me.EEPROMS.Add(Me.EE)
            Me.EEPROMS.Add(Me.HSDEE)
            Me.si570 = New clsSi570
            With Me.si570
                .objIF = Me.objIF
                .I2CPort = I2CPRT.Addr
                .SCK_DRV = I2CPRT.sclk_drv
                .SCK_SNS = I2CPRT.SCLK
                .SDATA_DRV = I2CPRT.sdat_DRV
                .SDATA_SNS = I2CPRT.sdat
                .EnableMask = I2CPRT.I2CEN
            End With

            Me.EE.EEReceive()
            Me.HSDEE.EEReceive()

            ' The board counts as present only when the Board ID read back matches row 0's
            ' identifier and the read succeeded. Copying the read image to the write image makes
            ' EEGetField return the board's own calibration instead of the defaults.
            If Me.EE.EEGetReadField(eeFields.BOARDID) = Me.BRDIDs(0, 0) And Me.EE.Initialized = EEPROM.EEINIT.SUCCESS Then
                Me.EE.EEImageCopyReadToWrite()
                Me.mvarPresent = True
                Me.AlteraLoad()
                objIF.UpdateUserStatus(Me.BRDIDs(0, 1) & " was detected [" & Me.EE.EEGetReadField(eeFields.BOARDID) & "]")  'Update user

                Me.ClampDelay = 0
                'This sets the initial setting of the gain select value, do not remove
                Me.mvarGainSelect = POPGAINSEL.HighGain  'Initial state setting

            Else
                objIF.UpdateUserStatus(Me.BRDIDs(0, 1) & " was NOT detected")
                Me.mvarPresent = False
            End If
            ' The read-only region is reported separately. Its failure does not change
            ' mvarPresent.
            If Me.HSDEE.Initialized = EEPROM.EEINIT.SUCCESS Then
                Me.HSDEE.EEImageCopyReadToWrite()
                objIF.UpdateUserStatus("HSD Readonly " & Me.SlotNumber & " was detected")  'Update user
            Else
                objIF.UpdateUserStatus(Me.BRDIDs(0, 1) & " was NOT detected")
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModId, "Initialize")
        End Try
    End Sub
#End Region

End Class
