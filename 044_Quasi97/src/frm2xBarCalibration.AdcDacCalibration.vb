' Handles the ADC, DAC, clamp and shield panels of the bar calibration form, moving values between
' the BarG3 hardware object and two bound grids. Selection handlers rebuild ADCCalibration (ten
' rows per device) and DACCalibration (four range rows per channel) from the gains and offsets
' BarG3 holds, then rebind the grids; cmbVoltCur reuses the DAC channel handler to do this.
' Calibration buttons require bias to be on (Quasi.Start), take readings through CurHdw and BarG3,
' write the new constants back into BarG3 and refresh the grid rows. The ADC handlers save MuxAddr
' before moving it and restore it in Finally, and btnWrtEEPROM then sends the results to the three
' EEPROM targets.
Option Explicit On

Imports System.ComponentModel


Partial Friend Class frm2xBarCalibration


    ''' <summary>
    ''' Always answers False, so no test action is reported as pending for any key.
    ''' </summary>
    Public Overridable Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Return False
    End Function

    Public Property TestNotAvailable() As Boolean
        Get
            Return _TestNotAvailable
        End Get
        Set(ByVal Value As Boolean)
            _TestNotAvailable = Value
        End Set
    End Property
    Public Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)
    End Sub

    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Sends the three EEPROM images in this fixed order; if one send throws, the remaining sends
    ''' are skipped and the error goes to ExceptionHandler.
    ''' </summary>
    Private Sub btnWrtEEPROM_Click() Handles btnWrtEEPROM.Click
        Try
            BarG3.G2EEprom.EESend(False)
            BarG3.BarInterfEE.EESend(False)
            BarG3.Bar2xWriterEE.EESend(False)
        Catch ex As Exception
            ExceptionHandler("btnWrtEEPROM_Click", ex, ErrModID)
        End Try
    End Sub

    Private Sub chkResetEEPROM_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkResetEEPROM.CheckedChanged
        ' The reset command can be used only while the box is ticked, so a reset takes two
        ' separate clicks.
        cmdResetEEPROM.Enabled = chkResetEEPROM.Checked
    End Sub

    Private Sub cmbAdcToUSe_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAdcToUSe.SelectedIndexChanged
        ' Index 0 passes (False, True), index 1 passes (True, True) and index 2 passes (True,
        ' False); both flags are just comparisons on the index.
        BarG3.DiagnosticADCOverride(cmbAdcToUSe.SelectedIndex > 0, cmbAdcToUSe.SelectedIndex < 2)
    End Sub

    Private Sub cmbClampingSelector_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbClampingSelector.SelectedIndexChanged
        ' Index 0 shows the main clamp voltage, and indices 2 and 3 show auxiliary clamps 0 and 2,
        ' each rounded to three decimals; index 1 and every other index, including -1 when nothing
        ' is selected, show the fixed value 5.
        Select Case cmbClampingSelector.SelectedIndex
            Case 0
                txtClampV.Text = CStr(Math.Round(CDbl(BarG3.ClampVoltage), 3))
            Case 2
                txtClampV.Text = CStr(Math.Round(CDbl(BarG3.AuxClampVoltage(0)), 3))
            Case 3
                txtClampV.Text = CStr(Math.Round(CDbl(BarG3.AuxClampVoltage(2)), 3))
            Case Else
                txtClampV.Text = CStr(5)
        End Select
    End Sub

    Private Sub cmbDacChan_SelectedIndexChanged(ByVal eventSender As ComboBox, ByVal eventArgs As System.EventArgs) Handles cmbDacChan.SelectedIndexChanged
        Try
            ' The four range rows are rebuilt from scratch on every call, so they always appear in
            ' the order 50, 20, 5, 2 and grid row bk matches list index bk.
            DACCalibration.Clear()
            DACCalibration.Add(New eDAC("50"))
            DACCalibration.Add(New eDAC("20"))
            DACCalibration.Add(New eDAC("5"))
            DACCalibration.Add(New eDAC("2"))

            Dim bk As Short
            ' The voltage/current selection is the third index into the gain and offset tables; -1
            ' (nothing selected yet) is clamped to 0 so the lookup stays in range.
            Dim i As Short = CShort(cmbVoltCur.SelectedIndex)
            If i < 0 Then i = 0
            For bk = 0 To 3
                ' ConvDacBKtoAuxMode turns the row position into the mode index the BarG3 tables
                ' use; the calibration handlers use the same conversion when they write results
                ' back to a row.
                DACCalibration(bk).Gain = BarG3.AuxBiasDACGain(CType(cmbDacChan.SelectedIndex, cls2xBarG3.eDACCHAN), ConvDacBKtoAuxMode(bk), i)
                DACCalibration(bk).Offs = BarG3.AuxBiasDACOffs(CType(cmbDacChan.SelectedIndex, cls2xBarG3.eDACCHAN), ConvDacBKtoAuxMode(bk), i)
            Next
            ' Setting the data source and calling ResetBindings make the grid show the refilled
            ' list even when it is the same list object as before.
            grdDacCalibration.DataSource = DACCalibration
            DACCalibration.ResetBindings()
        Catch ex As Exception
            ExceptionHandler("cmbDacChan", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmbDeviceSelection_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDeviceSelection.SelectedIndexChanged
        Try
            ADCCalibration.Clear()
            ' Both flags are True only while stored values are read for display; they are cleared
            ' below and again in Finally, so an exception cannot leave them set.
            BarG3.LowGainExcludeCurOffsetComp = True
            BarG3.DisableSenseRescompforCalibration = True

            ' Builds ten rows per device: row i uses channel i \ 5 and gain selection i Mod 5, so
            ' row 7 is channel 1 with gain selection 2, and its reference voltage comes from
            ' RefVoltages(2).
            For i As Short = 0 To 9
                Dim ADC As New eADC
                ADC.channel = CByte(i \ 5)
                ADC.gainsel = CByte(i Mod 5)
                ADC.refvoltage = RefVoltages(ADC.gainsel)
                ' The device index is the combo selection; the fine offset handler recovers the
                ' same device as the tens digit of its loop counter.
                ADC.Gain = BarG3.DCGain(ADC.channel, CShort(Me.cmbDeviceSelection.SelectedIndex), ADC.gainsel)
                ADC.Offs = BarG3.LowGainOffs(ADC.channel, CShort(Me.cmbDeviceSelection.SelectedIndex), ADC.gainsel)
                ADCCalibration.Add(ADC)
            Next

            BarG3.LowGainExcludeCurOffsetComp = False
            BarG3.DisableSenseRescompforCalibration = False
            grdADCCalibration.DataSource = ADCCalibration
            ADCCalibration.ResetBindings()
        Catch ex As Exception
            ExceptionHandler("cmdDeviceSelection ", ex, ErrModID)
        Finally
            BarG3.LowGainExcludeCurOffsetComp = False
            BarG3.DisableSenseRescompforCalibration = False
        End Try

    End Sub
    Private Sub cmbShield_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbShield.SelectedIndexChanged
        Try
            ' All four shield values are looked up with the same combo index; the existing-short
            ' lookup also takes a fixed second argument of 7.
            txtISOMeasGain.Text = BarG3.ISOMeasureGain(CShort(cmbShield.SelectedIndex)).ToString
            txtISOMeasOffs.Text = BarG3.ISOMeasureOffset(CShort(cmbShield.SelectedIndex)).ToString
            txtISOWriteExistingShort.Text = CStr(BarG3.ISOExistingShort(CShort(cmbShield.SelectedIndex), 7))
            txtISOAmpOffs.Text = BarG3.ISOAmpOffset(CShort(cmbShield.SelectedIndex)).ToString
        Catch ex As Exception
            ExceptionHandler("cmbShield ", ex, ErrModID)
        End Try
    End Sub
    Private Sub cmbVoltCur_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbVoltCur.SelectedIndexChanged
        Try
            ' The DAC grid is refreshed first because its gain and offset lookup depends on this
            ' combo's index.
            cmbDacChan_SelectedIndexChanged(Me.cmbDacChan, New System.EventArgs())
            ' Index 0 (voltage) disables the current calibration field and the fine offset
            ' buttons; every other index enables them.
            If cmbVoltCur.SelectedIndex = 0 Then
                txtCurCal.Enabled = False
                cmdFineOffsCalOne.Enabled = False
                cmdFineOffsCalAll.Enabled = False
            Else
                txtCurCal.Enabled = True
                cmdFineOffsCalOne.Enabled = True
                cmdFineOffsCalAll.Enabled = True
            End If

        Catch ex As Exception
            ExceptionHandler("cmbVoltCur", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Runs the fine ADC offset calibration either for the whole selected device (All button) or
    ''' for the current grid row only (One button); the sender decides the range.
    ''' </summary>
    Private Sub cmdCalFineOffsADC_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdCalFineOffsADCAll.Click, cmdCalFineOffsADCOne.Click
        Dim HoldTemp(0) As Double
        Dim IData(0) As Double
        Dim Temp As Double

        Dim j As Short
        Dim i As Short
        Dim Lasti As Short
        Dim Offset As Short
        Dim ii As Short
        Dim sw As System.IO.StreamWriter = Nothing
        Dim SavedPrevChannel As Short
        Dim SaveMuxAddr As Short
        Dim SaveSkipAutoLoGainCal As Boolean
        Try
            ' The skip flag, channel and MuxAddr are captured before the bias check, so the
            ' Finally block, which also runs on the early Exit Sub, restores the values that were
            ' already there.
            SaveSkipAutoLoGainCal = CurHdw.SkipAutoLoGainCal
            SavedPrevChannel = CurHdw.MRChannel
            SaveMuxAddr = BarG3.MuxAddr
            If Quasi.Start = False Then
                gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Exit Sub
            End If
            ' Automatic low-gain calibration stays off while the loop below runs, and the saved
            ' setting is put back in Finally.
            CurHdw.SkipAutoLoGainCal = True
            Dim CurrentRow As Short = CShort(grdADCCalibration.CurrentCell.RowIndex)
            If CurrentRow < 0 Then Exit Sub
            If chkUseFile.Checked Then
                ' Readings are appended to BarG3Cal.csv under the user data path, and a blank line
                ' separates this run from earlier ones.
                sw = New System.IO.StreamWriter(AppDataUserPath & "\BarG3Cal.csv", True)
                sw.WriteLine("")
            End If
            cmdCalFineOffsADCOne.Enabled = False
            cmdCalFineOffsADCAll.Enabled = False
            ' The counter i encodes device, channel and gain: All covers 10*device to 10*device+9,
            ' and One covers only 10*device+row. For device 1, row 3, i = 13.
            If eventSender Is cmdCalFineOffsADCAll Then
                Offset = CShort(10 * cmbDeviceSelection.SelectedIndex)
                Lasti = CShort(Offset + 10 - 1)
            Else
                Offset = CShort(10 * cmbDeviceSelection.SelectedIndex + CurrentRow)
                Lasti = Offset
            End If

            BarG3.MuxAddr = VCLAMPDACSTEPS
            For i = Offset To Lasti
                ' For i = 13: channel (13 \ 5) Mod 2 = 0, gain selection 13 Mod 5 = 3 and device
                ' 13 \ 10 = 1, so UseQSTADC below is False because only device 0 uses the QST ADC.
                CurHdw.MRChannel = CShort((i \ 5) Mod 2)
                BarG3.ResistanceGainSelect = CShort(i Mod 5)
                ' The stored offset for this channel, device and gain is zeroed before
                ' AdjustOffset and the reading, and the reading then becomes the new offset.
                BarG3.LowGainOffs(CShort((i \ 5) Mod 2), CShort(i \ 10), BarG3.ResistanceGainSelect) = 0
                j = 0
                CurHdw.AdjustOffset()
                BarG3.UseQSTADC = (i \ 10 = 0)
                ' The low-gain reading is scaled by 1000 and by the DCGain entry at gain selection
                ' -1 for the same channel and device.
                Temp = 1000 * CurHdw.HReadLoGain(CShort((i \ 5) Mod 2), 100, 0) * BarG3.DCGain(CShort((i \ 5) Mod 2), CShort(i \ 10), -1)
                If chkUseFile.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
                    ' The file gets the reading and the row it was taken on.
                    HoldTemp(j) = Temp
                    IData(j) = i
                    ' j is reset to 0 on every pass, so this loop runs once and writes a single
                    ' "reading,counter" line for each row.
                    For ii = 0 To 2 * j
                        sw.WriteLine(HoldTemp(ii).ToString + "," + IData(ii).ToString())
                    Next
                End If
                ' The stored offset is the FormatEENum(Temp, 8) string converted to Single, and
                ' that stored value, not Temp itself, is what the grid row shows.
                BarG3.LowGainOffs(CShort((i \ 5) Mod 2), CShort(i \ 10), BarG3.ResistanceGainSelect) = CSng(FormatEENum(Temp, 8))
                ' Only rows of the device shown in the grid are updated; i Mod 10 maps the counter
                ' back to its row.
                If i \ 10 = cmbDeviceSelection.SelectedIndex Then
                    ADCCalibration(i Mod 10).Offs = BarG3.LowGainOffs(CShort((i \ 5) Mod 2), CShort(i \ 10), BarG3.ResistanceGainSelect)
                End If
                ' Progress is the share of rows done: with All, i = Offset + 4 gives 100*4/10 =
                ' 40, and with One it stays at 0.
                gStatus.Progress = CSng((100 * CDbl(i - Offset)) / (Lasti + 1 - Offset))
            Next
            DGVRebind(grdADCCalibration)
        Catch ex As Exception
            ExceptionHandler("cmdCalFineOffsADC_click", ex, ErrModID)
        Finally
            CurHdw.SkipAutoLoGainCal = SaveSkipAutoLoGainCal
            cmdCalFineOffsADCOne.Enabled = True
            cmdCalFineOffsADCAll.Enabled = True
            BarG3.MuxAddr = SaveMuxAddr
            CurHdw.MRChannel = SavedPrevChannel
            gStatus.Progress = 0
            ' The writer is closed only when the box is still ticked and a file was actually
            ' opened.
            If chkUseFile.CheckState <> System.Windows.Forms.CheckState.Unchecked AndAlso sw IsNot Nothing Then
                sw.Close()
            End If
        End Try
    End Sub


    Private Sub cmdCalibrateADC_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateADC.Click
        Dim BkMark As Short
        Dim SaveMuxAddr As Short
        Try
            SaveMuxAddr = BarG3.MuxAddr
            If Quasi.Start = False Then
                gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Exit Sub
            End If

            ' The grid row selects which ADC row to calibrate; the device comes from the device
            ' combo.
            BkMark = CShort(grdADCCalibration.CurrentRow.Index)
            If BkMark < 0 Then Exit Sub

            CalibrateSingleRow(BkMark, CShort(cmbDeviceSelection.SelectedIndex))
            ' CalibrateSingleRow moves MuxAddr to 240 and 241. It is put back here, and again in
            ' Finally when that call throws.
            BarG3.MuxAddr = SaveMuxAddr
            DGVRebind(grdADCCalibration)

        Catch ex As Exception
            ExceptionHandler("cmdCalibrateADC_Click", ex, ErrModID)
        Finally
            BarG3.MuxAddr = SaveMuxAddr
        End Try

    End Sub
    Private Sub cmdCalibrateAllADC_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateAllADC.Click
        Dim BkMark As Short
        Dim DeviceNum As Short
        Dim SaveMuxAddr As Short
        Try
            SaveMuxAddr = BarG3.MuxAddr
            If Quasi.Start = False Then
                gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Exit Sub
            End If

            DeviceNum = CShort(cmbDeviceSelection.SelectedIndex)
            ' Calibrates the ten rows of the selected device in order, using the same row layout
            ' as the device handler.
            For BkMark = 0 To 9
                CalibrateSingleRow(BkMark, DeviceNum)
                ' Progress is scaled over 20 rows covering both devices: device 0 runs from 0 to
                ' 45 and device 1 from 50 to 95.
                gStatus.Progress = CSng((100 * CDbl(10 * DeviceNum + BkMark)) / 20)
            Next
            BarG3.MuxAddr = SaveMuxAddr
            gStatus.Progress = 0

            DGVRebind(grdADCCalibration)

        Catch ex As Exception
            ExceptionHandler("cmdCalibrateAllADC_Click", ex, ErrModID)
        Finally
            BarG3.MuxAddr = SaveMuxAddr
        End Try
        gStatus.Progress = 0
    End Sub

    ''' <summary>
    ''' Calibrates one ADC row: it sets the reference, computes and stores the gain, takes and logs
    ''' readings at mux addresses 240 and 241, and copies the results into the grid row. It has no
    ''' Catch, so an error reaches the calling button handler after Finally resets the flag and
    ''' UseQSTADC.
    ''' </summary>
    Private Sub CalibrateSingleRow(ByVal BkMark As Short, ByVal devicenum As Short)
        Dim saveQSTADC As Boolean = BarG3.UseQSTADC
        BarG3.DisableSenseRescompforCalibration = True
        Try

            Dim Feedback As String
            Dim reading As Single
            Dim bit1k As Short = 28672

            ' Reference values 0, 1 and 2 write 4096, 8192 and 16384 into register 60 under mask
            ' 28672, which is the sum of those three values; any other reference value leaves the
            ' register unchanged before the one-second delay.
            Select Case ADCCalibration(BkMark).refvoltage
                Case CShort(0)
                    BarG3.SetRegBits(60, bit1k, 4096)
                Case CShort(1)
                    BarG3.SetRegBits(60, bit1k, 8192)
                Case CShort(2)
                    BarG3.SetRegBits(60, bit1k, 16384)
            End Select
            HPDelay(1)

            BarG3.ResistanceGainSelect = CShort(BkMark Mod 5)
            ' The gain is set to 1 first and then overwritten with the result of
            ' ADCGainCalibration for this row's reference voltage.
            BarG3.DCGain(CShort(BkMark \ 5), devicenum, CShort(BkMark Mod 5)) = 1

            BarG3.DCGain(CShort(BkMark \ 5), devicenum, CShort(BkMark Mod 5)) = _
            BarG3.ADCGainCalibration(CShort(BkMark \ 5), devicenum, ADCCalibration(BkMark).refvoltage)
            ' The grid shows the stored gain after FormatEENum(..., 8), converted back to Single.
            ADCCalibration(BkMark).Gain = CSng(FormatEENum(BarG3.DCGain(CShort(BkMark \ 5), devicenum, CShort(BkMark Mod 5)), 8))

            ' Device 0 reads through the QST ADC and other devices do not; the caller's setting is
            ' restored in Finally.
            If devicenum = 0 Then
                BarG3.UseQSTADC = True
            Else
                BarG3.UseQSTADC = False
            End If
            'First measurement
            BarG3.MuxAddr = 240
            HPDelay(0.1)
            reading = CurHdw.HReadLoGain(CShort(BkMark \ 5), VCLAMPDACSTEPS, 0)
            Feedback = FormatEENum(1000 * reading, 8)
            UTILS.AddToLstStatus(lstFeedBack, CType(refVoltage(ADCCalibration(BkMark).refvoltage, False), String) & " : " + Feedback)
            'Second measurement
            BarG3.MuxAddr = 241
            HPDelay(0.1)
            reading = CurHdw.HReadLoGain(CShort(BkMark \ 5), VCLAMPDACSTEPS, 0)
            Feedback = FormatEENum(1000 * reading, 8)
            UTILS.AddToLstStatus(lstFeedBack, CType(refVoltage(ADCCalibration(BkMark).refvoltage, True), String) & " : " + Feedback)

            ' Only the second reading is kept: its formatted string is parsed back to Single as
            ' the row's current voltage.
            ADCCalibration(BkMark).currentvoltage = CSng(Feedback)

            ' The offset is not measured here; the row shows whatever LowGainOffs already holds
            ' for this channel, device and gain.
            ADCCalibration(BkMark).Offs = CSng(FormatEENum(BarG3.LowGainOffs(CShort(BkMark \ 5), devicenum, CShort(BkMark Mod 5)), 8))

        Finally
            BarG3.DisableSenseRescompforCalibration = False
            BarG3.UseQSTADC = saveQSTADC
        End Try
    End Sub

    Private Sub cmdCalibrateDAC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateDAC.Click
        Dim BKmark As Short
        Dim Scale As Double
        Dim Offset As Double
        Dim Feedback As String
        Dim SourceValue As Double
        Dim Bleed1k As Boolean
        Dim ExcludeCurOffsetComp As Boolean
        Dim V As Single

        ' The bias check and the empty-row check are outside Try, so these two exits skip the
        ' Finally cleanup below.
        If Quasi.Start = False Then
            gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Exit Sub
        End If

        If grdDacCalibration.CurrentRow Is Nothing Then Exit Sub
        Try
            BKmark = CShort(grdDacCalibration.CurrentRow.Index)
            cmdCalibrateDAC.Enabled = False
            ExcludeCurOffsetComp = False
            ' Bleed1k is True only in voltage mode (index 0).
            Bleed1k = cmbVoltCur.SelectedIndex = 0
            V = 0
            Feedback = "Starting DAC Calibration"
            ' A Cancel ends the handler here, but because this is inside Try, Finally still powers
            ' off and resets the input device.
            If PrepareInputDevice(ExcludeCurOffsetComp, Bleed1k, V, Feedback) = MsgBoxResult.Cancel Then Exit Sub
            ' Index 1 drives a serial meter over com232, index 2 uses a late-bound instrument
            ' object, and any other index does no instrument setup.
            Select Case cmbManual.SelectedIndex
                Case 1
                    ' The port is opened if needed, then the meter is sent "VDC" or "ADC" to match
                    ' cmbVoltCur, followed by "AUTO" and "RATE S", and it gets 5 seconds before
                    ' "VAL?" is read.
                    If ofrmCal2001.com232.IsOpen = False Then ofrmCal2001.com232.Open()
                    If cmbVoltCur.SelectedIndex = 0 Then
                        Feedback = "VDC"
                        FlukeWrite(Feedback)
                    Else
                        Feedback = "ADC"
                        FlukeWrite(Feedback)
                    End If
                    Feedback = "AUTO"
                    FlukeWrite(Feedback)
                    Feedback = "RATE S"
                    FlukeWrite(Feedback)

                    HPDelay(5)
                    Feedback = "VAL?"
                    SourceValue = CDbl(FlukeRead(Feedback))
                    ' A reading of exactly 0 stops the calibration with a warning; Finally still
                    ' runs.
                    If SourceValue = 0 Then
                        gUserMsgBox("Measuring 0 mA. Check that the ECHO is turned off.", MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical, "Quasi 97", 0)
                        Exit Sub
                    End If
                Case 2
                    ' The instrument object is created only once and is reused by later clicks and
                    ' by cmdCalibrateDACall.
                    If AgilentTool Is Nothing Then
                        AgilentTool = Activator.CreateInstance("AgilentTool", "AgilentTool.Application").Unwrap
                    End If
                    AgilentTool.Initialize()

                    AgilentTool.Accuracy = 2
                    If cmbVoltCur.SelectedIndex = 0 Then
                        AgilentTool.SetVoltageMeasure(10)
                    Else
                        ' The row's Range text divided by 1000 gives the current range; for
                        ' example, row "20" gives 0.02.
                        AgilentTool.SetCurrentMeasure(Double.Parse(DACCalibration(BKmark).Range) / 1000)
                    End If
            End Select
            ' Voltage calibration works on the whole channel and ignores the selected row; current
            ' calibration works on the selected row.
            If cmbVoltCur.SelectedIndex = 0 Then             ' Voltages
                BarG3.CalVSingleRow(CShort(cmbDacChan.SelectedIndex), Scale, Offset, chkUseFile.Checked, lstFeedBack)
            Else ' Current
                CalDacSingleRow(cmbDacChan.SelectedIndex, BKmark, Scale, Offset)
            End If
            ' Let's display the calibration results
            If cmbVoltCur.SelectedIndex = 0 Then             ' We can only calibrate the 50V range
                ' Voltage results always go to row 0 and are read at mode 1, index 0; current
                ' results update only the Gain of the calibrated row, read with that row's mode
                ' and index 1.
                DACCalibration(0).Gain = CSng(FormatEENum(BarG3.AuxBiasDACGain(CType(cmbDacChan.SelectedIndex, cls2xBarG3.eDACCHAN), 1, 0), 8))
                DACCalibration(0).Offs = CSng(FormatEENum(BarG3.AuxBiasDACOffs(CType(cmbDacChan.SelectedIndex, cls2xBarG3.eDACCHAN), 1, 0), 8))
            Else
                DACCalibration(BKmark).Gain = CSng(FormatEENum(BarG3.AuxBiasDACGain(CType(cmbDacChan.SelectedIndex, cls2xBarG3.eDACCHAN), ConvDacBKtoAuxMode(BKmark), 1), 8))
            End If

        Catch ex As Exception
            ExceptionHandler("cmdCalibrateDAC_Click", ex, ErrModID)
        Finally
            cmdCalibrateDAC.Enabled = True
            DACCalibration.ResetBindings()
            ' Cleanup powers off and calls PrepareInputDevice(True, True, 0, "") whether the
            ' calibration finished, failed or was cancelled inside Try.
            BarG3.PowerOn2(False)
            PrepareInputDevice(True, True, 0, "")
        End Try

    End Sub
    Private Sub cmdCalibrateDACall_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateDACall.Click
        Dim BKmark As Short
        Dim Scale As Double
        Dim Offset As Double
        Dim Feedback As String
        Dim Bleed1k As Boolean
        Dim ExcludeCurOffsetComp As Boolean
        Dim V As Single

        If Quasi.Start = False Then
            gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Exit Sub
        End If

        Try
            cmdCalibrateDACall.Enabled = False

            ' Voltage mode only asks the user to disconnect resistors. Current mode prepares the
            ' input device with Bleed1k False and a prompt naming the terminals; for example,
            ' channel index 0 gives "1 terminals".
            If cmbVoltCur.SelectedIndex = 0 Then
                If gUserMsgBox("Disconnect all Resistors for voltage calibration", MsgBoxStyle.OkCancel, "Quasi 97", 0) = MsgBoxResult.Cancel Then Exit Sub
            Else
                ExcludeCurOffsetComp = False
                Bleed1k = False
                V = 0
                Feedback = "Connect Amper meter to the " + CStr(Me.cmbDacChan.SelectedIndex + 1) + " terminals."
                If PrepareInputDevice(ExcludeCurOffsetComp, Bleed1k, V, Feedback) = MsgBoxResult.Cancel Then Exit Sub
            End If

            ' In current mode all four range rows are calibrated in order; with the instrument
            ' object (index 2), its current range is first set from each row's Range.
            For BKmark = 0 To 3
                If cmbManual.SelectedIndex = 2 Then
                    AgilentTool.SetCurrentMeasure(Double.Parse(DACCalibration(BKmark).Range) / 1000)
                End If
                If cmbVoltCur.SelectedIndex = 0 Then             ' Voltages
                    BarG3.CalVSingleRow(CShort(cmbDacChan.SelectedIndex), Scale, Offset, chkUseFile.Checked, lstFeedBack)
                ElseIf cmbVoltCur.SelectedIndex = 1 Then ' Current
                    CalDacSingleRow(cmbDacChan.SelectedIndex, BKmark, Scale, Offset)
                End If
                ' Let's display the calibration results
                If cmbVoltCur.SelectedIndex = 0 Then             ' We can only calibrate the 50V range
                    DACCalibration(BKmark).Gain = CSng(FormatEENum(BarG3.AuxBiasDACGain(CType(cmbDacChan.SelectedIndex, cls2xBarG3.eDACCHAN), 1, 0), 8))
                    DACCalibration(BKmark).Offs = CSng(FormatEENum(BarG3.AuxBiasDACOffs(CType(cmbDacChan.SelectedIndex, cls2xBarG3.eDACCHAN), 1, 0), 8))
                    Exit For
                End If
                DACCalibration(BKmark).Gain = CSng(FormatEENum(BarG3.AuxBiasDACGain(CType(cmbDacChan.SelectedIndex, cls2xBarG3.eDACCHAN), ConvDacBKtoAuxMode(BKmark), 1), 8))
            Next
        Catch ex As Exception
            ExceptionHandler("cmdCalibrateDacAll", ex, ErrModID)
        Finally
            cmdCalibrateDACall.Enabled = True
            DACCalibration.ResetBindings()
            ' Only current mode prepared the input device at the start, so only current mode
            ' resets it here, with (True, False, 0, "").
            If cmbVoltCur.SelectedIndex <> 0 Then
                PrepareInputDevice(True, False, 0, "")
            End If
        End Try
    End Sub

End Class
