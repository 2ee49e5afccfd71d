' Acts as a hardware option plug-in for the Quasi97 host, managing tooling serial detection and
' cable-offset loading for a clsHardware object. Initialize3 must run first, because it sets qst
' and curHDW, which almost every other member uses. It finds the host's main tester option and
' registers a clsMsgTransfer with it, so suspend events re-initialize the hardware. It then
' detects the tooling and loads its cable offsets. When a setup opens or a test starts, the
' tooling serial is captured again. Offsets are then reloaded or checked against the last loaded
' config and serial. Feedback raised by the hardware is forwarded to every registered notifier,
' and Terminate releases all of this state.
Imports Quasi97
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class clsHOption
    'TO BELOADED IN QUASI97.IHCL
    Private qst As Quasi97.Application
    ''' <summary>
    ''' Host's main tester option; when it is Nothing, the hardware is initialized without the
    ''' application and no offsets are loaded.
    ''' </summary>
    Private QSTOpt As clsHardwareOption
    Private Const errModID As String = "clsHOption: "
    ''' <summary>
    ''' Receivers of Message/Progress feedback; AddNotifier skips objects already in the list, so
    ''' each is notified once.
    ''' </summary>
    Private Notifiers As New Collections.Generic.List(Of Object)
    ''' <summary>
    ''' Any nonzero value adds the Suspended bit in Status.
    ''' </summary>
    Private HDWSuspended As Short
    Private objFrmDiag As New frmDiagnostics
    ''' <summary>
    ''' Declared WithEvents so its UpdateUserFeedback event is relayed to the notifiers.
    ''' </summary>
    Private WithEvents curHDW As clsHardware
    Private objfrmUser As New frmCmeterUser
    Private mvarChannels() As Short
    Private WithEvents MSGTransf As clsMsgTransfer

    ''' <summary>
    ''' Bit flags combined with Or; EventInterests reports eStartStop Or eSetupOpenClose = 4 Or 16 =
    ''' 20.
    ''' </summary>
    Private Enum eEventInt As Integer
        eCheckHealth = 1
        eRecover = 2
        eStartStop = 4
        eConnectHead = 8
        eSetupOpenClose = 16
    End Enum

    ''' <summary>
    ''' Status bits; Status itself sets only Missing and Suspended.
    ''' </summary>
    Private Enum HDWOptStat As Short
        Missing = 1
        DeadUnrec = 2
        Suspended = 4
        SkipCheckHealth = 8
        AppBusy = 16
    End Enum

    Public Sub AddNotifier(ByRef n As Object)
        If Notifiers.Contains(n) = False Then
            Notifiers.Add(n)
        End If
    End Sub
    Public Sub RemoveNotifier(ByRef n As Object)
        If Notifiers.Contains(n) Then
            Notifiers.Remove(n)
        End If
    End Sub

    ''' <summary>
    ''' With bypresence False it trusts the host's TesterConfig, taking a board serial only for
    ''' config 1 or 8. With True it picks the first present board, HSA buffer before Barx2G3. If no
    ''' board is present it returns 0 and the serial stays "0".
    ''' </summary>
    Private Function CaptureToolingSN(ByVal bypresence As Boolean) As Short
        '//Return the present config
        Dim mychar As Integer
        Dim myHeadBoardSN As String = "0"
        Dim mytToolingConfig As Short
        Dim newSerial As String
        If bypresence = False Then
            '//Use the existing Quasi config
            mytToolingConfig = qst.QSTHardware.TesterConfig

            Select Case qst.QSTHardware.TesterConfig
                Case 1
                    myHeadBoardSN = qst.HSABuffBoardParams.BoardSN
                Case 8
                    myHeadBoardSN = qst.Barx2G3Parameters.BoardSN
            End Select
        Else
            If qst.HSABuffBoardParams.Present = True Then
                myHeadBoardSN = qst.HSABuffBoardParams.BoardSN
                mytToolingConfig = 1
            ElseIf qst.Barx2G3Parameters.Present = True Then
                myHeadBoardSN = qst.Barx2G3Parameters.BoardSN
                mytToolingConfig = 8
            End If
        End If
        '*******************************************
        'Capture only usable characters for the database
        newSerial = ""
        newSerial = ""
        ' Keeps only ASCII letters and digits, e.g. "AB-12 x" becomes "AB12x".
        For i As Integer = 0 To Len(myHeadBoardSN) - 1
            mychar = Asc(myHeadBoardSN.Chars(i))
            If ((mychar >= 65 And mychar <= 90) Or (mychar >= 97 And mychar <= 122) Or (mychar >= 48 And mychar <= 57)) Then
                newSerial += Chr(mychar)
            End If
        Next
        ' A serial with no usable characters is stored as "0", the same as when no board was
        ' found.
        If newSerial = "" Then newSerial = "0"
        ' Stored on curHDW so the reload checks can compare it with LastProgramLoadT_SN.
        Me.curHDW.LastDetectedT_SN = newSerial
        Return mytToolingConfig
    End Function
    Public Sub SetChannels(ByRef Channels() As Short)
        ReDim mvarChannels(UBound(Channels))
        Array.Copy(Channels, mvarChannels, Channels.Length)
    End Sub
    Public Function GetNewProperties2(ByRef propDetails(,) As String) As Object
        Return New Collection
    End Function
    Public Function Hardware() As clsHardware
        Return curHDW
    End Function

    Public Function GetUserControlClass() As String
        Return ""
    End Function
    Public Sub ShowDiagnostics()
        ' A closed form is disposed, so it is rebuilt before being shown again.
        If Me.objFrmDiag.IsDisposed Then
            Me.objFrmDiag = New frmDiagnostics
        End If
        Me.objFrmDiag.DeviceObj = Me.curHDW
        Me.objFrmDiag.Show()
    End Sub
    Public Sub ShowUserMenu()
        If Me.objfrmUser.IsDisposed Then
            Me.objfrmUser = New frmCmeterUser
        End If
        Me.objfrmUser.DeviceObj = Me.curHDW
        Me.objfrmUser.Show()
    End Sub
    Public WriteOnly Property NetHostCallBack As Object
        Set(ByVal value As Object)
            gnethostCallBack = value
        End Set
    End Property
    ''' <summary>
    ''' Late-bound assignments; a notifier that throws is skipped, so the rest still receive the
    ''' update.
    ''' </summary>
    Public Sub UpdateUserFeedback(ByRef lastUserFeeback As String, ByRef prg As Single)

        Dim iNviewer As Object
        For Each iNviewer In Notifiers
            Try
                iNviewer.Message = lastUserFeeback
                iNviewer.Progress = prg
            Catch ex As Exception

            End Try
        Next

    End Sub

    Public Sub Initialize3(ByVal currentApp As String, ByRef qs As Object)
        MSGTransf = New clsMsgTransfer
        Me.qst = qs
        modMain.GetAppDataPath()
        ' Nothing here when the host lacks that option, which selects the Else branch below.
        Me.QSTOpt = Me.qst.HOptionManager.GetPointerByName("Quasi97.QST2001Plus", "Main")
        curHDW = New clsHardware
        If IsNothing(Me.QSTOpt) = False Then
            ' Registering MSGTransf routes the host's SuspendFlag events to MSGTransf_SuspendFlag.
            Me.QSTOpt.GetHandle.Addnotifier(MSGTransf)
            ' Uses board presence rather than the host's TesterConfig to choose the tooling
            ' config.
            Dim mytToolingConfig As Short = Me.CaptureToolingSN(True)
            'Hook with UI messages
            Me.curHDW.Initialize(Me.qst)
            Me.UpdateUserFeedback("Loading Cable Offsets", 0)
            ' On failure the message names the captured serial, so the user sees which tooling
            ' lacks offsets.
            If Me.curHDW.LoadProgram2(mytToolingConfig) = False Then
                Me.UpdateUserFeedback("Could not find cable offsets for " & Me.curHDW.LastDetectedT_SN, 0)
            Else
                Me.UpdateUserFeedback("Cable offsets for " & Me.curHDW.LastDetectedT_SN & " loaded", 0)
            End If
        Else
            Me.curHDW.Initialize(Nothing)
        End If
    End Sub

    Public Sub DetectAllNew(ByRef colDevs() As String)
    End Sub

    Public Function ID() As String
        Return "CMeterOpt.clsHOption"
    End Function
    Public ReadOnly Property EventInterests() As Integer
        Get
            Return eEventInt.eStartStop Or eEventInt.eSetupOpenClose
        End Get
    End Property
    Public ReadOnly Property Present() As Boolean
        Get
            Return Me.curHDW.Present
        End Get
    End Property
    Public Function CheckHealth(ByRef usrDescr As String, ByVal PartLoadedState As Byte) As Short
        Return 0
    End Function
    Public Function Recover(ByRef usrDescr As String) As Short
        Return 0
    End Function
    Public ReadOnly Property Status() As Short
        Get
            Dim stat As Short = 0
            ' Only an absent device sets Missing; missing and suspended together give 1 Or 4 = 5.
            If Present = True Then
            Else
                stat = stat Or HDWOptStat.Missing
            End If

            If Me.HDWSuspended Then stat = stat Or HDWOptStat.Suspended
            Return stat
        End Get
    End Property
    Public Sub NotifyOptionsUpdated()
    End Sub
    ''' <summary>
    ''' doStart is ByRef, so setting it False vetoes the start, but only when cable offsets are
    ''' enabled and verification fails.
    ''' </summary>
    Public Sub StartStop(ByRef doStart As Boolean)
        If doStart = True Then
            Me.CaptureToolingSN(False)
            'Request to start
            If curHDW.CableOffsetsEnabled Then
                If Me.VerifyCalibration = False Then
                    doStart = False
                    Exit Sub
                End If
            End If
        End If
    End Sub
    Public Sub ConnectHead(ByRef doconnect As Byte)
    End Sub
    Public Sub Terminate()
        ' Notifiers are cleared first, so no feedback reaches them while the hardware is disposed.
        Notifiers.Clear()

        ' The forms are detached from the device before closing, so they hold no reference to the
        ' disposed hardware.
        Me.objFrmDiag.DeviceObj = Nothing
        Me.objFrmDiag.Close()
        Me.objfrmUser.DeviceObj = Nothing
        Me.objfrmUser.Close()

        Me.curHDW.Dispose()
        gnethostCallBack = Nothing

        curHDW = Nothing
        ' Deregistration needs QSTOpt, so it happens before QSTOpt is cleared.
        If IsNothing(Me.QSTOpt) = False Then Me.QSTOpt.GetHandle.RemoveNotifier(MSGTransf)
        Me.QSTOpt = Nothing
        qst = Nothing
    End Sub
    ' trap events
    Private Sub curHDW_UpdateUserFeedback(ByRef laststatus As String, ByRef prg As Single) Handles curHDW.UpdateUserFeedback
        UpdateUserFeedback(laststatus, prg)
    End Sub

    '***VERIFY  CALIBRATION -This must be available in any option that offers cable offset functionality
    Public Function VerifyCalibration() As Boolean

        ' A reload is needed only when the host config or the detected tooling serial differs from
        ' those of the last successful load.
        If qst.QSTHardware.TesterConfig <> curHDW.LastProgramLoadT_Config Or _
            curHDW.LastDetectedT_SN <> curHDW.LastProgramLoadT_SN Then
            ' AndAlso means LoadProgram2 runs only when the device is present. An absent device,
            ' or a successful load, falls through and returns True.
            If curHDW.Present AndAlso Not curHDW.LoadProgram2(qst.QSTHardware.TesterConfig) Then
                '//Mandring cal of cable offsets
                Dim uiresult As MsgBoxResult = MsgBox("Cable offset data does not exist for this tester config and tooling serial number. Do you wish to zero-out the tooling now?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                If uiresult = MsgBoxResult.Yes Then

                    ' After the user answers Yes, the test is aborted and the function returns
                    ' False whatever the later answers are.
                    qst.QuasiParameters.AbortTest = True
                    qst.QuasiParameters.Start = False

                    uiresult = MsgBox("Please disconnect HSA or HGA from tooling and then click OK.", MsgBoxStyle.OkCancel Or MsgBoxStyle.SystemModal)
                    If uiresult = MsgBoxResult.Ok Then
                        uiresult = MsgBox("Execute zero-out now?", MsgBoxStyle.YesNo)
                        If uiresult = MsgBoxResult.Yes Then
                            ' Relays are switched on only for the duration of the zero-out.
                            Me.qst.QSTHardware.RelaysSwitch = True
                            Me.curHDW.ZeroOutCabling()
                            Me.qst.QSTHardware.RelaysSwitch = False
                            MsgBox("Calibration complete. Please rerun the test.", MsgBoxStyle.SystemModal)
                        End If
                    End If
                    VerifyCalibration = False
                    Exit Function
                End If
                ' Answering No also blocks the start.
                VerifyCalibration = False
                Exit Function
            End If
        End If
        VerifyCalibration = True
    End Function

    ''' <summary>
    ''' A True flag detaches the hardware from the application; False re-attaches it.
    ''' </summary>
    Private Sub MSGTransf_SuspendFlag(ByRef srcobj As Object, ByVal v As Boolean) Handles MSGTransf.SuspendFlag
        If (v = True) Then
            curHDW.Initialize(Nothing)
        Else
            curHDW.Initialize(Me.qst)
        End If
    End Sub
    Public Sub SetupOpenClose(ByVal DoOpen As Boolean)
        '//TIME TO LOAD THE PROGRAM OF THE OPTION THAT IS BEING DEVELOPED
        If DoOpen = False Then Exit Sub
        Try
            CaptureToolingSN(False)
            If curHDW.CableOffsetsEnabled Then
                If qst.QSTHardware.TesterConfig <> Me.curHDW.LastProgramLoadT_Config Or _
                    Me.curHDW.LastDetectedT_SN <> Me.curHDW.LastProgramLoadT_SN Then
                    ' Unlike VerifyCalibration, a failed load here is not reported and no prompt
                    ' is shown.
                    If curHDW.Present Then
                        curHDW.LoadProgram2(qst.QSTHardware.TesterConfig)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are passed to ExceptionHandler with the "clsHOption: " prefix rather than
            ' rethrown.
            ExceptionHandler("SetupOpenClose", ex, errModID)
        End Try
    End Sub
    Public Sub CurrentHeadInitiate(ByRef hdnum As Short)
    End Sub
    Public Sub CurrentHeadTerminate(ByVal hdNum As Short)
    End Sub
    Public Sub GetChannels(ByRef Channels() As Short)
    End Sub
    Public ReadOnly Property UserControl() As String
        Get
            Return ""
        End Get
    End Property
End Class
