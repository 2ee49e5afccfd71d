' Connects a magnet field-splitter hardware object (clsHardware) to the Quasi97 host through COM.
' Initialize3 attaches to the host, creates the hardware and its normalization control, checks the
' host EEPROM against the splitter and inspects each power supply. SetupOpenClose then connects
' host events to the hardware and registers the peripheral menu, and Terminate writes back the
' host settings saved during initialization. CheckHealth and Recover share the HDWSuspended state:
' CheckHealth records a power loss or a missing supply, and Recover either re-polls the supplies
' or reloads everything. Progress and suspend messages reach registered notifiers through
' late-bound calls.
Imports System.Runtime.InteropServices
Imports Quasi97

<ClassInterface(ClassInterfaceType.AutoDual)>
<ComVisible(True)>
Public Class clsHOption
    Implements iHOption, iHOptionHdw
    ''' <summary>
    ''' Listeners added through AddNotifier. They are late-bound, so each must expose Message,
    ''' Progress and DoEvent, because UpdateUserFeedback, CheckHealth and Recover call these without
    ''' any type check.
    ''' </summary>
    Private Notifier As List(Of Object) = New List(Of Object)
    Private Const ErrModID = "clsHOption: "
    WithEvents curHDW As clsHardware
    Private NormMagCtrl As clsNormMagCtrl4
    ''' <summary>
    ''' Bit values. Status ORs Missing and Suspended together, while HDWSuspended holds only the
    ''' single value Missing or DeadUnrec, which picks the recovery path in Recover.
    ''' </summary>
    Private Enum HDWOptStat As Short
        Missing = 1
        DeadUnrec = 2
        Suspended = 4
        skipcheckhealth = 8
        appbusy = 16
    End Enum
    Public WriteOnly Property NetHostCallBack As Object Implements iHOption.NetHostCallBack
        Set(value As Object)
        End Set
    End Property
    ''' <summary>
    ''' Forwards to curHDW, which exists only after Initialize3 has run.
    ''' </summary>
    Public ReadOnly Property Present As Boolean
        Get
            Return curHDW.Present
        End Get
    End Property
    Public ReadOnly Property EventInterests As Integer Implements iHOption.EventInterests
        Get
            EventInterests = 19
        End Get
    End Property
    ''' <summary>
    ''' The Contains check keeps duplicates out, so each listener gets one copy of every update.
    ''' </summary>
    Public Sub AddNotifier(ByRef n As Object) Implements iHOption.AddNotifier
        If Not Notifier.Contains(n) Then Notifier.Add(n)
    End Sub
    Public Sub RemoveNotifier(ByRef n As Object) Implements iHOption.RemoveNotifier
        Notifier.Remove(n)
    End Sub
    ''' <summary>
    ''' Each AddCustomProperty call appends the hardware object and fills one column of propDetails,
    ''' so list item i-1 matches column i. The static field ranges are symmetric about zero: if
    ''' MaxFieldAngle(0, 0) returns 1500.4, the X-pole range becomes "-1500;1500".
    ''' </summary>
    Public Function GetNewProperties2(ByRef propDetails(,) As String) As Object Implements iHOption.GetNewProperties2
        Dim ncolobjects As New ArrayList
        AddCustomProperty("Field Angle (XY;XZ)", "BothAngles", False, "0;360", False, ncolobjects, propDetails)
        AddCustomProperty("Static Field X-Pole (Oe)", "StaticFieldX", False, CStr(Math.Round(-curHDW.MaxFieldAngle(0, 0))) & ";" & CStr(Math.Round(curHDW.MaxFieldAngle(0, 0), 0)), False, ncolobjects, propDetails)
        AddCustomProperty("Static Field Y-Pole (Oe)", "StaticFieldY", False, CStr(Math.Round(-curHDW.MaxFieldAngle(90, 0))) & ";" & CStr(Math.Round(curHDW.MaxFieldAngle(90, 0), 0)), False, ncolobjects, propDetails)
        AddCustomProperty("Static Field Z-Pole (Oe)", "StaticFieldZ", False, CStr(Math.Round(-curHDW.MaxFieldAngle(0, 90))) & ";" & CStr(Math.Round(curHDW.MaxFieldAngle(0, 90), 0)), False, ncolobjects, propDetails)
        AddCustomProperty("Field Angle XY", "XYAngle", False, "0;360", False, ncolobjects, propDetails)
        AddCustomProperty("Field Zoom", "FieldZoom", False, "1;99", False, ncolobjects, propDetails)
        AddCustomProperty("Cooling On", "CoolingOn", False, "False;True", False, ncolobjects, propDetails)
        AddCustomProperty("Cooling Step", "CoolingSteps", False, "0;3", False, ncolobjects, propDetails)
        Return ncolobjects
    End Function

    ''' <summary>
    ''' Resizes propDetails to rows 0..4 and columns 0..Count on every call. Column 0 is never
    ''' filled, so the first property lands in column 1. The column is the growing index because
    ''' ReDim Preserve may change only the last dimension. The two flags are stored as the strings
    ''' "True" or "False".
    ''' </summary>
    Private Sub AddCustomProperty(ByVal UsrName As String, ByVal PropName As String, ByVal RestrChoice As Boolean, ByVal availlist As String, ByVal seqstress As Boolean, ByRef colobjects As ArrayList, ByRef propDetails(,) As String)
        colobjects.Add(curHDW)
        Dim pos As Integer = colobjects.Count
        ReDim Preserve propDetails(4, colobjects.Count)
        propDetails(0, pos) = UsrName
        propDetails(1, pos) = PropName
        propDetails(2, pos) = CStr(RestrChoice)
        propDetails(3, pos) = availlist
        propDetails(4, pos) = CStr(seqstress)
    End Sub

    Public Function Hardware() As clsHardware
        Return curHDW
    End Function
    Function GetUserControlClass() As String
        Return ""
    End Function
    Sub ShowDiagnostics() Implements iHOption.ShowDiagnostics
        ' A disposed form cannot be shown again, so a new one is made. The hardware reference is
        ' set on every show because Recover can replace curHDW.
        If objFrmDiag.IsDisposed Then objFrmDiag = New frmDiag
        objFrmDiag.curHDW = curHDW
        ShowMenu(objFrmDiag)
    End Sub
    Sub ShowUserMenu() Implements iHOption.ShowUserMenu
        If objfrmUser.IsDisposed Then objfrmUser = New frmFieldCtrl2
        objfrmUser.curHDW = curHDW
        ShowMenu(objfrmUser)
    End Sub
    ''' <summary>
    ''' Both forms are created at construction, before curHDW exists, which is why the Show methods
    ''' assign the hardware each time.
    ''' </summary>
    Private objFrmDiag As New frmDiag
    Private objfrmUser As New frmFieldCtrl2
    ''' <summary>
    ''' Compares the host mainboard EEPROM with the splitter and warns on each mismatch. It returns
    ''' early when the host or the splitter hardware is absent, and failures are only logged.
    ''' </summary>
    Private Sub VerifyQSTEEPROMVAlues()
        Try
            If HQST Is Nothing Or Not Me.Present Then Exit Sub
            Dim strerror As String
            ' The expected host gain is the axis 0 gain scaled by zoom: an axis gain of 200 with
            ' zoom 1.5 expects 300.
            If HQST.QSTHardware.FieldGain <> curHDW.FieldGain(0) * curHDW.FieldZoom Then
                strerror = "The field gain in the QST-2002 motherboard eeprom does not match the transverse gain in QPSSplitter2. For setups that don't have QPSSplitter2 enabled, the measurements will be at the wrong field values. Please update the eeprom."
                gUserMsgBox(strerror, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
            End If
            If HQST.QSTHardware.MagnetResp < curHDW.GetMagnetTimeConstant(0) Then
                strerror = "The magnet response time in the QST-2002 motherboard eeprom does not match Magnet Time Constant in the QPSSplitter2. This indicates that the value is wrong for the type of magnet installed on your system. Please verify Magnet Response and ADC Settle Times, and fix where the values are incorrect."
                gUserMsgBox(strerror, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
            End If
            ' This is the only check that also corrects the EEPROM. Field 16 receives the axis 0
            ' time constant raised to at least 1 and written with two decimals, so a constant of
            ' 0.4 is written as "1.00".
            If HQST.QSTHardware.MagnetResp < 1 Then
                strerror = "The magnet response can not be less than 1 for metal core magnets."
                gUserMsgBox(strerror, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                Dim tvar As Single
                tvar = Me.curHDW.GetMagnetTimeConstant(0)
                If tvar < 1 Then tvar = 1
                HQST.MainBoardParameters.MainEE.EESetField(16, tvar.ToString("F2"))
            End If
            ' An offset beyond ±50 in either direction only produces a warning; nothing is
            ' written.
            If Math.Abs(HQST.QSTHardware.FieldOffset) > 50 Then
                strerror = "The field offset is too high: the longitudinal axis gain may have been mistakenly used for field offset. Please check the value in the QST-2002 mainboard eeprom."
                gUserMsgBox(strerror, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "VerifyQSTEEPROMValues")
        End Try
    End Sub
    ''' <summary>
    ''' Sets Message and then Progress on each listener. An exception from one listener is logged
    ''' and ends the loop, so listeners after it miss that update.
    ''' </summary>
    Public Sub UpdateUserFeedback(ByRef lastUserFeeback As String, ByRef prg As Single)
        Try
            For Each ob As Object In Notifier
                ob.Message = lastUserFeeback
                ob.Progress = prg
            Next
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "UpdateUserFeedback") 'Not propagated to high-level: notification infrastructure not yet ready
        End Try
    End Sub
    ''' <summary>
    ''' Assigning these in Initialize3 connects the StartStopDeviceTerminate, ModsInitialize and
    ''' CalibrateFieldTerminate handlers below.
    ''' </summary>
    Private WithEvents QSTParam As QuasiCls
    Private WithEvents QSTCalib As Calibration
    Dim PeriphName As String = ""
    ''' <summary>
    ''' oldFieldGain and PSPresent hold host values captured by Initialize3 so that Terminate can
    ''' restore them.
    ''' </summary>
    Dim oldFieldGain As Single = 1
    Private PSPresent As Boolean
    ''' <summary>
    ''' The order matters. HQST must be set before QSTParam and QSTCalib are read from it. curHDW
    ''' must exist before clsNormMagCtrl4 receives it, and before the EEPROM check, which reads
    ''' Present. Any exception is logged, leaving later steps undone.
    ''' </summary>
    Public Sub Initialize3(ByVal currentapp As String, ByRef qs As Object) Implements iHOption.Initialize3
        Dim PSInd As Short
        Try
            mvarCurrentApp = currentapp
            UpdateUserFeedback("Connecting to Quasi97", 0)
            GetAppDataPath()
            HQST = CType(qs, Quasi97.Application)
            QSTParam = HQST.QuasiParameters
            QSTCalib = HQST.CalibrationParams
            curHDW = New clsHardware
            NormMagCtrl = New clsNormMagCtrl4(curHDW)
            UpdateUserFeedback("Validating QST version", 0)
            If 1 = 0 Then
                gUserMsgBox("QPS Splitter requires QST2002 USB system to run.", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                curHDW.Initialize(True, currentapp)
            Else
                curHDW.Initialize(False, currentapp)
            End If
            If Not HQST.QSTHardware Is Nothing Then
                UpdateUserFeedback("Verifying EEPROM Values", 0)
                VerifyQSTEEPROMVAlues()
                ' gNormalNotEditMode follows whether the host's own hardware is present.
                gNormalNotEditMode = HQST.QSTHardware.Present
            End If
            Dim cangle As Single, cxyangle As Single
            If Not HQST.QSTHardware Is Nothing Then
                ' The angle read back is sent straight out again, so the splitter re-applies its
                ' stored field angle without changing it.
                curHDW.GetFieldAngle(cangle, cxyangle)
                curHDW.SetFieldAngleAsynch(cangle, cxyangle)
            Else
                gUserMsgBox("Could not detect QST hardware driver. Please check Hardware Configuration List." & ControlChars.CrLf & ControlChars.CrLf & "Quasi97 driver must be activated before QPS splitter driver is activated.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "QPSSPlitLib2")
            End If
            If Not HQST.QSTHardware Is Nothing Then
                If Not HQST.PSBoardParameters Is Nothing Then PSPresent = HQST.PSBoardParameters.Present
                oldFieldGain = HQST.QSTHardware.FieldGain
            Else
                ' With no host hardware driver, Terminate will write 100 back as the host field
                ' gain.
                oldFieldGain = 100
            End If

            ' Only axes whose gain magnitude exceeds 1 are inspected, so an axis with gain 0.5 is
            ' skipped. An absent supply raises a warning only if it is Required; a present one is
            ' queried through PSStatus. With an empty PSCol the loop runs from 0 to -1 and does
            ' nothing.
            If curHDW.Present Then
                For PSInd = 0 To CShort(curHDW.PSCol.Count - 1)
                    If Math.Abs(curHDW.FieldGain(PSInd)) > 1 Then
                        If Not curHDW.PSCol(PSInd).Present Then
                            If curHDW.PSCol(PSInd).Required Then
                                gUserMsgBox("Could not detect magnet " & curHDW.PSCol(PSInd).Axis & ". Please check power and connection.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "QPSSPlitLib2")
                            End If
                        Else
                            curHDW.PSCol(PSInd).PSStatus()
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Initialize3")
        End Try
    End Sub
    ''' <summary>
    ''' Relays hardware progress to the notifiers.
    ''' </summary>
    Private Sub curHDW_UserFeedbackChanged(ByRef laststatus As String, ByRef prg As Single) Handles curHDW.UserFeedbackChanged
        UpdateUserFeedback(laststatus, prg)
    End Sub

    ''' <summary>
    ''' Creates a new host instance through the "Quasi97.application" ProgID. Recover relies on this
    ''' to reload after a power loss.
    ''' </summary>
    Public Sub Initialize(Optional ByRef currentapp As String = "")
        Initialize3(currentapp, CreateObject("Quasi97.application"))
    End Sub
    ''' <summary>
    ''' The temporary hardware object has saving on exit turned off and is used only for the scan.
    ''' If an exception occurs, it is logged and DevAr may be left unresized.
    ''' </summary>
    Public Sub DetectAllNew(ByRef DevAr As String()) Implements iHOption.DetectAllNew
        Dim arlist As New List(Of String)
        Dim ind As Short
        Try
            Dim tmphw As New clsHardware
            tmphw.SaveOnExit = False
            tmphw.InitEEPROM()
            tmphw.ScanForDevice("?", arlist)
            ' This gives Count+1 slots, filled from index 1; index 0 stays Nothing, as callers
            ' expect. An empty scan yields a single Nothing element.
            ReDim DevAr(arlist.Count)
            For ind = 0 To CShort(arlist.Count - 1)
                DevAr(ind + 1) = arlist(ind)
            Next
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "DetectAll")
        End Try
    End Sub
    Private Structure ExternalEvent
        Dim EventName As String
        Dim eventID As Short
        Dim availlist() As String
        Dim RestrictedChoice As Boolean
        Dim ModID As String
    End Structure
    Private ExternalEventNames(4) As ExternalEvent
    ReadOnly Property ID() As String Implements iHOption.iD
        Get
            Return "QPSSplitLib2.clsHOption"
        End Get
    End Property
    Private mvarLastStatus As UInteger = 0
    Private mvarCurrentApp As String
    ''' <summary>
    ''' A power loss takes precedence: it returns 1005, tells notifiers to suspend and marks the
    ''' state DeadUnrec for Recover. Otherwise the status check runs only when PartLoadedState is
    ''' nonzero. A failed check returns 1001, marks Missing and stops the host run. The cooling
    ''' check runs only when no fault was found and the host is not inside a running test. A result
    ''' of 0 means healthy.
    ''' </summary>
    Function CheckHealth(ByRef usrDescr As String, ByVal PartLoadedState As Byte) As Short Implements iHOption.CheckHealth
        Dim Result As Short = 0
        If curHDW.CheckPowerLoss Then
            Result = 1005
            usrDescr = "Power loss has been detected"
            gUserMsgBox(usrDescr, MsgBoxStyle.Critical, "QPSSPlitLib2")
            For Each obj As Object In Notifier
                obj.DoEvent("SuspendFlag", True)
            Next
            HDWSuspended = HDWOptStat.DeadUnrec
        ElseIf PartLoadedState Then
            If Not curHDW.CheckStatus Then
                HDWSuspended = HDWOptStat.Missing
                Result = 1001
                HQST.QuasiParameters.Start = False
            End If
            If Result = 0 AndAlso Not HQST.GetMainModNew.IntheRunTest Then
                Dim Cp As iCooling
                Cp = curHDW
                If Cp IsNot Nothing Then Cp.CheckCooling()
            End If
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Zero means healthy. CheckHealth sets it, Recover clears it, and Status treats any nonzero
    ''' value as suspended.
    ''' </summary>
    Private HDWSuspended As Short = 0
    ''' <summary>
    ''' For Missing, each pass polls every supply and stops at the first exception, then offers
    ''' Retry or Cancel. The loop repeats only while the user picks Retry and a failure occurred.
    ''' Cancel stops the host run, and the flag is cleared either way. For DeadUnrec, the hardware
    ''' is unloaded and fully reinitialized, and the event sources and normalization control are
    ''' reattached just as SetupOpenClose does. The result is always 0.
    ''' </summary>
    Function Recover(ByRef usrDescr As String) As Short Implements iHOption.Recover
        Dim Result As Short = 0
        Dim ret As Boolean = False
        Dim Action As Integer
        If HDWSuspended = HDWOptStat.Missing Then
            Dim pos As Short
            Dim errMsg As String = ""
            Action = MsgBoxResult.Retry
            Do
                ret = False
                For pos = 0 To CShort(curHDW.PSCol.Count - 1)
                    Try
                        curHDW.PSCol(pos).PSStatus()
                    Catch ex As Exception
                        ret = True
                        errMsg = ex.Message
                        Exit For
                    End Try
                Next
                If ret Then
                    Action = gUserMsgBox(errMsg, MsgBoxStyle.RetryCancel, "QPSSPlitLib2")
                Else
                    Err.Number = 0
                    HDWSuspended = 0
                End If
            Loop Until Not (Action = MsgBoxResult.Retry And ret)

            If Action = MsgBoxResult.Cancel Then
                HQST.QuasiParameters.Start = False
            End If
            HDWSuspended = 0
        ElseIf HDWSuspended = HDWOptStat.DeadUnrec Then
            If curHDW IsNot Nothing Then
                curHDW.UnloadHardware()
                curHDW.QST2001Events = Nothing
                curHDW.CalEvents = Nothing
            End If
            Initialize(mvarCurrentApp)
            curHDW.QST2001Events = HQST.QSTHardware
            curHDW.CalEvents = HQST.CalibrationParams
            If Not HQST.Hardware Is Nothing Then HQST.Hardware.FieldNormCtrl = CType(NormMagCtrl, iNormMagCtrl)
            HDWSuspended = 0
            For Each obj As Object In Notifier
                obj.DoEvent("SuspendFlag", False)
            Next
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Combines bits: absent hardware while suspended gives 1 Or 4 = 5.
    ''' </summary>
    Public ReadOnly Property Status As Short Implements iHOption.Status
        Get
            Status = 0
            If Not Present Then Status = Status Or HDWOptStat.Missing
            If HDWSuspended Then Status = Status Or HDWOptStat.Suspended
        End Get
    End Property
    Public Sub NotifyOptionsUpdated() Implements iHOption.NotifyOptionsUpdated
    End Sub
    Public Sub StartStop(ByRef doStart As Boolean) Implements iHOption.StartStop
    End Sub
    Public Sub ConnectHead(ByRef doconnect As Byte) Implements iHOption.ConnectHead
    End Sub
    ''' <summary>
    ''' Opening marks the host PS board absent (Terminate later restores the saved value). It names
    ''' the peripheral from the system serial number field, installs the field normalization
    ''' control, registers the menu and re-applies the field angle. Closing unregisters by
    ''' PeriphName, which stays empty unless an open has set it.
    ''' </summary>
    Public Sub SetupOpenClose(ByVal DoOpen As Boolean) Implements iHOption.SetupOpenClose
        Try
            If DoOpen Then
                curHDW.QST2001Events = HQST.QSTHardware
                curHDW.CalEvents = HQST.CalibrationParams
                If Not HQST.PSBoardParameters Is Nothing Then
                    HQST.PSBoardParameters.Present = False
                End If
                PeriphName = "QPS Splitter Option <" & curHDW.MAINEE.EEGetField(clsHardware.EEMAINFLDS.SYSSN) & ">"
                If Not HQST.Hardware Is Nothing Then HQST.Hardware.FieldNormCtrl = CType(NormMagCtrl, iNormMagCtrl)
                HQST.QuasiParameters.RegisterPeripheral(Me, "ShowUserMenu", PeriphName)

                Dim cangle As Single, cxyangle As Single
                curHDW.GetFieldAngle(cangle, cxyangle)
                curHDW.SetFieldAngleAsynch(cangle, cxyangle)
            Else
                HQST.QuasiParameters.UnregisterPeripheral(PeriphName)

                curHDW.CalEvents = Nothing
                curHDW.QST2001Events = Nothing
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "SetupOpenClose")
        End Try
    End Sub
    ''' <summary>
    ''' Runs only when hardware was created. It unloads the hardware, resets zoom, the QSTMaster
    ''' entry and the axis 0 percentage, and restores the host PS presence and field gain saved by
    ''' Initialize3. It then detaches the event sources.
    ''' </summary>
    Public Sub Terminate() Implements iHOption.Terminate
        If curHDW IsNot Nothing Then
            curHDW.UnloadHardware()
            curHDW.FieldZoom = 1.0
            curHDW.Registry.QSTMaster = 0
            curHDW.FieldPercent(0) = 100
            If Not HQST Is Nothing Then
                If Not HQST.PSBoardParameters Is Nothing Then
                    HQST.PSBoardParameters.Present = PSPresent
                End If
                If Not HQST.QSTHardware Is Nothing Then
                    HQST.QSTHardware.FieldGain = oldFieldGain
                    HQST.QSTHardware._MaxFieldExt = 1000000
                End If
            End If
            curHDW.QST2001Events = Nothing
            curHDW.CalEvents = Nothing
        End If
    End Sub
    ''' <summary>
    ''' On start, it resets the relay, restores the user's closed-loop choice and checks each master
    ''' channel's magnet resistance against the bounds 0.9 and 1.3. Cooling is then checked
    ''' automatically, or, when bit 0 of MagnetFeatures is set, the user's cooling settings are
    ''' applied. On stop, cooling and the closed loop are switched off.
    ''' </summary>
    Private Sub Evt_StartStopDeviceTerminate(ByRef state As Boolean) Handles QSTParam.StartStopDeviceTerminate
        'Move the cooling parameter under option control.
        With curHDW
            If state Then
                .ResetRelay()
                .SetClosedLoop(.UserClosedLoopOn, True)
                For ind As Integer = 0 To .TotMasterChan - 1
                    .CheckMagnetResistance(CShort(ind), Nothing, Nothing, False, 0.9F, 1.3F, True)
                Next
                If .AutoCooling Then
                    .CheckCoolingNow()
                ElseIf CBool(.MagnetFeatures And 1) Then
                    .CoolingSteps = .UserCoolingSteps
                    .CoolingOn = .UserCoolingOn
                End If
            Else

                .CoolingSteps = 0
                .CoolingOn = False
                .SetClosedLoop(False, True)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Each time this event fires, a new clsMeasMag test is added to the host's non-preamp static
    ''' tests, keyed by its ID.
    ''' </summary>
    Private Sub Evt_ModsInitialize() Handles QSTParam.ModsInitialize
        Dim objMeasMag As New clsMeasMag(Me)
        HQST.StaticTests.ColnonPreampTests.AddKeyed(objMeasMag, objMeasMag.ID)
    End Sub
    Private Sub Evt_CalibrateFieldTerminate() Handles QSTCalib.CalibrateFieldTerminate
        ShowMenu(curHDW.CalibrationForm)
    End Sub
    ''' <summary>
    ''' The data path is also loaded again in Initialize3.
    ''' </summary>
    Public Sub New()
        Call GetAppDataPath()
    End Sub

    Public ReadOnly Property GetHandle() As Object
        Get
            Return curHDW
        End Get
    End Property

    ''' <summary>
    ''' The head and channel members below do nothing and return nothing.
    ''' </summary>
    Public Sub CurrentHeadInitiate(ByRef hdnum As Short) Implements iHOptionHdw.CurrentHeadInitiate

    End Sub

    Public Sub CurrentHeadTerminate(ByVal hdNum As Short) Implements iHOptionHdw.CurrentHeadTerminate

    End Sub

    Public ReadOnly Property UserControl As String Implements iHOptionHdw.UserControl
        Get
            Return ""
        End Get
    End Property

    Public Sub GetChannels(ByRef Channels() As Short) Implements iHOptionHdw.GetChannels

    End Sub

    Public Sub SetChannels(ByRef Channels() As Short) Implements iHOptionHdw.SetChannels

    End Sub


End Class
