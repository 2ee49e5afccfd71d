' Computes the selected sweep results and appends them to a shared result table. For one channel,
' CalculateUserResultsDual walks four result types in a fixed order and skips any type whose
' results are all disabled. For the rest, it fills a scratch ResultNet through modTransvCalc or
' CalcSubsetDual, then copies the enabled rows into RSOut, either at the current cycle or, for
' cycle repeatability, at every cycle. It then always adds the offset-slope result. CalcSubset
' treats one sweep as two halves and derives peak-to-peak, asymmetry, hysteresis, the largest
' voltage step over a field increment and a percent-of-resistance figure, each written through
' ResultDefs.AddUserResult.
Option Explicit On


Imports Quasi97
Imports MagneticSensor.clsResultsDefinition
Imports CWAnalysisAdaptor.CWAnalysis

Partial Public Class clsAngleVBias
    Inherits clsQSTTestNET
#Region "Class level variables"

#End Region

#Region "Local Methods"

    ''' <summary>
    ''' Channel 0 and channel 1 run the same steps with a different result prefix, offset-row key
    ''' and subset channel index. Any other chan value adds nothing. Channel 0 passes tv.VoltBuf to
    ''' the final offset-slope step, while channel 1 passes dualChanVoltBuf.
    ''' </summary>
    Private Sub CalculateUserResultsDual(ByVal RSOut As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar, ByVal chan As Short)

        Try

            Dim i As Integer
            Dim ResIn As ResultNet
            Dim RsList As List(Of String)
            Dim j As Short


            Select Case chan
                Case 0
                    ResIn = New ResultNet

                    Dim hRow As DataRow = RSOut.Results.Rows.Find(myNVdual.HOffs_0)
                    Dim hoffsVal As Single = 0
                    ' The offset is read from column 7 plus the cycle number of this channel's
                    ' offset row, so cycle 2 reads column 9. With no such row, the slope uses an
                    ' offset of 0.
                    If Not hRow Is Nothing Then hoffsVal = CSng(hRow(7 + CInt(algStep.Cycle)))

                    With ResultDefs
                        For Each Func As String In New String() {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep}
                            ResIn = New ResultNet
                            ' The scratch table is rebuilt for each type with as many columns as
                            ' RSOut, so its rows match the output layout and no earlier type's
                            ' rows are copied twice.
                            While (ResIn.Results.Columns.Count < RSOut.Results.Columns.Count)
                                ResIn.Results.Columns.Add()
                            End While

                            Dim rst As clsResultsDefinition.RsltType = .ResultTypes.Item(Func)
                            RsList = rst.RsList

                            ' The loop exits early at the first enabled result, so afterwards i is
                            ' below RsList.Count only if some result of this type is enabled. An
                            ' empty list leaves i at 0 and also skips the type.
                            For i = 0 To RsList.Count - 1
                                If .NativeResultsEnabled("CH0.Fine " & RsList.Item(i)) Then Exit For
                            Next

                            If i >= RsList.Count Then
                            Else

                                ' True means the ResIn rows still have to be copied at the current
                                ' cycle after the calculation.
                                SkipUnitSet = True

                                Select Case rst.TypeName
                                    Case myRsType.slp
                                        modTransvCalc.CalcSlope(rst.TypeName, _FineSweep, "CH0.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, hoffsVal, ResIn)
                                    Case myRsType.atTest
                                        CalcSubsetDual(ResIn, rst.TypeName, _FineSweep, "CH0.Fine", fBuf, tv, 1, 0)
                                    Case myRsType.MaxSlope
                                        modTransvCalc.CalcMaxSlope(rst.TypeName, _FineSweep, "CH0.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, ResIn)
                                    Case myRsType.HcMax
                                        modTransvCalc.CalcHCMax(rst.TypeName, _FineSweep, "CH0.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, ResIn)
                                    Case myRsType.HSAt
                                        modTransvCalc.CalcHSat(rst.TypeName, _FineSweep, "CH0.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, ResIn, tv.HCs)
                                    Case myRsType.CycleRep
                                        ' Cycle repeatability is computed only on the final cycle,
                                        ' from data stored in RSOut across all cycles. Its rows
                                        ' are written to every cycle from 1 to _Cycles, and the
                                        ' flag is cleared so the copy below does not add them
                                        ' again. On earlier cycles ResIn stays empty, so nothing
                                        ' is added.
                                        If algStep.Cycle = _Cycles Then
                                            modTransvCalc.CalcCycleRep(rst.TypeName, _FineSweep, "CH0.Fine", RSOut.Data, ResultDefs, _SweepCenter, ResIn)

                                            SkipUnitSet = False
                                            For i = 0 To ResIn.Results.Rows.Count - 1
                                                If .NativeResultsEnabled(ResIn.Results.Rows(i)(0)) Then
                                                    For j = 1 To _Cycles
                                                        .AddNativeResult(RSOut, ResIn.Results.Rows(i)(0), ResIn.Results.Rows(i)(1), j)
                                                    Next j
                                                End If
                                            Next i
                                        End If
                                End Select

                                ' Only rows whose name in column 0 is enabled are copied, taking
                                ' the value from column 1 and storing it at the current cycle.
                                If SkipUnitSet Then
                                    SkipUnitSet = False
                                    For i = 0 To ResIn.Results.Rows.Count - 1
                                        If .NativeResultsEnabled(ResIn.Results.Rows(i)(0)) Then
                                            .AddNativeResult(RSOut, ResIn.Results.Rows(i)(0), ResIn.Results.Rows(i)(1), algStep.Cycle)
                                        End If
                                    Next i
                                End If

                            End If
                        Next
                    End With

                    ' Runs after all four types, whether or not any of them was enabled.
                    addHoffsSlopeResultDual(RSOut, fBuf, tv.VoltBuf, algStep.Cycle, 0)

                ' Mirrors channel 0 with the CH1.Fine prefix, the HOffs_1 row and channel index 1
                ' for the subset routine.
                Case 1
                    ResIn = New ResultNet

                    Dim hRow As DataRow = RSOut.Results.Rows.Find(myNVdual.HOffs_1)
                    Dim hoffsVal As Single = 0
                    If Not hRow Is Nothing Then hoffsVal = CSng(hRow(7 + CInt(algStep.Cycle)))

                    With ResultDefs
                        For Each Func As String In New String() {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep}
                            ResIn = New ResultNet
                            While (ResIn.Results.Columns.Count < RSOut.Results.Columns.Count)
                                ResIn.Results.Columns.Add()
                            End While

                            Dim rst As clsResultsDefinition.RsltType = .ResultTypes.Item(Func)
                            RsList = rst.RsList

                            For i = 0 To RsList.Count - 1
                                If .NativeResultsEnabled("CH1.Fine " & RsList.Item(i)) Then Exit For
                            Next

                            If i >= RsList.Count Then
                            Else

                                SkipUnitSet = True

                                Select Case rst.TypeName
                                    Case myRsType.slp
                                        modTransvCalc.CalcSlope(rst.TypeName, _FineSweep, "CH1.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, hoffsVal, ResIn)
                                    Case myRsType.atTest
                                        CalcSubsetDual(ResIn, rst.TypeName, _FineSweep, "CH1.Fine", fBuf, tv, 1, 1)
                                    Case myRsType.MaxSlope
                                        modTransvCalc.CalcMaxSlope(rst.TypeName, _FineSweep, "CH1.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, ResIn)
                                    Case myRsType.HcMax
                                        modTransvCalc.CalcHCMax(rst.TypeName, _FineSweep, "CH1.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, ResIn)
                                    Case myRsType.HSAt
                                        modTransvCalc.CalcHSat(rst.TypeName, _FineSweep, "CH1.Fine", fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, ResIn, tv.HCs)
                                    Case myRsType.CycleRep
                                        If algStep.Cycle = _Cycles Then
                                            modTransvCalc.CalcCycleRep(rst.TypeName, _FineSweep, "CH1.Fine", RSOut.Data, ResultDefs, _SweepCenter, ResIn)

                                            SkipUnitSet = False
                                            For i = 0 To ResIn.Results.Rows.Count - 1
                                                If .NativeResultsEnabled(ResIn.Results.Rows(i)(0)) Then
                                                    For j = 1 To _Cycles
                                                        .AddNativeResult(RSOut, ResIn.Results.Rows(i)(0), ResIn.Results.Rows(i)(1), j)
                                                    Next j
                                                End If
                                            Next i
                                        End If
                                End Select

                                If SkipUnitSet Then
                                    SkipUnitSet = False
                                    For i = 0 To ResIn.Results.Rows.Count - 1
                                        If .NativeResultsEnabled(ResIn.Results.Rows(i)(0)) Then
                                            .AddNativeResult(RSOut, ResIn.Results.Rows(i)(0), ResIn.Results.Rows(i)(1), algStep.Cycle)
                                        End If
                                    Next i
                                End If

                            End If
                        Next
                    End With

                    addHoffsSlopeResultDual(RSOut, fBuf, dualChanVoltBuf, algStep.Cycle, 1)

            End Select
        Catch ex As Exception
            ExceptionHandler("CalculateUserResultsDual", ex, ErrModID)
        End Try
        ' Placed after End Try so the flag is cleared even when a calculation throws.
        SkipUnitSet = False

    End Sub

    ''' <summary>
    ''' Derives at-test subset results for one cycle from a sweep whose first half and second half
    ''' are the two directions. It picks a field window, finds matching indices in both halves,
    ''' computes each figure from the voltage windows and appends every result to rslt under Func
    ''' and usrPrefix.
    ''' </summary>
    Private Sub CalcSubset(ByRef rslt As ResultNet, ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByVal tv As clsTempVar, ByVal cycleNum As Short)
        Dim BJPerc As Double, HystPerc As Double, BJ As Double, BJAt As Double
        Dim fwdJump As Double, fMinRight As Double, fMaxRight As Double, revJump As Double
        Dim VBuf As Double(), FBuf As Double(), VBufRev As Double(), VDiffAbs As Double(), Hyst As Double, HystRect As Double, VFDiffRect As Double()
        Dim vdh As Double, Asym As Double, drrP As Double, VPkPk As Double
        Dim SubsIndx0(1) As Integer, SubsIndx1(1) As Integer
        Dim Fbuf1D() As Double = Nothing, VBuf1D() As Double = Nothing
        ' The hardware MR channel selects which tv.MRV and tv.MRI entries feed the
        ' percent-resistance result at the end.
        Dim ch As Short = modMain.qst.QSTHardware.MRChannel
        Dim fwdJumpIdx As Integer, MaxLeft As Integer
        Dim revJumpIdx As Integer, MaxRight As Integer

        Try
            ConvertTC_2Dto1D(fBuf2, tv.VoltBuf, Fbuf1D, VBuf1D)

            ' With 200 points, midIndx is 99, so the first half is indices 0 to 99 and the second
            ' half is 100 to 199.
            Dim midIndx As Integer = (Fbuf1D.Length \ 2) - 1 'Index to end of first half of sweep
            Dim subrng0 As Double, subrng1 As Double
            ' A non-numeric argument makes the window span the whole first half. A numeric one is
            ' split on commas: the first value becomes negative with a magnitude of at least 10,
            ' and the second becomes positive, defaulting to the mirror of the first. With center
            ' 100, "30" gives 70 to 130 and "5" gives 90 to 110.
            If Not Double.TryParse(FuncArg, subrng0) Then
                subrng0 = Fbuf1D(0)
                subrng1 = Fbuf1D(midIndx)
            Else
                Dim qstrings As String() = FuncArg.Split(","c)
                subrng0 = -Math.Abs(myVal(qstrings(0)))
                If subrng0 > -10 Then subrng0 = -10
                If qstrings.GetUpperBound(0) > 0 Then subrng1 = Math.Abs(myVal(qstrings(1))) Else subrng1 = Math.Abs(subrng0)

                'Offset to center
                subrng0 += _SweepCenter
                subrng1 += _SweepCenter
            End If

            'Find subsets to calculate. Only need to run down one side, and then check the other with the high and low index from other side
            SubsIndx0(0) = BinarySearch(Fbuf1D, subrng0, midIndx, 0)
            ' Both window ends are searched with midIndx and 0 as the bounds, that is, in the
            ' first half only.
            SubsIndx1(0) = BinarySearch(Fbuf1D, subrng1, midIndx, 0)
            ' The second-half indices reuse the first-half offset from midIndx + 1, so with 200
            ' points index 10 maps to 110.
            SubsIndx0(1) = midIndx + 1 + SubsIndx0(0)
            SubsIndx1(1) = midIndx + 1 + SubsIndx1(0)


            ' Counts the points from the low to the high window index, inclusive.
            Dim BufLen As Integer = SubsIndx1(0) - SubsIndx0(0) + 1
            ' Each level averages a first-half point with the second-half point at the opposite
            ' window end. If the order comes out inverted, VPkPk serves as the swap temporary
            ' before it is assigned.
            fMinRight = (VBuf1D(SubsIndx0(0)) + VBuf1D(SubsIndx1(1))) / 2
            fMaxRight = (VBuf1D(SubsIndx1(0)) + VBuf1D(SubsIndx0(1))) / 2
            If fMinRight > fMaxRight Then VPkPk = fMaxRight : fMaxRight = fMinRight : fMinRight = VPkPk
            VPkPk = fMaxRight - fMinRight

            'Add subset results
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.PkPk, VPkPk.ToString("F3"), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Max, fMaxRight.ToString("F3"), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Min, fMinRight.ToString("F3"), cycleNum, True)

            ' The window midpoint is the field at which the mid-level voltage is taken.
            Dim FieldatHR As Double = (subrng0 + subrng1) / 2

            'Find the points nearest the mid-range field on each half of the sweep
            For i As Integer = 0 To Fbuf1D.GetUpperBound(0) \ 2
                ' MaxRight and MaxLeft both start at index 0, and the strict less-than keeps the
                ' earliest of equally near points.
                If Math.Abs(Fbuf1D(i) - FieldatHR) < Math.Abs(Fbuf1D(MaxRight) - FieldatHR) Then
                    MaxRight = i
                End If
            Next

            For i As Integer = Fbuf1D.GetUpperBound(0) \ 2 To Fbuf1D.GetUpperBound(0)
                If Math.Abs(Fbuf1D(i) - FieldatHR) < Math.Abs(Fbuf1D(MaxLeft) - FieldatHR) Then
                    MaxLeft = i
                End If
            Next

            ' Averages the voltage at the mid field from both halves to give the reference level
            ' for asymmetry.
            Dim HAt As Double = (VBuf1D(MaxRight) + VBuf1D(MaxLeft)) / 2

            vdh = Math.Abs(fMaxRight - HAt) + Math.Abs(fMinRight - HAt)
            If vdh <> 0 Then
                ' With max 10, min 2 and HAt 5, Asym is (5 - 3) / 8 * 100 = 25. When both
                ' distances are 0, Asym stays 0.
                Asym = (Math.Abs(fMaxRight - HAt) - Math.Abs(fMinRight - HAt)) / vdh * 100
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.AsymPerc, Math.Round(Asym, 3), cycleNum, True)

            ' Takes BufLen points from each half starting at the matching window index, so all
            ' three arrays have the same length.
            FBuf = gFrCW.Subset1D(Fbuf1D, SubsIndx0(0), BufLen)
            VBuf = gFrCW.Subset1D(VBuf1D, SubsIndx0(0), BufLen)
            ' VBufRev holds second-half voltages in reversed order.
            VBufRev = gFrCW.Reverse1D(gFrCW.Subset1D(VBuf1D, SubsIndx0(1), BufLen))

            VFDiffRect = gFrCW.SubArray(VBuf, VBufRev)
            VFDiffRect = gFrCW.AbsArray(VFDiffRect)    'Get absolute value
            Hyst = 0
            ' A rectangle sum of the gap between the two halves times each field step, running
            ' from index 1 to the second-to-last point.
            For i As Integer = 1 To VFDiffRect.GetUpperBound(0) - 1
                Hyst += VFDiffRect(i) * (FBuf(i) - FBuf(i - 1))
            Next
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Hyst, Math.Round(Hyst, 3), cycleNum, True)

            Dim VFDiffR As Double() = gFrCW.AddArray(VBuf, VBufRev)
            ' The sum of both halves, after this LinEvArray step, becomes the reference area that
            ' Hyst is divided by.
            VFDiffR = gFrCW.LinEvArray(VFDiffR, 0.5, -fMinRight)    'move baseline to half asym
            HystRect = 0
            For i As Integer = 1 To VFDiffRect.GetUpperBound(0) - 1
                HystRect += Math.Abs(VFDiffR(i)) * (FBuf(i) - FBuf(i - 1))
            Next
            ' Gives 0 instead of dividing when the reference area is zero.
            If HystRect <> 0 Then HystPerc = Hyst / HystRect * 100 Else HystPerc = 0

            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.HystP, Math.Round(HystPerc, 3), cycleNum, True)

            Dim VDiff_ave_abs As Double()

            VDiff_ave_abs = New Double(VBuf.GetUpperBound(0)) {}
            Dim V_tuples_InCoarseRange As Integer
            Dim V_deta As Double
            ' For each point, the inner loop walks forward while the field distance from FBuf(i)
            ' keeps getting closer to _CoarseInc, moving on at ties, then steps back to the
            ' nearest point. With a field spacing of 1 and _CoarseInc of 3, it lands at i + 3.
            ' Near the end the span is cut off at the last index. The last element is never
            ' assigned and stays 0.
            For i As Integer = 0 To VBuf.GetUpperBound(0) - 1
                V_tuples_InCoarseRange = i
                Do
                    V_deta = Math.Abs(_CoarseInc - Math.Abs(FBuf(V_tuples_InCoarseRange) - FBuf(i)))
                    V_tuples_InCoarseRange += 1
                Loop While V_tuples_InCoarseRange <= FBuf.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(FBuf(V_tuples_InCoarseRange) - FBuf(i))) <= V_deta
                V_tuples_InCoarseRange -= 1
                ' Stores the voltage change across that span, so the maximum below is the largest
                ' step over roughly one coarse increment.
                VDiff_ave_abs(i) = VBuf(V_tuples_InCoarseRange) - VBuf(i)
            Next
            VDiffAbs = gFrCW.AbsArray(VDiff_ave_abs) 'get absolute value
            ' fwdJump and fwdJumpIdx are used below as the largest forward step and its index.
            gFrCW.MaxMin1D(VDiffAbs, fwdJump, fwdJumpIdx, 0, 0, 0, -1)

            VDiff_ave_abs = New Double(VBufRev.GetUpperBound(0)) {}
            ' Same span search as the forward pass, applied to the reversed second-half voltages.
            For i As Integer = 0 To VBufRev.GetUpperBound(0) - 1
                V_tuples_InCoarseRange = i
                Do
                    ' The reverse voltages are reversed, so they line up with the forward field
                    ' axis FBuf. That is why FBuf, not VBufRev, gives the field distance here.
                    V_deta = Math.Abs(_CoarseInc - Math.Abs(FBuf(V_tuples_InCoarseRange) - FBuf(i)))
                    V_tuples_InCoarseRange += 1
                Loop While V_tuples_InCoarseRange <= FBuf.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(FBuf(V_tuples_InCoarseRange) - FBuf(i))) <= V_deta
                V_tuples_InCoarseRange -= 1
                VDiff_ave_abs(i) = VBufRev(V_tuples_InCoarseRange) - VBufRev(i)
            Next
            VDiffAbs = gFrCW.AbsArray(VDiff_ave_abs) 'get absolute value
            gFrCW.MaxMin1D(VDiffAbs, revJump, revJumpIdx, 0, 0, 0, -1)

            ' The larger step wins, and a tie goes to the reverse pass. BJAt reads FBuf at the
            ' winning index in either case.
            If Math.Abs(fwdJump) > Math.Abs(revJump) Then BJ = fwdJump : BJAt = FBuf(fwdJumpIdx) Else BJ = revJump : BJAt = FBuf(revJumpIdx)

            ' BJPerc stays 0 when VPkPk is not positive.
            If VPkPk > 0 Then BJPerc = BJ * 100 / VPkPk

            'Add subset results
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJ, Math.Round(BJ, 3), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJPerc, Math.Round(BJPerc, 3), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJAt, Math.Round(BJAt, 3), cycleNum, True)


            ' Zero current gives 0 and avoids dividing by it.
            If tv.MRI(ch) = 0 Then
                drrP = 0
            Else
            ' drr is the base ratio of voltage to current on the MR channel. With mV units, VPkPk
            ' 2, MRI 4 and MRV 400, drr is 100 and drrP is 100 * 0.5 / 100 = 0.5.
            Dim drr As Single = tv.MRV(ch) / tv.MRI(ch)
            If _AmpUnits = UnitsEnum.uV Then
                ' In uV units, VPkPk is scaled by 0.001 before it is divided by the current.
                drrP = 100 * (VPkPk * 0.001 / tv.MRI(ch)) / drr
            ElseIf _AmpUnits = UnitsEnum.mV Or _AmpUnits = UnitsEnum.mV4Pt Then
                drrP = 100 * (VPkPk / tv.MRI(ch)) / drr
            Else
                ' In any other unit, VPkPk is compared with drr directly, without dividing by the
                ' current.
                drrP = 100 * (VPkPk / drr)
            End If
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.drr, Math.Round(drrP, 3), cycleNum, True)

        Catch ex As Exception
            ' Any exception goes to ExceptionHandler, and results added before the failure remain
            ' in rslt.
            ExceptionHandler("CalcSubset", ex, ErrModID)
        End Try
    End Sub
#End Region

#Region "Module Level Variables"

#End Region

End Class
