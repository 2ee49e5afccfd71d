' Lets an operator run the light-pole device by hand and adjust its settings. Clicking Open stores
' a handle in the shared aduHandle, which the Test, Read, Write and Close buttons then use. The
' Load handler gathers the designer controls into arrays and fills them from module-level
' settings. It then wires the check boxes and interval boxes so that any edit is written back into
' those shared arrays at once. The Save button persists them.
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Partial Public Class frmDiag
	Public chkLEDON() As CheckBox
	Public chkHDWTrigger() As CheckBox

	Public txtInterval() As TextBox

	Private Sub chkHdwTrigger_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim Index As Short = Array.IndexOf(chkHDWTrigger, eventSender)
		' Stores the CheckState enum value, so Unchecked gives 0, Checked gives 1 and
		' Indeterminate gives 2.
		HDWTrigger(Index) = chkHDWTrigger(Index).CheckState
	End Sub

	'UPGRADE_WARNING: Event chkLEDON.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub chkLEDON_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim Index As Short = Array.IndexOf(chkLEDON, eventSender)
		Dim i As Short
		Dim j As Short
		' set LED map bits
		j = 0
		' Rebuilds all four LEDONMAP entries from the boxes on every change, not only the entry
		' for the box that fired.
		For i = 0 To UBound(chkLEDON)
			If chkLEDON(i).CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				LEDONMAP(i) = 1
				'increment Preset
				j = j + 2 ^ i
			Else
				LEDONMAP(i) = 0
			End If
		Next i
	End Sub

	Private Sub Close_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Close_Renamed.Click
		Call CloseAduDevice(aduHandle)
	End Sub

	Private Sub cmdSaveIntervals_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveIntervals.Click
		' The button stays disabled until StoreParameters returns.
		cmdSaveIntervals.Enabled = False
		Call StoreParameters()
		cmdSaveIntervals.Enabled = True
	End Sub

	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
		Dim i As Short
		Dim Command As String
		' test light poles
		cmdTest.Enabled = False
		' The "00" format pads each index to two digits, so every command is exactly four
		' characters (MK00 to MK15), matching the length 4 passed on. Each 200 ms sleep blocks the
		' UI thread, about 3.2 s in all.
		For i = 0 To 15
			Command = "MK" & i.ToString("00")
			Call WriteAduDevice(aduHandle, Command, 4, 0, 100)
			System.Threading.Thread.Sleep(200)
		Next i
		' Finishes by sending MK00 again.
		Command = "MK00"
		Call WriteAduDevice(aduHandle, Command, 4, 0, 100)
		cmdTest.Enabled = True
	End Sub

	Private Sub frmDiag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short
		Me.chkLEDON = New System.Windows.Forms.CheckBox() {Me._chkLEDON_0, Me._chkLEDON_1, Me._chkLEDON_2, Me._chkLEDON_3}

		Me.chkHDWTrigger = New System.Windows.Forms.CheckBox() {Me._chkHdwTrigger_0, Me._chkHdwTrigger_1, Me._chkHdwTrigger_2, Me._chkHdwTrigger_3}

		Me.txtInterval = New System.Windows.Forms.TextBox() {Me._txtInterval_0, Me._txtInterval_1, Me._txtInterval_2, Me._txtInterval_3, Me._txtInterval_4, Me._txtInterval_5, Me._txtInterval_6, Me._txtInterval_7}

		' Boxes 0-3 show LED0_1Int(0..3) and boxes 4-7 show LED1_0Int(0..3); for example, box 6
		' shows LED1_0Int(2).
		For i = 0 To UBound(Me.txtInterval)
			' show current values
			If i < 4 Then
				Me.txtInterval(i).Text = LED0_1Int(i)
			Else
				Me.txtInterval(i).Text = LED1_0Int((i - 4))
			End If
			' trap changes
			AddHandler Me.txtInterval(i).LostFocus, AddressOf txtInterval_TextChanged
		Next i

		For i = 0 To 3
			' Set before AddHandler, so loading the saved value does not fire the handler.
			Me.chkHDWTrigger(i).Checked = CBool(HDWTrigger(i))
			AddHandler Me.chkHDWTrigger(i).CheckedChanged, AddressOf chkHdwTrigger_CheckStateChanged
			AddHandler Me.chkLEDON(i).CheckedChanged, AddressOf chkLEDON_CheckStateChanged

		Next i
	End Sub

	Private Sub Open_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Open.Click
		' Other buttons rely on this handle.
		aduHandle = OpenAduDevice(1)
	End Sub

	Private Sub Read_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Read.Click
		Dim count As Integer
		Dim retlen As Integer
		Dim retvalue As String
		retvalue = "+++No Data+++"
		count = ReadAduDevice(aduHandle, retvalue, 7, retlen, 500)
		Me.txtResponse.Text = retvalue.ToString
	End Sub

	Private Sub txtInterval_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' Runs on LostFocus, so a value is committed when the box is left. Val reads only a
		' leading number, so "12abc" becomes 12 and "abc" becomes 0.
		Dim idx As Short = Array.IndexOf(txtInterval, eventSender)
		If idx < 4 Then
			LED0_1Int(idx) = VB.Val(txtInterval(idx).Text)
		Else
			LED1_0Int(idx - 4) = VB.Val(txtInterval(idx).Text)
		End If
	End Sub

	Private Sub Write_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Write_Renamed.Click
		Dim busy As Integer
		Dim retvalue As String
		retvalue = "+++No Data+++"
		retvalue = txtCommand.Text
		' The length passed is the character count of the typed command.
		busy = WriteAduDevice(aduHandle, retvalue, Len(txtCommand.Text), 0, 500)
	End Sub
End Class
