' Turns fine-sweep data for one or two measurement channels into per-cycle results, and computes
' window-based waveform metrics for a single sweep. CalculateUserResultsDualChan picks the HOffs
' value for the channel and cycle, runs each enabled result type into a scratch ResultNet, and
' then copies the enabled rows into the caller's ResultNet. CalcSubset splits one sweep into its
' forward and reverse halves and derives peak-to-peak, asymmetry, hysteresis, jump and
' resistance-change figures inside a field window. SkipUnitSet is class state that the
' dual-channel routine sets and clears around each result type.
Option Explicit On
Imports Microsoft.VisualBasic
Imports Quasi97
Imports System.Collections.Generic
Imports System.Data
Imports System.Math
Imports System.Windows.Forms

Partial Public Class clsAngleIBias
Inherits clsQSTTestNET

    Implements iMultiChannel


#Region "   Regions   Members  "

    '**  name of module for error messages

#Region "   Regions   NV Settings  "

    '**  holds reference to algorithm members of NVData class

#End Region

#Region "   Regions   Local Copies (from NV)  "

    '**  dual channel buffers
#End Region

#Region "   Regions   Misc  "

    '**  variables for supporting algorithm code

#End Region

#End Region

    ''' <summary>
    ''' Channel 0 reads tv.VoltBuf and channel 1 reads dualChanVoltBuf; otherwise the two branches
    ''' differ only in their HOffs key and their "CHn.Fine" prefix. A chan value other than 0 or 1
    ''' produces nothing.
    ''' </summary>
    Private Sub CalculateUserResultsDualChan(ByVal rsOut As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar, ByVal chan As Short)
        Try
            Dim i As Integer
            Dim tmpRslt As ResultNet
            Dim rsList As List(Of String)
            Dim cyc As Short

            Select Case chan
                Case 0
                    tmpRslt = New ResultNet
                    ' Without an HOffs row there is no offset to feed CalcSlope, so the method
                    ' returns before any result is added.
                    Dim hoffsRow As DataRow = rsOut.Results.Rows.Find(myNVdual.HOffs_0)
                    If hoffsRow Is Nothing Then Exit Sub
                    ' The offset for each cycle sits at column 7 plus the cycle number, so cycle 2
                    ' reads column 9.
                    Dim hoffs As Single = CSng(hoffsRow(7S + algStep.Cycle))
                    With ResultDefs
                        For Each rsType As String In New String() {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep}
                            ' Each type's rows are copied column by column into rsOut, so the
                            ' scratch table is widened to rsOut's column count first.
                            While tmpRslt.Results.Columns.Count < rsOut.Results.Columns.Count
                                tmpRslt.Results.Columns.Add()
                            End While
                            Dim rt As clsResultsDefinition.RsltType = .ResultTypes(rsType)
                            rsList = rt.RsList
                            ' If no name in the type is enabled, the loop runs to completion and i
                            ' ends at rsList.Count, so the test below skips the type. A 3-name
                            ' type with only its second name enabled stops at i = 1 and is
                            ' calculated.
                            For i = 0 To rsList.Count - 1
                                If .NativeResultsEnabled(New String() {"CH0.Fine " & rsList(i)}) Then Exit For
                            Next
                            If i < rsList.Count Then
                                ' Set to True so the generic copy below runs after the
                                ' calculation; CycleRep clears it when it does its own copying.
                                SkipUnitSet = True
                                Select Case rt.TypeName
                                    Case myRsType.slp
                                        modTransvCalc.CalcSlope(rt.TypeName, CStr(_FineSweep), "CH0.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, hoffs, tmpRslt)
                                    Case myRsType.atTest
                                        CalcSubsetDualChan(tmpRslt, rt.TypeName, CStr(_FineSweep), "CH0.Fine", fBuf, tv, 1, 0)
                                    Case myRsType.MaxSlope
                                        modTransvCalc.CalcMaxSlope(rt.TypeName, CStr(_FineSweep), "CH0.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpRslt)
                                    Case myRsType.HcMax
                                        modTransvCalc.CalcHCMax(rt.TypeName, CStr(_FineSweep), "CH0.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpRslt)
                                    Case myRsType.HSAt
                                        modTransvCalc.CalcHSat(rt.TypeName, CStr(_FineSweep), "CH0.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpRslt, tv.HCs)
                                    Case myRsType.CycleRep
                                        ' Cycle repeatability is computed only once the last cycle
                                        ' has been run, from the accumulated rsOut.Data.
                                        If algStep.Cycle = _Cycles Then
                                            ' Clearing removes the rows left by earlier types, so
                                            ' only the repeatability rows are copied below.
                                            tmpRslt.Results.Rows.Clear()
                                            modTransvCalc.CalcCycleRep(rt.TypeName, CStr(_FineSweep), "CH0.Fine", rsOut.Data, ResultDefs, _SweepCenter, tmpRslt)
                                            SkipUnitSet = False
                                            For i = 0 To tmpRslt.Results.Rows.Count - 1
                                                If .NativeResultsEnabled(New String() {CStr(tmpRslt.Results.Rows(i)(0))}) Then
                                                    ' The same repeatability value is stored against
                                                    ' every cycle from 1 to _Cycles, not only the
                                                    ' current one.
                                                    For cyc = 1 To _Cycles
                                                        .AddNativeResult(rsOut, CStr(tmpRslt.Results.Rows(i)(0)), CStr(tmpRslt.Results.Rows(i)(1)), cyc)
                                                    Next
                                                End If
                                            Next
                                        End If
                                End Select
                                ' Copies every enabled row now held in tmpRslt into rsOut, tagged
                                ' with the current cycle.
                                If SkipUnitSet Then
                                    SkipUnitSet = False
                                    For i = 0 To tmpRslt.Results.Rows.Count - 1
                                        If .NativeResultsEnabled(New String() {CStr(tmpRslt.Results.Rows(i)(0))}) Then
                                            .AddNativeResult(rsOut, CStr(tmpRslt.Results.Rows(i)(0)), CStr(tmpRslt.Results.Rows(i)(1)), algStep.Cycle)
                                        End If
                                    Next
                                End If
                            End If
                        Next
                        ' Runs once for each call, after all result types, using channel 0's
                        ' voltage buffer and channel index 0.
                        addHoffsSlopeResultDualChan(rsOut, fBuf, tv.VoltBuf, algStep.Cycle, 0)
                    End With

                ' Mirrors channel 0, using HOffs_1, the "CH1.Fine" prefix and dualChanVoltBuf.
                Case 1
                    tmpRslt = New ResultNet
                    Dim hoffsRow As DataRow = rsOut.Results.Rows.Find(myNVdual.HOffs_1)
                    If hoffsRow Is Nothing Then Exit Sub
                    Dim hoffs As Single = CSng(hoffsRow(7S + algStep.Cycle))
                    With ResultDefs
                        For Each rsType As String In New String() {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep}
                            While tmpRslt.Results.Columns.Count < rsOut.Results.Columns.Count
                                tmpRslt.Results.Columns.Add()
                            End While
                            Dim rt As clsResultsDefinition.RsltType = .ResultTypes(rsType)
                            rsList = rt.RsList
                            For i = 0 To rsList.Count - 1
                                If .NativeResultsEnabled(New String() {"CH1.Fine " & rsList(i)}) Then Exit For
                            Next
                            If i < rsList.Count Then
                                SkipUnitSet = True
                                Select Case rt.TypeName
                                    Case myRsType.slp
                                        modTransvCalc.CalcSlope(rt.TypeName, CStr(_FineSweep), "CH1.Fine", fBuf, dualChanVoltBuf, 1, ResultDefs, _SweepCenter, hoffs, tmpRslt)
                                    Case myRsType.atTest
                                        CalcSubsetDualChan(tmpRslt, rt.TypeName, CStr(_FineSweep), "CH1.Fine", fBuf, tv, 1, 1)
                                    Case myRsType.MaxSlope
                                        modTransvCalc.CalcMaxSlope(rt.TypeName, CStr(_FineSweep), "CH1.Fine", fBuf, dualChanVoltBuf, 1, ResultDefs, _SweepCenter, tmpRslt)
                                    Case myRsType.HcMax
                                        modTransvCalc.CalcHCMax(rt.TypeName, CStr(_FineSweep), "CH1.Fine", fBuf, dualChanVoltBuf, 1, ResultDefs, _SweepCenter, tmpRslt)
                                    Case myRsType.HSAt
                                        modTransvCalc.CalcHSat(rt.TypeName, CStr(_FineSweep), "CH1.Fine", fBuf, dualChanVoltBuf, 1, ResultDefs, _SweepCenter, tmpRslt, tv.HCs)
                                    Case myRsType.CycleRep
                                        If algStep.Cycle = _Cycles Then
                                            tmpRslt.Results.Rows.Clear()
                                            modTransvCalc.CalcCycleRep(rt.TypeName, CStr(_FineSweep), "CH1.Fine", rsOut.Data, ResultDefs, _SweepCenter, tmpRslt)
                                            SkipUnitSet = False
                                            For i = 0 To tmpRslt.Results.Rows.Count - 1
                                                If .NativeResultsEnabled(New String() {CStr(tmpRslt.Results.Rows(i)(0))}) Then
                                                    For cyc = 1 To _Cycles
                                                        .AddNativeResult(rsOut, CStr(tmpRslt.Results.Rows(i)(0)), CStr(tmpRslt.Results.Rows(i)(1)), cyc)
                                                    Next
                                                End If
                                            Next
                                        End If
                                End Select
                                If SkipUnitSet Then
                                    SkipUnitSet = False
                                    For i = 0 To tmpRslt.Results.Rows.Count - 1
                                        If .NativeResultsEnabled(New String() {CStr(tmpRslt.Results.Rows(i)(0))}) Then
                                            .AddNativeResult(rsOut, CStr(tmpRslt.Results.Rows(i)(0)), CStr(tmpRslt.Results.Rows(i)(1)), algStep.Cycle)
                                        End If
                                    Next
                                End If
                            End If
                        Next
                        ' Same step as on channel 0, with dualChanVoltBuf and channel index 1.
                        addHoffsSlopeResultDualChan(rsOut, fBuf, dualChanVoltBuf, algStep.Cycle, 1)
                    End With
            End Select
        Catch ex As Exception
            UTILS.ExceptionHandler("CalculateUserResults", ex, ErrModID)
        End Try
        ' Cleared after the Try as well, so a calculation that throws cannot leave the flag set
        ' for the next call.
        SkipUnitSet = False
    End Sub

    ''' <summary>
    ''' The converted buffer is taken as a forward half (0 to halfIdx) followed by a reverse half.
    ''' With 200 points, halfIdx is 99 and the reverse half starts at 100.
    ''' </summary>
    Private Sub CalcSubset(ByRef rslt As ResultNet, ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByVal tv As clsTempVar, ByVal cycleNum As Short)
        Dim hystPerc, bjPerc, asymPerc, hyst, maxV, minV, pkpk, hystArea, bj, bjAt, drr As Double
        Dim voltFwd() As Double
        Dim fldFwd() As Double
        Dim voltRev() As Double
        Dim absDiff() As Double
        Dim diffArr() As Double
        Dim avgArr() As Double
        Dim bjRev, bjFwd As Double
        Dim bjFwdIdx, bjRevIdx As Integer
        Dim mrRes As Single
        Dim voltCenter As Double
        Dim halfIdx, i As Integer
        Dim hStart, hEnd As Double
        Dim args() As String
        Dim nPts As Integer
        Dim iStart(1) As Integer
        Dim iEnd(1) As Integer
        Dim fld() As Double = Nothing
        Dim volt() As Double = Nothing
        Dim mrChan As Short = modMain.qst.QSTHardware.MRChannel
        Dim idxFwdCenter, idxRevCenter As Integer

        Try
            UTILS.ConvertTC_2Dto1D(fBuf2, tv.VoltBuf, fld, volt)
            halfIdx = fld.Length \ 2 - 1

            ' A FuncArg that does not parse as a number gives the whole forward half as the
            ' window.
            If Not Double.TryParse(FuncArg, hStart) Then
                hStart = fld(0)
                hEnd = fld(halfIdx)
            Else
                ' A parsed FuncArg is split on commas. Its first value becomes a negative start of
                ' at least 10 in size, and its second value, or the first one mirrored, becomes a
                ' positive end. Both are then shifted by _SweepCenter. "5" gives -10..10 and "50"
                ' gives -50..50 around the centre.
                args = FuncArg.Split(","c)
                hStart = -Math.Abs(UTILS.myVal(args(0)))
                If hStart > -10 Then hStart = -10
                If args.GetUpperBound(0) > 0 Then
                    hEnd = Math.Abs(UTILS.myVal(args(1)))
                Else
                    hEnd = Math.Abs(hStart)
                End If
                hStart += _SweepCenter
                hEnd += _SweepCenter
            End If

            iStart(0) = UTILS.BinarySearch(fld, hStart, halfIdx, 0)
            iEnd(0) = UTILS.BinarySearch(fld, hEnd, halfIdx, 0)
            ' The reverse window uses the same offsets moved into the second half. With halfIdx 99
            ' and iStart(0) 20, iStart(1) is 120.
            iStart(1) = halfIdx + 1 + iStart(0)
            iEnd(1) = halfIdx + 1 + iEnd(0)
            nPts = iEnd(0) - iStart(0) + 1

            ' Each extreme averages the forward and reverse voltages at opposite window ends. If
            ' the pair comes out inverted, it is swapped, with pkpk as the temporary, so that maxV
            ' >= minV. For example, 0.2 and 0.8 give pkpk 0.6.
            minV = (volt(iStart(0)) + volt(iEnd(1))) / 2
            maxV = (volt(iEnd(0)) + volt(iStart(1))) / 2
            If minV > maxV Then
                pkpk = maxV
                maxV = minV
                minV = pkpk
            End If
            pkpk = maxV - minV
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.PkPk, pkpk.ToString("F3"), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.Max, maxV.ToString("F3"), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.Min, minV.ToString("F3"), cycleNum, True)

            '**  asymmetry
            Dim hCenter As Double = (hStart + hEnd) / 2
            Dim asymDen, diffBest As Double
            Dim j As Integer
            Dim slopeBuf() As Double

            ' idxFwdCenter and idxRevCenter start at 0. Each search then keeps the point in its
            ' half whose field is closest to the window's midpoint.
            For i = 0 To fld.GetUpperBound(0) \ 2
                If Math.Abs(fld(i) - hCenter) < Math.Abs(fld(idxFwdCenter) - hCenter) Then
                    idxFwdCenter = i
                End If
            Next
            For i = fld.GetUpperBound(0) \ 2 To fld.GetUpperBound(0)
                If Math.Abs(fld(i) - hCenter) < Math.Abs(fld(idxRevCenter) - hCenter) Then
                    idxRevCenter = i
                End If
            Next
            voltCenter = (volt(idxFwdCenter) + volt(idxRevCenter)) / 2
            ' Asymmetry is the signed excess of the upper swing over the lower one, taken from the
            ' centre voltage, as a percent of both swings together. With max 0.8, min 0.2 and
            ' centre 0.4, it is (0.4 - 0.2) / 0.6 * 100 = 33.333. With a zero denominator it stays
            ' 0.
            asymDen = Math.Abs(maxV - voltCenter) + Math.Abs(minV - voltCenter)
            If asymDen <> 0 Then
                asymPerc = (Math.Abs(maxV - voltCenter) - Math.Abs(minV - voltCenter)) / asymDen * 100
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.AsymPerc, CStr(Math.Round(asymPerc, 3)), cycleNum, True)

            '**  hysteresis
            fldFwd = modMain.gFrCW.Subset1D(fld, iStart(0), nPts)
            voltFwd = modMain.gFrCW.Subset1D(volt, iStart(0), nPts)
            ' The reverse slice is reversed so that its points line up index by index with the
            ' forward slice before they are subtracted.
            voltRev = modMain.gFrCW.Reverse1D(modMain.gFrCW.Subset1D(volt, iStart(1), nPts))
            diffArr = modMain.gFrCW.SubArray(voltFwd, voltRev)
            diffArr = modMain.gFrCW.AbsArray(diffArr)
            hyst = 0
            ' Hysteresis is a rectangle-rule integral of |forward - reverse| over the forward
            ' field steps.
            For i = 1 To diffArr.GetUpperBound(0) - 1
                hyst += diffArr(i) * (fldFwd(i) - fldFwd(i - 1))
            Next
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.Hyst, CStr(Math.Round(hyst, 3)), cycleNum, True)

            avgArr = modMain.gFrCW.AddArray(voltFwd, voltRev)
            ' The summed sweeps pass through LinEvArray with 0.5 and -minV. The size of that
            ' result, integrated over the same steps, gives the area that hysteresis is expressed
            ' against. A zero area reports 0%.
            avgArr = modMain.gFrCW.LinEvArray(avgArr, 0.5, -minV)
            hystArea = 0
            For i = 1 To diffArr.GetUpperBound(0) - 1
                hystArea += Math.Abs(avgArr(i)) * (fldFwd(i) - fldFwd(i - 1))
            Next
            If hystArea <> 0 Then
                hystPerc = hyst / hystArea * 100
            Else
                hystPerc = 0
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.HystP, CStr(Math.Round(hystPerc, 3)), cycleNum, True)

            '**  jumps on forward sweep
            ReDim slopeBuf(voltFwd.GetUpperBound(0))
            ' For each point, j moves forward for as long as the field distance from point i keeps
            ' getting closer to _CoarseInc, with ties moving on. The voltage change from i to j is
            ' then that point's jump. With a field step of 2 and _CoarseInc of 10, j lands on i +
            ' 5. The last slot stays 0.
            For i = 0 To voltFwd.GetUpperBound(0) - 1
                j = i
                Do
                    diffBest = Math.Abs(_CoarseInc - Math.Abs(fldFwd(j) - fldFwd(i)))
                    j += 1
                Loop While j <= fldFwd.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(fldFwd(j) - fldFwd(i))) <= diffBest
                j -= 1
                slopeBuf(i) = voltFwd(j) - voltFwd(i)
            Next
            absDiff = modMain.gFrCW.AbsArray(slopeBuf)
            ' bjFwd and bjFwdIdx come back from MaxMin1D and are used below as the largest forward
            ' jump and its position.
            modMain.gFrCW.MaxMin1D(absDiff, bjFwd, bjFwdIdx, 0, 0, 0, -1)

            '**  jumps on reverse sweep
            ReDim slopeBuf(voltRev.GetUpperBound(0))
            ' The reverse jumps use the same step search on the forward field values, applied to
            ' the reversed reverse voltages.
            For i = 0 To voltRev.GetUpperBound(0) - 1
                j = i
                Do
                    diffBest = Math.Abs(_CoarseInc - Math.Abs(fldFwd(j) - fldFwd(i)))
                    j += 1
                Loop While j <= fldFwd.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(fldFwd(j) - fldFwd(i))) <= diffBest
                j -= 1
                slopeBuf(i) = voltRev(j) - voltRev(i)
            Next
            absDiff = modMain.gFrCW.AbsArray(slopeBuf)
            modMain.gFrCW.MaxMin1D(absDiff, bjRev, bjRevIdx, 0, 0, 0, -1)

            ' The larger jump wins, and a tie goes to the reverse sweep. Both positions are read
            ' as forward field values, because the reverse slice was reversed into forward order.
            If Math.Abs(bjFwd) > Math.Abs(bjRev) Then
                bj = bjFwd
                bjAt = fldFwd(bjFwdIdx)
            Else
                bj = bjRev
                bjAt = fldFwd(bjRevIdx)
            End If
            ' The jump is reported as a percent of peak-to-peak, and stays 0 when pkpk is not
            ' positive.
            If pkpk > 0 Then
                bjPerc = bj * 100 / pkpk
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.BJ, CStr(Math.Round(bj, 3)), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.BJPerc, CStr(Math.Round(bjPerc, 3)), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.BJAt, CStr(Math.Round(bjAt, 3)), cycleNum, True)

            '**  resistance change
            If IBias = 0 Then
                drr = 0
                mrRes = 0
            Else
                ' mrRes is the channel's MR voltage over the bias. In uV units, pkpk is also
                ' divided by the bias before being compared with mrRes. With MRV 10, IBias 2 and
                ' pkpk 0.5, drr is 10 in other units and 5 in uV.
                mrRes = tv.MRV(mrChan) / IBias
                If _AmpUnits = UnitsEnum.uV Then
                    drr = 100 * (pkpk / IBias) / mrRes
                Else
                    drr = 100 * (pkpk / mrRes)
                End If
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.drr, CStr(Math.Round(drr, 3)), cycleNum, True)
        Catch ex As Exception
            UTILS.ExceptionHandler("CalcSubset", ex, ErrModID)
        End Try
    End Sub

End Class
