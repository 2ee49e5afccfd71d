' Drives the register page, the voltage measurement and the DAC calibration of a calibration form,
' working through the shared BarG3 and GMux6x objects. Register reads and writes take the address
' from the first two hex characters of the cmbBarG3 text, and they use the FECtlReg row list bound
' to grdFECtlReg. DAC calibration runs in a fixed order: PrepareInputDevice sets up a manual,
' serial-meter or Agilent input, then CalDacSingleRow steps the DAC through two points and reads
' each one through GetInputValue. Its fitted gain is written back to BarG3 only when it is in
' range. Grid edit handlers write typed gain and offset values straight into BarG3 calibration
' tables.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Partial Friend Class frm2xBarCalibration

#Region "Members"

#End Region

    ''' <summary>
    ''' Measures the voltage on the selected channel and, when a current is entered, shows the
    ''' resistance V/I. An Exit Sub inside the Try still runs the Finally, so the button is
    ''' re-enabled and the sense flag is cleared on every path.
    ''' </summary>
    Sub cmdMEasureV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMEasureV.Click
        cmdMEasureV.Enabled = False
        Try

            Dim VMeas As Single
            Dim CHN As Short = cmbChan.SelectedIndex

            lblBarg3Res.Text = ""
            txtBarg3V.Text = ""
            chkUseDefADCCalib_Click()
            If CDbl(txtVMeasGain.Text) = 0 Then Exit Sub
            VMeas = BarG3.ReadADC(CHN, CInt(txtADCAverages.Text), 0)
            BarG3.DisableSenseRescompforCalibration = True
            ' Picks one of three conversions. The QST path reads the hardware directly. The custom
            ' path uses the typed gain and offset. The default path uses the stored calibration
            ' for index 1 of the channel.
            If chkQSTADC.CheckState Then
                VMeas = 1000 * CurHdw.HReadLoGain(CHN, CInt(txtADCAverages.Text), 0)
            Else
                If Not chkUseDefADCCalib.Checked Then
                    ' The offset is typed in mV, so it is divided by 1000 before it is subtracted,
                    ' and the result is scaled back to mV. Example: a reading of 0.5 with offset
                    ' 10 and gain 2 gives 1000*(0.5-0.01)/2 = 245.
                    VMeas = 1000 * ((VMeas - CDbl(txtVMeasOffs.Text) / 1000) / CDbl(txtVMeasGain.Text))
                    'Read the ADC value without the gain compensation (Clear the DC gain).
                Else
                    VMeas = 1000 * (VMeas - BarG3.LowGainOffs(CHN, 1) / 1000) / BarG3.DCGain(CHN, 1)
                End If
            End If
            txtBarg3V.Text = VMeas.ToString("F3")
            ' A zero current leaves the voltage shown but skips the resistance, which avoids a
            ' divide by zero.
            If CDbl(txtBarg3I.Text) = 0 Then Exit Sub
            lblBarg3Res.Text = (VMeas / CSng(txtBarg3I.Text)).ToString("F3")
            BarG3.DisableSenseRescompforCalibration = False


        Catch ex As Exception


            ExceptionHandler("cmdMeasureV_Click", ex, ErrModID)
        Finally
            BarG3.DisableSenseRescompforCalibration = False
            cmdMEasureV.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Pushes every current form selection back into the hardware by calling each control's handler
    ''' in turn. The order is register page, mux, gain, isolation source, test reference, the two
    ''' bias modes, the four G2 DACs, then the two calibration checkboxes.
    ''' </summary>
    Sub cmdReapply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReapply.Click


        Try

            cmdReapply.Enabled = False


            cmbBarG3_SelectedIndexChanged(cmbBarG3, New System.EventArgs())
            ' Packs the positive mux choice into the low nibble and the negative choice into the
            ' high nibble. For example, P=3 and N=2 give &H23 (35).
            BarG3.MuxAddr = cmbMuxP.SelectedIndex Or (cmbMuxN.SelectedIndex << 4)
            cmbBarG3Gain_SelectedIndexChanged(cmbBarg3Gain, New System.EventArgs())
            cmbISOSource_SelectedIndexChanged(cmbISOSource, New System.EventArgs())
            cmbtestRef_SelectedIndexChanged(cmbtestRef, New System.EventArgs())
            BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0) = cmbBiasModeDFH.SelectedIndex
            BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = cmbBiasModeELG.SelectedIndex
            cmdG2Dac_Click(cmdG2Dac0, New System.EventArgs())
            cmdG2Dac_Click(cmdG2Dac1, New System.EventArgs())
            cmdG2Dac_Click(cmdG2Dac2, New System.EventArgs())
            cmdG2Dac_Click(cmdG2Dac3, New System.EventArgs())
            chkDefDACCAlib_Click()
            chkUseDefADCCalib_Click()

            cmdReapply.Enabled = True

        Catch ex As Exception


            ExceptionHandler("cmdReapoly_Click", ex, ErrModID)
        Finally
            cmdReapply.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Reads the selected register and sets each FECtlReg row for that address to show whether its
    ''' bit is set, then rebinds the grid.
    ''' </summary>
    Private Sub cmdRegisterRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRegisterRefresh.Click

        Try
            cmdRegisterRefresh.Enabled = False
            Dim i As Short
            ' The address is parsed from the first two characters of the combo text as hex. For
            ' example, "3A..." gives 58. Text that does not start with two hex digits throws, and
            ' the Catch reports it.
            Dim RegVal As Integer, RegAddr As Short = Int16.Parse(cmbBarG3.Text.Substring(0, 2), Globalization.NumberStyles.HexNumber)
            Dim regdata As Integer


            ' An address counts as internal when both bits of &H50 are set. All other addresses go
            ' to BarG3.
            If (RegAddr And &H50S) = &H50S Then 'This is an internal register
                If RegAddr = &H59S Then
                    regdata = GMux6x.GetRegBits(RegAddr, -1, False) 'last stage has no readback register so get the value stored locally
                Else
                    regdata = GMux6x.GetRegBits(RegAddr, -1, True)
                End If
            Else 'This is a SCL or SIF register
                If RegAddr = &H8S Or RegAddr = &H1BS Or RegAddr = &H49S Then 'This is SIF reg with no read back
                    regdata = BarG3.GetRegister(RegAddr, False) 'last stage has no readback register so get the value stored locally
                Else
                    regdata = BarG3.GetRegister(RegAddr, True)
                End If
            End If
            ' Each matching row tests only its own mask. Example: with regdata &H41, a row with
            ' mask &H40 gets RD True and a row with mask &H02 gets RD False.
            For i = 0 To FECtlReg.Count - 1
                If FECtlReg(i).RegAddr = RegAddr Then
                    RegVal = FECtlReg(i).BitMask
                    FECtlReg(i).RD = (regdata And RegVal) <> 0
                End If
            Next

            DGVRebind(grdFECtlReg)

            cmdRegisterRefresh.Enabled = True

        Catch ex As Exception


            ExceptionHandler("cmdRegisterRefresh", ex, ErrModID)
        Finally
            cmdRegisterRefresh.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Builds one masked write from the WR checkboxes of every FECtlReg row at the selected
    ''' address. Only bits that belong to some row are in the mask, so other bits of the register
    ''' are passed to SetRegBits as outside the mask.
    ''' </summary>
    Sub cmdRegisterSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRegisterSet.Click

        Try

            cmdRegisterSet.Enabled = False

            grdFECtlReg.Update()

            Dim i As Short
            Dim RegMask As Integer, RegAddr As Short = Int16.Parse(cmbBarG3.Text.Substring(0, 2), Globalization.NumberStyles.HexNumber)
            Dim RegData As Integer
            Dim tempReadbackMode As Boolean

            ' Example: rows with masks &H01 (WR checked) and &H04 (WR unchecked) give RegMask &H05
            ' and RegData &H01.
            For i = 0 To FECtlReg.Count - 1
                If FECtlReg(i).RegAddr = RegAddr Then
                    RegMask = RegMask Or FECtlReg(i).BitMask
                    If FECtlReg(i).WR Then RegData = RegData Or FECtlReg(i).BitMask
                    FECtlReg(i).RD = (RegData And FECtlReg(i).BitMask)
                End If
            Next

            If (RegAddr And &H50S) <> &H50S Then 'This is a SCL or SIF register
                ' ReprogramRegisters is forced on for this one write. The inner Finally restores
                ' the caller's setting even when SetRegBits throws.
                tempReadbackMode = BarG3.ReprogramRegisters
                BarG3.ReprogramRegisters = True
                Try
                    BarG3.SetRegBits(RegAddr, RegMask, RegData)
                Finally
                    BarG3.ReprogramRegisters = tempReadbackMode
                End Try
            Else 'This is an internal register
                GMux6x.SetRegBits(RegAddr, RegMask, RegData)
            End If

            DGVRebind(grdFECtlReg)

            cmdRegisterSet.Enabled = True

        Catch ex As Exception


            ExceptionHandler("cmdRegisterSet", ex, ErrModID)
        Finally
            cmdRegisterSet.Enabled = True
        End Try

    End Sub

    Private Sub lblBarG3Gain_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblBarG3Gain.Click

        cmbBarG3Gain_SelectedIndexChanged(cmbBarg3Gain, New System.EventArgs())

    End Sub


    ''' <summary>
    ''' Clicking a bias-mode label reads the mode currently held by BarG3 back into its combo,
    ''' instead of applying the combo.
    ''' </summary>
    Private Sub lblBiasMode_Click(ByVal eventSender As System.Windows.Forms.Label, ByVal eventArgs As System.EventArgs) Handles lblBiasModeELG.Click, lblBiasModeDFH.Click

        If eventSender Is lblBiasModeDFH Then
            cmbBiasModeDFH.SelectedIndex = BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0)
        Else
            cmbBiasModeELG.SelectedIndex = BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0)
        End If

    End Sub

    Private Sub lblIsoSource_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIsoSource.Click

        cmbISOSource_SelectedIndexChanged(cmbISOSource, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Uses the same nibble packing as cmdReapply, so clicking either mux label applies both
    ''' combos.
    ''' </summary>
    Private Sub lblMux_Click(ByVal eventSender As System.Windows.Forms.Label, ByVal eventArgs As System.EventArgs) Handles lblMuxP.Click, lblMuxN.Click
        BarG3.MuxAddr = (cmbMuxN.SelectedIndex << 4) Or cmbMuxP.SelectedIndex
    End Sub

    Private Sub lblTestRef_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblTestRef.Click

        cmbtestRef_SelectedIndexChanged(cmbtestRef, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Any change to cycles, off time or on time recomputes the stress total.
    ''' </summary>
    Private Sub txtStressBiasCycles_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStressBiasCycles.TextChanged
        refreshStresstotal()
    End Sub

    Private Sub txtStressBiasOFFTime_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStressBiasOFFTime.TextChanged
        refreshStresstotal()
    End Sub

    Private Sub txtStressBiasONTime_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStressBiasONTime.TextChanged
        refreshStresstotal()
    End Sub

    ''' <summary>
    ''' Readies the input device chosen in cmbManual and shows the optional user message. It returns
    ''' the message box result, so a Cancel from the user reaches the caller. On an exception the
    ''' result is set back to Ok.
    ''' </summary>
    Private Function PrepareInputDevice(ByRef Disconnect As Boolean, ByRef VnI As Boolean, ByRef RNG As Single, ByRef USerMessage As String) As MsgBoxResult
        Dim SW As New CStopWatchMM
        PrepareInputDevice = MsgBoxResult.Ok
        Try


            Select Case cmbManual.SelectedIndex

                Case 0 'manual
                    ' In manual mode no device is touched. Only the message is shown, and only
                    ' when it is not empty.
                    If USerMessage <> "" Then PrepareInputDevice = gUserMsgBox(USerMessage, MsgBoxStyle.OkCancel)
                Case 1 'Wavetek9100 / fluke
                    ' For the serial meter, Disconnect only closes the port. Otherwise the port is
                    ' opened if needed and the function is set to DC volts or DC amps, with
                    ' autorange only when RNG is 0.
                    If Not Disconnect Then
                        If ofrmCal2001.com232.IsOpen = False Then ofrmCal2001.com232.Open()
                        If VnI Then
                            FlukeWrite("VDC")
                        Else
                            FlukeWrite("ADC")
                        End If
                        If RNG = 0 Then FlukeWrite("AUTO")
                        FlukeWrite("RATE S")
                        ' The 3000 ms settle timer starts before the modal message box. If the
                        ' user takes longer than 3 s to answer, the wait loop ends at once.
                        ' DoEvents keeps the form responsive while it waits.
                        SW.Reset()
                        If USerMessage <> "" Then PrepareInputDevice = gUserMsgBox(USerMessage, MsgBoxStyle.OkCancel)
                        Do While SW.ElapsedTime < 3000
                            System.Windows.Forms.Application.DoEvents()
                        Loop

                        ' A zero reading is treated as a setup problem. The function returns 0,
                        ' which is neither Ok nor Cancel.
                        If CDbl(FlukeRead("VAL?")) = 0 Then
                            gUserMsgBox("Measuring 0 mA. Check that the ECHO is turned off.", MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal)
                            PrepareInputDevice = 0
                            Return PrepareInputDevice
                        End If
                    Else
                        ofrmCal2001.com232.Close()
                    End If

                Case 2 'Agilent
                    If Not Disconnect Then
                        ' The Agilent tool is created once, late-bound, and kept in AgilentTool
                        ' for later calls. Voltage always uses range 10, while current uses RNG.
                        ' The message box here is shown even when Disconnect is set.
                        If AgilentTool Is Nothing Then AgilentTool = Activator.CreateInstance("AgilentTool", "AgilentTool.Application").Unwrap()
                        AgilentTool.Initialize()
                        AgilentTool.Accuracy = 2
                        If VnI Then
                            AgilentTool.SetVoltageMeasure(10)
                        Else
                            AgilentTool.SetCurrentMeasure(RNG)
                        End If
                    End If
                    If USerMessage <> "" Then PrepareInputDevice = gUserMsgBox(USerMessage, MsgBoxStyle.OkCancel)
            End Select
        Catch ex As Exception
            ExceptionHandler("Prepareinputdevice", ex, ErrModID)
            PrepareInputDevice = MsgBoxResult.Ok
        End Try
    End Function


    ''' <summary>
    ''' Returns the reading for the current input mode as a string in mA. An empty string means no
    ''' value: InputBox returns "" on Cancel, and an unknown mode also gives "". Device readings are
    ''' multiplied by 1000 to match the mA prompt.
    ''' </summary>
    Private Function GetInputValue(ByRef stringforuser As String, Optional ByRef Avg As Short = 1) As String
        Dim x(0) As Double

        Select Case cmbManual.SelectedIndex
            Case 0
                GetInputValue = InputBox(stringforuser)
            Case 1
                HPDelay(2)
                GetInputValue = CDbl(FlukeRead("VAL?")) * 1000
            Case 2
                GetInputValue = AgilentTool.Measure(x, 3) * 1000
            Case Else
                GetInputValue = ""
        End Select
    End Function

    ''' <summary>
    ''' Calibrates the gain of one auxiliary DAC channel from two current points of opposite sign.
    ''' The fitted offset and gain are returned through the ByRef offs and Gain.
    ''' </summary>
    Friend Sub CalDacSingleRow(ByRef dacchan As Short, ByRef biasmode As Short, ByRef offs As Double, ByRef Gain As Double)
        Dim ADCValues() As Double, DACVolts() As Double, N As Short
        Dim value As String, mpower As Short
        Dim SW As System.IO.StreamWriter = Nothing
        Dim resgainselect() As Short
        Dim DualRes As Short

        ' Voltage-current mode is rejected here, as the message says.
        If biasmode = cls2xBarG3.EAuxMode.Vcurrent Then Throw New Exception("Can not calibrate vbias, use CalVSingleRow instead")

        N = 2
        ReDim ADCValues(N - 1)
        ReDim DACVolts(N - 1)
        ReDim resgainselect(N - 1)
        ' The two set points are symmetric about zero. For example, txtCurCal 10 gives -0.5 and
        ' +0.5.
        DACVolts(0) = -0.05 * CDbl(txtCurCal.Text)
        resgainselect(0) = 0
        DACVolts(1) = 0.05 * CDbl(txtCurCal.Text)
        resgainselect(1) = 0

        ' All four aux biases are zeroed first, so only the channel under test drives current.
        BarG3.ELGPins(cls2xBarG3.eDACCHAN.dfh0) = cls2xBarG3.eELGPins.ELGA
        BarG3.AuxBias(cls2xBarG3.eDACCHAN.dfh0) = 0 : BarG3.AuxBias(cls2xBarG3.eDACCHAN.dfh1) = 0
        BarG3.AuxBias(cls2xBarG3.eDACCHAN.elg0) = 0 : BarG3.AuxBias(cls2xBarG3.eDACCHAN.elg1) = 0
        ' Only the low two bits of biasmode select the mode. For example, biasmode 5 maps through
        ' 1 to Vcontrol.
        BarG3.AuxBiasMode(dacchan) = ConvDacBKtoAuxMode(biasmode Mod 4)
        BarG3.AuxBiasEnable(dacchan) = True
        BarG3.AuxBiasOnInReadMode(dacchan) = True

        Try
            If chkUseFile.Checked Then
                ' Appends to BarG3Cal.csv in the user data path. The blank line separates runs.
                SW = New System.IO.StreamWriter(AppDataUserPath & "\BarG3Cal.csv", True)
                SW.WriteLine("")
            End If

            ' Channels below 2 and the rest use different register and mux settings for the
            ' measurement path.
            If dacchan < 2 Then
                BarG3.SetRegBits(&H39S, &H40S, 0)
                BarG3.MuxAddr = &HFC
            Else
                BarG3.ELGPins(dacchan) = cls2xBarG3.eELGPins.ELGA
                BarG3.SetRegBits(&H3AS, &H40S, 0)
                BarG3.MuxAddr = &HFDS
            End If
            ' The DAC gain is set to 1 before measuring, so the points are taken at unity gain. If
            ' the fit is rejected, the gain stays at 1.
            BarG3.AuxBiasDACGain(dacchan, ConvDacBKtoAuxMode(biasmode Mod 4)) = 1
            DualRes = 1 'step resistance set
            For mpower = 0 To UBound(DACVolts)
                BarG3.ResistanceGainSelect = resgainselect(mpower)
                BarG3.AuxBias(dacchan) = DACVolts(mpower)
                value = GetInputValue("Enter the value on the ampmeter in mA")
                ' An empty reading ends the whole procedure. The file is closed and nothing is
                ' fitted or stored.
                If value = "" Then
                    If SW IsNot Nothing Then SW.Close()
                    If Not lstFeedBack Is Nothing Then UTILS.AddToLstStatus(lstFeedBack, "User terminated procedure")
                    Exit Sub
                End If
                ' If the meter's sign disagrees with the set point's sign, DualRes becomes -1. It
                ' stays -1 for every later point, so those readings are negated too.
                If CDbl(value) < 0 <> (DACVolts(mpower) < 0) Then DualRes = -1
                If Not lstFeedBack Is Nothing Then UTILS.AddToLstStatus(lstFeedBack, "Value accepted: " & FormatEENum(Single.Parse(value), 8))
                ADCValues(mpower) = DualRes * CDbl(value)
                ' Progress steps 0 then 50 for the two points. It is set back to 0 after the fit.
                gStatus.Progress = 100 * mpower / N
                If chkUseFile.Checked = True Then
                    SW.WriteLine(ADCValues(mpower).ToString & "," & DACVolts(mpower).ToString)
                End If
            Next mpower
            ' N-1 (1) is passed as the last index of the two-element arrays.
            regress.RegressionLin2(ADCValues, DACVolts, N - 1, offs, Gain, 0)

            ' Only gains from 0 to 25 inclusive are stored in BarG3. Gains outside that range are
            ' just reported.
            If Gain < 0 Or Gain > 25 Then
                UTILS.AddToLstStatus(lstFeedBack, "Gain (" & modMain.FormatEENum(Gain, 8) & ") is OUT OF SPEC")
            Else
                UTILS.AddToLstStatus(lstFeedBack, "Gain (" & modMain.FormatEENum(Gain, 8) & ") is SET")
                BarG3.AuxBiasDACGain(dacchan, ConvDacBKtoAuxMode(biasmode Mod 4)) = CSng(Gain)
            End If

            If chkUseFile.Checked Then SW.Close()
            gStatus.Progress = 0
        Finally
            ' Closes the file even when a step above throws.
            If SW IsNot Nothing Then SW.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Maps a two-bit code to an aux mode: 0 VbiasR, 1 Vcontrol, 2 Vmode1, 3 Vmode2. Any other
    ''' value also falls back to Vcontrol.
    ''' </summary>
    Friend Shared Function ConvDacBKtoAuxMode(ByRef bk As Short) As Short
        Select Case bk
            Case 0 : ConvDacBKtoAuxMode = cls2xBarG3.EAuxMode.VbiasR
            Case 1 : ConvDacBKtoAuxMode = cls2xBarG3.EAuxMode.Vcontrol
            Case 2 : ConvDacBKtoAuxMode = cls2xBarG3.EAuxMode.Vmode1
            Case 3 : ConvDacBKtoAuxMode = cls2xBarG3.EAuxMode.Vmode2
            Case Else : ConvDacBKtoAuxMode = cls2xBarG3.EAuxMode.Vcontrol
        End Select
    End Function

    ''' <summary>
    ''' A user close only hides the form and cancels the close, and NeedsFormReset marks it for
    ''' reset. Any other close reason releases the Agilent tool. In both cases the ELG toggle is
    ''' turned off and the form stops being the current test net.
    ''' </summary>
    Private Sub frm2xBarCalibration_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If gModMain.CurTestNet Is Me Then gModMain.CurTestNet = Nothing
        If chkToggleELG.Checked Then chkToggleELG.Checked = False
        If eventArgs.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            Me.Hide()
            NeedsFormReset = True
            eventArgs.Cancel = True
        Else
            AgilentTool = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The register grid is bound to FECtlReg only when the second tab is shown.
    ''' </summary>
    Private Sub vaTabMain_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles vaTabMain.Selected
        If e.TabPageIndex = 1 Then
            grdFECtlReg.DataSource = FECtlReg
            DGVRebind(grdFECtlReg)
        End If
    End Sub

    ''' <summary>
    ''' Writes an edited ADC gain or offset into BarG3. Each channel takes five rows: row 7 goes to
    ''' channel 7\5 = 1, sub-index 7 Mod 5 = 2, for the device chosen in cmbDeviceSelection. The
    ''' column is matched on its upper-cased DataPropertyName.
    ''' </summary>
    Private Sub grdADCCalibration_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdADCCalibration.CellEndEdit
        Dim Row As Short, fldName As String
        Try
            If grdADCCalibration.CurrentRow Is Nothing Then Exit Sub
            Row = grdADCCalibration.CurrentRow.Index
            ' Current offset compensation is excluded while the table is written and switched back
            ' on afterwards.
            BarG3.LowGainExcludeCurOffsetComp = True
            fldName = grdADCCalibration.Columns.Item(e.ColumnIndex).DataPropertyName.ToUpper
            Select Case fldName
                Case "GAIN" : BarG3.DCGain(Row \ 5, cmbDeviceSelection.SelectedIndex, Row Mod 5) = CSng(grdADCCalibration.CurrentCell.Value)
                Case "OFFS" : BarG3.LowGainOffs(Row \ 5, cmbDeviceSelection.SelectedIndex, Row Mod 5) = CSng(grdADCCalibration.CurrentCell.Value)
            End Select
            BarG3.LowGainExcludeCurOffsetComp = False
        Catch ex As Exception
            ExceptionHandler("grdADCCalibration_AfterColUpdate", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an edited DAC gain or offset for the chosen channel and voltage/current selection.
    ''' The grid row gives the aux mode through ConvDacBKtoAuxMode, so rows 0 to 3 map to the four
    ''' modes.
    ''' </summary>
    Private Sub grdDacCalibration_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdDacCalibration.CellEndEdit
        Dim Row As Short, fldName As String
        Try
            If IsDBNull(grdDacCalibration.CurrentRow.Index) Then Exit Sub
            Row = grdDacCalibration.CurrentRow.Index
            fldName = grdDacCalibration.Columns.Item(e.ColumnIndex).DataPropertyName.ToUpper
            Select Case fldName
                Case "GAIN" : BarG3.AuxBiasDACGain(cmbDacChan.SelectedIndex, ConvDacBKtoAuxMode(Row), cmbVoltCur.SelectedIndex) = CSng(grdDacCalibration.CurrentCell.Value)
                Case "OFFS" : BarG3.AuxBiasDACOffs(cmbDacChan.SelectedIndex, ConvDacBKtoAuxMode(Row), cmbVoltCur.SelectedIndex) = CSng(grdDacCalibration.CurrentCell.Value)
            End Select
        Catch ex As Exception
            ExceptionHandler("grdDacCalibration_AfterColUpdate", ex, ErrModID)
        End Try
    End Sub


    Private Sub grdFECtlReg_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFECtlReg.CellContentClick

    End Sub

    ''' <summary>
    ''' Double-clicking the register grid reloads the page for the selected register through the
    ''' combo handler.
    ''' </summary>
    Private Sub grdFECtlReg_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFECtlReg.DoubleClick
        cmbBarG3_SelectedIndexChanged(cmbBarG3, New System.EventArgs())
    End Sub

    Private Sub grdADCCalibration_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdADCCalibration.CellContentClick

    End Sub
    ''' <summary>
    ''' With a DataError handler attached, the grid does not show its default error dialog for bad
    ''' cell input.
    ''' </summary>
    Private Sub grdADCCalibration_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdADCCalibration.DataError
        Dim errMessage As String = e.Exception.Message
    End Sub
    ''' <summary>
    ''' Empties the calibration value list. ResetBindings makes the bound controls reload the now
    ''' empty list.
    ''' </summary>
    Private Sub cmdWRClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdWRClear.Click
        wrCalVals.Clear()
        wrCalVals.ResetBindings()
    End Sub

End Class
