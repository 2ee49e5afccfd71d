Option Strict Off
Imports NationalInstruments.NI4882
Imports Quasi97
Public Class clsTELProber


        Const ErrModId As String = "clsTELProber:" 'Error Module ID 

        ''' <summary>
        ''' Timeouts are in seconds. LoadWaferTimeout is compared, times 1000, against stopwatch
        ''' milliseconds, so 700 allows 700000 ms.
        ''' </summary>
        Private Const LoadWaferTimeout As Single = 700  'Timeout waiting for the Prober load (for error trapping and other conditions)
        Private Const ReadWaferIDTimeout As Single = 25
        Private Const LoadDeviceParamsTimeout As Single = 700
        Private Const AllignProbesTimeout As Single = 25
        Public ToggleReadBias As Boolean
        ''' <summary>
        ''' Set by setFeducial and MoveToReferenceDie and cleared by code 113 or
        ''' SetProberLoadParameters. GoToAbsolutePosition tries a coarse index move only while it is
        ''' True.
        ''' </summary>
        Private mvarRefDieAcquired As Boolean ' True = reference die has been aquired and wafer pitch can be acquired
        ''' <summary>
        ''' Fallback wafer centre used when no reference die could be acquired.
        ''' </summary>
        Private mvarWCenter As PointF  'In FIVE mils
        Private mvarRefDieLoc As PointF  'x,y Location of the Reference Die in FIVE mils
        Private curWaferOrientation As Short
        Private curProbeCardAngle As Single 'Returned from the Device Parameters Command
        Public Enum ProberVersions
            Standard = 0
            GEMS = 1
        End Enum
        ''' <summary>
        ''' Each value is a single bit, so several can be combined in one status integer.
        ''' </summary>
        Enum WaferStatusBits
            ProbeToPadSet = 1
            AutoAlignedTrained = 2
            WaferOnChuck = 4
            WaferProfiled = 8
            WaferEdgeProfiled = 16
            WaferAutoAligned = 32
        End Enum

        Public Structure ProbeCardAlignResult
            Public DeviceName As String
            Public IndexSizeX As String
            Public IndexSizeY As String
            Public FlatOrientationAngle As String
            Public ProbeTipOffsetLimitFromPadEdge As String
            Public ProbeTipOffsetLimitFromPadCenter As String
            Public ProbeTipHeightVariation As String
            Public CardCenterX As String
            Public CardCenterY As String
            Public ProbeTipContactHeight As String
            Public WaferThickness As String
            Public CardAngle As String
            Public MeasuredItems As String
            Public MaxSiteNum As String
            Public MaxPadNum As String
            Public ProbeTipMeasuredYear As String
            Public ProbeTipMeasuredMonth As String
            Public ProbeTipMeasuredDay As String
            Public ProbeTipMeasuredHour As String
            Public ProbeTipMeasuredMinute As String
            Public ProbeTipMeasuredSecond As String
        End Structure

        Public TestAllBlocks As Short
        Public MoveMethod As Short   'Determine which method will be used to move between blocks and broken bar sliders
        Public BrokenBarRadius As Single
        Public BrokenBarArc As Boolean   'Indicate that the points will be a 3 point arc or Linear
        Public lastReadWaferStatus As Integer
        Public LastWaferMap As String
        Public DontGoToDisabledDies As Boolean
        ''' <summary>
        ''' When True, RefDieAcquired and CheckIfProberInProbeState return True without asking the
        ''' prober.
        ''' </summary>
        Public OverideProbeMode As Boolean  'The Check if system is in probe mode will always return TRUE; 
        Dim mvarProbPositionUpOrDown As Boolean

        Public waferPartID As String
        Private WithEvents LocalVideoRef As clsVideo 'Reference to the video module being controlled
        Private AutoLogWafID As String
        Private AutoLogBlckType As String
        Private AutoLogBlock As Short
        Private AutoLogRow As Short
        Private AutoLogColumn As Short
        Private DevParams As DeviceParametersResult
        Private _Probing As Boolean
        Private _CurDieVector As Point
        Private _CurrentBlock As Short
        Private _BrokenBar As Boolean
        Private _BrokenBarNumSliders As Short
        Private _BarSetPt1X As Integer
        Private _BarSetPt1Y As Integer
        Private _BrokenBarXPitch As Single
        Private _BrokenBarYPitch As Single
        Private _WCenter As PointF
        Private _XMoveSlope As Double
        Private _YMoveSlope As Double
        Private _SendDeviceFile As Boolean
        Private _AllowProberToLoad As Boolean
        ''' <summary>
        ''' Holds a ProberVersions value; some checks compare it with 0 and 1, which are Standard
        ''' and GEMS.
        ''' </summary>
        Private mProberSoftwareVersion As Short
        Private mProberStepControl As Short

        Public WriteOnly Property VideoRef() As clsVideo
            Set(ByVal value As clsVideo)
                Try
                    LocalVideoRef = value
                Catch ex As Exception
                    ExceptionHandler("clsProber:VideoRef SET", ex, ErrModId)
                End Try
            End Set
        End Property
        Public Property Probing() As Boolean
            Get
                Return _Probing
            End Get
            Set(ByVal Value As Boolean)
                _Probing = Value
            End Set
        End Property

        Public ReadOnly Property RefDieAcquired() As Boolean
            'If Overide is true, then no need to check if reference die was acquired.
            Get
                If OverideProbeMode Then
                    Return True
                Else
                    Return mvarRefDieAcquired
                End If
            End Get
        End Property

        Public Property CurDieVector() As Point
            Get
                Return _CurDieVector
            End Get
            Set(ByVal Value As Point)
                _CurDieVector = Value
            End Set
        End Property

        Public Property CurrentBlock() As Short
            Get
                Return _CurrentBlock
            End Get
            Set(ByVal Value As Short)
                _CurrentBlock = Value
            End Set
        End Property

        Public Property BrokenBar() As Boolean
            Get
                Return _BrokenBar
            End Get
            Set(ByVal Value As Boolean)
                _BrokenBar = Value
            End Set
        End Property

        Public Property BrokenBarNumSliders() As Short
            Get
                Return _BrokenBarNumSliders
            End Get
            Set(ByVal Value As Short)
                _BrokenBarNumSliders = Value
            End Set
        End Property

        Public Property BarSetPt1X() As Integer
            Get
                Return _BarSetPt1X
            End Get
            Set(ByVal Value As Integer)
                _BarSetPt1X = Value
            End Set
        End Property

        Public Property BarSetPt1Y() As Integer
            Get
                Return _BarSetPt1Y
            End Get
            Set(ByVal Value As Integer)
                _BarSetPt1Y = Value
            End Set
        End Property

        Public Property BrokenBarXPitch() As Single
            Get
                Return _BrokenBarXPitch
            End Get
            Set(ByVal Value As Single)
                _BrokenBarXPitch = Value
            End Set
        End Property

        Public Property BrokenBarYPitch() As Single
            Get
                Return _BrokenBarYPitch
            End Get
            Set(ByVal Value As Single)
                _BrokenBarYPitch = Value
            End Set
        End Property

        Public Property WCenter() As PointF
            Get
                Return _WCenter
            End Get
            Set(ByVal Value As PointF)
                _WCenter = Value
            End Set
        End Property

        Public Property XMoveSlope() As Double
            Get
                Return _XMoveSlope
            End Get
            Set(ByVal Value As Double)
                _XMoveSlope = Value
            End Set
        End Property

        Public Property YMoveSlope() As Double
            Get
                Return _YMoveSlope
            End Get
            Set(ByVal Value As Double)
                _YMoveSlope = Value
            End Set
        End Property

        Public Property SendDeviceFile() As Boolean
            Get
                Return _SendDeviceFile
            End Get
            Set(ByVal Value As Boolean)
                _SendDeviceFile = Value
            End Set
        End Property
        Public Property AllowProberToLoad() As Boolean
            Get
                Return _AllowProberToLoad
            End Get
            Set(ByVal Value As Boolean)
                _AllowProberToLoad = Value
            End Set
        End Property
        Public Property ProberSoftwareVersion() As Short
            Get
                Return mProberSoftwareVersion
            End Get
            Set(ByVal Value As Short)
                mProberSoftwareVersion = Value
            End Set
        End Property
        Public Property ProberStepControl() As Short
            Get
                Return mProberStepControl
            End Get
            Set(ByVal Value As Short)
                mProberStepControl = Value
            End Set
        End Property
        Public ReadOnly Property RefDieLocY() As Single
            Get
                Return mvarRefDieLoc.Y
            End Get
        End Property

        Public ReadOnly Property RefDieLocX() As Single
            Get
                Return mvarRefDieLoc.X
            End Get
        End Property
        Public ReadOnly Property ProbPositionUpOrDown() As Boolean
            Get
                Return mvarProbPositionUpOrDown
            End Get
        End Property
        'Connect to the Prober these are the commands listed in the Prober Manual
        Public EOString As String
        Public ErrorStringList As String

        ''' <summary>
        ''' Drains status bytes and stray reply strings left on the bus, so the next command is
        ''' answered by its own status byte. SendDeviceFile, AllowProberToLoad, mvarRefDieAcquired
        ''' and Probing are re-derived from whatever codes were pending. Nothing is done when
        ''' Simulate is set.
        ''' </summary>
        Sub HandleUnproccessedSRQs() 'Adds a System Call to the Messaging System
            Dim rByte As Integer  'The Return Byte From the serial Poll Command 
            Dim cmd As String = ""  ' Command String
            Dim nAchar As String
            Dim tmp As Double
            If Not (Simulate) Then
                Try
                    ' A device clear followed by a 1 s pause lets the prober settle before
                    ' polling; the same pattern closes each stage below.
                    GpibDevice.Clear() 'Clear the board to begin new IO
                    DelaymS(1000)
                    ' Loading is allowed only if code 82 turns up during this drain, so an earlier
                    ' permission does not carry over into LoadWafer on a GEMS prober.
                    AllowProberToLoad = False
                    'Check for remaining SRQs and clear them
                    tmp = 0

                    cmd = cmd & "SRQsHandled" & vbCrLf
                    Do
                        rByte = GpibDevice.SerialPoll()  'Check for possible unprocessed messages
                        cmd = cmd & rByte & "--" & Hex(rByte) & vbCrLf
                        Select Case rByte
                            Case 48   'Reserved Codes for Prober ready to probe messages
                                SendDeviceFile = False
                            Case 82  'Ready Remote mode ; Prober ready for Probe Card
                                SendDeviceFile = True
                                AllowProberToLoad = True ' Prober is read to LOad eqipment
                            Case 112  'Probe Layout Chosen
                                SendDeviceFile = False
                            Case 113 'Break to Start Die
                                mvarRefDieAcquired = False
                            Case 133  'Ready to Z in reverse
                                Probing = False
                            Case 144  'Reverse Z
                                Probing = False
                                'This is if the prober is in load or a different menu that does not reuire probing
                            Case 145  'Prober in probe mode
                                Probing = True
                            Case 100  'A ready message
                            Case 117  'Chuck being raised

                        End Select
                        tmp = tmp + 1
                    Loop While rByte - 40 > 24 And tmp <= 50000
                    If BlnLogErrors Then
                        cmd = cmd & "HandleUnproccessedSRQs function; Loopcnt = 50000, k = " & tmp
                        LogErrors(cmd)
                    End If
                    GpibDevice.Clear()
                    DelaymS(1000)
                    ' A 10 ms timeout makes each read of an empty buffer fail quickly; the read
                    ' errors are swallowed by the inner Catch.
                    GpibDevice.IOTimeout = TimeoutValue.T10ms


                    'Now serial poll the timeout string message
                    nAchar = ""
                    tmp = 0
                    Do
                        Try
                            nAchar = GpibDevice.ReadString
                            nAchar = Trim(nAchar)
                            If (GpibDevice.LastStatus And GpibStatusFlags.Error) <> 0 Then
                                rByte = GpibDevice.SerialPoll()
                                rByte = CShort(Trim(rByte))
                            End If
                        Catch
                        End Try
                        tmp = tmp + 1
                    Loop While (nAchar <> "" And tmp <= 20)

                    GpibDevice.Clear()
                    DelaymS(1000)
                    ' Restores the 3 s timeout that the other commands in this class expect.
                    GpibDevice.IOTimeout = TimeoutValue.T3s
                Catch ex As Exception
                    ExceptionHandler("HandleUnproccessedSRQs", ex, ErrModId)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Opens board 0 and the prober at GPIB primary address addr. A negative addr, a prober
        ''' that does not answer FindListener, or any exception switches Simulate on instead.
        ''' </summary>
        Sub Connect(Optional ByVal addr As Short = -1)
            Dim tmp As Short 'A temporary Returned Variable
            Dim ProberFind As Integer = 1 'Assume that the prober is found
            Dim cmd As String = ""

            Try
                If addr >= 0 Then

                    If BlnLogErrors Then cmd = cmd + "Connecting to Prober:" & vbCrLf

                    'always do interface clear (optional)
                    If BlnLogErrors Then cmd = cmd + "ProberFind:" & vbCrLf

                    BoardIndex = 0
                    GPIBIF = New Board(CInt(BoardIndex))

                    ' The interface clear resets the bus before the device object is created.
                    GPIBIF.SendInterfaceClear()
                    cmd = cmd + "IFC: "

                    GpibDevice = New Device(CInt(BoardIndex), CByte(addr), CByte(0), TimeoutValue.T3s)

                    ' Reads end on character 10, the line feed that ends EOString (vbCrLf), so
                    ' each read returns one reply line.
                    GpibDevice.EndOfStringCharacter = 10
                    GpibDevice.EndOfStringComparison = EndOfStringComparison.Compare8Bit
                    GpibDevice.TerminateReadOnEndOfString = True

                    cmd = cmd & "FindingProber:@" & addr & " " & vbCrLf

                    PrimaryAddress = CByte(addr)

                    cmd = cmd & "ProberAddress=" & CStr(ProberFind) & ": "

                    If Not GPIBIF.FindListener(New Address(CByte(addr))) Then
                        ProberFind = -1
                    End If
                    If ProberFind <> -1 Then ' The prober is listening
                        cmd = cmd & "ProberOnline=" & CStr(tmp) & ": "
                        'Clear the prober
                        GpibDevice.Clear()
                        DelaymS(1000)
                        cmd = cmd & "Cleared Prober: " & vbCrLf
                        cmd = cmd & "Eostring:=" & GpibDevice.EndOfStringCharacter & "buffersize:=" _
                            & GpibDevice.DefaultBufferSize & "terminateread:=" & GpibDevice.TerminateReadOnEndOfString & vbCrLf

                        'Connect the Service Request Event Handler. 
                        ConnectSRQHandler()
                        cmd = cmd & "No Errors: "
                    Else ' No Prober is responding
                        cmd = cmd & "Prober not Fount at Address: " & addr
                        Simulate = True
                    End If
                Else
                    Simulate = True
                    If BlnLogErrors Then cmd = cmd & "Running in Simulation Mode:" & vbCrLf
                End If
                If BlnLogErrors Then LogErrors(cmd)
            Catch ex As Exception
                ExceptionHandler("HandleUnproccessedSRQs", ex, ErrModId)
                Simulate = True
            End Try
        End Sub

        ''' <summary>
        ''' Sets Probing and the reference-die flag together; passing False after an unload or lot
        ''' end keeps later moves from relying on the old wafer's reference die.
        ''' </summary>
        Sub SetProberLoadParameters(ByRef value As Boolean)
            Probing = value
            mvarRefDieAcquired = value

        End Sub

        'This Function returns the current ID of the Prober
        Function GetProberID() As String
            Dim cmd As String
            Dim reply As String

            cmd = "?V" & EOString
            IBWrite(cmd)
            reply = Space(100)
            reply = IBRead() ' Defaults to Global GPIB Device
            reply = Trim(reply)
            GetProberID = ProcessStringStripLeftnRight(
                reply, "", EOString)
        End Function

        Function GetOnWaferInfo() As String
            Dim cmd As String
            Dim reply As String

            cmd = "O" & EOString
            IBWrite(cmd)
            reply = Space(80)
            reply = IBRead()
            GetOnWaferInfo = ProcessStringStripLeftnRight(
                reply, "O", EOString)
            Return GetOnWaferInfo
        End Function


        ''' <summary>
        ''' The A reply holds X in characters 1-4 and Y in 5-8, each a signed four-character number.
        ''' An empty reply leaves xYloc unchanged, so callers see their previous value.
        ''' </summary>
        Sub GetXYIndexCoordinates(ByRef xYloc As Point)

            'This Command Returns the Index or Current Expected Die Coordinates
            Dim cmd As String
            Dim reply As String

            cmd = "A" & EOString
            IBWrite(cmd)
            'Usin a Fixed Length String to increase Performance.
            reply = Space(14)
            reply = IBRead()
            Dim actStr As String
            actStr = ProcessStringStripLeftnRight(reply, "", EOString)
            If actStr = "" Then
                'Do Nothing
            Else
                xYloc = New Point(CInt(Mid(actStr, 1, 4)), CInt(Mid(actStr, 5, 4)))
            End If
        End Sub


        ''' <summary>
        ''' ?MWCPCP returns the current position, X in characters 1-6 and Y in 7-12. An empty reply
        ''' leaves XY unchanged. EOString is taken from the global objProber.
        ''' </summary>
        Sub GetXYCoordinates(ByRef XY As PointF)

            Dim reply As String
            Dim actString As String

            'Usin a Fixed Length String to increase Performance.
            reply = Space(30)
            IBWrite("?MWCPCP" & objProber.EOString)
            reply = IBRead()
            actString = ProcessStringStripLeftnRight(reply, "", objProber.EOString)
            If actString = "" Then
                'Do Nothing
            Else
                XY = New PointF(CSng(Mid(actString, 1, 6)), CSng(Mid(actString, 7, 6)))
            End If

        End Sub
        ''' <summary>
        ''' Q passes the current die and r fails it. The status byte comes back as decimal text, so
        ''' code 47 is returned as "71".
        ''' </summary>
        Function MoveToNextDie(ByRef PassDevice As Boolean) As String
            Dim cmd As String
            Dim rByte As Short
            If PassDevice Then
                cmd = "Q" & EOString 'MOVE INDEX Zed Position Command
            Else
                cmd = "r" & EOString  ' Fail Device Command
            End If
            IBWrite(cmd)

            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
            rByte = GpibDevice.SerialPoll()
            Select Case Hex(rByte)
                Case "47"  'Prober ready to probe
                    'Placeholder for any actions to be taken when the Prober is ready to Z down
                Case "4B"  'Wafer Completed
                Case Else

            End Select
            MoveToNextDie = CStr(rByte)
        End Function

        Function StartWaferTesting() As Boolean
            Dim cmd As String = ""
            Dim rByte As Short
            Dim Lastcmd As String
            Lastcmd = True

            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
            If (GpibDevice.LastStatus And GpibStatusFlags.Error) <> 0 Then
                System.Diagnostics.Debugger.Break()
            End If

            'Wait for a response if there were no errors.
            If (GpibDevice.LastStatus And GpibStatusFlags.DeviceServiceRequest) = 0 Then
                System.Diagnostics.Debugger.Break()
            End If


            'Probe Down
            rByte = GpibDevice.SerialPoll()

            'After this line of code, we should have a breakpoint for error. Because it could not serial poll successfuly
            If (GpibDevice.LastStatus And GpibStatusFlags.Error) <> 0 Then
                System.Diagnostics.Debugger.Break()
            End If
            If rByte = 70 Then
                Lastcmd = Probe(True)
            End If


            rByte = GpibDevice.SerialPoll()

            'Probe Moved to Down Probe
            Dim tmp As Short
            Dim i As Integer
            Dim tmpDie As Point


            'First movement should be a Down Probe if some devices are good, otherwise a Down Probe if all Devices are bad
            If rByte = 67 Then
                GetOnWaferInfo()
                For i = 1 To 50
                    GetXYIndexCoordinates(tmpDie)
                    If i Mod 2 = 0 Then
                        IBWrite("P" & EOString)
                    Else
                        IBWrite("F" & EOString)
                    End If
                    'Note if an invalid Die is chosen (Die in Map that is not yet tested but tested in the past!) then the Prober goes to the passed/ Next Die Mode
                    tmp = MoveToNextDie(True)
                    rByte = GpibDevice.SerialPoll()
                Next i
            End If

            StartWaferTesting = True
            If CheckForProberError(cmd) Then
                Lastcmd = False
                StartWaferTesting = False
                ErrorStringList = cmd
            End If

        End Function

        ''' <summary>
        ''' Sends st and polls up to LoadWaferTimeout seconds for a non-zero status; DoEvents lets
        ''' form events run during the wait. 120 gives True, 121 False, any other non-zero byte
        ''' True, and no reply False. A reported prober error turns the result False.
        ''' </summary>
        Function Start() As Boolean
            Dim cmd As String = ""
            Dim rByte As Short = Nothing
            Dim Lastcmd As Boolean
            Dim watch As New CStopWatchMM
            Lastcmd = True
            IBWrite("st" & EOString)

            watch.Reset()
            Do
                System.Windows.Forms.Application.DoEvents()
                rByte = GpibDevice.SerialPoll()
            Loop Until watch.ElapsedTimems > LoadWaferTimeout * 1000 Or rByte <> 0
            If rByte <> 0 Then
                Select Case rByte
                    Case 120
                        Lastcmd = True
                    Case 121
                        Lastcmd = False
                End Select
            Else
                Lastcmd = False
            End If
            If CheckForProberError(cmd) Then
                Lastcmd = False
                ErrorStringList = cmd
            End If
            Return Lastcmd
        End Function

        ''' <summary>
        ''' Sends e and returns True for codes 59 and 4B, clearing Probing; other codes return False
        ''' and leave Probing unchanged.
        ''' </summary>
        Function StopProber() As Boolean
            Dim tmprBusy As Boolean = True
            Dim rByte As String
            Dim cmd As String
            cmd = "e" & EOString
            IBWrite(cmd)
            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
            rByte = Hex(GpibDevice.SerialPoll())

            Select Case rByte
                Case "59" 'Prober ready to probe
                    tmprBusy = True
                    Probing = False
                Case "4B" 'Wafer Completed
                    tmprBusy = True
                    Probing = False
                Case Else
                    tmprBusy = False
            End Select
            Return (tmprBusy)
        End Function

        ''' <summary>
        ''' Z lowers and D raises the probe. Returns True for 43, 44 or any unlisted byte and False
        ''' for 53. If the wait or poll throws, the error is logged and rByte stays 0, which returns
        ''' True. mvarProbPositionUpOrDown records the requested direction whatever the reply.
        ''' </summary>
        Function Probe(ByRef doProbe As Boolean) As Boolean
            Dim cmd As String
            Dim rByte As Short
            Dim Lastcmd As Boolean

            Lastcmd = True

            If simulation Then
                Return Lastcmd
            End If

            If doProbe Then
                cmd = "Z" & EOString  ' Probe Down
            Else
                cmd = "D" & EOString  ' Probe Up
            End If

            IBWrite(cmd)

            Try
                GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
                rByte = GpibDevice.SerialPoll()
            Catch ex As Exception
                ExceptionHandler("Probe", ex, ErrModId)
            End Try

            If Hex(rByte) = "43" Or Hex(rByte) = "44" Then 'ProbingDownReady
                Lastcmd = True
            ElseIf Hex(rByte) = "53" Then  'Probing UP Ready
                Lastcmd = False
            End If
            mvarProbPositionUpOrDown = doProbe
            Probe = Lastcmd
        End Function

        ''' <summary>
        ''' Puts the prober into remote mode if needed. With forceNextWafer False it loads the first
        ''' wafer of the lot; with True it unloads the current wafer so the prober feeds the next
        ''' one. On success the wafer centre and reference die are re-acquired through setFeducial.
        ''' Returns True in simulation, when a wafer is already on the chuck and forceNextWafer is
        ''' False, or when the load completes.
        ''' </summary>
        Function LoadWafer(ByRef forceNextWafer As Boolean, Optional ByRef sbar As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
            Dim cmd As String
            Dim rByte As Short
            Dim watch As New CStopWatchMM
            Dim Success As Boolean
            Dim HadWaferallready As Boolean
            Dim LastWaferName As String
            Dim CassetteStatus As String = ""
            Dim CurrLotName As String
            Dim LotPara As String = ""
            Dim LastWaferInLot As Boolean
            Dim WafersLeftToTest As Short
            Dim DevFilename As String = ""
            Dim i As Short
            Dim WF_Status As Short
            Dim lastCassetPosn As Short
            Dim ResmsgDone As String = ""

            If simulation Then
                LoadWafer = True
                Exit Function
            End If
            LoadWafer = False
            Try
                ResmsgDone = "********" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." _
                    & My.Application.Info.Version.Revision & "--LoadWaferRoutine********;" & Now() & ";"
                Success = True
                ' LED power is switched off in the Finally, which also runs when GoTo
                ' ExitLoadWafer1 leaves the Try early.
                TurnOnOffLedPower(True)
                GetCassetteStatus(CassetteStatus, False, gfrmMain._sbar_Panel1)
                GetLotParameters(LotPara, gfrmMain._sbar_Panel1)


                ' All-zero cassette status and lot parameters mark a prober not yet started on a
                ' lot; only then is remote mode requested.
                If CassetteStatus = "000000" And LotPara = "00000000000000000000000" Then
                    'This indicates if there is a lot or wafer already proccesed on the prober and the lot is still active.
                    'Thefore to load the prober should return the wafer to the start die.
                    If mProberSoftwareVersion = ProberVersions.Standard Then 'If probe version is not GEMS then execute this code
                        cmd = "RSTAT" & EOString
                        IBWrite(cmd)

                        GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
                        rByte = GpibDevice.SerialPoll()
                        ' Only status 52 after RSTAT counts as remote mode accepted; anything else
                        ' ends the load with False.
                        If Hex(rByte) = "52" Then
                            Success = True
                            ResmsgDone = ResmsgDone & Today() & "Issued RSTAT Command: Prober Put in Remote Mode: RByte:= " & rByte & vbCrLf
                        Else
                            Success = False
                            If sbar IsNot Nothing Then sbar.Text = "Could not put prober in Remote Mode; Exiting LoadWafer Function:"
                            ResmsgDone = ResmsgDone & "Issued RSTAT Command: Could Not Put Prober in Remote Mode: Exiting LoadWafer Function: RByte:= " & rByte
                            If (BlnLogErrors) Then LogErrors(ResmsgDone)
                            GoTo ExitLoadWafer1
                        End If
                    Else 'If prober version is GEMS then the user has to manually switch the prober on the -Remote mode using the Start button.
                        ' On a GEMS prober AllowProberToLoad is set only by code 82 in
                        ' HandleUnproccessedSRQs. The operator's Start press must therefore have
                        ' been drained from the bus before this call.
                        If Not AllowProberToLoad Then
                            Success = False
                            If sbar IsNot Nothing Then sbar.Text = "Push Start Button On the Prober First; Exiting LoadWafer Function:"
                            ResmsgDone = ResmsgDone & "Prober Version Gems: "
                            If BlnLogErrors Then LogErrors(ResmsgDone)
                            GoTo ExitLoadWafer1
                        Else
                            'Go on to load wafer in GEMS mode.
                        End If
                    End If
                Else
                    If BlnLogErrors Then ResmsgDone = ResmsgDone & "Prober Already in Remote Mode: RSTAT Command Not Issued" & vbCrLf
                End If
                If Success = True Then

                    ResmsgDone = ResmsgDone & "Getting Parameters to Determine wafers to load;"
                    ' Status and lot are read again because the remote-mode step may have changed
                    ' them. GetDeviceParameters fills DevParams, which supplies the wafer name
                    ' sent with N below.
                    GetCassetteStatus(CassetteStatus, False, gfrmMain._sbar_Panel1) 'Last Slot number
                    GetLotParameters(LotPara, gfrmMain._sbar_Panel1)
                    GetDeviceParameters(DevFilename)
                    ' The lot name starts at character 4 of the lot reply. A reply shorter than 3
                    ' characters makes the Mid length negative; Mid then throws and the Catch
                    ' returns False.
                    CurrLotName = Trim(Mid(LotPara, 4, Len(LotPara) - 3))
                    If CurrLotName = "" Then
                        If mProberSoftwareVersion = ProberVersions.Standard Then  'If prober version is not GEMS then execute this code. GEMS probers can run with blank lot name
                            CurrLotName = "No-Lot-Entered" & Space(20 - Len("No-Lot-Entered"))
                        Else
                            Success = False
                            If sbar IsNot Nothing Then sbar.Text = "Enter Lot ID First; Exiting LoadWafer Function:"
                            ResmsgDone = ResmsgDone & "Prober Version Gems: Enter Lot ID "
                            If BlnLogErrors Then LogErrors(ResmsgDone)
                            GoTo ExitLoadWafer1
                        End If
                    End If
                    ' Pads the lot name to 20 characters for the L101 command; a name longer than
                    ' 20 makes Space throw.
                    CurrLotName = CurrLotName & Space(20 - Len(CurrLotName))
                    LastWaferName = DevParams.WaferName(0)  ' Need this to ge the waferName
                    ' The cassette status holds the current wafer's slot in characters 1-2, wafers
                    ' left to test in 3-4 and the first cassette's status in 5. A non-numeric
                    ' wafers-left field leaves WafersLeftToTest at 0.
                    If IsNumeric(Mid(CassetteStatus, 3, 2)) Then
                        WafersLeftToTest = CShort(Mid(CassetteStatus, 3, 2))  'The number of wafers left to test

                    End If
                    lastCassetPosn = CShort(Mid(CassetteStatus, 1, 2))  'The slot of the current wafer
                    WF_Status = Mid(CassetteStatus, 5, 1)

                    ' Under Option Strict Off the two-character slot text is compared as a number,
                    ' so "00" means no wafer on the chuck.
                    If Left(CassetteStatus, 2) = 0 Then
                        HadWaferallready = False
                    Else
                        HadWaferallready = True
                    End If

                    If Not forceNextWafer Then 'Load the first wafer
                        If HadWaferallready Then 'Wafer has been loaded
                            ResmsgDone = ResmsgDone & "Wafer Already loaded-Exiting function;"
                            If sbar IsNot Nothing Then sbar.Text = "Wafer Already Loaded" & vbCrLf
                            Probing = True
                            LoadWafer = True
                            If BlnLogErrors Then LogErrors(ResmsgDone)
                            GoTo ExitLoadWafer1
                        Else

                            ResmsgDone = ResmsgDone & "Trying to Load the first wafer in the Lot" & vbCrLf
                            If sbar IsNot Nothing Then sbar.Text = "Loading the Lot Name" & CurrLotName

                            ' The lot name is sent only to a Standard prober; a GEMS prober keeps
                            ' the lot entered on its panel.
                            If Success = True And mProberSoftwareVersion = 0 Then
                                cmd = "L101" & CurrLotName & EOString
                                IBWrite(cmd)
                                GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
                                rByte = GpibDevice.SerialPoll()
                                If Hex(rByte) = "59" Then
                                    Success = True
                                Else
                                    Success = False
                                End If
                                ResmsgDone = ResmsgDone & "Loading Lot Name: " & CurrLotName & "  Successsofar:= " & Success & ";RByte:= " & rByte & vbCrLf
                            End If

                            If Success = True Then
                                If sbar IsNot Nothing Then sbar.Text = "Loading the Device File: " & LastWaferName
                                cmd = "N" & LastWaferName & EOString
                                IBWrite(cmd)
                                GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
                                rByte = GpibDevice.SerialPoll()
                                If Hex(rByte) = "59" Then
                                    Success = True
                                Else
                                    Success = False
                                End If
                                ResmsgDone = ResmsgDone & "Loading DeviceFile: " & LastWaferName & "Successsofar:= " & Success & "; RByte:= " & rByte & vbCrLf
                                watch.Reset()
                                Do
                                    System.Windows.Forms.Application.DoEvents()
                                    rByte = GpibDevice.SerialPoll()
                                Loop Until watch.ElapsedTimems > LoadWaferTimeout * 1000 Or (rByte - 40 > 24)
                                If Hex(rByte) = "70" Then
                                    Success = True
                                Else
                                    Success = False
                                End If
                                ResmsgDone = ResmsgDone & "Prober put in Remote Start: " & " : RByte:= " & rByte & vbCrLf
                            End If

                            If Success = True Then
                                If sbar IsNot Nothing Then sbar.Text = "Loading the wafer"
                                Dim tmp As String = ""

                                GetCassetteMap(tmp, gfrmMain._sbar_Panel1) 'Get current status of Cassettes
                                watch.Reset()
                                Dim WaferLoadStatus As String = "Loading the wafer"
                                Dim InTime As Boolean
                                'Wait for the Alignemnt Done Sucess Signal, while the Alignment is in Process the Prober returns a BEE Signal
                                Do
                                    System.Windows.Forms.Application.DoEvents()
                                    rByte = GpibDevice.SerialPoll()
                                    ' The status text changes only when the rounded elapsed time
                                    ' lands exactly on a multiple. 9000 is also a multiple of
                                    ' 1000, so the first branch wins there, and the text resets
                                    ' only at 4500, 13500 and so on.
                                    If Math.Round(watch.ElapsedTimems, 0) Mod 1000 = 0 Then
                                        If sbar IsNot Nothing Then sbar.Text = WaferLoadStatus
                                        WaferLoadStatus = WaferLoadStatus & "..."
                                    ElseIf Math.Round(watch.ElapsedTimems, 0) Mod 4500 = 0 Then
                                        WaferLoadStatus = "Loading the wafer"
                                        If sbar IsNot Nothing Then sbar.Text = WaferLoadStatus
                                    End If
                                    InTime = watch.ElapsedTimems < LoadWaferTimeout * 1000

                                Loop While InTime And rByte - 40 <= 24
                                ResmsgDone = ResmsgDone & "Loaded Wafer: Timeout:= " & (Not InTime) & " : RByte:= " & rByte & vbCrLf

                                ' Code 4A is followed by one more status byte, and that byte
                                ' decides the result below.
                                If Hex(rByte) = "4A" Then
                                    GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
                                    rByte = GpibDevice.SerialPoll()
                                End If

                                Select Case Hex(rByte)
                                    Case "46" ' Alignment Done Sucessful
                                        Success = True
                                    ' Code 48 is accepted as a completed load after one extra poll
                                    ' takes the next pending byte.
                                    Case "48" 'Wafer Alignment Failed; Probe Tip Bent
                                        rByte = GpibDevice.SerialPoll()
                                        Success = True
                                    Case Else   'Some thing went wrong
                                        Success = False
                                        Probing = False
                                End Select
                            End If
                            ResmsgDone = ResmsgDone & "Loaded Wafer: Begining Wafer Allignment:  : RByte:= " & rByte & vbCrLf
                            If Success Then
                                If sbar IsNot Nothing Then sbar.Text = "Loaded the wafer Succesfully"
                                Probing = True

                                ' Probing must be True before setFeducial; otherwise it queries
                                ' the cassette state to decide whether to read the wafer centre.
                                objProber.setFeducial()

                                If sbar IsNot Nothing Then sbar.Text = sbar.Text & ": Got Wafer Center"
                                ResmsgDone = ResmsgDone & "Loaded the wafer Succesfully and got Reference Die:  : RByte:= " & rByte & vbCrLf
                            Else
                                If sbar IsNot Nothing Then sbar.Text = "Failed: Could not Load the Wafer"
                                ResmsgDone = ResmsgDone & "Failed: Could not Load the Wafer:  : RByte:= " & rByte & vbCrLf
                            End If
                        End If
                    Else ' forceNextWafer
                        ResmsgDone = ResmsgDone & "Loading next Wafer in the Lot: WafersLeftToTest:= " & WafersLeftToTest & vbCrLf
                        ' With a wafer loaded and no wafers left, this unload ends the lot, and
                        ' probe and reference-die state are cleared after it.
                        If HadWaferallready And WafersLeftToTest = 0 Then
                            LastWaferInLot = True
                        End If
                        cmd = "U" & EOString  'Unload
                        IBWrite(cmd)
                        watch.Reset()
                        Dim waferLoadStatus As String
                        If HadWaferallready And LastWaferInLot Then
                            waferLoadStatus = "UnLoading the wafer "
                        Else
                            waferLoadStatus = "Loading next wafer "
                        End If
                        Dim stopLoop As Boolean = False
                        'Wait for the prober to Unload the wafer
                        Do
                            System.Windows.Forms.Application.DoEvents()

                            rByte = GpibDevice.SerialPoll()
                            'Used to show on the Screen that the prober is unloading
                            If Math.Round(watch.ElapsedTimems, 0) Mod 1000 = 0 Then
                                If sbar IsNot Nothing Then sbar.Text = waferLoadStatus
                                waferLoadStatus = waferLoadStatus & "[][][]"
                            ElseIf Math.Round(watch.ElapsedTimems, 0) Mod 4500 = 0 Then
                                waferLoadStatus = "Loading next wafer: "
                                If sbar IsNot Nothing Then sbar.Text = waferLoadStatus
                            End If

                            If ProberSoftwareVersion = 1 And (Hex(rByte) = "41" Or Hex(rByte) = "42" Or Hex(rByte) = "43" Or Hex(rByte) = "44") Then
                                ResmsgDone = ResmsgDone & "Hex1DuringLoadNextWafer:= " & Hex(rByte) & vbCrLf

                            ElseIf rByte - 40 > 24 Then

                                ResmsgDone = ResmsgDone & "Hex2DuringLoadNextWafer:= " & Hex(rByte) & vbCrLf
                                stopLoop = True

                            End If


                        Loop Until watch.ElapsedTimems > LoadWaferTimeout * 1000 Or stopLoop
                        ResmsgDone = ResmsgDone & "ElaspsedTimems:= " & watch.ElapsedTimems & vbCrLf
                        ResmsgDone = ResmsgDone & "HexAfterLoadNextWafer:= " & Hex(rByte) & vbCrLf
                        ' Only code 46 counts as the next wafer loaded. For any code other than 46
                        ' or 48, the next ten status bytes are logged at 1 s intervals.
                        Select Case Hex(rByte)
                            Case "46" ' Load Done Sucessful
                                Success = True

                                If sbar IsNot Nothing Then sbar.Text = "Loaded the wafer Succesfully"
                                Probing = True

                                objProber.setFeducial()

                                If sbar IsNot Nothing Then sbar.Text = sbar.Text & ": Got Wafer Center"

                            Case "48"
                                Success = False

                                Probing = False
                            Case Else   'Some thing went wrong
                                Success = False
                                Probing = False
                                For i = 1 To 10
                                    DelaymS(1000)
                                    rByte = GpibDevice.SerialPoll()

                                    ResmsgDone = ResmsgDone & "HexAfterLoadNextWaferCheck" & i & ":= " & Hex(rByte) & vbCrLf


                                Next
                        End Select
                        If LastWaferInLot = True Then
                            SetProberLoadParameters(False)
                        End If
                        If sbar IsNot Nothing Then sbar.Text = "Load Wafer was: " & IIf(Success, "Succesfull", "Not Succesful") & vbCrLf
                        ResmsgDone = ResmsgDone & "Loaded next Wafer in the Lot: Sucess:= " & Success & vbCrLf
                    End If
                Else
                    If sbar IsNot Nothing Then sbar.Text = "Loading The Wafer Was Unsucessfull"
                    ResmsgDone = ResmsgDone & "Loading The Wafer Was Unsucessfull: Did not Run Load Routine;"

                End If
                LoadWafer = Success
                ResmsgDone = ResmsgDone & "Load Wafer final Success = " & IIf(Success, "Succesfull", "Not Succesful") & vbCrLf
                ResmsgDone = ResmsgDone & "Wafer loaded-Exiting function;"

                If BlnLogErrors Then LogErrors(ResmsgDone)
            Catch ex As Exception
                ExceptionHandler("LoadWafer", ex, ErrModId)
                ResmsgDone = ResmsgDone & "Wafer Load Exception Occured;" & ex.Message & vbCrLf

                If (BlnLogErrors) Then LogErrors(ResmsgDone)
            Finally
                TurnOnOffLedPower(False)
            End Try
ExitLoadWafer1:
        End Function

        ''' <summary>
        ''' Unloads the wafer to its cassette and, on success, clears Probing and the reference die.
        ''' Pending status bytes are drained first, so the unload reply is not confused with older
        ''' ones. Returns False without sending anything when the prober is not in probe state.
        ''' </summary>
        Function UnloadWafer(Optional ByRef sbar As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
            Dim cmd As String
            Dim rByte As Short
            Dim watch As New CStopWatchMM
            Dim resMsg As String = ""
            UnloadWafer = False


            If sbar IsNot Nothing Then sbar.Text = "Started unloading wafer"
            HandleUnproccessedSRQs()

            If CheckIfProberInProbeState() Then
                'We are in Probe state in that now we can unload wafer to the lot.
                Dim tmpBln As Boolean = True
                Cursor.Current = Cursors.WaitCursor

                'Unload the wafer
                cmd = "U" & EOString  'Unload command
                IBWrite(cmd)
                If sbar IsNot Nothing Then sbar.Text = "UnLoading the wafer"
                Dim UnloadMsg As String

                UnloadMsg = "UnLoading the wafer"
                watch.Reset()
                Do
                    System.Windows.Forms.Application.DoEvents()
                    rByte = GpibDevice.SerialPoll()
                    If Math.Round(watch.ElapsedTimems, 0) Mod 1000 = 0 Then
                        If sbar IsNot Nothing Then sbar.Text = UnloadMsg
                        UnloadMsg = UnloadMsg & "..."
                    ElseIf Math.Round(watch.ElapsedTimems, 0) Mod 8500 = 0 Then
                        UnloadMsg = "UnLoading the wafer"
                        If sbar IsNot Nothing Then sbar.Text = UnloadMsg
                    End If
                Loop Until watch.ElapsedTimems > LoadWaferTimeout * 1000 Or (rByte - 40 > 24)
                rByte = Trim(CStr(rByte))
                Select Case Hex(rByte)
                    Case "46" 'Case Moved to load Next Device
                        tmpBln = True
                        If sbar IsNot Nothing Then sbar.Text = "Wafer Unloaded"
                        SetProberLoadParameters(False)

                    ' After code 48, a second byte 4E means the lot ended with this wafer.
                    Case "48"
                        tmpBln = True
                        If sbar IsNot Nothing Then sbar.Text = "Wafer Unloaded"
                        SetProberLoadParameters(False)

                        rByte = GpibDevice.SerialPoll()
                        If Hex(rByte) = "4E" Then 'we get 'N' as second byte in case of last wafer
                            If sbar IsNot Nothing Then sbar.Text = "Wafer Unloaded: Lot Ended"
                        End If
                    Case "4E" 'when we unload last wafer we get this code
                        tmpBln = True
                        If sbar IsNot Nothing Then sbar.Text = "Wafer Unloaded"
                        SetProberLoadParameters(False)
                    Case Else   'Any other return code The command Was Not Accepted,, Some wrror Occured
                        tmpBln = False
                        ErrorStringList = resMsg
                        If sbar IsNot Nothing Then sbar.Text = "Wafer Unload Error -" & resMsg

                End Select
                UnloadWafer = tmpBln
                Cursor.Current = Cursors.Default

            Else
                If sbar IsNot Nothing Then sbar.Text = "Cannot Unload Wafer:  Not in Remote Mode"

            End If
        End Function

        Function SetZProbePos() As Boolean
            Dim cmd As String
            Dim rByte As String
            SetZProbePos = True

            cmd = "z" & EOString
            IBWrite(cmd)

            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
            rByte = Hex(GpibDevice.SerialPoll())

            If rByte <> "59" Then
                SetZProbePos = False
            End If
        End Function

        ''' <summary>
        ''' Uses a 300 ms timeout so the wait returns quickly when no request is pending, and sets 3
        ''' s again at the end. Codes &amp;H4C and 86 always report an error; otherwise an error is
        ''' reported only when the prober's error text is non-empty.
        ''' </summary>
        Function CheckForProberError(ByRef errstring As String) As Boolean
            Dim isordyReplyByte As Short
            GpibDevice.IOTimeout = TimeoutValue.T300ms
            Try
                GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
            Catch
            End Try

            '***************************************************************
            'PROGAMMING NOTES!!
            'This error routine requires a disk file system error check because if the file system fails you can still have an error bit set in the status word and /or the serial poll. 
            'With no disk file system error you can get in a time out loop with the serial poll because some roms yield the error bit and some don't.  In the test we encountered the xxiib did not
            '   set the error bit but the others did. 
            '***************************************************************
            CheckForProberError = False 'Set so default return value will be No Error
            'Disk File System Errors and Error Bits are only done when Serial Poll flags ready and is there. 
            If (GpibDevice.LastStatus And GpibStatusFlags.DeviceServiceRequest) <> 0 Then
                isordyReplyByte = GpibDevice.SerialPoll
                isordyReplyByte = Trim(CStr(isordyReplyByte))
                If isordyReplyByte = &H4C Then
                    CheckForProberError = True
                    errstring = GetProberError(True, True)
                ElseIf isordyReplyByte = 86 Then 'Error condition soft key
                    CheckForProberError = True
                    errstring = GetProberError(True, True) ' Dialog box Notification done by Calling Function

                Else ' No Soft Key or Stop request, Notification See deviceError Command later like in a bad command 

                    errstring = GetProberError(True, True)
                    If errstring <> "" Then
                        CheckForProberError = True
                    Else
                        CheckForProberError = False
                    End If
                End If
            Else ' Service requsted did not request an error
                errstring = GetProberError(True, True)
                If errstring <> "" Then
                    CheckForProberError = True
                End If
            End If
            GpibDevice.IOTimeout = TimeoutValue.T3s
        End Function
        ''' <summary>
        ''' The a reply holds a three-digit X in characters 1-3 and Y in 4-6; 012007 gives (12, 7).
        ''' An empty reply makes CInt throw.
        ''' </summary>
        Sub RequestRefDieCoords(ByRef xloc As Integer, ByRef yloc As Integer, ByRef tmpMethod As Object)
            Dim cmd As String
            Dim reply As String = Space(25)
            cmd = "a" & EOString
            IBWrite(cmd)
            reply = IBRead()

            Dim actString As String
            actString = ProcessStringStripLeftnRight(reply, "", EOString)

            xloc = CInt(Mid(actString, 1, 3))
            yloc = CInt(Mid(actString, 4, 3))
        End Sub
        ''' <summary>
        ''' Moves from the current index to the start die by a relative SY move, computed from the
        ''' start die coordinates and the index echoed by Q.
        ''' </summary>
        Function GoToStartDie() As Boolean
            'This functions move to a start die defined in the most current bitstring .
            'This start die is where the probing starts from and where it will end up at the of probing.
            'Today the only possibility is to define it at 0,0 which is the upper left corner.
            Dim cmd As String
            'Standard size string
            Dim reply As String = Space(25)
            Dim actString As String
            Dim MoveVector As Point
            Dim xloc As Integer, yloc As Integer
            'Array to contain communication with prober after eco sent.
            Dim Arrstrings() As String
            Dim success As Boolean = True

            ' The q reply gives Y before X; RequestStartDieCoords already swaps them into xloc and
            ' yloc.
            If RequestStartDieCoords(xloc, yloc) Then
                success = True
            Else
                success = False
            End If

            'Move to ref die
            cmd = "Q" & EOString
            IBWrite(cmd)
            reply = IBRead()
            actString = ProcessStringStripLeftnRight(reply, "Q", EOString)

            If actString = "" Or Not success Then
                success = False
            Else
                'Possible data received with eco:  Q+001X+000
                'Taking the data received from eco and splitting it to be able to calculate move distance
                Arrstrings = Split(actString, "X")
                Dim j As Integer
                j = CInt(Mid(Arrstrings(0), 2, Len(Arrstrings(0)) - 1))
                Dim i As Integer
                i = CInt(Arrstrings(1))

                MoveVector = New Point(xloc - i, yloc - j)
                success = True
            End If

            If success Then
                IBWrite("SY" & MoveVector.X.ToString("+000;-000") & "X" & MoveVector.Y.ToString("+000;-000") & EOString)
                Try
                    GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
                Catch ex As Exception
                    'Continue - This condition is handled by SerialPoll below
                    If (GpibDevice.LastStatus And GpibStatusFlags.Timeout) = 0 Then
                        If (GpibDevice.LastStatus And GpibStatusFlags.DeviceServiceRequest) = 0 Then

                        End If
                    End If
                End Try

                Dim statusByte As Short
                statusByte = GpibDevice.SerialPoll()

                ' Good...XY aligns with die at column i and row j
                If statusByte = 67 Then
                    success = True
                    ' Alignment wasn't done because cursor chosen is at extreme edge of wafer
                ElseIf statusByte = 66 Then
                    success = True
                    ' Alignment wasn't done because no cursor selection
                ElseIf statusByte = 74 Then
                    success = False
                    'Alignment wasn't done.  Cursor selected is on a rejected die.
                ElseIf statusByte = 76 Then
                    success = False
                End If
            End If
            GoToStartDie = success
        End Function
    ''' <summary>
    ''' Moves to the reference die given by the a command, records its position in xYloc and
    ''' measures the cross-axis slopes there with index moves. With MoveBack True the chuck then
    ''' returns to its start position with CompForAngle 1. The caller stores the result in
    ''' mvarRefDieAcquired.
    ''' </summary>
    Function MoveToReferenceDie(ByRef MoveBack As Boolean, Optional ByRef xYloc As PointF = Nothing) As Boolean  'Used to be getwafercenter
        Dim success As Boolean
        Dim xRefDieLoc As Integer
        Dim yRefDieLoc As Integer
        Dim startXY As PointF
        Dim movstartXY As PointF
        Dim XMovement As Double
        Dim YMovement As Double
        Dim First90 As Boolean = False
        Dim TimesToMove As Short = 0
        Dim MTM As Object = 0
        success = True
        RequestRefDieCoords(xRefDieLoc, yRefDieLoc, MTM)  'Find Reference Die inside Bitstring
        If BlnLogErrors Then LogMyEvents.Add("XRefDieLoc =" & xRefDieLoc & ",YRefDieLoc=" & yRefDieLoc)

        GetXYCoordinates(startXY)
        If BlnLogErrors Then LogMyEvents.Add("XYCurLocx =" & startXY.X & ",XYCurLocy=" & startXY.Y)

        Do


            First90 = GoToDie(CShort(xRefDieLoc), CShort(yRefDieLoc))
            If BlnLogErrors Then LogMyEvents.Add("Moved to Ref Die: k=" & TimesToMove & "MovedtoRefdie=" & First90)
            TimesToMove = TimesToMove + 1
        Loop Until First90 Or TimesToMove > 5
        If First90 Then 'Go to the Reference Die Position
            GetXYCoordinates(movstartXY)
            If BlnLogErrors Then LogMyEvents.Add("RefDieCoords: XYCurLocx =" & movstartXY.X & ",XYCurLocy=" & movstartXY.Y)
            xYloc = movstartXY
            GetXYLocationOffsets(XMovement, YMovement, True)  ' Note Slopes are Slopes Per Degree
            XMoveSlope = XMovement
            YMoveSlope = YMovement
            If MoveBack Then
                ' The start position is rounded to whole units when converted to Point.
                GoToAbsolutePosition(New Point(startXY.X, startXY.Y), 1)
            End If
        Else
            success = False
            MsgBox("Could not move to Reference Die Position", MsgBoxStyle.Critical)
        End If
        MoveToReferenceDie = success
        mvarRefDieAcquired = success

    End Function

    ''' <summary>
    ''' The q reply is split at X. The part before it holds Y after its first character; the part
    ''' after holds X. An empty reply returns False and leaves xloc and yloc unchanged.
    ''' </summary>
    Function RequestStartDieCoords(ByRef xloc As Integer, ByRef yloc As Integer) As Boolean

        Dim cmd As String
        Dim reply As String
        Dim actString As String
        Dim Arrstrings() As String

        cmd = "q" & EOString
        IBWrite(cmd)
        'Standard size string
        reply = Space(14)
        reply = IBRead()
        actString = ProcessStringStripLeftnRight(reply, "q", EOString)
        If actString = "" Then
            'Do Nothing
        Else
            Arrstrings = Split(actString, "X")
            yloc = CInt(Mid(Arrstrings(0), 2, Len(Arrstrings(0)) - 1))
            xloc = CInt(Arrstrings(1))
            RequestStartDieCoords = True
            Exit Function
        End If
        RequestStartDieCoords = False
    End Function

    ''' <summary>
    ''' Reads the same ?MWCPCP reply as GetXYCoordinates, but takes the wafer centre from characters
    ''' 13-18 and 19-24. On an exception XYwafercenter keeps its incoming value.
    ''' </summary>
    Sub RequestWaferCentPos(ByRef XYrefdie As Point, ByRef XYwafercenter As Point)
        Try
            Dim reply As String
            Dim actString As String

            'Usin a Fixed Length String to increase Performance.
            reply = Space(30)
            IBWrite("?MWCPCP" & objProber.EOString)
            reply = IBRead()
            actString = ProcessStringStripLeftnRight(reply, "", objProber.EOString)
            XYwafercenter = New Point(CInt(Mid(actString, 13, 6)), CInt(Mid(actString, 19, 6)))
        Catch ex As Exception
            ExceptionHandler("RequestWaferCentPos", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the same G command as GetDeviceParameters, but polls the status byte instead of
    ''' reading a reply. 67 or 70 counts as success unless the prober reports an error.
    ''' </summary>
    Function RepositionStartDie() As Boolean
        Dim cmd As String
        Dim reply As Short
        Dim tmpreturn As Boolean
        Dim actstring As String = ""

        tmpreturn = True


        cmd = "G" & EOString
        IBWrite(cmd)
        GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
        reply = GpibDevice.SerialPoll()
        Select Case reply 'some non zero ret on a successful action
            Case 67
                tmpreturn = True
            Case 70
                tmpreturn = True

            Case Else
                tmpreturn = False

        End Select
        If CheckForProberError(actstring) Then
            tmpreturn = False
            ErrorStringList = actstring
        End If
        RepositionStartDie = tmpreturn
    End Function

    ''' <summary>
    ''' In the X reply the slot is the first two characters and the cassette the last one.
    ''' </summary>
    Function WaferNumberRequest(ByRef CasseteNum As Short, ByRef SlotNumber As Short, Optional ByRef sbar As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        Dim cmd As String
        Dim reply As String
        Dim actString As String
        reply = Space(8)
        cmd = "X" & EOString
        IBWrite(cmd)
        reply = IBRead()
        actString = ProcessStringStripLeftnRight(reply, "X", EOString)
        If actString = "" Then
            ' No Slot numeber Returned
            WaferNumberRequest = False
        Else
            'Note Slot number is BCD CODE
            CasseteNum = CShort(Right(actString, 1))

            'Note Slot number is BCD CODE
            SlotNumber = CShort(Left(actString, 2))
            WaferNumberRequest = True
        End If
    End Function
    Function GetWaferStatus(ByRef wafstat As String, Optional ByRef sbar As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        Dim cmd As String
        Dim reply As String
        reply = Space(100)

        cmd = "w" & EOString
        IBWrite(cmd)
        reply = IBRead()
        wafstat = ProcessStringStripLeftnRight(reply, "w", EOString)

        If wafstat <> "" Then
            GetWaferStatus = True
        Else
            GetWaferStatus = False
        End If
    End Function
    Function GetCassetteStatus(ByRef cstStat As String, Optional ByRef blnGetDetail As Boolean = False, Optional ByRef sbar As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        'Returns cassetteStatus which is of 6 char length,
        'first two chars/bytes represents slot number of current wafer.
        'third and fourth char represents number of wafers to be tested. and the other two chars represents cassette status.

        Dim cmd As String
        Dim reply As String
        Dim tmpstr As String
        Dim Dtext As String
        Dim CassettePosition As Short
        reply = Space(100)

        cmd = "S" & EOString
        IBWrite(cmd)
        reply = IBRead()

        cstStat = ProcessStringStripLeftnRight(reply, "", EOString)

        If cstStat <> "" Then
            GetCassetteStatus = True
            ' With detail, the result becomes a header list, a semicolon, then slot, wafers left
            ' and the two cassette texts. Status 010210 gives "...;01|02||Ready To Test|No
            ' Cassette". An unknown cassette code gives empty text; a non-digit throws in CShort.
            If blnGetDetail = True Then
                Dtext = "Slot # of Current Wafer!Number of untested Wafers!Cassette 1!Cassette 2"
                Dtext = Dtext & ";" & Mid(cstStat, 1, 2) & "|" & Mid(cstStat, 3, 2) & "|"

                For CassettePosition = 5 To 6
                    tmpstr = ""
                    Select Case CShort(Mid(cstStat, CassettePosition, 1))
                        Case 0  'The Cassette status is described as "0" there is No Cassette
                            tmpstr = "No Cassette"
                        Case 1 'Cassette status code = 1 Wafers can be probed in this cassette if one of them has not yet been tested.
                            tmpstr = "Ready To Test"
                        Case 2 ' Cassette status code = 2 Probing is currently being done on a wafer of this cassette.
                            tmpstr = "Testing Under Way"
                        Case 3 'All Wafers have been tested. The cassette is waiting for the operator to replace it.
                            tmpstr = "Testing Finished"
                        Case 4 'Rejected Cassette
                            tmpstr = "Rejected Wafer Cassette"


                    End Select
                    Dtext = Dtext & "|" & tmpstr
                Next
                cstStat = Dtext
            End If

        Else
            GetCassetteStatus = False
            ' Format is unimportant b/c waferStatus returned is false.
        End If
    End Function
    Function GetCassetteMap(ByRef cstStat As String, Optional ByRef sbar As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        Dim cmd As String
        Dim reply As String
        reply = Space(100)
        cmd = "d" & EOString
        IBWrite(cmd)
        reply = IBRead()
        cstStat = ProcessStringStripLeftnRight(reply, "", EOString)
        If cstStat <> "" Then
            GetCassetteMap = True
        Else
            GetCassetteMap = False
        End If
    End Function

    Function GetWaferID(ByRef wafid As String, Optional ByRef sbar As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        Dim cmd As String
        Dim reply As String
        Dim cstStat As String = ""
        reply = Space(25)

        cmd = "n" & EOString
        IBWrite(cmd)
        reply = IBRead()
        wafid = ProcessStringStripLeftnRight(reply, "", EOString)
        If wafid <> "" Then
            GetWaferID = True
        Else
            ' With no ID the result is False, but wafid is still filled from the cassette status
            ' as TableTray or Slot# plus the slot, unless the status reads FF.
            GetWaferID = False
            GetCassetteStatus(cstStat, False, gfrmMain._sbar_Panel1)
            If cstStat <> "FF" Then
                If cstStat = "000000" Then
                    wafid = "TableTray"
                Else
                    wafid = "Slot#" & Mid(Trim(cstStat), 1, 2) 'A Slot position is coming in as the reply to request of WAFER ID
                End If
            End If
        End If
    End Function

    Function GetProberError(ByRef GetErrorCode As Boolean, Optional ByRef GetErrorString As Boolean = False, Optional ByRef ClearErrorCode As Boolean = False) As String
        Dim cmd As String = ""
        Dim reply As String
        GetProberError = ""

        Try


            If GetErrorCode Then
                reply = Space(80)
                IBWrite("s" & EOString)
                reply = IBRead()
                reply = ProcessStringStripLeftnRight(reply, "", EOString)
                cmd = reply
            End If

            ErrorStringList = cmd
            GetProberError = cmd

        Catch ex As Exception
            ExceptionHandler("Main", ex, ErrModId)
        End Try
    End Function

    ''' <summary>
    ''' Defaults to a Standard prober with device-file sending on and loading refused until code 82
    ''' is seen. vbCrLf ends each command, matching the line-feed end-of-string set in Connect.
    ''' </summary>
    Public Sub New()
        Me.ErrorStringList = ""
        mvarWCenter = New PointF(123861, 115710)
        OverideProbeMode = False
        Me.waferPartID = ""
        Me.SendDeviceFile = True
        Me.AllowProberToLoad = False
        mProberSoftwareVersion = ProberVersions.Standard
        mProberStepControl = 0
        EOString = vbCrLf
        ToggleReadBias = True
    End Sub
    ''' <summary>
    ''' Pending status bytes are drained first; after VF, 48 or 4E means the lot ended.
    ''' </summary>
    Function LotEndRequest(Optional ByRef sbar As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        Dim rByte As String
        Dim cmd As String
        HandleUnproccessedSRQs()
        cmd = "VF" & EOString

        IBWrite(cmd)
        GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
        rByte = Hex(GpibDevice.SerialPoll())

        Select Case rByte
            Case "484E"
                LotEndRequest = True

            Case "48", "4E" ' This may hang here, not exit!
                LotEndRequest = True

            Case Else   'Some thing went wrong
                LotEndRequest = False
        End Select

    End Function
    ''' <summary>
    ''' ParamNum is sent as two digits, so 5 becomes i05.
    ''' </summary>
    Function RequestParameter(ByRef ParamNum As Short, ByRef ParamResult As String) As Boolean
        Dim cmd As String
        Dim reply As String
        reply = Space(8)

        cmd = "i" & ParamNum.ToString("00") & EOString
        IBWrite(cmd)
        reply = IBRead()
        Dim retStr As String
        retStr = ProcessStringStripLeftnRight(reply, "i", EOString)
        If retStr <> "" Then
            ParamResult = retStr
            RequestParameter = True
        Else
            RequestParameter = False
        End If


    End Function

    ''' <summary>
    ''' Sends G and parses the reply into DevParams. Two global options either lengthen the read
    ''' timeout or busy-wait a set number of ms before the read; the busy-wait blocks the UI thread.
    ''' The result is always True.
    ''' </summary>
    Function GetDeviceParameters(ByRef RetString As String) As Boolean
        Dim cmd As String
        Dim reply As String
        Dim Lastcmd As Boolean
        Dim watch As New CStopWatchMM
        Lastcmd = True
        GpibDevice.IOTimeout = TimeoutValue.T3s
        If BlnCheckFix2 Then GpibDevice.IOTimeout = CheckFix2Time

        cmd = "G" & EOString
        IBWrite(cmd)
        If BlnCheckFix1 Then
            watch.Reset()
            Do
            Loop Until watch.ElapsedTimems > CheckFix1Time
        End If

        reply = IBRead()
        RetString = ProcessStringStripLeftnRight(reply, "", EOString)
        GetDeviceParameterInfo(RetString)
        GpibDevice.IOTimeout = TimeoutValue.T3s
        GetDeviceParameters = Lastcmd
    End Function

    ''' <summary>
    ''' Moves Z by inc, sent as two signed digits: 5 as Z+05 and -3 as Z-03. Returns False only for
    ''' code 53.
    ''' </summary>
    Function MoveZ(ByRef inc As Short, Optional ByRef newZpos As Short = 0) As Boolean
        Dim cmd As String
        Dim rByte As Short
        Dim Lastcmd As Boolean
        Lastcmd = True
        cmd = "Z" & inc.ToString("+00;-00") & EOString  ' Probe Down
        IBWrite(cmd)
        GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
        rByte = GpibDevice.SerialPoll()
        If Hex(rByte) = "43" Then
            newZpos = 0
        ElseIf Hex(rByte) = "53" Then
            Lastcmd = False
        End If
        MoveZ = Lastcmd
    End Function

    ''' <summary>
    ''' J succeeds for status 81, 67 or 66.
    ''' </summary>
    Function GoToNextDie() As Boolean
        Dim Lastcmd As Boolean
        Dim cmd As String
        Dim rByte As Short
        Lastcmd = True
        cmd = "J" & EOString
        IBWrite(cmd)
        GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
        rByte = GpibDevice.SerialPoll()
        If rByte <> 81 And rByte <> 67 And rByte <> 66 Then
            Lastcmd = False
        End If
        GoToNextDie = Lastcmd
    End Function

    ''' <summary>
    ''' Sends b with X and Y as three digits each, so (12, 7) becomes b012007. Codes 47, 4F and 4B
    ''' count as done.
    ''' </summary>
    Function GoToDie(ByRef X As Short, ByRef Y As Short) As Boolean   ' Needs work MUST RUN GetDeviceParameters FIRST to reset changes!!!
        Dim cmd As String
        Dim rByte As String
        Dim Lastcmd As Boolean = True
        'The first time is for moving from the Reference die to Start die
        cmd = "b" & X.ToString("000") & Y.ToString("000") & EOString

        IBWrite(cmd)
        GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)

        rByte = Hex(GpibDevice.SerialPoll())
        Select Case rByte
            Case "47"    'Move complete
                Lastcmd = True
            Case "4F"
                Lastcmd = True
            Case "4B"
                Lastcmd = True
            Case Else
                Lastcmd = False
        End Select
        GoToDie = Lastcmd
    End Function

    ''' <summary>
    ''' Moves the chuck to an absolute position XY, in the same units GetXYCoordinates reports (five
    ''' mils per the class notes). When the reference die is known and the target is more than half
    ''' an index away, a coarse index move runs first. Up to three passes of relative I/J moves then
    ''' close the remaining distance. The result is a Boolean stored in a Short: -1 when the last
    ''' move reply was accepted, 0 otherwise.
    ''' </summary>
    Function GoToAbsolutePosition(ByRef XY As Point, Optional ByRef CompForAngle As Short = 0) As Short
        Dim requestedXOffset As Double
        Dim requestedYOffset As Double
        Dim currLoc As PointF
        Dim curIndexloc As Point
        Dim indXMove As Integer  'The number of indexes to move
        Dim indYMove As Integer  'The number of indexes to move
        Dim XMoveDevMax As Boolean
        Dim YMoveDevMax As Boolean
        Dim cmdTrnslX As Single
        Dim cmdTrnslY As Single
        Dim acceptedXOffset As Double
        Dim acceptedYOffset As Double
        Dim XMovement As Single
        Dim YMovement As Single
        Dim xMoveRes As Double
        Dim yMoveRes As Double
        Dim cmdstr As String = ""
        Dim MoveRes As Boolean
        Dim RetVal As Short = -5
        Dim GPStopwatch As New CStopWatchMM()   'Used in most subs to keep prober response times OK
        Dim IndexGoodpos As Boolean = False
        Dim DieExceed As Boolean = False
        Dim YAlreadyMoved As Boolean = False
        Dim TimeMult As Short = 1
        Dim tmpRes1 As Short = 0
        Dim j As Short
        Dim rByte As Short
        Dim tmpres As Short
        Dim i As Short
        Try
            MoveRes = True
            Dim AtTarget As Boolean = False
            Dim BlnMoveXYSep As Boolean = Not objTester.MoveXYSep
            If BlnLogErrors Then GlobeErrorLogString = "********GoToAbsolutePosition********;" & Now() & ";"
            ' Offsets are measured from the wafer centre less the current block's reference
            ' offsets, so CurrentBlock must already name the block whose offsets apply.
            acceptedXOffset = XY.X - WCenter.X - objWaferDesc.Blocks(CurrentBlock).About.ColRefOffset
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "GotXOf" & vbCrLf
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "XYGO.x= " & XY.X & ";WCenter.X= " & WCenter.X & ";ColRefOffset= " & objWaferDesc.Blocks(CurrentBlock).About.ColRefOffset & ";CurrentBlock= " & CurrentBlock & vbCrLf
            '
            acceptedYOffset = XY.Y - WCenter.Y - objWaferDesc.Blocks(CurrentBlock).About.RowRefOffset
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "GotyOf" & vbCrLf
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "XYGO.y= " & XY.Y & ";WCenter.y= " & WCenter.Y & ";RowRefOffset= " & objWaferDesc.Blocks(CurrentBlock).About.RowRefOffset & vbCrLf


            ' Each axis correction is driven by the other axis's offset. With acceptedYOffset 1000
            ' and XMoveSlope 0.002, xMoveRes is 2 units of X, added only when CompForAngle selects
            ' Bothdirec.
            xMoveRes = acceptedYOffset * XMoveSlope
            yMoveRes = acceptedXOffset * YMoveSlope


            ' Refreshes DevParams so the index sizes in the threshold below match the device file
            ' now loaded on the prober.
            GetDeviceParameters(cmdstr)
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "GotDevParams" & vbCrLf

            ' With XIndexSize 400 the threshold is 200. An X offset of 250 triggers an index move;
            ' 150 does not, and the whole move is left to the fine I/J commands.
            If mvarRefDieAcquired = True And (Math.Abs(acceptedXOffset) > (CDbl(DevParams.XIndexSize(0)) / 2) Or Math.Abs(acceptedYOffset) > (CDbl(DevParams.YIndexSize(0)) / 2)) Then ' if acceptedOffset > half the size of ideal die in each direction

                CalculateIndexToMoveTo(indXMove, indYMove, XY.X, XY.Y)  'XY is Target Location
                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "CalculateIndexToMoveTo" & vbCrLf
                GetXYIndexCoordinates(curIndexloc)
                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "GetXYIndexCoordinates" & vbCrLf

                ' An index move to the index the prober already reports is skipped, so
                ' IndexGoodpos stays False and no settling delay is added.
                If curIndexloc.X <> indXMove Or curIndexloc.Y <> indYMove Then 'Added so not index to the same place.
                    ' MoveByXYIndexAmount returns -1 on success and 0 on failure; RetVal stays -5
                    ' when no index move was sent.
                    RetVal = MoveByXYIndexAmount(CInt(indXMove - curIndexloc.X), CInt(indYMove - curIndexloc.Y), True)
                    tmpRes1 = MoveRes
                    If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "MoveByXYIndexAmount" & vbCrLf
                    IndexGoodpos = True
                End If
            End If
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XOffsetStart= " & acceptedXOffset & ";YOffsetStart= " & acceptedYOffset & vbCrLf
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "acceptXOffset= " & xMoveRes & ";acceptYOffset= " & yMoveRes & vbCrLf
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XIndexSize= " & DevParams.XIndexSize(0) & ";YIndexSize= " & DevParams.YIndexSize(0) & vbCrLf
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XIndexToMove= " & indXMove & ";YIndexToMove= " & indYMove & vbCrLf
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "CurrentXIndex= " & curIndexloc.X & ";CurrentYIndex= " & curIndexloc.Y & vbCrLf
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XMoveSlope= " & XMoveSlope & ";YMoveSlope= " & YMoveSlope & vbCrLf
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "IndexMoveRslt= " & RetVal & vbCrLf
            '****************************************************************************************************************************************
            cmdTrnslX = 0
            cmdTrnslY = 0
            Dim k As Short = 0
            Dim l As Short = 0
            j = 0
            Dim curIndexloc2 As Point
            Dim tmpcompangle As Double
            Dim tmpcompangle1 As Double
            Dim RecMes As String
            Do


                'Waiting Function
                If DelayAfterGpibWrite Then
                    GPStopwatch.Reset()
                    Do
                    Loop Until GPStopwatch.ElapsedTimems > 0
                    If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "DelayTime1= " & CStr(200) & vbCrLf

                End If
                ' After an index move the code waits 1 s, or 4 s when the index move reported
                ' failure, before reading the index back. These waits spin on the UI thread
                ' without DoEvents.
                If IndexGoodpos = True Then
                    If RetVal = 0 Then
                        TimeMult = 4
                    End If
                    GPStopwatch.Reset() 'Causes program to delay

                    Do
                    Loop Until GPStopwatch.ElapsedTimems > 1000 * TimeMult
                    If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "DelayTime2= " & 1000 * TimeMult & vbCrLf
                    If RetVal = 0 Then
                        rByte = GpibDevice.SerialPoll()
                        If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "ResByteAFterIndexFail1= " & Hex(rByte) & vbCrLf
                        'Make difference between prober ready or busy
                        If blnPerformIndexClear Then HandleUnproccessedSRQs()
                    End If
                    GetXYIndexCoordinates(curIndexloc2)
                    ' If the prober has not reached the requested index, one more second is
                    ' allowed and the status byte is polled. IndexGoodpos stays True, so the next
                    ' pass repeats this check.
                    If curIndexloc2.X <> indXMove Or curIndexloc2.Y <> indYMove Then
                        GPStopwatch.Reset() 'Causes program to delay
                        Do
                        Loop Until GPStopwatch.ElapsedTimems > 1000

                        rByte = GpibDevice.SerialPoll()
                        If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "DelayTime2b= " & CStr(100) & vbCrLf
                        If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "ResByteAFterIndexFail2= " & Hex(rByte) & vbCrLf

                    ElseIf curIndexloc2.X = indXMove And curIndexloc2.Y = indYMove Then
                        IndexGoodpos = False
                    End If
                End If

                ' The correction is recomputed from a fresh position reading each pass, so a
                ' partial move in one pass is finished by the next.
                GetXYCoordinates(currLoc)
                If BlnLogErrors Then LogMyEvents.Add("k= " & k & "Target: X= " & XY.X & ",Y= " & XY.Y & " Current: X= " & currLoc.X & ",Y= " & currLoc.Y)
                'Determines if compensating for angle is necessary
                If CompForAngle = CompensationChoice.Bothdirec Then
                    tmpcompangle = xMoveRes
                    tmpcompangle1 = yMoveRes
                ElseIf CompForAngle = CompensationChoice.Perpendic Then
                    tmpcompangle = (YMoveSlope * (XY.X - currLoc.X))
                    tmpcompangle1 = (XMoveSlope * (XY.Y - currLoc.Y))
                ElseIf CompForAngle = CompensationChoice.None Then
                    tmpcompangle = 0
                    tmpcompangle1 = 0
                End If

                requestedXOffset = XY.X - currLoc.X + tmpcompangle
                requestedYOffset = XY.Y - currLoc.Y + tmpcompangle1
                If BlnLogErrors Then LogMyEvents.Add("XOffset= " & requestedXOffset & ",YOffset=" & requestedYOffset)

                ' Because of the rounding, a remaining error under half a unit on both axes counts
                ' as arrived and ends the outer loop.
                If Math.Round(requestedXOffset, 0) = 0 And Math.Round(requestedYOffset, 0) = 0 Then AtTarget = True

                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XStartLoc= " & currLoc.X & ";YStartLoc= " & currLoc.Y & vbCrLf
                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "CurrentXIndex2= " & curIndexloc2.X & ";CurrentYIndex2= " & curIndexloc2.Y & vbCrLf
                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "MoveXAdjust= " & tmpcompangle & ";MoveYAdjust= " & tmpcompangle1 & vbCrLf
                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XOffset= " & requestedXOffset & ";YOffset= " & requestedYOffset & vbCrLf
                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "k= " & k & " Target: X= " & XY.X & ",Y= " & XY.Y & " Current: X= " & currLoc.X & ",Y= " & currLoc.Y
                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & " CompForAngle= " & CompForAngle & vbCrLf
                If AtTarget = False Then
                    XMovement = Math.Round(requestedXOffset, 0)
                    YMovement = Math.Round(requestedYOffset, 0)
                    j = 0
                    l = 0
                    If BlnMoveXYSep = False Then
                        Do 'X Movement
                            ' The move field holds five digits, so larger moves are split: 250000
                            ' is sent as 99999, 99999 and then 50002. Each axis allows at most six
                            ' commands per pass, which covers up to 599994 units.
                            If Math.Abs(XMovement) > 99999 Then
                                cmdTrnslX = (Math.Sign(XMovement) * 99999)
                                XMoveDevMax = True
                                XMovement = XMovement - cmdTrnslX
                            Else
                                cmdTrnslX = XMovement
                                XMoveDevMax = False
                            End If

                            IBWrite("I" & cmdTrnslX.ToString("+00000;-00000") & "01" & EOString)
                            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest) 'Prevents an error from occuring
                            rByte = GpibDevice.SerialPoll()
                            ' Codes 41, 4F, 4B and 47 are all treated as an accepted move. Any
                            ' other status byte sets MoveRes False, but the remaining chunks are
                            ' still sent.
                            Select Case Hex(rByte)
                                Case "41" 'Reply is an "A" above break point completed normally
                                    MoveRes = True
                                Case "4F" 'Reply is an "O" reply
                                    MoveRes = True


                                Case "4B" 'Hit breakpoint and continue not in Reply Mode
                                    MoveRes = True


                                Case "47" 'This means either it is busy, an error occured for example the second move request could take you on a die and it calls a user prompt.
                                    MoveRes = True
                                Case Else
                                    MoveRes = False
                            End Select
                            j = j + 1
                            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XMove Loop" & k & "-" & j & ";Timeout= " & GpibStatusFlags.Timeout & ";DeviceRequest= " & GpibStatusFlags.DeviceServiceRequest & ";DeviceRequest2= " & GpibStatusFlags.SrqInterrupt & ";GpibDevice.LastStatus= " & CStr(GpibDevice.LastStatus) & vbCrLf
                            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XMove LoopA" & k & "-" & j & ";Timeout= " & (GpibDevice.LastStatus And GpibStatusFlags.Timeout) & ";DeviceRequest= " & (GpibDevice.LastStatus And GpibStatusFlags.DeviceServiceRequest) & ";DeviceRequest2= " & (GpibDevice.LastStatus And GpibStatusFlags.SrqInterrupt) & vbCrLf
                            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "ResByte= " & Hex(rByte) & vbCrLf
                        Loop Until XMoveDevMax = False Or j >= 6
                        tmpRes1 = MoveRes
                        Do ' Y movement
                            If Math.Abs(YMovement) > 99999 Then
                                cmdTrnslY = (Math.Sign(YMovement) * 99999)
                                YMoveDevMax = True
                                YMovement = YMovement - cmdTrnslY
                            Else
                                cmdTrnslY = YMovement
                                YMoveDevMax = False
                            End If
                            IBWrite("J" & cmdTrnslY.ToString("+00000;-00000") & "01" & EOString)
                            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest) 'Prevents an error from occuring
                            rByte = GpibDevice.SerialPoll()
                            Select Case Hex(rByte)
                                Case "42" 'Reply is a "B" above break point completed normally
                                    MoveRes = True
                                Case "4F" 'Reply is an "O" reply
                                    MoveRes = True
                                Case "4B" 'Hit breakpoint and continue not in Reply Mode
                                    MoveRes = True
                                Case "47" 'This means either it is busy, an error occured for example the second move request could take you on a die and it calls a user prompt.
                                    MoveRes = True

                                Case Else
                                    MoveRes = False
                            End Select

                            l = l + 1
                            'A failure will occur when the Xmove value or Ymove value is <= than one so tracking of the program does not
                            'go the next position
                            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "YMove Loop" & k & "-" & l & ";Timeout= " & GpibStatusFlags.Timeout & ";DeviceRequest= " & GpibStatusFlags.DeviceServiceRequest & ";DeviceRequest2= " & GpibStatusFlags.SrqInterrupt & ";GpibDevice.LastStatus= " & CStr(GpibDevice.LastStatus) & vbCrLf
                            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "YMove LoopA" & k & "-" & l & ";Timeout= " & (GpibDevice.LastStatus And GpibStatusFlags.Timeout) & ";DeviceRequest= " & (GpibDevice.LastStatus And GpibStatusFlags.DeviceServiceRequest) & ";DeviceRequest2= " & (GpibDevice.LastStatus And GpibStatusFlags.SrqInterrupt) & vbCrLf
                            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "ResByte= " & Hex(rByte) & vbCrLf


                        Loop Until YMoveDevMax = False Or l >= 6
                        tmpRes1 = MoveRes
                    Else

                        'Both X and Y are sent in one GpibMsg 
                        Do
                            If Math.Abs(XMovement) > 99999 Then
                                cmdTrnslX = (Math.Sign(XMovement) * 99999)
                                XMoveDevMax = True
                                XMovement = XMovement - cmdTrnslX
                            Else
                                cmdTrnslX = XMovement
                                XMoveDevMax = False
                                ' The remainder is cleared after the last chunk. If the other axis
                                ' still needs chunks, this axis then sends zero instead of
                                ' repeating its last value.
                                XMovement = 0 'Go to zero to fix problem with loop multiplying when in simultanous mode
                            End If
                            If Math.Abs(YMovement) > 99999 Then
                                cmdTrnslY = (Math.Sign(YMovement) * 99999)
                                YMoveDevMax = True
                                YMovement = YMovement - cmdTrnslY
                            Else
                                cmdTrnslY = YMovement
                                YMoveDevMax = False
                                YMovement = 0 'Go to zero to fix problem with loop multiplying when in simultanous mode
                            End If

                            IBWrite("I" & cmdTrnslX.ToString("+00000;-00000") & "01J" & cmdTrnslY.ToString("+00000;-00000") & "01" & EOString)
                            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest) 'Prevents an error from occuring
                            rByte = GpibDevice.SerialPoll()
                            RecMes = Hex(rByte) & "--"


                            ' Status bytes of 64 and below (rByte - 40 <= 24) are read as the
                            ' prober still busy; only then is the 1 s wait taken before the second
                            ' poll.
                            If Hex(rByte) = "41" Or Hex(rByte) = "42" Or Hex(rByte) = "43" Then   'We have more than a single step movements and less than 99999!
                                DieExceed = True
                                MoveRes = True
                            ElseIf Hex(rByte) = "4F" Then 'O
                                DieExceed = True
                                MoveRes = True
                            ElseIf Hex(rByte) = "4B" Then 'K
                                DieExceed = True
                                MoveRes = False
                            ElseIf Hex(rByte) = "4E" Then 'N
                                DieExceed = True
                            ElseIf (rByte - 40 <= 24) Then 'Make difference between prober ready or busy'
                                DieExceed = False


                            End If

                            If DieExceed = False Then
                                GPStopwatch.Reset()
                                Do
                                Loop Until GPStopwatch.ElapsedTimems > 1000

                                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XResByteRead:= " & DieExceed & vbCrLf
                            End If
                            ' The combined command produces a second status byte for the other
                            ' axis, read here against the same code table.
                            rByte = GpibDevice.SerialPoll()
                            If Hex(rByte) = "41" Or Hex(rByte) = "42" Or Hex(rByte) = "43" Then   'We have more than a single step movements and less than 99999!
                                YAlreadyMoved = True
                                MoveRes = True
                            ElseIf Hex(rByte) = "4F" Then 'O
                                YAlreadyMoved = True
                                MoveRes = True
                            ElseIf Hex(rByte) = "4B" Then 'K
                                YAlreadyMoved = True
                                MoveRes = False
                            ElseIf Hex(rByte) = "4E" Then 'N
                                YAlreadyMoved = True
                            ElseIf (rByte - 40 <= 24) Then 'Make difference between prober ready or busy'
                                YAlreadyMoved = False

                            End If

                            If YAlreadyMoved = False Then
                                GPStopwatch.Reset()
                                Do
                                Loop Until GPStopwatch.ElapsedTimems > 1000 'Introducing this lag will enable the detection of send SRQ
                                If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "XResByteRead:= " & YAlreadyMoved & vbCrLf
                            End If
                            GPStopwatch.Reset() 'Introducing this lag will enable the detection of send SRQ
                            Do
                            Loop Until GPStopwatch.ElapsedTimems > 200
                            If DieExceed = False Or YAlreadyMoved = False Then
                                GlobeErrorLogString = GlobeErrorLogString & "SRQAfterMoveFail-"
                                ' When either reply was not seen, eleven further polls are logged.
                                ' These polls also consume any status bytes still pending, so they
                                ' cannot answer a later command.
                                For i = 0 To 10 'Provide iteration for number of sends to capture every SRQ
                                    tmpres = GpibDevice.SerialPoll()
                                    GlobeErrorLogString = GlobeErrorLogString & Hex(tmpres) & "--"
                                Next
                                GlobeErrorLogString = GlobeErrorLogString & vbCrLf
                            End If

                            j = j + 1
                            RecMes = RecMes & Hex(rByte)
                            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "Loop" & k & "-" & j & ";Timeout= " & GpibStatusFlags.Timeout & ";DeviceRequest= " & GpibStatusFlags.DeviceServiceRequest & ";DeviceRequest2= " & GpibStatusFlags.SrqInterrupt & ";GpibDevice.LastStatus= " & CStr(GpibDevice.LastStatus) & vbCrLf
                            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "LoopA" & k & "-" & j & ";Timeout= " & (GpibDevice.LastStatus And GpibStatusFlags.Timeout) & ";DeviceRequest= " & (GpibDevice.LastStatus And GpibStatusFlags.DeviceServiceRequest) & ";DeviceRequest2= " & (GpibDevice.LastStatus And GpibStatusFlags.SrqInterrupt) & vbCrLf
                            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & "ResByte= " & RecMes & vbCrLf


                        Loop While XMoveDevMax = True Or YMoveDevMax = True And j < 6

                        tmpRes1 = MoveRes
                    End If

                End If

                ' A Retry/Cancel box appears when chunking did not finish. Cancel leaves the outer
                ' loop at once; Retry runs the next correction pass.
                If YMoveDevMax = True Or j >= 6 Or XMoveDevMax = True Or l >= 6 Then
                    Dim moveErrMsg As String = ""
                    If XMoveDevMax = True Then moveErrMsg = "Did not Move enough times in X to get to location" & vbCrLf
                    If j >= 6 Then moveErrMsg = moveErrMsg & "Looped too many times in X to get to location" & vbCrLf
                    If YMoveDevMax = True Then moveErrMsg = moveErrMsg & "Did not Move enough times in Y to get to location" & vbCrLf
                    If l >= 6 Then moveErrMsg = moveErrMsg & "Looped too many times in Y to get to location" & vbCrLf

                    If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString & moveErrMsg

                    If MsgBox(moveErrMsg, MsgBoxStyle.RetryCancel, "Error In Moving to Required Location") = MsgBoxResult.Cancel Then Exit Do
                End If
                ' k counts passes 0, 1 and 2, so at most three correction rounds run.
                k = k + 1
            Loop Until k > 2 Or AtTarget = True

            tmpRes1 = MoveRes
            Dim indLocB As Point

            GetXYIndexCoordinates(indLocB)
            If BlnLogErrors Then
                GetXYIndexCoordinates(indLocB)
                GlobeErrorLogString = GlobeErrorLogString & "CurrentXIndex3= " & indLocB.X & ";CurrentYIndex3= " & indLocB.Y & vbCrLf
                GetXYCoordinates(currLoc)
                GlobeErrorLogString = GlobeErrorLogString & "Final: X= " & currLoc.X & ",Y= " & currLoc.Y & ";"
                GlobeErrorLogString = GlobeErrorLogString & "GoToAbsolutePosition final Success = " & MoveRes & ";"
                GlobeErrorLogString = GlobeErrorLogString & "GoToAbsolutePosition-Exiting function****************************;"

                LogErrors(GlobeErrorLogString)
            End If
        Catch ex As Exception
            ExceptionHandler("GoToAbsolutePosition", ex, ErrModId)
            GlobeErrorLogString = GlobeErrorLogString & "Error1" & j & ";Timeout= " & GpibStatusFlags.Timeout & ";DeviceRequest= " & GpibStatusFlags.DeviceServiceRequest & ";DeviceRequest2= " & GpibStatusFlags.SrqInterrupt & ";GpibDevice.LastStatus= " & CStr(GpibDevice.LastStatus) & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString & "Error2" & j & "A;Timeout= " & (GpibDevice.LastStatus And GpibStatusFlags.Timeout) & ";DeviceRequest= " & (GpibDevice.LastStatus And GpibStatusFlags.DeviceServiceRequest) & ";DeviceRequest2= " & (GpibDevice.LastStatus And GpibStatusFlags.SrqInterrupt) & vbCrLf

            If BlnLogErrors Then

                GlobeErrorLogString = GlobeErrorLogString & "GoToAbsolutePosition-Error Occured>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>;"
                LogErrors(GlobeErrorLogString)
            End If

        End Try
        ' On an exception the value returned is whatever tmpRes1 held when it was thrown, which is
        ' 0 if no move had finished.
        GoToAbsolutePosition = tmpRes1

    End Function
    ''' <summary>
    ''' Rounds the position to whole units and moves with CompForAngle 0; returns
    ''' GoToAbsolutePosition's -1 or 0.
    ''' </summary>
    Function GoToWaferPos(ByVal XYwaf As PointF) As Short
        Dim tmpCenterPos As Point
        Dim newPos As Short = 0
        tmpCenterPos = New Point(XYwaf.X, XYwaf.Y)
        newPos = GoToAbsolutePosition(tmpCenterPos, newPos)
        Return newPos
    End Function
    ''' <summary>
    ''' Returns 1 after moving to the previous enabled block, and 0 at block 0 or when that block is
    ''' disabled.
    ''' </summary>
    Function MoveToPrevBlock() As Short
        Dim targetBlock As Short
        targetBlock = CurrentBlock - 1
        If targetBlock >= 0 AndAlso objWaferDesc.Blocks(targetBlock).Enabled Then
            MoveToBlock(targetBlock)
            Return 1
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Returns 1 after moving to the next enabled block, otherwise the default 0.
    ''' </summary>
    Function MoveToNextBlock() As Short
        Dim targetBlock As Short = Nothing
        targetBlock = CurrentBlock + 1
        If targetBlock < objWaferDesc.Blocks.Length AndAlso
            objWaferDesc.Blocks(targetBlock).Enabled Then
            MoveToBlock(targetBlock)
            MoveToNextBlock = 1
        End If
    End Function
    ''' <summary>
    ''' Keeps the same die row and column in the new block. CurrentBlock changes only after the
    ''' move, so GoToAbsolutePosition subtracts the previous block's reference offsets during it.
    ''' </summary>
    Function MoveToBlock(ByRef Block As Short) As Short
        Dim newPosition As PointF
        With objWaferDesc
            GetXYPositionInBlock(newPosition, CurDieVector, Block)  'In FIVE mils
            GoToWaferPos(New PointF(CInt(newPosition.X), CInt(newPosition.Y)))
        End With
        CurrentBlock = Block
        Return 0
    End Function
    ''' <summary>
    ''' RC.X is a row, clamped to 0..Rows-1, and RC.Y a column, clamped to 0..Columns-1; with 10
    ''' rows, an RC.X of 12 becomes 9. RC is ByRef, so the caller sees the clamped values. The
    ''' target is the block position plus WCenter.
    ''' </summary>
    Function MoveToSliderXYinBlock(ByRef RC As Point) As Short
        'Use when moving from modTestSampleAlignment from Sub "GoToSliderXY", and from PrbrState sub "GoToSlider     XY". Function name changed from GoToSliderXYinBlock
        'The rc point comes in with the Row and Column referred to by Stepthrough object in EXPT setups.
        'Move the sliders with Prescan and step through function

        Dim newPosition As PointF
        Dim ColumnsInBlock As Short
        Dim RowsInBlock As Short

        Dim GPStopwatch As New CStopWatchMM() 'Used in most subs to keep prober response times OK

        '******************SPEED OPTIMIZATION******************
        'Use to calculate new position for X and Y. Compared to the single function call this is
        'much quicker and much less resource intensive whenever possible don't get more info than you need.
        With objWaferDesc
            'We need to get the limits so we do not go out of limits.

            ColumnsInBlock = .Blocks(CurrentBlock).About.Columns
            RowsInBlock = .Blocks(CurrentBlock).About.Rows

        End With

        If RC.X < 0 Then RC.X = 0
        If RC.Y < 0 Then RC.Y = 0

        If RC.X > RowsInBlock - 1 Then RC.X = RowsInBlock - 1
        If RC.Y > ColumnsInBlock - 1 Then RC.Y = ColumnsInBlock - 1
        GetXYPositionInBlock(newPosition, RC, CurrentBlock)  'In FIVE mils

        ' Pre-probe lifts the probe, moves to the offset position, waits preprobedelay, then
        ' touches down and up PreProbeNumberofTimes.
        If objTester.PreProbe Then
            Dim tmpProbPosStatus As Boolean
            tmpProbPosStatus = mvarProbPositionUpOrDown
            objProber.Probe(False)

            GoToWaferPos(New PointF(newPosition.X + WCenter.X + objTester.preprobeXOffset, newPosition.Y + WCenter.Y + objTester.preprobeYOffset))

            GPStopwatch.Wait(objTester.preprobedelay)         'Pause after Z contact
            For prbcnt As Integer = 1 To objTester.PreProbeNumberofTimes
                objProber.Probe(True)
                objProber.Probe(False)

            Next
            objProber.Probe(tmpProbPosStatus)
        End If

        ' The final move is skipped only when pre-probe is on with zero offsets, because the chuck
        ' already stands at the target.
        If objTester.preprobeXOffset <> 0 Or objTester.preprobeYOffset <> 0 Or objTester.PreProbe = False Then
            GoToWaferPos(New PointF(newPosition.X + WCenter.X, newPosition.Y + WCenter.Y))
        End If


        CurDieVector = New Point(RC.X, RC.Y)

    End Function
    ''' <summary>
    ''' Clamps RC like MoveToSliderXYinBlock, but RC is ByVal. With MoveOveride True nothing moves
    ''' and only CurDieVector is updated. GoToWaferPos's -1 becomes True and 0 becomes False, and
    ''' CurDieVector changes only on success.
    ''' </summary>
    Function MoveToSliderXYinBlockDualChan(ByVal RC As Point, Optional ByRef MoveOveride As Boolean = False) As Boolean
        'Use when moving from modTestSampleAlignment from Sub "GoToSliderXY", and from PrbrState sub "GoToSlider     XY". Function name changed from GoToSliderXYinBlock
        'The rc point comes in with the Row and Column referred to by Stepthrough object in EXPT setups.
        'Move the sliders with Prescan and step through function

        Dim newPosition As PointF
        Dim ColumnsInBlock As Short
        Dim RowsInBlock As Short
        Dim Success As Boolean = True
        Dim GPStopwatch As New CStopWatchMM() 'Used in most subs to keep prober response times OK

        '******************SPEED OPTIMIZATION******************
        'Use to calculate new position for X and Y. Compared to the single function call this is
        'much quicker and much less resource intensive whenever possible don't get more info than you need.
        '******************************************************
        With objWaferDesc

            ColumnsInBlock = .Blocks(CurrentBlock).About.Columns
            RowsInBlock = .Blocks(CurrentBlock).About.Rows

        End With


        If RC.X < 0 Then RC.X = 0
        If RC.Y < 0 Then RC.Y = 0

        If RC.X > RowsInBlock - 1 Then RC.X = RowsInBlock - 1
        If RC.Y > ColumnsInBlock - 1 Then RC.Y = ColumnsInBlock - 1

        'Now lets get the XY according to the type of prober we have

        If Not objTester.PrbBothChannels Then
            ' In dual-channel mode the die position comes from GetDualChanXYPositionInBlock, which
            ' maps a slot with remainder 1 back onto the previous one.
            GetXYPositionInBlock(newPosition, RC, CurrentBlock)  'In FIVE mils
        Else
            GetDualChanXYPositionInBlock(newPosition, RC, CurrentBlock)  'In FIVE mils
        End If

        If MoveOveride = False Then

            'Do PreProbe if need to
            If objTester.PreProbe = True Then

                Dim tmpProbPosStatus As Boolean
                tmpProbPosStatus = mvarProbPositionUpOrDown
                objProber.Probe(False)

                GoToWaferPos(New PointF(newPosition.X + WCenter.X + objTester.preprobeXOffset, newPosition.Y + WCenter.Y + objTester.preprobeYOffset))

                GPStopwatch.Wait(objTester.preprobedelay)         'Pause after Z contact
                For prbcnt As Integer = 1 To objTester.PreProbeNumberofTimes
                    objProber.Probe(True)
                    objProber.Probe(False)
                Next
                ' Puts the probe back in the up or down state it had before pre-probing.
                objProber.Probe(tmpProbPosStatus)

            End If

            If objTester.preprobeXOffset <> 0 Or objTester.preprobeYOffset <> 0 Or objTester.PreProbe = False Then

                Success = CBool(GoToWaferPos(New PointF(newPosition.X + WCenter.X, newPosition.Y + WCenter.Y)))
            End If
        End If
        If Success = True Then

            CurDieVector = New Point(RC.X, RC.Y)
        End If

        MoveToSliderXYinBlockDualChan = Success

    End Function
    ' Moves ProbCard to the Absolute position within a Block
    Sub GetXYPositionInBlock(ByRef XY As PointF, Optional ByVal DieRC As Point? = Nothing, Optional ByRef Block As Short = -1)
        If Block < 0 Then
            Block = CurrentBlock
        End If
        If Not DieRC.HasValue Then DieRC = CurDieVector
        objWaferDesc.Blocks(Block).DieXYPosition(DieRC.Value, XY)
    End Sub
    ''' <summary>
    ''' The die is chosen by slot remainder before the block converts it to a position.
    ''' </summary>
    Sub GetDualChanXYPositionInBlock(ByRef XY As PointF, Optional ByVal DieRC As Point? = Nothing, Optional ByRef Block As Short = -1)
        'This sub calculates the real X or Y location based not on the given die RC vector but on what die really needs to be probed.
        'In Dual channel measurement mode the die points in an odd column (or row) are not probed, but rather the die point in the previous one.


        If Block < 0 Then
            Block = CurrentBlock
        End If
        If Not DieRC.HasValue Then DieRC = CurDieVector
        Dim tmpDieRC As Point
        tmpDieRC = DieRC.Value
        If objWaferDesc.ProductionOrder = ProductionOrders.ColumnBeforeRow Then  'Check production order to know what row or colum to be handel first
            ' Only a remainder of exactly 1 is shifted back. With StepNSliders 2, column 5 becomes
            ' 4; with StepNSliders 3, column 4 becomes 3 and column 5 stays as it is.
            If tmpDieRC.Y Mod objTester.StepNSliders = 1 Then
                tmpDieRC.Y = tmpDieRC.Y - 1 'Make odd columns be even

            End If
        Else

            If tmpDieRC.X Mod objTester.StepNSliders = 1 Then
                tmpDieRC.X = tmpDieRC.X - 1 'Make odd Rows even
            End If


        End If
        objWaferDesc.Blocks(Block).DieXYPosition(tmpDieRC, XY)


    End Sub

    ''' <summary>
    ''' Cuts the G reply into DevParams using the fixed layout. A short reply gives empty text for
    ''' fields that start past its end. The result is also copied to DevParamList.
    ''' </summary>
    Private Sub GetDeviceParameterInfo(ByRef BitString As String)
        SetDeviceParametersBits()

        DevParams.WaferName(0) = Mid(BitString, DevParams.WaferName(2), DevParams.WaferName(1))

        DevParams.WaferSize(0) = Mid(BitString, DevParams.WaferSize(2), DevParams.WaferSize(1))

        DevParams.FlatOrientationAngle(0) = Mid(BitString, DevParams.FlatOrientationAngle(2), DevParams.FlatOrientationAngle(1))

        ' XIndexSize and YIndexSize are converted to numbers by GoToAbsolutePosition and
        ' CalculateIndexToMoveTo; a blank field makes those conversions throw.
        DevParams.XIndexSize(0) = Mid(BitString, DevParams.XIndexSize(2), DevParams.XIndexSize(1))

        DevParams.YIndexSize(0) = Mid(BitString, DevParams.YIndexSize(2), DevParams.YIndexSize(1))

        DevParams.Overdrive(0) = Mid(BitString, DevParams.Overdrive(2), DevParams.Overdrive(1))

        DevParams.EdgeCorrect(0) = Mid(BitString, DevParams.EdgeCorrect(2), DevParams.EdgeCorrect(1))
        DevParams.ConsecutiveFailMode(0) = Mid(BitString, DevParams.ConsecutiveFailMode(2), DevParams.ConsecutiveFailMode(1))

        DevParams.ConsecutiveFailCount(0) = Mid(BitString, DevParams.ConsecutiveFailCount(2), DevParams.ConsecutiveFailCount(1))

        DevParams.ConsecutiveFailSkip(0) = Mid(BitString, DevParams.ConsecutiveFailSkip(2), DevParams.ConsecutiveFailSkip(1))

        DevParams.PreSetX(0) = Mid(BitString, DevParams.PreSetX(2), DevParams.PreSetX(1))

        DevParams.PreSetY(0) = Mid(BitString, DevParams.PreSetY(2), DevParams.PreSetY(1))

        DevParams.Dummy1(0) = Mid(BitString, DevParams.Dummy1(2), DevParams.Dummy1(1))

        DevParams.MultiTestingYesNo(0) = Mid(BitString, DevParams.MultiTestingYesNo(2), DevParams.MultiTestingYesNo(1))

        DevParams.MultiTestingMode(0) = Mid(BitString, DevParams.MultiTestingMode(2), DevParams.MultiTestingMode(1))

        DevParams.MultiTestingLocation(0) = Mid(BitString, DevParams.MultiTestingLocation(2), DevParams.MultiTestingLocation(1))

        DevParams.MultiTestingMultiDie(0) = Mid(BitString, DevParams.MultiTestingMultiDie(2), DevParams.MultiTestingMultiDie(1))

        DevParams.Dummy2(0) = Mid(BitString, DevParams.Dummy2(2), DevParams.Dummy2(1))
        DevParamList.Initialize()
        DevParamList = DevParams


    End Sub

    ''' <summary>
    ''' Uses a 300 ms timeout for the ni reply and always returns True.
    ''' </summary>
    Function GetProbeCardAllignResult(ByRef RetString As String) As Boolean
        Dim Lastcmd As Boolean
        Dim reply As String
        Dim cmd As String
        Lastcmd = True
        GpibDevice.IOTimeout = TimeoutValue.T300ms
        cmd = "ni" & EOString
        IBWrite(cmd)
        reply = IBRead()
        RetString = ProcessStringStripLeftnRight(reply, "ni", EOString)

        GpibDevice.IOTimeout = TimeoutValue.T3s
        GetProbeCardAllignResult = Lastcmd
    End Function

    ''' <summary>
    ''' Decides from cassette status and lot parameters whether a lot is running. With
    ''' OverideProbeMode it returns True without querying. It returns True when the slot is non-zero
    ''' and the first cassette status is 2. It returns False for the all-zero idle pattern on a
    ''' Standard prober, a wafers-left field of FF, any other combination, and any exception.
    ''' </summary>
    Function CheckIfProberInProbeState() As Boolean
        'This sub check is the prober is in load prober condition or already started and hence ready to probe:
        CheckIfProberInProbeState = True
        Dim CassStausstr As String = ""
        Dim LotParastr As String = ""
        Try
            If OverideProbeMode Then
                CheckIfProberInProbeState = True
            Else
                GetCassetteStatus(CassStausstr, False, gfrmMain._sbar_Panel1)
                GetLotParameters(LotParastr, gfrmMain._sbar_Panel1)
                CheckIfProberInProbeState = False
                If CassStausstr = "000000" And LotParastr = "00000000000000000000000" And ProberSoftwareVersion = 0 Then  'This indicates the prober in not in probe state and ready to be loaded

                    CheckIfProberInProbeState = False
                ElseIf Mid(CassStausstr, 3, 2) = "FF" Then
                    CheckIfProberInProbeState = False
                ElseIf Mid(CassStausstr, 1, 2) <> 0 And Mid(CassStausstr, 5, 1) = 2 Then  'Probing under way
                    CheckIfProberInProbeState = True
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("CheckIfProberInProbeState", ex, ErrModId)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Re-reads the wafer centre and moves to the reference die, returning the chuck to where it
    ''' started. The start button colour reports the outcome: green when already probing, blue when
    ''' the prober was found in probe state, red otherwise. Without a reference die, WCenter falls
    ''' back to the default in mvarWCenter.
    ''' </summary>
    Sub setFeducial()
        Dim REFdieLoc As PointF
        Dim WCloc As Point
        Try
            LogMyEvents.Clear()
            If Probing Then
                objProber.RequestWaferCentPos(New Point(0, 0), WCloc)
                WCenter = WCloc
                If (BlnLogErrors) Then LogMyEvents.Add("Probing:WaferCenter: X= " & WCenter.X & ";Y= " & WCenter.Y)
                ' MoveToReferenceDie also overwrites XMoveSlope and YMoveSlope, so later absolute
                ' moves use slopes measured on this wafer.
                mvarRefDieAcquired = MoveToReferenceDie(True, REFdieLoc)
                If (BlnLogErrors) Then LogMyEvents.Add("Probing:RefDie: X= " & REFdieLoc.X & ";Y= " & REFdieLoc.Y)
                gfrmMain.CmdStart.ForeColor = Color.Green
            ElseIf (CheckIfProberInProbeState()) Then
                gfrmMain.CmdStart.ForeColor = Color.Blue
                Probing = True
                objProber.RequestWaferCentPos(New Point(0, 0), WCloc)
                WCenter = WCloc
                If (BlnLogErrors) Then LogMyEvents.Add("ProbeState:WaferCenter: X= " & WCenter.X & ";Y= " & WCenter.Y)

                mvarRefDieAcquired = MoveToReferenceDie(True, REFdieLoc)
                If (BlnLogErrors) Then LogMyEvents.Add("ProbeState:RefDie: X= " & REFdieLoc.X & ";Y= " & REFdieLoc.Y)

            Else
                gfrmMain.CmdStart.ForeColor = Color.Red
                Probing = False
                mvarRefDieAcquired = False
                WCenter = mvarWCenter
            End If
            If mvarRefDieAcquired Then
                If Not BlnLogErrors = 0 Then LogMyEvents.Add("RefDieAquired")
                If objTester.RecalcRefDieOffs Then
                    ' Offsets are stored relative to the wafer centre. A reference die at (130000,
                    ' 120000) with centre (124000, 116000) gives offsets (6000, 4000).
                    ' CalculateIndexToMoveTo adds WCenter back to find the reference die.
                    objWaferDesc.RefDieXOffs = REFdieLoc.X - WCenter.X
                    objWaferDesc.RefDieYOffs = REFdieLoc.Y - WCenter.Y
                    If BlnLogErrors Then LogMyEvents.Add("RefDieOffs: X= " & objWaferDesc.RefDieXOffs & ";Y= " & objWaferDesc.RefDieYOffs)
                End If
            Else
                WCenter = mvarWCenter
                If (BlnLogErrors) Then LogMyEvents.Add("RefDieNotAquired: X= " & WCenter.X & ";Y= " & WCenter.Y)
            End If
            If (BlnLogErrors) Then SaveFile(LogMyEvents)
        Catch ex As Exception
            ExceptionHandler("setFeducial", ex, ErrModId)
            If (BlnLogErrors) Then
                LogMyEvents.Add("setFeducial Exception Occured;" & ex.Message)
                SaveFile(LogMyEvents)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' waferPartID set here drives the log file name in AutoLogChange and the serial numbers in
    ''' EnableHeads.
    ''' </summary>
    Function getWaferPartId() As String
        Dim tmpstr As String = ""
        GetWaferID(tmpstr, gfrmMain._sbar_Panel1)
        waferPartID = tmpstr
        Return tmpstr
    End Function

    ''' <summary>
    ''' A non-numeric reply returns 0.
    ''' </summary>
    Function GetWaferTemp() As Double
        Dim reply As String
        Dim actString As String
        reply = Space(13)
        IBWrite("f1" & EOString)
        reply = IBRead()
        actString = ProcessStringStripLeftnRight(reply, "", EOString)
        If IsNumeric(actString) Then GetWaferTemp = CDbl(actString)
    End Function
    Function GetWaferTempAsString() As String
        Dim reply As String
        Dim actString As String
        reply = Space(13)
        IBWrite("f1" & EOString)
        reply = IBRead()
        actString = ProcessStringStripLeftnRight(reply, "", EOString)
        GetWaferTempAsString = actString
        ' Numeric replies are normalised through Double, so +025.0 comes back as 25.
        If IsNumeric(actString) Then GetWaferTempAsString = CDbl(actString)
    End Function
    ''' <summary>
    ''' The target is sent as three signed digits: 25 as h+025, -5 as h-005.
    ''' </summary>
    Function SetWaferTemp(ByRef TargetTemp As Double, Optional ByVal sbarPNL As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        Dim rByte As Short
        IBWrite("h" & TargetTemp.ToString("+000;-000") & EOString)
        GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
        rByte = GpibDevice.SerialPoll()
        If Hex(rByte) = "59" Then
            SetWaferTemp = True
            If sbarPNL IsNot Nothing Then sbarPNL.Text = "Chuck Temperature Being Set @ " & TargetTemp & " C"
        Else
            SetWaferTemp = False
        End If
    End Function
    ''' <summary>
    ''' Opens a new log file when any key selected in objTester.AutoLogChange (wafer ID, block type,
    ''' block, row, column) differs from the last snapshot. The new name is the current log name
    ''' parts plus "." and each selected value; wafer W1 and row 3 append .W1.3. With the site
    ''' option and no change, a file is opened only when that name differs from the current log file
    ''' name. The snapshot is always updated at the end, so reset_Renamed True only records the
    ''' current state.
    ''' </summary>
    Sub AutoLogChange(Optional ByRef reset_Renamed As Boolean = False)
        Dim tmpres As Integer
        Dim tmpres1 As Boolean
        Dim tmpstr As String = ""
        Dim newpath As String
        Dim prosName As String
        Dim newfilename As String
        Dim tmpmultisiteLog As Boolean = False
        If reset_Renamed = False Then
            tmpres = objTester.AutoLogChange
            tmpres1 = ((tmpres And clsTest.AutoLogResetChoice.WaferID) > 0 And waferPartID <> AutoLogWafID)
            tmpres1 = tmpres1 Or ((tmpres And clsTest.AutoLogResetChoice.BlockType) > 0 And objWaferDesc.Blocks(CurrentBlock).About.StrName <> AutoLogBlckType)
            tmpres1 = tmpres1 Or ((tmpres And clsTest.AutoLogResetChoice.Block) > 0 And CurrentBlock <> AutoLogBlock)
            tmpres1 = tmpres1 Or ((tmpres And clsTest.AutoLogResetChoice.Row) > 0 And CurDieVector.X <> AutoLogRow)
            tmpres1 = tmpres1 Or ((tmpres And clsTest.AutoLogResetChoice.Column) > 0 And CurDieVector.Y <> AutoLogColumn)
            tmpmultisiteLog = ((tmpres And clsTest.AutoLogResetChoice.site) > 0)

            If tmpres1 Or tmpmultisiteLog Then

                If (tmpres And clsTest.AutoLogResetChoice.WaferID) Then tmpstr = tmpstr & "." & waferPartID
                If (tmpres And clsTest.AutoLogResetChoice.BlockType) Then tmpstr = tmpstr & "." & objWaferDesc.Blocks(CurrentBlock).About.StrName
                If (tmpres And clsTest.AutoLogResetChoice.Block) Then tmpstr = tmpstr & "." & objWaferDesc.Blocks(CurrentBlock).BlockName
                If (tmpres And clsTest.AutoLogResetChoice.Row) Then tmpstr = tmpstr & "." & CurDieVector.X
                If (tmpres And clsTest.AutoLogResetChoice.Column) Then tmpstr = tmpstr & "." & CurDieVector.Y

                prosName = QST.OptionsParameters.LogFileName
                newpath = ParseLast(prosName, "\")
                newfilename = ParseNext(prosName, ".")
                Dim prevCreatePolicy As Boolean
                prevCreatePolicy = QST.OptionsParameters.AutoCreateLogFile

                ' AutoCreateLogFile is forced on for the open and set back to the user's value
                ' afterwards.
                QST.OptionsParameters.AutoCreateLogFile = True
                If tmpres1 Then 'If something changed then create new file 
                    QST.QuasiParameters.OpenLogFile(newpath & "\" & newfilename & tmpstr)
                ElseIf tmpmultisiteLog Then
                    If Not (newpath & "\" & newfilename & tmpstr = QST.OptionsParameters.LogFileName) Then
                        QST.QuasiParameters.OpenLogFile(newpath & "\" & newfilename & tmpstr)
                    End If
                    'If we just saved the info on a new wafer then only change the name on the Exist file and not create a new one.
                End If

                QST.OptionsParameters.AutoCreateLogFile = prevCreatePolicy
            End If
        End If
        'Now set the new state
        AutoLogWafID = waferPartID
        AutoLogBlckType = objWaferDesc.Blocks(CurrentBlock).About.StrName
        AutoLogBlock = CurrentBlock
        AutoLogRow = CurDieVector.X
        AutoLogColumn = CurDieVector.Y
    End Sub

    ''' <summary>
    ''' Fills the head-select table and head serial numbers along the current row (ColumnBeforeRow)
    ''' or column (otherwise) of block blockn. blockn defaults to CurrentBlock, and rown or dien to
    ''' CurDieVector. The ByRef dien (row order) or rown (column order) is overwritten with the
    ''' first enabled position. Returns True when at least one head is enabled.
    ''' </summary>
    Function EnableHeads(Optional ByRef blockn As Short = -1, Optional ByRef rown As Short = -1, Optional ByRef dien As Short = -1) As Boolean
        'This function defines if a table or column is defined to be measured and then send SN of heads to be measured.
        'This function will check that there are no out of range heads and that the exist more than one to be measured.
        'It returns true is something can be measured in the current block or false if nothing can be measured.

        'This function returns FALSE if all heads are disabled, there are no gross dies,
        'or no sliders left in the block.  Otherwise, returns TRUE.
        Dim fcnIndex As Short = 0
        Dim tmpcnt As Short
        Dim HeadSNs() As String
        Dim DieFoundGood As Boolean
        Dim BlnPerfCH1 As Boolean
        Dim inti As Integer
        Dim prbCh As Short
        BlnPerfCH1 = objTester.PrbBothChannels
        prbCh = objTester.ChToProbe
        Dim tmphdselayout As clsXarrayShell
        Dim tmphdselayoutCol As clsXarrayShell
        ' In broken-bar mode every slot of the head table is enabled and named SR0, SR1 and so on,
        ' all on the channel given by MapHeadsToCH1.
        If BrokenBar Then
            tmphdselayout = QST.OptionsParameters.hdSelect
            ReDim HeadSNs(tmphdselayout.Upperbound(1))
            fcnIndex = 0 'BrokenBar supports only one channel for now
            DieFoundGood = True
            While fcnIndex <= tmphdselayout.Upperbound(1)
                tmphdselayout.Value(fcnIndex, 1) = 1
                tmphdselayout.Value(fcnIndex, 2) = "SR" & fcnIndex
                tmphdselayout.Value(fcnIndex, 4) = 0
                tmphdselayout.Value(fcnIndex, 5) = Math.Abs(CShort(objTester.MapHeadsToCH1))
                HeadSNs(fcnIndex) = waferPartID
                fcnIndex = fcnIndex + 1
            End While
            tmphdselayout = Nothing
            tmpcnt = fcnIndex
        Else
            If blockn < 0 Then
                blockn = CurrentBlock
            End If
            tmphdselayoutCol = QST.OptionsParameters.hdSelect
            ReDim HeadSNs(tmphdselayoutCol.Upperbound(1))
            tmpcnt = 0
            fcnIndex = 0
            If objWaferDesc.ProductionOrder = ProductionOrders.ColumnBeforeRow Then

                If rown < 0 Then
                    rown = CurDieVector.X
                End If

                inti = objWaferDesc.Blocks(blockn).About.Columns - 1

                While fcnIndex <= tmphdselayoutCol.Upperbound(1)

                    ' Table slots beyond the block's column count are disabled and left unnamed,
                    ' so a table wider than the block never selects dies outside it.
                    If fcnIndex > inti Then
                        tmphdselayoutCol.Value(fcnIndex, 1) = False
                        tmphdselayoutCol.Value(fcnIndex, 2) = ""
                    Else
                        ' A head is enabled only when its die is available and its TestOutcome is
                        ' 0 or less.
                        tmphdselayoutCol.Value(fcnIndex, 1) = objWaferDesc.Blocks(blockn).DieAvailable(New Point(CInt(rown), CInt(fcnIndex))) And objWaferDesc.Blocks(blockn).TestOutcome(New Point(CInt(rown), CInt(fcnIndex))) <= 0
                        If tmphdselayoutCol.Value(fcnIndex, 1) Then
                            If Not DieFoundGood Then
                                dien = fcnIndex
                            End If
                            DieFoundGood = True
                            tmphdselayoutCol.Value(fcnIndex, 2) = objWaferDesc.GetHeadSN(New Point(CInt(rown), CInt(fcnIndex)), blockn)
                        End If
                    End If

                    ' CShort(True) is -1, so this yields slot Mod StepNSliders when both channels
                    ' are probed and 0 otherwise; with StepNSliders 2, slot 3 gives 1.
                    tmphdselayoutCol.Value(fcnIndex, 4) = Math.Abs(CShort(-CShort(BlnPerfCH1) * fcnIndex Mod objTester.StepNSliders))

                    'Adjustments to head selection regarding which channel calls the routine,
                    'ie either Ch1 is defined as CH thats the one to be probed or whether its the other way round.


                    If BlnPerfCH1 Then 'Here we are restricting the user to specifly in the Comms expt Ch1=True by specifying that the number of step sliders cannot be less than 2

                        ' The channel alternates with the slot. With StepNSliders 2 and a positive
                        ' pitch, slot 0 goes to channel 0 and slot 1 to channel 1; a zero or
                        ' negative pitch swaps them.
                        If objWaferDesc.Blocks(blockn).About.ColPitch > 0 Then  'As the pitch is negative, we assume that Ch1 probes heads closest to the wafer center
                            tmphdselayoutCol.Value(fcnIndex, 5) = fcnIndex Mod objTester.StepNSliders

                        Else
                            tmphdselayoutCol.Value(fcnIndex, 5) = (fcnIndex + 1) Mod (objTester.StepNSliders)
                        End If

                    Else
                        tmphdselayoutCol.Value(fcnIndex, 5) = prbCh

                    End If

                    If tmphdselayoutCol.Value(fcnIndex, 1) Then
                        ' Every enabled head gets waferPartID as its serial number, packed into
                        ' the first tmpcnt entries in slot order.
                        HeadSNs(tmpcnt) = waferPartID
                        tmpcnt = tmpcnt + 1
                    End If

                    fcnIndex = fcnIndex + 1
                End While
            Else
                If dien < 0 Then
                    dien = CurDieVector.Y
                End If

                inti = objWaferDesc.Blocks(blockn).About.Rows - 1
                While fcnIndex <= tmphdselayoutCol.Upperbound(1)
                    If fcnIndex > inti Then
                        tmphdselayoutCol.Value(fcnIndex, 1) = False
                        tmphdselayoutCol.Value(fcnIndex, 2) = ""
                    Else
                        tmphdselayoutCol.Value(fcnIndex, 1) = objWaferDesc.Blocks(blockn).DieAvailable(New Point(CInt(fcnIndex), CInt(dien))) And objWaferDesc.Blocks(blockn).TestOutcome(New Point(CInt(fcnIndex), CInt(dien))) <= 0

                        If tmphdselayoutCol.Value(fcnIndex, 1) Then
                            If Not DieFoundGood Then
                                rown = fcnIndex
                            End If
                            DieFoundGood = True
                            tmphdselayoutCol.Value(fcnIndex, 2) = objWaferDesc.GetHeadSN(New Point(CInt(fcnIndex), CInt(dien)), blockn)
                        End If
                    End If

                    tmphdselayoutCol.Value(fcnIndex, 4) = Math.Abs(CShort(-CShort(BlnPerfCH1) * fcnIndex Mod objTester.StepNSliders))

                    'Adjustments to head selection regarding which channel calls the routine,
                    'ie either Ch1 is defined as CH thats the one to be probed or whether its the other way round.


                    If BlnPerfCH1 Then 'Here we are restricting the user to specifly in the Comms expt Ch1=True by specifying that the number of step sliders cannot be less than 2

                        If objWaferDesc.Blocks(blockn).About.RowPitch > 0 Then  'As the pitch is negative, we assume that Ch1 probes heads closest to the wafer center
                            tmphdselayoutCol.Value(fcnIndex, 5) = fcnIndex Mod objTester.StepNSliders

                        Else
                            tmphdselayoutCol.Value(fcnIndex, 5) = (fcnIndex + 1) Mod (objTester.StepNSliders)
                        End If

                    Else
                        tmphdselayoutCol.Value(fcnIndex, 5) = prbCh

                    End If

                    If tmphdselayoutCol.Value(fcnIndex, 1) Then
                        HeadSNs(tmpcnt) = waferPartID
                        tmpcnt = tmpcnt + 1
                    End If
                    fcnIndex = fcnIndex + 1
                End While
            End If
            tmphdselayoutCol = Nothing
        End If
        Dim hdlay As clsXarrayShell
        hdlay = QST.DesignatorsParameters.HdSerNumber
        ' The designators are resized and written only when a head was enabled; otherwise the
        ' previous serial numbers stay.
        If DieFoundGood Then
            QST.DesignatorsParameters.RedimDesignators()
            For fcnIndex = 0 To tmpcnt - 1
                hdlay.Value(fcnIndex, 1) = HeadSNs(fcnIndex)
            Next
        End If
        hdlay = Nothing

        Return DieFoundGood
    End Function
    Function SetBBModeXY(ByRef rsltx As Integer, ByRef rsltY As Integer, ByRef ptnum As Short) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Moves to slider dienum of a broken bar that starts at (BarSetPt1X, BarSetPt1Y). The path is
    ''' either a circular arc of radius BrokenBarRadius or a straight line using the X and Y
    ''' pitches.
    ''' </summary>
    Sub GoToBBSlider(ByRef dienum As Short)
        Dim xv As Single
        Dim yv As Single
        Dim rv As Single
        Dim rotv As Single
        Dim tmppos As Point
        Dim ptfiller As Short

        If BrokenBarArc Then
            xv = BarSetPt1X
            yv = BarSetPt1Y
            rv = BrokenBarRadius
            ' The arc angle, in radians, is zero at the middle slider: with 10 sliders, slider 5
            ' lands exactly on the set point. For slider 0 with Y pitch 100 and radius 10000 the
            ' angle is 0.05, giving X about 12.5 less and Y about 499.8 less than the set point.
            rotv = (((BrokenBarNumSliders / 2) - dienum) * BrokenBarYPitch) / rv
            xv = xv - rv + rv * Math.Cos(rotv)
            yv = yv - (rv * Math.Sin(rotv))
            tmppos = New Point(xv, yv)
            ptfiller = 0
            GoToAbsolutePosition(tmppos, ptfiller)
        Else  'move linearly
            ' In linear mode, slider 3 with X pitch 50 and Y pitch 0 is 150 units from the set
            ' point in X.
            tmppos = New Point(BarSetPt1X + (dienum * BrokenBarXPitch), BarSetPt1Y + (dienum * BrokenBarYPitch))
            ptfiller = 0
            GoToAbsolutePosition(tmppos, ptfiller)
        End If
    End Sub
    'Always do SetZprobpos before checking and setting mode
    Function YieldDataRequest(ByRef RsltStr As String) As Boolean
        Dim reply As String
        Dim actString As String
        Dim success As Boolean = False
        IBWrite("y" & EOString)
        reply = IBRead()
        Dim tmpstr As String
        tmpstr = "y"
        actString = ProcessStringStripLeftnRight(reply, tmpstr, EOString)
        If Len(actString) <> 0 Then
            RsltStr = actString
            success = True
        End If
        YieldDataRequest = success
    End Function

    Function GrossValueRequest(ByRef RsltStr As String) As Boolean
        Dim reply As String
        Dim actString As String
        Dim success As Boolean = False
        IBWrite("Y" & EOString)
        reply = IBRead()
        Dim tmpstr As String
        tmpstr = "Y"
        actString = ProcessStringStripLeftnRight(reply, tmpstr, EOString)
        If Len(actString) <> 0 Then

            RsltStr = actString
            success = True
        End If
        GrossValueRequest = success
    End Function
    ''' <summary>
    ''' Each DevParams field keeps its length in element 1 and its 1-based start in element 2;
    ''' GetDeviceParameterInfo puts the text into element 0. The fields run back to back and the
    ''' layout ends at character 198 (start 68 plus 131 bytes), so changing one length means moving
    ''' every later start.
    ''' </summary>
    Private Sub SetDeviceParametersBits()
        DevParams.Initialize()
        DevParams.WaferName(1) = 20 ' number of bytes
        DevParams.WaferName(2) = 1  ' first byte of 20 in the string

        DevParams.WaferSize(1) = 1 ' number of bytes
        DevParams.WaferSize(2) = 21  ' first byte of 1 in the string

        DevParams.FlatOrientationAngle(1) = 1 ' number of bytes
        DevParams.FlatOrientationAngle(2) = 22  ' first byte of 1 in the string

        DevParams.XIndexSize(1) = 5 ' number of bytes
        DevParams.XIndexSize(2) = 23  ' first byte of 5 in the string

        DevParams.YIndexSize(1) = 5 ' number of bytes
        DevParams.YIndexSize(2) = 28  ' first byte of 5 in the string

        DevParams.Overdrive(1) = 3 ' number of bytes
        DevParams.Overdrive(2) = 33  ' first byte of 3 in the string

        DevParams.EdgeCorrect(1) = 2 ' number of bytes
        DevParams.EdgeCorrect(2) = 36  ' first byte of 2 in the string

        DevParams.ConsecutiveFailMode(1) = 1 ' number of bytes
        DevParams.ConsecutiveFailMode(2) = 38  ' first byte of 1 in the string

        DevParams.ConsecutiveFailCount(1) = 2 ' number of bytes
        DevParams.ConsecutiveFailCount(2) = 39  ' first byte of 2 in the string

        DevParams.ConsecutiveFailSkip(1) = 1 ' number of bytes
        DevParams.ConsecutiveFailSkip(2) = 41  ' first byte of 1 in the string

        DevParams.PreSetX(1) = 3 ' number of bytes
        DevParams.PreSetX(2) = 42  ' first byte of 3 in the string

        DevParams.PreSetY(1) = 3 ' number of bytes
        DevParams.PreSetY(2) = 45  ' first byte of 3 in the string

        DevParams.Dummy1(1) = 15 ' number of bytes
        DevParams.Dummy1(2) = 48  ' first byte of 15 in the string

        DevParams.MultiTestingYesNo(1) = 1 ' number of bytes
        DevParams.MultiTestingYesNo(2) = 63  ' first byte of 1 in the string

        DevParams.MultiTestingMode(1) = 1 ' number of bytes
        DevParams.MultiTestingMode(2) = 64  ' first byte of 1 in the string

        DevParams.MultiTestingLocation(1) = 2 ' number of bytes
        DevParams.MultiTestingLocation(2) = 65  ' first byte of 2 in the string

        DevParams.MultiTestingMultiDie(1) = 1 ' number of bytes
        DevParams.MultiTestingMultiDie(2) = 67  ' first byte of 1 in the string

        DevParams.Dummy2(1) = 131 ' number of bytes
        DevParams.Dummy2(2) = 68  ' first byte of 131 in the string


    End Sub

    ''' <summary>
    ''' Sends e, the same command StopProber sends; 59 or no status byte (0) counts as the buzzer
    ''' on.
    ''' </summary>
    Function AlarmBuzzer(ByRef alarmmsg As String, Optional ByRef sbarPNL As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        'This Function activates the prober's error buzzer, this is important to let operator know when an error occurs so he can attempt
        'to turn of the espector-prober power , if easible to avoid damage to the probe card or chuck.
        Dim rByte As Short
        IBWrite("e" & EOString)
        GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
        rByte = GpibDevice.SerialPoll()

        If Hex(rByte) = "59" Or rByte = 0 Then
            AlarmBuzzer = True
            If sbarPNL IsNot Nothing Then sbarPNL.Text = "Alarm Buzzer On: " & alarmmsg

        ElseIf Hex(rByte) = "4B" Then
            AlarmBuzzer = False
        Else
            AlarmBuzzer = False
        End If

    End Function


    Function SetLotParameters(ByRef LotName As String, Optional ByRef sbarPNL As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        Dim ResFlag As Boolean
        Dim rByte As Short
        Dim tmpstr As String = ""
        IBWrite("L101" & LotName & Space(20 - Len(LotName)) & EOString)
        GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
        rByte = GpibDevice.SerialPoll()

        If Hex(rByte) = "59" Then
            ResFlag = True
            If sbarPNL IsNot Nothing Then sbarPNL.Text = "Lot Name Set too: " & LotName
        Else
            ResFlag = False
            CheckForProberError(tmpstr)
            If sbarPNL IsNot Nothing Then sbarPNL.Text = "Could not Set Lot: " & tmpstr

        End If
        Return ResFlag

    End Function
    Function GetLotParameters(ByRef LotResult As String, Optional ByRef sbar As System.Windows.Forms.ToolStripStatusLabel = Nothing) As Boolean
        'This sub is called by the ShowHistory sub in modtestsampl
        Dim cmd As String
        Dim reply As String
        reply = Space(100)

        cmd = "g" & EOString
        IBWrite(cmd)
        reply = IBRead()
        LotResult = ProcessStringStripLeftnRight(reply, "", EOString)
        'Size of input string varies depending on number of wafers on the cassetee!
        If LotResult <> "" Then
            GetLotParameters = True
        Else
            GetLotParameters = False
        End If
    End Function
    ''' <summary>
    ''' Works out the target die index for the absolute location (xloc, yloc) and returns it through
    ''' XIndex and YIndex. The function result is always False. It sends G, A, ?MWCPCP and a, so it
    ''' moves nothing but costs several bus round trips.
    ''' </summary>
    Function CalculateIndexToMoveTo(ByRef XIndex As Integer, ByRef YIndex As Integer, ByRef xloc As Single, ByRef yloc As Single) As Boolean
        'This procedure is used to find the total number of index that has to move to be positional at the specified location
        Dim XMove As Single
        Dim YMove As Single
        Dim MoveX As Single
        Dim MoveY As Single
        Dim cmdstr As String = ""
        CalculateIndexToMoveTo = False
        GetDeviceParameters(cmdstr)
        'Need to redimension the string if dev parameter change format
        Dim currentXYpos As PointF
        Dim currentIndexSt As Point
        GetXYCoordinates(currentXYpos)
        GetXYIndexCoordinates(currentIndexSt)

        ' XMove and YMove give the reference die position on the prober's scale: the reference die
        ' offset plus the wafer centre.
        XMove = objWaferDesc.RefDieXOffs + WCenter.X
        YMove = objWaferDesc.RefDieYOffs + WCenter.Y

        MoveX = (XMove - xloc)
        MoveY = (YMove - yloc)

        Dim totDevIndexCountX As Single
        Dim totDevIndexCountY As Single

        ' Sign times absolute value reproduces the quotient, so this is the signed number of index
        ' sizes between the reference die and the target.
        totDevIndexCountX = Math.Sign(MoveX) * Math.Abs(MoveX) / CDbl(DevParams.XIndexSize(0))
        totDevIndexCountY = Math.Sign(MoveY) * Math.Abs(MoveY) / CDbl(DevParams.YIndexSize(0))

        If Math.Abs(totDevIndexCountX) > Math.Abs(CInt(totDevIndexCountX)) And CInt(totDevIndexCountX) <> 0 Then

            ' Both branches truncate toward zero, so 2.7 becomes 2 and -2.7 becomes -2. A target
            ' between index boundaries maps to the die nearer the reference die.
            totDevIndexCountX = Math.Sign(totDevIndexCountX) * Int(Math.Abs(totDevIndexCountX))
        Else
            totDevIndexCountX = Math.Sign(totDevIndexCountX) * Int(Math.Abs(totDevIndexCountX))

        End If

        If Math.Abs(totDevIndexCountY) > Math.Abs(CInt(totDevIndexCountY)) And CInt(totDevIndexCountY) <> 0 Then

            totDevIndexCountY = Math.Sign(totDevIndexCountY) * Int(Math.Abs(totDevIndexCountY))
        Else
            totDevIndexCountY = Math.Sign(totDevIndexCountY) * Int(Math.Abs(totDevIndexCountY))

        End If
        Dim REForxloc As Integer
        Dim REForyloc As Integer
        Dim tmpSectionx As Short
        Dim tmpSectiony As Short

        RequestRefDieCoords(REForxloc, REForyloc, 0)
        ' There are three cases per axis, with S the index size and d the distance from the
        ' current position. For S/2 < d <= S the index steps one from the current index; for d > S
        ' it is counted from the reference die index; for d <= S/2 the current index is kept. With
        ' S 400: d 300 steps one, d 1000 counts from the reference die, d 150 stays.
        If Math.Abs(currentXYpos.X - xloc) > (CDbl(DevParams.XIndexSize(0)) / 2) And Math.Abs(currentXYpos.X - xloc) <= (CDbl(DevParams.XIndexSize(0))) Then

            ' The step goes against the sign of current minus target. With current X 1000 and
            ' target 700 the difference is positive, so XIndex is one less than the current index.
            XIndex = currentIndexSt.X - (Math.Sign(currentXYpos.X - xloc) * 1)
            tmpSectionx = 0
        ElseIf Math.Abs(currentXYpos.X - xloc) > (CDbl(DevParams.XIndexSize(0)) / 2) Then

            ' Take a reference X index of 10, a reference location of 5000, a target of 4000 and S
            ' 400. The count is 2 (2.5 truncated), so XIndex becomes 8.
            XIndex = REForxloc - totDevIndexCountX
            tmpSectionx = 1
        Else
            XIndex = currentIndexSt.X
            tmpSectionx = 2
        End If
        If Math.Abs(currentXYpos.Y - yloc) > (CDbl(DevParams.YIndexSize(0)) / 2) And Math.Abs(currentXYpos.Y - yloc) <= (CDbl(DevParams.YIndexSize(0))) Then
            YIndex = currentIndexSt.Y - (Math.Sign(currentXYpos.Y - yloc) * 1)
            tmpSectiony = 0
        ElseIf Math.Abs(currentXYpos.Y - yloc) > (CDbl(DevParams.YIndexSize(0)) / 2) Then
            YIndex = REForyloc - totDevIndexCountY
            tmpSectiony = 1
        Else
            YIndex = currentIndexSt.Y
            tmpSectiony = 2
        End If

        If BlnLogErrors Then
            GlobeErrorLogString = GlobeErrorLogString + "CalculateIndexToMoveTo:********************" & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString + "XYCurLoc.x= " & currentXYpos.X & ";XYCurLoc.y= " & currentXYpos.Y & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString + "XYCurIndexLoc2.x= " & currentIndexSt.X & ";XYCurIndexLoc2.y= " & currentIndexSt.Y & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString + "RefLocationX= " & XMove & ";objWaferDesc.RefDieXOffs= " & objWaferDesc.RefDieXOffs & ";WCenter.X= " & WCenter.X & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString + "RefLocationY= " & YMove & ";objWaferDesc.RefDieYOffs= " & objWaferDesc.RefDieYOffs & ";WCenter.Y= " & WCenter.Y & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString + "TotalMoveX= " & MoveX & ";xloc" & xloc & ";" & MoveY & ";yloc= " & yloc & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString + "IndexCntX= " & totDevIndexCountX & ";IndexCntY= " & totDevIndexCountY & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString + "XRefDieLoc= " & REForxloc & ";YRefDieLoc= " & REForyloc & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString + "tmpSectionx= " & tmpSectionx & ";tmpSectiony= " & tmpSectiony & vbCrLf
            GlobeErrorLogString = GlobeErrorLogString + "CalculateIndexToMoveToEnd:********************" & vbCrLf
        End If
    End Function
    ''' <summary>
    ''' Measures how far each axis drifts when the other axis moves, giving the cross-axis slopes
    ''' GoToAbsolutePosition uses. The chuck is returned to its start position (absolute mode) or
    ''' start index (index mode). The function result is always False.
    ''' </summary>
    Function GetXYLocationOffsets(ByRef XSlope As Double, ByRef YSlope As Double, Optional ByRef MoveByIndex As Boolean = False, Optional ByRef IndexMoves As Short = 1) As Boolean
        'This routine is used to get X,Y Movement per degree which is essentially the offsets to correct die probing for movement along the
        'respective axis.
        GetXYLocationOffsets = False
        Dim XYinit As PointF
        Dim XYIndexinit As Point
        Dim XYAftXPlus As PointF
        Dim XYAftXMin As PointF
        Dim XYAftYPlus As PointF
        Dim XYAftYMin As PointF
        Dim Dx As Double
        Dim Dy As Double
        If MoveByIndex = False Then
            GetXYCoordinates(XYinit)
            ' I+0100001 moves X by +1000 (five digits 01000 followed by 01). The reverse move
            ' below returns X to the start before Y is tested.
            IBWrite("I+0100001" & EOString)
            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest) 'Prevents an error from occuring
            Dim rByte As Short = GpibDevice.SerialPoll()
            Select Case Hex(rByte)
                Case "41" 'A
                Case "4F" 'O
                Case "4B" 'K
            End Select
            ' Clearing the device and waiting 1 s after each move drops leftover status bytes, so
            ' they are not read as the reply to the next command.
            GpibDevice.Clear()
            DelaymS(1000)
            GetXYCoordinates(XYAftXPlus)
            IBWrite("I-0100001" & EOString)
            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest) 'Prevents an error from occuring
            rByte = GpibDevice.SerialPoll()
            Select Case Hex(rByte)
                Case "41" 'A
                Case "4F" 'O
                Case "4B" 'K
            End Select
            GpibDevice.Clear()
            DelaymS(1000)
            IBWrite("J+0100001" & EOString)
            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest) 'Prevents an error from occuring
            rByte = GpibDevice.SerialPoll()
            Select Case Hex(rByte)
                Case "41" 'A
                Case "4F" 'O
                Case "4B" 'K
            End Select
            GpibDevice.Clear()
            DelaymS(1000)
            GetXYCoordinates(XYAftYPlus)
            IBWrite("J-0100001" & EOString)
            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest) 'Prevents an error from occuring
            rByte = GpibDevice.SerialPoll()
            Select Case Hex(rByte)
                Case "41" 'A
                Case "4F" 'O
                Case "4B" 'K
            End Select
            GpibDevice.Clear()
            DelaymS(1000)
            ' XSlope is the X shift caused by the +1000 Y move, per unit of Y: if X reads 3 less
            ' after the Y move, XSlope is 0.003. YSlope is likewise the Y shift caused by the X
            ' move.
            Dx = XYinit.X - XYAftYPlus.X
            Dy = XYinit.Y - XYAftXPlus.Y
            XSlope = Dx / 1000
            YSlope = Dy / 1000
        Else
            'Use index moves instead of absolute moves
            Dim xSlopeDec As Decimal
            Dim ySlopeDec As Decimal

            GetXYIndexCoordinates(XYIndexinit)
            GetXYCoordinates(XYinit)

            ' Index mode steps IndexMoves dies in X and back, then in Y and back, using GoToDie,
            ' so the result follows the index pitch set on the prober.
            GoToDie(CShort(XYIndexinit.X + IndexMoves), CShort(XYIndexinit.Y))
            GetXYCoordinates(XYAftXMin)
            GoToDie(CShort(XYIndexinit.X), CShort(XYIndexinit.Y))
            GoToDie(CShort(XYIndexinit.X), CShort(XYIndexinit.Y + IndexMoves))
            GetXYCoordinates(XYAftYMin)
            GoToDie(CShort(XYIndexinit.X), CShort(XYIndexinit.Y))
            Dx = (XYinit.X - XYAftYMin.X)
            Dy = (XYinit.Y - XYAftXMin.Y)
            ' Here the slope is the cross shift divided by the along-axis shift. A Y step that
            ' moves X by 2 while an X step moves X by 400 gives XSlope 0.005. If a step leaves its
            ' own axis unchanged, the divisor is zero. The Double result is then not finite, and
            ' converting it to Decimal below throws.
            XSlope = Dx / (XYinit.X - XYAftXMin.X)
            YSlope = Dy / (XYinit.Y - XYAftYMin.Y)
            xSlopeDec = Dx / (XYinit.X - XYAftXMin.X)
            ySlopeDec = Dy / (XYinit.Y - XYAftYMin.Y)
            XSlope = CDbl(xSlopeDec)
            YSlope = CDbl(ySlopeDec)


        End If
    End Function


    'This function receives the timeout variable in ISIDevice 
    Function CheckIfProberOnline(Optional ByRef CheckTimems As Single = 0) As Boolean
        Dim tmpResultbln As Boolean
        Dim tmpproberState As Boolean
        Dim CheckProberWatch As New CStopWatchMM()
        GpibDevice.IOTimeout = TimeoutValue.T100ms
        CheckProberWatch.Reset()
        Do

            tmpResultbln = False
            tmpproberState = False
            IBWrite("S" & EOString)
            If (GpibDevice.LastStatus And GpibStatusFlags.Error) = 0 Then ' See if prober will fail when write takes place
                IBRead() ' See if prober will fail when read takes place
                If (GpibDevice.LastStatus And GpibStatusFlags.Error) = 0 Then ' See if prober will fail when read takes place
                    tmpResultbln = True
                    tmpproberState = True

                End If
            End If
        Loop Until CheckProberWatch.ElapsedTimems > CheckTimems Or tmpResultbln = True
        GpibDevice.IOTimeout = TimeoutValue.T3s
        CheckIfProberOnline = tmpproberState
    End Function

    '**************************************************************
    'Purpose: Sub to move the index by the index amount in x or
    '   y direction.  All cases fully independent of results.
    '
    'Parameters: Index movement amount and ordering type used
    'Returns: Movement results can have values:
    'C Bit - Movement to probing down position
    'D Bit - Movement to probing up position
    'F Bit - Movement to next die request-Die size = loaded die size
    'G Bit - Movement to next die request-Die size = dies left to test
    'H Bit - Movement to next die request-Die size = auto select
    'I Bit - Movement to next die request-Die size = two times loaded deice size
    'K Bit - Did not perform move request-cursor outside wafer
    'L Bit - Did not perform move request-die marked track outside map
    'M Bit - Excessive tracking error during movement
    'N Bit - Did not perform move reques-cursor outside wafer edge
    'O Bit - Did not perform move request-cursor not preselected
    'Q Bit - Did not perform move request-no good dies left in wafer
    'Y Bit - General device error
    '**************************************************************

    Function MoveByXYIndexAmount(ByRef X As Integer, ByRef Y As Integer, Optional ByRef SimultaneousXYMove As Boolean = False) As Short
        MoveByXYIndexAmount = 0
        Dim MoveRes As Boolean
        Dim rByte As Short
        If SimultaneousXYMove = True Then
            IBWrite("X" & X.ToString("+00;-00") & "Y" & Y.ToString("+00;-00") & EOString)
            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
            rByte = GpibDevice.SerialPoll()
            If Hex(rByte) = "41" Or Hex(rByte) = "42" Then
                rByte = GpibDevice.SerialPoll()
                If Hex(rByte) = "41" Or Hex(rByte) = "42" Then
                    MoveRes = True
                End If
            ElseIf Hex(rByte) = "4F" Then
                rByte = GpibDevice.SerialPoll()
                If Hex(rByte) = "4F" Then 'O
                    MoveRes = True
                End If
            ElseIf Hex(rByte) = "4B" Then 'K
                MoveRes = False
            End If
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "MoveByXYIndexAmount: XYMove= " & Hex(rByte) & ": Sucess= " & MoveRes & vbCrLf
        Else
            IBWrite("X" & X.ToString("+00;-00") & EOString)
            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
            rByte = GpibDevice.SerialPoll()
            If Hex(rByte) = "41" Then 'A
                MoveRes = True
            ElseIf Hex(rByte) = "4F" Then 'O
                MoveRes = True
            ElseIf Hex(rByte) = "4B" Then 'K
                MoveRes = False
            End If
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "MoveByXYIndexAmount: XMove= " & Hex(rByte) & ": Sucess= " & MoveRes & vbCrLf
            IBWrite("Y" & Y.ToString("+00;-00") & EOString)
            GpibDevice.Wait(GpibStatusFlags.Timeout Or GpibStatusFlags.DeviceServiceRequest)
            rByte = GpibDevice.SerialPoll()
            If Hex(rByte) = "42" Then 'B
                MoveRes = True
            ElseIf Hex(rByte) = "4F" Then 'O
                MoveRes = True
            ElseIf Hex(rByte) = "4B" Then 'K
                MoveRes = False
            End If
            If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "MoveByXYIndexAmount: YMove= " & Hex(rByte) & ": Sucess= " & MoveRes & vbCrLf
        End If
        MoveByXYIndexAmount = CShort(MoveRes) '-1 is true
        If BlnLogErrors Then GlobeErrorLogString = GlobeErrorLogString + "MoveByXYIndexAmount: Sucess= " & MoveRes & vbCrLf
    End Function

    ''' <summary>
    ''' Lists the addresses of all listeners on the board opened by Connect, with an empty first
    ''' entry. GPIBIF must exist, so Connect must have run with a non-negative address.
    ''' </summary>
    Sub ScanBus(ByRef devs() As String)
        Dim lDevs As New List(Of String)
        Dim LAddrs As AddressCollection = GPIBIF.FindListeners()
        lDevs.Add("")
        For i As Integer = 0 To LAddrs.Count - 1
            lDevs.Add(LAddrs.Item(i).ToString)
        Next
        devs = lDevs.ToArray
    End Sub
End Class
