' Runs the operator-guided calibration and stress routines for the BarG3 board and writes their
' results into its calibration properties and EEPROM fields. Every handler works on the shared
' BarG3 object and reports through gStatus.Progress. Those that drive hardware first require
' Quasi.Start, and most end with BarG3.PowerOn2(False) to leave the board unpowered. The ISO
' write-short routine divides by ISOMeasureGain and subtracts ISOMeasureOffset, which only the ISO
' calibration routine writes, so the ISO calibration must run first on the same shield. The stress
' routine polls a status register in a DoEvents loop until the hardware reports completion or the
' user aborts.
Option Strict Off
Option Explicit On

Imports DALLAS1WIRE
Imports StringFormatting
Imports Qdatatypes.Qdt
Partial Friend Class frm2xBarCalibration

#Region "Controls"
#End Region

#Region "Private Declarations"

#End Region
#Region "Constants"
#End Region

#Region "Eventhandlers"

    ''' <summary>
    ''' Measures the leakage current into the 7 Ohm writer load and turns it into a target amplifier
    ''' voltage, stored in ISOExistingShort and shown in txtISOWriteExistingShort. If the user
    ''' cancels at either prompt, nothing is changed.
    ''' </summary>
    Private Sub cmdCalibrationISOWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrationISOWrite.Click
        Dim ShieldChan As Short, OrigMuxAddr As Short
        Dim ampTgtV As Single
        Dim ISOCurrentLeakage As Single
        Try

            If Quasi.Start = False Then
                gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Exit Sub
            End If

            gStatus.Progress = 0.0

            ' The shield index is added to eDACCHAN.FEDAC0 below to address that shield's aux bias
            ' DAC, so combo index 0 or 1 selects the first or second shield channel.
            ShieldChan = cmbShield.SelectedIndex

            If gUserMsgBox("Put typical writer load on channel " & ShieldChan & " (7 Ohm).", MsgBoxStyle.OkCancel, "Quasi 97", 0) = MsgBoxResult.Cancel Then Exit Sub

            'Program board in Resistance write mode and measure input current into resistor
            'Set the probes to very high resistance
            'Set gain to the highest value to increase sensitivity

            BarG3.ReadBias(2) = False 'turn of read bias 5V on both shields
            ' Releases the ELG pin and puts the shield's aux bias into 5V mode, enabled in read
            ' mode as well, so the resistor sees the source during the ADC reading.
            BarG3(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = cls2xBarG3.eELGPins.none
            BarG3.AuxBiasMode(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = cls2xBarG3.EAuxMode.mode5V
            BarG3.AuxBiasEnable(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = True
            BarG3.AuxBiasOnInReadMode(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = True

            BarG3.ISOGroundReturns = 0 '=0 connect both return lines to ground. ISO supply ground OFF = 0
            ' The mux address is saved here so it can be put back after the Try block, even when
            ' the measurement throws.
            OrigMuxAddr = BarG3.MuxAddr

            BarG3.MuxAddr = 248 '248 is the default setting for this application
            BarG3.SetRegBits(58, 64, 64) 'We use the +5 in resistance write mode.  Voff is not safe at 6.5V.  
            '54 WV_RES_EN, 1, , Clamptodac: bus output high 2ma, Current Mirrow Enable, writers, BIAS, and Power5 are pulled to this voltage  Test Reference, except low current source and BiasIso
            '58 WV_RES_EN2, 64, 64, LineDriverVoffEN, since OffsExtEn=TRUE, these offset current voltages are used instead of Vclamp, for setting the offset current back to the preamp
            '60 WV_RES_MUX, 248, , Vfeed2 pin as ISO FB and Read Gain Current   'see above

            gStatus.Progress = 30
            ' Aux bias of 100 is set before the ISO mux and ground settings, so the source is
            ' active by the time ReadADC samples.
            BarG3.AuxBias(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = 100.0
            BarG3.ResistanceGainSelect = 0 'only option

            ' With an UP slider the ISO mux gets 2; any other slider type gets 7.
            BarG3.ISOMuxAddr = IIf(BarG3.SliderType = cls2xBarG3.SliderMode.UP, 2, 7) 'select ISO Measurement. The actual value must be overwritten.
            BarG3.ISOGroundOutputs = 0 'no grounding modifications.
            gStatus.Progress = 60
            ' The ADC magnitude is divided by this shield's ISOMeasureGain, from the ISO
            ' calibration, to turn the reading into a current.
            ISOCurrentLeakage = Math.Abs(BarG3.ReadADC(ShieldChan, VCLAMPDACSTEPS, True))
            ISOCurrentLeakage /= BarG3.ISOMeasureGain(ShieldChan)
            If ISOCurrentLeakage < 10 ^ -7 Then ISOCurrentLeakage = 10 ^ -7
            ' Example: a current of 1e-5 gives 0.1 / 1e-5 = 10000; with ISOMeasureOffset 50 and
            ' SenseResistor 1 the target is 10000 - 50 - 1000 = 8950, which the next lines store
            ' as 8.95.
            ampTgtV = ((0.1 / ISOCurrentLeakage) - BarG3.ISOMeasureOffset(ShieldChan) - BarG3.SenseResistor * 1000) 'Iresistor = Vsource/Rsource
            ' A negative target, when offset and sense resistance exceed 0.1 / I, is clamped to 0.
            If ampTgtV < 0 Then ampTgtV = 0 'AmpTgtV is the output voltage target.
            BarG3.ISOExistingShort(ShieldChan, 7) = ampTgtV / 1000.0F


        Catch ex As Exception
            ExceptionHandler("cmdCalibrationISOWrite_click", ex, ErrModID)
        End Try
        ' Runs on both the normal and the exception path, restoring the mux address saved before
        ' the measurement.
        BarG3.MuxAddr = OrigMuxAddr

        'Turn the Pre Amp back into a Read (Not a Link)
        BarG3.AuxBiasOnInReadMode(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = SysParams.ShieldBiasOnInReadMode
        gStatus.Progress = 90
        BarG3.PowerOn2(False)
        gStatus.Progress = 0
        ' Shows the same value stored in ISOExistingShort; if an exception came before the target
        ' was computed, ampTgtV is still 0 and 0 is shown.
        txtISOWriteExistingShort.Text = CStr(ampTgtV / 1000.0F)
    End Sub

    ''' <summary>
    ''' Calibrates the ISO measurement chain for one shield in three stages: amplifier offset with
    ''' the source off, gain from a six-point current sweep, then measure offset from a known
    ''' resistor. It finishes with a verification readout.
    ''' </summary>
    Private Sub cmdCalISO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalISO.Click
        ' UseQSTADC is switched off below so the real ADC is read, and this saved value is put
        ' back in Finally.
        Dim oldval As Boolean = BarG3.UseQSTADC

        If Quasi.Start = False Then
            gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Exit Sub
        End If

        Dim ShieldChan As Short
        Dim isoDAC1 As Double
        Dim isoDACoff As Double 'DAC value for 0.2mA
        Dim Channels() As Double
        Dim ADCvals() As Double
        Dim i As Integer
        Dim sngTgtV As Single

        Try


            gStatus.Progress = 0.0

            ' Both aux clamp limits are raised to 5 V so the 2 mA source and the later 5V
            ' resistance mode are not clamped during the sweep.
            BarG3.AuxClampVoltage(0) = 5.0 'Set the clamp limits high
            BarG3.AuxClampVoltage(2) = 5.0
            BarG3.UseQSTADC = False 'Allow us to use the real ADC

            ShieldChan = cmbShield.SelectedIndex
            BarG3(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = cls2xBarG3.eELGPins.none
            BarG3.AuxBiasMode(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = cls2xBarG3.EAuxMode.mode2ma

            ' (ShieldChan + 1) Mod 2 selects the other shield (0 gives 1, 1 gives 0), so its bias
            ' is zeroed and only the shield under test drives current.
            BarG3.AuxBias(((ShieldChan + 1) Mod 2) + cls2xBarG3.eDACCHAN.FEDAC0) = 0
            gStatus.Progress = 10
            BarG3.SetRegBits(58, 64, 64)
            BarG3.ISOMuxAddr = cls2xBarG3.eMuxRead.GAIN_MEAS 'measure the gain here
            BarG3.ISOGroundOutputs = cls2xBarG3.emuxGround.ISOFBGround 'both grounds.
            BarG3.MuxAddr = 248

            ' With the aux bias disabled, the HReadLoGain reading taken next is the amplifier's
            ' own offset, scaled by 1000.
            BarG3.AuxBiasEnable(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = False
            BarG3.AuxBiasOnInReadMode(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = False
            BarG3.ResistanceGainSelect = 3
            BarG3.SetRegBits(58, 128, 128) 'Restore the line driver mode.

            'Changed this routine to use the STA ADC rather than the athena

            'Calculate amp offset
            isoDACoff = CurHdw.HReadLoGain(ShieldChan, VCLAMPDACSTEPS, 0) * 1000 'cal offset

            ' The line-driver bit set just before the offset reading is cleared again, and the
            ' offset is stored to 8 digits via FormatEENum.
            BarG3.SetRegBits(58, 128, 0)
            BarG3.ISOAmpOffset(ShieldChan) = CSng(FormatEENum(isoDACoff, 8))

            'Turn on the bias current source to calibrate gain and Measure Offset.
            BarG3.ISOGroundOutputs = 16 'reactivate the grounding.
            ' The bias source is re-enabled with gain select 4 so the sweep below sees the
            ' currents set on the DAC.
            BarG3.AuxBiasEnable(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = True
            BarG3.AuxBiasOnInReadMode(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = True
            BarG3.ResistanceGainSelect = 4
            gStatus.Progress = 30

            'Now sweep through a set of current values and calculate the gain and offset
            ReDim Channels(5)
            ReDim ADCvals(5)
            ' Six points symmetric about zero, from -0.25 to 0.25 in steps of 0.1, give the
            ' regression a balanced spread.
            Channels(0) = -0.25 : Channels(1) = -0.15 : Channels(2) = -0.05 : Channels(3) = 0.05 : Channels(4) = 0.15 : Channels(5) = 0.25
            For i = 0 To UBound(Channels)
                'Set EELG_BIAS
                sngTgtV = Channels(i)
                BarG3.AuxBias(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = sngTgtV
                ' A 500 ms settle after each DAC change lets the output stabilise before the ADC
                ' is read.
                CStopWatchMM.ControlledSleep(500, True)
                ' The stored amplifier offset is subtracted so the regression fits only the change
                ' produced by each current.
                ADCvals(i) = CurHdw.HReadLoGain(ShieldChan, VCLAMPDACSTEPS, 0) * 1000 - isoDACoff
                ' Progress is 100 * i / 6, reaching about 83 on the last point.
                gStatus.Progress = 100.0F * i / Channels.Length
            Next

            ' The value left in isoDAC1 by the fit becomes ISOMeasureGain on the next line.
            regress.RegressionLin2(Channels, ADCvals, UBound(Channels), isoDACoff, isoDAC1, 0.0#)

            BarG3.ISOMeasureGain(ShieldChan) = CSng(FormatEENum(isoDAC1, 8))

            gStatus.Progress = 50
            ' A gain below 15000 only triggers a warning; the low gain is already stored and the
            ' routine continues.
            If BarG3.ISOMeasureGain(ShieldChan) < 15000 Then
                gUserMsgBox("The Gain is too low. Please redo the calibration.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
            BarG3.AuxBiasEnable(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = True
            BarG3.AuxBiasOnInReadMode(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = True

            ' Switches back to resistance mode (ELG pin released, line driver bit set, 5V aux
            ' mode) for the resistor-based offset step.
            BarG3(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = cls2xBarG3.eELGPins.none
            BarG3.SetRegBits(58, 64, 64)
            BarG3.AuxBiasMode(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = cls2xBarG3.EAuxMode.mode5V

            'Now set up resistance mode again and set a 10K resistor for the Measure Offset calibration
            BarG3.AuxBias(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = 200.0
            ' Gain select 0 is used here, matching the selection the write-short routine uses when
            ' it later relies on these values.
            BarG3.ResistanceGainSelect = 0 ' select default 10^4 K gain
            gStatus.Progress = 60
            BarG3.ISOMuxAddr = cls2xBarG3.eMuxRead.GAIN_MEAS

            BarG3.MuxAddr = 248
            ' The formula below turns this reading into a current, (ADC - ISOAmpOffset) /
            ' ISOMeasureGain, and stores 200 / current - 1000 as the measure offset. Example: ADC
            ' 2000, offset 0 and gain 20000 give 0.1, so 200 / 0.1 - 1000 = 1000.
            ADCvals(0) = 1000 * CurHdw.HReadLoGain(ShieldChan, VCLAMPDACSTEPS, 0)

            'Now write the ISOMeasureOffset value with the resistor measurement
            BarG3.ISOMeasureOffset(ShieldChan) = CSng(200.0 / ((ADCvals(0) - BarG3.ISOAmpOffset(ShieldChan)) / BarG3.ISOMeasureGain(ShieldChan)) - 1000.0)
            ' The bias is lowered to 100 before the verification read, and the verify formula
            ' below uses 100 as its numerator to match.
            BarG3.AuxBias(ShieldChan + cls2xBarG3.eDACCHAN.FEDAC0) = 100.0 'Put back to 200 for 10K. 100 for 5K

            txtISOMeasGain.Text = CStr(BarG3.ISOMeasureGain(ShieldChan))
            txtISOAmpOffs.Text = CStr(BarG3.ISOAmpOffset(ShieldChan))
            txtISOMeasOffs.Text = CStr(BarG3.ISOMeasureOffset(ShieldChan))

            gStatus.Progress = 80
            ' Gen3B boards read the channel current on SRCE_FB_ISO_D2A, other boards on CURR.
            BarG3.ISOMuxAddr = IIf(BarG3.Gen3B, cls2xBarG3.eMuxRead.SRCE_FB_ISO_D2A, cls2xBarG3.eMuxRead.CURR) 'measure the channel curr
            CStopWatchMM.ControlledSleep(100, False)

            ADCvals(0) = 1000 * Math.Abs(BarG3.ReadADC(ShieldChan, VCLAMPDACSTEPS, True))

            ' Applies the same current-to-resistance conversion with the newly stored gain and
            ' offset, so the operator can compare the result against the resistor value.
            gUserMsgBox("10K verify = " & FormatEENum(100.0 / ((ADCvals(0) - isoDACoff) / BarG3.ISOMeasureGain(ShieldChan)) - BarG3.ISOMeasureOffset(ShieldChan), 8), MsgBoxStyle.OkOnly, "Quasi 97", 0)

            gStatus.Progress = 90

        Catch ex As Exception
            ExceptionHandler("cmdCalibrateADC_Click", ex, ErrModID)
        Finally
            'ALWAYS reset your instruments. Calling MUX settings etc
            Me.PrepareInputDevice(True, True, 0, "")
            ' Finally runs on success, error, or the early exits inside Try, so the input device
            ' is reset, the board powered down and UseQSTADC restored in every case.
            BarG3.PowerOn2(False)
            gStatus.Progress = 0
            BarG3.UseQSTADC = oldval
        End Try
    End Sub

    ''' <summary>
    ''' Shared handler for both fine-offset buttons; the sender decides whether one DAC row or all
    ''' rows are calibrated.
    ''' </summary>
    Private Sub cmdFineOffsCal_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdFineOffsCalAll.Click, cmdFineOffsCalOne.Click
        Try
            'Used to calibrate one or all of the Fine Offset DACs.
            If Quasi.Start = False Then
                gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Exit Sub
            End If
            ' Both buttons are disabled during calibration, and the lines after the Try re-enable
            ' them even if SelfCalibrateIOffsets throws.
            Me.cmdFineOffsCalAll.Enabled = False
            Me.cmdFineOffsCalOne.Enabled = False
            If eventSender Is cmdFineOffsCalOne Then
                ' The single-DAC case passes the selected grid row's index, while the all-DACs
                ' case passes -1. Both then refresh the view by calling the combo's change handler
                ' directly.
                BarG3.SelfCalibrateIOffsets(chkUseFile.Checked, cmbDacChan.SelectedIndex, grdDacCalibration.CurrentRow.Index, lstFeedBack, 100)
                cmbDacChan_SelectedIndexChanged(cmbDacChan, New System.EventArgs())
            Else
                BarG3.SelfCalibrateIOffsets(chkUseFile.CheckState, cmbDacChan.SelectedIndex, -1, lstFeedBack, 100)
                cmbDacChan_SelectedIndexChanged(cmbDacChan, New System.EventArgs())
            End If
        Catch ex As Exception
            ExceptionHandler("btnWrtEEPROM_Click", ex, ErrModID)
        End Try
        Me.cmdFineOffsCalOne.Enabled = True
        Me.cmdFineOffsCalAll.Enabled = True
    End Sub

    ''' <summary>
    ''' Walks the operator through six voltmeter readings of the test reference, three positive and
    ''' three negative ranges. Each reply is stored in its own EEPROM field.
    ''' </summary>
    Private Sub cmdMeasureRefVoltage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMeasureRefVoltage.Click

        Dim Reply As String
        Dim Temp As String
        Dim DT As Single
        Dim Retval As MsgBoxResult
        Dim tRegVal As Short
        If Quasi.Start = False Then
            gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Exit Sub
        End If
        Try

            Me.cmdMeasureRefVoltage.Enabled = False
            gStatus.Progress = 0

            Temp = "Connect the voltmeter to POSITIVE (+) Test Reference output"
            ' PrepareInputDevice returns the operator's answer to the connection prompt; Cancel
            ' exits before any register is touched, and Finally still restores the hardware.
            Retval = PrepareInputDevice(False, True, 0, Temp)
            If Retval = MsgBoxResult.Cancel Then Exit Sub

            ' 28672 is 4096 + 8192 + 16384, the three range bits used below, so each SetRegBits
            ' call clears the mask and sets exactly one of them.
            tRegVal = 28672
            BarG3.SetRegBits(60, tRegVal, 4096)
            BarG3.MuxAddr = cls2xBarG3.MUXCOMBO.TSTREFpGND ' make sure the test reference is setup for a test

            Temp = "Enter positive Voltage in mV (~2000)"
            Reply = GetInputValue(Temp, 1)
            ' A non-numeric or empty reply ends the routine. Fields already written by earlier
            ' steps stay as set, and Finally powers the board down.
            If Not IsNumeric(Reply) Or Reply = "" Then Exit Sub

            DT = Single.Parse(Reply)
            ' A reply whose magnitude is below 5 is taken as volts and scaled to mV, so 1.98
            ' becomes 1980 and -0.02 becomes -20.
            If System.Math.Abs(DT) < 5 Then DT = DT * 1000.0

            ' Each value is echoed to the feedback list in the same FormatEENum form that is
            ' written to EEPROM.
            UTILS.AddToLstStatus(lstFeedBack, FormatEENum(DT, 8))
            'Voltage DAC 11 is the 2000mV source. current Feedback resistor is ON
            BarG3.BarInterfEE.EESetField(eEEnum.eTEST_REF_GAIN_2, FormatEENum(DT, 8))


            gStatus.Progress = 15
            ' Selecting bit 8192 switches the reference to the range the next prompt expects,
            ' about 200 mV.
            BarG3.SetRegBits(60, tRegVal, 8192)

            Temp = "Enter positive Voltage in mV (~200)"
            Reply = GetInputValue(Temp, 1)
            If Not IsNumeric(Reply) Or Reply = "" Then Exit Sub

            DT = Single.Parse(Reply)
            If System.Math.Abs(DT) < 5 Then DT = DT * 1000.0

            UTILS.AddToLstStatus(lstFeedBack, FormatEENum(DT, 8))

            'Voltage DAC 10 is the 200mV source. current Feedback resistor is ON
            BarG3.BarInterfEE.EESetField(eEEnum.eTEST_REF_GAIN_1, FormatEENum(DT, 8))

            gStatus.Progress = 30
            ' Bit 16384 selects the smallest range for the ~20 mV reading.
            BarG3.SetRegBits(60, tRegVal, 16384)

            Temp = "Enter positive Voltage in mV (~20)"
            Reply = GetInputValue(Temp, 1)
            If Not IsNumeric(Reply) Or Reply = "" Then Exit Sub

            DT = Single.Parse(Reply)
            If System.Math.Abs(DT) < 5 Then DT = DT * 1000.0

            UTILS.AddToLstStatus(lstFeedBack, FormatEENum(DT, 8))
            'Voltage DAC 11 is the 20mV source. current Feedback resistor is OFF

            BarG3.BarInterfEE.EESetField(eEEnum.eTEST_REF_DIRECT, FormatEENum(DT, 8))
            gStatus.Progress = 45

            Temp = "Connect the voltmeter to NEGATIVE (-) Test Reference output"
            Retval = gUserMsgBox(Temp, MsgBoxStyle.OkCancel, "Quasi 97", 0)
            ' One below the positive combination selects the negative test reference. The range
            ' bits still hold 16384, so the first negative reading is the ~-20 mV range.
            BarG3.MuxAddr = cls2xBarG3.MUXCOMBO.TSTREFpGND - 1 ' setup a test for negative voltages

            Temp = "Enter negative Voltage in mV (~ -20)"
            Reply = GetInputValue(Temp, 1)
            If Not IsNumeric(Reply) Or Reply = "" Then Exit Sub

            DT = Single.Parse(Reply)
            If System.Math.Abs(DT) < 5 Then DT = DT * 1000.0

            UTILS.AddToLstStatus(lstFeedBack, FormatEENum(DT, 8))
            'Voltage DAC 12 is the 20M-Vended source. current Feedback resistor is ON
            BarG3.BarInterfEE.EESetField(eEEnum.eTEST_REF_NEG_DIRECT, FormatEENum(DT, 8))

            gStatus.Progress = 60
            ' The negative ranges run in reverse order: 8192 for ~-200 mV, then 4096 for ~-2000
            ' mV.
            BarG3.SetRegBits(60, tRegVal, 8192)

            Temp = "Enter negative Voltage in mV (~ -200)"
            Reply = GetInputValue(Temp, 1)
            If Not IsNumeric(Reply) Or Reply = "" Then Exit Sub

            DT = Single.Parse(Reply)
            If System.Math.Abs(DT) < 5 Then DT = DT * 1000.0

            UTILS.AddToLstStatus(lstFeedBack, FormatEENum(DT, 8))

            'Voltage DAC 10 is the 200M-Vended source. current Feedback resistor is OFF
            BarG3.BarInterfEE.EESetField(eEEnum.eTEST_REF_NEG_GAIN_1, FormatEENum(DT, 8))

            gStatus.Progress = 75
            BarG3.SetRegBits(60, tRegVal, 4096)

            Temp = "Enter negative Voltage in mV (~ -2000)"
            Reply = GetInputValue(Temp, 1)
            If Not IsNumeric(Reply) Or Reply = "" Then Exit Sub

            DT = Single.Parse(Reply)
            If System.Math.Abs(DT) < 5 Then DT = DT * 1000.0
            UTILS.AddToLstStatus(lstFeedBack, FormatEENum(DT, 8))
            'Voltage DAC 11 is the 2000M-Vended source. current Feedback resistor is ON
            BarG3.BarInterfEE.EESetField(eEEnum.eTEST_REF_NEG_GAIN_2, FormatEENum(DT, 8))

            gStatus.Progress = 90

        Catch ex As Exception
            ExceptionHandler("cmdMeasureRefVoltage", ex, ErrModID)
        Finally
            Me.PrepareInputDevice(True, True, 0, "")
            BarG3.PowerOn2(False)
            Me.cmdMeasureRefVoltage.Enabled = True
            gStatus.Progress = 0
        End Try

    End Sub

    ''' <summary>
    ''' Asks the user to confirm before wiping all EEPROM fields; on Yes it initialises the EEPROM,
    ''' writes it back through btnWrtEEPROM_Click, and closes the diagnostics form.
    ''' </summary>
    Private Sub cmdResetEEPROM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResetEEPROM.Click
        'Reset the EEPROM, after asking user if they're sure
        Const Question As String = "This will erase all eeprom fields in 2xBar Gen3 board, intermediate and probe card. The calibration will be completely lost. Do you wish to continue?"
        If gUserMsgBox(Question, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Quasi 97", 0) = MsgBoxResult.Yes Then
            BarG3.InitEEPROM()
            btnWrtEEPROM_Click()
            ofrmDiag.Close()
        End If
        ' The reset checkbox is cleared whether the user answered Yes or No.
        chkResetEEPROM.CheckState = CheckState.Unchecked 'case it fails.
    End Sub
    ''' <summary>
    ''' Programs pulse on-time, off-time and cycle count from the text boxes, starts the stress
    ''' pulse, and polls its status until done. It repeats while the loop checkbox stays checked.
    ''' </summary>
    Private Sub cmdRunStressBias_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdRunStressBias.Click
        Dim regV As Integer
        Dim ALStressEnable As Short, ALStressStatus As Short
        Dim regStatus As Integer = -1
        Dim runStressTestBit As Short = 0
        Dim phase As Single
        Try
            If BarG3 Is Nothing Then Exit Sub
            If Quasi.Start = False Then
                gUserMsgBox("Press START First", MsgBoxStyle.Information, "Quasi 97", 0)
                Exit Sub
            End If
            ' Only the channels whose checkboxes are ticked get their stress-enable bit set in
            ' BiasPulseConfig; the same two bits are cleared after the run.
            If chkCh0.Checked = True Then runStressTestBit = runStressTestBit Or cls2xBarG3.eStrTestBits.ALStressEn0
            If chkCh1.Checked = True Then runStressTestBit = runStressTestBit Or cls2xBarG3.eStrTestBits.ALStressEn1
            BarG3.SetRegBits(cls2xBarG3.REGS.BiasPulseConfig, cls2xBarG3.eStrTestBits.ALStressEn0 Or cls2xBarG3.eStrTestBits.ALStressEn1, runStressTestBit)
            cmdRunStressBias.Enabled = False
            ' Clearing AbortTest here lets a UI action, processed during DoEvents, stop both
            ' loops.
            Quasi.AbortTest = False 'allows abort in Application.doevents
            'set clock 132->1,  Pin LO, Pin HI.  case 131 set REF CLK and Pre Load IN
            Do
                ' The times are scaled by the value in txtFreq after subtracting 5. Example: ON
                ' time 100 with a value of 10 writes (100 - 5) * 10 = 950.
                phase = CSng(txtFreq.Text)
                BarG3.SetRegBits(cls2xBarG3.REGS.BiasPulseOnTime, &HFFFF, CInt((CDbl(txtStressBiasONTime.Text) - 5) * phase))
                BarG3.SetRegBits(cls2xBarG3.REGS.BiasPulseOffTime, &HFFFF, CInt((CDbl(txtStressBiasOFFTime.Text) - 5) * phase))
                BarG3.SetRegBits(cls2xBarG3.REGS.BiasPulseCycleCNT, &HFFFF, CInt(CDbl(txtStressBiasCycles.Text)))
                Cursor.Current = System.Windows.Forms.Cursors.Default
                BarG3.SetRegBits(cls2xBarG3.REGS.BiasPulseSTART, VCLAMPDACSTEPS, 0)
                Do
                    ' Within the status register, the ALStressEn1 bit is read as the enable flag
                    ' and the ALStressEn0 bit as the status flag.
                    regV = BarG3.GetRegister(cls2xBarG3.REGS.BiasPulseStatus, False)
                    ALStressEnable = CShort(regV And cls2xBarG3.eStrTestBits.ALStressEn1)
                    ALStressStatus = CShort(regV And cls2xBarG3.eStrTestBits.ALStressEn0)
                    ' The indicator colour is only updated when the register value changes: yellow
                    ' means running, magenta means both clear, green means finished, and white
                    ' covers any other state.
                    If regV <> regStatus Then
                        If ALStressEnable = cls2xBarG3.eStrTestBits.ALStressEn1 And ALStressStatus = 0 Then
                            shpRunStress.ForeColor = Color.LightYellow
                        ElseIf ALStressEnable = 0 And ALStressStatus = 0 Then
                            shpRunStress.ForeColor = Color.Magenta
                        ElseIf ALStressEnable = 0 And ALStressStatus = cls2xBarG3.eStrTestBits.ALStressEn0 Then
                            shpRunStress.ForeColor = Color.LightGreen
                        Else
                            shpRunStress.ForeColor = Color.White
                        End If
                        regStatus = regV
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Loop Until (ALStressEnable = 0 And ALStressStatus = cls2xBarG3.eStrTestBits.ALStressEn0) Or Quasi.AbortTest
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' A one-second pause separates repeated runs while the wait cursor is shown.
                CStopWatchMM.ControlledSleep(1000, False)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Loop Until chkRunStressBiasLoop.CheckState = CheckState.Unchecked Or Quasi.AbortTest
            cmdRunStressBias.Enabled = True
        Catch ex As Exception
            ExceptionHandler("cmdRunStressBias_Click", ex, ErrModID)
            cmdRunStressBias.Enabled = True
        End Try
        ' Runs after both normal completion and errors, clearing both stress-enable bits.
        BarG3.SetRegBits(cls2xBarG3.REGS.BiasPulseConfig, cls2xBarG3.eStrTestBits.ALStressEn0 Or cls2xBarG3.eStrTestBits.ALStressEn1, 0)
    End Sub

    ''' <summary>
    ''' Selector index 0 sets the main clamp and 2 and 3 set the two aux clamps; every other index
    ''' is written to its clamp DAC as a raw step count.
    ''' </summary>
    Private Sub cmdSetClampV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetClampV.Click
        Dim ClampDACVal As Short, lVSTEP As Single
        Select Case cmbClampingSelector.SelectedIndex
            Case 0 : BarG3.ClampVoltage = CSng(txtClampV.Text)
            Case 2 : BarG3.AuxClampVoltage(0) = CSng(txtClampV.Text)
            Case 3 : BarG3.AuxClampVoltage(2) = CSng(txtClampV.Text)
            Case Else
                ' Example: with a 0 to 5 V range and 1000 steps, each step is 0.005 V. An entry of
                ' 1.2345 gives 246.9, CShort rounds it to 247, and the box is rewritten as 1.235,
                ' the voltage actually set.
                lVSTEP = (BarG3.MaxELGClampV - BarG3.MinELGClampV) / VCLAMPDACSTEPS
                ClampDACVal = CShort(((CDbl(txtClampV.Text) - BarG3.MinELGClampV) / lVSTEP))
                BarG3.SetClampDACDirect(cmbClampingSelector.SelectedIndex, ClampDACVal)
                txtClampV.Text = CStr(ClampDACVal * lVSTEP + BarG3.MinELGClampV)
        End Select
    End Sub

#End Region

#Region "implementation"
    ''' <summary>
    ''' Shows the total stress duration as cycles * (on + off). Each input is raised to at least 1,
    ''' so 10 cycles of 100 on and 50 off shows 1500.
    ''' </summary>
    Private Sub refreshStresstotal()
        Dim cycles As Integer, tim1 As Integer, tim2 As Integer
        cycles = CInt(myCDbl(txtStressBiasCycles.Text))
        If cycles < 1 Then cycles = 1
        tim1 = CInt(myCDbl(txtStressBiasONTime.Text))
        If tim1 < 1 Then tim1 = 1
        tim2 = CInt(myCDbl(txtStressBiasOFFTime.Text))
        If tim2 < 1 Then tim2 = 1
        lblStressTotal.Text = CStr(cycles * (tim1 + tim2))
    End Sub
#End Region
    Private Sub frm2xBarCalibration_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        grdADCCalibration.AutoGenerateColumns = False
        grdDacCalibration.AutoGenerateColumns = False
        grdFECtlReg.AutoGenerateColumns = False
        grdWRCal.AutoGenerateColumns = False

        DoubleBufferedDGV(grdADCCalibration, True)
        DoubleBufferedDGV(grdDacCalibration, True)
        DoubleBufferedDGV(grdFECtlReg, True)
        DoubleBufferedDGV(grdWRCal, True)
        initControls()
        ucBarFeatureV.Initialize(GetType(cls2xBarG3.Features).GetEnumNames(), 0L, BarG3.BarInterfEE, 4)

        Try
            ' initControls runs a second time when NeedsFormReset is set, and the stress total is
            ' refreshed from the current text boxes.
            If NeedsFormReset Then initControls()
            refreshStresstotal()
            ' The checkbox is ticked only when the dfh0 channel's pin is currently set to ELGB.
            chkAuxWR.Checked = BarG3(cls2xBarG3.eDACCHAN.dfh0) = cls2xBarG3.eELGPins.ELGB
            chkCheckContact.Checked = BarG3.EnableCheckContact


        Catch ex As Exception
            ExceptionHandler("Activate ", ex, ErrModID)
        End Try
    End Sub
End Class
