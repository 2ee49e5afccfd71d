' Runs an angle-transfer test for a magnetic sensor: the field angle is stepped through a sweep
' and the sensor's bias voltage is read at each step. The resulting curve is reduced to per-cycle
' results (peak-to-peak, asymmetry, hysteresis, jumps, resistance change and crossing fields),
' which are added to a ResultNet through ResultDefs. DoRunAngleTransfer drives the sweep and
' passes getGain, MeasAmp and PostSweepExtractData to the shared iterator. MeasureV reads the
' voltages, using SelectMux when the iterator is inactive, and CalcTransferNew turns the buffered
' sweep into results. The properties hold the sweep setup; several setters check a range and keep
' the old value when it fails.
Option Strict Off
Option Explicit On

Imports Quasi97
Imports CWAnalysisAdaptor

Imports System.Data.OleDb

Partial Public Class clsAngleIBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so reported errors name this module.
    ''' </summary>
    Private Const ErrModID As String = "clsAngleIBias: "
    Private dbPTR As OleDbConnection
    Private Const myTableName As String = "ATransfIBias_MagSNSR"
    Public WithEvents ResultDefs As clsResultsDefinition

    Public Shared SharedTestID As String = "Angle Transfer IBias"

    ''' <summary>
    ''' Delegate applied to raw resistance and resistance-change values in CalcTransferNew before
    ''' they are reported.
    ''' </summary>
    Dim RemoveBleedOff As dRemoveBleedOff

    Private _UsePolar As Boolean

    Private _DeviceType As Application.eDevices

    Private _iBias, _vBias As Single

    Private _AmpUnits As UnitsEnum

    Private _SweepCenter As Single
    Private _FieldAmp As Single

    ''' <summary>
    ''' Working buffers for dual-channel data; they are declared here with the rest of the test
    ''' state.
    ''' </summary>
    Private dualChanData() As Double
    Private dualChanVoltBuf(,) As Double

    ''' <summary>
    ''' Names of the selectable device channels; DeviceType indexes into this array and
    ''' DeviceTypeStr reads it directly.
    ''' </summary>
    Private mvarChnlTypes() As String

    Private _PreconAfterDeviceSelect As Boolean
    Private _OvrsAngle_deg As Single
    Private _OffsetField As Single
    Private _SweepPlane As eSweepPlane
    Private _ChartOption As eChartOptions
    Private _MeasureRange As Single
    Private _UsedMeasureRange As Single

    Private SavedVals As ELGSaveT

    ''' <summary>
    ''' Named direction indexes, 0 for normal and 1 for reverse.
    ''' </summary>
    Const NORMAL As Short = 0
    Const REVERSE As Short = 1

    Private SkipUnitSet As Boolean

    Private _Iterator As clsIterator
    Private AbortAfterStartTestFunc As Windows.Forms.MethodInvoker
    '////////////////////    PROPERTIES    //////////////////////////
    Public Property UsePolar() As Boolean
        Get
            UsePolar = _UsePolar
        End Get
        Set(ByVal Value As Boolean)
            _UsePolar = Value
        End Set
    End Property


    Public Property PreconAfterDeviceSelect() As Boolean
        Get
            PreconAfterDeviceSelect = _PreconAfterDeviceSelect
        End Get
        Set(ByVal value As Boolean)
            _PreconAfterDeviceSelect = value
        End Set
    End Property

    Public Property OvrsAngle_deg() As Single
        Get
            OvrsAngle_deg = _OvrsAngle_deg
        End Get
        Set(ByVal value As Single)
            _OvrsAngle_deg = value
        End Set
    End Property

    Public Property MRChan() As eMRChan
        Get
            MRChan = _MRChan
        End Get
        Set(ByVal Value As eMRChan)
            _MRChan = Value
        End Set
    End Property

    Public Property FieldAmplitude() As Single
        Get
            FieldAmplitude = _FieldAmp
        End Get
        Set(ByVal Value As Single)
            ' Amplitude must lie between 10 and the hardware's maximum field; a value outside that
            ' range leaves the old amplitude in place.
            If ValidateItem(Value, 10, qst.QSTHardware.MaxField, TestID & ": Coarse Sweep") Then _FieldAmp = Value
        End Set
    End Property

    Public Property CoarseSweep() As Single
        Get
            CoarseSweep = _CoarseSweep
        End Get
        Set(ByVal Value As Single)
            If ValidateItem(Value, -360.0!, 360.0!, TestID & ": Coarse Sweep") Then _CoarseSweep = Value
        End Set
    End Property

    Public Property CoarseInc() As Single
        Get
            CoarseInc = _CoarseInc
        End Get
        Set(ByVal Value As Single)
            ' Steps from -90 to 90 are accepted, and the sign sets the sweep direction; FineInc
            ' and the first overshoot in DoRunAngleTransfer both depend on this sign.
            If ValidateItem(Value, -90, 90, TestID & ": CoarseInc") Then _CoarseInc = Value
        End Set
    End Property

    Public Property FineSweep() As Single
        Get
            FineSweep = _FineSweep
        End Get
        Set(ByVal Value As Single)
            ' The limit is plus or minus the current CoarseSweep, so set CoarseSweep first; for
            ' example, with CoarseSweep 90, a FineSweep of 120 is rejected.
            If ValidateItem(Value, -_CoarseSweep, _CoarseSweep, TestID & ": Fine Sweep") Then _FineSweep = Value
        End Set
    End Property

    Public Property FineInc() As Single
        Get
            FineInc = _FineInc
        End Get
        Set(ByVal Value As Single)
            ' The fine step must share the coarse step's sign and be no larger in size: CoarseInc
            ' 5 allows 0.01 to 5, and CoarseInc -5 allows -5 to -0.01.
            If _CoarseInc > 0 Then
                If ValidateItem(Value, 0.01!, _CoarseInc, TestID & ": Fine Inc") Then _FineInc = Value
            Else
                If ValidateItem(Value, _CoarseInc, -0.01!, TestID & ": Fine Inc") Then _FineInc = Value
            End If
        End Set
    End Property

    Public Property OffsetField() As Single
        Get
            Return _OffsetField
        End Get
        Set(ByVal value As Single)
            _OffsetField = value
        End Set
    End Property

    Public Property SweepPlane() As eSweepPlane
        Get
            Return _SweepPlane
        End Get
        Set(ByVal value As eSweepPlane)
            _SweepPlane = value
        End Set
    End Property

    Public Property DeviceType() As Application.eDevices
        Get
            DeviceType = _DeviceType
        End Get
        Set(ByVal Value As Application.eDevices)
            ' An index outside ChannelTypes is ignored; a valid index also copies the matching
            ' channel name into DeviceName.
            If Value >= 0 And Value <= Me.ChannelTypes.Length - 1 Then
                _DeviceType = Value
                DeviceName = ChannelTypes(Value)
            End If
        End Set
    End Property

    Public Property DeviceName() As String
        Get
            DeviceName = _DevicelName
        End Get
        Set(ByVal Value As String)
            _DevicelName = Value
        End Set
    End Property

    Public ReadOnly Property ChannelTypes() As String() Implements iMultiChannel.ChannelTypes
        Get
            ChannelTypes = mvarChnlTypes
        End Get
    End Property

    Public Function DeviceTypeStr(ByVal dt) As String Implements iMultiChannel.DeviceTypeStr
        DeviceTypeStr = mvarChnlTypes(dt)
    End Function

    Public Property IBias() As Single
        Get
            IBias = _iBias
        End Get
        Set(ByVal Value As Single)
            ' The bias is scaled by 0.001 before it is compared with the auxiliary DAC's
            ' current-mode maximum, so the stored value is in units a thousand times smaller than
            ' that limit's.
            If Math.Abs(Value * 0.001) <= qst.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.I, cls2xBarG3.EAuxMode.I) Then _iBias = Value
        End Set
    End Property

    Public Property VBias() As Single
        Get
            VBias = _vBias
        End Get
        Set(ByVal Value As Single)
            ' Unlike IBias, the value is compared unscaled with the same DAC channel's
            ' voltage-mode maximum.
            If Math.Abs(Value) <= qst.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.I, cls2xBarG3.EAuxMode.V) Then _vBias = Value
        End Set
    End Property

    Public Overrides Property Cycles() As Integer
        Get
            Cycles = _Cycles
        End Get
        Set(ByVal value As Integer)
            If ValidateItem(value, 1, 1000, TestID & ": Cycles") Then _Cycles = value
        End Set
    End Property

    Public Property Average() As Short
        Get
            Average = _Average
        End Get
        Set(ByVal Value As Short)
            If ValidateItem(Of Short)(Value, 1, 100, TestID & ": Averages") Then _Average = Value
        End Set
    End Property

    Public Property AmpUnits() As UnitsEnum
        Get
            Return _AmpUnits
        End Get
        Set(ByVal Value As UnitsEnum)
            ' Only the three enum values 0 to 2 are accepted, and each change re-registers the
            ' result names so the output definitions follow the new units.
            If Value >= 0 And Value <= 2 Then
                _AmpUnits = Value
                ResultDefs.RegisterResults(colResultNames)
            End If
        End Set
    End Property

    Public Property SweepCenter() As Single
        Get
            SweepCenter = _SweepCenter
        End Get
        Set(ByVal Value As Single)
            If ValidateItem(Of Single)(Value, -360.0, 360.0, "") Then _SweepCenter = Value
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
        Set(ByVal value As Single)
            _MeasureRange = value
        End Set
    End Property

    Public Property UsedMeasureRange() As Single
        Get
            Return _UsedMeasureRange
        End Get
        Set(ByVal Value As Single)
            _UsedMeasureRange = Value
        End Set
    End Property

    Public Property UseBestRange() As Boolean
        Get
            UseBestRange = _UseBestRange
        End Get
        Set(ByVal Value As Boolean)
            _UseBestRange = Value
        End Set
    End Property

    Public Property FieldSettleTime() As Single
        Get
            FieldSettleTime = _FieldSettle
        End Get
        Set(ByVal Value As Single)
            If ValidateItem(Value, 0, 1000, "") Then _FieldSettle = Value
        End Set
    End Property

    Public Property HystComp() As Boolean
        Get
            HystComp = _HystComp
        End Get
        Set(ByVal Value As Boolean)
            _HystComp = Value
        End Set
    End Property

    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            ' The test is unavailable only when tester hardware is present and either the bar
            ' board or the field splitter is missing; with no hardware present it reports
            ' available.
            Return qst.QSTHardware.Present And (Not qst.Barx2G3Parameters.Present Or Not FSPresent)
        End Get
    End Property

    Public Property BridgeCircuit() As Boolean
        Get
            Return _BridgeCircuit
        End Get
        Set(ByVal Value As Boolean)
            _BridgeCircuit = Value
        End Set
    End Property

    '    Algorithm support
    Private Sub TransferFromFile(ByRef Rslt1 As ResultNet, ByRef Cycle As Short, ByVal FileName As String)
        ' Loads a delimited text file into the result table: column 0 takes each line's first
        ' value and column Cycle takes the later values, with rows reused or appended in file
        ' order.
        Dim I As Integer
        Try
            With Rslt1.Data
                Dim J As Short
                Dim StringIn, delim As String
                Dim nLines As Short
                ' The first pass only counts the lines in the file; the second pass below does the
                ' loading.
                Using FS As New System.IO.StreamReader(FileName)
                    nLines = 0
                    While Not FS.EndOfStream
                        StringIn = FS.ReadLine()
                        nLines = nLines + 1
                    End While
                End Using

                ' Columns are added until index Cycle exists, so the write to r(Cycle) below
                ' cannot fail for lack of a column.
                While .Columns.Count - 1 < Cycle
                    .Columns.Add()
                End While

                Using FS As New System.IO.StreamReader(FileName)
                    While Not FS.EndOfStream
                        Dim r As Data.DataRow
                        If I > .Rows.Count - 1 Then
                            r = .Rows.Add()
                        Else
                            r = .Rows(I)
                        End If

                        StringIn = FS.ReadLine()
                        ' The delimiter is chosen per line: a comma if the line contains one,
                        ' otherwise a tab.
                        If StringIn.IndexOf(",") >= 0 Then delim = "," Else delim = vbTab

                        r(0) = myVal(ParseNext(StringIn, delim))
                        For J = 1 To Cycle
                            r(Cycle) = myVal(ParseNext(StringIn, delim))
                        Next
                        I = I + 1
                    End While
                End Using
            End With

        Catch ex As Exception
            ExceptionHandler("TransferFromFile", ex, ErrModID)
        End Try

    End Sub

    ' -- Initiate test_______________________________
    Private Sub DoRunAngleTransfer(ByVal Cycle As Short)

        ' Runs one cycle of the angle sweep, taking gains first, then measuring at each field
        ' angle, then extracting results after the sweep; the MR channel and auto-gain-cal flag
        ' are restored whether or not an error occurs.
        Dim Index As Integer
        Dim qstHW As QST2001Plus = qst.QSTHardware
        Dim SaveMRC As Short = qstHW.MRChannel
        Dim SkipHPSave As Boolean = qstHW.SkipAutoLoGainCal
        Dim stopWatch As New CStopWatchMM
        ' Hysteresis-compensation waits are this base scaled by a 0-to-1 ratio.
        Dim ratioBase As Single = 100

        stopWatch.Reset()

        Try
            ' The split input is chosen by the measure range: ranges below 100 select one input
            ' and larger ranges the other.
            qstHW.TCSplitSelectInput(MeasureRange < 100.0!)


            ' Gains are captured through the iterator before any field is applied.
            Iterator.IterateAction(AddressOf getGain, False)

            ' In dual-channel mode the per-angle loop is skipped entirely and only the post-sweep
            ' extraction runs.
            If Not qstHW.DualChanMode Then
                Dim ratio As Single 'represents the field ratio at the currrent field strength relative to the maximum field
                SkipHPSave = qstHW.SkipAutoLoGainCal
                ' Auto low-gain calibration is held off for the whole sweep; the saved setting is
                ' put back after the loop and again in Finally.
                qstHW.SkipAutoLoGainCal = True
                If qstHW.TesterConfig <> CONFIGHSA Then
                    If Not qst.Barx2G3Parameters.PinMuxPresent Then qstHW.MRChannel = MR1MR2
                End If

                'Add main loop over dataRows
                Dim DE As Single
                For Index = 0 To algStep.AngleBuf.GetUpperBound(0)
                    ' With a nonzero overshoot, the field first goes past the target in the
                    ' direction of travel and then comes back. For example, moving from 10 to 20
                    ' degrees with a 5-degree overshoot sets 25 and then 20, so each point is
                    ' approached from the same side.
                    If OvrsAngle_deg <> 0.0! Then
                        If Index > 0 Then
                            DE = IIf(algStep.FieldAngles(0, Index) > algStep.FieldAngles(0, Index - 1), OvrsAngle_deg, -OvrsAngle_deg)
                        Else
                            ' The first point has no previous angle, so the sign of CoarseInc
                            ' gives the direction.
                            DE = IIf(_CoarseInc > 0, OvrsAngle_deg, -OvrsAngle_deg)
                        End If
                        If FSPresent Then FieldSplit.SetFieldAngle(algStep.FieldAngles(0, Index) + DE, algStep.FieldAngles(1, Index))
                    End If
                    ' The row index is stored on algStep before measuring so MeasAmp writes into
                    ' the row for this angle.
                    algStep.dataRow = Index

                    If FSPresent Then FieldSplit.SetFieldAngle(algStep.FieldAngles(0, Index), algStep.FieldAngles(1, Index))
                    If HystComp Then
                        ' The extra settle ratio follows a sine of the angle and stays between 0
                        ' and 1. At 0 degrees, sin(2.85) is about 0.287, so the ratio is about
                        ' 0.644 and the wait is about 64 with a base of 100.
                        ratio = (Math.Sin(1.98 * (Math.PI / 180 * algStep.AngleBuf(Index)) + 2.85) + 1) / 2
                        stopWatch.Wait(ratio * ratioBase)
                    End If
                    stopWatch.Wait(FieldSettleTime)
                    Iterator.IterateAction(AddressOf MeasAmp, False)
                Next

                qstHW.SkipAutoLoGainCal = SkipHPSave
            End If

            ' The channel is restored before extraction, and PostSweepExtractData runs with the
            ' iterator's second argument set to True, unlike the two earlier calls.
            qstHW.MRChannel = SaveMRC

            Iterator.IterateAction(AddressOf PostSweepExtractData, True)
        Catch ex As Exception
            ExceptionHandler("DoRunAngleTransfer", ex, ErrModID)
        Finally
            qstHW.MRChannel = SaveMRC
            qstHW.SkipAutoLoGainCal = SkipHPSave
        End Try
    End Sub
    '   -------------------------------
    '   There are two boxcar voltages.  MRV(0) always corresponds to MRChan 0 and MRV(1) is always for channel 1
    ' Variables MRChannel and MRCH_Bit are based on tester configuration.
    ' MRBits = n(n-1)(n-2)1 where n is the selected sensor channel
    Private Sub MeasureV(ByVal devtype As Application.eDevices, ByVal tv As clsTempVar)
        ' Reads both MR voltages into tv.MRV in millivolts; the mux is switched and restored only
        ' when the iterator is not managing channels.
        Dim Daq As QST2001Plus
        Dim Bx2G3 As cls2xBarG3
        Dim theMRC, SavedMux, SaveISO As Short
        ' Nothing is measured in dual-channel mode, so tv.MRV keeps its earlier values.
        If qst.QSTHardware.DualChanMode Then Exit Sub
        Bx2G3 = qst.Barx2G3Parameters
        theMRC = qst.QSTHardware.MRChannel
        If Not Iterator.Active Then SelectMux(devtype, SavedMux, SaveISO)
        Daq = qst.QSTHardware
        If qst.QuasiParameters.CaptureBothChannels Then
            qst.QSTHardware.TCSplitSelectInput(False)
            qst.QSTHardware.HReadADCRet(10, 0, tv.MRV(0), tv.MRV(1))
            ' A raw reading is divided by its channel gain, the channel offset (scaled by 1/1000)
            ' is subtracted, and the result is scaled by 1000.
            tv.MRV(0) = 1000 * (tv.MRV(0) / Daq.DCVGain(0) - Bx2G3.DCVOffset(0) / 1000)
            tv.MRV(1) = 1000 * (tv.MRV(1) / Daq.DCVGain(1) - Bx2G3.DCVOffset(1) / 1000)
        Else
            ' MRChannel plus one acts as a bit mask: 0 gives 1 and reads channel 0 only, 1 gives 2
            ' and reads channel 1 only, and 2 gives 3 and reads both.
            If (theMRC + 1) And &H1 Then tv.MRV(0) = 1000 * Daq.HReadLoGain(0, 10, 0)
            If (theMRC + 1) And &H2 Then tv.MRV(1) = 1000 * Daq.HReadLoGain(1, 10, 0)
        End If
        ' With the iterator active, the mux was never changed, so the routine returns after the
        ' optional sign inversion without restoring it.
        If Iterator.Active Then
            If Iterator.invertADC Then
                tv.MRV(0) = -1 * tv.MRV(0)
                tv.MRV(1) = -1 * tv.MRV(1)
            End If
            Exit Sub
        End If

        ' Restores the addresses that SelectMux saved, so the measurement leaves the bar's routing
        ' as it found it.
        Bx2G3.MuxAddr = SavedMux
        Bx2G3.ISOMuxAddr = SaveISO
    End Sub

    ''' <summary>
    ''' Saves the current mux and ISO mux addresses into the ByRef arguments, then routes the bar to
    ''' the given device. A device type not listed leaves both addresses unchanged, and only elgd
    ''' changes the ISO mux.
    ''' </summary>
    Private Sub SelectMux(ByVal devtype As Application.eDevices, ByRef savedMux As Short, ByRef savedISO As Short)
        Dim my2xBar As cls2xBarG3 = qst.Barx2G3Parameters

        savedMux = my2xBar.MuxAddr
        savedISO = my2xBar.ISOMuxAddr

        Select Case devtype
            Case Application.eDevices.Reader
                ' The reader route depends on the bar's slider type: 0 uses one address, and any
                ' other value uses another.
                If my2xBar.SliderType = 0 Then
                    my2xBar.MuxAddr = 84
                Else
                    my2xBar.MuxAddr = 50
                End If
            Case Application.eDevices.aux
                my2xBar.MuxAddr = 153
            Case Application.eDevices.elga
                my2xBar.MuxAddr = 186
            Case Application.eDevices.elgb
                my2xBar.MuxAddr = 219
            Case Application.eDevices.elgc
                my2xBar.MuxAddr = 102
            Case Application.eDevices.elgd
                my2xBar.MuxAddr = 152
                my2xBar.ISOMuxAddr = 48
        End Select

    End Sub

    ''' <summary>
    ''' Returns "1" when the voltage size exceeds 95% of the used range and "0" otherwise. Ranges
    ''' below 100 are scaled by 95 rather than 0.95, so range 50 gives a limit of 4750 and range 200
    ''' gives 190.
    ''' </summary>
    Private Function CheckOverflow(ByRef maxV As Single) As String
        Dim V_limit As Double
        If UsedMeasureRange < 100 Then
            V_limit = Math.Abs(95 * UsedMeasureRange)
        Else
            V_limit = Math.Abs(0.95 * UsedMeasureRange)
        End If

        If Math.Abs(maxV) > V_limit Then
            CheckOverflow = "1"
        Else
            CheckOverflow = "0"
        End If
    End Function

    ''' <summary>
    ''' Reduces one cycle's sweep to results. The first half of the samples is the forward sweep and
    ''' the second half is the return, and each result is added for algStep.Cycle. A stopped test
    ''' returns after the DC results, and any exception goes to ExceptionHandler with results up to
    ''' that point kept.
    ''' </summary>
    Private Sub CalcTransferNew(ByVal rslt As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar)
        'CALCULATE THE FOLLOWING PARAMETERS--DATA IS IN UNPACKED Tc IN ARRAYS FIELDVAL AND VOLTVAL
        Dim Index, Index2, axesBounds As Integer
        Dim FrAmpMin, FrAmpMax, DRR, drrMin, bjVal, hystPct, hmax As Double
        Dim PkpKAmp, MeanAmp, origin, PkPkAsymmetry, bjPct, asymDenom As Double
        Dim MaxHcInd, idxArR As Integer
        Dim HmaxLoc, bjField, jumpVal, drPkMax As Double
        Dim cat(), up(), down(), absXYArray(), diffArray(), jumpAbs(), VoltJump() As Double
        Dim FieldVals(), voltVal() As Double
        Dim val1, val2 As Double
        Dim boxCarVal As Double
        Dim resist As Single
        Dim HmaxInd, HminInd As Integer
        Dim MRChannel, myCycle As Short

        myCycle = algStep.Cycle
        MRChannel = qst.QSTHardware.MRChannel
        Try
            ' The DC results (overflow flag, voltage, bias and resistance) come from the currently
            ' selected MR channel's reading.
            ResultDefs.AddNativeResult(rslt, myNV.OF, CheckOverflow(tv.MRV(MRChannel)), myCycle)
            ResultDefs.AddNativeResult(rslt, myNV.volt, CStr(Math.Round(CDbl(tv.MRV(MRChannel)), 3)), myCycle)
            ResultDefs.AddNativeResult(rslt, myNV.cur, CStr(Math.Round(CDbl(IBias), 3)), myCycle)

            If BridgeCircuit Then
                boxCarVal = Double.NaN
            Else
                ' Resistance is 1000 times the millivolt reading over the bias, passed through the
                ' bleed-off delegate; for example, 100 mV at bias 5 gives 20000 before that step.
                ' Bridge circuits report NaN.
                boxCarVal = RemoveBleedOff.Invoke(1000 * tv.MRV(MRChannel) / IBias)
            End If
            ResultDefs.AddNativeResult(rslt, myNV.res, boxCarVal.ToString("F2"), myCycle)

            If AbortTest Then Exit Sub

            ' The 2-D transfer-curve buffers are flattened into matching field and voltage arrays,
            ' and every index below refers to these.
            ConvertTC_2Dto1D(fBuf, tv.VoltBuf, FieldVals, voltVal)
            gFrCW.MaxMin1D(voltVal, FrAmpMax, 0, FrAmpMin, 0, 0, -1)

            ResultDefs.AddNativeResult(rslt, myNV.Min, CStr(Math.Round(FrAmpMin, 3)), myCycle)
            ResultDefs.AddNativeResult(rslt, myNV.Max, CStr(Math.Round(FrAmpMax, 3)), myCycle)

            ''------- calculate Coercive Field Parameter(s) ----- 

            PkpKAmp = FrAmpMax - FrAmpMin
            ResultDefs.AddNativeResult(rslt, myNV.PkpKAmp, CStr(Math.Round(PkpKAmp, 3)), myCycle)
            ' This index splits the data into halves: indexes below it are the forward sweep and
            ' the rest are the return sweep.
            axesBounds = (voltVal.GetUpperBound(0) + 1) \ 2
            For Index2 = 0 To axesBounds - 1
                ' HminInd ends at the forward-sweep sample whose field is nearest SweepCenter, and
                ' HmaxInd is searched over the return sweep; their mean voltage is the origin used
                ' for asymmetry.
                If Math.Abs(FieldVals(Index2) - _SweepCenter) < Math.Abs(FieldVals(HminInd) - _SweepCenter) Then
                    HminInd = Index2
                End If
            Next

            For Index2 = axesBounds To FieldVals.GetUpperBound(0)
                If Math.Abs(FieldVals(Index2) - _SweepCenter) < Math.Abs(FieldVals(HmaxInd) - _SweepCenter) Then
                    HmaxInd = Index2
                End If
            Next
            origin = (voltVal(HminInd) + voltVal(HmaxInd)) / 2

            If FrAmpMax = 0 Then FrAmpMax = 1.0E-10
            ' Asymmetry compares the distances from the origin to the maximum and to the minimum.
            ' For example, max 10, min -6 and origin 1 give (9-7)/16*100 = 12.5%. A zero
            ' denominator leaves it at 0.
            asymDenom = Math.Abs(FrAmpMax - origin) + Math.Abs(FrAmpMin - origin)
            If asymDenom <> 0 Then
                PkPkAsymmetry = (Math.Abs(FrAmpMax - origin) - Math.Abs(FrAmpMin - origin)) / asymDenom * 100
            End If
            ResultDefs.AddNativeResult(rslt, myNV.PkPkAsym, CStr(Math.Round(PkPkAsymmetry, 3)), myCycle)


            'area method for hysteresis
            If ResultDefs.NativeResultsEnabled(myNV.Hyst, myNV.HystPerc) Then
                ' The return sweep is reversed so that up(i) and down(i) line up at the same
                ' field, and their absolute difference is the loop's opening at each step.
                cat = gFrCW.Subset1D(FieldVals, 0, axesBounds)
                up = gFrCW.Subset1D(voltVal, 0, axesBounds)
                down = gFrCW.Reverse1D(gFrCW.Subset1D(voltVal, axesBounds, axesBounds))
                absXYArray = gFrCW.SubArray(up, down)
                absXYArray = gFrCW.AbsArray(absXYArray)
                Dim area As Double = 0.0!
                ' Area is each opening times the field step to the previous point, summed from
                ' index 1 to the second-to-last point.
                For Index2 = 1 To absXYArray.GetUpperBound(0) - 1
                    area += absXYArray(Index2) * (cat(Index2) - cat(Index2 - 1))
                Next
                ResultDefs.AddNativeResult(rslt, myNV.Hyst, CStr(Math.Round(area, 3)), myCycle)
                'Now calculate PkPkv with zero as the most vertical point
                diffArray = gFrCW.AddArray(up, down)
                ' The reference for the percentage is the mean of the two branches (scaled by 0.5
                ' through LinEvArray) with FrAmpMin subtracted, integrated the same way; a zero
                ' integral gives 0%.
                diffArray = gFrCW.LinEvArray(diffArray, 0.5, -FrAmpMin)
                Dim Sigma As Double = 0.0!
                For Index2 = 1 To absXYArray.GetUpperBound(0) - 1
                    Sigma += Math.Abs(diffArray(Index2)) * (cat(Index2) - cat(Index2 - 1))
                Next
                If Sigma <> 0 Then
                    hystPct = area / Sigma * 100
                Else
                    hystPct = 0.0!
                End If
                ResultDefs.AddNativeResult(rslt, myNV.HystPerc, CStr(Math.Round(hystPct, 3)), myCycle)

            End If

            ' absXYArray is filled in the hysteresis block above, or here when that block did
            ' not run. MaxHcInd indexes the first half of FieldVals.
            If ResultDefs.NativeResultsEnabled(myNV.MaxHyst, myNV.MaxHystAt) Then
                If absXYArray Is Nothing Then
                    up = gFrCW.Subset1D(voltVal, 0, axesBounds)
                    down = gFrCW.Reverse1D(gFrCW.Subset1D(voltVal, axesBounds, axesBounds))
                    absXYArray = gFrCW.AbsArray(gFrCW.SubArray(up, down))
                End If
                ' The widest opening is reported with its field; because the openings come from
                ' the forward half, the index is read straight from FieldVals.
                gFrCW.MaxMin1D(absXYArray, hmax, MaxHcInd, 0, 0, 0, -1)
                HmaxLoc = FieldVals(MaxHcInd)
                ResultDefs.AddNativeResult(rslt, myNV.MaxHyst, hmax.ToString("F3"), myCycle)
                ResultDefs.AddNativeResult(rslt, myNV.MaxHystAt, CStr(Math.Round(CDbl(HmaxLoc), 2)), myCycle)
            End If

            If ResultDefs.NativeResultsEnabled(myNV.BJump, myNV.BJumpPerc, myNV.BJumpAt) Then
                ReDim VoltJump(tv.VoltBuf.GetUpperBound(0))
                ' For each sample, the scan moves forward while the field distance gets closer to
                ' one CoarseInc, and ties keep advancing. With a step of 5 and fields 0,1,2...,
                ' sample 0 stops at the field 5 point. The voltage change over that span is
                ' recorded.
                For Index = 0 To tv.VoltBuf.GetUpperBound(0) - 1
                    Index2 = Index
                    Do
                        jumpVal = Math.Abs(_CoarseInc - Math.Abs(FieldVals(Index2) - FieldVals(Index)))
                        Index2 += 1
                    Loop While Index2 <= FieldVals.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(FieldVals(Index2) - FieldVals(Index))) <= jumpVal
                    Index2 -= 1
                    VoltJump(Index) = voltVal(Index2) - voltVal(Index)
                Next
                jumpAbs = gFrCW.AbsArray(VoltJump)
                gFrCW.MaxMin1D(jumpAbs, drPkMax, idxArR, 0, 0, 0, -1)
                ' The largest voltage change is the jump, its start field is the location, and its
                ' share of peak-to-peak is the percentage; a non-positive peak-to-peak gives 0%.
                bjVal = drPkMax
                bjField = FieldVals(idxArR)
                If PkpKAmp > 0 Then
                    bjPct = bjVal * 100 / PkpKAmp
                Else
                    bjPct = 0.0!
                End If
                ResultDefs.AddNativeResult(rslt, myNV.BJump, CStr(Math.Round(bjVal, 3)), myCycle)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpPerc, CStr(Math.Round(bjPct, 3)), myCycle)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpAt, CStr(Math.Round(bjField, 3)), myCycle)

            End If

            ' A zero bias sets the resistance change and resistance to 0 and avoids dividing by
            ' the bias below.
            If IBias = 0.0! Then
                DRR = 0.0! : resist = 0.0!
            Else
                resist = CSng(RemoveBleedOff.Invoke(1000 * tv.MRV(MRChannel) / IBias))
            End If

            ' The resistance change depends on the units: in mV it is the peak-to-peak over bias
            ' relative to resistance, and in Ohm it is peak-to-peak over resistance. The third
            ' unit value leaves both values at 0.
            Select Case _AmpUnits
                Case UnitsEnum.mV
                    If IBias <> 0.0! Then DRR = 100 * RemoveBleedOff.Invoke(PkpKAmp / IBias) / resist
                    drrMin = 100 * (0.001 * FrAmpMax - 0.001 * FrAmpMin) / (0.001! * FrAmpMin + tv.MRV(MRChannel))
                Case UnitsEnum.Ohm
                    If IBias <> 0.0! Then DRR = 100 * RemoveBleedOff.Invoke(PkpKAmp / resist)
                    drrMin = 100 * (PkpKAmp / FrAmpMin)
                Case Else
            End Select

            ResultDefs.AddNativeResult(rslt, myNV.Drr, CStr(DRR), myCycle)
            ResultDefs.AddNativeResult(rslt, myNV.DrRmin, CStr(drrMin), myCycle)

            MeanAmp = (FrAmpMax + FrAmpMin) / 2

            ResultDefs.AddNativeResult(rslt, myNV.MeanAmp, CStr(Math.Round(MeanAmp, 3)), myCycle)

            ' The crossing level is the midpoint of min and max; the first sign change about it in
            ' each half marks a crossing field.
            val1 = (FrAmpMax + FrAmpMin) / 2

            For Index = 1 To axesBounds - 2
                If Sign(voltVal(Index - 1) - val1) <> Sign(voltVal(Index) - val1) Then Exit For
            Next

            ' Crossing fields are linearly interpolated. For example, voltages -2 and 2 at fields
            ' 10 and 12 with level 0 give 10 + 0.5*2 = 11. Equal voltages take the later field,
            ' and with no crossing found the loop's last pair is used.
            If voltVal(Index - 1) = voltVal(Index) Then
                tv.HCs(0) = FieldVals(Index)
            Else
                val2 = (FieldVals(Index) - FieldVals(Index - 1)) / (voltVal(Index) - voltVal(Index - 1))
                tv.HCs(0) = FieldVals(Index - 1) + val2 * (val1 - voltVal(Index - 1))
            End If

            For Index = axesBounds To voltVal.GetUpperBound(0) - 2
                If Sign(voltVal(Index - 1) - val1) <> Sign(voltVal(Index) - val1) Then Exit For
            Next

            If voltVal(Index - 1) = voltVal(Index) Then
                tv.HCs(1) = FieldVals(Index)
            Else
                val2 = (FieldVals(Index) - FieldVals(Index - 1)) / (voltVal(Index) - voltVal(Index - 1))
                tv.HCs(1) = FieldVals(Index - 1) + val2 * (val1 - voltVal(Index - 1))
            End If

            ' Offset is the mean of the two crossing fields, and the coercive field is half their
            ' separation.
            ResultDefs.AddNativeResult(rslt, myNV.HOffs, CStr(Math.Round((tv.HCs(0) + tv.HCs(1)) / 2, 3)), myCycle)
            ResultDefs.AddNativeResult(rslt, myNV.HC, CStr(Math.Round(Math.Abs(tv.HCs(0) - tv.HCs(1)) / 2, 3)), myCycle)
        Catch ex As Exception
            ExceptionHandler("CalcTransferNew", ex, ErrModID)
        End Try
    End Sub
End Class
