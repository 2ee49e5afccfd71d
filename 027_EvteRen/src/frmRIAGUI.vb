' Provides a window for operating a clsRIA device: bias on and off, PLL reset, inductance and
' resistance calibration and measurement, write current, and EEPROM writes. It implements
' frmMain.subForm, so the host hands in the root object, EEPROM control and device through
' properties. DeviceObj must be set before the form loads, because Load reads the title, bias and
' calibration factors from it. Calibration values travel both ways: Load and the calibrate buttons
' copy them into text boxes, and leaving a box writes the edited value back. Every message is
' shown through UpdateStatus1.
Option Strict Off
Option Explicit On

Friend Class frmRIAGUI
	Inherits System.Windows.Forms.Form
	Implements frmMain.subForm
	
	Public DeviceObj As clsRIA
Const ErrModID As String = "frmRIAGUI: " 'Gets pre-pended to routine name in error handler. Each form/module should have a unique one.
	
	Public Event UpdateStatus(ByVal newStat As String) Implements frmMain.subForm.UpdateStatus
	Public Event UpdateProgress(ByVal percentComplete As Single) Implements frmMain.subForm.UpdateProgress
	
	Private _reg As New ctrlRegSet
	Private _ee As New ctrlEEPROM
	Private _RootObj As cls2010
	
	
	
	Property reg() As ctrlRegSet
		Get
			Return _reg
		End Get
		Set(ByVal Value As ctrlRegSet)
			_reg = Value
		End Set
	End Property
	
	Public Property ee() As ctrlEEPROM Implements frmMain.subForm.ee
		Get
			Return _ee
		End Get
		Set(ByVal Value As ctrlEEPROM)
			_ee = Value
		End Set
	End Property
	
	Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj
		Get
			Return _RootObj
		End Get
		Set(ByVal Value As cls2010)
			_RootObj = Value
		End Set
	End Property
	
	''' <summary>
	''' Reads and writes the same field as DeviceObj. The setter narrows a clsUnknownDevice to
	''' clsRIA, which Option Strict Off permits; an object that is not a clsRIA fails at run time
	''' with an InvalidCastException.
	''' </summary>
	Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
		Get
			Return DeviceObj
		End Get
		Set(ByVal Value As clsUnknownDevice)
			DeviceObj = Value
		End Set
	End Property
	
	Private Sub btnReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReset.Click
		DeviceObj.ResetPLL()
	End Sub
	
	Private Sub cmdBiasOFF_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBiasOFF.Click
		DeviceObj.BiasEna = False
	End Sub
	
	
	Private Sub cmdBiasON_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBiasON.Click
		DeviceObj.BiasEna = True
	End Sub
	
	
	Private Sub cmdCalibrate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrate.Click
		UpdateStatus1(DeviceObj.CalibrateInductance())
		' Calibration changes the device's indexed values, so both boxes are refreshed: index 1
		' goes to the gain box and index 0 to the offset box.
		txtGain.text = DeviceObj(1)
		txtOffset.text = DeviceObj(0)
	End Sub
	
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
	
	
	Private Sub cmdMeasureInductance_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMeasureInductance.Click
		Dim samples As Short
		Dim outInductance As Double
		
		' cmbSamples accepts typed text, so text that is not a whole number is reported and
		' nothing is measured.
		If Not Short.TryParse(cmbSamples.text, samples) Then
			UpdateStatus1("Invalid sample count.")
			Exit Sub
		End If
		outInductance = DeviceObj.Inductance(samples, Nothing)
		lblInductance.text = CStr(System.Math.Round(outInductance, 3))
		
		' The trailing figure applies offset and gain to the raw reading. With a reading of 5.2,
		' offset 0.2 and gain 2, it shows (5.2 - 0.2) / 2 = 2.5.
		UpdateStatus1("Inductance [avg " & CStr(samples) & "]: " & lblInductance.text & " | " & CStr(System.Math.Round((outInductance - DeviceObj(0)) / DeviceObj(1), 3)))
	End Sub
	
	
	Private Sub cmdResistance_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResistance.Click
		UpdateStatus1(DeviceObj.CalibrateResistance())
		txtvOffs.Text = DeviceObj.ResistanceCalFactors(0)
		txtRoffs.Text = DeviceObj.ResistanceCalFactors(1)
	End Sub
	
	Private Sub cmdSaveToEEPROM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveToEEPROM.Click
		
		' The button stays greyed out while EESend runs. It is re-enabled after either a success
		' or a failure report.
		cmdSaveToEEPROM.Enabled = False
		
		If DeviceObj.EEI2C.EESend Then
			UpdateStatus1("EEPROM Write Successful")
		Else
			UpdateStatus1("EEPROM Write Failed")
		End If
		
		cmdSaveToEEPROM.Enabled = True
		
	End Sub
	
	
	Private Sub cmdSetWrCurrent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetWrCurrent.Click
		Try
			' Single.Parse throws on text that is not a number, and the handler below reports it.
			' In that case the label keeps its old value. On success, the label shows the bias
			' read back from the motherboard, not the text that was typed.
			DeviceObj.MotherBoard.SetBias(Single.Parse(txtWriteCurrent.text))
			lblWrCurrent.text = CStr(DeviceObj.MotherBoard.GetBias)
			
		Catch ex As Exception
			ExceptionHandler(ex, ErrModID, "cmdSetWrCurrent")
		End Try
	End Sub
	
	
	
	Private Sub frmRIAGUI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Offers powers of two from 1 to 128. The box still accepts typed counts, which each
		' measurement checks with Short.TryParse.
		cmbSamples.Items.Add("1")
		cmbSamples.Items.Add("2")
		cmbSamples.Items.Add("4")
		cmbSamples.Items.Add("8")
		cmbSamples.Items.Add("16")
		cmbSamples.Items.Add("32")
		cmbSamples.Items.Add("64")
		cmbSamples.Items.Add("128")
		
		Me.Text = DeviceObj.DeviceName(0) & "   <" & DeviceObj.ParentDev.objIF.TAG & ">"
		
		
		lblWrCurrent.text = CStr(DeviceObj.MotherBoard.GetBias)
		
		txtGain.text = DeviceObj(1)
		txtOffset.text = DeviceObj(0)
		
		txtvOffs.text = DeviceObj.ResistanceCalFactors(0)
		txtRoffs.text = DeviceObj.ResistanceCalFactors(1)
	End Sub
	
	Sub mnuCalibration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCalibration.Click
		
		fmeCalibration.Visible = True
		
	End Sub
	
	Private Sub btnRes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRes.Click
		Dim Res As Double
        Dim samples As Short
        Dim Bias As Boolean
		
		' Resistance is not measured when the bias magnitude is below 0.001, so a bias of 0.0005
		' is rejected as zero.
		If System.Math.Abs(DeviceObj.MotherBoard.GetBias) < 0.001 Then
			UpdateStatus1("Bias is set to 0 mA.")
			Exit Sub
		End If
		
		' Bias is forced on only for the measurement. The saved state is restored on the
		' invalid-count exit and after measuring.
		Bias = DeviceObj.BiasEna
		DeviceObj.BiasEna = True
		
		If Not Short.TryParse(cmbSamples.text, samples) Then
			DeviceObj.BiasEna = Bias
			UpdateStatus1("Invalid sample count.")
			Exit Sub
		End If
		
		Res = DeviceObj.MeasRes(samples)
		' F5 formats to five decimals, so 12.3456789 becomes 12.34568.
		lblRes.text = Res.ToString("F5")
		
        UpdateStatus1("Resistance [avg " & samples & "]: " & lblRes.text)
		
		DeviceObj.BiasEna = Bias
	End Sub
	
	Private Sub txtGain_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGain.Leave
		' The value is written back when the box loses focus, not on each keystroke. The other
		' three calibration boxes work the same way.
		DeviceObj(1) = FormatEENum(txtGain.Text, 8)
	End Sub
	
	Private Sub txtOffset_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOffset.Leave
		DeviceObj(0) = FormatEENum(txtOffset.Text, 8)
	End Sub
	
	Private Sub txtRoffs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRoffs.Leave
		DeviceObj.ResistanceCalFactors(1) = FormatEENum(txtRoffs.Text, 8)
	End Sub
	
	Private Sub txtvOffs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtvOffs.Leave
		DeviceObj.ResistanceCalFactors(0) = FormatEENum(txtvOffs.Text, 8)
	End Sub
	
	
	''' <summary>
	''' Puts the newest message first. Any exception from the list is swallowed, so a status failure
	''' never interrupts the caller.
	''' </summary>
	Public Sub UpdateStatus1(ByVal newStat As String)
		
		Try
			lstStatus.Items.Insert(0, newStat)
		Catch
		End Try
		
		
	End Sub
End Class
