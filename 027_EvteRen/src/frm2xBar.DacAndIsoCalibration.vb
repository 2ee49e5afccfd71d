' Calibration handlers for the 2xBar board: they calibrate the aux bias DACs, measure the existing
' short on an ISO write channel, and calibrate the ISO measure amplifier and the fine current
' offsets. Every handler first checks that curHDW.RelaysSwitch is on, then drives DeviceObj
' through a fixed order of mode, mux and bias settings, reads back through DeviceObj or curHDW,
' and stores the results on DeviceObj. DAC results are copied into the DACCalibration rows, and
' ResetBindings refreshes the grid. Most handlers end by calling PowerOn(False) and restoring the
' input device or saved settings. Option Strict Off allows the late-bound AgilentTool calls and
' the implicit number-to-text conversions.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.IO.Ports
Imports Quasi97

Partial Friend Class frm2xBar
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

#Region "Variables, Enums and Declarations"

    '#######################################################################################
    '# Base Form for all work on Device Interface Boards
    '######################################################################################

    '################################################################################
    '## Device Interface object
    '################################################################################

    '################################################################################
    '## public Events to parent process
    '################################################################################

#End Region

#Region "Controls"
#End Region

#Region "DAC calibration (ISO4g)"
	''' <summary>
	''' Calibrates the DAC for the grid row that is selected, in voltage or current mode, using the
	''' meter chosen in cmbManual. The bias check and the Exit Sub paths sit inside the Try, so the
	''' Finally block (refresh the grid, power off, restore the input device, re-enable the button)
	''' also runs when bias is off or no row is selected.
	''' </summary>
	Private Sub cmdCalibrateDAC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateDAC.Click
		Try
			Dim Offset, Gain As Double
			Dim DACRNG As Short

			If Not curHDW.RelaysSwitch Then
                modMain.gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "EvteRen")
				Exit Sub
			End If

			If grdDacCalibration.CurrentRow Is Nothing Then Exit Sub
			' The grid row index is used as the DAC range number. It picks the DACCalibration
			' entry and, in current mode, the range passed to CalDacSingleRow.
			DACRNG = grdDacCalibration.CurrentRow.Index

			Me.cmdCalibrateDAC.Enabled = False

			' Cancelling here leaves the button disabled only briefly, because the Finally block
			' re-enables it.
			If PrepareInputDevice(False, cmbVoltCur.SelectedIndex = 0, 0, "Starting DAC Calibration") = MsgBoxResult.Cancel Then Exit Sub

			' Selection 1 sets up a meter over the com232 serial port and selection 2 creates a
			' late-bound Agilent object. Any other selection prepares no external meter in this
			' handler.
			Select Case Me.cmbManual.SelectedIndex
				Case 1 'Manual'
					If com232.IsOpen = False Then com232.Open()

                    If (Me.cmbVoltCur.SelectedIndex = 0) Then 'Manual Fluke Voltage measure
                        Me.FlukeWrite("VDC")
                        Me.FlukeWrite("AUTO")
                        Me.FlukeWrite("RATE S")
                        ' After switching the meter to DC volts or amps with auto range and rate
                        ' S, the code waits five seconds before the first reading so the meter can
                        ' settle.
                        System.Threading.Thread.Sleep(5000)

                        ' If the meter reads exactly 0, calibration stops before any DAC is
                        ' touched. Exit Sub still runs the Finally block.
                        If Val(Me.FlukeRead("VAL?")) = 0.0 Then
                            gUserMsgBox("Measuring 0 mA. Check that the ECHO is turned off.", MsgBoxStyle.SystemModal + MsgBoxStyle.Critical, "EvteRen")
                            Exit Sub
                        End If
                    Else
                        Me.FlukeWrite("ADC")
                        Me.FlukeWrite("AUTO")
                        Me.FlukeWrite("RATE S")
                        System.Threading.Thread.Sleep(5000)
                        If Val(Me.FlukeRead("VAL?")) = 0.0 Then
                            gUserMsgBox("Measuring 0 mA. Check that the ECHO is turned off.", MsgBoxStyle.SystemModal + MsgBoxStyle.Critical, "EvteRen")
                            Exit Sub
                        End If
                    End If
                Case 2
					' cmdCalibrateDACall_Click does not use this instance: in current mode it gets
					' one from PrepareInputDevice, and voltage mode needs no meter.
					AgilentTool = VB.CreateObject("AgilentTool.Application")
					AgilentTool.Initialize()
					AgilentTool.Accuracy = 2
					If (Me.cmbVoltCur.SelectedIndex = 0) Then
						AgilentTool.SetVoltageMeasure(10)
					Else
                        ' The row's Range text is scaled by 1/1000 for the meter range, so a Range
                        ' of "20" gives SetCurrentMeasure(0.02).
                        AgilentTool.SetCurrentMeasure(Double.Parse(DACCalibration(DACRNG).Range) / 1000)
                    End If

            End Select

                ' The local Gain and Offset are passed in, but the grid is filled afterwards from
                ' the gain and offset that DeviceObj holds.
                If (Me.cmbVoltCur.SelectedIndex = 0) Then
                    DeviceObj.CalVSingleRow(Me.cmbDacChan.SelectedIndex, Gain, Offset, Me.chkUseFile.Checked, lstFeedBack)
                Else
                    CalDacSingleRow(Me.cmbDacChan.SelectedIndex, DACRNG, Gain, Offset)
                End If

            ' Voltage calibration always writes row 0, whichever row is selected, and stores both
            ' gain and offset. Current calibration writes only the gain of the selected row and
            ' uses the aux mode that ConvDacBKtoAuxMode derives from the range.
            If (Me.cmbVoltCur.SelectedIndex = 0) Then
                DACCalibration(0).Gain = FormatEENum(DeviceObj.AuxBiasDACGain(Me.cmbDacChan.SelectedIndex, 1, 0), 8)
                DACCalibration(0).Offs = FormatEENum(DeviceObj.AuxBiasDACOffs(Me.cmbDacChan.SelectedIndex, 1, 0), 8)
            Else
                DACCalibration(DACRNG).Gain = FormatEENum(DeviceObj.AuxBiasDACGain(Me.cmbDacChan.SelectedIndex, ConvDacBKtoAuxMode(DACRNG), 1), 8)
            End If

		Catch ex As Exception
			ExceptionHandler("cmdCalibrateDAC_Click", ex, ErrModID)
		Finally
			' ResetBindings makes the bound grid reread the DACCalibration rows, so the values
			' changed above appear on screen.
			DACCalibration.ResetBindings()
			Me.DeviceObj.PowerOn(False)
			Me.cmdCalibrateDAC.Enabled = True
            PrepareInputDevice(True, True, 0, "")
        End Try
	End Sub

	''' <summary>
	''' Calibrates every DAC range for the selected channel in one pass. Voltage mode needs a single
	''' calibration. Current mode walks all four ranges with the ammeter in place.
	''' </summary>
	Private Sub cmdCalibrateDACall_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateDACall.Click
		Try
            Dim Offset, Gain As Double
            Dim DACRNG As Short

			If Not curHDW.RelaysSwitch Then
                modMain.gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "EvteRen")
				Exit Sub
			End If

            Me.cmdCalibrateDACall.Enabled = False

			If (Me.cmbVoltCur.SelectedIndex = 0) Then
				If gUserMsgBox("Disconnect all Resistors for voltage calibration", MsgBoxStyle.OkCancel, "EvteRen") = MsgBoxResult.Cancel Then
					Me.cmdCalibrateDACall.Enabled = True
					Exit Sub
				End If
			Else
				' The & concatenation evaluates SelectedIndex + 1 first, so channel index 0 asks
				' for the "1" terminals.
				If PrepareInputDevice(False, False, 0, "Connect Amper meter to the " & Me.cmbDacChan.SelectedIndex + 1 & " terminals.") = MsgBoxResult.Cancel Then
					' On cancel the input device is restored and the button re-enabled here,
					' because the Exit Sub skips the cleanup after End Try.
					PrepareInputDevice(True, False, 0, "")
					Me.cmdCalibrateDACall.Enabled = True
					Exit Sub
				End If

			End If

            ' Ranges 0 to 3 match the rows that are indexed in DACCalibration. In voltage mode the
            ' first pass writes row 0 and leaves the loop at Exit For.
            For DACRNG = 0 To 3
                If Me.cmbManual.SelectedIndex = 2 AndAlso Me.cmbVoltCur.SelectedIndex <> 0 Then
                    ' With the Agilent meter in current mode, the meter range is changed before
                    ' each range is calibrated, using the same Range/1000 scaling as the
                    ' single-row handler.
                    AgilentTool.SetCurrentMeasure(Double.Parse(DACCalibration(DACRNG).Range) / 1000)
                End If

                If (Me.cmbVoltCur.SelectedIndex = 0) Then
                    DeviceObj.CalVSingleRow(Me.cmbDacChan.SelectedIndex, Gain, Offset, Me.chkUseFile.Checked, lstFeedBack)
                    DACCalibration(DACRNG).Gain = FormatEENum(DeviceObj.AuxBiasDACGain(Me.cmbDacChan.SelectedIndex, 1, 0), 8)
                    DACCalibration(DACRNG).Offs = FormatEENum(DeviceObj.AuxBiasDACOffs(Me.cmbDacChan.SelectedIndex, 1, 0), 8)
                    Exit For
                Else
                    CalDacSingleRow(Me.cmbDacChan.SelectedIndex, DACRNG, Gain, Offset)
                    DACCalibration(DACRNG).Gain = FormatEENum(DeviceObj.AuxBiasDACGain(Me.cmbDacChan.SelectedIndex, ConvDacBKtoAuxMode(DACRNG), 1), 8)
                End If

            Next

        Catch ex As Exception
            ExceptionHandler("cmdCalibrateDacAll", ex, ErrModID)
        End Try

        ' Runs after a caught exception too, since Catch does not rethrow. The early Exit Sub
        ' paths above skip it, and the cancel paths re-enable the button themselves.
        DACCalibration.ResetBindings()
        ' Only the current path prepared the input device, so only that path restores it.
        If Not (Me.cmbVoltCur.SelectedIndex = 0) Then
            PrepareInputDevice(True, False, 0, "")
        End If
        Me.cmdCalibrateDACall.Enabled = True
    End Sub

#End Region

#Region "Calibration Screen 2xBar AMP interface"
	''' <summary>
	''' Measures the existing short on one ISO write channel. It drives the channel's aux bias at 5V
	''' mode with 100 applied and reads back through the Read ADC, while a typical writer load is on
	''' the channel.
	''' </summary>
	Private Sub cmdCalibrationISOWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrationISOWrite.Click
		Dim OldoutputState As Boolean
		Dim isomeasM As Single
		Dim isoexshort As Single
		Dim ISOChan As Short
		Dim oldISOMux As Short

		'both ISO and QSTA can write this same location.
		'therefore a special calibration screen has been written as follows:

		If curHDW.RelaysSwitch = False Then
			gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "EvteRen")
			Exit Sub
		End If

        ' The saved state is read from the eDACCHAN.elg0 channel and written back to aux channel 2
        ' + ISOChan in the Finally block.
        OldoutputState = DeviceObj.AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.elg0)
        Try
            RaiseEvent UpdateProgress(0)

            ISOChan = Me.cmbShield.SelectedIndex
            If gUserMsgBox("Put typical writer load on channel " & ISOChan & " (7 Ohm).", MsgBoxStyle.OkCancel, "EvteRen") = MsgBoxResult.Cancel Then Exit Sub

			' The ISO channel at index n drives aux bias channel 2 + n, so shield selection 0 uses
			' aux channel 2.
			DeviceObj.ELGPins(2 + ISOChan) = cls2xBarG3.eELGPins.none
			DeviceObj.AuxBiasMode(2 + ISOChan) = cls2xBarG3.EAuxMode.mode5V
			DeviceObj.AuxBiasEnable(2 + ISOChan) = True
			DeviceObj.AuxBiasOnInReadMode(2 + ISOChan) = True

			DeviceObj.ISOGroundReturns = 0

            ' The mux address is saved before it is overridden, so that Finally can put it back.
            oldISOMux = DeviceObj.MuxAddr

            DeviceObj.MuxAddr = 248 ' MUX directly to input of Read ADC
            DeviceObj.SetRegB(58, 64, 64)

			RaiseEvent UpdateProgress(30)

			DeviceObj.AuxBias(2 + ISOChan) = 100

			DeviceObj.DCGainSelect = 0
			' Slider type 1 reads through ISO mux address 2. All other slider types use 7.
			If DeviceObj.SliderType = 1 Then 'Software will change in the furture
                DeviceObj.ISOMuxAddr = 2
            Else
                DeviceObj.ISOMuxAddr = 7
            End If
            DeviceObj.ISOGroundOutputs = 0
            RaiseEvent UpdateProgress(60)
            ' The absolute reading is divided by the ISO measure gain. It is clamped to 1e-7 so
            ' the division at the next step can never be by zero.
            isomeasM = Math.Abs(DeviceObj.ReadVolt(ISOChan, VCLAMPDACSTEPS, 0))
            isomeasM = isomeasM / DeviceObj.ISOMeasureGain(ISOChan)
            If isomeasM < 0.0000001 Then isomeasM = 0.0000001
            ' The bias of 100 is divided by 1000 and then by the corrected reading, and the
            ' measure offset and SenseResistor*1000 are subtracted. For example, a reading of 1e-5
            ' gives 0.1/1e-5 = 10000 before the subtractions.
            isoexshort = 100 / 1000 / isomeasM - Me.DeviceObj.ISOMeasureOffset(ISOChan) - Me.DeviceObj.SenseResistor * 1000

            ' A negative result is floored at 0 before it is stored scaled by 1/1000.
            If isoexshort < 0 Then isoexshort = 0
            DeviceObj.ISOExistingShort(ISOChan, 7) = isoexshort / 1000
        Catch ex As Exception
            ExceptionHandler("cmdCalibrationISOWrite_click", ex, ErrModID)
        Finally
            Me.DeviceObj.MuxAddr = oldISOMux
            DeviceObj.AuxBiasOnInReadMode(2 + ISOChan) = OldoutputState
            RaiseEvent UpdateProgress(90)
            Me.DeviceObj.PowerOn(False)
            RaiseEvent UpdateProgress(0)
            ' The text box shows the same value as the one stored, divided by 1000. On failure it
            ' shows whatever isoexshort held when the error occurred.
            txtISOWriteExistingShort.Text = isoexshort / 1000
        End Try

    End Sub

	''' <summary>
	''' Calibrates the ISO amplifier for one channel in four stages. It measures the amplifier
	''' offset at low current, fits the gain from six bias points, derives the measure offset from a
	''' single 100 or 200 bias reading, and shows a 10K verification value. UseQSTADC is switched
	''' off for the run and restored in Finally.
	''' </summary>
	Private Sub cmdCalISO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalISO.Click
		'***********************************************************************************************
		'Verify that at no case the VS and CS are shorted to Gnd simultaneously when ISO amp is connected.
		'So to be safe always put a jumper between VS and CS when the ISO amp is used.
		'***********************************************************************************************

		Dim ISOCHAN As Short
        Dim offsetstats As Double
        Dim ISOamp As Boolean
		Dim offcha As Integer
		Dim Regress As Double
		Dim Qvalue As Double

		'***********************************************************************************************
		'Verify that at no case the VS and CS are shorted to Gnd simultaneously when ISO amp is connected.
		'So to be safe always put a jumper between VS and ISC when the ISO amp is used.
		'***********************************************************************************************

        Dim prevQSTAC As Boolean = DeviceObj.UseQSTADC

		If curHDW.RelaysSwitch = False Then
			gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "EvteRen")
			Exit Sub
		End If

        Try
            RaiseEvent UpdateProgress(0)

            Call Mid(modMain.GetSchRev(DeviceObj.BarInterfEE.EEGetReadField(1)), 1, 1)

            'Change the UseQSTADC=false
            DeviceObj.UseQSTADC = False

            'Turn of the Relays
            ISOCHAN = Me.cmbShield.SelectedIndex
            DeviceObj.ELGPins(2 + ISOCHAN) = cls2xBarG3.eELGPins.none
            DeviceObj.AuxBiasMode(2 + ISOCHAN) = cls2xBarG3.EAuxMode.mode2ma
            ' The Mod binds before the addition, so the other ISO channel's aux bias is zeroed.
            ' ISOCHAN 0 zeros aux 3, and ISOCHAN 1 zeros aux 2.
            DeviceObj.AuxBias(2 + (ISOCHAN + 1) Mod 2) = 0 'For protection
            RaiseEvent UpdateProgress(10)

            ' set ISO mux readends:
            DeviceObj.SetRegB(58, 64, 64)
            DeviceObj.ISOMuxAddr = 5 ' readends

            ' Turn ground Resistors on:
            DeviceObj.ISOGroundOutputs = 2

            DeviceObj.MuxAddr = 248 ' MUX directly to input of Read ADC
            DeviceObj.AuxBiasEnable(2 + ISOCHAN) = False ' set pulldown resistor on: low current
            DeviceObj.AuxBiasOnInReadMode(2 + ISOCHAN) = False
            DeviceObj.DCGainSelect = 3

            ' This reading, with the pulldown on and gain select 3, becomes the zero reference, in
            ' units scaled by 1000. It is stored as ISOAmpOffset and subtracted from every
            ' gain-sweep sample below.
            offsetstats = 1000 * curHDW.ReadVoltLowGain(ISOCHAN, VCLAMPDACSTEPS)
            DeviceObj.ISOAmpOffset(ISOCHAN) = FormatEENum(offsetstats, 8)

            DeviceObj.AuxBiasEnable(2 + ISOCHAN) = True ' Disable pulldown resistor: high current
            DeviceObj.AuxBiasOnInReadMode(2 + ISOCHAN) = True
            'Turn of the Relays
            DeviceObj.DCGainSelect = 4
            ' The answer decides later whether the offset stage uses a bias of 200 and subtracts a
            ' series resistance the user enters, or uses 100 alone.
            ISOamp = (gUserMsgBox("Connect 10K jumpers (TP32 and TP33)" & vbNewLine & "Does this board have ELGC rework?", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes)
            RaiseEvent UpdateProgress(30)

            Dim Analogout As Double()
            Dim ActualAnalog As Double()

            ' The six bias points run symmetrically from -0.25 to 0.25 in steps of 0.1, so the
            ' fitted slope is not weighted towards one polarity.
            Analogout = New Double() {-0.25, -0.15, -0.05, 0.05, 0.15, 0.25}

            ReDim ActualAnalog(UBound(Analogout))
            For offcha = 0 To UBound(Analogout)
                DeviceObj.AuxBias(2 + ISOCHAN) = Analogout(offcha)
                System.Windows.Forms.Application.DoEvents()
                ' DoEvents keeps the form responsive, and the 500 ms wait lets the output settle
                ' before each reading.
                System.Threading.Thread.Sleep(500)
                ActualAnalog(offcha) = (curHDW.ReadVoltLowGain(ISOCHAN, VCLAMPDACSTEPS) * 1000 - offsetstats)
                RaiseEvent UpdateProgress(100 * offcha / Analogout.Length)
            Next
            ' The bias points are the x values and the offset-corrected readings are the y values.
            ' UBound passes 5, the last index of the six points, and the fitted Regress value
            ' becomes ISOMeasureGain.
            Call Quasi97.regress.RegressionLin2(Analogout, ActualAnalog, UBound(Analogout), offsetstats, Regress, Qvalue)
            DeviceObj.ISOMeasureGain(ISOCHAN) = FormatEENum(Regress, 8)

            RaiseEvent UpdateProgress(50)

            ' A gain below 15000 only triggers a warning. The low value stays stored and the
            ' calibration continues.
            If DeviceObj.ISOMeasureGain(ISOCHAN) < 15000 Then
                gUserMsgBox("The Gain is too low. Please redo the calibration.", MsgBoxStyle.OkOnly, "EvteRen")
            End If

            'Turn of the Relays
            DeviceObj.AuxBiasEnable(2 + ISOCHAN) = True
            DeviceObj.AuxBiasOnInReadMode(2 + ISOCHAN) = True
            DeviceObj.ELGPins(2 + ISOCHAN) = cls2xBarG3.eELGPins.none
            DeviceObj.SetRegB(58, 64, 64)
            DeviceObj.AuxBiasMode(2 + ISOCHAN) = cls2xBarG3.EAuxMode.mode5V
            If Not ISOamp Then
                DeviceObj.AuxBias(2 + ISOCHAN) = 100
            Else
                DeviceObj.AuxBias(2 + ISOCHAN) = 200
            End If

            DeviceObj.DCGainSelect = 0
            RaiseEvent UpdateProgress(60)
            DeviceObj.ISOMuxAddr = 5
            DeviceObj.MuxAddr = 248 ' MUX directly to input of Read ADC
            ActualAnalog(0) = (1000 * curHDW.ReadVoltLowGain(ISOCHAN, VCLAMPDACSTEPS))
            If Not ISOamp Then
                ' The measure offset is the bias divided by the gain-corrected reading. For
                ' example, a bias of 100, a reading of 1050, an amp offset of 50 and a gain of
                ' 20000 give 100/(1000/20000) = 2000. The rework path uses 200 and subtracts the
                ' resistance the user enters, which defaults to 1000.
                DeviceObj.ISOMeasureOffset(ISOCHAN) = (100 / ((ActualAnalog(0) - DeviceObj.ISOAmpOffset(ISOCHAN)) / DeviceObj.ISOMeasureGain(ISOCHAN)))
            Else
                DeviceObj.ISOMeasureOffset(ISOCHAN) = (200 / ((ActualAnalog(0) - DeviceObj.ISOAmpOffset(ISOCHAN)) / DeviceObj.ISOMeasureGain(ISOCHAN)) - Val(InputBox("Please enter ELGC series Resistance", DefaultResponse:=1000)))
            End If

            ' The bias goes back to 100 for the verification reading, whichever value the offset
            ' stage used.
            DeviceObj.AuxBias(2 + ISOCHAN) = 100

            txtISOMeasGain.Text = DeviceObj.ISOMeasureGain(ISOCHAN).ToString
            txtISOAmpOffs.Text = DeviceObj.ISOAmpOffset(ISOCHAN).ToString
            txtISOMeasOffs.Text = DeviceObj.ISOMeasureOffset(ISOCHAN).ToString

            RaiseEvent UpdateProgress(80)
            If DeviceObj.Gen3B Then
                ' on Gen3B board ISO amp is shared with CurrentSenseAmp:
                gUserMsgBox("Please put the 10Kohm jumper now for verification and then click OK.", MsgBoxStyle.OkOnly, "EvteRen")
                DeviceObj.ISOMuxAddr = 0
            Else
                DeviceObj.ISOMuxAddr = 6
            End If
            Threading.Thread.Sleep(100)
            ' The verification reads with ReadVolt mode 2 and takes the absolute value. It applies
            ' the same formula as the offset stage, minus the new measure offset, and only
            ' displays the result.
            ActualAnalog(0) = (1000 * Math.Abs(DeviceObj.ReadVolt(ISOCHAN, VCLAMPDACSTEPS, 2)))
            'Calibration Test

            gUserMsgBox("10K verify = " & FormatEENum((100 / ((ActualAnalog(0) - offsetstats) / DeviceObj.ISOMeasureGain(ISOCHAN)) - DeviceObj.ISOMeasureOffset(ISOCHAN)), 8), MsgBoxStyle.OkOnly, "EvteRen")
            RaiseEvent UpdateProgress(90)

        Catch ex As Exception
            ExceptionHandler("cmdCalibrateADC_Click", ex, ErrModID)
        Finally
            PrepareInputDevice(True, True, 0, "")
            Me.DeviceObj.PowerOn(False)
            RaiseEvent UpdateProgress(0)
            'set the original value
            DeviceObj.UseQSTADC = prevQSTAC
        End Try

	End Sub

#End Region

#Region "Calibration settings Offset corrections for Voltage-Clamp mode"
	''' <summary>
	''' Handles both fine offset buttons and tells them apart by the sender. The One button passes
	''' the selected grid row, and the All button passes -1 so that SelfCalibrateIOffsets covers
	''' every range. Both then re-run the channel-changed handler.
	''' </summary>
	Private Sub cmdFineOffsCal_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdFineOffsCalAll.Click, cmdFineOffsCalOne.Click
		'loads a text file. If UseFromFile is True, the gain and offset is stored to the EEPROM
		'   if UpdateAllRanges is False, only the current range is updated. That way the load/save function
		'   can be used to have two sets of saved gains for each range. Rarely used, if ever..
		'   if UseFromFile is True, instead of measuring the gain and offset, we load the value from a file (also fixed name)

		Try
			If curHDW.RelaysSwitch = False Then
				gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "EvteRen")
				Exit Sub
			End If

			' Both buttons are disabled during the run. They are re-enabled after End Try, which
			' also runs after a caught exception. The earlier bias-off exit returns before either
			' button is disabled.
			Me.cmdFineOffsCalAll.Enabled = False
            Me.cmdFineOffsCalOne.Enabled = False
            If eventSender Is Me.cmdFineOffsCalOne Then
                DeviceObj.SelfCalibrateIOffsets(Me.chkUseFile.Checked, Me.cmbDacChan.SelectedIndex, grdDacCalibration.CurrentRow.Index, Me.lstFeedBack, 100)
                Call Me.cmbDacChan_SelectedIndexChanged(cmbDacChan, New System.EventArgs)
            Else
                DeviceObj.SelfCalibrateIOffsets(Me.chkUseFile.CheckState, Me.cmbDacChan.SelectedIndex, -1, Me.lstFeedBack, 100)
                Call Me.cmbDacChan_SelectedIndexChanged(cmbDacChan, New System.EventArgs)
            End If
        Catch ex As Exception
            ExceptionHandler("btnWrtEEPROM_Click", ex, ErrModID)
        End Try

        Me.cmdFineOffsCalOne.Enabled = True
        Me.cmdFineOffsCalAll.Enabled = True
    End Sub
#End Region
End Class
