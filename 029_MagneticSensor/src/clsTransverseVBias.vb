''' <summary>
''' Runs a field-sweep transfer test on a voltage-biased sensor: it applies VBias, steps or streams
''' the field through a programmed pattern, captures the response and turns each cycle into a
''' forward and a reverse curve with native and user-defined results. RunTest drives the run in a
''' fixed order: save the hardware and field state, choose the channel, configure the field splitter
''' and bias, optionally run a best-range pre-sweep, then for each cycle call DoRunTransfer and the
''' endofcycle action, then postCycles, and finally restore everything in its Finally block.
''' Per-result work goes through Iterator.IterateAction, whose actions each receive a ResultNet and
''' a scratch object they cast to clsTempVar. The shared algStep object carries the cycle number,
''' the field buffers, the current data row and the channel indexes between those actions. Settings
''' persist to the TransverseVBias_MagSNSR table through StoreParameters and RestoreParameters,
''' which do nothing until SetDBase has supplied a connection.
''' </summary>
Public Class clsTransverseVBias
    Inherits Quasi97.clsQSTTestNET
    Implements iMultiChannel
    ''' <summary>
    ''' Prefix passed with each ExceptionHandler call and with the mux and channel helpers, so that
    ''' logged errors name this class.
    ''' </summary>
    Private Const ErrModID As String = "clsTransverseVBias: "
    ''' <summary>
    ''' Connection created by GenericSetDBase in SetDBase. StoreParameters and RestoreParameters
    ''' return at once while it is Nothing, and RemoveRecord sets it back to Nothing, so persistence
    ''' stays off until SetDBase is called again.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection
    ''' <summary>
    ''' Prefix plus a space is put in front of every sub-result name of the Slope, At Test, Hc Max,
    ''' HSat and CycleRep types, so that the fine-range copies of those results get their own names.
    ''' ResultDefs_CheckUnits strips it again before it matches unit rules.
    ''' </summary>
    Dim FinePrefix As String = "Fine"
    ''' <summary>
    ''' Prefix for the extra Slope results that addHoffsSlopeResult computes around the measured
    ''' Hoffs instead of around Sweep Center.
    ''' </summary>
    Dim HoffsPrefix As String = "HOffs"
    ''' <summary>
    ''' Used by CheckRecords and RemoveRecord. The SQL text in RestoreParameters and StoreParameters
    ''' spells the same table name literally, so a rename has to change both places.
    ''' </summary>
    Const MyTableName As String = "TransverseVBias_MagSNSR"

    ''' <summary>
    ''' Stress has its parameters stored before the cycle loop and runs at the start of every cycle.
    ''' Precond runs once before the bias is applied. Each is restored after the loop and restored
    ''' again in RunTest's Finally only if its run flag is still set.
    ''' </summary>
    Public Stress As New Quasi97.clsStress With {.ID = "Stress"}
    Public Precond As New Quasi97.clsStress With {.ID = "Preconditioning"}

    ''' <summary>
    ''' Declared WithEvents so that the CheckUnits and ValidateParameter events raised by the
    ''' definitions reach the two handler methods below.
    ''' </summary>
    Public WithEvents ResultDefs As clsResultsDefinition

    ''' <summary>
    ''' Indexed directly by the UnitsEnum value (0 to 4), so the order must match the enum; the last
    ''' label belongs to mV4Pt. It supplies the unit suffix for result names and data column
    ''' headers.
    ''' </summary>
    Private AmpUnitLabels() As String = {"uA", "uV", "mV", "Ohm", "mV*"}

    ''' <summary>
    ''' Indexed by the eChartOptions value through charttypestr to give the text of the Chart Option
    ''' parameter, so the order must match that enum.
    ''' </summary>
    Private ChartOptAr() As String = {"All", "AvgCurve", "RangeCurve"}

    ''' <summary>
    ''' Assigned in RunTest from BleedOffRemovalFunction before any measurement. CalcTransferNew and
    ''' VBiasRescaleY call it without a Nothing check, so they rely on RunTest having run first.
    ''' </summary>
    Private RemoveBleedOff As UTILS.dRemoveBleedOff = Nothing
    ''' <summary>
    ''' Passed to VBiasSelectDeviceUnderTest with False before the sweep and with True after the
    ''' cycles, so the device selection can be put back afterwards.
    ''' </summary>
    Private SavedVals As UTILS.ELGSaveT
    ''' <summary>
    ''' AuxBias(2) and AuxBias(3) as they were before SetVBias last applied the bias; SetVBias
    ''' writes them back when it is called with doRestore True.
    ''' </summary>
    Dim SavedVB(1) As Single
    ''' <summary>
    ''' While True, ResultDefs_CheckUnits leaves names without unit suffixes; CalculateUserResults
    ''' clears it again in its Finally block.
    ''' </summary>
    Private SkipUnitSet As Boolean  ' used to set param to single's change unit value and name
    ''' <summary>
    ''' Set in each RunTest by DetermineTransMode and pushed to FieldSplit. DoRunTransfer branches
    ''' on it, except that an enabled Iterator forces the ExternalSplitter path.
    ''' </summary>
    Private SwMode As QPSSplitLib.iSweepFieldIntrf.SweepMode
    Private myNV As New NV
    Private myRsType As New rsTypes
    ''' <summary>
    ''' State shared by the iterator actions during one run: cycle number, programmed and extracted
    ''' field buffers, current data row, active and other channel, and the mux addresses saved for
    ''' mV4Pt.
    ''' </summary>
    Private algStep As New clsAlgState

    Private Const NORMAL As Short = 0
    Private Const REVERSE As Short = 1

#Region "vars"
    ''' <summary>
    ''' The setter limits it to 1 to 100. RunTest passes it to TCSplitSetAvg, MeasAmp uses it as the
    ''' ADC read count, and ExtractX divides each sample block by it.
    ''' </summary>
    Private _Average As Short = 10  'Capture how many data points to avg on each record
    Private _Cycles As Short = 1    'Capture how many cycles is this test supposed to take
    'Coarse parameters capture an overall setting for the scan
    Private _CoarseSweep As Single = 250.0
    ''' <summary>
    ''' Besides the coarse pattern step, the Barkhausen jump search in CalcTransferNew and
    ''' CalcSubset uses it as the field distance over which a voltage jump is measured.
    ''' </summary>
    Private _CoarseInc As Single = 1.0
    'Fine parameters extend the scan after the first coarse scan across the range
    'Fine params scan next to the origional scan but optionally with smaller range and resolution 
    Private _FineSweep As Single = 0.0
    ''' <summary>
    ''' Capped at the current CoarseInc by the FineInc setter.
    ''' </summary>
    Private _FineInc As Single = 1.0
#End Region

    ''' <summary>
    ''' Index into ChannelTypes. RunTest switches it to aux for the run when CheckMuxMode reports an
    ''' AUX device and puts it back in Finally.
    ''' </summary>
    Private _DeviceType As Application.eDevices = Application.eDevices.Reader
    Private _DevicelName As String = ""  'for AUX only (unkown field is different).
    ''' <summary>
    ''' Applied to both AuxBias outputs by SetVBias and used as the numerator of the 2-point
    ''' resistance (VBias divided by the measured current) in CalcTransferNew, VBiasRescaleY and
    ''' MeasureISOCor.
    ''' </summary>
    Private _VBias As Single
    ''' <summary>
    ''' Selects the rescaling branch in VBiasRescaleY and the dR/R formulas in CalcTransferNew and
    ''' CalcSubset, as well as the unit labels.
    ''' </summary>
    Private _AmpUnits As UnitsEnum = UnitsEnum.Ohm ' these are displayed as the VBiasResults()
    Private _SweepCenter As Single
    Private _MeasureMRRat As Single
    Private _UseBestRange As Boolean = False
    Private _ThermalComp As Boolean = False
    ''' <summary>
    ''' Selected keeps whatever MR channel the hardware has; CH0 and CH1 force that channel in
    ''' RunTest and abort the run if the wafer driver has it disabled.
    ''' </summary>
    Private _MRChan As eMRChan = eMRChan.Selected
    ''' <summary>
    ''' Both lists are filled by RebuildChannels. ReMatchChnlType and CheckMuxMode use the mux list,
    ''' and ChannelTypes exposes the array.
    ''' </summary>
    Private MuxChnlTypes As New Generic.List(Of String)
    Private mvarChnlTypes() As String

    ''' <summary>
    ''' Spliced or Continuous decides which parts of the raw sweep postSweepExtractData puts into
    ''' the forward column. RunTest refuses to start when Continuous is combined with ThermalComp.
    ''' </summary>
    Public Property ForwardCurveOption As eForwCurveOpt = eForwCurveOpt.Spliced
    ''' <summary>
    ''' When True, MeasureISOCor stores a per-channel 2-point minus 4-point correction that
    ''' VBiasRescaleY adds to the ISO offset; when False that correction is zeroed.
    ''' </summary>
    Public Property Apply4ptcorrection As Boolean = False

    Private _OffsetField As Single
    Private _XYField As Single
    Private _XYAngle As Single
    ''' <summary>
    ''' Gates the XY static field: only when it is set does RunTest apply XYField and XYAngle.
    ''' </summary>
    Private _EnbSideField As Boolean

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
    ''' Field at which RunTest parks the magnet before AdjustOffsetMeasureR takes the baseline
    ''' voltage, current and amplitude. A value rejected by ValidateSweepPlaneField for the XY plane
    ''' is dropped and the old value is kept.
    ''' </summary>
    Public Property MeasureMRRAt As Single
        Set(value As Single)
            Dim f As Single
            If ValidateSweepPlaneField(eGSweepPlane.XY, value, f) Then
                _MeasureMRRat = value
            End If
        End Set
        Get
            Return _MeasureMRRat
        End Get
    End Property

#Region "QSTTestPattern"
    ''' <summary>
    ''' The sign is dropped first. A result below 10 only triggers a warning and is still stored if
    ''' the XY-plane check passes; for example -5 becomes 5, warns, and is kept when the field is
    ''' valid.
    ''' </summary>
    Public Property CoarseSweep As Single
        Set(value As Single)
            If value < 0 Then
                value *= -1
            End If
            If value < 10 Then
                qst.UserMsgBox("Sweep must be larger than 10.", MsgBoxStyle.OkOnly, "Magnetic Sensor: " + SharedTestID, 0)
            End If
            Dim f As Single
            If ValidateSweepPlaneField(eGSweepPlane.XY, value, f) Then
                _CoarseSweep = value
            End If
        End Set
        Get
            Return _CoarseSweep
        End Get
    End Property
    ''' <summary>
    ''' The upper limit depends on the hardware field gain: below 1000 it is 5, otherwise 50, and
    ''' the lower limit is 0.001. For example 10 is rejected at gain 500 and accepted at gain 2000.
    ''' </summary>
    Public Property CoarseInc As Single
        Set(value As Single)
            Dim q2 = qst.QSTHardware

            Dim mi As Single = 0.001
            Dim ma As Single
            If q2.FieldGain < 1000 Then
                ma = 5
            Else
                ma = 50
            End If
            If ValidateItem(value, mi, ma, TestID + ": CoarseInc") = True Then
                _CoarseInc = value
            End If
        End Set
        Get
            Return _CoarseInc
        End Get
    End Property
    ''' <summary>
    ''' The sign is dropped and the value must lie between 0 and the current CoarseSweep, so
    ''' CoarseSweep has to be set first when both change. It is also the range string that the fine
    ''' and Hoffs result calculations pass on.
    ''' </summary>
    Public Property FineSweep As Single
        Set(value As Single)
            If value < 0 Then
                value = value * -1
            End If
            If ValidateItem(value, 0, _CoarseSweep, TestID + ": Fine Sweep") = True Then
                _FineSweep = value
            End If
        End Set
        Get
            Return _FineSweep
        End Get
    End Property
    ''' <summary>
    ''' Must lie between 0.001 and the current CoarseInc, so CoarseInc has to be set first when both
    ''' change.
    ''' </summary>
    Public Property FineInc As Single
        Set(value As Single)
            Dim hw = qst.QSTHardware
            Dim mi As Single = 0.001
            Dim ma As Single = _CoarseInc
            If ValidateItem(value, mi, ma, TestID + ": Fine Inc") = True Then
                _FineInc = value
            End If
        End Set
        Get
            Return _FineInc
        End Get
    End Property
#End Region

#Region "Properties"
    ''' <summary>
    ''' Written to FieldSplit.StaticFieldZ (the vertical static field) at the start of every run.
    ''' </summary>
    Public Property OffsetField As Single
        Set(value As Single)
            _OffsetField = value
        End Set
        Get
            Return _OffsetField
        End Get
    End Property
    ''' <summary>
    ''' Used only when EnbSideField is set. An angle of 0 puts XYField on the Y static component and
    ''' 90 puts it on X; any other angle zeroes both components and only sets the field angle.
    ''' </summary>
    Public Property XYField As Single
        Set(value As Single)
            _XYField = value
        End Set
        Get
            Return _XYField
        End Get
    End Property
    ''' <summary>
    ''' Also passed to DetermineTransMode, so it takes part in choosing the sweep mode as well as in
    ''' setting the field angle.
    ''' </summary>
    Public Property XYAngle As Single
        Set(value As Single)
            _XYAngle = value
        End Set
        Get
            Return _XYAngle
        End Get
    End Property
    Public Property EnbSideField As Boolean
        Set(value As Boolean)
            _EnbSideField = value
        End Set
        Get
            Return _EnbSideField
        End Get
    End Property
    ''' <summary>
    ''' A value is accepted only if it indexes inside ChannelTypes, and then DeviceName is set to
    ''' that entry too. Out-of-range values leave both unchanged.
    ''' </summary>
    Public Property DeviceType As Application.eDevices
        Set(value As Application.eDevices)
            If value >= 0 And value <= ChannelTypes.Length - 1 Then
                _DeviceType = value
                DeviceName = ChannelTypes(value)
            End If
        End Set
        Get
            Return _DeviceType
        End Get
    End Property
    Public Property DeviceName As String
        Set(value As String)
            _DevicelName = value
        End Set
        Get
            Return _DevicelName
        End Get
    End Property
    ''' <summary>
    ''' Returns the array field itself, so callers share the same array that RebuildChannels fills.
    ''' </summary>
    Public ReadOnly Property ChannelTypes As String() Implements iMultiChannel.ChannelTypes
        Get
            Return mvarChnlTypes
        End Get
    End Property
    ''' <summary>
    ''' Display callback for the Device Type parameter; the value is used directly as an index, so
    ''' an out-of-range value raises an exception.
    ''' </summary>
    Public Function DeviceTypeStr(dt As Object) As String Implements iMultiChannel.DeviceTypeStr
        Return mvarChnlTypes(CInt(dt))
    End Function
    ''' <summary>
    ''' Accepted only when its magnitude is within AuxBiasMaxVal for Aux0 in current-bias mode;
    ''' otherwise it is ignored without a message.
    ''' </summary>
    Public Property VBias As Single
        Set(value As Single)
            If Math.Abs(value) <= qst.Barx2G3Parameters.AuxBiasMaxVal(Quasi97.cls2xBarG3.eDACCHAN.Aux0, Quasi97.cls2xBarG3.EAuxMode.CurrentBias) Then 'CheckBiasrange
                _VBias = value
            End If
        End Set
        Get
            Return _VBias
        End Get
    End Property
    ''' <summary>
    ''' Limited to 1 to 1000. The cycle count also sets the number of For and Rev column pairs that
    ''' InitResult creates.
    ''' </summary>
    Public Overrides Property Cycles As Integer
        Set(value As Integer)
            If ValidateItem(value, 1, 1000, TestID + ": Cycles") = True Then
                _Cycles = value
            End If
        End Set
        Get
            Return _Cycles
        End Get
    End Property
    Public Property Average As Short
        Set(value As Short)
            If ValidateItem(Of Short)(value, 1, 100, TestID + ": Averages") = True Then
                _Average = value
            End If

        End Set
        Get
            Return _Average
        End Get

    End Property
    ''' <summary>
    ''' Accepts 0 to 4 and re-registers the result names right away, so the unit suffixes added by
    ''' ResultDefs_CheckUnits follow the new units. ResultDefs must exist before this setter is
    ''' used.
    ''' </summary>
    Public Property AmpUnits As UnitsEnum
        Set(value As UnitsEnum)
            If value >= 0 And value <= 4 Then
                _AmpUnits = value
                ResultDefs.RegisterResults(colResultNames)
            End If

        End Set
        Get
            Return _AmpUnits
        End Get
    End Property

    ''' <summary>
    ''' The XY-plane check applies, and a rejected value is dropped. The sweep runs from SweepCenter
    ''' minus CoarseSweep to SweepCenter plus CoarseSweep, and many results are measured around this
    ''' center.
    ''' </summary>
    Public Property SweepCenter As Single
        Set(value As Single)
            Dim f As Single
            If ValidateSweepPlaneField(eGSweepPlane.XY, value, f) Then
                _SweepCenter = value
            End If
        End Set
        Get
            Return _SweepCenter
        End Get
    End Property
    Public Property UseBestRange As Boolean
        Set(value As Boolean)
            _UseBestRange = value
        End Set
        Get
            Return _UseBestRange
        End Get
    End Property
    Public Property ChartOption As eChartOptions
    ''' <summary>
    ''' User setting. RunTest copies it into UsedMeasureRange at the start of each run and passes it
    ''' to VBiasSelectMeasRange at the end.
    ''' </summary>
    Public Property MeasureRange As Single
    ''' <summary>
    ''' Range in effect during the run. SelectBestMeasRange2 and VBiasSelectMeasRange can change it.
    ''' Comparing it with ISOLowRangeThreshold picks the high-gain path in several actions, and
    ''' CheckOverflow measures against it.
    ''' </summary>
    Public Property UsedMeasureRange As Single
    ''' <summary>
    ''' Data columns after the field column alternate For and Rev, so (dataColIDX - 1) being even
    ''' means a forward curve. Column 1 (For 1) is red, column 2 (Rev 1) is lime and column 3 (For
    ''' 2) is red again.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(Ridx As Integer, dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        If ((dataColIDX - 1) And 1) = 0 Then
            cl = System.Drawing.Color.Red
        Else
            cl = System.Drawing.Color.Lime
        End If
        LineType = 0
    End Sub
#End Region

    ''' <summary>
    ''' Lets DoRunTransfer run even when the QST hardware is not present.
    ''' </summary>
    Dim dbgAlwaysRun As Boolean = False     'added this for debugging (test without actual measurement for testing the math)
    ''' <summary>
    ''' Its PreviewStartTestEvent is wired to myIteratorListener in the constructor. While it is
    ''' enabled, DoRunTransfer always takes the ExternalSplitter path.
    ''' </summary>
    Public Property Iterator As clsIterator = New clsIterator(1) Implements iMultiChannel.Iterator
    ''' <summary>
    ''' Non-Nothing only while myIteratorListener is running RunTest. RunTest calls it once the bias
    ''' is applied and then sets AbortTest, so the run stops right after setup.
    ''' </summary>
    Private AbortAfterStartTestFunc As System.Windows.Forms.MethodInvoker

    Public Shared SharedTestID As String = "Transverse VBias"

    ''' <summary>
    ''' Reports the test as unavailable when QST hardware is present but the bar G3 interface is
    ''' not.
    ''' </summary>
    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            Return qst.QSTHardware.Present = True And qst.Barx2G3Parameters.Present() = False
        End Get
    End Property

    ''' <summary>
    ''' Loads saved curves in two passes over the file: the first counts the lines, then Data is
    ''' grown to at least that many rows and enough columns to hold index Cycle. The second pass
    ''' parses each line, taking a comma as delimiter if the line has one and a tab otherwise, and
    ''' writes the first value to column 0 and one value to each other column in turn. Every
    ''' existing column is filled from each line, not only those of the given cycle.
    ''' </summary>
    Private Sub TransferFromFile(ByRef Rslt1 As Quasi97.ResultNet, ByRef Cycle As Short, ByVal FileName As String)
        Dim k As Integer
        Try
            Dim line As String
            With Rslt1.Data
                Dim count As Integer
                Using sr As New System.IO.StreamReader(FileName)
                    count = 0
                    While sr.EndOfStream = False
                        line = sr.ReadLine()
                        count += 1
                    End While
                End Using
                ' Column indexes start at 0, so Cycle = 2 needs at least three columns.
                While Rslt1.Data.Columns.Count - 1 < Cycle
                    Rslt1.Data.Columns.Add()
                End While
                While Rslt1.Data.Rows.Count < count
                    Rslt1.Data.Rows.Add()
                End While
                Dim Delim As String
                Using sr As New System.IO.StreamReader(FileName)
                    While sr.EndOfStream = False
                        line = sr.ReadLine()
                        If line.IndexOf(",") >= 0 Then
                            Delim = ","
                        Else
                            Delim = Chr(9)
                        End If
                        .Rows(k).Item(0) = myVal(ParseNext(line, Delim))
                        Dim i As Short
                        For i = 1 To Rslt1.Data.Columns.Count - 1
                            .Rows(k).Item(i) = myVal(ParseNext(line, Delim))
                        Next
                        k += 1
                    End While
                End Using
            End With
        Catch ex As Exception
            ExceptionHandler("TransferFromFile", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one sweep for every result through the Iterator. KeySight2D captures each result's
    ''' waveform in one step with FastMeasureAmp. ExternalSplitter sets the field point by point,
    ''' reads each point with MeasAmp and then copies the column with ExtractXManual. Multidim
    ''' throws, which ExceptionHandler catches. After any branch, postSweepExtractData splits the
    ''' raw data into forward and reverse curves.
    ''' </summary>
    Private Sub DoRunTransfer(ByRef Cycle As Short)
        With qst.QSTHardware
            Try
                Dim mode As QPSSplitLib.iSweepFieldIntrf.SweepMode = SwMode
                If Iterator.Enabled Then
                    mode = QPSSplitLib.iSweepFieldIntrf.SweepMode.ExternalSplitter
                End If
                Select Case (mode)
                    Case QPSSplitLib.iSweepFieldIntrf.SweepMode.KeySight2D
                        Iterator.IterateAction(AddressOf FastMeasureAmp)
                    Case QPSSplitLib.iSweepFieldIntrf.SweepMode.ExternalSplitter
                        Dim dummy As Object = Nothing
                        Dim fs As QPSSplitLib.iSweepFieldIntrf = Nothing
                        ' When the splitter implements the sweep interface, BeginTest returns a
                        ' token that every OptSetField call and the final EndTest share. Otherwise
                        ' each point is set with plain SetField.
                        If TypeOf (FieldSplit) Is QPSSplitLib.iSweepFieldIntrf Then
                            fs = CType(FieldSplit, QPSSplitLib.iSweepFieldIntrf)
                        End If
                        ' The gains are fetched first, so MeasAmp divides each reading by gains
                        ' that match the active range.
                        Iterator.IterateAction(AddressOf getGain)
                        If Not (.DualChanMode) Then
                            If fs IsNot Nothing Then
                                dummy = fs.BeginTest(mode)
                            End If
                            ' algStep.dataRow tells MeasAmp which row of pdBufferSub the current
                            ' field point fills.
                            For dataRow As Integer = 0 To algStep.FieldBuf.GetUpperBound(0)
                                algStep.dataRow = dataRow
                                If fs IsNot Nothing Then
                                    fs.OptSetField(dummy, algStep.FieldBuf(dataRow))
                                Else
                                    FieldSplit.SetField(algStep.FieldBuf(dataRow))
                                End If

                                Iterator.IterateAction(AddressOf MeasAmp)
                            Next
                            If fs IsNot Nothing Then
                                fs.EndTest(dummy)
                            End If
                        End If
                        Iterator.IterateAction(AddressOf ExtractXManual, True)

                    Case (QPSSplitLib.iSweepFieldIntrf.SweepMode.Multidim)
                        Throw New NotImplementedException()
                End Select
                Iterator.IterateAction(AddressOf postSweepExtractData, True)
            Catch ex As Exception
                ExceptionHandler("DoRunTransfer", ex, ErrModID)
            End Try
        End With
    End Sub


    ''' <summary>
    ''' Measures the DC voltage across the device at the present bias and stores it in mV in tv.MRV.
    ''' The resistance gain is chosen from the bias magnitude: 3000 and up gives 4, 1000 gives 0,
    ''' 300 gives 1, 100 gives 2, and anything lower gives 3, so a bias of 500 uses gain 1. The
    ''' earlier gain is put back afterwards and the mux addresses are set. Nothing happens in
    ''' dual-channel mode.
    ''' </summary>
    Private Sub MeasureV(mux As clsMuxState, tv As clsTempVar)
        If Not (qst.QSTHardware.DualChanMode) Then
            With qst.Barx2G3Parameters
                Dim mrch = qst.QSTHardware.MRChannel
                Dim MuxToSet, MuxToSet2 As Short
                ' Without a mux state the mux addresses come from the device type; with one, they
                ' come from its positive and negative voltage pins.
                If mux Is Nothing Then
                    VBiasSetMuxforVMeasure(_DeviceType, MuxToSet, MuxToSet2)
                Else
                    Dim m As clsMuxState2 = mux
                    VBiasSetMuxforVMeasure(clsMuxState2.DevOut(m.VPos), clsMuxState2.DevRet(m.VNeg), MuxToSet, MuxToSet2)
                End If

                Dim SavedResRange As Short = .ResistanceGainSelect
                Dim tmpIBias As Single = Math.Abs(_VBias)
                'Apply a positive voltage Bias to CH0 and measure the voltage across
                If tmpIBias >= 3000.0 Then
                    .ResistanceGainSelect = 4 'Highest Gain
                ElseIf tmpIBias >= 1000.0 Then
                    .ResistanceGainSelect = 0
                ElseIf tmpIBias >= 300.0 Then
                    .ResistanceGainSelect = 1
                ElseIf tmpIBias >= 100.0 Then
                    .ResistanceGainSelect = 2
                Else
                    .ResistanceGainSelect = 3
                End If


                With qst.QSTHardware
                    If qst.QuasiParameters.CaptureBothChannels Then
                        qst.QSTHardware.TCSplitSelectInput(False)
                        qst.QSTHardware.HReadADCRet(10, 0, tv.MRV(0), tv.MRV(1))
                        ' Each raw ADC reading is divided by its DCV gain, the DCV offset (kept in
                        ' mV, hence the division by 1000) is subtracted, and the result is scaled
                        ' by 1000 to give mV.
                        tv.MRV(0) = 1000 * (tv.MRV(0) / .DCVGain(0) - qst.Barx2G3Parameters.DCVOffset(0) / 1000.0#)
                        tv.MRV(1) = 1000 * (tv.MRV(1) / .DCVGain(1) - qst.Barx2G3Parameters.DCVOffset(1) / 1000.0#)
                    Else

                        ' Channel bitmask used throughout the class: (channel + 1) has bit 1 for
                        ' channel 0 and bit 2 for channel 1. Channel 0 gives 1 (channel 0 only), 1
                        ' gives 2 (channel 1 only), and 2 gives 3 (both).
                        If ((mrch + 1) And 1) Then
                            tv.MRV(0) = 1000 * .HReadLoGain(0, 10)
                        End If
                        If ((mrch + 1) And 2) Then
                            tv.MRV(1) = 1000 * .HReadLoGain(1, 10)
                        End If
                    End If
                End With

                'Restore the gain selection and set the mux addresses for the measurement.
                .ResistanceGainSelect = SavedResRange
                .MuxAddr = MuxToSet
                .ISOMuxAddr = MuxToSet2
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns "1" when 1000 times the current magnitude exceeds 95% of UsedMeasureRange, and "0"
    ''' otherwise. With a range of 50, a current of 0.048 gives 48, which is above 47.5 and flags
    ''' overflow.
    ''' </summary>
    Private Function CheckOverflow(ByRef maxI As Single) As String
        If Math.Abs(1000 * maxI) > Math.Abs(0.95 * UsedMeasureRange) Then
            Return "1"
        End If
        Return "0"
    End Function



    ''' <summary>
    ''' Computes the native results for the current cycle (algStep.Cycle) from the extracted field
    ''' buffer and the two-column VoltBuf. As the code uses it, the 1-D conversion yields field and
    ''' voltage arrays whose first half is the forward sweep and whose second half is the reverse
    ''' sweep. Each result goes to rslt through AddNativeResult. An exception skips every result
    ''' after the failing step and is logged.
    ''' </summary>
    Private Sub CalcTransferNew(rslt As Quasi97.ResultNet, ByRef fBuf() As Double, tv As clsTempVar)
        Dim CurChanEnab As Short = qst.QSTHardware.MRChannel
        Dim AvgHOffs As Double, BJ As Double, BJPerc As Double, BJAt As Double
        Dim drrPct As Double, DrRminVal As Double
        Dim maxIdx, minIdx As Integer
        Dim mv As Double, mp As Double
        Dim ForwardField() As Double = Nothing, InterLeavedVoltage() As Double = Nothing
        Dim Maxy, Miny As Double
        Dim HystOnlyPt() As Double = Nothing
        Dim ForwSubField(), ForwardCurve(), HystCpy(), DrV() As Double
        Dim tmpF As Double, tmpP2 As Double
        Dim Hyst, MaxH, AsymExtrn, Hystp As Double
        Dim FldAtMaxH As Double
        Dim maxJump As Double
        Dim maxJumpIdx As Integer
        Dim ForwAmpAt, RevAmpAt As Int32
        Dim Npoints As Integer
        Dim i, k As Integer
        Dim mink As Double
        Dim CurCycl As Int16 = algStep.Cycle
        Try
            ' Scalar results for the active channel: overflow flag, voltage, current times 1000,
            ' 4-point resistance (voltage divided by current, passed through bleed-off removal)
            ' and 2-point resistance (VBias divided by current, minus the ISO offset for this
            ' channel and device).
            ResultDefs.AddNativeResult(rslt, myNV.OF, CheckOverflow(tv.MRI(CurChanEnab)), CurCycl)
            ResultDefs.AddNativeResult(rslt, myNV.volt, CStr(Math.Round(tv.MRV(CurChanEnab), 3)), CurCycl)
            ResultDefs.AddNativeResult(rslt, myNV.cur, CStr(Math.Round(1000 * tv.MRI(CurChanEnab), 3)), CurCycl)
            ResultDefs.AddNativeResult(rslt, myNV.res, RemoveBleedOff(tv.MRV(CurChanEnab) / tv.MRI(CurChanEnab)).ToString("F2"), CurCycl)
            ResultDefs.AddNativeResult(rslt, myNV.TwoptRes, RemoveBleedOff((_VBias) / tv.MRI(CurChanEnab) - UTILS.ISOResOffset(CurChanEnab, _DeviceType)).ToString("F2"), CurCycl)
            ' The curve calculations below are skipped once an abort is requested; the scalar
            ' results above are kept.
            If AbortTest Then
                Exit Sub
            End If
            ConvertTC_2Dto1D(fBuf, tv.VoltBuf, ForwardField, InterLeavedVoltage)     'need to rearrange array to reduce histeresis error.

            gFrCW.MaxMin1D(InterLeavedVoltage, Maxy, maxIdx, Miny, minIdx)
            ResultDefs.AddNativeResult(rslt, myNV.Min, CStr(Math.Round(Miny, 3)), CurCycl)
            ResultDefs.AddNativeResult(rslt, myNV.Max, CStr(Math.Round(Maxy, 3)), CurCycl)
            mv = Maxy - Miny
            ResultDefs.AddNativeResult(rslt, myNV.PkpKAmp, CStr(Math.Round(mv, 3)), CurCycl)
            ' Half the interleaved length, so indexes 0 to Npoints - 1 are forward points and
            ' Npoints onward are reverse points.
            Npoints = InterLeavedVoltage.Length \ 2
            ' Finds the forward and the reverse point whose field is nearest SweepCenter; the mean
            ' of their voltages (AvgHOffs) becomes the centre amplitude and Voltage @Center.
            For i = 0 To Npoints - 1
                If Math.Abs(ForwardField(i) - _SweepCenter) < Math.Abs(ForwardField(ForwAmpAt) - _SweepCenter) Then
                    ForwAmpAt = i
                End If
            Next
            For i = Npoints To ForwardField.GetUpperBound(0)
                If Math.Abs(ForwardField(i) - _SweepCenter) < Math.Abs(ForwardField(RevAmpAt) - _SweepCenter) Then
                    RevAmpAt = i
                End If
            Next
            AvgHOffs = (InterLeavedVoltage(ForwAmpAt) + InterLeavedVoltage(RevAmpAt)) * 0.5
            ' A maximum of exactly 0 is nudged to 1e-10 before the asymmetry and dR/R formulas
            ' below use it.
            If Maxy = 0 Then
                Maxy = 0.0000000001
            End If
            ' Asymmetry is (|Max - C| - |Min - C|) / (|Max - C| + |Min - C|) * 100, where C is the
            ' centre amplitude. For Max 10, Min -6 and C 0 this gives 4 / 16 * 100 = 25. A zero
            ' denominator leaves it at 0.
            Dim div As Double = Math.Abs(Maxy - AvgHOffs) + Math.Abs(Miny - AvgHOffs)
            If div <> 0 Then
                mp = ((Math.Abs(Maxy - AvgHOffs) - Math.Abs(Miny - AvgHOffs)) / div) * 100.0
            End If
            ResultDefs.AddNativeResult(rslt, myNV.PkPkAsym, CStr(Math.Round(mp, 3)), CurCycl)

            If ResultDefs.NativeResultsEnabled(myNV.Hyst, myNV.HystPerc, myNV.MaxHyst, myNV.MaxHystAt) Then
                ' calc Hyst (the area within the hyst curve

                ForwSubField = gFrCW.Subset1D(ForwardField, 0, Npoints)
                ' The reverse half is flipped so that index i of both curves refers to the same
                ' field order. Hysteresis is the sum of |forward - reverse| times the field step;
                ' a gap of 2 across three 1 Oe steps gives 6.
                ForwardCurve = gFrCW.Subset1D(InterLeavedVoltage, 0, Npoints)
                HystCpy = gFrCW.Reverse1D(gFrCW.Subset1D(InterLeavedVoltage, Npoints, Npoints))
                HystOnlyPt = gFrCW.SubArray(ForwardCurve, HystCpy)
                HystOnlyPt = gFrCW.AbsArray(HystOnlyPt)
                Hyst = 0.0
                For i = 1 To HystOnlyPt.GetUpperBound(0) - 1
                    Hyst += HystOnlyPt(i) * (ForwSubField(i) - ForwSubField(i - 1))
                Next
                ResultDefs.AddNativeResult(rslt, myNV.Hyst, CStr(Math.Round(Hyst, 3)), CurCycl)

                ' calc Hyst% (as compared to area under curve Pk-Pk
                DrV = gFrCW.AddArray(ForwardCurve, HystCpy)

                ' AsymExtrn integrates the magnitude of the combined curve DrV over the same field
                ' steps. Hystp is Hyst as a percentage of that area, and a zero area reports 0%.
                DrV = gFrCW.LinEvArray(DrV, 0.5, -Miny)
                AsymExtrn = 0.0
                For i = 1 To HystOnlyPt.GetUpperBound(0) - 1
                    AsymExtrn += Math.Abs(DrV(i)) * (ForwSubField(i) - ForwSubField(i - 1))
                Next

                If AsymExtrn <> 0 Then
                    Hystp = Hyst / AsymExtrn * 100.0
                Else
                    Hystp = 0.0
                End If
                ResultDefs.AddNativeResult(rslt, myNV.HystPerc, CStr(Math.Round(Hystp, 3)), CurCycl)

            End If

            ' Reuses HystOnlyPt from the block above. Its largest gap indexes the forward half, so
            ' the field is read from ForwardField at that index.
            If ResultDefs.NativeResultsEnabled(myNV.MaxHyst, myNV.MaxHystAt) Then
                ' calc MaxHyst
                gFrCW.MaxMin1D(HystOnlyPt, MaxH, maxIdx, 0, 0)
                FldAtMaxH = ForwardField(maxIdx)
                ResultDefs.AddNativeResult(rslt, myNV.MaxHyst, MaxH.ToString("F3"), CurCycl)
                ResultDefs.AddNativeResult(rslt, myNV.MaxHystAt, CStr(Math.Round(FldAtMaxH, 2)), CurCycl)
            End If

            ' Calc Barkhausen jump
            If ResultDefs.NativeResultsEnabled(myNV.BJump, myNV.BJumpAt, myNV.BJumpPerc) Then
                ' For each point i, k moves ahead while the field distance from point i gets
                ' closer to CoarseInc, then steps back one, leaving k about one coarse step away.
                ' With fields 0, 1, 2 and a step of 1, point 0 pairs with point 1. The largest
                ' voltage change over such a step is the Barkhausen jump, its field is BJAt, and
                ' as a percentage of Pk-Pk it is BJPerc.
                Dim fv(tv.VoltBuf.GetUpperBound(0)) As Double
                For i = 0 To tv.VoltBuf.GetUpperBound(0) - 1
                    k = i
                    Do
                        mink = Math.Abs(_CoarseInc - Math.Abs(ForwardField(k) - ForwardField(i)))
                        k += 1
                    Loop While k <= ForwardField.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(ForwardField(k) - ForwardField(i))) <= mink
                    k -= 1
                    fv(i) = InterLeavedVoltage(k) - InterLeavedVoltage(i)
                Next
                Dim AbsFv() As Double = gFrCW.AbsArray(fv)
                gFrCW.MaxMin1D(AbsFv, maxJump, maxJumpIdx, 0, 0)
                BJ = maxJump
                BJAt = ForwardField(maxJumpIdx)

                If mv > 0 Then
                    BJPerc = BJ * 100 / mv
                Else
                    BJPerc = 0
                End If
                ResultDefs.AddNativeResult(rslt, myNV.BJump, CStr(Math.Round(BJ, 3)), CurCycl)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpPerc, CStr(Math.Round(BJPerc, 3)), CurCycl)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpAt, CStr(Math.Round(BJAt, 3)), CurCycl)
            End If

            If tv.MRI(CurChanEnab) = 0 Then
                drrPct = 0
            End If

            ' drrPct and DrRmin depend on AmpUnits. If any of these divisions throws, both keep their
            ' previous values, which are 0 unless the current is zero.
            Try
                ' Rval is the 4-point resistance. For Ohm units, drr = mv / Rval * 100 and DrRmin
                ' = mv / Miny * 100, so Max 110, Min 100 and Rval 100 give 10% for both, apart
                ' from bleed-off removal. The uA, uV and mV branches first turn amplitudes into
                ' resistance or voltage changes using the measured current.
                Dim Rval As Single = RemoveBleedOff(tv.MRV(CurChanEnab) / (tv.MRI(CurChanEnab)))

                If _AmpUnits = UnitsEnum.uA Then
                    drrPct = 100.0 * RemoveBleedOff(tv.MRV(CurChanEnab) / (tv.MRI(CurChanEnab) + Miny * 0.001) - tv.MRV(CurChanEnab) / (tv.MRI(CurChanEnab) + Maxy * 0.001)) / Rval
                    DrRminVal = 100.0 * RemoveBleedOff(tv.MRV(CurChanEnab) / (tv.MRI(CurChanEnab) + Miny * 0.001) - tv.MRV(CurChanEnab) / (tv.MRI(CurChanEnab) + Maxy * 0.001)) / RemoveBleedOff(tv.MRV(CurChanEnab) / (tv.MRI(CurChanEnab) + 0.001 * Maxy))
                ElseIf _AmpUnits = UnitsEnum.uV Then
                    drrPct = 100.0 * RemoveBleedOff(mv * 0.001 / tv.MRI(CurChanEnab)) / Rval
                    DrRminVal = 100.0 * (0.001 * Maxy - 0.001 * Miny) / (0.001 * Miny + tv.MRV(CurChanEnab))
                ElseIf _AmpUnits = UnitsEnum.mV Or _AmpUnits = UnitsEnum.mV4Pt Then
                    drrPct = 100.0 * (RemoveBleedOff((Maxy) / tv.MRI(CurChanEnab)) - RemoveBleedOff((Miny) / tv.MRI(CurChanEnab))) / Rval
                    DrRminVal = 100.0 * (Maxy - Miny) / Miny
                ElseIf _AmpUnits = UnitsEnum.Ohm Then
                    drrPct = 100.0 * (RemoveBleedOff((mv)) / Rval)
                    DrRminVal = 100.0 * (mv / Miny)
                End If
            Catch
            End Try

            ResultDefs.AddNativeResult(rslt, myNV.Drr, CStr(drrPct), CurCycl)
            ResultDefs.AddNativeResult(rslt, myNV.DrRmin, CStr(DrRminVal), CurCycl)
            ' Mean Amp is the midpoint of the curve minimum and maximum; the Hc and Hoffs search
            ' below uses the same midpoint as its crossing level.
            ResultDefs.AddNativeResult(rslt, myNV.MeanAmp, CStr(Math.Round((Maxy + Miny) * 0.5, 3)), CurCycl)

            ' Calculate HC/HOffsets
            tmpF = (Maxy + Miny) * 0.5
            ' Finds the first forward point where the curve crosses the midpoint and interpolates
            ' the field linearly. For voltages 4 and 8 at 10 and 12 Oe and a midpoint of 5, the
            ' step is 2 / 4 = 0.5, giving 10 + 0.5 * 1 = 10.5 Oe. Equal voltages take the field at
            ' i. Without a crossing, the last pair examined is used.
            For i = 1 To Npoints - 2
                If Sign(InterLeavedVoltage(i - 1) - tmpF) <> Sign(InterLeavedVoltage(i) - tmpF) Then
                    Exit For
                End If
            Next
            If InterLeavedVoltage(i - 1) = InterLeavedVoltage(i) Then
                tv.HCs(0) = ForwardField(i)
            Else
                tmpP2 = (ForwardField(i) - ForwardField(i - 1)) / (InterLeavedVoltage(i) - InterLeavedVoltage(i - 1))
                tv.HCs(0) = ForwardField(i - 1) + tmpP2 * (tmpF - InterLeavedVoltage(i - 1))
            End If

            ' Same crossing search over the reverse half, which starts at index Npoints.
            For i = Npoints To InterLeavedVoltage.GetUpperBound(0) - 2
                If Sign(InterLeavedVoltage(i - 1) - tmpF) <> Sign(InterLeavedVoltage(i) - tmpF) Then
                    Exit For
                End If
            Next
            If InterLeavedVoltage(i - 1) = InterLeavedVoltage(i) Then
                tv.HCs(1) = ForwardField(i)
            Else
                tmpP2 = (ForwardField(i) - ForwardField(i - 1)) / (InterLeavedVoltage(i) - InterLeavedVoltage(i - 1))
                tv.HCs(1) = ForwardField(i - 1) + tmpP2 * (tmpF - InterLeavedVoltage(i - 1))
            End If

            ' Hoffs is the mean of the two crossing fields and Hc is half their distance;
            ' crossings at -4 and 6 Oe give Hoffs 1 and Hc 5.
            ResultDefs.AddNativeResult(rslt, myNV.HOffs, CStr(Math.Round((tv.HCs(0) + tv.HCs(1)) * 0.5, 3)), CurCycl)
            ResultDefs.AddNativeResult(rslt, myNV.HC, CStr(Math.Round(Math.Abs(tv.HCs(0) - tv.HCs(1)) * 0.5, 3)), CurCycl)
            ResultDefs.AddNativeResult(rslt, myNV.voltatcent, CStr(Math.Round(AvgHOffs, 3)), CurCycl)

            ' Spin-flop results at the fixed 2.5% threshold, written as the native Hsf results.
            CalcHsf(myRsType.HSf, "2.5", "", fBuf, tv.VoltBuf, CurCycl, ResultDefs, _SweepCenter, rslt, True)
        Catch ex As Exception
            ExceptionHandler("CalcTransferNew", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Chooses the measurement gain from the first sweep. requiredGain adds 5% headroom above the
    ''' largest magnitude / 1000.
    ''' </summary>
    Private Sub SelectBestMeasRange2(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        Dim MinV, MaxV As Double
        MaxV = tv.VoltBuf(0, 0)
        MinV = MaxV
        For i = 0 To tv.VoltBuf.GetUpperBound(0)
            If tv.VoltBuf(i, 0) > MaxV Then
                MaxV = tv.VoltBuf(i, 0)
            End If
            If tv.VoltBuf(i, 1) > MaxV Then
                MaxV = tv.VoltBuf(i, 1)
            End If
            If tv.VoltBuf(i, 0) < MinV Then
                MinV = tv.VoltBuf(i, 0)
            End If
            If tv.VoltBuf(i, 1) < MinV Then
                MinV = tv.VoltBuf(i, 1)
            End If

        Next

        Dim AmaxV As Double = Math.Abs(MaxV)
        Dim AminV As Double = Math.Abs(MinV)

        Dim ScaleX As Double, DeltaScaleX2 As Double, DeltaScaleX1 As Double

        ' ScaleX is the larger swing of the curve extremes (divided by 1000) away from the
        ' measured voltage, with 5% added. It decides below whether the chosen range is scaled
        ' down.
        DeltaScaleX1 = Math.Abs(MaxV / 1000.0 - tv.MRV(qst.QSTHardware.MRChannel))
        DeltaScaleX2 = Math.Abs(tv.MRV(qst.QSTHardware.MRChannel) - MinV / 1000.0)
        ScaleX = Math.Max(DeltaScaleX1, DeltaScaleX2)
        ScaleX *= 1.05

        Dim requiredGain = (Math.Max(AmaxV, AminV) / 1000) * 1.05

        'Select gain that fits needed
        If requiredGain > 3000 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 4
            UsedMeasureRange = 325
        ElseIf requiredGain > 1000 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 0
            UsedMeasureRange = 150
        ElseIf requiredGain > 300 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 1
            UsedMeasureRange = 50
        ElseIf requiredGain > 100 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 2
            UsedMeasureRange = 15
        Else
            qst.Barx2G3Parameters.ResistanceGainSelect = 3
            UsedMeasureRange = 5
        End If
        qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
        ' When the swing is under 1% of the chosen range, the range is divided by 100; for example
        ' range 5 with ScaleX 0.03 becomes 0.05.
        If ScaleX < (UsedMeasureRange / 100) Then
            UsedMeasureRange /= 100.0
        End If
        qst.Barx2G3Parameters.ResetDCGain(False)
    End Sub

    ''' <summary>
    ''' Builds the channel lists, registers the user parameters by property name in display order,
    ''' then creates ResultDefs before MyRegisterResults, which needs it. Last, it subscribes to the
    ''' Iterator's start event. The AmpUnits setter uses ResultDefs, so it must not run before this
    ''' point.
    ''' </summary>
    Public Sub New()
        SavedVals.Initialize()
        Try
            RebuildChannels()
            colParameters.Add(New Quasi97.clsTestParam("Average", "Average", Me, Average.GetType))
            colParameters.Add(New Quasi97.clsTestParam("Cycles", "Cycles", Me, Cycles.GetType))
            colParameters.Add(New Quasi97.clsTestParam("Coarse Sweep (Oe)", "CoarseSweep", Me, CoarseSweep.GetType))
            colParameters.Add(New Quasi97.clsTestParam("Coarse Inc (Oe)", "CoarseInc", Me, CoarseInc.GetType))
            colParameters.Add(New Quasi97.clsTestParam("Fine Sweep (Oe)", "FineSweep", Me, FineSweep.GetType))
            colParameters.Add(New Quasi97.clsTestParam("Fine Inc (Oe)", "FineInc", Me, FineInc.GetType))
            colParameters.Add(New Quasi97.clsTestParam("Chart Option", "ChartOption", Me, ChartOption.GetType, False, False, Nothing, AddressOf charttypestr))
            colParameters.Add(New Quasi97.clsTestParam("Sweep Center (Oe)", "SweepCenter", Me, SweepCenter.GetType))
            colParameters.Add(New Quasi97.clsTestParam("VBias (mV)", "VBias", Me, VBias.GetType))
            colParameters.Add(New Quasi97.clsTestParam("Device Type", "DeviceType", Me, DeviceType.GetType, False, False, Nothing, AddressOf DeviceTypeStr))
            colParameters.Add(New Quasi97.clsTestParam("Measure Range", "MeasureRange", Me, MeasureRange.GetType, True, False))
            colParameters.Add(New Quasi97.clsTestParam("Amp Units", "AmpUnits", Me, AmpUnits.GetType, False, False, Nothing, AddressOf ampunitstr))
            colParameters.Add(New Quasi97.clsTestParam("Measure MRR At (Oe)", "MeasureMRRAt", Me, MeasureMRRAt.GetType))
            colParameters.Add(New Quasi97.clsTestParam("Offset Field (Oe)", "OffsetField", Me, OffsetField.GetType))
            colParameters.Add(New Quasi97.clsTestParam("XY Offset Field (Oe)", "XYField", Me, XYField.GetType))
            colParameters.Add(New Quasi97.clsTestParam("XY Plane Angle (deg)", "XYAngle", Me, XYAngle.GetType))
            ResultDefs = New clsResultsDefinition
            MyRegisterResults()
            AddHandler Iterator.PreviewStartTestEvent, AddressOf myIteratorListener
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the row order of both VoltBuf columns in place, swapping rows from the ends toward
    ''' the middle. With 5 rows it swaps 0 with 4 and 1 with 3 and leaves row 2 alone. endofcycle
    ''' calls it when the system reverses the field in software.
    ''' </summary>
    Private Sub MirrorTransfer(ByRef vbuf As Double(,))
        Dim j As Short = 0
        For i As Short = vbuf.GetUpperBound(0) To 0 Step -1
            If j >= i Then Exit For
            Dim tmpV As Double = vbuf(j, 0)
            vbuf(j, 0) = vbuf(i, 0)
            vbuf(i, 0) = tmpV
            tmpV = vbuf(j, 1)
            vbuf(j, 1) = vbuf(i, 1)
            vbuf(i, 1) = tmpV
            j += 1
        Next
    End Sub

    ''' <summary>
    ''' Appends a unit suffix to amplitude-type result names. A leading Fine prefix is ignored for
    ''' matching, but the suffix goes on the full name: with Ohm units, "Fine Min" becomes "Fine Min
    ''' (Ohm)" and Hysteresis becomes "Hysteresis (Oe*Ohm)". Names in no case are left as they are.
    ''' </summary>
    Private Sub ResultDefs_CheckUnits(ByRef resName As String, rsltType As String) Handles ResultDefs.CheckUnits
        If SkipUnitSet Then
            Exit Sub
        End If
        Dim tmpN As String = resName
        If InStr(1, resName, FinePrefix + " ") = 1 Then
            tmpN = Right(resName, resName.Length - (FinePrefix + " ").Length)
        Else
            tmpN = resName
        End If
        Select Case tmpN
            Case myNV.Min, myNV.Max, myNV.PkpKAmp, myNV.BJump, myNV.MaxHyst, GurAtTest.PkPk, gUrMaxSlope.MaxForwSlope,
                gUrMaxSlope.MaxRevSlope, gUrMaxSlope.MinForwSlope, gUrMaxSlope.MinRevSlope, myNV.MeanAmp, gurSlope.SlpDev, gurCycleRep.MaxVarFWD, gurCycleRep.MaxVarRev
                resName += " (" + AmpUnitLabels(_AmpUnits) + ")"
            Case myNV.Hyst, GurAtTest.Hyst
                resName += " (" + "Oe*" + AmpUnitLabels(_AmpUnits) + ")"
            Case gurSlope.Slope
                resName += " (" + AmpUnitLabels(_AmpUnits) + "/" + "Oe)"
            Case gurSlope.uSlope
                resName += " (" + AmpUnitLabels(_AmpUnits) + "/" + "Oe)" + "*10^6"
            Case Else
                'unit remains as default mV for the rest.
        End Select
    End Sub

    ''' <summary>
    ''' An empty Slope or At Test parameter becomes "10", and Max Slope needs at least three
    ''' comma-separated values, else it becomes "100,10,5". Either default clears the valid flag;
    ''' "50,5" is replaced because it has only two parts.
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
    ''' The capture buffer is sized [2 channels, points * Avg, cycles]. ReDimPDBuffer2 passes wasted
    ''' samples plus averages as Avg, so each field point owns one block. With 501 points, 3 wasted
    ''' samples, 10 averages and 2 cycles, the bounds are (1, 6512, 1). In dual-channel mode the
    ''' buffer is left untouched.
    ''' </summary>
    Public Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, Avg As Short, ByRef TotCycle As Short, ByRef pdBuffer As Single(,,))
        If Not (qst.QSTHardware.DualChanMode) Then
            Dim FieldBSize As Int32 = aFieldBuf.GetUpperBound(0) + 1
            ReDim pdBuffer(1, FieldBSize * Avg - 1, TotCycle - 1)
        End If
    End Sub

    ''' <summary>
    ''' Reduces each block of (Average + wasted) raw samples to one value by skipping the wasted
    ''' leading samples and averaging the rest. With 10 averages and 3 wasted samples, each block
    ''' has 13 samples, and samples 3 to 12 are averaged. ZDataPts works out to one value per field
    ''' point.
    ''' </summary>
    Private Sub ExtractX(ByRef lfieldBuf() As Double, ByVal Col As Short, ByRef pdBuff As Single(,,), ByRef VoltBuf As Double())
        Try
            Dim i, j As Integer
            Dim CaptureChannel = qst.QSTHardware.MRChannel
            Dim samplestoskip As Int16 = qst.QSTHardware.TCSplitWastedSamples
            Dim savetc As Integer = _Average + qst.QSTHardware.TCSplitWastedSamples
            Dim ZDataPts As Integer = ((lfieldBuf.GetUpperBound(0) + 1) * (savetc - samplestoskip)) \ _Average
            ReDim VoltBuf(ZDataPts - 1)
            j = 0
            Dim i2 As Int32
            Do
                Dim jref As Integer = j + samplestoskip
                Dim jend As Integer = j + savetc - 1
                For i2 = jref To jend
                    VoltBuf(i) += pdBuff(CaptureChannel, i2, Col)
                Next
                VoltBuf(i) /= _Average
                i += 1
                j += savetc

            Loop While (i < ZDataPts)
        Catch ex As Exception
            ExceptionHandler("ExtractX", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Converts amplitude readings, taken relative to the baseline amplitude V0, into the selected
    ''' units. For mV and Ohm, each sample becomes BaseV / ((v - V0) / ISOGain + F0) - ISOOffs; at v
    ''' = V0 this equals BaseV / F0 - ISOOffs = CurI, the baseline resistance. The mV case then
    ''' scales by VBias / CurI, so the baseline becomes VBias.
    ''' </summary>
    Private Sub VBiasRescaleY(tv As clsTempVar)
        Try
            Dim i As Integer
            Dim F0 As Single

            Dim CurI As Single
            Dim V0 As Single
            Dim ISOGain As Single
            Dim ISOOffs As Single
            Dim BaseV As Single = _VBias * 1000
            Dim CaptureChannel As Short = qst.QSTHardware.MRChannel
            V0 = tv.BaseAmp(CaptureChannel)

            ' CurI is VBias divided by the measured current, minus the ISO resistance offset and
            ' the 4-point correction from MeasureISOCor.
            CurI = _VBias / tv.MRI(CaptureChannel) - (UTILS.ISOResOffset(CaptureChannel, _DeviceType) + tv.isoCorrection(CaptureChannel))
            ISOGain = qst.Barx2G3Parameters.ISOMeasureGain(CaptureChannel)
            ISOOffs = UTILS.ISOResOffset(CaptureChannel, _DeviceType) + tv.isoCorrection(CaptureChannel)
            Try
                Select Case _AmpUnits
                    Case UnitsEnum.mV, UnitsEnum.Ohm

                        F0 = 1000 * _VBias / (CurI + ISOOffs)
                        For i = 0 To tv.VoltBuf.GetUpperBound(0)
                            tv.VoltBuf(i, 0) = RemoveBleedOff(BaseV / ((tv.VoltBuf(i, 0) - V0) / ISOGain + F0) - ISOOffs)
                            tv.VoltBuf(i, 1) = RemoveBleedOff(BaseV / ((tv.VoltBuf(i, 1) - V0) / ISOGain + F0) - ISOOffs)
                        Next
                        If _AmpUnits = UnitsEnum.mV Then
                            F0 = _VBias / CurI
                            For i = 0 To tv.VoltBuf.GetUpperBound(0)
                                tv.VoltBuf(i, 0) *= F0
                                tv.VoltBuf(i, 1) *= F0
                            Next
                        End If
                    ' mV4Pt adds the amplitude change, divided by 1000, to the DC voltage measured
                    ' by MeasureV.
                    Case UnitsEnum.mV4Pt
                        F0 = tv.MRV(qst.QSTHardware.MRChannel)
                        For i = 0 To tv.VoltBuf.GetUpperBound(0)
                            tv.VoltBuf(i, 0) = F0 + (tv.VoltBuf(i, 0) - V0) * 0.001
                            tv.VoltBuf(i, 1) = F0 + (tv.VoltBuf(i, 1) - V0) * 0.001
                        Next

                    ' uA and uV first remove the baseline and divide by the ISO gain; uV then maps
                    ' each value through the bias divider formula, so zero change stays zero.
                    Case UnitsEnum.uA, UnitsEnum.uV
                        For i = 0 To tv.VoltBuf.GetUpperBound(0)
                            tv.VoltBuf(i, 0) = (tv.VoltBuf(i, 0) - V0) / ISOGain
                            tv.VoltBuf(i, 1) = (tv.VoltBuf(i, 1) - V0) / ISOGain
                        Next
                        If _AmpUnits = UnitsEnum.uV Then
                            F0 = BaseV / (CurI + ISOOffs)
                            For i = 0 To tv.VoltBuf.GetUpperBound(0)
                                tv.VoltBuf(i, 0) = BaseV / (F0 + tv.VoltBuf(i, 0)) * (F0) - BaseV
                                tv.VoltBuf(i, 1) = BaseV / (F0 + tv.VoltBuf(i, 1)) * (F0) - BaseV
                            Next
                        End If
                End Select
            Catch
            End Try
        Catch ex As Exception
            ExceptionHandler("RescaleY", ex, ErrModID)
        End Try
    End Sub



    Private Sub SetVBias(ByRef chan As Short, Optional ByRef doRestore As Boolean = False) ' //One shot (non incremental) application of VBias.
        Dim StartMBias(1) As Single
        ' A normal call saves both AuxBias outputs and then applies VBias to the channels in the
        ' bitmask; channel 2 sets both. A call with doRestore True writes back what the last
        ' normal call saved.
        If Not doRestore Then  ' store previous values on first call
            SavedVB(0) = qst.Barx2G3Parameters.AuxBias(2)
            SavedVB(1) = qst.Barx2G3Parameters.AuxBias(3)
            StartMBias(0) = _VBias
            StartMBias(1) = StartMBias(0)

        Else
            StartMBias(0) = SavedVB(0)
            StartMBias(1) = SavedVB(1)
        End If

        If ((chan + 1) And 1) Then
            qst.Barx2G3Parameters.AuxBias(2) = StartMBias(0)  'Set the voltage outputs
        End If
        If ((chan + 1) And 2) Then
            qst.Barx2G3Parameters.AuxBias(3) = StartMBias(1)  'Set the voltage outputs
        End If
    End Sub

    ''' <summary>
    ''' Reads this cycle's Hoffs from column 7 + cycleNum of the Hoffs result row, the same layout
    ''' CalculateUserResults assumes, so CalcTransferNew must have written that row first. It then
    ''' computes Slope results over the fine range centred on Hoffs into a temporary result and
    ''' copies the enabled rows to rsOut.
    ''' </summary>
    Private Sub addHoffsSlopeResult(rsOut As Quasi97.ResultNet, fbuf() As Double, vbuf(,) As Double, cycleNum As Short)
        Dim rDefs As clsResultsDefinition = Me.ResultDefs
        Dim tMpRslt As New Quasi97.ResultNet
        Dim Hoffs As Single
        Dim rw = rsOut.Results.Rows.Find(myNV.HOffs)
        If rw Is Nothing Then
            Exit Sub
        End If
        Hoffs = rw(7 + cycleNum)
        ' The temporary result gets as many result columns as rsOut has.
        While tMpRslt.Results.Columns.Count < rsOut.Results.Columns.Count
            tMpRslt.Results.Columns.Add()
        End While


        Dim rstp As clsResultsDefinition.RsltType = rDefs.ResultTypes(myRsType.slp)
        Dim lst = rstp.RsList
        Dim i As Integer
        ' Stops at the first enabled Hoffs slope result; if i reaches the list count, none is
        ' enabled and the calculation is skipped.
        For i = 0 To lst.Count - 1
            If rDefs.NativeResultsEnabled(HoffsPrefix & " " & lst(i)) Then
                Exit For

            End If
        Next
        If i < lst.Count Then 'at least one param is present
            ' Suffixing is off during the calculation, so the names produced match the registered
            ' unsuffixed Hoffs names.
            SkipUnitSet = True
            CalcSlope(rstp.TypeName, CStr(_FineSweep), HoffsPrefix, fbuf, vbuf, 1, ResultDefs, Hoffs, Hoffs, tMpRslt)
            SkipUnitSet = False
            For i = 0 To tMpRslt.Results.Rows.Count - 1
                If rDefs.NativeResultsEnabled(tMpRslt.Results.Rows(i)(0)) Then
                    rDefs.AddNativeResult(rsOut, tMpRslt.Results.Rows(i)(0), tMpRslt.Results.Rows(i)(1), cycleNum)
                End If
            Next
        End If
        rDefs = Nothing
    End Sub

    ''' <summary>
    ''' Runs in three stages for the current cycle: fine-range copies of the built-in result types
    ''' (using FineSweep and the Fine prefix), then the Hoffs-centred slope results, then each
    ''' enabled entry of ResultDefs.UserResults with its own parameters and prefix. Hoffs for the
    ''' cycle is read from the native results, so CalcTransferNew must run first.
    ''' </summary>
    Private Sub CalculateUserResults(RSOut As Quasi97.ResultNet, ByRef fBuf() As Double, tv As clsTempVar)
        Try
            Dim i As Integer
            Dim tmpResult As New Quasi97.ResultNet
            Dim rt, RType As String
            Dim lst As List(Of String)
            Dim j As Short
            Dim rw = RSOut.Results.Rows.Find(myNV.HOffs)
            Dim HOffs As Single = 0.0
            Dim CycleNum As Short = algStep.Cycle
            If Not (rw Is Nothing) Then
                HOffs = rw(7 + CycleNum)
            End If

            With ResultDefs
                ' Must list the same types whose Fine-prefixed names MyRegisterResults registers,
                ' or enabled checks and added results will not find their names.
                Dim RsltsTocalculate() As String = {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep, myRsType.HSAt}
                For RNameV = 0 To RsltsTocalculate.Length - 1
                    RType = RsltsTocalculate(RNameV)
                    While tmpResult.Results.Columns.Count < RSOut.Results.Columns.Count
                        tmpResult.Results.Columns.Add()
                    End While
                    Dim rstp As clsResultsDefinition.RsltType = .ResultTypes(RType)
                    lst = rstp.RsList
                    For i = 0 To lst.Count - 1
                        If .NativeResultsEnabled(FinePrefix & " " & lst(i)) Then
                            Exit For
                        End If
                    Next
                    ' At least one Fine-prefixed result of this type is enabled, so it is
                    ' calculated with suffixing off.
                    If i < lst.Count Then   'at least one param is present
                        SkipUnitSet = True
                        rt = rstp.TypeName
                        Select Case (rt)
                            Case (myRsType.slp)
                                CalcSlope(rstp.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, HOffs, tmpResult)
                            Case (myRsType.atTest)
                                CalcSubset(tmpResult, rstp.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv)
                            Case (myRsType.MaxSlope)
                                CalcMaxSlope(rstp.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpResult)
                            Case (myRsType.HcMax)
                                CalcHCMax(rstp.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpResult)
                            Case (myRsType.HSAt)
                                CalcHSat(rstp.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, tmpResult, tv.HCs)
                            Case (myRsType.CycleRep)
                                ' Cycle repeatability is only calculated on the last cycle. Its
                                ' values are written to every cycle column from 1 to Cycles, and
                                ' clearing SkipUnitSet here skips the shared copy step below.
                                If CycleNum = _Cycles Then
                                    tmpResult.Results.Rows.Clear()
                                    CalcCycleRep(rstp.TypeName, CStr(_FineSweep), FinePrefix, RSOut.Data, ResultDefs, _SweepCenter, tmpResult)
                                    SkipUnitSet = False
                                    For i = 0 To tmpResult.Results.Rows.Count - 1
                                        If .NativeResultsEnabled(tmpResult.Results.Rows(i)(0)) Then
                                            For j = 1 To _Cycles
                                                .AddNativeResult(RSOut, tmpResult.Results.Rows(i)(0), tmpResult.Results.Rows(i)(1), j)
                                            Next
                                        End If
                                    Next
                                End If
                        End Select
                        ' For the other types, the enabled rows of the temporary result are copied
                        ' into RSOut for the current cycle.
                        If SkipUnitSet Then
                            SkipUnitSet = False
                            For i = 0 To tmpResult.Results.Rows.Count - 1
                                If .NativeResultsEnabled(tmpResult.Results.Rows(i)(0)) Then
                                    .AddNativeResult(RSOut, tmpResult.Results.Rows(i)(0), tmpResult.Results.Rows(i)(1), CycleNum)
                                End If
                            Next
                        End If
                    End If
                Next     ' for each RSlt to calc types

                addHoffsSlopeResult(RSOut, fBuf, tv.VoltBuf, CycleNum)

            End With
            With ResultDefs.UserResults
                For i = 0 To .Count - 1
                    Dim res = .Item(i)
                    If res.Enable Then
                        rt = res.ResultType
                        Select Case rt
                            Case (myRsType.slp)
                                CalcSlope(res.ResultType, res.ResultParameters, res.Prefix, fBuf, tv.VoltBuf, CycleNum, ResultDefs, _SweepCenter, HOffs, RSOut)
                            Case (myRsType.AmpAtoe)
                                calcAmpAt(res.ResultType, res.ResultParameters, res.Prefix, fBuf, tv.VoltBuf, CycleNum, ResultDefs, _SweepCenter, HOffs, RSOut)
                            Case (myRsType.atTest)
                                CalcSubset(RSOut, res.ResultType, res.ResultParameters, res.Prefix, fBuf, tv)
                            Case (myRsType.MaxSlope)
                                CalcMaxSlope(res.ResultType, res.ResultParameters, res.Prefix, fBuf, tv.VoltBuf, CycleNum, ResultDefs, _SweepCenter, RSOut)
                            Case (myRsType.HcMax)
                                CalcHCMax(res.ResultType, res.ResultParameters, res.Prefix, fBuf, tv.VoltBuf, CycleNum, ResultDefs, _SweepCenter, RSOut)
                            Case (myRsType.HSAt)
                                CalcHSat(res.ResultType, res.ResultParameters, res.Prefix, fBuf, tv.VoltBuf, CycleNum, ResultDefs, _SweepCenter, RSOut, tv.HCs)
                            Case (myRsType.CycleRep)
                                ' Cycle repeatability needs every cycle's data, so it is only
                                ' calculated when the last cycle ends.
                                If CycleNum = _Cycles Then
                                    CalcCycleRep(res.ResultType, res.ResultParameters, res.Prefix, RSOut.Data, ResultDefs, _SweepCenter, RSOut)
                                End If
                            Case (myRsType.HSf)
                                CalcHsf(res.ResultType, res.ResultParameters, res.Prefix, fBuf, tv.VoltBuf, CycleNum, ResultDefs, _SweepCenter, RSOut, False)
                            Case (myRsType.STTMRAM)
                                CalcSttparams(res.ResultType, res.ResultParameters, res.Prefix, fBuf, tv.VoltBuf, CycleNum, ResultDefs, _SweepCenter, HOffs, RSOut)
                            Case (myRsType.PeakAveraging)
                                CalcPeakAveraging(res.ResultType, res.ResultParameters, res.Prefix, fBuf, tv.VoltBuf, CycleNum, ResultDefs, RSOut)
                        End Select
                    End If
                Next
            End With
        Catch ex As Exception
            ExceptionHandler("CalculateUserResults", ex, ErrModID)
        Finally
            ' Clears the suppression even after an exception, so later name registration gets unit
            ' suffixes again.
            SkipUnitSet = False
        End Try
    End Sub

    ''' <summary>
    ''' At Test subset results for one window of the curve. If FuncArg does not parse as a number,
    ''' the whole forward half is used. Otherwise it is split on commas into a start and an end
    ''' field around SweepCenter. It reports Max, Min, Pk-Pk, asymmetry, hysteresis, hysteresis %,
    ''' Barkhausen jump and dR/R for that window.
    ''' </summary>
    Private Sub CalcSubset(ByRef rslt As Quasi97.ResultNet, ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, tv As clsTempVar)
        Dim i As Short
        Dim BJ As Double, BJPerc As Double, BJAt As Double
        Dim asymPercent As Double
        Dim drrPct As Double
        Dim PkPk As Double, Max As Double, Min As Double
        Dim Hyst As Double, HystP As Double
        Dim Area2 As Double
        Dim Ifieldvals() As Double = Nothing, IFile() As Double = Nothing
        Dim IForwDeriv(), ForwDeriv(), ReverseDeriv(), HystAr1(), HystAr2(), AbsFv() As Double
        Dim fwdJump, revJump As Double
        Dim fwdJumpIdx, revJumpIdx As Integer
        Dim RvalPt As Single
        Dim tmpV As Double, tmpI1 As Integer
        Dim npts As Integer
        Dim startField, EndField As Double
        Dim paramList() As String
        Dim Cutlength As Integer
        Dim HRange(1) As Integer
        Dim HMax(1) As Integer
        Dim CurChanEnab As Short = qst.QSTHardware.MRChannel
        Dim CurCycl As Int16 = algStep.Cycle
        Dim minJ, minS As Short
        Try
            ConvertTC_2Dto1D(fBuf2, tv.VoltBuf, Ifieldvals, IFile)
            npts = Ifieldvals.Length \ 2 - 1

            If Double.TryParse(FuncArg, startField) = False Then
                startField = Ifieldvals(0)
                EndField = Ifieldvals(npts)
            Else
                paramList = FuncArg.Split(","c)
                ' The start is minus the magnitude of the first value, limited to at most -10. The
                ' end is the magnitude of the second value, or mirrors the start. Both are shifted
                ' by SweepCenter: "50" with centre 20 gives -30 to 70, and "5" gives -10 to 30.
                startField = -Math.Abs(myVal(paramList(0)))
                If startField > -10 Then
                    startField = -10
                End If
                If paramList.GetUpperBound(0) > 0 Then
                    EndField = Math.Abs(myVal(paramList(1)))
                Else
                    EndField = Math.Abs(startField)
                End If
                startField += _SweepCenter
                EndField += _SweepCenter
            End If
            ' crop the curves by operating on Ifield for example from -200 to 200
            HRange(0) = BinarySearch(Ifieldvals, startField, npts)
            ' Forward indexes of the window edges, found by binary search over the forward half.
            ' Adding npts + 1 moves them into the reverse half; with npts 200, a start index of 50
            ' maps to 251. Cutlength counts the points in the window.
            HMax(0) = BinarySearch(Ifieldvals, EndField, npts)
            HRange(1) = npts + 1 + HRange(0)
            HMax(1) = npts + 1 + HMax(0)
            Cutlength = HMax(0) - HRange(0) + 1

            'IMPORTANT: if there is noise and the overall curve length is short with position resolution, C0 vs C1 are likely to be independent curves. In reality C1 is not symmetrical to C0.
            'This would result in some calculation of asymrty in the ranges of 20% which really does not matter for short transverse curve or for data with noise.
            Min = (IFile(HRange(0)) + IFile(HMax(1))) * 0.5
            Max = (IFile(HMax(0)) + IFile(HRange(1))) * 0.5
            ' Min and Max are each the mean of a forward and a reverse value at opposite window
            ' edges, swapped if needed so that Pk-Pk is never negative.
            If Min > Max Then
                PkPk = Max
                Max = Min
                Min = PkPk
            End If

            PkPk = Max - Min
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.PkPk, PkPk.ToString("F3"), CurCycl, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Max, Max.ToString("F3"), CurCycl, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Min, Min.ToString("F3"), CurCycl, True)

            'Calculate AsymmtryPercvalue 
            Dim PtHc As Single = (startField + EndField) / 2
            ' Finds the forward and reverse points nearest the window centre; their mean voltage
            ' is the reference for the asymmetry formula, which works as in CalcTransferNew.
            For i = 0 To Ifieldvals.GetUpperBound(0) \ 2
                If Math.Abs(Ifieldvals(i) - PtHc) < Math.Abs(Ifieldvals(minJ) - PtHc) Then
                    minJ = i
                End If
            Next
            For i = Ifieldvals.GetUpperBound(0) \ 2 To Ifieldvals.GetUpperBound(0)
                If Math.Abs(Ifieldvals(i) - PtHc) < Math.Abs(Ifieldvals(minS) - PtHc) Then
                    minS = i
                End If
            Next

            Dim CenterAmp As Double = (IFile(minJ) + IFile(minS)) * 0.5

            Dim div As Double = Math.Abs(Max - CenterAmp) + Math.Abs(Min - CenterAmp)
            If div <> 0 Then
                asymPercent = ((Math.Abs(Max - CenterAmp) - Math.Abs(Min - CenterAmp)) / div) * 100.0
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.AsymPerc, CStr(Math.Round(asymPercent, 3)), CurCycl, True)

            ' Calculate the hysteresis between the cropped forward and reverse curves.
            IForwDeriv = gFrCW.Subset1D(Ifieldvals, HRange(0), Cutlength)
            ForwDeriv = gFrCW.Subset1D(IFile, HRange(0), Cutlength)
            ' The reverse window is flipped to match the forward field order before the
            ' point-by-point difference is taken.
            ReverseDeriv = gFrCW.Reverse1D(gFrCW.Subset1D(IFile, HRange(1), Cutlength))

            HystAr1 = gFrCW.SubArray(ForwDeriv, ReverseDeriv)
            HystAr1 = gFrCW.AbsArray(HystAr1)
            Hyst = 0.0
            For i = 1 To HystAr1.GetUpperBound(0) - 1
                Hyst += HystAr1(i) * (IForwDeriv(i) - IForwDeriv(i - 1))
            Next

            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Hyst, CStr(Math.Round(Hyst, 3)), CurCycl, True)

            HystAr2 = gFrCW.AddArray(ForwDeriv, ReverseDeriv)
            HystAr2 = gFrCW.LinEvArray(HystAr2, 0.5, -Min)

            ' calculate HystP result
            Area2 = 0.0
            For i = 1 To HystAr1.GetUpperBound(0) - 1
                Area2 += Math.Abs(HystAr2(i)) * (IForwDeriv(i) - IForwDeriv(i - 1))
            Next

            If Area2 <> 0 Then
                HystP = Hyst / Area2 * 100.0
            Else
                HystP = 0.0
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.HystP, CStr(Math.Round(HystP, 3)), CurCycl, True)

            'Calc Barkhausen jump result
            Dim fv(ForwDeriv.GetUpperBound(0)) As Double
            ' Same one-coarse-step jump search as in CalcTransferNew, run on the forward and then
            ' the reverse window with forward field spacing for both. The larger jump is reported,
            ' and its field is taken from the forward field array.
            For i = 0 To ForwDeriv.GetUpperBound(0) - 1
                tmpI1 = i
                Do
                    tmpV = Math.Abs(_CoarseInc - Math.Abs(IForwDeriv(tmpI1) - IForwDeriv(i)))
                    tmpI1 += 1
                Loop While tmpI1 <= IForwDeriv.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(IForwDeriv(tmpI1) - IForwDeriv(i))) <= tmpV
                tmpI1 -= 1
                fv(i) = ForwDeriv(tmpI1) - ForwDeriv(i)
            Next

            AbsFv = gFrCW.AbsArray(fv)
            gFrCW.MaxMin1D(AbsFv, fwdJump, fwdJumpIdx, 0, 0)

            ReDim fv(ReverseDeriv.GetUpperBound(0))
            For i = 0 To ReverseDeriv.GetUpperBound(0) - 1
                tmpI1 = i
                Do
                    tmpV = Math.Abs(_CoarseInc - Math.Abs(IForwDeriv(tmpI1) - IForwDeriv(i)))
                    tmpI1 += 1
                Loop While tmpI1 <= IForwDeriv.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(IForwDeriv(tmpI1) - IForwDeriv(i))) <= tmpV
                tmpI1 -= 1
                fv(i) = ReverseDeriv(tmpI1) - ReverseDeriv(i)
            Next
            AbsFv = gFrCW.AbsArray(fv)
            gFrCW.MaxMin1D(AbsFv, revJump, revJumpIdx, 0, 0)

            If Math.Abs(fwdJump) > Math.Abs(revJump) Then
                BJ = fwdJump
                BJAt = IForwDeriv(fwdJumpIdx)
            Else
                BJ = revJump
                BJAt = IForwDeriv(revJumpIdx)
            End If

            If PkPk > 0 Then
                BJPerc = BJ * 100 / PkPk
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJ, CStr(Math.Round(BJ, 3)), CurCycl, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJPerc, CStr(Math.Round(BJPerc, 3)), CurCycl, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJAt, CStr(Math.Round(BJAt, 3)), CurCycl, True)

            If tv.MRI(CurChanEnab) = 0 Then
                drrPct = 0
            End If

            ' dR/R depends on the units, with the 4-point resistance as divisor. Any exception
            ' here is ignored, and the dR/R result is then not written for this window.
            Try
                RvalPt = tv.MRV(CurChanEnab) / tv.MRI(CurChanEnab)
                If _AmpUnits = UnitsEnum.uV Then
                    drrPct = 100.0 * (PkPk * 0.001F / tv.MRI(CurChanEnab)) / RvalPt
                ElseIf _AmpUnits = UnitsEnum.mV Or _AmpUnits = UnitsEnum.mV4Pt Then
                    drrPct = 100.0 * (PkPk / tv.MRI(CurChanEnab)) / RvalPt
                Else
                    drrPct = 100.0 * (PkPk / RvalPt)
                End If
                ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.drr, CStr(Math.Round(drrPct, 3)), CurCycl, True)
            Catch
            End Try
        Catch ex As Exception
            ExceptionHandler("CalcSubset", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Function CheckRecords(NewDBase As String) As System.Collections.Generic.List(Of Short)
        ' Checks the given database for this test's table by its name.
        Return GenericCheckRecords(NewDBase, MyTableName)
    End Function

    ''' <summary>Reset results collection and clear the associated data table.</summary>
    ''' <param name="doRefreshPlot">set to True to trigger a plot refresh</param>
    ''' <remarks></remarks>
    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        ' Clears the stored results and raises the cleared event; the plot refreshes only when
        ' asked.
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return -1
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 119
        End Get
    End Property

    ''' <summary>
    ''' Deletes this setup's row, then the stored stress, preconditioning, result-definition and
    ''' iterator data. Clearing the connection afterwards makes store and restore do nothing until
    ''' SetDBase runs again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        Try
            GenericRemoveRecord(Dbptr, MyTableName)
            If Stress IsNot Nothing Then     'Check for Nothing.
                Stress.DeleteStressFromDB()
            End If
            If Precond IsNot Nothing Then     'Check for Nothing.
                Precond.DeleteStressFromDB()
            End If
            ResultDefs.DeleteTestFromDB()
            Iterator.RemoveRecord()
            Dbptr = Nothing
        Catch ex As Exception
            ExceptionHandler("RemoveRecord", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reads this setup's row, inserting a row with only the Setup value first if none exists.
    ''' Values go straight into the backing fields, so the setters' range checks do not apply. The
    ''' child objects are restored next and result names are re-registered to match the restored
    ''' units. The connection is closed in Finally before any store, because StoreParameters opens
    ''' it again.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim rdr As OleDb.OleDbDataReader
        Dim doStoreAfterRestore As Boolean = False
        If Dbptr Is Nothing Then
            Exit Sub
        End If
        Try
            Dbptr.Open()
            Dim cmd As New OleDb.OleDbCommand("SELECT * FROM TransverseVBias_MagSNSR WHERE Setup=?")
            cmd.Connection = Dbptr
            cmd.Parameters.AddWithValue("@Setup", Setup)
            cmd.ExecuteScalar()
            rdr = cmd.ExecuteReader()
            If rdr.Read() = False Then
                rdr.Close()
                Dim iCmd As New OleDb.OleDbCommand("INSERT INTO TransverseVBias_MagSNSR (Setup) VALUES (?)", Dbptr)
                iCmd.Parameters.AddWithValue("@Setup", Setup)
                iCmd.ExecuteNonQuery()
                cmd.ExecuteNonQuery()
                rdr = cmd.ExecuteReader()
                rdr.Read()
            End If
            If rdr IsNot Nothing Then
                _Cycles = rdr("Cycles")
                _Average = rdr("Averages")
                ChartOption = rdr("ChartOption")
                _CoarseSweep = rdr("CoarseSweep")
                _CoarseInc = rdr("CoarseInc")
                _FineSweep = rdr("FineSweep")
                _FineInc = rdr("FineInc")
                _SweepCenter = rdr("SweepCenter")
                _AmpUnits = rdr("AmpUnits")
                MeasureRange = rdr("MeasureRange")
                _DeviceType = rdr("DeviceType")
                _DevicelName = rdr("DeviceName")
                _VBias = rdr("VBias")
                _MeasureMRRat = rdr("MeasureMRRAt")
                _UseBestRange = rdr("UseBestRange")
                Apply4ptcorrection = rdr("Apply4PtCor")
                ForwardCurveOption = rdr("ForwCurveOpt")
                _ThermalComp = rdr("ThermalComp")
                OffsetField = rdr("OffsetField")
                XYField = rdr("XYField")
                XYAngle = rdr("XYAngle")
                EnbSideField = rdr("EnbSideField")
                _MRChan = rdr("MRChan")
                ' If the stored device type and name cannot be matched to the present channel list
                ' as they are, the adjusted values are written back after the connection is
                ' closed.
                doStoreAfterRestore = Not ReMatchChnlType(_DeviceType, _DevicelName, 1, 6, True, MuxChnlTypes, ErrModID)
            End If
            Precond.RestoreParameters(TestID, Setup)
            Stress.RestoreParameters(TestID, Setup)
            ResultDefs.RestoreParameters()
            ResultDefs.RegisterResults(colResultNames)
            RaiseRestoreParams()
            Iterator.RestoreParameters()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State = ConnectionState.Open Then
                Dbptr.Close()
            End If
            If doStoreAfterRestore Then
                StoreParameters()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' One complete run. It is skipped when aborted, when no head is selected, or when ThermalComp
    ''' meets the Continuous option. Field, angle, static fields, dual-channel mode, sensor state,
    ''' MR channel and device selection are saved and always restored in Finally. In single-channel
    ''' mode, bias and preconditioning are applied before the cycle loop; each cycle then runs the
    ''' sweep and the endofcycle action.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim runStress1, runPrecond As Boolean
        Dim tmpCh, sw, savedch As Short
        Dim AuxInvolved As Boolean
        Dim FieldSetup As TransvFieldSetup
        If AbortTest Then
            Return
        End If
        If qst.QuasiParameters.CurrentHead = -1 Then
            Exit Sub
        End If

        If ThermalComp And ForwardCurveOption = eForwCurveOpt.Continuous Then
            qst.UserMsgBox("Thermal Compensation cannot be used with Continuous FORW Curve option." + vbNewLine + "Please disable one of them and restart the test.", MsgBoxStyle.OkOnly,
                           "Magnetic Sensor: " + SharedTestID, 0)
            Return
        End If

        ' Runs only when the mux mode check passes; it also reports whether an AUX device is
        ' involved, which later switches the device type for the run.
        If CheckMuxMode(_DeviceType, 6, _DevicelName, ErrModID, AuxInvolved) Then
            Dim TmpDT As Application.eDevices = _DeviceType
            Dim TmpDevC As String = qst.ChannelManager.CurrentCustomChannel
            With qst.QSTHardware
                Dim TmpSensorState As Boolean = .SensorsEnabled
                Dim FieldSave As Single = .GetField(.FieldChannel)
                Dim AngleSave(1), FieldSave3(2) As Single
                Dim savedCHmode As Boolean
                FieldSplit.GetFieldAngle(AngleSave(0), AngleSave(1))
                FieldSave3 = {FieldSplit.StaticFieldX, FieldSplit.StaticFieldY, FieldSplit.StaticFieldZ}
                savedCHmode = .DualChanMode
                Try
                    Dim breakint As Boolean
                    ' Both channels are captured through one path when the user asks for both and
                    ' the hardware is not in dual-channel mode; the bias is then applied to both
                    ' channels.
                    breakint = qst.QuasiParameters.CaptureBothChannels And Not qst.Hardware.DualChanMode

                    ' Field stress sensors are off during the sweep and put back in Finally.
                    .SensorsEnabled = False           'Disabled field stress
                    RemoveBleedOff = BleedOffRemovalFunction()
                    algStep.sw.Reset()
                    If qst.OptionsParameters.AutoClearResults Then
                        ClearResults()
                    End If
                    qst.Normalization.InitTest2(TestID, Setup)
                    qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
                    Stress.EnableDualChannel = DualChannelCapable
                    Precond.EnableDualChannel = DualChannelCapable
                    runStress1 = Stress.HasEnabledStressItems()
                    runPrecond = Precond.HasEnabledStressItems()
                    Try

                        ' A forced channel that is disabled raises an exception, which is logged
                        ' and only sets AbortTest. Setup continues, and the cycle loop then
                        ' returns at its first check.
                        sw = Me.MRChan
                        savedch = qst.QSTHardware.MRChannel
                        Select Case (Me.MRChan)
                            Case (eMRChan.CH0)
                                If (qst.Barx2G3Parameters.ChannelEnabled(0)) Then
                                    qst.QSTHardware.MRChannel = MR1
                                Else
                                    Throw New Exception("Cannot run on CH0 because the channel is not enabled. Please check the channel selections in your Wafer Driver." + vbCrLf)
                                End If
                            Case (eMRChan.CH1)
                                If (qst.Barx2G3Parameters.ChannelEnabled(1)) Then
                                    qst.QSTHardware.MRChannel = MR2
                                Else
                                    Throw New Exception("Cannot run on CH1 because the channel is not enabled. Please check the channel selections in your Wafer Driver." + vbCrLf)
                                End If
                            Case (eMRChan.Selected)
                        End Select
                    Catch ex As Exception
                        ExceptionHandler("RunTest", ex, ErrModID)
                        AbortTest = True
                    End Try
                    ' notCurChan is 1 minus the active channel, so channel 0 and 1 map to each
                    ' other.
                    algStep.CurChan = qst.QSTHardware.MRChannel
                    algStep.notCurChan = 1 - qst.QSTHardware.MRChannel

                    Iterator.InitResultList(Of clsTempVar)(colResults)
                    Iterator.IterateAction(AddressOf InitResult, True)

                    ' When the heads on the two channels have different field polarity,
                    ' dual-channel mode is turned off for the run.
                    If _CoarseSweep <> 0 AndAlso (qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.CurChan)) <> qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.notCurChan))) Then
                        .DualChanMode = False
                    End If

                    ' Waits, while still processing UI events, until preheating has finished.
                    While qst.GetMainModNew.tmrPreHeatEnabled
                        System.Windows.Forms.Application.DoEvents()
                    End While

                    If AuxInvolved Then
                        _DeviceType = Application.eDevices.aux
                        qst.ChannelManager.CurrentCustomChannel = _DevicelName
                    End If

                    SwMode = DetermineTransMode(EnbSideField, XYAngle, XYField, OffsetField, Precond, ErrModID, FieldSetup)
                    FieldSplit.SetCustom("SweepFieldMode", False, SwMode)

                    ' Vertical static field first; the side-field settings are then applied only
                    ' when enabled.
                    FieldSplit.StaticFieldZ = OffsetField  ' vertical field
                    If EnbSideField Then
                        If XYAngle = 0 Then
                            FieldSplit.StaticFieldX = 0
                            FieldSplit.StaticFieldY = XYField
                        ElseIf XYAngle = 90 Then
                            FieldSplit.StaticFieldX = XYField
                            FieldSplit.StaticFieldY = 0
                        Else
                            FieldSplit.StaticFieldX = 0
                            FieldSplit.StaticFieldY = 0
                        End If
                        FieldSplit.SetFieldAngle(XYAngle, 0)
                    Else
                        FieldSplit.SetFieldAngle(0, 0)
                    End If

                    If Not (qst.QSTHardware.DualChanMode) Then
                        If runPrecond Then
                            Precond.RunStress2(Quasi97.clsStress.StressMode.strStoreParams)
                            Precond.RunStress2(Quasi97.clsStress.StressMode.strRunStress)
                        End If

                        ' apply forward VBias while measuring slope or +/- 10% to 10% of the range.
                        Iterator.SaveState()
                        VBiasSelectDeviceUnderTest(_DeviceType, SavedVals, False)
                        ' Each run starts from the user's measure range, before any best-range
                        ' search.
                        UsedMeasureRange = MeasureRange
                        If breakint Then
                            SetVBias(2, False)
                        Else
                            SetVBias(algStep.CurChan, False)
                        End If
                        ' A caller waiting for the start event is called back here, and the run is
                        ' then stopped, so only setup and bias have taken effect.
                        If AbortAfterStartTestFunc IsNot Nothing Then
                            AbortAfterStartTestFunc()
                            AbortTest = True
                        End If
                        If runStress1 Then
                            Stress.RunStress2(Quasi97.clsStress.StressMode.strStoreParams)
                        End If
                    End If

                    ' Both ends of the coarse sweep must be valid fields; a centre of 0 with a
                    ' sweep of 250 checks -250 and 250. Exit Sub still runs Finally.
                    If Not ValidateField(_SweepCenter - _CoarseSweep) Or Not ValidateField(_SweepCenter + _CoarseSweep) Then
                        AbortTest = True
                        Exit Sub
                    End If

                    For cycle As Short = 1 To _Cycles
                        If AbortTest Then Return
                        algStep.Cycle = cycle
                        If runStress1 Then
                            Stress.RunStress2(Quasi97.clsStress.StressMode.strRunStress)
                        End If
                        .PreampABHV(True)
                        If Not (qst.QSTHardware.DualChanMode) Then
                            ' The field pattern is programmed only in the first cycle, and later
                            ' cycles reuse algStep.FieldBuf.
                            If cycle = 1 Then
                                Dim PatSet As New TransvPatSetup
                                PatSet.CoarseSweep = _CoarseSweep
                                PatSet.CoarseInc = _CoarseInc
                                PatSet.FineSweep = _FineSweep
                                PatSet.FineInc = _FineInc
                                PatSet.SweepCenter = _SweepCenter
                                PatSet.Polarity = qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.CurrentHead)
                                ' Pre-sweep at the highest gain (range 325): baseline, pattern,
                                ' buffer sizing and one full sweep. SelectBestMeasRange2 then
                                ' picks the range from the extremes, and the chosen range is
                                ' recorded in the Measure Range parameter before the real pattern
                                ' is programmed.
                                If UseBestRange Then
                                    .SetField(.FieldChannel, _MeasureMRRat)
                                    qst.Barx2G3Parameters.ResistanceGainSelect = 4
                                    qst.Barx2G3Parameters.AmplitudeGainSelect = 4

                                    UsedMeasureRange = 325
                                    algStep.dataRow = -1
                                    Iterator.IterateAction(AddressOf AdjustOffsetMeasureR)

                                    ' The low-range input is selected when the range is below the
                                    ' ISO threshold, the same test that picks high gain in getGain
                                    ' and TCSplitScaleWaveform.
                                    .TCSplitSelectInput(UsedMeasureRange < UTILS.ISOLowRangeThreshold)
                                    If Not (GenNProgTCFieldPattern(PatSet, FieldSetup, True, algStep.FieldBuf, SwMode = QPSSplitLib.iSweepFieldIntrf.SweepMode.KeySight2D)) Then
                                        AbortTest = True
                                        Return
                                    End If
                                    .TCSplitSetAvg(_Average)
                                    Iterator.IterateAction(AddressOf ReDimPDBuffer2, True)
                                    DoRunTransfer(cycle)
                                    Iterator.IterateAction(AddressOf SelectBestMeasRange2, True)
                                    Iterator.IterateAction(AddressOf ModifyMeasRangeColParameter, True)
                                End If
                                .SetField(.FieldChannel, _MeasureMRRat)
                                algStep.dataRow = -1
                                Iterator.IterateAction(AddressOf AdjustOffsetMeasureR)

                                .TCSplitSelectInput(UsedMeasureRange < UTILS.ISOLowRangeThreshold)
                                If Not (GenNProgTCFieldPattern(PatSet, FieldSetup, False, algStep.FieldBuf, SwMode = QPSSplitLib.iSweepFieldIntrf.SweepMode.KeySight2D)) Then
                                    AbortTest = True
                                    Return
                                End If
                                .TCSplitSetAvg(_Average)
                                Iterator.IterateAction(AddressOf ReDimPDBuffer2, True)
                            End If
                            ' The 4-point correction is measured every cycle after the baseline.
                            Iterator.IterateAction(AddressOf MeasureISOCor)

                        End If

                        If Not (.DualChanMode) Then
                            ' Parks the field at the start of the sweep, SweepCenter minus
                            ' CoarseSweep.
                            .SetField(.FieldChannel, -_CoarseSweep + _SweepCenter)           'Apply initial bias
                        End If
                        ' When a file name is set, the first result's table is filled from the
                        ' file instead of being measured; endofcycle then reads the curves back
                        ' from that table.
                        If (algStep.FileName) <> "" Then
                            TransferFromFile(colResults(0), cycle, algStep.FileName)
                        ElseIf .Present OrElse dbgAlwaysRun Then
                            DoRunTransfer(cycle)
                        End If
                        Iterator.IterateAction(AddressOf endofcycle, True)
                        ' Progress is the fraction of cycles done; cycle 2 of 4 reports 0.5.
                        UTILS.QSTProgress(Me) = cycle / _Cycles
                    Next
                    ' Restored here and the flag cleared, so Finally does not restore it a second
                    ' time.
                    If runStress1 Then
                        Stress.RunStress2(Quasi97.clsStress.StressMode.strrestoreparams)
                        runStress1 = False
                    End If
                    Iterator.IterateAction(AddressOf postCycles, True)
                    If runPrecond Then
                        Precond.RunStress2(Quasi97.clsStress.StressMode.strrestoreparams)
                        runPrecond = False
                    End If

                    ' The measure range and device selection are put back; for mV4Pt, the mux
                    ' addresses saved by AdjustOffsetMeasureR are reapplied.
                    If Not (qst.QSTHardware.DualChanMode) Then
                        'set the bias range back to mV readings
                        VBiasSelectMeasRange(MeasureRange, tmpCh, -1)
                        VBiasSelectDeviceUnderTest(_DeviceType, SavedVals, True)
                        If _AmpUnits = UnitsEnum.mV4Pt Then
                            qst.Barx2G3Parameters.MuxAddr = algStep.MuxAddr
                            qst.Barx2G3Parameters.ISOMuxAddr = algStep.ISOMuxAddr
                        End If

                    End If

                Catch ex As Exception
                    ExceptionHandler("RunTest", ex, ErrModID)
                Finally
                    ' The sweep mode is set to HoldLast and every saved hardware and field value
                    ' is written back, whether the run ended normally, aborted or threw.
                    FieldSplit.SetCustom("SweepFieldMode", False, QPSSplitLib.iSweepFieldIntrf.SweepMode.HoldLast)
                    Iterator.RestoreState()
                    If runStress1 Then
                        Stress.RunStress2(Quasi97.clsStress.StressMode.strrestoreparams)
                    End If
                    If runPrecond Then
                        Precond.RunStress2(Quasi97.clsStress.StressMode.strrestoreparams)
                    End If
                    .SetField(.FieldChannel, FieldSave)
                    FieldSplit.SetFieldAngle(AngleSave(0), AngleSave(1))
                    FieldSplit.StaticFieldX = FieldSave3(0)
                    FieldSplit.StaticFieldY = FieldSave3(1)
                    FieldSplit.StaticFieldZ = FieldSave3(2)
                    .DualChanMode = savedCHmode
                    .SensorsEnabled = TmpSensorState
                    Me.MRChan = sw
                    qst.QSTHardware.MRChannel = savedch
                    If AuxInvolved Then
                        _DeviceType = TmpDT
                        qst.ChannelManager.CurrentCustomChannel = TmpDevC
                    End If
                End Try
            End With
        End If
    End Sub


    ''' <summary>
    ''' Measures the bias current for the channels in the bitmask. Channel 2 reads both through the
    ''' ADC with MRChannel temporarily set to both, using DCV gain and offsets; otherwise low-gain
    ''' reads are taken per channel. ISO amplifier offsets are subtracted, and the results are
    ''' scaled by 1000 over the ISO measure gain.
    ''' </summary>
    Private Sub MeasureI(ByRef chan As Short, ByRef MRIRet As Single())
        Dim MRVal(1) As Single
        With qst.Barx2G3Parameters
            With qst.QSTHardware
                If chan = 2 Then
                    .TCSplitSelectInput(False)
                    Dim savedch As Short = qst.QSTHardware.MRChannel
                    qst.QSTHardware.MRChannel = MR1MR2
                    .HReadADCRet(10, 0, MRVal(0), MRVal(1))
                    MRVal(0) = MRVal(0) / .DCVGain(0) - qst.Barx2G3Parameters.DCVOffset(0) / 1000.0# - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(0)
                    MRVal(1) = MRVal(1) / .DCVGain(1) - qst.Barx2G3Parameters.DCVOffset(1) / 1000.0# - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(1)
                    qst.QSTHardware.MRChannel = savedch
                Else
                    If (chan + 1) And 1 Then
                        MRVal(0) = .HReadLoGain(0, 10) - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(0)
                    End If
                    If (chan + 1) And 2 Then
                        MRVal(1) = .HReadLoGain(1, 10) - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(1)
                    End If
                End If
                If (chan + 1) And 1 Then
                    MRIRet(0) = 1000 * MRVal(0) / qst.Barx2G3Parameters.ISOMeasureGain(0)
                End If
                If (chan + 1) And 2 Then
                    MRIRet(1) = 1000 * MRVal(1) / qst.Barx2G3Parameters.ISOMeasureGain(1)
                End If
                ' An exact zero becomes 0.00001 so later voltage-over-current divisions cannot
                ' divide by zero. Entries for channels outside the bitmask keep their earlier
                ' values.
                If MRIRet(0) = 0 Then
                    MRIRet(0) = 0.00001
                End If
                If MRIRet(1) = 0 Then
                    MRIRet(1) = 0.00001
                End If
            End With
        End With
    End Sub


    ''' <summary>
    ''' Each child object gets its owner test ID and setup before its own SetDBase, so its records
    ''' are keyed to this test.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            GenericSetDBase(Dbptr, NewDBase)
            Stress.OwnerTestID = Me.TestID
            Stress.OwnerSetupNumber = Me.Setup
            Stress.SetDBase(NewDBase)
            Precond.OwnerTestID = Me.TestID
            Precond.OwnerSetupNumber = Me.Setup
            Precond.SetDBase(NewDBase)
            ResultDefs.OwnerSetupNumber = Setup
            ResultDefs.OwnerTestID = TestID
            ResultDefs.SetDBase(NewDBase)
            Iterator.SetDBase(Me.TestID, Me.Setup, NewDBase)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Loads this setup's row, or adds an empty row if none exists, and copies every setting into
    ''' it. The update is done in a second Try, so a failure while filling the row still leads to
    ''' the update and the child stores. Finally closes the connection.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then
            Exit Sub
        End If

        Dim dbTable As New DataTable
        Dim DataAdaptor As New OleDb.OleDbDataAdapter("SELECT * FROM TransverseVBias_MagSNSR WHERE Setup=?", Dbptr)
        DataAdaptor.SelectCommand.Parameters.AddWithValue("@Setup", Setup)
        Dim cb As New OleDb.OleDbCommandBuilder(DataAdaptor)
        ' The builder brackets the column names in the generated update command.
        cb.QuotePrefix = "["
        cb.QuoteSuffix = "]"
        Try
            Dbptr.Open()           'Open the connection
            DataAdaptor.UpdateCommand = cb.GetUpdateCommand()
            If DataAdaptor.Fill(dbTable) = 0 Then
                dbTable.Rows.Add()
            End If
            With dbTable.Rows(0)
                .Item("Setup") = Setup
                .Item("Cycles") = _Cycles
                .Item("Averages") = _Average
                .Item("ChartOption") = ChartOption
                .Item("CoarseSweep") = _CoarseSweep
                .Item("CoarseInc") = _CoarseInc
                .Item("FineSweep") = _FineSweep
                .Item("FineInc") = _FineInc
                .Item("SweepCenter") = _SweepCenter
                .Item("VBias") = _VBias
                .Item("DeviceType") = _DeviceType
                .Item("DeviceName") = _DevicelName
                .Item("MeasureRange") = MeasureRange
                .Item("AmpUnits") = _AmpUnits
                .Item("MeasureMRRAt") = _MeasureMRRat
                .Item("UseBestRange") = _UseBestRange
                .Item("Apply4PtCor") = Apply4ptcorrection
                .Item("ForwCurveOpt") = ForwardCurveOption
                .Item("ThermalComp") = _ThermalComp
                .Item("OffsetField") = OffsetField
                .Item("XYField") = XYField
                .Item("XYAngle") = XYAngle
                .Item("EnbSideField") = EnbSideField
                .Item("MRChan") = _MRChan
            End With
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        End Try
        Try
            DataAdaptor.Update(dbTable)       'Put all the parameters in the database
            Stress.StoreParametersNew(TestID, Setup)
            Precond.StoreParametersNew(TestID, Setup)
            ResultDefs.StoreParameters()
            Iterator.StoreParameters()
        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModID)
        Finally
            If Dbptr.State <> 0 Then
                Dbptr.Close()
            End If
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Registers the user result types with their help text, then the native results by the names
    ''' that CalcTransferNew writes. Next come Fine-prefixed copies of every sub-result of the five
    ''' fine types and Hoffs-prefixed copies of the slope sub-results, then the name dictionary is
    ''' rebuilt.
    ''' </summary>
    Private Sub MyRegisterResults()
        Try
            With ResultDefs
                Dim lst As List(Of String)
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

                .RegisterNativeResult(myNV.OF, "1 if measuring close or over the channel saturation limit", True)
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
                ' Must match the list in CalculateUserResults so that every fine result calculated
                ' there has a registered name.
                Dim rslst() As String = {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.HSAt, myRsType.CycleRep}
                Dim i As Integer
                For Each rsl In rslst
                    lst = .ResultTypes(rsl).RsList
                    For i = 0 To lst.Count - 1
                        .RegisterNativeResult(FinePrefix & " " & lst(i), "", True)
                    Next
                Next

                ' for the Slope, a user is expected to run it only 1 time. Therfore the current approach of dedicated coarse vs fine results is more flexible.

                lst = .ResultTypes(myRsType.slp).RsList
                For i = 0 To lst.Count - 1
                    .RegisterNativeResult(HoffsPrefix & " " & lst(i), "", True)
                Next

                .RebuildNRDict()
            End With
        Catch ex As Exception
            ExceptionHandler("MyRegisterResults", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Display callback; the enum value indexes ChartOptAr directly.
    ''' </summary>
    Private Function charttypestr(ByVal idx As Object) As String
        Return ChartOptAr(idx)
    End Function

    ''' <summary>
    ''' Display callback for Amp Units; the enum value indexes AmpUnitLabels directly.
    ''' </summary>
    Public Function ampunitstr(ByVal idx As Object) As String
        Return AmpUnitLabels(idx)
    End Function

    ''' <summary>
    ''' Multiplies one capture column by 1e6 over the channel gain, for the channels in the
    ''' MRChannel bitmask only. High gain uses amplifier gain times the bar DCV gain; a gain of 200
    ''' gives a factor of 5000. This matches the 1e6 scale of BaseAmp and MeasAmp.
    ''' </summary>
    Private Sub TCSplitScaleWaveform(ByRef pdBuffer As Single(,,), ByRef pdColNum As Short, Optional HighGain As Boolean = True)
        Dim i As Short
        Dim ScaleF(1) As Single
        Dim k As Integer
        Dim Gain(1) As Single
        With qst.QSTHardware
            If Not .DualChanMode Then
                If HighGain Then
                    Gain(0) = qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0)
                    Gain(1) = qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1)
                Else
                    Gain(0) = .DCVGain(0)
                    Gain(1) = .DCVGain(1)
                End If
                ScaleF(0) = 1000000.0F / Gain(0)
                ScaleF(1) = 1000000.0F / Gain(1)
                For i = 0 To 1
                    If ((.MRChannel + 1) And (i + 1)) <> 0 Then
                        For k = 0 To pdBuffer.GetUpperBound(1)
                            pdBuffer(i, k, pdColNum) *= ScaleF(i)
                        Next
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Result name strings used as keys in AddNativeResult, RegisterNativeResult and the unit
    ''' matching. Names that already carry units in parentheses are not in CheckUnits' cases and
    ''' stay unchanged.
    ''' </summary>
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
        Public voltatcent As String = "Voltage @Center (mV)"
    End Class
    ''' <summary>
    ''' Result type keys used when registering types and when CalculateUserResults dispatches each
    ''' type to its calculation.
    ''' </summary>
    Private Class rsTypes
        Public slp As String = "Slope"
        Public atTest As String = "At Test"
        Public HcMax As String = "Hc Max"
        Public CycleRep As String = "CycleRep"
        Public MaxSlope As String = "Max Slope"
        Public HSAt As String = "HSat"
        Public HSf As String = "Hsf"
        Public AmpAtoe As String = "Amp At Oe"
        Public STTMRAM As String = "STT"
        Public PeakAveraging As String = "Peak Averaging"
    End Class

    ''' <summary>
    ''' Values index AmpUnitLabels, and the AmpUnits setter accepts exactly this 0 to 4 range.
    ''' </summary>
    Public Enum UnitsEnum As Byte
        uA = 0
        uV = 1
        mV = 2
        Ohm = 3
        mV4Pt = 4
    End Enum
    Public Enum eForwCurveOpt As Byte
        Spliced = 0
        Continuous = 1
    End Enum
    ''' <summary>
    ''' Multi plots each cycle in endofcycle; AvgCurve and RangeCurve are plotted once in
    ''' postCycles.
    ''' </summary>
    Public Enum eChartOptions As Byte
        Multi = 0
        AvgCurve = 1
        RangeCurve = 2
    End Enum
    ''' <summary>
    ''' HR3 is compared with the tester configuration in FastMeasureAmp, and getBrdRev returns the
    ''' same 0 or 1 values.
    ''' </summary>
    Public Enum eBrdType As Short
        Reg = 0
        HR3 = 1
    End Enum
    Public Enum eMRChan As Short
        Selected = 0
        CH0 = 1
        CH1 = 2
    End Enum

    ''' <summary>
    ''' Scratch values for one result; index 0 and 1 are the two channels. VoltBuf column 0 holds
    ''' the forward curve and column 1 the reverse curve, both in ascending field order once
    ''' postSweepExtractData has run.
    ''' </summary>
    Private Class clsTempVar
        Public pdBufferSub(,,) As Single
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

#Region "MultiChannel"
    ''' <summary>
    ''' Shared between the iterator actions. FieldBuf is the programmed pattern, ExtractedFBuf the
    ''' field axis of the extracted curves, dataRow the point being read, and Cycle counts from 1.
    ''' </summary>
    Public Class clsAlgState
        Public FileName As String = ""
        Friend sw As New Quasi97.CStopWatchMM
        Public FieldBuf() As Double
        Public ExtractedFBuf() As Double
        Public Cycle As Short
        Public dataRow As Int32
        Public CurChan, notCurChan As Short
        Friend MuxAddr, ISOMuxAddr As Short
    End Class
#End Region

#Region "implement iMultichannel()"
    Public Sub RebuildChannels()
        modMain.RebuildChannels(mvarChnlTypes, MuxChnlTypes)
    End Sub
#End Region
    ''' <summary>
    ''' Keeps the caller's callback while RunTest runs, so the run stops right after setup; it is
    ''' cleared afterwards.
    ''' </summary>
    Private Sub myIteratorListener(fc As System.Windows.Forms.MethodInvoker)
        AbortAfterStartTestFunc = fc
        RunTest()
        AbortAfterStartTestFunc = Nothing
    End Sub
#Region "actions that can be performed using Iterator object."

    ''' <summary>
    ''' Stores and evaluates one cycle. Its curves go to columns 1 + 2 * (cycle - 1) and the next
    ''' one: cycle 1 uses 1 and 2, cycle 3 uses 5 and 6, matching the column pairs from InitResult.
    ''' Measured data is mirrored if needed, rescaled and written; file data is read back into the
    ''' buffers. The native and user results are then computed.
    ''' </summary>
    Private Sub endofcycle(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        Dim cycle As Short = algStep.Cycle
        Dim PtOffset As Integer = 1 + 2 * (cycle - 1)

        Dim PtOffset3 As Integer = PtOffset + 1
        Dim j As Integer
        If algStep.FileName = "" Then
            If qst.SystemParameters.SoftwareFieldReverse = True Then
                MirrorTransfer(tv.VoltBuf)
            End If
            VBiasRescaleY(tv)
            ' The rows are created with their field values only in cycle 1; later cycles assume
            ' the same row count.
            If cycle = 1 Then
                For j = 0 To algStep.ExtractedFBuf.GetUpperBound(0)
                    rslt.Data.Rows.Add(algStep.ExtractedFBuf(j))

                Next
            End If
            For j = 0 To tv.VoltBuf.GetUpperBound(0)
                With rslt.Data.Rows(j)
                    .Item(PtOffset) = tv.VoltBuf(j, 0)
                    .Item(PtOffset3) = tv.VoltBuf(j, 1)
                End With
            Next
        Else
            ReDim algStep.ExtractedFBuf(rslt.Data.Rows.Count - 1)
            ReDim tv.VoltBuf(rslt.Data.Rows.Count - 1, 1)

            For j = 0 To algStep.ExtractedFBuf.GetUpperBound(0)
                algStep.ExtractedFBuf(j) = rslt.Data.Rows(j)(0)
                tv.VoltBuf(j, 0) = rslt.Data.Rows(j)(PtOffset)
                tv.VoltBuf(j, 1) = rslt.Data.Rows(j)(PtOffset3)
            Next
        End If

        CalcTransferNew(rslt, algStep.ExtractedFBuf, tv)
        CalculateUserResults(rslt, algStep.ExtractedFBuf, tv)
        If ChartOption = eChartOptions.Multi Then
            Dim iColref = Iterator.colResultCount(rsltIDX)
            RaiseNewDataAvailable(iColref, PtOffset, -1, PtOffset - 1)
            RaiseNewDataAvailable(iColref, PtOffset3, -1, PtOffset3 - 1)
        End If

    End Sub


    ''' <summary>
    ''' Builds the data table: a field column plus a For and a Rev column per cycle, each labelled
    ''' with the unit. Two cycles in Ohm give Field, For 1(Ohm), Rev 1(Ohm), For 2(Ohm), Rev 2(Ohm).
    ''' A results column is added for every cycle after the first, and the current parameters and
    ''' stress settings are copied into the result.
    ''' </summary>
    Private Sub InitResult(rslt As Quasi97.ResultNet, tempvar As Object, stateChanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempvar
        With rslt.Data.Columns
            .Clear()
            .Add("Field (Oe)", GetType(Single))
            For i As Integer = 1 To _Cycles
                .Add("For " & i.ToString() & "(" & AmpUnitLabels(_AmpUnits) & ")", GetType(Single))
                .Add("Rev " & i.ToString() & "(" & AmpUnitLabels(_AmpUnits) & ")", GetType(Single))
            Next
            For i As Integer = 2 To _Cycles
                rslt.Results.Columns.Add("C" + i.ToString, GetType(Single))
            Next
        End With
        rslt.AddParameters(colParameters)
        rslt.AddStressParameters(Precond, Precond.ID)
        rslt.AddStressParameters(Stress, Stress.ID)
    End Sub

    ''' <summary>
    ''' Baseline at the parked field: DC voltage from MeasureV, then the bias current. In the low
    ''' range, the current is measured once at range 1000, the range is set to 1.25 times that
    ''' current times 1000, and the current is measured again; a current of 0.4 gives 500. The
    ''' offsets are then reset and the baseline amplitude is read, sign-corrected by the bias and
    ''' scaled by 1e6.
    ''' </summary>
    Private Sub AdjustOffsetMeasureR(rslt As Quasi97.ResultNet, tempVars As Object, stateChanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars

        MeasureV(mux, tv)

        Dim SavedCh As Int16 = -1
        Dim tmp1 As Single
        Dim savedSkipField As Boolean
        If UsedMeasureRange < UTILS.ISOLowRangeThreshold Then
            tmp1 = 1000
            VBiasSelectMeasRange(tmp1, SavedCh, -1)
            If qst.QuasiParameters.CaptureBothChannels Then
                MeasureI(2, tv.MRI)
                tmp1 = 1.25F * Math.Max(tv.MRI(0), tv.MRI(1)) * 1000.0F
                VBiasSelectMeasRange(tmp1, -1, 1)
                MeasureI(2, tv.MRI)
            Else
                MeasureI(algStep.CurChan, tv.MRI)
                tmp1 = 1.25F * tv.MRI(algStep.CurChan) * 1000.0F
                VBiasSelectMeasRange(tmp1, -1, 1)
                MeasureI(algStep.CurChan, tv.MRI)
            End If
            tmp1 = UsedMeasureRange
            VBiasSelectMeasRange(tmp1, -1, -1)
            UsedMeasureRange = tmp1
        Else
            '? this range is appropriate for results alone but curve needs to be correctly scaled
            tmp1 = UsedMeasureRange
            VBiasSelectMeasRange(tmp1, SavedCh, -1)
            UsedMeasureRange = tmp1
            If qst.QuasiParameters.CaptureBothChannels Then
                MeasureI(2, tv.MRI)
            Else
                MeasureI(algStep.CurChan, tv.MRI)
            End If
        End If
        ' For a reader device, the current times 1000 is taken off the measured voltage.
        If DeviceType = Application.eDevices.Reader Then
            tv.MRV(0) -= tv.MRI(0) * (1000 * 1)
            tv.MRV(1) -= tv.MRI(1) * (1000 * 1)
        End If
        If _AmpUnits = UnitsEnum.mV4Pt Then
            If mux Is Nothing Then
                VBiasSetMuxforVMeasure(_DeviceType, algStep.MuxAddr, algStep.ISOMuxAddr)
            Else
                Dim m As clsMuxState2 = mux
                VBiasSetMuxforVMeasure(clsMuxState2.DevOut(m.VPos), clsMuxState2.DevRet(m.VNeg), algStep.MuxAddr, algStep.ISOMuxAddr)
            End If
        End If
        ' AdjustOffsetSmart runs with the field step skipped, and the previous flag is put back
        ' right after.
        savedSkipField = qst.QSTHardware.SkipFieldinAdjustoffset
        qst.QSTHardware.SkipFieldinAdjustoffset = True
        qst.QSTHardware.AdjustOffsetSmart(2) 'this is required to make sure offsets are reset, no shortcul code in he case when skipfieldinadjuseoffset is TRUE
        qst.QSTHardware.SkipFieldinAdjustoffset = savedSkipField
        qst.QSTHardware.HReadAmpDual(100, tv.AMR(0), tv.AMR(1), UsedMeasureRange < UTILS.ISOLowRangeThreshold)
        tv.HGOffset(0) = qst.QSTHardware.GetOffset(0)
        tv.HGOffset(1) = qst.QSTHardware.GetOffset(1)
        If qst.QSTHardware.GetBias(0) < 0 Then
            tv.AMR(0) = tv.AMR(0) * -1
        End If
        If qst.QSTHardware.GetBias(1) < 0 Then
            tv.AMR(1) = tv.AMR(1) * -1
        End If
        tv.BaseAmp(algStep.CurChan) = 1000000.0 * tv.AMR(algStep.CurChan)
        tv.BaseAmp(algStep.notCurChan) = 1000000.0 * tv.AMR(algStep.notCurChan)
    End Sub

    Private Sub ReDimPDBuffer2(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        ' The block size per field point is wasted samples plus averages, matching how ExtractX
        ' walks the buffer.
        ReDimPDBuffer(algStep.FieldBuf, qst.QSTHardware.TCSplitWastedSamples() + _Average, _Cycles, tv.pdBufferSub)
    End Sub

    Private Sub MeasureISOCor(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        If Apply4ptcorrection = False Then
            ReDim tv.isoCorrection(1)
        Else
            Dim MRV1 As Single
            Dim IcalCreated As Single
            Dim Avals() As Integer = {0, 1}
            For Each a In Avals
                MRV1 = tv.MRV(a) / tv.MRI(a)
                IcalCreated = (_VBias) / tv.MRI(a) - (UTILS.ISOResOffset(a, _DeviceType))

                tv.isoCorrection(a) = IcalCreated - MRV1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs once after all cycles. AvgCurve averages the cycles when there is more than one;
    ''' RangeCurve turns four columns into renamed min and max curves. Then come stats,
    ''' normalization, grading and info. Results are logged unless aborted; in production mode only
    ''' results with an index above 0 are logged.
    ''' </summary>
    Private Sub postCycles(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        Dim currIColRef = Iterator.colResultCount(rsltIDX)
        If ChartOption = eChartOptions.AvgCurve Then
            If _Cycles > 1 Then
                rslt.GetRawAvg(2)
            End If
            RaiseNewDataAvailable(currIColRef, 1, -1, 0)
            RaiseNewDataAvailable(currIColRef, 2, -1, 1)
        ElseIf ChartOption = eChartOptions.RangeCurve Then
            If _Cycles > 1 Then
                GetRawRange(rslt, 2)
                RaiseNewDataAvailable(currIColRef, 1, -1, 0)
                RaiseNewDataAvailable(currIColRef, 2, -1, 1)
                RaiseNewDataAvailable(currIColRef, 3, -1, 2)
                RaiseNewDataAvailable(currIColRef, 4, -1, 3)
                Dim tmpAr As String = "(" + AmpUnitLabels(_AmpUnits) + ")"
                rslt.Data.Columns(1).ColumnName = "Fmin " + tmpAr
                rslt.Data.Columns(2).ColumnName = "Rmin " + tmpAr
                rslt.Data.Columns(3).ColumnName = "Fmax " + tmpAr
                rslt.Data.Columns(4).ColumnName = "Rmax " + tmpAr
            Else
                RaiseNewDataAvailable(currIColRef, 1, -1, 0)
                RaiseNewDataAvailable(currIColRef, 2, -1, 1)
            End If
        End If
        rslt.CalcStats2(False)
        RaiseNewResultsAvailable(New Integer() {rsltIDX})
        qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rslt)
        qst.GradingParameters.GradeTestNet2(Me, rsltIDX)
        rslt.AddInfo2(Me, algStep.sw.ElapsedTimems / 1000, qst.QuasiParameters.CurInfo)
        RaiseNewInfoAvailable()
        If Not AbortTest AndAlso (rsltIDX > 0 Or Not qst.QuasiParameters.ProductionMode) Then
            qst.QuasiParameters.LogResults2(Me, rsltIDX)
        End If
    End Sub

    ''' <summary>
    ''' Resets the DC gain for the active range and stores per-channel voltage gains, which MeasAmp
    ''' divides by. The high-gain product is used below the ISO threshold.
    ''' </summary>
    Private Sub getGain(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        qst.Barx2G3Parameters.ResetDCGain(UsedMeasureRange < UTILS.ISOLowRangeThreshold)
        If UsedMeasureRange >= UTILS.ISOLowRangeThreshold Then
            tv.VGain(0) = qst.QSTHardware.DCVGain(0)
            tv.VGain(1) = qst.QSTHardware.DCVGain(1)
        Else
            tv.VGain(0) = qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0)
            tv.VGain(1) = qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1)
        End If
    End Sub

    ''' <summary>
    ''' Captures the whole sweep waveform into this cycle's column, scales it and averages each
    ''' point block into rawVoltBuf. Without a pin mux on a non-HR3 board, or with the pin mux in
    ''' state 0, MRChannel is set to both channels for the capture and put back afterwards.
    ''' </summary>
    Private Sub FastMeasureAmp(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        With qst.QSTHardware
            Dim CaptureCh = .MRChannel
            If Not (.DualChanMode) Then

                CaptureCh = .MRChannel ' note the channel may be changed while TCSplit is active.
                If .TesterConfig <> eBrdType.HR3 AndAlso qst.Barx2G3Parameters.PinMuxPresent = False Then
                    .MRChannel = MR1MR2      ' boards are in amp/bar mode for cal and the split must be on this to support the note above
                End If
                If qst.Barx2G3Parameters.PinMuxPresent = True AndAlso qst.Barx2G3Parameters.PinMux.State = 0 Then
                    .MRChannel = MR1MR2      ' boards are in amp/bar mode for cal and the split must be on this to support the note above
                End If

                .TCSplitSetAvg(_Average)
                ' The capture takes the cycle number counting from 1, while scaling and extraction
                ' use the column index counting from 0.
                .TCSplitCaptureWaveform(tv.pdBufferSub, algStep.Cycle, 1)
                TCSplitScaleWaveform(tv.pdBufferSub, algStep.Cycle - 1, UsedMeasureRange < UTILS.ISOLowRangeThreshold)
                .MRChannel = CaptureCh
            End If

            ExtractX(algStep.FieldBuf, algStep.Cycle - 1, tv.pdBufferSub, tv.rawVoltBuf)
        End With

    End Sub

    ''' <summary>
    ''' Copies one value per field point from this cycle's column; no block averaging is needed
    ''' because MeasAmp already averaged each point in the ADC read.
    ''' </summary>
    Private Sub ExtractXManual(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        Try
            Dim i As Integer
            Dim CaptureChannel = qst.QSTHardware.MRChannel
            Dim ZDataPts As Int32 = algStep.FieldBuf.GetUpperBound(0) + 1
            ReDim tv.rawVoltBuf(ZDataPts - 1)

            Dim ColumnToExtract As Integer = algStep.Cycle - 1

            For i = 0 To ZDataPts - 1
                tv.rawVoltBuf(i) = tv.pdBufferSub(CaptureChannel, i, ColumnToExtract)

            Next

        Catch ex As Exception
            ExceptionHandler("ExtractXManual", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Reads both channels at the current field point, averaged over Average samples, divides by
    ''' the stored gains and stores them times 1e6 in row dataRow of this cycle's column.
    ''' </summary>
    Private Sub MeasAmp(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        Dim TToGauss(1) As Single

        qst.QSTHardware.HReadADCRet(_Average, 0, TToGauss(0), TToGauss(1))
        TToGauss(0) = TToGauss(0) / tv.VGain(0)
        TToGauss(1) = TToGauss(1) / tv.VGain(1)

        tv.pdBufferSub(0, algStep.dataRow, algStep.Cycle - 1) = 1000000.0F * TToGauss(0)
        tv.pdBufferSub(1, algStep.dataRow, algStep.Cycle - 1) = 1000000.0F * TToGauss(1)


    End Sub

    ''' <summary>
    ''' Finds the pattern segments: j ends the run of points that move toward the last field, vpeak
    ''' ends the rising run that follows, and checkIdx ends the falling run after that. The forward
    ''' column is filled from the rising data (Spliced joins the tail after checkIdx to the start),
    ''' and the reverse column is filled backwards from the falling run. The inductive pickup
    ''' voltage is added to forward points and subtracted from reverse points.
    ''' </summary>
    Private Sub postSweepExtractData(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars
        Dim i, j, vpeak, checkIdx As Integer
        Dim i1, i2, i3 As Integer
        Dim tmp1 As Integer
        Dim ooff As Single = 0.0
        tmp1 = algStep.FieldBuf.GetUpperBound(0) + 1
        Dim lastField As Double = algStep.FieldBuf(tmp1 - 1)
        j = 0

        For i = 1 To tmp1 - 1
            If (Math.Abs(algStep.FieldBuf(i) - lastField) < Math.Abs(algStep.FieldBuf(j) - lastField)) = True Then
                j = i
            Else
                Exit For
            End If
        Next

        ' Thermal drift is removed from the raw data starting at j, before the segments are
        ' copied.
        If ThermalComp Then
            DoThermalComp(tv.rawVoltBuf, j)
        End If


        For i = j + 1 To tmp1 - 2
            If (algStep.FieldBuf(i) > algStep.FieldBuf(i - 1)) = False Then
                Exit For
            End If
        Next

        vpeak = i - 1
        For i = vpeak + 1 To tmp1 - 2
            If algStep.FieldBuf(i) >= algStep.FieldBuf(i - 1) Then
                Exit For
            End If
        Next
        checkIdx = i - 1

        If AbortTest = True Then
            Exit Sub
        End If
        Dim PlsVolt As Single = qst.QSTHardware.GetInductivePickup
        ' The pickup correction changes sign with the field polarity.
        If qst.QSTHardware.FieldPolarity = 1 Then
            PlsVolt = -PlsVolt
        End If

        With rslt.Data

            Dim slen = 1 + checkIdx - vpeak
            ReDim algStep.ExtractedFBuf(slen - 1)
            ReDim tv.VoltBuf(slen - 1, 1)
            i = 0
            Dim ZeroPointBeforeSampleOffset As Single
            If ForwardCurveOption = eForwCurveOpt.Spliced Then  'Rev direction half measured in Forw direction
                For i1 = checkIdx To tmp1 - 2
                    algStep.ExtractedFBuf(i) = algStep.FieldBuf(i1)
                    ZeroPointBeforeSampleOffset = tv.rawVoltBuf(i1) - ooff
                    tv.VoltBuf(i, 0) = ZeroPointBeforeSampleOffset + PlsVolt
                    i += 1
                Next
                For i2 = j To vpeak
                    algStep.ExtractedFBuf(i) = algStep.FieldBuf(i2)
                    ZeroPointBeforeSampleOffset = tv.rawVoltBuf(i2) - ooff
                    tv.VoltBuf(i, 0) = ZeroPointBeforeSampleOffset + PlsVolt
                    i += 1
                Next
            Else ' Forward and reversed are both measured in the Forward direction

                For i3 = 0 To vpeak
                    algStep.ExtractedFBuf(i) = algStep.FieldBuf(i3)
                    ZeroPointBeforeSampleOffset = tv.rawVoltBuf(i3) - ooff
                    tv.VoltBuf(i, 0) = ZeroPointBeforeSampleOffset + PlsVolt
                    i += 1
                Next
            End If
            ' With the field pattern -10, -5, 0, 5, 10, 5, 0, -5, -10, -10 in Continuous mode: j =
            ' 0, vpeak = 4 and checkIdx = 8, so five points. The forward column takes indexes 0 to
            ' 4, and the reverse column is filled from the end with indexes 4 to 8, giving fields
            ' -10 up to 10 that line up row by row.
            For i1 = vpeak To checkIdx
                ZeroPointBeforeSampleOffset = tv.rawVoltBuf(i1) - ooff
                i -= 1
                tv.VoltBuf(i, 1) = ZeroPointBeforeSampleOffset - PlsVolt
            Next

        End With

    End Sub
    ''' <summary>
    ''' Returns 1 when EEPROM field 1 contains "HR3", else 0, matching the eBrdType values.
    ''' </summary>
    Public Function getBrdRev() As Short
        With qst.Barx2G3Parameters
            Dim brdrv As String = CType(.BarInterfEE, Quasi97.EEPROM).EEGetField(1)
            If brdrv.Contains("HR3") Then
                Return 1
            Else
                Return 0
            End If
        End With
    End Function

    ''' <summary>
    ''' If the range used differs from the setting, the Measure Range parameter of the result is
    ''' rewritten as "setting {used}", for example "50 {0.5}"; otherwise nothing changes.
    ''' </summary>
    Private Sub ModifyMeasRangeColParameter(rslt As Quasi97.ResultNet, tempVars As Object, statechanged As Boolean, rsltIDX As Short, mux As clsMuxState)
        Dim tv As clsTempVar = tempVars

        Dim idx As Integer = 0
        Dim prms As New List(Of KeyValuePair(Of String, Object))
        If MeasureRange = UsedMeasureRange Then
            Exit Sub
        End If
        For idx = 0 To CType(rslt.Parameters, List(Of KeyValuePair(Of String, Object))).Count - 1
            Dim sgPrm As New List(Of KeyValuePair(Of String, Object))
            sgPrm.Add(CType(rslt.Parameters, List(Of KeyValuePair(Of String, Object)))(idx))
            For Each kvp In sgPrm
                If kvp.Key = "Measure Range" Then
                    CType(rslt.Parameters, List(Of KeyValuePair(Of String, Object)))(idx) = New KeyValuePair(Of String, Object)("Measure Range", CStr(MeasureRange) & " {" & UsedMeasureRange & "}")
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Removes a linear drift from index0 to the end. diff is the gap between the first and last
    ''' values, and the offset starts at plus or minus half of diff, falling by diff / (count) per
    ''' point. For values 0, 1, 2, 3, 4 from index 0, diff is 4 and the step 0.8, adding 2, 1.2,
    ''' 0.4, -0.4 and -1.2 to give 2, 2.2, 2.4, 2.6, 2.8.
    ''' </summary>
    Private Sub DoThermalComp(ByRef voltvals() As Double, index0 As Integer)
        Dim index1 = voltvals.Length - 1
        Dim UpDown As Boolean = voltvals(index1) > voltvals(index0)
        Dim diff = Math.Abs(CSng(voltvals(index0) - voltvals(index1)))
        Dim vincr As Single = diff / (voltvals.Length - index0)
        Dim i2, tmpInt As Integer
        tmpInt = 0
        If UpDown Then
            For i2 = index0 To index1
                voltvals(i2) = voltvals(i2) + (diff / 2 - tmpInt * vincr)
                tmpInt += 1
            Next
        Else
            For i2 = index0 To index1
                voltvals(i2) = voltvals(i2) - (diff / 2 - tmpInt * vincr)
                tmpInt += 1
            Next
        End If
    End Sub
#End Region

End Class
