' Runs an angle-transfer test on a magnetic sensor under a voltage bias. Property setters validate
' and store the sweep, field, bias and averaging settings. DoRunAngleTransfer steps the field
' angle through algStep's angle buffer, waits for the field to settle, and hands each measurement
' and the final extraction to Iterator. MeasureV reads the MR voltages with a gain range picked
' from the bias magnitude. CalcTransferNew turns one cycle's transfer curve into amplitude,
' asymmetry, hysteresis, jump, resistance-change and offset results stored through ResultDefs.
' TransferFromFile fills a result table from a comma- or tab-delimited file instead of hardware.
Imports Quasi97
Imports CWAnalysisAdaptor
Imports MagneticSensor.UTILS

Partial Public Class clsAngleVBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

    ''' <summary>
    ''' Passed with the method name to ExceptionHandler in every Catch block of this class.
    ''' </summary>
    Private Const ErrModID As String = "clsAngleTransfer: "
    Private dbPTR As OleDb.OleDbConnection
    Private Const myTableName As String = "ATransfVBias_MagSNSR"
    Public WithEvents ResultDefs As clsResultsDefinition
    Private Const FinePrefix As String = "Fine"
    Private Const HOffsPrefix As String = "Hoffs"
    ''' <summary>
    ''' Invoked without a Nothing check on every resistance-like value in CalcTransferNew, so it
    ''' must be assigned before results are calculated.
    ''' </summary>
    Private RemoveBleedOff As UTILS.dRemoveBleedOff

#Region "AT specific Result definition"
#End Region

    Private _UsePolar As Boolean

    Private _DeviceType As Application.eDevices

    Private _VBias As Single

    Private _AmpUnits As UnitsEnum

    Private _SweepCenter As Single

    Private _FieldAmp As Single

    Private _Apply4ptcorrection As Boolean

    Private dualChanData() As Double   '[eMRChan]
    Private dualChanVoltBuf(,) As Double '[eMRChan,pointsPerCycle]

    ''' <summary>
    ''' Backs ChannelTypes; DeviceType and DeviceTypeStr both index into it.
    ''' </summary>
    Private mvarChnlTypes() As String

    ''' <summary>
    ''' Overshoot angle used by DoRunAngleTransfer to approach each step from beyond the target;
    ''' zero turns overshoot off.
    ''' </summary>
    Private _OvrsAngle_deg As Single

    Private _OffsetField As Single
    Private _SweepPlane As eSweepPlane

    Private _ChartOption As eChartOptions

    Private _MeasureRange As Single

    Private SavedVals As UTILS.ELGSaveT

    Const NORMAL As Short = 0
    Const REVERSE As Short = 1

    Private SkipUnitSet As Boolean

    Dim locFSPresent As Boolean 'use this to get FSPresent before runtest

    Private AbortAfterStartTestFunc As System.Windows.Forms.MethodInvoker

    Public Shared SharedTestID As String = "Angle Transfer VBias"

#Region "Properties"

    Public Property UsePolar() As Boolean
        Get
            Return _UsePolar
        End Get
        Set(ByVal value As Boolean)
            _UsePolar = value
        End Set
    End Property

    Public Property Apply4ptcorrection() As Boolean
        Get
            Return _Apply4ptcorrection
        End Get
        Set(ByVal value As Boolean)
            _Apply4ptcorrection = value
        End Set
    End Property
    Public Property OvrsAngle_deg() As Single
        Get
            Return _OvrsAngle_deg
        End Get
        Set(ByVal value As Single)
            _OvrsAngle_deg = value
        End Set
    End Property

    Public Property MRChan() As eMRChan
        Get
            Return _MRChan
        End Get
        Set(ByVal value As eMRChan)
            _MRChan = value
        End Set
    End Property

    Public Property FieldAmplitude() As Single
        Get
            Return _FieldAmp
        End Get
        Set(ByVal Value As Single)
            ' Only amplitudes from 10 up to the hardware's MaxField are stored; a rejected value
            ' leaves the previous amplitude in place.
            If UTILS.ValidateItem(Value, 10, qst.QSTHardware.MaxField, TestID & ": Coarse Sweep") Then
                _FieldAmp = Value
            End If
        End Set
    End Property
    Public Property CoarseSweep() As Single
        Get
            Return _CoarseSweep
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, -360, 360, TestID & ": Coarse Sweep") Then
                _CoarseSweep = Value
            End If
        End Set
    End Property

    Public Property CoarseInc() As Single
        Get
            Return _CoarseInc
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, -90, 90, TestID & ": CoarseInc") Then
                _CoarseInc = Value
            End If
        End Set
    End Property

    Public Property FineSweep() As Single
        Get
            Return _FineSweep
        End Get
        Set(ByVal Value As Single)
            ' The allowed range follows the current _CoarseSweep, so CoarseSweep must be set
            ' first; with CoarseSweep 90, FineSweep accepts -90..90.
            If UTILS.ValidateItem(Value, -_CoarseSweep, _CoarseSweep, TestID & ": Fine Sweep") Then
                _FineSweep = Value
            End If
        End Set
    End Property
    Public Property FineInc() As Single
        Get
            Return _FineInc
        End Get
        Set(ByVal Value As Single)
            ' The fine increment must share the coarse increment's sign and be no larger in size:
            ' CoarseInc 5 allows 0.01..5, and CoarseInc -5 allows -5..-0.01.
            If _CoarseInc > 0 Then
                If UTILS.ValidateItem(Of Single)(Value, 0.01, _CoarseInc, TestID & ": Fine Inc") Then
                    _FineInc = Value
                End If
            Else
                If UTILS.ValidateItem(Of Single)(Value, _CoarseInc, -0.01, TestID & ": Fine Inc") Then
                    _FineInc = Value
                End If
            End If
        End Set
    End Property

    Public Property OffsetField() As Single
        Get
            Return _OffsetField
        End Get
        Set(ByVal Value As Single)
            _OffsetField = Value
        End Set
    End Property

    Public Property SweepPlane() As eSweepPlane
        Get
            Return _SweepPlane
        End Get
        Set(ByVal Value As eSweepPlane)
            _SweepPlane = Value
        End Set
    End Property

    Public Property DeviceType() As Application.eDevices
        Get
            Return _DeviceType
        End Get
        Set(ByVal Value As Application.eDevices)
            'Note: this is just a 'local' change to protect clsAt from illegal values - it does NOT produce any interference with other devices
            If (Value >= 0) And (Value <= ChannelTypes.Length - 1) Then
                ' DeviceName is overwritten with the matching channel-type string, so any
                ' DeviceName set earlier is replaced.
                _DeviceType = Value
                DeviceName = ChannelTypes(Value)
            End If

        End Set
    End Property

    Public Property DeviceName() As String
        Get
            Return _DevicelName
        End Get
        Set(ByVal Value As String)
            _DevicelName = Value
        End Set
    End Property


    Public ReadOnly Property ChannelTypes() As String() Implements iMultiChannel.ChannelTypes
        Get
            Return mvarChnlTypes
        End Get
    End Property

    Public Function DeviceTypeStr(ByVal dt) As String Implements iMultiChannel.DeviceTypeStr

        ' dt is converted to Integer and used directly as an index, so a value outside
        ' mvarChnlTypes throws.
        Return mvarChnlTypes(CInt(dt))
    End Function

    Public Property VBias() As Single
        Get
            Return _VBias
        End Get
        Set(ByVal Value As Single)
            ' A bias is stored only if its magnitude does not exceed this limit; for example, with
            ' a limit of 500, -400 is kept and 600 is ignored.
            Dim MaxBias = qst.Barx2G3Parameters.AuxBiasMaxVal(2, 1)
            If Math.Abs(Value) <= MaxBias Then _VBias = Value
        End Set
    End Property

    Public Overrides Property Cycles() As Integer
        Get
            Return _Cycles
        End Get
        Set(ByVal Value As Integer)
            If UTILS.ValidateItem(Value, 1, 1000, TestID & ": Cycles") Then
                _Cycles = Value
            End If
        End Set
    End Property


    Public Property Average() As Short
        Get
            Return _Average
        End Get
        Set(ByVal Value As Short)
            If UTILS.ValidateItem(Of Short)(Value, 1, 100, TestID & ": Averages") Then
                _Average = Value
            End If
        End Set
    End Property


    Public Property AmpUnits() As UnitsEnum
        Get
            Return _AmpUnits
        End Get
        Set(ByVal Value As UnitsEnum)
            If (Value >= 0) And (Value <= UnitsEnum.Ohm) Then
                _AmpUnits = Value
                ' Each accepted unit change re-registers colResultNames with ResultDefs.
                ResultDefs.RegisterResults(colResultNames)
            End If
        End Set
    End Property


    Public Property SweepCenter() As Single
        Get
            Return _SweepCenter
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, -360, 360) Then
                _SweepCenter = Value
            End If
        End Set
    End Property

    Public Property ChartOption() As eChartOptions
        Get
            Return _ChartOption
        End Get
        Set(ByVal Value As eChartOptions)
            _ChartOption = Value
        End Set
    End Property


    Public Property MeasureRange() As Single
        Get
            Return _MeasureRange
        End Get
        Set(ByVal Value As Single)
            _MeasureRange = Value
        End Set
    End Property


    Public Property FieldSettleTime() As Single
        Get
            Return _FieldSettle
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 0, 1000) Then
                _FieldSettle = Value
            End If
        End Set
    End Property

    Public Property HystComp() As Boolean
        Get
            Return _HystComp
        End Get
        Set(ByVal Value As Boolean)
            _HystComp = Value
        End Set
    End Property

#End Region

    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            Dim AuxPresent As Boolean
            AuxPresent = qst.Barx2G3Parameters.Present

            ' True only when the QST hardware is present and either the aux board or FS is
            ' missing.
            Return (qst.QSTHardware.Present And (Not AuxPresent Or Not FSPresent))
        End Get
    End Property

#Region "Acquisition"
    ''' <summary>
    ''' Loads one cycle of transfer data from a text file into Rslt1.Data. Rows already in the table
    ''' are reused by index, so a later cycle writes into the rows an earlier cycle created.
    ''' </summary>
    Private Sub TransferFromFile(ByRef Rslt1 As ResultNet, ByRef Cycle As Short, ByVal FileName As String)
        Dim RowIdx As Integer
        Dim FileVal As String, Rw As Short, FileSrInfo As String
        Try
            Dim dt = Rslt1.Data
            Using FileR As New System.IO.StreamReader(FileName)
                Dim K1 As Short = 0
                While Not FileR.EndOfStream
                    FileVal = FileR.ReadLine
                    K1 += 1
                End While

            End Using
            ' Grows the table until column index Cycle exists; with 2 columns and Cycle 3, two
            ' columns are added (indices 2 and 3).
            While Rslt1.Data.Columns.Count - 1 < Cycle
                Rslt1.Data.Columns.Add()
            End While
            Using FileR As New System.IO.StreamReader(FileName)
                While Not FileR.EndOfStream
                    Dim DR1 As DataRow
                    If RowIdx > Rslt1.Data.Rows.Count - 1 Then
                        DR1 = Rslt1.Data.Rows.Add()
                    Else
                        DR1 = Rslt1.Data.Rows(RowIdx)
                    End If
                    FileVal = FileR.ReadLine
                    ' The delimiter is chosen per line: a comma if the line contains one,
                    ' otherwise a tab.
                    If FileVal.IndexOf(",") >= 0 Then
                        FileSrInfo = ","
                    Else
                        FileSrInfo = ControlChars.Tab
                    End If
                    ' Column 0 takes the first field; the loop then parses Cycle more fields from
                    ' the line and stores each one in column Cycle.
                    DR1(0) = myVal(ParseNext(FileVal, FileSrInfo))
                    For Rw = 1 To Cycle
                        DR1(Cycle) = myVal(ParseNext(FileVal, FileSrInfo))
                    Next Rw
                    RowIdx += 1
                End While
            End Using


        Catch ex As Exception
            ExceptionHandler(NameOf(TransferFromFile), ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Performs one sweep: gains are read first, then each angle step is set and measured in
    ''' single-channel mode, the MR channel is restored, data is extracted, and the field is
    ''' returned to angle 0,0.
    ''' </summary>
    Private Sub DoRunAngleTransfer(ByVal Cycle As Short)
        Dim k As Integer

        With qst.QSTHardware : Dim MR As Short = .MRChannel
            ' w scales the optional hysteresis-compensation wait below.
            Dim sw As New CStopWatchMM, w As Single = 100
            With qst.QSTHardware : sw.Reset() : End With
            Try
                Iterator.IterateAction(AddressOf getGain)
                If Not .DualChanMode Then
                    MR = .MRChannel 'Save the current setup, restore when done
                    ' Both MR channels are selected, except on CONFIGHSA testers or when a pin mux
                    ' is present; the saved channel is restored after the loop.
                    If (.TesterConfig <> CONFIGHSA) AndAlso (Not qst.Barx2G3Parameters.PinMuxPresent) Then
                        .MRChannel = MR1MR2
                    End If
                    Dim a, Psa As Single
                    For k = 0 To algStep.AngleBuf.GetUpperBound(0)
                        ' The field is first driven past the target in the direction of travel,
                        ' then back to the target. For example, with steps at 10 then 15 and an
                        ' overshoot of 2, the field goes to 17 and then to 15. The first step
                        ' takes its direction from the sign of CoarseInc.
                        If _OvrsAngle_deg <> 0 Then
                            If k > 0 Then

                                Psa = IIf(algStep.FieldAngles(0, k) > algStep.FieldAngles(0, k - 1), _OvrsAngle_deg, -_OvrsAngle_deg)
                            Else
                                Psa = IIf(_CoarseInc > 0, _OvrsAngle_deg, -_OvrsAngle_deg)
                            End If

                            If locFSPresent Then fieldsplit.SetFieldAngle(algStep.FieldAngles(0, k) + Psa, algStep.FieldAngles(1, k))

                        End If
                        ' Records the current step index in algStep before the measurement is
                        ' taken.
                        algStep.dataRow = k

                        If locFSPresent Then fieldsplit.SetFieldAngle(algStep.FieldAngles(0, k), algStep.FieldAngles(1, k))


                        ' (sin(...)+1)/2 keeps a between 0 and 1, so the extra wait is 0..w. At
                        ' angle 0, sin(2.85)≈0.287 gives a≈0.644, or about 64.4.
                        If HystComp Then
                            a = (Math.Sin(1.98 * (Math.PI / 180 * algStep.AngleBuf(k)) + 2.85) + 1) / 2
                            sw.Wait(a * w)
                        End If
                        sw.Wait(_FieldSettle)
                        Iterator.IterateAction(AddressOf MeasAmp)

                    Next k
                End If
                ' Runs in dual-channel mode too, where MR still holds the value read at entry.
                .MRChannel = MR 'Restore Preset Channel


                ' Extraction runs once, after every angle step has been measured.
                Iterator.IterateAction(AddressOf PostSweepExtractData, True)


                If locFSPresent Then fieldsplit.SetFieldAngle(0, 0)
            Catch ex As Exception
                ExceptionHandler(NameOf(DoRunAngleTransfer), ex, ErrModID)
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Reads the biased MR voltage in single-channel mode only. The mux route comes from the device
    ''' type, or from the mux state's VPos and VNeg when one is given. The resistance gain select is
    ''' changed just for this read and then restored.
    ''' </summary>
    Private Sub MeasureV(ByVal mux As clsMuxState, ByVal tv As clsTempVar)

        If Not qst.QSTHardware.DualChanMode Then

            With qst.Barx2G3Parameters
                Dim MR As Short = qst.QSTHardware.MRChannel
                Dim Muxval, MuxIsoval As Short
                If mux Is Nothing Then
                    VBiasSetMuxforVMeasure(_DeviceType, Muxval, MuxIsoval)
                Else
                    Dim m2 = DirectCast(mux, clsMuxState2)
                    VBiasSetMuxforVMeasure(clsMuxState2.DevOut(m2.VPos), clsMuxState2.DevRet(m2.VNeg), Muxval, MuxIsoval)
                End If

                Dim SavedRGF As Short = .ResistanceGainSelect, AbsVb As Single = Math.Abs(_VBias)
                ' The gain code is chosen from |VBias|: 3000 and above gives 4, 1000..2999 gives
                ' 0, 300..999 gives 1, 100..299 gives 2, and below 100 gives 3. For example, 500
                ' selects 1.
                If AbsVb >= 3000 Then
                    .ResistanceGainSelect = 4
                ElseIf AbsVb >= 1000 Then
                    .ResistanceGainSelect = 0
                ElseIf AbsVb >= 300 Then
                    .ResistanceGainSelect = 1
                ElseIf AbsVb >= 100 Then
                    .ResistanceGainSelect = 2
                Else
                    .ResistanceGainSelect = 3
                End If

                With qst.QSTHardware

                    ' Both channels are read through the ADC and each is scaled as
                    ' 1000*(raw/DCVGain - DCVOffset/1000); raw 0.5, gain 2 and offset 10 give
                    ' 1000*(0.25-0.01)=240.
                    If qst.QuasiParameters.CaptureBothChannels Then
                        qst.QSTHardware.TCSplitSelectInput(False)
                        qst.QSTHardware.HReadADCRet(10, 0, tv.MRV(0), tv.MRV(1))
                        tv.MRV(0) = 1000.0# * (tv.MRV(0) / .DCVGain(0) - qst.Barx2G3Parameters.DCVOffset(0) / 1000.0#)
                        tv.MRV(1) = 1000.0# * (tv.MRV(1) / .DCVGain(1) - qst.Barx2G3Parameters.DCVOffset(1) / 1000.0#)
                    Else
                        ' MR+1 is used as a bit mask: MR 0 reads channel 0 only, MR 1 reads
                        ' channel 1 only, and MR 2 reads both.
                        If (MR + 1) And 1 Then tv.MRV(0) = 1000.0F * .HReadLoGain(0, 10)
                        If (MR + 1) And 2 Then tv.MRV(1) = 1000.0F * .HReadLoGain(1, 10)
                    End If
                End With
                .ResistanceGainSelect = SavedRGF
                ' Muxval and MuxIsoval, as set by VBiasSetMuxforVMeasure, are written back to the
                ' mux registers.
                .MuxAddr = Muxval
                .ISOMuxAddr = MuxIsoval
            End With
        End If
    End Sub


#End Region

#Region "Calculations"

#Region "OverFlow Check"

    Private Function CheckOverflow(ByRef maxI As Single) As String
        ' Returns "1" when 1000*|maxI| exceeds 95% of |MeasureRange|; with a range of 10, maxI
        ' 0.0096 gives 9.6 > 9.5, so "1".
        Return IIf(Math.Abs(1000.0# * maxI) > Math.Abs(0.95 * _MeasureRange), "1", "0")

    End Function

#End Region


    ''' <summary>
    ''' Stores the DC readings first, then splits the curve into field (Htc) and data (Dtc) arrays.
    ''' The first half of the arrays is taken as the outgoing sweep and the second half as the
    ''' return sweep. Every result is added for algStep.Cycle on the current MR channel.
    ''' </summary>
    Private Sub CalcTransferNew(ByVal rslt As ResultNet, ByRef fBuf() As Double, tv As clsTempVar)
        Dim Htc() As Double = Nothing, Dtc() As Double = Nothing, AbsRs3() As Double = Nothing

        Dim SaveMR As Short = qst.QSTHardware.MRChannel
        Dim cycle As Short = algStep.Cycle
        Try

            ResultDefs.AddNativeResult(rslt, myNV.OF, CheckOverflow(tv.MRI(SaveMR)), cycle)
            ResultDefs.AddNativeResult(rslt, myNV.volt, Math.Round(tv.MRV(SaveMR), 3), cycle)
            ResultDefs.AddNativeResult(rslt, myNV.cur, Math.Round(1000.0# * tv.MRI(SaveMR), 3), cycle)

            ' Resistance is V/I; the two-point value is VBias/I minus the ISO offset for this
            ' channel and device. Both go through RemoveBleedOff and are formatted to 2 decimals.
            ResultDefs.AddNativeResult(rslt, myNV.res, RemoveBleedOff(tv.MRV(SaveMR) / tv.MRI(SaveMR)).ToString("F2"), cycle)
            ResultDefs.AddNativeResult(rslt, myNV.TwoptRes, RemoveBleedOff(_VBias / tv.MRI(SaveMR) - ISOResOffset(SaveMR, _DeviceType)).ToString("F2"), cycle)

            ' An abort leaves only the DC results stored for this cycle.
            If AbortTest Then Exit Sub

            Dim K1 As Integer

            Dim F2 As Double, mH As Double

            UTILS.ConvertTC_2Dto1D(fBuf, tv.VoltBuf, Htc, Dtc)

            Dim Max1, Min1, Amp, Hyst, HystPerc As Double
            gFrCW.MaxMin1D(Dtc, Max1, 0, Min1, 0, 0, -1)

            ResultDefs.AddNativeResult(rslt, myNV.Min, Math.Round(Min1, 3), cycle)
            ResultDefs.AddNativeResult(rslt, myNV.Max, Math.Round(Max1, 3), cycle)
            Amp = Max1 - Min1
            ResultDefs.AddNativeResult(rslt, myNV.PkpKAmp, Math.Round(Amp, 3), cycle)

            Dim IntHR, HC2 As Integer
            ' Integer half length: 10 points give 5 (indices 0..4 and 5..9), and 11 points give 5,
            ' leaving 6 points in the second half.
            IntHR = (Dtc.GetUpperBound(0) + 1) \ 2

            Dim jj As Integer, HC1 As Double, HC0 As Integer
            ' HC0 and HC2 are the points nearest SweepCenter in each half; HC1, the mean of their
            ' data values, is the reference level for the asymmetry calculation.
            For jj = 0 To IntHR - 1
                If Math.Abs(Htc(jj) - _SweepCenter) < Math.Abs(Htc(HC0) - _SweepCenter) Then HC0 = jj
            Next jj
            For jj = IntHR To Htc.GetUpperBound(0)
                If Math.Abs(Htc(jj) - _SweepCenter) < Math.Abs(Htc(HC2) - _SweepCenter) Then HC2 = jj
            Next jj
            HC1 = (Dtc(HC0) + Dtc(HC2)) / 2

            If Max1 = 0 Then Max1 = 0.0000000001
            Dim PVD As Double = Math.Abs(Max1 - HC1) + Math.Abs(Min1 - HC1)
            Dim PkPkAsmAmp As Double
            ' Example: Max1 6, Min1 -2 and HC1 1 give (5-3)/8*100 = 25%. A PVD of zero leaves the
            ' asymmetry at 0.
            If PVD <> 0 Then PkPkAsmAmp = (Math.Abs(Max1 - HC1) - Math.Abs(Min1 - HC1)) / PVD * 100.0#

            ResultDefs.AddNativeResult(rslt, myNV.PkPkAsym, Math.Round(PkPkAsmAmp, 3), cycle)

            If ResultDefs.NativeResultsEnabled(myNV.Hyst, myNV.HystPerc) Then
                Dim Rs1() As Double, Rs2() As Double, Rs3() As Double
                ' Rs3 is the return half reversed so that it lines up point by point with the
                ' outgoing field Rs1. Hyst sums the gap |Rs2-Rs3| times each field step, a
                ' rectangle-rule area between the branches.
                Rs1 = gFrCW.Subset1D(Htc, 0, IntHR)
                Rs2 = gFrCW.Subset1D(Dtc, 0, IntHR)
                Rs3 = gFrCW.Reverse1D(gFrCW.Subset1D(Dtc, IntHR, IntHR))
                AbsRs3 = gFrCW.SubArray(Rs2, Rs3)
                AbsRs3 = gFrCW.AbsArray(AbsRs3)

                Hyst = 0
                For K1 = 1 To AbsRs3.GetUpperBound(0) - 1
                    Hyst += AbsRs3(K1) * (Rs1(K1) - Rs1(K1 - 1))
                Next K1
                ResultDefs.AddNativeResult(rslt, myNV.Hyst, Math.Round(Hyst, 3), cycle)

                Dim Aver1() As Double

                Aver1 = gFrCW.AddArray(Rs2, Rs3) : Aver1 = gFrCW.LinEvArray(Aver1, 0.5, -Min1)
                Dim sum2 As Double
                ' sum2 integrates |Aver1| over the same field steps; HystPerc is Hyst as a
                ' percentage of it, or 0 when sum2 is 0.
                For K1 = 1 To AbsRs3.GetUpperBound(0) - 1
                    sum2 += Math.Abs(Aver1(K1)) * (Rs1(K1) - Rs1(K1 - 1))
                Next K1

                If sum2 <> 0 Then HystPerc = Hyst / sum2 * 100.0# Else HystPerc = 0
                ResultDefs.AddNativeResult(rslt, myNV.HystPerc, Math.Round(HystPerc, 3), cycle)
            End If

            If ResultDefs.NativeResultsEnabled(myNV.MaxHyst, myNV.MaxHystAt) Then
                Dim mHAt As Double, MH1 As Integer
                ' Reuses the gap array from the hysteresis block when it was computed; otherwise
                ' it builds the same array.
                If AbsRs3 Is Nothing Then AbsRs3 = gFrCW.AbsArray(gFrCW.SubArray(gFrCW.Subset1D(Dtc, 0, IntHR), gFrCW.Reverse1D(gFrCW.Subset1D(Dtc, IntHR, IntHR))))
                gFrCW.MaxMin1D(AbsRs3, mH, MH1, 0, 0, 0, -1)

                ' The gap array is aligned with the first half, so the index of its maximum maps
                ' directly onto Htc.
                mHAt = Htc(MH1)

                ResultDefs.AddNativeResult(rslt, myNV.MaxHyst, mH.ToString("F3"), cycle)
                ResultDefs.AddNativeResult(rslt, myNV.MaxHystAt, Math.Round(mHAt, 2), cycle)
            End If

            If ResultDefs.NativeResultsEnabled(myNV.BJump, myNV.BJumpPerc, myNV.BJumpAt) Then
                Dim K3 As Integer, DH1() As Double, DHS() As Double

                ' For each point K1, K3 walks forward while the field distance comes closer to
                ' |CoarseInc|, and ties keep moving forward. With CoarseInc 5 and fields
                ' 0,2,4,6,8, K1=0 ends at K3=3 (field 6). DH1 is the data change over that
                ' stretch.
                ReDim DH1(tv.VoltBuf.GetUpperBound(0))
                For K1 = 0 To tv.VoltBuf.GetUpperBound(0) - 1
                    K3 = K1
                    Do
                        F2 = Math.Abs(_CoarseInc - Math.Abs(Htc(K3) - Htc(K1)))
                        K3 += 1
                    Loop While (K3 <= Htc.GetUpperBound(0)) AndAlso (Math.Abs(_CoarseInc - Math.Abs(Htc(K3) - Htc(K1))) <= F2)

                    K3 -= 1
                    DH1(K1) = Dtc(K3) - Dtc(K1)
                Next K1


                Dim ABSDH As Double, IsABSDH0 As Integer
                DHS = gFrCW.AbsArray(DH1)
                gFrCW.MaxMin1D(DHS, ABSDH, IsABSDH0, 0, 0, 0, -1)
                Dim bjump, bjumpPERC As Double, bjumpAT As Double
                ' The largest |DH1| is the jump and its start field is BJumpAt; the percentage is
                ' relative to the peak-to-peak amplitude, or 0 when that amplitude is not
                ' positive.
                bjump = ABSDH : bjumpAT = Htc(IsABSDH0)
                If Amp > 0 Then bjumpPERC = bjump * 100 / Amp Else bjumpPERC = 0
                ResultDefs.AddNativeResult(rslt, myNV.BJump, Math.Round(bjump, 3), cycle)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpPerc, Math.Round(bjumpPERC, 3), cycle)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpAt, Math.Round(bjumpAT, 3), cycle)
            End If


            Dim DrperMohms As Double, DrRmin As Double
            ' Baseline resistance V/I used as the denominator of Drr in every unit branch.
            Dim MinZeroOffs_A As Single = RemoveBleedOff(tv.MRV(SaveMR) / tv.MRI(SaveMR))

            ' Each branch converts Max1 and Min1 from the selected units into a resistance change.
            ' In uA the amplitudes, scaled by 0.001, are added to the bias current before dividing
            ' the voltage. No branch matches uV4Pt-style units outside these four, and in that
            ' case both values stay 0.
            If _AmpUnits = UnitsEnum.uA Then 'Two point measurement
                DrperMohms = 100 * RemoveBleedOff(tv.MRV(SaveMR) / (tv.MRI(SaveMR) + Min1 * 0.001F) - tv.MRV(SaveMR) / (tv.MRI(SaveMR) + Max1 * 0.001F)) / MinZeroOffs_A
                DrRmin = 100 * RemoveBleedOff(tv.MRV(SaveMR) / (tv.MRI(SaveMR) + Min1 * 0.001) - tv.MRV(SaveMR) / (tv.MRI(SaveMR) + Max1 * 0.001F)) / RemoveBleedOff(tv.MRV(SaveMR) / (tv.MRI(SaveMR) + 0.001F * Max1))
            ElseIf _AmpUnits = UnitsEnum.uV Then 'In uV
                DrperMohms = 100 * RemoveBleedOff(Amp * 0.001 / tv.MRI(SaveMR)) / MinZeroOffs_A
                DrRmin = 100 * RemoveBleedOff(0.001 * Max1 - 0.001 * Min1) / RemoveBleedOff(0.001F * Min1 + tv.MRV(SaveMR))
            ElseIf _AmpUnits = UnitsEnum.mV Or _AmpUnits = UnitsEnum.mV4Pt Then 'In mV 
                DrperMohms = 100 * (RemoveBleedOff(Max1 / tv.MRI(SaveMR)) - RemoveBleedOff(Min1 / tv.MRI(SaveMR))) / MinZeroOffs_A
                DrRmin = 100 * (Max1 - Min1) / Min1
            ElseIf _AmpUnits = UnitsEnum.Ohm Then ' In Ohms 
                DrperMohms = 100 * (RemoveBleedOff(Amp) / MinZeroOffs_A)
                DrRmin = 100 * (Amp / Min1)
            End If
            ' Zero bias current forces Drr to 0, whatever the branch produced.
            If tv.MRI(SaveMR) = 0 Then DrperMohms = 0
            ResultDefs.AddNativeResult(rslt, myNV.Drr, DrperMohms, cycle)
            ResultDefs.AddNativeResult(rslt, myNV.DrRmin, DrRmin, cycle)

            Dim MeanAmp As Double = (Max1 + Min1) / 2
            ResultDefs.AddNativeResult(rslt, myNV.MeanAmp, Math.Round(MeanAmp, 3), cycle)

            Dim Coeff1 As Double
            ' Finds the first crossing of MeanAmp on the outgoing half and interpolates linearly;
            ' Htc 10,12 with Dtc 1,3 and mean 2 gives 11. With no crossing, the loop ends at K1 =
            ' IntHR-1 and that last pair is used.
            For K1 = 1 To IntHR - 2
                If Sign(Dtc(K1 - 1) - MeanAmp) <> Sign(Dtc(K1) - MeanAmp) Then Exit For
            Next K1
            ' Equal neighbouring data values would divide by zero, so the field at K1 is taken
            ' directly.
            If Dtc(K1 - 1) = Dtc(K1) Then
                tv.HCs(0) = Htc(K1)
            Else
                Coeff1 = (Htc(K1) - Htc(K1 - 1)) / (Dtc(K1) - Dtc(K1 - 1))
                tv.HCs(0) = Htc(K1 - 1) + Coeff1 * (MeanAmp - Dtc(K1 - 1))
            End If

            ' Same crossing search on the return half, starting at IntHR.
            For K1 = IntHR To Dtc.GetUpperBound(0) - 2
                If Sign(Dtc(K1 - 1) - MeanAmp) <> Sign(Dtc(K1) - MeanAmp) Then Exit For
            Next
            If Dtc(K1 - 1) = Dtc(K1) Then
                tv.HCs(1) = Htc(K1)
            Else
                Coeff1 = (Htc(K1) - Htc(K1 - 1)) / (Dtc(K1) - Dtc(K1 - 1))
                tv.HCs(1) = Htc(K1 - 1) + Coeff1 * (MeanAmp - Dtc(K1 - 1))
            End If

            ' HOffs is the midpoint of the two crossings and HC is half their separation;
            ' crossings at 11 and -3 give HOffs 4 and HC 7.
            ResultDefs.AddNativeResult(rslt, myNV.HOffs, Math.Round((tv.HCs(0) + tv.HCs(1)) / 2, 3), cycle)
            ResultDefs.AddNativeResult(rslt, myNV.HC, Math.Round(Math.Abs(tv.HCs(0) - tv.HCs(1)) / 2, 3), cycle)
        Catch ex As Exception
            ExceptionHandler(NameOf(CalcTransferNew), ex, ErrModID)
        End Try
    End Sub

#End Region

End Class
