' Acts as the hardware-option plug-in that the host application drives through iHOption and
' iHOptionHdw, around a single clsHardware held in curHDW. Initialize3 must run first: it stores
' the host object in HQST, creates and initializes curHDW, checks the host mainboard EEPROM
' against the splitter values and checks each magnet driver. SetupOpenClose then attaches the
' host's hardware and calibration objects to curHDW and registers a peripheral menu, and Terminate
' puts back the host settings saved during initialization. CheckHealth and Recover share
' HDWSuspended to record a missing-supply or power-loss state and to clear it, and progress text
' raised by curHDW is forwarded to every registered notifier.
Option Explicit On

Imports Quasi97

<System.Runtime.InteropServices.ComVisible(True)> <System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class clsHOption
    Implements Quasi97.iHOption, Quasi97.iHOptionHdw
    ''' <summary>
    ''' Observers added through AddNotifier; they are late-bound and must accept the Message and
    ''' Progress properties and the DoEvent call, as UpdateUserFeedback, CheckHealth and Recover use
    ''' them.
    ''' </summary>
    Private Notifier As New List(Of Object) ' List object supports dynamic array. Can substitute with ArrayList

    Private Structure ExternalEvent
        Public EventName As String
        Public eventID As Short
        Public availlist() As String
        Public RestrictedChoice As Boolean
        Public ModID As String
    End Structure

    Private Const ErrModID As String = "clsHOption: "
    ''' <summary>
    ''' Declared WithEvents so curHDW_UserFeedbackChanged receives its progress events; Initialize3
    ''' replaces it, and so does Recover after a power loss.
    ''' </summary>
    Private WithEvents curHDW As clsHardware

    ''' <summary>
    ''' Both forms are created up front; ShowUserMenu and ShowDiagnostics replace them once they
    ''' have been closed and disposed.
    ''' </summary>
    Private objFrmDiag As New frmDiag()
    Private objfrmUser As New frmFieldCtrl

    ''' <summary>
    ''' Bit values: Status ORs Missing and Suspended together, while HDWSuspended holds one value at
    ''' a time (Missing or DeadUnrec) that Recover branches on.
    ''' </summary>
    Private Enum HDWOptStat As Short
        Missing = &H1 'Missing hardware. Coild be unplugged by user (power loss doesn't fall into this category)
        DeadUnrec = &H2 'Power loss
        Suspended = &H4
        skipcheckhealth = &H8
        appbusy = &H10
    End Enum

    Private PeriphName As String = ""
    ''' <summary>
    ''' Host field gain captured in Initialize3 and written back by Terminate; it becomes 100 when
    ''' the host has no hardware object.
    ''' </summary>
    Private oldFieldGain As Single = 1
    ''' <summary>
    ''' Host PS board presence saved in Initialize3, because SetupOpenClose sets it False and
    ''' Terminate must restore it.
    ''' </summary>
    Private PSPresent As Boolean
    ''' <summary>
    ''' Zero while running normally; CheckHealth sets it and Recover clears it.
    ''' </summary>
    Private HDWSuspended As Short
    ''' <summary>
    ''' Kept so Recover can rerun Initialize with the same application name.
    ''' </summary>
    Private mvarCurrentApp As String
    Private ExternalEventNames(0 To 4) As ExternalEvent

    Sub New()
        GetAppDataPath()
    End Sub

    ''' <summary>
    ''' The assigned value is discarded.
    ''' </summary>
    Public WriteOnly Property NetHostCallBack() As Object Implements iHOptionHdw.NetHostCallBack
        Set(ByVal Value As Object)
        End Set
    End Property

    ''' <summary>
    ''' Reads through curHDW, so it needs Initialize3 to have created the hardware object.
    ''' </summary>
    Public ReadOnly Property Present() As Boolean
        Get
            Return curHDW.Present
        End Get
    End Property

    Public ReadOnly Property EventInterests() As Integer Implements iHOptionHdw.EventInterests
        Get
            Return 19
        End Get
    End Property


    ''' <summary>
    ''' Adds a new object to the list of observers.
    ''' </summary>
    Public Sub AddNotifier(ByRef n As Object) Implements iHOptionHdw.AddNotifier
        ' Duplicates are ignored, so one observer is never told the same thing twice.
        If Not Notifier.Contains(n) Then
            Notifier.Add(n)
        End If
    End Sub
    Public Sub RemoveNotifier(ByRef n As Object) Implements iHOptionHdw.RemoveNotifier
        Notifier.Remove(n)
    End Sub

    ''' <summary>
    ''' Offers six editable properties, all backed by curHDW, and returns the object list whose
    ''' entries line up with the propDetails columns. The static-field ranges are symmetric around
    ''' zero and come from MaxFieldAngle in the X (0,0), Y (90,0) and Z (0,90) directions; e.g. a
    ''' maximum of 123.4 Oe gives the range "-123;123".
    ''' </summary>
    Public Function GetNewProperties2(ByRef propDetails(,) As String) As Object Implements iHOptionHdw.GetNewProperties2
        Dim colobjects As New ArrayList
        AddCustomProperty("Field Angle (XY;XZ)", "BothAngles", False, "0;360", False, colobjects, propDetails)
        AddCustomProperty("Static Field X-Pole (Oe)", "StaticFieldX", False, CStr(Math.Round(-curHDW.MaxFieldAngle(0, 0))) & ";" & CStr(Math.Round(curHDW.MaxFieldAngle(0, 0), 0)), False, colobjects, propDetails)
        AddCustomProperty("Static Field Y-Pole (Oe)", "StaticFieldY", False, CStr(Math.Round(-curHDW.MaxFieldAngle(90, 0))) & ";" & CStr(Math.Round(curHDW.MaxFieldAngle(90, 0), 0)), False, colobjects, propDetails)
        AddCustomProperty("Static Field Z-Pole (Oe)", "StaticFieldZ", False, CStr(Math.Round(-curHDW.MaxFieldAngle(0, 90))) & ";" & CStr(Math.Round(curHDW.MaxFieldAngle(0, 90), 0)), False, colobjects, propDetails)
        AddCustomProperty("Field Angle XY", "XYAngle", False, "0;360", False, colobjects, propDetails)
        AddCustomProperty("Field Zoom", "FieldZoom", False, "1;99", False, colobjects, propDetails)

        Return colobjects
    End Function


    Private Sub AddCustomProperty(ByVal UsrName As String, ByVal PropName As String, _
                                    ByVal RestrChoice As Boolean, ByVal availlist As String, _
                                    ByVal seqstress As Boolean, ByRef colobjects As ArrayList, _
                                    ByRef propDetails(,) As String)
        ' The object is added first, so tc equals the new count: list entry i maps to column i+1
        ' and column 0 stays empty. After the first call, colobjects holds one entry and
        ' propDetails is (4,1), with data in column 1.
        colobjects.Add(curHDW)

        Dim tc As Integer = colobjects.Count
        ' ReDim Preserve can only grow the last dimension, which is why each property is a column
        ' and the five detail rows stay fixed.
        ReDim Preserve propDetails(4, colobjects.Count)
        propDetails(0, tc) = UsrName
        propDetails(1, tc) = PropName
        propDetails(2, tc) = CStr(RestrChoice)
        propDetails(3, tc) = availlist
        propDetails(4, tc) = CStr(seqstress)
    End Sub

    Public Function Hardware() As clsHardware
        Return curHDW
    End Function

    Public Function GetUserControlClass() As String
        Return ""
    End Function

    Public Sub ShowUserMenu() Implements iHOption.ShowUserMenu
        ' The hardware reference is set on every show because Recover can replace curHDW.
        If objfrmUser.IsDisposed Then objfrmUser = New frmFieldCtrl
        objfrmUser.curHDW = curHDW
        objfrmUser.Show()
    End Sub

    Public Sub ShowDiagnostics() Implements iHOption.ShowDiagnostics
        If objFrmDiag.IsDisposed Then objFrmDiag = New frmDiag
        objFrmDiag.curHDW = curHDW
        objFrmDiag.Show()
    End Sub

    ''' <summary>
    ''' Only warns the user about mismatches, except for the magnet response, which is forced to at
    ''' least 1. Exits at once when there is no host object or curHDW reports no hardware.
    ''' </summary>
    Private Sub VerifyQSTEEPROMVAlues()
        Try
            If HQST Is Nothing Or Not Present Then Exit Sub

            Dim Lstr As String
            ' The host gain must equal channel 0 gain times the zoom; e.g. gain 50 with zoom 2
            ' requires 100. The Single values are compared exactly, so any rounding difference
            ' also produces the warning.
            If HQST.QSTHardware.FieldGain <> curHDW.FieldGain(0) * curHDW.FieldZoom Then
                Lstr = "The field gain in the QST-2002 motherboard eeprom does not match the transverse gain in QPSSPlitter. For setups that don't have QPSSplitter enabled, the measurements will be at the wrong field values. Please update the eeprom."
                gUserMsgBox(Lstr, MsgBoxStyle.OkOnly, "QPSSPlitLib")
            End If
            If HQST.QSTHardware.MagnetResp <> curHDW.GetMagnetTimeConstant(0) Then
                Lstr = "The magnet response time in the QST-2002 motherboard eeprom does not match Magnet Time Constant in the QPSSplitter. This indicates that the value is wrong for the type of magnet installed on your system. Please verify Magnet Response and ADC Settle Times, and fix where the values are incorrect."
                gUserMsgBox(Lstr, MsgBoxStyle.OkOnly, "QPSSPlitLib")
            End If
            ' Lmtime is raised to 1 in the splitter EEPROM only when it was below 1, and the
            ' mainboard always gets the splitter value with two decimals: 0.5 becomes "1.00" on
            ' both boards, while 2 is copied as "2.00".
            If HQST.QSTHardware.MagnetResp < 1 Then
                Lstr = "The magnet response can not be less than 1 for metal core magnets."
                gUserMsgBox(Lstr, MsgBoxStyle.OkOnly, "QPSSPlitLib")
                Dim Lmtime As Single = curHDW.GetMagnetTimeConstant(0)
                If Lmtime < 1 Then
                    Lmtime = 1
                    curHDW.MAINEE.EESetField(EEFLDN.MagnetResponse, Lmtime.ToString("F2"))
                End If
                HQST.MainBoardParameters.MainEE.EESetField(EEFLDN.MagnetResponseTime, Lmtime.ToString("F2"))

            End If
            ' Offsets beyond ±50 in either direction trigger the warning.
            If Math.Abs(HQST.QSTHardware.FieldOffset) > 50 Then
                Lstr = "The field offset is too high: the longitudinal axis gain may have been mistakenly used for field offset. Please check the value in the QST-2002 mainboard eeprom."
                gUserMsgBox(Lstr, MsgBoxStyle.OkOnly, "QPSSPlitLib")
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "VerifyQSTEEPROMValues")
        End Try
    End Sub

    'Replaces the messaging functionality of Quasi
    Public Sub UpdateUserFeedback(ByRef lastUserFeeback As String, ByRef prg As Single)
        ' All observers share one Try, so an exception from one observer ends delivery to the
        ' observers after it.
        Try
            Dim x As Object
            For Each x In Notifier
                x.Message = lastUserFeeback
                x.Progress = prg
            Next
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "UpdateUserFeedback")
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: HQST must be set before curHDW is created and initialized, because the EEPROM
    ''' check and the later steps read both. An exception at any step goes to the handler and skips
    ''' the remaining steps.
    ''' </summary>
    Public Sub Initialize3(ByVal currentapp As String, ByRef qs As Object) Implements iHOption.Initialize3
        Try
            mvarCurrentApp = currentapp
            UpdateUserFeedback("Connecting to Quasi97", 0.0)
            GetAppDataPath()
            HQST = CType(qs, Quasi97.Application)
            curHDW = New clsHardware

            'Initialize hardware object
            UpdateUserFeedback("Validating QST version", 0.0)
            curHDW.Initialize(False, currentapp)

            If Not HQST.QSTHardware Is Nothing Then
                UpdateUserFeedback("Verifying EEPROM Values", 0.0)
                VerifyQSTEEPROMVAlues()
                ' Edit mode follows whether the host hardware is actually present.
                gNormalNotEditMode = HQST.QSTHardware.Present

            End If


            'Initialize the Power Supplies and read status
            If Not HQST.QSTHardware Is Nothing Then
                ' Drives the field to angle (0,0) without waiting for it to settle.
                curHDW.SetFieldAngleAsynch(0, 0)
            Else
                gUserMsgBox("Could not detect QST hardware driver. Please check Hardware Configuration List." & vbCrLf & vbCrLf & "Quasi97 driver must be activated before QPS splitter driver is activated.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "QPSSPlitLib")
            End If


            'Coordinate with event handlers within Quasi97
            If Not HQST.QSTHardware Is Nothing Then
                'Assign untility variables for handlers
                If Not HQST.PSBoardParameters Is Nothing Then PSPresent = HQST.PSBoardParameters.Present
                ' Saved so Terminate can put the host gain back.
                oldFieldGain = HQST.QSTHardware.FieldGain
            Else
                oldFieldGain = 100.0
            End If

            'Read and mark the status register of each power supply for initial conditions
            If curHDW.Present Then
                Dim r As Short
                For r = 0 To curHDW.PSCol.Count - 1
                    ' A channel whose gain magnitude is 1 or less counts as having no supply and
                    ' is skipped; e.g. gain 0.5 is skipped and gain -40 is checked.
                    If Math.Abs(curHDW.FieldGain(r)) > 1 Then   'Check only if Power supply exists on respective channel
                        If Not curHDW.PSCol(r).Present Then
                            gUserMsgBox("Could not detect magnet driver " & curHDW.PSCol(r).Axis & ". Please check power and connection.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "QPSSPlitLib")
                        Else
                            ' PSStatus throws on an off, tripped or overheated driver; the outer
                            ' handler catches it and the loop ends, so later channels are not
                            ' checked.
                            curHDW.PSCol(r).PSStatus()

                            curHDW.CheckMagnetResistance(curHDW.PSCol(r).Channel)
                        End If

                    End If
                Next
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Initialize3")
        End Try
    End Sub

    Public Sub Initialize(Optional ByRef currentapp As String = "")
        ' Creates the host automation object by its ProgID; Recover rebuilds the hardware through
        ' this path after a power loss.
        Initialize3(currentapp, CreateObject("Quasi97.application", ""))
    End Sub

    ''' <summary>
    ''' Works on a temporary clsHardware rather than curHDW, so detection does not depend on
    ''' Initialize3.
    ''' </summary>
    Public Sub DetectAllNew(ByRef DevAr() As String) Implements iHOption.DetectAllNew
        Dim DevCol As New List(Of String) 'List object supports dynamic array. Can substitute with ArrayList
        Try
            Dim Lhdw As New clsHardware
            Lhdw.InitEEPROM()
            Lhdw.ScanForDevice("?", DevCol)

            ' One more slot than devices found, with index 0 left empty; two devices give DevAr(0
            ' To 2) with the names in 1 and 2.
            ReDim DevAr(0 + DevCol.Count)
            For r As Short = 0 To DevCol.Count - 1
                DevAr(r + 1) = DevCol(r)
            Next
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "DetectAll")
        End Try

    End Sub

    Public ReadOnly Property ID() As String Implements iHOption.iD
        Get
            Return "QPSSplitLib.clsHOption"
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when healthy. Power loss is checked first: it tells every observer to set
    ''' SuspendFlag and records DeadUnrec for Recover. Otherwise, and only when PartLoadedState is
    ''' nonzero, each supply's status is read; the first failure records Missing, puts the exception
    ''' text in usrDescr and returns immediately.
    ''' </summary>
    Public Function CheckHealth(ByRef usrDescr As String, ByVal PartLoadedState As Byte) As Short Implements iHOption.CheckHealth
        Dim Ldummy As Object
        CheckHealth = 0

        If curHDW.CheckPowerLoss Then
            CheckHealth = &H3EDS
            usrDescr = "Power loss has been detected"
            gUserMsgBox(usrDescr, MsgBoxStyle.Critical, "QPSSPlitLib")

            'Suspend measurements
            For Each Ldummy In Notifier
                ' Late-bound call, so every observer must expose DoEvent.
                Ldummy.DoEvent("SuspendFlag", True)
            Next

            HDWSuspended = HDWOptStat.DeadUnrec
        ElseIf PartLoadedState Then
            Dim r As Short
            For r = 0 To curHDW.PSCol.Count - 1
                Try
                    curHDW.PSCol(r).PSStatus()
                Catch ex As Exception
                    HDWSuspended = HDWOptStat.Missing
                    usrDescr = ex.Message
                    gUserMsgBox(usrDescr, MsgBoxStyle.OkOnly, "QPSSPlitLib")
                    Return &H3E9S
                End Try

            Next

        End If

    End Function

    ''' <summary>
    ''' HDWSuspended picks the path. Missing: rechecks all supplies and offers Retry/Cancel after
    ''' each failing pass. DeadUnrec: rebuilds curHDW through Initialize, reattaches host objects
    ''' and lifts SuspendFlag on every observer. The function always returns 0.
    ''' </summary>
    Public Function Recover(ByRef usrDescr As String) As Short Implements iHOption.Recover
        Dim ret As Boolean = False
        Recover = 0

        If HDWSuspended = HDWOptStat.Missing Then
            ' Starts at Retry, so a pass with every supply good ends the loop through ret being
            ' False.
            Dim dbgRes As Integer = MsgBoxResult.Retry

            Do
                ret = False
                'Recheck the power supplies
                Dim r As Short
                For r = 0 To curHDW.PSCol.Count - 1
                    Try
                        curHDW.PSCol(r).PSStatus()
                    Catch ex As Exception
                        ret = True
                        Exit For
                    End Try
                Next
                If ret Then
                    ' The loop repeats only while the user picks Retry and a supply still failed.
                    dbgRes = gUserMsgBox(Err.Description, MsgBoxStyle.RetryCancel, "QPSSPlitLib")
                Else
                    HDWSuspended = 0

                End If
            Loop While (dbgRes = MsgBoxResult.Retry And ret)

            ' Cancelling also stops the host run; the suspended state is cleared in both cases.
            If dbgRes = MsgBoxResult.Cancel Then HQST.QuasiParameters.Start = False

            HDWSuspended = 0
        ElseIf HDWSuspended = HDWOptStat.DeadUnrec Then
            ' The old hardware is unloaded and its host objects detached before Initialize
            ' replaces curHDW with a new instance.
            If curHDW IsNot Nothing Then
                curHDW.UnloadHardware()
                curHDW.QST2001Events = Nothing
                curHDW.CalEvents = Nothing
            End If
            Initialize(mvarCurrentApp)
            If curHDW.Present Then
                ' Reattached here because Initialize3 does not attach these objects;
                ' SetupOpenClose normally does.
                curHDW.QST2001Events = HQST.QSTHardware
                curHDW.CalEvents = HQST.CalibrationParams
            End If

            HDWSuspended = 0
            Dim Ldummy As Object
            For Each Ldummy In Notifier
                Ldummy.DoEvent("SuspendFlag", False)
            Next

        End If
    End Function

    ''' <summary>
    ''' Example: hardware absent while suspended gives Missing Or Suspended = &amp;H5. DeadUnrec and
    ''' appbusy are not reported by this property.
    ''' </summary>
    Public ReadOnly Property Status() As Short Implements iHOption.Status
        Get
            Status = CType(0, Short)
            If Not Present Then Status = Status Or HDWOptStat.Missing


            If HDWSuspended Then Status = Status Or HDWOptStat.Suspended
        End Get
    End Property

    Public Sub NotifyOptionsUpdated() Implements iHOption.NotifyOptionsUpdated
        'Do nothing

    End Sub

    Public Sub StartStop(ByRef doStart As Boolean) Implements iHOption.StartStop
        'Do nothing
    End Sub

    Public Sub ConnectHead(ByRef doconnect As Byte) Implements iHOption.ConnectHead
        'Do nothing
    End Sub

    ''' <summary>
    ''' On open with hardware present, curHDW receives the host hardware and calibration objects and
    ''' the host PS board is marked absent, to be restored by Terminate. The peripheral name carries
    ''' the EEPROM ID or N/A. Close unregisters by the same PeriphName, so the name must not change
    ''' between open and close.
    ''' </summary>
    Public Sub SetupOpenClose(ByVal DoOpen As Boolean) Implements iHOption.SetupOpenClose
        Dim lat As Single, lon As Single
        Try
            If DoOpen Then
                'Assign variable handlers
                If curHDW.Present Then
                    curHDW.QST2001Events = HQST.QSTHardware
                    curHDW.CalEvents = HQST.CalibrationParams
                    If HQST.PSBoardParameters IsNot Nothing Then
                        HQST.PSBoardParameters.Present = False
                    End If
                    PeriphName = "QPS Splitter Option <" & curHDW.MAINEE.EEGetField(EEFLDN.ID) & ">"
                Else
                    PeriphName = "QPS Splitter Option N/A"
                End If
                HQST.QuasiParameters.RegisterPeripheral(Me, "ShowUserMenu", PeriphName)

                ' Reads the stored angle into lat and lon and sends it back to the supplies
                ' without waiting.
                curHDW.GetFieldAngle(lat, lon)
                curHDW.SetFieldAngleAsynch(lat, lon)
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
    ''' Undoes what initialization and SetupOpenClose changed: restores host PS presence and field
    ''' gain from PSPresent and oldFieldGain, sets zoom back to 1, field percent on all channels to
    ''' 100 and QSTMaster to 0. Does nothing if Initialize3 never created curHDW.
    ''' </summary>
    Public Sub Terminate() Implements iHOption.Terminate
        If curHDW IsNot Nothing Then
            curHDW.UnloadHardware()
            curHDW.FieldZoom = 1
            curHDW.Registry.QSTMaster = 0
            curHDW.FieldPercent(ALLCH) = 100
            If HQST.PSBoardParameters IsNot Nothing Then
                HQST.PSBoardParameters.Present = PSPresent
            End If
            If HQST.QSTHardware IsNot Nothing Then
                HQST.QSTHardware.FieldGain = oldFieldGain
                HQST.QSTHardware._MaxFieldExt = 1000000
            End If

            curHDW.QST2001Events = Nothing
            curHDW.CalEvents = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Forwards hardware progress to every observer.
    ''' </summary>
    Private Sub curHDW_UserFeedbackChanged(ByRef laststatus As String, ByRef prg As Single) Handles curHDW.UserFeedbackChanged
        UpdateUserFeedback(laststatus, prg)
    End Sub

    Public Sub CurrentHeadInitiate(ByRef hdnum As Short) Implements iHOptionHdw.CurrentHeadInitiate
        'Do nothing

    End Sub
    Public Sub CurrentHeadTerminate(ByVal hdNum As Short) Implements iHOptionHdw.CurrentHeadTerminate
        'Do nothing

    End Sub

    Public Sub GetChannels(ByRef Channels() As Short) Implements iHOptionHdw.GetChannels
        'Do nothing
        Exit Sub
    End Sub

    Public Sub SetChannels(ByRef Channels() As Short) Implements iHOptionHdw.SetChannels
        'Do nothing
        Exit Sub
    End Sub

    Public ReadOnly Property UserControl() As String Implements iHOptionHdw.UserControl
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property GetHandle() As Object
        Get
            ' Same object that Hardware returns.
            Return curHDW
        End Get
    End Property

End Class
