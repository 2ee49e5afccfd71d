''' <summary>
''' Connects a wafer prober and tester to a host test application: the host calls these public
''' members at fixed points of a run, and the driver turns them into prober moves and changes to
''' host parameters. Initialize3 must run first because it assigns QST, which almost every other
''' member reads, and it connects the prober. StartStopDeviceInitiate picks the first enabled slider
''' and sets the head count. CurrentHeadInitiate moves the prober to each head, and
''' ProductionTestEvents_RunTestTerminate advances to the next enabled slider or block, or unloads
''' the wafer. State passes between these calls through objProber's CurrentBlock and CurDieVector,
''' through shared flags such as NeedToMove, StartInProgress, GStartNextBlock, restoreMap and
''' multipleSequences, and through the fields chCurBlk and chCurDieVec. Dynamic device selection
''' looks up the wafer ID in a list file and swaps in the die map named there.
''' </summary>
Public Class Driver

    ''' <summary>
    ''' Bundles the tester, prober and wafer-description objects so the host can reach them through
    ''' Hardware().
    ''' </summary>
    Public Class HardwareLinks
        Public TesterLink As clsTester
        Public ProberLink As clsProber
        Public WaferDescLink As clsWaferDesc

        ''' <summary>
        ''' Copies the global object references current at construction time. If those globals are
        ''' replaced later, an existing HardwareLinks keeps pointing at the old objects, which is
        ''' why Initialize3 builds it only after the prober is connected.
        ''' </summary>
        Public Sub New()
            TesterLink = objTester
            ProberLink = objProber
            WaferDescLink = objWaferDesc
        End Sub

    End Class

    ''' <summary>
    ''' Created in OpenSetupFileTerminate and registered in QST's static test collection under its
    ''' ID. Terminate finds it by that ID and removes it.
    ''' </summary>
    Dim InfoTest                            As clsInfoTest
    ''' <summary>
    ''' Listeners for progress text, stored as Object and called late-bound, so each one must expose
    ''' settable Message and Progress members.
    ''' </summary>
    Dim Notifier                            As New List(Of Object)


#Region " Error Reporting "
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so that errors raised here carry this class's tag.
    ''' </summary>
    Private Const ErrModId As String = "Driver: "
#End Region

    ''' <summary>
    ''' Assigned only at the end of a successful Initialize3. Until then Hardware() returns Nothing.
    ''' </summary>
    Public ExtLinks As HardwareLinks
    ''' <summary>
    ''' Block last handled by CurrentHeadInitiate. The initial -1 matches no real block, so the
    ''' first call is never treated as a repeat.
    ''' </summary>
    Dim chCurBlk As Short = -1
    ''' <summary>
    ''' Die vector last handled by CurrentHeadInitiate. (-1, -1) matches no real die, so together
    ''' with chCurBlk it lets the first call count as a new position.
    ''' </summary>
    Dim chCurDieVec As New Point(-1, -1)

    Public WriteOnly Property NetHostCallBack() As Object
        Set(ByVal Value As Object)
            ' Not Used
        End Set
    End Property

    Public ReadOnly Property EventInterests() As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Reports the shared flag that Initialize3 sets only after connecting, handling pending SRQs,
    ''' setting the fiducial and setting SkipProbeCardRead. An exception before that point leaves
    ''' the flag unchanged.
    ''' </summary>
    Public ReadOnly Property Initialized() As Boolean
        Get
            Return clsDriverInitialized
        End Get
    End Property


    ''' <summary>
    ''' Sends the same message and progress value to every registered notifier in list order. Both
    ''' arguments are ByRef but are only read. If one notifier throws, the loop stops, later
    ''' notifiers miss the update, and the error is reported without being rethrown.
    ''' </summary>
    Public Sub UpdateUserFeedback(ByRef lastUserFeeback As String, ByRef prg As Single)
        Try
            For Each ni In Notifier
                ni.Message = lastUserFeeback
                ni.Progress = prg

            Next
        Catch ex As Exception
            ExceptionHandler("UpdateUserFeedback", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the start-up sequence in a fixed order: data path, prober and database objects, main
    ''' form, GPIB connection, fiducial, QST flags, the optional AlignVideo hookup and finally
    ''' ExtLinks. Each stage is announced to the notifiers first. Any exception jumps to the handler
    ''' and skips the remaining stages.
    ''' </summary>
    Public Sub Initialize3(ByVal str_Renamed As String, ByRef q As Object)

        '   Runs in GUI Thread, not background thread
        '   Uses User Feeback to display initialization progress

        Try
            ' QST is assigned before anything else because every later step, and nearly every
            ' other member of the class, reads it.
            QST = q

            GetAppDataPath()

            Dim lastUserFeeback As String
            Dim prg As Single

            lastUserFeeback = "Reading Database"
            prg = 0
            ' prg stays 0 for every stage, so notifiers receive a changing message but no growing
            ' progress value.
            UpdateUserFeedback(lastUserFeeback, prg)

            ' Opens DB engine
            InitializeProberObj()

            lastUserFeeback = "Initializing GUI"
            prg = 0
            UpdateUserFeedback(lastUserFeeback, prg)

            ' Create GUIs
            If gfrmMain Is Nothing OrElse gfrmMain.IsDisposed Then gfrmMain = New frmMain()
            ' AllowClose is cleared so the user cannot close the main form while the driver is
            ' loaded. Terminate sets it back to True before closing.
            gfrmMain.AllowClose = False

            lastUserFeeback = "Connecting to EG Prober"
            prg = 0
            UpdateUserFeedback(lastUserFeeback, prg)

            ' Connect to prober
            If str_Renamed <> "" AndAlso IsNumeric(str_Renamed) Then

                ' A numeric argument overrides the tester's stored GPIB address, for example "7"
                ' makes Connect use address 7. An empty or non-numeric argument keeps the stored
                ' address.
                objTester.GPIBaddress = Short.Parse(str_Renamed)

            End If
            ' Pending SRQs are handled right after connecting and before the fiducial is set, so
            ' the first prober command runs against a cleared request queue.
            objProber.Connect(objTester.GPIBaddress)
            objProber.HandleUnproccessedSRQs()

            ' Set Feducial
            objProber.setFeducial()

            lastUserFeeback = "Connecting to QST"
            prg = 0
            UpdateUserFeedback(lastUserFeeback, prg)


            ' Client App (Quasi) is now advised that the queried GPIB address is correct
            QST.Barx2G3Parameters.SkipProbeCardRead = True
            ' The flag is raised before the AlignVideo step. If that step throws, Initialized
            ' still reports True but ExtLinks is not assigned.
            clsDriverInitialized = True


            ' Initialize Align video option, if it is present
            If QST.HOptionManager.GetPointerByFunction("AlignVideo") IsNot Nothing Then

                lastUserFeeback = "Connecting to AlignVideo option"
                prg = 0
                UpdateUserFeedback(lastUserFeeback, prg)

                ' The option pointer found by its function name is passed to objVideo, so video
                ' setup depends on the host exposing an option registered as "AlignVideo".
                objVideo.InitializeNew(QST.HOptionManager.GetPointerByFunction("AlignVideo"))

            Else

                ' A missing AlignVideo option is reported only as a status message. Initialization
                ' carries on without video.
                lastUserFeeback = "Failed to find AlignVideo option"
                prg = 0
                UpdateUserFeedback(lastUserFeeback, prg)

            End If

            ' The empty message clears the notifiers' status text once the stages are done.
            lastUserFeeback = ""
            prg = 0
            UpdateUserFeedback(lastUserFeeback, prg)

            ' Built last so that it captures the prober and tester objects after they are
            ' connected. If an earlier step fails, ExtLinks keeps its previous value.
            ExtLinks = New HardwareLinks()

        Catch ex As Exception
            ExceptionHandler("Initialize3", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Each member is a distinct power of two, so several states can be ORed into one status value
    ''' and tested bit by bit.
    ''' </summary>
    Private Enum HDWOptStat
        ' HDW specific status codes (do not exceed 0x0fff for others
        ' need to track status with different pattern change
        Missing = 1               ' not recognized/functional
        DeadUnrec = 2             ' Waiting for recovery
        Suspended = 4             ' Waiting for recovery
        SkipCheckHealth = 8       ' System hasn't tried to recover
        AppBusy = &H10S         ' App busy
    End Enum

    Public ReadOnly Property Status() As Short
        Get
            Return 0
        End Get
    End Property


    ''' <summary>
    ''' The Contains check, which uses Equals, keeps the same listener from being registered twice
    ''' and so from receiving each update twice.
    ''' </summary>
    Public Sub AddNotifier(ByRef notobj As Object)
        If Not Notifier.Contains(notobj) Then
            Notifier.Add(notobj)
        End If
    End Sub

    ''' <summary>
    ''' Removing an object that was never registered does nothing.
    ''' </summary>
    Public Sub RemoveNotifier(ByRef notobj As Object)
        If Notifier.Contains(notobj) Then
            Notifier.Remove(notobj)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the caller's array with one element, "Main", so the host sees exactly one device
    ''' whatever hardware is attached.
    ''' </summary>
    Public Sub DetectAllNew(ByRef DevAr As String())
        Try
            DevAr = {"Main"}
        Catch ex As Exception
            ExceptionHandler("DetectAllNew", ex, ErrModId)
        End Try
    End Sub

    Public Sub NotifyOptionsUpdated()

        ' Currently Not used
    End Sub

    ''' <summary>
    ''' Returns 0 whatever the inputs, and so does Recover below; usrdescr is left unchanged by
    ''' both.
    ''' </summary>
    Public Function CheckHealth(ByRef usrdescr As String, ByVal PartLoadedState As Byte) As Short

        Return 0

    End Function

    Public Function Recover(ByRef usrdescr As String) As Short

        Return 0

    End Function

    ''' <summary>
    ''' A disposed form cannot be shown again, so the main form is re-created when it is Nothing or
    ''' has been closed. Select then gives it focus.
    ''' </summary>
    Public Sub ShowUserMenu()
        If gfrmMain Is Nothing OrElse gfrmMain.IsDisposed Then gfrmMain = New frmMain()

        gfrmMain.Show()
        gfrmMain.Select()

    End Sub


#Region "Framework not implemented button under Options-> Diagnostics Menu and click on (...)"
    ''' <summary>
    ''' Uses the same re-create-if-disposed pattern as ShowUserMenu, applied to the diagnostics
    ''' form.
    ''' </summary>
    Public Sub ShowDiagnostics()
        If gFrmDiag Is Nothing OrElse gFrmDiag.IsDisposed Then gFrmDiag = New frmDiagnostics()

        gFrmDiag.Show()
        gFrmDiag.Select()
    End Sub
#End Region


    Public Sub FillOutPartIDTerminate(ByRef HeadNum As Short, ByRef partid As String)

        ' Currently Not Used
    End Sub



    Public Sub SetBiasInitiate(ByRef chan As Short, ByRef Bias As Single)

        ' Currently Not Used
    End Sub

    Public Sub GetBiasTerminate(ByRef chan As Short, ByRef Bias As Single)

        ' Currently Not Used
    End Sub

    Public Sub DisplayResultsInitiate(ByRef FuncPTR As Object)

        ' Currently Not Used
    End Sub

    Public Sub FailureThresholdFlag(ByRef state As Short)

        ' Currently Not Used
    End Sub

    Public Sub ProductionFormKeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        ' Currently Not Used
    End Sub

    Public Sub ValidateHeadNew(ByRef state As Short, ByRef res As Single)

        ' Currently Not Used

    End Sub
    
    Public Sub ProductionTestEvents_RunTestInitiate()

        ' Currently Not Used
    End Sub


    ''' <summary>
    ''' Runs after each test. It first guards the magnet temperature and then, at security level 0,
    ''' chooses the next slider, moves on to the next block, or ends the wafer.
    ''' </summary>
    Public Sub ProductionTestEvents_RunTestTerminate()

        ' Working copies of the next block, row and column. They are passed to
        ' FindNextEnabledSlider and then read as the position it found.
        Dim newblk, newrw, newcol As Short
        Dim mtstp As New Quasi97.CStopWatchMM

        Try


            ' Entry and exit markers are logged only when BlnLogErrors is set. The exit marker
            ' sits in Finally, so it is written even after an early Exit Sub.
            If BlnLogErrors Then LogErrors("Driver:ProductionTestEvents_RunTestTerminate >>>>>", False)

            ' Check for Magnet Overheat before any other checks, this must be before checking TestAllBlocks
            If objTester.CheckForMagnetOverheat = True Then

                Dim rt As Single
                ' The magnet resistance is read and shown on the status bar before deciding
                ' whether to abort, cool down or continue.
                rt = QST.PSBoardParameters.MagnetResistance(0.5F)

                If gfrmMain.SBar IsNot Nothing Then gfrmMain.SBar.Panels(0).Text = "Magnet Resistance (Ohms) = { " & rt & " }"

                ' If magnet resistance is 0 then we extremely hot, abort test
                If CInt(rt) = 0 Then
                    ' CInt rounds to the nearest integer with ties to even, so any reading up to
                    ' 0.5 ohm, for example 0.4 or 0.5, counts as a tripped magnet. The test is
                    ' then aborted and the slider advance below is skipped.
                    If gfrmMain.SBar IsNot Nothing Then gfrmMain.SBar.Panels(0).Text = "Detected Magnet tripped: Aborting Test"
                    QST.QuasiParameters.AbortTest = True
                    Exit Sub
                End If

                ' The limit is 10% above the configured resistance. With CheckForMagnetResistance
                ' = 20 the limit is 22, so a reading of 23 starts the cool-down wait.
                If rt > objTester.CheckForMagnetResistance * 1.1 Then
                    Dim i As Integer = 0
                    If gfrmMain.SBar IsNot Nothing Then gfrmMain.SBar.Panels(0).Text = "Cooling: Magnet Resistance Over Threshold: Res = { " & rt & " }"

                    ' Polls every CheckForMagnetRecheckDelay ms and calls DoEvents so the GUI
                    ' stays responsive. It refreshes the status text every tenth poll and keeps
                    ' waiting until the reading falls to the limit or below.
                    Do
                        mtstp.Reset()
                        Do
                            Application.DoEvents()
                        Loop While mtstp.ElapsedTimems < CShort(objTester.CheckForMagnetRecheckDelay)

                        rt = (QST.PSBoardParameters.MagnetResistance(0.5F))
                        i += 1

                        If i = 10 Then
                            If gfrmMain.SBar IsNot Nothing Then gfrmMain.SBar.Panels(0).Text = "Cooling Magnet = { Time(S) = " & (mtstp.ElapsedTimems / 1000) & "Resistance = " & rt & " }"
                            i = 0
                        End If
                    Loop Until rt <= objTester.CheckForMagnetResistance * 1.1

                    ' After the resistance recovers, a further CheckForMagnetWait ms pause lets
                    ' the magnet settle before testing resumes.
                    mtstp.Reset()
                    Do
                        Application.DoEvents()
                    Loop While mtstp.ElapsedTimems < CShort(objTester.CheckForMagnetWait)

                End If
            End If

            ' Slider advancing happens only at security level 0. At any other level this handler
            ' does nothing beyond the magnet check.
            If QST.QuasiParameters.SecurityLevel = 0 Then
                ' clear this parameter to insure proper processing in the event of a multiple block
                QST.QuasiParameters.ExecutionPending = False
                ' Row and column start at 0 so the search begins at the first die position.
                newrw = 0
                newcol = 0
                ' A TestAllBlocks value above 0 means whole-wafer mode, which searches from block
                ' 0. The value 0 means single-block mode, handled in the Else branch.
                If objProber.TestAllBlocks > 0 Then
                    ' loop through the remaining blocks
                    newblk = 0
                    If objWaferDesc.FindNextEnabledSlider(newblk, newrw, newcol) Then
                        ' if we are going to a new block must restore any parameters for this block
                        If newblk <> objProber.CurrentBlock Then
                            ' Stores the current block's parameters before leaving it.
                            ' GStartNextBlock then tells StartStopDeviceInitiate and
                            ' OpenMechDriverSetup that the next start continues this wafer rather
                            ' than beginning again at block 0.
                            objWaferDesc.StoreParameters((objProber.CurrentBlock))
                            GStartNextBlock = True
                            ' propagate all the variables that are being changed prior to StartStopTerminate but are needed afterwards
                            ProdTerminateBlockEnd = True
                        End If
                        ' CurDieVector holds the row in X and the column in Y. CurrentHeadInitiate
                        ' and GradeHeadTerminate read it the same way.
                        objProber.CurrentBlock = newblk
                        objProber.CurDieVector = New Point(newrw, newcol)
                        objProber.EnableHeads(newblk, newrw, newcol)
                        ' NeedToMove is True only while CurrentHead is assigned. Any
                        ' CurrentHeadInitiate handled during that assignment therefore forces a
                        ' prober move even when the coordinate already matches.
                        NeedToMove = True
                        ' In ColThenRow order the head number is the column (Y). Otherwise it is
                        ' the row (X).
                        If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                            QST.QuasiParameters.CurrentHead = newcol
                        Else
                            QST.QuasiParameters.CurrentHead = newrw
                        End If
                        NeedToMove = False

                        If GStartNextBlock Then
                            ProdTerminateBlockEnd = False
                            ' On a block change the current production run is broken and the main
                            ' form's restart timer starts it again. ExecutionPending marks that
                            ' restart as queued.
                            gfrmMain.tmrRestartTest.Enabled = True

                            QST.QuasiParameters.ExecutionPending = True
                            QST.QuasiParameters.BreakProduction = True

                        End If

                    Else ' there are no more enabled devices in the wafer, drop the wafer
                        ' Don't unload wafer before restoring block 0 map. Else at when loading again after changing map, the device in top left corner will not be enabled, control will not resume from block 0
                        If (objProber.TestAllBlocks = 2) AndAlso objProber.UnloadWafer() = True Then

                            ' Only mode 2 unloads the wafer, and AndAlso keeps UnloadWafer from
                            ' being called in mode 1. After a successful unload the restart timer
                            ' queues a new start, where StartStopDeviceInitiate loads the next
                            ' wafer.
                            gfrmMain.tmrRestartTest.Enabled = True
                            QST.QuasiParameters.ExecutionPending = True

                        End If

                        ' With no enabled slider left, production always breaks and the default
                        ' map is flagged for restore. multipleSequences is cleared so the next
                        ' start runs dynamic selection again.
                        QST.QuasiParameters.BreakProduction = True
                        restoreMap = True
                        multipleSequences = False

                    End If
                Else
                    ' In single-block mode the search starts from the current block. Landing in
                    ' another block is treated the same as finding nothing.
                    newblk = objProber.CurrentBlock
                    Dim found As Boolean = objWaferDesc.FindNextEnabledSlider(newblk, newrw, newcol)
                    If newblk <> objProber.CurrentBlock Then
                        ' Parameters are still stored when the search has left the block, even
                        ' though the run stops here.
                        objWaferDesc.StoreParameters((objProber.CurrentBlock))
                    End If
                    ' Testing continues only if a slider was found inside the same block.
                    ' Otherwise BreakProduction ends the single-block run.
                    If found And newblk = objProber.CurrentBlock Then

                        objProber.CurDieVector = New Point(newrw, newcol)
                        objProber.EnableHeads(newblk, newrw, newcol)
                        NeedToMove = True
                        If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                            QST.QuasiParameters.CurrentHead = newcol
                        Else
                            QST.QuasiParameters.CurrentHead = newrw
                        End If
                        NeedToMove = False

                    Else

                        QST.QuasiParameters.BreakProduction = True

                    End If
                End If
            End If

        Catch ex As Exception
            ' Exceptions are reported and swallowed, so the host sees a normal return and
            ' CurrentHead may already have been advanced.
            ExceptionHandler("ProductionTestEvents_RunTestTerminate", ex, ErrModId)
        Finally
            If BlnLogErrors Then LogErrors("Driver:ProductionTestEvents_RunTestTerminate <<<<<", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reads block names from a setup file using a separate clsWaferDesc instance, so the live
    ''' objWaferDesc and its open database are left alone.
    ''' </summary>
    Public Sub GetMechDriverBlockNames(ByVal SetupFilename As String, ByRef BlockNames As String())

        Dim nwd As New clsWaferDesc()
        nwd.SetDBase(SetupFilename)

        Dim re As Short = -1
        ' The same -1 argument is passed to RestoreParameters as in OpenMechDriverSetup.
        nwd.RestoreParameters(re)
        Dim blname As String
        Dim lstBls As New List(Of String)
        With nwd
            For i As Integer = 0 To .Blocks.Length - 1
                ' Keeps only enabled blocks that have no child blocks. Both conditions are
                ' evaluated because And does not short-circuit.
                If .Blocks(i).About.Children = 0 And .Blocks(i).Enabled() Then
                    blname = .GetUsrBlockFromReal(.Blocks(i).BlockName())
                    ' Blocks whose user-facing name is empty are left out, so the returned array
                    ' can be shorter than the number of enabled leaf blocks.
                    If blname <> "" Then
                        lstBls.Add(blname)
                    End If
                End If
            Next
        End With
        nwd.CloseDbase()
        ' BlockNames is replaced in full. With no qualifying blocks it becomes an empty array, not
        ' Nothing.
        BlockNames = lstBls.ToArray
    End Sub

    ''' <summary>
    ''' Opens a setup file on the live wafer description and chooses the starting block according to
    ''' WaferMode. It then asks the host to start and reports the result back through retState.
    ''' </summary>
    Public Sub OpenMechDriverSetup(ByVal SetupFilename As String, ByVal WaferMode As Short, ByVal SingleBlockName As String, ByRef retState As Boolean)

        objWaferDesc.SetDBase(SetupFilename)
        objTester.WaferSetupFile = SetupFilename
        Dim re As Short = -1
        objWaferDesc.RestoreParameters(re)

        ' WaferMode goes straight into TestAllBlocks. The code treats 0 as single block, values
        ' above 0 as whole wafer, and 2 as whole wafer with automatic load and unload.
        objProber.TestAllBlocks = WaferMode
        ' GStartNextBlock is read before the block choice so it can be cleared at the end, once
        ' this call has used it.
        Dim bStartNextBlock As Boolean = GStartNextBlock

        ' Single-block mode picks the first block whose user name equals SingleBlockName. For
        ' example, if blocks 0 to 2 map to "A", "B" and "C", then "C" selects index 2, and a name
        ' that matches nothing falls back to block 0.
        If WaferMode = 0 Then
            Dim bno As Integer = 0
            With objWaferDesc
                For i As Integer = 0 To .Blocks.Length - 1
                    If .GetUsrBlockFromReal(.Blocks(i).BlockName()) = SingleBlockName Then
                        bno = i
                        Exit For
                    End If
                Next
            End With
            objProber.CurrentBlock = bno
        ElseIf Not GStartNextBlock Then
            ' In wafer mode the start resets to block 0 unless the run is continuing to the next
            ' block, in which case CurrentBlock keeps the block chosen by RunTestTerminate.
            objProber.CurrentBlock = 0
        End If
        ' While multipleSequences is True, doDynamicSelect is skipped at start, so the dynamic map
        ' is looked up only once per sequence.
        multipleSequences = True
        retState = True

        QST.QuasiParameters.Start = retState

        ' retState is read back from Start, so the caller sees the value the host property holds
        ' after the assignment rather than a copy of True.
        retState = QST.QuasiParameters.Start

        If bStartNextBlock Then GStartNextBlock = False

    End Sub

    Public Sub SetMechDriverIgnoreEvents(ByVal isOn As Boolean)
        ' CurrentHeadInitiate, StartStopDeviceInitiate, StartStopDeviceTerminate and
        ' GradeHeadTerminate all return early while this flag is set.
        IgnoreQSTEvents = isOn
    End Sub

    Public Sub OperatorModeProduction(ByVal started As Boolean)
        If started Then
            ' Re-arms the high-temperature question in StartStopDeviceInitiate, so it is asked
            ' again at the first start of each production session.
            SuppressTempMsg = False
        End If
    End Sub

    Public Sub GetMechDriverIgnoreEvents(ByRef isOn As Boolean)
        isOn = IgnoreQSTEvents
    End Sub

    Public Sub AbortTestInitiate(ByRef aborted As Boolean)
        ' An abort at security level 0 flags the default map for restore at stop and ends the
        ' multi-sequence run, so the next start runs dynamic selection again.
        If QST.QuasiParameters.SecurityLevel = 0 And aborted Then
            restoreMap = True
            multipleSequences = False
        End If
    End Sub

    Public Sub CloseLogFileInitiate(ByRef Filename As String, ByRef Abort As Boolean)

        ' Currently Not Used
    End Sub

    Public Sub LogResultsInitiate(ByRef Abort As Boolean)

        ' Currently Not Used
    End Sub

    ''' <summary>
    ''' Moves the prober to the die for head hd before the host tests it, writes that die's position
    ''' into the part reference, and may run probe-tip cleaning.
    ''' </summary>
    Public Sub CurrentHeadInitiate(ByRef hd As Short)

        Dim hd_off As Short
        Dim hd_locotn As PointF
        Dim skipToFirstHeadInRow As Boolean
        Dim hd_delta, hd_sign As Short

        Dim mtstp As New Quasi97.CStopWatchMM
        Dim i As Integer
        Dim mrt As Single

        Try
            ' The guards skip all prober work when events are ignored, when no start is in
            ' progress, when hd exceeds hdSelect.Upperbound(1S), or when one-slider mode is
            ' active.
            If IgnoreQSTEvents = True Then Exit Sub
            If StartInProgress = False Then Exit Sub
            If hd > QST.OptionsParameters.hdSelect.Upperbound(1S) Then Exit Sub
            If gOneSliderMode <> 0 Then Exit Sub

            'Within production so check that magnet resistance is within limits
            If objTester.CheckForMagnetOverheat = True Then
                ' Same magnet guard as in ProductionTestEvents_RunTestTerminate, with the limit
                ' cast to Single before comparing.
                mrt = QST.PSBoardParameters.MagnetResistance(0.5)
                If gfrmMain.SBar IsNot Nothing Then gfrmMain.SBar.Panels(0).Text = "Magnet Resistance (Ohms) = { " & mrt & " }"

                ' If magnet resistance is 0 then we extremely hot, abort test
                If CInt(mrt) = 0 Then
                    If gfrmMain.SBar IsNot Nothing Then gfrmMain.SBar.Panels(0).Text = "Detected Magnet tripped: Aborting Test"
                    QST.QuasiParameters.AbortTest = True
                    Exit Sub
                End If

                If mrt > CType(objTester.CheckForMagnetResistance * 1.1, Single) Then
                    i = 0
                    If gfrmMain.SBar IsNot Nothing Then gfrmMain.SBar.Panels(0).Text = "Cooling: Magnet Resistance Over Threshold: Res = { " & mrt & " }"

                    Do
                        mtstp.Reset()
                        Do While mtstp.ElapsedTimems < objTester.CheckForMagnetRecheckDelay
                            Application.DoEvents()
                        Loop

                        mrt = (QST.PSBoardParameters.MagnetResistance(0.5))
                        i += 1

                        If i = 10 Then
                            If gfrmMain.SBar IsNot Nothing Then gfrmMain.SBar.Panels(0).Text = "Cooling Magnet = { Time(S) = " & (mtstp.ElapsedTimems / 1000) & "Resistance = " & mrt & " }"
                            i = 0
                        End If
                    Loop Until mrt <= CType(objTester.CheckForMagnetResistance * 1.1, Single)

                    mtstp.Reset()
                    Do While mtstp.ElapsedTimems < objTester.CheckForMagnetWait
                        Application.DoEvents()
                    Loop

                End If
            End If

            If BlnLogErrors Then LogErrors("CurrentHeadInitiate >>>>>", False)

            ' hd_off is the coordinate to move to along the stepping axis. It equals hd here, and
            ' the ColThenRow move uses it as the Y value.
            hd_off = hd
            ' skipToFirstHeadInRow starts from NeedToMove, so a forced move also requests the
            ' first-head move and may trigger tip cleaning.
            skipToFirstHeadInRow = NeedToMove
            ' With a probe card layout, a step inside one card group sets the skip flag. For
            ' example, with 4 channels, hd = 5 and X = 3, delta is 2 with sign +1 and 5 Mod 4 = 1,
            ' so the flag is set. With hd = 4 and X = 3, delta is +1 but 4 Mod 4 = 0, so it is
            ' not.
            If objTester.UseProbeCardLayout Then
                If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                    hd_delta = hd - objProber.CurDieVector.Y
                    hd_sign = Math.Sign(hd_delta)
                Else
                    hd_delta = hd - objProber.CurDieVector.X
                    hd_sign = Math.Sign(hd_delta)
                End If
                If ((hd Mod objProbeCardNumberOfChannels) <> 0 And hd_sign = 1) Or _
                   ((hd Mod objProbeCardNumberOfChannels) = 0 And hd_sign = -1) Then
                    If Math.Abs(hd_delta) <= (objProbeCardNumberOfChannels - 1) Then
                        skipToFirstHeadInRow = True
                    End If
                End If
            ElseIf objTester.PrbBothChannels Then
                ' In dual-channel mode, channels form pairs, so the same test uses modulus 2 and a
                ' distance of at most 1. For example, hd = 3 with X = 2 gives delta +1 and 3 Mod 2
                ' = 1, so the flag is set.
                If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                    hd_delta = hd - objProber.CurDieVector.Y
                    hd_sign = Math.Sign(hd_delta)
                Else
                    hd_delta = hd - objProber.CurDieVector.X
                    hd_sign = Math.Sign(hd_delta)
                End If
                If objTester.StepNSliders = 1 Then
                    ' With StepNSliders = 1 each slider is its own step, so the first-head flag is
                    ' never set in dual-channel mode.
                    skipToFirstHeadInRow = False
                Else
                    If ((hd Mod 2) <> 0 And hd_sign = 1) Or _
                       ((hd Mod 2) = 0 And hd_sign = -1) Then
                        If Math.Abs(hd_delta) <= 1 Then
                            skipToFirstHeadInRow = True
                        End If
                    End If
                End If
            End If


            If BlnLogErrors Then LogErrors("NeedToMove: " & NeedToMove.ToString, False)
            If BlnLogErrors Then LogErrors("Current block: " & objProber.CurrentBlock.ToString, False)
            If BlnLogErrors Then LogErrors("CurDieVector X: " & objProber.CurDieVector.X.ToString & ", Y: " & objProber.CurDieVector.Y.ToString, False)

            ' A repeat call for the same block and die vector clears the flag, so tip cleaning is
            ' not considered twice for one position.
            If chCurBlk = objProber.CurrentBlock AndAlso chCurDieVec = objProber.CurDieVector Then
                skipToFirstHeadInRow = False
            End If


            If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                If BlnLogErrors Then LogErrors("localhd: " & hd_off.ToString, False)


                ' The prober moves when the die's column differs from the requested head or a move
                ' is forced. The device is disconnected first and reconnected after the part
                ' reference is written.
                If objProber.CurDieVector.Y <> hd_off Or NeedToMove Then
                    QST.QuasiParameters.ConnectDevice(0)

                    ' On a broken bar with custom Z, the probes are lifted before the XY move and
                    ' lowered after it, so the move does not drag the probes across the bar.
                    If objProber.BrokenBar And objProber.UseCustomZ Then objProber.Probe(False)

                    objProber.MoveToSliderXYinBlockDualChan(New Point(objProber.CurDieVector.X, hd_off), skipToFirstHeadInRow)

                    If objProber.BrokenBar And objProber.UseCustomZ Then objProber.Probe(True)

                    If QST.QuasiParameters.SecurityLevel = 0 Then
                        ' At security level 0 auto-logging is turned off after every move.
                        ' StartStopDeviceInitiate turned it on at wafer start.
                        objProber.AutoLogChange(False)
                    End If
                    objProber.GetXYPositionInBlock(hd_locotn)

                    ' The position is stored as text in the part reference slot given by
                    ' hdSelect(hd, 5). For example, X = 1.5 and Y = 3 gives "X=1.5;Y=3;".
                    QST.QuasiParameters.PartReference(QST.OptionsParameters.hdSelect(hd, 5)) = "X=" & hd_locotn.X & ";Y=" & hd_locotn.Y & ";"

                    QST.QuasiParameters.ConnectDevice(1)
                End If
            Else
                If BlnLogErrors Then LogErrors("hd: " & hd.ToString, False)


                ' Other orders compare the row (X) with hd and move along X, keeping the current
                ' Y.
                If objProber.CurDieVector.X <> hd Or NeedToMove Then
                    QST.QuasiParameters.ConnectDevice(0)

                    If objProber.BrokenBar And objProber.UseCustomZ Then objProber.Probe(False)

                    objProber.MoveToSliderXYinBlockDualChan(New Point(hd_off, objProber.CurDieVector.Y), skipToFirstHeadInRow)

                    If objProber.BrokenBar And objProber.UseCustomZ Then objProber.Probe(True)

                    If QST.QuasiParameters.SecurityLevel = 0 Then
                        objProber.AutoLogChange(False)
                    End If
                    objProber.GetXYPositionInBlock(hd_locotn)

                    QST.QuasiParameters.PartReference(QST.OptionsParameters.hdSelect(hd, 5)) = "X=" & hd_locotn.X & ";Y=" & hd_locotn.Y & ";"

                    QST.QuasiParameters.ConnectDevice(1)

                End If
            End If

            ' Records the position just handled so the repeat check above can recognise the next
            ' call for the same die.
            chCurBlk = objProber.CurrentBlock
            chCurDieVec = objProber.CurDieVector

            ' Auto Probe Tip Clean
            ' This is best done while probing since we need to wash device, especially if it is a real device
            If skipToFirstHeadInRow AndAlso objProber.ProbeTipCleanEnabled Then

                ' The touchdown count is read back and written again before checking whether a
                ' clean is due.
                objProber.SetProbeCardTouchdowns(objProber.GetProbeCardTouchdowns())

                ' Cleaning runs only when a first-head move was requested and a clean is due. The
                ' prober's probing state and Z are saved first so contact can be restored
                ' afterwards.
                If objProber.CheckForProbeTipClean(False) Then

                    Dim wasProbing As Boolean
                    Dim z As Single

                    wasProbing = objProber.Probing
                    z = objProber.ReadZPos
                    If BlnLogErrors Then LogErrors("probing: " & wasProbing.ToString & " at Z = " & z.ToString, False)

                    QST.QuasiParameters.ConnectDevice(0)

                    If objProber.BrokenBar And objProber.UseCustomZ Then objProber.Probe(False)

                    ' After cleaning, the slider move and part reference update are repeated under
                    ' the same conditions as above, so the die is reached again before testing.
                    objProber.ProbeTipCleanRoutine()

                    If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                        If objProber.CurDieVector.Y <> hd_off OrElse NeedToMove Then
                            QST.QuasiParameters.ConnectDevice(0)
                            objProber.MoveToSliderXYinBlockDualChan(New Point(objProber.CurDieVector.X, hd_off), skipToFirstHeadInRow)

                            If objProber.BrokenBar And objProber.UseCustomZ Then objProber.Probe(True)

                            objProber.GetXYPositionInBlock(hd_locotn)

                            QST.QuasiParameters.PartReference(QST.OptionsParameters.hdSelect(hd, 5)) = "X=" & hd_locotn.X & ";Y=" & hd_locotn.Y & ";"
                            QST.QuasiParameters.ConnectDevice(1)
                        End If
                    Else
                        If objProber.CurDieVector.X <> hd OrElse NeedToMove Then
                            QST.QuasiParameters.ConnectDevice(0)
                            objProber.MoveToSliderXYinBlockDualChan(New Point(hd_off, objProber.CurDieVector.Y), skipToFirstHeadInRow)

                            If objProber.BrokenBar And objProber.UseCustomZ Then objProber.Probe(True)

                            objProber.GetXYPositionInBlock(hd_locotn)

                            QST.QuasiParameters.PartReference(QST.OptionsParameters.hdSelect(hd, 5)) = "X=" & hd_locotn.X & ";Y=" & hd_locotn.Y & ";"
                            QST.QuasiParameters.ConnectDevice(1)
                        End If

                    End If

                    If wasProbing Then
                        ' Probing is turned back on only if it was on before cleaning. The second
                        ' Z read only feeds the log.
                        objProber.Probe(True)
                    End If

                    wasProbing = objProber.Probing
                    z = objProber.ReadZPos
                    If BlnLogErrors Then LogErrors("Probing restored, Z = " & z.ToString, False)

                End If

            End If

            If BlnLogErrors Then LogErrors("CurrentHeadInitiate <<<<<", False)

        Catch ex As Exception
            ExceptionHandler("Driver:CurrentHeadInitiate", ex, ErrModId)
        End Try

    End Sub

    Public Sub LoginInitiate()
        ' Currently Not Used
    End Sub


    ''' <summary>
    ''' Runs after the host opens a setup file. It links FrontEndBoard, stops the host restoring
    ''' hdSelect, and registers a fresh InfoTest in the static test collection.
    ''' </summary>
    Public Sub OpenSetupFileTerminate(ByRef Filename As String, ByRef DB As Object)

        Try

            FrontEndBoard = QST.Barx2G3Parameters
            ' Terminate sets this back to False, so the host restores hdSelect again once the
            ' driver is unloaded.
            QST.OptionsParameters.DisableHdSelectRestore = True

            InfoTest = New clsInfoTest
            InfoTest.Initialize(QST.StaticTests)

            Try
                ' If AddKeyed throws, the first entry with the same ID is removed (the collection
                ' is 1-based) and the add is retried. A second failure is caught by the outer
                ' handler.
                QST.StaticTests.ColnonPreampTests.AddKeyed(InfoTest, InfoTest.ID)
            Catch ex As Exception
                Dim i As Short

                For i = 1 To QST.StaticTests.ColnonPreampTests.Count
                    If QST.StaticTests.ColnonPreampTests.Item(i).ID = InfoTest.ID Then
                        QST.StaticTests.ColnonPreampTests.Remove(i)
                        Exit For
                    End If
                Next
                QST.StaticTests.ColnonPreampTests.AddKeyed(InfoTest, InfoTest.ID)
            End Try


        Catch ex As Exception
            ExceptionHandler("Driver:OpenSetupFileTerminate", ex, ErrModId)

        End Try

    End Sub

    Public Sub OpenLogFileTerminate(ByRef Filename As String)
        ' Currently Not Used
    End Sub

    Public Sub OpenTextLogFileInitiate(ByRef Filename As String, ByRef Abort As Boolean)

        ' Currently Not Used

    End Sub

    ''' <summary>
    ''' Runs before the host starts or stops. A start sets up channels, head count, starting slider
    ''' and cycle count. Setting state to False refuses the start, and a stop reopens the wafer
    ''' database.
    ''' </summary>
    Public Sub StartStopDeviceInitiate(ByRef state As Boolean)

        Dim HeadCount As Integer
        Dim tHead As Short ' testhead
        Dim tBlnumber As Short ' test slider(mesa)
        Dim tDie As Short
        Dim dx As PointF
        Dim PartID As String = ""

        ' When events are ignored, state is returned unchanged and only the status bar is updated.
        If IgnoreQSTEvents = True Then
            gfrmMain.SBar.Panels(0).Text = "Ignore QST EVents Turned On"
            Exit Sub
        End If
        Try
            If BlnLogErrors Then LogErrors("Driver:StartStopDeviceInitiate (" & state.ToString & ") >>>>>", False)


            ' only allow one or two channels to be enabled
            ' if swin instructed us to turn off the current channel then set its
            ' enabled state to false else set the QST defined enabled state for this device
            QST.Barx2G3Parameters.ChannelEnabled(0) = objTester.MapHeadsToCH0
            ' Each channel is enabled exactly as the tester's head mapping says. If neither is
            ' mapped, the start is refused below.
            QST.Barx2G3Parameters.ChannelEnabled(1) = objTester.MapHeadsToCH1

            If Not (objTester.MapHeadsToCH0 Or objTester.MapHeadsToCH1) Then
                gUserMSGBox("Both channels are disabled. Please enabled at least one channel and restart the test.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal)
                ' do not let the test start
                state = False
                Exit Sub

            End If


            If state = False Then

                QST.QuasiParameters.ConnectDevice(0)

                ' SetupName is read before closing so the same setup database can be reopened
                ' under that name. An empty name skips the close and reopen.
                Dim _db_setupfile As String = objWaferDesc.SetupName

                With objWaferDesc
                    ' if the datbase is open then close it before continuing
                    If _db_setupfile <> "" Then
                        If BlnLogErrors Then LogErrors("Closing DB engine", False)
                        .CloseDbase()
                        If BlnLogErrors Then LogErrors("Re-opening DB engine", False)
                        .SetDBase(_db_setupfile)
                        If BlnLogErrors Then LogErrors("Re-opening done", False)
                    End If
                End With
            Else
                ' get the current wafer temperature, measured at the platen at the center of the wafer
                ' if the wafer temp is too high then advise the operator to re-align the probecard at the current wafer temperature

                Dim t As Double = objProber.GetWaferTemp
                ' Above 50 degrees, and only for a fresh start rather than a continued block, the
                ' operator is asked about probe-card alignment.
                If t > 50 AndAlso Not GStartNextBlock Then

                    If Not SuppressTempMsg Then
                        ' Change message box to utilize unicode for degree character
                        SuppressTempMsg = True
                        ' SuppressTempMsg is set before asking, so later starts in the session
                        ' only show the temperature until OperatorModeProduction(True) re-arms the
                        ' question.
                        Dim msg As String = "Did you align probecard at temperature " & t.ToString("F0") & Chr(186) & "C"
                        Dim styleUsed As MsgBoxStyle = MsgBoxStyle.YesNo
                        Dim titleUsed As String = "Temperature Control"
                        If gUserMSGBox(msg, styleUsed, titleUsed) = MsgBoxResult.No Then
                            state = False
                            ' Answering No refuses the start and opens the probe-card alignment
                            ' form.
                            gShowForm(gfrmPCAlign, GetType(frmProbeCardAlign))
                            Exit Sub
                        End If

                    Else
                        Dim msg As String = "Wafer temperature is " & t.ToString("F0") & Chr(186) & "C"
                        Dim styleUsed As MsgBoxStyle = MsgBoxStyle.OkOnly
                        Dim titleUsed As String = "EGWafer"
                        gUserMSGBox(msg, styleUsed, titleUsed)

                    End If
                End If

                'ensure that one of the boards is the center one, prevents contact heating 
                'problems prior to align of device set up, also provides at least one
                'head testing

                If gOneSliderMode <> 0 Then
                    ' In one-slider mode the host tests one head, or two when both channels are
                    ' probed. hdSelect rows 0 and 1 are filled directly.
                    If objTester.PrbBothChannels Then
                        QST.SystemParameters.NumberOfHeads = 2
                        QST.OptionsParameters.hdSelect(0, 1) = True
                        QST.OptionsParameters.hdSelect(0, 5) = 0
                        QST.OptionsParameters.hdSelect(1, 1) = True
                        QST.OptionsParameters.hdSelect(1, 5) = 1
                        QST.QuasiParameters.CurrentHead = 0
                    Else
                        QST.OptionsParameters.hdSelect(0, 1) = True
                        QST.OptionsParameters.hdSelect(0, 5) = objTester.ChToProbe
                        QST.QuasiParameters.CurrentHead = 0
                        QST.SystemParameters.NumberOfHeads = 1

                    End If
                Else
                    ' Otherwise the head count is the largest row or column size, matching the
                    ' axis CurrentHeadInitiate steps along.
                    If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                        QST.SystemParameters.NumberOfHeads = objWaferDesc.MaxNumberofHeadsperRow

                    Else
                        QST.SystemParameters.NumberOfHeads = objWaferDesc.MaxNumberofHeadsperCol
                    End If
                End If

                ' Level 0 is the production run. Level 1 prepares a single-cycle run that checks
                ' the current device only.
                Select Case QST.QuasiParameters.SecurityLevel
                    Case 0
                        'set up for automatic test, checking blocks
                        'testing of multiple blocks applies to testing of a full wafer
                        If objProber.TestAllBlocks > 0 And Not GStartNextBlock Then
                            'progress through the blocks in sequence
                            tBlnumber = 0
                            ' Whole-wafer starts search from block 0, first die. A continued block
                            ' skips this and uses the single-block path on the block already
                            ' chosen.
                            tHead = 0
                            tDie = 0
                            If objProber.TestAllBlocks = 2 Then
                                'Auto Load
                                If Not objProber.LoadWafer(False, gfrmMain.SBar.Panels(0)) Then
                                    ' A failed auto-load refuses the start, breaks production, and
                                    ' disables the restart timer so the failed load does not
                                    ' retrigger.
                                    state = False
                                    QST.QuasiParameters.BreakProduction = True
                                    QST.QuasiParameters.ExecutionPending = False

                                    gfrmMain.tmrRestartTest.Enabled = False
                                    Exit Sub
                                End If

                            End If

                            objProber.AutoLogChange(True)

                            PartID = objProber.getWaferPartId

                            ' Dynamic selection runs before the slider search so that an alternate
                            ' die map is already in place when the first enabled slider is found.
                            If DynamicEnabled And Not multipleSequences Then doDynamicSelect(PartID, True)
                            If objWaferDesc.FindNextEnabledSlider(tBlnumber, tHead, tDie) = True Then
                                'realign the starting actual blocknumber if the startbno has been changed
                                If tBlnumber <> objProber.CurrentBlock Then
                                    objWaferDesc.StoreParameters((objProber.CurrentBlock))
                                End If

                                objProber.CurrentBlock = tBlnumber
                                objProber.CurDieVector = New Point(tHead, tDie)

                                objProber.EnableHeads(tBlnumber, tHead, tDie)

                                If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                                    ' Cycles is set to the first slider's block size along the
                                    ' stepping axis, rows for ColThenRow and columns otherwise.
                                    ' For example, a block with 8 rows runs 8 cycles.
                                    HeadCount = objWaferDesc.Blocks(tBlnumber).About.Rows
                                Else
                                    HeadCount = objWaferDesc.Blocks(tBlnumber).About.Columns

                                End If
                                QST.TestSequencer.Cycles = HeadCount
                            Else
                                ' With no enabled slider anywhere the start is refused and the
                                ' sequence flag cleared, so the next start runs dynamic selection
                                ' again.
                                Dim msg = "Enable at least one head in wafer"

                                Dim styleUsed As MsgBoxStyle = MsgBoxStyle.OkOnly
                                Dim titleUsed As String = "EGWafer"
                                gUserMSGBox(msg, styleUsed, titleUsed)
                                state = False
                                multipleSequences = False
                            End If
                        Else ' testing one block at a time

                            'testing slider by slider
                            tBlnumber = objProber.CurrentBlock
                            tHead = 0
                            tDie = 0

                            ' In single-block mode the search begins at the current block.
                            Dim found As Boolean = objWaferDesc.FindNextEnabledSlider(tBlnumber, tHead, tDie)
                            'realign the starting actual blocknumber if the startbno has been changed
                            If tBlnumber <> objProber.CurrentBlock Then
                                objWaferDesc.StoreParameters((objProber.CurrentBlock))
                            End If

                            ' The start is accepted only if an enabled slider lies inside the
                            ' current block. Both conditions are evaluated because And does not
                            ' short-circuit.
                            If found And tBlnumber = objProber.CurrentBlock Then
                                objProber.CurDieVector = New Point(tHead, tDie)

                                objProber.EnableHeads(tBlnumber, tHead, tDie)

                                If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                                    HeadCount = objWaferDesc.Blocks(tBlnumber).About.Rows
                                Else
                                    HeadCount = objWaferDesc.Blocks(tBlnumber).About.Columns

                                End If
                                QST.TestSequencer.Cycles = HeadCount
                            Else
                                Dim msg = "Enable at least one head in block " & objProber.CurrentBlock.ToString
                                Dim styleUsed As MsgBoxStyle = MsgBoxStyle.OkOnly
                                Dim titleUsed As String = "EGWafer"
                                gUserMSGBox(msg, styleUsed, titleUsed)
                                state = False
                                multipleSequences = False
                            End If

                        End If


                    Case 1
                        PartID = objProber.getWaferPartId

                        ' At level 1 a dynamic map is also applied, but without the one-time
                        ' operator warning rule.
                        If DynamicEnabled And Not multipleSequences Then doDynamicSelect(PartID, False)

                        QST.DesignatorsParameters.RedimDesignators()

                        'initialize the part reference so that the outputs will be ok
                        'in the setup check function

                        If gOneSliderMode = 0 Then
                            'add an extra check for at least one active head in the
                            'row/column to prevent setup check crash
                            'usually this situation exists when you try to run the
                            'device setup checkout directly after un-checking the last
                            'enabled, unactivated head in the row/column

                            If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
                                ' tDie is still 0 here, so this asks EnableHeads to enable heads
                                ' for index 0 along the ColThenRow axis. A False return refuses
                                ' the start with a message.
                                If Not objProber.EnableHeads(-1, -1, tDie) Then
                                    gUserMSGBox("There are no selected sliders in the current row!")
                                    state = False
                                    Exit Sub
                                Else
                                    'rule out a dodgy head entry / drop thru'

                                    With objProber
                                        ' If the block map entry at the current die vector is
                                        ' True, tDie takes that die's column, so the check runs on
                                        ' the die the prober is already at.
                                        If objWaferDesc.Blocks(.CurrentBlock).Item(.CurDieVector) Then _
                                        tDie = .CurDieVector.Y
                                    End With

                                End If

                            Else
                                ' Same check for the other order, with tHead still 0 and the row
                                ' taken from CurDieVector.X if that die is enabled.
                                If Not objProber.EnableHeads(-1, tHead, -1) Then

                                    gUserMSGBox("There are no selected sliders in the current column!")
                                    state = False
                                    Exit Sub
                                Else
                                    'rule out a dodgy column entry / drop thru'
                                    With objProber

                                        If objWaferDesc.Blocks(.CurrentBlock).Item(.CurDieVector) Then _
                                        tHead = .CurDieVector.X

                                    End With

                                End If

                            End If
                        Else
                            ' In one-slider mode the prober's actual XY position becomes part
                            ' reference 0, and the serial number comes from the current block and
                            ' die.
                            objProber.GetXYPositionInBlock(dx)
                            QST.QuasiParameters.PartReference(0) = "X=" & dx.X & ";Y=" & dx.Y & ";"
                            If objTester.PrbBothChannels Then
                                QST.DesignatorsParameters.HdSerNumber(0, 1) = PartID
                                QST.OptionsParameters.hdSelect(0, 2) = objWaferDesc.GetHeadSN(objProber.CurDieVector, objProber.CurrentBlock)
                                QST.OptionsParameters.hdSelect(0, 5) = 0
                                QST.OptionsParameters.hdSelect(0, 4) = 1

                                QST.DesignatorsParameters.HdSerNumber(1, 1) = PartID
                                QST.OptionsParameters.hdSelect(1, 2) = objWaferDesc.GetHeadSN(objProber.CurDieVector, objProber.CurrentBlock)
                                QST.OptionsParameters.hdSelect(1, 5) = 1
                                QST.OptionsParameters.hdSelect(1, 4) = 0

                            Else
                                QST.DesignatorsParameters.HdSerNumber(0, 1) = PartID
                                QST.OptionsParameters.hdSelect(0, 2) = objWaferDesc.GetHeadSN(objProber.CurDieVector, objProber.CurrentBlock)
                                QST.OptionsParameters.hdSelect(0, 5) = objTester.ChToProbe
                                QST.OptionsParameters.hdSelect(0, 4) = 0

                            End If

                        End If
                        ' A setup check always runs exactly one cycle.
                        QST.TestSequencer.Cycles = 1

                End Select


                QST.SystemParameters.PartID = PartID
                QST.QuasiParameters.AbortTest = False
                ' StartInProgress follows the final state. CurrentHeadInitiate does nothing while
                ' it is False.
                StartInProgress = state
                If state Then
                    'the first head in a cycle will be a setup check so make it the last on
                    'with a true for geometry
                    NeedToMove = True
                    ' The first head is assigned with NeedToMove True so CurrentHeadInitiate
                    ' forces a move to it. A broken bar uses tDie even in row-then-column order.
                    If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Or objProber.BrokenBar Then
                        QST.QuasiParameters.CurrentHead = tDie
                    Else
                        QST.QuasiParameters.CurrentHead = tHead
                    End If
                    NeedToMove = False
                    ' Probes go down only after the prober has been positioned on the first head.
                    objProber.Probe(True)
                End If
            End If


        Catch ex As Exception
            ' Any exception refuses the start, so the host does not run on a half-configured
            ' device.
            state = False
            ExceptionHandler("Driver:StartStopDeviceInitiate", ex, ErrModId)
        Finally
            If BlnLogErrors Then LogErrors("Driver:StartStopDeviceInitiate <<<<<", False)

        End Try
    End Sub

    ''' <summary>
    ''' Shows a message only. The three ByRef arguments are left unchanged.
    ''' </summary>
    Public Sub FindNextEnabledSlider(ByRef startB As Short, ByRef startR As Short, ByRef startDie As Short)
        Dim msg = "Driver.cls FindNextEnabledSlider is Obsolete"
        Dim styleUsed As MsgBoxStyle = MsgBoxStyle.OkOnly
        Dim titleUsed As String = "EGWafer"
        gUserMSGBox(msg, styleUsed, titleUsed)
    End Sub

    ''' <summary>
    ''' Runs after start or stop. On stop it lifts the probes, ends the in-progress state and may
    ''' restore the default die map; on start it reconnects the device.
    ''' </summary>
    Public Sub StartStopDeviceTerminate(ByRef state As Boolean)
        If IgnoreQSTEvents = True Then Exit Sub

        If BlnLogErrors Then LogErrors("Driver:StartStopDeviceTerminate (" & state.ToString & ") >>>>>", False)
        If state = False Then

            objProber.Probe(False) 'arranges the probing switch on/off
            StartInProgress = False

            'when the test is being stopped via the prbToldStopThisTest sub the secLev will be 0,
            'otherwise the block is finished and the secLev must be 1

            If QST.QuasiParameters.SecurityLevel = 1 Then restoreMap = True

            If DynamicInBlocks = True And restoreMap = True Then
                ' The default map is restored only if a dynamic map was loaded into the blocks.
                ' Both flags are cleared so the restore happens once.
                objWaferDesc.RestoreDefaultMap()
                DynamicInBlocks = False
                restoreMap = False
            End If

        Else

            ' On start the device is connected after the hardware setup in StartStopDeviceInitiate
            ' has finished.
            QST.QuasiParameters.ConnectDevice(1)

        End If

        If BlnLogErrors Then LogErrors("Driver:StartStopDeviceTerminate <<<<<", False)

    End Sub

    Public Sub ShowDeviceSetupMenu()

        Try

            ' Passes True to the main form's ToggleForm; any error is reported and not rethrown.
            gfrmMain.ToggleForm(True)

        Catch ex As Exception
            ExceptionHandler("Driver:ShowDeviceSetupMenu", ex, ErrModId)

        End Try
    End Sub

    ''' <summary>
    ''' Reverses Initialize3 and OpenSetupFileTerminate: it removes InfoTest, stops video, closes
    ''' forms, closes the wafer database, saves tester settings, resets the QST flags and releases
    ''' QST.
    ''' </summary>
    Public Sub Terminate()
        Try

            ' InfoTest is removed only when it exists and QST's collection chain is fully present.
            ' The loop removes the first entry with the same ID.
            If InfoTest IsNot Nothing And QST IsNot Nothing AndAlso _
                QST.StaticTests IsNot Nothing AndAlso QST.StaticTests.ColnonPreampTests IsNot Nothing Then

                Dim i As Short

                For i = 1 To QST.StaticTests.ColnonPreampTests.Count
                    If QST.StaticTests.ColnonPreampTests.Item(i).ID = InfoTest.ID Then
                        QST.StaticTests.ColnonPreampTests.Remove(i)
                        Exit For
                    End If
                Next

            End If
            InfoTest = Nothing

            ' Terminate Video Option
            objVideo.Terminate()

            ' close any open GUIs
            InfoTest = Nothing


            ' Because GUI was hidden, user cannot close the link
            gfrmMain.AllowClose = True
            ' AllowClose must be True before Close, because Initialize3 cleared it.
            gfrmMain.Close()

            If gFrmDiag IsNot Nothing Then gFrmDiag.Close()
            gFrmWaferDescr.Close()
            gFrmWaferSM.Close()
            gFrmWaferSetup.Close()
            gfrmPCAlign.Close()
            gfrmTesterOpt.Close()

            ' this closes and unlocks the probersetup.mdb file
            objWaferDesc.CloseDbase()

            ' Tester settings are saved only after the forms and database are closed, and the
            ' order of the remaining steps matters only if a step throws.
            objTester.StoreParameters()

            objProber.VideoRef = Nothing

            objVideo.Terminate()


            If QST IsNot Nothing Then
                ' The flags changed during Initialize3 and OpenSetupFileTerminate are reset before
                ' QST is released, so the host runs with its default behaviour afterwards.
                QST.Barx2G3Parameters.SkipProbeCardRead = False
                QST.OptionsParameters.DisableHdSelectRestore = False ' reset the default behaviour
                QST = Nothing
            End If

        Catch ex As Exception
            ExceptionHandler("Terminate", ex, ErrModId)

        End Try
    End Sub

    Private _ModuleInterfaceClass As String = ""
    ''' <summary>
    ''' Holds whatever string the host assigns and returns it unchanged. The driver does not use it
    ''' itself.
    ''' </summary>
    Public Property ModuleInterfaceClass() As String
        Set(ByVal value As String)
            _ModuleInterfaceClass = value
        End Set
        Get
            Return _ModuleInterfaceClass
        End Get
    End Property

    ''' <summary>
    ''' Records a head's grade in the current block's outcome map. The head number replaces the
    ''' coordinate along the stepping axis.
    ''' </summary>
    Public Sub GradeHeadTerminate(ByRef GradeHead As String)
        If IgnoreQSTEvents = True Then Exit Sub

        If objWaferDesc.ProductionOrder = clsWaferDesc.ProdOrder.ColThenRow Then
            ' In ColThenRow order CurrentHead is the column, so the outcome point is
            ' (CurDieVector.X, CurrentHead). For example, row 2 with head 5 writes to (2, 5).
            objWaferDesc.Blocks(objProber.CurrentBlock).TestOutcome(New Point(objProber.CurDieVector.X, QST.QuasiParameters.CurrentHead)) = GetGradePurposeNumber(GradeHead)
        Else
            objWaferDesc.Blocks(objProber.CurrentBlock).TestOutcome(New Point(QST.QuasiParameters.CurrentHead, objProber.CurDieVector.Y)) = GetGradePurposeNumber(GradeHead)
        End If

    End Sub
    Public Sub SingleTestGradeTestInitiate(ByRef TestObj As Object, ByRef RsltIDX As Short)

        ' Currently Not Used

    End Sub

    Public Sub SingleTestGradeTestTerminate(ByRef TestObj As Object, ByRef RsltIDX As Short)

    End Sub


    ''We implement the interface members just to stop the host from complaining
#Region " Empty Interface Methods "
    Public Sub LoadOnTest()
    End Sub

    Public Sub LoadOnStress()
    End Sub



    Public Sub RetestSlider()
    End Sub

    Public Sub ConnectHead(ByRef doConnect As Byte)
    End Sub

    Public Sub CurrentHeadTerminate(ByVal hdNum As Short)

    End Sub

    Public Sub GetChannels(ByRef Channels() As Short)
    End Sub

    Public Function GetNewProperties2(ByRef propDetails(,) As String) As Object
        Return Nothing
    End Function

    Public Sub SetChannels(ByRef Channels() As Short)
    End Sub

    Public Sub SetupOpenClose(ByVal DoOpen As Boolean)
    End Sub

    Public Sub StartStop(ByRef doStart As Boolean)
    End Sub

    Public ReadOnly Property UserControl() As String
        Get
            Return ""
        End Get
    End Property

#End Region

    Public Function Hardware() As HardwareLinks
        ' Returns the links built at the end of Initialize3, or Nothing if that step was never
        ' reached.
        Return ExtLinks
    End Function

    ' If the PartID is found in the Wafer List file, then it sets the path to the Dynamic Map File
    ' Function returns true if the wafer is found in the list and false otherwise

    Public Function WaferInListFile(ByVal waferID As String, ByRef dyMap As String) As Boolean

        ' Receives the map path from the matching row's second field before it is copied to dyMap.
        Dim mapFile As String

        ' A missing list file returns False at once and leaves dyMap unchanged.
        If Not System.IO.File.Exists(WaferList) Then
            Return False
        End If

        Dim MyReader As _
            New Microsoft.VisualBasic.FileIO.TextFieldParser(WaferList)

        ' Each line is parsed as comma-separated fields: wafer ID first, map file path second.
        MyReader.TextFieldType = FileIO.FieldType.Delimited
        MyReader.SetDelimiters(",")
        Dim currentRow As String()


        Do While Not MyReader.EndOfData
            ' Errors are caught per row, so a malformed line or a row with a single field is
            ' reported and the scan continues with the next line.
            Try
                currentRow = MyReader.ReadFields()
                ' The first row whose first field equals waferID wins. For example, the line
                ' "W01,map01.csv" gives dyMap = "map01.csv" for wafer W01.
                If waferID = currentRow(0) Then
                    mapFile = currentRow(1)
                    MyReader.Close()
                    MyReader.Dispose()
                    dyMap = mapFile
                    Return True
                End If
            Catch ex As Exception
                ExceptionHandler("WaferInListFile", ex, ErrModId)
            End Try
        Loop

        MyReader.Close()
        MyReader.Dispose()
        Return False

    End Function

    ''' <summary>
    ''' Loads the dynamic map at path if the file exists. Otherwise it warns that the default map
    ''' stays in effect.
    ''' </summary>
    Public Sub CheckPathDymap(ByVal path As String)
        Try
             If Not System.IO.File.Exists(path) Then
                gUserMSGBox("[Dynamic Device Selection] The path to the dynamic map file: " & Environment.NewLine & path & Environment.NewLine & "is invalid or does not exist. Please verify the path to the dynamic map. The default die map will be used instead.")
                Exit Sub
            Else
                If System.IO.File.Exists(path) Then
                    ' restoreMap is cleared so the alternate map stays in place until an abort,
                    ' end of wafer or level-1 stop flags a restore again.
                    restoreMap = False
                    objWaferDesc.BackupMaps(path)
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("CheckPathDymap", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Warns about dynamic selection, then looks up waferId in the wafer list and loads the map
    ''' named there. A missing list or an unknown wafer leaves the default map in place.
    ''' </summary>
    Public Sub doDynamicSelect(ByVal waferId As String, ByVal isOperator As Boolean)
        Dim scheme As Boolean = True
        Dim dyMap As String = ""

        Try
            Select Case isOperator
                Case True
                    ' In operator mode the warning is shown once per session, tracked by
                    ' WarnedOperator, unless temporary or permanent suppression is on.
                    If isOperator = scheme AndAlso (Not WarnedOperator And (SuppressTemp = False And SuppressPerm = False)) Then
                        MsgBox("Warning, Dynamic Device Selection Enabled!" & Environment.NewLine & Environment.NewLine & _
                               "If this is enabled intentionally, then this warning can be ignored. If it is enabled unintentionally, then Quasi97 might not test the desired devices, and dynamic device slelection should be disabled." & Environment.NewLine & Environment.NewLine & _
                               "This warning can be supressed either temporarily, until next restart, or permanently by going to:" & Environment.NewLine & _
                               "EGWafer Main Menu > Tester > Options")
                        WarnedOperator = True
                    End If
                Case Else
                    ' In non-operator mode the warning is shown on every call unless suppression
                    ' is on.
                    If SuppressTemp = False And SuppressPerm = False Then
                        MsgBox("Warning, Dynamic Device Selection Enabled!" & Environment.NewLine & Environment.NewLine & _
                               "If this is enabled intentionally, then this warning can be ignored. If it is enabled unintentionally, then Quasi97 might not test the desired devices, and dynamic device slelection should be disabled." & Environment.NewLine & Environment.NewLine & _
                               "This warning can be supressed either temporarily, until next restart, or permanently by going to:" & Environment.NewLine & _
                               "EGWafer Main Menu > Tester > Options")
                    End If
            End Select

            If System.IO.File.Exists(WaferList) Then
                ' When the list file exists, a found wafer passes its map path to CheckPathDymap.
                ' An unknown wafer only produces a message.
                If WaferInListFile(waferId, dyMap) Then
                    CheckPathDymap(dyMap)
                Else
                    gUserMSGBox("[Dynamic Device Selection] WaferID: " & waferId & " not found in wafer list. Please verify that this is expected. The default die map will be used instead.")
                   Exit Sub
                End If
            Else
                If WaferList = "" Or Not System.IO.File.Exists(WaferList) Then
                    ' Reached when the list file is missing; the message covers both a blank and
                    ' an invalid list path.
                    gUserMSGBox("[Dynamic Device Selection] Dynamic device selection is enabled, but the path to the wafer list is blank or invalid. Please verify that the correct file is selected in 'EGWafer Main Menu' > 'Tester' > 'Options'. The default die map will be used instead.")
                     Exit Sub
                End If
            End If

        Catch ex As Exception
            ExceptionHandler("doDynamicSelect", ex, ErrModId)
        End Try
    End Sub

    Public ReadOnly Property WaferSetupFile() As String
        Get
            ' Reads the setup name from the live wafer description, so it reflects the file last
            ' passed to SetDBase.
            Return objWaferDesc.SetupName
        End Get
    End Property

End Class
