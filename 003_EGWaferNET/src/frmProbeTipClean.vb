' Lets an operator edit objProber's probe-tip cleaning settings and send wafer-handling commands
' by hand through modGPIB. On load the form fills its radio-button and checkbox arrays and copies
' objProber's cleaning settings into the controls. After that, each checkbox change or validated
' text box writes straight back to objProber. The command buttons read the radio groups through
' GetSourceDestReason, build a command string, send it with modGPIB.IBWrite and show what
' modGPIB.IBRead returns in TxtResult.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class frmProbeTipClean
	Inherits System.Windows.Forms.Form

	' Name:      frmProbeTipClean
	' Mode:      Modeless
	'
	' Date        Reason
	' 7/3/2001    V3.4.10 changes
	'   + Initial Revision
	' 4/22/2002
	'   +  added new command HRV for handler recover
	' 09/03/2003
	'   ++ made loop close open and put handler recover under diagnostic menu so it doesn't get sent by mistake durring a normal
	'      operation (5.87)
	' 11/13/2003
	'   + These changes were checked in after 5.89 but it was the most recent version of the software vs. 5.89a enable probe
	'     tip cleaning. (6.00)

	Const ErrModId As String = "frmProbeTipClean: "
	Dim AbortSoak As Boolean
	''' <summary>
	''' These arrays are empty until the Load handler fills them, so GetSourceDestReason and every
	''' command button depend on Load having run first.
	''' </summary>
	Public OptDestination() As System.Windows.Forms.RadioButton
	Public OptReason() As System.Windows.Forms.RadioButton
	Public OptSource() As System.Windows.Forms.RadioButton
	Public chkAutoLogChange() As System.Windows.Forms.CheckBox
	Private Sub frmProbeTipClean_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		ReDim OptDestination(4)
		ReDim OptReason(7)
		ReDim OptSource(4)
		ReDim chkAutoLogChange(4)
		OptDestination(0) = _OptDestination_0
		OptDestination(1) = _OptDestination_1
		OptDestination(2) = _OptDestination_2
		OptDestination(3) = _OptDestination_3
		OptDestination(4) = _OptDestination_4
		OptReason(0) = _OptReason_0
		OptReason(1) = _OptReason_1
		OptReason(2) = _OptReason_2
		OptReason(3) = _OptReason_3
		OptReason(4) = _OptReason_4
		OptReason(5) = _OptReason_5
		OptReason(6) = _OptReason_6
		OptReason(7) = _OptReason_7
		OptSource(0) = _OptSource_0
		OptSource(1) = _OptSource_1
		OptSource(2) = _OptSource_2
		OptSource(3) = _OptSource_3
		OptSource(4) = _OptSource_4
		chkAutoLogChange(0) = _chkAutoLogChange_0
		chkAutoLogChange(1) = _chkAutoLogChange_1
		chkAutoLogChange(2) = _chkAutoLogChange_2
		chkAutoLogChange(3) = _chkAutoLogChange_3
		chkAutoLogChange(4) = _chkAutoLogChange_4
		' Setting Checked here raises the matching CheckedChanged handler, which writes the same
		' value back to objProber, so the controls and objProber agree after load.
		If objProber.ProbeTipCleanEnabled Then
			ChkEnableProbeTipClean.Checked = True
		End If
		If objProber.ProbeTipCleanUnloadWafer Then
			ChkUnloadWafersForClean.Checked = True
		End If
		' The counts are shown as text and only written back when the box validates.
		TxtCleanTipTouchdowns.Text = CStr(objProber.ProbeTipCleanEveryNTouchdowns)
		TxtCleanTipNWafers.Text = CStr(objProber.ProbeTipCleanEveryNWafers)
		If objProber.ProbeTipCleanOnTouchdowns Then
			ChkCleanTouchdowns.Checked = True
		Else
			ChkCleanTouchdowns.Checked = False
		End If
		If objProber.ProbeTipCleanEveryWafer Then
			ChkCleanEveryWafer.Checked = True
		Else
			ChkCleanEveryWafer.Checked = False

		End If
	End Sub
	Private Sub ChkCleanEveryWafer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkCleanEveryWafer.CheckedChanged
		If ChkCleanEveryWafer.Checked Then
			objProber.ProbeTipCleanEveryWafer = True
		Else
			objProber.ProbeTipCleanEveryWafer = False
		End If
	End Sub
	Private Sub ChkCleanTouchdowns_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkCleanTouchdowns.CheckedChanged

		If ChkCleanTouchdowns.Checked Then
			objProber.ProbeTipCleanOnTouchdowns = True
		Else
			objProber.ProbeTipCleanOnTouchdowns = False
		End If
	End Sub
	Private Sub ChkEnableProbeTipClean_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkEnableProbeTipClean.CheckedChanged
		If ChkEnableProbeTipClean.Checked Then
			objProber.ProbeTipCleanEnabled = True
		Else
			objProber.ProbeTipCleanEnabled = False
		End If
	End Sub
	Private Sub ChkUnloadWafersForClean_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkUnloadWafersForClean.CheckedChanged
		If ChkUnloadWafersForClean.Checked Then
			objProber.ProbeTipCleanUnloadWafer = True
		Else
			objProber.ProbeTipCleanUnloadWafer = False
		End If
	End Sub
	Private Sub CmdCleanTipTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCleanTipTest.Click
		Dim q As MsgBoxResult
		' The operator must confirm with OK before the cleaning routine runs; Cancel does nothing.
		q = MsgBox("Proceed to Clean Probe Tips", MsgBoxStyle.OkCancel)
		If q = MsgBoxResult.Ok Then
			objProber.ProbeTipCleanRoutine()
		End If
	End Sub
	Private Sub CmdHandlerRecover_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdHandlerRecover.Click
		Dim Source, Dest, Reason As Short
		Dim Msg_Renamed As String
		' The selected source, destination and reason are read here, but the HRV command sent
		' below uses none of them.
		GetSourceDestReason(Source, Dest, Reason)
		modGPIB.IBWrite("$MHRV")
		Msg_Renamed = modGPIB.IBRead(-1, False)
		TxtResult.Text = Msg_Renamed
	End Sub
	Private Sub CmdMoveWafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdMoveWafer.Click
		Dim Source, Dest, Reason As Short
		GetSourceDestReason(Source, Dest, Reason)
		' With source button 0 (9) and destination button 3 (12) the string sent is MWD9S0D12S0.
		modGPIB.IBWrite("MWD" & CStr(Source) & "S0D" & CStr(Dest) & "S0")
		TxtResult.Text = modGPIB.IBRead(-1, False)
	End Sub
	Private Sub CmdPGWafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdPGWafer.Click
		Dim Source, Dest, Reason As Short
		GetSourceDestReason(Source, Dest, Reason)
		' Adds the reason to the move format, for example source 10, destination 12 and reason 3
		' give PGD10S0D12S0R3.
		modGPIB.IBWrite("PGD" & CStr(Source) & "S0D" & CStr(Dest) & "S0R" & CStr(Reason))
		TxtResult.Text = modGPIB.IBRead(-1, False)
	End Sub
	Private Sub CmdPreparewafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdPreparewafer.Click
		Dim Source, Dest, Reason As Short
		GetSourceDestReason(Source, Dest, Reason)
		' Only the source value is used, with S1 rather than S0 after it.
		modGPIB.IBWrite("PWD" & CStr(Source) & "S1")
		TxtResult.Text = modGPIB.IBRead(-1, False)
	End Sub
	Private Sub CmdRequest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdRequest.Click
		' An empty box sends nothing; any other text is sent exactly as typed.
		If TxtRequest.Text <> "" Then
			modGPIB.IBWrite(TxtRequest.Text)
			TxtResult.Text = modGPIB.IBRead(-1, False)
		End If
	End Sub
	Private Sub CmdUnloadWafer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdUnloadWafer.Click
		Dim Source, Dest, Reason As Short
		Dim Msg_Renamed As String
		' The arguments are passed as (Dest, Source, Reason), so the local Source gets the value
		' from the destination group, and that is the number written after D below.
		GetSourceDestReason(Dest, Source, Reason)
		' For example, destination button 1 and reason 2 give UWS0D10R2.
		modGPIB.IBWrite("UWS0D" & CStr(Source) & "R" & CStr(Reason))
		Msg_Renamed = modGPIB.IBRead(6000, False)
		TxtResult.Text = Msg_Renamed
	End Sub
	Private Sub TxtCleanTipNWafers_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles TxtCleanTipNWafers.Validating
		' Cancel is read and written back unchanged, so validation never keeps focus in the box;
		' bad text is reverted instead.
		Dim cancel_Renamed As Boolean = eventArgs.Cancel
		' Numeric text is stored with CInt, so a decimal entry is rounded; anything else puts back
		' the current objProber value.
		If IsNumeric(TxtCleanTipNWafers.Text) Then
			objProber.ProbeTipCleanEveryNWafers = CInt(TxtCleanTipNWafers.Text)
		Else
			TxtCleanTipNWafers.Text = CStr(objProber.ProbeTipCleanEveryNWafers)
		End If
		eventArgs.Cancel = cancel_Renamed
	End Sub
	Private Sub TxtCleanTipTouchdowns_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles TxtCleanTipTouchdowns.Validating
		Dim cancel_Renamed As Boolean = eventArgs.Cancel
		' Works like the wafer-count box: numeric text is stored in objProber, and anything else
		' restores the stored touchdown count.
		If IsNumeric(TxtCleanTipTouchdowns.Text) Then
			objProber.ProbeTipCleanEveryNTouchdowns = CInt(TxtCleanTipTouchdowns.Text)
		Else
			TxtCleanTipTouchdowns.Text = CStr(objProber.ProbeTipCleanEveryNTouchdowns)
		End If
		eventArgs.Cancel = cancel_Renamed
	End Sub
	''' <summary>
	''' Each radio group maps the index of its checked button to a number: source and destination
	''' index 0 to 4 give 9 to 13, and reason index 0 to 7 gives 0 to 7. If no button in a group is
	''' checked, that ByRef argument keeps the value the caller passed, which is 0 for the callers'
	''' fresh locals.
	''' </summary>
	Private Sub GetSourceDestReason(ByRef Source As Short, ByRef Dest As Short, ByRef Reason As Short)
		If OptSource(0).Checked = True Then
			Source = 9
		ElseIf OptSource(1).Checked = True Then 
			Source = 10
		ElseIf OptSource(2).Checked = True Then 
			Source = 11
		ElseIf OptSource(3).Checked = True Then 
			Source = 12
		ElseIf OptSource(4).Checked = True Then 
			Source = 13
		End If
		' Destination uses the same index-to-number mapping as source, so index 2 gives 11.
		If OptDestination(0).Checked = True Then
			Dest = 9
		ElseIf OptDestination(1).Checked = True Then 
			Dest = 10
		ElseIf OptDestination(2).Checked = True Then 
			Dest = 11
		ElseIf OptDestination(3).Checked = True Then 
			Dest = 12
		ElseIf OptDestination(4).Checked = True Then 
			Dest = 13
		End If
		If OptReason(0).Checked = True Then
			Reason = 0
		ElseIf OptReason(1).Checked = True Then 
			Reason = 1
		ElseIf OptReason(2).Checked = True Then 
			Reason = 2
		ElseIf OptReason(3).Checked = True Then 
			Reason = 3
		ElseIf OptReason(4).Checked = True Then 
			Reason = 4
		ElseIf OptReason(5).Checked = True Then 
			Reason = 5
		ElseIf OptReason(6).Checked = True Then 
			Reason = 6
		ElseIf OptReason(7).Checked = True Then 
			Reason = 7
		End If
	End Sub
End Class
