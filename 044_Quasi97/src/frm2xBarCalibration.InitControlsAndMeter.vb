' Fills the 2x bar calibration form's grids, combo boxes and graph from the current state of BarG3
' and its EEPROM, and handles a few control events. initControls builds lookup tables for the grid
' combo columns, reads writer-resistance calibration factors for both slider types and both
' channels, then sets the combo boxes from hardware values. Localupdate is held True while those
' hardware-derived selections are made. FlukeRead and FlukeWrite send text commands over the
' serial port owned by ofrmCal2001. The checkbox handlers switch manual-entry boxes on or off and,
' when the defaults are chosen, refill them from BarG3.
Imports System.ComponentModel
Imports Gigasoft.ProEssentials.Enums

Partial Friend Class frm2xBarCalibration

	Private Sub initControls()
        Try
            Dim i As Short
            Dim dtalist As DataTable

            dtalist = New DataTable()

            dtalist.Columns.Add("RefIdx", GetType(Byte))
            dtalist.Columns.Add("RefVal", GetType(Single))

            ' Rows 0 to 2 pair each reference source index with its positive EEPROM reference
            ' value. The grid stores the index and shows the voltage.
            dtalist.Rows.Add(0, refVoltage(0, True))
            dtalist.Rows.Add(1, refVoltage(1, True))
            dtalist.Rows.Add(2, refVoltage(2, True))

            colTarget.ValueMember = "RefIdx"
            colTarget.DisplayMember = "RefVal"

            colTarget.DataSource = dtalist


            lstWrCal.DisplayMember = "TargetRes"

            ' Each item in wrCalVals is shown by its TargetRes member.
            lstWrCal.DataSource = wrCalVals


            ' WriterResistanceCalibration
            Dim restoreSliderType As Short
            ' WriteCalibrationFactor is read after SliderType is switched, so the factors depend
            ' on it. The caller's slider type is saved here and put back in Finally, even if a
            ' read throws.
            restoreSliderType = BarG3.SliderType
            ' Clearing first keeps repeated calls from appending duplicate rows.
            WrCal.Clear()
            Try
                BarG3.SliderType = SliderTypes.UP
                ' The rows go in the order CH0 UP, CH1 UP, CH0 DOWN, CH1 DOWN. Each holds the
                ' positive, negative and reference factors for that channel.
                WrCal.Add(New eWrCal(0, "UP", BarG3.WriteCalibrationFactor(0, RefType.RESPOS), BarG3.WriteCalibrationFactor(0, RefType.RESNEG), BarG3.WriteCalibrationFactor(0, RefType.RESREF)))
                WrCal.Add(New eWrCal(1, "UP", BarG3.WriteCalibrationFactor(1, RefType.RESPOS), BarG3.WriteCalibrationFactor(1, RefType.RESNEG), BarG3.WriteCalibrationFactor(1, RefType.RESREF)))
                BarG3.SliderType = SliderTypes.DN
                WrCal.Add(New eWrCal(0, "DOWN", BarG3.WriteCalibrationFactor(0, RefType.RESPOS), BarG3.WriteCalibrationFactor(0, RefType.RESNEG), BarG3.WriteCalibrationFactor(0, RefType.RESREF)))
                WrCal.Add(New eWrCal(1, "DOWN", BarG3.WriteCalibrationFactor(1, RefType.RESPOS), BarG3.WriteCalibrationFactor(1, RefType.RESNEG), BarG3.WriteCalibrationFactor(1, RefType.RESREF)))
            Finally
                BarG3.SliderType = restoreSliderType
            End Try

            grdWRCal.DataSource = WrCal

            'GRAPHS
            grfWrCal.Text = "Writer Resistance Calibration"

            grfWrCal.PeString.SubTitle = ""
            grfWrCal.PeString.YAxisLabel = "Target (Ohm)"
            grfWrCal.PeString.XAxisLabel = "Measured (Ohm)"
            grfWrCal.PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            grfWrCal.PeUserInterface.Allow.UserInterface = AllowUserInterface.YesKeyboard
            grfWrCal.PeConfigure.PrepareImages = True
            grfWrCal.PePlot.Method = SGraphPlottingMethod.PointsPlusLine
            grfWrCal.PePlot.Option.BestFitDegree = BestFitDegree.None
            grfWrCal.PeData.SubsetByPoint = False
            ' The four subsets follow the same order as the WrCal rows built above.
            grfWrCal.PeData.Subsets = 4
            grfWrCal.PeString.SubsetLabels(0) = "CH0 UP"
            grfWrCal.PeString.SubsetLabels(1) = "CH1 UP"
            grfWrCal.PeString.SubsetLabels(2) = "CH0 DOWN"
            grfWrCal.PeString.SubsetLabels(3) = "CH1 DOWN"
            dtalist = New DataTable()

            dtalist.Columns.Add("GSel", GetType(Byte))
            dtalist.Columns.Add("DispVal", GetType(String))

            Dim dispTmp() As String = Nothing
            Dim gTmp() As String = Nothing

            ' RefreshDCGainMenu fills dispTmp by reference. Each display string's array position
            ' becomes its GSel value, so the stored gain selection is the menu index.
            SysParams.SysVolatileNull.RefreshDCGainMenu(dispTmp, gTmp)

            For i = 0 To UBound(dispTmp)
                dtalist.Rows.Add(i, dispTmp(i))
            Next i

            ColGain.ValueMember = "GSel"
            ColGain.DisplayMember = "DispVal"
            ColGain.DataSource = dtalist

	        ' A SelectedIndexChanged handler does not fire when the index is already at the
	        ' assigned value. The two handlers are therefore called directly so their dependent
	        ' controls are always refreshed.
	        cmbDeviceSelection.SelectedIndex = 1
	        cmbDacChan.SelectedIndex = 0
	        cmbVoltCur.SelectedIndex = 0
            cmbDeviceSelection_SelectedIndexChanged(cmbDeviceSelection, New System.EventArgs())
            cmbDacChan_SelectedIndexChanged(cmbDacChan, New System.EventArgs())
            cmbShield.SelectedIndex = 0
            cmbManual.SelectedIndex = 0
            cmbPartForCalibration.SelectedIndex = 1
            AddToLstStatus(lstFeedBack, "-")
            cmbClampingSelector.SelectedIndex = 0

            ' Localupdate stays True while the selections below are set from BarG3. It is cleared
            ' after the Try block, so it is reset even when an exception is caught.
            Localupdate = True

            cmbBarG3.SelectedIndex = 0
            ' MuxAddr packs two 4-bit selections: the low nibble is P and the next nibble is N.
            ' For example, &H53 gives P index 3 and N index 5.
            cmbMuxP.SelectedIndex = BarG3.MuxAddr And &HFS
            cmbMuxN.SelectedIndex = BarG3.MuxAddr >> 4
            cmbBarg3Gain.SelectedIndex = BarG3.ResistanceGainSelect
            ' Only the low three bits select the ISO source, so &H0D gives index 5.
            cmbISOSource.SelectedIndex = BarG3.ISOMuxAddr And &H7S
            cmbChan.SelectedIndex = CurHdw.MRChannel
            cmbtestRef.SelectedIndex = 0

            'Load Bias DAC Displays
            cmbBiasModeDFH.SelectedIndex = BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0)
            cmbBiasModeELG.SelectedIndex = BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0)


            'ADC selector
            If BarG3.DiagADCOverride Then
                If BarG3.UseQSTADC Then
                    cmbAdcToUSe.SelectedIndex = 1
                Else
                    cmbAdcToUSe.SelectedIndex = 2
                End If
            Else
                cmbAdcToUSe.SelectedIndex = 0
            End If
        Catch ex As Exception
            ExceptionHandler("InitControls", ex, ErrModID)
        End Try

        Localupdate = False
    End Sub

	''' <summary>
	''' idx 0 to 2 picks a reference source and pos picks its POS or NEG EEPROM field. Any other idx
	''' returns 0. Neither ByRef argument is modified.
	''' </summary>
	Private Function refVoltage(ByRef idx As Short, ByRef pos As Boolean) As Single
		Select Case idx
			Case 0
                If pos Then
                    refVoltage = BarG3.BarInterfEE.EEGetField(eEETypes.eeEE2XBARREFSRC0POS)
                Else
                    refVoltage = BarG3.BarInterfEE.EEGetField(eEETypes.eeEE2XBARREFSRC0NEG)
                End If
			Case 1
                If pos Then
                    refVoltage = BarG3.BarInterfEE.EEGetField(eEETypes.eeEE2XBARREFSRC1POS)
                Else
                    refVoltage = BarG3.BarInterfEE.EEGetField(eEETypes.eeEE2XBARREFSRC1NEG)
                End If
			Case 2
                If pos Then
                    refVoltage = BarG3.BarInterfEE.EEGetField(eEETypes.eeEE2XBARREFSRC2POS)
                Else
                    refVoltage = BarG3.BarInterfEE.EEGetField(eEETypes.eeEE2XBARREFSRC2NEG)
                End If
			Case Else
				refVoltage = 0
		End Select
	End Function

	''' <summary>
	''' The input buffer is discarded first so the reply is not mixed with earlier bytes. After the
	''' command is sent, the loop busy-waits on the calling thread until ElapsedTime reaches 100.
	''' ReadExisting then returns whatever has arrived, with trailing carriage returns removed. Any
	''' exception yields an empty string.
	''' </summary>
	Public Function FlukeRead(ByRef command_Renamed As String) As String

		Dim cSW As CStopWatchMM

		cSW = New CStopWatchMM

		Try
			ofrmCal2001.com232.DiscardInBuffer()
			ofrmCal2001.com232.WriteLine(command_Renamed)
			With cSW
				.reset()
				Do
				Loop While .ElapsedTime < 100
			End With
			FlukeRead = ofrmCal2001.com232.ReadExisting().TrimEnd(Chr(13))
		Catch ex As Exception
			FlukeRead = ""
		End Try
	End Function

	''' <summary>
	''' No reply is read and exceptions are not caught here, so they reach the caller.
	''' </summary>
	Public Sub FlukeWrite(ByRef command_Renamed As String)
		ofrmCal2001.com232.WriteLine(command_Renamed)
	End Sub


	''' <summary>
	''' Double-clicking clears the log and re-adds the same "-" entry that initControls writes.
	''' </summary>
	Private Sub lstFeedBack_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFeedBack.DoubleClick
		lstFeedBack.Items.Clear()
        AddToLstStatus(lstFeedBack, "-")

	End Sub


	Private Sub chkDefDACCAlib_Click() Handles chkDefDACCAlib.Click

        Try
            Dim TF As Boolean

            ' Checked is Boolean, so comparing it to 0 makes TF True when the box is unchecked. In
            ' that case the DAC gain and offset boxes become editable.
            TF = chkDefDACCAlib.Checked = 0

            txtDacNGain0.Enabled = TF
            txtDacNOffs0.Enabled = TF
            txtDacNGain1.Enabled = TF
            txtDacNOffs1.Enabled = TF
            txtDacNGain2.Enabled = TF
            txtDacNOffs2.Enabled = TF
            txtDacNGain3.Enabled = TF
            txtDacNOffs3.Enabled = TF

            If Not TF Then

                ' Boxes 0 to 3 map to dfh0, dfh1, elg0 and elg1. The third argument is True unless
                ' that channel's aux bias mode is mode5V.
                txtDacNGain0.Text = BarG3.AuxBiasDACGain(cls2xBarG3.eDACCHAN.dfh0, eSIGN.dummy, BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0) <> cls2xBarG3.EAuxMode.mode5V)
                txtDacNOffs0.Text = BarG3.AuxBiasDACOffs(cls2xBarG3.eDACCHAN.dfh0, eSIGN.dummy, BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0) <> cls2xBarG3.EAuxMode.mode5V)
                txtDacNGain1.Text = BarG3.AuxBiasDACGain(cls2xBarG3.eDACCHAN.dfh1, eSIGN.dummy, BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh1) <> cls2xBarG3.EAuxMode.mode5V)
                txtDacNOffs1.Text = BarG3.AuxBiasDACOffs(cls2xBarG3.eDACCHAN.dfh1, eSIGN.dummy, BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh1) <> cls2xBarG3.EAuxMode.mode5V)
                txtDacNGain2.Text = BarG3.AuxBiasDACGain(cls2xBarG3.eDACCHAN.elg0, eSIGN.dummy, BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) <> cls2xBarG3.EAuxMode.mode5V)
                txtDacNOffs2.Text = BarG3.AuxBiasDACOffs(cls2xBarG3.eDACCHAN.elg0, eSIGN.dummy, BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) <> cls2xBarG3.EAuxMode.mode5V)
                txtDacNGain3.Text = BarG3.AuxBiasDACGain(cls2xBarG3.eDACCHAN.elg1, eSIGN.dummy, BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg1) <> cls2xBarG3.EAuxMode.mode5V)
                txtDacNOffs3.Text = BarG3.AuxBiasDACOffs(cls2xBarG3.eDACCHAN.elg1, eSIGN.dummy, BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg1) <> cls2xBarG3.EAuxMode.mode5V)
            End If
        Catch ex As Exception
            ExceptionHandler("chkDefDACCalib_Click", ex, ErrModID)
        End Try

	End Sub

	Private Sub txtISOWriteExistingShort_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtISOWriteExistingShort.LostFocus
		Try

			' The entered value is formatted with FormatEENum to 8 and stored for the selected
			' shield at index 7. It is then read back so the box shows the stored value.
			' Non-numeric text fails in CDbl, so nothing is written and the error goes to
			' ExceptionHandler.
			BarG3.ISOExistingShort(CShort(cmbShield.SelectedIndex), 7) = FormatEENum(CDbl(txtISOWriteExistingShort.Text), 8)
			txtISOWriteExistingShort.Text = CStr(BarG3.ISOExistingShort(CShort(cmbShield.SelectedIndex), 7))

		Catch ex As Exception
            ExceptionHandler("txtISOWRiteExistingShort", ex, ErrModID)
		End Try
	End Sub

	Private Sub chkDisableIdleMode_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisableIdleMode.CheckedChanged

		' Unchecking raises IdleHeadSelectON on the preamp; checking raises IdleHeadSelectOFF.
		If chkDisableIdleMode.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            BarG3.PreampIC.RaisePreampEvent("IdleHeadSelectON")

		Else
            BarG3.PreampIC.RaisePreampEvent("IdleHeadSelectOFF")

		End If

	End Sub

	Private Sub chkUseDefADCCalib_Click() Handles chkUseDefADCCalib.Click
		Try
			' The gain and offset boxes are editable only while default ADC calibration is not
			' selected.
			txtVMeasGain.Enabled = chkUseDefADCCalib.Checked = 0
			txtVMeasOffs.Enabled = chkUseDefADCCalib.Checked = 0

			' The default gain and offset are read for the channel in cmbChan while
			' DisableSenseRescompforCalibration is True. Finally turns the flag off again even if
			' a read throws.
			BarG3.DisableSenseRescompforCalibration = True
			Try

				If chkUseDefADCCalib.Checked <> 0 Then
					txtVMeasGain.Text = CStr(BarG3.DCGain(CShort(cmbChan.SelectedIndex), 1, -1))
					txtVMeasOffs.Text = CStr(BarG3.LowGainOffs(CShort(cmbChan.SelectedIndex), 1, -1))
				End If

			Finally
				BarG3.DisableSenseRescompforCalibration = False
			End Try

		Catch ex As Exception
            ExceptionHandler("chkUseDefADCCalib", ex, ErrModID)
		End Try
	End Sub
End Class
