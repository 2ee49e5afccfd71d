' Computes transfer-curve results for each of two measurement channels and reads the bias current
' of one or both isolated channels. CalcTransferNewDual takes the measured port pA from the
' hardware MR channel and uses the other port pB for channel 1. It reports the DC operating point,
' then splits the sweep buffer into sweep positions (nHead) and measured values (nTail), treating
' the second half as the return pass. From these it derives extremes, asymmetry, hysteresis, jumps
' over a coarse step, resistance-change percentages and the two mean-level crossings. MeasureI
' changes MRChannel only while it reads both channels, and then restores it.
Option Strict Off
Option Explicit On

Imports System.Math

Imports Quasi97
Imports Gigasoft.ProEssentials.Enums
Imports CWAnalysisAdaptor
Imports QPSSplitLib

Partial Public Class clsAngleVBias
    Inherits clsQSTTestNET

    Implements iMultiChannel



    ''' <summary>
    ''' Adds results for chan 0 (port pA, tv.VoltBuf) or chan 1 (port pB, dualChanVoltBuf), tagging
    ''' each with the current cycle; any other chan adds nothing. Both branches run the same steps.
    ''' Results added before an exception stay in rslt.
    ''' </summary>
    Private Sub CalcTransferNewDual(ByVal rslt As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar, ByVal chan As Short)
        Dim pA As Short 'uController measure port, need to switch isolated amps
        Dim pB As Short
        Dim HrrPct As Double, HrrPctRmin As Single, Hyst, HystPerc, PkPkPct As Double
        Dim Index, MaxHystIndex, i As Integer
        Dim MaxHystValue, MaxHystAt As Double
        Dim BJump, BJumpPct, BJumpAt As Double

        ' nHead and nTail start as Nothing and are filled by ConvertTC_2Dto1D.
        Dim nHead() As Double = Nothing : Dim SubArrays() As Double

        Dim nTail() As Double = Nothing, newArray, newArray2 As Double()
        ' AbsFArray stays Nothing unless the hysteresis block runs, and the max-hysteresis block
        ' tests for that; the jump block later overwrites it.
        Dim AbsFArray() As Double = Nothing

        Dim MaxVal As Double
        Dim MeanAmp, MinValue As Double
        Dim mBJump As Double
        Dim amp As Double
        Dim Index2 As Integer

        Dim NumPts As Integer
        ' tIndex and Index2 start at 0 as running best indices. Index2 stays 0 unless some point
        ' in the second half is strictly closer to _SweepCenter than point 0.
        Dim tIndex As Integer, FwhtMid As Double, drrMinPct As Double
        Dim currentCycle As Short
        currentCycle = algStep.Cycle

        pA = modMain.qst.QSTHardware.MRChannel
        ' (pA + 1) Mod 2 swaps the ports, so 0 gives 1 and 1 gives 0.
        pB = (pA + 1) Mod 2

        Try
            Select Case chan
                Case 0

                    ResultDefs.AddNativeResult(rslt, myNVdual.OF_0, CheckOverflow(tv.MRI(pA)), currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.volt_0, Math.Round(tv.MRV(pA), 3), currentCycle)
                    ' Current is reported multiplied by 1000. Resistance values are V/I passed
                    ' through RemoveBleedOff and sent as two-decimal strings.
                    ResultDefs.AddNativeResult(rslt, myNVdual.cur_0, Math.Round(1000.0 * tv.MRI(pA), 3), currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.res_0, RemoveBleedOff(tv.MRV(pA) / tv.MRI(pA)).ToString("F2"), currentCycle)

                    '2pt res = [Vbias/I] - isolation resistance offset
                    ResultDefs.AddNativeResult(rslt, myNVdual.TwoptRes_0, RemoveBleedOff(_VBias / tv.MRI(pA) - UTILS.ISOResOffset(pA, _DeviceType)).ToString("F2"), currentCycle)

                    ' The abort check comes after the DC results, so those are kept while every
                    ' curve result is skipped.
                    If AbortTest Then Exit Sub
                    UTILS.ConvertTC_2Dto1D(fBuf, tv.VoltBuf, nHead, nTail)
                    ' MaxVal and MinValue come from the whole buffer, covering both sweep halves.
                    modMain.gFrCW.MaxMin1D(nTail, MaxVal, 0, MinValue, 0, 0, -1)

                    ResultDefs.AddNativeResult(rslt, myNVdual.Min_0, Math.Round(MinValue, 3), currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.Max_0, Math.Round(MaxVal, 3), currentCycle)

                    'Added 4/12/2012
                    Dim PeakValue As Double = MaxVal - MinValue
                    ResultDefs.AddNativeResult(rslt, myNVdual.PkpKAmp_0, Math.Round(PeakValue, 3), currentCycle)

                    ' Integer division halves the point count: 201 points give NumPts = 100, so
                    ' the second half spans indices 100..200.
                    NumPts = nTail.Length \ 2
                    Dim kk As Integer
                    For kk = 0 To NumPts - 1
                        ' Finds the first-half point whose sweep position is nearest _SweepCenter;
                        ' the strict < keeps the earliest of tied points.
                        If Abs(nHead(kk) - _SweepCenter) < Abs(nHead(tIndex) - _SweepCenter) Then
                            tIndex = kk
                        End If
                    Next
                    For kk = NumPts To nHead.Length - 1
                        If Abs(nHead(kk) - _SweepCenter) < Abs(nHead(Index2) - _SweepCenter) Then
                            Index2 = kk
                        End If
                    Next
                    ' FwhtMid is the mean of the two passes' values at the sweep centre, the
                    ' reference level for the asymmetry figure.
                    FwhtMid = (nTail(tIndex) + nTail(Index2)) / 2.0

                    ' Zero MaxVal is nudged to a tiny value, and that changed MaxVal feeds every
                    ' later figure, including MeanAmp.
                    If MaxVal = 0 Then MaxVal = 0.0000000001
                    mBJump = Abs(MaxVal - FwhtMid) + Abs(MinValue - FwhtMid)

                    If mBJump <> 0 Then
                        ' Example: MaxVal 6, MinValue -2, FwhtMid 0 gives (6 - 2) / 8 * 100 = 50.
                        ' A symmetric 5 and -3 around 1 gives 0. When mBJump is 0, PkPkPct keeps
                        ' its earlier value.
                        PkPkPct = (Abs(MaxVal - FwhtMid) - Abs(MinValue - FwhtMid)) / mBJump * 100
                    End If
                    ResultDefs.AddNativeResult(rslt, myNVdual.PkPkAsym_0, Math.Round(PkPkPct, 3), currentCycle)

                    ' The area work runs only when one of its two results is requested.
                    If ResultDefs.NativeResultsEnabled(myNVdual.Hyst_0, myNVdual.HystPerc_0) Then
                        'Added 1/30/06
                        'Calculates the area between the curves' with the absolute value of the curves' difference
                        Dim tNHead As Double() = gFrCW.Subset1D(nHead, 0, NumPts)
                        Dim tNTail As Double() = gFrCW.Subset1D(nTail, 0, NumPts)
                        ' Reversing the second half lines up index i of both passes at matching
                        ' sweep positions. Taking NumPts points from NumPts drops the last point
                        ' of an odd-length buffer.
                        Dim tNTail2 As Double() = gFrCW.Reverse1D(gFrCW.Subset1D(nTail, NumPts, NumPts))
                        SubArrays = gFrCW.SubArray(tNTail, tNTail2)
                        AbsFArray = gFrCW.AbsArray(SubArrays)

                        Hyst = 0
                        ' The sum runs from i = 1 to the upper bound minus 1, weighting
                        ' |difference| at i by the step from i-1. Example: |d| = 0,2,2,0 with 0.5
                        ' steps gives 2*0.5 + 2*0.5 = 2.
                        For i = 1 To AbsFArray.GetUpperBound(0) - 1
                            Hyst += (AbsFArray(i) * (tNHead(i) - tNHead(i - 1)))
                        Next i
                        ResultDefs.AddNativeResult(rslt, myNVdual.Hyst_0, Math.Round(Hyst, 3), currentCycle)

                        newArray = gFrCW.AddArray(tNTail, tNTail2)
                        newArray2 = gFrCW.LinEvArray(newArray, 0.5, -MinValue)

                        ' Normalized Y2 - f(x)
                        ' LinEv(x, f(x), A, B, C, D)   'A*f(x)+B*(x)+C, eval D
                        Dim TotalArea As Double = 0
                        ' TotalArea uses the same intervals as Hyst, so the percentage compares
                        ' like with like.
                        For i = 1 To AbsFArray.GetUpperBound(0) - 1
                            TotalArea += Abs(newArray2(i)) * (tNHead(i) - tNHead(i - 1))
                        Next i

                        ' Example: Hyst 2 over TotalArea 40 gives 5%. A zero area reports 0
                        ' instead of dividing.
                        If TotalArea <> 0 Then HystPerc = Hyst / TotalArea * 100 Else HystPerc = 0
                        ResultDefs.AddNativeResult(rslt, myNVdual.HystPerc_0, Math.Round(HystPerc, 3), currentCycle)
                    End If

                    If ResultDefs.NativeResultsEnabled(myNVdual.MaxHyst_0, myNVdual.MaxHystAt_0) Then
                        ' AbsFArray comes from the hysteresis block above, or is built here the
                        ' same way when that block did not run.
                        If AbsFArray Is Nothing Then AbsFArray = gFrCW.AbsArray(gFrCW.SubArray(gFrCW.Subset1D(nTail, 0, NumPts), gFrCW.Reverse1D(gFrCW.Subset1D(nTail, NumPts, NumPts))))
                        gFrCW.MaxMin1D(AbsFArray, MaxHystValue, MaxHystIndex, 0, 0, 0, -1)
                        ' MaxHystIndex indexes first-half arrays, so nHead at that index is the
                        ' first-pass sweep position of the widest gap.
                        MaxHystAt = nHead(MaxHystIndex)
                        ResultDefs.AddNativeResult(rslt, myNVdual.MaxHyst_0, MaxHystValue.ToString("F3"), currentCycle)    'Added 1/30/06
                        ResultDefs.AddNativeResult(rslt, myNVdual.MaxHystAt_0, Math.Round(MaxHystAt, 2), currentCycle)
                    End If

                    ' For each point, the code looks forward for the point whose sweep distance is
                    ' closest to _CoarseInc and records the change in value between the two.
                    If ResultDefs.NativeResultsEnabled(myNVdual.BJump_0, myNVdual.BJumpPerc_0, myNVdual.BJumpAt_0) Then
                        Dim BJumpArray() As Double
                        ' Both channels size and iterate this array from tv.VoltBuf, so nHead and
                        ' nTail must be at least that long. The last entry is never written and
                        ' stays 0.
                        ReDim BJumpArray(tv.VoltBuf.GetUpperBound(0))

                        For i = 0 To tv.VoltBuf.GetUpperBound(0) - 1
                            Dim ii As Integer = i
                            Dim CentDiff As Double
                            Do
                                CentDiff = Abs(_CoarseInc - Abs(nHead(ii) - nHead(i)))
                                ii += 1
                            Loop While ii <= nHead.GetUpperBound(0) AndAlso Abs(_CoarseInc - Abs(nHead(ii) - nHead(i))) <= CentDiff
                            ' Steps back to the last best point. When the scan runs off the end,
                            ' this lands on the final index.
                            ii -= 1
                            BJumpArray(i) = nTail(ii) - nTail(i)
                        Next

                        AbsFArray = gFrCW.AbsArray(BJumpArray)
                        gFrCW.MaxMin1D(AbsFArray, amp, Index, 0, 0, 0, -1)
                        BJump = amp
                        BJumpAt = nHead(Index)

                        ' Example: BJump 0.2 with PeakValue 4 gives 5%. A flat curve reports 0.
                        If PeakValue > 0 Then
                            BJumpPct = BJump * 100.0 / PeakValue
                        Else
                            BJumpPct = 0
                        End If

                        ResultDefs.AddNativeResult(rslt, myNVdual.BJump_0, Math.Round(BJump, 3), currentCycle)
                        ResultDefs.AddNativeResult(rslt, myNVdual.BJumpPerc_0, Math.Round(BJumpPct, 3), currentCycle)
                        ResultDefs.AddNativeResult(rslt, myNVdual.BJumpAt_0, Math.Round(BJumpAt, 3), currentCycle)
                    End If

                    ' HrrPctRmin is the baseline V/I resistance held as a Single and is the
                    ' divisor of the first three unit branches.
                    HrrPctRmin = RemoveBleedOff(tv.MRV(pA) / tv.MRI(pA))
                    ' The branch depends on _AmpUnits. If no branch matches, HrrPct and drrMinPct
                    ' keep their earlier values, 0 on the first pass.
                    If _AmpUnits = 0 Then           'ohms
                        HrrPct = 100 * RemoveBleedOff(tv.MRV(pA) / (tv.MRI(pA) + MinValue * 0.001F) - tv.MRV(pA) / (tv.MRI(pA) + MaxVal * 0.001F)) / HrrPctRmin
                        drrMinPct = 100 * RemoveBleedOff(tv.MRV(pA) / (tv.MRI(pA) + MinValue * 0.001) - tv.MRV(pA) / (tv.MRI(pA) + MaxVal * 0.001F)) / RemoveBleedOff(tv.MRV(pA) / (tv.MRI(pA) + 0.001F * MaxVal))
                    ElseIf _AmpUnits = UnitsEnum.uV Then                  'uV
                        HrrPct = 100 * RemoveBleedOff(PeakValue * 0.001 / tv.MRI(pA)) / HrrPctRmin
                        drrMinPct = 100 * RemoveBleedOff(0.001 * MaxVal - 0.001 * MinValue) / RemoveBleedOff(0.001F * MinValue + tv.MRV(pA))
                    ElseIf _AmpUnits = UnitsEnum.mV Or _AmpUnits = UnitsEnum.mV4Pt Then     'mV
                        HrrPct = 100 * (RemoveBleedOff(MaxVal / tv.MRI(pA)) - RemoveBleedOff(MinValue / tv.MRI(pA))) / HrrPctRmin
                        ' Example: MaxVal 3 and MinValue 2 give 50. A MinValue of 0 produces an
                        ' infinite or NaN Double, not an exception.
                        drrMinPct = 100 * (MaxVal - MinValue) / MinValue
                    ElseIf _AmpUnits = UnitsEnum.Ohm Then             'ohms
                        HrrPct = 100 * (RemoveBleedOff(PeakValue) / HrrPctRmin)
                        drrMinPct = 100 * (PeakValue / MinValue)
                    End If

                    ' Zero bias current forces HrrPct to 0 after the fact, while drrMinPct is
                    ' reported as computed.
                    If tv.MRI(pA) = 0 Then HrrPct = 0
                    ResultDefs.AddNativeResult(rslt, myNVdual.Drr_0, HrrPct, currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.DrRmin_0, drrMinPct, currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.MeanAmp_0, Math.Round((MaxVal + MinValue) / 2, 3), currentCycle)

                    ' MeanAmp is the level whose crossings on each pass define the two switching
                    ' sweep positions.
                    MeanAmp = (MaxVal + MinValue) / 2

                    Dim rIndex As Integer

                    ' Stops at the first sign change of value minus MeanAmp in the first half.
                    ' With no crossing, rIndex ends at NumPts - 1 and the last two first-half
                    ' points are used.
                    For rIndex = 1 To NumPts - 2
                        If UTILS.Sign(nTail(rIndex - 1) - MeanAmp) <> UTILS.Sign(nTail(rIndex) - MeanAmp) Then Exit For
                    Next
                    ' Equal neighbouring values would divide by zero in the slope, so the sweep
                    ' position is taken directly.
                    If nTail(rIndex - 1) = nTail(rIndex) Then
                        tv.HCs(0) = nHead(rIndex)
                    Else
                        Dim slope As Double = (nHead(rIndex) - nHead(rIndex - 1)) / (nTail(rIndex) - nTail(rIndex - 1))
                        ' Linear interpolation: nHead 10 and 12 with nTail 1 and 3, at MeanAmp 2,
                        ' gives 10 + 1 * 1 = 11.
                        tv.HCs(0) = nHead(rIndex - 1) + slope * (MeanAmp - nTail(rIndex - 1))
                    End If

                    ' Starting at NumPts makes the first comparison straddle the boundary between
                    ' halves. With no crossing, rIndex ends at the upper bound minus 1.
                    For rIndex = NumPts To nTail.GetUpperBound(0) - 2
                        If UTILS.Sign(nTail(rIndex - 1) - MeanAmp) <> UTILS.Sign(nTail(rIndex) - MeanAmp) Then Exit For
                    Next
                    If nTail(rIndex - 1) = nTail(rIndex) Then
                        tv.HCs(1) = nHead(rIndex)
                    Else
                        Dim slope As Double = (nHead(rIndex) - nHead(rIndex - 1)) / (nTail(rIndex) - nTail(rIndex - 1))
                        tv.HCs(1) = nHead(rIndex - 1) + slope * (MeanAmp - nTail(rIndex - 1))
                    End If
                    ' Offset is the midpoint of the two crossings and HC is half their separation:
                    ' 11 and -9 give an offset of 1 and an HC of 10.
                    ResultDefs.AddNativeResult(rslt, myNVdual.HOffs_0, Math.Round((tv.HCs(0) + tv.HCs(1)) / 2, 3), currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.HC_0, Math.Round(Abs(tv.HCs(0) - tv.HCs(1)) / 2, 3), currentCycle)

                ' Channel 1 repeats the channel 0 steps using port pB and dualChanVoltBuf.
                Case 1
                    ResultDefs.AddNativeResult(rslt, myNVdual.OF_1, CheckOverflow(tv.MRI(pB)), currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.volt_1, Math.Round(tv.MRV(pB), 3), currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.cur_1, Math.Round(1000.0 * tv.MRI(pB), 3), currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.res_1, RemoveBleedOff(tv.MRV(pB) / tv.MRI(pB)).ToString("F2"), currentCycle)

                    '2pt res = [Vbias/I] - isolation resistance offset
                    ResultDefs.AddNativeResult(rslt, myNVdual.TwoptRes_1, RemoveBleedOff(_VBias / tv.MRI(pB) - UTILS.ISOResOffset(pB, _DeviceType)).ToString("F2"), currentCycle)

                    If AbortTest Then Exit Sub


                    ' Unlike channel 0, the values come from dualChanVoltBuf.
                    UTILS.ConvertTC_2Dto1D(fBuf, dualChanVoltBuf, nHead, nTail)
                    modMain.gFrCW.MaxMin1D(nTail, MaxVal, 0, MinValue, 0, 0, -1)


                    ResultDefs.AddNativeResult(rslt, myNVdual.Min_1, Math.Round(MinValue, 3), currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.Max_1, Math.Round(MaxVal, 3), currentCycle)

                    'Added 4/12/2012
                    Dim PeakValue As Double = MaxVal - MinValue
                    ResultDefs.AddNativeResult(rslt, myNVdual.PkpKAmp_1, Math.Round(PeakValue, 3), currentCycle)

                    NumPts = nTail.Length \ 2
                    Dim kk As Integer
                    For kk = 0 To NumPts - 1
                        If Abs(nHead(kk) - _SweepCenter) < Abs(nHead(tIndex) - _SweepCenter) Then
                            tIndex = kk
                        End If
                    Next
                    For kk = NumPts To nHead.Length - 1
                        If Abs(nHead(kk) - _SweepCenter) < Abs(nHead(Index2) - _SweepCenter) Then
                            Index2 = kk
                        End If
                    Next
                    FwhtMid = (nTail(tIndex) + nTail(Index2)) / 2.0

                    If MaxVal = 0 Then MaxVal = 0.0000000001
                    mBJump = Abs(MaxVal - FwhtMid) + Abs(MinValue - FwhtMid)
                    If mBJump <> 0 Then
                        PkPkPct = (Abs(MaxVal - FwhtMid) - Abs(MinValue - FwhtMid)) / mBJump * 100
                    End If
                    ResultDefs.AddNativeResult(rslt, myNVdual.PkPkAsym_1, Math.Round(PkPkPct, 3), currentCycle)

                    If ResultDefs.NativeResultsEnabled(myNVdual.Hyst_1, myNVdual.HystPerc_1) Then
                        'Added 1/30/06
                        'Calculates the area between the curves' with the absolute value of the curves' difference
                        Dim tNHead As Double() = gFrCW.Subset1D(nHead, 0, NumPts)
                        Dim tNTail As Double() = gFrCW.Subset1D(nTail, 0, NumPts)
                        Dim tNTail2 As Double() = gFrCW.Reverse1D(gFrCW.Subset1D(nTail, NumPts, NumPts))
                        SubArrays = gFrCW.SubArray(tNTail, tNTail2)
                        AbsFArray = gFrCW.AbsArray(SubArrays)

                        Hyst = 0
                        For i = 1 To AbsFArray.GetUpperBound(0) - 1
                            Hyst += (AbsFArray(i) * (tNHead(i) - tNHead(i - 1)))
                        Next i
                        ResultDefs.AddNativeResult(rslt, myNVdual.Hyst_1, Math.Round(Hyst, 3), currentCycle)

                        newArray = gFrCW.AddArray(tNTail, tNTail2)
                        newArray2 = gFrCW.LinEvArray(newArray, 0.5, -MinValue)

                        ' Normalized Y2 - f(x)
                        ' LinEv(x, f(x), A, B, C, D)   'A*f(x)+B*(x)+C, eval D
                        Dim TotalArea As Double = 0
                        For i = 1 To AbsFArray.GetUpperBound(0) - 1
                            TotalArea += Abs(newArray2(i)) * (tNHead(i) - tNHead(i - 1))
                        Next i

                        If TotalArea <> 0 Then HystPerc = Hyst / TotalArea * 100 Else HystPerc = 0
                        ResultDefs.AddNativeResult(rslt, myNVdual.HystPerc_1, Math.Round(HystPerc, 3), currentCycle)
                    End If

                    If ResultDefs.NativeResultsEnabled(myNVdual.MaxHyst_1, myNVdual.MaxHystAt_1) Then
                        ' This uses AbsFArray from the channel 1 hysteresis block above, or
                        ' builds it the same way when that block did not run.
                        If AbsFArray Is Nothing Then AbsFArray = gFrCW.AbsArray(gFrCW.SubArray(gFrCW.Subset1D(nTail, 0, NumPts), gFrCW.Reverse1D(gFrCW.Subset1D(nTail, NumPts, NumPts))))
                        gFrCW.MaxMin1D(AbsFArray, MaxHystValue, MaxHystIndex, 0, 0, 0, -1)
                        MaxHystAt = nHead(MaxHystIndex)
                        ResultDefs.AddNativeResult(rslt, myNVdual.MaxHyst_1, MaxHystValue.ToString("F3"), currentCycle)    'Added 1/30/06
                        ResultDefs.AddNativeResult(rslt, myNVdual.MaxHystAt_1, Math.Round(MaxHystAt, 2), currentCycle)
                    End If

                    If ResultDefs.NativeResultsEnabled(myNVdual.BJump_1, myNVdual.BJumpPerc_1, myNVdual.BJumpAt_1) Then
                        Dim BJumpArray() As Double
                        ' This still sizes from tv.VoltBuf while nHead and nTail come from
                        ' dualChanVoltBuf, so both buffers must be at least as long.
                        ReDim BJumpArray(tv.VoltBuf.GetUpperBound(0))

                        For i = 0 To tv.VoltBuf.GetUpperBound(0) - 1
                            Dim ii As Integer = i
                            Dim CentDiff As Double
                            Do
                                CentDiff = Abs(_CoarseInc - Abs(nHead(ii) - nHead(i)))
                                ii += 1
                            Loop While ii <= nHead.GetUpperBound(0) AndAlso Abs(_CoarseInc - Abs(nHead(ii) - nHead(i))) <= CentDiff
                            ii -= 1
                            BJumpArray(i) = nTail(ii) - nTail(i)
                        Next

                        AbsFArray = gFrCW.AbsArray(BJumpArray)
                        gFrCW.MaxMin1D(AbsFArray, amp, Index, 0, 0, 0, -1)
                        BJump = amp
                        BJumpAt = nHead(Index)

                        If PeakValue > 0 Then
                            BJumpPct = BJump * 100.0 / PeakValue
                        Else
                            BJumpPct = 0
                        End If

                        ResultDefs.AddNativeResult(rslt, myNVdual.BJump_1, Math.Round(BJump, 3), currentCycle)
                        ResultDefs.AddNativeResult(rslt, myNVdual.BJumpPerc_1, Math.Round(BJumpPct, 3), currentCycle)
                        ResultDefs.AddNativeResult(rslt, myNVdual.BJumpAt_1, Math.Round(BJumpAt, 3), currentCycle)
                    End If

                    ' Baseline resistance for channel 1 uses port pB's voltage and current.
                    HrrPctRmin = RemoveBleedOff(tv.MRV(pB) / tv.MRI(pB))

                    If _AmpUnits = 0 Then           'ohms
                        HrrPct = 100 * RemoveBleedOff(tv.MRV(pB) / (tv.MRI(pB) + MinValue * 0.001F) - tv.MRV(pB) / (tv.MRI(pB) + MaxVal * 0.001F)) / HrrPctRmin
                        drrMinPct = 100 * RemoveBleedOff(tv.MRV(pB) / (tv.MRI(pB) + MinValue * 0.001) - tv.MRV(pB) / (tv.MRI(pB) + MaxVal * 0.001F)) / RemoveBleedOff(tv.MRV(pB) / (tv.MRI(pB) + 0.001F * MaxVal))
                    ElseIf _AmpUnits = UnitsEnum.uV Then                  'uV
                        HrrPct = 100 * RemoveBleedOff(PeakValue * 0.001 / tv.MRI(pB)) / HrrPctRmin
                        drrMinPct = 100 * RemoveBleedOff(0.001 * MaxVal - 0.001 * MinValue) / RemoveBleedOff(0.001F * MinValue + tv.MRV(pB))
                    ElseIf _AmpUnits = UnitsEnum.mV Or _AmpUnits = UnitsEnum.mV4Pt Then     'mV
                        HrrPct = 100 * (RemoveBleedOff(MaxVal / tv.MRI(pB)) - RemoveBleedOff(MinValue / tv.MRI(pB))) / HrrPctRmin
                        drrMinPct = 100 * (MaxVal - MinValue) / MinValue
                    ElseIf _AmpUnits = UnitsEnum.Ohm Then             'ohms
                        HrrPct = 100 * (RemoveBleedOff(PeakValue) / HrrPctRmin)
                        drrMinPct = 100 * (PeakValue / MinValue)
                    End If

                    If tv.MRI(pB) = 0 Then HrrPct = 0
                    ResultDefs.AddNativeResult(rslt, myNVdual.Drr_1, HrrPct, currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.DrRmin_1, drrMinPct, currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.MeanAmp_1, Math.Round((MaxVal + MinValue) / 2, 3), currentCycle)

                    MeanAmp = (MaxVal + MinValue) / 2

                    Dim rIndex As Integer

                    For rIndex = 1 To NumPts - 2
                        If UTILS.Sign(nTail(rIndex - 1) - MeanAmp) <> UTILS.Sign(nTail(rIndex) - MeanAmp) Then Exit For
                    Next
                    If nTail(rIndex - 1) = nTail(rIndex) Then
                        tv.HCs(0) = nHead(rIndex)
                    Else
                        Dim slope As Double = (nHead(rIndex) - nHead(rIndex - 1)) / (nTail(rIndex) - nTail(rIndex - 1))
                        tv.HCs(0) = nHead(rIndex - 1) + slope * (MeanAmp - nTail(rIndex - 1))
                    End If

                    For rIndex = NumPts To nTail.GetUpperBound(0) - 2
                        If UTILS.Sign(nTail(rIndex - 1) - MeanAmp) <> UTILS.Sign(nTail(rIndex) - MeanAmp) Then Exit For
                    Next
                    If nTail(rIndex - 1) = nTail(rIndex) Then
                        tv.HCs(1) = nHead(rIndex)
                    Else
                        Dim slope As Double = (nHead(rIndex) - nHead(rIndex - 1)) / (nTail(rIndex) - nTail(rIndex - 1))
                        tv.HCs(1) = nHead(rIndex - 1) + slope * (MeanAmp - nTail(rIndex - 1))
                    End If
                    ResultDefs.AddNativeResult(rslt, myNVdual.HOffs_1, Math.Round((tv.HCs(0) + tv.HCs(1)) / 2, 3), currentCycle)
                    ResultDefs.AddNativeResult(rslt, myNVdual.HC_1, Math.Round(Abs(tv.HCs(0) - tv.HCs(1)) / 2, 3), currentCycle)

            End Select
        Catch ex As Exception
            ' The exception is passed to ExceptionHandler under the name "CalcTransferNew" and not
            ' rethrown.
            UTILS.ExceptionHandler("CalcTransferNew", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>Dual Core 4x, Dual Channel</summary>
    ''' <param name="chan">2 for both channels, 0 for Circuit A selection, 1 for Circuit B</param>
    Private Sub MeasureI(ByRef chan As Short, ByRef MRIRet() As Single)
        Dim pA As Short


        Dim e As Quasi97.cls2xBarG3 = modMain.qst.Barx2G3Parameters
        ' Raw per-channel readings: index 0 for the first channel and 1 for the second, both 0
        ' until read.
        Dim MRIG3(1) As Single
        Dim qst As QST2001Plus = modMain.qst.QSTHardware


        ' For both channels, the split input is deselected and MRChannel is switched to MR1MR2 for
        ' one paired read. The saved channel is restored so later use of MRChannel sees the same
        ' port.
        If chan = 2 Then
            'We're measuring both channels.  Need to demux.
            modMain.qst.QSTHardware.TCSplitSelectInput(False)
            pA = modMain.qst.QSTHardware.MRChannel
            modMain.qst.QSTHardware.MRChannel = MR1MR2
            modMain.qst.QSTHardware.HReadADCRet(10, 0, MRIG3(0), MRIG3(1))
            ' Each reading is divided by its channel's DCV gain, then DCVOffset / 1000 and 0.001
            ' times the isolation amp offset are subtracted.
            MRIG3(0) = MRIG3(0) / qst.DCVGain(0) - e.DCVOffset(0) / 1000 - 0.001 * modMain.qst.Barx2G3Parameters.ISOAmpOffset(0)
            MRIG3(1) = MRIG3(1) / qst.DCVGain(1) - e.DCVOffset(1) / 1000 - 0.001 * modMain.qst.Barx2G3Parameters.ISOAmpOffset(1)
            modMain.qst.QSTHardware.MRChannel = pA
        Else
            ' The chan + 1 bit test selects the channel: chan 0 sets bit 1 for index 0, and chan 1
            ' sets bit 2 for index 1. Option Strict Off turns the nonzero result into True.
            If ((chan + 1) And 1) Then MRIG3(0) = qst.HReadLoGain(0, 10) - 0.001 * modMain.qst.Barx2G3Parameters.ISOAmpOffset(0)
            If ((chan + 1) And 2) Then MRIG3(1) = qst.HReadLoGain(1, 10) - 0.001 * modMain.qst.Barx2G3Parameters.ISOAmpOffset(1)
        End If

        ' Scales by 1000 over the isolation measure gain. Entries for unselected channels are left
        ' untouched, and MRIRet needs at least two elements.
        If ((chan + 1) And 1) Then MRIRet(0) = 1000 * MRIG3(0) / modMain.qst.Barx2G3Parameters.ISOMeasureGain(0)
        If ((chan + 1) And 2) Then MRIRet(1) = 1000 * MRIG3(1) / modMain.qst.Barx2G3Parameters.ISOMeasureGain(1)

        ' Releases only this local reference to the hardware object.
        qst = Nothing
    End Sub

End Class
