' Post-processes angle-sweep measurements. CheckUnits appends amplitude units to result names, and
' ValidateParameter fills in default parameters. ExtractX and RescaleY move one cycle of acquired
' data into voltage buffers and convert it to the chosen units. SetIBias sets the device bias, or
' writes back the saved bias. CalculateUserResults and the Hoffs helpers compute per-cycle fine,
' Hoffs-slope and user-table results into rsOut. SkipUnitSet is the shared state: the calculation
' methods set it while results are built in a scratch ResultNet and clear it before copying
' enabled rows into rsOut.
Imports Quasi97
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials
Imports MagneticSensor.UTILS
Imports MagneticSensor.Application

Partial Public Class clsAngleIBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

    ''' <summary>
    ''' Prefix of the built-in fine-sweep results; CheckUnits strips "Fine " before matching, so
    ''' fine variants get the same units as the plain names.
    ''' </summary>
    Private Const FinePrefix As String = "Fine"
    ''' <summary>
    ''' Prefix of slope results computed around the measured HOffs value rather than the sweep
    ''' center.
    ''' </summary>
    Private Const HOffsPrefix As String = "Hoffs"

    ''' <summary>
    ''' Runs only while SkipUnitSet is False. The name is matched with any leading "Fine " removed,
    ''' but the suffix goes on the full name. Example: "Fine " &amp; myNV.Hyst becomes "Fine " &amp;
    ''' myNV.Hyst &amp; " (Oe*" &amp; AmpUnitsStr(_AmpUnits) &amp; ")".
    ''' </summary>
    Private Sub ResultDefs_CheckUnits(ByRef resName As String, ByVal rsltType As String) Handles ResultDefs.CheckUnits
        If Not SkipUnitSet Then
            Dim n1 As String
            ' InStr returns 1 only when the name starts with "Fine "; an occurrence anywhere else
            ' leaves the name unchanged for matching.
            If InStr(1, resName, FinePrefix & " ") = 1 Then
                ' Keeps everything after the first five characters, "Fine ".
                n1 = Right(resName, resName.Length - (FinePrefix & " ").Length)
            Else
                n1 = resName
            End If
            Select Case n1
                Case myNV.Min, myNV.Max, myNV.PkpKAmp, myNV.BJump, myNV.MaxHyst, GurAtTest.PkPk, _
                        gUrMaxSlope.MaxForwSlope, gUrMaxSlope.MaxRevSlope, gUrMaxSlope.MinForwSlope, gUrMaxSlope.MinRevSlope, _
                        myNV.MeanAmp, gurSlope.SlpDev, gurCycleRep.MaxVarFWD, gurCycleRep.MaxVarRev, _
                        myURExtremas.ForwMax, myURExtremas.ForwMin, myURExtremas.RevMax, myURExtremas.RevMin
                    resName &= " (" & AmpUnitsStr(_AmpUnits) & ")"
                Case myNV.Hyst, GurAtTest.Hyst
                    resName &= " (Oe*" & AmpUnitsStr(_AmpUnits) & ")"
                Case gurSlope.Slope
                    resName &= " (" & AmpUnitsStr(_AmpUnits) & "/Oe)"
                Case gurSlope.uSlope
                    resName &= " (" & AmpUnitsStr(_AmpUnits) & "/Oe)*10^6"
                ' Names that match no listed result keep no unit suffix.
                Case Else
                    resName = resName
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Only ever sets rtnValidFlag to False, never back to True, and replaces the bad parameter
    ''' with a default. Slope and at-test parameters must be non-empty, otherwise they become "10".
    ''' Max-slope needs three comma-separated fields: "100,10" splits to upper bound 1 and is
    ''' replaced by "100,10,5".
    ''' </summary>
    Private Sub ResultDefs_ValidateParameter(ByRef rsltType As String, ByRef ParamValue As String, ByRef rtnValidFlag As Boolean) Handles ResultDefs.ValidateParameter
        Select Case rsltType
            Case myRsType.slp, myRsType.atTest
                If ParamValue = "" Then
                    rtnValidFlag = False
                    ParamValue = "10"
                End If
            Case myRsType.MaxSlope
                Dim a1() As String = ParamValue.Split(","c)
                If a1.GetUpperBound(0) < 2 Then
                    rtnValidFlag = False
                    ParamValue = "100,10,5"
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Resizes only in single-channel mode; in dual-channel mode the caller's buffer is left
    ''' untouched. The shape is 2 channels × field points × cycles. Example: aFieldBuf(0..99) with
    ''' TotCycle 3 gives pdBuffer(1, 99, 2).
    ''' </summary>
    Public Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, ByRef TotCycle As Short, ByRef pdBuffer(,,) As Single)
        If qst.QSTHardware.DualChanMode = False Then
            Dim Upper As Integer = aFieldBuf.GetUpperBound(0) + 1
            ReDim pdBuffer(1, Upper - 1, TotCycle - 1)
        End If
    End Sub
    ''' <summary>
    ''' Copies cycle column Col of the MR channel into VoltBuf, and of the other channel into
    ''' dualChanData when MRChan is BOTH. The length comes from algStep.AngleBuf, not pdBuff, so
    ''' pdBuff's second dimension must be at least that long. The two loops together copy every
    ''' index from 0 to Buf-1 the same way. An exception goes to ExceptionHandler without being
    ''' rethrown, so the buffers may be left partly filled.
    ''' </summary>
    Private Sub ExtractX(ByVal Col As Short, ByRef pdBuff(,,) As Single, ByRef VoltBuf() As Double)
        Try
            Dim firstChan, secChan As Short
            firstChan = qst.QSTHardware.MRChannel
            ' The other of the two channels: 0 gives 1, 1 gives 0.
            secChan = (firstChan + 1) Mod 2
            Dim Buf As Integer
            Buf = algStep.AngleBuf.GetUpperBound(0) + 1
            ' ReDim without Preserve discards the previous buffer contents.
            ReDim VoltBuf(Buf - 1)
            If MRChan = eMRChan.BOTH Then ReDim dualChanData(Buf - 1)
            For i As Integer = 0 To (Buf \ 2) - 1
                VoltBuf(i) = pdBuff(firstChan, i, Col)
                If MRChan = eMRChan.BOTH Then dualChanData(i) = pdBuff(secChan, i, Col)
            Next
            For i As Integer = (Buf \ 2) To Buf - 1
                VoltBuf(i) = pdBuff(firstChan, i, Col)
                If MRChan = eMRChan.BOTH Then dualChanData(i) = pdBuff(secChan, i, Col)
            Next
        Catch ex As Exception
            ExceptionHandler("ExtractX", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Converts both columns of yVals, and of dualChanVoltBuf when MRChan is BOTH. Each channel's
    ''' base amplitude is subtracted as the offset. The loop bound comes from yVals, so
    ''' dualChanVoltBuf must have at least as many rows.
    ''' </summary>
    Private Sub RescaleY(ByRef yVals(,) As Double, ByVal tv As clsTempVar)
        Dim Buf As Integer
        Dim offs1, scalFact As Single, scalFact2 As Single, offs2 As Single
        Try
            offs1 = tv.BaseAmp(algStep.CurChan)
            If MRChan = eMRChan.BOTH Then offs2 = tv.BaseAmp(algStep.notCurChan)
            Select Case _AmpUnits
                Case UnitsEnum.mV, UnitsEnum.Ohm
                    ' For mV and Ohm, y becomes MRV + (y - BaseAmp) * 0.001. Example: MRV 0.5,
                    ' base 2 and y 12 give 0.5 + 10 * 0.001 = 0.51.
                    scalFact = tv.MRV(algStep.CurChan)
                    If MRChan = eMRChan.BOTH Then scalFact2 = tv.MRV(algStep.notCurChan)
                    For i As Integer = 0 To 1
                        For Buf = 0 To yVals.GetUpperBound(0)
                            'amp retrieval modes
                            yVals(Buf, i) = scalFact + (yVals(Buf, i) - offs1) * 0.001
                            If MRChan = eMRChan.BOTH Then dualChanVoltBuf(Buf, i) = scalFact2 + (dualChanVoltBuf(Buf, i) - offs2) * 0.001
                        Next
                    Next
                    ' For Ohm, divides by the bias current in amperes (_iBias 5 gives 0.005, so
                    ' 0.51 becomes 102) and then passes the value through RemoveBleedOff.
                    If _AmpUnits = UnitsEnum.Ohm Then
                        Dim curr As Single
                        curr = _iBias * 0.001F
                        ' A zero bias is replaced by 1e-6 so the division below cannot divide by
                        ' zero.
                        If curr = 0 Then curr = 0.000001
                        'Bleedoff removal
                        For i As Integer = 0 To 1
                            For Buf = 0 To yVals.GetUpperBound(0)
                                yVals(Buf, i) = RemoveBleedOff.Invoke(yVals(Buf, i) / curr)
                                If MRChan = eMRChan.BOTH Then dualChanVoltBuf(Buf, i) = RemoveBleedOff.Invoke(dualChanVoltBuf(Buf, i) / curr)
                            Next
                        Next
                    End If
                ' Any other unit only removes the base-amplitude offset, with no scaling.
                Case Else
                    For i As Integer = 0 To 1
                        For Buf = 0 To yVals.GetUpperBound(0)
                            'amp retrieval modes
                            yVals(Buf, i) = yVals(Buf, i) - offs1
                            If MRChan = eMRChan.BOTH Then dualChanVoltBuf(Buf, i) = dualChanVoltBuf(Buf, i) - offs2
                        Next
                    Next

            End Select
        Catch ex As Exception
            ExceptionHandler("RescaleY", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' chan + 1 is a bit mask: chan 0 sets only the first bias line, 1 only the second, and 2 both.
    ''' The new value is _vBias for bridge circuits, otherwise _iBias * 0.001 (3 gives 0.003). A
    ''' non-restore call first saves the current pair in SavedBias. doRestore writes that pair back,
    ''' so it relies on an earlier non-restore call and should use the same chan.
    ''' </summary>
    Private Sub SetIBias(ByVal chan As Short, Optional ByVal doRestore As Boolean = False)
        Dim bias(1) As Single
        If doRestore Then
            bias(0) = SavedBias(0)
            bias(1) = SavedBias(1)
        Else
            If BridgeCircuit = True Then
                bias(0) = _vBias
            Else
                bias(0) = _iBias * 0.001
            End If
            bias(1) = bias(0)
        End If
        ' Each device type maps the two bias values onto its own pair of hardware outputs.
        If DeviceType = eDevices.aux Then
            If doRestore = False Then
                SavedBias(0) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.biasScr)
                SavedBias(1) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.biasExt)
            End If
            If ((chan + 1) And &H1) <> 0 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.biasScr) = bias(0)
            If ((chan + 1) And &H2) <> 0 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.biasExt) = bias(1)
        ElseIf DeviceType = eDevices.Reader Then
            If doRestore = False Then
                SavedBias(0) = qst.QSTHardware.GetReadBias(0)
                SavedBias(1) = qst.QSTHardware.GetReadBias(1)
            End If
            If ((chan + 1) And &H1) <> 0 Then qst.QSTHardware.SetBias(0, bias(0))
            If ((chan + 1) And &H2) <> 0 Then qst.QSTHardware.SetBias(1, bias(1))
        Else
            If doRestore = False Then
                SavedBias(0) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.biasAux)
                SavedBias(1) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.BiasRef)
            End If
            If ((chan + 1) And &H1) <> 0 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.biasAux) = bias(0)
            If ((chan + 1) And &H2) <> 0 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.BiasRef) = bias(1)
        End If
    End Sub

    ''' <summary>
    ''' Reads this cycle's HOffs from column 7 + cycleNum of the HOffs row (cycle 1 reads column 8).
    ''' It then runs CalcSlope centered on it and copies each enabled row into rsOut. Nothing
    ''' happens when rsOut has no HOffs row.
    ''' </summary>
    Private Sub addHoffsSlopeResult(ByVal rsOut As ResultNet, ByVal fbuf() As Double, ByVal vbuf(,) As Double, ByVal cycleNum As Short)
        ''called to calculate hoffs+slope results at a cycle
        Dim currRes As clsResultsDefinition = ResultDefs
        Dim tmpRs As New ResultNet
        Dim dr As DataRow = rsOut.Results.Rows.Find(myNV.HOffs)
        If dr Is Nothing = False Then
            Dim hOffs As Single = dr(CShort(7 + cycleNum))
            'add extra columns needed for calcslope
            With rsOut.Results
                ' The scratch set is widened to rsOut's column count, following the existing note
                ' that CalcSlope needs these columns.
                Do While tmpRs.Results.Columns.Count < .Columns.Count
                    tmpRs.Results.Columns.Add()
                Loop
            End With
            Dim rt As clsResultsDefinition.RsltType = currRes.ResultTypes(myRsType.slp)
            With rt.RsList
                Dim j As Integer
                For j = 0 To .Count - 1
                    ' Stops at the first enabled "Hoffs <name>" result; if none is enabled, j ends
                    ' at .Count and the slope calculation is skipped.
                    If currRes.NativeResultsEnabled(HOffsPrefix & " " & .Item(j)) Then Exit For
                Next
                If j < .Count Then
                    ' While the flag is set, CheckUnits leaves names bare, so the scratch row
                    ' names can be looked up by NativeResultsEnabled below.
                    SkipUnitSet = True
                    ' Computed as cycle 1 in the scratch set, with hOffs passed in both center
                    ' arguments; the real cycle number is applied only when rows are copied into
                    ' rsOut.
                    CalcSlope(rt.TypeName, CStr(_FineSweep), HOffsPrefix, fbuf, vbuf, 1, ResultDefs, hOffs, hOffs, tmpRs)
                    SkipUnitSet = False
                    For j = 0 To tmpRs.Results.Rows.Count - 1
                        ' Item(0) holds the result name and Item(1) its value.
                        If currRes.NativeResultsEnabled(CStr(tmpRs.Results.Rows(j).Item(0))) Then
                            currRes.AddNativeResult(rsOut, tmpRs.Results.Rows(j).Item(0), tmpRs.Results.Rows(j).Item(1), cycleNum)
                        End If
                    Next
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Per-channel form of addHoffsSlopeResult. The HOffs row is chosen by chan; any chan other
    ''' than 0 or 1 leaves dr Nothing and nothing is computed. Result names gain a channel prefix,
    ''' so chan 1 gives "CH1.Hoffs ...".
    ''' </summary>
    Private Sub addHoffsSlopeResultDualChan(ByVal rsOut As ResultNet, ByVal fbuf() As Double, ByVal vbuf(,) As Double, _
            ByVal cycleNum As Short, ByVal chan As Short)
        ''called to calculate hoffs+slope results at a cycle
        Dim currRes As clsResultsDefinition = ResultDefs
        Dim tmpRs As New ResultNet
        Dim dr As DataRow = Nothing
        Select Case chan
            Case 0
                dr = rsOut.Results.Rows.Find(myNVdual.HOffs_0)
            Case 1
                dr = rsOut.Results.Rows.Find(myNVdual.HOffs_1)
        End Select
        If dr Is Nothing = False Then
            Dim hOffs As Single = dr(CShort(7 + cycleNum))
            'add extra columns needed for calcslope
            With rsOut.Results
                Do While tmpRs.Results.Columns.Count < .Columns.Count
                    tmpRs.Results.Columns.Add()
                Loop
            End With
            Dim rt As clsResultsDefinition.RsltType = currRes.ResultTypes(myRsType.slp)
            With rt.RsList
                Dim j As Integer
                For j = 0 To .Count - 1
                    If currRes.NativeResultsEnabled("CH" & chan.ToString() & "." & HOffsPrefix & " " & .Item(j)) Then Exit For
                Next
                If j < .Count Then
                    SkipUnitSet = True
                    CalcSlope(rt.TypeName, CStr(_FineSweep), HOffsPrefix, fbuf, vbuf, 1, ResultDefs, hOffs, hOffs, tmpRs)
                    SkipUnitSet = False
                    For j = 0 To tmpRs.Results.Rows.Count - 1
                        ' Scratch rows carry no channel prefix, so it is added both for the enable
                        ' check and for the stored name.
                        If currRes.NativeResultsEnabled("CH" & chan.ToString() & "." & CStr(tmpRs.Results.Rows(j).Item(0))) Then
                            currRes.AddNativeResult(rsOut, "CH" & chan.ToString() & "." & CStr(tmpRs.Results.Rows(j).Item(0)), tmpRs.Results.Rows(j).Item(1), cycleNum)
                        End If
                    Next
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Exits at once when rsOut has no HOffs row. Phase one computes fine results for the slope,
    ''' at-test, HcMax and CycleRep types in a shared scratch set and copies the enabled rows into
    ''' rsOut. Phase two runs each enabled user-table entry straight into rsOut with that entry's
    ''' prefix and parameters.
    ''' </summary>
    Private Sub CalculateUserResults(ByVal rsOut As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar)
        Try
            Dim i As Integer
            Dim tmpRs As New ResultNet
            Dim currRt As clsResultsDefinition.RsltType
            Dim rsList As List(Of String)
            Dim c As Short
            Dim dr As DataRow = rsOut.Results.Rows.Find(myNV.HOffs)
            If dr Is Nothing Then Exit Sub
            ' HOffs for the current cycle sits in column 7 + algStep.Cycle of the HOffs row.
            Dim hOffs As Single = dr(CShort(7 + algStep.Cycle))
            'fine lin calcs
            With ResultDefs
                For Each rsName As String In New String(3) {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep}
                    'add extra columns needed for calcslope
                    With rsOut.Results
                        Do While tmpRs.Results.Columns.Count < .Columns.Count
                            tmpRs.Results.Columns.Add()
                        Loop
                    End With
                    currRt = .ResultTypes(rsName)
                    rsList = currRt.RsList
                    ' A type is computed only if at least one of its "Fine " results is enabled;
                    ' otherwise i ends at rsList.Count.
                    For i = 0 To rsList.Count - 1
                        If .NativeResultsEnabled(FinePrefix & " " & rsList.Item(i)) Then Exit For
                    Next
                    If i < rsList.Count Then
                        SkipUnitSet = True
                        Select Case currRt.TypeName
                            Case myRsType.slp
                                CalcSlope(currRt.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, hOffs, tmpRs)
                            Case myRsType.atTest
                                CalcSubset(tmpRs, currRt.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv, 1)
                            Case myRsType.MaxSlope
                                CalcMaxSlope(currRt.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpRs)
                            Case myRsType.HcMax
                                CalcHCMax(currRt.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpRs)
                            Case myRsType.HSAt
                                CalcHSat(currRt.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpRs, tv.HCs)
                            Case myRsType.CycleRep
                                ' Repeatability compares cycles, so it runs only on the last cycle
                                ' and reads rsOut.Data. Each enabled value is written into every
                                ' cycle from 1 to _Cycles. Clearing SkipUnitSet here makes the
                                ' per-cycle copy below skip this type.
                                If algStep.Cycle = _Cycles Then
                                    tmpRs.Results.Rows.Clear()
                                    CalcCycleRep(currRt.TypeName, CStr(_FineSweep), FinePrefix, rsOut.Data, ResultDefs, _SweepCenter, tmpRs)
                                    SkipUnitSet = False
                                    For i = 0 To tmpRs.Results.Rows.Count - 1
                                        If .NativeResultsEnabled(CStr(tmpRs.Results.Rows(i).Item(0))) Then
                                            For c = 1 To _Cycles
                                                .AddNativeResult(rsOut, tmpRs.Results.Rows(i).Item(0), tmpRs.Results.Rows(i).Item(1), c)
                                            Next
                                        End If
                                    Next
                                End If
                        End Select
                        ' The flag doubles as a marker that scratch rows still need copying. It is
                        ' True for every type except a CycleRep that actually ran, and those rows
                        ' go to the current cycle only.
                        If SkipUnitSet Then
                            SkipUnitSet = False
                            For i = 0 To tmpRs.Results.Rows.Count - 1
                                If .NativeResultsEnabled(CStr(tmpRs.Results.Rows(i).Item(0))) Then
                                    .AddNativeResult(rsOut, tmpRs.Results.Rows(i).Item(0), tmpRs.Results.Rows(i).Item(1), algStep.Cycle)
                                End If
                            Next
                        End If
                    End If
                Next
                ' Hoffs-based slope results are added after the fine results, for the current
                ' cycle.
                addHoffsSlopeResult(rsOut, fBuf, tv.VoltBuf, algStep.Cycle)
            End With
            'local table-defined analyses
            With ResultDefs.UserResults
                ' Disabled entries are skipped. Enabled entries are computed at algStep.Cycle
                ' without SkipUnitSet, so their names pass through CheckUnits.
                For i = 0 To .Count - 1
                    With .Item(i)
                        If .Enable Then
                            Dim rType As String = .ResultType
                            Select Case rType
                                Case myRsType.slp
                                    CalcSlope(rType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, ResultDefs, _SweepCenter, hOffs, rsOut)
                                Case myRsType.AmpAtDeg
                                    calcAmpAt(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, ResultDefs, _SweepCenter, hOffs, rsOut)
                                Case myRsType.atTest
                                    CalcSubset(rsOut, rType, .ResultParameters, .Prefix, fBuf, tv, algStep.Cycle)
                                Case myRsType.MaxSlope
                                    CalcMaxSlope(rType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, ResultDefs, _SweepCenter, rsOut)
                                Case myRsType.HcMax
                                    CalcHCMax(rType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, ResultDefs, _SweepCenter, rsOut)
                                Case myRsType.HSAt
                                    CalcHSat(rType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, ResultDefs, _SweepCenter, rsOut, tv.HCs)
                                Case myRsType.Extremas
                                    CalcExtremas(rsOut, rType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle)
                                Case myRsType.CycleRep
                                    ' Also runs only on the last cycle, since it needs the data of
                                    ' every cycle.
                                    If algStep.Cycle = _Cycles Then CalcCycleRep(rType, .ResultParameters, .Prefix, rsOut.Data, ResultDefs, _SweepCenter, rsOut)
                            End Select
                        End If
                    End With
                Next
            End With
        Catch ex As Exception
            ExceptionHandler("CalculateUserResults", ex, ErrModID)
        End Try
        ' Placed after the Try block, so the flag is cleared even when an exception was handled
        ' partway through a calculation.
        SkipUnitSet = False
    End Sub
End Class
