' Computes per-cycle figures from a two-direction field sweep of a sensor output, and drives the
' test run that produces those sweeps. RunTest saves the hardware state, selects the channel and
' device, builds the angle pattern on the first cycle and runs the transfer once per cycle. Its
' Finally block puts every saved setting back. CalcSubsetDual and CalcExtremas flatten the buffers
' into field and output arrays, treat the first half as one sweep direction and the second half as
' the other, cut out a user span, and post their figures through AddUserResult. RestoreParameters
' runs only while dbPTR is set, and RemoveRecord clears it.
Imports Gigasoft.ProEssentials.Enums
Imports Quasi97
Imports MagneticSensor.modMain
Imports MagneticSensor.ResultDefs

Partial Public Class clsAngleVBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

    ''' <summary>
    ''' Derives peak-to-peak, max and min, asymmetry, hysteresis area and percent, the largest
    ''' output step over one coarse increment and its field, and a resistance ratio, all for one
    ''' channel and one cycle. Every figure is posted as a user result as soon as it is known.
    ''' </summary>
    Private Sub CalcSubsetDual(ByRef rslt As ResultNet, ByRef Func As String, ByRef FuncArg As String, _
                               ByRef usrPrefix As String, ByRef fBuf2 As Double(), ByVal tv As clsTempVar, _
                               ByVal cycleNum As Int16, ByVal chan As Int16)
        Dim i As Int16
        Dim hystPerc As Double
        Dim bjPerc As Double
        Dim asymPerc As Double
        Dim hyst As Double
        Dim Max As Double
        Dim min As Double
        Dim pkpk As Double
        Dim hystRef As Double
        Dim BJ As Double
        Dim BJAt As Double
        Dim RDR As Double
        Dim fwdDeg As Double()
        Dim fwdVolt As Double()
        Dim revDeg As Double()
        Dim absBJArr As Double()
        Dim diffArr As Double()
        Dim avgArr As Double()
        Dim revBJ As Double
        Dim FwdBJ As Double
        Dim FwdBJAt As Int32
        Dim revBJAt As Int32
        Dim mrRes As Single
        Dim centerLevel As Double
        Dim subCycles As Int32
        Dim j As Int32
        Dim userSpan As Double
        Dim userSpanEnd As Double
        Dim tokens As String()
        Dim diffHE As Int32
        Dim arrHS(1) As Int32
        Dim arrHE(1) As Int32
        Dim tmpBufVolt As Double() = Nothing
        Dim tmpBufXTalk As Double() = Nothing

        ' i picks this channel's entries in tv.MRI and tv.MRV for the ratio at the end.
        i = chan
        Dim centerIdxFwd As Int32
        Dim centerIdxRev As Int32

        Try
            Dim centerField As Double
            Dim asymDenom As Double
            Dim bestDiff As Double
            Dim idx As Int32
            Dim bjArr As Double()

            'Extract 1D Arrays from 2D arrays
            Select Case chan
                ' Channel 0 reads tv.VoltBuf and channel 1 reads dualChanVoltBuf. Any other value
                ' leaves tmpBufVolt Nothing, so the Length call below throws and the catch handles
                ' it.
                Case 0
                    ConvertTC_2Dto1D(fBuf2, tv.VoltBuf, tmpBufVolt, tmpBufXTalk)
                Case 1
                    ConvertTC_2Dto1D(fBuf2, dualChanVoltBuf, tmpBufVolt, tmpBufXTalk)
            End Select

            ' subCycles is the last index of the first half. With 202 points it is 100, and the
            ' second half starts at 101.
            subCycles = tmpBufVolt.Length \ 2 - 1
            ' A FuncArg that does not parse as a number selects the whole first half: span start
            ' at element 0 and span end at element subCycles.
            If Not Double.TryParse(FuncArg, userSpan) Then
                userSpan = tmpBufVolt(0)
                userSpanEnd = tmpBufVolt(subCycles)
            Else
                tokens = FuncArg.Split(","c)
                userSpan = -Math.Abs(myVal(tokens(0)))
                ' The start is forced to -10 or lower. An argument of 5 gives -10, and with no
                ' second token the end mirrors it at 10. Both values are then moved by
                ' _SweepCenter.
                If userSpan > -10 Then userSpan = -10
                If tokens.GetUpperBound(0) > 0 Then
                    userSpanEnd = Math.Abs(myVal(tokens(1)))
                Else
                    userSpanEnd = Math.Abs(userSpan)
                End If
                userSpan += _SweepCenter
                userSpanEnd += _SweepCenter
            End If
            ' BinarySearch turns each span edge into an index within the first half. Both halves
            ' are cut with these indexes.
            arrHS(0) = BinarySearch(tmpBufVolt, userSpan, subCycles, 0)
            arrHE(0) = BinarySearch(tmpBufVolt, userSpanEnd, subCycles, 0)

            ' The second-half edges use the same offsets past subCycles + 1. With subCycles 100
            ' and first-half edges 10 and 90, they are 111 and 191, and diffHE is 81 points.
            arrHS(1) = subCycles + 1 + arrHS(0)
            arrHE(1) = subCycles + 1 + arrHE(0)
            diffHE = arrHE(0) - arrHS(0) + 1

            ' Min averages the first-half span start with the second-half span end. Max averages
            ' the first-half span end with the second-half span start. If they come out reversed
            ' they are swapped, with pkpk as the temporary.
            min = (tmpBufXTalk(arrHS(0)) + tmpBufXTalk(arrHE(1))) / 2
            Max = (tmpBufXTalk(arrHE(0)) + tmpBufXTalk(arrHS(1))) / 2
            If min > Max Then
                pkpk = Max
                Max = min
                min = pkpk
            End If
            pkpk = Max - min
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.PkPk, pkpk.ToString("F3"), cycleNum, True)
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.Max, Max.ToString("F3"), cycleNum, True)
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.Min, min.ToString("F3"), cycleNum, True)

            ' Finds, in each half, the index whose field is nearest the span midpoint. The strict
            ' comparison keeps the earlier index on a tie.
            centerField = (userSpan + userSpanEnd) / 2
            For j = 0 To tmpBufVolt.GetUpperBound(0) \ 2
                If Math.Abs(tmpBufVolt(j) - centerField) < Math.Abs(tmpBufVolt(centerIdxFwd) - centerField) Then
                    centerIdxFwd = j
                End If
            Next
            ' Both scans include the middle index. centerIdxRev starts at 0, so it moves only when
            ' a second-half point is strictly nearer than element 0.
            For j = tmpBufVolt.GetUpperBound(0) \ 2 To tmpBufVolt.GetUpperBound(0)
                If Math.Abs(tmpBufVolt(j) - centerField) < Math.Abs(tmpBufVolt(centerIdxRev) - centerField) Then
                    centerIdxRev = j
                End If
            Next
            centerLevel = (tmpBufXTalk(centerIdxFwd) + tmpBufXTalk(centerIdxRev)) / 2
            ' Asymmetry compares how far max and min sit from the centre level. With max 10, min
            ' -6 and centre 1 it is (9-7)/16*100 = 12.5. A zero denominator leaves it at 0.
            asymDenom = Math.Abs(Max - centerLevel) + Math.Abs(min - centerLevel)
            If asymDenom <> 0 Then
                asymPerc = (Math.Abs(Max - centerLevel) - Math.Abs(min - centerLevel)) / asymDenom * 100
            End If
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.AsymPerc, CStr(Math.Round(asymPerc, 3)), cycleNum, True)

            ' The second-half outputs are reversed so that each index lines up with the same
            ' position in fwdVolt as the first-half outputs.
            fwdVolt = gFrCW.Subset1D(tmpBufVolt, arrHS(0), diffHE)
            fwdDeg = gFrCW.Subset1D(tmpBufXTalk, arrHS(0), diffHE)
            revDeg = gFrCW.Reverse1D(gFrCW.Subset1D(tmpBufXTalk, arrHS(1), diffHE))
            diffArr = gFrCW.SubArray(fwdDeg, revDeg)
            diffArr = gFrCW.AbsArray(diffArr)
            hyst = 0
            ' Hysteresis is a rectangle-rule area of the gap between the two branches against
            ' field. For example, a gap of 0.5 over a field step of 2 adds 1.0. The sum runs from
            ' index 1 and leaves out the last point.
            For j = 1 To diffArr.GetUpperBound(0) - 1
                hyst += diffArr(j) * (fwdVolt(j) - fwdVolt(j - 1))
            Next
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.Hyst, CStr(Math.Round(hyst, 3)), cycleNum, True)

            avgArr = gFrCW.AddArray(fwdDeg, revDeg)
            ' The branch sum is scaled by 0.5 with -min passed as the offset to LinEvArray. The
            ' result is integrated the same way to give the reference area for the percentage.
            avgArr = gFrCW.LinEvArray(avgArr, 0.5, -min)
            hystRef = 0
            For j = 1 To diffArr.GetUpperBound(0) - 1
                hystRef += Math.Abs(avgArr(j)) * (fwdVolt(j) - fwdVolt(j - 1))
            Next
            ' A zero reference area reports 0 percent rather than dividing by zero.
            If hystRef <> 0 Then
                hystPerc = hyst / hystRef * 100
            Else
                hystPerc = 0
            End If
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.HystP, CStr(Math.Round(hystPerc, 3)), cycleNum, True)

            ' For each point, walks forward while the field distance gets no further from
            ' _CoarseInc, then steps back once. The output change to that point is the step value,
            ' and the last entry stays 0.
            ReDim bjArr(fwdDeg.GetUpperBound(0))
            For j = 0 To fwdDeg.GetUpperBound(0) - 1
                idx = j
                ' Example with fields 0,2,4,6 and _CoarseInc 4, starting at j=0: the errors are 4,
                ' 2, 0, then 2 at index 3. The loop stops there, idx steps back to 2, and the step
                ' is fwdDeg(2)-fwdDeg(0). Equal errors advance to the farther point.
                Do
                    bestDiff = Math.Abs(_CoarseInc - Math.Abs(fwdVolt(idx) - fwdVolt(j)))
                    idx += 1
                Loop While idx <= fwdVolt.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(fwdVolt(idx) - fwdVolt(j))) <= bestDiff
                idx -= 1
                bjArr(j) = fwdDeg(idx) - fwdDeg(j)
            Next
            absBJArr = gFrCW.AbsArray(bjArr)
            gFrCW.MaxMin1D(absBJArr, FwdBJ, FwdBJAt, 0, 0, 0, -1)

            ' The second-half outputs use fwdVolt spacing because their reversal aligned them with
            ' the first-half fields.
            ReDim bjArr(revDeg.GetUpperBound(0))
            For j = 0 To revDeg.GetUpperBound(0) - 1
                idx = j
                Do
                    bestDiff = Math.Abs(_CoarseInc - Math.Abs(fwdVolt(idx) - fwdVolt(j)))
                    idx += 1
                Loop While idx <= fwdVolt.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(fwdVolt(idx) - fwdVolt(j))) <= bestDiff
                idx -= 1
                bjArr(j) = revDeg(idx) - revDeg(j)
            Next
            absBJArr = gFrCW.AbsArray(bjArr)
            gFrCW.MaxMin1D(absBJArr, revBJ, revBJAt, 0, 0, 0, -1)

            ' The larger of the two largest steps wins, and a tie goes to the second half. Its
            ' index is reported as a field value from fwdVolt.
            If Math.Abs(FwdBJ) > Math.Abs(revBJ) Then
                BJ = FwdBJ
                BJAt = fwdVolt(FwdBJAt)
            Else
                BJ = revBJ
                BJAt = fwdVolt(revBJAt)
            End If
            ' The step is reported as a percent of peak-to-peak only when pkpk is positive.
            ' Otherwise it stays 0.
            If pkpk > 0 Then
                bjPerc = BJ * 100 / pkpk
            End If
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.BJ, CStr(Math.Round(BJ, 3)), cycleNum, True)
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.BJPerc, CStr(Math.Round(bjPerc, 3)), cycleNum, True)
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.BJAt, CStr(Math.Round(BJAt, 3)), cycleNum, True)

            ' A zero current gives a ratio of 0. Otherwise mrRes is voltage over current, and
            ' peak-to-peak is converted to the same form before dividing.
            If tv.MRI(i) = 0 Then
                RDR = 0
            Else
                mrRes = tv.MRV(i) / tv.MRI(i)
                If _AmpUnits = UnitsEnum.uV Then
                    ' Microvolt readings are scaled by 0.001 to millivolts first. For example, in
                    ' mV with pkpk 2, current 1 and voltage 100, mrRes is 100 and the ratio is
                    ' 100*2/100 = 2.
                    RDR = 100 * (pkpk * 0.001 / tv.MRI(i)) / mrRes
                ElseIf _AmpUnits = UnitsEnum.mV Or _AmpUnits = UnitsEnum.mV4Pt Then
                    RDR = 100 * (pkpk / tv.MRI(i)) / mrRes
                Else
                    ' In any other unit, pkpk is divided by mrRes directly, with no current term.
                    RDR = 100 * (pkpk / mrRes)
                End If
            End If
            AddUserResult(rslt, Func, usrPrefix, modTransvCalc.GurAtTest.drr, CStr(Math.Round(RDR, 3)), cycleNum, True)

        Catch ex As Exception
            ' Results posted before a failure stay in rslt. The rest are not added.
            ExceptionHandler("CalcSubsetDual", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Reports the largest and smallest output of each sweep half within the user span, each with
    ''' the field where it occurs, rounded to two places. The span is chosen the same way as in
    ''' CalcSubsetDual, but vbuf2 is used directly with no channel choice.
    ''' </summary>
    Private Sub CalcExtremas(ByRef rslt As ResultNet, ByRef Func As String, ByRef FuncArg As String, _
                             ByRef usrPrefix As String, ByRef fBuf2 As Double(), ByRef vbuf2 As Double(,), _
                             ByVal cycleNum As Int16)

        Dim fwdVolt As Double()
        Dim fwdDeg As Double()
        Dim revDeg As Double()

        Dim fwdMin As Double

        Dim FwdBJ As Double
        Dim FwdBJAt As Int32
        Dim fwdMinAt As Int32
        Dim revBJ As Double
        Dim revBJAt As Int32
        Dim revMin As Double
        Dim revMinAt As Int32
        Dim subCycles As Int32
        Dim userSpan As Double
        Dim userSpanEnd As Double
        Dim tokens As String()
        Dim arrHS(1) As Int32

        Dim arrHE(1) As Int32
        Dim diffHE As Int32

        Dim tmpBufVolt As Double() = Nothing
        Dim tmpBufXTalk As Double() = Nothing

        Dim mr As Int16
        mr = qst.QSTHardware.MRChannel

        Try

            'Extract 1D Arrays from 2D arrays
            ConvertTC_2Dto1D(fBuf2, vbuf2, tmpBufVolt, tmpBufXTalk)

            ' (UpperBound+1)\2 - 1 gives the same last first-half index as Length\2 - 1 in
            ' CalcSubsetDual.
            subCycles = (tmpBufVolt.GetUpperBound(0) + 1) \ 2 - 1
            If Not Double.TryParse(FuncArg, userSpan) Then
                userSpan = tmpBufVolt(0)
                userSpanEnd = tmpBufVolt(subCycles)
            Else
                tokens = FuncArg.Split(","c)
                userSpan = -Math.Abs(myVal(tokens(0)))
                If userSpan > -10 Then userSpan = -10
                If tokens.GetUpperBound(0) > 0 Then
                    userSpanEnd = Math.Abs(myVal(tokens(1)))
                Else
                    userSpanEnd = Math.Abs(userSpan)
                End If
                userSpan += _SweepCenter
                userSpanEnd += _SweepCenter
            End If
            arrHS(0) = BinarySearch(tmpBufVolt, userSpan, subCycles, 0)
            arrHE(0) = BinarySearch(tmpBufVolt, userSpanEnd, subCycles, 0)

            arrHS(1) = subCycles + 1 + arrHS(0)
            arrHE(1) = subCycles + 1 + arrHE(0)
            diffHE = arrHE(0) - arrHS(0) + 1

            'Find the absolute max min of the in-phase bias
            fwdVolt = gFrCW.Subset1D(tmpBufVolt, arrHS(0), diffHE)
            fwdDeg = gFrCW.Subset1D(tmpBufXTalk, arrHS(0), diffHE)
            revDeg = gFrCW.Reverse1D(gFrCW.Subset1D(tmpBufXTalk, arrHS(1), diffHE))
            ' MaxMin1D returns the extremes with their indexes into the subset, and fwdVolt turns
            ' those indexes into field values.
            gFrCW.MaxMin1D(fwdDeg, FwdBJ, FwdBJAt, fwdMin, fwdMinAt, 0, -1)
            AddUserResult(rslt, Func, usrPrefix, myURExtremas.ForwMax, CStr(Math.Round(FwdBJ, 2)), cycleNum, True)
            AddUserResult(rslt, Func, usrPrefix, myURExtremas.ForwMaxAt, fwdVolt(FwdBJAt).ToString("F2"), cycleNum, True)
            AddUserResult(rslt, Func, usrPrefix, myURExtremas.ForwMin, CStr(Math.Round(fwdMin, 2)), cycleNum, True)
            AddUserResult(rslt, Func, usrPrefix, myURExtremas.ForwMinAt, fwdVolt(fwdMinAt).ToString("F2"), cycleNum, True)

            gFrCW.MaxMin1D(revDeg, revBJ, revBJAt, revMin, revMinAt, 0, -1)
            AddUserResult(rslt, Func, usrPrefix, myURExtremas.RevMax, CStr(Math.Round(revBJ, 2)), cycleNum, True)
            ' Second-half positions also come from fwdVolt, because revDeg was reversed to match
            ' its ordering.
            AddUserResult(rslt, Func, usrPrefix, myURExtremas.RevMaxAt, fwdVolt(revBJAt).ToString("F2"), cycleNum, True)
            AddUserResult(rslt, Func, usrPrefix, myURExtremas.RevMin, CStr(Math.Round(revMin, 2)), cycleNum, True)
            AddUserResult(rslt, Func, usrPrefix, myURExtremas.RevMinAt, fwdVolt(revMinAt).ToString("F2"), cycleNum, True)

        Catch ex As Exception
            ExceptionHandler("CalcExtremas", ex, ErrModID)
        End Try

    End Sub

    '=========================================================
    '=========================================================
    'This section updates to the new standard test interface
    '=========================================================
    '=========================================================

    Public Overloads Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        ' Record checking is delegated to the shared helper, keyed by this test's table.
        Return GenericCheckRecords(NewDBase, myTableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        ' Only the result collection is emptied. Listeners then decide from the event whether the
        ' plot is redrawn.
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return -1
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector() As UInt32
        Get
            Return 7 + 112
        End Get
    End Property

    Public Overrides Sub RemoveRecord()
        Try
            ' dbPTR is cleared after the record goes, so a later RestoreParameters skips its whole
            ' body. Stress and preconditioning records are removed only when those objects exist.
            GenericRemoveRecord(dbPTR, myTableName)
            dbPTR = Nothing
            If Not Stress Is Nothing Then
                Stress.DeleteStressFromDB()
            End If
            If Not Precond Is Nothing Then
                Precond.DeleteStressFromDB()
            End If
            ResultDefs.DeleteTestFromDB()
            Iterator.RemoveRecord()
        Catch ex As Exception
            ExceptionHandler("RemoveRecord", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Loads this setup's row into the fields, first creating the row if it is missing. Any field
    ''' that had to be rematched is written back after the connection closes.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim reader As OleDb.OleDbDataReader
        Dim bChanged As Boolean = False

        If dbPTR IsNot Nothing Then

            Try
                dbPTR.Open()
                ' The row is keyed only by Setup, and the first row the reader returns is the one
                ' used.
                Dim cmdPTR As New OleDb.OleDbCommand("SELECT * FROM ATransfVBias_MagSNSR WHERE Setup=" & CStr(Setup), dbPTR)
                cmdPTR.ExecuteScalar()
                reader = cmdPTR.ExecuteReader

                ' With no row for this setup, a row holding only the Setup key is inserted and
                ' read again. The field loads below then come from a stored row.
                If Not reader.Read Then
                    reader.Close()
                    Dim cmd As New OleDb.OleDbCommand("INSERT INTO ATransfVBias_MagSNSR (Setup) VALUES (" & CStr(Setup) & ")", dbPTR)
                    cmd.ExecuteNonQuery()
                    cmdPTR.ExecuteNonQuery()
                    reader = cmdPTR.ExecuteReader
                    reader.Read()
                End If

                If reader IsNot Nothing Then

                    _Cycles = reader("Cycles")
                    _Average = reader("Averages")
                    ChartOption = reader("ChartOption")

                    _CoarseSweep = reader("CoarseSweep")
                    _CoarseInc = reader("CoarseInc")
                    _FineSweep = reader("FineSweep")
                    _FineInc = reader("FineInc")
                    _SweepCenter = reader("SweepCenter")
                    _AmpUnits = reader("AmpUnits")

                    MeasureRange = reader("MeasureRange")
                    _DeviceType = reader("DeviceType")
                    _DevicelName = reader("DeviceName")
                    _VBias = reader("VBias")
                    _FieldAmp = reader("FieldAmp")
                    UsePolar = reader("UsePolar")
                    Apply4ptcorrection = reader("Apply4PtCor")
                    _FieldSettle = reader("FieldSettleTime")
                    _HystComp = reader("HystComp")
                    SweepPlane = reader("SweepPlane")
                    OffsetField = reader("OffsetField")
                    OvrsAngle_deg = CSng(reader("OvrsAngle_deg"))
                    _MRChan = reader("MRChan")

                    ' bChanged is set when ReMatchChnlType reports a mismatch. StoreParameters
                    ' then saves the corrected values.
                    bChanged = Not ReMatchChnlType(_DeviceType, _DevicelName, 1, 6, True, MuxChnlTypes, ErrModID)

                End If

                ' These run inside the same Try. A database error above skips them along with
                ' result registration.
                Precond.RestoreParameters(TestID, Setup)
                Stress.RestoreParameters(TestID, Setup)
                ResultDefs.RestoreParameters()
                ResultDefs.RegisterResults(colResultNames)
                RaiseRestoreParams()
                Iterator.RestoreParameters()
            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModID)
            Finally
                ' The connection is closed before StoreParameters runs, so the store starts from a
                ' closed connection.
                If dbPTR.State = ConnectionState.Open Then
                    dbPTR.Close()
                End If
                If bChanged Then
                    StoreParameters()
                End If
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Runs _Cycles sweeps. Each setting it changes is captured first and put back in the Finally
    ''' block, including after the early Exit Sub on a bad field range.
    ''' </summary>
    Public Overloads Overrides Sub RunTest()

        Dim _PreHeatChecked As Boolean
        Dim _PreCondChecked As Boolean
        Dim sngField As Single
        Dim RestoreAngle As Single
        Dim locMRRestoreChan As Int16
        Dim locMRChan As Int16
        Dim mustSetCustom As Boolean
        Dim _DualChan As Boolean
        Dim locRestFieldStr(1) As Single
        Dim locDevType As Application.eDevices
        Dim locDevName As String

        ' Stops before touching hardware when the run is already aborted, no head is current, or
        ' the mux mode check fails.
        If AbortTest Then Return
        If qst.QuasiParameters.CurrentHead = -1 Then
            Exit Sub
        End If
        If Not CheckMuxMode(_DeviceType, 6, _DevicelName, ErrModID, mustSetCustom) Then
            Exit Sub
        End If

        SweepPlane = ValidateSweepPlane(CType(SweepPlane, eGSweepPlane))

        With qst
            locDevType = _DeviceType
            locDevName = .ChannelManager.CurrentCustomChannel

            With .QSTHardware
                ' These captured values, with the field-splitter angle read below, are what the
                ' Finally block restores.
                Dim tmpPresMode As Boolean = .SensorsEnabled
                Dim tmpFieldAmp As Single = .GetField(.FieldChannel)
                Dim tmpOffsetField As Single = FieldSplit.StaticField(OfsFldAxis(CInt(SweepPlane)))
                Dim tmpDualChanMode As Boolean = .DualChanMode
                Dim tmpCaptureBothChannels As Boolean = qst.QuasiParameters.CaptureBothChannels

                locFSPresent = FSPresent

                Try
                    If locFSPresent Then
                        FieldSplit.GetFieldAngle(locRestFieldStr(0), locRestFieldStr(1))
                    End If

                    ' Both channels are captured in software when both are requested but the
                    ' hardware is not in dual-channel mode.
                    _DualChan = (qst.QuasiParameters.CaptureBothChannels) And Not qst.Hardware.DualChanMode

                    RemoveBleedOff = BleedOffRemovalFunction()

                    ' Sensors stay off for the run and are restored from tmpPresMode afterwards.
                    .SensorsEnabled = False
                    algStep.sw.Reset()

                    If qst.OptionsParameters.AutoClearResults Then
                        ClearResults(False)
                    End If

                    qst.Normalization.InitTest2(TestID, Setup)
                    qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)

                    'Pre conditioning:
                    'Set up testing for pre-condition before main test starts
                    Stress.EnableDualChannel = DualChannelCapable
                    Precond.EnableDualChannel = DualChannelCapable
                    _PreHeatChecked = Stress.HasEnabledStressItems
                    _PreCondChecked = Precond.HasEnabledStressItems
                    Try
                        locMRRestoreChan = CShort(MRChan)
                        locMRChan = qst.QSTHardware.MRChannel
                        ' CH0 and CH1 each need their channel enabled. BOTH needs both enabled,
                        ' selects MR1 and forces capture of both channels. Selected leaves the mux
                        ' alone.
                        Select Case MRChan
                            Case eMRChan.CH0
                                If Not qst.Barx2G3Parameters.ChannelEnabled(0) Then
                                    Throw New System.Exception("Cannot run on CH0 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                                Else
                                    qst.QSTHardware.MRChannel = MR1
                                End If
                            Case eMRChan.CH1
                                If Not qst.Barx2G3Parameters.ChannelEnabled(1) Then
                                    Throw New System.Exception("Cannot run on CH1 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                                Else
                                    qst.QSTHardware.MRChannel = MR2
                                End If
                            Case eMRChan.BOTH
                                If Not qst.Barx2G3Parameters.ChannelEnabled(0) Or Not qst.Barx2G3Parameters.ChannelEnabled(1) Then
                                    Throw New System.Exception("Cannot run in dual channel mode because one of the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                                Else
                                    qst.QSTHardware.MRChannel = MR1
                                    _DualChan = True
                                    qst.QuasiParameters.CaptureBothChannels = True
                                End If
                            Case eMRChan.Selected
                                'do nothing here - leave mux alone
                        End Select
                    Catch ex As Exception
                        ' After a channel error the setup below still runs, but the loop's
                        ' AbortTest check stops before any cycle.
                        ExceptionHandler("RunTest", ex, ErrModID)
                        AbortTest = True
                    End Try

                    algStep.CurChan = qst.QSTHardware.MRChannel
                    ' The other channel is taken as 1 minus the current one, assuming channels 0
                    ' and 1.
                    algStep.notCurChan = CShort(1 - algStep.CurChan)

                    Iterator.InitResultList(Of clsTempVar)(colResults)
                    Iterator.IterateAction(AddressOf InitResult, True)

                    ' The device type and custom channel switched here are restored from
                    ' locDevType and locDevName in Finally.
                    If mustSetCustom Then
                        _DeviceType = Application.eDevices.aux
                        qst.ChannelManager.CurrentCustomChannel = _DevicelName
                    End If


                    ' A nonzero sweep with different field polarity on the two heads turns
                    ' hardware dual-channel mode off for this run.
                    If (_CoarseSweep <> 0) AndAlso (qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.CurChan)) <> qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.notCurChan))) Then
                        .DualChanMode = False
                    End If

                    ' Waits for the preheat timer to end while still pumping window messages.
                    Do While qst.GetMainModNew.tmrPreHeatEnabled
                        System.Windows.Forms.Application.DoEvents()
                    Loop
                    'warm up....

                    FieldSplit.StaticField(OfsFldAxis(CInt(SweepPlane))) = OffsetField

                    If Not qst.QSTHardware.DualChanMode Then
                        If _PreCondChecked Then
                            Precond.RunStress2(clsStress.StressMode.strStoreParams)
                            Precond.RunStress2(clsStress.StressMode.strRunStress)  'to heal
                        End If

                        Iterator.SaveState()
                        VBiasSelectDeviceUnderTest(_DeviceType, SavedVals, False)

                        ' SetVBias gets 2 when both channels are captured in software, or else the
                        ' current channel.
                        If _DualChan Then
                            SetVBias(2, False)
                        Else
                            SetVBias(algStep.CurChan, False)
                        End If

                        If Not .DualChanMode Then
                            'Set the field to be about the center
                            CalcSetAngle(CType(SweepPlane, eGSweepPlane), _SweepCenter, sngField, RestoreAngle)
                            If locFSPresent Then
                                ' Parks the field at the sweep centre angle with zero amplitude
                                ' before the initial measurements.
                                FieldSplit.SetFieldandAngle(0, sngField, RestoreAngle)
                            End If
                        End If


                        If Not AbortAfterStartTestFunc Is Nothing Then
                            AbortAfterStartTestFunc()
                            AbortTest = True
                        End If

                        ' SavedMRange is reset before MeasureInitVandI. VBiasSelectMeasRange uses
                        ' it after the cycles to restore the original range.
                        algStep.SavedMRange = -1
                        Iterator.IterateAction(AddressOf MeasureInitVandI, False)

                        'hold the stress on the hrest
                        If _PreHeatChecked Then
                            Stress.RunStress2(clsStress.StressMode.strStoreParams)
                        End If

                    End If

                    ' Both sweep ends, centre minus and plus the coarse sweep, must pass
                    ' ValidateField or the run aborts.
                    If Not (ValidateField(_SweepCenter - _CoarseSweep) And ValidateField(_SweepCenter + _CoarseSweep)) Then
                        AbortTest = True
                        Exit Sub
                    End If

                    Dim fBuf2(1) As Double
                    For i As Int16 = 1 To _Cycles
                        If AbortTest Then
                            Exit For
                        End If

                        algStep.Cycle = i
                        'Pre-conditioning:  if checked, preconditiong will be run before each cycle
                        If _PreHeatChecked Then
                            Stress.RunStress2(clsStress.StressMode.strRunStress)
                        End If

                        .PreampABHV(True)

                        ' On the first cycle only, the offset is adjusted, the input path is
                        ' chosen by range, and the angle pattern is built. The PD buffers are
                        ' sized only after the pattern exists.
                        If (Not qst.QSTHardware.DualChanMode) AndAlso (i = 1) Then

                            'Set up ISO Measure moved up here after 1st heat
                            'as it is currently currently causing some
                            'some measurement abort during preheating
                            Iterator.IterateAction(AddressOf AdjustOffsetMeasurR, False)

                            .TCSplitSelectInput(MeasureRange < ISOLowRangeThreshold)
                            Dim SetupInfo As New AngPatSetup
                            With SetupInfo
                                .SweepPlane = CType(SweepPlane, eGSweepPlane)
                                .CoarseSweep = _CoarseSweep
                                .CoarseInc = _CoarseInc
                                .FineSweep = _FineSweep
                                .FineInc = _FineInc
                                .SweepCenter = _SweepCenter
                            End With
                            ' A failed pattern aborts before any transfer runs.
                            If Not GenerateAnglePattern(SetupInfo, True, False, algStep.AngleBuf, algStep.FieldAngles) Then
                                AbortTest = True
                                Exit For
                            End If
                            Iterator.IterateAction(AddressOf ReDimPDBuffer, True)

                            Iterator.IterateAction(AddressOf MeasureISOCor, False)
                        End If

                        If Not .DualChanMode Then
                            'What's the point of all this?!
                            CalcSetAngle(CType(SweepPlane, eGSweepPlane), -_CoarseSweep + _SweepCenter, sngField, RestoreAngle)
                            If locFSPresent Then
                                FieldSplit.SetFieldandAngle(_FieldAmp, sngField, RestoreAngle)
                            End If
                        End If

                        Dim strTransfer As String = ""

                        If Not strTransfer = "" Then
                            TransferFromFile(colResults(0), i, strTransfer)
                        Else
                            ' The transfer runs only with hardware present or when dbgAlwaysRun is
                            ' set.
                            If .Present OrElse dbgAlwaysRun Then
                                'run angle-transfer
                                DoRunAngleTransfer(i)
                            End If
                        End If

                        Iterator.IterateAction(AddressOf EndOfCycle, True)
                        ' Progress is the fraction of cycles done, so cycle 3 of 4 reports 0.75.
                        QSTProgress(Me) = CSng(i / _Cycles)

                    Next i

                    'hold the stress on the hrest
                    If _PreHeatChecked Then
                        ' Clearing the flag stops Finally from restoring the stress a second time.
                        ' The same applies to preconditioning below.
                        Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                        _PreHeatChecked = False
                    End If

                    Iterator.IterateAction(AddressOf postCycles, True)

                    If _PreCondChecked Then
                        Precond.RunStress2(clsStress.StressMode.strrestoreparams) 'to hold heat
                        _PreCondChecked = False
                    End If


                    If Not qst.QSTHardware.DualChanMode Then
                        'Restore to original measurement range
                        VBiasSelectMeasRange(MeasureRange, algStep.SavedMRange, -1)

                        VBiasSelectDeviceUnderTest(_DeviceType, SavedVals, True)
                        ' Four-point millivolt mode also puts back the mux addresses saved in
                        ' algStep.
                        If _AmpUnits = UnitsEnum.mV4Pt Then
                            qst.Barx2G3Parameters.MuxAddr = algStep.MuxAddr
                            qst.Barx2G3Parameters.ISOMuxAddr = algStep.ISOMuxAddr
                        End If
                    End If

                Catch ex As Exception
                    ExceptionHandler("RunTest", ex, ErrModID)
                Finally
                    ' Undoes Iterator.SaveState, restores any stress still held, and resets the
                    ' field, offset, modes, channel and device from the values captured at entry.
                    Iterator.RestoreState()
                    If _PreHeatChecked Then
                        Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                    End If
                    If _PreCondChecked Then
                        Precond.RunStress2(clsStress.StressMode.strrestoreparams)
                    End If
                    If locFSPresent Then
                        FieldSplit.SetFieldandAngle(tmpFieldAmp, locRestFieldStr(0), locRestFieldStr(1))
                        FieldSplit.StaticField(OfsFldAxis(CInt(SweepPlane))) = tmpOffsetField
                    End If
                    .DualChanMode = tmpDualChanMode
                    .SensorsEnabled = tmpPresMode
                    MRChan = CType(locMRRestoreChan, eMRChan)
                    qst.QSTHardware.MRChannel = locMRChan
                    qst.QuasiParameters.CaptureBothChannels = tmpCaptureBothChannels
                    If mustSetCustom Then
                        _DeviceType = locDevType
                        qst.ChannelManager.CurrentCustomChannel = locDevName
                    End If
                End Try

            End With 'QSTHardware
        End With 'Quasi97

    End Sub

    ''' <summary>
    ''' The subset calculations above add their user results through this test's ResultDefs.
    ''' </summary>
    Private Function AddUserResult(ByRef rslt As Quasi97.ResultNet, ByVal Func As String, ByVal usrPrefix As String, ByVal rsItem As String, ByVal rsltValue As String, ByVal Cycle As Short, Optional numRes As Boolean = True) As Integer
        ' Func and usrPrefix are passed ByVal here, so ResultDefs cannot change the caller's
        ' strings.
        Return ResultDefs.AddUserResult(rslt, Func, usrPrefix, rsItem, rsltValue, Cycle, numRes)
    End Function
End Class
