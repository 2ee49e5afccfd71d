' Shows a snapshot of prober state on this form: the pending prober request, cassette status, the
' current wafer ID and where it came from, device parameters and chuck temperature. Both the
' form's Load event and the update button call UpdateOperatorStatus. That method first handles
' pending service requests on objProber, then queries objProber and DevParamList and writes the
' results to the labels. Errors are passed to ModMain.ExceptionHandler.
Option Strict Off
Option Explicit On
Friend Class FrmProberInterface
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Prefix passed to ModMain.ExceptionHandler so that reported errors name this form.
	''' </summary>
	Const ErrModId As String = "frmProberInterface: "

	Private Sub CmdUpdateStatus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdUpdateStatus.Click
		UpdateOperatorStatus()
	End Sub

	Private Sub FrmProberInterface_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
			UpdateOperatorStatus()
		Catch ex As Exception
			ModMain.ExceptionHandler("Form_Load", ex, ErrModId)
		End Try
	End Sub

	Sub UpdateOperatorStatus()
		Dim CstStats As String = ""
		Dim ReqStat As String
		Dim WaferId As String = ""
		Dim Stats() As String
		Dim CassetteNum As Short
		Dim SlotNum As Short
		Dim StrDevParams As String = ""
		Dim StrBinMap As String = ""
		Dim StrTestStats As String = ""
		Dim StrCurTestDie As String = ""
		Dim FlatDir As String = ""

		Try
			objProber.HandleUnproccessedSRQs()

			' The Info background and wait cursor mark a refresh; both are reset when the
			' refresh ends, whether or not it succeeds.
			Me.BackColor = System.Drawing.SystemColors.Info
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			Call objProber.GetDeviceParameters(StrDevParams)
			ReqStat = objProber.GetProberError(True, True, False)
			' An empty error string from the prober is shown as "No Request".
			If ReqStat = "" Then ReqStat = "No Request"
			Me.LblProbMsg.Text = "Prober Request:  " & ReqStat
			Call objProber.GetCassetteStatus(CstStats, True, Nothing)
			If CstStats <> "" Then
				' The second ';'-separated field is split on '|', and its entries 3 and 4 are
				' shown for cassettes 1 and 2. For example, "a;p|q|r|C1|C2" shows C1 and C2. A
				' reply with fewer fields throws, and the handler ends the refresh.
				Stats = Split(Split(CstStats, ";")(1), "|")
			Else
				' Five empty entries keep Stats(3) and Stats(4) valid, so both cassettes show
				' blank.
				Stats = New String() {"", "", "", "", ""}
			End If
			Me.LblCstStat.Text = "Cassette Status: Cst # 1: " & Stats(3) & "  |  Cst # 2: " & Stats(4)

			Call objProber.GetWaferID(WaferId, Nothing)
			' The prober's end-of-string value means no ID was read.
			If WaferId = objProber.EOString Then WaferId = "No-ID"
			Me.LblWafID.Text = "Current Wafer ID:  " & Trim(WaferId) & "  ***   From "

			Call objProber.WaferNumberRequest(CassetteNum, SlotNum, Nothing)
			' Cassette numbers 5 and 6 are reported as the inspection tray instead of a cassette
			' and slot.
			If CassetteNum = 5 Or CassetteNum = 6 Then
				Me.LblWafID.Text = LblWafID.Text & "Inspection Tray"
			Else
				Me.LblWafID.Text = LblWafID.Text & "Cst # " & CassetteNum & " Slot # " & SlotNum
			End If

			' Orientation codes 0, 3, 5 and 7 map to 0, 90, 180 and 270 degrees. For example, code
			' 5 shows "Flat Dir:  5:= 180 Degrees". Any other code leaves FlatDir empty.
			If DevParamList.FlatOrientationAngle(0) = 0 Then
				FlatDir = 0
			ElseIf DevParamList.FlatOrientationAngle(0) = 3 Then
				FlatDir = 90
			ElseIf DevParamList.FlatOrientationAngle(0) = 5 Then
				FlatDir = 180
			ElseIf DevParamList.FlatOrientationAngle(0) = 7 Then
				FlatDir = 270
			End If
			Dim strDevname As String
			Dim dblWafersize As Double
			dblWafersize = CDbl(DevParamList.WaferSize(0))
			strDevname = DevParamList.WaferName(0)
			Me.LblDevicename.Text = "Device Name:  " & strDevname

			Me.LblWafSize.Text = "Wafer Size:  " & (DevParamList.WaferSize(0))
			Me.LblFlatDirection.Text = "Flat Dir:  " & (DevParamList.FlatOrientationAngle(0)) & ":= " & FlatDir & " Degrees"
			Me.LblChuckTemp.Text = "Chuck Temp:  " & objProber.GetWaferTemp()

			Me.LblYield.Text = "Yield:  " & StrTestStats
			Me.LblGross.Text = "Gross:  " & StrBinMap

			Me.LblFinished.Text = "Finished:  -----------"
			Me.LblTotal.Text = "Total:  -----------"
			Me.LblLot.Text = "Lot #:  -----------"

			Stats = Split(StrCurTestDie, ".")

			Me.LblTrayStatus.Text = "Tray Status:  -----------"
			Me.LblITrayStatus.Text = "Inspection Tray Status:  -----------"

			Me.LblZpos.Text = "Z-Position:  " & 0

		Catch ex As Exception
			ModMain.ExceptionHandler("UpdateOperatorStatus", ex, ErrModId)
		Finally
			' Runs after success or failure, so the form never stays in its busy look.
			Me.BackColor = System.Drawing.SystemColors.Control
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Sub

End Class
