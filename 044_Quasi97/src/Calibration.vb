' Runs hardware calibration for field gain and offset, read-bias gain and offset, resistance and
' DC voltage offsets, voice-coil resistance and ambient temperature, and stores target values in a
' database table. Each public routine saves the current head and channel, then raises an Initiate
' event whose ByRef arguments let a handler change or skip the run. It then steps the hardware
' through set points and reads back from the hardware, from a meter on a serial port or from
' operator input boxes. It fits a line with RegressionLin2 and writes offsets to board EE fields
' or channel objects. RedimCalArray rebuilds the four per-channel lists, and RestoreParameters
' calls it before loading stored targets.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Quasi97.regress

''' <summary>
''' Exposed to COM with late-bound dispatch; the events are sourced through iCalibrationEvents, so
''' COM clients can handle the Initiate events and change their ByRef arguments.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDispatch), ComVisible(True), ComSourceInterfaces(GetType(iCalibrationEvents)), Guid("9D91472E-64A7-44D2-9B62-BC58D74FB0BD")> Public Class Calibration

	''' <summary>
	''' One resistance-calibration row. How Chan is numbered depends on the board mode:
	''' RedimCalArray stores a 0-based index when the main board drives bias and the 1-based MR
	''' channel otherwise.
	''' </summary>
	Friend Class ECalRes

		Property Chan() As Byte = 0
		Property TargetRes() As Single = 0.0F
		Property ResOffs() As Single = 0.0F
		Property VOffs() As Single = 0.0F
		Property Conf() As String = ""
		Property Conf2() As String = ""

	End Class
	''' <summary>
	''' One bias-calibration row. The defaults of gain 1 and offset 0 leave the bias source
	''' unchanged until DoBiasCal writes fitted values.
	''' </summary>
	Friend Class eCalBias

		Property Chan() As Byte = 0
		Property BGain() As Single = 1.0F
		Property BOffs() As Single = 0.0F

	End Class
	''' <summary>
	''' Prefix added to error-handler contexts and to the item names passed to ValidateItem.
	''' </summary>
	Const ErrModID As String = "Calibration: "
	''' <summary>
	''' Connection used by RestoreParameters and StoreParameters; while it is Nothing, both return
	''' at once.
	''' </summary>
	Dim dbPtr As OleDbConnection
	Const DBTable As String = "Calibration"

	' # Events
	Public Event CalibrationChanged As onEvent
	Public Event CalRawResInitiate As onCalRawRes
	Public Event RedimCalArrayInitiate As onEvent
	Public Event RedimCalArrayTerminate As onEvent
	Public Event CalibrateResInitiate As onCalStart
	Public Event CalibrateResTerminate As onCalStop
	Public Event CalibrateBiasInitiate As onCalStart
	Public Event CalibrateBiasTerminate As onCalStop
	Public Event CalibrateWriteCurrentInitiate As onCalibrateWriteCurrentInitiate
	Public Event CalibrateAuxCurrentInitiate As onCalibrateAuxCurrentInitiate
	Public Event CalibrateFieldInitiate As onEvent
	Public Event CalibrateFieldTerminate As onEvent

	' #Objects
	<ComVisible(False)>
	Friend CalBiasRes As New BindingList(Of ECalRes)
	<ComVisible(False)>
	Friend CalBias As BindingList(Of eCalBias) = New BindingList(Of eCalBias)
	<ComVisible(False)>
	Friend CalAuxBias As New BindingList(Of eCalBias)
	<ComVisible(False)>
	Friend CalAuxRes As BindingList(Of ECalRes) = New BindingList(Of ECalRes)

	' #Variables
	Private _AmbientTemp As Single
	Private _VCRes As Single

	''' <summary>
	''' Measures the field at plus and minus the current gain, takes the mean magnitude as the new
	''' gain, then computes the offset from the same two readings.
	''' </summary>
	Public Sub CalibrateField()
		Dim result As String
		Dim result2 As String

		Dim FMeas(1) As Double
		Dim FSet(1) As Double

		Try
			RaiseEvent CalibrateFieldInitiate()

			' Pattern generator output is turned on only for the duration of the calibration;
			' Finally turns it off again.
			If (PatGen.Present = True) Then PatGen.EnablePGOut = True

			With modMain.MainBrd
				' Clears the stored field offset first so that the applied set points are not
				' shifted by an old offset.
				.MainEE.EESetField(clsMainBoard.EEMAINFLDS.HFIELDOFFS, CStr(0))
			End With
			FSet(0) = CurHdw.FieldGain
			FSet(1) = -CurHdw.FieldGain
			CurHdw.SetFieldNoDelay(CurHdw.FieldChannel, CSng(FSet(0)))
			result = InputBox("Enter Field Measured with Gaussmeter at the center of the magnet core.")
			CurHdw.SetFieldNoDelay(CurHdw.FieldChannel, CSng(FSet(1)))
			result2 = InputBox("Enter Field Measured with Gaussmeter at the center of the magnet core.")

			' Cancelling either input box ends the run without changing the gain; Finally still
			' restores the default field.
			If (result = "" Or result2 = "") Then
				Exit Sub
			End If

			FMeas(0) = CSng(result)
			FMeas(1) = CSng(result2)

			' Example: with a gain of 100 and readings of 98 and -102, the new gain is (98 + 102)
			' / 2 = 100.
			Dim Mg As Single = CSng((Math.Abs(FMeas(0)) + Math.Abs(FMeas(1))) / 2)

			With modMain.MainBrd
				.MainEE.EESetField(clsMainBoard.EEMAINFLDS.HFIELDGAIN, CStr(Mg))
			End With
			CurHdw.FieldGain = Mg

			' Normalised set points of +1 and -1 go with the two readings, so
			' CalibrateFieldOffsetNew skips its own prompts and fits straight away.
			FSet(0) = 1.0R
			FSet(1) = -1.0R
			CalibrateFieldOffsetNew(FSet, FMeas)
			RaiseEvent CalibrateFieldTerminate()
		Catch ex As Exception
			ExceptionHandler(ex)
		Finally
			CurHdw.SetField(CurHdw.FieldChannel, SysParams.DefaultField)
			If (PatGen.Present = True) Then PatGen.EnablePGOut = False
		End Try
	End Sub

	''' <summary>
	''' One-element arrays have a UBound below 1, so CalibrateFieldOffsetNew drives the field and
	''' asks the operator for both readings itself.
	''' </summary>
	Public Sub CalibrateFieldOffset()
		Dim reply(1) As String

		Dim FSet(0) As Double
		Dim FMeas(0) As Double

		Try
			If (PatGen.Present = True) Then PatGen.EnablePGOut = True
			With modMain.MainBrd
				.MainEE.EESetField(clsMainBoard.EEMAINFLDS.HFIELDOFFS, CStr(0))
			End With
			CalibrateFieldOffsetNew(FSet, FMeas)
		Catch ex As Exception
			ExceptionHandler(ex)
		End Try
		' These lines run after the Try block and are reached whether or not an exception was
		' raised, because the Catch handles it.
		CurHdw.SetField(CurHdw.FieldChannel, SysParams.DefaultField)
		If (PatGen.Present = True) Then PatGen.EnablePGOut = False
	End Sub
	''' <summary>
	''' Fits the measured field against the set points and stores the intercept term, scaled to
	''' field units, in the HFIELDOFFS EE field. Both arrays are ByRef, so ReDim replaces the
	''' caller's arrays.
	''' </summary>
	Private Sub CalibrateFieldOffsetNew(ByRef FieldSet() As Double, ByRef FieldMeas() As Double)
		Dim a As Double
		Dim b As Double, r As Double
		Dim result1 As String, result2 As String

		If UBound(FieldSet) < 1 Then
			ReDim FieldSet(1)
			' Set points are plus and minus the gain, each shifted by the current offset.
			FieldSet(0) = CurHdw.FieldGain + CurHdw.FieldOffset
			FieldSet(1) = -CurHdw.FieldGain + CurHdw.FieldOffset
		End If
		If UBound(FieldMeas) < 1 Then
			ReDim FieldMeas(1)
			CurHdw.SetField(CurHdw.FieldChannel, CSng(FieldSet(0)))
			result1 = InputBox("Enter Field Output.")
			CurHdw.SetField(CurHdw.FieldChannel, CSng(FieldSet(1)))
			result2 = InputBox("Enter Field Output.")

			If (result1 = "" Or result2 = "") Then
				Exit Sub
			End If

			FieldMeas(0) = CDbl(result1)
			FieldMeas(1) = CDbl(result2)

			' After measuring, the set points are replaced with +1 and -1, so the fit's slope
			' comes out in field units per unit of gain.
			FieldSet(0) = 1.0R
			FieldSet(1) = -1.0R
		End If

		' Two equal readings would give a degenerate fit, so the offset is taken as zero.
		If FieldMeas(0) = FieldMeas(1) Then
			a = 0.0R
		Else
			RegressionLin2(FieldSet, FieldMeas, 1, a, b, r)
			' Guards the division below against a zero slope.
			If (b = 0.0R) Then b = 0.000001
			a /= b
		End If

		' Example: a = -2 and b = 100 give -0.02; multiplied by a gain of 100 this is -2, and with
		' FieldPolarity 1 it is stored as "2".
		a *= CurHdw.FieldGain
		If CurHdw.FieldPolarity = 1 Then
			a *= -1.0R
		End If
		With modMain.MainBrd
			.MainEE.EESetField(clsMainBoard.EEMAINFLDS.HFIELDOFFS, Format(a, "0.###"))
		End With
	End Sub

	''' <summary>
	''' hd = -1 calibrates every CalBias row; any other value calibrates only that row. The RowIdx
	''' copy goes to the events, so a handler that changes it alters only what the Terminate event
	''' reports, not which rows are run.
	''' </summary>
	Public Sub CalibrateBias(ByRef hd As Short, ByVal autocal As Boolean)
		Dim c As Short, ctot As Short
		Dim st As Short
		Dim savChan As Short, savHead As Short, chan As Short
		Dim Skip As Boolean
		Dim RowIdx = hd
		Dim msg As String
		Dim buttons As MsgBoxStyle
		Dim Title As String
		Dim defbut As Integer
		Try
			If (Not Quasi.ReadBias) Then
				msg = "Cannot run Calibration with Read Bias Off"
				buttons = MsgBoxStyle.OkOnly
				Title = My.Application.Info.Title
				defbut = MsgBoxStyle.DefaultButton1
				gUserMsgBox(msg, buttons, Title, defbut)
				Exit Sub
			End If
			savHead = Quasi.CurrentHead
			savChan = CurHdw.MRChannel

			' # Do Not Take Biased readings on the same par.
			CurHdw.SensorsEnabled = False
			RaiseEvent CalibrateBiasInitiate(RowIdx, Skip)

			' # Check RowIdx
			If Not Skip Then
				If hd = -1 Then
					st = 0
					ctot = CShort(CalBias.Count - 1)
				Else
					st = hd
					ctot = hd
				End If

				For c = st To ctot
					' #Select New HardWare channel
					If (TConfig.Feat.MainBoardBSource) Then
						Quasi.CurrentHead = CalBias.Item(c).Chan
						chan = CalBias.Item(c).Chan
						MainBrd.BiasSource.setGain(CalBias.Item(c).Chan, 1.0)
						MainBrd.BiasSource.setOffset(CalBias.Item(c).Chan, 0.0)
					Else
						' Otherwise Chan is 1-based, so the MR channel is Chan - 1, and the row
						' index is passed on.
						CurHdw.MRChannel = CShort(CalBias.Item(c).Chan - 1)
						chan = c
					End If
					gStatus.Message = "Calibrating Bias Ch - " & CalBias.Item(c).Chan
					DoBiasCal(chan, autocal)
					' Example: for two rows, progress shows 0 after row 0 and 100 after row 1. A
					' single-row run with hd = 0 leaves progress alone.
					If (ctot > 0) Then gStatus.Progress = CSng((c / ctot * 100))
				Next

				msg = "Resistance should be recalibrated after bias calibration."
				buttons = MsgBoxStyle.OkOnly
				Title = "Quasi 97"
				defbut = MsgBoxStyle.DefaultButton1
				gUserMsgBox(msg, buttons, Title, defbut)
			End If
			RaiseEvent CalibrateBiasTerminate(RowIdx)
			RaiseEvent CalibrationChanged()
		Catch ex As Exception
			ExceptionHandler(ex)
		End Try
		' Runs even after an exception, because the Catch handles it; this restores the saved
		' channel, head and sensor state.
		CurHdw.MRChannel = savChan
		Quasi.CurrentHead = savHead
		gStatus.Clear()
		' # Restore Previous State
		CurHdw.SensorsEnabled = True
		RestoreDefaultBias()
	End Sub

	''' <summary>
	''' Each assignment writes a property's current value back through its setter, so whatever the
	''' setter applies to the hardware runs again. On the buffered board, only the current MR
	''' channel is reapplied.
	''' </summary>
	Private Sub RestoreDefaultBias()
		' # Set channels back to their un-calibrated values.
		If TConfig Is HSABuffBrd Then
			Select Case CurHdw.MRChannel
				Case 0
					SysParams.DefaultReadBiasCh1 = SysParams.DefaultReadBiasCh1

				Case 1
					SysParams.DefaultReadBiasCh2 = SysParams.DefaultReadBiasCh2
			End Select
		Else
			SysParams.DefaultReadBiasCh1 = SysParams.DefaultReadBiasCh1
			SysParams.DefaultReadBiasCh2 = SysParams.DefaultReadBiasCh2
		End If
	End Sub

	''' <summary>
	''' Sweeps eight bias levels and fits the driven values against the meter readings. The offset
	''' and slope are stored for row hd only when the slope is within 0.96 to 1.04 and the offset's
	''' magnitude is below 0.99.
	''' </summary>
	Private Sub DoBiasCal(ByRef hd As Short, ByVal AutoCal As Boolean)
		Dim bval(7) As Double, vmeas(7) As Double
		Dim res As Single
		Dim tstr As String
		Dim i As Short, N As Short
		Dim sv As Double, m As Double, b As Double

		gStatus.Progress = 0
		Quasi.AbortTest = False

		' # Setup Fluke in Auto Mode
		If AutoCal Then
			' Puts the meter in auto mode with fast sampling, then waits before the first reading.
			FlukeWrite("ADC")
			FlukeWrite("AUTO")
			FlukeWrite("RATE S") ' # Fast Sampling
			HPDelay(5)

			' A reading whose sign is opposite to the channel's bias means the probes are
			' reversed. Each FlukeRead call queries the meter again.
			If (CDbl(FlukeRead("VAL?")) > 0 And CurHdw.GetBias(CurHdw.MRChannel) < 0) Or (CDbl(FlukeRead("VAL?")) < 0 And CurHdw.GetBias(CurHdw.MRChannel) > 0) Then
				gUserMsgBox("Swap Positive and Negative Probes on the Amp Meter", MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal)
				Exit Sub
			End If

			If CDbl(FlukeRead("VAL?")) = 0.0 Then
				gUserMsgBox("Measuring 0 mA. Check that the ECHO is turned off.", MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal)
				Exit Sub
			End If
		End If

		' The measured resistance is the divisor for the sweep levels and is clamped to at least
		' 25 so that small or zero readings do not give large levels.
		sv = CDbl(ChanMan.DCChannel.MeasureR(CurHdw.MRChannel, 10, 0.0))
		If (sv < 25) Then sv = 25.0
		N = 0
		' Example with sv = 50: the levels are -2, -1.5, -1, -0.5, 0.5, 1, 1.5 and 2. At i = 4 the
		' level is 0 and is skipped, so at most eight points fill indices 0 to 7.
		For i = 0 To 8
			res = CSng(-100 + (i * 25))
			res /= CSng(sv)
			If Math.Abs(res) > 0.001 Then
				ChanMan.DCChannel.SRC.Level(CurHdw.MRChannel) = CDbl(res)
				CStopWatchMM.ControlledSleep(500, True)
				' The driven value is measured back and scaled by 1000, matching the milliamp
				' readings it is paired with.
				vmeas(N) = ChanMan.DCChannel.SRC.Measure(CurHdw.MRChannel, 500) * 1000
				If (AutoCal) Then
					CStopWatchMM.ControlledSleep(2000, True)
					tstr = CStr(1000.0 * CDbl(FlukeRead("VAL1?")))
				Else
					tstr = InputBox("Measure Current Across Resistor (in mA)")
				End If
				' An empty reply (cancel in manual mode) ends the calibration without fitting or
				' storing anything.
				If tstr = "" Then
					gStatus.Clear()
					Exit Sub
				Else
					bval(N) = CDbl(tstr)
					System.Windows.Forms.Application.DoEvents()
					gStatus.Progress = CSng(12.5 * i)
				End If
				N = CShort(N + 1)
			End If
		Next
		' N - 1 is passed as the last used index. The fourth and fifth outputs are stored as the
		' offset and the gain.
		RegressionLin2(bval, vmeas, N - 1, sv, m, b)
		If (Math.Abs(sv) < 0.990 And Math.Abs(m) < 1.04 And Math.Abs(m) > 0.96) Then
			MainBrd.BiasSource.setGain(hd, m)
			MainBrd.BiasSource.setOffset(hd, sv)
			CalBias.Item(hd).BGain = CSng(m)
			CalBias.Item(hd).BOffs = CSng(sv)
		Else
			gUserMsgBox("Calibraion value large. Please verify connection and measurement.", MsgBoxStyle.Information)
		End If
	End Sub

	''' <summary>
	''' Sets the voice-coil resistance offset so that the board reading matches the VCRes target,
	''' then records the serial number in the buffer board EE.
	''' </summary>
	Public Sub CalibrateVCRes()
		Dim val As Double
		Dim msg As String
		Dim buttons As MsgBoxStyle
		Dim Title As String
		Dim defbut As Integer
		Try
			'Validate Config
			If (Not Quasi.ReadBias) Then
				msg = "Cannot run Calibration with Read Bias Off"
				buttons = MsgBoxStyle.OkOnly
				Title = My.Application.Info.Title
				defbut = MsgBoxStyle.DefaultButton1
				gUserMsgBox(msg, buttons, Title, defbut)
				Exit Sub
			End If

			CurHdw.PtPtMode = True
			' Zeroes the stored offset first so that HReadVCRes returns an uncorrected reading.
			' Example: a target of 10 and a reading of 9.87 give an offset of 0.13.
			HSABuffBrd.BuffEE.EESetField(clsHSABuffBoard.EEHSABUFFLDS.BRDVCRESOFFS, CStr(0))
			val = _VCRes - CurHdw.HReadVCRes(100)
			val = System.Math.Round(val, 3)
			HSABuffBrd.BuffEE.EESetField(clsHSABuffBoard.EEHSABUFFLDS.BRDVCRESOFFS, CStr(val))

			'Always write VC Serial Number
			HSABuffBrd.BuffEE.EESetField(clsHSABuffBoard.EEHSABUFFLDS.BRDQSTSN, CurHdw.QSTSerNumber)
			CurHdw.PtPtMode = False
		Catch ex As Exception
			ExceptionHandler(ex)
		End Try
	End Sub

	Public Sub CalibratePztCap()

	End Sub

	''' <summary>
	''' Target voice-coil resistance used by CalibrateVCRes. A value is stored only when
	''' ValidateItem accepts it for the range 0 to 200.
	''' </summary>
	Public Property VCRes() As Single
		Get
			VCRes = _VCRes
		End Get
		Set(ByVal Value As Single)
			If ValidateItem(Value, ErrModID & "VC Res", New Single() {0, 200}) Then
				_VCRes = Value
			End If
		End Set
	End Property

	''' <summary>
	''' Reference temperature for CalibrateAmbTemp. A value is stored only when ValidateItem accepts
	''' it for the range 0 to 100.
	''' </summary>
	Public Property AmbientTemp() As Single
		Get
			AmbientTemp = _AmbientTemp
		End Get
		Set(ByVal Value As Single)
			If ValidateItem(Value, ErrModID & "Ambient Temperature", New Single() {0, 100}) Then
				_AmbientTemp = Value
			End If
		End Set
	End Property

	Public Sub CalibrateAmbTemp()
		Dim val As Double
		Dim msg As String
		Dim buttons As MsgBoxStyle
		Dim Title As String
		Dim defbut As Integer
		Try
			'Validate Config
			If (Not Quasi.ReadBias) Then
				msg = "Cannot run Calibration with Read Bias Off"
				buttons = MsgBoxStyle.OkOnly
				Title = My.Application.Info.Title
				defbut = MsgBoxStyle.DefaultButton1
				gUserMsgBox(msg, buttons, Title, defbut)
				Exit Sub
			End If

			' The offset is cleared before reading so that the reading is raw. Example: a target
			' of 25 and a reading of 23.5 store an offset of 1.5.
			CurHdw.AmbTempOffset = 0
			val = _AmbientTemp - CurHdw.HReadAmbTemp(100)
			val = System.Math.Round(val, 3)
			CurHdw.AmbTempOffset = CSng(val)
		Catch ex As Exception
			ExceptionHandler("CalibrateAmbTemp", ex, ErrModID)
		End Try
	End Sub

	<ComVisible(False)>
	Delegate Sub onCalRawRes(ByRef TargetResistance As Single)
	<ComVisible(False)>
	Delegate Sub onCalStart(ByRef RowIdx As Short, ByRef Skip As Boolean)
	<ComVisible(False)>
	Delegate Sub onCalStop(ByRef RowIdx As Short)
	<ComVisible(False)>
	Delegate Sub onEvent()
	<ComVisible(False)>
	Delegate Sub onCalibrateWriteCurrentInitiate(ByRef A As Double, ByRef B As Double, ByRef c As Double, ByRef CalDone As Boolean)
	<ComVisible(False)>
	Delegate Sub onCalibrateAuxCurrentInitiate(ByRef chan As Short, ByRef M As Double, ByRef B As Double, ByRef CalDone As Boolean)

	''' <summary>
	''' When True, RedimCalArray leaves the bias lists untouched. It is checked after
	''' RedimCalArrayInitiate is raised, so a handler can set it and fill the lists itself.
	''' </summary>
	Private _SkipRedimCalArray As Boolean = False
	Public Property SkipRedimCalArray() As Boolean
		Get
			SkipRedimCalArray = _SkipRedimCalArray
		End Get
		Set(ByVal Value As Boolean)
			_SkipRedimCalArray = Value
		End Set
	End Property

	''' <summary>
	''' Set by CalRawRes for the duration of the offset sweep and cleared before its final
	''' resistance measurement; CalibrateResistance also clears it in Finally.
	''' </summary>
	Private _ResCalibrationInProgress As Boolean
	Public Property ResCalibrationInProgress() As Boolean
		Get
			ResCalibrationInProgress = _ResCalibrationInProgress
		End Get
		Set(ByVal Value As Boolean)
			_ResCalibrationInProgress = Value
		End Set
	End Property
	''' <summary>
	''' RowIdx = -1 calibrates every CalBiasRes row; any other value calibrates only that row. For
	''' each row, CalRawRes returns the voltage and resistance offsets, which are copied into the
	''' row.
	''' </summary>
	Public Sub CalibrateResistance(Optional ByRef RowIdx As Short = -1)
		Dim c As Short, ctot As Short
		Dim st As Short
		Dim savChan As Short, savHead As Short
		Dim ResOffs As Single
		Dim voffs As Double, RowIdxws As Short
		Dim Skip As Boolean
		Try
			RowIdxws = RowIdx
			Dim msg As String
			Dim buttons As MsgBoxStyle
			Dim Title As String
			Dim defbut As Integer
			If (Not Quasi.ReadBias) Then
				msg = "Cannot run Calibration with Read Bias Off"
				buttons = MsgBoxStyle.OkOnly
				Title = My.Application.Info.Title
				defbut = MsgBoxStyle.DefaultButton1
				gUserMsgBox(msg, buttons, Title, defbut)
				Exit Sub
			End If
			savHead = Quasi.CurrentHead
			savChan = CurHdw.MRChannel

			' # Do Not Take Biased readings on the same par.
			CurHdw.SensorsEnabled = False
			RaiseEvent CalibrateResInitiate(RowIdxws, Skip)
			If Not Skip Then
				If RowIdx <> -1 Then
					st = RowIdx
					ctot = RowIdx
				Else
					st = 0
					ctot = CShort(CalBiasRes.Count - 1)
				End If


				For c = st To ctot
					'for this channel, set correct hardware channel
					If (TConfig.Feat.MainBoardBSource) Then
						Quasi.CurrentHead = CalBiasRes.Item(c).Chan
					Else
						CurHdw.MRChannel = CShort(CalBiasRes.Item(c).Chan - 1)
					End If
					gStatus.Message = "Calibrating Resistance Ch - " & CalBiasRes.Item(c).Chan

					If (TConfig Is HSABuffBrd) Then
						CalRawRes(CurHdw.MRChannel, CalBiasRes.Item(c).TargetRes, voffs, ResOffs, c)
						CalBiasRes.Item(c).VOffs = CSng(voffs)
						CalBiasRes.Item(c).ResOffs = ResOffs
					Else
						' On boards other than the buffered board, the row's DC voltage offset is
						' zeroed before CalRawRes takes its readings.
						TConfig.CalSetDCVOffset(CalBiasRes.Item(c).Chan, 0.0)
						CalRawRes(CurHdw.MRChannel, CalBiasRes.Item(c).TargetRes, voffs, ResOffs, c)
						CalBiasRes.Item(c).VOffs = CSng(voffs)
						CalBiasRes.Item(c).ResOffs = ResOffs
						System.Windows.Forms.Application.DoEvents()
					End If
					If (ctot > 0) Then gStatus.Progress = CSng((c / ctot * 100))

				Next
				' Records the serial number with the calibration once all selected rows are done.
				TConfig.setCalQSTSN(CurHdw.QSTSerNumber)
			End If
			RaiseEvent CalibrateResTerminate(RowIdxws)
			RaiseEvent CalibrationChanged()
		Catch ex As Exception
			ExceptionHandler("Calibration:CalibrateResistance", ex, ErrModID)
		Finally
			CurHdw.MRChannel = savChan
			Quasi.CurrentHead = savHead
			ResCalibrationInProgress = False

			gStatus.Clear()

			' # Restore Previous State
			CurHdw.SensorsEnabled = True
		End Try
	End Sub

	''' <summary>
	''' Loads the first row of the Calibration table. RedimCalArray is called first, so the lists
	''' are rebuilt and their offsets reread before the targets are filled in.
	''' </summary>
	Public Sub RestoreParameters()
		Dim par As Short, prf As String

		If dbPtr Is Nothing Then Exit Sub
		Try
			dbPtr.Open()
			Dim cmd As New OleDbCommand("SELECT * FROM Calibration", dbPtr)
			Dim reader As OleDbDataReader = cmd.ExecuteReader()

			If (reader.Read()) Then
				RedimCalArray()
				_AmbientTemp = CSng(reader("Temperature"))
				_VCRes = CSng(reader("VCRes"))
				' Column prefix: more than three bias rows use "Ext". With the one or two rows
				' RedimCalArray creates, the columns read are IntRes0 and IntRes1, plus AuxRes0
				' and AuxRes1.
				If (CalBiasRes.Count - 1) > 2 Then
					prf = "Ext"
				Else
					prf = "Int"
				End If
				For par = 0 To CShort(CalBiasRes.Count - 1)
					CalBiasRes.Item(par).TargetRes = CSng(reader(prf & "Res" & CStr(par)))
				Next
				For par = 0 To CShort(CalAuxRes.Count - 1)
					CalAuxRes.Item(par).TargetRes = CSng(reader("AuxRes" & CStr(par)))
				Next
			End If
		Catch ex As Exception
			ExceptionHandler("RestoreParameters ", ex, ErrModID)
		Finally
			If dbPtr.State <> ConnectionState.Closed Then dbPtr.Close()
		End Try
	End Sub

	''' <summary>
	''' Keeps the table at a single row: every existing row is deleted, one new row is filled, and
	''' the command builder turns it into an insert when Update runs.
	''' </summary>
	Public Sub StoreParameters()
		Dim par As Short, prf As String

		If dbPtr Is Nothing Then Exit Sub
		Try
			dbPtr.Open()
			' # Delete Original Entry
			Dim cmd As New OleDbCommand("DELETE * FROM Calibration", dbPtr)
			cmd.ExecuteNonQuery()

			cmd.CommandText = "SELECT * FROM Calibration"
			Dim mTableAdapter As OleDbDataAdapter = New OleDbDataAdapter(cmd)
			Dim mTable As System.Data.DataTable = New DataTable()

			mTableAdapter.Fill(mTable)
			Dim mBuilder As New OleDbCommandBuilder(mTableAdapter)
			' The table is always empty after the delete, so one new row is added for the values.
			If mTable.Rows.Count = 0 Then mTable.Rows.Add(mTable.NewRow())
			If mTable.Rows.Count > 0 Then
				If (CalBiasRes.Count - 1) > 2 Then
					prf = "Ext"
				Else
					prf = "Int"
				End If

				mTable.Rows(0).Item("Temperature") = _AmbientTemp
				mTable.Rows(0).Item("VCRes") = _VCRes
				For par = 0 To CShort(CalBiasRes.Count - 1)
					mTable.Rows(0).Item(prf & "Res" & CStr(par)) = CalBiasRes.Item(par).TargetRes
				Next
				For par = 0 To CShort(CalAuxRes.Count - 1)
					mTable.Rows(0).Item("AuxRes" & CStr(par)) = CalAuxRes.Item(par).TargetRes
				Next
			End If
			mTableAdapter.Update(mTable)
		Catch ex As Exception
			ExceptionHandler("RestoreParameters ", ex, ErrModID)
		Finally
			If dbPtr.State <> ConnectionState.Closed Then dbPtr.Close()
		End Try
	End Sub


	''' <summary>
	''' Rebuilds the per-channel lists with fresh rows and copies offsets and gains back from the
	''' hardware objects. CalAuxRes is reset to two rows even when the rebuild is skipped.
	''' </summary>
	Public Sub RedimCalArray()
		Dim i As Byte, NBiasChans As Short

		Try
			CalAuxRes.Clear()
			CalAuxRes.Add(New ECalRes())
			CalAuxRes.Add(New ECalRes)

			RaiseEvent RedimCalArrayInitiate()
			If (SkipRedimCalArray = False) Then

				' Two bias channels when the main board provides the bias source, otherwise one.
				If (TConfig.Feat.MainBoardBSource) Then
					NBiasChans = 2
				Else
					NBiasChans = 1
				End If

				CalBias.Clear()
				CalBiasRes.Clear()
				For i = 0 To CByte(NBiasChans - 1)
					CalBias.Add(New eCalBias)
					CalBiasRes.Add(New ECalRes)
				Next
				CalAuxBias.Clear()
				CalAuxBias.Add(New eCalBias)
				CalAuxBias.Add(New eCalBias)
				CalAuxRes.Clear()
				CalAuxRes.Add(New ECalRes)
				CalAuxRes.Add(New ECalRes)

				'Copy Board Cal for bias_channels
				For i = 0 To CByte(NBiasChans - 1)
					If (TConfig.Feat.MainBoardBSource) Then
						' In main-board mode, Chan is the 0-based index, which CalibrateBias and
						' CalibrateResistance use as a head number.
						CalBiasRes.Item(i).Chan = i
						CalBiasRes.Item(i).ResOffs = CSng(ChanMan.DCChannel.ResOffset(i))
						CalBiasRes.Item(i).VOffs = CSng(TConfig.DCVOffset(i))
						CalBias.Item(i).Chan = i
						CalBias.Item(i).BGain = CSng(MainBrd.BiasSource.Gain(i))
						CalBias.Item(i).BOffs = CSng(MainBrd.BiasSource.Offset(i))
					Else
						' Otherwise Chan is the 1-based MR channel, and CalBias gains keep their
						' defaults of 1 and 0.
						CalBiasRes.Item(i).Chan = CByte(CurHdw.MRChannel + 1)
						CalBias.Item(i).Chan = CByte(CurHdw.MRChannel + 1)
						CalBiasRes.Item(i).ResOffs = CSng(ChanMan.DCChannel.ResOffset(i))
						CalBiasRes.Item(i).VOffs = CSng(TConfig.DCVOffset(i))
					End If
				Next
			End If
			RaiseEvent RedimCalArrayTerminate()
		Catch ex As Exception
			ExceptionHandler("RedimCalArray", ex, ErrModID)
		End Try
	End Sub

	''' <summary>
	''' Finds the DC voltage offset for channel chan by sweeping the bias and fitting the measured
	''' pairs, then measures the resistance against target r and stores the difference. Both results
	''' are returned ByRef. Each (v, b) pair is also written to a CSV file that is overwritten on
	''' every call.
	''' </summary>
	Public Sub CalRawRes(ByVal chan As Short, ByVal r As Single, ByRef voffs As Double, ByRef ROffs As Single, ByVal hd As Short)
		Dim b(9), v(9) As Double
		Dim bias_0, sbias, bval, finalbias As Single
		Dim N As Short
		Dim sfile As System.IO.StreamWriter = Nothing

		RaiseEvent CalRawResInitiate(r)
		Try
			Quasi.AbortTest = False
			ResCalibrationInProgress = True
			bias_0 = CSng(SysParams.DefaultReadBiasCh1)
			voffs = 0.0
			ROffs = 0.0
			' The resistance offset and both ByRef outputs are cleared first, so the readings
			' below are uncorrected.
			ChanMan.DCChannel.ResOffset(chan) = 0.0
			sfile = New System.IO.StreamWriter(AppDataUserPath & "\TESTFILE.csv", False)
			' # This Minimizes Interaction with Vr and Heating
			sbias = CSng(IIf(r < 25, 50, r))
			finalbias = 0.0F
			N = 0
			If Not (TConfig Is HSABuffBrd) Then
				TConfig.CalSetDCVOffset(chan, 0.0)
				' The sweep runs from -bias_0/sbias to +bias_0/sbias in steps of 20/sbias.
				' Example: if bias_0 were 100 and sbias 50, that is -2 to 2 in steps of 0.4, which
				' gives 11 points, but the loop stops at 10.
				For bval = CSng(-bias_0 / sbias) To CSng(bias_0 / sbias) Step CSng(20.0F / sbias)
					CurHdw.SetBias(chan, bval)
					v(N) = ChanMan.DCChannel.SRC.Measure(chan, 255) * 1000
					b(N) = CurHdw.HReadLoGain(chan, 255, 0.0F) * 1000

					sfile.WriteLine(v(N).ToString & "," & b(N).ToString)

					N = CShort(N + 1)
					If N = 10 Then
						Exit For
					Else
						If Quasi.AbortTest Then Exit Sub
						System.Windows.Forms.Application.DoEvents()
					End If
				Next
			Else 'Buffered Board use standard.
				' On the buffered board, a sweep runs only when EnabCalcABHVOffset is off and the
				' operator answers Yes. Otherwise the offset is taken from HSAUtils.ABHVOffset, N
				' stays 0 and the fit below is skipped.
				If SysParams.EnabCalcABHVOffset = False Then
					If (gUserMsgBox("Do you wish to calibrate voltage offset as well? " & vbLf & " (click no if unsure)",
							  MsgBoxStyle.YesNo, "Quasi 97") = MsgBoxResult.Yes) Then

						'identify the ABHV_offset if it is available for buffer board
						'that has ABHVOffset defined in EE
						HSABuffBrd.PreampIC.RaisePreampEvent("Preamp ABHV Offset")
						' This value is the reference that the fitted offset must lie within 20
						' of. On the non-buffered path it stays 0.
						finalbias = HSAUtils.ABHVOffset

						TConfig.CalSetDCVOffset(chan, 0.0)
						Dim startbias As Single = CSng(IIf(SysParams.EnabCalcABHVOffset, SysParams.CalcABHVOffsetMinBias, HSABuffBrd.PreampIC.ReadBiasMin + 0.0001))
						Dim endbias As Double = bias_0
						If (ChanMan.DCChannel.isVoltageBias(CSng(endbias))) Then endbias = endbias / sbias

						' The span is split into nine intervals, giving up to ten points, but a
						' step never goes below the preamp's bias resolution. The loop also stops
						' once the next point would pass endbias.
						Dim dv As Single = CSng((endbias - startbias) / 9.0)
						If dv < HSABuffBrd.PreampIC.ReadBiasRes Then
							dv = CSng(HSABuffBrd.PreampIC.ReadBiasRes)
						End If
						Do
							bval = CSng(startbias + (N * dv))
							CurHdw.SetBias(chan, bval)
							v(N) = ChanMan.DCChannel.SRC.Measure(chan, 255) * 1000
							b(N) = CurHdw.HReadLoGain(chan, 255, 0.0F) * 1000

							sfile.WriteLine(v(N).ToString & "," & b(N).ToString)

							N = CShort(N + 1)

							If Quasi.AbortTest Then Exit Sub
							gStatus.Progress = CSng(100 * (N / 10.0))
							System.Windows.Forms.Application.DoEvents()

						Loop While N < 10 And (startbias + (N * dv)) <= endbias
					Else
						voffs = HSAUtils.ABHVOffset
					End If
				Else 'Enable Cal
					voffs = HSAUtils.ABHVOffset
				End If
			End If

			CurHdw.SetBias(chan, bias_0)

			' At least two points are needed for a line. The fourth output of the fit becomes the
			' voltage offset, which is rounded to four decimals and applied to the channel.
			If N >= 2 Then
				RegressionLin2(v, b, N - 1, voffs, 0.0, 0.0)

				If Math.Abs(voffs - finalbias) > 20 Then
					Throw New Exception("Voltage offset out of range: " & voffs & " compared to " & finalbias.ToString & " -/+20mV. Please verify setup or contact Initech.")
				End If

				voffs = System.Math.Round(voffs, 4)
				TConfig.CalSetDCVOffset(chan, CSng(voffs))
			End If

			ResCalibrationInProgress = False
			ChanMan.DCChannel.ResOffset(chan) = 0.0#
			CurHdw.SetBias(chan, bias_0)
			' The resistance is measured with the offset zeroed and the default bias restored, and
			' the difference from the target becomes the resistance offset.
			ROffs = CSng(ChanMan.DCChannel.MeasureR(CurHdw.MRChannel, 500, 0.0) - r)
			Dim margin As Single
			' The allowed error is r/10 but becomes 10 when r/10 is below 5. Example: r = 30 gives
			' ±10 and r = 200 gives ±20.
			margin = CSng(IIf(r / 10 < 5, 10, r / 10))
			If ROffs < -margin Or ROffs > margin Then
				Throw New Exception("Resistance offset out of range " & (-margin) & " < " & ROffs & " > " & margin & " Ohm. Please verify setup or contact Initech.")

			End If

			ROffs = CSng(System.Math.Round(ROffs, 3))
			ChanMan.DCChannel.ResOffset(chan) = ROffs

		Catch ex As Exception
			ExceptionHandler("Calibration:CalRawRes", ex, ErrModID)
		Finally
			If (sfile IsNot Nothing) Then
				sfile.Close()
			End If
		End Try
	End Sub

	Public Sub New()
		MyBase.New()

	End Sub

	''' <summary>
	''' Sends a query to the meter on the serial port and returns the text up to the first carriage
	''' return. Any exception returns an empty string.
	''' </summary>
	Public Function FlukeRead(ByRef command_Renamed As String) As String
		Dim strValue As String
		Dim s As CStopWatchMM = New CStopWatchMM()

		Try
			' Discards pending input so that a stale reply is not parsed as the answer to this
			' query.
			ofrmCal2001.com232.DiscardInBuffer()
			ofrmCal2001.com232.WriteLine(command_Renamed)
			s.Reset()

			' Busy-waits until the stopwatch reports 100 elapsed, then reads whatever has arrived.
			Do While s.ElapsedTime < 100
			Loop
			strValue = CStr(ofrmCal2001.com232.ReadExisting)
			FlukeRead = ParseNext(strValue, vbCr)
		Catch ex As Exception
			FlukeRead = ""
		End Try
	End Function

	''' <summary>
	''' Sends a command without waiting for or reading a reply.
	''' </summary>
	Public Sub FlukeWrite(ByRef command_Renamed As String)
		ofrmCal2001.com232.WriteLine(command_Renamed)
	End Sub


	''' <summary>
	''' An empty string drops the connection. Any other value is used as the data source of a new
	''' OLE DB connection, and the stored targets are loaded from it straight away.
	''' </summary>
	Public Sub SetDBase(ByVal DbStr As String)
		Dim Build As New OleDbConnectionStringBuilder With {
			.Provider = "Microsoft.ACE.OLEDB.12.0"
		}
		Try
			If (DbStr = "") Then
				If dbPtr.State = ConnectionState.Closed Then dbPtr.Close()
				dbPtr = Nothing
			Else
				dbPtr = New OleDbConnection()
				Build.DataSource = DbStr
				dbPtr.ConnectionString = Build.ConnectionString
				If (Not dbPtr Is Nothing) Then
					RestoreParameters()
				End If
			End If
		Catch ex As Exception
			ExceptionHandler(ex.Source & " ", ex, ErrModID)
		End Try
	End Sub
End Class
