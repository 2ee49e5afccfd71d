' Drives a wafer prober over GPIB: each operation writes a short ASCII command through IBWrite,
' reads the reply through IBRead, and treats MC as completion. Long steps (load, unload, profile,
' align) first drain stale service requests, then serial-poll until a status byte appears or a
' time limit passes. The stored wafer center, the current block and die, and the cached probe-card
' angle turn die or wafer-relative targets into absolute chuck moves, optionally rotated about the
' wafer center. Other members build head-enable tables, switch log files, count touchdowns and
' wafers for tip cleaning, and step broken-bar sliders along a line or arc. Connect must run
' first.
Option Strict Off
Option Explicit On

Imports NationalInstruments.NI4882
Imports Quasi97

Public Class clsProber
    ''' <summary>
    ''' Absolute chuck coordinates of the wafer center, written only by setFeducial. GoToWaferPos,
    ''' getXYofBlockPos and CompensatePositionAbs add them to, or subtract them from, wafer-relative
    ''' values.
    ''' </summary>
    Private CurWCX As Single 'Wafer Center
    Private curWCY As Single
    Private curWaferOrientation As Short 'Wafer Orientation
    ''' <summary>
    ''' Cached probe-card angle in degrees, refreshed by ReadTheta or ReadTheta2. An empty or
    ''' malformed reply leaves the previous value in place, so readers may see an older angle.
    ''' </summary>
    Private curProbeCardAngle As Single 'Probe Card Angle

    Public ToggleReadBias As Boolean = True
    ''' <summary>
    ''' Bit flags built by RequestWaferStatus. Each set bit means the matching field in the prober's
    ''' ?R reply read 1, so values combine: WaferOnChuck plus WaferProfiled is 12.
    ''' </summary>
    Enum WaferStatusBits As Integer
        ProbeToPadSet = 1
        AutoAlignedTrained = 2
        WaferOnChuck = 4
        WaferProfiled = 8
        WaferEdgeProfiled = 16
        WaferAutoAligned = 32
    End Enum

    ''' <summary>
    ''' One handler station's occupancy plus the device and slot numbers parsed from its status
    ''' reply by GetHandlerStatusAll. The fields stay at their initial values when the station
    ''' reports no wafer.
    ''' </summary>
    Private Structure HandlerStates
        Dim Device As Short
        Dim HasWafer As Short
        Dim Slot As Short
    End Structure

    Public TestAllBlocks As Short

    ''' <summary>
    ''' Last probe state commanded through Probe. It is set before the prober's reply is checked, so
    ''' it reflects the request even when the move failed.
    ''' </summary>
    Private mvarProbing As Boolean

    Private Const ErrModId As String = "clsProber:"

    Public BrokenBarRadius As Single
    Public BrokenBarArc As Boolean 'False for straight lines

    ''' <summary>
    ''' Bit pattern from the most recent RequestWaferStatus call, including the calls made after a
    ''' failed WaferUnload, ProfileWafer or AlignWafer.
    ''' </summary>
    Public lastReadWaferStatus As Integer
    Public LastWaferMap As String

    ''' <summary>
    ''' Snapshot of wafer ID, block type name, block index and die, taken at the end of every
    ''' AutoLogChange call. The next call compares the live values against it to decide whether a
    ''' new log file is opened.
    ''' </summary>
    Dim AutoLogWafID As String
    Dim AutoLogBlckType As String
    Dim AutoLogBlock As Short
    Dim AutoLogDieXY As Point


    Public DontGoToDisabledDies As Boolean

    ''' <summary>
    ''' Matters only together with BrokenBar: when both are set, Probe moves Z to CustomZHeight, or
    ''' to that height minus the absolute travel offset, instead of using the prober's default up
    ''' and down commands.
    ''' </summary>
    Public UseCustomZ As Boolean
    Public CustomZHeight As Single
    Public CustomZTravelOffset As Single
    Public CustomZInProbeContact As Boolean 'True: Z is at CustomZHeight, false: Z is at CustomZHeight - CustomZTravelOffset

    Public brokenbarXOffset As Single
    Public BrokenBarYoffset As Single
    Public BrokenBarAnglePerStep As Single
    Public BrokenBarArcCenterAngle As Single
    Public BrokenBarWidthTheta As Single

    Public BrokenBarHeight As Single
    Public BrokenBarWidth As Single
    Public PartAngle As Single
    Public PartRadius As Single


    Public BBBarAutoCalculatePitch As Boolean


    'Tip Cleaning Options
    Public ProbeTipCleanUnloadWafer As Boolean

    Public ProbeTipCleanEnabled As Boolean
    Public ProbeTipCleanOnTouchdowns As Boolean
    Public ProbeTipCleanEveryNTouchdowns As Integer
    Public ProbeTipCleanEveryWafer As Boolean
    Public ProbeTipCleanEveryNWafers As Integer
    ''' <summary>
    ''' Counts successful loads made while per-wafer cleaning is enabled. LoadWafer tests it modulo
    ''' ProbeTipCleanEveryNWafers.
    ''' </summary>
    Public ProbeTipCleanWaferCount As Integer

    Public waferPartID As String = ""
    ''' <summary>
    ''' Sum of the cached probe-card angle and the stored wafer orientation. It reflects only the
    ''' last stored values and does not query the prober.
    ''' </summary>
    Public ReadOnly Property CombinedWaferAngle() As Single
        Get
            CombinedWaferAngle = curProbeCardAngle + curWaferOrientation
        End Get
    End Property

    Public ReadOnly Property CurWaferCenterX() As Single
        Get
            CurWaferCenterX = CurWCX
        End Get
    End Property

    Public ReadOnly Property CurWaferCenterY() As Single
        Get
            CurWaferCenterY = curWCY
        End Get
    End Property


    Private _CurrentBlock As Short = 0
    Public Property CurrentBlock() As Short
        Get
            Return _CurrentBlock
        End Get
        Set(ByVal value As Short)
            _CurrentBlock = value
        End Set
    End Property

    ''' <summary>
    ''' Current die inside the block as (X, Y). The move methods clamp X against the block's row
    ''' count and Y against its column count.
    ''' </summary>
    Private _CurDieVector As Point
    Public Property CurDieVector() As Point
        Get
            Return _CurDieVector
        End Get
        Set(ByVal value As Point)
            _CurDieVector = value
        End Set
    End Property

    Private _BrokenBar As Boolean
    Public Property BrokenBar() As Boolean
        Get
            Return _BrokenBar
        End Get
        Set(ByVal value As Boolean)
            _BrokenBar = value
        End Set
    End Property

    Private _BrokenBarNumSliders As Short
    Public Property BrokenBarNumSliders() As Short
        Get
            Return _BrokenBarNumSliders
        End Get
        Set(ByVal value As Short)
            _BrokenBarNumSliders = value
        End Set
    End Property

    ''' <summary>
    ''' First taught broken-bar point in motor steps. SetBBModeXY sets it for point 0, and
    ''' GoToBBSlider uses it as the origin.
    ''' </summary>
    Private _BarSetPt1X As Integer
    Public Property BarSetPt1X() As Integer
        Get
            Return _BarSetPt1X
        End Get
        Set(ByVal value As Integer)
            _BarSetPt1X = value
        End Set
    End Property

    Private _BarSetPt1Y As Integer
    Public Property BarSetPt1Y() As Integer
        Get
            Return _BarSetPt1Y
        End Get
        Set(ByVal value As Integer)
            _BarSetPt1Y = value
        End Set
    End Property

    ''' <summary>
    ''' Per-slider step from set point 1, derived in SetBBModeXY. In arc mode GoToBBSlider uses only
    ''' the Y pitch, treating it as arc length.
    ''' </summary>
    Private _BrokenBarXPitch As Single
    Public Property BrokenBarXPitch() As Single
        Get
            Return _BrokenBarXPitch
        End Get
        Set(ByVal value As Single)
            _BrokenBarXPitch = value
        End Set
    End Property

    Private _BrokenBarYPitch As Single
    Public Property BrokenBarYPitch() As Single
        Get
            Return _BrokenBarYPitch
        End Get
        Set(ByVal value As Single)
            _BrokenBarYPitch = value
        End Set
    End Property

    Private WithEvents LocalVideoRef As clsVideo
    ''' <summary>
    ''' LocalVideoRef is declared WithEvents, so assigning it attaches any Handles-clause handlers
    ''' declared for it to the new object. The Try only routes a failure to ExceptionHandler.
    ''' </summary>
    Public WriteOnly Property VideoRef() As clsVideo
        Set(ByVal value As clsVideo)
            Try
                LocalVideoRef = value
            Catch ex As Exception
                ExceptionHandler("VideoRef SET", ex, ErrModId)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' GPIB board index used for both the Board and the Device objects created in Connect.
    ''' </summary>
    Public Const BoardIndex As Integer = 0

    Private m_ProbeTipCleanTouchdownCount As Integer

    ''' <summary>
    ''' Touchdown counter read by CheckForProbeTipClean. A read within 15 of Int32.MaxValue shows a
    ''' message and resets the counter to 0 before it can reach the Integer limit.
    ''' </summary>
    Public Property ProbeTipCleanTouchdownCount() As Integer
        Get
            If m_ProbeTipCleanTouchdownCount >= Int32.MaxValue - 15 Then
                gUserMSGBox("Probe tip accumulator is reset from " & m_ProbeTipCleanTouchdownCount.ToString, MsgBoxStyle.OkOnly, "EGWafer")
                m_ProbeTipCleanTouchdownCount = 0
            End If
            Return m_ProbeTipCleanTouchdownCount
        End Get
        Set(ByVal value As Integer)
            m_ProbeTipCleanTouchdownCount = value
        End Set
    End Property

    Public ReadOnly Property Probing() As Boolean
        Get
            Probing = mvarProbing
        End Get
    End Property
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Drains leftover prober status and data so that the next command's handshake does not pick up
    ''' an old reply. It does nothing in simulate mode. It runs before each load or unload, after a
    ''' failed load, and after tip cleaning.
    ''' </summary>
    Public Sub HandleUnproccessedSRQs()
        If BlnLogErrors Then LogErrors("HandleUnproccessedSRQs >>>>>", False, "")

        If Not Simulate Then
            Dim ErrMessage As String
            Dim prevTimeout As TimeoutValue = GpibDevice.IOTimeout
            Try
                Dim spr As Short
                Dim IBResponse As String
                Dim stpWatch As New CStopWatchMM
                stpWatch.Reset()
                Dim nextLogTime As Single = stpWatch.ElapsedTimems() + 2000

                If BlnLogErrors Then LogErrors("SerialPoll loop...", False, "")

                ' Clear resets the device first. The loop then polls until the status byte reads 0
                ' or 10 s pass, logging every 2 s, and DoEvents keeps the UI responsive while it
                ' waits.
                GpibDevice.Clear()
                Do
                    System.Windows.Forms.Application.DoEvents()
                    spr = CShort(GpibDevice.SerialPoll())
                    If spr = 0 Then Exit Do

                    If stpWatch.ElapsedTimems() >= nextLogTime Then
                        If BlnLogErrors Then LogErrors("ElapsedTimems: " & stpWatch.ElapsedTimems().ToString & " (" & spr.ToString & ")", False, "")
                        nextLogTime = stpWatch.ElapsedTimems() + 2000
                    End If
                Loop While stpWatch.ElapsedTimems() < 10000

                ' A status byte that is still nonzero after 10 s is only logged; the method goes
                ' on to drain the read buffer either way.
                If spr <> 0 Then
                    ErrMessage = "Error in Clearing GPIB Serial Response (" & spr.ToString & ")"
                    If BlnLogErrors Then LogErrors(ErrMessage, False, "")
                End If

                ' A 10 ms timeout makes each ReadString return or throw quickly. The earlier
                ' timeout is restored in Finally, so callers keep their configured value even
                ' after an exception.
                GpibDevice.IOTimeout = TimeoutValue.T10ms
                IBResponse = ""
                stpWatch.Reset()
                nextLogTime = stpWatch.ElapsedTimems() + 2000

                If BlnLogErrors Then LogErrors("ReadString loop...", False, "")

                Dim exCnt As Integer = 0
                Dim exMsg As String = ""
                ' Reads until an empty string arrives or 10 s pass. A read that throws, such as
                ' one timing out at 10 ms, is counted and the loop continues, so an idle bus is
                ' read for the full 10 s unless some read returns an empty string.
                Do
                    Try
                        IBResponse = GpibDevice.ReadString()
                        If IBResponse = "" Then Exit Do

                        If stpWatch.ElapsedTimems() >= nextLogTime Then
                            If BlnLogErrors Then LogErrors("ElapsedTimems: " & stpWatch.ElapsedTimems().ToString & " (" & IBResponse & ")", False, "")
                            nextLogTime = stpWatch.ElapsedTimems() + 2000
                        End If
                    Catch ex As Exception
                        exCnt = exCnt + 1
                        exMsg = ex.Message
                        If stpWatch.ElapsedTimems() >= nextLogTime Then
                            If BlnLogErrors Then LogErrors("exCnt: " & exCnt.ToString & " (" & exMsg & ")", False, "")
                            nextLogTime = stpWatch.ElapsedTimems() + 2000
                        End If
                    End Try
                Loop While stpWatch.ElapsedTimems() < 10000

                ' Only the last exception message is kept, together with the total count, for the
                ' log.
                If exCnt <> 0 Then
                    ErrMessage = "exCnt: " & exCnt.ToString & " (" & exMsg & ")"
                    If BlnLogErrors Then LogErrors(ErrMessage, False, "")
                End If

                If IBResponse <> "" Then
                    ErrMessage = "Error in Clearing GPIB Read Buffers (" & IBResponse & ")"
                    If BlnLogErrors Then LogErrors(ErrMessage, False, "")
                End If
            Catch ex As Exception
                If BlnLogErrors Then LogErrors("Exception: " & ex.Message, False, "")
                ExceptionHandler("HandleUnproccessedSRQs", ex, ErrModId)
            Finally
                If BlnLogErrors Then LogErrors("HandleUnproccessedSRQs <<<<<", False, "")
                GpibDevice.IOTimeout = prevTimeout
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unloads with a poll-then-read handshake: stale SRQs are drained, UL is sent, and the serial
    ''' poll repeats for up to 120 s until a nonzero status byte appears; only then is the reply
    ''' read. Returns True on success, when the reply starts with MC, unlike WaferUnload, which
    ''' returns True on failure.
    ''' </summary>
    Public Function UnloadWafer(Optional ByVal SBar As StatusBarPanel = Nothing) As Boolean
        Dim rslt As Boolean
        Dim IBResponse As String
        Dim spr As Integer
        Dim stpWatch As New CStopWatchMM

        rslt = False
        Cursor.Current = Cursors.WaitCursor
        If SBar IsNot Nothing Then SBar.Text = "Started unloading wafer"

        If BlnLogErrors Then LogErrors("UnloadWafer >>>>>", False, "")

        HandleUnproccessedSRQs()
        IBWrite("UL")

        stpWatch.Reset()
        ' Progress is logged every 10 s while waiting.
        Dim nextLogTime As Single = stpWatch.ElapsedTimems() + 10000

        If BlnLogErrors Then LogErrors("Start waiting...", False, "")

        Do
            System.Windows.Forms.Application.DoEvents()
            spr = CInt(GpibDevice.SerialPoll())
            If stpWatch.ElapsedTimems() >= nextLogTime Then
                If BlnLogErrors Then LogErrors("ElapsedTimems: " & stpWatch.ElapsedTimems().ToString, False, "")
                nextLogTime = stpWatch.ElapsedTimems() + 10000
            End If
        Loop While stpWatch.ElapsedTimems() < 120000 And spr = 0

        ' spr is still 0 only when the 120 s limit passed without a status byte. That case is
        ' reported as a timeout, and the bus is not read.
        If Val(CStr(spr)) <> 0 Then
            If BlnLogErrors Then LogErrors("SPR: " & spr.ToString, False, "")
            IBResponse = IBRead(-1, False)
            If IBResponse.StartsWith("MC") Then
                If SBar IsNot Nothing Then SBar.Text = "Unload wafer successful"
                rslt = True
            Else
                If SBar IsNot Nothing Then SBar.Text = "Unload wafer failed - " & IBResponse
            End If
        Else
            If SBar IsNot Nothing Then SBar.Text = "Request to unload wafer has timed out"
            IBResponse = "timed out"
        End If

        If BlnLogErrors Then LogErrors("UnloadWafer (" & IBResponse & ") <<<<<", False, "")

        Cursor.Current = Cursors.Default

        UnloadWafer = rslt
    End Function

    ''' <summary>
    ''' Brings a wafer to the ready state in up to three stages (load, profile, align), each
    ''' followed by the same serial-poll wait. A stage runs only if all earlier stages succeeded and
    ''' the prober's flag for that stage reads 0. On full success the wafer center is refreshed.
    ''' Returns True on success.
    ''' </summary>
    Public Function LoadWafer(ByVal forceNextWafer As Boolean, Optional ByVal SBar As StatusBarPanel = Nothing) As Boolean
        Dim rslt As Boolean
        Dim spr As Integer
        Dim IBResponse As String
        Dim stpWatch As New CStopWatchMM
        Dim cleanTips As Boolean
        Dim StationResult As String = ""

        Try
            Cursor.Current = Cursors.WaitCursor
            If BlnLogErrors Then LogErrors("LoadWafer >>>>>", False, "")

            Dim DeviceRead As String
            Dim StatusResponse As String = Space(80)

            HandleUnproccessedSRQs()

            ' ?R0 is queried three times in this method, and each reply is checked on a different
            ' field: after W for the wafer flag, after P for profiled, after A for aligned. The
            ' first character of the reply as left by ParseNext is the flag that is tested.
            IBWrite("?R0")
            IBResponse = IBRead(-1, False)
            If BlnLogErrors Then LogErrors("Loaded Response: " & IBResponse, False, "")

            Dim nextLogTime As Single
            Dim Msg As String
            ParseNext(IBResponse, "W")
            ' rslt starts True, so the already-loaded path counts as success and still goes on to
            ' profiling and alignment.
            rslt = True

            RequestHandlerStatus(StationResult, ProberStationID.ChuckTopStation)
            StatusResponse = StationResult
            If BlnLogErrors Then LogErrors("Status Response: " & StatusResponse, False, "")
            ParseNext(StatusResponse, "W")

            ' Loading is skipped only when both the ?R0 wafer flag and the chuck-top station reply
            ' start with 1 and the caller did not force a new wafer. forceNextWafer makes LO run
            ' even when a wafer is present.
            If IBResponse.StartsWith("1") And StatusResponse.StartsWith("1") And Not forceNextWafer Then
                Msg = "Wafer is already loaded"
                If SBar IsNot Nothing Then SBar.Text = Msg
                If BlnLogErrors Then LogErrors(Msg, False, "")
            Else
                Msg = "Loading the wafer"
                If SBar IsNot Nothing Then SBar.Text = Msg
                If BlnLogErrors Then LogErrors(Msg, False, "")

                If (ProbeTipCleanEnabled And ProbeTipCleanEveryWafer) AndAlso (ProbeTipCleanEveryNWafers <> 0 And ProbeTipCleanWaferCount <> 0) Then
                    If ProbeTipCleanWaferCount Mod ProbeTipCleanEveryNWafers = 0 Then
                        cleanTips = True
                    End If
                End If

                ' LO gets a 240 s poll limit, twice that of the profile and align stages, with a
                ' log line every 20 s.
                IBWrite("LO")
                stpWatch.Reset()
                nextLogTime = stpWatch.ElapsedTimems() + 20000
                Do
                    System.Windows.Forms.Application.DoEvents()
                    spr = CInt(GpibDevice.SerialPoll())
                    If stpWatch.ElapsedTimems() >= nextLogTime Then
                        If BlnLogErrors Then LogErrors("ElapsedTimems: " & stpWatch.ElapsedTimems().ToString, False, "")
                        nextLogTime = stpWatch.ElapsedTimems() + 20000
                    End If
                Loop While stpWatch.ElapsedTimems() < 240000 And spr = 0

                Msg = ""
                If spr <> 0 Then
                    If BlnLogErrors Then LogErrors("SPR: " & spr.ToString, False, "")
                    DeviceRead = IBRead(-1, True)
                    If DeviceRead.StartsWith("MC") Then
                        If SBar IsNot Nothing Then SBar.Text = "Load wafer successful"
                        If ProbeTipCleanEnabled And ProbeTipCleanEveryWafer Then
                            ' The wafer count grows only on a successful load with per-wafer
                            ' cleaning enabled.
                            ProbeTipCleanWaferCount = ProbeTipCleanWaferCount + 1
                        End If
                    Else
                        Msg = "Load wafer failed - " & DeviceRead
                        If SBar IsNot Nothing Then SBar.Text = Msg
                        rslt = False
                    End If
                Else
                    Msg = "Load wafer timed out (" & spr.ToString & ")"
                    If SBar IsNot Nothing Then SBar.Text = Msg
                    rslt = False
                    DeviceRead = "timed out"
                End If

                If BlnLogErrors Then LogErrors("Load wafer Response: " & DeviceRead, False, "")

                ' A failure or timeout is also shown to the operator in a message box; success
                ' only updates the status bar.
                If Msg <> "" Then
                    gUserMSGBox(Msg, MsgBoxStyle.Information, "EGWafer")
                End If
            End If

            IBWrite("?R0")
            IBResponse = IBRead(-1, False)
            If BlnLogErrors Then LogErrors("Profiled Response: " & IBResponse, False, "")
            ParseNext(IBResponse, "P")

            ' Profiling runs only if loading succeeded and the profiled flag reads 0, so an
            ' already-profiled wafer skips PC.
            If rslt And Left(IBResponse, 1) = "0" Then
                Msg = "Profiling the wafer"
                If SBar IsNot Nothing Then SBar.Text = Msg
                If BlnLogErrors Then LogErrors(Msg, False, "")

                IBWrite("PC")
                stpWatch.Reset()
                nextLogTime = stpWatch.ElapsedTimems() + 20000
                Do
                    System.Windows.Forms.Application.DoEvents()
                    spr = CInt(GpibDevice.SerialPoll())
                    If stpWatch.ElapsedTimems() >= nextLogTime Then
                        If BlnLogErrors Then LogErrors("ElapsedTimems: " & stpWatch.ElapsedTimems().ToString, False, "")
                        nextLogTime = stpWatch.ElapsedTimems() + 20000
                    End If
                Loop While stpWatch.ElapsedTimems() < 120000 And spr = 0

                Msg = ""
                If spr <> 0 Then
                    If BlnLogErrors Then LogErrors("SPR: " & spr.ToString, False, "")
                    DeviceRead = IBRead(-1, True)
                    If DeviceRead.StartsWith("MC") Then
                        If SBar IsNot Nothing Then SBar.Text = "Wafer Profiling successful"
                    Else
                        Msg = "Wafer Profiling failed - " & DeviceRead
                        If SBar IsNot Nothing Then SBar.Text = Msg
                        rslt = False
                    End If
                Else
                    Msg = "Wafer Profiling timmed out (" & spr.ToString & ")"
                    If SBar IsNot Nothing Then SBar.Text = Msg
                    rslt = False
                    DeviceRead = "timed out"
                End If

                If BlnLogErrors Then LogErrors("Wafer Profiling Response: " & DeviceRead, False, "")

                If Msg <> "" Then
                    gUserMSGBox(Msg, MsgBoxStyle.Information, "EGWafer")
                End If
            End If

            IBWrite("?R0")
            IBResponse = IBRead(-1, False)
            If BlnLogErrors Then LogErrors("Aligned Response: " & IBResponse, False, "")
            ParseNext(IBResponse, "A")

            ' Same gate for alignment: it needs every earlier stage to have succeeded and the
            ' aligned flag to read 0.
            If rslt And Left(IBResponse, 1) = "0" Then
                Msg = "Aligning the wafer"
                If SBar IsNot Nothing Then SBar.Text = Msg
                If BlnLogErrors Then LogErrors(Msg, False, "")

                IBWrite("AA")
                stpWatch.Reset()
                nextLogTime = stpWatch.ElapsedTimems() + 20000
                Do
                    System.Windows.Forms.Application.DoEvents()
                    spr = CInt(GpibDevice.SerialPoll())
                    If stpWatch.ElapsedTimems() >= nextLogTime Then
                        If BlnLogErrors Then LogErrors("ElapsedTimems: " & stpWatch.ElapsedTimems().ToString, False, "")
                        nextLogTime = stpWatch.ElapsedTimems() + 20000
                    End If
                Loop While stpWatch.ElapsedTimems() < 120000 And spr = 0

                Msg = ""
                If spr <> 0 Then
                    If BlnLogErrors Then LogErrors("SPR: " & spr.ToString, False, "")
                    DeviceRead = IBRead(-1, True)
                    If DeviceRead.StartsWith("MC") Then
                        If SBar IsNot Nothing Then SBar.Text = "Wafer Auto Align successful"
                    Else
                        Msg = "Wafer Auto Align failed - " & DeviceRead
                        If SBar IsNot Nothing Then SBar.Text = Msg
                        rslt = False
                    End If
                Else
                    Msg = "Wafer Auto Align Failed (" & spr.ToString & ")"
                    If SBar IsNot Nothing Then SBar.Text = Msg
                    rslt = False
                    DeviceRead = "timed out"
                End If

                If BlnLogErrors Then LogErrors("Wafer Auto Align Response: " & DeviceRead, False, "")

                If Msg <> "" Then
                    gUserMSGBox(Msg, MsgBoxStyle.Information, "EGWafer")
                End If
            End If

            ' On full success the wafer center is re-read so that later wafer-relative moves use
            ' the new wafer. On failure pending SRQs are drained so that the next command does not
            ' read a stale status.
            If rslt Then
                objProber.setFeducial()
            Else
                HandleUnproccessedSRQs()
            End If

            Cursor.Current = Cursors.Default
        Catch ex As Exception
            ExceptionHandler("LoadWafer", ex, ErrModId)
        Finally
            If BlnLogErrors Then LogErrors("LoadWafer <<<<<", False, "")
            ' Assigned in Finally, so after an exception the function still returns whatever rslt
            ' held when the exception was raised, once ExceptionHandler has run.
            LoadWafer = rslt
        End Try
    End Function

    ''' <summary>
    ''' Opens a new tester log file when a watched item has changed since the last call.
    ''' objTester.AutoLogChange supplies a bit mask choosing which items are watched. Passing
    ''' reset_Renamed True skips the check and only records the current values as the baseline.
    ''' </summary>
    Public Sub AutoLogChange(Optional ByRef reset_Renamed As Boolean = False)
        Dim chgFlags As Integer
        Dim LogExt As String = ""

        If Not reset_Renamed Then
            chgFlags = objTester.AutoLogChange
            Dim LogFile As String, LogBase As String, LogDir As String
            Dim prevAutoCreate As Boolean

            ' And binds tighter than Or, so each line is one test: a watched item (bit 1 wafer ID,
            ' 2 block type name, 4 block index, 8 die X, 16 die Y) whose live value differs from
            ' the snapshot.
            If (chgFlags And 1) <> 0 And waferPartID <> AutoLogWafID Or
               (chgFlags And 2) <> 0 And objWaferDesc.Blocks(CurrentBlock).About.StrName <> AutoLogBlckType Or
               (chgFlags And 4) <> 0 And Not (CurrentBlock = AutoLogBlock) Or
               (chgFlags And 8) <> 0 And Not (CurDieVector.X = AutoLogDieXY.X) Or
               (chgFlags And 16) <> 0 And Not (CurDieVector.Y = AutoLogDieXY.Y) Then

                ' The extension includes every watched item, not just the changed ones. Example:
                ' bits 1 and 8 with wafer ID W7 and die X 3 give .W7.3. For bit 4 the block's
                ' BlockName is appended rather than its index.
                If (chgFlags And 1) <> 0 Then LogExt = LogExt & "." & waferPartID
                If (chgFlags And 2) <> 0 Then LogExt = LogExt & "." & objWaferDesc.Blocks(CurrentBlock).About.StrName
                If (chgFlags And 4) <> 0 Then LogExt = LogExt & "." & objWaferDesc.Blocks(CurrentBlock).BlockName()
                If (chgFlags And 8) <> 0 Then LogExt = LogExt & "." & CStr(CurDieVector.X)
                If (chgFlags And 16) <> 0 Then LogExt = LogExt & "." & CStr(CurDieVector.Y)

                ' The new name is rebuilt from the directory and base name taken from the current
                ' log file name, followed by the extension.
                LogFile = QST.OptionsParameters.LogFileName
                LogDir = ParseLast(LogFile, "\")
                LogBase = ParseNext(LogFile, ".")

                prevAutoCreate = QST.OptionsParameters.AutoCreateLogFile
                ' AutoCreateLogFile is forced on for the open and then set back to its earlier
                ' value.
                QST.OptionsParameters.AutoCreateLogFile = True
                QST.QuasiParameters.OpenLogFile(LogDir & "\" & LogBase & LogExt)
                QST.OptionsParameters.AutoCreateLogFile = prevAutoCreate
            End If
        End If

        ' The snapshot is refreshed on every call, including reset calls that open no file.
        AutoLogWafID = waferPartID
        AutoLogBlckType = objWaferDesc.Blocks(CurrentBlock).About.StrName
        AutoLogBlock = CurrentBlock
        AutoLogDieXY.X = CurDieVector.X
        AutoLogDieXY.Y = CurDieVector.Y
    End Sub

    Public Sub PassFailMark(ByRef DoPass As Boolean)

    End Sub
    ''' <summary>
    ''' Raises or lowers the probes. Like most motion and query methods here, it returns True on
    ''' error; LoadWafer, UnloadWafer, SetWaferTemp, ClearProberError, CleanProbeTips and
    ''' ProbeTipCleanRoutine instead return True on success.
    ''' </summary>
    Public Function Probe(ByRef doProbe As Boolean) As Boolean
        Dim rslt As Boolean
        Dim IBResponse As String

        If BlnLogErrors Then LogErrors("Probe (" & IIf(doProbe, "Up", "Down").ToString & ") >>>>>", False, "")

        If doProbe Then
            ' The default ZU and ZD commands are used unless broken-bar mode and custom Z are both
            ' on; in that case Z moves to an absolute height instead.
            If Not (BrokenBar And UseCustomZ) Then
                IBWrite("ZU")
            Else
                IBWrite("ZMZ" & CustomZHeight)
                CustomZInProbeContact = True
            End If
        Else
            If Not (BrokenBar And UseCustomZ) Then
                IBWrite("ZD")
            ElseIf UseCustomZ Then
                ' & binds looser than -, so the height is computed first: CustomZHeight 500 with
                ' an offset of -30 sends ZMZ470. Math.Abs keeps the separation downward whatever
                ' the sign of the offset.
                IBWrite("ZMZ" & CustomZHeight - Math.Abs(CustomZTravelOffset))
                CustomZInProbeContact = False
            End If
        End If
        mvarProbing = doProbe

        ' Success needs the reply to be exactly MC; any other text, including an empty read,
        ' returns True.
        IBResponse = IBRead(-1, True)

        rslt = Not (IBResponse = "MC")

        If BlnLogErrors Then LogErrors("Probe (" & IBResponse & ") <<<<<", False, "")

        Probe = rslt
    End Function


    '------------------------------------------------------------------------------
    'PURPOSE: MoveToReferenceDie (Move To Reference Die command)
    '              This Function allows the tester software to command the TSK Prober
    '              to move to the reference die. For a 200mm wafer the reference die
    '              is defined as Col.6, Row 7 going left and up from the upper right
    '              corner of the wafer as viewed from the top. Currently, the
    '              reference die is only supported for wafers up to 200mm diameter.
    'INPUT:  none
    'RETURN: TRUE-error occurred; FALSE-entire parameter read without incident.
    '------------------------------------------------------------------------------
    Public Function MoveToReferenceDie() As Boolean
        Dim rslt As Boolean

        '******************************************************************************
        'INITIALIZE FUNCTION VARIABLES
        '******************************************************************************
        rslt = False
        If BlnLogErrors Then LogErrors("MoveToReferenceDie >>>>>", False, "")
        '******************************************************************************
        'SEND GO TO REFERENCE DIE COMMAND
        '******************************************************************************
        IBWrite("MF")
        ' Any reply other than exactly MC, including an empty one, is reported as an error (True).
        Dim IBResponse As String = IBRead(-1, True)

        rslt = Not (IBResponse = "MC")

        If BlnLogErrors Then LogErrors("MoveToReferenceDie (" & IBResponse & ") <<<<<", False, "")

        MoveToReferenceDie = rslt
    End Function


    '------------------------------------------------------------------------------
    'PURPOSE: MoveOneDie (Move One Die command)
    '            This function allows the tester software to move the prober 1
    '            die in a particular direction.
    'INPUT:  1 integer - direction value of 0 through 3
    '        0 - Right
    '        1 - Up
    '        2 - Left
    '        3 - Down
    '
    'RETURN: TRUE-error occurred; FALSE-entire parameter read without incident.
    '------------------------------------------------------------------------------
    Public Function MoveOneDie(ByRef direct As Short, ByRef stepsize As Short) As Boolean
        Dim rslt As Boolean

        '******************************************************************************
        'INITIALIZE FUNCTION VARIABLES
        '******************************************************************************
        rslt = False
        Dim ErrMessage As String
        ErrMessage = "MoveOneDie is obsolete function"
        ' Every call shows the obsolete-function message before any command is sent.
        gUserMSGBox(ErrMessage, MsgBoxStyle.OkOnly, "EGWafer")

        If BlnLogErrors Then LogErrors("MoveOneDie >>>>>", False, "")
        '******************************************************************************
        'SEND MOVE ONE DIE COMMAND
        '******************************************************************************

        Select Case direct
            ' Directions 0 and 2 change the Y term of the MD command, and 1 and 3 change the X
            ' term. A value outside 0–3 sends no command, but a reply is still read.
            Case 0
                IBWrite("MDX0Y1")
            Case 1
                IBWrite("MDX1Y0")
            Case 2
                IBWrite("MDX0Y-1")
            Case 3
                IBWrite("MDX-1Y0")
        End Select

        Dim IBResponse As String = IBRead(-1, True)

        rslt = Not (IBResponse = "MC")

        If BlnLogErrors Then LogErrors("MoveOneDie (" & IBResponse & ") <<<<<", False, "")

        MoveOneDie = rslt

    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: ReadDieCurrentPosition (Read Die Current Position command)
    '              This function allows the tester software to read the TSK prober
    '              current die position. This command will recover the die number
    '              from the prober which is based on the die X-Y numbering system
    '              from the reference die currently used by the prober. The
    '              reference die is shown in the manual.
    'INPUT & RETURN each integer - row and column position
    '------------------------------------------------------------------------------
    Public Function ReadDieCurrentPosition(ByRef X As Short, ByRef Y As Short) As Boolean
        Dim rslt As Boolean

        '******************************************************************************
        '   INITIALIZE FUNCTION VARIABLES
        '******************************************************************************
        rslt = False
        If BlnLogErrors Then LogErrors("ReadDieCurrentPosition >>>>>", False, "")

        '******************************************************************************
        '   SEND READ DIE CURRENT POSITION COMMAND
        '******************************************************************************

        IBWrite("?P")
        Dim IBResponse As String = IBRead(-1, True)
        Dim MyValues As PointF
        ' Len of an empty reply is 0, which converts to False, so X and Y keep their incoming
        ' values. A reply such as X12Y-3 sets X to 12 and Y to -3.
        If Len(IBResponse) Then
            MyValues = SplitStringDieXY(IBResponse)
            X = MyValues.X
            Y = MyValues.Y
        End If

        ' Success means the reply begins with X, so an empty reply returns True (error).
        rslt = Not (Left(IBResponse, 1) = "X")

        If BlnLogErrors Then LogErrors("ReadDieCurrentPosition (" & IBResponse & ") <<<<<", False, "")

        ReadDieCurrentPosition = rslt
    End Function
    ''' <summary>
    ''' Splits on Y and drops the first character of the left part: X12Y-3 gives 12 and -3.
    ''' Single.Parse throws if either part is not a number.
    ''' </summary>
    Private Function SplitStringDieXY(ByRef strDie As String) As PointF
        Dim Tokens() As String
        Tokens = Split(Trim(strDie), "Y")
        Tokens(0) = Mid(Tokens(0), 2)
        SplitStringDieXY = New PointF(Single.Parse(Tokens(0)), Single.Parse(Tokens(1)))

    End Function

    '--------------------------------------------------------------------------
    'PURPOSE: GoToDie (Go To Die command)
    '            This Function allows the tester software to command the prober to
    '            move the wafer die map so that the die specified will be at the
    '            current Z-height and align with the probes.
    '            this function is designed to work for wafers up to 200mm in
    '            diameter. All larger wafers will be moved using wafer centered
    '             coordinates based on the ?I or ?V or command
    'INPUT:   INTEGER - X Die Number (direction left to right-viewed from top)
    '         INTEGER - Y Die Number (direction back to front-viewed from top)
    'RETURN:  TRUE - if error occurred;
    '         FALSE - if no error occurs
    '--------------------------------------------------------------------------
    Public Function GoToDie(ByRef X As Short, ByRef Y As Short) As Boolean
        Dim IBResponse As String
        Dim rslt As Boolean

        If BlnLogErrors Then LogErrors("GoToDie >>>>>", False, "")
        '******************************************************************************
        ' Send GoToDie command
        '******************************************************************************
        IBWrite("MOX" & X & "Y" & Y)

        IBResponse = IBRead(-1, True)

        rslt = Not (IBResponse = "MC")

        If BlnLogErrors Then LogErrors("GoToDie (" & IBResponse & ") <<<<<", False, "")

        GoToDie = rslt
    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: ReadXYMotorPos (Read XY Motor Position command)
    '            This function allows the tester software to read the absolute
    '            position of the current chuck position. Units are in steps,
    '            resolution about 0.5 um per step.
    'INPUT:  none
    'RETURN: 2 integers - X Y location (return values)
    '------------------------------------------------------------------------------
    Public Function ReadXYMotorPos() As PointF
        Dim Tokens() As String

        ' Returns (0, 0) when the reply is empty.
        ReadXYMotorPos = New PointF(0, 0)

        If BlnLogErrors Then LogErrors("ReadXYMotorPos >>>>>", False, "")

        '******************************************************************************
        '   SEND READ DIE CURRENT POSITION COMMAND
        '******************************************************************************

        IBWrite("?H")
        Dim IBResponse As String = IBRead(-1, True)

        ' The reply is split at Y. The X part skips its first two characters, and the Y part is
        ' converted as it stands: if 1200 follows those two characters and 3400 follows the Y, the
        ' result is (1200, 3400).
        If Len(IBResponse) Then
            Tokens = Split(IBResponse, "Y")
            ReadXYMotorPos.Y = Tokens(1)
            ReadXYMotorPos.X = CSng(Mid(Tokens(0), 3))
        End If

        If BlnLogErrors Then LogErrors("ReadXYMotorPos (" & ReadXYMotorPos.X.ToString & ", " & ReadXYMotorPos.Y.ToString & ") <<<<<", False, "")

    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: ReadTheta (Read Probe Card Theta Angle)
    '         This function allows the tester software to read the current theta
    'Angle of the probecard without prior computation needed to obtain the value.
    '
    'INPUT: none
    'RETURN: 1 single - the current theta angle of the probecard in degrees.
    '------------------------------------------------------------------------------
    Public Function ReadTheta() As Single

        If BlnLogErrors Then LogErrors("ReadTheta >>>>>", False, "")
        '******************************************************************************
        '   SEND READ THETA ANGLE COMMAND
        '******************************************************************************

        IBWrite("$?PCAN")

        Dim strResponse As String = IBRead(-1, True)

        If Len(strResponse) Then
            ' Drops the reply's first character and parses the rest as degrees. An empty reply
            ' keeps the cached angle, so the returned value can come from an earlier read.
            curProbeCardAngle = Single.Parse(Right(strResponse, Len(strResponse) - 1))
        End If

        ReadTheta = curProbeCardAngle

        If BlnLogErrors Then LogErrors("ReadTheta (" & curProbeCardAngle.ToString & ") <<<<<", False, "")

    End Function


    '------------------------------------------------------------------------------
    'PURPOSE: ReadTheta2 (Read Probe Card Theta Angle)
    '         This function allows the tester software to read the current theta
    'Angle of the probecard without prior computation needed to obtain the value.
    '
    'INPUT: none
    'RETURN: 1 single - the current theta angle of the probecard in degrees.
    '------------------------------------------------------------------------------
    Public Function ReadTheta2() As Single

        If BlnLogErrors Then LogErrors("ReadTheta2 >>>>>", False, "")
        '******************************************************************************
        '   SEND READ THETA ANGLE COMMAND
        '******************************************************************************

        IBWrite("$?DGCP")

        Dim strResponse As String = IBRead(-1, True)

        If Len(strResponse) Then
            Dim ary() As String
            ary = Split(strResponse, "T")
            ' Only a reply with exactly two T separators is used. Its third part is taken as
            ' radians and converted to degrees, so 0.0174533 becomes about 1.0.
            If (ary.Length = 3) Then
                curProbeCardAngle = CDbl(ary(2)) / Math.PI * 180
            End If
        End If

        ReadTheta2 = curProbeCardAngle

        If BlnLogErrors Then LogErrors("ReadTheta2 (" & curProbeCardAngle.ToString & ") <<<<<", False, "")

    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: ReadZPos (Read Z Position command)
    '              This function allows the tester software to read the absolute
    '              Z-Up position of the chuck. Units are in microns.
    'INPUT:  none
    'RETURN: 1 int  -   Z-Up position
    '        handled cast because SBC was not sending number leading zeros.
    '        error handling isn't needed because the aggregate value is unreliable
    '        if all three decimal place values are required.
    '------------------------------------------------------------------------------
    Public Function ReadZPos() As Single
        Dim strResponse As String
        Dim ZPos As Single

        '******************************************************************************
        '   INITIALIZE FUNCTION VARIABLES
        '******************************************************************************
        ZPos = 0
        If BlnLogErrors Then LogErrors("ReadZPos >>>>>", False, "")

        '******************************************************************************
        '   SEND READ LAST DOWN COMMAND
        '******************************************************************************

        IBWrite("*?Z")

        strResponse = IBRead(-1, True)
        ' Drops the first character and parses the rest. If the reply is empty or not numeric, the
        ' function's value is never assigned and it returns 0.
        If Len(strResponse) Then
            If Single.TryParse(Right(strResponse, Len(strResponse) - 1), ZPos) Then ReadZPos = ZPos
        End If

        If BlnLogErrors Then LogErrors("ReadZPos (" & strResponse & ") <<<<<", False, "")

    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: GoToAbsolutePosition (Global Go To Command)
    'This function allows different types of motion on the prober allowing the target
    ' To be an Xdie yDie, Xwafer, Ywafer etc. The TargetType describes what the x and y
    'Values represent. Below are the different location descriptions:
    '                 'Chuck = 1
    '                 'WaferCenter = 2
    '                 'Waferposition = 3
    '                 'Die = 4
    'INPUTS:  2 integer - x y location and target type
    'RETURN:  TRUE - P:S XXXXX YYYYY; FALSE - P:S SYYY
    '------------------------------------------------------------------------------
    Public Function GoToAbsolutePosition(X As Single, Y As Single, Optional ByRef compOver As clsTester.tCompAngle = clsTester.tCompAngle.Undefined) As Boolean

        Dim IBResponse As String

        If BlnLogErrors Then LogErrors("GoToAbsolutePosition (" & X.ToString & ", " & Y.ToString & ") >>>>>", False, "")
        Dim compMethod As clsTester.tCompAngle
        ' An explicit compOver takes precedence. Undefined falls back to the tester's CompForAngle
        ' setting, which is the path GoToWaferPos and GoToBBSlider take.
        If compOver = clsTester.tCompAngle.Undefined Then
            compMethod = objTester.CompForAngle
        Else
            compMethod = compOver
        End If

        Select Case compMethod
            Case clsTester.tCompAngle.AngleComp
                ' X and Y are ByVal, so the rotation about the wafer center changes only the local
                ' copies sent to the prober; the caller's values stay as given.
                Me.CompensatePositionAbs(X, Y, False)
                If BlnLogErrors Then LogErrors("Compensated: (" & X.ToString & ", " & Y.ToString & ")", False, "")
            Case clsTester.tCompAngle.NoComp
        End Select

        ' CInt rounds to the nearest integer, sending halves to the even neighbour, so 12.5 sends
        ' 12 and 13.5 sends 14. D formatting writes plain digits, with a leading minus for
        ' negatives.
        IBWrite("*MAX" & CInt(X).ToString("D") & "Y" & CInt(Y).ToString("D"))

        IBResponse = IBRead(-1, True)

        GoToAbsolutePosition = IBResponse <> "MC"

        If BlnLogErrors Then LogErrors("GoToAbsolutePosition (" & IBResponse & ") <<<<<", False, "")

    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: GoToAbsoluteZHeight (Go To Absolute Z Command).
    'This function allows the tester software to command the prober to simply go to
    '         an absolute Z-up location.
    'INPUT:   integer - Z-up location in hundredths of a micron
    'RETURN:  TRUE - error occurred; FALSE - no error occurred.
    '------------------------------------------------------------------------------
    Public Function GoToAbsoluteZHeight(Z As Single) As Boolean
        Dim strResponse As String
        Dim ZPosition As Integer
        ' Z is multiplied by 10 and rounded into an Integer before it is sent, so Z = 12.34 sends
        ' ZM123.
        ZPosition = Z * 10

        If BlnLogErrors Then LogErrors("GoToAbsoluteZHeight (" & Z.ToString & ") >>>>>", False, "")

        '******************************************************************************
        '   SEND GO TO Z COMMAND
        '******************************************************************************

        IBWrite("ZM" & ZPosition.ToString)

        strResponse = IBRead(-1, True)

        GoToAbsoluteZHeight = Not (strResponse = "MC")

        If BlnLogErrors Then LogErrors("GoToAbsoluteZHeight (" & strResponse & ") <<<<<", False, "")


    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: GoToWaferPos (Go To Wafer Position Command).
    '            This function allows the user to position the map by specifying the
    '               wafer center to wafer center distance and the X and Y location. the
    '               new location is then calculated based on the current wafer center
    '               and a comparison to the new location. This command is available
    '               for all sizes of wafers. All wafer sizes larger than 200mm may use
    '               this function. Using this command (along with the current wafer
    '               center position) results in all of the dies being moved if any die
    '               is to be moved. The units for this parameter are in microns. The
    '               x and y values are transformed from the wafer center coordinate
    '               system to the die center coordinate system whenever the probe
    '               system and data are communicated to or from the prober system.
    'INPUT: 2 integers - x y location in hundredths of a micron of the new position
    'RETURN:  TRUE - error occurred; FALSE - no error occurred
    '-----------------------------------------------------------------------------
    Public Function GoToWaferPos(Xwaf As Single, Ywaf As Single) As Boolean
        Dim Xabs As Single  'read x position from prober, as absolute postion
        Dim Yabs As Single  'read y postion from prober, as absolute

        ' Adding the stored wafer center turns wafer-relative targets into absolute chuck
        ' positions, so setFeducial must already have run for the current wafer. Example: center
        ' (1000, -500) and target (200, 300) go to (1200, -200), before any angle compensation.
        Xabs = Xwaf + CurWCX 'computes absolute x positions for prober
        Yabs = Ywaf + curWCY 'computes absolute y positions for prober

        GoToWaferPos = GoToAbsolutePosition(Xabs, Yabs)

    End Function

    ''' <summary>
    ''' Returns 1 after moving to the previous block. It returns 0 at block 0 or when that block is
    ''' disabled. The die within the block is kept.
    ''' </summary>
    Public Function MoveToPrevBlock() As Short
        Dim NextBlock As Short = CurrentBlock - 1
        If NextBlock >= 0 Then
            If objWaferDesc.Blocks(NextBlock).Enabled Then
                Me.MoveToBlock(NextBlock)
                MoveToPrevBlock = 1 'All ok
            Else
                MoveToPrevBlock = 0 'Block not enabled
            End If
        Else
            MoveToPrevBlock = 0 'We are already at block 0, can't move back futher
        End If
    End Function

    ''' <summary>
    ''' Returns 1 after moving. A disabled next block leaves the function value unassigned, so that
    ''' case also returns 0 without moving, as does being at the last block.
    ''' </summary>
    Public Function MoveToNextBlock() As Short
        Dim NextBlock As Short = CurrentBlock + 1
        If NextBlock < objWaferDesc.Blocks.Length Then
            If objWaferDesc.Blocks(NextBlock).Enabled Then
                Me.MoveToBlock(NextBlock)
                MoveToNextBlock = 1 'All ok
            End If
        Else
            MoveToNextBlock = 0 'We are already at the last block, can't move further
        End If
    End Function

    ''' <summary>
    ''' Moves to the current die's position in the target block, rounding the coordinates with CInt,
    ''' and then records the block. CurrentBlock is updated whatever the prober replied, because the
    ''' result of GoToWaferPos is not used.
    ''' </summary>
    Public Sub MoveToBlock(ByRef Block As Short)
        Dim tmpXY As New PointF
        ' Block is passed ByRef into GetXYPositionInBlock, so a negative value is replaced there
        ' by the current block and the move stays in that block.
        Call Me.GetXYPositionInBlock(tmpXY, CurDieVector, Block)
        GoToWaferPos(CInt(tmpXY.X), CInt(tmpXY.Y))

        CurrentBlock = Block
    End Sub

    Public Sub MoveToSliderXYinBlock(ByRef DieRC As Point)
        Dim XY As New PointF
        Dim rowCount As Short
        Dim colCount As Short

        Dim myWInst As clsWaferDesc
        Dim stpWatch As New CStopWatchMM


        myWInst = objWaferDesc
        rowCount = myWInst.Blocks(CurrentBlock).About.Rows
        colCount = myWInst.Blocks(CurrentBlock).About.Columns
        ' Clamps the die to the block: X is limited by the row count and Y by the column count.
        ' DieRC is ByRef, so the caller sees the clamped point; for example, X = 7 in a 4-row
        ' block becomes 3.
        If DieRC.X < 0 Then DieRC.X = 0
        If DieRC.Y < 0 Then DieRC.Y = 0
        If DieRC.X > (rowCount - 1) Then DieRC.X = (rowCount - 1)
        If DieRC.Y > (colCount - 1) Then DieRC.Y = (colCount - 1)

        Call Me.GetXYPositionInBlock(XY, DieRC, CurrentBlock)

        'Move to X Y at probedown

        If objTester.PreProbe Then
            Dim prevProbing As Boolean = Me.mvarProbing
            objProber.Probe(False)
            GoToWaferPos(XY.X + objTester.preprobeXOffset, XY.Y + objTester.preprobeYOffset)
            'Hide tilt issue with pre-probe when trans table in right angle
            If Not (ProdTerminateBlockEnd) Then stpWatch.Wait(objTester.PreZupDelay)

            'do the number of pre-probes specified
            For i As Integer = 1 To objTester.PreProbeNumberofTimes
                objProber.Probe(True)
                objProber.Probe(False)
            Next
            'The last one, this one has a delay
            objProber.Probe(prevProbing)
            If Not ProdTerminateBlockEnd Then
                stpWatch.Wait(objTester.preprobedelay)
            End If
        End If

        ' With both pre-probe offsets at zero, the pre-probe already took place at the target, so
        ' the final move is skipped. Otherwise, or when pre-probe is off, the chuck moves to the
        ' die itself.
        If (objTester.preprobeXOffset <> 0 OrElse objTester.preprobeYOffset <> 0) OrElse Not objTester.PreProbe Then
            GoToWaferPos(XY.X, XY.Y)
        End If

        ' CurDieVector is updated whether or not the prober accepted the moves.
        CurDieVector = DieRC
    End Sub

    ''' <summary>
    ''' Uses the same clamping and pre-probe sequence as MoveToSliderXYinBlock, but takes its target
    ''' from the dual-channel position when both channels are probed. MoveOveride skips every prober
    ''' command, so only CurDieVector changes.
    ''' </summary>
    Public Sub MoveToSliderXYinBlockDualChan(ByRef DieRC As Point, Optional ByRef MoveOveride As Boolean = False)
        Dim XY As New PointF
        Dim rowCount As Short, colCount As Short
        Dim myWInst As clsWaferDesc

        Dim stpWatch As New CStopWatchMM

        myWInst = objWaferDesc
        rowCount = myWInst.Blocks(CurrentBlock).About.Rows
        colCount = myWInst.Blocks(CurrentBlock).About.Columns

        If DieRC.X < 0 Then DieRC.X = 0
        If DieRC.Y < 0 Then DieRC.Y = 0
        If DieRC.X > (rowCount - 1) Then DieRC.X = (rowCount - 1)
        If DieRC.Y > (colCount - 1) Then DieRC.Y = (colCount - 1)


        If Not objTester.PrbBothChannels Then
            Call Me.GetXYPositionInBlock(XY, DieRC, CurrentBlock)

        Else
            Call Me.GetDualChanXYPositionInBlock(XY, DieRC, CurrentBlock)
        End If

        If Not MoveOveride Then

            If objTester.PreProbe Then
                Dim prevProbing As Boolean = Me.mvarProbing
                objProber.Probe(False)
                GoToWaferPos(XY.X + objTester.preprobeXOffset, XY.Y + objTester.preprobeYOffset)
                'Hide tilt issue with pre-probe when trans table in right angle
                If Not (ProdTerminateBlockEnd) Then stpWatch.Wait(objTester.PreZupDelay)

                'do the number of pre-probes specified
                For i As Integer = 1 To objTester.PreProbeNumberofTimes
                    objProber.Probe(True)
                    objProber.Probe(False)
                Next
                'The last one, this one has a delay
                objProber.Probe(prevProbing)
                If Not ProdTerminateBlockEnd Then
                    stpWatch.Wait(objTester.preprobedelay)
                End If
            End If

            If (objTester.preprobeXOffset <> 0 OrElse objTester.preprobeYOffset <> 0) OrElse Not objTester.PreProbe Then
                GoToWaferPos(XY.X, XY.Y)
            End If
        End If

        CurDieVector = DieRC
    End Sub

    ''' <summary>
    ''' Fills XY from the block's DieXYPosition. A missing die or a negative block falls back to the
    ''' current one, and because Block is ByRef the caller's variable receives the substituted block
    ''' number.
    ''' </summary>
    Public Sub GetXYPositionInBlock(ByRef XY As PointF, Optional ByVal DieXY As Point? = Nothing, Optional ByRef Block As Short = -1)
        If Block < 0 Then
            Block = CurrentBlock
        End If

        If Not DieXY.HasValue Then
            DieXY = CurDieVector
        End If

        objWaferDesc.Blocks(Block).DieXYPosition(DieXY.Value, XY)
    End Sub

    Public Sub GetDualChanXYPositionInBlock(ByRef XY As PointF, Optional ByVal DieXY As Point? = Nothing, Optional ByRef Block As Short = -1)
        Dim tmpPoint As Point
        If Block < 0 Then
            Block = CurrentBlock
        End If

        If Not DieXY.HasValue Then
            tmpPoint = CurDieVector
        Else
            tmpPoint = DieXY.Value
        End If

        ' In Right_then_Up order the Y index is stepped back by one when it is one more than a
        ' multiple of StepNSliders; in the other order the X index is. With StepNSliders 2, Y = 5
        ' becomes 4 and Y = 4 stays; with 3, Y = 4 becomes 3 but Y = 5 stays.
        If objWaferDesc.ProductionOrder = enumDieProductionOrder.Right_then_Up Then
            If tmpPoint.Y Mod objTester.StepNSliders = 1 Then
                tmpPoint.Y = tmpPoint.Y - 1
            End If
        Else
            If tmpPoint.X Mod objTester.StepNSliders = 1 Then
                tmpPoint.X = tmpPoint.X - 1
            End If
        End If


        objWaferDesc.Blocks(Block).DieXYPosition(tmpPoint, XY)
    End Sub

    '------------------------------------------------------------------------------
    'PURPOSE: The connect subroutine opens the port for testing

    'INPUTS:  none
    'RETURN:  none
    '------------------------------------------------------------------------------
    Public Sub Connect(Optional ByVal addr As Short = -1)
        ' A non-negative address opens board 0 and the device at that primary address, with no
        ' secondary address and the tester's GPIB timeout, then hooks the SRQ handler. A negative
        ' address only sets Simulate and creates no GPIB objects.
        If addr >= 0 Then
            Dim valueGPIBTOut As TimeoutValue
            Dim valueGPIBAddr As Byte
            valueGPIBTOut = objTester.GPIBTimeout
            valueGPIBAddr = addr

            '//Connect to the controller

            If BlnLogErrors Then LogErrors("Connect: BoardIndex(" & BoardIndex.ToString & "), Address(" & addr.ToString & "), Timeout(" & valueGPIBTOut.ToString & ")", False, "")

            GPIBIF = New Board(BoardIndex)
            GpibDevice = New Device(BoardIndex, valueGPIBAddr, 0, valueGPIBTOut)
            PrimaryAddress = addr

            ConnectSRQHandler()
        Else
            Simulate = True
        End If

    End Sub

    '------------------------------------------------------------------------------
    'PURPOSE: unload wafer from vaccum chuck
    'INPUTS:  none
    'RETURN: TRUE (unload wafer fail) and FALSE (unload wafer ok)
    '------------------------------------------------------------------------------
    Public Function WaferUnload() As Boolean
        ' Unlike UnloadWafer, this sends UL without draining SRQs or serial polling, and waits in
        ' a single IBRead given 60000 instead of -1. It returns True on failure.
        Dim IBResponse As String
        Dim rslt As Boolean

        Cursor.Current = Cursors.WaitCursor
        If BlnLogErrors Then LogErrors("WaferUnload >>>>>", False, "")
        'Remove the wafer
        IBWrite("UL")
        'wait for response
        IBResponse = IBRead(60000, True)

        Cursor.Current = Cursors.Default

        rslt = Not (IBResponse = "MC")
        ' A failure also refreshes lastReadWaferStatus, so callers can see which stage the wafer
        ' reached.
        If rslt Then RequestWaferStatus()

        If BlnLogErrors Then LogErrors("WaferUnload (" & IBResponse & ") <<<<<", False, "")

        WaferUnload = rslt

    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: profile wafer on prober
    'INPUTS:  none
    'RETURN: TRUE (profile wafer fail) and FALSE (profile wafer ok)
    '------------------------------------------------------------------------------
    Public Function ProfileWafer() As Boolean
        ' Uses the same single-read handshake as WaferUnload, with PC; the Space(80) preset is
        ' overwritten by the read. ProbeTipCleanRoutine relies on its True-on-failure result.
        Dim rslt As Boolean
        Dim IBResponse As String

        If BlnLogErrors Then LogErrors("ProfileWafer >>>>>", False, "")

        IBResponse = Space(80)

        Cursor.Current = Cursors.WaitCursor

        IBWrite("PC")

        IBResponse = IBRead(60000, True)

        Cursor.Current = Cursors.Default

        rslt = Not (IBResponse = "MC")
        If rslt Then RequestWaferStatus()

        If BlnLogErrors Then LogErrors("ProfileWafer (" & IBResponse & ") <<<<<", False, "")

        ProfileWafer = rslt

    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: Align wafer on prober
    'INPUTS:  none
    'RETURN: TRUE (align wafer fail) and FALSE (align wafer ok)
    '------------------------------------------------------------------------------
    Public Function AlignWafer() As Boolean
        ' Same pattern with AA, also returning True on failure and refreshing the wafer status in
        ' that case.
        Dim rslt As Boolean
        Dim IBResponse As String

        If BlnLogErrors Then LogErrors("AlignWafer >>>>>", False, "")

        IBResponse = Space(80)

        Cursor.Current = Cursors.WaitCursor

        IBWrite("AA")

        IBResponse = IBRead(60000, True)

        Cursor.Current = Cursors.Default

        rslt = Not (IBResponse = "MC")
        If rslt Then RequestWaferStatus()

        If BlnLogErrors Then LogErrors("AlignWafer (" & IBResponse & ") <<<<<", False, "")

        AlignWafer = rslt

    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: Request Wafer Status of prober
    'INPUTS:  none
    'RETURN: An Integer showing the state the wafer in the prober as a bit pattern.
    '        Each bit is the following.
    '        00000   0   not aligned
    '        00001   1   probe to pad set
    '        00010   2   autoalign trained
    '        00100   4   wafer on chuck
    '        01000   8   wafer profiled
    '        10000   16  wafer edge profiled
    '        100000  32  wafer auto algined
    '------------------------------------------------------------------------------
    Public Function RequestWaferStatus() As Integer
        Dim rslt As Integer
        Dim Tokens() As String

        If BlnLogErrors Then LogErrors("RequestWaferStatus >>>>>", False, "")

        IBWrite("?R")

        Dim IBResponse As String = IBRead(-1, True)

        ' The reply is split on F, and the flags are read from every other character of the part
        ' after the first F, at positions 1, 3, 5, 7, 9 and 11. A True comparison converts to -1,
        ' so Math.Abs makes it 1 before it is scaled by the bit. If those characters read 1, 0, 1,
        ' 1, 0, 1, the result is 1+4+8+32 = 45.
        Tokens = Split(IBResponse, "F")
        rslt = rslt Or (WaferStatusBits.ProbeToPadSet * Math.Abs(CInt(Mid(Tokens(1), 1, 1) = "1")))
        rslt = rslt Or (WaferStatusBits.AutoAlignedTrained * Math.Abs(CInt(Mid(Tokens(1), 3, 1) = "1")))
        rslt = rslt Or (WaferStatusBits.WaferOnChuck * Math.Abs(CInt(Mid(Tokens(1), 5, 1) = "1")))
        rslt = rslt Or (WaferStatusBits.WaferProfiled * Math.Abs(CInt(Mid(Tokens(1), 7, 1) = "1")))
        rslt = rslt Or (WaferStatusBits.WaferEdgeProfiled * Math.Abs(CInt(Mid(Tokens(1), 9, 1) = "1")))
        rslt = rslt Or (WaferStatusBits.WaferAutoAligned * Math.Abs(CInt(Mid(Tokens(1), 11, 1) = "1")))

        RequestWaferStatus = rslt
        lastReadWaferStatus = rslt

        If BlnLogErrors Then LogErrors("RequestWaferStatus (" & IBResponse & ") <<<<<", False, "")
    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: Request Wafer Center Position of prober
    'INPUTS:  unint Xrefdie = integer: incremental distance of refdie in x from wafer center
    '         unint Yrefdie = integer: incremental distance of refdie in y from wafer center
    '         unint Xwafercenter = integer: wafer center position in x
    '         unint Ywafercenter = integer: wafer center position in y
    'RETURN: return value in 4 integring variables
    '------------------------------------------------------------------------------
    Public Function RequestWaferCentPos(ByRef Xrefdie As Integer, ByRef Yrefdie As Integer, ByRef Xwafercenter As Integer, ByRef Ywafercenter As Integer) As Integer
        Dim Tokens() As String
        Dim returned As Integer

        If BlnLogErrors Then LogErrors("RequestWaferCentPos >>>>>", False, "")

        IBWrite("?I")

        ' Splits the reply at each X. For a reply shaped X100Y200X300Y400D..., the first pair
        ' gives the reference die (100, 200), and the second, cut at D, gives the wafer center
        ' (300, 400).
        Tokens = Split(IBRead(-1, True), "X")

        returned = 0

        ' A reply with no X returns 0 and leaves all four ByRef arguments unchanged; 1 means all
        ' four were set.
        If UBound(Tokens) > 0 Then
            Dim RefTokens() As String
            RefTokens = Split(Tokens(1), "Y")
            Xrefdie = RefTokens(0)
            Yrefdie = RefTokens(1)
            RefTokens = Split(Tokens(2), "Y")
            Xwafercenter = RefTokens(0)
            Tokens = Split(RefTokens(1), "D")
            Ywafercenter = Tokens(0)
            returned = 1
        End If
        If BlnLogErrors Then LogErrors("RequestWaferCentPos (" & Xwafercenter.ToString & ", " & Ywafercenter.ToString & ") <<<<<", False, "")

        RequestWaferCentPos = returned

    End Function

    ''' <summary>
    ''' Refreshes the stored wafer center. The first two outputs of RequestWaferCentPos are each
    ''' multiplied by 2.54 and reduced by the wafer description's reference-die offset, so 1000 with
    ''' an offset of 40 gives 2500. It runs after each successful load, after the reload in tip
    ''' cleaning, and from getXYofBlockPos.
    ''' </summary>
    Public Sub setFeducial()
        Dim tmp1, tmp2 As Integer
        Dim XRef As Integer = 0
        Dim YRef As Integer = 0

        'will give raw machine counts of reference die and center of wafer
        'both of these units must be translated in advanced machine coordinates
        RequestWaferCentPos(tmp1, tmp2, XRef, YRef)
        'now translate the machine counts into advanced machine coordinates
        CurWCX = (tmp1 * 2.54) - objWaferDesc.RefDieXOffs 'Wafer Center
        curWCY = (tmp2 * 2.54) - objWaferDesc.RefDieYOffs
    End Sub
    ''' <summary>
    ''' Fills the head-select table with one row per head: column 1 holds the enable flag, column 2
    ''' the head serial number, and columns 4 and 5 channel-derived values. A head is enabled when
    ''' its die passed and its TestOutcome is 0 or less. Returns True if any head is enabled; rown
    ''' and dien are ByRef and may be changed on return.
    ''' </summary>
    Public Function EnableHeads(Optional ByRef blockn As Short = -1, Optional ByRef rown As Integer = -1, Optional ByRef dien As Integer = -1) As Boolean
        Dim rslt As Boolean, i As Short, chanCount As Short
        Dim serialNums() As String
        Dim heads As clsXarrayShell
        Dim DualChan As Boolean
        Dim Chan As Short
        Dim upperLimit As Integer
        With objTester
            DualChan = .PrbBothChannels
            Chan = .ChToProbe
        End With
        ' Broken-bar mode maps head i to die (rown, i) for every head, sets column 4 to 0 and
        ' column 5 to the tester's channel, and gives every head a serialNums entry. After the
        ' loop i is one past the upper bound, so chanCount is the head count.
        If BrokenBar Then

            If blockn < 0 Then blockn = Me.CurrentBlock

            heads = QST.OptionsParameters.hdSelect
            ReDim serialNums(heads.Upperbound(1))
            If rown < 0 Then rown = CurDieVector.X
            For i = 0 To heads.Upperbound(1)
                heads.Value(i, 1) = objWaferDesc.Blocks(blockn).DiePass(New Point(rown, i)) And objWaferDesc.Blocks(blockn).TestOutcome(New Point(rown, i)) <= 0
                If heads.Value(i, 1) Then rslt = True
                heads.Value(i, 2) = objWaferDesc.GetHeadSN(New Point(rown, i), blockn)


                heads.Value(i, 4) = 0
                heads.Value(i, 5) = Chan
                serialNums(i) = waferPartID

            Next i
            chanCount = i


            heads = Nothing
        Else
            If blockn < 0 Then blockn = Me.CurrentBlock

            heads = QST.OptionsParameters.hdSelect
            ReDim serialNums(heads.Upperbound(1))
            chanCount = 0

            i = 0
            ' In Right_then_Up order the row is fixed and heads walk across columns; heads past
            ' the last column are disabled and get an empty serial number. The index of the first
            ' enabled head is written back to dien.
            If objWaferDesc.ProductionOrder = enumDieProductionOrder.Right_then_Up Then
                If rown < 0 Then rown = CurDieVector.X

                upperLimit = objWaferDesc.Blocks(blockn).About.Columns - 1
                For i = 0 To heads.Upperbound(1)
                    'If based on trans table side under step
                    If i > upperLimit Then
                        heads.Value(i, 1) = False
                        heads.Value(i, 2) = ""
                    Else
                        heads.Value(i, 1) = objWaferDesc.Blocks(blockn).DiePass(New Point(rown, i)) And objWaferDesc.Blocks(blockn).TestOutcome(New Point(rown, i)) <= 0

                        If heads.Value(i, 1) Then
                            If Not rslt Then
                                dien = i
                            End If
                            rslt = True
                        End If
                        heads.Value(i, 2) = objWaferDesc.GetHeadSN(New Point(rown, i), blockn)
                    End If

                    ' -DualChan is 1 when True and 0 when False, so column 4 is i mod StepNSliders
                    ' when both channels are probed and 0 otherwise. Column 5 then alternates:
                    ' with StepNSliders 2, heads 0–3 get 0, 1, 0, 1 for a positive pitch and 1, 0,
                    ' 1, 0 otherwise. With a single channel it is ChToProbe.
                    heads.Value(i, 4) = Math.Abs(-DualChan * (i Mod objTester.StepNSliders))
                    If DualChan Then
                        If objWaferDesc.Blocks(blockn).About.ColPitch > 0 Then

                            'Step N Sliders is probescreen and incremented
                            heads.Value(i, 5) = i Mod objTester.StepNSliders

                        Else

                            heads.Value(i, 5) = (i + 1) Mod objTester.StepNSliders
                        End If

                    Else
                        heads.Value(i, 5) = Chan
                    End If

                    ' serialNums is packed: only enabled heads take a slot, so chanCount ends as
                    ' the number of enabled heads.
                    If heads.Value(i, 1) Then
                        serialNums(chanCount) = waferPartID
                        chanCount = chanCount + 1
                    End If

                Next i
            Else
                ' In the other order the column is fixed and heads walk down the rows, limited by
                ' the row count. The index of the first enabled head is written back to rown.
                If dien < 0 Then dien = CurDieVector.Y

                upperLimit = objWaferDesc.Blocks(blockn).About.Rows - 1

                For i = 0 To heads.Upperbound(1)

                    If i > upperLimit Then
                        heads.Value(i, 1) = False
                        heads.Value(i, 2) = ""
                    Else
                        heads.Value(i, 1) = objWaferDesc.Blocks(blockn).DiePass(New Point(i, dien)) And objWaferDesc.Blocks(blockn).TestOutcome(New Point(i, dien)) <= 0

                        If heads.Value(i, 1) Then
                            If Not rslt Then
                                rown = i
                            End If
                            rslt = True
                        End If
                        heads.Value(i, 2) = objWaferDesc.GetHeadSN(New Point(i, dien), blockn)
                    End If

                    heads.Value(i, 4) = Math.Abs(-DualChan * (i Mod objTester.StepNSliders))
                    If DualChan Then
                        If objWaferDesc.Blocks(blockn).About.RowPitch > 0 Then

                            'Step N Sliders is probescreen and incremented
                            heads.Value(i, 5) = i Mod objTester.StepNSliders

                        Else

                            heads.Value(i, 5) = (i + 1) Mod objTester.StepNSliders
                        End If

                    Else
                        heads.Value(i, 5) = Chan
                    End If

                    If heads.Value(i, 1) Then
                        serialNums(chanCount) = waferPartID
                        chanCount = chanCount + 1
                    End If

                Next i
            End If

            heads = Nothing
        End If

        ' The designators are resized and filled only when at least one head was enabled; each of
        ' the first chanCount entries receives the wafer ID.
        With QST.DesignatorsParameters.HdSerNumber
            If rslt Then
                QST.DesignatorsParameters.RedimDesignators()
                For i = 0 To chanCount - 1
                    .Value(i, 1) = serialNums(i)
                Next i
            End If

        End With

        EnableHeads = rslt

    End Function

    '------------------------------------------------------------------------------
    'PURPOSE: get xy cordinates where wafer is currently positioned
    'INPUTS:  none
    'RETURN:  integer = X location; integer = Y locations
    '------------------------------------------------------------------------------
    Public Sub getXYofBlockPos(ByRef X As Integer, ByRef Y As Integer)
        Dim XY As PointF
        XY = New PointF(0, 0)

        'calls subroutine enclosed in sub
        Call Me.setFeducial()

        'calls function read x y postions of motors with chuck
        XY = Me.ReadXYMotorPos()
        ' Re-reads the wafer center and the motor position, then subtracts one from the other:
        ' motor (5000, 3000) with center (4000, 2500) gives (1000, 500). The results are rounded
        ' into the Integer arguments.
        X = XY.X - CurWCX 'calculates physical position of chuck relative to the feducial
        Y = XY.Y - curWCY

    End Sub

    '------------------------------------------------------------------------------
    'PURPOSE: Reads wafer ID from prober
    'INPUTS:  none
    'RETURN:  string wafer ID
    '------------------------------------------------------------------------------
    Public Function getWaferPartId() As String

        If BlnLogErrors Then LogErrors("getWaferPartId >>>>>", False, "")
        IBWrite("?C")
        Dim IBResponse As String = IBRead(-1, True)
        ParseNext(IBResponse, "W")
        ' The ?C reply, as left by ParseNext with W, becomes waferPartID, which AutoLogChange and
        ' EnableHeads use for log names and serial numbers.
        waferPartID = IBResponse
        getWaferPartId = IBResponse

        If BlnLogErrors Then LogErrors("getWaferPartId (" & IBResponse & ") <<<<<", False, "")
    End Function

    Public Function GetWaferTemp() As Double
        Dim Tokens() As String

        If BlnLogErrors Then LogErrors("GetWaferTemp >>>>>", False, "")

        IBWrite("?A0")
        GetWaferTemp = 0
        Dim IBResponse As String = IBRead(-1, True)

        ' The text between the first and second T is converted to Double, so a reply ending in
        ' T25.5 gives 25.5. An empty reply, or one with no T, returns 0.
        If Len(IBResponse) Then
            Tokens = Split(IBResponse, "T")
            If UBound(Tokens) >= 1 Then
                GetWaferTemp = Tokens(1)
            End If
        End If

        If BlnLogErrors Then LogErrors("GetWaferTemp (" & IBResponse & "), (" & GetWaferTemp.ToString & ") <<<<<", False, "")

    End Function

    Public Function SetWaferTemp(ByRef TargetTemp As Double, Optional ByVal sbarPNL As StatusBarPanel = Nothing) As Boolean
        Dim rslt As Boolean
        Dim checkWrite As Boolean
        Dim temper As Integer
        Dim IBResponse As String

        If BlnLogErrors Then LogErrors("SetWaferTemp >>>>>", False, "")
        ' The target is rounded to an Integer before sending, so 24.6 sends SM33H25. Returns True
        ' when the reply starts with MC.
        temper = TargetTemp
        IBWrite("SM33H" & temper.ToString)

        IBResponse = IBRead(60000, False)

        If Mid(IBResponse, 1, 2) = "MC" Then
            checkWrite = True
            If Not sbarPNL Is Nothing Then
                sbarPNL.Text = "Chuck Temperature Being Set @ " & temper & " C"
            End If
        Else
            checkWrite = False
        End If

        rslt = checkWrite

        If BlnLogErrors Then LogErrors("SetWaferTemp (" & IBResponse & ") <<<<<", False, "")

        SetWaferTemp = rslt

    End Function

    ''' <summary>
    ''' Cleans the probe tips, optionally parking the wafer first. When ProbeTipCleanUnloadWafer is
    ''' set and a wafer is on the chuck, wafers are returned from the transfer arm, pre-aligner and
    ''' quick loader, and the chuck wafer is unloaded. Tips are cleaned only if every one of those
    ''' steps succeeded. A wafer taken off the chuck is then put back, loaded, profiled and aligned.
    ''' Returns True on success and always resets the touchdown count.
    ''' </summary>
    Public Function ProbeTipCleanRoutine() As Boolean
        Dim DeviceRead As String
        Dim WaferUnloaded As Boolean
        Dim ProcessOK As Boolean
        Dim PreAlignStation As HandlerStates
        Dim ManualTray As HandlerStates
        Dim QuickLoader As HandlerStates
        Dim ChuckTop As HandlerStates
        Dim TransferArm As HandlerStates
        Dim ZHeightBeforeProbeTipClean As Single
        Dim ZHeightAfterProbeTipClean As Single

        If BlnLogErrors Then LogErrors("ProbeTipCleanRoutine >>>>>", False, "")
        ZHeightBeforeProbeTipClean = ReadZPos()
        If BlnLogErrors Then LogErrors("Z height before = " & ZHeightBeforeProbeTipClean.ToString, False, "")

        WaferUnloaded = False
        ProcessOK = True


        If gfrmMain.SBar IsNot Nothing Then
            gfrmMain.SBar.Panels(0).Text = "Running Clean Probe Tips Routine"
        End If

        '(1)	ClearProberError
        ClearProberError()

        '(2)	CheckForWaferOnChuck
        If ProbeTipCleanUnloadWafer Then
            If CBool(RequestWaferStatus() And WaferStatusBits.WaferOnChuck) Then

                GetHandlerStatusAll(PreAlignStation, ManualTray, QuickLoader, ChuckTop, TransferArm)

                If (TransferArm.HasWafer) Then
                    ' The numbers after MWD (13, 9 and 11) match the station IDs listed in
                    ' GetHandlerStatusAll, and the D and S values are the device and slot parsed
                    ' from that station's status. The quick-loader command carries no R5 suffix.
                    IBWrite("MWD13S0D" & TransferArm.Device & "S" & TransferArm.Slot & "R5")
                    DeviceRead = IBRead(60000, False)

                    If BlnLogErrors Then LogErrors("MWD13S0D response: " & DeviceRead, False, "")

                    If Mid(DeviceRead, 1, 2) <> "MC" Then ProcessOK = False

                End If

                If PreAlignStation.HasWafer Then
                    IBWrite("MWD9S0D" & PreAlignStation.Device & "S" & PreAlignStation.Slot & "R5")
                    DeviceRead = IBRead(60000, False)

                    If BlnLogErrors Then LogErrors("MWD9S0D response: " & DeviceRead, False, "")

                    If Mid(DeviceRead, 1, 2) <> "MC" Then ProcessOK = False

                End If

                If QuickLoader.HasWafer Then
                    IBWrite("MWD11S0D" & QuickLoader.Device & "S" & QuickLoader.Slot)
                    DeviceRead = IBRead(60000, False)

                    If BlnLogErrors Then LogErrors("MWD11S0D response: " & DeviceRead, False, "")

                    If Mid(DeviceRead, 1, 2) <> "MC" Then ProcessOK = False
                End If

                ' The chuck-top wafer is unloaded to its parsed device and slot. Only this step
                ' sets WaferUnloaded, which decides whether the wafer is put back after cleaning.
                IBWrite("UWD" & ChuckTop.Device & "S" & ChuckTop.Slot & "R5")
                DeviceRead = IBRead(60000, False)

                If BlnLogErrors Then LogErrors("UWD response: " & DeviceRead, False, "")

                If Mid(DeviceRead, 1, 2) = "MC" Then
                    WaferUnloaded = True
                Else
                    ProcessOK = False
                End If
            End If
        End If


        If ProcessOK Then
            CleanProbeTips()
        End If


        If WaferUnloaded Then

            ' PWD, LO, profile and align run in sequence, each only if the previous reply began
            ' with MC. ProfileWafer and AlignWafer return True on failure, hence the inverted
            ' tests.
            IBWrite("PWD" & ChuckTop.Device & "S" & ChuckTop.Slot)
            DeviceRead = IBRead(60000, False)

            If BlnLogErrors Then LogErrors("PWD response: " & DeviceRead, False, "")

            If Mid(DeviceRead, 1, 2) = "MC" Then
                IBWrite("LO")
                DeviceRead = IBRead(60000, False)

                If BlnLogErrors Then LogErrors("LO response: " & DeviceRead, False, "")

                If Mid(DeviceRead, 1, 2) = "MC" Then

                    If ProfileWafer() Then ProcessOK = False
                    If AlignWafer() Then ProcessOK = False

                    If ProcessOK Then
                        objProber.setFeducial()
                    End If
                End If
            End If

        End If

        ClearProberError()
        ' Passing -1 sets the touchdown count to 0, because SetProbeCardTouchdowns stores its
        ' argument plus one.
        SetProbeCardTouchdowns(-1)
        ProbeTipCleanRoutine = ProcessOK

        ZHeightAfterProbeTipClean = ReadZPos()

        If BlnLogErrors Then
            LogErrors("Z height after = " & ZHeightAfterProbeTipClean.ToString, False, "")
            LogErrors("ProbeTipCleanRoutine <<<<<", False, "")
        End If

    End Function
    Public Function CleanProbeTips() As Boolean
        Dim cleanTOK As Boolean = True
        Dim IBResponse As String
        Dim i As Integer

        Cursor.Current = Cursors.WaitCursor

        If BlnLogErrors Then LogErrors("CleanProbeTips >>>>>", False, "")

        ' A 1 s pause precedes CP, whose reply is only logged.
        Threading.Thread.Sleep(1000)

        IBWrite("CP")
        IBResponse = IBRead(60000, False)

        If BlnLogErrors Then LogErrors("CP response: " & IBResponse, False, "")

        ' CE is sent once, and then up to six replies are read until one is exactly MC. The result
        ' reflects the last reply read.
        IBWrite("CE")
        i = 0
        Do
            IBResponse = IBRead(60000, True)

            If BlnLogErrors Then LogErrors("CE(" & i.ToString & ") response: " & IBResponse, False, "")

            cleanTOK = (IBResponse = "MC")
            If IBResponse = "MC" Then
                Exit Do
            End If
            i = i + 1
        Loop Until i > 5

        ' Pending SRQs are drained afterwards, so the next command does not see leftover status.
        HandleUnproccessedSRQs()

        If BlnLogErrors Then LogErrors("CleanProbeTips <<<<<", False, "")
        Cursor.Current = Cursors.Default

        CleanProbeTips = cleanTOK
    End Function

    Public Function ClearProberError() As Boolean
        Dim IBResponse As String

        If BlnLogErrors Then LogErrors("ClearProberError >>>>>", False, "")

        IBWrite("CE")
        IBResponse = IBRead(60000, True)
        ' Returns True when the reply is MC.
        ClearProberError = (IBResponse = "MC")

        If BlnLogErrors Then LogErrors("ClearProberError (" & IBResponse & ") <<<<<", False, "")

    End Function

    Private Sub GetHandlerStatusAll(ByRef PreAlignStation As HandlerStates, ByRef ManualTray As HandlerStates, ByRef QuickLoader As HandlerStates, ByRef ChuckTop As HandlerStates, ByRef TransferArm As HandlerStates)

        Dim bitIndex As Integer
        Dim charIndex As Integer
        Dim StationResult As String = ""
        'PreAlignStation = 9
        'ManualTray = 10
        'QuickLoader = 11
        'ChuckTop = 12
        'TransferArm = 13

        'PreAlignStation
        RequestHandlerStatus(StationResult, ProberStationID.PreAligner)
        ' A 1 in the second character marks a station holding a wafer. Device is read from
        ' position 4 up to the first S, and Slot from after that S up to the first E: with S at
        ' position 6 and E at 9, Device is characters 4–5 and Slot is 7–8. Both are converted to
        ' Short on assignment.
        If Mid(StationResult, 2, 1) = 1 Then
            charIndex = InStr(1, StationResult, "S", CompareMethod.Binary)
            bitIndex = InStr(1, StationResult, "E", CompareMethod.Binary)
            InStr(1, StationResult, "I", CompareMethod.Binary)

            PreAlignStation.HasWafer = 1
            PreAlignStation.Device = Mid(StationResult, 4, charIndex - 4)
            PreAlignStation.Slot = Mid(StationResult, charIndex + 1, bitIndex - charIndex - 1)

        End If

        'ManualStation
        RequestHandlerStatus(StationResult, ProberStationID.ManualTrayStation)
        If Mid(StationResult, 2, 1) = 1 Then
            charIndex = InStr(1, StationResult, "S", CompareMethod.Binary)
            bitIndex = InStr(1, StationResult, "E", CompareMethod.Binary)
            InStr(1, StationResult, "I", CompareMethod.Binary)

            ManualTray.HasWafer = 1
            ManualTray.Device = Mid(StationResult, 4, charIndex - 4)
            ManualTray.Slot = Mid(StationResult, charIndex + 1, bitIndex - charIndex - 1)

        End If


        'QuickLoader
        RequestHandlerStatus(StationResult, ProberStationID.AutoLoaderStation)
        If Mid(StationResult, 2, 1) = 1 Then
            charIndex = InStr(1, StationResult, "S", CompareMethod.Binary)
            bitIndex = InStr(1, StationResult, "E", CompareMethod.Binary)
            InStr(1, StationResult, "I", CompareMethod.Binary)

            QuickLoader.HasWafer = 1
            QuickLoader.Device = Mid(StationResult, 4, charIndex - 4)
            QuickLoader.Slot = Mid(StationResult, charIndex + 1, bitIndex - charIndex - 1)

        End If

        'ChuckTop
        RequestHandlerStatus(StationResult, ProberStationID.ChuckTopStation)
        If Mid(StationResult, 2, 1) = 1 Then
            charIndex = InStr(1, StationResult, "S", CompareMethod.Binary)
            bitIndex = InStr(1, StationResult, "E", CompareMethod.Binary)
            InStr(1, StationResult, "I", CompareMethod.Binary)

            ChuckTop.HasWafer = 1
            ChuckTop.Device = Mid(StationResult, 4, charIndex - 4)
            ChuckTop.Slot = Mid(StationResult, charIndex + 1, bitIndex - charIndex - 1)

        End If

        'TransferArm
        RequestHandlerStatus(StationResult, ProberStationID.TransferArmStation)
        If Mid(StationResult, 2, 1) = 1 Then
            charIndex = InStr(1, StationResult, "S", CompareMethod.Binary)
            bitIndex = InStr(1, StationResult, "E", CompareMethod.Binary)
            InStr(1, StationResult, "I", CompareMethod.Binary)

            TransferArm.HasWafer = 1
            TransferArm.Device = Mid(StationResult, 4, charIndex - 4)
            TransferArm.Slot = Mid(StationResult, charIndex + 1, bitIndex - charIndex - 1)

        End If

    End Sub


    Public Sub RequestHandlerStatus(ByRef StationResult As String, Optional ByRef ProberStation As Short = 9)
        '        Ok the result of the IBRead must be transposed.
        '        9 Prealignment Station: Valid build your map below.
        '        10 Manual Tray Station
        '        11 Quick Loader Station
        '        12 Chuck Top Station
        '        13 Transfer Arm station

        If BlnLogErrors Then LogErrors("RequestHandlerStatus >>>>>", False, "")

        ' Sends ?M with the station number followed by S0, and hands back the raw reply. The
        ' station defaults to 9, the pre-alignment station in the list above.
        IBWrite("?M" & ProberStation & "S0")

        Dim IBResponse As String = IBRead(-1, True)

        StationResult = IBResponse

        If BlnLogErrors Then LogErrors("RequestHandlerStatus (" & IBResponse & ") <<<<<", False, "")

    End Sub

    Public Function GetProbeCardTouchdowns() As Integer
        ' Reads through the property, so a count near the Integer limit is reset here, with a
        ' message.
        GetProbeCardTouchdowns = ProbeTipCleanTouchdownCount
        If BlnLogErrors Then LogErrors("Get Touchdowns: " & GetProbeCardTouchdowns, False, "")
    End Function

    Public Sub SetProbeCardTouchdowns(ByVal TouchDownCount As Integer)
        ' Stores the argument plus one: Set(4) stores 5, and Set(-1) stores 0.
        ProbeTipCleanTouchdownCount = (TouchDownCount + 1)
        If BlnLogErrors Then LogErrors("Set Touchdowns: " & m_ProbeTipCleanTouchdownCount, False, "")
    End Sub

    Public Function CheckForProbeTipClean(ByVal PerformCleanIfReady As Boolean) As Boolean
        Dim tmpValue As Boolean = False
        Dim tmpGetTouchDowns As Integer

        ' Counts only when touchdown cleaning is on and the interval is nonzero. A count at or
        ' above the interval returns True, for example 500 touchdowns with an interval of 500.
        ' With PerformCleanIfReady the cleaning routine also runs, which resets the count to 0.
        If ProbeTipCleanOnTouchdowns Then
            tmpGetTouchDowns = GetProbeCardTouchdowns()
            If ProbeTipCleanEveryNTouchdowns <> 0 Then
                If (tmpGetTouchDowns >= ProbeTipCleanEveryNTouchdowns) Then
                    tmpValue = True
                End If
                If BlnLogErrors Then LogErrors("CheckForProbeTipClean: " & tmpValue & "  Cnt:" & tmpGetTouchDowns, False, "")
            End If
        End If

        CheckForProbeTipClean = tmpValue
        If tmpValue And PerformCleanIfReady Then
            ProbeTipCleanRoutine()
        End If
    End Function

    Public Function RequestProberZStatus() As String
        Dim prevZHeightString As String
        If BlnLogErrors Then LogErrors("RequestProberZStatus >>>>>", False, "")
        IBWrite("?S")

        Dim IBResponse As String = IBRead(-1, False)

        prevZHeightString = IBResponse
        ' After ParseNext with Z, a first character of 1 means Up, and any other digit means Down.
        ParseNext(prevZHeightString, "Z")

        If CInt(Left(prevZHeightString, 1)) = 1 Then
            RequestProberZStatus = "Up"
        Else
            RequestProberZStatus = "Down"
        End If

        If BlnLogErrors Then LogErrors("RequestProberZStatus (" & RequestProberZStatus & ") <<<<<", False, "")

    End Function

    Public Function RequestLastErrorCode() As Short
        Dim tmpVal As Short
        Dim strIBVal As String = ""
        RequestLastErrorCode = -1
        If BlnLogErrors Then LogErrors("RequestLastErrorCode >>>>>", False, "")

        IBWrite("?E")
        strIBVal = IBRead(-1, False)
        ' The first character is dropped and the rest parsed as a Short. A reply of one character
        ' or less, or a non-numeric one, returns -1.
        If Len(strIBVal) > 1 Then
            If Short.TryParse(Right(strIBVal, Len(strIBVal) - 1), tmpVal) Then
                RequestLastErrorCode = tmpVal
            End If
        End If

        If BlnLogErrors Then LogErrors("RequestLastErrorCode (" & strIBVal & ") <<<<<", False, "")

    End Function

#Region "Broken Bar"

    Public Function SetBBModeXY(ByRef rsltx As Integer, ByRef rsltY As Integer, ByRef ptnum As Short) As Boolean
        ' Reads the current motor position into the ByRef outputs. Point 0 stores it as set point
        ' 1. Any other point number derives the X and Y pitch from the distance to set point 1,
        ' divided by one less than the slider count.
        With Me.ReadXYMotorPos
            rsltx = .X
            rsltY = .Y
        End With

        If ptnum = 0 Then
            ' Read XY position of First Set Point
            Dim XY As PointF = Me.ReadXYMotorPos
            BarSetPt1X = rsltx
            BarSetPt1Y = rsltY
            SetBBModeXY = True
        Else
            ' At least one axis must differ from set point 1, so a bar lying exactly along X or Y
            ' is accepted. Example: set point (1000, 2000), second point (1900, 2450) and 10 sliders
            ' give pitches of 100 and 50.
            If (rsltx - BarSetPt1X) <> 0 Or (rsltY - BarSetPt1Y) <> 0 Then
                BrokenBarXPitch = (rsltx - BarSetPt1X) / (BrokenBarNumSliders - 1)
                BrokenBarYPitch = (rsltY - BarSetPt1Y) / (BrokenBarNumSliders - 1)
                SetBBModeXY = True
            Else
                gUserMSGBox("Can not set the pitch because first point matches the second one", MsgBoxStyle.Critical, "EGWafer")
                SetBBModeXY = False
            End If
        End If
    End Function

    Public Sub GoToBBSlider(ByVal dienum As Short)
        Dim m_xBBBarSetPt1 As Single
        Dim m_yBBBarSetPt1 As Single
        Dim m_Radius As Single
        Dim m_ArcLength As Single
        Dim tiltover As clsTester.tCompAngle
        ' Arc mode: the angle in radians is ((sliders / 2) − dienum) × YPitch / radius, and the
        ' target is set point 1 shifted by radius·(cos − 1) in X and −radius·sin in Y. With 10
        ' sliders, slider 5 gets angle 0 and lands on set point 1. Slider 4, with pitch 100 and
        ' radius 10000, gets 0.01 rad: X drops by about 0.5 and Y by about 100.
        If BrokenBarArc Then
            m_Radius = BrokenBarRadius
            m_ArcLength = CSng(((BrokenBarNumSliders / 2) - dienum) * BrokenBarYPitch) / m_Radius
            m_xBBBarSetPt1 = BarSetPt1X
            m_yBBBarSetPt1 = BarSetPt1Y
            m_xBBBarSetPt1 = m_xBBBarSetPt1 - m_Radius + (m_Radius * (Math.Cos(m_ArcLength)))
            m_yBBBarSetPt1 = m_yBBBarSetPt1 - (m_Radius * (Math.Sin(m_ArcLength)))
            Dim X As Integer = m_xBBBarSetPt1
            Dim Y As Integer = m_yBBBarSetPt1

            tiltover = clsTester.tCompAngle.Undefined
            GoToAbsolutePosition(X, Y, tiltover)
        Else

            ' Straight mode steps linearly from set point 1, so point (1000, 2000) with pitch
            ' (100, 50) sends slider 3 to (1300, 2150). Both branches round into Integers and pass
            ' Undefined, so the tester's angle-compensation setting applies.
            Dim X As Integer = BarSetPt1X + (dienum * BrokenBarXPitch)
            Dim Y As Integer = BarSetPt1Y + (dienum * BrokenBarYPitch)

            tiltover = clsTester.tCompAngle.Undefined
            GoToAbsolutePosition(X, Y, tiltover)

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Rotates X and Y about the origin, using the probe-card angle read fresh from the prober on
    ''' every call. With ct holding the sine and st the cosine, X becomes X·cos + Y·sin and Y
    ''' becomes −X·sin + Y·cos. For theta 90 with IncomingTilted True, (1, 0) becomes (0, −1); with
    ''' False the angle is negated and (1, 0) becomes (0, 1), so the two directions undo each other.
    ''' </summary>
    Public Sub CompensatePosition(ByRef X As Single, ByRef Y As Single, ByVal IncomingTilted As Boolean)
        Dim theta As Single
        Dim rotationAngle As Single
        Dim tmp1 As Single
        Dim tmp2 As Single

        ' rotate XY and y by theta degrees from 0 to 2pi
        theta = ReadTheta()
        If Not IncomingTilted Then theta = -theta

        rotationAngle = theta / 180 * Math.PI
        Dim ct, st As Double

        ct = System.Math.Sin(rotationAngle)
        st = Math.Cos(rotationAngle)

        tmp1 = X * st + Y * ct
        tmp2 = -X * ct + Y * st
        X = tmp1
        Y = tmp2
    End Sub


    ''' <summary>
    ''' Shifts the origin to the stored wafer center, rotates, and shifts back, so the rotation
    ''' pivots on the wafer center rather than on chuck zero. A point at the wafer center comes back
    ''' unchanged.
    ''' </summary>
    Public Sub CompensatePositionAbs(ByRef X As Single, ByRef Y As Single, ByVal IncomingTilted As Boolean)
        X = X - CurWCX
        Y = Y - curWCY

        CompensatePosition(X, Y, IncomingTilted)

        X = X + CurWCX
        Y = Y + curWCY
    End Sub


End Class
