' Computes per-cycle transfer-curve results for a sweep split into two halves, and loads, stores
' and removes the test's saved setup. CalcSubsetDualChan and CalcExtremas each flatten the
' captured buffers with ConvertTC_2Dto1D and pick a window from the function argument. They apply
' the same offsets to the first and second halves, so the forward points and the reversed
' second-half points pair up index by index. Every value is reported through
' ResultDefs.AddUserResult under the given function, prefix and cycle. RestoreParameters reads or
' creates the table row for the current Setup, then restores the precondition, stress, result and
' iterator settings; RemoveRecord deletes them.
Imports System.Data.OleDb
Imports System.Math
Imports MagneticSensor.modMain
Imports MagneticSensor.UTILS
Imports Quasi97
Imports QPSSplitLib
Imports CWAnalysisAdaptor

Partial Public Class clsAngleIBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

    'Bias Application

    'Results

    Private Sub CalcSubsetDualChan(ByRef rslt As ResultNet, ByRef Func As String, ByRef FuncArg As String, _
                           ByRef usrPrefix As String, ByRef fBuf2() As Double, ByVal tv As clsTempVar, _
                           ByVal cycleNum As Short, ByVal chan As Short)

        ' Element 0 of cIdx and cTotPts holds the window's first and last index in the first half;
        ' element 1 holds the same offsets moved into the second half.
        Dim cIdx(1), cTotPts(1) As Integer
        Dim fullCycleDiffArray() As Double = Nothing
        Dim fullCycleFieldArray() As Double = Nothing
        Dim chnl As Short = chan
        Try
            ' The first array returned is searched as the sweep axis; the second supplies the
            ' output values read at those indices.
            Call ConvertTC_2Dto1D(fBuf2, tv.VoltBuf, fullCycleDiffArray, fullCycleFieldArray)
            ' HalfData is the last index of the first half, so 200 points give 99.
            Dim HalfData As Integer = fullCycleDiffArray.Length \ 2 - 1
            Dim myStart As Double
            Dim myEnd As Double
            ' When the whole argument does not parse as a number, for example when it is empty,
            ' the window spans the first half from its first axis value to its last.
            If Not Double.TryParse(FuncArg, myStart) Then
                'If no UsrString, Include all points
                myStart = fullCycleDiffArray(0)
                myEnd = fullCycleDiffArray(HalfData)
            Else
                Dim tempint() As String = FuncArg.Split(",")
                ' The start is forced negative and then capped at -10. An argument of "5" gives
                ' -10 to 10; "25,40" with _SweepCenter 5 gives -20 to 45.
                myStart = -Abs(myVal(tempint(0)))
                If myStart > -10 Then myStart = -10.0
                If tempint.GetUpperBound(0) > 0 Then
                    myEnd = Abs(myVal(tempint(1)))
                Else
                    ' With a single value the window is symmetric about zero before centring.
                    myEnd = Abs(myStart)
                End If
                myStart += _SweepCenter
                myEnd += _SweepCenter
            End If
            cIdx(0) = BinarySearch(fullCycleDiffArray, myStart, HalfData, 0)
            cTotPts(0) = BinarySearch(fullCycleDiffArray, myEnd, HalfData, 0)
            ' Both halves use the same offsets and the same length, so the later subsets have
            ' equal sizes and can be subtracted element by element.
            cIdx(1) = HalfData + 1 + cIdx(0)
            cTotPts(1) = HalfData + 1 + cTotPts(0)
            ' The count is inclusive: indices 10 to 30 give 21 points.
            Dim cursorDiff As Integer = cTotPts(0) - cIdx(0) + 1

            'Sweep down sort
            Dim Vmin As Double = (fullCycleFieldArray(cIdx(0)) + fullCycleFieldArray(cTotPts(1))) / 2
            ' Each level averages one end of the first-half window with the opposite end of the
            ' second-half window. The swap keeps Vmax at or above Vmin, so pp is never negative.
            Dim Vmax As Double = (fullCycleFieldArray(cTotPts(0)) + fullCycleFieldArray(cIdx(1))) / 2
            If Vmin > Vmax Then
                Dim temp = Vmax
                Vmax = Vmin
                Vmin = temp
            End If
            Dim pp As Double = Vmax - Vmin
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.PkPk, pp.ToString("F3"), cycleNum, True)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Max, Vmax.ToString("F3"), cycleNum, True)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Min, Vmin.ToString("F3"), cycleNum, True)

            'calculate asymetry
            Dim fOffset As Double = (myStart + myEnd) / 2
            'need to locate the indexes nearest zero offset
            Dim Idx As Integer
            Dim AdjField As Double
            Dim MinIdx, MaxIdx As Integer
            Dim AbsDelta As Double
            ' These loops find, in each half, the point whose axis value is nearest the window
            ' midpoint. The output there, averaged across both halves, becomes the centre level
            ' for asymmetry.
            For zIdx As Integer = 0 To fullCycleDiffArray.GetUpperBound(0) \ 2
                If Abs(fullCycleDiffArray(zIdx) - fOffset) < Abs(fullCycleDiffArray(MinIdx) - fOffset) Then MinIdx = zIdx
            Next
            For zIdx As Integer = fullCycleDiffArray.GetUpperBound(0) \ 2 To fullCycleDiffArray.GetUpperBound(0)
                If Abs(fullCycleDiffArray(zIdx) - fOffset) < Abs(fullCycleDiffArray(MaxIdx) - fOffset) Then MaxIdx = zIdx
            Next
            AdjField = (fullCycleFieldArray(MinIdx) + fullCycleFieldArray(MaxIdx)) / 2

            ''find Asymetry**
            Dim Asym As Double = Abs(Vmax - AdjField) + Abs(Vmin - AdjField)
            Dim AsymPerc As Double
            ' Example: Vmax 10, Vmin -6, AdjField 1 give distances 9 and 7, so (9-7)/16*100 =
            ' 12.5. The value stays 0 when both distances are zero.
            If Asym <> 0 Then AsymPerc = (Abs(Vmax - AdjField) - Abs(Vmin - AdjField)) / Asym * 100
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.AsymPerc, Math.Round(AsymPerc, 3), cycleNum, True)

            'retain zero reference on parameter range
            'Only want Sweep Down
            'Just picked first half of data
            Dim fieldUD() As Double = gFrCW.Subset1D(fullCycleDiffArray, cIdx(0), cursorDiff)
            Dim diffUD() As Double = gFrCW.Subset1D(fullCycleFieldArray, cIdx(0), cursorDiff)
            Dim revdiffUD() As Double = gFrCW.Reverse1D(gFrCW.Subset1D(fullCycleFieldArray, cIdx(1), cursorDiff))
            Dim difDiffUD() As Double = gFrCW.SubArray(diffUD, revdiffUD)
            difDiffUD = gFrCW.AbsArray(difDiffUD)

            'find hyst width from Abs( revDiff-foreDiff )
            Dim hystW As Double = 0.0
            ' The gap between the curves is summed times each axis step, skipping the first and
            ' last points.
            For zidx As Integer = 1 To difDiffUD.GetUpperBound(0) - 1
                hystW += difDiffUD(zidx) * (fieldUD(zidx) - fieldUD(zidx - 1))
            Next zidx
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Hyst, Math.Round(hystW, 3), cycleNum, True)

            'find width normalized to null
            Dim difForRevUD() As Double = gFrCW.AddArray(diffUD, revdiffUD)
            ' The forward and reversed curves are summed and passed through LinEvArray; the area
            ' under the absolute result normalises the hysteresis width.
            difForRevUD = gFrCW.LinEvArray(difForRevUD, 0.5, -Vmin)
            Dim Area25 As Double = 0
            For zidx As Integer = 1 To difDiffUD.GetUpperBound(0) - 1
                Area25 += Abs(difForRevUD(zidx)) * (fieldUD(zidx) - fieldUD(zidx - 1))
            Next zidx
            Dim hystP As Double
            If Area25 <> 0 Then
                ' hystP is the hysteresis area as a percentage of that area, or 0 when the area is
                ' zero.
                hystP = hystW / Area25 * 100
            Else
                hystP = 0
            End If
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.HystP, Math.Round(hystP, 3), cycleNum, True)

            'calculate Base line jump
            Dim DeltaJ() As Double
            ReDim DeltaJ(diffUD.GetUpperBound(0))
            Dim bjFwd, bjRev As Double
            Dim bjFwdIdx, bjRevIdx As Integer
            For jIdx As Integer = 0 To diffUD.GetUpperBound(0) - 1
                ' For each start point, Idx walks forward while the axis gap gets no further from
                ' _CoarseInc, then steps back one. With spacing 2 and _CoarseInc 5, the gaps 0, 2,
                ' 4, 6, 8 give distances 5, 3, 1, 1, 3, so the tie at 6 wins. DeltaJ is the output
                ' change across that step.
                Idx = jIdx              'shadow counter
                Do
                    AbsDelta = Abs(_CoarseInc - Abs(fieldUD(Idx) - fieldUD(jIdx)))
                    Idx += 1
                Loop While Idx <= fieldUD.GetUpperBound(0) AndAlso Abs(_CoarseInc - Abs(fieldUD(Idx) - fieldUD(jIdx))) <= AbsDelta
                Idx -= 1
                DeltaJ(jIdx) = diffUD(Idx) - diffUD(jIdx)
            Next jIdx
            ' The last element stays 0 because the loop stops one short, and MaxMin1D then gives
            ' the largest jump and its index.
            difDiffUD = gFrCW.AbsArray(DeltaJ)
            gFrCW.MaxMin1D(difDiffUD, bjFwd, bjFwdIdx, 0, 0, 0, -1)

            ' The reversed curve is searched on the same fieldUD axis, which works because its
            ' indices match the forward window.
            ReDim DeltaJ(revdiffUD.GetUpperBound(0))
            For jIdx As Integer = 0 To revdiffUD.GetUpperBound(0) - 1
                Idx = jIdx
                Do
                    AbsDelta = Abs(_CoarseInc - Abs(fieldUD(Idx) - fieldUD(jIdx)))
                    Idx += 1
                Loop While Idx <= fieldUD.GetUpperBound(0) AndAlso Abs(_CoarseInc - Abs(fieldUD(Idx) - fieldUD(jIdx))) <= AbsDelta
                Idx -= 1
                DeltaJ(jIdx) = revdiffUD(Idx) - revdiffUD(jIdx)
            Next jIdx
            difDiffUD = gFrCW.AbsArray(DeltaJ)
            gFrCW.MaxMin1D(difDiffUD, bjRev, bjRevIdx, 0, 0, 0, -1)
            Dim BaseJump, OffsetBJ As Double
            ' On equal magnitudes the reverse jump is used. OffsetBJ is the axis value where the
            ' chosen jump starts.
            If Abs(bjFwd) > Abs(bjRev) Then
                BaseJump = bjFwd
                OffsetBJ = fieldUD(bjFwdIdx)
            Else
                BaseJump = bjRev
                OffsetBJ = fieldUD(bjRevIdx)
            End If
            Dim BaseJPerc As Double
            ' BaseJPerc stays 0 when pp is zero.
            If pp > 0 Then BaseJPerc = BaseJump * 100 / pp
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJ, Math.Round(BaseJump, 3), cycleNum, True)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJPerc, Math.Round(BaseJPerc, 3), cycleNum, True)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJAt, Math.Round(OffsetBJ, 3), cycleNum, True)

            Dim MRFieldAmp As Single
            Dim drr As Double
            ' With no bias current, both drr and the field amplitude are reported as 0.
            If IBias = 0 Then
                drr = 0
                MRFieldAmp = 0.0
            Else
                MRFieldAmp = tv.MRV(chnl) / IBias
                If _AmpUnits = UnitsEnum.mV Then
                    ' In mV the bias cancels: pp 2 and MRV 100 give 2. Otherwise, with IBias 5,
                    ' MRFieldAmp is 20 and drr is 10.
                    drr = 100 * (pp / IBias) / MRFieldAmp
                Else
                    drr = 100 * (pp / MRFieldAmp)
                End If
            End If
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.drr, Math.Round(drr, 3), cycleNum, True)
        Catch ex As Exception
            ' Results added before a failure stay in rslt; the remaining ones are skipped.
            ExceptionHandler("CalcSubsetDualChan", ex, ErrModID)
        End Try


    End Sub

    Private Sub CalcExtremas(ByRef rslt As ResultNet, ByRef Func As String, ByRef FuncArg As String, _
                             ByRef usrPrefix As String, ByRef fBuf2() As Double, ByRef vbuf2(,) As Double, _
                             ByVal cycleNum As Short)
        Dim cIdx(1), cTotPts(1) As Integer
        Dim fullCycleDiffArray() As Double = Nothing
        Dim fullCycleFieldArray() As Double = Nothing
        Dim _MRChan As Short = qst.QSTHardware.MRChannel
        Try
            ' The window, offsets and halves are found exactly as in CalcSubsetDualChan, but the
            ' output values come from vbuf2.
            Call ConvertTC_2Dto1D(fBuf2, vbuf2, fullCycleDiffArray, fullCycleFieldArray)
            Dim HalfData As Integer = fullCycleDiffArray.Length \ 2 - 1
            Dim myStart As Double
            Dim myEnd As Double
            If Not Double.TryParse(FuncArg, myStart) Then
                'If no UsrString, Include all points
                myStart = fullCycleDiffArray(0)
                myEnd = fullCycleDiffArray(HalfData)
            Else
                Dim tempint() As String = FuncArg.Split(",")
                myStart = -Abs(myVal(tempint(0)))
                If myStart > -10 Then myStart = -10.0
                If tempint.GetUpperBound(0) > 0 Then
                    myEnd = Abs(myVal(tempint(1)))
                Else
                    myEnd = Abs(myStart)
                End If
                myStart += _SweepCenter
                myEnd += _SweepCenter
            End If
            cIdx(0) = BinarySearch(fullCycleDiffArray, myStart, HalfData, 0)
            cTotPts(0) = BinarySearch(fullCycleDiffArray, myEnd, HalfData, 0)
            cIdx(1) = HalfData + 1 + cIdx(0)
            cTotPts(1) = HalfData + 1 + cTotPts(0)
            Dim cursorDiff As Integer = cTotPts(0) - cIdx(0) + 1

            'retain zero reference on parameter range
            Dim fieldFD() As Double = gFrCW.Subset1D(fullCycleDiffArray, cIdx(0), cursorDiff)
            Dim vDiffFD() As Double = gFrCW.Subset1D(fullCycleFieldArray, cIdx(0), cursorDiff)
            Dim vDiffRevd() As Double = gFrCW.Reverse1D(gFrCW.Subset1D(fullCycleFieldArray, cIdx(1), cursorDiff))
            Dim forExtrema, forAt As Double
            Dim forExtremaIdx, forAtIdx As Integer
            ' MaxMin1D returns the forward maximum and minimum with their indices. Each index is
            ' turned into an axis location through fieldFD.
            gFrCW.MaxMin1D(vDiffFD, forAt, forAtIdx, forExtrema, forExtremaIdx, 0, -1)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, myURExtremas.ForwMax, Math.Round(forAt, 2), cycleNum, True)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, myURExtremas.ForwMaxAt, fieldFD(forAtIdx).ToString("F2"), cycleNum, True)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, myURExtremas.ForwMin, Math.Round(forExtrema, 2), cycleNum, True)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, myURExtremas.ForwMinAt, fieldFD(forExtremaIdx).ToString("F2"), cycleNum, True)

            Dim revExtrema, revAt As Double
            Dim revExtremaIdx, revAtIdx As Integer
            gFrCW.MaxMin1D(vDiffRevd, revAt, revAtIdx, revExtrema, revExtremaIdx, 0, -1)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, myURExtremas.RevMax, Math.Round(revAt, 2), cycleNum, True)
            ' The reversed second-half subset lines up with the forward window, so its indices
            ' also read locations from fieldFD.
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, myURExtremas.RevMaxAt, fieldFD(revAtIdx).ToString("F2"), cycleNum, True)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, myURExtremas.RevMin, Math.Round(revExtrema, 2), cycleNum, True)
            Me.ResultDefs.AddUserResult(rslt, Func, usrPrefix, myURExtremas.RevMinAt, fieldFD(revExtremaIdx).ToString("F2"), cycleNum, True)
        Catch ex As Exception
            ExceptionHandler("CalcExtremas", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return MyBase.GenericCheckRecords(NewDBase, myTableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        ' The stored results are cleared before listeners are told, so a plot refresh sees an
        ' empty collection.
        colResults.Clear()
        MyBase.RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            ' -1 is the Visual Basic value of True in a Short.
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

    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 119
        End Get
    End Property

    Public Overrides Sub RemoveRecord()
        Try
            ' The test's own row goes first and the pointer is cleared; the stress, precondition,
            ' result-definition and iterator records follow. An exception stops the rest of the
            ' steps.
            MyBase.GenericRemoveRecord(dbPTR, myTableName)
            dbPTR = Nothing
            If Stress IsNot Nothing Then Stress.DeleteStressFromDB()
            If Precond IsNot Nothing Then Precond.DeleteStressFromDB()
            ResultDefs.DeleteTestFromDB()
            Iterator.RemoveRecord()
        Catch ex As Exception
            ExceptionHandler("RemoveRecord", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Sub RestoreParameters()
        Dim rdr As OleDbDataReader
        Dim needStore As Boolean = False
        ' Without a connection nothing is restored and the current values remain.
        If dbPTR IsNot Nothing Then
            Try
                dbPTR.Open()
                Dim cmd As New OleDbCommand("SELECT * FROM ATransfIBias_MagSNSR WHERE Setup=" & Setup) With {.Connection = dbPTR}
                cmd.ExecuteScalar()
                rdr = cmd.ExecuteReader()
                ' When no row exists for this Setup, a row with only the Setup key is inserted and
                ' the query is read again. The other columns then hold whatever the table gives a
                ' new row.
                If Not rdr.Read() Then
                    rdr.Close()
                    Call New OleDbCommand("INSERT INTO ATransfIBias_MagSNSR (Setup) VALUES (" & Setup & ")", dbPTR).ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                    rdr = cmd.ExecuteReader()
                    rdr.Read()
                End If
                If rdr IsNot Nothing Then
                    _Cycles = CShort(rdr("Cycles"))
                    _Average = CShort(rdr("Averages"))
                    ChartOption = CType(rdr("ChartOption"), eChartOptions)
                    _CoarseSweep = CSng(rdr("CoarseSweep"))
                    _CoarseInc = CSng(rdr("CoarseInc"))
                    _FineSweep = CSng(rdr("FineSweep"))
                    _FineInc = CSng(rdr("FineInc"))
                    _SweepCenter = CSng(rdr("SweepCenter"))
                    _AmpUnits = CType(rdr("AmpUnits"), UnitsEnum)
                    MeasureRange = CSng(rdr("MeasureRange"))
                    _DeviceType = CType(rdr("DeviceType"), Application.eDevices)
                    _DevicelName = CStr(rdr("DeviceName"))
                    _iBias = CSng(rdr("IBias"))
                    _FieldAmp = CSng(rdr("FieldAmp"))
                    UsePolar = CBool(rdr("UsePolar"))
                    PreconAfterDeviceSelect = CBool(rdr("StressAfterDeviceSelect"))
                    BridgeCircuit = CBool(rdr("BridgeCircuit"))
                    _vBias = CSng(rdr("VBias"))
                    _UseBestRange = CBool(rdr("UseBestRange"))
                    _FieldSettle = CSng(rdr("FieldSettleTime"))
                    _HystComp = CBool(rdr("HystComp"))
                    SweepPlane = CType(rdr("SweepPlane"), eSweepPlane)
                    OffsetField = CSng(rdr("OffsetField"))
                    OvrsAngle_deg = CSng(rdr("OvrsAngle_deg"))
                    _MRChan = CType(rdr("MRChan"), eMRChan)
                    Dim devType As Short = CShort(_DeviceType)
                    ' ReMatchChnlType may change devType, which is written back below. When it
                    ' reports no match, needStore triggers a save once the connection is closed.
                    needStore = Not ReMatchChnlType(devType, _DevicelName, 1, 6, True, MuxChnlTypes, ErrModID)
                    _DeviceType = CType(devType, Application.eDevices)
                End If
                ' These sub-restores run only if the row was read without error, because an
                ' exception jumps straight to the handler.
                Precond.RestoreParameters(TestID, Setup)
                Stress.RestoreParameters(TestID, Setup)
                ResultDefs.RestoreParameters()
                ResultDefs.RegisterResults(colResultNames)
                Iterator.RestoreParameters()
                MyBase.RaiseRestoreParams()
            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModID)
            Finally
                ' The connection is closed before StoreParameters runs, so that method can reopen
                ' it; the store also runs after an exception if needStore was already set.
                If dbPTR.State = ConnectionState.Open Then dbPTR.Close()
                If needStore Then StoreParameters()
            End Try
        End If
    End Sub

End Class
