' Turns one field sweep of a dual-channel magnetoresistive measurement into named native results
' such as output extremes, asymmetry, hysteresis area, largest jump, dR/R and coercivity/offset.
' The caller passes the result object, the field buffer, the temp-variable block and a channel
' number; channel 0 reads its bias voltage from the hardware MR channel and tv.VoltBuf, and
' channel 1 reads it from the other channel and dualChanVoltBuf. Both branches run the same steps
' in the same order, and every value is stored with algStep.Cycle as its sweep direction. The
' hysteresis, max-hysteresis and jump groups are computed only when their results are enabled.
Option Strict Off
Option Explicit On

Partial Public Class clsAngleIBias
    Inherits Quasi97.clsQSTTestNET
#Region "Single Chan declarations"

#End Region

#Region "DualChan declarations"

#End Region

#Region "Results Calcs"

    ''' <summary>
    ''' Handles only chan 0 or 1; any other value adds nothing. fBuf and the channel's voltage
    ''' buffer are flattened into paired ampArr/voltArr, where indices below nTotPts form one sweep
    ''' branch and the rest form the return branch in reverse field order. Results added before an
    ''' exception remain in rslt.
    ''' </summary>
    Private Sub CalcTransferNewDualChan(ByVal rslt As Quasi97.ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar, ByVal chan As Short)
        Dim i As Short
        Dim iOther As Short
        Dim HystPerc As Double
        Dim MaxHystVal, MaxHystAt, BJumpVal, BJumpUp, BJumpDown, PkPkAsym, BJumpPerc, minVolt As Double
        Dim MaxHystAtIndex, BJumpAtIndex As Integer
        Dim sweepUp(), ampUp(), linSweeps(), addUpDownLinEv(), DjumpBuf(), sortAbsDiffU_D(), absAddUpDown(), ampArr(), voltArr() As Double
        Dim chanRes As Double
        Dim AsymSum As Double
        Dim PkPkAmp As Double
        Dim iLeft, iRight As Integer
        Dim maxVolt As Double
        Dim NoBhysTrigger As Double
        Dim nearX As Double
        Dim Drr_Res As Double
        Dim Drr_Ohm As Double
        Dim Hys As Double
        Dim Hyst2 As Double
        Dim i_SweepUp As Integer
        ' iMax and i_Min start at 0 and end up holding the indices of the points nearest
        ' _SweepCenter in each half of the buffer, not the maximum and minimum.
        Dim i_SweepDown, iMax, i_Min As Integer
        Dim nTotPts As Integer
        Dim workingAmp As Single
        Dim ict As Integer
        Dim j As Integer
        Dim sweepDir As Short

        '* Determine if calculating Hi or Low peak.
        sweepDir = algStep.Cycle
        ' With MRChannel = 1, iOther = 0; with MRChannel = 0, iOther = 1. Channel 0 uses MRV(i)
        ' and channel 1 uses MRV(iOther).
        i = qst.QSTHardware.MRChannel
        iOther = (i + 1) Mod 2

        ' Every failure in either branch is routed to the exception handler below, so the caller
        ' never sees the exception.
        Try
            Select Case chan
                Case 0
                    'get results out of the way ie overflow and voltage readings
                    ResultDefs.AddNativeResult(rslt, myNVdual.OF_0, CheckOverflow(tv.MRV(i)), sweepDir)
                    ' Natural String for Volt and Cur and Res
                    ResultDefs.AddNativeResult(rslt, myNVdual.volt_0, System.Math.Round(tv.MRV(i), 3), sweepDir)
                    ResultDefs.AddNativeResult(rslt, myNVdual.cur_0, System.Math.Round(IBias, 3), sweepDir)
                    'Res is obsolete so to add it for compatibility I must use the convert to Ring method...
                    If Me.BridgeCircuit Then
                        ' In bridge mode no single-element resistance applies; NaN formatted with
                        ' "F2" is written as the NaN symbol.
                        chanRes = System.Double.NaN
                    Else
                        ' The factor of 1000 scales the volt/current ratio before the bleed-off
                        ' correction is applied; the same expression is used again later as
                        ' workingAmp.
                        chanRes = RemoveBleedOff.Invoke(1000 * tv.MRV(i) / IBias)
                    End If
                    ResultDefs.AddNativeResult(rslt, myNVdual.res_0, chanRes.ToString("F2"), sweepDir)

                    ' The scalar overflow, voltage, current and resistance results are already
                    ' stored before the abort check, so an aborted test still reports them.
                    If AbortTest Then Exit Sub

                    'get buffers into mV/Ohms and measurements
                    UTILS.ConvertTC_2Dto1D(fBuf, tv.VoltBuf, ampArr, voltArr)

                    ' Here maxVolt receives the maximum output and minVolt the minimum; the rest
                    ' of the method uses them that way.
                    gFrCW.MaxMin1D(voltArr, maxVolt, 0, minVolt, 0)
                    ' maxVolt and minVolt come from the whole flattened buffer, covering both
                    ' sweep branches together.
                    ResultDefs.AddNativeResult(rslt, myNVdual.Min_0, System.Math.Round(minVolt, 3), sweepDir)
                    ResultDefs.AddNativeResult(rslt, myNVdual.Max_0, System.Math.Round(maxVolt, 3), sweepDir)

                    'calc the means
                    PkPkAmp = maxVolt - minVolt
                    ' After this, nTotPts is half the point count rounded down. For example, 201
                    ' points give an upper bound of 200 and nTotPts = 100, so the second branch
                    ' starts at index 100 and holds 101 points.
                    ResultDefs.AddNativeResult(rslt, myNVdual.PkpKAmp_0, System.Math.Round(PkPkAmp, 3), sweepDir)

                    ' get the middle index
                    nTotPts = (voltArr.GetUpperBound(0) + 1) \ 2
                    '*** find the up and down index in the middle of buffer 
                    '*** which is nearest the sweep center
                    For i_SweepUp = 0 To nTotPts - 1
                        ' The strict < keeps the earliest point when two points are equally close
                        ' to the sweep centre.
                        If System.Math.Abs(ampArr(i_SweepUp) - _SweepCenter) < System.Math.Abs(ampArr(iMax) - _SweepCenter) Then
                            iMax = i_SweepUp
                        End If
                    Next
                    For i_SweepDown = nTotPts To ampArr.GetUpperBound(0)
                        ' Because i_Min starts at index 0, a second-half point replaces it only if
                        ' it is strictly closer to the centre than ampArr(0).
                        If System.Math.Abs(ampArr(i_SweepDown) - _SweepCenter) < System.Math.Abs(ampArr(i_Min) - _SweepCenter) Then
                            i_Min = i_SweepDown
                        End If
                    Next
                    ' nearX is the mean output of both branches at the sweep centre, and it serves
                    ' as the reference level for asymmetry.
                    nearX = (voltArr(iMax) + voltArr(i_Min)) / 2

                    ' A zero maximum is nudged to 1e-10, and that nudged value also feeds MeanAmp,
                    ' the coercivity midline and Drr_Ohm further down.
                    If maxVolt = 0 Then maxVolt = 1.0E-10
                    AsymSum = System.Math.Abs(maxVolt - nearX) + System.Math.Abs(minVolt - nearX)
                    If AsymSum <> 0 Then
                        ' Example: max 10, min -6, nearX 0 gives (10 - 6) / 16 * 100 = 25%. When
                        ' AsymSum is 0, PkPkAsym keeps its initial 0.
                        PkPkAsym = ((System.Math.Abs(maxVolt - nearX) - System.Math.Abs(minVolt - nearX)) / (AsymSum)) * 100
                    End If
                    ResultDefs.AddNativeResult(rslt, myNVdual.PkPkAsym_0, System.Math.Round(PkPkAsym, 3), sweepDir)

                    If ResultDefs.NativeResultsEnabled(myNVdual.Hyst_0, myNVdual.HystPerc_0) Then
                        ' ampUp and sweepUp take the first nTotPts points. linSweeps takes nTotPts
                        ' points from the second half, reversed so that index j on both branches
                        ' refers to the same position along the sweep.
                        ampUp = gFrCW.Subset1D(ampArr, 0, nTotPts)
                        sweepUp = gFrCW.Subset1D(voltArr, 0, nTotPts)
                        linSweeps = gFrCW.Reverse1D(gFrCW.Subset1D(voltArr, nTotPts, nTotPts))
                        ' The absolute point-by-point difference between the two branches is the
                        ' vertical opening of the loop.
                        absAddUpDown = gFrCW.SubArray(sweepUp, linSweeps)
                        absAddUpDown = gFrCW.AbsArray(absAddUpDown)

                        Hys = 0.0#
                        ' Hys is a rectangle-rule area: each opening is multiplied by the field
                        ' step back to the previous up-branch point, summed from index 1 to the
                        ' second-to-last index.
                        For j = 1 To absAddUpDown.GetUpperBound(0) - 1
                            Hys += absAddUpDown(j) * (ampUp(j) - ampUp(j - 1))
                        Next j
                        ResultDefs.AddNativeResult(rslt, myNVdual.Hyst_0, System.Math.Round(Hys, 3), sweepDir)

                        addUpDownLinEv = gFrCW.AddArray(sweepUp, linSweeps)
                        ' The branch sum goes through LinEvArray with factor 0.5 and offset
                        ' -minVolt.
                        addUpDownLinEv = gFrCW.LinEvArray(addUpDownLinEv, 0.5, -minVolt)

                        Hyst2 = 0.0#
                        ' Hyst2 integrates that curve's magnitude over the same field steps as
                        ' Hys, so the two areas are comparable.
                        For j = 1 To absAddUpDown.GetUpperBound(0) - 1
                            Hyst2 += System.Math.Abs(addUpDownLinEv(j)) * (ampUp(j) - ampUp(j - 1))
                        Next j

                        ' HystPerc is the loop area as a percentage of the reference area; a zero
                        ' reference gives 0 rather than a division error.
                        If Hyst2 <> 0 Then HystPerc = Hys / Hyst2 * 100 Else HystPerc = 0
                        ResultDefs.AddNativeResult(rslt, myNVdual.HystPerc_0, System.Math.Round(HystPerc, 3), sweepDir)
                    End If

                    If ResultDefs.NativeResultsEnabled(myNVdual.MaxHyst_0, myNVdual.MaxHystAt_0) Then
                        ' This reuses absAddUpDown from the hysteresis block above. The index of
                        ' the widest opening is mapped to a field through ampArr, and because the
                        ' index lies in the first half, the field belongs to the up branch.
                        gFrCW.MaxMin1D(absAddUpDown, MaxHystVal, MaxHystAtIndex, 0, 0)
                        MaxHystAt = ampArr(MaxHystAtIndex)
                        ResultDefs.AddNativeResult(rslt, myNVdual.MaxHyst_0, MaxHystVal.ToString("F3"), sweepDir)
                        ResultDefs.AddNativeResult(rslt, myNVdual.MaxHystAt_0, System.Math.Round(MaxHystAt, 2), sweepDir)
                    End If

                    If ResultDefs.NativeResultsEnabled(myNVdual.BJump_0, myNVdual.BJumpPerc_0, myNVdual.BJumpAt_0) Then
                        ReDim DjumpBuf(tv.VoltBuf.GetUpperBound(0))
                        ' For each start point j, the inner loop walks forward until the field
                        ' distance from ampArr(j) stops getting closer to _CoarseInc. DjumpBuf(j)
                        ' is therefore the output change over roughly one coarse step.
                        For j = 0 To tv.VoltBuf.GetUpperBound(0) - 1

                            ict = j
                            Do
                                NoBhysTrigger = System.Math.Abs(_CoarseInc - System.Math.Abs(ampArr(ict) - ampArr(j)))
                                ict = ict + 1
                            Loop While ict <= ampArr.GetUpperBound(0) AndAlso System.Math.Abs(_CoarseInc - System.Math.Abs(ampArr(ict) - ampArr(j))) <= NoBhysTrigger
                            ' The step back undoes the last advance, so ict is the last point
                            ' whose mismatch did not grow (index 2 in the trace above).
                            ict = ict - 1
                            DjumpBuf(j) = voltArr(ict) - voltArr(j)
                        Next j
                        sortAbsDiffU_D = gFrCW.AbsArray(DjumpBuf)
                        ' The largest absolute step is the jump, and its index gives the field
                        ' where the step starts.
                        gFrCW.MaxMin1D(sortAbsDiffU_D, BJumpVal, BJumpAtIndex, 0, 0)

                        BJumpUp = BJumpVal
                        BJumpDown = ampArr(BJumpAtIndex)

                        ' Example: a 2 mV jump on a 40 mV peak-to-peak swing gives 5%. A
                        ' non-positive swing reports 0.
                        If PkPkAmp > 0 Then BJumpPerc = (BJumpUp * 100) / PkPkAmp Else BJumpPerc = 0

                        ResultDefs.AddNativeResult(rslt, myNVdual.BJump_0, System.Math.Round(BJumpUp, 3), sweepDir)
                        ResultDefs.AddNativeResult(rslt, myNVdual.BJumpPerc_0, System.Math.Round(BJumpPerc, 3), sweepDir)
                        ResultDefs.AddNativeResult(rslt, myNVdual.BJumpAt_0, System.Math.Round(BJumpDown, 3), sweepDir)
                    End If

                    If IBias = 0 Then
                        Drr_Res = 0
                        workingAmp = 0
                    Else
                        ' workingAmp is the bleed-off-corrected resistance from the bias voltage.
                        ' With zero bias it is 0 and Drr_Res stays 0, skipping the divisions that
                        ' use it.
                        workingAmp = RemoveBleedOff.Invoke(1000 * tv.MRV(i) / IBias)
                    End If

                    Select Case _AmpUnits
                        Case UnitsEnum.mV
                            ' In mV mode, Drr_Res is the corrected swing resistance over the bias
                            ' resistance, in percent. Drr_Ohm converts mV to V. For example, max
                            ' 20, min -10 and MRV 0.5 give 100 * 0.03 / (-0.01 + 0.5) ≈ 6.12.
                            If IBias <> 0 Then Drr_Res = (100 * RemoveBleedOff.Invoke(PkPkAmp / IBias)) / workingAmp
                            Drr_Ohm = (100 * ((0.001 * maxVolt) - (0.001 * (minVolt)))) / (0.001F * minVolt + tv.MRV(i))
                        Case UnitsEnum.Ohm
                            If IBias <> 0 Then Drr_Res = (100 * RemoveBleedOff.Invoke(PkPkAmp / workingAmp))
                            ' In Ohm mode, the buffer is already in resistance units, so Drr_Ohm
                            ' is the swing as a percentage of the minimum. For any other unit,
                            ' both values keep their earlier values.
                            Drr_Ohm = (100 * (PkPkAmp / minVolt))
                    End Select
                    ResultDefs.AddNativeResult(rslt, myNVdual.Drr_0, Drr_Res, sweepDir)
                    ResultDefs.AddNativeResult(rslt, myNVdual.DrRmin_0, Drr_Ohm, sweepDir)
                    'For the first sweep where we have bi-directional sweeps get the mean amp
                    ResultDefs.AddNativeResult(rslt, myNVdual.MeanAmp_0, System.Math.Round((maxVolt + minVolt) / 2, 3), sweepDir)

                    Dim y_Mean As Double = (maxVolt + minVolt) / 2
                    ' The loop finds the first up-branch point where the output crosses the
                    ' midline y_Mean. With no crossing, the For loop leaves iLeft at nTotPts - 1.
                    For iLeft = 1 To nTotPts - 2    '** Start at - Amp Maxima &
                        '** compare Y values of Vout buffer to decide when to change sign
                        If UTILS.Sign(voltArr(iLeft - 1) - y_Mean) <> UTILS.Sign(voltArr(iLeft) - y_Mean) Then Exit For
                    Next

                    ' Equal neighbouring outputs would make the slope divide by zero, so the later
                    ' point's field is taken directly.
                    If voltArr(iLeft - 1) = voltArr(iLeft) Then         '** For case if two equal values are consecutive, it will cause an error!
                        tv.HCs(0) = ampArr(iLeft)
                    Else
                        '** Calc. H_soll in between measured values
                        '** H_soll = H_left + (Delta Y * Slope) to avoid DBZ Error
                        Dim Slope_Left As Double = (ampArr(iLeft) - ampArr(iLeft - 1)) / (voltArr(iLeft) - voltArr(iLeft - 1))
                        ' Linear interpolation gives the field at the midline. For example, fields
                        ' -10 and -8 with outputs -5 and 3 and y_Mean 1 give a slope of 0.25 and
                        ' -10 + 0.25 * 6 = -8.5.
                        tv.HCs(0) = ampArr(iLeft - 1) + Slope_Left * (y_Mean - voltArr(iLeft - 1))
                    End If

                    '** From Y_max to the right up to Data_Buf.UpperBound - TailELen (last point is different from previous one)
                    '** Note the fSweepUp or iSwwpDown is determined only for one channel 
                    For iRight = nTotPts To voltArr.GetUpperBound(0) - 2
                        ' The same crossing search runs on the return branch, starting at nTotPts.
                        ' With no crossing, iRight ends at the upper bound minus 1.
                        If UTILS.Sign(voltArr(iRight - 1) - y_Mean) <> UTILS.Sign(voltArr(iRight) - y_Mean) Then Exit For
                    Next

                    If voltArr(iRight - 1) = voltArr(iRight) Then
                        tv.HCs(1) = ampArr(iRight)
                    Else
                        Dim Slope_Right As Double = (ampArr(iRight) - ampArr(iRight - 1)) / (voltArr(iRight) - voltArr(iRight - 1))
                        tv.HCs(1) = ampArr(iRight - 1) + Slope_Right * (y_Mean - voltArr(iRight - 1))
                    End If

                    ' Example: crossings at -8.5 and 6.5 give an offset of (-8.5 + 6.5) / 2 = -1
                    ' and a coercivity of 15 / 2 = 7.5.
                    ResultDefs.AddNativeResult(rslt, myNVdual.HOffs_0, System.Math.Round((tv.HCs(0) + tv.HCs(1)) / 2, 3), sweepDir)
                    ResultDefs.AddNativeResult(rslt, myNVdual.HC_0, System.Math.Round(System.Math.Abs(tv.HCs(0) - tv.HCs(1)) / 2, 3), sweepDir)

                ' Channel 1 repeats the channel 0 steps, using MRV(iOther), dualChanVoltBuf and
                ' the _1 result names.
                Case 1
                    ResultDefs.AddNativeResult(rslt, myNVdual.OF_1, CheckOverflow(tv.MRV(iOther)), sweepDir)
                    ' Natural String for Volt and Cur and Res
                    ResultDefs.AddNativeResult(rslt, myNVdual.volt_1, System.Math.Round(tv.MRV(iOther), 3), sweepDir)
                    ResultDefs.AddNativeResult(rslt, myNVdual.cur_1, System.Math.Round(IBias, 3), sweepDir)
                    'Res is obsolete so to add it for compatibility I must use the convert to Ring method...
                    If Me.BridgeCircuit Then
                        chanRes = System.Double.NaN
                    Else
                        chanRes = RemoveBleedOff.Invoke(1000 * tv.MRV(iOther) / IBias)
                    End If
                    ResultDefs.AddNativeResult(rslt, myNVdual.res_1, chanRes.ToString("F2"), sweepDir)

                    If AbortTest Then Exit Sub

                    ' From here, ampArr and voltArr are rebuilt from fBuf paired with the second
                    ' channel's voltage buffer.
                    UTILS.ConvertTC_2Dto1D(fBuf, dualChanVoltBuf, ampArr, voltArr)

                    gFrCW.MaxMin1D(voltArr, maxVolt, 0, minVolt, 0)
                    ResultDefs.AddNativeResult(rslt, myNVdual.Min_1, System.Math.Round(minVolt, 3), sweepDir)
                    ResultDefs.AddNativeResult(rslt, myNVdual.Max_1, System.Math.Round(maxVolt, 3), sweepDir)

                    'calc the means
                    PkPkAmp = maxVolt - minVolt
                    ResultDefs.AddNativeResult(rslt, myNVdual.PkpKAmp_1, System.Math.Round(PkPkAmp, 3), sweepDir)

                    ' get the middle index
                    nTotPts = (voltArr.GetUpperBound(0) + 1) \ 2
                    '*** find the up and down index in the middle of buffer 
                    '*** which is nearest the sweep center
                    For i_SweepUp = 0 To nTotPts - 1
                        If System.Math.Abs(ampArr(i_SweepUp) - _SweepCenter) < System.Math.Abs(ampArr(iMax) - _SweepCenter) Then
                            iMax = i_SweepUp
                        End If
                    Next
                    For i_SweepDown = nTotPts To ampArr.GetUpperBound(0)
                        If System.Math.Abs(ampArr(i_SweepDown) - _SweepCenter) < System.Math.Abs(ampArr(i_Min) - _SweepCenter) Then
                            i_Min = i_SweepDown
                        End If
                    Next
                    nearX = (voltArr(iMax) + voltArr(i_Min)) / 2

                    ' As for channel 0, a zero maximum becomes 1e-10 and is carried into the later
                    ' results.
                    If maxVolt = 0 Then maxVolt = 1.0E-10
                    AsymSum = System.Math.Abs(maxVolt - nearX) + System.Math.Abs(minVolt - nearX)
                    If AsymSum <> 0 Then
                        PkPkAsym = ((System.Math.Abs(maxVolt - nearX) - System.Math.Abs(minVolt - nearX)) / (AsymSum)) * 100
                    End If
                    ResultDefs.AddNativeResult(rslt, myNVdual.PkPkAsym_1, System.Math.Round(PkPkAsym, 3), sweepDir)

                    ' The hysteresis, jump and dR/R steps below are identical to channel 0 apart
                    ' from the source buffer and the result names.
                    If ResultDefs.NativeResultsEnabled(myNVdual.Hyst_1, myNVdual.HystPerc_1) Then
                        ampUp = gFrCW.Subset1D(ampArr, 0, nTotPts)
                        sweepUp = gFrCW.Subset1D(voltArr, 0, nTotPts)
                        linSweeps = gFrCW.Reverse1D(gFrCW.Subset1D(voltArr, nTotPts, nTotPts))
                        absAddUpDown = gFrCW.SubArray(sweepUp, linSweeps)
                        absAddUpDown = gFrCW.AbsArray(absAddUpDown)

                        Hys = 0.0#
                        For j = 1 To absAddUpDown.GetUpperBound(0) - 1
                            Hys += absAddUpDown(j) * (ampUp(j) - ampUp(j - 1))
                        Next j
                        ResultDefs.AddNativeResult(rslt, myNVdual.Hyst_1, System.Math.Round(Hys, 3), sweepDir)

                        addUpDownLinEv = gFrCW.AddArray(sweepUp, linSweeps)
                        addUpDownLinEv = gFrCW.LinEvArray(addUpDownLinEv, 0.5, -minVolt)

                        Hyst2 = 0.0#
                        For j = 1 To absAddUpDown.GetUpperBound(0) - 1
                            Hyst2 += System.Math.Abs(addUpDownLinEv(j)) * (ampUp(j) - ampUp(j - 1))
                        Next j

                        If Hyst2 <> 0 Then HystPerc = Hys / Hyst2 * 100 Else HystPerc = 0
                        ResultDefs.AddNativeResult(rslt, myNVdual.HystPerc_1, System.Math.Round(HystPerc, 3), sweepDir)
                    End If

                    If ResultDefs.NativeResultsEnabled(myNVdual.MaxHyst_1, myNVdual.MaxHystAt_1) Then
                        gFrCW.MaxMin1D(absAddUpDown, MaxHystVal, MaxHystAtIndex, 0, 0)
                        MaxHystAt = ampArr(MaxHystAtIndex)
                        ResultDefs.AddNativeResult(rslt, myNVdual.MaxHyst_1, MaxHystVal.ToString("F3"), sweepDir)
                        ResultDefs.AddNativeResult(rslt, myNVdual.MaxHystAt_1, System.Math.Round(MaxHystAt, 2), sweepDir)
                    End If

                    If ResultDefs.NativeResultsEnabled(myNVdual.BJump_1, myNVdual.BJumpPerc_1, myNVdual.BJumpAt_1) Then
                        ' The jump buffer is sized from dualChanVoltBuf, not tv.VoltBuf, matching
                        ' this channel's data.
                        ReDim DjumpBuf(dualChanVoltBuf.GetUpperBound(0))
                        For j = 0 To dualChanVoltBuf.GetUpperBound(0) - 1
                            ict = j
                            Do
                                NoBhysTrigger = System.Math.Abs(_CoarseInc - System.Math.Abs(ampArr(ict) - ampArr(j)))
                                ict = ict + 1
                            Loop While ict <= ampArr.GetUpperBound(0) AndAlso System.Math.Abs(_CoarseInc - System.Math.Abs(ampArr(ict) - ampArr(j))) <= NoBhysTrigger
                            ict = ict - 1
                            DjumpBuf(j) = voltArr(ict) - voltArr(j)
                        Next j
                        sortAbsDiffU_D = gFrCW.AbsArray(DjumpBuf)
                        gFrCW.MaxMin1D(sortAbsDiffU_D, BJumpVal, BJumpAtIndex, 0, 0)

                        BJumpUp = BJumpVal
                        BJumpDown = ampArr(BJumpAtIndex)

                        If PkPkAmp > 0 Then BJumpPerc = (BJumpUp * 100) / PkPkAmp Else BJumpPerc = 0

                        ResultDefs.AddNativeResult(rslt, myNVdual.BJump_1, System.Math.Round(BJumpUp, 3), sweepDir)
                        ResultDefs.AddNativeResult(rslt, myNVdual.BJumpPerc_1, System.Math.Round(BJumpPerc, 3), sweepDir)
                        ResultDefs.AddNativeResult(rslt, myNVdual.BJumpAt_1, System.Math.Round(BJumpDown, 3), sweepDir)
                    End If

                    If IBias = 0 Then
                        Drr_Res = 0
                        workingAmp = 0
                    Else
                        workingAmp = RemoveBleedOff.Invoke(1000 * tv.MRV(iOther) / IBias)
                    End If

                    Select Case _AmpUnits
                        Case UnitsEnum.mV
                            If IBias <> 0 Then Drr_Res = (100 * RemoveBleedOff.Invoke(PkPkAmp / IBias)) / workingAmp
                            Drr_Ohm = (100 * ((0.001 * maxVolt) - (0.001 * (minVolt)))) / (0.001F * minVolt + tv.MRV(iOther))
                        Case UnitsEnum.Ohm
                            If IBias <> 0 Then Drr_Res = (100 * RemoveBleedOff.Invoke(PkPkAmp / workingAmp))
                            Drr_Ohm = (100 * (PkPkAmp / minVolt))
                    End Select
                    ResultDefs.AddNativeResult(rslt, myNVdual.Drr_1, Drr_Res, sweepDir)
                    ResultDefs.AddNativeResult(rslt, myNVdual.DrRmin_1, Drr_Ohm, sweepDir)
                    'For the first sweep where we have bi-directional sweeps get the mean amp
                    ResultDefs.AddNativeResult(rslt, myNVdual.MeanAmp_1, System.Math.Round((maxVolt + minVolt) / 2, 3), sweepDir)
                    ' The crossings go into a local array, so tv.HCs keeps the values written by
                    ' the channel 0 branch.
                    Dim HC() As Double
                    ReDim HC(1)
                    Dim y_Mean As Double = (maxVolt + minVolt) / 2
                    For iLeft = 1 To nTotPts - 2    '** Start at - Amp Maxima &
                        '** compare Y values of Vout buffer to decide when to change sign
                        If UTILS.Sign(voltArr(iLeft - 1) - y_Mean) <> UTILS.Sign(voltArr(iLeft) - y_Mean) Then Exit For
                    Next

                    If voltArr(iLeft - 1) = voltArr(iLeft) Then         '** For case if two equal values are consecutive, it will cause an error!
                        HC(0) = ampArr(iLeft)
                    Else
                        '** Calc. H_soll in between measured values
                        '** H_soll = H_left + (Delta Y * Slope) to avoid DBZ Error
                        Dim Slope_Left As Double = (ampArr(iLeft) - ampArr(iLeft - 1)) / (voltArr(iLeft) - voltArr(iLeft - 1))
                        HC(0) = ampArr(iLeft - 1) + Slope_Left * (y_Mean - voltArr(iLeft - 1))
                    End If

                    '** From Y_max to the right up to Data_Buf.UpperBound - TailELen (last point is different from previous one)
                    '** Note the fSweepUp or iSwwpDown is determined only for one channel 
                    For iRight = nTotPts To voltArr.GetUpperBound(0) - 2
                        If UTILS.Sign(voltArr(iRight - 1) - y_Mean) <> UTILS.Sign(voltArr(iRight) - y_Mean) Then Exit For
                    Next

                    If voltArr(iRight - 1) = voltArr(iRight) Then
                        HC(1) = ampArr(iRight)
                    Else
                        Dim Slope_Right As Double = (ampArr(iRight) - ampArr(iRight - 1)) / (voltArr(iRight) - voltArr(iRight - 1))
                        HC(1) = ampArr(iRight - 1) + Slope_Right * (y_Mean - voltArr(iRight - 1))
                    End If

                    ResultDefs.AddNativeResult(rslt, myNVdual.HOffs_1, System.Math.Round((HC(0) + HC(1)) / 2, 3), sweepDir)
                    ' The offset and half-width are derived the same way as for channel 0, from
                    ' this channel's two crossings.
                    ResultDefs.AddNativeResult(rslt, myNVdual.HC_1, System.Math.Round(System.Math.Abs(HC(0) - HC(1)) / 2, 3), sweepDir)

            End Select
        Catch ex As Exception
            ' Errors from either channel are reported under the name "CalcTransferNew" with this
            ' module's ErrModID.
            UTILS.ExceptionHandler("CalcTransferNew", ex, ErrModID)
        End Try

    End Sub

#End Region

End Class
