' Writer-resistance calibration and bench diagnostics for the two-channel bar hardware object
' BarG3, written as event handlers of the form. cmdAdd_Click takes one user-entered resistor
' value, measures both channels in the current slider configuration, asks the operator to flip the
' slider and measures both again. That gives one point with four readings, which goes into the
' bound list wrCalVals and onto the graph. CalcWrCurOne fits a quadratic per row over all stored
' points and writes the coefficients into WrCal and into BarG3, switching SliderType for the write
' and restoring it afterwards. The remaining handlers push grid edits into BarG3, run aux clamp
' and isolation-ground readback tests, or forward checkbox state.
Imports System.ComponentModel
Imports Q97Shared


Partial Friend Class frm2xBarCalibration

#Region "Declarations"

#End Region


#Region "Events"

    ''' <summary>
    ''' Builds one calibration point: AllVals slots 0 and 1 belong to the UP slider configuration
    ''' and slots 2 and 3 to DOWN, with the channel number as the offset inside each pair.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Try
            ' The whole measurement runs only when ReadBias is true; otherwise the operator is
            ' told to press Start.
            If Quasi.ReadBias Then
                With BarG3
                    Dim WrCalFactor As Single
                    ' This factor drives the 20 uA write-source level and is also the divisor for
                    ' every reading below, so all four values of a point are scaled by the same
                    ' number.
                    WrCalFactor = BarG3.WriteCalibrationFactor(2, 0)

                    Dim Ret As String = InputBox("Please enter resistor value.",
                                             "Write Resistance Calibration", "10")

                    ' Anything IsNumeric rejects ends the handler here, before any hardware
                    ' setting is changed.
                    If Not IsNumeric(Ret) Then
                        Exit Sub
                    End If

                    Dim nwrCalVals As New eWrCalVals

                    nwrCalVals.TargetRes = Single.Parse(Ret)

                    Quasi.Start = False

                    'dont change this variable
                    Quasi.Start = True
                    Dim CurMux As Short
                    ' Gives 0 when the slider is UP and 2 otherwise, so the first two readings go
                    ' into the slot pair of whichever configuration is active now.
                    CurMux = CShort(IIf(BarG3.SliderType = cls2xBarG3.SliderMode.UP, 0, 2))

                    ' The mux address follows the slider state in the same way, and the same
                    ' expression is used again after the operator switches configuration.
                    .MuxAddr = CShort(IIf(BarG3.SliderType = cls2xBarG3.SliderMode.UP,
                                               cls2xBarG3.MUXCOMBO.rddown,
                                               cls2xBarG3.MUXCOMBO.rdup))

                    CurHdw.OscSwitch = False

                    ' The write source must be set before switching to write mode, because the
                    ' readings that follow are divided by this same level.
                    ChanMan.WRSrc.Level(cls2xBarG3.WRCurrentLevel.lvl20ua) = WrCalFactor

                    CurHdw.PrWrRdMode = PRWR
                    .ResistanceGainSelect = 1
                    BarG3.SelectChannel = 0
                    ' Example: if HReadLoGain returns 0.2 and WrCalFactor is 20, the slot gets
                    ' |0.2 * 1000 / 20| = 10; Math.Abs makes the stored value positive whatever
                    ' the sign of the reading.
                    nwrCalVals.AllVals(CurMux + 0) = Math.Abs(CurHdw.HReadLoGain(0, VCLAMPDACSTEPS, 0) * 1000 / WrCalFactor)
                    BarG3.SelectChannel = 1
                    nwrCalVals.AllVals(CurMux + 1) = Math.Abs(CurHdw.HReadLoGain(1, VCLAMPDACSTEPS, 0) * 1000 / WrCalFactor)

                    ' Read mode is restored before the operator prompt, so the hardware does not
                    ' stay in write mode while waiting for user input.
                    CurHdw.PrWrRdMode = PRRD

                    Dim SecondHalf As Short
                    ' If the operator answers No, the point is dropped; nothing has been added to
                    ' wrCalVals yet.
                    Do
                        Quasi.Start = False
                        If gUserMsgBox("Please switch to " & IIf(CurMux = 0, "DOWN", "UP") & " configuration. When Ready, Click Yes to continue, or No to abort",
                                       MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.No Then
                            Exit Sub
                        End If
                        Quasi.Start = True

                        ' The loop repeats only if the slider is unchanged and Retry is chosen.
                        ' Abort or Ignore with an unchanged slider leaves SecondHalf equal to
                        ' CurMux, so the next reads land in the same two slots again.
                        SecondHalf = CShort(IIf(BarG3.SliderType = cls2xBarG3.SliderMode.UP, 0, 2))
                    Loop While CurMux = SecondHalf AndAlso
                                   RootMsgBox("Config did not change", MsgBoxStyle.AbortRetryIgnore, "Quasi97") = DialogResult.Retry

                    .MuxAddr = CShort(IIf(BarG3.SliderType = cls2xBarG3.SliderMode.UP,
                                               cls2xBarG3.MUXCOMBO.rddown,
                                               cls2xBarG3.MUXCOMBO.rdup))

                    CurHdw.OscSwitch = False

                    ChanMan.WRSrc.Level(cls2xBarG3.WRCurrentLevel.lvl20ua) = WrCalFactor

                    CurHdw.PrWrRdMode = PRWR
                    .ResistanceGainSelect = 1
                    BarG3.SelectChannel = 0
                    nwrCalVals.AllVals(SecondHalf + 0) = Math.Abs(CurHdw.HReadLoGain(0, VCLAMPDACSTEPS, 0) * 1000 / WrCalFactor)
                    BarG3.SelectChannel = 1
                    nwrCalVals.AllVals(SecondHalf + 1) = Math.Abs(CurHdw.HReadLoGain(1, VCLAMPDACSTEPS, 0) * 1000 / WrCalFactor)

                    CurHdw.PrWrRdMode = PRRD

                    ' Only a completed point is appended; ResetBindings refreshes the list and
                    ' grid that are bound to wrCalVals.
                    wrCalVals.Add(nwrCalVals)
                    wrCalVals.ResetBindings()

                    ' Selecting the new last entry fires lstWrCal_SelectedIndexChanged when the
                    ' index changes, which copies this point's four values into WrCal LastValue.
                    lstWrCal.SelectedIndex = wrCalVals.Count - 1

                    Dim k As Int16 = CShort(wrCalVals.Count - 1)

                    ' The graph is rebuilt from every stored point, not only the new one, so it
                    ' stays in step with wrCalVals.
                    grfWrCal.PeData.Points = wrCalVals.Count
                    For k = 0 To CShort(wrCalVals.Count - 1)
                        Dim j As Int16
                        For j = 0 To 3
                            ' All four series share the target resistance as X, and series j plots
                            ' AllVals(j), i.e. one curve per channel and slider configuration.
                            grfWrCal.PeData.X(j, k) = wrCalVals.Item(k).TargetRes
                            grfWrCal.PeData.Y(j, k) = wrCalVals.Item(k).AllVals(j)
                        Next
                    Next
                    grfWrCal.Invalidate()
                End With
            Else
                gUserMsgBox("Start must be pressed before running calibration.",
                            MsgBoxStyle.OkOnly, My.Application.Info.Title, 0)
            End If
        Catch ex As System.Exception
            ExceptionHandler("cmdAdd ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the selected point's four readings as LastValue in the WrCal rows. An invalid
    ''' SelectedIndex, such as -1 on an empty list, throws inside the Try and is ignored.
    ''' </summary>
    Private Sub lstWrCal_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles lstWrCal.SelectedIndexChanged
        Try
            Dim i As Short

            For i = 0 To 3
                WrCal(i).LastValue = wrCalVals.Item(lstWrCal.SelectedIndex).AllVals(i)
            Next
            WrCal.ResetBindings()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected point. With nothing selected, RemoveAt(-1) throws and is silently
    ''' ignored; the graph is not redrawn here.
    ''' </summary>
    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        Try
            Dim r As Int16 = CShort(lstWrCal.SelectedIndex)
            wrCalVals.RemoveAt(r)
            wrCalVals.ResetBindings()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' At least three points are needed because the fit has three coefficients. Rows 0 to 3 are
    ''' fitted in turn, so all four channel and slider combinations are updated.
    ''' </summary>
    Private Sub cmdWrCalCalc_Click(sender As Object, e As EventArgs) Handles cmdWrCalCalc.Click
        If wrCalVals.Count < 3 Then
            gUserMsgBox("Not enought data points for writer calibration. Please add more points.",
                        MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Exit Sub
        End If

        Try
            Dim i As Int16

            For i = 0 To 3
                CalcWrCurOne(i)
            Next

            WrCal.ResetBindings()
            wrCalVals.ResetBindings()
        Catch ex As Exception
            ExceptionHandler("cmdWrCalCalc", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The row to fit comes from the grid's current cell, so it must index WrCal in the range 0 to
    ''' 3; a missing current cell throws and goes to ExceptionHandler.
    ''' </summary>
    Private Sub cmdCalcWrCalOne_Click(sender As Object, e As EventArgs) Handles cmdCalcWrCalOne.Click
        If wrCalVals.Count < 3 Then
            gUserMsgBox("Not enought data points for writer calibration. Please add more points.",
                        MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Exit Sub
        End If
        Try

            CalcWrCurOne(CShort(grdWRCal.CurrentCell.RowIndex))
            wrCalVals.ResetBindings()
            WrCal.ResetBindings()
        Catch ex As Exception

            ExceptionHandler("cmdCalcWrCalOne ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Fits a quadratic for row j from all stored points, reports the fit figure and stores the
    ''' coefficients both in WrCal(j) and in BarG3.
    ''' </summary>
    Public Sub CalcWrCurOne(ByVal j As Int16)
        Dim x() As Double
        ' Arrays are sized Count + 1 and filled from index 1, so element 0 stays unused and
        ' UBound(x) equals the number of points passed as the count argument.
        ReDim Preserve x(wrCalVals.Count)
        Dim y() As Double
        ReDim Preserve y(UBound(x))
        Dim x0 As Double, x1 As Double, x2 As Double, yhat As Double

        Dim i As Short
        For i = 0 To CShort(wrCalVals.Count - 1)
            ' Example: with three points, x(1..3) hold their target resistances and y(1..3) hold
            ' AllVals(j) of the same points.
            x(i + 1) = wrCalVals.Item(i).TargetRes
            y(i + 1) = wrCalVals.Item(i).AllVals(j)
        Next

        Dim res As Short
        ' The measured values and target resistances are passed to the fit, which returns the
        ' coefficients in x0, x1 and x2 and the fit figure in yhat.
        regress.RegressionQ(y, x, CShort(UBound(x)), x0, x1, x2, yhat, res)

        ' The dialog shows yhat multiplied by 100, and it blocks until acknowledged, before any
        ' coefficient is stored.
        gUserMsgBox("The calibration for row " & j.ToString() & " showed R = " & FormatEENum(100 * yhat, 8),
                    MsgBoxStyle.OkOnly, "Quasi 97", 0)

        WrCal(j).CalA = CSng(x0)
        WrCal(j).CalB = CSng(x1)
        WrCal(j).CalC = CSng(x2)

        Dim PreLinType As Short = BarG3.SliderType

        Dim HalfIdx As Short

        ' Rows map to hardware as channel = j Mod 2 and slider = UP for rows 0 and 1, DOWN for
        ' rows 2 and 3. For example, j = 3 gives channel 1 with the slider DOWN, matching the
        ' AllVals slots filled by cmdAdd_Click.
        HalfIdx = CShort(j Mod 2)

        ' WriteCalibrationFactor applies to the current slider configuration, so SliderType is
        ' switched temporarily to reach the row's half.
        BarG3.SliderType = CShort(IIf(j \ 2 = 0, cls2xBarG3.SliderMode.UP, cls2xBarG3.SliderMode.DOWN))

        ' Coefficient indices run opposite to CalA/CalB/CalC: x0 goes to index 2 and x2 goes to
        ' index 0.
        BarG3.WriteCalibrationFactor(HalfIdx, 2) = CSng(x0)
        BarG3.WriteCalibrationFactor(HalfIdx, 1) = CSng(x1)
        BarG3.WriteCalibrationFactor(HalfIdx, 0) = CSng(x2)

        ' The operator's slider setting is restored so later measurements are not affected by the
        ' temporary switch.
        BarG3.SliderType = PreLinType
    End Sub

    ''' <summary>
    ''' Pushes a hand-edited coefficient straight into BarG3, using the same row-to-channel and
    ''' row-to-slider mapping as CalcWrCurOne.
    ''' </summary>
    Private Sub grdWRCal_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdWRCal.CellValueChanged
        ' The guard skips events raised while BarG3 or the current cell does not exist yet.
        If BarG3 IsNot Nothing AndAlso grdWRCal.CurrentCell IsNot Nothing Then
            Try
                Dim PrevDir As Short
                PrevDir = BarG3.SliderType
                Dim r As Int16 = CShort(e.RowIndex Mod 2)
                BarG3.SliderType = CShort(IIf(e.RowIndex \ 2 = 0, cls2xBarG3.SliderMode.UP, cls2xBarG3.SliderMode.DOWN))

                ' Columns 3, 4 and 5 map to coefficient indices 2, 1 and 0; other columns change
                ' nothing but the temporary slider switch and its restore.
                Select Case e.ColumnIndex
                    Case 3
                        BarG3.WriteCalibrationFactor(r, 2) = Single.Parse(CType(grdWRCal.CurrentCell.Value, String))
                    Case 4
                        BarG3.WriteCalibrationFactor(r, 1) = Single.Parse(CType(grdWRCal.CurrentCell.Value, String))
                    Case 5
                        BarG3.WriteCalibrationFactor(r, 0) = Single.Parse(CType(grdWRCal.CurrentCell.Value, String))
                End Select
                BarG3.SliderType = PrevDir
            Catch ex As Exception
                ExceptionHandler("grdWrCal ", ex, ErrModID)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Steps clamp voltages 0, 2 and 5 V on ELGA and ELGB. At each step it applies a bias of -1 and
    ''' then +1 on all four aux DAC channels and logs AUX and ELGA readbacks for both channels: 24
    ''' lines per run.
    ''' </summary>
    Private Sub cmdTestAuxClamping(sender As Object, e As EventArgs) Handles cmdAuxClampingTest.Click
        Try

            If gUserMsgBox("Please disconnect the probe card, then click OK to continue.",
                          MsgBoxStyle.OkCancel, "Quasi 97", 0) = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            ' Unlike the isolation-ground test, this one refuses to run until Start is on; the
            ' probe-card prompt comes first.
            If Not Quasi.Start Then
                gUserMsgBox("Please click START first.",
                            MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Exit Sub
            End If

            Dim SleepTime As Integer
            ' A delay that is not an integer throws here and goes to ExceptionHandler before any
            ' hardware setting is changed.
            SleepTime = Integer.Parse(txtISOGNDTestDelay.Text)

            With BarG3
                ' Both DAC channels are routed to ELGA in the 2 mA aux mode with bias kept on in
                ' read mode, and all isolation-ground outputs are cleared before the sweep.
                .ResistanceGainSelect = 4

                .SafeSwitch(cls2xBarG3.eDACCHAN.dfh0, cls2xBarG3.eELGPins.ELGA,
                                  cls2xBarG3.EAuxMode.mode2ma, 1, 1, 1)
                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.eELGPins.ELGA,
                                  cls2xBarG3.EAuxMode.mode2ma, 1, 1, 1)

                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.dfh0) = 1
                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.elg0) = 1

                .ISOGroundOutputs = 0

                For Each fSetVoltage As Single In {0, 2, 5}
                    .AuxClampVoltage(cls2xBarG3.eELGPins.ELGA) = fSetVoltage
                    .AuxClampVoltage(cls2xBarG3.eELGPins.ELGB) = fSetVoltage
                    For Each sBiasMultiplier As Int32 In {-1, 1}
                        ' The bias is exactly -1 or +1, and only its sign reaches the log.
                        Dim fBiasVoltage As Single = sBiasMultiplier

                        .AuxBias(cls2xBarG3.eDACCHAN.dfh0) = fBiasVoltage
                        .AuxBias(cls2xBarG3.eDACCHAN.dfh1) = fBiasVoltage
                        .AuxBias(cls2xBarG3.eDACCHAN.elg0) = fBiasVoltage
                        .AuxBias(cls2xBarG3.eDACCHAN.elg1) = fBiasVoltage

                        .MuxAddr = CShort(&HFC)
                        Dim Sign As String = ""
                        ' The label prefixes the bias sign to the clamp voltage. For example, "-2V
                        ' AUX_0" means a clamp of 2 V with a bias of -1, and a 0 V clamp with
                        ' negative bias shows as "-0V".
                        If fBiasVoltage < 0 Then Sign = "-" Else Sign = ""

                        AddToLstStatus(lstFeedBack, Sign & fSetVoltage.ToString & "V AUX_0: " &
                                        .ReadADC(0, 10, True).ToString("F2") & "V")

                        AddToLstStatus(lstFeedBack, Sign & fSetVoltage.ToString & "V AUX_1: " &
                                        .ReadADC(1, 10, True).ToString("F2") & "V")

                        ' The configurable delay separates the AUX reads at mux &HFC from the ELGA
                        ' reads at &HFD, and one step of the sweep from the next.
                        CStopWatchMM.ControlledSleep(SleepTime, True)

                        .MuxAddr = CShort(&HFD)
                        AddToLstStatus(lstFeedBack, Sign & fSetVoltage.ToString & "V ELGA_0: " &
                                            .ReadADC(0, 10, True).ToString("F2") & "V")
                        AddToLstStatus(lstFeedBack, Sign & fSetVoltage.ToString & "V ELGA_1: " &
                                            .ReadADC(1, 10, True).ToString("F2") & "V")

                        CStopWatchMM.ControlledSleep(SleepTime, True)
                    Next
                Next
                ' Start is toggled off and on after the sweep, the same way the isolation-ground
                ' test ends, and a "-" line marks the end of the run in the log.
                Quasi.Start = False
                Quasi.Start = True
                AddToLstStatus(lstFeedBack, "-")


            End With

        Catch ex As System.Exception
            ExceptionHandler("cmdISOGNDTest", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' For AUX and each ELG pin group, logs both channels floating (F, ISOGroundOutputs 0), then
    ''' with that group's ground output bit set (G): AUX 4, ELGA 16, ELGB 32, ELGC 2, ELGD 64. No
    ''' Start check is made.
    ''' </summary>
    Private Sub cmdISOGNDTest_Click(sender As Object, e As EventArgs) Handles cmdISOGNDTest.Click
        Try

            If gUserMsgBox("Please disconnect the probe card, then click OK to continue.",
                          MsgBoxStyle.OkCancel, "Quasi 97", 0) = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            Dim SleepTime As Integer
            SleepTime = Integer.Parse(txtISOGNDTestDelay.Text)

            With BarG3
                .ResistanceGainSelect = 4

                .SafeSwitch(cls2xBarG3.eDACCHAN.dfh0, cls2xBarG3.eELGPins.ELGA,
                                  cls2xBarG3.EAuxMode.mode2ma, 1, 1, 1)
                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.eELGPins.ELGA,
                                  cls2xBarG3.EAuxMode.mode2ma, 1, 1, 1)

                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.dfh0) = 1
                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.elg0) = 1

                .ISOGroundOutputs = 0
                .MuxAddr = CShort(&HFC)
                AddToLstStatus(lstFeedBack, "F AUX_0: " & .ReadADC(0, 10, True).ToString("F2") & "V")
                AddToLstStatus(lstFeedBack, "F AUX_1: " & .ReadADC(1, 10, True).ToString("F2") & "V")

                CStopWatchMM.ControlledSleep(SleepTime, True)

                ' The AUX group's bit is set without changing the mux, so the G reading comes from
                ' the same &HFC route as the F reading just before.
                .ISOGroundOutputs = 4

                AddToLstStatus(lstFeedBack, "G AUX_0: " & .ReadADC(0, 10, True).ToString("F2") & "V")
                AddToLstStatus(lstFeedBack, "G AUX_1: " & .ReadADC(1, 10, True).ToString("F2") & "V")

                CStopWatchMM.ControlledSleep(SleepTime, True)

                .MuxAddr = CShort(&HFD)
                AddToLstStatus(lstFeedBack, "F ELGA_0: " & .ReadADC(0, 10, True).ToString("F2") & "V")
                AddToLstStatus(lstFeedBack, "F ELGA_1: " & .ReadADC(1, 10, True).ToString("F2") & "V")

                CStopWatchMM.ControlledSleep(SleepTime, True)

                .ISOGroundOutputs = 16

                AddToLstStatus(lstFeedBack, "G ELGA_0: " & .ReadADC(0, 10, True).ToString("F2") & "V")
                AddToLstStatus(lstFeedBack, "G ELGA_1: " & .ReadADC(1, 10, True).ToString("F2") & "V")

                ' The bit is cleared before the elg0 channel is moved to the next pin, so each G
                ' reading has only one group's bit set.
                .ISOGroundOutputs = 0

                CStopWatchMM.ControlledSleep(SleepTime, True)

                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.eELGPins.ELGB,
                                  cls2xBarG3.EAuxMode.mode2ma, 1, 1, 1)

                .MuxAddr = CShort(&HFE)
                AddToLstStatus(lstFeedBack, "F ELGB_0: " & .ReadADC(0, 10, True).ToString("F2") & "V")
                AddToLstStatus(lstFeedBack, "F ELGB_1: " & .ReadADC(1, 10, True).ToString("F2") & "V")

                CStopWatchMM.ControlledSleep(SleepTime, True)

                .ISOGroundOutputs = 32

                AddToLstStatus(lstFeedBack, "G ELGB_0: " & .ReadADC(0, 10, True).ToString("F2") & "V")
                AddToLstStatus(lstFeedBack, "G ELGB_1: " & .ReadADC(1, 10, True).ToString("F2") & "V")

                CStopWatchMM.ControlledSleep(SleepTime, True)

                .ISOGroundOutputs = 0

                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.eELGPins.ELGC,
                                  cls2xBarG3.EAuxMode.mode2ma, 1, 1, 1)

                .MuxAddr = &H7F
                ' ELGC readings are negated after being rounded to two decimals through a string.
                ' For example, a raw value of 1.234 becomes "1.23" and is logged as -1.23.
                AddToLstStatus(lstFeedBack, "F ELGC_0: " & -CDbl(.ReadADC(0, 10, True).ToString("F2")) & "V")
                AddToLstStatus(lstFeedBack, "F ELGC_1: " & -CDbl(.ReadADC(1, 10, True).ToString("F2")) & "V")

                CStopWatchMM.ControlledSleep(SleepTime, True)

                .ISOGroundOutputs = 2

                AddToLstStatus(lstFeedBack, "G ELGC_0: " & -CDbl(.ReadADC(0, 10, True).ToString("F2")) & "V")
                AddToLstStatus(lstFeedBack, "G ELGC_1: " & -CDbl(.ReadADC(1, 10, True).ToString("F2")) & "V")

                CStopWatchMM.ControlledSleep(SleepTime, True)

                .ISOGroundOutputs = 0

                .SafeSwitch(cls2xBarG3.eDACCHAN.elg0, cls2xBarG3.eELGPins.ELGD,
                                  cls2xBarG3.EAuxMode.mode2ma, 1, 1, 1)

                ' ELGD is the only group that also sets ISOMuxAddr, here &H30; it is not set back
                ' before the handler returns.
                .ISOMuxAddr = &H30
                .MuxAddr = &HF8
                AddToLstStatus(lstFeedBack, "F ELGD_0: " & .ReadADC(0, 10, True).ToString("F2") & "V")
                AddToLstStatus(lstFeedBack, "F ELGD_1: " & .ReadADC(1, 10, True).ToString("F2") & "V")

                CStopWatchMM.ControlledSleep(SleepTime, True)

                .ISOGroundOutputs = 64

                AddToLstStatus(lstFeedBack, "G ELGD_0: " & .ReadADC(0, 10, True).ToString("F2") & "V")
                AddToLstStatus(lstFeedBack, "G ELGD_1: " & .ReadADC(1, 10, True).ToString("F2") & "V")

                CStopWatchMM.ControlledSleep(SleepTime, True)

                .ISOGroundOutputs = 0
                ' Isolation-ground outputs are cleared first and then Start is toggled off and on,
                ' as at the end of the clamp test.
                Quasi.Start = False
                Quasi.Start = True
                AddToLstStatus(lstFeedBack, "-")
            End With

        Catch ex As System.Exception
            ExceptionHandler("cmdISOGNDTest", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the ELG pin that dfh0 uses: ELGB when checked, ELGA otherwise.
    ''' </summary>
    Private Sub chkAuxWR_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkAuxWR.CheckedChanged
        If chkAuxWR.Checked Then
            BarG3.ELGPins(cls2xBarG3.eDACCHAN.dfh0) = cls2xBarG3.eELGPins.ELGB
        Else
            BarG3.ELGPins(cls2xBarG3.eDACCHAN.dfh0) = cls2xBarG3.eELGPins.ELGA
        End If
    End Sub

    ''' <summary>
    ''' Takes a one-off reading of both channels at mux &amp;H32, then puts back the mux address
    ''' that was active before.
    ''' </summary>
    Private Sub cmdMeasWr_Click(sender As Object, e As EventArgs) Handles cmdMeasWr.Click
        Try
            Dim oldMuxAddr As Integer

            oldMuxAddr = BarG3.MuxAddr
            BarG3.MuxAddr = &H32
            ' ReadADC results are multiplied by 1000 so the log shows mV; for example, 0.01234 is
            ' shown as 12.34.
            AddToLstStatus(lstFeedBack, "WR_0: " & (1000 * BarG3.ReadADC(0, 10, True)).ToString("F2") & "mV")
            AddToLstStatus(lstFeedBack, "WR_1: " & (1000 * BarG3.ReadADC(1, 10, True)).ToString("F2") & "mV")
            BarG3.MuxAddr = CShort(oldMuxAddr)
        Catch ex As System.Exception
            ExceptionHandler("cmdMeasWr ", ex, ErrModID)
        End Try
    End Sub

    Private Sub chkCheckContact_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkCheckContact.CheckedChanged
        ' Passes the checkbox state straight to BarG3.
        BarG3.EnableCheckContact = chkCheckContact.Checked
    End Sub

    Private Sub chkToggleGain_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkToggleGain.CheckedChanged
        ' The checkbox only enables or disables tmrToggleGains; nothing else happens in this
        ' handler.
        tmrToggleGains.Enabled = chkToggleGain.Checked
    End Sub

#End Region

End Class
