Imports Quasi97
Imports System.IO

Partial Friend Class frm2xBar
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    Private Sub cmdReapply_Click(ByVal eventSender As System.Object, _
     ByVal eventArgs As System.EventArgs) Handles cmdReapply.Click
        Try
            cmdReapply.Enabled = False
            ' The register selection is reapplied first, then mux, gain, sources, bias modes, the
            ' four G2 DACs and the default calibration choices.
            cmbBarG3_SelectedIndexChanged(cmbBarG3, New System.EventArgs())
            ' Shift binds tighter than Or, so the N selection lands in the upper nibble and P in
            ' the lower one; P=3 and N=2 give &H23. lblMux_Click builds the same value.
            DeviceObj.MuxAddr = cmbMuxP.SelectedIndex Or cmbMuxN.SelectedIndex << 4
            cmbBarG3Gain_SelectedIndexChanged(cmbBarg3Gain, New System.EventArgs())
            cmbISOSource_SelectedIndexChanged(cmbISOSource, New System.EventArgs())
            cmbtestRef_SelectedIndexChanged(cmbtestRef, New System.EventArgs())
            DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0) = CShort(cmbBiasModeDFH.SelectedIndex)
            DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = CShort(cmbBiasModeELG.SelectedIndex)
            cmdG2Dac_Click(cmdG2Dac0, New System.EventArgs())
            cmdG2Dac_Click(cmdG2Dac1, New System.EventArgs())
            cmdG2Dac_Click(cmdG2Dac2, New System.EventArgs())
            cmdG2Dac_Click(cmdG2Dac3, New System.EventArgs())

            chkDefDACCAlib_Click()
            chkUseDefADCCalib_Click()

            cmdReapply.Enabled = True
        Catch ex As Exception
            cmdReapply.Enabled = True
            ExceptionHandler("cmdReapoly_Click", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmdRegisterRefresh_Click(ByVal eventSender As System.Object, _
      ByVal eventArgs As System.EventArgs) Handles cmdRegisterRefresh.Click
        Try
            cmdRegisterRefresh.Enabled = False

            'It seems odd that this function would be here rather than in the class,
            'however the intention behind this is so that the gFECtlReg array can
            'be dynamically generated to track which registers can be written to
            'and read from, and the back ends hardware noise, this way the relationships
            'of the bits and the registers can be specified here and only here, which
            'will make coding easier down the line
            Dim R, curaddr As Short, RegUnionBit As UShort = 0, RegValue As UShort = 0
            ' The first two characters of the selected entry are the register address in hex, so
            ' "1B..." gives &H1B (27).
            curaddr = Short.Parse(cmbBarG3.Text.Substring(0, 2), Globalization.NumberStyles.HexNumber)

            ' Addresses with both &H40 and &H10 set are never read; RegValue stays 0 and every bit
            ' for them shows as clear.
            If (curaddr And &H50S) <> &H50S Then
                If curaddr = &H8S Or curaddr = &H1BS Or curaddr = &H49S Then
                    RegValue = DeviceObj.GetRegister(curaddr)
                Else
                    RegValue = DeviceObj.RegValue(curaddr, 65535)
                End If
            End If


            For R = 0 To FECtlReg.Count - 1 '2 fer 1...multiply by 8 to sel...32 total that gives 256 bits,
                If FECtlReg(R).RegAddr = curaddr Then
                    RegUnionBit = FECtlReg(R).BitMask
                    'the and should zero out all but the single bit in msk, If it is enabled, this would 
                    'be the exact value of msk, in any event it should only equal msk of the bit is one
                    FECtlReg(R).RD = (RegValue And RegUnionBit) <> 0
                End If
            Next

            DGVRebind(grdFECtlReg)

            cmdRegisterRefresh.Enabled = True

        Catch ex As Exception
            cmdRegisterRefresh.Enabled = True
            ExceptionHandler("cmdRegisterRefresh", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmdRegisterSet_Click(ByVal eventSender As System.Object, _
        ByVal eventArgs As System.EventArgs) Handles cmdRegisterSet.Click

        Try
            cmdRegisterSet.Enabled = False

            grdFECtlReg.Update()

            Dim R As Short
            Dim regUB, RegValue As UShort
            Dim curaddr As UShort
            Dim CacheDACSet As Boolean

            curaddr = Short.Parse(cmbBarG3.Text.Substring(0, 2), Globalization.NumberStyles.HexNumber)

            regUB = 0
            RegValue = 0

            For R = 0 To FECtlReg.Count - 1
                If FECtlReg(R).RegAddr = curaddr Then
                    ' regUB collects every mask defined for this address, so SetRegB changes only
                    ' those bits; the bits checked in WR form the new value.
                    regUB = regUB Or FECtlReg(R).BitMask
                    If FECtlReg(R).WR Then
                        RegValue = RegValue Or FECtlReg(R).BitMask
                    End If
                    ' RD mirrors what is about to be written rather than a read-back from the
                    ' device.
                    FECtlReg(R).RD = (RegValue And FECtlReg(R).BitMask) <> 0
                End If
            Next
            ' Addresses with both &H40 and &H10 set are skipped here as on refresh, so the grid
            ' shows the requested bits without writing them.
            If (curaddr And &H50S) <> &H50S Then
                ' ReprogramRegisters is forced on only for this one write and then put back to its
                ' earlier value.
                CacheDACSet = DeviceObj.ReprogramRegisters
                DeviceObj.ReprogramRegisters = True
                DeviceObj.SetRegB(curaddr, regUB, RegValue)
                DeviceObj.ReprogramRegisters = CacheDACSet
            End If

            DGVRebind(grdFECtlReg)

            cmdRegisterSet.Enabled = True

        Catch ex As Exception
            cmdRegisterSet.Enabled = True
            ExceptionHandler("cmdRegisterSet", ex, ErrModID)
        End Try
    End Sub

    Private Sub lblBarG3Gain_Click(ByVal eventSender As System.Object, _
        ByVal eventArgs As System.EventArgs) Handles lblBarG3Gain.Click
        cmbBarG3Gain_SelectedIndexChanged(cmbBarg3Gain, New System.EventArgs())
    End Sub

    Private Sub lblBiasMode_Click(ByVal eventSender As System.Windows.Forms.Label, _
        ByVal eventArgs As System.EventArgs) Handles lblBiasModeELG.Click, lblBiasModeDFH.Click

        If eventSender Is lblBiasModeDFH Then
            cmbBiasModeDFH.SelectedIndex = CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0))
        Else
            cmbBiasModeELG.SelectedIndex = CShort(DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0))
        End If
    End Sub

    Private Sub lblIsoSource_Click(ByVal eventSender As System.Object, _
    ByVal eventArgs As System.EventArgs) Handles lblIsoSource.Click
        cmbISOSource_SelectedIndexChanged(cmbISOSource, New System.EventArgs())
    End Sub

    Private Sub lblMux_Click(ByVal eventSender As System.Windows.Forms.Label, _
    ByVal eventArgs As System.EventArgs) Handles lblMuxP.Click, lblMuxN.Click

        DeviceObj.MuxAddr = cmbMuxN.SelectedIndex << 4 Or cmbMuxP.SelectedIndex

    End Sub

    Private Sub lblTestRef_Click(ByVal eventSender As System.Object, _
        ByVal eventArgs As System.EventArgs) Handles lblTestRef.Click
        cmbtestRef_SelectedIndexChanged(cmbtestRef, New System.EventArgs())
    End Sub

    Private Sub txtStressBiasCycles_TextChanged(ByVal eventSender As System.Object, _
        ByVal eventArgs As System.EventArgs) Handles txtStressBiasCycles.TextChanged
        refreshStresstotal()
    End Sub

    Private Sub txtStressBiasOFFTime_TextChanged(ByVal eventSender As System.Object, _
            ByVal eventArgs As System.EventArgs) Handles txtStressBiasOFFTime.TextChanged
        refreshStresstotal()
    End Sub

    Private Sub txtStressBiasONTime_TextChanged(ByVal eventSender As System.Object, _
            ByVal eventArgs As System.EventArgs) Handles txtStressBiasONTime.TextChanged
        refreshStresstotal()
    End Sub

#Region " Support functions for Input Devices "
    ''' <summary>
    ''' method to allow for a user message or initialize the GPIB interface
    ''' </summary>
    ''' <param name="Disconnect">Set to true to say local user control, or to disconnect device</param>
    ''' <param name="VnI">Describe what is going to be read
    ''' True if read voltage is needed, false if read current is needed</param>
    ''' <param name="RNG">What is the expected value to be read, set this to
    ''' the highest value expected, however if you are looking for a 0 volt
    ''' value, set to 0, this will force auto-range</param>
    ''' <param name="USerMessage">Any message you want to be sent to the user
    ''' before reading values</param>
    ''' <remarks>set disconnect to true to disconnect the devices, setting to false
    ''' (or not including the parameter) will instruct message to initialize the
    ''' interface</remarks>
    Private Function PrepareInputDevice(ByRef Disconnect As Boolean, _
        ByRef VnI As Boolean, ByRef RNG As Single, ByRef USerMessage As String) _
        As MsgBoxResult

        Dim Clk As New CStopWatchMM
        PrepareInputDevice = MsgBoxResult.Ok

        Try
            Dim tmpStr As String

            ' Index 0 is typed entry, 1 a serial meter on com232, 2 the AgilentTool COM object;
            ' GetInputValue uses the same indices.
            Select Case cmbManual.SelectedIndex
                Case 0
                    If USerMessage <> "" Then _
                        PrepareInputDevice = gUserMsgBox(USerMessage, _
                        MsgBoxStyle.OkCancel, "EvteRen")
                Case 1
                    If Disconnect Then
                        'The code for disconnecting!
                        com232.Close()
                    Else
                        ' Do not be tempted to shorten the following lines of code.
                        ' They are designed the way they are so that all required 
                        ' initialization requests can be found, by searching for
                        ' .WriteLine.  Most (if not all) test commands can be located
                        ' this way and measurement values as well (by searching for
                        ' .ReadLine
                        If com232.IsOpen = False Then com232.Open()

                        'This set of code is used to set a fluke to read current
                        If VnI Then
                            tmpStr = "VDC"
                            FlukeWrite(tmpStr)
                        Else
                            tmpStr = "ADC"
                            FlukeWrite(tmpStr)
                        End If

                        ' A nonzero RNG sends no range command, so the meter keeps the range it
                        ' already had.
                        If RNG = 0 Then
                            tmpStr = "AUTO"
                            FlukeWrite(tmpStr)
                        End If

                        'Set the rate slow
                        tmpStr = "RATE S"
                        FlukeWrite(tmpStr)

                        Clk.Reset()

                        If USerMessage <> "" Then _
                        PrepareInputDevice = gUserMsgBox(USerMessage, _
                        MsgBoxStyle.OkCancel, "EvteRen")



                        'Wait for 3 seconds to allow for power to stabilize
                        While Clk.ElapsedTime < 3 * 1000
                            ' DoEvents keeps the form responsive during the settle; the 3 s count
                            ' starts before the user message, so time spent on the message counts
                            ' toward it.
                            System.Windows.Forms.Application.DoEvents()
                        End While

                        'Read the value from the fluke and determine if it is 0 or not
                        tmpStr = "VAL?"
                        ' Val returns 0 for a reply that does not start with a number, so an
                        ' unreadable reply is also reported as 0 mA.
                        If Val(FlukeRead(tmpStr)) = 0 Then
                            Dim MSG As String
                            MSG = "Measuring 0 mA. Check that the ECHO is turned off."
                            gUserMsgBox(MSG, MsgBoxStyle.Critical _
                                Or MsgBoxStyle.SystemModal, "EvteRen")
                            ' Nothing converts to MsgBoxResult 0, which matches neither Ok nor
                            ' Cancel.
                            Return Nothing
                        End If
                    End If

                Case 2
                    If Not Disconnect Then
                        'AgilentTool is a commercial tool for doing Agilent 34401A operations
                        AgilentTool = CreateObject("AgilentTool.Application")
                        AgilentTool.Initialize()
                        AgilentTool.Accuracy = 2
                        If VnI Then 'Read volts
                            ' The voltage range is fixed at 10; RNG is used only for current.
                            AgilentTool.SetVoltageMeasure(10)
                        Else 'Read amps
                            AgilentTool.SetCurrentMeasure(RNG)
                        End If

                    Else
                        AgilentTool = Nothing
                    End If
                    If USerMessage <> "" Then _
                        PrepareInputDevice = gUserMsgBox(USerMessage, _
                        MsgBoxStyle.OkCancel, "EvteRen")

            End Select

        Catch ex As Exception
            ExceptionHandler("Prepareinputdevice", ex, ErrModID)
            ' An exception is reported and Ok returned, so callers continue as if the user had
            ' confirmed.
            Return MsgBoxResult.Ok
        End Try

    End Function

    Private Function GetInputValue(ByRef stringforuser As String, _
    Optional ByRef Avg As Short = 1) As String 'Stirng becase the user end is allowed to type things
        ' in like VDC on the fluke or values that delete text on the input box

        Select Case cmbManual.SelectedIndex
            Case 0
                'this code uses an input box to get the 
                'data from the user, this should be used 
                'when you don't have a fluke available
                'for an example look in the sub called 'do manual
                GetInputValue = InputBox(stringforuser)
            Case 1
                'reads a fluke meter
                System.Threading.Thread.Sleep(2000)
                Dim FBStr As String = "VAL?"
                ' Meter readings are scaled by 1000 to match the mA figure typed in case 0; 0.0123
                ' becomes "12.3".
                GetInputValue = CStr(Val(FlukeRead(FBStr)) * 1000)
            Case 2
                'This is an alternate method using a commerically available
                'agxgent driver
                Dim tmparr(0) As Double
                GetInputValue = AgilentTool.Measure(tmparr, 3) * 1000
            Case Else
                ' Any other source returns "", which callers take as an abort.
                GetInputValue = ""

        End Select

    End Function

    Friend Sub CalDacSingleRow(ByRef dacchan As Short, ByRef biasmode As Short, _
        ByRef offs As Double, ByRef Gain As Double)
        Dim curptr As Double()
        Dim CV As Double()
        Dim I As Short
        Dim OSF As Short 'offset sign factor
        Dim tmpStr As String
        Dim CalibrationData As StreamWriter = Nothing

        ' Mode 4 is rejected, while modes 5 to 7 wrap through Mod 4 below.
        If biasmode = 4 Then
            Throw New Exception("Can not calibrate vbias, use CalVSingleRow instead")
        End If

        Dim ptshf As Short = 2

        ReDim curptr(ptshf - 1)
        ReDim CV(ptshf - 1)

        Dim dcgain(ptshf - 1) As Short

        ' Two points at -5% and +5% of txtCurCal; with 2 these are -0.1 and 0.1.
        CV(0) = -0.05 * Val(txtCurCal.Text)
        dcgain(0) = 0
        CV(1) = 0.05 * Val(txtCurCal.Text)
        dcgain(1) = 0


        DeviceObj.ELGPins(dacchan) = cls2xBarG3.eELGPins.ELGA
        ' All four aux DACs are zeroed before the chosen one is enabled, so only it sources
        ' current during the readings.
        DeviceObj.AuxBias(cls2xBarG3.eDACCHAN.dfh0) = 0
        DeviceObj.AuxBias(cls2xBarG3.eDACCHAN.dfh1) = 0
        DeviceObj.AuxBias(cls2xBarG3.eDACCHAN.elg0) = 0
        DeviceObj.AuxBias(cls2xBarG3.eDACCHAN.elg1) = 0
        DeviceObj.AuxBiasMode(dacchan) = ConvDacBKtoAuxMode(biasmode Mod 4)
        DeviceObj.AuxBiasEnable(dacchan) = True
        DeviceObj.AuxBiasOnInReadMode(dacchan) = True

        Try
        If chkUseFile.Checked Then
            CalibrationData = New StreamWriter(AppDataUserPath & "\BarG3Cal.csv", True)
            CalibrationData.WriteLine("")
        End If

        ' Channels 0 and 1 clear bit &H40 of register &H39 and use mux &HFC; channels 2 and 3 use
        ' &H3A and &HFD.
        If dacchan < 2 Then
            DeviceObj.SetRegB(&H39S, &H40S, 0)
            DeviceObj.MuxAddr = &HFCS
        Else
            DeviceObj.ELGPins(dacchan) = cls2xBarG3.eELGPins.ELGA
            DeviceObj.SetRegB(&H3AS, &H40S, 0)
            DeviceObj.MuxAddr = &HFDS
        End If
        ' The gain is set to 1 before measuring so an old calibration does not scale the outputs
        ' being fitted.
        DeviceObj.AuxBiasDACGain(dacchan, ConvDacBKtoAuxMode(biasmode Mod 4), 1) = 1

        OSF = 1
        For I = 0 To UBound(CV)
            DeviceObj.DCGainSelect = dcgain(I)
            DeviceObj.AuxBias(dacchan) = Val(CStr(CV(I)))
            tmpStr = GetInputValue("Enter the value on the ampmeter in mA")

            'Test to see if the sign in 2 places for each of two measurements is the same 
            'sign as eachother, because that is what is expected. If it is the opposite
            'then assume that the entire two channels was crossed, and make adjustments
            'accordingly (by inverting the gain and the offset all together)
            If tmpStr = "" Then
                'abort program if it is indicated by the user
                If Not lstFeedBack Is Nothing Then _
                    lstFeedBack.Items.Insert(0, "User terminated procedure")
                ' Leaving here skips the fit, so the DAC keeps the gain of 1 set above.
                Exit Sub
            ElseIf Val(tmpStr) < 0 Xor CV(I) < 0 Then
                OSF = -1
            End If

            If Not lstFeedBack Is Nothing Then _
                lstFeedBack.Items.Insert(0, "Value accepted: " & FormatEENum(CSng(Val(tmpStr)), 8))

            'must be placed after the test for negative values, since the return string
            'is capuped by the leading negative sign already
            curptr(I) = Val(CStr(OSF * Val(tmpStr)))
            ' Progress shows 0 and then 50; it is reset to 0 at the end.
            RaiseEvent UpdateProgress(I / ptshf * 100)

            If chkUseFile.Checked Then
                Extentions.WriteArray(CalibrationData, curptr(I), CV(I))
            End If

        Next
        ' Setpoints are fitted against the measured values; offs and Gain go back to the caller
        ' through ByRef, and offs is not written to the device here.
        regress.RegressionLin2(curptr, CV, ptshf - 1, offs, Gain, 0)

        'Enter the values in the middle of the ''if'' statement for the _
        'limits that should be placed upon what is an acceptable gain value
        If Gain < 0 Or Gain > 25 Then
            ' Gains from 0 to 25 inclusive are accepted; outside that range the DAC keeps the gain
            ' of 1 set before measuring.
            lstFeedBack.Items.Insert(0, "Gain (" & FormatEENum(Gain, 8) & ") is OUT OF SPEC")
        Else
            'If the gain is accepted then put it in the 
            lstFeedBack.Items.Insert(0, "Gain (" & FormatEENum(Gain, 8) & ") is SET")
            DeviceObj.AuxBiasDACGain(dacchan, ConvDacBKtoAuxMode(biasmode Mod 4), 1) = Gain
        End If
        Finally
            If CalibrationData IsNot Nothing Then CalibrationData.Close()
        End Try

        RaiseEvent UpdateProgress(0)
    End Sub

    Friend Shared Function ConvDacBKtoAuxMode(ByRef bk As Short) As Short

        ' Maps row order 0 to 3 onto aux modes 2, 0, 3 and 4; any other value gives 0, the same as
        ' row 1.
        Select Case bk
            Case 0
                Return 2
            Case 1
                Return 0
            Case 2
                Return 3
            Case 3
                Return 4
            Case Else
                Return 0
        End Select
    End Function

#End Region

    Private Sub frm2xBarCalibration_FormClosing(ByVal eventSender As System.Object, _
        ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If chkToggleELG.Checked Then
            chkToggleELG.Checked = False
        End If
        ' A user close only hides the form and flags NeedsFormReset, so the instance and its
        ' settings survive; the ELG toggle is switched off in either case.
        If eventArgs.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            NeedsFormReset = True
            eventArgs.Cancel = True
        Else
            ' AgilentTool is released only when the form really closes.
            AgilentTool = Nothing
        End If
    End Sub

    Private Sub vaTabMain_Selected(sender As Object, e As System.Windows.Forms.TabControlEventArgs) Handles vaTabMain.Selected
        If e.TabPageIndex = 1 Then
            ' The register grid is bound only when its tab is shown.
            grdFECtlReg.DataSource = FECtlReg
            DGVRebind(grdFECtlReg)
        End If
    End Sub

    Private Sub grdADCCalibration_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdADCCalibration.CellEndEdit
        Try
            If grdADCCalibration.CurrentRow Is Nothing Then Exit Sub
            Dim curRow As Short = grdADCCalibration.CurrentRow.Index
            ' Offset compensation is excluded only for the duration of this edit.
            DeviceObj.LowGainExcludeCurOffsetComp = True
            Select Case grdADCCalibration.Columns(e.ColumnIndex).DataPropertyName.ToUpper
                Case "GAIN"
                    ' Rows come in groups of five, so row 12 gives a first index of 2 and a last
                    ' index of 2.
                    DeviceObj.DCGain(curRow \ 5S, cmbDeviceSelection.SelectedIndex, curRow Mod 5S) = grdADCCalibration.CurrentCell.Value
                Case "OFFS"
                    DeviceObj.LowGainOffs(curRow \ 5S, cmbDeviceSelection.SelectedIndex, curRow Mod 5S) = grdADCCalibration.CurrentCell.Value
            End Select
            DeviceObj.LowGainExcludeCurOffsetComp = False
        Catch ex As Exception
            DeviceObj.LowGainExcludeCurOffsetComp = False
            ExceptionHandler("grdADCCalibration_AfterColUpdate", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdDacCalibration_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdDacCalibration.CellEndEdit
        Try
            If IsDBNull(grdDacCalibration.CurrentRow.Index) Then Exit Sub
            Dim curRow As Short = grdDacCalibration.CurrentRow.Index
            Select Case grdDacCalibration.Columns(e.ColumnIndex).DataPropertyName.ToUpper
                Case "GAIN"
                    ' The row is a bias-mode row passed through ConvDacBKtoAuxMode, as in
                    ' CalDacSingleRow.
                    DeviceObj.AuxBiasDACGain(cmbDacChan.SelectedIndex, ConvDacBKtoAuxMode(curRow), cmbVoltCur.SelectedIndex) = grdDacCalibration.CurrentCell.Value
                Case "OFFS"
                    DeviceObj.AuxBiasDACOffs(cmbDacChan.SelectedIndex, ConvDacBKtoAuxMode(curRow), cmbVoltCur.SelectedIndex) = grdDacCalibration.CurrentCell.Value
            End Select
        Catch ex As Exception
            ExceptionHandler("grdDacCalibration_AfterColUpdate", ex, ErrModID)
        End Try
    End Sub

    Private Sub grdFECtlReg_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFECtlReg.CellContentClick

    End Sub

    Private Sub grdFECtlReg_DoubleClick(sender As Object, e As System.EventArgs) Handles grdFECtlReg.DoubleClick
        cmbBarG3_SelectedIndexChanged(cmbBarG3, New System.EventArgs())
    End Sub

    Private Sub grdADCCalibration_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdADCCalibration.CellContentClick

    End Sub

    Private Sub grdADCCalibration_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdADCCalibration.DataError
        Dim x As String
        x = e.Exception.Message
    End Sub

    Private Sub cmdWRClear_Click(sender As Object, e As System.EventArgs) Handles cmdWRClear.Click

        wrCalVals.Clear()
        wrCalVals.ResetBindings()

    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As System.EventArgs) Handles cmdAdd.Click

        Dim tmp As String


        ' Readings need the relays already on from Start; they are turned off and on again before
        ' the first reading.
        If Not curHDW.RelaysSwitch Then
            gUserMsgBox("Start must be pressed before running calibration.", MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Sub
        End If


        Try
            With DeviceObj

                ' The write current is read once and reused for both configurations.
                Dim curCurrent As Single = DeviceObj.WriteCalibrationFactor(2, 0)

                ' Cancel or non-numeric text returns without measuring; 10 is only the default
                ' shown.
                tmp = InputBox("Please enter resistor value.", "Write Resistance Calibration", 10)

                If Not IsNumeric(tmp) Then Return

                Dim wcv As New eWrCalVals
                Dim curOffs As Short

                wcv.TargetRes = Single.Parse(tmp)

                curHDW.RelaysSwitch = False
                curHDW.RelaysSwitch = True

                ' curOffs records which half of AllVals the first configuration fills; the second
                ' pass fills the other half through curCfg.
                curOffs = IIf(DeviceObj.SliderType = 1, 0, 2)

                .MuxAddr = IIf(DeviceObj.SliderType = 1, cls2xBarG3.MUXCOMBO.rddown, cls2xBarG3.MUXCOMBO.rdup)

                DeviceObj.objPG.OscSwitch = False
                DeviceObj.CurPreamp.WriteCurrent = curCurrent
                ' Readings are taken with PrWrRdMode 0; it is set back to 1 once both channels are
                ' read.
                DeviceObj.objPG.PrWrRdMode = 0
                DeviceObj.DCGainSelect = 1
                DeviceObj.SelectChannel = 0

                ' Resistance is the absolute low-gain voltage times 1000 over the write current;
                ' 0.05 at a current of 5 gives 10. Slots 0 and 1 hold channels 0 and 1 for slider
                ' type 1, slots 2 and 3 for any other type.
                wcv.AllVals(curOffs + 0) = Math.Abs(curHDW.ReadVoltLowGain(0, VCLAMPDACSTEPS) * 1000 / curCurrent)
                DeviceObj.SelectChannel = 1
                wcv.AllVals(curOffs + 1) = Math.Abs(curHDW.ReadVoltLowGain(1, VCLAMPDACSTEPS) * 1000 / curCurrent)

                DeviceObj.objPG.PrWrRdMode = 1

                Dim curCfg As Short

                Do
                    curHDW.RelaysSwitch = False

                    If gUserMsgBox("Please switch to " & IIf(curOffs = 0, "DOWN", "UP") & " configuration. When Ready, Click Yes to continue, or No to abort", _
                                    MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.No Then Exit Sub

                    curHDW.RelaysSwitch = True

                    ' SliderType is read again after the relays come back on; the pass counts as
                    ' switched only when it differs from the first configuration.
                    curCfg = IIf(DeviceObj.SliderType = 1, 0, 2)

                    ' Retry on the follow-up prompt repeats the loop, Abort leaves, and Ignore takes
                    ' the switch as done and fills the other half.
                    If curOffs <> curCfg Then
                        Exit Do
                    End If

                    Select Case gUserMsgBox("Config did not change", _
                                    MsgBoxStyle.AbortRetryIgnore, "EvteRen")
                        Case MsgBoxResult.Abort
                            Exit Sub
                        Case MsgBoxResult.Ignore
                            curCfg = 2 - curOffs
                            Exit Do
                    End Select
                Loop

                .MuxAddr = IIf(DeviceObj.SliderType = 1, cls2xBarG3.MUXCOMBO.rddown, cls2xBarG3.MUXCOMBO.rdup)

                DeviceObj.objPG.OscSwitch = False
                DeviceObj.CurPreamp.WriteCurrent = curCurrent
                DeviceObj.objPG.PrWrRdMode = 0
                DeviceObj.DCGainSelect = 1
                DeviceObj.SelectChannel = 0

                wcv.AllVals(curCfg + 0) = Math.Abs(curHDW.ReadVoltLowGain(0, VCLAMPDACSTEPS) * 1000 / curCurrent)
                DeviceObj.SelectChannel = 1
                wcv.AllVals(curCfg + 1) = Math.Abs(curHDW.ReadVoltLowGain(1, VCLAMPDACSTEPS) * 1000 / curCurrent)

                DeviceObj.objPG.PrWrRdMode = 1

                wrCalVals.Add(wcv)

                wrCalVals.ResetBindings()

                lstWrCal.SelectedIndex = wrCalVals.Count - 1

                Dim wc As Short = wrCalVals.Count - 1

                ' Every point is replotted on each add: four subsets, one per AllVals slot, with
                ' the target resistance on X.
                grfWrCal.PeData.Points = wrCalVals.Count
                For wc = 0 To wrCalVals.Count - 1
                    For I As Short = 0 To 3
                        grfWrCal.PeData.X(I, wc) = wrCalVals(wc).TargetRes
                        grfWrCal.PeData.Y(I, wc) = wrCalVals(wc).AllVals(I)
                    Next
                Next
                grfWrCal.Invalidate()
            End With
        Catch ex As Exception
            ExceptionHandler("cmdAdd ", ex, ErrModID)
        End Try

    End Sub

    Private Sub lstWrCal_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstWrCal.SelectedIndexChanged
        Try

            Dim ci As Short

            For ci = 0 To 3
                ' The four stored values of the selected entry are copied into WrCal rows 0 to 3;
                ' errors, such as having no selection, are ignored.
                WrCal(ci).LastValue = wrCalVals(lstWrCal.SelectedIndex).AllVals(ci)
            Next

            WrCal.ResetBindings()

        Catch ex As Exception
        End Try

    End Sub
End Class
