' Calibration form for a device object with two channels of five gain selections each: selecting a
' device or DAC channel loads gain and offset values from DeviceObj into the ADCCalibration and
' DACCalibration lists bound to the grids, and the calibration buttons drive the hardware through
' DeviceObj and curHDW and write results back to both. The calibration handlers index
' ADCCalibration by grid row, so the device selection handler must have filled it first. Mux
' address, measurement channel and ADC source are saved before a run and restored in Finally
' blocks. The EEPROM button then sends the stored values.
Imports EvteRen.modMain

Partial Friend Class frm2xBar
	Inherits System.Windows.Forms.Form
	Implements frmMain.subForm

    Public WithEvents lblSliderType As System.Windows.Forms.Label
    Public WithEvents btnWrtEEPROM As System.Windows.Forms.Button

#Region "Constructor"

    ''' <summary>
    ''' All three sends share one Try, so if the first send throws, the later ones are skipped.
    ''' </summary>
    Private Sub btnWrtEEPROM_Click() Handles btnWrtEEPROM.Click

        Try
            DeviceObj.G2EEprom.EESend()
            DeviceObj.BarInterfEE.EESend()
            DeviceObj.Bar2xWriterEE.EESend()

        Catch ex As Exception
            ExceptionHandler("btnWrtEEPROM_Click", ex, ErrModID)
        End Try
    End Sub

#End Region


#Region "Properties"

    ''' <summary>
    ''' Reads and writes the DeviceObj field that every handler on this form works against.
    ''' </summary>
    Public Property Dev As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return DeviceObj
        End Get
        Set(ByVal value As clsUnknownDevice)
            DeviceObj = value
        End Set
    End Property

    ''' <summary>
    ''' Object that handles the array representation of the parent device EEPROM
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ee() As ctrlEEPROM Implements frmMain.subForm.ee

    ''' <summary>
    ''' Object that handles the array representation of the parent device register set
    ''' </summary>
    ''' <remarks></remarks>
    Public Property reg() As ctrlRegSet

#End Region

#Region "Control& Form Helper Functions"

    Private Sub chkResetEEPROM_checkedchanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkResetEEPROM.CheckedChanged
        ' The reset button is usable only while the box is ticked, so a reset takes two deliberate
        ' actions.
        cmdResetEEPROM.Enabled = chkResetEEPROM.Checked
    End Sub


    Private Sub cmbAdcToUSe_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbAdcToUSe.SelectedIndexChanged
        ' Maps the selected index to two flags: 0 gives (False, True), 1 gives (True, True), and 2
        ' gives (False) for the second argument.
        DeviceObj.DiagnosticADCOverride(cmbAdcToUSe.SelectedIndex > 0, cmbAdcToUSe.SelectedIndex < 2)

    End Sub

    Private Sub cmbClampingSelector_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbClampingSelector.SelectedIndexChanged
        ' Index 1, and -1 when nothing is selected, fall to Case Else and show a fixed 5.
        Select Case cmbClampingSelector.SelectedIndex
            Case 0
                txtClampV.Text = Math.Round(DeviceObj.ClampVoltage, 3)
            Case 2
                txtClampV.Text = Math.Round(DeviceObj.AuxClampVoltage(cls2xBarG3.eCHAN.A), 3)
            Case 3
                txtClampV.Text = Math.Round(DeviceObj.AuxClampVoltage(cls2xBarG3.eCHAN.B), 3)
            Case Else
                txtClampV.Text = 5
        End Select
    End Sub

    Private Sub cmbDacChan_SelectedIndexChanged(ByVal eventSender As System.Windows.Forms.ComboBox, ByVal eventArgs As EventArgs) Handles cmbDacChan.SelectedIndexChanged
        Try
            ' The list is rebuilt on every change with four rows labelled "50", "20", "5" and "2".
            ' Rows 0 to 3 are converted through ConvDacBKtoAuxMode for the device lookup.
            DACCalibration.Clear()

            DACCalibration.Add(New eDAC("50"))
            DACCalibration.Add(New eDAC("20"))
            DACCalibration.Add(New eDAC("5"))
            DACCalibration.Add(New eDAC("2"))
            Dim bkmknum As Integer

            Dim ModeSL As Short = cmbVoltCur.SelectedIndex
            ' SelectedIndex is -1 when nothing is chosen, so mode 0 is used instead.
            If ModeSL < 0 Then ModeSL = 0

            For bkmknum = 0 To 3
                DACCalibration(bkmknum).Gain = DeviceObj.AuxBiasDACGain(cmbDacChan.SelectedIndex, ConvDacBKtoAuxMode(bkmknum), ModeSL)
                DACCalibration(bkmknum).Offs = DeviceObj.AuxBiasDACOffs(cmbDacChan.SelectedIndex, ConvDacBKtoAuxMode(bkmknum), ModeSL)
            Next
            grdDacCalibration.DataSource = DACCalibration

            ' ResetBindings makes the grid redraw, because DataSource may be the same list object
            ' it already held.
            DACCalibration.ResetBindings()
        Catch ex As Exception
            ExceptionHandler("cmbDacChan", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the device ID
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub cmbDeviceSelection_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbDeviceSelection.SelectedIndexChanged
        Try
            ADCCalibration.Clear()

            ' Both flags are raised only around the reads. They are cleared after the loop and
            ' again in Finally, so an exception cannot leave them set.
            DeviceObj.LowGainExcludeCurOffsetComp = True
            DeviceObj.DisableSenseRescompforCalibration = True
            ' Ten rows per device: channel is i \ 5 and gain selection is i Mod 5. For example, i
            ' = 7 gives channel 1 and gain selection 2.
            For i As Short = 0 To 9
                Dim temp As New eADC
                temp.channel = i \ 5
                temp.gainsel = i Mod 5
                temp.refvoltage = RefVoltages(temp.gainsel)
                temp.Gain = DeviceObj.DCGain(temp.channel, cmbDeviceSelection.SelectedIndex, temp.gainsel)
                temp.Offs = DeviceObj.LowGainOffs(temp.channel, cmbDeviceSelection.SelectedIndex, temp.gainsel)
                ADCCalibration.Add(temp)
            Next
            DeviceObj.LowGainExcludeCurOffsetComp = False
            DeviceObj.DisableSenseRescompforCalibration = False


            grdADCCalibration.DataSource = ADCCalibration

            ADCCalibration.ResetBindings()
        Catch ex As Exception
            ExceptionHandler("cmdDeviceSelection ", ex, ErrModID)
        Finally
            DeviceObj.LowGainExcludeCurOffsetComp = False
            DeviceObj.DisableSenseRescompforCalibration = False
        End Try
    End Sub


    Private Sub cmbShield_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbShield.SelectedIndexChanged

        Try
            txtISOMeasGain.Text = DeviceObj.ISOMeasureGain(cmbShield.SelectedIndex).ToString
            txtISOMeasOffs.Text = DeviceObj.ISOMeasureOffset(cmbShield.SelectedIndex).ToString
            txtISOWriteExistingShort.Text = DeviceObj.ISOExistingShort(cmbShield.SelectedIndex, 7)
            txtISOAmpOffs.Text = DeviceObj.ISOAmpOffset(cmbShield.SelectedIndex).ToString
        Catch ex As Exception
            ExceptionHandler("cmbShield ", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmbVoltCur_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbVoltCur.SelectedIndexChanged
        Try
            ' Reloads the DAC grid for the new mode first. The current and fine offset controls
            ' are enabled only for modes other than index 0.
            cmbDacChan_SelectedIndexChanged(cmbDacChan, New EventArgs)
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

#End Region

#Region "GRIDVIEW and Button Action Helper Functions"
	Private Sub cmdCalFineOffsADC_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As EventArgs) Handles cmdCalFineOffsADCAll.Click, cmdCalFineOffsADCOne.Click

        ' This guard reads QSTBrd.RelaysSwitch, while the other calibration handlers check
        ' curHDW.RelaysSwitch.
        If Not DeviceObj.QSTBrd.RelaysSwitch Then
            gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "EvteRen")
            Exit Sub
        End If

        Dim highOffs(), lowOffs() As Double
        ReDim highOffs(9)
        ReDim lowOffs(9)

        Dim osciCurrent As Double

        Dim minmarker, markerDev0, markerDev1, i, j As Short
        Dim file2save As IO.StreamWriter = Nothing

        Dim selChan As Short
        Dim PresMuxAddr As Short
        Dim presADCState As Boolean

        ' ADC source and mux address are captured here and put back in Finally.
        presADCState = DeviceObj.UseQSTADC
        PresMuxAddr = DeviceObj.MuxAddr
        Try
            selChan = curHDW.MRChannel
            ' The row index counts within the selected device's ten rows.
            minmarker = grdADCCalibration.CurrentCell.RowIndex
            If minmarker < 0 Then
                Exit Sub
            End If

            If chkUseFile.Checked Then
                file2save = New IO.StreamWriter(AppDataUserPath & "\BarG3Cal.csv", True)
                file2save.WriteLine("")
            End If

            'disable button controls
            cmdCalFineOffsADCOne.Enabled = False
            cmdCalFineOffsADCAll.Enabled = False

            ' Indices are global across devices. "All" runs 10*device to 10*device+9. "One" runs a
            ' single index, for example device 1 and row 3 give i = 13.
            If eventSender Is cmdCalFineOffsADCAll Then

                markerDev0 = 10 * cmbDeviceSelection.SelectedIndex
                markerDev1 = markerDev0 + 10 - 1
            Else
                markerDev0 = 10 * cmbDeviceSelection.SelectedIndex + minmarker
                markerDev1 = markerDev0
            End If

            DeviceObj.MuxAddr = VCLAMPDACSTEPS

            For i = markerDev0 To markerDev1

                ' Each i is decoded as channel (i \ 5) Mod 2, device i \ 10 and gain i Mod 5. For
                ' example, i = 13 gives channel 0, device 1 and gain 3.
                curHDW.MRChannel = (i \ 5) Mod 2
                DeviceObj.DCGainSelect = i Mod 5
                ' The stored offset is zeroed before measuring and overwritten below with the
                ' measured value.
                DeviceObj.LowGainOffs(CType((i \ 5) Mod 2, Short), CType(i \ 10, Short), DeviceObj.DCGainSelect) = 0


                j = 0


                curHDW.AdjustOffset()
                ' The QST ADC is used only for device 0.
                DeviceObj.UseQSTADC = (i \ 10) = 0
                ' The reading is multiplied by the device gain looked up with gain index -1, then
                ' scaled by 1000.
                osciCurrent = 1000 * curHDW.ReadVoltLowGain(CType((i \ 5) Mod 2, Byte), 100) * DeviceObj.DCGain(CType((i \ 5) Mod 2, Short), CType(i \ 10, Short), -1)

                If chkUseFile.CheckState = CheckState.Checked Then
                    ' file2save is non-null only when the box was checked at the start; this check
                    ' uses CheckState rather than Checked.
                    file2save.WriteArray(i, osciCurrent)
                End If

                DeviceObj.LowGainOffs(CType((i \ 5) Mod 2, Short), CType(i \ 10, Short), DeviceObj.DCGainSelect) = FormatEENum(osciCurrent, 8)

                ' The grid row is updated only when the index belongs to the device shown, which
                ' both "All" and "One" always satisfy.
                If i \ 10 = cmbDeviceSelection.SelectedIndex Then
                    ADCCalibration.Item(i Mod 10).Offs = DeviceObj.LowGainOffs(CType((i \ 5) Mod 2, Short), CType(i \ 10, Short), DeviceObj.DCGainSelect)
                End If

                ' The progress fraction runs from 0 to 0.9 in steps of 0.1 for "All", and is
                ' always 0 for "One".
                RaiseEvent UpdateProgress((1 * (i - markerDev0)) / (markerDev1 + 1 - markerDev0))

            Next
            DGVRebind(grdADCCalibration)
        Catch ex As Exception
            ExceptionHandler("cmdCalFineOffsADC_click", ex, ErrModID)
        Finally

            ' Runs on success, failure or early exit. It re-enables the buttons, restores mux,
            ' channel and ADC source, resets progress and closes the file.
            cmdCalFineOffsADCOne.Enabled = True
            cmdCalFineOffsADCAll.Enabled = True

            DeviceObj.MuxAddr = PresMuxAddr
            curHDW.MRChannel = selChan
            DeviceObj.UseQSTADC = presADCState

            RaiseEvent UpdateProgress(0)

            If file2save IsNot Nothing Then
                file2save.Close()
            End If

        End Try
    End Sub

    Private Sub cmdCalibrateADC_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As EventArgs) Handles cmdCalibrateADC.Click
        Dim BkMark, presMuxAddr As Short
        If Not curHDW.RelaysSwitch Then
            gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "EvteRen")
            Exit Sub
        End If

        presMuxAddr = DeviceObj.MuxAddr
        Try
            ' If no row is current, CurrentRow is Nothing and the resulting exception lands in the
            ' Catch.
            BkMark = CShort(grdADCCalibration.CurrentRow.Index)
            If BkMark < 0 Then
                Exit Sub
            Else
                CalibrateSingleRow(BkMark, cmbDeviceSelection.SelectedIndex)
                DGVRebind(grdADCCalibration)
            End If

        Catch ex As Exception
            ExceptionHandler("cmdCalibrateADC_Click", ex, ErrModID)
        Finally
            ' The mux address is restored after the single row, also when it fails.
            DeviceObj.MuxAddr = presMuxAddr
        End Try
    End Sub


    ''' <summary>
    ''' BkMark is the row 0 to 9 of ADCCalibration for one device. Both ByRef arguments are only
    ''' read.
    ''' </summary>
    Private Sub CalibrateSingleRow(ByRef BkMark As Short, ByRef devicenum As Short)
        DeviceObj.DisableSenseRescompforCalibration = True

        Dim msg As String
        Dim iVclampAdcMeas As Single
        Dim PresUseQstSate As Boolean

        PresUseQstSate = DeviceObj.UseQSTADC
        Try
        ' Each reference selection sets one bit of register 60 within the mask 7 << 12. Any other
        ' value leaves the register untouched. The one-second pause follows the change.
        Dim presVref As Byte = ADCCalibration.Item(BkMark).refvoltage

        '----limit Vref
        Select Case presVref
            Case 0
                DeviceObj.SetRegB(60, 7 << 12, 1 << 12)
            Case 1
                DeviceObj.SetRegB(60, 7 << 12, 1 << 13)
            Case 2
                DeviceObj.SetRegB(60, 7 << 12, 1 << 14)

        End Select

        Threading.Thread.Sleep(1000)

        DeviceObj.DCGainSelect = BkMark Mod 5

        ' The gain is reset to 1 before ADCGainCalibration runs, and the result then replaces it.
        DeviceObj.DCGain(BkMark \ 5, devicenum, BkMark Mod 5) = 1
        '.........Gain:

        DeviceObj.DCGain(BkMark \ 5, devicenum, BkMark Mod 5) = DeviceObj.ADCGainCalibration(BkMark \ 5, devicenum, ADCCalibration.Item(BkMark).refvoltage)
        ADCCalibration.Item(BkMark).Gain = FormatEENum(DeviceObj.DCGain(BkMark \ 5, devicenum, BkMark Mod 5), 8)

        '----read vclamp current

        DeviceObj.MuxAddr = 240

        ' Pauses after each mux change before reading.
        Threading.Thread.Sleep(100)

        ' Device 0 reads through curHDW. Other devices read through DeviceObj.ReadVolt, with third
        ' argument 2 here and 0 for the second reading.
        If devicenum = 0 Then
            iVclampAdcMeas = curHDW.ReadVoltLowGain(BkMark \ 5, VCLAMPDACSTEPS)
        Else
            iVclampAdcMeas = DeviceObj.ReadVolt(BkMark \ 5, VCLAMPDACSTEPS, 2)
        End If

        msg = FormatEENum(1000 * iVclampAdcMeas, 8)
        ' Inserting at index 0 keeps the newest reading at the top of the list.
        lstFeedBack.Items.Insert(0, refVoltage(ADCCalibration.Item(BkMark).refvoltage, False) & " : " & msg)


        ' The second reading uses mux address 241 and is labelled with the True form of
        ' refVoltage.
        DeviceObj.MuxAddr = 241

        Threading.Thread.Sleep(100)
        If devicenum = 0 Then
            iVclampAdcMeas = curHDW.ReadVoltLowGain(BkMark \ 5, VCLAMPDACSTEPS)
        Else
            iVclampAdcMeas = DeviceObj.ReadVolt(BkMark \ 5, VCLAMPDACSTEPS, 0)
        End If


        msg = FormatEENum(1000 * iVclampAdcMeas, 8)
        lstFeedBack.Items.Insert(0, refVoltage(ADCCalibration.Item(BkMark).refvoltage, True) & " : " & msg)

        '.........Offset:

        ADCCalibration.Item(BkMark).currentvoltage = msg
        ' currentvoltage keeps the text of the second reading. Offs is copied from the device's
        ' stored LowGainOffs, not computed from this measurement.
        ADCCalibration.Item(BkMark).Offs = FormatEENum(DeviceObj.LowGainOffs(BkMark \ 5, devicenum, BkMark Mod 5), 8)

        Finally
            ' Runs whether or not a step above throws.
            DeviceObj.DisableSenseRescompforCalibration = False
            ' UseQSTADC is restored to its value on entry even though this routine never sets it
            ' itself.
            DeviceObj.UseQSTADC = PresUseQstSate
        End Try
    End Sub

    Private Sub cmdCalibrateAllADC_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As EventArgs) Handles cmdCalibrateAllADC.Click
        Dim BkMark, devicenum, presMuxAddr As Short
        If Not curHDW.RelaysSwitch Then
            gUserMsgBox("Bias has to be turned on.", MsgBoxStyle.OkOnly, "EvteRen")
            Exit Sub
        End If
        presMuxAddr = DeviceObj.MuxAddr
        Try

            devicenum = cmbDeviceSelection.SelectedIndex

            For BkMark = 0 To 9

                CalibrateSingleRow(BkMark, devicenum)
                ' Progress maps both devices onto one scale. Device 0 goes from 0 to 0.45 and
                ' device 1 from 0.5 to 0.95.
                RaiseEvent UpdateProgress((10 * devicenum + BkMark) / 20)

            Next
            ' The mux is restored here and again in Finally. Progress is reset here and again
            ' after the Try, so both happen on the failure path too.
            DeviceObj.MuxAddr = presMuxAddr
            RaiseEvent UpdateProgress(0)
            DGVRebind(grdADCCalibration)
        Catch ex As Exception
            ExceptionHandler("cmdCalibrateAllADC_Click", ex, ErrModID)
        Finally
            DeviceObj.MuxAddr = presMuxAddr
        End Try

        RaiseEvent UpdateProgress(0)

    End Sub

#End Region

End Class
