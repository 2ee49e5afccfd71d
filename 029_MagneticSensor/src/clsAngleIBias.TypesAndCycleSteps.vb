' Runs the per-cycle steps of an angle sweep test, from hardware readings to graded and logged
' results. Each step takes the same arguments and gets its working buffers by casting tempVars to
' clsTempVar. It reads sweep position and cycle from the shared algStep state. getGain sets the
' per-channel gains that MeasAmp divides each ADC reading by. MeasAmp fills pdBufferSub for every
' data row, and PostSweepExtractData splits each sweep into forward and reverse branches in
' VoltBuf. EndOfCycle writes that cycle's columns and calculates results, and PostCycles charts,
' grades and logs them after all cycles.
Imports System.Threading
Imports Quasi97

Partial Public Class clsAngleIBias
    Inherits Quasi97.clsQSTTestNET
    Implements iMultiChannel

    ''' <summary>
    ''' Chart modes checked by EndOfCycle and PostCycles; EndOfCycle compares ChartOption with 0,
    ''' which is Multi.
    ''' </summary>
    Public Enum eChartOptions As Byte
        Multi = 0
        AvgCurve = 1
        RangeCurve = 2
    End Enum
    ''' <summary>
    ''' BOTH is the only value that makes the steps fill and report the second buffer,
    ''' dualChanVoltBuf.
    ''' </summary>
    Public Enum eMRChan As Int16
        Selected = 0
        CH0 = 1
        CH1 = 2
        BOTH = 3
    End Enum
    Public Enum eSweepPlane As Byte
        XY = 0
        XZ = 1
        YZ = 2
    End Enum

    ''' <summary>
    ''' Working buffers handed to each step as tempVars. Arrays sized New Single(1) hold one entry
    ''' per channel, index 0 or 1.
    ''' </summary>
    Private Class clsTempVar
        ''' <summary>
        ''' Indexed as (channel, dataRow, Cycle - 1), holding readings in microvolts from MeasAmp.
        ''' </summary>
        Public pdBufferSub As Single(,,)
        ''' <summary>
        ''' Per-channel baseline, indexed by algStep.CurChan; SelectBestMeasRange2 compares it with
        ''' millivolt values.
        ''' </summary>
        Public MRV As Single() = New Single(1) {}
        Public HCs As Double() = New Double(1) {}
        Public BaseAmp As Single() = New Single(1) {}
        Public BaseRes As Single() = New Single(1) {}
        Public AMR As Double() = New Double(1) {} 'obsolete
        ''' <summary>
        ''' Sized (points - 1, 1) by PostSweepExtractData; column 0 is the forward branch and column
        ''' 1 the reverse branch, in microvolts.
        ''' </summary>
        Public VoltBuf As Double(,) = Nothing
        ''' <summary>
        ''' Divisor applied to each raw ADC reading in MeasAmp, set by getGain.
        ''' </summary>
        Public VGain As Single() = New Single(1) {}
        ''' <summary>
        ''' Offsets written to the hardware by MeasAmp only when the mux state changed.
        ''' </summary>
        Public HGOffset As Single() = New Single(1) {}
    End Class

    ''' <summary>
    ''' Sweep state shared by every step of the current run.
    ''' </summary>
    Public Class clsAlgState
        ''' <summary>
        ''' AngleBuf covers the whole sweep, while AngleBufExtr holds only its first half, one angle
        ''' per VoltBuf row.
        ''' </summary>
        Public AngleBuf As Double()
        Public AngleBufExtr As Double()
        ''' <summary>
        ''' Cycle counts from 1; buffers and column formulas subtract 1 from it.
        ''' </summary>
        Public Cycle As Int16
        Public dataRow As Int32
        Public CurChan As Int16
        Public notCurChan As Int16
        ''' <summary>
        ''' Its elapsed milliseconds, divided by 1000, go into the result info in PostCycles.
        ''' </summary>
        Friend sw As New Quasi97.CStopWatchMM
        Friend curMuxState As String = ""
        Public FieldAngles As Double(,)
    End Class

    ''' <summary>
    ''' Writes one cycle into the result table and calculates its results. Rows exist only after
    ''' cycle 1 creates them, so later cycles write into rows that cycle already added.
    ''' </summary>
    Private Sub EndOfCycle(ByVal rslt As Quasi97.ResultNet, ByVal tempVars As Object, statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim clsTempVar As clsTempVar = DirectCast(tempVars, clsTempVar)
        ' VoltBuf is rescaled before it is copied out, so the table and the result calculations
        ' both see the rescaled values.
        RescaleY(clsTempVar.VoltBuf, clsTempVar)
        If algStep.Cycle = 1 Then
            Dim amplArr As Double() = Nothing
            ' Only on the first cycle is amplArr filled from the extracted angles, and each value
            ' becomes the first cell of a new row.
            MirrorTransferIfNeeded(algStep.AngleBufExtr, amplArr)
            Dim iangle As Short
            'add angle buffer to result 
            For iangle = 0 To amplArr.GetUpperBound(0)
                rslt.Data.Rows.Add(amplArr(iangle))
            Next
        End If
        ' Each cycle takes two columns after column 0. Cycle 1 uses columns 1 and 2, cycle 3 uses
        ' columns 5 and 6, and in BOTH mode the two columns after those hold the second channel.
        Dim colIdAmp As Integer = 1 + 2 * (algStep.Cycle - 1)
        Dim colIdVolt As Integer = colIdAmp + 1
        Dim colIdAmpDual As Integer = colIdVolt + 1
        Dim colIdVoltDual As Integer = colIdAmpDual + 1
        Dim i As Short
        For i = 0 To clsTempVar.VoltBuf.GetUpperBound(0)
            Dim row As DataRow = rslt.Data.Rows(i)
            row(colIdAmp) = clsTempVar.VoltBuf(i, 0)
            row(colIdVolt) = clsTempVar.VoltBuf(i, 1)
            If MRChan = eMRChan.BOTH Then
                row(colIdAmpDual) = dualChanVoltBuf(i, 0)
                row(colIdVoltDual) = dualChanVoltBuf(i, 1)
            End If
        Next
        ' In single-channel mode results come from clsTempVar. In BOTH mode the same calculations
        ' run once for channel index 0 and once for channel index 1.
        If MRChan <> eMRChan.BOTH Then
            CalcTransferNew(rslt, algStep.AngleBufExtr, clsTempVar)
            CalculateUserResults(rslt, algStep.AngleBufExtr, clsTempVar)
        Else
            CalcTransferNewDualChan(rslt, algStep.AngleBufExtr, clsTempVar, 0)
            CalculateUserResultsDualChan(rslt, algStep.AngleBufExtr, clsTempVar, 0)
            CalcTransferNewDualChan(rslt, algStep.AngleBufExtr, clsTempVar, 1)
            CalculateUserResultsDualChan(rslt, algStep.AngleBufExtr, clsTempVar, 1)
        End If
        ' Charting here is live, per cycle, only for Multi without an active iterator. PostCycles
        ' handles the other chart cases.
        If Not Iterator.Active AndAlso ChartOption = 0 Then
            Dim currSweep As Integer = Iterator.colResultCount(rsltIDX)
            ' The fourth argument is the series index, which is always one less than the column
            ' number.
            RaiseNewDataAvailable(currSweep, colIdAmp, -1, colIdAmp - 1)
            RaiseNewDataAvailable(currSweep, colIdVolt, -1, colIdVolt - 1)
            If MRChan = eMRChan.BOTH Then
                RaiseNewDataAvailable(currSweep, colIdAmpDual, -1, colIdAmpDual - 1)
                RaiseNewDataAvailable(currSweep, colIdVoltDual, -1, colIdVoltDual - 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads both channels once and stores them in microvolts at the current dataRow and cycle.
    ''' </summary>
    Private Sub MeasAmp(ByVal rslt As Quasi97.ResultNet, ByVal tempVars As Object, statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim aVals As Single() = New Single(1) {}
        Dim invertAmplitude As Single = 1
        Dim clsTempVar As clsTempVar = DirectCast(tempVars, clsTempVar)
        ' Readings are negated only when the iterator is enabled and asks for ADC inversion.
        If Iterator.Enabled And Iterator.invertADC Then invertAmplitude = -1
        ' True selects the low-range gain path, matching the branch getGain takes when
        ' UsedMeasureRange is below 100.
        qst.Barx2G3Parameters.ResetDCGain(UsedMeasureRange < 100)
        If statechanged Then
            qst.QSTHardware.SetOffset(0, clsTempVar.HGOffset(0))
            qst.QSTHardware.SetOffset(1, clsTempVar.HGOffset(1))
            ' The 5 ms pause falls between writing the new offsets and reading the ADC.
            Thread.Sleep(5)
        End If
        qst.QSTHardware.HReadADCRet(_Average, 0, aVals(0), aVals(1))
        ' Gain is removed before scaling. For example, 0.002 after division is stored as 2000
        ' (microvolts), or -2000 if inverted.
        aVals(0) /= clsTempVar.VGain(0)
        aVals(1) /= clsTempVar.VGain(1)
        clsTempVar.pdBufferSub(0, algStep.dataRow, algStep.Cycle - 1) = invertAmplitude * 1000000 * aVals(0) 'ch0
        clsTempVar.pdBufferSub(1, algStep.dataRow, algStep.Cycle - 1) = invertAmplitude * 1000000 * aVals(1) 'ch1
    End Sub

    Public Enum UnitsEnum As Byte
        uV = 0
        mV = 1
        Ohm = 2
    End Enum
    ''' <summary>
    ''' Turns one cycle of raw readings into forward and reverse branches that share rows by angle.
    ''' The data is shifted by the inductive pickup.
    ''' </summary>
    Private Sub PostSweepExtractData(ByVal rslt As Quasi97.ResultNet, ByVal tempVars As Object, statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim clsTempVar As clsTempVar = DirectCast(tempVars, clsTempVar)
        Dim data As Double() = Nothing 'fields
        Dim numVals As Int32 = algStep.AngleBuf.GetUpperBound(0) + 1
        Dim inductivePickup As Single = 0
        ' FieldPolarity 0 subtracts the pickup and 1 adds it, and any other value leaves it at 0.
        Select Case qst.QSTHardware.FieldPolarity
            Case 0
                inductivePickup = -qst.QSTHardware.GetInductivePickup
            Case 1
                inductivePickup = qst.QSTHardware.GetInductivePickup
        End Select
        ExtractX(algStep.Cycle - 1, clsTempVar.pdBufferSub, data)
        ' An abort exits before the buffers are resized, so VoltBuf keeps its previous contents.
        If AbortTest Then Exit Sub
        ' With 200 points nval is 99, so rows 0..99 get the first 100 readings as the forward
        ' branch.
        Dim nval As Int32 = numVals \ 2 - 1
        Dim i As Int32
        Dim j As Int32
        ReDim clsTempVar.VoltBuf(nval, 1), dualChanVoltBuf(nval, 1), algStep.AngleBufExtr(nval)
        For i = 0 To nval
            algStep.AngleBufExtr(i) = CSng(algStep.AngleBuf(i))
            clsTempVar.VoltBuf(i, 0) = data(i) + inductivePickup
            'ch0 one branch= forward -- inducpickup gives sense, s.a. global change shift
            If MRChan = eMRChan.BOTH Then dualChanVoltBuf(i, 0) = dualChanData(i) + inductivePickup
        Next i
        ' The second half fills rows backwards. With 200 points, data(100) goes to row 99 and
        ' data(199) to row 0, so the reverse reading lands on the row of the matching forward
        ' angle.
        j = i - 1
        For i = nval + 1 To algStep.AngleBuf.Length - 1
            clsTempVar.VoltBuf(j, 1) = data(i) + inductivePickup
            'ch1   othe branch = backwrd
            If MRChan = eMRChan.BOTH Then dualChanVoltBuf(j, 1) = dualChanData(i) + inductivePickup
            j -= 1
        Next i
    End Sub

    ''' <summary>
    ''' Runs once after all cycles. It charts the final table, computes statistics, normalizes,
    ''' grades, records info and logs the result.
    ''' </summary>
    Private Sub PostCycles(ByVal rslt As Quasi97.ResultNet, ByVal tempVars As Object, statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim clsTempVar As clsTempVar = DirectCast(tempVars, clsTempVar)

        Dim currSweep As Int32 = Iterator.colResultCount(rsltIDX)

        ' PartID is saved so the iterator suffix added for logging can be removed at the end.
        Dim PartID As String = qst.SystemParameters.PartID
        If Iterator.Enabled Then
            qst.SystemParameters.PartID &= "_" & rslt.GetParameter(clsIterator.ParameterName).ToString
        End If

        If ChartOption = eChartOptions.AvgCurve Then
            ' With one cycle the table already holds a single curve, so no averaging is done.
            If _Cycles > 1 Then rslt.GetRawAvg(2)
            RaiseNewDataAvailable(currSweep, 1, -1, 0)
            RaiseNewDataAvailable(currSweep, 2, -1, 1)
        ElseIf ChartOption = eChartOptions.RangeCurve Then
            If _Cycles > 1 Then
                ' Ranging across cycles fills four columns, renamed below as minimum and maximum
                ' of each branch in the selected amplitude units.
                GetRawRange(rslt, 2)
                RaiseNewDataAvailable(currSweep, 1, -1, 0)
                RaiseNewDataAvailable(currSweep, 2, -1, 1)
                RaiseNewDataAvailable(currSweep, 3, -1, 2)
                RaiseNewDataAvailable(currSweep, 4, -1, 3)
                Dim unit As String = "(" & AmpUnitsAr(_AmpUnits) & ")"
                rslt.Data.Columns(1).ColumnName = "Fmin" & " " & unit
                rslt.Data.Columns(2).ColumnName = "Rmin" & " " & unit
                rslt.Data.Columns(3).ColumnName = "Fmax" & " " & unit
                rslt.Data.Columns(4).ColumnName = "Rmax" & " " & unit
            Else
                RaiseNewDataAvailable(currSweep, 1, -1, 0)
                RaiseNewDataAvailable(currSweep, 2, -1, 1)
            End If

        ElseIf Iterator.Active And ChartOption = eChartOptions.Multi Then
            Dim i As Int32 = 1
            While i < rslt.Data.Columns.Count
                Dim j As Int32 = i + 1
                RaiseNewDataAvailable(currSweep, i, -1, i - 1)
                RaiseNewDataAvailable(currSweep, j, -1, j - 1)
                i += 2
            End While
        End If

        rslt.CalcStats2(False, 1)

        qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rslt)
        RaiseNewResultsAvailable(New Integer() {rsltIDX})
        qst.GradingParameters.GradeTestNet2(Me, rsltIDX)
        rslt.AddInfo2(Me, algStep.sw.ElapsedTimems / 1000.0F, qst.QuasiParameters.CurInfo)
        RaiseNewInfoAvailable()
        ' Results are logged unless aborted, for any result index above 0, or for index 0 outside
        ' production mode.
        If (Not AbortTest) AndAlso (rsltIDX > 0 Or Not qst.QuasiParameters.ProductionMode) Then
            qst.QuasiParameters.LogResults2(Me, rsltIDX, 1, 1, True)
        End If
        If Iterator.Enabled Then qst.SystemParameters.PartID = PartID
    End Sub

    ''' <summary>
    ''' Gain comes from the hardware DC gain for ranges of 100 and above. Below 100 it is the main
    ''' board amplifier gain times the DC gain.
    ''' </summary>
    Private Sub getGain(ByVal rslt As Quasi97.ResultNet, ByVal tempVars As Object, statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim clsTempVar As clsTempVar = DirectCast(tempVars, clsTempVar)
        qst.Barx2G3Parameters.ResetDCGain(UsedMeasureRange < 100)
        If UsedMeasureRange >= 100 Then
            clsTempVar.VGain(0) = CSng(qst.QSTHardware.DCVGain(0))
            clsTempVar.VGain(1) = CSng(qst.QSTHardware.DCVGain(1))
        Else
            clsTempVar.VGain(0) = CSng(qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0))
            clsTempVar.VGain(1) = CSng(qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1))
        End If
    End Sub

    ''' <summary>
    ''' The callback stays in AbortAfterStartTestFunc only while RunTest runs and is cleared after
    ''' it returns.
    ''' </summary>
    Private Sub myIteratorListener(ByVal fc As System.Windows.Forms.MethodInvoker)
        AbortAfterStartTestFunc = fc
        RunTest()
        AbortAfterStartTestFunc = Nothing
    End Sub

    ''' <summary>
    ''' Display labels for result names; the At labels carry a degree unit.
    ''' </summary>
    Private Class urExtremas
        Public ForwMax As String = "Forw Max"
        Public ForwMin As String = "Forw Min"
        Public ForwMaxAt As String = "Forw Max At (deg)"
        Public ForwMinAt As String = "Forw Min At (deg)"
        Public RevMax As String = "Rev Max"
        Public RevMin As String = "Rev Min"
        Public RevMaxAt As String = "Rev Max At (deg)"
        Public RevMinAt As String = "Rev Min At (deg)"
    End Class
    Private Class rsTypes
        Public slp As String = "Slope"
        Public atTest As String = "At Test"
        Public HcMax As String = "Hc Max"
        Public CycleRep As String = "CycleRep"
        Public MaxSlope As String = "Max Slope"
        Public HSAt As String = "HSat"
        Public Extremas As String = "Extremas"
        Public AmpAtDeg As String = "Amp At Deg"
    End Class
    ''' <summary>
    ''' Result labels for one channel, with units in parentheses where given.
    ''' </summary>
    Private Class NV
        Public [OF] As String = "Overflow"
        Public volt As String = "Voltage (mV)"
        Public cur As String = "Current (uA)"
        Public res As String = "Resistance (Ohm)"
        Public PkPkAsym As String = "Pk-Pk Asym (%)"
        Public HystPerc As String = "Hysteresis (%)"
        Public Drr As String = "Delta R/R (%)"
        Public DrRmin As String = "dR/Rmin (%)"
        Public BJumpPerc As String = "Barkh. Jump (%)"
        Public BJumpAt As String = "Barkh. Jump at (Oe)"
        Public MaxHystAt As String = "Max Hyst at (Oe)"
        Public HOffs As String = "Hoffs (Oe)"
        Public HC As String = "Hc (Oe)"
        Public Min As String = "Min"
        Public Max As String = "Max"
        Public PkpKAmp As String = "Pk-Pk Amp"
        Public Hyst As String = "Hysteresis"
        Public MaxHyst As String = "Max Hyst"
        Public BJump As String = "Barkh. Jump"
        Public MeanAmp As String = "Mean Amp"
    End Class
    ''' <summary>
    ''' The same labels as NV with a CH0. or CH1. prefix, for BOTH mode.
    ''' </summary>
    Private Class NVdual
        Public OF_0 As String = "CH0.Overflow"
        Public volt_0 As String = "CH0.Voltage (mV)"
        Public cur_0 As String = "CH0.Current (uA)"
        Public res_0 As String = "CH0.Resistance (Ohm)"
        Public PkPkAsym_0 As String = "CH0.Pk-Pk Asym (%)"
        Public HystPerc_0 As String = "CH0.Hysteresis (%)"
        Public Drr_0 As String = "CH0.Delta R/R (%)"
        Public DrRmin_0 As String = "CH0.dR/Rmin (%)"
        Public BJumpPerc_0 As String = "CH0.Barkh. Jump (%)"
        Public BJumpAt_0 As String = "CH0.Barkh. Jump at (Oe)"
        Public MaxHystAt_0 As String = "CH0.Max Hyst at (Oe)"
        Public HOffs_0 As String = "CH0.Hoffs (Oe)"
        Public HC_0 As String = "CH0.Hc (Oe)"
        Public Min_0 As String = "CH0.Min"
        Public Max_0 As String = "CH0.Max"
        Public PkpKAmp_0 As String = "CH0.Pk-Pk Amp"
        Public Hyst_0 As String = "CH0.Hysteresis"
        Public MaxHyst_0 As String = "CH0.Max Hyst"
        Public BJump_0 As String = "CH0.Barkh. Jump"
        Public MeanAmp_0 As String = "CH0.Mean Amp"

        Public OF_1 As String = "CH1.Overflow"
        Public volt_1 As String = "CH1.Voltage (mV)"
        Public cur_1 As String = "CH1.Current (uA)"
        Public res_1 As String = "CH1.Resistance (Ohm)"
        Public PkPkAsym_1 As String = "CH1.Pk-Pk Asym (%)"
        Public HystPerc_1 As String = "CH1.Hysteresis (%)"
        Public Drr_1 As String = "CH1.Delta R/R (%)"
        Public DrRmin_1 As String = "CH1.dR/Rmin (%)"
        Public BJumpPerc_1 As String = "CH1.Barkh. Jump (%)"
        Public BJumpAt_1 As String = "CH1.Barkh. Jump at (Oe)"
        Public MaxHystAt_1 As String = "CH1.Max Hyst at (Oe)"
        Public HOffs_1 As String = "CH1.Hoffs (Oe)"
        Public HC_1 As String = "CH1.Hc (Oe)"
        Public Min_1 As String = "CH1.Min"
        Public Max_1 As String = "CH1.Max"
        Public PkpKAmp_1 As String = "CH1.Pk-Pk Amp"
        Public Hyst_1 As String = "CH1.Hysteresis"
        Public MaxHyst_1 As String = "CH1.Max Hyst"
        Public BJump_1 As String = "CH1.Barkh. Jump"
        Public MeanAmp_1 As String = "CH1.Mean Amp"
    End Class
    ''' <summary>
    ''' The v argument is not used. The text is bias current to one decimal, or NaN text when the
    ''' bridge circuit is selected.
    ''' </summary>
    Private Function ibiasCond(ByVal v As Object) As String
        If _BridgeCircuit Then
            Return Single.NaN.ToString
        Else
            Return IBias.ToString("F1")
        End If
    End Function
    ''' <summary>
    ''' The reverse of ibiasCond: bias voltage to one decimal only for the bridge circuit, NaN text
    ''' otherwise.
    ''' </summary>
    Private Function vbiasCond(ByVal v As Object) As String
        If _BridgeCircuit Then
            Return VBias.ToString("F1")
        Else
            Return Single.NaN.ToString
        End If
    End Function

    ''' <summary>
    ''' Picks a gain select and UsedMeasureRange from the extreme values of both branches of the
    ''' last sweep. VoltBuf must already be filled.
    ''' </summary>
    Private Sub SelectBestMeasRange2(ByVal rslt As Quasi97.ResultNet, ByVal tempVars As Object, statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim clsTempVar As clsTempVar = DirectCast(tempVars, clsTempVar)
        ' Both columns of every row are scanned, so the extremes cover forward and reverse.
        Dim max As Double = clsTempVar.VoltBuf(0, 0)
        Dim min As Double = max
        Dim i As Integer
        For i = 0 To clsTempVar.VoltBuf.GetUpperBound(0)
            If clsTempVar.VoltBuf(i, 0) > max Then
                max = clsTempVar.VoltBuf(i, 0)
            End If
            If clsTempVar.VoltBuf(i, 1) > max Then
                max = clsTempVar.VoltBuf(i, 1)
            End If
            If clsTempVar.VoltBuf(i, 0) < min Then
                min = clsTempVar.VoltBuf(i, 0)
            End If
            If clsTempVar.VoltBuf(i, 1) < min Then
                min = clsTempVar.VoltBuf(i, 1)
            End If
        Next
        Dim absmax As Double = Math.Abs(max)
        Dim absmin As Double = Math.Abs(min)
        ' The swing is measured against the channel's baseline MRV in both directions, again with 5%
        ' headroom.
        Dim deltaMR As Double = Math.Abs(max / 1000 - clsTempVar.MRV(algStep.CurChan))
        Dim deltaMR2 As Double = Math.Abs(clsTempVar.MRV(algStep.CurChan) - min / 1000)
        Dim delta As Double = Math.Max(deltaMR, deltaMR2) * 1.05
        ' VoltBuf is in microvolts, so dividing by 1000 gives millivolts, and 5% is added as
        ' headroom. For example, a peak magnitude of 250000 gives r = 262.5, which picks range
        ' 300 with gain select 2.
        Dim r As Double = Math.Max(absmax, absmin) / 1000 * 1.05
        ' Thresholds go from largest to smallest, and the first range that exceeds r with headroom
        ' wins; r at or below 100 gets range 100.
        If r > 3000 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 4
            UsedMeasureRange = 6500
        ElseIf r > 1000 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 0
            UsedMeasureRange = 3000
        ElseIf r > 300 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 1
            UsedMeasureRange = 1000
        ElseIf r > 100 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 2
            UsedMeasureRange = 300
        Else
            qst.Barx2G3Parameters.ResistanceGainSelect = 3
            UsedMeasureRange = 100
        End If
        ' Amplitude gain select always follows the resistance gain select.
        qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
        ' A small swing around the baseline divides the range by 100. For example, range 300 with
        ' delta 2 becomes 3, which sends getGain and MeasAmp to the below-100 gain path.
        If delta < UsedMeasureRange / 100 Then
            UsedMeasureRange /= 100
        End If
        qst.Barx2G3Parameters.ResetDCGain(False)
    End Sub

    ''' <summary>
    ''' When the range used differs from the requested one, the Measure Range parameter is rewritten
    ''' as requested {used}, for example "300 {3}". Otherwise the parameters are left unchanged.
    ''' </summary>
    Private Sub ModifyMeasRangeColParameter(ByVal rslt As Quasi97.ResultNet, ByVal tempVars As Object, statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim clsTempVar As clsTempVar = DirectCast(tempVars, clsTempVar)
        Dim i As Int32 = 0
        Dim lst As New List(Of KeyValuePair(Of String, Object))
        If MeasureRange <> UsedMeasureRange Then
            For i = 0 To rslt.Parameters.Count - 1
                Dim lstTMP As New List(Of KeyValuePair(Of String, Object))
                lstTMP.Add(rslt.Parameters(i))
                For Each pair As KeyValuePair(Of String, Object) In lstTMP
                    If pair.Key = "Measure Range" Then rslt.Parameters(i) = New KeyValuePair(Of String, Object)("Measure Range", MeasureRange & " {" & UsedMeasureRange & "}")
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Passes this test's channel type settings to the shared rebuild routine in modMain.
    ''' </summary>
    Public Sub RebuildChannels()
        modMain.RebuildChannels(mvarChnlTypes, MuxChnlTypes)
    End Sub
End Class
