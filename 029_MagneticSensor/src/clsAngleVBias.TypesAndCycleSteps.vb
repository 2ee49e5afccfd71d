' Runs one angle-sweep test under a bias voltage as a series of step methods, and saves its
' settings to the database. The steps measure bias voltage and current, adjust offsets, read two
' channel amplitudes into a per-cycle buffer, split each sweep into forward and reverse halves,
' fill result rows and, after the last cycle, chart, grade and log the result. Every step has the
' same signature and receives a clsTempVar passed as Object. Steps also share run state through
' algStep, a clsAlgState. getGain and ReDimPDBuffer must run before MeasAmp, PostSweepExtractData
' before EndOfCycle for each cycle, and postCycles after the last cycle.
Option Strict On
Imports System.Windows.Forms
Imports QPSSplitLib
Imports Quasi97.GraphFunc
Imports MagneticSensor.modMain
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.CompilerServices
Imports Quasi97
Imports System.Data.OleDb


Partial Public Class clsAngleVBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

    ''' <summary>
    ''' Run state shared by the step methods. Cycle is 1-based: MeasAmp indexes Cycle - 1 and
    ''' EndOfCycle treats Cycle = 1 as the first lap. dataRow selects the buffer row MeasAmp writes.
    ''' </summary>
    Class clsAlgState
        ''' <summary>
        ''' Full sweep of angles; PostSweepExtractData copies its first n0 \ 2 + 1 entries into
        ''' AngleBufExtr, where n0 is the number of points.
        ''' </summary>
        Public AngleBuf() As Double
        Public AngleBufExtr() As Double
        Public Cycle As Short
        Public dataRow As Integer
        Public CurChan As Short
        ''' <summary>
        ''' The other channel index; AdjustOffsetMeasurR fills BaseAmp for both CurChan and
        ''' notCurChan.
        ''' </summary>
        Public notCurChan As Short
        ''' <summary>
        ''' postCycles reads its elapsed milliseconds and divides by 1000 before passing the value
        ''' to AddInfo2.
        ''' </summary>
        Friend sw As New CStopWatchMM
        ''' <summary>
        ''' Passed as the second argument of VBiasSelectMeasRange when MeasureInitVandI first
        ''' selects a range.
        ''' </summary>
        Public SavedMRange As Short
        Public MuxAddr As Short
        Public ISOMuxAddr As Short
        Public FieldAngles(,) As Double
    End Class


    ''' <summary>
    ''' Points this test and its Stress, Precond, ResultDefs and Iterator at the new database; each
    ''' owner id and setup is assigned just before that object's SetDBase call. An exception skips
    ''' the remaining calls and goes to ExceptionHandler.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            GenericSetDBase(dbPTR, NewDBase)
            Stress.OwnerTestID = Me.TestID : Stress.OwnerSetupNumber = Me.Setup
            Stress.SetDBase(NewDBase)
            Precond.OwnerTestID = Me.TestID : Precond.OwnerSetupNumber = Me.Setup
            Precond.SetDBase(NewDBase)
            ResultDefs.OwnerSetupNumber = Me.Setup : ResultDefs.OwnerTestID = Me.TestID
            ResultDefs.SetDBase(NewDBase)
            Iterator.SetDBase(TestID, Setup, NewDBase)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try

    End Sub
    ''' <summary>
    ''' Writes this setup's settings into the single row for the setup, then stores the child
    ''' objects' settings. The two Try blocks keep a failure while filling the row from skipping
    ''' Update and the child stores, and the Finally closes the connection whenever it is not closed
    ''' (State 0).
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If dbPTR Is Nothing Then Return
        Dim dt As New DataTable
        Dim dA As New OleDbDataAdapter("SELECT * FROM ATransfVBias_MagSNSR WHERE Setup=" & CStr(Me.Setup), dbPTR)
        ' Bracket quoting makes the generated commands quote every column name.
        Dim dB As New OleDbCommandBuilder(dA) With {.QuotePrefix = "[", .QuoteSuffix = "]"}
        Try
            dbPTR.Open()
            dA.UpdateCommand = dB.GetUpdateCommand
            ' Fill returns the number of rows read; when there are none, a blank row is added so
            ' Rows(0) exists, and Update then inserts it instead of updating.
            If dA.Fill(dt) = 0 Then dt.Rows.Add()
            dt.Rows(0)("Setup") = Me.Setup
            dt.Rows(0)("Cycles") = _Cycles
            dt.Rows(0)("Averages") = _Average
            dt.Rows(0)("ChartOption") = ChartOption
            dt.Rows(0)("CoarseSweep") = _CoarseSweep
            dt.Rows(0)("CoarseInc") = _CoarseInc
            dt.Rows(0)("FineSweep") = _FineSweep
            dt.Rows(0)("FineInc") = _FineInc
            dt.Rows(0)("SweepCenter") = _SweepCenter
            dt.Rows(0)("VBias") = _VBias
            dt.Rows(0)("DeviceType") = _DeviceType
            dt.Rows(0)("DeviceName") = _DevicelName
            dt.Rows(0)("MeasureRange") = MeasureRange
            dt.Rows(0)("AmpUnits") = _AmpUnits
            dt.Rows(0)("FieldAmp") = _FieldAmp
            dt.Rows(0)("UsePolar") = UsePolar
            dt.Rows(0)("Apply4PtCor") = Apply4ptcorrection
            dt.Rows(0)("FieldSettleTime") = _FieldSettle
            dt.Rows(0)("HystComp") = _HystComp
            dt.Rows(0)("SweepPlane") = SweepPlane
            dt.Rows(0)("OffsetField") = OffsetField
            dt.Rows(0)("MRChan") = _MRChan
            dt.Rows(0)("OvrsAngle_deg") = OvrsAngle_deg

        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        End Try
        Try
            dA.Update(dt)
            Stress.StoreParametersNew(TestID, Setup)
            Precond.StoreParametersNew(TestID, Setup)
            ResultDefs.StoreParameters()
            Iterator.StoreParameters()
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModID)
        Finally
            If dbPTR.State <> 0 Then
                dbPTR.Close()
            End If
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Values index AmpUnitsAr through AmpUnitsStr and in postCycles, so their order must match
    ''' that array.
    ''' </summary>
    Public Enum UnitsEnum As Byte
        uA = 0
        uV = 1
        mV = 2
        Ohm = 3
        mV4Pt = 4
    End Enum

    ''' <summary>
    ''' Multi raises every cycle's curves in EndOfCycle; AvgCurve and RangeCurve are handled once in
    ''' postCycles.
    ''' </summary>
    Public Enum eChartOptions As Byte
        Multi = 0
        AvgCurve = 1
        RangeCurve = 2
    End Enum

    ''' <summary>
    ''' BOTH switches the result layout to four data columns per cycle and runs the dual-channel
    ''' calculations; every other value uses two columns per cycle.
    ''' </summary>
    Public Enum eMRChan As Short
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
    ''' Converts to Integer and indexes AmpUnitsAr, so a value outside the array throws.
    ''' </summary>
    Function AmpUnitsStr(ByVal v As Object) As String
        Return AmpUnitsAr(CInt(v))
    End Function

    Private Function chartoptstr(ByVal v As Object) As String
        Return ChartOptAr(CInt(v))
    End Function


    ''' <summary>
    ''' Odd data columns are red and even ones lime. In both layouts from InitResult these are the
    ''' forward and reverse columns: column 1 gives (0 Mod 2) = 0, red; column 2 gives lime; column
    ''' 3 (CH1.For in dual layout) is red again. LineType is always 0.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        If ((dataColIDX - 1) Mod 2 = 0) Then
            cl = Drawing.Color.Red
        Else
            cl = Drawing.Color.Lime
        End If
        LineType = 0
    End Sub

    Public Property Iterator As clsIterator Implements iMultiChannel.Iterator

    ''' <summary>
    ''' Rebuilds the data columns from scratch: angle in column 0, then For/Rev pairs per cycle, or
    ''' CH0/CH1 For/Rev quads with both channels. With _Cycles = 2 on one channel this gives Angle,
    ''' For 1, Rev 1, For 2, Rev 2. EndOfCycle computes its column indexes from this exact order.
    ''' </summary>
    Private Sub InitResult(ByVal rslt As ResultNet, ByVal tempvar As Object, ByVal stateChanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tempVars As clsTempVar = CType(tempvar, clsTempVar)
        If Me.MRChan <> eMRChan.BOTH Then
            With rslt.Data.Columns
                .Clear()
                .Add("Angle (deg)", GetType(Single))
                For i As Integer = 1 To _Cycles
                    .Add("For " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                    .Add("Rev " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                Next
                ' Starting at 2 means a single-cycle setup adds no C columns.
                For i As Integer = 2 To _Cycles
                    rslt.Results.Columns.Add("C" & i.ToString, GetType(Single))
                Next
            End With
        Else
            With rslt.Data.Columns
                .Clear()
                .Add("Angle (deg)", GetType(Single))
                For i As Integer = 1 To _Cycles
                    .Add("CH0.For " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                    .Add("CH0.Rev " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                    .Add("CH1.For " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                    .Add("CH1.Rev " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                Next
                For i As Integer = 2 To _Cycles
                    rslt.Results.Columns.Add("C" & i.ToString, GetType(Single))
                Next
            End With
        End If
        rslt.AddParameters(colParameters)
        rslt.AddStressParameters(Precond, Precond.ID)
        rslt.AddStressParameters(Stress, Stress.ID)

    End Sub

    ''' <summary>
    ''' Keeps the given callback in AbortAfterStartTestFunc for the whole RunTest call and clears it
    ''' afterwards.
    ''' </summary>
    Private Sub myIteratorListener(ByVal fc As System.Windows.Forms.MethodInvoker)
        AbortAfterStartTestFunc = fc
        RunTest()
        AbortAfterStartTestFunc = Nothing
    End Sub

    ''' <summary>
    ''' Measures voltage, then current. Below ISOLowRangeThreshold it first selects range 1000,
    ''' measures, and then picks a range of 1.25 x reading x 1000. For example, a reading of 0.004
    ''' selects 5, then it measures again and restores MeasureRange. Channel argument 2 reads both
    ''' channels, and the larger of the two readings then sets the range.
    ''' </summary>
    Private Sub MeasureInitVandI(ByVal rslt As ResultNet, ByVal tempvar As Object, ByVal stateChanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tempVars As clsTempVar = CType(tempvar, clsTempVar)
        Me.MeasureV(mux, tempVars)
        If Me.MeasureRange < ISOLowRangeThreshold Then 'Use 15mA range
            VBiasSelectMeasRange(1000.0F, algStep.SavedMRange, -1)
            If qst.QuasiParameters.CaptureBothChannels Then
                MeasureI(CType(2, Short), tempVars.MRI)
                VBiasSelectMeasRange(1.25! * Math.Max(tempVars.MRI(0), tempVars.MRI(1)) * 1000, -1S, 1S)
                MeasureI(CType(2, Short), tempVars.MRI)
            Else
                MeasureI(algStep.CurChan, tempVars.MRI)
                VBiasSelectMeasRange(1.25! * tempVars.MRI(algStep.CurChan) * 1000, -1S, 1S)
                MeasureI(algStep.CurChan, tempVars.MRI)
            End If
            VBiasSelectMeasRange(Me.MeasureRange, -1S, -1S)
        Else
            VBiasSelectMeasRange(Me.MeasureRange, algStep.SavedMRange, -1S)
            If qst.QuasiParameters.CaptureBothChannels Then
                MeasureI(2S, tempVars.MRI)
            Else
                MeasureI(algStep.CurChan, tempVars.MRI)
            End If
        End If
        ' For the Anisotropy device the current times 1000 is subtracted from each voltage, so MRV
        ' 50 with MRI 0.01 becomes 40.
        If (DeviceType = eDevices.Anisotropy) Then
            tempVars.MRV(0) = tempVars.MRV(0) - (tempVars.MRI(0) * 1000)
            tempVars.MRV(1) = tempVars.MRV(1) - (tempVars.MRI(1) * 1000)
        End If

        ' In mV4Pt units the mux is set back for voltage measurement, from the mux state's
        ' VPos/VNeg when one is given, otherwise from the device type alone.
        If _AmpUnits = UnitsEnum.mV4Pt Then
            If mux Is Nothing Then
                VBiasSetMuxforVMeasure(_DeviceType, algStep.MuxAddr, algStep.ISOMuxAddr)
            Else
                Dim m As clsMuxState2 = CType(mux, clsMuxState2)
                VBiasSetMuxforVMeasure(clsMuxState2.DevOut(CInt(m.VPos)), clsMuxState2.DevRet(CInt(m.VNeg)), algStep.MuxAddr, algStep.ISOMuxAddr)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Caption strings for result columns; instances supply names only, no values.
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
    Private Class NV
        Public [OF] As String = "Overflow"
        Public volt As String = "Voltage (mV)"
        Public cur As String = "Current (uA)"
        Public res As String = "Resistance (Ohm)"
        Public TwoptRes As String = "2Pt Resistance (Ohm)"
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
    ''' Same captions as NV, with CH0. and CH1. prefixes for the dual-channel layout.
    ''' </summary>
    Private Class NVdual
        Public OF_0 As String = "CH0.Overflow"
        Public volt_0 As String = "CH0.Voltage (mV)"
        Public cur_0 As String = "CH0.Current (uA)"
        Public res_0 As String = "CH0.Resistance (Ohm)"
        Public TwoptRes_0 As String = "CH0.2Pt Resistance (Ohm)"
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
        Public TwoptRes_1 As String = "CH1.2Pt Resistance (Ohm)"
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
    ''' Working data for one run, passed to every step as Object and cast back. Two-element arrays
    ''' are indexed by channel 0 or 1. pdBufferSub is indexed (channel, dataRow, Cycle - 1), and
    ''' VoltBuf is (row, 0 = forward or 1 = reverse).
    ''' </summary>
    Private Class clsTempVar
        Public pdBufferSub(,,) As Single
        Public MRV(1) As Single
        Public MRI(1) As Single
        Public HCs(1) As Double
        Public BaseAmp(1) As Single
        Public BaseRes(1) As Single
        Public AMR(1) As Double
        Public VoltBuf(,) As Double = Nothing
        Public VGain(1) As Single
        Public HGOffset(1) As Single
        Public isoCorrection(1) As Single
        Public IGain(1) As Single
        Public IOffs(1) As Single
        Public VOffs(1) As Single
    End Class

    ''' <summary>
    ''' Runs the smart offset adjust with field skipping forced on, then puts the previous flag
    ''' back. It then reads both channel amplitudes and flips a channel's sign when its bias is
    ''' negative. BaseAmp is the result times 1e6, so 0.00025 becomes 250.
    ''' </summary>
    Private Sub AdjustOffsetMeasurR(ByVal rslt As ResultNet, ByVal tempvars As Object, ByVal stateChanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim vars As clsTempVar = CType(tempvars, clsTempVar)

        Dim savedSkipField = qst.QSTHardware.SkipFieldinAdjustoffset
        qst.QSTHardware.SkipFieldinAdjustoffset = True
        qst.QSTHardware.AdjustOffsetSmart(2S, False)
        qst.QSTHardware.SkipFieldinAdjustoffset = savedSkipField
        qst.QSTHardware.HReadAmpDual(100S, vars.AMR(0), vars.AMR(1), Me.MeasureRange < ISOLowRangeThreshold)
        If (qst.QSTHardware.GetBias(0) < 0) Then vars.AMR(0) = vars.AMR(0) * -1
        If (qst.QSTHardware.GetBias(1) < 0) Then vars.AMR(1) = vars.AMR(1) * -1

        vars.BaseAmp(algStep.CurChan) = CSng(1000000 * vars.AMR(algStep.CurChan))
        vars.BaseAmp(algStep.notCurChan) = CSng(1000000 * vars.AMR(algStep.notCurChan))
    End Sub

    ''' <summary>
    ''' Sizes pdBufferSub from AngleBuf and _Cycles through the three-argument overload; MeasAmp
    ''' writes into it, so this must run first.
    ''' </summary>
    Private Sub ReDimPDBuffer(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim vars As clsTempVar = CType(tempVars, clsTempVar)
        ReDimPDBuffer(algStep.AngleBuf, _Cycles, vars.pdBufferSub)
    End Sub

    'Correct the ISO drop
    Private Sub MeasureISOCor(ByVal rslt As ResultNet, ByVal tempVars As Object, 
                              ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)

        ' The correction per channel is (VBias / MRI - ISOResOffset) - MRV / MRI. With VBias 100,
        ' MRI 0.5, offset 20 and MRV 40 that is 200 - 20 - 80 = 100. It uses the readings left by
        ' MeasureInitVandI. A zero current gives Infinity or NaN in Single arithmetic rather than
        ' an exception.
        Dim vars As clsTempVar = CType(tempVars, clsTempVar)
        If Apply4ptcorrection Then
            Dim k As Single
            For Each channel As Integer In {0, 1}
                ' Now make corrections from current measurement at this Timex.
                Dim apparentResistance As Single = vars.MRV(channel) / vars.MRI(channel)
                Dim isoResOffs As Single = ISOResOffset(CByte(channel), _DeviceType)
                Dim totalResistanceFromISO As Single = _VBias / vars.MRI(channel) - isoResOffs
                k = totalResistanceFromISO - apparentResistance
                vars.isoCorrection(channel) = k

            Next
        Else
            'Reset any current corrections in case the option of 4 pt meaurement has changed.
            ReDim vars.isoCorrection(1)
        End If
    End Sub

    ''' <summary>
    ''' Called once per cycle. It rescales VoltBuf, adds the data rows on the first cycle only, and
    ''' writes this cycle's forward and reverse values into their columns. It then runs the transfer
    ''' and user-result calculations per channel and, in Multi chart mode, raises the new columns.
    ''' </summary>
    Private Sub EndOfCycle(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim vars As clsTempVar = CType(tempVars, clsTempVar)

        VBiasRescaleY(vars.VoltBuf, vars)
        If algStep.Cycle = 1 Then  'First lap

            Dim aBufExtr() As Double = Nothing
            ' The angle rows are built from the mirrored buffer in aBufExtr; later cycles reuse
            ' these rows and only fill their own columns.
            MirrorTransferIfNeeded(algStep.AngleBufExtr, aBufExtr)
            For i As Short = 0 To CShort(aBufExtr.GetUpperBound(0))
                rslt.Data.Rows.Add(aBufExtr(i))
            Next
        End If
        'One row for angle, two for each cycle,For Rev, (Ch0.For, Ch0.Rev, Ch1.For, Ch1.Rev if two coils)
        Dim CalRowch0f As Integer = 1 + ((algStep.Cycle - 1) * If(Me.MRChan = eMRChan.BOTH, 4, 2))
        Dim CalRowch0r As Integer = CalRowch0f + 1
        Dim CalRowch1f As Integer = CalRowch0r + 1
        Dim CalRowch1r As Integer = CalRowch1f + 1
        ' VoltBuf row r goes to data row r, which exists because cycle 1 added the rows. With
        ' Cycle 3 on one channel, CalRowch0f = 1 + 2 x 2 = 5, so columns 5 and 6 (For 3, Rev 3)
        ' are filled. With BOTH and Cycle 2 it is 1 + 4 = 5, and CH1 goes to 7 and 8.
        For r As Short = 0 To CShort(vars.VoltBuf.GetUpperBound(0))
            With rslt.Data.Rows(r)
                .Item(CalRowch0f) = vars.VoltBuf(r, 0) : .Item(CalRowch0r) = vars.VoltBuf(r, 1)
                If Me.MRChan = eMRChan.BOTH Then
                    .Item(CalRowch1f) = dualChanVoltBuf(r, 0) : .Item(CalRowch1r) = dualChanVoltBuf(r, 1)
                End If
            End With
        Next

        '******* Calculate transfer function for curent cycle ********************
        If Me.MRChan <> eMRChan.BOTH Then
            CalcTransferNew(rslt, algStep.AngleBufExtr, vars)
            CalculateUserResults(rslt, algStep.AngleBufExtr, vars)
        Else

            ' Channel 0 and channel 1 are calculated separately, each from the same angle buffer
            ' and temp data.
            CalcTransferNewDual(rslt, algStep.AngleBufExtr, vars, 0)
            CalculateUserResultsDual(rslt, algStep.AngleBufExtr, vars, 0)

            CalcTransferNewDual(rslt, algStep.AngleBufExtr, vars, 1)
            CalculateUserResultsDual(rslt, algStep.AngleBufExtr, vars, 1)
        End If

        If ChartOption = eChartOptions.Multi Then
            Dim RSLTrowNo As Integer = Iterator.colResultCount(rsltIDX)
            ' Each call names this result's row count from the Iterator, the data column, and that
            ' column's index minus one.
            RaiseNewDataAvailable(RSLTrowNo, CalRowch0f, -1, CalRowch0f - 1)
            RaiseNewDataAvailable(RSLTrowNo, CalRowch0r, -1, CalRowch0r - 1)
            If Me.MRChan = eMRChan.BOTH Then
                RaiseNewDataAvailable(RSLTrowNo, CalRowch1f, -1, CalRowch1f - 1)
                RaiseNewDataAvailable(RSLTrowNo, CalRowch1r, -1, CalRowch1r - 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs once after all cycles. Depending on the chart option it averages or ranges the curves
    ''' and raises them. It then computes stats, adds the result to normalization, raises results,
    ''' grades, attaches info with the elapsed time in seconds, and logs.
    ''' </summary>
    Private Sub postCycles(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim vars As clsTempVar = CType(tempVars, clsTempVar)

        Dim RSLTrowNo As Integer = Iterator.colResultCount(rsltIDX)
        'First Calculate average
        If ChartOption = eChartOptions.AvgCurve Then
            ' Averaging needs more than one cycle; columns 1 and 2 are raised either way.
            If _Cycles > 1 Then rslt.GetRawAvg(2)
            RaiseNewDataAvailable(RSLTrowNo, 1, -1, 0)
            RaiseNewDataAvailable(RSLTrowNo, 2, -1, 1)
        ElseIf ChartOption = eChartOptions.RangeCurve Then
            ' With several cycles, GetRawRange runs and columns 1 to 4 are raised and renamed
            ' Fmin, Rmin, Fmax and Rmax with the units; a single cycle keeps the For 1/Rev 1
            ' names.
            If _Cycles > 1 Then
                GetRawRange(rslt, 2)
                RaiseNewDataAvailable(RSLTrowNo, 1, -1, 0)
                RaiseNewDataAvailable(RSLTrowNo, 2, -1, 1) : RaiseNewDataAvailable(RSLTrowNo, 3, -1, 2)
                RaiseNewDataAvailable(RSLTrowNo, 4, -1, 3)
                Dim s As String = "(" & AmpUnitsAr(CByte(_AmpUnits)) & ")"
                rslt.Data.Columns(1).ColumnName = "Fmin " & s
                rslt.Data.Columns(2).ColumnName = "Rmin " & s
                rslt.Data.Columns(3).ColumnName = "Fmax " & s
                rslt.Data.Columns(4).ColumnName = "Rmax " & s
            Else
                RaiseNewDataAvailable(RSLTrowNo, 1, -1, 0)
                RaiseNewDataAvailable(RSLTrowNo, 2, -1, 1)
            End If
        End If
        rslt.CalcStats2(False, CShort(1))
        qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rslt)
        RaiseNewResultsAvailable(New Integer() {rsltIDX})
        qst.GradingParameters.GradeTestNet2(Me, rsltIDX)
        rslt.AddInfo2(Me, algStep.sw.ElapsedTimems / 1000, qst.QuasiParameters.CurInfo)
        RaiseNewInfoAvailable()

        ' Nothing is logged after an abort. In production mode result index 0 is skipped, so only
        ' rsltIDX > 0 is logged there.
        If (Not AbortTest) Then
            If rsltIDX > 0 Or (Not qst.QuasiParameters.ProductionMode) Then
                qst.QuasiParameters.LogResults2(Me, rsltIDX, CShort(1), CShort(1), True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads both channel returns averaged _Average times and divides each by its VGain from
    ''' getGain. The stored value is times 1e6 at (channel, dataRow, Cycle - 1): a raw 0.002 with
    ''' gain 4 gives 0.0005 and stores 500.
    ''' </summary>
    Private Sub MeasAmp(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim vars As clsTempVar = CType(tempVars, clsTempVar)
        Dim i As Single() = New Single(1) {}
        qst.QSTHardware.HReadADCRet(_Average, 0S, i(0), i(1))
        i(0) = i(0) / vars.VGain(0)
        i(1) = i(1) / vars.VGain(1)
        vars.pdBufferSub(0, algStep.dataRow, algStep.Cycle - 1) = 1000000 * i(0)
        vars.pdBufferSub(1, algStep.dataRow, algStep.Cycle - 1) = 1000000 * i(1)
    End Sub

    ''' <summary>
    ''' The sign offset is minus the inductive pickup for polarity 0 and plus it for polarity 1; any
    ''' other polarity leaves it 0. ExtractX takes this cycle's slice from pdBufferSub into VGradt.
    ''' </summary>
    Private Sub PostSweepExtractData(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim vars As clsTempVar = CType(tempVars, clsTempVar)
        Dim VGradt() As Double = Nothing
        Dim signPol As Single
        Select Case qst.QSTHardware.FieldPolarity
            Case 0
                signPol = -qst.QSTHardware.GetInductivePickup
            Case 1
                signPol = qst.QSTHardware.GetInductivePickup
        End Select
        Call ExtractX(CShort(algStep.Cycle - 1), vars.pdBufferSub, VGradt)
        If Not AbortTest Then
            ' The sweep goes out and back. Indexes 0 to n0 \ 2 become the forward column, and
            ' indexes n0 \ 2 to the end are written in reverse row order into the reverse column.
            ' With n0 = 9, forward rows 0 to 4 hold indexes 0 to 4. The second loop starts with j
            ' = 4, so row 4 also gets index 4 and row 0 gets index 8.
            Dim n0 As Integer = 1 + algStep.AngleBuf.GetUpperBound(0)
            ReDim vars.VoltBuf(0 To n0 \ 2, 0 To 1)

            ' The second-channel buffer is sized on every pass but filled only when MRChan is
            ' BOTH.
            ReDim dualChanVoltBuf(0 To n0 \ 2, 0 To 1)
            ReDim algStep.AngleBufExtr(n0 \ 2)
            Dim first As Integer = n0 \ 2
            Dim i As Integer
            For i = 0 To n0 \ 2
                algStep.AngleBufExtr(i) = CSng(algStep.AngleBuf(i))
                vars.VoltBuf(i, 0) = VGradt(i) + signPol
                If Me.MRChan = eMRChan.BOTH Then
                    dualChanVoltBuf(i, 0) = dualChanData(i) + signPol
                End If
            Next
            Dim j As Integer = i - 1  'last measured at Timex (actually Timex+1)
            For i = first To algStep.AngleBuf.GetUpperBound(0)
                vars.VoltBuf(j, 1) = VGradt(i) + signPol

                If Me.MRChan = eMRChan.BOTH Then
                    dualChanVoltBuf(j, 1) = dualChanData(i) + signPol
                End If
                j -= 1
            Next
        End If
    End Sub


    ''' <summary>
    ''' The voltage gain source depends on range. At or above ISOLowRangeThreshold the DC gains are
    ''' used with offsets divided by 1000. Below it the gain is AmpGain x DCVGain, for example 10 x
    ''' 2 = 20, with zero offsets. Current gain and offset come from the ISO measure parameters in
    ''' both cases.
    ''' </summary>
    Private Sub getGain(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim vars As clsTempVar = CType(tempVars, clsTempVar)
        If Me.MeasureRange >= ISOLowRangeThreshold Then
            vars.VGain(0) = CSng(qst.QSTHardware.DCVGain(0))
            vars.VGain(1) = CSng(qst.QSTHardware.DCVGain(1))
            vars.VOffs(0) = CSng(qst.Barx2G3Parameters.DCVOffset(0) / 1000)
            vars.VOffs(1) = CSng(qst.Barx2G3Parameters.DCVOffset(1) / 1000)
        Else  'Using ISO board voltage measurement
            vars.VGain(0) = CSng(qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0))
            vars.VGain(1) = CSng(qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1))
            vars.VOffs(0) = 0 : vars.VOffs(1) = 0
        End If
        vars.IGain(0) = qst.Barx2G3Parameters.ISOMeasureGain(0)
        vars.IGain(1) = qst.Barx2G3Parameters.ISOMeasureGain(1)
        vars.IOffs(0) = qst.Barx2G3Parameters.ISOMeasureOffset(0)
        vars.IOffs(1) = qst.Barx2G3Parameters.ISOMeasureOffset(1)
    End Sub

    ''' <summary>
    ''' Delegates to modMain with this test's channel type collections.
    ''' </summary>
    Public Sub RebuildChannels()
        modMain.RebuildChannels(mvarChnlTypes, MuxChnlTypes)
    End Sub
End Class
