' Plugs a high-field magnet controller into the Quasi97 host as a hardware option. It forwards the
' host's lifecycle calls (initialize, setup open/close, health check, recover, start/stop,
' terminate) to the clsHighFieldParameters object held in curHDW. Initialize3 must run first: it
' stores the host object in qst, creates curHDW and hooks a clsMessageTransf relay onto the QST
' option when one is found. Progress from curHDW and suspension notices go out to every registered
' notifier. A suspension raised by the QST hardware comes back through the relay, marks curHDW for
' reinitialization and detaches the relay.
Imports System.Math
Public Class clsHOption
	Implements Quasi97.iHOption
	''' <summary>
	''' Captions registered with the host. Entries 0 and 1 match ShowPeripheral arguments "1" and
	''' "2", and unregistering walks this list.
	''' </summary>
	Private RegisteredMenus As New List(Of String)
	''' <summary>
	''' Objects called late-bound for Message, Progress and DoEvent. AddNotifier skips duplicates.
	''' </summary>
	Private Notifier As New List(Of Object)
	Private WithEvents curHDW As clsHighFieldParameters

	Const ErrModID As String = "clsHOption: "
	Const myDBase$ = "\HighFieldOpt.mda"
	Dim mvarCurrentApp As String
	Private objfrmDiag As New frmHighFieldParameters
	Private objfrmUser As New frmMagnetPos
	Private QSOption As Quasi97.clsHardwareOption
	Private WithEvents QSHardware As Quasi97.QST2001Plus
	Private WithEvents MSGTransf As clsMessageTransf

	''' <summary>
	''' Bit flags. EventInterests combines 1, 2 and 16 into 19, leaving out eStartStop and
	''' eConnectHead.
	''' </summary>
	Private Enum eEventInt
		eCheckHealth = 1
		eRecover = 2
		eStartStop = 4
		eConnectHead = 8
		eSetupOpenClose = 16
	End Enum

	''' <summary>
	''' Status bits. Status sets only Missing and Suspended, so missing hardware with a suspension
	''' gives 1 Or 4 = 5.
	''' </summary>
	Private Enum HDWOptStat As Short
		Missing = 1
		DeadUnrec = 2
		Suspended = 4
		SkipCheckHealth = 8
		AppBusy = 16
	End Enum

	Public WriteOnly Property NetHostCallBack Implements Quasi97.iHOption.NetHostCallBack
		Set(ByVal Value)

		End Set
	End Property

	Public ReadOnly Property Present() As Boolean
		Get
			Present = curHDW.Present
		End Get
	End Property

	Public ReadOnly Property EventInterests() As Integer Implements Quasi97.iHOption.EventInterests
		Get
			EventInterests = eEventInt.eCheckHealth Or eEventInt.eRecover Or eEventInt.eSetupOpenClose
		End Get
	End Property

	Public Sub AddNotifier(ByRef notobj As Object) Implements Quasi97.iHOption.AddNotifier
		If Not Notifier.Contains(notobj) Then Notifier.Add(notobj)
	End Sub

	Public Sub RemoveNotifier(ByRef notobj As Object) Implements Quasi97.iHOption.RemoveNotifier
		If Notifier.Contains(notobj) Then Notifier.Remove(notobj)
	End Sub

	Public Sub DetectAllNew(ByRef DevAr() As String) Implements Quasi97.iHOption.DetectAllNew
		Try
			' ReDim gives indices 0 and 1. Only index 0 is set, to an empty string.
			ReDim DevAr(1)
			DevAr(0) = ""
		Catch ex As Exception
			ExceptionHandler("DetectAll", ex, ErrModID)
		End Try
	End Sub

	Public Function GetNewProperties2(ByRef propDetails As String(,)) As Object Implements Quasi97.iHOption.GetNewProperties2
		Dim colobjects As New ArrayList
		Dim UsrName As String = "Magnet Position"
		Dim PropName As String = "MagnetPosition"
		Dim RestrChoice As Boolean = False
		Dim availlist As String = "-100000;100000"
		Dim seqstress As Boolean = False
		' Publishes the single Magnet Position property, unrestricted, with range text
		' "-100000;100000" and curHDW as the owning object.
		AddCustomProperty(UsrName, PropName, RestrChoice, availlist, seqstress, colobjects, propDetails, curHDW)
		GetNewProperties2 = colobjects
	End Function

	''' <summary>
	''' Appends the object, then writes its five descriptor fields into column j, the new count.
	''' Columns are therefore 1-based and column 0 stays empty; on the first call the array becomes
	''' (4,1) and column 1 is filled. ReDim Preserve can grow only the last dimension, so a caller's
	''' array must have a first bound of 4 or be Nothing.
	''' </summary>
	Private Sub AddCustomProperty(ByRef UsrName As String, ByRef PropName As String, ByRef RestrChoice As Boolean, ByRef availlist As String, ByRef seqstress As Boolean, ByRef colobjects As ArrayList, ByRef propDetails As String(,), ByRef objptr As Object)
		colobjects.Add(objptr)
		Dim j As Short = colobjects.Count
		ReDim Preserve propDetails(4, colobjects.Count)
		propDetails(0, j) = UsrName
		propDetails(1, j) = PropName
		propDetails(2, j) = CStr(RestrChoice)
		propDetails(3, j) = availlist
		propDetails(4, j) = CStr(seqstress)
	End Sub
	Public Function Hardware() As clsHighFieldParameters
		Hardware = curHDW
	End Function
	Public ReadOnly Property UserControl() As String Implements Quasi97.iHOption.UserControl
		Get
			UserControl = ""
		End Get
	End Property

	Public Sub ShowDiagnostics() Implements Quasi97.iHOption.ShowDiagnostics
		' A form that has been closed is disposed and cannot be shown again, so a new one is
		' created.
		If objfrmDiag.IsDisposed Then objfrmDiag = New frmHighFieldParameters
		objfrmDiag.OwnerDevice = curHDW
		objfrmDiag.Show()
	End Sub

	Public Sub ShowUserMenu() Implements Quasi97.iHOption.ShowUserMenu
		If objfrmUser.IsDisposed Then objfrmUser = New frmMagnetPos
		objfrmUser.OwnerDevice = curHDW
		objfrmUser.Show()
	End Sub

	Public Sub UpdateUserFeedback(ByRef lastUserFeeback As String, ByRef prg As Single)
		Dim iNotif As Object
		Try
			' A notifier without Message or Progress throws here, and the Catch then skips the
			' remaining notifiers.
			For Each iNotif In Notifier
				iNotif.Message = lastUserFeeback
				iNotif.Progress = prg
			Next
		Catch ex As Exception
			ExceptionHandler("UpdateUserFeedback", ex, ErrModID)
		End Try
	End Sub

	Public Sub Initialize3(ByVal currentApp As String, ByRef q As Object) Implements Quasi97.iHOption.Initialize3
		Try
			mvarCurrentApp = currentApp
			UpdateUserFeedback("Initializing Software", 0.0!)
			qst = q

			MSGTransf = New clsMessageTransf
			QSOption = qst.HOptionManager.GetPointerByFunctionNET("QST")
			' The QST option is optional. Any failure in getting its handle is swallowed, and the
			' relay then simply receives nothing.
			If Not QSOption Is Nothing Then
				Try
					QSHardware = QSOption.GetHandle()
					QSHardware.AddNotifier(MSGTransf)
				Catch
				End Try
			End If

			'LOAD AND INITIALIZE THE HARDWARE
			curHDW = New clsHighFieldParameters
			' curHDW must exist before ShowUserMenu and RegisterPeripherals, because the user form
			' takes it as its owner device.
			curHDW.Initialize(currentApp)
			ShowUserMenu()
			RegisterPeripherals()
		Catch ex As Exception
			ExceptionHandler("Initialize", ex, ErrModID)
		End Try
	End Sub

	Public ReadOnly Property ID() As String Implements Quasi97.iHOption.iD
		Get
			ID = "HighFieldOpt.clsHOption"
		End Get
	End Property


	Public Function CheckHealth(ByRef usrDescr As String, ByVal PartLoadedState As Byte) As Short Implements Quasi97.iHOption.CheckHealth
		Dim iNotif As Object

		' Returns 0 when the hardware is absent or healthy and 1001 when curHDW reports a problem.
		' If the suspension steps throw, it returns 0 even though SuspendOperation may already be
		' 1.
		If Not curHDW.Present Then
			CheckHealth = 0
			Exit Function
		End If

		If curHDW.CheckHealth(usrDescr, PartLoadedState) Then
			CheckHealth = 1001
			Try
				' Suspension level 1 is cleared by Recover without reinitializing. The running
				' test is then aborted and stopped before the user sees usrDescr.
				curHDW.SuspendOperation = 1
				qst.QuasiParameters.AbortTest = True
				qst.QuasiParameters.Start = False
				MyMesgBox(usrDescr, , "HighFieldApp")
				For Each iNotif In Notifier
					iNotif.DoEvent(Me, "SuspendFlag", True)
				Next
			Catch ex As Exception
				ExceptionHandler("CheckHealth", ex, ErrModID)
				CheckHealth = 0
			End Try
		Else
			CheckHealth = 0
		End If
	End Function

	''' <summary>
	''' Recover from previous suspension of operations
	''' </summary>
	Public Function Recover(ByRef usrDescr As String) As Short Implements Quasi97.iHOption.Recover

		' Level 1 (from CheckHealth) clears directly. Level 2 (from the QST suspend relay) first
		' reinitializes curHDW with an empty application name. The result is always 0.
		If curHDW.SuspendOperation = 1 Then
			curHDW.SuspendOperation = 0
		ElseIf curHDW.SuspendOperation = 2 Then
			curHDW.Initialize("")
			curHDW.SuspendOperation = 0
		End If
		Recover = 0
	End Function

	Public Sub ShowPeripheral(ByRef arg As String)
		If arg = "1" Then
			ShowUserMenu()
		ElseIf arg = "2" Then
			ShowDiagnostics()
		Else
			MyMesgBox("ShowPeripheral Argument " & arg & " unknown.", , "HighFieldApp")
		End If
	End Sub

	''' <summary>
	''' Registers or unregisters the peripheral menus in Quasi97.
	''' </summary>
	Public Sub RegisterPeripherals(Optional ByRef doRegister As Boolean = True)

		' Initialize3 and SetupOpenClose(True) both register, so the list can hold duplicate
		' captions. Items 0 and 1 still name the first pair.
		If doRegister Then
			RegisteredMenus.Add("HighField Angle Dial")
			RegisteredMenus.Add("HighField Parameters")
			qst.QuasiParameters.RegisterPeripheralNew(Me, "ShowPeripheral", RegisteredMenus.Item(0), "1")
			qst.QuasiParameters.RegisterPeripheralNew(Me, "ShowPeripheral", RegisteredMenus.Item(1), "2")
		Else
			' Removing from the front until the list is empty unregisters every caption added,
			' duplicates included.
			Do While RegisteredMenus.Count > 0

				qst.QuasiParameters.UnregisterPeripheral(RegisteredMenus.Item(0))
				RegisteredMenus.RemoveAt(0)
			Loop
		End If
	End Sub

	Public ReadOnly Property Status() As Short Implements Quasi97.iHOption.Status
		Get
			Status = 0
			If Not Present Then Status = Status Or HDWOptStat.Missing
			' Any nonzero SuspendOperation, 1 or 2, counts as suspended.
			If curHDW.SuspendOperation Then Status = Status Or HDWOptStat.Suspended
		End Get
	End Property
	''' <summary>
	''' Notifies the changed EEPROM Parameters
	''' </summary>
	''' <remarks>Not Used currently</remarks>
	Public Sub NotifyOptionsUpdated() Implements Quasi97.iHOption.NotifyOptionsUpdated

	End Sub
	''' <summary>
	''' Updates the current state, active or inactive
	''' </summary>
	Public Sub StartStop(ByRef doStart As Boolean) Implements Quasi97.iHOption.StartStop
		curHDW.SetFieldClosedLoop = doStart
	End Sub
	''' <summary>
	''' Hardware specific operations at the connect/disconnect from head selection
	''' </summary>
	''' <remarks>Applicable in instances where there are multiple heads on a single quasi design</remarks>
	Public Sub ConnectHead(ByRef doconnect As Byte) Implements Quasi97.iHOption.ConnectHead

	End Sub
	Public Sub SetupOpenClose(ByVal DoOpen As Boolean) Implements Quasi97.iHOption.SetupOpenClose
		If DoOpen Then
			' Order matters: the setup temp database is synchronized from the application template
			' and assigned to curHDW before RestoreParameters reads it. On close, parameters are
			' stored before the database path is cleared.
			RegisterPeripherals(True)
			GetAppDataPath()
			Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath & myDBase, qst.QuasiParameters.SetupTmpFileName)
			curHDW.SetDBase(qst.QuasiParameters.SetupTmpFileName)
			curHDW.RestoreParameters()
		Else
			curHDW.StoreParameters()
			curHDW.SetDBase("")
			RegisterPeripherals(False)
		End If
	End Sub

	Public Sub Terminate() Implements Quasi97.iHOption.Terminate
		Dim ulReg As Integer
		Dim addr As Integer = 0
		Dim mask As Integer = 1
		RegisterPeripherals(False)
		If Not curHDW Is Nothing Then
			' Called with address 0, mask 1 and ulReg still 0 before the hardware object is
			' released.
			curHDW.Interf.SetRegBits(addr, mask, ulReg)
			curHDW.CalEvents = Nothing
			curHDW.SetFieldClosedLoop = False
			' The field gain and offset are copied back into the QST hardware, the offset as text
			' into EE field 9.
			qst.QSTHardware.FieldGain = curHDW.FieldGain
			qst.QSTHardware.MainEE.EESetField(9, CStr(curHDW.FieldOffset))
			curHDW = Nothing
		End If

		If Not QSHardware Is Nothing Then
			' On Error Resume Next stays active for the rest of Terminate, so later failures, such
			' as closing the forms, pass silently.
			On Error Resume Next
			QSHardware.RemoveNotifier(MSGTransf)
		End If
		' Owner references are cleared before closing so that the forms no longer point at the
		' released hardware.
		objfrmDiag.OwnerDevice = Nothing
		objfrmUser.OwnerDevice = Nothing
		objfrmDiag.Close()
		objfrmUser.Close()

		Notifier.Clear()
		QSHardware = Nothing
		qst = Nothing
	End Sub
	'//////////////////////////////////////////////////////////////////////////////
	'   Event handlers
	'//////////////////////////////////////////////////////////////////////////////
	Private Sub curHDW_UpdateUserProgress(ByRef stat As String, ByRef prg As Single) Handles curHDW.UpdateUserProgress
		UpdateUserFeedback(stat, prg)
	End Sub

	Private Sub MSGTransf_SuspendFlag(ByRef srcobj As Object, ByVal v As Boolean) Handles MSGTransf.SuspendFlag
		' Level 2 makes Recover reinitialize curHDW. Detaching and dropping the relay stops any
		' further events from the QST hardware.
		curHDW.SuspendOperation = 2
		If Not QSHardware Is Nothing Then
			QSHardware.RemoveNotifier(MSGTransf)
		End If
		QSHardware = Nothing
		MSGTransf = Nothing
	End Sub

	Private Sub QSHardware_SetFieldInitiate(ByVal chan As Short, ByRef Fromfield As Single, ByRef toField As Single, ByRef delayuS As Single) Handles QSHardware.SetFieldInitiate
		' The delay is derived from the field step and the QST magnet response time, and returned
		' through ByRef delayuS. For example, going from 100 to 300 passes a step of 200.
		delayuS = curHDW.CalculateMagnetDelay_uS(toField - Fromfield, QSHardware.MagnetResponseTime)
	End Sub
	Public Sub CurrentHeadInitiate(ByRef hdnum As Short) Implements Quasi97.iHOption.CurrentHeadInitiate
	End Sub

	Public Sub CurrentHeadTerminate(hdNum As Short) Implements Quasi97.iHOption.CurrentHeadTerminate
	End Sub

	Public Sub GetChannels(ByRef Channels() As Short) Implements Quasi97.iHOption.GetChannels

	End Sub

	Public Sub SetChannels(ByRef Channels() As Short) Implements Quasi97.iHOption.SetChannels

	End Sub

End Class

''' <summary>
''' Relay registered as a notifier with the QST hardware. It keeps the last message and progress,
''' and turns a "SuspendFlag" DoEvent call into the SuspendFlag event.
''' </summary>
Public Class clsMessageTransf

	Public Event SuspendFlag(ByRef srcobj As Object, v As Boolean)

	Private _Message As String
	Property Message() As String
		Get
			Message = _Message
		End Get
		Set(ByVal value As String)
			_Message = value
		End Set
	End Property

	Private _Progress As Single
	Property Progress() As Single
		Get
			Progress = _Progress
		End Get
		Set(ByVal value As Single)
			_Progress = value
		End Set
	End Property

	Sub DoEvent(ByRef srcobj As Object, ByRef eventtype As String, ParamArray p() As Object)
		Select Case eventtype
			Case "SuspendFlag"
				' Other event types are ignored. p needs at least one element, and p(0) is
				' converted to Boolean for the event.
				RaiseEvent SuspendFlag(srcobj, p(0))
		End Select
	End Sub
End Class
