' Brings up the tester hardware and presents it to the host through the option interfaces.
' Initialize3 works through USB, power, address and main-board checks, each with
' Abort/Retry/Ignore, and falls back to edit mode when a check is ignored. It then builds the
' board objects, calibrates the offset DACs and picks the active tester configuration through
' InitFrontEnd. CheckHealth is polled to catch sensor edges and time out the default field, and
' Recover either re-runs Initialize3 or clears a suspension. Most properties read MainBrd's EEPROM
' image or pass through to TConfig, so they need Initialize3 to have set those objects first.
Option Explicit On

Imports Q97Shared

Partial Public Class QST2001Plus

    'Register Images


#Region "iciQSTX9 Implementations"

    ''' <summary>
    ''' Any open setup file is closed first and reopened near the end, so the host never holds a
    ''' setup across the hardware rebuild. Every Abort path closes the application and returns
    ''' early, which skips the final DutInterface and USBResetCS assignments below the Try.
    ''' </summary>
    Public Sub Initialize3(ByVal opts As String, ByRef qs As Object) Implements iQST2001Plus.Initialize3, iHOption.Initialize3

        Dim OffsX1, OffsY1, OffsY2, OffsX2 As Single
        Dim RetryMainBoard As Boolean
        Dim sw As New CStopWatchMM
        Dim AutoDetectEdit As Boolean
        Dim ActionCode As Int16
        Dim UI As String = ""
        Dim prs As String()

        Try
            If gModMain.DBSetupName <> "" Then
                Quasi.CloseSetupFile(1)
            End If
            SuspendAll = 0

            MuxedBRDNum = 0
            If oFrmSplash Is Nothing OrElse oFrmSplash.IsDisposed Then
                oFrmSplash = New frmSplash
            End If

            Show(oFrmSplash)

            System.Windows.Forms.Application.DoEvents()
            oFrmSplash.BringToFront()
            ' Only the first comma-separated field of opts is used. For example, "EDIT,1" turns on
            ' edit mode and skips all hardware checks, while "ABC" is handed to usb.Initialize as
            ' the UI string.
            If Len(opts) > 0 Then
                prs = opts.Split(",")
                Select Case prs(0).ToUpper
                    Case "EDIT"
                        AutoDetectEdit = True
                    Case Else
                        UI = prs(0)
                End Select
            End If
            CheckTesterConfigRunOnce = False

            ' CurHdw is pointed at this instance before any board object is built.
            CurHdw = Me

            Try
                CheckQuasiDLL()
            Catch ex As Exception
                gUserMsgBox("Licensing Error 4A. Please contact Contoso.", MsgBoxStyle.OkOnly, "Quasi 97")
            End Try

            ' The outer loop reruns the whole bring-up when the main board is missing. The
            ' per-pass state below is reset each time so a second pass starts clean.
            Do
                HardwarePresent = True
                CustomStress = Nothing
                Array.Clear(RegImage, 0, RegImage.Length)
                TConfig = New clsUnknownTooling

                LastSerialConfigRegister = 0
                LastPortSelect = -1

                EEPROMList = New List(Of EEPROM)

                UpdateStatus("Initializing Hardware")

                ' The USB loop repeats only on Retry. Abort closes the application, and Ignore
                ' switches to edit mode with _Status 1. A good bus, or edit mode already set,
                ' resets the fault and forces Ignore so the loop exits.
                Do
                    usb = New clsUSBUcom
                    usb.Initialize(UI)
                    If (Not usb.Present Or Not usb.VerifyBus()) And Not AutoDetectEdit Then
                        Beep()
                        ActionCode = gUserMsgBox("USB Communication Failure. Check USB Cable Connection.", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, My.Application.Info.Title)
                        If ActionCode = MsgBoxResult.Abort Then
                            HardwarePresent = False
                            gModMain.RequestApplicationClose()
                            Exit Sub
                        ElseIf ActionCode = MsgBoxResult.Ignore Then
                            AutoDetectEdit = True
                            _Status = 1
                        Else
                            'retry
                        End If
                    Else
                        usb.ResetFault()
                        ActionCode = MsgBoxResult.Ignore
                    End If
                Loop While ActionCode = MsgBoxResult.Retry

                If Not AutoDetectEdit Then
                    usb.InitializeBusNew(Me)
                End If

                ' ActionCode is set to Retry so the loop runs at least once. In edit mode the loop
                ' is skipped completely.
                ActionCode = MsgBoxResult.Retry
                Do While Not AutoDetectEdit And ActionCode = MsgBoxResult.Retry

                    If Not usb.verifyPowerOn() Then
                        Beep()
                        ActionCode = gUserMsgBox("System Power is OFF or Interface Cable Not Connected.", MsgBoxStyle.AbortRetryIgnore, My.Application.Info.Title)
                        If ActionCode = MsgBoxResult.Abort Then
                            HardwarePresent = False
                            gModMain.RequestApplicationClose()
                            Exit Sub
                        ElseIf ActionCode = MsgBoxResult.Ignore Then
                            AutoDetectEdit = True
                            ' _Status keeps the most recent ignored failure: 1 for USB, 2 for
                            ' power or upper address. Status adds the busy bit on top of it.
                            _Status = 2
                        Else
                            'retry
                        End If
                    Else
                        ActionCode = MsgBoxResult.Ignore
                        UpdateStatus("Power ON - OK")
                    End If
                Loop

                ActionCode = MsgBoxResult.Retry
                Do While Not AutoDetectEdit And ActionCode = MsgBoxResult.Retry

                    If Not usb.VerifyUpperAddressBits Then
                        ActionCode = gUserMsgBox("USB Upper Address Fail - Contact Contoso", MsgBoxStyle.AbortRetryIgnore, My.Application.Info.Title)
                        If ActionCode = MsgBoxResult.Abort Then
                            HardwarePresent = False
                            gModMain.RequestApplicationClose()
                            Exit Sub
                        ElseIf ActionCode = MsgBoxResult.Ignore Then
                            AutoDetectEdit = True
                            _Status = 2
                        Else
                            'retry
                        End If
                    Else
                        ActionCode = MsgBoxResult.Ignore
                        UpdateStatus("USB Upper Address - OK")
                    End If
                Loop

                ' On the first pass with no board present, RetryMainBoard is set and the code
                ' waits 2 s before repeating the whole sequence. On the second pass the flag is
                ' already set, so it is cleared and the loop ends whether or not the board
                ' appeared. That gives at most two passes.
                If Not AutoDetectEdit Then
                    MainBrd = New clsMainBoard
                    MainBrd.BiasSource = New clsMBIBias
                    If RetryMainBoard Or MainBrd.Present Then
                        RetryMainBoard = False
                    Else
                        RetryMainBoard = True
                        CStopWatchMM.ControlledSleep(2000, True)
                    End If
                End If

            Loop While RetryMainBoard And Not AutoDetectEdit

            If Not AutoDetectEdit Then
                HardwarePresent = True

                Try
                    ValidateLicense()
                Catch ex As Exception
                    gUserMsgBox("Licensing Error 4B. Please contact Contoso.", MsgBoxStyle.OkOnly, "Quasi 97")
                End Try

                oFrmSplash.lblModel.Text = HardwareModel
                ' Field 8 of the main EEPROM gives FieldGain. A value of exactly 1 triggers the
                ' calibration prompt further down, and CheckHealth uses the value as its field
                ' threshold.
                FieldGain = CDbl(MainBrd.MainEE.EEGetField(8))

                'Init PatGen First to allow early setting of FieldChannel (when missing)

                CustomStress = New clsCustomStress
                PatGen = New clsPatGen
                PowerSupply = New clsPowerSupply

                Dut = New clsDUT

                Dut.CheckForPtPt()
                Dut.DutInterface = 3

                ' Regulators 1 and 3 are set to +5 and regulators 2 and 4 to 0 before the
                ' synthesizer and front end are built.
                SetVoltReg(1, +5)
                SetVoltReg(2, 0)
                SetVoltReg(3, +5)
                SetVoltReg(4, 0)

                sw.Reset()

                Synth = New clsSynthesizer

                PrWrRdMode = PRWR

                CStopWatchMM.ControlledSleep(100, True)

                UnivInterf = New clsUnivInterf

                Popcrn = New clsPopcorn

                Popcrn2 = New clsPopcorn2
                Popcrn2.SelfTest()

                oFrmSplash.ShowLicensing()

                If Not BarG3 Is Nothing Then BarG3.DisableObject()

                oFrmSplash.lblWarning.Visible = False
                oFrmSplash.lblMagnetWarning.Visible = True

                InitFrontEnd()

                ' Read mode is chosen before the offset DAC readings are taken.
                PrWrRdMode = PRRD

                ' Each channel's offset DAC gain comes from a two-point line: raw +4 and raw -4,
                ' each read with HReadOffset(channel, 500). For example, readings of 2.0 and -2.0
                ' give (-2.0 - 2.0) / (-4 - 4) = 0.5.
                MainBrd.SetOffsDacRaw(0, 4)
                OffsX1 = 4
                OffsY1 = HReadOffset(0, 500)
                MainBrd.SetOffsDacRaw(0, -4)
                OffsX2 = -4
                OffsY2 = HReadOffset(0, 500)
                _OffsDacGain(0) = (OffsY2 - OffsY1) / (OffsX2 - OffsX1)

                MainBrd.SetOffsDacRaw(1, 4)
                OffsX1 = 4
                OffsY1 = HReadOffset(1, 500)
                MainBrd.SetOffsDacRaw(1, -4)
                OffsX2 = -4
                OffsY2 = HReadOffset(1, 500)
                _OffsDacGain(1) = (OffsY2 - OffsY1) / (OffsX2 - OffsX1)

                ' The stored offsets are cleared first. The reading with the DAC at raw 0 then
                ' becomes each channel's offset, and SetOffset(…, 0) is applied last.
                _OffsDacOffs(0) = 0
                _OffsDacOffs(1) = 0
                MainBrd.SetOffsDacRaw(0, 0)
                MainBrd.SetOffsDacRaw(1, 0)
                _OffsDacOffs(0) = HReadOffset(0, 500)
                _OffsDacOffs(1) = HReadOffset(1, 500)
                SetOffset(0, 0)
                SetOffset(1, 0)

                ' A failed offset DAC check is handled like Abort: hardware is marked absent and
                ' the application is asked to close.
                If Not MainBrd.VerifyOffsetDAC Then
                    HardwarePresent = False
                    gModMain.RequestApplicationClose()
                    Exit Sub
                End If


                ' Feature bit 16 selects AirActuator mode 3; otherwise mode 0 is used.
                If CheckFeatureBit(16) Then
                    AirActuator = 3
                Else
                    AirActuator = 0
                End If
            Else
                'AutodetectEdit
                SetEditMode()
            End If


            ' When AllQST.xml is not present, every EEPROM that registered itself through AddEE
            ' during this bring-up is backed up.
            If Not IO.File.Exists(AppDataPath + "\EEPROMS\AllQST.xml") Then
                For Each ee In EEPROMList
                    ee.BackUPEEPROM()
                Next
            End If

            If IO.File.Exists(AppDataPath + "\EEPROMS\AllQST.ini") Then
                'remove last vs select ... 
                IO.File.Delete(AppDataPath + "\EEPROMS\AllQST.ini")
            End If

            ' Log entries are prefixed with the serial number from main EEPROM field 2. Hardware
            ' and MechDriver are told about the reinit only after all board objects exist.
            EventLoggingPrefix = QSTSerNumber
            Hardware.HardwareReinitialize()
            MechDriver.NotifyHardwareReInit()

            If FieldGain = 1 Then
                gUserMsgBox("Please set Magnet Field Gain in the calibration menu (or re-calibrate, if unknown)")
            End If

            ' Minor loops, the tester config menu and calibration are disabled in the UI after
            ' every initialization, including edit mode.
            gModMain.EnableUIComponents(clsSubModMain.eUIComp.MinorLoops, False)
            gModMain.EnableUIComponents(clsSubModMain.eUIComp.TesterConfigMenu, False)
            gModMain.EnableUIComponents(clsSubModMain.eUIComp.Cal, False)

            Quasi.OpenSetupFile(Quasi.SetupFileName)

            CheckTesterConfigRunOnce = False
        Catch ex As Exception
            ExceptionHandler("Initialize3", ex, ErrModID)
        End Try

        ' These two assignments run after normal completion or a caught exception, but not on the
        ' Exit Sub paths.
        Dut.DutInterface = 2
        usb.USBResetCS = True


        'the sab and base are already initiated so don't use initiate on them
        'don't call QST2001.initialize
    End Sub

    ''' <summary>
    ''' HSABuffBrd and BarG3 are given the same PreampIC instance. The board ID read from field 0 of
    ''' devUnknown's EEPROM (trimmed) picks the tester config. Each config whose ID list contains
    ''' that ID is initialized and assigned to TConfig, so if several match, the last one wins.
    ''' </summary>
    Private Sub InitFrontEnd()

        HSABuffBrd = New clsHSABuffBoard With {.PreampIC = New clsPreampHSA}
        BarG3 = New cls2xBarG3 With {.PreampIC = HSABuffBrd.PreampIC}
        x12HGA = New clsx12HGA
        GMux6x = New clsMux6x
        DiagBrd = New clsDiagBoard

        devUnknown = New clsUnknownTooling  'alias for connecting head
        GMux6x.PreConfigure()

        devUnknown.Initialize()

        'after muxing ss evaluate BrdID string
        Dim brdID As String = devUnknown.EE.EEGetReadField(0).Trim


        For Each ttc As clsDefTConfig In AllTConfigs
            If ttc.myBoardIDs.Contains(brdID) Then
                TConfig = ttc
                ttc.Initialize()
            End If
        Next

        ' GMux6x.Initialize below depends on TConfig, so the buffer board is used when no config
        ' was chosen.
        If TConfig Is Nothing Then
            TConfig = HSABuffBrd  'need to set tconfig first, MuxBoards uses it
        End If

        GMux6x.Initialize()

    End Sub

    Public Sub NotifyOptionsUpdated() Implements iHOption.NotifyOptionsUpdated

    End Sub

    ''' <summary>
    ''' Returns 0 unless CheckVitalHardware2 leaves SuspendAll set, in which case the test is
    ''' aborted and 1 is returned. It returns at once while hardware is absent, suspended or the USB
    ''' is busy.
    ''' </summary>
    Public Function CheckHealth(ByRef usrDescr As String, ByVal PartLoadedState As Byte) As Int16 Implements iQST2001Plus.CheckHealth, iHOption.CheckHealth

        If Not Present Or SuspendAll Or usb.Busy Then Exit Function

        Dim GoodToRun As Boolean = False

        CheckVitalHardware2(GoodToRun)

        If SuspendAll Then
            Beep()
            Quasi.AbortTest = True
            gUserMsgBox("QST2001Plus: Check Health aborted the test")
            Quasi.Start = False

            CheckHealth = 1

        ElseIf CheckFeatureBit(1) Then

            ' LastInnerSensor holds CType(GoodToRun, Int16): -1 for True and 0 for False. A stored
            ' 1 is replaced by the current state, so that poll is not treated as an edge.
            If LastInnerSensor = 1 Then LastInnerSensor = CType(GoodToRun, Int16)

            ' On a -1 to 0 edge (sensor lost), the auto-run reset flag is cleared and Start is
            ' dropped if BiasSwitch is on. On a 0 to -1 edge, Start is set only at security level
            ' 0, with no pending reset and feature bit 16 clear.
            If Not GoodToRun And LastInnerSensor = -1 Then
                LastInnerSensor = 0
                Quasi.ResetAutoRunTest = False
                If BiasSwitch Then Quasi.Start = False

            ElseIf GoodToRun And LastInnerSensor = 0 Then

                If Quasi.SecurityLevel = 0 And Not Quasi.ResetAutoRunTest And Not CheckFeatureBit(16) Then Quasi.Start = True
            End If
            LastInnerSensor = CType(GoodToRun, Int16)
        End If

        ' FieldOnWatchDog is reset on every poll where the field is at or below FieldGain. It
        ' therefore measures continuous time above that level, and the default field is zeroed
        ' once that time passes 60000 ms.
        If GetField(FieldChannel) > FieldGain And Not NewMotherBoardDetected Then
            If FieldOnWatchDog.ElapsedTimems > 60000 Then
                SetField(FieldChannel, 0)
                Beep()
                gUserMsgBox("Default Field Duration Exceeded.  Setting Default Field to 0 Oe.", MsgBoxStyle.OkOnly, My.Application.Info.Title)
            End If
        Else
            FieldOnWatchDog.Reset()
        End If
    End Function

    ''' <summary>
    ''' A negative SuspendAll runs a full re-initialization behind the splash form and notifies only
    ''' if that left SuspendAll at 0. A positive value is simply cleared and notified. The result is
    ''' always 0.
    ''' </summary>
    Public Function Recover(ByRef usrDescr As String) As Int16 Implements iQST2001Plus.Recover, iHOption.Recover
        If SuspendAll < 0 Then
            oFrmSplash.Close()
            Initialize3(False, New Application)
            oFrmSplash.Hide()
            If SuspendAll = 0 Then
                SuspendNotify()
            End If
        ElseIf SuspendAll > 0 Then
            SuspendAll = 0
            SuspendNotify()
        End If

        Return 0
    End Function

    ''' <summary>
    ''' The calibration form is reused unless it was never created or has been disposed.
    ''' </summary>
    Public Sub ShowUserMenu() Implements iQST2001Plus.ShowUserMenu, iHOption.ShowUserMenu
        If ofrmCal2001 Is Nothing OrElse ofrmCal2001.IsDisposed Then
            ofrmCal2001 = New frmCal2001
        End If
        Show(ofrmCal2001)
        ofrmCal2001.Focus()
    End Sub

    Public Sub ShowDiagnostics() Implements iQST2001Plus.ShowDiagnostics, iHOption.ShowDiagnostics
        If ofrmDiag Is Nothing OrElse ofrmDiag.IsDisposed Then
            ofrmDiag = New frmDiag
        End If
        Cursor.Current = Cursors.WaitCursor
        gModMain.AdoptForm(ofrmDiag)
        Show(ofrmDiag)
        ofrmDiag.Focus()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shutting down only sets field channel 0 to 0.
    ''' </summary>
    Public Sub Terminate() Implements iQST2001Plus.Terminate, iHOption.Terminate
        SetField(0, 0)
    End Sub

    ''' <summary>
    ''' Bit value 4 marks busy while SuspendAll is nonzero. For example, _Status 2 while suspended
    ''' reads as 6.
    ''' </summary>
    ReadOnly Property Status() As Int16 Implements iHOption.Status
        Get
            Status = _Status
            If SuspendAll Then
                Status = Status Or 4  'Busy
            End If
        End Get
    End Property
#End Region

#Region "iHOptionHdw Implementation"

    Public Sub ConnectHead(ByRef doConnect As Byte) Implements iQST2001Plus.ConnectHead, iHOption.ConnectHead

    End Sub

    Public Sub GetChannels(ByRef Channels() As Short) Implements iQST2001Plus.GetChannels, iHOption.GetChannels

    End Sub

    ''' <summary>
    ''' The returned list holds the object that owns each property, in the same order as the columns
    ''' of propDetails.
    ''' </summary>
    Public Function GetNewProperties2(ByRef propDetails(,) As String) As Object Implements iQST2001Plus.GetNewProperties2, iHOption.GetNewProperties2

        'usrname, propname, restrictedchoice, availlist, sequencestress
        Dim al As New ArrayList

        AddCustomProperty("Magnet Response Time (ms)", "MagnetResp", False, "0.1;10", False, al, propDetails, Me)
        Return al
    End Function

    ''' <summary>
    ''' The column index equals the list count after the add, so the first property lands in column
    ''' 1 and column 0 is never filled. The rows hold the user name, property name, restricted flag,
    ''' the available list ("0.1;10" here) and the sequence-stress flag. ReDim Preserve grows only
    ''' the last dimension, which keeps earlier columns.
    ''' </summary>
    Private Sub AddCustomProperty(ByVal UsrName As String, ByVal PropName As String, ByVal RestrChoice As Boolean, ByVal availlist As String, ByVal seqstress As Boolean, ByRef colobjects As ArrayList, ByRef propDetails(,) As String, ByRef objptr As Object)
        colobjects.Add(objptr)
        Dim indx As Int16 = colobjects.Count

        ReDim Preserve propDetails(4, colobjects.Count)
        propDetails(0, indx) = UsrName
        propDetails(1, indx) = PropName
        propDetails(2, indx) = CStr(RestrChoice)
        propDetails(3, indx) = availlist
        propDetails(4, indx) = CStr(seqstress)
    End Sub

    Public WriteOnly Property NetHostCallBack() As Object Implements iQST2001Plus.NetHostCallBack, iHOption.NetHostCallBack
        Set(ByVal value As Object)
        End Set
    End Property

    Public Sub SetChannels(ByRef Channels() As Short) Implements iQST2001Plus.SetChannels, iHOption.SetChannels

    End Sub

    Public Sub SetupOpenClose(ByVal DoOpen As Boolean) Implements iQST2001Plus.SetupOpenClose, iHOption.SetupOpenClose

    End Sub

    Public Sub StartStop(ByRef doStart As Boolean) Implements iQST2001Plus.StartStop, iHOption.StartStop

    End Sub

    Public ReadOnly Property UserControl() As String Implements iQST2001Plus.UserControl, iHOption.UserControl
        Get
            Return ""
        End Get
    End Property

    Public Sub CurrentHeadInitiate(ByRef hdnum As Short) Implements iQST2001Plus.CurrentHeadInitiate, iHOption.CurrentHeadInitiate

    End Sub

    Public Sub CurrentHeadTerminate(ByVal hdNum As Short) Implements iQST2001Plus.CurrentHeadTerminate, iHOption.CurrentHeadTerminate

    End Sub

#End Region

#Region "Added Functionality"

    ''' <summary>
    ''' Keeps at most one EEPROM per iD by removing an existing entry before appending. A replaced
    ''' EEPROM therefore moves to the end of the list. Failures are logged and do not propagate.
    ''' </summary>
    Friend Sub AddEE(ByRef ee As EEPROM)
        Dim Indx As Int32 = -1
        Try
            Dim eeID = ee.iD
            Indx = EEPROMList.FindIndex(Function(item) item.iD = eeID)
            If Indx >= 0 Then
                EEPROMList.RemoveAt(Indx)
            End If
            EEPROMList.Add(ee)
        Catch ex As Exception
            ExceptionHandler("AddEE", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Exposes EEPROMList through clsCollection.ToCollection, for example to the backup loop's
    ''' source list as seen by callers.
    ''' </summary>
    ReadOnly Property EEPROMS As clsCollection Implements iQST2001Plus.EEPROMS
        Get
            Return clsCollection.ToCollection(EEPROMList)
        End Get
    End Property

    Public ReadOnly Property LicenseValid() As Int16 Implements iQST2001Plus.LicenseValid
        Get
            Return _LicenseValid
        End Get
    End Property


    Public Property MainEE() As EEPROM Implements iQST2001Plus.MainEE

        Get
            Return MainBrd.MainEE

        End Get
        Set(ByVal value As EEPROM)
            MainBrd.MainEE = value
        End Set
    End Property

    Public Function VoiceCoilPolarity() As Short Implements iQST2001Plus.VoiceCoilPolarity
        Return Dut.VoiceCoilPolarity
    End Function

    Public Property OscSwitch() As Boolean Implements iQST2001Plus.OscSwitch
        Get
            Return Dut.OscSwitch
        End Get
        Set(ByVal value As Boolean)
            Dut.OscSwitch = value
        End Set
    End Property

    ReadOnly Property FieldDacGain() As Single Implements iQST2001Plus.FieldDacGain
        Get
            Return PatGen.FldDacGain
        End Get
    End Property

    ReadOnly Property MainBoardRev() As String Implements iQST2001Plus.MainBoardRev
        Get
            Return MainBrd.MainBoardRev
        End Get
    End Property

    ReadOnly Property MainBoardSN() As String Implements iQST2001Plus.MainBoardSN
        Get
            ' The EEPROM image values are read from column 1 at the row given by the first index,
            ' here and in the properties that follow.
            Return CStr(MainBrd.MainEE.EEImg(1, 1))
        End Get
    End Property

    ReadOnly Property FieldOffset() As Single Implements iQST2001Plus.FieldOffset
        Get
            FieldOffset = CSng(CDbl(MainBrd.MainEE.EEImg(9, 1)))
        End Get
    End Property

    ReadOnly Property BiasGain() As Single Implements iQST2001Plus.BiasGain
        Get
            BiasGain = CSng(CDbl(MainBrd.MainEE.EEImg(10, 1)))
        End Get
    End Property

    ReadOnly Property AmbTempGain() As Single Implements iQST2001Plus.AmbTempGain
        Get
            Return CSng(CDbl(MainBrd.MainEE.EEImg(11, 1)))
        End Get
    End Property

    ''' <summary>
    ''' The default 204.8 equals 4096 / 20, the defaults of MeasADCSteps and MeasADCMax, so the
    ''' ratio stays consistent when either stored value is 0. For example, a stored max of 10 with
    ''' 4096 steps gives 409.6.
    ''' </summary>
    ReadOnly Property MeasADCRes() As Single Implements iQST2001Plus.MeasADCRes
        Get
            If CDbl(MainBrd.MainEE.EEImg(17, 1)) = 0 Or CDbl(MainBrd.MainEE.EEImg(18, 1)) = 0 Then
                MeasADCRes = 204.8
            Else
                MeasADCRes = CDbl(MainBrd.MainEE.EEImg(18, 1)) / CDbl(MainBrd.MainEE.EEImg(17, 1))
            End If
        End Get
    End Property

    ReadOnly Property MeasADCConvertTime() As Single Implements iQST2001Plus.MeasADCConvertTime
        Get
            ' A stored value of 0 falls back to 4.5.
            If CDbl(MainBrd.MainEE.EEImg(19, 1)) = 0 Or CDbl(MainBrd.MainEE.EEImg(19, 1)) = 0 Then
                MeasADCConvertTime = 4.5
            Else
                MeasADCConvertTime = CDbl(MainBrd.MainEE.EEImg(19, 1))
            End If
        End Get
    End Property


    ReadOnly Property MeasADCMax() As Single Implements iQST2001Plus.MeasADCMax
        Get
            If CDbl(MainBrd.MainEE.EEImg(17, 1)) = 0 Then
                MeasADCMax = 20
            Else
                MeasADCMax = CDbl(MainBrd.MainEE.EEImg(17, 1))
            End If
        End Get
    End Property

    ReadOnly Property MeasADCSteps() As Integer Implements iQST2001Plus.MeasADCSteps
        Get
            If CDbl(MainBrd.MainEE.EEImg(18, 1)) = 0 Then
                MeasADCSteps = 4096
            Else
                MeasADCSteps = CInt(MainBrd.MainEE.EEImg(18, 1))
            End If
        End Get
    End Property

    ReadOnly Property QSTSerNumber() As String Implements iQST2001Plus.QSTSerNumber
        Get
            QSTSerNumber = CStr(MainBrd.MainEE.EEImg(2, 1))
        End Get
    End Property

    Property AmbTempOffset() As Single Implements iQST2001Plus.AmbTempOffset
        Get
            AmbTempOffset = CSng(CDbl(MainBrd.MainEE.EEImg(13, 1)))
        End Get

        Set(ByVal value As Single)
            MainBrd.MainEE.EEImg.xSet(13, 1, value)
        End Set
    End Property

    ReadOnly Property HardwareModel As String Implements iQST2001Plus.HardwareModel

        Get
            Return MainBrd.MainEE.EEGetField(26)
        End Get
    End Property

    Public Function GetADCSettleTime() As Single Implements iQST2001Plus.GetADCSettleTime
        GetADCSettleTime = CSng(CDbl(MainBrd.MainEE.EEImg(27, 1)))
        If GetADCSettleTime = 0 Then GetADCSettleTime = 255  ' = 2*127.5us from schematic
    End Function

    Public Function GetInductivePickup() As Single Implements iQST2001Plus.GetInductivePickup
        GetInductivePickup = CSng(CDbl(MainBrd.MainEE.EEImg(28, 1)))
    End Function

    Public Function GetSumJuncGain(ByVal chan As Short) As Single Implements iQST2001Plus.GetSumJuncGain
        ' Returns 0.5 for every channel.
        GetSumJuncGain = 0.5
    End Function

    ''' <summary>
    ''' Feature is a bit mask that is ORed in when Value is nonzero and masked out when Value is 0.
    ''' For example, stored 5 with Feature 16 set gives 21, and stored 5 with Feature 4 cleared
    ''' gives 1. The result is written back as text through Str.
    ''' </summary>
    Public Sub SetFeature(ByVal Feature As Int16, ByVal Value As Int16) Implements iQST2001Plus.SetFeature
        If Value <> 0 Then
            MainBrd.MainEE.EEImg.xSet(14, 1, Str(CLng(CDbl(MainBrd.MainEE.EEImg(14, 1))) Or Feature))
        Else
            MainBrd.MainEE.EEImg.xSet(14, 1, Str(CLng(CDbl(MainBrd.MainEE.EEImg(14, 1))) And Not (Feature)))
        End If

    End Sub

    <Obsolete("use CheckFeatureBit")>
    Public Function GetFeature() As Integer Implements iQST2001Plus.GetFeature
        Try
            ' Any value that cannot be converted yields 0 instead of an exception.
            Return CInt(CDbl(MainBrd.MainEE.EEImg(14, 1)))

        Catch ex As Exception
            Return 0
        End Try
    End Function

    <Obsolete("use chanman.wrBias")> Property PrWriteCurrent() As Single Implements iQST2001Plus.PrWriteCurrent
        Get
            Return CSng(ChanMan.WRSrc.Level(0))
        End Get

        Set(ByVal Value As Single)
            ' Writes are ignored while hardware is absent. On a write, the level is set on source
            ' 0 before Hardware is notified of the new current.
            If HardwarePresent Then
                Try
                    ChanMan.WRSrc.Level(0) = Value

                    Hardware.WriteCurrentChange(Value)

                Catch ex As Exception
                    ExceptionHandler("PrWriteCurrent ", ex, ErrModID)
                End Try
            End If
        End Set
    End Property


#Region "Passing for Buffer Board objects"
    ''' <summary>
    ''' The properties in this region forward to whichever tester config is currently in TConfig, so
    ''' their meaning changes when TesterConfigExt switches configs.
    ''' </summary>
    ReadOnly Property BufferBoardACGain() As Single Implements iQST2001Plus.BufferBoardACGain
        Get
            Return TConfig.BufferBoardACGain
        End Get
    End Property

    Property BiasOnDuringWrite() As Boolean Implements iQST2001Plus.BiasOnDuringWrite

        Get
            Return TConfig.BiasOnDuringWrite

        End Get
        Set(ByVal Value As Boolean)
            TConfig.BiasOnDuringWrite = Value
        End Set
    End Property

    Property BiasSwitch() As Boolean Implements iQST2001Plus.BiasSwitch
        Get
            Return TConfig.BiasSwitch
        End Get
        Set(ByVal Value As Boolean)
            TConfig.BiasSwitch = Value
        End Set
    End Property

    Property PrWrRdMode() As Short Implements iQST2001Plus.PrWrRdMode
        Get
            Return TConfig.PrWrRdMode
        End Get
        Set(ByVal value As Short)
            TConfig.PrWrRdMode = value
        End Set
    End Property

    Property MagnetResp() As Single Implements iQST2001Plus.MagnetResp
        Get
            Return TConfig.MagnetResponseTime
        End Get
        Set(ByVal value As Single)
            TConfig.MagnetResponseTime = value
        End Set
    End Property

    ReadOnly Property PrFault() As Short Implements iQST2001Plus.PrFault
        Get
            Return TConfig.PrFault
        End Get
    End Property


    Property ChannelEnabled(Chan0based As Short) As Boolean Implements iQST2001Plus.ChannelEnabled
        Get
            Return TConfig.ChannelEnabled(Chan0based)
        End Get
        Set(value As Boolean)
            TConfig.ChannelEnabled(Chan0based) = value
        End Set
    End Property

    Public Sub MiscIO(ByVal hd As Short) Implements iQST2001Plus.MiscIO
        TConfig.MiscIO(hd)
    End Sub

#End Region

    Public Function ValidForBEControl() As Boolean Implements iQST2001Plus.ValidForBEControl
        Return TConfig.ValidForBEControl
    End Function

    ReadOnly Property Present As Boolean Implements iQST2001Plus.Present
        Get
            Return HardwarePresent
        End Get
    End Property

    Property TesterConfigExt() As Int16 Implements iQST2001Plus.TesterConfigExt
        Get
            Return CType(_TConfExt, Short)
        End Get

        Set(ByVal value As Short)
            ' _TConfExt is stored and the old config deselected before the lookup. If no config in
            ' AllTConfigs has that Config number, the exception leaves the old config deselected.
            ' On success the new config is selected and the calibration arrays are resized.
            _TConfExt = value

            If TConfig IsNot Nothing Then TConfig.SelectThisTesterConfig(False)
            Dim nuTC As clsDefTConfig = AllTConfigs.Find(Function(tc) tc.Config = value)
            If nuTC Is Nothing Then Throw New MissingFieldException($"Object for tconfig #{value} does not exist")
            TConfig = nuTC
            If TConfig IsNot Nothing Then TConfig.SelectThisTesterConfig(True)  'triggers tconfig form change if visible

            CalParams.RedimCalArray()
            'have to finish GUI updates before forced change is saved o/w issues may be encountered
        End Set
    End Property

    Property MRChannel() As Short Implements iQST2001Plus.MRChannel
        Get
            Return _MRChannel
        End Get

        Set(ByVal Value As Short)
            ' Hardware is notified only when the channel actually changes, so writing the same
            ' value again costs nothing.
            Dim LastMRChan As Short = _MRChannel
            _MRChannel = Value
            If LastMRChan <> Value Then
                Hardware.MRChannelChange(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the low four bits of the extended config are read and written here. For example, an
    ''' extended value of &amp;H35 reads as 5, and setting 7 produces &amp;H37.
    ''' </summary>
    Property TesterConfig() As Int16 Implements iQST2001Plus.TesterConfig
        Get
            Return TesterConfigExt And &HF
        End Get
        Set(ByVal value As Short)
            TesterConfigExt = (TesterConfigExt And &HFFFFFFF0) Or (value And &HF)
        End Set
    End Property

#End Region
End Class
