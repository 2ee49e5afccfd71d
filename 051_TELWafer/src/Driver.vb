' Plugs a wafer prober into a host test application. The host calls this class's Initiate and
' Terminate hooks around its own events, and the class answers by steering the prober and
' rewriting the host's head, cycle and part settings. The flow runs in this order: Initialize3
' connects the prober and the main form; OpenMechDriverSetup loads a wafer setup and picks the
' start block; StartStopDeviceInitiate sizes the head count and selects the first enabled slider.
' Then CurrentHeadInitiate moves the prober to each head's die, GradeHeadTerminate stores the
' grade, and ProductionTestEvents_RunTestTerminate advances to the next slider or block. These
' steps share module-level state such as StartInProgress, NeedToMove, GStartNextBlock and
' IgnoreQSTEvents, so their order matters: prober moves happen only while a start is in progress,
' and IgnoreQSTEvents makes most hooks return early.
Imports System.Runtime.InteropServices
Imports Quasi97

Public Class Driver
    ''' <summary>
    ''' Test object created in OpenSetupFileTerminate and added to the host's non-preamp static test
    ''' collection under its ID; Terminate finds it by that same ID to remove it.
    ''' </summary>
    Private InfoTest As clsInfoTest
    ''' <summary>
    ''' Feedback listeners registered through AddNotifier. Items are used late-bound, so each one
    ''' must expose writable Message and Progress members, or UpdateUserFeedback throws into its
    ''' handler.
    ''' </summary>
    Private Notifier As New Collections.Generic.List(Of Object)
    ''' <summary>
    ''' Prefix handed to ExceptionHandler on every logged error so entries can be traced to this
    ''' class.
    ''' </summary>
    Private Const ErrModId As String = "Driver: "

    Public TelCls As New Application
    ''' <summary>
    ''' Accepts any value and discards it.
    ''' </summary>
    Public WriteOnly Property NetHostCallBack()
        Set(ByVal Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 unconditionally.
    ''' </summary>
    Public ReadOnly Property EventInterests() As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the shared clsDriverInitialized flag, which Initialize3 sets True only after the
    ''' prober connect, SRQ and fiducial calls have all returned without throwing.
    ''' </summary>
    Public ReadOnly Property Initialized() As Boolean
        Get
            Initialized = clsDriverInitialized
        End Get
    End Property

    ''' <summary>
    ''' Writes the same message and progress value to each registered notifier in list order. An
    ''' exception from one notifier ends the loop, so notifiers after it miss that update.
    ''' </summary>
    Public Sub UpdateUserFeedback(ByRef lastUserFeeback As String, ByRef prg As Single)
        Try
            For Each Item As Object In Notifier
                Item.Message = lastUserFeeback
                Item.Progress = prg
            Next
        Catch ex As Exception
            ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, ErrModId)
        End Try
    End Sub
    ''' <summary>
    ''' Order matters here. The host object q is stored first, because VB names are case-insensitive
    ''' and qst is the same shared reference that every later QST call uses. Tester data is read
    ''' before the prober connects because the GPIB address comes from objTester. The initialized
    ''' and started flags are set only after the prober steps succeed.
    ''' </summary>
    Public Sub Initialize3(ByVal str As String, ByRef q As Object)
        ''Instantiate object
        Dim dstr As String
        Dim prg As Single
        Try
            ' Cleared on entry and set True again only at the end of the main sequence; any
            ' exception before that jumps to the outer handler and leaves it False.
            AppStarted = False
            qst = q
            GetAppDataPath()
            ' Each initialization starts with an empty error log text.
            GlobeErrorLogString = ""
            dstr = "Reading Database"
            prg = 0
            UpdateUserFeedback(dstr, prg)
            ' Must run before the prober connect below, which reads objTester.GPIBaddress.
            InitializeTester()

            dstr = "Initializing GUI"
            prg = 0
            UpdateUserFeedback(dstr, prg)
            ' The main form is reused unless it was never created or has been disposed.
            If gfrmMain Is Nothing OrElse gfrmMain.IsDisposed Then
                gfrmMain = New frmMain
            End If
            ' Terminate sets AllowClose back to True before it closes the form.
            gfrmMain.AllowClose = False
            dstr = "Connecting to TEL Prober"
            prg = 0
            UpdateUserFeedback(dstr, prg)
            ' The GPIB write delay is switched on with a value of 10 before any prober traffic
            ' starts.
            DelayAfterGpibWrite = True
            DelayAfterGpibWritems = 10
            ' Connect, clear pending SRQs, then set the fiducial, in that order.
            objProber.Connect(objTester.GPIBaddress)
            objProber.HandleUnproccessedSRQs()
            objProber.setFeducial()
            dstr = "Connecting to QST"
            prg = 0
            UpdateUserFeedback(dstr, prg)
            ' Set before the driver reports itself initialized; Terminate sets it back to False.
            QST.Barx2G3Parameters.SkipProbeCardRead = True
            clsDriverInitialized = True
            AppStarted = True
            ''Connect to AlignVideo
            Try
                ' The AlignVideo option is optional. Its lookup and startup sit in their own Try,
                ' so a failure is logged with an "-AlignVideo" suffix while the flags set above
                ' stay True.
                If QST.HOptionManager.GetPointerByFunction("AlignVideo") IsNot Nothing Then
                    dstr = "Connecting to AlignVideo option"
                    prg = 0
                    UpdateUserFeedback(dstr, prg)
                    objVideo.InitializeNew(QST.HOptionManager.GetPointerByFunction("AlignVideo"))
                Else
                    dstr = "Failed to find AlignVideo option"
                    prg = 0
                    UpdateUserFeedback(dstr, prg)
                End If
                ' An empty message clears the feedback line once the last step is done.
                dstr = ""
                prg = 0
                UpdateUserFeedback(dstr, prg)
            Catch ex As Exception
                ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name + "-" + "AlignVideo", ex, ErrModId)
            End Try
        Catch ex As Exception
            ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, ErrModId)
        End Try
    End Sub
    Public ReadOnly Property Status() As Short
        Get
        End Get
    End Property

    ''' <summary>
    ''' Adds a listener at most once; Contains uses the list's default equality, so registering the
    ''' same object twice keeps one entry.
    ''' </summary>
    Public Sub AddNotifier(ByRef notobj As Object)
        If Not Notifier.Contains(notobj) Then
            Notifier.Add(notobj)
        End If
    End Sub

    ''' <summary>
    ''' Removes a listener if present; an object that was never added is ignored.
    ''' </summary>
    Public Sub RemoveNotifier(ByRef notobj As Object)
        If Notifier.Contains(notobj) Then
            Notifier.Remove(notobj)
        End If
    End Sub

    ''' <summary>
    ''' Always reports exactly one device, named "Main", by resizing the caller's array to a single
    ''' element.
    ''' </summary>
    Public Sub DetectAllNew(ByRef DevAr() As String)
        Try
            ReDim DevAr(0)
            DevAr(0) = "Main"
        Catch ex As Exception
            ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, ErrModId)
        End Try
    End Sub

    Public Sub NotifyOptionsUpdated()
    End Sub

    Public Function CheckHealth(ByRef usrdescr As String, ByVal PartLoadedState As Byte) As Short
    End Function

    Public Function Recover(ByRef usrdescr As String) As Short
    End Function

    ''' <summary>
    ''' Recreates the main form if it was never made or was disposed, then shows it and brings it to
    ''' the front.
    ''' </summary>
    Public Sub ShowUserMenu()
        If gfrmMain Is Nothing OrElse gfrmMain.IsDisposed Then
            gfrmMain = New frmMain
        End If
        GShowForm(gfrmMain)
        gfrmMain.BringToFront()
    End Sub

    ''' <summary>
    ''' Same show-or-recreate pattern as ShowUserMenu, for the diagnostics form.
    ''' </summary>
    Public Sub ShowDiagnostics()
        If gFrmDiag Is Nothing OrElse gFrmDiag.IsDisposed Then
            gFrmDiag = New frmDiagnostics
        End If
        GShowForm(gFrmDiag)
        gFrmDiag.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs after each test run to choose the next slider. A magnet overheat condition aborts the
    ''' test first. Otherwise, at the MMStandard security level only, it asks objWaferDesc for the
    ''' next enabled slider and points the prober and the host's current head at it. Running out of
    ''' sliders, or crossing a block boundary, breaks production; a restart may also be armed
    ''' through the main form's timer.
    ''' </summary>
    Public Sub ProductionTestEvents_RunTestTerminate()
        Try
            ' Math.Round to 0 digits uses banker's rounding. For example, 0.4 and 0.5 both round
            ' to 0 and abort the test, while 0.6 rounds to 1 and testing continues.
            If objTester.CheckForMagnetOverheat AndAlso Math.Round(QST.PSBoardParameters.MagnetResistance(0.5), 0) = 0 Then 'check resistance
                QST.QuasiParameters.AbortTest = True
                GoTo errexit

            End If
            If QST.QuasiParameters.SecurityLevel = clsQST.SecurityLevels.MMStandard Then
                ' Cleared first; it becomes True again only where the restart timer is armed
                ' below.
                QST.QuasiParameters.ExecutionPending = False
                Dim blkReq As Short
                Dim smp As Short = 0
                Dim cblk As Short
                Dim chd As Short = 0
                ' When TestAllBlocks is above 0, the search starts at block 0 and spans the whole
                ' wafer. When it is 0, the search starts at the current block and never moves past
                ' it.
                If objProber.TestAllBlocks > 0 Then
                    blkReq = 0
                    ' The found position is read back from blkReq, smp and chd, which start at
                    ' block 0, slider 0, head 0.
                    If objWaferDesc.FindNextEnabledSlider(blkReq, smp, chd) Then
                        ' Crossing into another block stores the old block's parameters first and
                        ' sets GStartNextBlock. OpenMechDriverSetup then keeps the chosen block
                        ' instead of resetting it to 0, and StartStopDeviceInitiate skips the
                        ' temperature prompt.
                        If blkReq <> objProber.CurrentBlock Then 'going to a new block
                            objWaferDesc.StoreParameters(objProber.CurrentBlock)
                            GStartNextBlock = True
                        End If
                        objProber.CurrentBlock = blkReq
                        ' CurDieVector holds the slider in X and the head in Y;
                        ' CurrentHeadInitiate and GradeHeadTerminate read the same layout.
                        objProber.CurDieVector = New Point(smp, chd)
                        objProber.EnableHeads(blkReq, smp, chd)
                        'trigger row-col move
                        NeedToMove = True
                        ''NB: In dual-channel mode, REMEMBER that NumOfHds consideration is nulled if dual die prox is enabled
                        If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then 'row column order
                            QST.QuasiParameters.CurrentHead = chd
                        Else
                            QST.QuasiParameters.CurrentHead = smp
                        End If
                        NeedToMove = False
                        ' A new block arms the restart timer, keeps execution pending and breaks
                        ' out of the current production run, so testing restarts on that block.
                        If GStartNextBlock Then
                            gfrmMain.tmrRestartTest.Enabled = True
                            QST.QuasiParameters.ExecutionPending = True
                            QST.QuasiParameters.BreakProduction = True
                        End If
                    Else 'First check is for when last available slider is tested. This is so quasi97 does not try to run another test on it. Used to be that tmrRestartTest would only happen immediatelly after test was done for last slider in block. It used to happen in production form run test.
                        ' No enabled slider is left. Production always breaks. With TestAllBlocks
                        ' equal to 2, the restart timer is also armed, and StartStopDeviceInitiate
                        ' then passes that timer state to LoadWafer for the next wafer.
                        If objProber.TestAllBlocks = 2 Then
                            gfrmMain.tmrRestartTest.Enabled = True
                            QST.QuasiParameters.ExecutionPending = True
                        End If
                        QST.QuasiParameters.BreakProduction = True
                    End If
                Else
                    ' Single-block mode searches onward from the current block.
                    cblk = objProber.CurrentBlock
                    Dim hasFnd As Boolean = objWaferDesc.FindNextEnabledSlider(cblk, smp, chd)

                    ' The block's parameters are still stored when the search lands in another
                    ' block, even though that result is not used.
                    If cblk <> objProber.CurrentBlock Then 'going to a new block
                        objWaferDesc.StoreParameters(objProber.CurrentBlock)
                    End If

                    ' Only a slider found inside the current block continues; a hit in another
                    ' block, or no hit at all, ends production for this block.
                    If hasFnd And cblk = objProber.CurrentBlock Then
                        'update values
                        objProber.CurDieVector = New Point(smp, chd)
                        objProber.EnableHeads(cblk, smp, chd)
                        'trigger row-col move 
                        NeedToMove = True
                        ''NB: In dual-channel mode, REMEMBER that NumOfHds consideration is nulled if dual die prox is enabled
                        If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then 'row column order
                            QST.QuasiParameters.CurrentHead = chd
                        Else
                            QST.QuasiParameters.CurrentHead = smp
                        End If
                        NeedToMove = False
                    Else
                        QST.QuasiParameters.BreakProduction = True
                    End If
                End If
            End If
errexit:
            Exit Sub
        Catch ex As Exception
            ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the user block names for a setup file without touching the shared objWaferDesc. A
    ''' temporary clsWaferDesc is loaded, and a block is included only when About.Children is 0, it
    ''' is enabled, and it maps to a non-empty user name. Names keep block order, and the result is
    ''' an empty array if no block qualifies.
    ''' </summary>
    Public Sub GetMechDriverBlockNames(ByVal SetupFilename As String, ByRef BlockNames() As String)
        Dim tmpWdsc As New clsWaferDesc
        tmpWdsc.SetDBase(SetupFilename)
        Dim blkNames As Collections.Generic.List(Of String)
        ' Must follow SetDBase, which points the temporary description at SetupFilename.
        tmpWdsc.RestoreParameters() ''not overriding dbase name here
        blkNames = New List(Of String)
        With tmpWdsc
            For ndx As Integer = 0 To .Blocks.Length - 1
                If .Blocks(ndx).About.Children = 0 And .Blocks(ndx).Enabled Then
                    Dim usrBlkName As String
                    usrBlkName = .GetUsrBlockFromReal(.Blocks(ndx).BlockName())
                    If Not usrBlkName = "" Then
                        blkNames.Add(usrBlkName)
                    End If
                End If
            Next
        End With
        BlockNames = blkNames.ToArray
    End Sub

    ''' <summary>
    ''' Loads the setup into the shared objWaferDesc and records the test mode. WaferMode 0 selects
    ''' the block whose user name equals SingleBlockName. Other modes reset to block 0 unless a
    ''' block change is pending from ProductionTestEvents_RunTestTerminate.
    ''' </summary>
    Public Sub OpenMechDriverSetup(ByVal SetupFilename As String, ByVal WaferMode As Short, ByVal SingleBlockName As String, ByRef retState As Boolean)
        objWaferDesc.SetDBase(SetupFilename)
        objTester.WaferSetupFile = SetupFilename
        objWaferDesc.RestoreParameters() ''restore parameters from the database for dbindx (i.e. beginBlock1)
        objProber.TestAllBlocks = WaferMode
        ' Captured on entry, so the flag is cleared at the end only if it was already set, after
        ' it has kept the current block in place.
        Dim startNextBlock As Boolean = GStartNextBlock
        If WaferMode = 0 Then
            ''find SingleBlockName in objWaferDesc (setup file) and set objProber.CurrentBlock
            ''Look through the blocks available in the setup file (.Blocks is an array of clsBlock)
            Dim ndx As Integer = 0
            With objWaferDesc
                For j As Integer = 0 To .Blocks.Length - 1
                    ''compare the user block name to SingleBlockName
                    If .GetUsrBlockFromReal(.Blocks(j).BlockName) = SingleBlockName Then
                        ndx = j
                        Exit For
                    End If
                Next
            End With
            objProber.CurrentBlock = ndx
        Else
            If Not GStartNextBlock Then
                objProber.CurrentBlock = 0
            End If
        End If
        ' retState is written to the host's Start property and then read back, so the caller
        ' receives whatever value the host actually keeps.
        retState = True
        QST.QuasiParameters.Start = retState
        retState = QST.QuasiParameters.Start
        If startNextBlock Then
            GStartNextBlock = False
        End If
    End Sub

    ''' <summary>
    ''' While True, CurrentHeadInitiate, StartStopDeviceInitiate, StartStopDeviceTerminate and
    ''' GradeHeadTerminate return early; StartStopDeviceInitiate still switches LED power off first.
    ''' </summary>
    Public Sub SetMechDriverIgnoreEvents(ByVal isOn As Boolean)
        IgnoreQSTEvents = isOn
    End Sub

    Public Sub GetMechDriverIgnoreEvents(ByRef isOn As Boolean)
        isOn = IgnoreQSTEvents
    End Sub

    ''' <summary>
    ''' Starting production clears SuppressTempMsg, so the next start in StartStopDeviceInitiate
    ''' asks the temperature alignment question again.
    ''' </summary>
    Public Sub OperatorModeProduction(ByVal started As Boolean)
        ''NB: Can not get event for resume
        If started Then
            SuppressTempMsg = False ''reset this variable when starting in production mode
        End If
    End Sub

    ''' <summary>
    ''' Runs before the host switches to head hd and moves the prober so that head's die is under
    ''' the probe. The move goes along Y in column-then-row order, along X otherwise, or through
    ''' GoToBBSlider in broken-bar mode. Nothing happens when events are ignored, when no start is
    ''' in progress, when hd is above hdSelect's upper bound, or in one-slider mode. A prober that
    ''' is not probing, or has no reference die, gets a message and the test is aborted.
    ''' </summary>
    Public Sub CurrentHeadInitiate(ByRef hd As Short)
        Dim fromPLoc As Drawing.PointF
        Dim dbgWatch As New CStopWatchMM
        Dim hdx As Short
        Dim reason As String = ""
        Dim allowRealign As Boolean

        ''The purpose of this method is to determine the location that the prober will be moved to if-necessary. Does not do any moving itself.
        Try
            If IgnoreQSTEvents Then GoTo erxit
            If Not StartInProgress Then GoTo erxit ''Only initiate during head move initiated from quasi97
            If hd > QST.OptionsParameters.hdSelect.Upperbound(1) Then GoTo erxit
            ' One-slider mode keeps the fixed head mapping set in StartStopDeviceInitiate, so no
            ' move is planned.
            If gOneSliderMode Then Exit Sub
            If objTester.CheckForMagnetOverheat AndAlso Math.Round(QST.PSBoardParameters.MagnetResistance(0.5), 0) = 0 Then 'check resistance
                QST.QuasiParameters.AbortTest = True
                GoTo erxit
            End If
            hdx = hd
            ' With both channels probed, a realign is allowed only for a one-step move where an
            ' odd hd moves up or an even hd moves down. For example, in column-then-row order with
            ' CurDieVector.Y = 2 and hd = 3, ddelta is 1, the sign is 1 and hd is odd, so
            ' allowRealign is True. With hd = 4, ddelta is 2 and no realign is allowed.
            If objTester.PrbBothChannels Then
                Dim deltaSign As Short
                Dim ddelta As Short
                If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                    ddelta = hd - objProber.CurDieVector.Y
                    deltaSign = Math.Sign(ddelta)
                Else
                    ddelta = hd - objProber.CurDieVector.X
                    deltaSign = Math.Sign(ddelta)
                End If
                ' When StepNSliders is 1, allowRealign stays False.
                If objTester.StepNSliders <> 1 Then 'really just want to make sure N=1 not selected
                    If (hd Mod 2 <> 0 And deltaSign = 1) Or (hd Mod 2 = 0 And deltaSign = -1) Then
                        If Math.Abs(ddelta) <= 1 Then
                            allowRealign = True
                        End If
                    End If
                End If
            End If
            If objProber.BrokenBar Then
                'in broken bar mode the current head selected in Quasi97 will be equal to hd, but only hd=0 slider in slider bar will be in probe contact. To get the correct results from the probe card sliders in a bar need to be moved correspondingly for all heads (channels).
                QST.QuasiParameters.ConnectDevice(0) 'need to connect barx2g3 directly, go to broken bar slider, reconnect to barx2g3
                objProber.GoToBBSlider(hd)
                QST.QuasiParameters.ConnectDevice(1)
            Else
                If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then 'need to move in y only
                    ' Moves only when the die's Y differs from hd or NeedToMove forces it, as on
                    ' the first head of a start or after a slider change.
                    If objProber.CurDieVector.Y <> hd Or NeedToMove Then
                        QST.QuasiParameters.ConnectDevice(0)
                        ' Both prober flags must be True. Otherwise every missing condition is
                        ' added to one message, the test is aborted, and device 1 is not
                        ' reconnected.
                        If objProber.Probing And objProber.RefDieAcquired Then
                            objProber.MoveToSliderXYinBlockDualChan(New Point(objProber.CurDieVector.X, hdx), allowRealign)
                        Else
                            If Not objProber.Probing Then
                                reason = "Put Prober in Probing Mode Before Test Can Start." & vbCrLf
                            End If
                            If Not objProber.RefDieAcquired Then
                                reason = reason & "Acquire Ref Die For Accurate Probing Before Test Can Start." & vbCrLf
                            End If
                            MsgBox(reason, MsgBoxStyle.Information)
                            QST.QuasiParameters.AbortTest = True
                            Exit Sub
                        End If
                        ' At MMStandard, auto logging is switched off before the probe.
                        If QST.QuasiParameters.SecurityLevel = clsQST.SecurityLevels.MMStandard Then
                            objProber.AutoLogChange(False) 'don't do log
                        End If
                        objProber.Probe(ProbeAfterMove)
                        ' After probing, the in-block position is read back and stored as
                        ' "X=..;Y=..;" on the part reference of the device that hdSelect column 5
                        ' assigns to hd.
                        objProber.GetXYPositionInBlock(fromPLoc, , -1)
                        QST.QuasiParameters.PartReference(QST.OptionsParameters.hdSelect(hd, 5)) = "X=" & fromPLoc.X & ";Y=" & fromPLoc.Y & ";"
                        QST.QuasiParameters.ConnectDevice(1)
                    End If 'no need to move in row-col mode
                Else 'need to move in x only
                    ' Same sequence as the column-then-row branch, but hd supplies X and Y is kept
                    ' from CurDieVector.
                    If objProber.CurDieVector.X <> hd Or NeedToMove Then
                        QST.QuasiParameters.ConnectDevice(0)
                        If objProber.Probing And objProber.RefDieAcquired Then
                            objProber.MoveToSliderXYinBlockDualChan(New Point(hdx, objProber.CurDieVector.Y), allowRealign)
                        Else
                            If Not objProber.Probing Then
                                reason = "Put Prober in Probing Mode Before Test Can Start." & vbCrLf
                            End If
                            If Not objProber.RefDieAcquired Then
                                reason = reason & "Acquire Ref Die For Accurate Probing Before Test Can Start." & vbCrLf
                            End If
                            MsgBox(reason, MsgBoxStyle.Information)
                            QST.QuasiParameters.AbortTest = True
                            Exit Sub
                        End If
                        If QST.QuasiParameters.SecurityLevel = clsQST.SecurityLevels.MMStandard Then
                            objProber.AutoLogChange(False) 'don't do log
                        End If
                        objProber.Probe(ProbeAfterMove)
                        objProber.GetXYPositionInBlock(fromPLoc, , -1)
                        QST.QuasiParameters.PartReference(QST.OptionsParameters.hdSelect(hd, 5)) = "X=" & fromPLoc.X & ";Y=" & fromPLoc.Y & ";"
                        QST.QuasiParameters.ConnectDevice(1)
                    End If
                End If
            End If
erxit:
            Exit Sub
        Catch ex As Exception
            ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, ErrModId)
        End Try
    End Sub

#Region "Reserved Methods"
    ''' <summary>
    ''' Runs after a setup file opens. The front-end parameter object is chosen by tester
    ''' configuration: Barx2G3 for that config, otherwise Barx2ParametersNEW when present, else
    ''' Barx2Parameters. The host is told not to restore hdSelect, and a fresh InfoTest is
    ''' registered.
    ''' </summary>
    Public Sub OpenSetupFileTerminate(ByRef Filename As String, ByRef DB As Object)
        Try
            Dim Indx As Short
            Dim NumItems As Short
            Select Case QST.SystemParameters.TesterConfig 'initialize front end board parameters
                Case TesterConfigs.TELBarx2G3
                    FrontEndBoard = QST.Barx2G3Parameters
                Case Else
                    If QST.Barx2ParametersNEW Is Nothing Then
                        FrontEndBoard = QST.Barx2Parameters
                    Else
                        FrontEndBoard = QST.Barx2ParametersNEW
                    End If
            End Select
            QST.OptionsParameters.DisableHdSelectRestore = True ''Tell quasi97 that we don't want to restore the hdSelect configration - Newly requested by quasi97 team Feb 2011
            InfoTest = New clsInfoTest
            InfoTest.Initialize(QST.StaticTests)
            Try
                ' If AddKeyed throws, the handler removes the first item whose ID matches,
                ' scanning 1-based indexes, and adds again. A second failure falls through to the
                ' outer handler.
                QST.StaticTests.ColnonPreampTests.AddKeyed(InfoTest, InfoTest.ID) ''critical, but keyed
            Catch Exx As Exception
                NumItems = QST.StaticTests.ColnonPreampTests.Count()
                For Indx = 1 To NumItems
                    If QST.StaticTests.ColnonPreampTests.Item(Indx).ID = InfoTest.ID Then
                        QST.StaticTests.ColnonPreampTests.Remove(Indx)
                        Exit For
                    End If
                Next Indx
                QST.StaticTests.ColnonPreampTests.AddKeyed(InfoTest, InfoTest.ID) ''critical, but keyed
            End Try
        Catch ex As Exception
            ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, ErrModId)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Host hook before a start or stop. A stop switches the host to the video device. A start
    ''' checks the channels and wafer temperature, sets the host head count, and picks the first
    ''' slider according to security level. It then sets StartInProgress and CurrentHead so
    ''' CurrentHeadInitiate can move the prober. Setting state to False cancels the start, and any
    ''' exception forces False as well.
    ''' </summary>
    Public Sub StartStopDeviceInitiate(ByRef state As Boolean)
        Dim SliderSetting As Integer
        Dim blk, sldr, hd As Short
        Dim tstpos As System.Drawing.PointF
        Dim temp As Double
        Dim oldpartId As String = ""
        Dim oldpath As String = ""
        Try
            ' LED power goes off on every call, including when events are ignored.
            TurnOnOffLedPower(False)
            If IgnoreQSTEvents Then GoTo errexit
            'set channels according to HDWOption

            QST.Barx2G3Parameters.ChannelEnabled(0) = objTester.MapHeadsToCH0
            QST.Barx2G3Parameters.ChannelEnabled(1) = objTester.MapHeadsToCH1

            If state = True Then
                ''Check if both channel is disabled, if yes stop the test
                If objTester.MapHeadsToCH0 = False And objTester.MapHeadsToCH1 = False Then
                    gUserMSGBox("Both channels are disabled. Please enabled at least one channel and restart the test.", MsgBoxStyle.Critical, "TELWafer")
                    state = False
                    Exit Sub
                End If
            End If
            If state = False Then ''Turn on Video on stop
                ' StartStopDeviceTerminate reconnects the Barx device after a start.
                QST.QuasiParameters.ConnectDevice(HDWDeviceTypes.htdevtypVideo) 'turn on camera
            Else
                ''Check temp only during startup
                ''
                ''Temp changed at 42 deg C, 
                temp = objProber.GetWaferTemp()
                If simulation = True Then ''if its 85, the code will prompt but the offset will be correct
                    temp = 85
                End If
                ''Ask the user to confirm align before testing if the temp is above 50deg C and if the user did not select auto align on test from properoptions menu
                If temp > 50 And GStartNextBlock = False Then
                    If SuppressTempMsg = False And SuppressAlignAtTempMsg = False Then ''Suppress every other check until operator mode is exited or user clicks start
                        SuppressTempMsg = True
                        If gUserMSGBox("Did you align probecard at temperature " & temp.ToString("F3") & Chr(186) & "C", MsgBoxStyle.YesNo, "Temperature Control") = MsgBoxResult.No Then
                            state = False
                            GShowForm(gfrmPCAlign)
                            Exit Sub
                        End If
                    Else
                        gUserMSGBox("Wafer temperature is " & temp.ToString("F3") & Chr(186) & "C", , "TELWafer")
                    End If
                End If

                ' Both-channel probing uses two heads mapped to devices 0 and 1; single-channel
                ' probing uses one head mapped to the ChToProbe channel. hdSelect column 1 enables
                ' a head and column 5 picks its device.
                If gOneSliderMode Then 'ignore side for now
                    If objTester.PrbBothChannels Then
                        QST.SystemParameters.NumberOfHeads = 2
                        QST.OptionsParameters.hdSelect(0, 1) = True 'enable head
                        QST.OptionsParameters.hdSelect(0, 5) = 0 'connect to device 0
                        QST.OptionsParameters.hdSelect(1, 1) = True 'enable head
                        QST.OptionsParameters.hdSelect(1, 5) = 1 'connect to device 1
                        QST.QuasiParameters.CurrentHead = 0
                    Else
                        QST.OptionsParameters.hdSelect(0, 1) = True 'enable head
                        QST.OptionsParameters.hdSelect(0, 5) = objTester.ChToProbe 'connect to device 0
                        QST.QuasiParameters.CurrentHead = 0
                        QST.SystemParameters.NumberOfHeads = 1
                    End If
                Else
                    ' Otherwise the head count is the broken-bar slider count, or the largest
                    ' per-row or per-column head count, matching the axis CurrentHeadInitiate
                    ' moves along.
                    If objProber.BrokenBar Then
                        QST.SystemParameters.NumberOfHeads = objProber.BrokenBarNumSliders
                    Else ''does not make a difference, and can create problems
                        If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then 'row column order
                            QST.SystemParameters.NumberOfHeads = objWaferDesc.MaxNumberofHeadsperRow()
                        Else
                            QST.SystemParameters.NumberOfHeads = objWaferDesc.MaxNumberofHeadsperCol()
                        End If
                    End If
                End If

                Select Case QST.QuasiParameters.SecurityLevel
                    Case clsQST.SecurityLevels.MMStandard
                        ' A fresh start in whole-wafer mode searches from block 0. A pending block
                        ' change, or single-block mode, searches from the current block instead.
                        If objProber.TestAllBlocks > 0 And GStartNextBlock = False Then
                            blk = 0
                            hd = 0
                            sldr = 0
                            ' Mode 2 loads the next wafer first. A failed load cancels the start,
                            ' breaks production, clears pending execution and disarms the restart
                            ' timer.
                            If objProber.TestAllBlocks = 2 Then
                                If Not objProber.LoadWafer(gfrmMain.tmrRestartTest.Enabled, gfrmMain._sbar_Panel1) Then 'loads next whole wafer
                                    state = False
                                    QST.QuasiParameters.BreakProduction = True
                                    QST.QuasiParameters.ExecutionPending = False
                                    gfrmMain.tmrRestartTest.Enabled = False
                                    Exit Sub
                                End If

                            End If
                            objProber.AutoLogChange(True)
                            oldpartId = objProber.getWaferPartId
                            ''need to set the hdselect statuses of the heads if you want to collect the correct final data for each hd in QST.moper.savecycleoperintodatabase()
                            Try 'Part id on wafer used to load die map (assume only simple dynamic in block)
                                ' After this warning shows once, WarnedOperator keeps it from
                                ' showing again; either suppression flag keeps it from showing at
                                ' all.
                                If Not WarnedOperator And DynamicEnabled = True And (Not SuppressTemp And Not SuppressPerm) Then
                                    MsgBox("Warning, Dynamic Device Selection Enabled!" & Environment.NewLine & Environment.NewLine & "If this is enabled intentionally, then this warning can be ignored. If it is enabled unintentionally, then Quasi97 might not test the desired devices, and dynamic device slelection should be disabled." & Environment.NewLine & Environment.NewLine & "This warning can be supressed either temporarily, until next restart, or permanently by going to:" & Environment.NewLine & "TELWafer Main Menu > Tester > Options")
                                    WarnedOperator = True
                                End If
                                ' When the wafer list exists and contains this part id, the listed
                                ' path updates the die map. Otherwise the default map stays and
                                ' the user is told. Errors are logged under "Dynamic Device
                                ' Selection" and do not stop the start.
                                If DynamicEnabled = True And IO.File.Exists(WaferList) = True Then 'GetMapPath from Database
                                    If WaferInListFile(oldpartId, oldpath) = True Then 'found
                                        CheckPathUpdateMap(oldpath) ''Locate the setup file and update objwaferdesc
                                    Else
                                        gUserMSGBox("[Dynamic Device Selection] WaferID: " & oldpartId & " not found in wafer list. Please verify that this is expected. The default die map will be used instead.")
                                    End If 'Not found, will use last opened file from dialog or default map
                                ElseIf DynamicEnabled = True And (WaferList = "" Or IO.File.Exists(WaferList) = False) Then 'warn if list enabled but set incorrect only if file unspecified or missing
                                    gUserMSGBox("[Dynamic Device Selection] Dynamic device selection is enabled, but the path to the wafer list is blank or invalid. Please verify that the correct file is selected in 'TELWafer Main Menu' > 'Tester' > 'Options'. The default die map will be used instead.")
                                End If
                            Catch ex As Exception
                                ExceptionHandler("Dynamic Device Selection", ex, ErrModId)
                            End Try
                            ' If no enabled slider is found anywhere from block 0, the start is
                            ' cancelled.
                            If objWaferDesc.FindNextEnabledSlider(blk, sldr, hd) Then
                                If blk <> objProber.CurrentBlock Then 'going to a new block
                                    objWaferDesc.StoreParameters(objProber.CurrentBlock)
                                End If
                                objProber.CurrentBlock = blk
                                objProber.CurDieVector = New Point(sldr, hd)
                                objProber.EnableHeads(blk, sldr, hd)
                                ' Cycles becomes the block's row count in column-then-row order,
                                ' else its column count; a block with 4 rows and 6 columns gives 4
                                ' or 6 respectively.
                                If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then 'row column order
                                    SliderSetting = objWaferDesc.Blocks(blk).About.Rows
                                Else
                                    SliderSetting = objWaferDesc.Blocks(blk).About.Columns
                                End If
                                QST.TestSequencer.Cycles = SliderSetting
                            Else
                                gUserMSGBox("Enable at least one head in wafer")
                                state = False
                            End If
                        Else
                            blk = objProber.CurrentBlock
                            hd = 0
                            sldr = 0
                            ' A slider found in a later block is not used; the start is cancelled
                            ' and the message names the current block.
                            Dim hasThisSlider As Boolean = objWaferDesc.FindNextEnabledSlider(blk, sldr, hd)
                            If blk <> objProber.CurrentBlock Then 'going to a new block
                                objWaferDesc.StoreParameters(objProber.CurrentBlock)
                            End If
                            If hasThisSlider And blk = objProber.CurrentBlock Then
                                objProber.CurDieVector = New Point(sldr, hd)
                                objProber.EnableHeads(blk, sldr, hd)
                                If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then 'row column order
                                    QST.TestSequencer.Cycles = objWaferDesc.Blocks(blk).About.Rows
                                Else
                                    QST.TestSequencer.Cycles = objWaferDesc.Blocks(blk).About.Columns
                                End If
                            Else
                                gUserMSGBox("Enable at least one head in block " & objProber.CurrentBlock.ToString)
                                state = False
                            End If
                        End If

                    ' Protrak tests one position per start, so Cycles is set to 1. This dynamic
                    ' warning has no WarnedOperator guard and shows on every start unless
                    ' suppressed.
                    Case clsQST.SecurityLevels.Protrak
                        oldpartId = objProber.getWaferPartId
                        Try ''Part id on wafer used to load die map
                            If (Not SuppressTemp And Not SuppressPerm) And DynamicEnabled = True Then
                                MsgBox("Warning, Dynamic Device Selection Enabled!" & Environment.NewLine & Environment.NewLine & "If this is enabled intentionally, then this warning can be ignored. If it is enabled unintentionally, then Quasi97 might not test the desired devices, and dynamic device slelection should be disabled." & Environment.NewLine & Environment.NewLine & "This warning can be supressed either temporarily, until next restart, or permanently by going to:" & Environment.NewLine & "TELWafer Main Menu > Tester > Options")
                            End If
                            If DynamicEnabled = True And IO.File.Exists(WaferList) = True Then 'GetMapPath from Database
                                If WaferInListFile(oldpartId, oldpath) = True Then 'found
                                    CheckPathUpdateMap(oldpath) ''Locate the setup file and update objwaferdesc
                                Else
                                    gUserMSGBox("[Dynamic Device Selection] WaferID: " & oldpartId & " not found in wafer list. Please verify that this is expected. The default die map will be used instead.")
                                End If 'Not found, will use last opened file from dialog or default map
                            ElseIf DynamicEnabled = True And (WaferList = "" Or IO.File.Exists(WaferList) = False) Then 'warn if list enabled but set incorrect only if file unspecified or missing
                                gUserMSGBox("[Dynamic Device Selection] Dynamic device selection is enabled, but the path to the wafer list is blank or invalid. Please verify that the correct file is selected in 'TELWafer Main Menu' > 'Tester' > 'Options'. The default die map will be used instead.")
                            End If
                        Catch ex As Exception
                            ExceptionHandler("Dynamic Device Selection", ex, ErrModId)
                        End Try
                        QST.DesignatorsParameters.RedimDesignators() 'avoid index out of range problem when reading designators from setup file
                        If objProber.BrokenBar Then
                            objProber.EnableHeads()
                            hd = 0
                        ElseIf gOneSliderMode = False Then
                            If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then 'row column order
                                If Not objProber.EnableHeads(, , hd) Then
                                    gUserMSGBox("There are no selected sliders in the current row!")
                                    state = False
                                    Exit Sub
                                End If
                                With objProber
                                    If objWaferDesc.Blocks(.CurrentBlock)(.CurDieVector) Then
                                        hd = .CurDieVector.Y
                                    End If
                                End With
                            Else
                                If Not objProber.EnableHeads(, sldr) Then
                                    gUserMSGBox("There are no selected sliders in the current column!")
                                    state = False
                                    Exit Sub
                                End If
                                With objProber
                                    If objWaferDesc.Blocks(.CurrentBlock)(.CurDieVector) Then
                                        sldr = .CurDieVector.X
                                    End If
                                End With
                            End If
                        Else
                            ''get first die in board
                            objProber.GetXYPositionInBlock(tstpos) 'go to first die in board
                            QST.QuasiParameters.PartReference(0) = "X=" & tstpos.X & ";Y=" & tstpos.Y & ";"
                            If objTester.PrbBothChannels Then
                                QST.DesignatorsParameters.HdSerNumber(0, 1) = oldpartId 'set the head serial number
                                QST.OptionsParameters.hdSelect(0, 2) = objWaferDesc.GetHeadSN(objProber.CurDieVector, objProber.CurrentBlock)
                                QST.OptionsParameters.hdSelect(0, 5) = 0
                                QST.OptionsParameters.hdSelect(0, 4) = 1
                                QST.DesignatorsParameters.HdSerNumber(1, 1) = oldpartId 'set the head serial number
                                QST.OptionsParameters.hdSelect(1, 2) = objWaferDesc.GetHeadSN(objProber.CurDieVector, objProber.CurrentBlock)
                                QST.OptionsParameters.hdSelect(1, 5) = 1
                                QST.OptionsParameters.hdSelect(1, 4) = 0
                            Else
                                QST.DesignatorsParameters.HdSerNumber(0, 1) = oldpartId 'set the head serial number
                                QST.OptionsParameters.hdSelect(0, 2) = objWaferDesc.GetHeadSN(objProber.CurDieVector, objProber.CurrentBlock)
                                QST.OptionsParameters.hdSelect(0, 5) = objTester.ChToProbe
                                QST.OptionsParameters.hdSelect(0, 4) = 0
                            End If
                        End If
                        QST.TestSequencer.Cycles = 1
                End Select
                ' oldpartId stays empty if neither security branch read it, so PartID is then
                ' cleared.
                QST.SystemParameters.PartID = oldpartId
                QST.QuasiParameters.AbortTest = False
                ' StartInProgress mirrors the final state and gates CurrentHeadInitiate.
                ' NeedToMove is True around the CurrentHead assignment so the first move happens
                ' even if the head index already matches.
                StartInProgress = state
                If state Then
                    NeedToMove = True 'force move at beginning of test
                    ' Broken-bar mode uses hd, which was set to 0 above.
                    If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Or objProber.BrokenBar Then 'row column order
                        QST.QuasiParameters.CurrentHead = hd
                    Else
                        QST.QuasiParameters.CurrentHead = sldr
                    End If
                    NeedToMove = False
                    objProber.Probe(True)
                End If
            End If
errexit:
            Exit Sub
        Catch ex As Exception
            ' Any failure cancels the start before the error is logged.
            state = False
            ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the host handles start or stop. After a stop, it turns the LED off and calls
    ''' Probe(False) only if the prober reports both probe state and probing. It also clears
    ''' StartInProgress and swaps a dynamic die map back to the default. After a start, it
    ''' reconnects the Barx device.
    ''' </summary>
    Public Sub StartStopDeviceTerminate(ByRef state As Boolean)
        If IgnoreQSTEvents Then Exit Sub
        If state = False Then ''turn light off on startstop
            TurnOnOffLedPower(False)
            If objProber.CheckIfProberInProbeState And objProber.Probing Then
                objProber.Probe(False)
            End If
            StartInProgress = False
            If DynamicInBlocks Then
                objWaferDesc.RestoreDefaultDieMap()
                DynamicInBlocks = False
            End If
        Else
            QST.QuasiParameters.ConnectDevice(HDWDeviceTypes.htdevtypBarx) 'reconnect to barx (it was disconnected when Video was selected)
        End If
    End Sub

    Public Sub ShowDeviceSetupMenu()
        Try
            gfrmMain.ToggleForm(True)
        Catch ex As Exception
            ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Unwinds Initialize3 and OpenSetupFileTerminate. It removes InfoTest from the host collection
    ''' by ID, stops video, closes the forms, closes the wafer database, saves tester parameters,
    ''' restores the two host flags changed during setup, and drops the host reference. An exception
    ''' part-way skips the remaining steps and is logged.
    ''' </summary>
    Public Sub Terminate()
        Dim NumItems As Short
        Dim Indx As Short
        ''Method not executed when QST exits.
        Try
            ''getting rid of reference, but NOT OBJECT
            ''important to note that you have to remove the object from the collection first before assigning it
            ''to another variable.  If you assign it to another variable first and then remove it from the collection,
            ''the collection seems to dispose of the variable that it is assigning the instance to.
            If InfoTest IsNot Nothing And QST IsNot Nothing Then
                If QST.StaticTests IsNot Nothing Then
                    If QST.StaticTests.ColnonPreampTests IsNot Nothing Then
                        NumItems = QST.StaticTests.ColnonPreampTests.Count()
                        For Indx = 1 To NumItems
                            If QST.StaticTests.ColnonPreampTests.Item(Indx).ID = InfoTest.ID Then
                                QST.StaticTests.ColnonPreampTests.Remove(Indx)
                                Exit For
                            End If
                        Next Indx
                    End If
                End If
            End If
            InfoTest = Nothing
            objVideo.Terminate()
            InfoTest = Nothing

            ' AllowClose must be True before Close, since Initialize3 set it to False.
            gfrmMain.AllowClose = True
            gfrmMain.Close()
            gFrmDiag.Close()
            gFrmWaferDescr.Close()
            gFrmWaferSM.Close()
            gFrmWaferSetup.Close()
            gfrmPCAlign.Close()
            gfrmTesterOpt.Close()
            objWaferDesc.CloseDbase()
            objTester.StoreParameters()
            If Not objProber Is Nothing Then
                objProber.VideoRef = Nothing
            End If
            objVideo.Terminate()
            ' The host flags are restored before QST is set to Nothing, because nothing can reach
            ' the host afterwards.
            If Not QST Is Nothing Then
                QST.Barx2G3Parameters.SkipProbeCardRead = False ''turn back on
                QST.OptionsParameters.DisableHdSelectRestore = False ''turn back on - Newly requested by quasi97 team Feb 2011
                QST = Nothing
            End If
        Catch ex As Exception
            ExceptionHandler(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex, ErrModId)
        End Try
    End Sub

#Region "New Interfaces"
    Private _ModuleInterfaceClass As String = ""
    ''' <summary>
    ''' Plain stored string with no side effects.
    ''' </summary>
    Public Property ModuleInterfaceClass() As String
        Get
            Return _ModuleInterfaceClass
        End Get
        Set(ByVal value As String)
            _ModuleInterfaceClass = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the grade's purpose number at the die just tested. The current head supplies Y in
    ''' column-then-row order and X otherwise; the other coordinate comes from CurDieVector. For
    ''' example, CurDieVector (3, 0) with CurrentHead 2 in column-then-row order writes TestOutcome
    ''' at (3, 2).
    ''' </summary>
    Public Sub GradeHeadTerminate(ByRef GradeHead As String)
        If IgnoreQSTEvents Then Exit Sub
        If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then 'row column order
            objWaferDesc.Blocks(objProber.CurrentBlock).TestOutcome(New Point(objProber.CurDieVector.X, QST.QuasiParameters.CurrentHead)) = GetGradePurposeNumber(GradeHead)
        Else
            objWaferDesc.Blocks(objProber.CurrentBlock).TestOutcome(New Point(QST.QuasiParameters.CurrentHead, objProber.CurDieVector.Y)) = GetGradePurposeNumber(GradeHead)
        End If
    End Sub

    ''' <summary>
    ''' Name of the setup currently loaded into the shared wafer description.
    ''' </summary>
    Public ReadOnly Property WaferSetupFile() As String
        Get
            WaferSetupFile = objWaferDesc.SetupName
        End Get
    End Property

    ''' <summary>
    ''' Hooks from here down return without doing anything unless they state a return value.
    ''' </summary>
    Public Sub SingleTestGradeTestInitiate(ByRef TestObj As Object, ByRef RsltIDX As Short)
    End Sub
#End Region

    Public Sub FillOutPartIDTerminate(ByRef HeadNum As Short, ByRef partid As String)
    End Sub


    Public Sub SetBiasInitiate(ByRef chan As Short, ByRef Bias As Single)
    End Sub


    Public Sub GetBiasTerminate(ByRef chan As Short, ByRef Bias As Single)
    End Sub

    Public Sub DisplayResultsInitiate(ByRef FuncPTR As Object)
    End Sub

    Public Sub FailureThresholdFlag(ByRef state As Short)
    End Sub

    Public Sub ProductionFormKeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    End Sub

    Public Sub ValidateHeadNew(ByRef state As Short, ByRef res As Single)
    End Sub

    Public Sub ProductionTestEvents_RunTestInitiate()
    End Sub

    Public Sub SingleTestGradeTestTerminate(ByRef TestObj As Object, ByRef RsltIDX As Short)
    End Sub

    Public Sub LoadOnTest()
    End Sub

    Public Sub LoadOnStress()
    End Sub

    Public Sub RetestSlider()
    End Sub

    Public Sub OpenLogFileTerminate(ByRef Filename As String)
    End Sub

    Public Sub OpenTextLogFileInitiate(ByRef Filename As String, ByRef Abort As Boolean)
    End Sub

    Public Sub LoginInitiate()
    End Sub

    Public Sub CloseLogFileInitiate(ByRef Filename As String, ByRef Abort As Boolean)
    End Sub

    Public Sub AbortTestInitiate(ByRef aborted As Boolean)
    End Sub

    Public Sub ConnectHead(ByRef doConnect As Byte)
    End Sub

    Private Sub iHOption_CurrentHeadInitiate(ByRef hdnum As Short)
    End Sub

    Public Sub CurrentHeadTerminate(ByVal hdNum As Short)
    End Sub

    Public Sub GetChannels(ByRef Channels() As Short)
    End Sub

    ''' <summary>
    ''' Returns Nothing, leaving propDetails untouched.
    ''' </summary>
    Public Function GetNewProperties2(ByRef propDetails(,) As String) As Object
        Return Nothing
    End Function

    Public Sub SetChannels(ByRef Channels() As Short)
    End Sub

    Public Sub SetupOpenClose(ByVal DoOpen As Boolean)
    End Sub

    Public Sub StartStop(ByRef doStart As Boolean)
    End Sub

    ''' <summary>
    ''' Returns an empty string.
    ''' </summary>
    Public ReadOnly Property UserControl() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Each value is a distinct power of two, so states can be combined with Or; for example
    ''' Missing Or Suspended is 5, and AppBusy is 16.
    ''' </summary>
    Private Enum HDWOptStat
        Missing = 1
        DeadUnrec = 2
        Suspended = 4
        SkipCheckHealth = 8
        AppBusy = &H10
    End Enum

End Class
