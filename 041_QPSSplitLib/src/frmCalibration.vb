' Calibrates the field output of three channels, each with a Calibrate button and a factor text
' box, using a clsHardware instance that the caller assigns to curHDW before showing the form.
' Load builds the control arrays and shows each channel's gain times zoom. A calibration drives
' one channel in open loop at 10 percent in both directions, asks for two gaussmeter readings, and
' stores their mean magnitude in EE field 7 plus the channel index. Editing a factor box stores
' its text the same way. Only the save button calls EESend.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Friend Class frmCalibration
    Inherits System.Windows.Forms.Form
    Private Const ErrModID As String = "frmCalibration: "
	
	''' <summary>
	''' While this is Nothing every handler does nothing; closing the form sets it back to Nothing.
	''' </summary>
	Public curHDW As clsHardware
	
	''' <summary>
	''' Filled in Load so Array.IndexOf can map the clicked control to channel 0, 1 or 2.
	''' </summary>
	Private btnCalibrateField() As System.Windows.Forms.Button
	Private txtFldCalFactor() As System.Windows.Forms.TextBox
	
	Private Sub btnCalibrateField_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles _btnCalibrateField_2.Click, _btnCalibrateField_1.Click, _btnCalibrateField_0.Click
		Dim Index As Short
		
		Dim ans1 As String
        Dim ans2 As String
		Dim sFieldCalFactor As Single
        Dim fOldZoom As Single
		
        Dim dFieldRange() As Double
		Dim fFieldRead() As Double
		
		If Not curHDW Is Nothing Then
            ' Channels 0 to 2 map to EE fields 7 to 9.
            Index = Array.IndexOf(btnCalibrateField, eventSender)
			ReDim dFieldRange(2)
			ReDim fFieldRead(2)
			Try
                ' Saved so the Finally block can restore it after a cancel or a failed parse.
                fOldZoom = curHDW.FieldZoom
				'turn off zoom so readings not scaled.
                curHDW.SetFieldOutputType(Index, clsHardware.FieldControlMode.fccmOpenLoopCL)
				curHDW.FieldZoom = 1
				curHDW.FieldPercent(Index) = 10
				curHDW.FieldDirection(Index) = clsHardware.FieldDirections.FDPositive
				dFieldRange(1) = 1
				dFieldRange(2) = -1
				ans1 = InputBox("Enter Field Measured with Gaussmeter (negative).")
				curHDW.FieldDirection(Index) = clsHardware.FieldDirections.FDNegative
				ans2 = InputBox("Enter Field Measured with Gaussmeter (positive).")
				' Exit Sub still runs Finally, so the output is switched off on cancel.
				If (ans1 = vbNullString) Or (ans2 = vbNullString) Then
					Exit Sub
				End If
				' CSng throws on non-numeric text; Catch reports it and nothing is stored.
				fFieldRead(1) = CSng(ans1)
				fFieldRead(2) = CSng(ans2)
				' Signs are ignored: readings -4.2 and 3.8 give (4.2 + 3.8) / 2 = 4.0.
				sFieldCalFactor = ((Math.Abs(fFieldRead(1)) + Math.Abs(fFieldRead(2))) / 2)
                curHDW.MAINEE.EESetField((7 + Index), CStr(sFieldCalFactor))
				txtFldCalFactor(Index).Text = CStr(sFieldCalFactor)
			Catch excep As Exception
                ExceptionHandler(excep, ErrModID, "CalibrateField")
            Finally
                curHDW.FieldZoom = fOldZoom
				' Every attempt ends with the channel at zero percent and the field angle reset.
				curHDW.FieldPercent(Index) = 0
				curHDW.ResetFieldAngle()
			End Try
		End If
	End Sub
	
	Private Sub btnClose_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub
	
	Private Sub cmdSavetoEEPROM_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdSavetoEEPROM.Click
		
		If Not curHDW Is Nothing Then
            ' Disabled during EESend so a second click cannot start another send.
            Me.cmdSavetoEEPROM.Enabled = False
            Me.curHDW.MAINEE.EESend()
			Me.cmdSavetoEEPROM.Enabled = True
		End If
	End Sub
	
	Private Sub frmCalibration_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
			If (curHDW Is Nothing) Then
				Exit Sub
			End If
			
			txtFldCalFactor = New System.Windows.Forms.TextBox() {_txtFldCalFactor_0, _txtFldCalFactor_1, _txtFldCalFactor_2}
			btnCalibrateField = New System.Windows.Forms.Button() {_btnCalibrateField_0, _btnCalibrateField_1, _btnCalibrateField_2}
            ' The displayed factor is gain scaled by the current zoom.
            Me.txtFldCalFactor(0).Text = CStr(Me.curHDW.FieldGain(0) * Me.curHDW.FieldZoom)
            Me.txtFldCalFactor(1).Text = CStr(Me.curHDW.FieldGain(1) * Me.curHDW.FieldZoom)
            Me.txtFldCalFactor(2).Text = CStr(Me.curHDW.FieldGain(2) * Me.curHDW.FieldZoom)

		Catch excep As Exception
            ExceptionHandler(excep, ErrModID, "Load")
        End Try
	End Sub
	
	Private Sub frmCalibration_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        curHDW = Nothing
	End Sub
	
	
    ''' <summary>
    ''' The box text goes to the EE field unchecked. The current angle is then read and set again so
    ''' the output is re-issued.
    ''' </summary>
    Private Sub txtFldCalFactor_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles _txtFldCalFactor_2.LostFocus, _txtFldCalFactor_1.LostFocus, _txtFldCalFactor_0.LostFocus
		Dim Index As Short
		Dim pfAngle As Single
		Dim pfCoplanarAngle As Single
		
		If Not curHDW Is Nothing Then
            Index = Array.IndexOf(Me.txtFldCalFactor, eventSender)
            Me.curHDW.MAINEE.EESetField((7 + Index), txtFldCalFactor(Index).Text)
			Call Me.curHDW.GetFieldAngle(pfAngle, pfCoplanarAngle)
            Call Me.curHDW.SetFieldAngle(pfAngle, pfCoplanarAngle)
		End If
	End Sub
End Class
