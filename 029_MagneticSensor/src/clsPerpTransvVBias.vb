' Runs a perpendicular-field transfer-curve test on a magnetic sensor held at a fixed voltage
' bias. It steps or sweeps the Z field through a programmed pattern and reads the sensor signal at
' each field. It rescales that signal into the chosen amplitude units and derives native and
' user-configured results for every cycle. RunTest snapshots the hardware state and applies
' channel, mux, bias and field settings, measures the baseline voltage and current on cycle 1, and
' builds the field pattern and capture buffers. It then runs DoRunTransfer and endofcycle for each
' cycle, calls postCycles, and restores everything in its Finally block. Per-device work goes
' through Iterator.IterateAction callbacks that receive a ResultNet and a clsTempVar, while
' sweep-wide state (field buffers, cycle, current row, channels) lives in algStep; parameters
' persist through SetDBase, StoreParameters and RestoreParameters.
Imports System.Data.OleDb
Imports System.Math
Imports Quasi97

Public Class clsPerpTransvVBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

#Region " Member Variables "
    ''' <summary>
    ''' Prefix handed to ExceptionHandler so that reported errors can be traced to this class.
    ''' </summary>
    Private Const ErrModID As String = "clsPerpTransvVBias: "
    Private Dbptr As OleDbConnection
    ''' <summary>
    ''' Prepended with a space to result-type field names to form the extra native results
    ''' registered in MyRegisterResults; ResultDefs_CheckUnits strips exactly this prefix plus one
    ''' space before it looks up a unit label.
    ''' </summary>
    Private FinePrefix As String = "Fine"
    ''' <summary>
    ''' Prefix for the slope results computed around the measured Hoffs; addHoffsSlopeResult and
    ''' MyRegisterResults must build the same "HOffs &lt;name&gt;" strings, or the enabled-check
    ''' lookup will not find them.
    ''' </summary>
    Private HoffsPrefix As String = "HOffs"
    ''' <summary>
    ''' Table that holds one row per Setup number; StoreParameters, RestoreParameters, CheckRecords
    ''' and RemoveRecord all address it.
    ''' </summary>
    Private Const MyTableName As String = "PerpTransvVBias_MagSNSR"

    ''' <summary>
    ''' Shared so that TestID, the message-box titles and any code holding the type instead of an
    ''' instance all see the same identifier.
    ''' </summary>
    Public Shared SharedTestID As String = "Perpendicular VBias"

    ''' <summary>
    ''' Stress's parameters are stored once before the cycle loop, it runs at the start of every
    ''' cycle, and it is restored afterwards.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    ''' <summary>
    ''' Preconditioning runs once before the cycle loop and is restored after all cycles or in
    ''' RunTest's Finally block.
    ''' </summary>
    Public Precond As New clsStress With {.ID = "Preconditioning"}

    Public WithEvents ResultDefs As clsResultsDefinition

    ''' <summary>
    ''' Indexed by the byte value of UnitsEnum (uA=0 through mV4Pt=4), so the order must stay in
    ''' step with that enum; "mV*" is the label shown for mV4Pt.
    ''' </summary>
    Private AmpUnitLabels() As String = _
        {"uA", "uV", "mV", "Ohm", "mV*"}
    ''' <summary>
    ''' Indexed by the eChartOptions value through charttypestr, so the order must follow Multi,
    ''' AvgCurve, RangeCurve.
    ''' </summary>
    Private ChartOptAr() As String = _
        {"All", "AvgCurve", "RangeCurve"}

    ''' <summary>
    ''' Assigned in RunTest from BleedOffRemovalFunction before any calculation; CalcTransferNew and
    ''' VBiasRescaleY call it, so they assume RunTest has set it.
    ''' </summary>
    Private RemoveBleedOff As UTILS.dRemoveBleedOff = Nothing
    ''' <summary>
    ''' Holds the device-selection state that VBiasSelectDeviceUnderTest saves when called with
    ''' False and puts back when called with True.
    ''' </summary>
    Private SavedVals As UTILS.ELGSaveT

    ''' <summary>
    ''' The two aux bias values (indices 2 and 3) read by SetVBias just before it writes the test
    ''' bias; SetVBias in restore mode writes them back.
    ''' </summary>
    Private SavedVB(1) As Single
    ''' <summary>
    ''' While True, ResultDefs_CheckUnits returns without adding a unit suffix; it is raised around
    ''' the calculations that write into a temporary ResultNet and cleared afterwards.
    ''' </summary>
    Private SkipUnitSet As Boolean
    ''' <summary>
    ''' Set by DetermineTransMode in RunTest; Perpendicular makes DoRunTransfer step the field point
    ''' by point, any other mode takes one waveform capture.
    ''' </summary>
    Private SwMode As QPSSplitLib.iSweepFieldIntrf.SweepMode

    Private myNV As New NV
    Private myRsType As New rsTypes
    Private algStep As New clsAlgState

    Private Const NORMAL As Short = 0
    Private Const REVERSE As Short = 1

    Private _Average As Short = 10
    Private _Cycles As Short = 1
    Private _CoarseSweep As Single = 250
    Private _CoarseInc As Single = 1
    Private _FineSweep As Single = 0
    Private _FineInc As Single = 1
    Private _DeviceType As Application.eDevices = Application.eDevices.Reader
    Private _DevicelName As String = ""
    Private _VBias As Single
    Private _AmpUnits As UnitsEnum = UnitsEnum.Ohm
    Private _SweepCenter As Single
    Private lMeasureMRRAt As Single
    Private _ThermalComp As Boolean = False
    Private _XYAngle As Single = 0
    Private _MRChan As eMRChan = eMRChan.Selected
    ''' <summary>
    ''' Filled together with mvarChnlTypes by RebuildChannels and passed to ReMatchChnlType when
    ''' parameters are restored.
    ''' </summary>
    Private MuxChnlTypes As New List(Of String)
    ''' <summary>
    ''' Channel-type names indexed by the device type number; the DeviceType setter bounds-checks
    ''' against this array and copies the matching name into DeviceName.
    ''' </summary>
    Private mvarChnlTypes() As String

    ''' <summary>
    ''' Spliced builds the forward column from the end of the falling segment plus the rising
    ''' segment, Continuous from the pattern start up to the top of the rise (see
    ''' postSweepExtractData); RunTest refuses Continuous together with ThermalComp.
    ''' </summary>
    Public Property ForwardCurveOption As eForwCurveOpt = eForwCurveOpt.Spliced
    ''' <summary>
    ''' When True, MeasureISOCor derives a per-channel correction from the gap between 2-point and
    ''' 4-point resistance; when False the correction array is reset to zeros.
    ''' </summary>
    Public Property Apply4ptcorrection As Boolean = False
    ''' <summary>
    ''' Magnitude of the static in-plane field; RunTest splits it into X and Y parts using XYAngle.
    ''' </summary>
    Public Property XYField As Single = 0

    ''' <summary>
    ''' When True, DoRunTransfer is called even if the hardware reports that it is not present.
    ''' </summary>
    Private dbgAlwaysRun As Boolean = False

    ''' <summary>
    ''' Drives every per-device callback in the test; New subscribes to its PreviewStartTestEvent,
    ''' and SaveState/RestoreState bracket the run in RunTest.
    ''' </summary>
    Public Property Iterator As clsIterator = New clsIterator(1) Implements iMultiChannel.Iterator

    ''' <summary>
    ''' Non-Nothing only while myIteratorListener is running a test; RunTest invokes it once bias is
    ''' applied and then flags the test as aborted.
    ''' </summary>
    Private AbortAfterStartTestFunc As System.Windows.Forms.MethodInvoker
#End Region

#Region "properties"

    Public Property MRChan As eMRChan
        Get
            Return _MRChan
        End Get
        Set(value As eMRChan)
            _MRChan = value
        End Set
    End Property

    Public Property ThermalComp As Boolean
        Get
            Return _ThermalComp
        End Get
        Set(value As Boolean)
            _ThermalComp = value
        End Set
    End Property

    ''' <summary>
    ''' Field at which the baseline voltage and current are measured on cycle 1.
    ''' </summary>
    Public Property MeasureMRRAt As Single
        Get
            Return lMeasureMRRAt
        End Get
        Set(value As Single)
            Dim adjField As Single
            ' A value that fails Z-axis validation is dropped silently and the previous value
            ' stays; the adjusted field returned in adjField is not used.
            If ValidateOffsetField(eGAxis.Z, value, adjField) Then
                lMeasureMRRAt = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Half-width of the sweep around SweepCenter; RunTest validates SweepCenter ± CoarseSweep
    ''' before the first cycle.
    ''' </summary>
    Public Property CoarseSweep As Single
        Get
            Return _CoarseSweep
        End Get
        Set(value As Single)
            ' Negative entries are stored as their magnitude, so -300 becomes 300.
            If value < 0 Then value *= -1
            ' The message is only a warning: a value below 10 is still stored if the field
            ' validation below passes.
            If value < 10 Then
                qst.UserMsgBox("Sweep must be larger than 10.", MsgBoxStyle.OkOnly, "Magnetic Sensor: " & SharedTestID, 0)
            End If
            Dim adjField As Single
            If ValidateOffsetField(eGAxis.Z, value, adjField) Then
                _CoarseSweep = value
            End If
        End Set
    End Property

    Public Property CoarseInc As Single
        Get
            Return _CoarseInc
        End Get
        Set(value As Single)
            ' The upper limit depends on the hardware field gain: below 1000 the step may be at
            ' most 5, otherwise 50, and the lower limit is 0.001 in both cases; for example, with
            ' FieldGain 800 a step of 10 is rejected.
            Dim hw As QST2001Plus = qst.QSTHardware
            Dim minVal As Single = 0.001
            Dim maxVal As Single
            If hw.FieldGain < 1000 Then
                maxVal = 5
            Else
                maxVal = 50
            End If
            If ValidateItem(Of Single)(value, minVal, maxVal, TestID & ": CoarseInc") Then
                _CoarseInc = value
            End If
        End Set
    End Property

    Public Property FineSweep As Single
        Get
            Return _FineSweep
        End Get
        Set(value As Single)
            ' Sign is dropped as for CoarseSweep, then the value is bounded by the CoarseSweep
            ' stored at this moment, so CoarseSweep must be set first; lowering CoarseSweep later
            ' does not re-clamp FineSweep.
            If value < 0 Then value *= -1
            If ValidateItem(Of Single)(value, 0, _CoarseSweep, TestID & ": Fine Sweep") Then
                _FineSweep = value
            End If
        End Set
    End Property

    Public Property FineInc As Single
        Get
            Return _FineInc
        End Get
        Set(value As Single)
            Dim hw As QST2001Plus = qst.QSTHardware
            Dim minVal As Single = 0.001
            ' Fine step is limited to the current coarse step, so CoarseInc must be set first.
            Dim maxVal As Single = _CoarseInc
            If ValidateItem(Of Single)(value, minVal, maxVal, TestID & ": Fine Inc") Then
                _FineInc = value
            End If
        End Set
    End Property

    Public Property XYAngle As Single
        Get
            Return _XYAngle
        End Get
        Set(value As Single)
            ' Angle of the in-plane static field in degrees, accepted only from 0 to 180.
            If ValidateItem(Of Single)(value, 0, 180, TestID & ": XYAngle") Then
                _XYAngle = value
            End If
        End Set
    End Property

    Public Property DeviceType As Application.eDevices
        Get
            Return _DeviceType
        End Get
        Set(value As Application.eDevices)
            ' Values outside the ChannelTypes index range are ignored; an accepted value also
            ' overwrites DeviceName with the matching channel-type name.
            If CShort(value) >= 0 And CShort(value) <= ChannelTypes.Length - 1 Then
                _DeviceType = value
                DeviceName = ChannelTypes(CShort(value))
            End If
        End Set
    End Property

    Public Property DeviceName As String
        Get
            Return _DevicelName
        End Get
        Set(value As String)
            _DevicelName = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the array that RebuildChannels fills, not a copy.
    ''' </summary>
    Public ReadOnly Property ChannelTypes As String() Implements iMultiChannel.ChannelTypes
        Get
            Return mvarChnlTypes
        End Get
    End Property

    ''' <summary>
    ''' Display callback for the Device Type parameter; it indexes the channel-type array directly,
    ''' so an out-of-range value throws.
    ''' </summary>
    Public Function DeviceTypeStr(dt As Object) As String Implements iMultiChannel.DeviceTypeStr
        Return mvarChnlTypes(CInt(dt))
    End Function

    Public Property VBias As Single
        Get
            Return _VBias
        End Get
        Set(value As Single)
            ' Magnitudes above the aux-bias limit for this channel pair are dropped silently and
            ' the old bias stays.
            If Abs(value) <= qst.Barx2G3Parameters.AuxBiasMaxVal(2, 1) Then
                _VBias = value
            End If
        End Set
    End Property

    Public Overrides Property Cycles As Integer
        Get
            Return _Cycles
        End Get
        Set(value As Integer)
            ' Accepted from 1 to 1000 and stored as Short in the backing field.
            If ValidateItem(Of Integer)(value, 1, 1000, TestID & ": Cycles") Then
                _Cycles = CShort(value)
            End If
        End Set
    End Property

    Public Property Average As Short
        Get
            Return _Average
        End Get
        Set(value As Short)
            ' Number of samples averaged per field point, accepted from 1 to 100.
            If ValidateItem(Of Short)(value, 1, 100, TestID & ": Averages") Then
                _Average = value
            End If
        End Set
    End Property

    Public Property AmpUnits As UnitsEnum
        Get
            Return _AmpUnits
        End Get
        Set(value As UnitsEnum)
            ' After a change, results are registered again so that ResultDefs_CheckUnits attaches
            ' the new unit label to every amplitude result name.
            If CByte(value) >= 0 And CByte(value) <= 4 Then
                _AmpUnits = value
                ResultDefs.RegisterResults(colResultNames)
            End If
        End Set
    End Property

    Public Property SweepCenter As Single
        Get
            Return _SweepCenter
        End Get
        Set(value As Single)
            Dim adjField As Single
            ' Same Z-axis validation as MeasureMRRAt; a rejected center keeps the old value.
            If ValidateOffsetField(eGAxis.Z, value, adjField) Then
                _SweepCenter = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored without validation and read in endofcycle and postCycles to decide which curves are
    ''' raised for display.
    ''' </summary>
    Public Property ChartOption As eChartOptions

    ''' <summary>
    ''' Set by VBiasSelectMeasRange during the run; compared with ISOLowRangeThreshold to choose the
    ''' high-gain path in capture, scaling and gain lookup.
    ''' </summary>
    Public Property MeasureRange As Single

#End Region

    Public Overloads Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        ' Empties the shared result collection and then tells listeners, optionally asking them to
        ' redraw the plot.
        MyBase.colResults.Clear()
        MyBase.RaiseResultsCleared(doRefreshPlot)
    End Sub

#Region "Procedures Function Properties Events"

    ''' <summary>
    ''' Loads a saved transfer curve in place of a measurement. The file is read twice: the first
    ''' pass only counts lines so the table can be sized, and the second pass parses them. Column 0
    ''' gets the field and each further column of the table takes the next value from ParseNext.
    ''' Errors go to ExceptionHandler, not to the caller.
    ''' </summary>
    Private Sub TransferFromFile(ByRef Rslt1 As ResultNet, ByRef Cycle As Short, ByVal FileName As String)
        Dim idx As Integer
        Try
            Dim Col As Short
            Dim TmpStrg As String
            Dim ColSplit As String
            Dim NumRows As Integer

            With Rslt1.Data
                Using inF As New IO.StreamReader(FileName)
                    NumRows = 0
                    While Not inF.EndOfStream
                        TmpStrg = inF.ReadLine()
                        NumRows += 1
                    End While
                End Using

                ' Grows the table until column index Cycle exists; for example, with 2 columns and
                ' Cycle 3, two columns are added so that indices 0 to 3 are valid.
                While Rslt1.Data.Columns.Count - 1 < Cycle
                    Rslt1.Data.Columns.Add()
                End While

                ' Rows are only added, never removed, so a shorter file leaves earlier rows beyond
                ' its length in place.
                While Rslt1.Data.Rows.Count < NumRows
                    Rslt1.Data.Rows.Add()
                End While

                Using inF As New IO.StreamReader(FileName)
                    Do Until inF.EndOfStream
                        TmpStrg = inF.ReadLine
                        ' The separator is chosen for each line: comma if the line has one,
                        ' otherwise tab.
                        If TmpStrg.IndexOf(",") >= 0 Then
                            ColSplit = ","
                        Else
                            ColSplit = vbTab
                        End If

                        .Rows(idx)(0) = myVal(ParseNext(TmpStrg, ColSplit))
                        For Col = 1 To Rslt1.Data.Columns.Count - 1
                            .Rows(idx)(Col) = myVal(ParseNext(TmpStrg, ColSplit))
                        Next
                        idx += 1
                    Loop
                End Using

            End With
        Catch ex As Exception
            ExceptionHandler("TransferFromFile", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Performs the measurement for one cycle. In Perpendicular mode (forced whenever the Iterator
    ''' is enabled) it fetches gains, steps the field through algStep.FieldBuf, reads every device
    ''' at each point and then copies the cycle's column out. Otherwise a single waveform capture
    ''' per device does the work. Both paths end with postSweepExtractData, which splits the raw
    ''' trace into forward and reverse curves.
    ''' </summary>
    Private Sub DoRunTransfer(ByRef Cycle As Short)
        Dim idx As Integer
        Dim qst As QST2001Plus = modMain.qst.QSTHardware
        Dim swMd = SwMode

        Try
            If Iterator.Enabled Then
                swMd = QPSSplitLib.iSweepFieldIntrf.SweepMode.Perpendicular
            End If

            If swMd = QPSSplitLib.iSweepFieldIntrf.SweepMode.Perpendicular Then

                Dim sessionID1 As Object = Nothing
                Dim swFS As QPSSplitLib.iSweepFieldIntrf = Nothing
                ' Uses the sweep interface when FieldSplit implements it, so the field can be set
                ' inside a BeginTest/EndTest session; otherwise SetField is called directly.
                If TypeOf FieldSplit Is QPSSplitLib.iSweepFieldIntrf Then swFS = CType(FieldSplit, QPSSplitLib.iSweepFieldIntrf)

                ' getGain must run before the stepping loop because MeasAmp divides each reading
                ' by the tv.VGain values it fills.
                Iterator.IterateAction(AddressOf getGain, False)
                'nonDC mode therefore no additinal field, the whole sweep will be measured

                'Fine sweep:
                If Not qst.DualChanMode Then
                    If Not swFS Is Nothing Then sessionID1 = swFS.BeginTest(SwMode)
                    For idx = 0 To algStep.FieldBuf.GetUpperBound(0)
                        ' MeasAmp reads this row index to know where to write the reading for the
                        ' current field point.
                        algStep.dataRow = idx

                        If Not swFS Is Nothing Then
                            swFS.OptSetField(sessionID1, algStep.FieldBuf(idx))
                        Else
                            FieldSplit.SetField(algStep.FieldBuf(idx))
                        End If

                        Iterator.IterateAction(AddressOf MeasAmp, False)
                    Next
                    ' Closes the session opened by BeginTest; with no sweep interface, sessionID1
                    ' stays Nothing and nothing is closed.
                    If Not swFS Is Nothing Then swFS.EndTest(sessionID1)
                End If
                ' Runs outside the dual-channel check, so it copies whatever the buffer holds for
                ' this cycle.
                Iterator.IterateAction(AddressOf ExtractXManual, True)
            Else
                ' Non-perpendicular path: the whole sweep is captured as one waveform and then
                ' averaged per field point.
                Iterator.IterateAction(AddressOf FastMeasureAmp, False)
            End If

            ' Runs on both paths, so rawVoltBuf must be filled by ExtractXManual or FastMeasureAmp
            ' before this call.
            Iterator.IterateAction(AddressOf postSweepExtractData, True)

        Catch ex As Exception
            ExceptionHandler("DoRunTransfer", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the DC voltage across the device at the current field so that resistance can be
    ''' computed. It switches the mux to the voltage-measure path and raises the resistance gain for
    ''' large biases. The gain select is put back afterwards, and muxAddr and ISOmuxAddr, as
    ''' returned by VBiasSetMuxforVMeasure, are written back to the parameters. Nothing happens in
    ''' dual-channel mode.
    ''' </summary>
    Private Sub MeasureV(ByVal mux As clsMuxState, ByVal tv As clsTempVar)
        Dim Barx2G3Parameters As cls2xBarG3
        Dim devChan As Short
        Dim muxAddr As Short
        Dim ISOmuxAddr As Short

        ' used to calculate DRR
        If Not qst.QSTHardware.DualChanMode Then

            Barx2G3Parameters = qst.Barx2G3Parameters
            devChan = qst.QSTHardware.MRChannel

            ' Without a mux state, the routing comes from the device type; with one, the positive
            ' and negative pins of the mux state choose it.
            If mux Is Nothing Then
                VBiasSetMuxforVMeasure(Me._DeviceType, muxAddr, ISOmuxAddr)
            Else
                Dim cmux = CType(mux, clsMuxState2)
                VBiasSetMuxforVMeasure(clsMuxState2.DevOut(cmux.VPos), clsMuxState2.DevRet(cmux.VNeg), muxAddr, ISOmuxAddr)
            End If

            With Barx2G3Parameters
                Dim tmpRG As Short
                Dim absVBias As Single
                tmpRG = .ResistanceGainSelect
                absVBias = Abs(_VBias)
                ' The gain select is picked from |VBias| bands: at least 3000 gives 4, at least
                ' 1000 gives 0, at least 300 gives 1, at least 100 gives 2, anything lower gives
                ' 3; for example, a VBias of -450 falls in the 300 band and gives 1.
                If absVBias >= 3000 Then ' set max TC rgain
                    .ResistanceGainSelect = 4
                ElseIf absVBias >= 1000 Then
                    .ResistanceGainSelect = 0
                ElseIf absVBias >= 300 Then
                    .ResistanceGainSelect = 1
                ElseIf absVBias >= 100 Then
                    .ResistanceGainSelect = 2
                Else
                    .ResistanceGainSelect = 3
                End If

                With qst.QSTHardware

                    ' Both channels are read in one call and converted to mV as 1000 × (raw /
                    ' DCVGain − DCVOffset / 1000); for example, raw 0.5, gain 2 and offset 10 give
                    ' 1000 × (0.25 − 0.01) = 240.
                    If qst.QuasiParameters.CaptureBothChannels Then
                        qst.QSTHardware.TCSplitSelectInput(False)
                        qst.QSTHardware.HReadADCRet(10, 0, tv.MRV(0), tv.MRV(1))
                        tv.MRV(0) = CSng(1000.0# * (tv.MRV(0) / .DCVGain(0) - Barx2G3Parameters.DCVOffset(0) / 1000.0#))
                        tv.MRV(1) = CSng(1000.0# * (tv.MRV(1) / .DCVGain(1) - Barx2G3Parameters.DCVOffset(1) / 1000.0#))
                    Else
                        ' The channel mask is devChan + 1: channel 0 gives 1 and reads MRV(0),
                        ' channel 1 gives 2 and reads MRV(1), and 2 gives 3 and reads both;
                        ' channels outside the mask keep their old value.
                        If (devChan + 1) And 1 Then tv.MRV(0) = 1000 * .HReadLoGain(0, 10, 0)
                        If (devChan + 1) And 2 Then tv.MRV(1) = 1000 * .HReadLoGain(1, 10, 0)
                    End If
                End With
                .ResistanceGainSelect = tmpRG
                .MuxAddr = muxAddr
                .ISOMuxAddr = ISOmuxAddr
            End With
        End If
    End Sub

    ''' <summary>
    ''' Flags "1" when 1000 × maxI goes above 95% of MeasureRange; for example, with MeasureRange
    ''' 1000, a maxI of 0.96 gives 960 &gt; 950 and "1", while 0.94 gives "0".
    ''' </summary>
    Private Function CheckOverflow(ByRef maxI As Single) As String
        ' use the 1M setting for the maxI to determine the
        ' overflow
        If Abs(1000.0# * maxI) > Abs(0.95 * MeasureRange) Then
            Return ("1")
        Else
            Return ("0")
        End If
    End Function


    ''' <summary>
    ''' Computes the native results for one cycle and adds them to rslt in column rsLast. The
    ''' two-column voltage buffer is flattened into Fb/Vb, whose first half the code treats as the
    ''' forward curve and whose second half, reversed in order, it lines up against the forward
    ''' fields. It covers extrema, asymmetry, hysteresis area, Barkhausen jump, dR/R in the chosen
    ''' units, Hoffs/Hc from the mean-level crossings, and the spin-flop field.
    ''' </summary>
    Private Sub CalcTransferNew(ByVal rslt As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar)
        Dim devChan As Short
        Dim maxhystat As Double
        Dim hyst_over_pkpk As Double
        Dim BJPerc As Double
        Dim pkpkasym As Double
        Dim hyst As Double
        Dim maxAmp, minAmp As Double
        Dim totpkpk As Double
        Dim totArea As Double
        Dim BJ, BJAt As Double
        Dim maxhyst As Double
        Dim maxhystpoint As Integer
        Dim idx1 As Integer
        Dim tmpDrr, tmpDrRmin As Double
        Dim Vfwd() As Double
        Dim Fwd() As Double
        Dim DRevShifted() As Double
        Dim absJump() As Double
        Dim DRange() As Double
        Dim HRangeAbs() As Double = Nothing
        Dim Fb() As Double = Nothing
        Dim Vb() As Double = Nothing
        devChan = qst.QSTHardware.MRChannel
        Dim BJmax As Double
        Dim BJPoint As Integer
        Dim BaseAmp As Single
        Dim ctrv As Double
        Dim interval As Integer
        Dim rsLast As Short = algStep.Cycle
        Dim CtrField0, CtrField1 As Integer

        Try
            ' The first results come from the baseline values MeasureV and MeasureI stored on
            ' cycle 1, not from the swept curve.
            ResultDefs.AddNativeResult(rslt, myNV.[OF], CheckOverflow(tv.MRI(devChan)), rsLast)
            ResultDefs.AddNativeResult(rslt, myNV.volt, CStr(Round(tv.MRV(devChan), 3)), rsLast)
            ResultDefs.AddNativeResult(rslt, myNV.cur, CStr(Round(1000.0# * tv.MRI(devChan), 3)), rsLast)
            Dim asymDenom As Double
            Dim dhtmp As Double
            Dim i1 As Integer
            Dim meanAmp As Double
            Dim slope As Double
            ' The 4-point resistance is MRV/MRI, and the 2-point resistance below is VBias/MRI
            ' minus the channel's offset; both pass through RemoveBleedOff.
            ResultDefs.AddNativeResult(rslt, myNV.res, RemoveBleedOff(tv.MRV(devChan) / tv.MRI(devChan)).ToString("F2"), rsLast)
            ResultDefs.AddNativeResult(rslt, myNV.TwoptRes, RemoveBleedOff(_VBias / tv.MRI(devChan) - ISOResOffset(CByte(devChan), _DeviceType)).ToString("F2"), rsLast)

            ' An abort leaves only the baseline results for this cycle.
            If AbortTest Then
                Exit Sub
            End If

            ConvertTC_2Dto1D(fBuf, tv.VoltBuf, Fb, Vb)

            ' Min and max are taken over both halves, forward and reverse together.
            gFrCW.MaxMin1D(Vb, maxAmp, 0, minAmp, 0, 0, -1)
            ResultDefs.AddNativeResult(rslt, myNV.Min, CStr(Round(minAmp, 3)), rsLast)
            ResultDefs.AddNativeResult(rslt, myNV.Max, CStr(Round(maxAmp, 3)), rsLast)

            totpkpk = maxAmp - minAmp

            ResultDefs.AddNativeResult(rslt, myNV.PkpKAmp, CStr(Round(totpkpk, 3)), rsLast)

            ' Half the points belong to each direction; for example, 202 points give 101 forward
            ' points.
            interval = Vb.Length \ 2
            ' find center field
            For idx1 = 0 To interval - 1
                ' Picks the index nearest SweepCenter in each half; the reverse search starts from
                ' index 0 as its first candidate, and ctrv averages the two voltages found.
                If Abs(Fb(idx1) - _SweepCenter) < Abs(Fb(CtrField0) - _SweepCenter) Then CtrField0 = idx1
            Next
            For idx1 = interval To Fb.GetUpperBound(0)
                If Abs(Fb(idx1) - _SweepCenter) < Abs(Fb(CtrField1) - _SweepCenter) Then CtrField1 = idx1
            Next

            ctrv = (Vb(CtrField0) + Vb(CtrField1)) * 0.5

            ' A zero maximum is replaced by a tiny value; asymDenom below still guards its own
            ' division.
            If maxAmp = 0 Then maxAmp = 0.0000000001

            ' Asymmetry is (|max−c| − |min−c|) / (|max−c| + |min−c|) × 100; for example, max 10,
            ' min −6 and c 0 give 4/16 × 100 = 25, and a zero denominator leaves 0.
            asymDenom = Abs(maxAmp - ctrv) + Abs(minAmp - ctrv)
            If asymDenom <> 0 Then
                pkpkasym = (Abs(maxAmp - ctrv) - Abs(minAmp - ctrv)) / asymDenom * 100.0#
            End If
            ResultDefs.AddNativeResult(rslt, myNV.PkPkAsym, CStr(Round(pkpkasym, 3)), rsLast)

            ' HRangeAbs is built only here; the MaxHyst block below is enabled by a subset of
            ' these same names, so HRangeAbs is always filled whenever it is used there.
            If ResultDefs.NativeResultsEnabled(myNV.Hyst, myNV.HystPerc, myNV.MaxHyst, myNV.MaxHystAt) Then
                Fwd = gFrCW.Subset1D(Fb, 0, interval)
                Vfwd = gFrCW.Subset1D(Vb, 0, interval)
                DRevShifted = gFrCW.Reverse1D(gFrCW.Subset1D(Vb, interval, interval))
                HRangeAbs = gFrCW.SubArray(Vfwd, DRevShifted)
                HRangeAbs = gFrCW.AbsArray(HRangeAbs)

                ' calculate area under curve
                hyst = 0.0#
                For idx1 = 1 To HRangeAbs.GetUpperBound(0) - 1
                    ' Rectangle sum of |forward − reverse| times the field step, skipping the
                    ' first and last points; for example, differences 0,2,4,0 with a step of 5
                    ' give 2×5 + 4×5 = 30.
                    hyst = hyst + HRangeAbs(idx1) * (Fwd(idx1) - Fwd(idx1 - 1))
                Next idx1

                ResultDefs.AddNativeResult(rslt, myNV.Hyst, CStr(Round(hyst, 3)), rsLast)

                DRange = gFrCW.AddArray(Vfwd, DRevShifted)
                ' The sum of the two curves is scaled by 0.5 and shifted by −minAmp, giving the
                ' mean curve height above the minimum, whose area forms the denominator of
                ' Hysteresis %.
                DRange = gFrCW.LinEvArray(DRange, 0.5, -minAmp)
                totArea = 0.0#
                For idx1 = 1 To HRangeAbs.GetUpperBound(0) - 1
                    totArea = totArea + Abs(DRange(idx1)) * (Fwd(idx1) - Fwd(idx1 - 1))
                Next idx1
                ' A zero area gives 0% instead of a division result.
                If totArea <> 0.0# Then
                    hyst_over_pkpk = (hyst / totArea) * 100.0#
                Else
                    hyst_over_pkpk = 0.0#
                End If
                ResultDefs.AddNativeResult(rslt, myNV.HystPerc, CStr(Round(hyst_over_pkpk, 3)), rsLast)
            End If

            If ResultDefs.NativeResultsEnabled(myNV.MaxHyst, myNV.MaxHystAt) Then
                gFrCW.MaxMin1D(HRangeAbs, maxhyst, maxhystpoint, 0, 0, 0, -1)
                ' The index of the largest gap is looked up in Fb, which within the forward half
                ' is the forward field.
                maxhystat = Fb(maxhystpoint)

                ResultDefs.AddNativeResult(rslt, myNV.MaxHyst, maxhyst.ToString("F3"), rsLast)
                ResultDefs.AddNativeResult(rslt, myNV.MaxHystAt, CStr(Round(maxhystat, 2)), rsLast)
            End If

            Dim jumpRange() As Double
            ' For each point, the scan walks ahead to the point whose field distance from it comes
            ' closest to CoarseInc, and stores the voltage change to that point. For example, with
            ' fields 0,1,2,3 and CoarseInc 1, point 0 pairs with point 1 because the error goes 1,
            ' 0, then rises to 1 and stops.
            If ResultDefs.NativeResultsEnabled(myNV.BJump, myNV.BJumpAt, myNV.BJumpPerc) Then
                ReDim jumpRange(tv.VoltBuf.GetUpperBound(0))

                For idx1 = 0 To tv.VoltBuf.GetUpperBound(0) - 1
                    i1 = idx1

                    ' find first location that has two adjacent Bjumppoints
                    Do
                        dhtmp = Abs(_CoarseInc - Abs(Fb(i1) - Fb(idx1)))
                        i1 = i1 + 1
                    Loop While i1 <= Fb.GetUpperBound(0) AndAlso (Abs(_CoarseInc - Abs(Fb(i1) - Fb(idx1))) <= dhtmp)
                    ' The loop leaves i1 one past the best match, so it is stepped back.
                    i1 = i1 - 1
                    ' The last slot of jumpRange is never filled by this loop and stays 0.
                    jumpRange(idx1) = Vb(i1) - Vb(idx1)
                Next idx1

                absJump = gFrCW.AbsArray(jumpRange)
                gFrCW.MaxMin1D(absJump, BJmax, BJPoint, 0, 0, 0, -1)
                BJ = BJmax
                BJAt = Fb(BJPoint)

                ' A flat curve gives 0% so there is no division by zero.
                If totpkpk > 0 Then
                    BJPerc = BJ * 100.0# / totpkpk
                Else
                    BJPerc = 0.0#
                End If

                ResultDefs.AddNativeResult(rslt, myNV.BJump, CStr(Round(BJ, 3)), rsLast)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpPerc, CStr(Round(BJPerc, 3)), rsLast)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpAt, CStr(Round(BJAt, 3)), rsLast)
            End If

            If tv.MRI(devChan) = 0 Then tmpDrr = 0.0#

#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may lose data.
            ' dR/R and dR/Rmin depend on AmpUnits; for Ohm, with pk-pk 5, base 100 Ω and min 98,
            ' they give 5% and about 5.10%. Any exception inside is swallowed, and the values
            ' already computed are still reported.
            Try
                BaseAmp = CSng(RemoveBleedOff(tv.MRV(devChan) / tv.MRI(devChan)))

                ' In uA units the amplitudes are current changes in µA, so resistance at each
                ' extreme is MRV / (MRI + amp × 0.001).
                If _AmpUnits = UnitsEnum.uA Then
                    tmpDrr = 100.0# * RemoveBleedOff(tv.MRV(devChan) / (tv.MRI(devChan) + minAmp * 0.001) - tv.MRV(devChan) / (tv.MRI(devChan) + maxAmp * 0.001)) / BaseAmp
                    tmpDrRmin = 100.0# * RemoveBleedOff(tv.MRV(devChan) / (tv.MRI(devChan) + minAmp * 0.001) - tv.MRV(devChan) / (tv.MRI(devChan) + maxAmp * 0.001)) / RemoveBleedOff(tv.MRV(devChan) / (tv.MRI(devChan) + 0.001 * maxAmp))
                ElseIf _AmpUnits = UnitsEnum.uV Then
                    ' In uV units the pk-pk voltage is turned into resistance through the baseline
                    ' current before dividing by the base resistance.
                    tmpDrr = 100.0# * RemoveBleedOff(totpkpk * 0.001 / tv.MRI(devChan)) / BaseAmp
                    tmpDrRmin = 100.0# * (0.001 * maxAmp - 0.001 * minAmp) / (0.001 * minAmp + tv.MRV(devChan))
                ElseIf (_AmpUnits = UnitsEnum.mV) Or (_AmpUnits = UnitsEnum.mV4Pt) Then
                    tmpDrr = 100.0# * (RemoveBleedOff(maxAmp / tv.MRI(devChan)) - RemoveBleedOff(minAmp / tv.MRI(devChan))) / BaseAmp
                    tmpDrRmin = 100.0# * (maxAmp - minAmp) / minAmp
                ElseIf _AmpUnits = UnitsEnum.Ohm Then
                    tmpDrr = 100.0# * (RemoveBleedOff(totpkpk) / BaseAmp)
                    tmpDrRmin = 100.0# * (totpkpk / minAmp)
                End If

            Catch ex As Exception

            End Try
#Enable Warning BC42016 ' Conversion from 'Double' to 'Single' may lose data.

            ResultDefs.AddNativeResult(rslt, myNV.Drr, CStr(tmpDrr), rsLast)
            ResultDefs.AddNativeResult(rslt, myNV.DrRmin, CStr(tmpDrRmin), rsLast)
            ' The same midpoint becomes meanAmp below, the level whose crossings give Hoffs and
            ' Hc.
            ResultDefs.AddNativeResult(rslt, myNV.MeanAmp, CStr(Round((maxAmp + minAmp) * 0.5, 3)), rsLast)

            ' get hoffs(averga between forw/rev) and Hc
            meanAmp = (maxAmp + minAmp) * 0.5

            ' Looks for the first sign change of (V − meanAmp) in the forward half; if none is
            ' found, the loop ends with the last two forward points as the pair.
            For idx1 = 1 To interval - 2
                If Sign(Vb(idx1 - 1) - meanAmp) <> Sign(Vb(idx1) - meanAmp) Then
                    Exit For
                End If
            Next idx1
            If Vb(idx1 - 1) = Vb(idx1) Then
                tv.HCs(0) = Fb(idx1)
            Else
                ' Linear interpolation of the field at the mean level; for example, fields 10→12
                ' and voltages 4→8 with mean 5 give 10 + 0.5 × 1 = 10.5.
                slope = (Fb(idx1) - Fb(idx1 - 1)) / (Vb(idx1) - Vb(idx1 - 1))
                tv.HCs(0) = Fb(idx1 - 1) + slope * (meanAmp - Vb(idx1 - 1))
            End If

            ' Starts at index interval, so the first pair compared is the last forward point and
            ' the first reverse point.
            For idx1 = interval To Vb.GetUpperBound(0) - 2
                If Sign(Vb(idx1 - 1) - meanAmp) <> Sign(Vb(idx1) - meanAmp) Then
                    Exit For
                End If
            Next idx1

            If Vb(idx1 - 1) = Vb(idx1) Then
                tv.HCs(1) = Fb(idx1)
            Else
                slope = (Fb(idx1) - Fb(idx1 - 1)) / (Vb(idx1) - Vb(idx1 - 1))
                tv.HCs(1) = Fb(idx1 - 1) + slope * (meanAmp - Vb(idx1 - 1))
            End If

            ' Hoffs is the midpoint of the two crossings and Hc is half their distance; for
            ' example, crossings 10.5 and −6.5 give Hoffs 2 and Hc 8.5.
            ResultDefs.AddNativeResult(rslt, myNV.HOffs, CStr(Round((tv.HCs(0) + tv.HCs(1)) * 0.5, 3)), rsLast)
            ResultDefs.AddNativeResult(rslt, myNV.HC, CStr(Round(Abs(tv.HCs(0) - tv.HCs(1)) * 0.5, 3)), rsLast)

            ResultDefs.AddNativeResult(rslt, myNV.voltatcent, CStr(Round(ctrv, 3)), rsLast)

            ' The fixed "2.5" is the %PkPk threshold that the registered Spin Flop descriptions
            ' name.
            CalcHsf(myRsType.HSf, "2.5", "", fBuf, tv.VoltBuf, rsLast, ResultDefs, _SweepCenter, rslt, True)

        Catch ex As Exception
            ExceptionHandler("CalcTransferNew", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the parameter list that drives the UI and storage, then creates the results
    ''' definition and registers results, and finally hooks the Iterator's preview-start event.
    ''' RebuildChannels comes first so that the DeviceType display callback has names to show.
    ''' </summary>
    Public Sub New()
        SavedVals.Initialize()
        Try
            RebuildChannels()

            colParameters.Add(New clsTestParam("Average", "Average", Me, Average.GetType, True, True, Nothing, Nothing))

            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Cycles.GetType, True, True, Nothing, Nothing))

            colParameters.Add(New clsTestParam("Coarse Sweep (Oe)", "CoarseSweep", Me, CoarseSweep.GetType, True, True, Nothing, Nothing))

            colParameters.Add(New clsTestParam("Coarse Inc (Oe)", "CoarseInc", Me, CoarseInc.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Fine Sweep (Oe)", "FineSweep", Me, FineSweep.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Fine Inc (Oe)", "FineInc", Me, FineInc.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Chart Option", "ChartOption", Me, ChartOption.GetType, False, False, Nothing, AddressOf charttypestr))

            colParameters.Add(New clsTestParam("Sweep Center (Oe)", "SweepCenter", Me, SweepCenter.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("VBias (mV)", "VBias", Me, VBias.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Device Type", "DeviceType", Me, DeviceType.GetType, False, False, Nothing, AddressOf DeviceTypeStr))

            colParameters.Add(New clsTestParam("Measure Range", "MeasureRange", Me, MeasureRange.GetType, True, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Amp Units", "AmpUnits", Me, AmpUnits.GetType, False, False, Nothing, AddressOf ampunitstr))
            colParameters.Add(New clsTestParam("Measure MRR At (Oe)", "MeasureMRRAt", Me, MeasureMRRAt.GetType, True, True, Nothing, Nothing))

            colParameters.Add(New clsTestParam("XY Field (Oe)", "XYField", Me, XYField.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("XYAngle", "XYAngle", Me, XYAngle.GetType, True, True, Nothing, Nothing))

            ' Must exist before MyRegisterResults and before any AmpUnits assignment, since both
            ' call into it.
            ResultDefs = New clsResultsDefinition()
            MyRegisterResults()
            AddHandler Iterator.PreviewStartTestEvent, AddressOf myIteratorListener

        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the row order of the two-column buffer in place by swapping row k with row n−1−k.
    ''' For example, 4 rows swap 0↔3 and 1↔2; 5 rows swap 0↔4, 1↔3 and then swap row 2 with itself.
    ''' </summary>
    Private Sub MirrorTransfer(ByRef vbuf(,) As Double)
        Dim idx1 As Short
        Dim Idx2 As Short
        Dim tmp As Double
        Idx2 = 0
        For idx1 = CShort(vbuf.GetUpperBound(0)) To CShort((vbuf.GetUpperBound(0) + 1) \ 2) Step -1
            tmp = vbuf(Idx2, 0)
            vbuf(Idx2, 0) = vbuf(idx1, 0)
            vbuf(idx1, 0) = tmp
            tmp = vbuf(Idx2, 1)
            vbuf(Idx2, 1) = vbuf(idx1, 1)
            vbuf(idx1, 1) = tmp
            Idx2 += 1
        Next
    End Sub

    ''' <summary>
    ''' Appends a unit label to each result name as ResultDefs registers it. The "Fine " prefix is
    ''' removed only for matching, and the suffix goes onto the full name, so with Ohm units "Fine
    ''' Pk-Pk Amp" becomes "Fine Pk-Pk Amp (Ohm)". Hysteresis names get Oe times the amplitude unit,
    ''' slopes get unit per Oe, and uSlope gets an extra *10^6.
    ''' </summary>
    Private Sub ResultDefs_CheckUnits(ByRef resName As String, ByVal rsltType As String) Handles ResultDefs.CheckUnits
        Dim newName As String = resName

        ' Leaves names untouched while calculations write into a temporary ResultNet.
        If SkipUnitSet Then Exit Sub
        If InStr(1, resName, FinePrefix & " ") = 1 Then
            newName = Right(resName, resName.Length - (FinePrefix & " ").Length)
        Else
            newName = resName
        End If

        Select Case newName

            Case myNV.Min, myNV.Max, myNV.PkpKAmp, myNV.BJump, myNV.MaxHyst, GurAtTest.PkPk, _
                gUrMaxSlope.MaxForwSlope, gUrMaxSlope.MaxRevSlope, gUrMaxSlope.MinForwSlope, gUrMaxSlope.MinRevSlope, _
                myNV.MeanAmp, gurSlope.SlpDev, gurCycleRep.MaxVarFWD, gurCycleRep.MaxVarRev
                resName = resName & " (" & AmpUnitLabels(CByte(_AmpUnits)) & ")"

            Case myNV.Hyst, GurAtTest.Hyst
                resName = resName & " (Oe" & "*" & AmpUnitLabels(CByte(_AmpUnits)) & ")"

            Case gurSlope.Slope
                resName = resName & " (" & AmpUnitLabels(CByte((_AmpUnits))) & "/" & "Oe" & ")"

            Case gurSlope.uSlope
                resName = resName & " (" & AmpUnitLabels(CByte((_AmpUnits))) & "/" & "Oe" & ")" & "*10^6"

            Case Else
                resName = resName

        End Select
    End Sub

    ''' <summary>
    ''' Supplies defaults when a result parameter is unusable and clears rtnValidFlag: an empty
    ''' Slope or At Test parameter becomes "10", and a Max Slope parameter with fewer than three
    ''' comma-separated values, such as "50,5", becomes "100,10,5".
    ''' </summary>
    Private Sub ResultDefs_ValidateParameter(ByRef rsltType As String, ByRef ParamValue As String, ByRef rtnValidFlag As Boolean) Handles ResultDefs.ValidateParameter

        Select Case rsltType
            Case myRsType.slp, myRsType.atTest
                If ParamValue = "" Then
                    ParamValue = "10"
                    rtnValidFlag = False
                End If
            Case myRsType.MaxSlope
                If ParamValue.Split(","c).GetUpperBound(0) < 2 Then
                    ParamValue = "100,10,5"
                    rtnValidFlag = False
                End If

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Sizes the capture buffer as [2 channels, field points × samples per point, cycles];
    ''' ReDimPDBuffer2 passes wasted plus averaged samples as Avg. For example, 201 fields, Avg 12
    ''' and 3 cycles give bounds (1, 2411, 2). Nothing is sized in dual-channel mode.
    ''' </summary>
    Public Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, ByVal Avg As Short, ByRef TotCycle As Short, ByRef pdBuffer(,,) As Single)
        Dim szFieldBuf As Integer
        If Not qst.QSTHardware.DualChanMode Then
            szFieldBuf = aFieldBuf.GetUpperBound(0) + 1
            ReDim pdBuffer(1, szFieldBuf * (Avg) - 1, TotCycle - 1)
        End If
    End Sub


    ''' <summary>
    ''' Turns a raw capture column into one value per field point. Each point occupies Average +
    ''' wasted samples: the first wasted samples are skipped and the next Average are summed and
    ''' divided by Average. For example, with Average 10 and 2 wasted samples, block k covers
    ''' samples 12k to 12k+11 and only 12k+2 to 12k+11 are averaged.
    ''' </summary>
    Private Sub ExtractX(ByRef lfieldBuf() As Double, ByVal Col As Short, ByRef pdBuff(,,) As Single, ByRef VoltBuf() As Double)
        Try
            Dim idx2 As Integer
            Dim readPnt As Integer
            Dim devChan As Short = qst.QSTHardware.MRChannel
            Dim startAvg As Short = qst.QSTHardware.TCSplitWastedSamples()
            Dim stopPointPerField As Integer = _Average + qst.QSTHardware.TCSplitWastedSamples()
            ' The ratio (stop − start) / Average equals 1, so this is the number of field points.
            Dim szFieldBuf As Integer = (lfieldBuf.GetUpperBound(0) + 1) * (stopPointPerField - startAvg) \ _Average

            ' The new array starts at zero, which the running sum below depends on.
            ReDim VoltBuf(szFieldBuf - 1)

            readPnt = 0
            idx2 = 0
            Do
                Dim idx1 As Integer
                For idx1 = readPnt + startAvg To readPnt + stopPointPerField - 1
                    VoltBuf(idx2) += pdBuff(devChan, idx1, Col)
                Next

                VoltBuf(idx2) = VoltBuf(idx2) / _Average
                idx2 += 1
                readPnt += stopPointPerField
            Loop Until idx2 >= szFieldBuf
        Catch ex As Exception
            ExceptionHandler("ExtractX", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the baseline-subtracted signal in both columns of tv.VoltBuf into AmpUnits. Boff is
    ''' the baseline amplitude from AdjustOffsetMeasureR, GainStg2 the measure gain, and Ioff the
    ''' resistance offset plus the 4-point correction. Exceptions inside the conversion are
    ''' swallowed, leaving points already converted in place.
    ''' </summary>
    Private Sub VBiasRescaleY(ByVal tv As clsTempVar)
        Try
            Dim devChan As Short = qst.QSTHardware.MRChannel
            Dim Boff, MeasMRR, Ioff As Single
            Dim Ibase, vbase As Single
            Dim idx As Integer, GainStg2 As Single

            Boff = tv.BaseAmp(devChan)
            ' MeasMRR is the 2-point resistance with the offset and correction removed, so MeasMRR
            ' + Ioff equals VBias/MRI.
            MeasMRR = _VBias / tv.MRI(devChan) - (ISOResOffset(CByte(devChan), _DeviceType) + tv.isoCorrection(devChan))
            GainStg2 = qst.Barx2G3Parameters.ISOMeasureGain(devChan)

            Ioff = ISOResOffset(CByte(devChan), _DeviceType) + tv.isoCorrection(devChan)
            vbase = _VBias * 1000

            Try
                Select Case _AmpUnits
                    Case UnitsEnum.mV, UnitsEnum.Ohm
                        ' find ibase
                        Ibase = 1000 * _VBias / (MeasMRR + Ioff)
                        For idx = 0 To tv.VoltBuf.GetUpperBound(0)
                            tv.VoltBuf(idx, 0) = RemoveBleedOff(vbase / ((tv.VoltBuf(idx, 0) - Boff) / GainStg2 + Ibase) - Ioff)
                            tv.VoltBuf(idx, 1) = RemoveBleedOff(vbase / ((tv.VoltBuf(idx, 1) - Boff) / GainStg2 + Ibase) - Ioff)
                        Next
                        ' mV units multiply each resistance by VBias/MeasMRR, turning resistance
                        ' into voltage at the baseline current.
                        If _AmpUnits = UnitsEnum.mV Then
                            Ibase = _VBias / MeasMRR
                            For idx = 0 To tv.VoltBuf.GetUpperBound(0)
                                tv.VoltBuf(idx, 0) = tv.VoltBuf(idx, 0) * Ibase
                                tv.VoltBuf(idx, 1) = tv.VoltBuf(idx, 1) * Ibase
                            Next
                        End If
                    Case UnitsEnum.mV4Pt
                        Dim V4Pt As Double
                        V4Pt = tv.MRV(qst.QSTHardware.MRChannel)
                        For idx = 0 To tv.VoltBuf.GetUpperBound(0)
                            ' mV4Pt adds the signal change, scaled by 0.001, to the 4-point
                            ' baseline voltage.
                            tv.VoltBuf(idx, 0) = V4Pt + (tv.VoltBuf(idx, 0) - Boff) * 0.001
                            tv.VoltBuf(idx, 1) = V4Pt + (tv.VoltBuf(idx, 1) - Boff) * 0.001
                        Next
                    Case UnitsEnum.uA, UnitsEnum.uV
                        For idx = 0 To tv.VoltBuf.GetUpperBound(0)
                            tv.VoltBuf(idx, 0) = (tv.VoltBuf(idx, 0) - Boff) / GainStg2
                            tv.VoltBuf(idx, 1) = (tv.VoltBuf(idx, 1) - Boff) / GainStg2
                        Next
                        If _AmpUnits = UnitsEnum.uV Then
                            ' uV gives the voltage change at fixed bias: vbase × Ibase / (Ibase +
                            ' Δ) − vbase; for example, Ibase 1, Δ 0.05 and vbase 100 give about
                            ' −4.76.
                            Ibase = vbase / (MeasMRR + Ioff)
                            For idx = 0 To tv.VoltBuf.GetUpperBound(0)
                                tv.VoltBuf(idx, 0) = (vbase / (Ibase + tv.VoltBuf(idx, 0))) * Ibase - vbase
                                tv.VoltBuf(idx, 1) = (vbase / (Ibase + tv.VoltBuf(idx, 1))) * Ibase - vbase
                            Next
                        End If
                End Select
            Catch

            End Try
        Catch ex As Exception
            ExceptionHandler("RescaleY", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Writes VBias to the aux bias outputs for the chosen channel after saving both current
    ''' values; with doRestore it writes the saved values back instead.
    ''' </summary>
    Private Sub SetVBias(ByRef chan As Short, Optional ByRef doRestore As Boolean = False)
        Dim vbsSet(1) As Single

        If Not doRestore Then
            ' Store Bias before Setting
            SavedVB(0) = qst.Barx2G3Parameters.AuxBias(2)
            SavedVB(1) = qst.Barx2G3Parameters.AuxBias(3)
            vbsSet(0) = _VBias
            vbsSet(1) = vbsSet(0)
        Else
            vbsSet(0) = SavedVB(0)
            vbsSet(1) = SavedVB(1)
        End If

        ' Channel mask chan + 1: 0 sets aux bias 2, 1 sets aux bias 3, and 2 (both channels) sets
        ' both.
        If (chan + 1) And 1 Then qst.Barx2G3Parameters.AuxBias(2) = vbsSet(0)
        If (chan + 1) And 2 Then qst.Barx2G3Parameters.AuxBias(3) = vbsSet(1)
    End Sub

    ''' <summary>
    ''' Adds the "HOffs" slope results for one cycle: the Hoffs already in rsOut is used as center
    ''' and Hc for CalcSlope over FineSweep, and every enabled row of the temporary result is copied
    ''' into rsOut.
    ''' </summary>
    Private Sub addHoffsSlopeResult(ByVal rsOut As ResultNet, ByVal fbuf() As Double, ByVal vbuf(,) As Double, ByVal cycleNum As Short)
        Dim HC As Single
        Dim slope As Integer

        With ResultDefs
            Dim rsRow As DataRow
            Dim tmpRS As New ResultNet
            rsRow = rsOut.Results.Rows.Find(myNV.HOffs)
            If rsRow IsNot Nothing Then
                ' Reads the Hoffs value of this cycle from column cycleNum + 7 of the result row.
                HC = CSng(rsRow(cycleNum + 7))

                ' The temporary result gets as many columns as rsOut so that CalcSlope can write
                ' its column.
                Do Until tmpRS.Results.Columns.Count >= rsOut.Results.Columns.Count
                    tmpRS.Results.Columns.Add()
                Loop

                Dim rs As clsResultsDefinition.RsltType
                rs = .ResultTypes(myRsType.slp)

                For slope = 0 To rs.RsList.Count - 1
                    ' Stops at the first enabled HOffs slope name; if none is enabled, slope ends
                    ' equal to the list count and no calculation is done.
                    If .NativeResultsEnabled(HoffsPrefix & " " & rs.RsList(slope)) Then Exit For
                Next

                If slope < rs.RsList.Count Then
                    SkipUnitSet = True
                    CalcSlope(rs.TypeName, _FineSweep, HoffsPrefix, fbuf, vbuf, 1, ResultDefs, HC, HC, tmpRS)
                    SkipUnitSet = False

                    For slope = 0 To tmpRS.Results.Rows.Count - 1
                        If .NativeResultsEnabled(CStr(tmpRS.Results.Rows(slope)(0))) Then .AddNativeResult(rsOut, CStr(tmpRS.Results.Rows(slope)(0)), CStr(tmpRS.Results.Rows(slope)(1)), cycleNum)
                    Next
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Adds the fine and user-defined results for the current cycle. The fine variants of built-in
    ''' result types are calculated into a temporary ResultNet over FineSweep and copied only if
    ''' enabled. Hoffs slopes are then added, and each enabled user result is calculated directly
    ''' into RSOut with its own parameters. HC starts as this cycle's Hoffs, or 0 when no Hoffs row
    ''' exists.
    ''' </summary>
    Private Sub CalculateUserResults(ByVal RSOut As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar)
        Try
            Dim idx As Integer
            Dim tmpRS As New ResultNet
            Dim cycle As Short
            Dim HC As Single
            Dim rsRow As DataRow
            rsRow = RSOut.Results.Rows.Find(myNV.HOffs)
            Dim rsLast As Short

            HC = 0.0#
            rsLast = algStep.Cycle

            ' Column rsLast + 7 holds this cycle's Hoffs, as in addHoffsSlopeResult.
            If rsRow IsNot Nothing Then HC = CSng(rsRow(rsLast + 7))
            ' find hcslope

            With ResultDefs

                'add the user cals to have more than one slope calc( change that to a loop if we have more than 2x types of calc
                For Each s In New String() {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep, myRsType.HSAt}
                    Do Until tmpRS.Results.Columns.Count >= RSOut.Results.Columns.Count
                        tmpRS.Results.Columns.Add()
                    Loop
                    Dim rs As clsResultsDefinition.RsltType = .ResultTypes(s)
                    For idx = 0 To rs.RsList.Count - 1
                        ' Leaves idx below the list count only when at least one fine variant of
                        ' this result type is enabled.
                        If .NativeResultsEnabled(FinePrefix & " " & rs.RsList(idx)) Then Exit For
                    Next

                    If idx < rs.RsList.Count Then
                        ' prepare to add only the new calculated fine result s
                        SkipUnitSet = True
                        Select Case rs.TypeName
                            Case myRsType.slp
                                CalcSlope(rs.TypeName, _FineSweep, FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, HC, tmpRS)
                            Case myRsType.atTest
                                CalcSubset(tmpRS, rs.TypeName, _FineSweep, FinePrefix, fBuf, tv)
                            Case myRsType.MaxSlope
                                CalcMaxSlope(rs.TypeName, _FineSweep, FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpRS)
                            Case myRsType.HcMax
                                CalcHCMax(rs.TypeName, _FineSweep, FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpRS)
                            Case myRsType.HSAt
                                CalcHSat(rs.TypeName, _FineSweep, FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpRS, tv.HCs)
                            Case myRsType.CycleRep
                                ' Cycle repeatability needs every cycle, so it runs only on the
                                ' last one and writes the same values into every cycle column.
                                If rsLast = _Cycles Then
                                    tmpRS.Results.Rows.Clear()
                                    CalcCycleRep(rs.TypeName, _FineSweep, FinePrefix, RSOut.Data, ResultDefs, _SweepCenter, tmpRS)
                                    ' Clearing the flag here also stops the shared copy block
                                    ' below from adding these rows a second time.
                                    SkipUnitSet = False
                                    For idx = 0 To tmpRS.Results.Rows.Count - 1
                                        If .NativeResultsEnabled(CStr(tmpRS.Results.Rows(idx)(0))) Then
                                            For cycle = 1 To _Cycles
                                                .AddNativeResult(RSOut, CStr(tmpRS.Results.Rows(idx)(0)), CStr(tmpRS.Results.Rows(idx)(1)), cycle)
                                            Next cycle
                                        End If
                                    Next
                                End If
                        End Select

                        ' SkipUnitSet doubles as a marker that rows still wait to be copied into
                        ' RSOut for this cycle.
                        If SkipUnitSet Then
                            SkipUnitSet = False
                            For idx = 0 To tmpRS.Results.Rows.Count - 1
                                If .NativeResultsEnabled(CStr(tmpRS.Results.Rows(idx)(0))) Then
                                    .AddNativeResult(RSOut, CStr(tmpRS.Results.Rows(idx)(0)), CStr(tmpRS.Results.Rows(idx)(1)), rsLast)
                                End If
                            Next
                        End If
                    End If
                Next
                addHoffsSlopeResult(RSOut, fBuf, tv.VoltBuf, rsLast)
            End With

            With ResultDefs.UserResults
                For idx = 0 To .Count - 1
                    With .Item(idx)
                        If .Enable Then
                            Select Case .ResultType
                                Case myRsType.slp
                                    CalcSlope(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, rsLast, ResultDefs, _SweepCenter, HC, RSOut)
                                Case myRsType.AmpAtoe
                                    calcAmpAt(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, rsLast, ResultDefs, _SweepCenter, HC, RSOut)
                                Case myRsType.atTest
                                    CalcSubset(RSOut, .ResultType, .ResultParameters, .Prefix, fBuf, tv)
                                Case myRsType.MaxSlope
                                    CalcMaxSlope(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, rsLast, ResultDefs, _SweepCenter, RSOut)
                                Case myRsType.HcMax
                                    CalcHCMax(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, rsLast, ResultDefs, _SweepCenter, RSOut)
                                Case myRsType.HSAt
                                    CalcHSat(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, rsLast, ResultDefs, _SweepCenter, RSOut, tv.HCs)
                                Case myRsType.CycleRep
                                    ' Like the fine variant, the user cycle-repeatability result
                                    ' is calculated only once the last cycle is done.
                                    If rsLast = _Cycles Then CalcCycleRep(.ResultType, .ResultParameters, .Prefix, RSOut.Data, ResultDefs, _SweepCenter, RSOut)
                                Case myRsType.HSf
                                    CalcHsf(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, rsLast, ResultDefs, _SweepCenter, RSOut, False)
                                Case myRsType.STTMRAM
                                    CalcSttparams(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, rsLast, ResultDefs, _SweepCenter, HC, RSOut)
                                Case myRsType.PeakAveraging
                                    CalcPeakAveraging(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, rsLast, ResultDefs, RSOut)
                            End Select
                        End If
                    End With
                Next
            End With
            Exit Sub
        Catch ex As Exception
            ExceptionHandler("CalculateUserResults", ex, ErrModID)
        Finally
            ' Clears the flag even after an exception so that later unit labels are not
            ' suppressed.
            SkipUnitSet = False
        End Try
    End Sub

    ''' <summary>
    ''' Computes the "At Test" results over a field window of the forward half and the matching
    ''' reverse points: pk-pk, min/max, asymmetry, hysteresis and its %, Barkhausen jump and dR/R,
    ''' all added as user results under usrPrefix.
    ''' </summary>
    Private Sub CalcSubset(ByRef rslt As ResultNet, ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByVal tv As clsTempVar)

        Dim hyst_over_pkpk As Double
        Dim BJPerc As Double
        Dim pkpkasym As Double
        Dim hyst As Double
        Dim maxV, minV, tmpv As Double
        Dim totArea As Double
        Dim BJAbs, BJAtPosit As Double
        Dim tmpDrr As Double
        Dim V() As Double
        Dim Fwd() As Double
        Dim Rev() As Double
        Dim absJump() As Double
        Dim HRangeAbs() As Double
        Dim DRange() As Double
        Dim BJRev, BJFwd As Double
        Dim BJRevPoint, BJFwdPoint As Integer
        Dim BaseAmp As Single
        Dim voltatCent As Double
        Dim HalfIdx As Integer
        Dim Idx1 As Short
        Dim val, vend As Double
        Dim Args() As String
        Dim Interval As Integer
        Dim StartPos(1) As Integer
        Dim EndPos(1) As Integer
        Dim Fb() As Double = Nothing
        Dim Vb() As Double = Nothing
        Dim devChan As Short = qst.QSTHardware.MRChannel
        Dim rsLast As Short = algStep.Cycle
        Dim HcP0, HcP1 As Short

        Try
            ConvertTC_2Dto1D(fBuf2, tv.VoltBuf, Fb, Vb)

            HalfIdx = Vb.Length \ 2 - 1

            ' A FuncArg that does not parse as a number selects the whole forward half, from Fb(0)
            ' to Fb(HalfIdx).
            If Not Double.TryParse(FuncArg, val) Then
                val = Fb(0)
                vend = Fb(HalfIdx)
            Else
                Args = FuncArg.Split(","c)
                ' The start is forced to at most −10 and the end defaults to its magnitude; both
                ' are then shifted by SweepCenter, so "5" with center 20 gives the window 10 to
                ' 30.
                val = -Abs(myVal(Args(0)))
                If val > -10 Then val = -10
                If Args.GetUpperBound(0) > 0 Then
                    vend = Abs(myVal(Args(1)))
                Else
                    vend = Abs(val)
                End If
                val += _SweepCenter
                vend += _SweepCenter
            End If

            StartPos(0) = BinarySearch(Fb, val, HalfIdx, 0)
            EndPos(0) = BinarySearch(Fb, vend, HalfIdx, 0)

            ' Reverse positions are taken as the forward positions shifted by HalfIdx + 1.
            StartPos(1) = HalfIdx + 1 + StartPos(0)
            EndPos(1) = HalfIdx + 1 + EndPos(0)

            Interval = EndPos(0) - StartPos(0) + 1

            ' Min and max are each averaged from one forward point and one reverse point at
            ' opposite ends of the window, then swapped if they come out in the wrong order.
            minV = (Vb(StartPos(0)) + Vb(EndPos(1))) * 0.5
            maxV = (Vb(EndPos(0)) + Vb(StartPos(1))) * 0.5

            If minV > maxV Then
                tmpv = maxV
                maxV = minV
                minV = tmpv
            End If

            tmpv = maxV - minV

            With ResultDefs
                .AddUserResult(rslt, Func, usrPrefix, GurAtTest.PkPk, tmpv.ToString("F3"), rsLast, True)
                .AddUserResult(rslt, Func, usrPrefix, GurAtTest.Max, maxV.ToString("F3"), rsLast, True)
                .AddUserResult(rslt, Func, usrPrefix, GurAtTest.Min, minV.ToString("F3"), rsLast, True)

                ' find zero field
                Dim centerField As Single = CSng((val + vend) / 2)
                Dim asymDenom As Double
                Dim dhtmp As Double
                Dim i1 As Integer
                Dim jumpRange() As Double

                ' The nearest points to the window midpoint in each half give the center voltage
                ' for asymmetry, as in CalcTransferNew.
                For Idx1 = 0 To Fb.GetUpperBound(0) \ 2
                    If Abs(Fb(Idx1) - centerField) < Abs(Fb(HcP0) - centerField) Then HcP0 = Idx1
                Next

                For Idx1 = Fb.GetUpperBound(0) \ 2 To Fb.GetUpperBound(0)
                    If Abs(Fb(Idx1) - centerField) < Abs(Fb(HcP1) - centerField) Then HcP1 = Idx1
                Next

                voltatCent = (Vb(HcP0) + Vb(HcP1)) * 0.5

                asymDenom = Abs(maxV - voltatCent) + Abs(minV - voltatCent)
                If asymDenom <> 0 Then
                    pkpkasym = (Abs(maxV - voltatCent) - Abs(minV - voltatCent)) / asymDenom * 100.0#
                End If
                .AddUserResult(rslt, Func, usrPrefix, GurAtTest.AsymPerc, CStr(Round(pkpkasym, 3)), rsLast, True)

                Fwd = gFrCW.Subset1D(Fb, StartPos(0), Interval)
                V = gFrCW.Subset1D(Vb, StartPos(0), Interval)
                Rev = gFrCW.Reverse1D(gFrCW.Subset1D(Vb, StartPos(1), Interval))

                HRangeAbs = gFrCW.SubArray(V, Rev)
                HRangeAbs = gFrCW.AbsArray(HRangeAbs)

                ' calculate area under curve
                hyst = 0.0#
                For Idx1 = 1 To HRangeAbs.GetUpperBound(0) - 1
                    hyst += HRangeAbs(Idx1) * (Fwd(Idx1) - Fwd(Idx1 - 1))
                Next

                .AddUserResult(rslt, Func, usrPrefix, GurAtTest.Hyst, CStr(Round(hyst, 3)), rsLast, True)

                DRange = gFrCW.AddArray(V, Rev)
                DRange = gFrCW.LinEvArray(DRange, 0.5, -minV)
                totArea = 0.0#
                For Idx1 = 1 To HRangeAbs.GetUpperBound(0) - 1
                    totArea += Abs(DRange(Idx1)) * (Fwd(Idx1) - Fwd(Idx1 - 1))
                Next

                If totArea <> 0.0# Then
                    hyst_over_pkpk = hyst / totArea * 100.0#
                Else
                    hyst_over_pkpk = 0.0#
                End If

                .AddUserResult(rslt, Func, usrPrefix, GurAtTest.HystP, CStr(Round(hyst_over_pkpk, 3)), rsLast, True)

                ReDim jumpRange(V.GetUpperBound(0))
                For Idx1 = 0 To V.GetUpperBound(0) - 1
                    i1 = Idx1

                    ' Same nearest-to-CoarseInc pairing as the native Barkhausen jump, but
                    ' restricted to the window.
                    Do
                        dhtmp = Abs(_CoarseInc - Abs(Fwd(i1) - Fwd(Idx1)))
                        i1 = i1 + 1
                    Loop While i1 <= Fwd.GetUpperBound(0) AndAlso Abs(_CoarseInc - Abs(Fwd(i1) - Fwd(Idx1))) <= dhtmp
                    i1 = i1 - 1
                    jumpRange(Idx1) = V(i1) - V(Idx1)

                Next Idx1
                absJump = gFrCW.AbsArray(jumpRange)
                gFrCW.MaxMin1D(absJump, BJFwd, BJFwdPoint, 0, 0, 0, -1)

                ReDim jumpRange(Rev.GetUpperBound(0))
                For Idx1 = 0 To Rev.GetUpperBound(0) - 1
                    i1 = Idx1
                    ' The reverse scan also measures field distances on Fwd, since Rev has no
                    ' field array of its own.
                    Do
                        dhtmp = Abs(_CoarseInc - Abs(Fwd(i1) - Fwd(Idx1)))
                        i1 = i1 + 1
                    Loop While i1 <= Fwd.GetUpperBound(0) AndAlso Abs(_CoarseInc - Abs(Fwd(i1) - Fwd(Idx1))) <= dhtmp
                    i1 = i1 - 1

                    jumpRange(Idx1) = Rev(i1) - Rev(Idx1)
                Next Idx1
                absJump = gFrCW.AbsArray(jumpRange)
                gFrCW.MaxMin1D(absJump, BJRev, BJRevPoint, 0, 0, 0, -1)

                ' The larger of the forward and reverse jumps is reported; its location is always
                ' read from Fwd.
                If Abs(BJFwd) > Abs(BJRev) Then
                    BJAbs = BJFwd
                    BJAtPosit = Fwd(BJFwdPoint)
                Else
                    BJAbs = BJRev
                    BJAtPosit = Fwd(BJRevPoint)
                End If

                If tmpv > 0.0# Then
                    BJPerc = BJAbs * 100.0# / tmpv
                End If

                .AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJ, CStr(Round(BJAbs, 3)), rsLast, True)
                .AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJPerc, CStr(Round(BJPerc, 3)), rsLast, True)
                .AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJAt, CStr(Round(BJAtPosit, 3)), rsLast, True)

                If tv.MRI(devChan) = 0 Then tmpDrr = 0.0#

#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may lose data.
                ' dR/R from the window pk-pk in the chosen units; any exception skips the result
                ' entirely.
                Try
                    BaseAmp = tv.MRV(devChan) / tv.MRI(devChan)

                    If _AmpUnits = UnitsEnum.uV Then
                        tmpDrr = 100.0# * (tmpv * 0.001F / tv.MRI(devChan)) / BaseAmp
                    ElseIf (_AmpUnits = UnitsEnum.mV) Or (_AmpUnits = UnitsEnum.mV4Pt) Then
                        tmpDrr = 100.0# * (tmpv / tv.MRI(devChan)) / BaseAmp
                    Else
                        tmpDrr = 100.0# * (tmpv / BaseAmp)
                    End If

                    .AddUserResult(rslt, Func, usrPrefix, GurAtTest.drr, CStr(Round(tmpDrr, 3)), rsLast, True)

                Catch
                End Try
#Enable Warning BC42016 ' Conversion from 'Double' to 'Single' may lose data.

            End With

        Catch ex As Exception
            ExceptionHandler("CalcSubset", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Function CheckRecords(NewDBase As String) As List(Of Short)
        ' Table-level record check delegated to the shared helper with this test's table.
        Return GenericCheckRecords(NewDBase, MyTableName)
    End Function


#End Region


#Region "Overrides NotImplemented"

    ''' <summary>
    ''' Runs the whole test. It checks preconditions and snapshots the hardware state, then selects
    ''' the channel, mux, bias and static field. For each cycle it measures the baseline and builds
    ''' the pattern (cycle 1 only), sweeps, and computes results; afterwards it restores stress and
    ''' device selection. The Finally block puts back the sweep mode, field, angle, dual-channel
    ''' mode, sensors, channel and device even after an exception or an early Exit Sub.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim StressFlag As Boolean
        Dim PrecondFlag As Boolean
        Dim rtVal As Short
        Dim MRChanStored As Short
        Dim CurMRChanStored As Short
        Dim MuxMode As Boolean
        Dim Args As TransvFieldSetup
        Dim curCycle As Short
        Dim DualChanModeStored As Boolean
        Dim TStateBefore As Boolean
        Dim FieldStored As Single
        Dim FieldAngle(1) As Single
        Dim SensorFieldXY(1) As Single

        ' Without a Z field axis the test cannot run, so it stops before anything is changed.
        If CBool(FieldSplit.GetCustom("ZAvailable", Nothing)) = False Then
            qst.UserMsgBox("The current magnet hardware/configuration does not support the test.", MsgBoxStyle.OkOnly, "Magnetic Sensor: " & SharedTestID, 0)
            Exit Sub
        End If

        If AbortTest OrElse qst.QuasiParameters.CurrentHead = -1 Then Exit Sub

        ' The two options are rejected together before any hardware state is touched.
        If ThermalComp And ForwardCurveOption = eForwCurveOpt.Continuous Then
            qst.UserMsgBox("Thermal Compensation cannot be used with Continuous FORW Curve option." & vbNewLine _
                            & "Please disable one of them and restart the test.", MsgBoxStyle.OkOnly, "Magnetic Sensor: " & SharedTestID, 0)
            Exit Sub
        End If

        ' Everything else, including the Finally restore, runs only when CheckMuxMode succeeds; it
        ' also reports through MuxMode whether mux routing is in use.
        If CheckMuxMode(CShort(_DeviceType), 6, _DevicelName, ErrModID, MuxMode) Then

            ' Saved here so that the Finally block can put back the device type and custom channel
            ' changed in mux mode.
            Dim devEID = _DeviceType
            Dim devNameID = qst.ChannelManager.CurrentCustomChannel

            With qst.QSTHardware
                TStateBefore = .SensorsEnabled
                FieldStored = .GetField(.FieldChannel)
                SensorFieldXY(0) = FieldSplit.StaticFieldX
                SensorFieldXY(1) = FieldSplit.StaticFieldY

                DualChanModeStored = .DualChanMode
                Try
                    If FSPresent Then
                        FieldSplit.GetFieldAngle(FieldAngle(0), FieldAngle(1))
                    End If
                    Dim singleCapMode = (qst.QuasiParameters.CaptureBothChannels And Not qst.Hardware.DualChanMode)

                    ' Sensors stay disabled for the whole run and are re-enabled from TStateBefore
                    ' in Finally.
                    .SensorsEnabled = False
                    ' Must be set before any calculation, since CalcTransferNew and VBiasRescaleY
                    ' call it.
                    RemoveBleedOff = BleedOffRemovalFunction()

                    ' Restarts the timer whose elapsed seconds postCycles stores with the results.
                    algStep.sw.Reset()
                    If qst.OptionsParameters.AutoClearResults Then ClearResults(False)
                    qst.Normalization.InitTest2(TestID, Setup)
                    ' Adaption will return wither 1st or 2nd order field, only 1st order possible with metallic samples
                    qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)

                    Stress.EnableDualChannel = Me.DualChannelCapable
                    Precond.EnableDualChannel = Me.DualChannelCapable
                    StressFlag = Stress.HasEnabledStressItems()
                    PrecondFlag = Precond.HasEnabledStressItems()
                    Try
                        MRChanStored = CShort(MRChan)
                        CurMRChanStored = qst.QSTHardware.MRChannel

                        ' A disabled channel throws, which only sets AbortTest; setup continues
                        ' and the cycle loop stops at its first check.
                        Select Case MRChan
                            Case eMRChan.CH0
                                If Not qst.Barx2G3Parameters.ChannelEnabled(CShort(0)) Then
                                    Throw New Exception("Cannot run on CH0 because the channel is not enabled. Please check the channel selections in your Wafer Driver." + vbCrLf)
                                End If
                                qst.QSTHardware.MRChannel = MR1
                            Case eMRChan.CH1
                                If Not qst.Barx2G3Parameters.ChannelEnabled(CShort(1)) Then
                                    Throw New Exception("Cannot run on CH1 because the channel is not enabled. Please check the channel selections in your Wafer Driver." + vbCrLf)
                                End If
                                qst.QSTHardware.MRChannel = MR2
                            Case eMRChan.Selected
                        End Select
                    Catch ex As Exception
                        ExceptionHandler("RunTest", ex, ErrModID)
                        AbortTest = True
                    End Try

                    algStep.CurChan = qst.QSTHardware.MRChannel
                    ' The other channel index: 0 gives 1 and 1 gives 0.
                    algStep.notCurChan = 1 - qst.QSTHardware.MRChannel

                    ' creates a data row and makes the column of field data and marks the buffers for dirity
                    'make sure the tests results are per this test specifics
                    Iterator.InitResultList(Of clsTempVar)(colResults)
                    ' Builds the per-device result columns before any data arrives.
                    Iterator.IterateAction(AddressOf InitResult, True)

                    ' Dual-channel mode is turned off when the sweep is non-zero and the heads on
                    ' the two channels have different field polarity.
                    If _CoarseSweep <> 0.0# AndAlso qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.CurChan)) <> qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.notCurChan)) Then
                        .DualChanMode = False
                    End If

                    ' Waits for the preheat timer to finish while keeping the UI responsive.
                    Do While qst.GetMainModNew.tmrPreHeatEnabled
                        System.Windows.Forms.Application.DoEvents()
                    Loop

                    ' In mux mode, the device type is forced to aux and the stored device name
                    ' becomes the custom channel for the run.
                    If MuxMode Then
                        _DeviceType = Application.eDevices.aux
                        qst.ChannelManager.CurrentCustomChannel = _DevicelName
                    End If

                    ' Also fills Args, which GenNProgTCFieldPattern uses on cycle 1.
                    SwMode = DetermineTransMode(XYAngle, XYField, Precond, ErrModID, Args)
                    FieldSplit.SetCustom("SweepFieldMode", True, SwMode)

                    If FSPresent Then
                        FieldSplit.SetFieldAngle(XYAngle, 90.0!)
                        Dim LocRad As Single = CSng(XYAngle / 180.0! * PI)

                        ' Splits XYField by XYAngle with trig values rounded to 5 places; for
                        ' example, 20 Oe at 60° gives X = 10 and Y = 17.3206.
                        FieldSplit.StaticFieldX = CSng(XYField * Round(Cos(LocRad), 5))
                        FieldSplit.StaticFieldY = CSng(XYField * Round(Sin(LocRad), 5))
                    End If

                    If Not qst.QSTHardware.DualChanMode Then
                        If PrecondFlag Then
                            Precond.RunStress2(clsStress.StressMode.strStoreParams)
                            Precond.RunStress2(clsStress.StressMode.strRunStress)
                        End If
                        ' Saved after preconditioning and before the device and bias are selected;
                        ' Finally restores it.
                        Iterator.SaveState()
                        VBiasSelectDeviceUnderTest(_DeviceType, SavedVals, False)
                        ' In single-capture mode, both channels get the bias (channel code 2);
                        ' otherwise only the current channel does.
                        If singleCapMode Then
                            SetVBias(CShort(2))
                        Else
                            SetVBias(algStep.CurChan)
                        End If
                        ' The preview hook runs once the bias is applied, after which the test is
                        ' flagged aborted and the cycle loop exits.
                        If AbortAfterStartTestFunc IsNot Nothing Then
                            AbortAfterStartTestFunc.Invoke()
                            AbortTest = True
                        End If
                        If StressFlag Then Stress.RunStress2(clsStress.StressMode.strStoreParams)
                    End If

                    ' Both sweep ends must be valid fields; otherwise the test aborts, and Finally
                    ' still restores state.
                    If Not ValidateField(_SweepCenter - _CoarseSweep) Or _
                      Not ValidateField(_SweepCenter + _CoarseSweep) Then
                        AbortTest = True
                        Exit Sub
                    End If

                    For curCycle = 1 To _Cycles
                        If AbortTest Then Exit Sub
                        algStep.Cycle = curCycle
                        If StressFlag Then Stress.RunStress2(clsStress.StressMode.strRunStress)

                        .PreampABHV(True)
                        ' last element in fieldBuf
                        If Not qst.QSTHardware.DualChanMode Then

                            ' Cycle 1 alone measures the baseline at MeasureMRRAt, chooses the
                            ' input range, programs the field pattern into algStep.FieldBuf and
                            ' sizes the capture buffers; later cycles reuse all of these.
                            If curCycle = 1 Then
                                .SetField(.FieldChannel, lMeasureMRRAt)
                                Iterator.IterateAction(AddressOf AdjustOffsetMeasureR, False)
                                .TCSplitSelectInput(MeasureRange < ISOLowRangeThreshold)

                                Dim tmpTCSetup As TransvPatSetup = Nothing
                                tmpTCSetup.CoarseSweep = _CoarseSweep
                                tmpTCSetup.CoarseInc = _CoarseInc
                                tmpTCSetup.FineSweep = _FineSweep
                                tmpTCSetup.FineInc = _FineInc
                                tmpTCSetup.SweepCenter = _SweepCenter
                                tmpTCSetup.Polarity = qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.CurrentHead)

                                ' The last argument asks for the full-set pattern when the sweep
                                ' mode is ParallelFullSet.
                                If Not GenNProgTCFieldPattern(tmpTCSetup, Args, False, algStep.FieldBuf, SwMode = QPSSplitLib.iSweepFieldIntrf.SweepMode.ParallelFullSet) Then
                                    AbortTest = True
                                    Exit Sub
                                End If

                                .TCSplitSetAvg(_Average)
                                Iterator.IterateAction(AddressOf ReDimPDBuffer2, True)

                            End If

                            ' Runs every cycle but uses the baseline MRV and MRI from cycle 1.
                            Iterator.IterateAction(AddressOf MeasureISOCor, False)
                        End If  ' capturetwochannels

                        If Not .DualChanMode Then
                            ' Parks the field at the low end of the sweep before the sweep starts.
                            .SetField(.FieldChannel, -_CoarseSweep + _SweepCenter)
                        End If

                        ' A non-empty file name replays stored data into the first result instead
                        ' of measuring.
                        If algStep.FileName <> "" Then
                            TransferFromFile(colResults(0), curCycle, algStep.FileName)
                        Else
                            If .Present OrElse dbgAlwaysRun Then
                                DoRunTransfer(curCycle)
                            End If
                        End If
                        Iterator.IterateAction(AddressOf endofcycle, True)

                        ' Fraction of cycles done; for example, cycle 2 of 5 gives 0.4.
                        QSTProgress(Me) = curCycle / _Cycles

                    Next

                    If StressFlag Then
                        Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                        ' Cleared so that Finally does not restore stress a second time; Precond
                        ' below is handled the same way.
                        StressFlag = False
                    End If
                    Iterator.IterateAction(AddressOf postCycles, True)

                    If PrecondFlag Then
                        Precond.RunStress2(clsStress.StressMode.strrestoreparams)
                        PrecondFlag = False
                    End If

                    If Not qst.QSTHardware.DualChanMode Then
                        Dim temp = MeasureRange
                        ' Re-selects the measure range and writes back the value chosen, then
                        ' restores the device selection saved before the sweep.
                        VBiasSelectMeasRange(temp, rtVal, -1)
                        MeasureRange = temp
                        VBiasSelectDeviceUnderTest(_DeviceType, SavedVals, True)

                        ' For mV4Pt, the mux addresses recorded in AdjustOffsetMeasureR are
                        ' written back.
                        If _AmpUnits = UnitsEnum.mV4Pt Then
                            qst.Barx2G3Parameters.MuxAddr = algStep.MuxAddr
                            qst.Barx2G3Parameters.ISOMuxAddr = algStep.ISOMuxAddr
                        End If
                    End If

                Catch ex As Exception
                    ExceptionHandler("RunTest", ex, ErrModID)
                Finally
                    ' Sweep mode returns to Parallel on every exit path.
                    FieldSplit.SetCustom("SweepFieldMode", False, QPSSplitLib.iSweepFieldIntrf.SweepMode.Parallel)

                    Iterator.RestoreState()

                    If StressFlag Then
                        Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                    End If

                    If PrecondFlag Then
                        Precond.RunStress2(clsStress.StressMode.strrestoreparams)
                    End If
                    .SetField(.FieldChannel, FieldStored)
                    If FSPresent Then
                        FieldSplit.SetFieldAngle(FieldAngle(0), FieldAngle(1))
                        FieldSplit.StaticFieldX = SensorFieldXY(0)
                        FieldSplit.StaticFieldY = SensorFieldXY(1)
                    End If

                    .DualChanMode = DualChanModeStored
                    .SensorsEnabled = TStateBefore

                    MRChan = CType(MRChanStored, eMRChan)
                    qst.QSTHardware.MRChannel = CurMRChanStored

                    If MuxMode Then
                        _DeviceType = devEID
                        qst.ChannelManager.CurrentCustomChannel = devNameID
                    End If
                End Try       ' DualChanMode Section
            End With
        End If
    End Sub

    ''' <summary>
    ''' Reads the bias current of the channels in the mask and stores it in MRIRet scaled by 1000
    ''' and divided by the measure gain. Channel code 2 switches to both channels for one read and
    ''' then restores MRChannel, while other codes read only the masked channels, so unmasked
    ''' entries keep their old values.
    ''' </summary>
    Private Sub MeasureI(ByRef chan As Short, ByRef MRIRet() As Single)
        Dim vals(1) As Single
        Dim idx As Short
        With qst.Barx2G3Parameters
            With qst.QSTHardware

                If chan = 2 Then
                    qst.QSTHardware.TCSplitSelectInput(False)

                    idx = qst.QSTHardware.MRChannel
                    qst.QSTHardware.MRChannel = MR1MR2
                    qst.QSTHardware.HReadADCRet(10, 0, vals(0), vals(1))
                    ' Raw readings lose the DC offset and the ISO amp offset (the latter scaled by
                    ' 0.001) before gain scaling.
                    vals(0) = CSng(vals(0) / .DCVGain(0) - qst.Barx2G3Parameters.DCVOffset(0) / 1000.0# - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(0))
                    vals(1) = CSng(vals(1) / .DCVGain(1) - qst.Barx2G3Parameters.DCVOffset(1) / 1000.0# - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(1))
                    qst.QSTHardware.MRChannel = idx
                Else
                    If (chan + 1) And 1 Then vals(0) = .HReadLoGain(0, 10, 0) - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(0)
                    If (chan + 1) And 2 Then vals(1) = .HReadLoGain(1, 10, 0) - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(1)
                End If

                If (chan + 1) And 1 Then MRIRet(0) = 1000 * vals(0) / qst.Barx2G3Parameters.ISOMeasureGain(0)
                If (chan + 1) And 2 Then MRIRet(1) = 1000 * vals(1) / qst.Barx2G3Parameters.ISOMeasureGain(1)
                ' A zero current becomes 0.00001, because MRV/MRI and VBias/MRI are computed from
                ' these values later.
                If MRIRet(0) = 0.0# Then MRIRet(0) = 0.00001
                If MRIRet(1) = 0.0# Then MRIRet(1) = 0.00001

            End With
        End With
    End Sub

    ''' <summary>
    ''' Connects to the database and hands the owning test ID and setup to stress, preconditioning,
    ''' results definition and Iterator before each of them loads its data.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            GenericSetDBase(Dbptr, NewDBase)
            Stress.OwnerTestID = TestID
            Stress.OwnerSetupNumber = Setup

            Stress.SetDBase(NewDBase, Nothing)
            Precond.OwnerTestID = TestID
            Precond.OwnerSetupNumber = Setup

            Precond.SetDBase(NewDBase, Nothing)
            ResultDefs.OwnerSetupNumber = Setup
            ResultDefs.OwnerTestID = TestID
            ResultDefs.SetDBase(NewDBase)
            Iterator.SetDBase(TestID, Setup, NewDBase)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Saves every setting to this setup's row, creating the row when it is missing, then saves
    ''' stress, preconditioning, result definitions and Iterator. The second Try runs even if
    ''' writing the fields failed, and the connection is closed in its Finally.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim Da As OleDbDataAdapter
        Dim Rec As DataRow
        Dim DT As New DataTable
        Dim Cb As OleDbCommandBuilder
        Da = New OleDbDataAdapter("SELECT * FROM " & MyTableName & " WHERE Setup=" & Setup, Dbptr)
        Cb = New OleDbCommandBuilder(Da)
        ' Brackets quote column names in the generated update command.
        Cb.QuotePrefix = "["
        Cb.QuoteSuffix = "]"
        Try

            Dbptr.Open()
            Da.UpdateCommand = Cb.GetUpdateCommand

            ' A missing row is added blank, so Update inserts it instead of updating.
            If Da.Fill(DT) = 0 Then DT.Rows.Add()

            Rec = DT.Rows(0)

            Rec("Setup") = Setup
            Rec("Cycles") = _Cycles
            Rec("Averages") = _Average
            Rec("ChartOption") = ChartOption
            Rec("CoarseSweep") = _CoarseSweep
            Rec("CoarseInc") = _CoarseInc
            Rec("FineSweep") = _FineSweep
            Rec("FineInc") = _FineInc
            Rec("SweepCenter") = _SweepCenter
            Rec("VBias") = _VBias
            Rec("DeviceType") = _DeviceType
            Rec("DeviceName") = _DevicelName
            Rec("MeasureRange") = MeasureRange
            Rec("AmpUnits") = _AmpUnits
            Rec("MeasureMRRAt") = lMeasureMRRAt
            Rec("Apply4PtCor") = Apply4ptcorrection
            Rec("ForwCurveOpt") = ForwardCurveOption
            Rec("ThermalComp") = _ThermalComp
            Rec("XYField") = XYField
            Rec("XYAngle") = _XYAngle
            Rec("MRChan") = _MRChan

        Catch ex As Exception

            ExceptionHandler("StoreParameters", ex, ErrModID)
        End Try
        Try
            Da.Update(DT)

            Stress.StoreParametersNew(TestID, Setup)
            Precond.StoreParametersNew(TestID, Setup)

            ResultDefs.StoreParameters()
            Iterator.StoreParameters()
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID As String
        Get
            Return SharedTestID
        End Get
    End Property


#End Region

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
            Return 119
        End Get
    End Property

    Public Overrides Sub GetSeriesColor(Ridx As Integer, dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        If (dataColIDX - 1) Mod 2 = 0 Then
            cl = System.Drawing.Color.Red
        Else
            cl = System.Drawing.Color.Lime
        End If
        LineType = 0
    End Sub

    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            ' Unavailable only when hardware is present and either the bar parameters are missing
            ' or no Z axis exists; without hardware the test stays available.
            Return qst.QSTHardware.Present And (Not qst.Barx2G3Parameters.Present Or
                    Not CBool(FieldSplit.GetCustom("ZAvailable", Nothing)))
        End Get
    End Property

    Public Overrides Sub RemoveRecord()
        Try
            ' Removes this setup's row and the linked stress, preconditioning, result and Iterator
            ' records, then drops the connection so that later store and restore calls return
            ' early.
            GenericRemoveRecord(Dbptr, MyTableName)
            If Stress IsNot Nothing Then Stress.DeleteStressFromDB()
            If Precond IsNot Nothing Then Precond.DeleteStressFromDB()
            ResultDefs.DeleteTestFromDB()
            Iterator.RemoveRecord()
            Dbptr = Nothing
        Catch ex As Exception
            ExceptionHandler("RemoveRecord", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the setup's row, inserting a default row first if none exists, and writes the values
    ''' straight into the backing fields, which skips the property validation. If ReMatchChnlType
    ''' reports that the device type or name had to change, StoreParameters writes the row back once
    ''' the connection is closed.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        If Dbptr Is Nothing Then Exit Sub

        Dim Rdr As OleDbDataReader
        Dim TmpCmd As OleDbCommand
        Dim UpdateTable As Boolean = False

        Try
            Dbptr.Open()
            TmpCmd = New OleDbCommand("SELECT * FROM " & MyTableName & " WHERE Setup=" & CStr(Setup), Dbptr)
            TmpCmd.ExecuteScalar()
            Rdr = TmpCmd.ExecuteReader
            ' When no row exists, a row with only Setup is inserted and the query is read again.
            If Not Rdr.Read Then
                Rdr.Close()
                Dim InsCmd As New OleDbCommand("INSERT INTO " & MyTableName &
                " (Setup) VALUES (" & Setup & ")", Dbptr)
                InsCmd.ExecuteNonQuery()
                TmpCmd.ExecuteNonQuery()
                Rdr = TmpCmd.ExecuteReader
                Rdr.Read()
            End If

            If Not Rdr Is Nothing Then

                With Rdr
                    _Cycles = CShort(.Item("Cycles"))
                    _Average = CShort(.Item("Averages"))
                    ChartOption = CType(.Item("ChartOption"), eChartOptions)
                    _CoarseSweep = CSng(.Item("CoarseSweep"))
                    _CoarseInc = CSng(.Item("CoarseInc"))
                    _FineSweep = CSng(.Item("FineSweep"))
                    _FineInc = CSng(.Item("FineInc"))
                    _SweepCenter = CSng(.Item("SweepCenter"))
                    _AmpUnits = CType(.Item("AmpUnits"), UnitsEnum)
                    MeasureRange = CSng(.Item("MeasureRange"))
                    _DeviceType = CType(.Item("DeviceType"), Application.eDevices)
                    _DevicelName = CStr(.Item("DeviceName"))
                    _VBias = CSng(.Item("VBias"))
                    lMeasureMRRAt = CSng(.Item("MeasureMRRAt"))
                    Apply4ptcorrection = CBool(.Item("Apply4PtCor"))
                    ForwardCurveOption = CType(.Item("ForwCurveOpt"), eForwCurveOpt)
                    _ThermalComp = CBool(.Item("ThermalComp"))
                    XYField = CSng(.Item("XYField"))
                    _XYAngle = CSng(.Item("XYAngle"))
                    _MRChan = CType(.Item("MRChan"), eMRChan)
                    ' UpdateTable becomes True when ReMatchChnlType returns False, which triggers
                    ' the write-back in Finally.
                    UpdateTable = Not ReMatchChnlType(_DeviceType, _DevicelName, 1, 6, True, MuxChnlTypes, ErrModID)

                End With

            End If
            Precond.RestoreParameters(TestID, Setup)
            Stress.RestoreParameters(TestID, Setup)

            ResultDefs.RestoreParameters()
            ' Registers the results again after AmpUnits is restored so that the unit labels
            ' match.
            ResultDefs.RegisterResults(colResultNames)

            RaiseRestoreParams()

            Iterator.RestoreParameters()

        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State = ConnectionState.Open Then
                Dbptr.Close()
            End If
            ' Runs after Close, because StoreParameters opens the same connection itself.
            If UpdateTable Then StoreParameters()
        End Try

    End Sub

    ''' <summary>
    ''' Registers the user result types with their help texts, the native results, the "Fine"
    ''' variants of five result types and the "HOffs" variants of the slope fields. The names must
    ''' match the ones CalculateUserResults and addHoffsSlopeResult look up. RebuildNRDict runs last
    ''' so that the lookup covers everything registered.
    ''' </summary>
    Private Sub MyRegisterResults()
        Dim idx As Integer
        Dim rsNames As List(Of String)
        Try
            With ResultDefs
                .RegisterResultType(myRsType.slp, "Enter a single value for +/- Oe range (around Sweep Center Oe) for measuring slope; or two values separated by ',' From_Field, To_Field around center field; or three values From_Field,To_Field,CenterField.", AllFields(gurSlope))
                .RegisterResultType(myRsType.atTest, "Enter a single value for +/- Oe range where to generate subset results. Or two values separate by ',' - this will be measured around Sweep Center.", AllFields(GurAtTest))
                .RegisterResultType(myRsType.HcMax, "Enter a single value for +/- Oe range (from Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(gurHCMax))
                .RegisterResultType(myRsType.HSAt, "no parameters are required", AllFields(gurHSAT))
                .RegisterResultType(myRsType.CycleRep, "Analyzes Repeatability of results. Enter a single value for +/- Oe range (from Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(gurCycleRep))
                .RegisterResultType(myRsType.MaxSlope, "Enter 3 values separated by ',': (1) +/- range in Oe around Sweep Center, (2) window size in Oe and (3) step size in Oe", AllFields(gUrMaxSlope))
                .RegisterResultType(myRsType.HSf, "Determines the spin flop (field location of Rmax rolloff) at user defined threshold: specify %PkPk for example 2.5", AllFields(gurHSF))
                .RegisterResultType(myRsType.AmpAtoe, "Returns amplitude at specified field. Two parameters separated by ',' FieldRange and ['CENTER','HOFFS' or 0]", AllFields(gurAmpat))
                .RegisterResultType(myRsType.STTMRAM, "Returns the same set of results calculated by STTMRAM.HTransfer Test", AllFields(gurSTTParams))
                .RegisterResultType(myRsType.PeakAveraging, "Additional calculation of crest and trough values. No parameters are required", AllFields(gurPeakAveraging))

                .RegisterNativeResult(myNV.[OF], "1 if measuring close or over the channel saturation limit", True)
                .RegisterNativeResult(myNV.volt, "Voltage measured across the device", True)
                .RegisterNativeResult(myNV.cur, "IBias set during the test", True)
                .RegisterNativeResult(myNV.res, "Resistance measured using 4pts, invalid on bridge measurement", True)
                .RegisterNativeResult(myNV.TwoptRes, "Calculated resistance used in the test", True)
                .RegisterNativeResult(myNV.Min, "Absolute minimum found on the curve", True)
                .RegisterNativeResult(myNV.Max, "Absolute maximum found on the curve", True)
                .RegisterNativeResult(myNV.PkpKAmp, "Max-Min", True)
                .RegisterNativeResult(myNV.PkPkAsym, "Difference between max and min data points", True)
                .RegisterNativeResult(myNV.Hyst, "Area between forward and reverse curves", True)
                .RegisterNativeResult(myNV.HystPerc, "Ratio of hysteresis to the area under curve pkpk", True)
                .RegisterNativeResult(myNV.MaxHyst, "Maximum hysteresis", True)
                .RegisterNativeResult(myNV.Drr, "PkPk over resistance or TMR", True)
                .RegisterNativeResult(myNV.DrRmin, "Delta R over Rmin", True)
                .RegisterNativeResult(myNV.BJump, "The difference between two adjacent data points", True)
                .RegisterNativeResult(myNV.BJumpPerc, "Ratio of Barkhausen jump to pkpkAmplitude", True)
                .RegisterNativeResult(myNV.BJumpAt, "Location of the BJ", True)
                .RegisterNativeResult(myNV.MaxHystAt, "Location of the largest delta between Forw and Reverse Curves", True)
                .RegisterNativeResult(myNV.MeanAmp, "The averate between min and max points. Ampunits determine the unit for this result", True)
                .RegisterNativeResult(myNV.HOffs, "Mean Amp @ (average of Frow and Reverse)", True)
                .RegisterNativeResult(myNV.HC, "Difference of H at ForwMeanAmp and RevMeanAmp", True)
                .RegisterNativeResult(myNV.voltatcent, "Voltage at H=sweep center on the transfer curve (after running stress)", True)
                .RegisterNativeResult(gurHSF.forw, "Spin Flop - 2.5% of dR rolloff from RMax on Forward sweep", True)
                .RegisterNativeResult(gurHSF.Rev, "Spin Flop - 2.5% of dR rolloff from RMax on Reverse sweep", True)
                .RegisterNativeResult(gurHSF.Avg, "Spin Flop - 2.5% of dR rolloff from RMax on Avg curve", True)

                ' Registers one "Fine <name>" native result per field of each listed type,
                ' matching the list used in CalculateUserResults.
                For Each s In New String() {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.HSAt, myRsType.CycleRep}
                    rsNames = .ResultTypes(s).RsList
                    For idx = 0 To rsNames.Count - 1
                        .RegisterNativeResult(FinePrefix & " " & rsNames(idx), "", True)
                    Next
                Next

                rsNames = .ResultTypes(myRsType.slp).RsList
                For idx = 0 To rsNames.Count - 1
                    .RegisterNativeResult(HoffsPrefix & " " & rsNames(idx), "", True)
                Next

                .RebuildNRDict()
            End With
        Catch ex As Exception
            ExceptionHandler("MyRegisterResults", ex, ErrModID)
        End Try
    End Sub

    Private Function charttypestr(idx As Object) As String
        ' Display callback for the Chart Option parameter, indexing ChartOptAr by the enum value.
        Return ChartOptAr(CInt(idx))
    End Function

    Public Function ampunitstr(idx As Object) As String
        ' Display callback for the Amp Units parameter, indexing AmpUnitLabels by the enum value.
        Return AmpUnitLabels(CInt(idx))
    End Function

    ''' <summary>
    ''' Runs a test on the Iterator's preview-start event with the abort hook set for that run only,
    ''' and clears it afterwards.
    ''' </summary>
    Private Sub myIteratorListener(fc As System.Windows.Forms.MethodInvoker)
        AbortAfterStartTestFunc = fc
        RunTest()
        AbortAfterStartTestFunc = Nothing
    End Sub

    ''' <summary>
    ''' Finishes one device's cycle. Cycle c writes forward data to column 1 + 2(c−1) and reverse
    ''' data to the next column, so cycle 3 uses columns 5 and 6. Live data is optionally mirrored
    ''' and then rescaled into AmpUnits, and field rows are added on cycle 1. When replaying a file,
    ''' the buffers are rebuilt from the table instead. Native and user results follow, and the two
    ''' curves are raised for display in Multi mode.
    ''' </summary>
    Private Sub endofcycle(rslt As ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim a As clsTempVar = CType(tempVars, clsTempVar)
        Dim ResCycle As Short
        Dim OffIdx, vbIdx As Integer

        With rslt
            ResCycle = algStep.Cycle
            OffIdx = 1 + 2 * (ResCycle - 1)
            vbIdx = OffIdx + 1

            If algStep.FileName = "" Then
                ' With software field reversal, the row order is flipped before rescaling.
                If qst.SystemParameters.SoftwareFieldReverse Then
                    MirrorTransfer(a.VoltBuf)
                End If
                VBiasRescaleY(a)

                ' Field rows are created once, on the first cycle; later cycles only fill their
                ' own columns.
                If ResCycle = 1 Then
                    For idx1 = 0 To algStep.ExtractedFBuf.GetUpperBound(0)
                        rslt.Data.Rows.Add(algStep.ExtractedFBuf(idx1))
                    Next
                End If
                For idx1 = 0 To a.VoltBuf.GetUpperBound(0)
                    With .Data.Rows(idx1)
                        .Item(OffIdx) = a.VoltBuf(idx1, 0)
                        .Item(vbIdx) = a.VoltBuf(idx1, 1)
                    End With
                Next
            Else
                ' File mode rebuilds the field axis and the two voltage columns of this cycle from
                ' the table loaded by TransferFromFile.
                ReDim algStep.ExtractedFBuf(.Data.Rows.Count - 1)
                ReDim a.VoltBuf(.Data.Rows.Count - 1, 1)
                For idx1 = 0 To algStep.ExtractedFBuf.GetUpperBound(0)
                    algStep.ExtractedFBuf(idx1) = CDbl(.Data.Rows(idx1).Item(0))
                    a.VoltBuf(idx1, 0) = CDbl(.Data.Rows(idx1).Item(OffIdx))
                    a.VoltBuf(idx1, 1) = CDbl(.Data.Rows(idx1).Item(vbIdx))
                Next
            End If

            ' Native results must come first, since CalculateUserResults reads the Hoffs row they
            ' add.
            CalcTransferNew(rslt, algStep.ExtractedFBuf, a)
            CalculateUserResults(rslt, algStep.ExtractedFBuf, a)

            If ChartOption = eChartOptions.Multi Then
                ' indicate which curves we have calculated to see
                Dim rCount = Iterator.colResultCount(rsltIDX)
                RaiseNewDataAvailable(rCount, OffIdx, -1, OffIdx - 1)
                RaiseNewDataAvailable(rCount, vbIdx, -1, vbIdx - 1)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Resets the data columns to a field column plus one forward/reverse pair per cycle with the
    ''' unit label. With 2 cycles in Ohm, the columns are "Field (Oe)", "For 1(Ohm)", "Rev 1(Ohm)",
    ''' "For 2(Ohm)", "Rev 2(Ohm)". A result column is added for each cycle after the first, and the
    ''' parameters and stress settings are attached.
    ''' </summary>
    Private Sub InitResult(rslt As ResultNet, tempvar As Object, stateChanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempvar, clsTempVar)

        With rslt.Data.Columns
            .Clear()
            .Add("Field (Oe)", GetType(Single))
            For i As Integer = 1 To _Cycles
                .Add("For " & i.ToString &
                     "(" & AmpUnitLabels(CByte(_AmpUnits)) & ")", GetType(Single))
                .Add("Rev " & i.ToString & "(" & AmpUnitLabels(CByte(_AmpUnits)) & ")", GetType(Single))
            Next
            For i As Integer = 2 To _Cycles
                rslt.Results.Columns.Add("C" & i.ToString, GetType(Single))
            Next
        End With

        rslt.AddParameters(colParameters)
        rslt.AddStressParameters(Precond, Precond.ID)
        rslt.AddStressParameters(Stress, Stress.ID)

    End Sub


#Region " Measuring Functions "
    ''' <summary>
    ''' Measures the baseline of one device at MeasureMRRAt. It reads the voltage, then the current
    ''' with range selection, and removes the amplifier offset with the field untouched. It then
    ''' reads the baseline amplitude whose scaled value becomes tv.BaseAmp, the Boff used by
    ''' VBiasRescaleY.
    ''' </summary>
    Private Sub AdjustOffsetMeasureR(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal stateChanged As Boolean, rsltIDX As Short, mux As clsMuxState)

        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        MeasureV(mux, tv)

        ' set the range to the most sensetive
        Dim rtval As Short = -1
        Dim setRange As Single
        Dim setRG As Short
        Dim lChan As Short
        If MeasureRange < ISOLowRangeThreshold Then

            ' set the 100 nm range
            setRange = 1000
            ' In the low range, the current is first read on the 1000 range and the range is then
            ' set to 1.25 × the reading × 1000 before a second read; for example, 0.4 gives 500.
            VBiasSelectMeasRange(setRange, rtval, -1)
            ' measure the highest range
            If qst.QuasiParameters.CaptureBothChannels Then
                lChan = 2%
                MeasureI(lChan, tv.MRI)

                ' set the a range step higher
                setRange = 1.25F * Max(tv.MRI(0), tv.MRI(1)) * 1000
                setRG = 1
                VBiasSelectMeasRange(setRange, -1, setRG)
                lChan = 2%
                MeasureI(lChan, tv.MRI)
            Else

                MeasureI(algStep.CurChan, tv.MRI)
                ' set the a range step higher
                setRange = 1.25F * tv.MRI(algStep.CurChan) * 1000
                setRG = 1
                VBiasSelectMeasRange(setRange, -1, setRG)
                MeasureI(algStep.CurChan, tv.MRI)
            End If

            Dim TempRange = MeasureRange
            ' Lets VBiasSelectMeasRange settle the final range and stores it back into
            ' MeasureRange.
            VBiasSelectMeasRange(TempRange, -1, -1)
            MeasureRange = TempRange
        Else
            Dim TempRange = MeasureRange
            VBiasSelectMeasRange(TempRange, rtval, -1)
            MeasureRange = TempRange

            If qst.QuasiParameters.CaptureBothChannels Then
                lChan = 2
                MeasureI(lChan, tv.MRI)
            Else
                MeasureI(algStep.CurChan, tv.MRI)
            End If

        End If

        ' For device type 0, each channel's voltage is reduced by MRI × 1000.
        If CShort(DeviceType) = 0 Then
            tv.MRV(0) = tv.MRV(0) - tv.MRI(0) * 1 * 1000
            tv.MRV(1) = tv.MRV(1) - tv.MRI(1) * 1 * 1000
        End If

        ' For mV4Pt, the mux addresses are recorded in algStep so that RunTest can restore them
        ' after the cycles.
        If _AmpUnits = UnitsEnum.mV4Pt Then
            If mux Is Nothing Then
                VBiasSetMuxforVMeasure(_DeviceType, algStep.MuxAddr, algStep.ISOMuxAddr)
            Else
                Dim cmux = CType(mux, clsMuxState2)
                VBiasSetMuxforVMeasure(clsMuxState2.DevOut(cmux.VPos), clsMuxState2.DevRet(cmux.VNeg), algStep.MuxAddr, algStep.ISOMuxAddr)
            End If
        End If

        Dim tmpVar As Boolean = qst.QSTHardware.SkipFieldinAdjustoffset
        ' The skip flag is set only around the offset adjustment so that the adjustment does not
        ' move the field, and is then restored.
        qst.QSTHardware.SkipFieldinAdjustoffset = True
        qst.QSTHardware.AdjustOffsetSmart(2, False)
        qst.QSTHardware.SkipFieldinAdjustoffset = tmpVar
        qst.QSTHardware.HReadAmpDual(100, tv.AMR(0), tv.AMR(1), MeasureRange < ISOLowRangeThreshold)
        tv.HGOffset(0) = qst.QSTHardware.GetOffset(0)
        tv.HGOffset(1) = qst.QSTHardware.GetOffset(1)

        ' The amplitude sign follows the bias sign so that the baseline matches the signal
        ' polarity.
        If qst.QSTHardware.GetBias(0) < 0 Then
            tv.AMR(0) *= -1
        End If
        If qst.QSTHardware.GetBias(1) < 0 Then
            tv.AMR(1) *= -1
        End If

        ' Scaled by 1e6 to match the capture buffer, which stores readings scaled the same way;
        ' for example, an AMR of 0.000012 gives 12.
        tv.BaseAmp(algStep.CurChan) = CSng(1000000.0 * tv.AMR(algStep.CurChan))
        tv.BaseAmp(algStep.notCurChan) = CSng(1000000.0 * tv.AMR(algStep.notCurChan))

    End Sub

    Private Sub ReDimPDBuffer2(rslt As ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        ' Each field point holds the wasted samples plus the averaged ones, matching the block
        ' layout ExtractX expects.
        ReDimPDBuffer(algStep.FieldBuf, CShort(qst.QSTHardware.TCSplitWastedSamples + _Average), _Cycles, tv.pdBufferSub)
    End Sub

    ''' <summary>
    ''' Computes, per channel, how far the 2-point resistance (VBias/MRI minus offset) lies from the
    ''' 4-point MRV/MRI; for example, VBias 100, MRI 1, offset 5 and MRV 90 give 95 − 90 = 5.
    ''' VBiasRescaleY then folds this into Ioff.
    ''' </summary>
    Private Sub MeasureISOCor(rslt As ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv = CType(tempVars, clsTempVar)
        ' Find the current at the base field to compensate for Ioff
        If Apply4ptcorrection Then

            For Each i In {0, 1}
                Dim actual As Single
                Dim meas As Single
                actual = tv.MRV(i) / tv.MRI(i)
                meas = _VBias / tv.MRI(i) - ISOResOffset(CByte(i), _DeviceType)
                tv.isoCorrection(i) = meas - actual
            Next
        Else
            ' ReDim resets both corrections to zero when the correction is off.
            ReDim tv.isoCorrection(1)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Finishes one device after all cycles. It builds the chosen chart view and calculates
    ''' statistics. It then raises result and info events, records normalization and grading, and
    ''' logs the results.
    ''' </summary>
    Private Sub postCycles(rslt As ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim a As clsTempVar = CType(tempVars, clsTempVar)
        Dim col As Integer = Iterator.colResultCount(rsltIDX)

        'higlight an AVG curve for data exploration, DB Application will pick the first curve as default
        If ChartOption = eChartOptions.AvgCurve Then
            ' With more than one cycle, the averaged curve is built before the first two curves
            ' are raised.
            If _Cycles > 1 Then rslt.GetRawAvg(2)
            RaiseNewDataAvailable(col, 1, -1, 0)
            RaiseNewDataAvailable(col, 2, -1, 1)

        ElseIf ChartOption = eChartOptions.RangeCurve Then
            If _Cycles > 1 Then
                GetRawRange(rslt, 2)
                RaiseNewDataAvailable(col, 1, -1, 0)
                RaiseNewDataAvailable(col, 2, -1, 1)
                RaiseNewDataAvailable(col, 3, -1, 2)
                RaiseNewDataAvailable(col, 4, -1, 3)

                ' After the range curves are built, columns 1 to 4 are renamed to the minimum and
                ' maximum forward and reverse curves.
                With rslt.Data.Columns
                    Dim colSfx = "(" & AmpUnitLabels(CByte(_AmpUnits)) & ")"
                    .Item(1).ColumnName = "Fmin " & colSfx
                    .Item(2).ColumnName = "Rmin " & colSfx
                    .Item(3).ColumnName = "Fmax " & colSfx
                    .Item(4).ColumnName = "Rmax " & colSfx

                End With
            Else
                RaiseNewDataAvailable(col, 1, -1, 0)
                RaiseNewDataAvailable(col, 2, -1, 1)

            End If
        End If

        rslt.CalcStats2(False, 1)
        RaiseNewResultsAvailable(New Integer() {rsltIDX})
        qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rslt)
        qst.GradingParameters.GradeTestNet2(Me, rsltIDX)
        ' Elapsed time is stored in seconds, converted from the stopwatch's milliseconds.
        rslt.AddInfo2(Me, algStep.sw.ElapsedTimems() / 1000.0!, qst.QuasiParameters.CurInfo)
        RaiseNewInfoAvailable()
        ' Logging is skipped after an abort, and in production mode it is also skipped for the
        ' result at index 0.
        If Not AbortTest AndAlso (rsltIDX > 0 Or Not qst.QuasiParameters.ProductionMode) Then
            qst.QuasiParameters.LogResults2(Me, rsltIDX, 1, 1, True)
        End If

    End Sub

    ''' <summary>
    ''' Resets the DC gain for the current range and stores the per-channel gain that MeasAmp
    ''' divides by: the hardware DC gain in the high range, or amp gain × bar DC gain in the low
    ''' range.
    ''' </summary>
    Private Sub getGain(rslt As ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim a As clsTempVar = CType(tempVars, clsTempVar)
        With qst.Barx2G3Parameters
            .ResetDCGain(MeasureRange < ISOLowRangeThreshold)

            If MeasureRange >= ISOLowRangeThreshold Then
                a.VGain(0) = CSng(qst.QSTHardware.DCVGain(0))
                a.VGain(1) = CSng(qst.QSTHardware.DCVGain(1))
            Else
                a.VGain(0) = CSng(qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0))
                a.VGain(1) = CSng(qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1))
            End If
        End With
    End Sub

#Region "Sweep Test measuring Functions"
    ''' <summary>
    ''' Captures the whole sweep for one device into this cycle's column of the capture buffer. The
    ''' channel is switched to both inputs when there is no pin mux (and the tester config differs
    ''' from CONFIGHSA) or when the pin mux is disconnected, and then restored. The samples are
    ''' scaled into the same units as MeasAmp and averaged per field point into rawVoltBuf.
    ''' </summary>
    Private Sub FastMeasureAmp(rslt As ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)

        With qst.QSTHardware
            Dim save As Short = .MRChannel
            If Not .DualChanMode Then
                save = .MRChannel

                ' record
                If .TesterConfig <> CONFIGHSA AndAlso Not qst.Barx2G3Parameters.PinMuxPresent Then .MRChannel = MR1MR2
                If qst.Barx2G3Parameters.PinMuxPresent Then
                    If qst.Barx2G3Parameters.PinMux.State = iPinMuxControl.MuxState.Disconnected Then
                        .MRChannel = MR1MR2
                    End If
                End If

                .TCSplitSetAvg(_Average)
                .TCSplitCaptureWaveform(tv.pdBufferSub, algStep.Cycle, 1)

                ' The high-gain scaling is chosen exactly when the range is below the low-range
                ' threshold, as in getGain.
                TCSplitScaleWaveform(tv.pdBufferSub, algStep.Cycle - 1S, MeasureRange < ISOLowRangeThreshold)

                .MRChannel = save

            End If
            ExtractX(algStep.FieldBuf, algStep.Cycle - 1, tv.pdBufferSub, tv.rawVoltBuf)

        End With
    End Sub

    ''' <summary>
    ''' Copies one already-averaged value per field point from this cycle's column; stepped readings
    ''' need no averaging because MeasAmp averages in the hardware read.
    ''' </summary>
    Private Sub ExtractXManual(rslt As ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)

        Try
            Dim lfieldPos As Integer
            Dim devChan As Short = qst.QSTHardware.MRChannel
            Dim szFieldBuf As Integer = algStep.FieldBuf.GetUpperBound(0) + 1

            ReDim tv.rawVoltBuf(szFieldBuf - 1)

            ' loop though the buffer by increments of 2 Channels*(number of reads per field)
            For lfieldPos = 0 To szFieldBuf - 1
                tv.rawVoltBuf(lfieldPos) = tv.pdBufferSub(devChan, lfieldPos, algStep.Cycle - 1)
            Next
        Catch ex As Exception
            ExceptionHandler("ExtractXManual", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Reads both channels averaged over Average samples at the current field, divides them by the
    ''' gains from getGain and stores them × 1e6 at row algStep.dataRow of this cycle; for example,
    ''' 0.00002 with gain 1 becomes 20.
    ''' </summary>
    Private Sub MeasAmp(rslt As ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim vlt(1) As Single
        With qst.QSTHardware
            .HReadADCRet(_Average, 0, vlt(0), vlt(1))

            vlt(0) = vlt(0) / tv.VGain(0)
            vlt(1) = vlt(1) / tv.VGain(1)

            tv.pdBufferSub(0, algStep.dataRow, algStep.Cycle - 1) = 1000000.0F * vlt(0)
            tv.pdBufferSub(1, algStep.dataRow, algStep.Cycle - 1) = 1000000.0F * vlt(1)
        End With

    End Sub

    ''' <summary>
    ''' Splits the raw trace into aligned forward and reverse curves using the shape of the field
    ''' pattern. The lead-in is the run of points getting closer to the final field value, the S
    ''' segment rises after it, and the Q segment falls after the S peak. Forward values get the
    ''' inductive pickup added and reverse values have it subtracted.
    ''' </summary>
    Private Sub postSweepExtractData(rslt As ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim Idx As Integer
        Dim QcurveStPoint As Integer
        Dim QcurveFin As Integer
        Dim SCurveSt As Integer
        Dim SCurveFin As Integer
        Dim Vstart As Single = 0.0#
        Dim Fmax As Double
        Dim MaxFState As Integer
        Dim dumBias, vbase As Single
        Dim szFbuf As Integer

        szFbuf = algStep.FieldBuf.GetUpperBound(0) + 1

        ' The last programmed field is the target that the lead-in approaches.
        Fmax = algStep.FieldBuf(szFbuf - 1)

        MaxFState = 0
        For Idx = 1 To szFbuf - 1
            ' Advances while each point gets closer to the final field and stops at the first one
            ' that does not.
            If (Abs(algStep.FieldBuf(Idx) - Fmax) < Abs(algStep.FieldBuf(MaxFState) - Fmax)) Then
                MaxFState = Idx
            Else
                Exit For
            End If
        Next

        If ThermalComp Then
            ' Drift correction is applied from the end of the lead-in onward, so the lead-in
            ' values are untouched.
            DoThermalComp(tv.rawVoltBuf, MaxFState)
        End If

        SCurveSt = MaxFState + 1
        ' SCurveFin ends up at the last point still above its predecessor, the top of the rise;
        ' for example, fields −1, 0, 1, 0 after the lead-in stop at the 1.
        For Idx = SCurveSt To szFbuf - 2
            If algStep.FieldBuf(Idx) > algStep.FieldBuf(Idx - 1) Then
            Else
                Exit For
            End If
        Next
        SCurveFin = Idx - 1

        QcurveStPoint = SCurveFin + 1
        ' QcurveFin is the last point still below its predecessor.
        For Idx = QcurveStPoint To szFbuf - 2
            If algStep.FieldBuf(Idx) < algStep.FieldBuf(Idx - 1) Then
            Else
                Exit For
            End If
        Next
        QcurveFin = Idx - 1

        ' first point of S, last point of Q 
        If Not AbortTest Then
            dumBias = qst.QSTHardware.GetInductivePickup()
            ' The pickup correction changes sign with field polarity 1.
            If qst.QSTHardware.FieldPolarity = 1 Then
                dumBias = dumBias * -1
            End If

            With rslt.Data
                ' Both output columns have as many rows as the falling segment, peak included.
                Dim sz As Integer = 1 + QcurveFin - SCurveFin
                ReDim algStep.ExtractedFBuf(sz - 1)
                ReDim tv.VoltBuf(sz - 1, 1)

                sz = 0

                ' Spliced takes the tail after the fall and then the rise from the end of the
                ' lead-in; Continuous takes the pattern from its start up to the peak.
                If ForwardCurveOption = eForwCurveOpt.Spliced Then
                    For Idx = QcurveFin To szFbuf - 2
                        algStep.ExtractedFBuf(sz) = algStep.FieldBuf(Idx)
                        vbase = CSng(tv.rawVoltBuf(Idx) - Vstart)
                        tv.VoltBuf(sz, 0) = (vbase) + dumBias
                        sz += 1
                    Next
                    For Idx = MaxFState To SCurveFin
                        algStep.ExtractedFBuf(sz) = algStep.FieldBuf(Idx)
                        vbase = CSng(tv.rawVoltBuf(Idx) - Vstart)
                        tv.VoltBuf(sz, 0) = (vbase) + dumBias
                        sz += 1
                    Next
                Else
                    For Idx = 0 To SCurveFin
                        algStep.ExtractedFBuf(sz) = algStep.FieldBuf(Idx)
                        vbase = CSng(tv.rawVoltBuf(Idx) - Vstart)
                        tv.VoltBuf(sz, 0) = (vbase) + dumBias
                        sz += 1
                    Next
                End If
                ' The falling segment is written from the last row upward, so each reverse row
                ' lines up with the forward row of the same field.
                For Idx = SCurveFin To QcurveFin
                    vbase = CSng(tv.rawVoltBuf(Idx) - Vstart)
                    sz -= 1
                    tv.VoltBuf(sz, 1) = (vbase) - dumBias
                Next

            End With
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Reports HR3 when EEPROM field 1 of the bar interface contains "HR3", otherwise the regular
    ''' board type.
    ''' </summary>
    Public Function getBrdRev() As Short
        Dim ee As EEFrEnd = qst.Barx2G3Parameters.BarInterfEE
        Dim reg As Short = 1
        If CType(ee, EEPROM).EEGetField(reg).Contains("HR3") Then
            Return eBrdType.HR3
        Else
            Return eBrdType.Reg
        End If
    End Function

    ''' <summary>
    ''' Multiplies one cycle column of the capture buffer by 1e6 / gain for every channel in the
    ''' MRChannel mask; the high-gain case uses amp gain × bar DC gain. For example, a gain of 500
    ''' gives a factor of 2000. Nothing changes in dual-channel mode.
    ''' </summary>
    Private Sub TCSplitScaleWaveform(ByRef pdBuffer(,,) As Single, ByRef pdColNum As Short, Optional ByVal HighGain As Boolean = True)
        Dim i As Short
        Dim DevChanCnvrFctr = New Single() {0.0F, 0.0F}, ScalingFactor = New Single() {0.0F, 0.0F}
        Dim IndexX As Integer

        With qst.QSTHardware
            If Not .DualChanMode Then
                If HighGain Then
                    DevChanCnvrFctr(0) = CSng(qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0))
                    DevChanCnvrFctr(1) = CSng(qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1))
                Else
                    DevChanCnvrFctr(0) = CSng(.DCVGain(0))
                    DevChanCnvrFctr(1) = CSng(.DCVGain(1))
                End If

                ScalingFactor(0) = 1000000.0F / DevChanCnvrFctr(0)
                ScalingFactor(1) = 1000000.0F / DevChanCnvrFctr(1)

                For i = 0 To 1
                    If ((.MRChannel + 1) And (i + 1)) Then
                        For IndexX = 0 To pdBuffer.GetUpperBound(1)
                            pdBuffer(i, IndexX, pdColNum) = pdBuffer(i, IndexX, pdColNum) * ScalingFactor(i)
                        Next
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Linear drift correction applied from index0 to the last point. When the last point is
    ''' higher, the amount added starts at EndOffset/2 and drops by EndDeltaV per point. Otherwise
    ''' the amount subtracted starts at EndOffset/2 and drops by EndDeltaV per point. Example:
    ''' index0 0, five points, V(0) = 0 and V(4) = 10 give EndOffset 10, EndDeltaV 2 and added
    ''' amounts 5, 3, 1, -1, -3.
    ''' </summary>
    Private Sub DoThermalComp(ByRef voltvals() As Double, index0 As Integer)
        ' Called from postSweepExtractData with index0 set to the end of the lead-in, so that span
        ' is not shifted.
        Dim length = voltvals.Length - 1
        Dim ForwardWasHigher As Boolean
        ForwardWasHigher = voltvals(length) > voltvals(index0)

        'ending offset
        Dim EndOffset As Single = Abs(CSng(voltvals(index0) - voltvals(length)))

        ' step size 
        Dim EndDeltaV As Single = EndOffset / (voltvals.Length - index0)
        Dim DeltaVCount As Integer = 0

        If ForwardWasHigher Then
            For index As Integer = index0 To length
                voltvals(index) += (EndOffset / 2 - DeltaVCount * EndDeltaV)
                DeltaVCount += 1
            Next
        Else
            For index As Integer = index0 To length
                voltvals(index) -= (EndOffset / 2 - DeltaVCount * EndDeltaV)
                DeltaVCount += 1
            Next
        End If
    End Sub

    Public Sub RebuildChannels()
        ' Fills the device-type names and the mux channel names in one call; DeviceType,
        ' DeviceTypeStr and RestoreParameters rely on both.
        modMain.RebuildChannels(mvarChnlTypes, MuxChnlTypes)
    End Sub

#Region " Private Class "
    ''' <summary>
    ''' Holds the exact native result names used as keys when registering, enabling and adding
    ''' results; ResultDefs_CheckUnits also matches several of them to append units, so changing a
    ''' string changes which result it labels.
    ''' </summary>
    Private Class NV
        Public [OF] As String
        Public volt As String
        Public cur As String
        Public res As String
        Public TwoptRes As String
        Public PkPkAsym As String
        Public HystPerc As String
        Public Drr As String
        Public DrRmin As String
        Public BJumpPerc As String
        Public BJumpAt As String
        Public MaxHystAt As String
        Public HOffs As String
        Public HC As String
        Public Min As String
        Public Max As String
        Public PkpKAmp As String
        Public Hyst As String
        Public MaxHyst As String
        Public BJump As String
        Public MeanAmp As String
        Public voltatcent As String
        Public Sub New()
            [OF] = "Overflow"
            volt = "Voltage (mV)"
            cur = "Current (uA)"
            res = "Resistance (Ohm)"
            TwoptRes = "2Pt Resistance (Ohm)"
            PkPkAsym = "Pk-Pk Asym (%)"
            HystPerc = "Hysteresis (%)"
            Drr = "Delta R/R (%)"
            DrRmin = "dR/Rmin (%)"
            BJumpPerc = "Barkh. Jump (%)"
            BJumpAt = "Barkh. Jump at (Oe)"

            MaxHystAt = "Max Hyst at (Oe)"
            HOffs = "Hoffs (Oe)"
            HC = "Hc (Oe)"

            Min = "Min"
            Max = "Max"
            PkpKAmp = "Pk-Pk Amp"
            Hyst = "Hysteresis"
            MaxHyst = "Max Hyst"
            BJump = "Barkh. Jump"
            MeanAmp = "Mean Amp"
            voltatcent = "Voltage @Center (mV)"

        End Sub
    End Class

    ''' <summary>
    ''' Result-type keys passed to RegisterResultType and matched in CalculateUserResults and
    ''' ResultDefs_ValidateParameter.
    ''' </summary>
    Private Class rsTypes
        Public slp As String
        Public atTest As String
        Public HcMax As String
        Public CycleRep As String
        Public MaxSlope As String
        Public HSAt As String
        Public HSf As String
        Public AmpAtoe As String
        Public STTMRAM As String
        Public PeakAveraging As String
        Public Sub New()
            slp = "Slope"
            atTest = "At Test"
            HcMax = "Hc Max"
            CycleRep = "CycleRep"
            MaxSlope = "Max Slope"
            HSAt = "HSat"
            HSf = "Hsf"
            AmpAtoe = "Amp At Oe"
            STTMRAM = "STT"
            PeakAveraging = "Peak Averaging"

        End Sub
    End Class

    ''' <summary>
    ''' State shared by all per-device callbacks in one run: the programmed field pattern, the
    ''' aligned field axis produced by postSweepExtractData, the 1-based cycle number, the field row
    ''' being stepped, the current and other channel, the replay file name, the timer and the saved
    ''' mux addresses.
    ''' </summary>
    Public Class clsAlgState
        Public FileName As String = ""
        Public FieldBuf() As Double
        Public ExtractedFBuf() As Double
        Public Cycle As Short
        Public dataRow As Integer
        Public CurChan As Short
        Public notCurChan As Short

        Friend sw As New CStopWatchMM
        Friend MuxAddr As Short
        Friend ISOMuxAddr As Short
    End Class

    ''' <summary>
    ''' Per-device working data: the capture buffer, baseline current and voltage per channel, Hc
    ''' crossings, baseline amplitude and amplifier offsets, gains, the raw trace, the two-column
    ''' curve and the 4-point correction.
    ''' </summary>
    Private Class clsTempVar
        Public pdBufferSub(,,) As Single ' the array to receive the waveform reads
        Public MRI(1) As Single
        Public MRV(1) As Single
        Public HCs(1) As Double
        Public BaseAmp(1) As Single
        Public BaseRes(1) As Single
        Public AMR(1) As Double
        Public VoltBuf(,) As Double = Nothing
        Public VGain(1) As Single
        Public HGOffset(1) As Single
        Friend rawVoltBuf() As Double
        Public isoCorrection(1) As Single
    End Class

#End Region

    ''' <summary>
    ''' Byte values index AmpUnitLabels and are written to the AmpUnits column, so renumbering
    ''' breaks both.
    ''' </summary>
    Public Enum UnitsEnum As Byte
        uA = 0
        uV = 1
        mV = 2
        Ohm = 3
        mV4Pt = 4
    End Enum

    Public Enum eBrdType As Short
        Reg = 0
        HR3 = 1
    End Enum

    ''' <summary>
    ''' Values index ChartOptAr for display.
    ''' </summary>
    Public Enum eChartOptions As Byte
        Multi = 0
        AvgCurve = 1
        RangeCurve = 2
    End Enum

    Public Enum eForwCurveOpt As Byte
        Spliced = 0
        Continuous = 1
    End Enum

    ''' <summary>
    ''' Selected leaves the hardware channel as it is; CH0 and CH1 select a single channel and
    ''' require it to be enabled.
    ''' </summary>
    Public Enum eMRChan As Short
        Selected = 0
        CH0 = 1
        CH1 = 2
    End Enum

End Class
