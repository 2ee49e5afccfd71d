' Measures a perpendicular-field transfer curve on a selected device channel and turns each sweep
' into forward and reverse curves plus derived results. RunTest saves the hardware state, routes
' the device, sets the gain range and applies the bias. For each cycle it then either steps the
' field point by point or captures a fast waveform, through iterator callbacks that each receive a
' per-result clsTempVar. postSweepExtractData splits the raw buffer into forward and reverse
' segments. endofcycle rescales them into AmpUnits, stores them in the data table and calls
' CalcTransferNew and CalculateUserResults, and endoftest publishes charts, statistics, grading
' and logging. Sweep-wide state lives in algStep, and parameters persist to one database row per
' setup through RestoreParameters and StoreParameters.
Option Explicit On

Imports Quasi97

''' <summary>
''' Inherits the test framework base and implements the multi-channel and controlled-parameter
''' interfaces. The Iterator and ParameterList properties near the end of the class satisfy those
''' interfaces, and a WorkingRange entry in ParameterList overrides IBias for a single run.
''' </summary>
Public Class clsPerpTransvIBias

    Inherits Quasi97.clsQSTTestNET
    Implements iMultiChannel, Quasi97.iQSTControlledParameters

    ''' <summary>
    ''' Prefix passed to UTILS.ExceptionHandler together with each method name, so logged errors
    ''' identify this class.
    ''' </summary>
    Private Const ErrModID As String = "clsPerpTransvIBias: "
    ''' <summary>
    ''' Set by SetDBase through GenericSetDBase, and opened and closed around each database read or
    ''' write. RestoreParameters and StoreParameters do nothing while it is Nothing, and
    ''' RemoveRecord sets it back to Nothing.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection
    ''' <summary>
    ''' Stress is stored before the cycle loop, run once per cycle and restored afterwards. Precond
    ''' runs once before the sweep, either before or after the device is selected depending on
    ''' PreconAfterDeviceSelect. Both are saved under this test's ID and setup number.
    ''' </summary>
    Public Stress As New Quasi97.clsStress With {.ID = "Stress"}
    Public Precond As New Quasi97.clsStress With {.ID = "Preconditioning"}

    ''' <summary>
    ''' WithEvents lets the CheckUnits and ValidateParameter handlers below append unit suffixes to
    ''' result names and fill in default user-result arguments.
    ''' </summary>
    Public WithEvents ResultDefs As clsResultsDefinition

    ''' <summary>
    ''' Prefixes for internal copies of result types. Fine results are computed over FineSweep
    ''' around SweepCenter. HOffs results are slope results centred on the measured HOffs.
    ''' MyRegisterResults registers the prefixed names, and CheckUnits strips the Fine prefix before
    ''' matching base names.
    ''' </summary>
    Private FinePrefix As String = "Fine"
    Private HOffsPrefix As String = "HOffs"
    Private Const MyTableName As String = "PerpTransvIBias_MagSNSR"
    ''' <summary>
    ''' Set from UTILS.BleedOffRemovalFunction at the start of RunTest. The resistance values in
    ''' CalcTransferNew and the Ohm conversion in RescaleY pass through it, so those methods can
    ''' only run after RunTest has assigned it.
    ''' </summary>
    Private RemoveBleedOff As UTILS.dRemoveBleedOff = Nothing
    ''' <summary>
    ''' Routing, pin and bias settings recorded by SelectDeviceUnderTest before the device is
    ''' switched in, and handed back to it with Restoreparams True when the test ends.
    ''' </summary>
    Private SavedVals As UTILS.ELGSaveT
    ''' <summary>
    ''' While True, ResultDefs_CheckUnits leaves result names without a unit suffix.
    ''' CalculateUserResults and addHoffsSlopeResult raise it around internally prefixed results,
    ''' and the Finally block in CalculateUserResults clears it.
    ''' </summary>
    Private SkipUnitSet As Boolean
    ''' <summary>
    ''' Bias values that SetIBias reads before it overwrites the two bias outputs of the selected
    ''' device type, one entry per channel.
    ''' </summary>
    Private SavedBias(1) As Single

    ''' <summary>
    ''' Chosen once per run by DetermineTransMode. Multi means the field is stepped point by point
    ''' with one ADC read at each field. Any other mode uses the waveform capture in FastMeasureAmp,
    ''' unless the iterator is enabled.
    ''' </summary>
    Private SwMode As QPSSplitLib.iSweepFieldIntrf.SweepMode
    ''' <summary>
    ''' Display names of the built-in results. The strings also serve as keys for registration, for
    ''' Rows.Find lookups and for the unit match in CheckUnits, so editing one text changes all of
    ''' these uses together.
    ''' </summary>
    Private myNV As New NV
    Private myRsType As New rsTypes
    ''' <summary>
    ''' Shared by every iterator callback in a run: the programmed field pattern, the extracted
    ''' field axis, the current cycle and data row, the current and other channel indexes, and the
    ''' stopwatch for elapsed time.
    ''' </summary>
    Private algStep As New clsAlgState

    ''' <summary>
    ''' Defaults used until RestoreParameters loads the stored row. Sweep values are in Oe and IBias
    ''' is in uA, as the parameter labels registered in New show.
    ''' </summary>
    Private _Average As Short = 10
    Private _Cycles As Short = 1
    Private _CoarseSweep As Single = 250
    Private _CoarseInc As Single = 1
    Private _FineSweep As Single = 250
    Private _FineInc As Single = 1
    Private _DeviceType As Application.eDevices = Application.eDevices.Reader
    Private _DevicelName As String = ""
    Private _IBias As Single = 50
    ''' <summary>
    ''' The setter accepts only 1 to 3, which index AmpUnitLabels as uV, mV and Ohm.
    ''' RestoreParameters assigns the stored value directly without that check.
    ''' </summary>
    Private _AmpUnits As UnitsEnum
    Private _SweepCenter As Single
    Private _MeasureMRRat As Single
    Private _UseBestRange As Boolean = False
    Private _ThermalComp As Boolean = False
    Private _XYAngle As Single = 0.0F
    ''' <summary>
    ''' Selected leaves the hardware channel as it is. CH0 or CH1 force MR1 or MR2 for the run after
    ''' checking that the channel is enabled, and RunTest puts the previous channel back in Finally.
    ''' </summary>
    Private _MRChan As eMRChan = eMRChan.Selected
    ''' <summary>
    ''' Both lists are filled by modMain.RebuildChannels. mvarChnlTypes backs ChannelTypes and
    ''' DeviceTypeStr, and MuxChnlTypes is used when a stored device name is matched again in
    ''' RestoreParameters.
    ''' </summary>
    Private MuxChnlTypes As New List(Of String)
    Private mvarChnlTypes As String()
    ''' <summary>
    ''' Indexed by UnitsEnum values, so 1, 2 and 3 give uV, mV and Ohm. The entry at index 0 only
    ''' pads the array to line it up with the enum.
    ''' </summary>
    Private AmpUnitLabels() As String = {"uA", "uV", "mV", "Ohm"}
    ''' <summary>
    ''' Indexed by eChartOptions for displaying the Chart Option parameter, so Multi is shown as
    ''' All.
    ''' </summary>
    Private ChartOptAr() As String = {"All", "AvgCurve", "RangeCurve"}
    ''' <summary>
    ''' Shared so the name is available without an instance. TestID returns it, and it titles the
    ''' user message boxes.
    ''' </summary>
    Public Shared SharedTestID As String = "Perpendicular IBias"
    ''' <summary>
    ''' Colours curves by data column. Columns 1, 3, 5 (For n) give (dataColIDX-1) Mod 2 = 0 and are
    ''' drawn red. Columns 2, 4, 6 (Rev n) are drawn lime, matching the column pairs created in
    ''' InitResult.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Drawing.Color, ByRef LineType As Integer)
        If ((dataColIDX - 1) Mod 2) = 0 Then
            cl = Drawing.Color.Red
        Else
            cl = Drawing.Color.Lime
        End If
        LineType = 0
    End Sub

    Public Enum eMRChan As Short
        Selected
        CH0
        CH1
    End Enum
    ''' <summary>
    ''' Serves both as the lowest measure range, 100, and as the factor 100 in range scaling,
    ''' overflow limits and percentage formulas, so changing it changes all of these at once.
    ''' </summary>
    Private Const LowRangeThreshold As Single = 100
#Region "Private Variables for locally stored properties"
    Private Const NORMAL As Short = 0
    Private Const REVERSE As Short = 1
    Private _ForwardCurveOption As eForwCurveOpt
    Private _PreconAfterDeviceSelect As Boolean
    Private _BridgeCircuit As Boolean
    Private _vBias As Single
    Private _MeasureRange As Single
    Private _UsedMeasureRange As Single
    Private _XYField As Single = 0
    Private _ChartOption As eChartOptions
#End Region
    ''' <summary>
    ''' When True, RunTest calls DoRunTransfer even with no tester hardware present.
    ''' </summary>
    Private dbgAlwaysRun As Boolean = False

#Region " ENUMERATIONS "
    ''' <summary>
    ''' Units of the stored curve. RescaleY converts the readings (scaled by 1000000) into them, and
    ''' CalcTransferNew and CalcSubset pick their ratio formulas by them.
    ''' </summary>
    Public Enum UnitsEnum As Byte
        uV = 1
        mV = 2
        Ohm = 3
    End Enum
    ''' <summary>
    ''' Multi publishes each cycle's curve as soon as that cycle ends. AvgCurve and RangeCurve
    ''' publish the averaged or min/max curves once, in endoftest.
    ''' </summary>
    Enum eChartOptions As Byte
        Multi
        AvgCurve
        RangeCurve
    End Enum
    ''' <summary>
    ''' Spliced builds the forward curve from the tail of the sweep followed by its start.
    ''' Continuous takes forward points in sweep order from index 0. RunTest refuses to run
    ''' Continuous together with thermal compensation.
    ''' </summary>
    Enum eForwCurveOpt As Byte
        Spliced
        Continuous
    End Enum
#End Region

#Region " TEST-SPECIFIC PARAMETERS AND RESULTS (Accessible via the Record) "

    Public Property ForwardCurveOption() As eForwCurveOpt
        Get
            Return _ForwardCurveOption
        End Get
        Set(ByVal value As eForwCurveOpt)
            _ForwardCurveOption = value
        End Set
    End Property

    Public Property PreconAfterDeviceSelect() As Boolean
        Get
            Return _PreconAfterDeviceSelect
        End Get
        Set(ByVal value As Boolean)
            _PreconAfterDeviceSelect = value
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
    Public Property BridgeCircuit() As Boolean
        Get
            Return _BridgeCircuit
        End Get
        Set(ByVal value As Boolean)
            _BridgeCircuit = value
        End Set
    End Property
    Public Property VBias() As Single
        Get
            Return _vBias
        End Get
        Set(ByVal Val As Single)
            ' An out-of-range value is dropped without a message. It is kept only when its
            ' magnitude fits the bridge-mode limit reported for the elga DAC channel.
            If Math.Abs(Val) <= qst.Barx2G3Parameters.AuxBiasMaxVal(Quasi97.cls2xBarG3.eDACCHAN.elga, Quasi97.cls2xBarG3.EAuxMode.BRIDGECIRCUITmVPos) Then _vBias = Val
        End Set
    End Property


    Public Property MeasureMRRAt() As Single
        Get
            Return _MeasureMRRat
        End Get
        Set(ByVal Val As Single)
            Dim SetVal As Single
            ' The field where the DC voltage and offsets are read before each sweep, in
            ' AdjustOffsetMeasureR. It must pass the same Z-axis offset-field check as SweepCenter
            ' and CoarseSweep.
            If ValidateOffsetField(eGAxis.Z, Val, SetVal) Then
                _MeasureMRRat = Val
            End If
        End Set
    End Property

    Public Property CoarseSweep() As Single
        Get
            Return _CoarseSweep
        End Get
        Set(ByVal Val As Single)
            ' The sign is dropped, so -250 becomes 250. A value under 10 only raises a warning; it
            ' is still stored if the Z-axis field check passes.
            If Val < 0 Then Val = Val * -1
            If Val < 10 Then qst.UserMsgBox("Sweep must be larger than 10.", MsgBoxStyle.OkOnly, "Magnetic Sensor: " & SharedTestID, 0)
            Dim SetVal As Single
            If ValidateOffsetField(eGAxis.Z, Val, SetVal) Then
                _CoarseSweep = Val
            End If
        End Set
    End Property

    Public Property CoarseInc() As Single
        Get
            Return _CoarseInc
        End Get
        Set(ByVal Val As Single)
            Dim cMax, cMin As Single
            ' The step limit depends on field gain. Below 1000 the increment may be 0.001 to 5 Oe;
            ' otherwise it may be up to 50 Oe.
            If qst.QSTHardware.FieldGain < 1000 Then
                cMax = 5
            Else
                cMax = 50
            End If
            cMin = 0.001
            If UTILS.ValidateItem(Val, cMin, cMax, TestID & ": CoarseInc") Then
                _CoarseInc = Val
            End If
        End Set
    End Property
    Public Property FineSweep() As Single
        Get
            Return _FineSweep
        End Get
        Set(ByVal Val As Single)
            If Val < 0 Then Val = Val * -1
            ' FineSweep is bounded by the current CoarseSweep, and FineInc by the current
            ' CoarseInc. When changing both, set the coarse values first, or a valid fine value
            ' may be rejected against the old limit.
            If UTILS.ValidateItem(Val, 0, _CoarseSweep, TestID & ": Fine Sweep") Then
                _FineSweep = Val
            End If
        End Set
    End Property
    Public Property FineInc() As Single
        Get
            Return _FineInc
        End Get
        Set(ByVal Val As Single)
            Dim qstHw As Quasi97.QST2001Plus = qst.QSTHardware
            Dim cMin As Single = 0.001
            Dim cMax As Single = _CoarseInc
            If UTILS.ValidateItem(Val, cMin, cMax, TestID & ": Fine Inc") Then
                _FineInc = Val
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nominal range from the record. UsedMeasureRange is the range actually applied; UseBestRange
    ''' may change it, and the gain, overflow and scaling code reads it.
    ''' </summary>
    Public Property MeasureRange() As Single
        Get
            Return _MeasureRange
        End Get
        Set(ByVal Val As Single)
            _MeasureRange = Val
        End Set
    End Property
    Public Property UsedMeasureRange() As Single
        Get
            Return _UsedMeasureRange
        End Get
        Set(ByVal Val As Single)
            _UsedMeasureRange = Val
        End Set
    End Property
    Public Property XYField() As Single
        Get
            Return _XYField
        End Get
        Set(ByVal Value As Single)
            ' In-plane static field magnitude. When a field splitter is present, RunTest splits it
            ' into X and Y components by XYAngle, which the setter below limits to 0 to 180
            ' degrees.
            _XYField = Value
        End Set
    End Property
    Public Property XYAngle() As Single
        Get
            Return _XYAngle
        End Get
        Set(ByVal Val As Single)
            If UTILS.ValidateItem(Val, 0, 180, TestID & ": XYAngle") Then
                _XYAngle = Val
            End If
        End Set
    End Property
    Public Property DeviceType() As Application.eDevices
        Get
            Return _DeviceType
        End Get
        Set(ByVal value As Application.eDevices)
            ' Accepts only indexes inside ChannelTypes and copies the matching name into
            ' DeviceName, so type and name stay paired. Out-of-range values are ignored.
            If value >= 0 And value <= ChannelTypes.Length - 1 Then
                _DeviceType = value
                DeviceName = ChannelTypes(value)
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
        ' Used as the display formatter for the Device Type parameter. It indexes the channel list
        ' directly.
        Return mvarChnlTypes(dt)
    End Function
    Public Property iBias() As Single
        Get
            Return _IBias
        End Get
        Set(ByVal Val As Single)
            ' IBias is in uA. The value times 0.001 must fit the limit reported for ELG20uAPos
            ' mode on the elga channel; for example, 50 is checked as 0.05. Out-of-range values
            ' are ignored.
            If Math.Abs(Val * 0.001) <= qst.Barx2G3Parameters.AuxBiasMaxVal(Quasi97.cls2xBarG3.eDACCHAN.elga, Quasi97.cls2xBarG3.EAuxMode.ELG20uAPos) Then _IBias = Val
        End Set
    End Property
    Public Overrides Property Cycles() As Integer
        Get
            Return _Cycles
        End Get
        Set(ByVal Val As Integer)
            ' Limited to 1 to 1000 and stored in a Short backing field. It sets the number of
            ' For/Rev column pairs in InitResult and the length of the cycle loop.
            If UTILS.ValidateItem(Val, 1, 1000, TestID & ": Cycles") Then
                _Cycles = Val
            End If
        End Set
    End Property
    Public Property Average() As Short
        Get
            Return _Average
        End Get
        Set(ByVal Val As Short)
            ' Number of readings averaged per field point. It is passed to TCSplitSetAvg and also
            ' fixes the group size that ExtractX averages over.
            If UTILS.ValidateItem(Of Short)(Val, 1, 100, TestID & ": Averages") Then _Average = Val
        End Set
    End Property
    Public Property AmpUnits() As UnitsEnum
        Get
            Return _AmpUnits
        End Get
        Set(ByVal Val As UnitsEnum)
            If Val >= 1 And Val <= 3 Then
                _AmpUnits = Val
                ' Re-registers the result names after a change, so ResultDefs_CheckUnits can
                ' attach the new unit suffix.
                ResultDefs.RegisterResults(colResultNames)
            End If
        End Set
    End Property
    Public Property SweepCenter() As Single
        Get
            Return _SweepCenter
        End Get
        Set(ByVal Val As Single)
            Dim SetVal As Single
            If ValidateOffsetField(eGAxis.Z, Val, SetVal) Then
                _SweepCenter = Val
            End If
        End Set
    End Property
    Public Property UseBestRange() As Boolean
        Get
            Return _UseBestRange
        End Get
        Set(ByVal Value As Boolean)
            ' When set, cycle 1 first runs an extra sweep at the highest gain (range 6500).
            ' SelectBestMeasRange2 picks the range from that sweep before the real sweep is
            ' programmed.
            _UseBestRange = Value
        End Set
    End Property
    Public Property ThermalComp() As Boolean
        Get
            Return _ThermalComp
        End Get
        Set(ByVal Val As Boolean)
            ' Applies DoThermalComp to the raw buffer in postSweepExtractData. RunTest refuses to
            ' start when this is combined with the Continuous forward-curve option.
            _ThermalComp = Val
        End Set
    End Property
    Public Property ChartOption() As eChartOptions
        Get
            Return _ChartOption
        End Get
        Set(ByVal Val As eChartOptions)
            _ChartOption = Val
        End Set
    End Property
    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            ' True only when tester hardware is present and either the Barx2G3 board is absent or
            ' the field splitter does not report the Z axis. With no hardware present the test
            ' stays available.
            Return qst.QSTHardware.Present And (Not qst.Barx2G3Parameters.Present Or Not CBool(FieldSplit.GetCustom("ZAvailable", Nothing)))
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Loads a saved curve instead of measuring. A first pass counts the lines, then the table is
    ''' grown to at least Cycle+1 columns and that many rows. A second pass splits each line on
    ''' commas, or on tabs if the line has none, into column 0 and every existing column.
    ''' </summary>
    Private Sub TransferFromFile(ByRef Rslt1 As ResultNet, ByRef Cycle As Short, ByVal FileName As String)
        Dim Cntr As Integer
        Try
            Dim InRows As String
            Dim RowCnt As Integer
            Dim Delim As String
            Dim col As Short

            Dim DT As DataTable = Rslt1.Data

            'count the total number of rows
            Using SR As New IO.StreamReader(FileName)
                RowCnt = 0
                While Not SR.EndOfStream
                    InRows = SR.ReadLine()
                    RowCnt = RowCnt + 1
                End While
            End Using

            'determine the number of columns

            While Rslt1.Data.Columns.Count - 1 < Cycle
                ' Columns are added until index Cycle exists, so cycle 3 needs columns 0 to 3.
                Rslt1.Data.Columns.Add()
            End While

            While Rslt1.Data.Rows.Count < RowCnt
                Rslt1.Data.Rows.Add()
            End While

            'read the file into the Rslt1.Data
            Using SR As New IO.StreamReader(FileName)
                While Not SR.EndOfStream()
                    InRows = SR.ReadLine()
                    If InRows.IndexOf(",") >= 0 Then
                        Delim = ","
                    Else
                        Delim = vbTab
                    End If
                    ' Cntr starts at 0 and advances one row per line, so line k of the file fills
                    ' row k of the table.
                    DT.Rows(Cntr).Item(0) = UTILS.myVal(UTILS.ParseNext(InRows, Delim))
                    For col = 1 To Rslt1.Data.Columns.Count - 1
                        DT.Rows(Cntr).Item(col) = UTILS.myVal(UTILS.ParseNext(InRows, Delim))
                    Next col
                    Cntr = Cntr + 1
                End While
            End Using
            DT = Nothing

        Catch ex As Exception
            UTILS.ExceptionHandler("TransferFromFile", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Runs one sweep for every iterator result. In point-by-point mode it reads the gains, steps
    ''' the field through FieldBuf calling MeasAmp at each point, then copies the column with
    ''' ExtractXManual. Otherwise FastMeasureAmp captures the whole waveform. Both paths end in
    ''' postSweepExtractData, which builds VoltBuf.
    ''' </summary>
    Private Sub DoRunTransfer(ByVal Cycle As Short)
        Dim qstHw As Quasi97.QST2001Plus = qst.QSTHardware
        Try

            Dim fpSw As QPSSplitLib.iSweepFieldIntrf.SweepMode = SwMode
            ' With the iterator enabled, the point-by-point path is used whatever SwMode is, and
            ' MeasAmp runs for each iterator entry at every field.
            If Iterator.Enabled Then fpSw = QPSSplitLib.iSweepFieldIntrf.SweepMode.Multi
            If fpSw = QPSSplitLib.iSweepFieldIntrf.SweepMode.Multi Then
                Dim SweepID As Object = Nothing
                Dim ssc As QPSSplitLib.iSweepFieldIntrf = Nothing
                If TypeOf FieldSplit Is QPSSplitLib.iSweepFieldIntrf Then
                    ssc = FieldSplit
                End If

                ' Loads tv.VGain for each result before any MeasAmp call, since MeasAmp divides by
                ' it.
                Iterator.IterateAction(AddressOf getGain, False)
                If Not qstHw.DualChanMode Then
                    ' When the field splitter supports sweep sessions, each field is set through
                    ' the session opened here and closed after the loop; otherwise SetField is
                    ' called directly.
                    If ssc IsNot Nothing Then SweepID = ssc.BeginTest(SwMode)

                    ' Automatic low-gain calibration is switched off for the stepped loop and set
                    ' back to its earlier value afterwards.
                    Dim savedSkipLoGainCal As Boolean = qst.QSTHardware.SkipAutoLoGainCal
                    qst.QSTHardware.SkipAutoLoGainCal = True
                    For rowIdx As Integer = 0 To algStep.FieldBuf.GetUpperBound(0)
                        ' dataRow tells MeasAmp which row of pdBufferSub to fill for this field.
                        algStep.dataRow = rowIdx
                        If ssc IsNot Nothing Then
                            ssc.OptSetField(SweepID, algStep.FieldBuf(rowIdx))
                        Else
                            FieldSplit.SetField(algStep.FieldBuf(rowIdx))
                        End If

                        Iterator.IterateAction(AddressOf MeasAmp, False)

                    Next rowIdx

                    If ssc IsNot Nothing Then ssc.EndTest(SweepID)
                    qst.QSTHardware.SkipAutoLoGainCal = savedSkipLoGainCal


                End If 'Not qstHw.DualChanMode then
                Iterator.IterateAction(AddressOf ExtractXManual, True)
            Else
                Iterator.IterateAction(AddressOf FastMeasureAmp, False)
            End If

            Iterator.IterateAction(AddressOf postSweepExtractData, True)

        Catch ex As Exception
            UTILS.ExceptionHandler("DoRunFastTransfer", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Converts one captured column from ADC counts by multiplying by 1000000 / gain for each
    ''' channel in the MRChannel mask; a gain of 2000 gives a factor of 500. HighGain, passed as
    ''' UsedMeasureRange &lt; 100, uses main amplifier gain times board DC gain, as getGain does;
    ''' otherwise it uses only the tester DC gain.
    ''' </summary>
    Private Sub TCSplitScaleWaveform(ByRef pdBuffer(,,) As Single,
        ByRef pdColNum As Short, Optional ByVal HighGain As Boolean = True)
        Dim ch As Short
        Dim RRdGain(1) As Single
        Dim j As Integer
        Dim GainVal(1) As Single
        Dim qstHw As Quasi97.QST2001Plus = qst.QSTHardware
        If Not qstHw.DualChanMode Then
            If HighGain Then
                GainVal(0) = CSng(qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0))
                GainVal(1) = CSng(qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1))
            Else
                GainVal(0) = CSng(qstHw.DCVGain(0))
                GainVal(1) = CSng(qstHw.DCVGain(1))
            End If

            RRdGain(0) = 1000000 / GainVal(0)
            RRdGain(1) = 1000000 / GainVal(1)


            For ch = 0 To 1
                ' The mask (MRChannel+1) And (ch+1) means MRChannel 0 scales channel 0 only, 1
                ' scales channel 1 only, and 2 scales both.
                If (qstHw.MRChannel + 1) And (ch + 1) Then
                    For j = 0 To pdBuffer.GetUpperBound(1)
                        pdBuffer(ch, j, pdColNum) = pdBuffer(ch, j, pdColNum) * RRdGain(ch)
                    Next j
                End If
            Next ch
        End If
    End Sub
    ''' <summary>
    ''' Saves the current mux and ISO mux addresses into the ByRef arguments, then sets the mux for
    ''' the device type. The Reader address depends on SliderType, only elgd also sets the ISO mux,
    ''' and other types leave the routing as it was. Callers restore from the saved pair when
    ''' needed.
    ''' </summary>
    Private Sub SelectMux(ByVal devtype As Application.eDevices, ByRef savedMux As Short, ByRef savedISO As Short)
        Dim BarX2 As Quasi97.cls2xBarG3
        BarX2 = qst.Barx2G3Parameters
        savedMux = BarX2.MuxAddr
        savedISO = BarX2.ISOMuxAddr

        Select Case devtype
            Case Application.eDevices.Reader
                If BarX2.SliderType = 0 Then
                    BarX2.MuxAddr = &H54
                Else
                    BarX2.MuxAddr = &H32
                End If
            Case Application.eDevices.aux : BarX2.MuxAddr = &H99
            Case Application.eDevices.elga : BarX2.MuxAddr = &HBA
            Case Application.eDevices.elgb : BarX2.MuxAddr = &HDB
            Case Application.eDevices.elgc : BarX2.MuxAddr = &H66
            Case Application.eDevices.elgd : BarX2.MuxAddr = &H98 : BarX2.ISOMuxAddr = &H30
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Reads the device's DC voltage into tv.MRV, multiplied by 1000 and reported as the Voltage
    ''' (mV) result, using 10 readings per channel. Outside an iterator run it selects the mux
    ''' itself and restores it afterwards. Inside a run it leaves the mux as set and flips the sign
    ''' when the iterator reports an inverted ADC.
    ''' </summary>
    Private Sub MeasureV(ByVal devtype As Application.eDevices, ByVal tv As clsTempVar)
        If Not qst.QSTHardware.DualChanMode Then
            Dim BarX2 As Quasi97.cls2xBarG3
            Dim CH As Short
            Dim savedMux As Short, savedISO As Short
            BarX2 = qst.Barx2G3Parameters
            CH = qst.QSTHardware.MRChannel
            If Not Iterator.Active Then 'This gets called by DoRunTransfer. Vblock updated in the Iterator. Only select the MUX if not active.
                SelectMux(devtype, savedMux, savedISO)
            End If

            ' The board ADC path is switched off for this read and restored straight after it.
            Dim prvUseADC As Boolean = BarX2.UseQSTADC
            BarX2.UseQSTADC = False
            Dim qstHw As Quasi97.QST2001Plus = qst.QSTHardware
            ' With CaptureBothChannels both channels are read. Otherwise only channels in the
            ' MRChannel mask are read: MRChannel 1 reads only MRV(1) and leaves MRV(0) unchanged.
            If qst.QuasiParameters.CaptureBothChannels Then
                tv.MRV(0) = 1000 * BarX2.MeasureV(0, 10)
                tv.MRV(1) = 1000 * BarX2.MeasureV(1, 10)
            Else
                If (CH + 1) And 1 Then
                    tv.MRV(0) = 1000 * BarX2.MeasureV(0, 10)
                End If
                If (CH + 1) And 2 Then
                    tv.MRV(1) = 1000 * BarX2.MeasureV(1, 10)
                End If
            End If

            BarX2.UseQSTADC = prvUseADC
            If Iterator.Active Then
                If Iterator.invertADC Then tv.MRV(0) = -tv.MRV(0) : tv.MRV(1) = -tv.MRV(1)
            Else
                BarX2.MuxAddr = savedMux
                BarX2.ISOMuxAddr = savedISO
            End If
        End If
    End Sub
    ''' <summary>
    ''' Derives the built-in results for one cycle from the extracted field axis and the two-column
    ''' VoltBuf, which must already be rescaled to AmpUnits. The buffers are flattened into one
    ''' array split at MaxF1Idx = Length\2 - 1. The first half is the forward curve; the second half
    ''' is reversed before being paired with it. For example, 200 points give halves 0-99 and
    ''' 100-199.
    ''' </summary>
    Private Sub CalcTransferNew(ByVal rslt As ResultNet,
                   ByRef fBuf() As Double,
                   ByVal tv As clsTempVar)

        Dim maxHystField, bjField, pkpkAsymPct, hystRatioPct, hystIntegral, ResVal, ResVal12, CurVal, HO1 As Double
        Dim ampMax, ampMin, maxhyst, BJumpVal, bjPerc As Double
        Dim drrPct, drrMinPct, drrAvgPct, MRRes, MeanAmp1, lbias As Double
        Dim pkpk As Single
        Dim MaxHystIdx, BJumpIdx, Index, MaxF1Idx As Integer
        Dim AbsZipIdx1, AbsZipIdx2, tmpidx As Integer
        Dim Delta As Double
        Dim a1(), v21(), v22(), arrAvg(), AbsdelV(), DeltaV() As Double
        Dim DeltaV2() As Double = Nothing
        Dim rebFBuf() As Double = Nothing
        Dim rebVBuf() As Double = Nothing
        Dim res As Double
        Dim curchan, cyc As Short
        curchan = qst.QSTHardware.MRChannel
        cyc = algStep.Cycle

        Try
            ' Overflow, voltage, bias and resistance come from the DC reading on the current
            ' channel, not from the curve. In bridge mode resistance is reported as NaN.
            ResultDefs.AddNativeResult(rslt, myNV.[OF], CheckOverflow(tv.MRV(curchan)), cyc)
            ResultDefs.AddNativeResult(rslt, myNV.volt, CStr(Math.Round(tv.MRV(curchan), 3)), cyc)
            ResultDefs.AddNativeResult(rslt, myNV.cur, CStr(Math.Round(_IBias, 3)), cyc)
            If BridgeCircuit Then res = Double.NaN Else res = RemoveBleedOff(1000 * tv.MRV(curchan) / iBias)
            ResultDefs.AddNativeResult(rslt, myNV.res, res.ToString("F2"), cyc)
            ' An abort stops here, after only these first results have been added.
            If AbortTest Then Return

            UTILS.ConvertTC_2Dto1D(fBuf, tv.VoltBuf, rebFBuf, rebVBuf)

            ' Fills ampMax and ampMin over both halves of the flattened curve; they are reported
            ' as Max and Min, and their difference as Pk-Pk Amp.
            gFrCW.MaxMin1D(rebVBuf, ampMax, 0, ampMin, 0, 0, -1)

            ResultDefs.AddNativeResult(rslt, myNV.Min, CStr(Math.Round(ampMin, 3)), cyc)

            ResultDefs.AddNativeResult(rslt, myNV.Max, CStr(Math.Round(ampMax, 3)), cyc)
            pkpk = CSng(ampMax - ampMin)

            ResultDefs.AddNativeResult(rslt, myNV.PkpKAmp, CStr(Math.Round(pkpk, 3)), cyc)

            MaxF1Idx = rebVBuf.Length \ 2 - 1
            For Index = 0 To MaxF1Idx
                ' AbsZipIdx1 and AbsZipIdx2 end at the point in each half whose field is closest
                ' to SweepCenter. CurVal, the mean voltage of those two points, is the reference
                ' for the asymmetry.
                If Math.Abs(rebFBuf(Index) - _SweepCenter) < Math.Abs(rebFBuf(AbsZipIdx1) - _SweepCenter) Then
                    AbsZipIdx1 = Index
                End If
            Next Index
            'Check for the second section
            For Index = MaxF1Idx + 1 To rebFBuf.GetUpperBound(0)
                If Math.Abs(rebFBuf(Index) - _SweepCenter) < Math.Abs(rebFBuf(AbsZipIdx2) - _SweepCenter) Then
                    AbsZipIdx2 = Index
                End If
            Next Index

            CurVal = (rebVBuf(AbsZipIdx1) + rebVBuf(AbsZipIdx2)) * 0.5

            If ampMax = 0 Then ampMax = 0.0000000001
            ' Asymmetry compares the distance from CurVal to the max with the distance to the min.
            ' With ampMax = 10, ampMin = -6 and CurVal = 0 the result is (10 - 6) / 16 * 100 = 25 %. A
            ' flat curve (ResVal12 = 0) leaves it at 0.
            ResVal12 = Math.Abs(ampMax - CurVal) + Math.Abs(ampMin - CurVal)

            If ResVal12 <> 0 Then
                pkpkAsymPct = ((Math.Abs(ampMax - CurVal) - Math.Abs(ampMin - CurVal)) _
                                  / ResVal12) * 100
            End If

            ResultDefs.AddNativeResult(rslt, myNV.PkPkAsym, CStr(Math.Round(pkpkAsymPct, 3)), cyc)

            ' Runs only when one of these results is enabled. v22(i) is paired with v21(i) at
            ' field a1(i), and the area sums |v21-v22| times each field step from index 1 to the
            ' second-to-last point. For example, a difference of 0.2 over ten summed steps of 1 Oe
            ' gives 2.0.
            If ResultDefs.NativeResultsEnabled(New String() {myNV.Hyst, myNV.HystPerc, myNV.MaxHyst, myNV.MaxHystAt}) Then
                a1 = gFrCW.Subset1D(rebFBuf, 0, MaxF1Idx + 1)
                v21 = gFrCW.Subset1D(rebVBuf, 0, MaxF1Idx + 1)
                v22 = gFrCW.Reverse1D(gFrCW.Subset1D(rebVBuf, MaxF1Idx + 1, MaxF1Idx + 1))
                DeltaV2 = gFrCW.SubArray(v21, v22)
                DeltaV2 = gFrCW.AbsArray(DeltaV2)
                hystIntegral = 0

                For Index = 1 To DeltaV2.GetUpperBound(0) - 1
                    hystIntegral = hystIntegral + DeltaV2(Index) * (a1(Index) - a1(Index - 1))
                Next Index
                ResultDefs.AddNativeResult(rslt, myNV.Hyst, CStr(Math.Round(hystIntegral, 3)), cyc)
                ' HystPerc divides that area by the area under the forward/reverse mean curve,
                ' passed through LinEvArray with factor 0.5 and offset -ampMin. A zero area gives
                ' 0. For example, hysteresis area 2 over area 40 gives 5 %.
                arrAvg = gFrCW.AddArray(v21, v22)
                arrAvg = gFrCW.LinEvArray(arrAvg, 0.5, -ampMin)

                ResVal = 0
                For Index = 1 To DeltaV2.GetUpperBound(0) - 1
                    ResVal = ResVal + Math.Abs(arrAvg(Index)) * (a1(Index) - a1(Index - 1))
                Next Index
                If ResVal <> 0 Then
                    hystRatioPct = (hystIntegral / ResVal) * 100
                Else
                    hystRatioPct = 0
                End If
                ResultDefs.AddNativeResult(rslt, myNV.HystPerc, CStr(Math.Round(hystRatioPct, 3)), cyc)
            End If
            ' The enabled-check above includes both of these names, so DeltaV2 is always filled
            ' when this block runs. The field is read at the same index of the flattened field
            ' array, which falls in the forward half.
            If ResultDefs.NativeResultsEnabled(New String() {myNV.MaxHyst, myNV.MaxHystAt}) Then
                gFrCW.MaxMin1D(DeltaV2, maxhyst, MaxHystIdx, 0, 0, 0, -1)
                maxHystField = rebFBuf(MaxHystIdx)
                ResultDefs.AddNativeResult(rslt, myNV.MaxHyst, maxhyst.ToString("F3"), cyc)
                ResultDefs.AddNativeResult(rslt, myNV.MaxHystAt, CStr(Math.Round(maxHystField, 2)), cyc)
            End If

            ' For each point, the inner loop walks forward while the field gap gets closer to
            ' CoarseInc, then takes the voltage change to that point. With fields 0, 0.5, 1.0, 1.5
            ' and CoarseInc 1, the gaps give |1-0| = 1, then 0.5, then 0, then 0.5. The walk stops
            ' at field 1.0, so the jump is rebVBuf(2) - rebVBuf(0).
            If ResultDefs.NativeResultsEnabled(New String() {myNV.BJump, myNV.BJumpAt, myNV.BJumpPerc}) Then
                ReDim DeltaV(tv.VoltBuf.GetUpperBound(0))

                For Index = 0 To tv.VoltBuf.GetUpperBound(0) - 1
                    tmpidx = Index
                    Do
                        Delta = Math.Abs(_CoarseInc - Math.Abs(rebFBuf(tmpidx) - rebFBuf(Index)))
                        tmpidx = tmpidx + 1
                    Loop While tmpidx <= rebFBuf.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(rebFBuf(tmpidx) - rebFBuf(Index))) <= Delta
                    tmpidx = tmpidx - 1
                    DeltaV(Index) = rebVBuf(tmpidx) - rebVBuf(Index)
                Next Index

                AbsdelV = gFrCW.AbsArray(DeltaV)
                gFrCW.MaxMin1D(AbsdelV, BJumpVal, BJumpIdx, 0, 0, 0, -1)
                bjField = rebFBuf(BJumpIdx)

                ' bjPerc relates the largest jump to pkpk: a jump of 5 with pkpk 100 gives 5 %. A
                ' flat curve gives 0.
                If pkpk > 0 Then
                    bjPerc = BJumpVal * 100 / pkpk
                Else
                    bjPerc = 0
                End If

                ResultDefs.AddNativeResult(rslt, myNV.BJump, CStr(Math.Round(BJumpVal, 3)), cyc)

                ResultDefs.AddNativeResult(rslt, myNV.BJumpPerc, CStr(Math.Round(bjPerc, 3)), cyc)

                ResultDefs.AddNativeResult(rslt, myNV.BJumpAt, CStr(Math.Round(bjField, 3)), cyc)
            End If

            If _IBias = 0 Then drrPct = 0
            ' Zero bias uses lbias 0.000001 and MRRes 1000000 so that the divisions below stay
            ' finite.
            If _IBias = 0 Then
                lbias = 0.000001
                MRRes = 1000000
            Else
                lbias = _IBias
                MRRes = RemoveBleedOff(1000 * tv.MRV(curchan) / lbias)
            End If
            ' The ratio formulas differ per AmpUnits because ampMax and ampMin are in uV, mV or Ohm. In
            ' the uV branch the curve values are multiplied by 0.001 to match MRV, which is in mV.
            If _AmpUnits = UnitsEnum.uV Then
                If MRRes <> 0 Then drrPct = 100 * RemoveBleedOff(pkpk * 0.001F / lbias) / MRRes
                ' uV example: ampMax 300, ampMin -200 and MRV 5 give 100 * (0.3 + 0.2) / (-0.2 +
                ' 5) ≈ 10.4 %.
                drrMinPct = CSng(100 * (0.001 * ampMax - _
                                0.001 * ampMin) / _
                                (0.001 * ampMin + tv.MRV(curchan)))

                ' The factor is LowRangeThreshold, 100. With the same numbers: 100 * 500 / (50 +
                ' 5000) ≈ 9.9 %.
                drrAvgPct = CSng(LowRangeThreshold * pkpk / ((ampMax + ampMin) / 2 + 1000 * tv.MRV(curchan)))

            ElseIf _AmpUnits = UnitsEnum.mV Then
                If MRRes <> 0 Then drrPct = 100 * RemoveBleedOff(pkpk / lbias) / MRRes

                ' mV example: ampMax 5.5 and ampMin 5.0 give dR/Rmin = 100 * 0.5 / 5 = 10 %, and
                ' dR/Ravg = 100 * 0.5 / 5.25 ≈ 9.5 %.
                drrMinPct = CSng(100 * (ampMax - ampMin) / ampMin)

                drrAvgPct = CSng(LowRangeThreshold * pkpk / ((ampMax + ampMin) / 2))

            ElseIf _AmpUnits = UnitsEnum.Ohm Then
                ' In Ohm units the curve already holds resistance, so pkpk is divided by MRRes
                ' without any bias term.
                If MRRes <> 0 Then drrPct = 100 * RemoveBleedOff(pkpk / MRRes)
                drrMinPct = 100 * (pkpk / ampMin)
                drrAvgPct = LowRangeThreshold * pkpk / ((ampMax + ampMin) / 2)
            End If

            ResultDefs.AddNativeResult(rslt, myNV.Drr, CStr(drrPct), cyc)
            ResultDefs.AddNativeResult(rslt, myNV.DrRmin, CStr(drrMinPct), cyc)
            ResultDefs.AddNativeResult(rslt, myNV.DrRavg, CStr(drrAvgPct), cyc)
            ResultDefs.AddNativeResult(rslt, myNV.MeanAmp, CStr(Math.Round((ampMax + ampMin) / 2, 3)), cyc)
            MeanAmp1 = (ampMax + ampMin) / 2

            ' Finds the first forward point where the curve crosses MeanAmp1, then interpolates
            ' the field linearly. With -2 at 10 Oe, 2 at 12 Oe and MeanAmp1 0, HO1 = 2/4 = 0.5 and
            ' HCs(0) = 10 + 0.5 * 2 = 11. Equal neighbouring values take the field at Index
            ' instead.
            For Index = 1 To MaxF1Idx - 1
                If UTILS.Sign(rebVBuf(Index - 1) - MeanAmp1) <> UTILS.Sign(rebVBuf(Index) - MeanAmp1) Then
                    Exit For
                End If
            Next Index

            If rebVBuf(Index - 1) = rebVBuf(Index) Then
                tv.HCs(0) = rebFBuf(Index)
            Else

                HO1 = (rebFBuf(Index) - rebFBuf(Index - 1)) / (rebVBuf(Index) - rebVBuf(Index - 1))
                tv.HCs(0) = rebFBuf(Index - 1) + HO1 * (MeanAmp1 - rebVBuf(Index - 1))
            End If
            ' The same crossing search runs on the reverse half and gives HCs(1).
            For Index = MaxF1Idx + 1 To rebVBuf.GetUpperBound(0) - 2
                If UTILS.Sign(rebVBuf(Index - 1) - MeanAmp1) <> UTILS.Sign(rebVBuf(Index) - MeanAmp1) Then
                    Exit For
                End If
            Next Index

            If rebVBuf(Index - 1) = rebVBuf(Index) Then
                tv.HCs(1) = rebFBuf(Index)
            Else
                HO1 = (rebFBuf(Index) - rebFBuf(Index - 1)) / _
                                          (rebVBuf(Index) - rebVBuf(Index - 1))
                tv.HCs(1) = rebFBuf(Index - 1) + HO1 * (MeanAmp1 - rebVBuf(Index - 1))
            End If
            ' HOffs is the midpoint of the two crossings, and Hc is half their distance. Crossings
            ' at 11 and -9 give HOffs 1 and Hc 10.
            ResultDefs.AddNativeResult(rslt, myNV.HOffs, CStr(Math.Round((tv.HCs(0) + tv.HCs(1)) / 2, 3)), cyc)
            ResultDefs.AddNativeResult(rslt, myNV.HC, CStr(Math.Round(Math.Abs(tv.HCs(0) - tv.HCs(1)) / 2, 3)), cyc)

            ' Adds the built-in spin-flop results with threshold text 2.5, matching the 2.5 %
            ' descriptions registered for gurHSF.
            CalcHsf(myRsType.HSf, "2.5", "", fBuf, tv.VoltBuf, cyc, ResultDefs, _SweepCenter, rslt, True)

        Catch ex As Exception
            UTILS.ExceptionHandler("CalcTransferNew", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' With RestoreVal &gt;= 0 it puts that gain back. Otherwise it chooses the gain from
    ''' MeasureRange and returns the old gain through RestoreVal, so the caller can restore it
    ''' later. Amplitude gain is set to match, and DC gain is reset in both cases.
    ''' </summary>
    Private Sub SelectMeasRange(Optional ByRef RestoreVal As Short = -1)
        Dim CurrentMeasRange As Single
        If RestoreVal >= 0 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = RestoreVal
        Else
            'we've change the features to use the low gain for other components
            'this means the 10 Ohm lo range has been compromised.
            'but for those lowest resistance TMRs, width is large, so this hack

            If MeasureRange < LowRangeThreshold Then
                ' Ranges under 100 are multiplied by 100 before the lookup. 50 becomes 5000 and
                ' selects gain 4, while 200 stays 200 and selects gain 2.
                CurrentMeasRange = MeasureRange * LowRangeThreshold
            Else
                CurrentMeasRange = MeasureRange
            End If
            RestoreVal = qst.Barx2G3Parameters.ResistanceGainSelect
            If CurrentMeasRange <= LowRangeThreshold Then
                qst.Barx2G3Parameters.ResistanceGainSelect = 3
            ElseIf CurrentMeasRange <= 300 Then
                qst.Barx2G3Parameters.ResistanceGainSelect = 2
            ElseIf CurrentMeasRange <= 1000 Then
                qst.Barx2G3Parameters.ResistanceGainSelect = 1
            ElseIf CurrentMeasRange <= 3000 Then
                qst.Barx2G3Parameters.ResistanceGainSelect = 0
            Else  'High Range
                qst.Barx2G3Parameters.ResistanceGainSelect = 4
            End If
        End If
        qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
        qst.Barx2G3Parameters.ResetDCGain(False)

    End Sub
    ''' <summary>
    ''' Picks the smallest range that covers |MeasuredV| plus 5 % and returns it through
    ''' RangeSelected. 950 becomes 997.5 and selects gain 1 with range 1000. Exactly 1000 becomes
    ''' 1050 and moves up to gain 0 with range 3000.
    ''' </summary>
    Private Sub SelectBestMeasRange(ByVal MeasuredV As Single,
                                    Optional ByRef RangeSelected As Single = 6500)
        Dim CurrentMeasRange As Single
        CurrentMeasRange = Math.Abs(MeasuredV) * 1.05
        If CurrentMeasRange > 3000 Then 'High Range
            qst.Barx2G3Parameters.ResistanceGainSelect = 4
            RangeSelected = 6500
        ElseIf CurrentMeasRange > 1000 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 0
            RangeSelected = 3000
        ElseIf CurrentMeasRange > 300 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 1
            RangeSelected = 1000
        ElseIf CurrentMeasRange > LowRangeThreshold Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 2
            RangeSelected = 300
        Else
            qst.Barx2G3Parameters.ResistanceGainSelect = 3
            RangeSelected = LowRangeThreshold
        End If
        qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
        qst.Barx2G3Parameters.ResetDCGain(False)
    End Sub

    ''' <summary>
    ''' Runs after the first sweep at the highest gain when UseBestRange is set. Takes the largest
    ''' magnitude from both columns of tv.VoltBuf (the scaled capture, not yet rescaled), divides by
    ''' 1000 and adds 5 % headroom: 2,000,000 becomes 2100, which selects gain 0 and a range of
    ''' 3000.
    ''' </summary>
    Private Sub SelectBestMeasRange2(ByVal rslt As ResultNet,
       ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim MaxMRV, MinMRV, AbsMaxMRV, AbsMinMRV, MaxMRMeasuredV, MinMRMeasuredV, MaxOscillation, CurrentMeasRange As Double
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim Idx As Integer
        ' Both columns are searched, so the range covers the forward and the reverse curve.
        MaxMRV = tv.VoltBuf(0, 0)
        MinMRV = MaxMRV
        For Idx = 0 To tv.VoltBuf.GetUpperBound(0)
            If tv.VoltBuf(Idx, 0) > MaxMRV Then MaxMRV = tv.VoltBuf(Idx, 0)
            If tv.VoltBuf(Idx, 1) > MaxMRV Then MaxMRV = tv.VoltBuf(Idx, 1)

            If tv.VoltBuf(Idx, 0) < MinMRV Then MinMRV = tv.VoltBuf(Idx, 0)
            If tv.VoltBuf(Idx, 1) < MinMRV Then MinMRV = tv.VoltBuf(Idx, 1)
        Next Idx

        AbsMaxMRV = Math.Abs(MaxMRV)
        AbsMinMRV = Math.Abs(MinMRV)
        ' These measure how far the curve extremes, divided by 1000, swing from the DC voltage.
        ' The larger swing plus 5 % is MaxOscillation.
        MaxMRMeasuredV = Math.Abs(MaxMRV / 1000.0# - tv.MRV(qst.QSTHardware.MRChannel))
        MinMRMeasuredV = Math.Abs(tv.MRV(qst.QSTHardware.MRChannel) - MinMRV / 1000.0#)
        MaxOscillation = Math.Max(MaxMRMeasuredV, MinMRMeasuredV) * 1.05
        CurrentMeasRange = Math.Max(AbsMaxMRV, AbsMinMRV) / 1000.0# * 1.05
        If CurrentMeasRange > 3000 Then 'High Range
            qst.Barx2G3Parameters.ResistanceGainSelect = 4
            UsedMeasureRange = 6500
        ElseIf CurrentMeasRange > 1000 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 0
            UsedMeasureRange = 3000
        ElseIf CurrentMeasRange > 300 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 1
            UsedMeasureRange = 1000
        ElseIf CurrentMeasRange > LowRangeThreshold Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 2
            UsedMeasureRange = 300
        Else
            qst.Barx2G3Parameters.ResistanceGainSelect = 3
            UsedMeasureRange = LowRangeThreshold
        End If
        qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
        ' When the swing is below the range divided by 100, only the recorded range is divided by
        ' 100; the gain stays. Range 1000 with a swing of 8 gives 8 < 10, so UsedMeasureRange
        ' becomes 10. Values below 100 then switch getGain, MeasAmp and TCSplitSelectInput to
        ' their high-gain handling.
        If MaxOscillation < UsedMeasureRange / LowRangeThreshold Then
            UsedMeasureRange = UsedMeasureRange / LowRangeThreshold
        End If

        qst.Barx2G3Parameters.ResetDCGain(False)

    End Sub
    ''' <summary>
    ''' Either records and then switches the hardware to the device type, or, with Restoreparams
    ''' True, puts the recorded values back and returns. Saved is ByRef, so the record made by one
    ''' call is what the restore call uses. Nothing happens in dual-channel mode.
    ''' </summary>
    Friend Sub SelectDeviceUnderTest(ByVal devtype As Application.eDevices, ByRef Saved As UTILS.ELGSaveT, Optional ByVal Restoreparams As Boolean = False, Optional ByVal Bridge As Boolean = False)

        Dim BarX2 As Quasi97.cls2xBarG3
        Dim qstHw As Quasi97.QST2001Plus = qst.QSTHardware
        Dim CH As Short
        Dim DACCH As Quasi97.cls2xBarG3.eDACCHAN

        If Not qstHw.DualChanMode Then

            BarX2 = qst.Barx2G3Parameters
            CH = qstHw.MRChannel

            ' Aux devices use the aux DAC channel; every other type uses the elga channel.
            If devtype = Application.eDevices.aux Then
                DACCH = Quasi97.cls2xBarG3.eDACCHAN.aux
            Else
                DACCH = Quasi97.cls2xBarG3.eDACCHAN.elga

            End If

            ' Restores mux, ISO mux, pins, bias mode, both bias values and bias enable. For Reader
            ' devices it also restores the read bias of the current channel.
            If Restoreparams Then

                qst.Barx2G3Parameters.MuxAddr = Saved.SavedMuxAddr
                qst.Barx2G3Parameters.ISOMuxAddr = Saved.SavedIsoMux


                qst.Barx2G3Parameters.SafeSwitch(DACCH, Saved.SavedELGPins, Saved.SavedBiasMode,
                                                 Saved.SavedELGBias(0), Saved.SavedELGBias(1), Saved.SavedAuxBiasON)

                If devtype = Application.eDevices.Reader Then
                    qstHw.SetBias(CH, Saved.SavedRBias)
                End If

                Return


            End If
            Saved.SavedMuxAddr = qst.Barx2G3Parameters.MuxAddr
            Saved.SavedIsoMux = qst.Barx2G3Parameters.ISOMuxAddr

            ' The pin setting is read at DACCH + CH, the entry for the current MR channel.
            Saved.SavedELGPins = qst.Barx2G3Parameters.ELGPins(DACCH + CH)
            Saved.SavedBiasMode = qst.Barx2G3Parameters.AuxBiasMode(DACCH)
            Saved.SavedELGBias(0) = qst.Barx2G3Parameters.AuxBias(DACCH)
            Saved.SavedELGBias(1) = qst.Barx2G3Parameters.AuxBias(DACCH + 1)
            Saved.SavedAuxBiasON = qst.Barx2G3Parameters.AuxBiasEnable(DACCH)
            Saved.SavedRBias = qstHw.GetBias(CH)

            ' Bridge mode uses the bridge bias mode. Otherwise BestBiasRange chooses the mode from
            ' IBias.
            Dim auxBiasMode As Quasi97.cls2xBarG3.EAuxMode = Nothing
            If Bridge Then
                auxBiasMode = cls2xBarG3.EAuxMode.BRIDGECIRCUITmVPos
            Else
                auxBiasMode = BestBiasRange(_IBias)
            End If

            Select Case devtype
                Case Application.eDevices.Reader
                    ' Each device is switched with both bias values 0 and bias enable 1, in the
                    ' same argument order the restore call uses. The real bias is applied
                    ' afterwards by SetIBias.
                    BarX2.SafeSwitch(DACCH, cls2xBarG3.eELGPins.Reader, auxBiasMode, 0, 0, 1)
                    If BarX2.SliderType = 0 Then
                        BarX2.MuxAddr = &H54
                    Else
                        BarX2.MuxAddr = &H32
                    End If
                Case Application.eDevices.aux
                    BarX2.SafeSwitch(DACCH, cls2xBarG3.eELGPins.SINGLEENDED, auxBiasMode, 0, 0, 1)
                    BarX2.MuxAddr = &H99
                Case Application.eDevices.elga
                    BarX2.SafeSwitch(DACCH, cls2xBarG3.eELGPins.SINGLEENDED, auxBiasMode, 0, 0, 1)
                    BarX2.MuxAddr = &HBA
                Case Application.eDevices.elgb
                    BarX2.SafeSwitch(DACCH, cls2xBarG3.eELGPins.NOISE, auxBiasMode, 0, 0, 1)
                    BarX2.MuxAddr = &HDB
                Case Application.eDevices.elgc
                    BarX2.SafeSwitch(DACCH, cls2xBarG3.eELGPins.GND, auxBiasMode, 0, 0, 1)
                    BarX2.MuxAddr = &H66
                Case Application.eDevices.elgd
                    BarX2.SafeSwitch(DACCH, cls2xBarG3.eELGPins.ELGD, auxBiasMode, 0, 0, 1)
                    BarX2.MuxAddr = &H98
                    BarX2.ISOMuxAddr = &H30
                Case Else
            End Select
            BarX2.AuxBiasOnInReadMode(DACCH) = 1
        End If


    End Sub
    Public Sub New()

        ' SavedVals is initialised before anything can record into it.
        SavedVals.Initialize()

        Try
            ' Must run first, so that DeviceTypeStr has names to show for the Device Type
            ' parameter.
            RebuildChannels()

            'because the test might not be called to rebuild colparameters at first run, we force it here.
            colParameters.Add(New Quasi97.clsTestParam("Average", "Average", Me, Average.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Cycles", "Cycles", Me, Cycles.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Coarse Sweep (Oe)", "CoarseSweep", Me, CoarseSweep.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Coarse Inc (Oe)", "CoarseInc", Me, CoarseInc.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Fine Sweep (Oe)", "FineSweep", Me, FineSweep.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Fine Inc (Oe)", "FineInc", Me, FineInc.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Chart Option", "ChartOption", Me, ChartOption.GetType, False, False, Nothing, AddressOf charttypestr))
            colParameters.Add(New Quasi97.clsTestParam("Sweep Center (Oe)", "SweepCenter", Me, SweepCenter.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("IBias (uA)", "iBias", Me, iBias.GetType, True, True, Nothing, AddressOf ibiasCond))
            colParameters.Add(New Quasi97.clsTestParam("Device Type", "DeviceType", Me, DeviceType.GetType, False, False, Nothing, AddressOf DeviceTypeStr))
            colParameters.Add(New Quasi97.clsTestParam("Measure Range", "MeasureRange", Me, MeasureRange.GetType, True, False, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Amp Units", "AmpUnits", Me, AmpUnits.GetType, False, False, Nothing, AddressOf ampunitstr))
            colParameters.Add(New Quasi97.clsTestParam("Measure MRR At (Oe)", "MeasureMRRAt", Me, MeasureMRRAt.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("StressAfterDeviceSelect", "PreconAfterDeviceSelect", Me, PreconAfterDeviceSelect.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Bridge Circuit", "BridgeCircuit", Me, BridgeCircuit.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("VBias (mV)", "VBias", Me, VBias.GetType, True, True, Nothing, AddressOf vbiasCond))

            ' ResultDefs must exist before MyRegisterResults runs. The AmpUnits setter also calls
            ' ResultDefs, so AmpUnits cannot be set before this line.
            ResultDefs = New clsResultsDefinition
            MyRegisterResults()

            ' Lets the iterator start the test itself through myIteratorListener.
            AddHandler Iterator.PreviewStartTestEvent, AddressOf myIteratorListener

        Catch ex As Exception
            UTILS.ExceptionHandler("New", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Registers the user-selectable result types with their help texts, then every built-in result
    ''' with its description. It then adds the Fine- and HOffs-prefixed copies and rebuilds the
    ''' lookup dictionary, so the dictionary covers all registered names.
    ''' </summary>
    Private Sub MyRegisterResults()
        'This can be used to find overlay type results.

        Try
            With ResultDefs
                Dim ResultList As List(Of String)
                Dim i As Integer, rt As String
                .RegisterResultType(myRsType.slp, "Enter a single value for +/- Oe range (around Sweep Center Oe) for measuring slope; or two values separated by ',' From_Field, To_Field around center field; or three values From_Field,To_Field,CenterField.", AllFields(gurSlope))
                .RegisterResultType(myRsType.atTest, "Enter a single value for +/- Oe range where to generate subset results. Or two values separate by ',' - this will be measured around Sweep Center.", AllFields(GurAtTest))
                .RegisterResultType(myRsType.HcMax, "Enter a single value for +/- Oe range (around Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(gurHCMax))
                .RegisterResultType(myRsType.HSAt, "no parameters are required", AllFields(gurHSAT))
                .RegisterResultType(myRsType.CycleRep, "Analyzes Repeatability of results. Enter a single value for +/- Oe range (from Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(gurCycleRep))
                .RegisterResultType(myRsType.MaxSlope, "Enter 3 values separated by ',': (1) +/- range in Oe around Sweep Center, (2) window size in Oe and (3) step size in Oe", AllFields(gUrMaxSlope))
                .RegisterResultType(myRsType.HSf, "Determines the spin flop (field location of Rmax rolloff) at user defined threshold: specify %PkPk for example 2.5", AllFields(gurHSF))
                .RegisterResultType(myRsType.AmpAtoe, "Returns amplitude at specified field. Two parameters separated by ',' FieldRange and ['CENTER','HOFFS' or 0]", AllFields(gurAmpat))
                .RegisterResultType(myRsType.FieldParams, "Returns different parameters that have a field result ',' From_Field, To_Field around center field; or three values From_Field,To_Field,CenterField.", AllFields(gurFieldParams))
                .RegisterResultType(myRsType.PeakAveraging, "Additional calculation of crest and trough values. No parameters are required", AllFields(gurPeakAveraging))


                .RegisterNativeResult(myNV.[OF], "1 if measuring close or over the channel saturation limit", True)

                .RegisterNativeResult(myNV.volt, "Voltage measured across the device", True)
                .RegisterNativeResult(myNV.cur, "IBias set during the test", True)
                .RegisterNativeResult(myNV.res, "Resistance measured using 4pts, invalid on bridge measurement", True)
                .RegisterNativeResult(myNV.Min, "Absolute minimum found on the curve", True)
                .RegisterNativeResult(myNV.Max, "Absolute maximum found on the curve", True)
                .RegisterNativeResult(myNV.PkpKAmp, "Max-Min", True)
                .RegisterNativeResult(myNV.PkPkAsym, "Difference between max and min data points", True)
                .RegisterNativeResult(myNV.Hyst, "Area between forward and reverse curves", True)
                .RegisterNativeResult(myNV.HystPerc, "Ratio of hysteresis to the area under curve pkpk", True)
                .RegisterNativeResult(myNV.MaxHyst, "Maximum hysteresis", True)
                .RegisterNativeResult(myNV.Drr, "PkPk over resistance or TMR", True)
                .RegisterNativeResult(myNV.DrRmin, "Delta R over Rmin", True)
                .RegisterNativeResult(myNV.DrRavg, "Delta R over Ravg", True)
                .RegisterNativeResult(myNV.BJump, "The difference between two adjacent data points", True)
                .RegisterNativeResult(myNV.BJumpPerc, "Ratio of Barkhausen jump to pkpkAmplitude", True)
                .RegisterNativeResult(myNV.BJumpAt, "Location of the BJ", True)
                .RegisterNativeResult(myNV.MaxHystAt, "Location of the largest delta between Forw and Reverse Curves", True)


                .RegisterNativeResult(myNV.MeanAmp, "The average between min and max points. Ampunits determine the unit for this result", True)
                .RegisterNativeResult(myNV.HOffs, "Mean Amp @ (average of Forward and Reverse)", True)
                .RegisterNativeResult(myNV.HC, "Difference of H at ForwMeanAmp and RevMeanAmp", True)

                .RegisterNativeResult(gurHSF.forw, "Spin Flop - 2.5% of dR rolloff from RMax on Forward sweep", True)
                .RegisterNativeResult(gurHSF.Rev, "Spin Flop - 2.5% of dR rolloff from RMax on Reverse sweep", True)
                .RegisterNativeResult(gurHSF.Avg, "Spin Flop - 2.5% of dR rolloff from RMax on Avg curve", True)


                'for iteration of user results
                Dim userRsTypes() As String = {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.HSAt, myRsType.CycleRep}
                ' Every result name of the Slope, At Test, Hc Max, HSat and CycleRep types gets a
                ' Fine-prefixed copy, which CalculateUserResults fills. Only the Slope names also
                ' get HOffs copies, which are filled by addHoffsSlopeResult.
                For i = 0 To userRsTypes.Length - 1
                    rt = userRsTypes(i)
                    ResultList = .ResultTypes(rt).RsList
                    For j As Integer = 0 To ResultList.Count - 1
                        .RegisterNativeResult(FinePrefix & " " & ResultList(j), "", True)
                    Next j
                Next i
                rt = myRsType.slp
                ResultList = .ResultTypes(rt).RsList
                For j As Integer = 0 To ResultList.Count - 1
                    .RegisterNativeResult(HOffsPrefix & " " & ResultList(j), "", True)
                Next j

                ' Rebuilt last, after every native result, including the prefixed ones, has been
                ' registered.
                .RebuildNRDict()
            End With
        Catch ex As Exception
            UTILS.ExceptionHandler("MyRegisterResults", ex, ErrModID)
        End Try

    End Sub


    ''' <summary>
    ''' Flags a reading above 95 % of the applied range. Range 300 gives a limit of 285. A range
    ''' under 100 is scaled by 100 first, so range 3 also gives 285.
    ''' </summary>
    Private Function CheckOverflow(ByRef maxV As Single) As String
        Dim tmpVal As Double
        If UsedMeasureRange < LowRangeThreshold Then
            tmpVal = Math.Abs(0.95 * 100 * UsedMeasureRange)
        Else
            tmpVal = Math.Abs(0.95 * UsedMeasureRange)
        End If
        If Math.Abs(maxV) > tmpVal Then
            Return "1"
        Else
            Return "0"
        End If
    End Function
    ''' <summary>
    ''' Reverses the row order of both columns in place, swapping from both ends towards the middle.
    ''' With 5 rows, 0↔4 and 1↔3 are swapped, and row 2 stays.
    ''' </summary>
    Private Sub MirrorTransfer(ByRef vbuf(,) As Double)
        Dim Idx1 As Short
        Dim SwapVar As Double
        Idx1 = 0
        For Idx2 As Short = vbuf.GetUpperBound(0) To 0 Step -1
            If Idx1 >= Idx2 Then Exit For
            SwapVar = vbuf(Idx1, 0)
            vbuf(Idx1, 0) = vbuf(Idx2, 0)
            vbuf(Idx2, 0) = SwapVar
            SwapVar = vbuf(Idx1, 1)
            vbuf(Idx1, 1) = vbuf(Idx2, 1)
            vbuf(Idx2, 1) = SwapVar
            Idx1 = Idx1 + 1
        Next Idx2
    End Sub
#Region " OVERRIDEs "
    ''' <summary>
    ''' Appends the unit suffix chosen by AmpUnits to amplitude-type result names. With mV, "Pk-Pk
    ''' Amp" becomes "Pk-Pk Amp (mV)" and "Hysteresis" becomes "Hysteresis (Oe*mV)". It does nothing
    ''' while SkipUnitSet is True.
    ''' </summary>
    Private Sub ResultDefs_CheckUnits(ByRef resName As String, ByVal rsltType As String) Handles ResultDefs.CheckUnits
        If SkipUnitSet Then Return

        Dim origResName As String
        ' Fine-prefixed names are matched by their base name, but the suffix is added to the full
        ' prefixed name.
        If InStr(1, resName, FinePrefix & " ") = 1 Then
            origResName = Microsoft.VisualBasic.Right(resName, resName.Length - (FinePrefix & " ").Length)
        Else
            origResName = resName
        End If

        Select Case origResName
            Case myNV.Min,
                   myNV.Max,
                   myNV.PkpKAmp,
                   myNV.BJump, myNV.MaxHyst,
                   GurAtTest.PkPk,
                   gUrMaxSlope.MaxForwSlope, gUrMaxSlope.MaxRevSlope,
                   gUrMaxSlope.MinForwSlope, gUrMaxSlope.MinRevSlope,
                   myNV.MeanAmp,
                   gurSlope.SlpDev,
                   gurCycleRep.MaxVarFWD, gurCycleRep.MaxVarRev
                resName = resName & " (" & ampunitstr(_AmpUnits) & ")"

            Case myNV.Hyst, GurAtTest.Hyst
                resName = resName & " (Oe*" & ampunitstr(_AmpUnits) & ")"

            Case gurSlope.Slope
                resName = resName & " (" & ampunitstr(_AmpUnits) & "/Oe)"

            Case gurSlope.uSlope
                resName = resName & " (" & AmpUnitLabels(_AmpUnits) & "/Oe)*10^6"
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Supplies defaults and marks the entry invalid. An empty Slope or At Test argument becomes
    ''' 10. A Max Slope argument with fewer than three comma parts, such as "100,10", becomes
    ''' "100,10,5".
    ''' </summary>
    Private Sub ResultDefs_ValidateParameter(ByRef rsltType As String, ByRef ParamValue As String, ByRef rtnValidFlag As Boolean) Handles ResultDefs.ValidateParameter
        Select Case rsltType
            Case myRsType.slp, myRsType.atTest
                If ParamValue = "" Then
                    ParamValue = "10"
                    rtnValidFlag = False
                End If
            Case myRsType.MaxSlope
                If ParamValue.Split(",").GetUpperBound(0) < 2 Then
                    ParamValue = "100,10,5"
                    rtnValidFlag = False
                End If
            Case Else
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Sizes the buffer as two channels by (field points × Avg) rows by one column per cycle.
    ''' ReDimPDBuffer2 passes Avg as _Average plus wasted samples, so 100 points with 10 + 2 give
    ''' 1200 rows, the same 12-sample groups ExtractX reads.
    ''' </summary>
    Public Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, ByVal Avg As Short, ByRef TotCycle As Short,
                  ByRef pdBuffer(,,) As Single)
        If Not qst.QSTHardware.DualChanMode Then
            Dim NumField As Integer = aFieldBuf.GetUpperBound(0) + 1 'sqdatarows
            ReDim pdBuffer(0 To 1, 0 To NumField * Avg - 1, 0 To TotCycle - 1)
        End If
    End Sub
    ''' <summary>
    ''' Averages each field point's group of samples into VoltBuf, skipping the wasted samples at
    ''' the start of each group. numField reduces to the number of field points. With Average 10 and
    ''' 2 wasted samples, point 3 sums rows 38 to 47 and divides by 10.
    ''' </summary>
    Private Sub ExtractX(ByRef lfieldBuf() As Double, ByVal Col As Short,
        ByRef pdBuff(,,) As Single, ByRef VoltBuf() As Double)
        Try
            Dim i, Idx As Integer
            Dim wastedSamples As Short
            Dim ch_ As Short
            ch_ = qst.QSTHardware.MRChannel
            wastedSamples = qst.QSTHardware.TCSplitWastedSamples()
            Dim numField As Integer
            Dim TotalSamples As Short = _Average + qst.QSTHardware.TCSplitWastedSamples()
            numField = (lfieldBuf.GetUpperBound(0) + 1) * (TotalSamples - wastedSamples) \ _Average

            ReDim VoltBuf(0 To numField - 1)
            Dim fNIdx As Integer, ColIdx As Integer
            i = 0
            fNIdx = 0
            Do
                ColIdx = i + wastedSamples

                For Idx = ColIdx To i + TotalSamples - 1
                    ' ReDim has just zeroed VoltBuf, so += starts each point from 0.
                    VoltBuf(fNIdx) += pdBuff(ch_, Idx, Col)
                Next Idx

                VoltBuf(fNIdx) /= _Average
                fNIdx += 1
                i += TotalSamples
            Loop Until fNIdx >= numField
        Catch ex As Exception
            UTILS.ExceptionHandler("ExtractX", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Turns the readings (scaled by 1000000) into AmpUnits after subtracting the baseline OffsV.
    ''' For mV, a DC voltage of 5, OffsV 200 and a point of 700 give 5 + 0.001 * 500 = 5.5. Ohm then
    ''' divides by IBias × 0.001: 5.5 / 0.05 = 110 before RemoveBleedOff. uV keeps 700 - 200 = 500.
    ''' </summary>
    Private Sub RescaleY(ByRef yVals(,) As Double, ByVal tv As clsTempVar)
        Try
            Dim Idx1, JIdx As Integer
            Dim BiasVal, AmpVal, OffsV As Single
            OffsV = tv.BaseAmp(algStep.CurChan)
            Select Case _AmpUnits
                Case UnitsEnum.mV, UnitsEnum.Ohm
                    AmpVal = tv.MRV(algStep.CurChan)

                    For JIdx = 0 To 1
                        For Idx1 = 0 To yVals.GetUpperBound(0)
                            yVals(Idx1, JIdx) = AmpVal + 0.001 * (yVals(Idx1, JIdx) - OffsV)
                        Next Idx1
                    Next JIdx
                    If _AmpUnits = UnitsEnum.Ohm Then
                        BiasVal = _IBias * 0.001
                        ' Zero bias is replaced by 0.000001 so that the division stays finite.
                        If BiasVal = 0 Then BiasVal = 0.000001
                        For Idx1 = 0 To yVals.GetUpperBound(0)
                            yVals(Idx1, 0) = RemoveBleedOff(yVals(Idx1, 0) / BiasVal)
                            yVals(Idx1, 1) = RemoveBleedOff(yVals(Idx1, 1) / BiasVal)
                        Next Idx1
                    End If
                Case Else
                    For JIdx = 0 To 1
                        For Idx1 = 0 To yVals.GetUpperBound(0)
                            yVals(Idx1, JIdx) = yVals(Idx1, JIdx) - OffsV
                        Next Idx1
                    Next JIdx
            End Select
        Catch ex As Exception
            UTILS.ExceptionHandler("RescaleY", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the test bias to the bias outputs of the selected device type, or with doRestore
    ''' puts back SavedBias. In bridge mode the value is VBias; otherwise it is IBias × 0.001, so 50
    ''' gives 0.05. SavedBias is only recorded on a non-restore call. The chan mask works like
    ''' MRChannel: 2 sets both outputs.
    ''' </summary>
    Private Sub SetIBias(ByRef chan As Short, Optional ByRef doRestore As Boolean = False)
        Dim v(1) As Single
        If doRestore Then
            v(0) = SavedBias(0)
            v(1) = SavedBias(1)
        Else
            If BridgeCircuit Then
                v(0) = _vBias
            Else
                v(0) = _IBias * 0.001
            End If
            v(1) = v(0)
        End If


        If DeviceType = Application.eDevices.aux Then
            If Not doRestore Then SavedBias(0) = qst.Barx2G3Parameters.AuxBias(Quasi97.cls2xBarG3.eDACCHAN.aux)
            If Not doRestore Then SavedBias(1) = qst.Barx2G3Parameters.AuxBias(Quasi97.cls2xBarG3.eDACCHAN.aux + 1)
            If (chan + 1) And 1 Then qst.Barx2G3Parameters.AuxBias(Quasi97.cls2xBarG3.eDACCHAN.aux) = v(0)
            If (chan + 1) And 2 Then qst.Barx2G3Parameters.AuxBias(Quasi97.cls2xBarG3.eDACCHAN.aux + 1) = v(1)
        ElseIf DeviceType = Application.eDevices.Reader Then
            If Not doRestore Then SavedBias(0) = qst.QSTHardware.GetReadBias(0)
            If Not doRestore Then SavedBias(1) = qst.QSTHardware.GetReadBias(1)
            If (chan + 1) And 1 Then qst.QSTHardware.SetBias(0, v(0))
            If (chan + 1) And 2 Then qst.QSTHardware.SetBias(1, v(1))
        Else
            If Not doRestore Then SavedBias(0) = qst.Barx2G3Parameters.AuxBias(Quasi97.cls2xBarG3.eDACCHAN.elga)
            If Not doRestore Then SavedBias(1) = qst.Barx2G3Parameters.AuxBias(Quasi97.cls2xBarG3.eDACCHAN.elga + 1)
            If (chan + 1) And 1 Then qst.Barx2G3Parameters.AuxBias(Quasi97.cls2xBarG3.eDACCHAN.elga) = v(0)
            If (chan + 1) And 2 Then qst.Barx2G3Parameters.AuxBias(Quasi97.cls2xBarG3.eDACCHAN.elga + 1) = v(1)

        End If
    End Sub
    ''' <summary>
    ''' Chooses the aux bias mode from IBias × 0.001. 25000 gives 25 and ELG20uAPos, 8000 gives 8
    ''' and ELG5uAPos, and 3000 gives 3 and Bias2mA. The default 50 gives 0.05 and Bias10mA.
    ''' </summary>
    Private Function BestBiasRange(ByVal biasuA As Single) As Quasi97.cls2xBarG3.EAuxMode
        Dim absbias As Single
        Dim ReturnVal As Quasi97.cls2xBarG3.EAuxMode
        absbias = Math.Abs(biasuA * 0.001)
        If absbias > 20 Then
            ReturnVal = cls2xBarG3.EAuxMode.ELG20uAPos
        ElseIf absbias > 5 Then
            ReturnVal = cls2xBarG3.EAuxMode.ELG5uAPos
        ElseIf absbias > 2 Then
            ReturnVal = cls2xBarG3.EAuxMode.Bias2mA
        Else
            ReturnVal = cls2xBarG3.EAuxMode.Bias10mA
        End If
        Return ReturnVal

    End Function

    ''' <summary>
    ''' First fills the Fine-prefixed built-in results in a scratch table and copies the enabled
    ''' ones into rsOut for this cycle, then adds the HOffs slope results. Finally it evaluates each
    ''' enabled user result directly into rsOut with its own parameters and prefix.
    ''' </summary>
    Private Sub CalculateUserResults(ByVal rsOut As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar)

        Dim rsSlope As New Quasi97.ResultNet
        Dim Idx As Integer, HOffs As Short
        Dim cycle As Short = algStep.Cycle

        Try
            Dim Rw As DataRow = rsOut.Results.Rows.Find(myNV.HOffs)
            Dim HOffsVal As Single = 0 'Main HOffset value
            ' This cycle's HOffs is read from column 7 + cycle of its result row, which is column
            ' 8 for cycle 1. Without a HOffs row it stays 0.
            If Rw IsNot Nothing Then HOffsVal = Rw(7 + cycle) 'HOFFS

            With ResultDefs
                For Each srcRslt As String In New String() {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep, myRsType.HSAt}
                    ' rsSlope needs as many result columns as rsOut, because the calculators write
                    ' to a cycle column in it.
                    While rsSlope.Results.Columns.Count < rsOut.Results.Columns.Count
                        rsSlope.Results.Columns.Add()
                    End While
                    ' A type is skipped unless at least one of its Fine-prefixed names is enabled.
                    Dim rType As clsResultsDefinition.RsltType = .ResultTypes(srcRslt)
                    Dim rl As List(Of String) = rType.RsList

                    For Idx = 0 To rl.Count - 1
                        If .NativeResultsEnabled(FinePrefix & " " & rl(Idx)) Then Exit For
                    Next Idx
                    If Idx >= rl.Count Then Continue For 'a check for no results (dictionary result nothing enabled).

                    SkipUnitSet = True  'this code changes the resultname and does not set the units list. Hence we disable unit check here.
                    Select Case rType.TypeName
                        Case myRsType.slp
                            ' Built-in Fine results use FineSweep as the argument text and cycle 1
                            ' in the scratch table. They are copied into rsOut under the real
                            ' cycle below.
                            CalcSlope(rType.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, HOffsVal, rsSlope)
                        Case myRsType.atTest
                            CalcSubset(rsSlope, rType.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv)
                        Case myRsType.MaxSlope
                            CalcMaxSlope(rType.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, rsSlope)
                        Case myRsType.HcMax
                            CalcHCMax(rType.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, rsSlope)
                        Case myRsType.HSAt
                            CalcHSat(rType.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, rsSlope, tv.HCs)
                        Case myRsType.CycleRep
                            ' Repeatability compares all cycles, so it runs only in the last
                            ' cycle, over rsOut.Data. Each enabled value is written into every
                            ' cycle column from 1 to _Cycles.
                            If cycle = _Cycles Then
                                rsSlope.Results.Rows.Clear()
                                CalcCycleRep(rType.TypeName, CStr(_FineSweep), FinePrefix, rsOut.Data, ResultDefs, _SweepCenter, rsSlope)
                                SkipUnitSet = False
                                'we could create a call for custom objects here (OnSelectResult). That way the percycleresults will be automatically set by the object
                                'a similar code is needed on the generic main results.
                                For Idx = 0 To rsSlope.Results.Rows.Count - 1
                                    If .NativeResultsEnabled(rsSlope.Results.Rows(Idx).Item(0)) Then
                                        For HOffs = 1 To _Cycles
                                            .AddNativeResult(rsOut, rsSlope.Results.Rows(Idx).Item(0), rsSlope.Results.Rows(Idx).Item(1), HOffs)
                                        Next HOffs
                                    End If
                                Next Idx
                            End If
                    End Select

                    ' The CycleRep branch has already cleared the flag after its own copy, so its
                    ' rows are not copied a second time here.
                    If SkipUnitSet Then 'CalcSlope has set skipUnitSet to true
                        SkipUnitSet = False
                        For Idx = 0 To rsSlope.Results.Rows.Count - 1
                            If .NativeResultsEnabled(rsSlope.Results.Rows(Idx).Item(0)) Then
                                .AddNativeResult(rsOut, rsSlope.Results.Rows(Idx).Item(0), rsSlope.Results.Rows(Idx).Item(1), cycle)
                            End If
                        Next Idx

                    End If
                Next srcRslt
                ' Runs after the Fine loop, so the HOffs value it reads has already been added by
                ' CalcTransferNew.
                addHoffsSlopeResult(rsOut, fBuf, tv.VoltBuf, cycle)

            End With 'ResDef

            With ResultDefs.UserResults
                For ResIdx As Integer = 0 To .Count - 1 'add each result specified by user
                    With .Item(ResIdx)
                        ' Disabled user results are skipped. The others go straight into rsOut
                        ' with their own prefix and parameter text.
                        If Not .Enable Then Continue For
                        Select Case .ResultType
                            Case myRsType.slp
                                CalcSlope(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, cycle, ResultDefs, _SweepCenter, HOffsVal, rsOut)
                            Case myRsType.AmpAtoe
                                calcAmpAt(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, cycle, ResultDefs, _SweepCenter, HOffsVal, rsOut)
                            Case myRsType.atTest
                                CalcSubset(rsOut, .ResultType, .ResultParameters, .Prefix, fBuf, tv)
                            Case myRsType.MaxSlope
                                CalcMaxSlope(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, cycle, ResultDefs, _SweepCenter, rsOut)
                            Case myRsType.HcMax
                                CalcHCMax(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, cycle, ResultDefs, _SweepCenter, rsOut)
                            Case myRsType.HSAt
                                CalcHSat(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, cycle, ResultDefs, _SweepCenter, rsOut, tv.HCs)
                            Case myRsType.CycleRep
                                ' As with the built-in copy, user repeatability is computed only
                                ' in the last cycle.
                                If cycle = _Cycles Then CalcCycleRep(.ResultType, .ResultParameters, .Prefix, rsOut.Data, ResultDefs, _SweepCenter, rsOut)
                            Case myRsType.HSf
                                CalcHsf(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, cycle, ResultDefs, _SweepCenter, rsOut, False)
                            Case myRsType.FieldParams
                                CalcFieldParams(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, cycle, ResultDefs, _SweepCenter, rsOut)
                            Case myRsType.PeakAveraging
                                CalcPeakAveraging(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, cycle, ResultDefs, rsOut)
                            Case Else
                        End Select
                    End With 'ResDef.USerRes.Item(ResIdx)
                Next ResIdx
            End With 'ResDef.USerRes
        Catch ex As Exception
            UTILS.ExceptionHandler("CalculateUserResults", ex, ErrModID)
        Finally
            SkipUnitSet = False
        End Try
    End Sub
    ''' <summary>
    ''' Computes the At Test results inside a field window. It uses the same forward/reverse split
    ''' as CalcTransferNew: pk-pk from window-edge averages, asymmetry, hysteresis area and
    ''' percentage, the larger Barkhausen jump of the two curves, and dR/R.
    ''' </summary>
    Private Sub CalcSubset(ByRef rslt As ResultNet, ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String,
        ByRef fBuf2() As Double, ByVal tv As clsTempVar)

        Dim pctArea1, pctArea2, asymPct, hystArea, DrRVal, DeMax2, MaxHyst2, MaxDelta1, MaxDelta2 As Double
        Dim subFBuf(), subVBuf(), revVBuf(), arrHyst(), arrAbsHyst() As Double
        Dim MeasAmpMicroV, MRRes As Single
        Dim maxf1, MeanAmp, AsymPoint, AsymSum As Double
        Dim negHalf, posHalf, deltV1 As Double
        Dim midField As Single
        Dim hbIdx, Idx1, DiffCount, BJIdx1, BJIdx2 As Integer
        Dim BreakIdx, mnIdx, mxIdx As Short
        Dim varBuf(1) As Double

        Dim BrkIn() As Integer = New Integer(1) {}
        Dim EndBrk() As Integer = New Integer(1) {}

        Dim arrFBuf() As Double = Nothing
        Dim arrVoltBuf() As Double = Nothing
        Dim deltarr() As Double
        Dim cycle As Short = algStep.Cycle
        Dim curchan_ As Short
        curchan_ = qst.QSTHardware.MRChannel
        Try
            UTILS.ConvertTC_2Dto1D(fBuf2, tv.VoltBuf, arrFBuf, arrVoltBuf)
            Idx1 = arrFBuf.Length \ 2 - 1 'end break - on the right
            ' When FuncArg does not parse as a number, the window is the whole forward half.
            ' Otherwise the first value sets the lower bound and the second, if present, the upper
            ' bound, both relative to SweepCenter.
            If Not Double.TryParse(FuncArg, varBuf(0)) Then
                varBuf(0) = arrFBuf(0) 'minVar FBuf
                varBuf(1) = arrFBuf(Idx1) 'maxVar FBuf
            Else

                Dim prms() As String = FuncArg.Split(",")
                varBuf(0) = -Math.Abs(UTILS.myVal(prms(0)))
                ' The lower bound is at least 10 Oe from the centre. Argument "3" with centre 0
                ' gives -10, and with no second value the upper bound is the clamped magnitude,
                ' 10. Argument "20" with centre 5 gives -15 to 25.
                If varBuf(0) > -10 Then varBuf(0) = -10 'we do not want crazy small numbers
                If prms.GetUpperBound(0) > 0 Then
                    varBuf(1) = Math.Abs(UTILS.myVal(prms(1)))
                Else
                    varBuf(1) = Math.Abs(varBuf(0))
                End If
                varBuf(0) += _SweepCenter
                varBuf(1) += _SweepCenter

            End If
            ' Window indexes are found in the forward half. The matching reverse-half indexes are
            ' the same offsets shifted by Idx1 + 1.
            BrkIn(0) = UTILS.BinarySearch(arrFBuf, varBuf(0), Idx1, 0)
            EndBrk(0) = UTILS.BinarySearch(arrFBuf, varBuf(1), Idx1, 0)
            BrkIn(1) = Idx1 + 1 + BrkIn(0)
            EndBrk(1) = Idx1 + 1 + EndBrk(0)
            DiffCount = EndBrk(0) - BrkIn(0) + 1
            negHalf = (arrVoltBuf(BrkIn(0)) + arrVoltBuf(EndBrk(1))) / 2 'center of windows for min/max
            posHalf = (arrVoltBuf(EndBrk(0)) + arrVoltBuf(BrkIn(1))) / 2
            ' The two edge averages are swapped if needed, so that posHalf ≥ negHalf and pk-pk is
            ' never negative.
            If negHalf > posHalf Then
                deltV1 = posHalf
                posHalf = negHalf
                negHalf = deltV1
            End If
            deltV1 = posHalf - negHalf
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.PkPk, deltV1.ToString("F3"), cycle, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Max, posHalf.ToString("F3"), cycle, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Min, negHalf.ToString("F3"), cycle, True)
            ' The asymmetry reference is the mean voltage, over both halves, at the field closest
            ' to the window centre.
            midField = CSng((varBuf(0) + varBuf(1)) / 2)
            For BreakIdx = 0 To arrFBuf.GetUpperBound(0) \ 2
                If Math.Abs(arrFBuf(BreakIdx) - midField) < Math.Abs(arrFBuf(mnIdx) - midField) Then mnIdx = BreakIdx
            Next BreakIdx
            'Check for the second section
            For BreakIdx = arrFBuf.GetUpperBound(0) \ 2 To arrFBuf.GetUpperBound(0)
                If Math.Abs(arrFBuf(BreakIdx) - midField) < Math.Abs(arrFBuf(mxIdx) - midField) Then mxIdx = BreakIdx
            Next BreakIdx
            AsymPoint = (arrVoltBuf(mnIdx) + arrVoltBuf(mxIdx)) / 2 'Asymmetry point

            AsymSum = Math.Abs(posHalf - AsymPoint) + Math.Abs(negHalf - AsymPoint)
            If AsymSum <> 0 Then asymPct = ((Math.Abs(posHalf - AsymPoint) - Math.Abs(negHalf - AsymPoint)) / AsymSum) * 100
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.AsymPerc, CStr(Math.Round(asymPct, 3)), cycle, True)

            ' Forward and reversed reverse segments of DiffCount points are paired by index, and
            ' the area sums their absolute difference times each field step.
            subFBuf = gFrCW.Subset1D(arrFBuf, BrkIn(0), DiffCount)
            subVBuf = gFrCW.Subset1D(arrVoltBuf, BrkIn(0), DiffCount)
            revVBuf = gFrCW.Reverse1D(gFrCW.Subset1D(arrVoltBuf, BrkIn(1), DiffCount))
            arrAbsHyst = gFrCW.SubArray(subVBuf, revVBuf)
            arrAbsHyst = gFrCW.AbsArray(arrAbsHyst)
            'What is below is a way to calculate area under curves.
            hystArea = 0
            For BreakIdx = 1 To arrAbsHyst.GetUpperBound(0) - 1
                hystArea += arrAbsHyst(BreakIdx) * (subFBuf(BreakIdx) - subFBuf(BreakIdx - 1))
            Next BreakIdx
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Hyst, CStr(Math.Round(hystArea, 3)), cycle, True)

            arrHyst = gFrCW.AddArray(subVBuf, revVBuf)
            ' The percentage divides by the area under the mean curve, shifted by -negHalf through
            ' LinEvArray. A zero area gives 0.
            arrHyst = gFrCW.LinEvArray(arrHyst, 1.0# / 2.0#, -negHalf)
            MeanAmp = 0
            For BreakIdx = 1 To arrAbsHyst.GetUpperBound(0) - 1
                MeanAmp += Math.Abs(arrHyst(BreakIdx)) * (subFBuf(BreakIdx) - subFBuf(BreakIdx - 1))
            Next BreakIdx
            If MeanAmp <> 0 Then pctArea2 = (hystArea / MeanAmp) * 100 Else pctArea2 = 0
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.HystP, CStr(Math.Round(pctArea2, 3)), cycle, True)
            ReDim deltarr(subVBuf.GetUpperBound(0))

            ' Barkhausen jumps use the same walk as CalcTransferNew, for the forward and the
            ' reverse segment in turn. Both use the forward field steps, and the larger jump and
            ' its field are kept.
            For BreakIdx = 0 To subVBuf.GetUpperBound(0) - 1
                hbIdx = BreakIdx
                Do
                    DeMax2 = Math.Abs(_CoarseInc - Math.Abs(subFBuf(hbIdx) - subFBuf(BreakIdx)))
                    hbIdx += 1
                Loop While hbIdx <= subFBuf.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(subFBuf(hbIdx) - subFBuf(BreakIdx))) <= DeMax2
                hbIdx -= 1
                deltarr(BreakIdx) = subVBuf(hbIdx) - subVBuf(BreakIdx)
            Next BreakIdx
            arrAbsHyst = gFrCW.AbsArray(deltarr)

            gFrCW.MaxMin1D(arrAbsHyst, MaxDelta1, BJIdx1, 0, 0, 0, -1)

            ReDim deltarr(revVBuf.GetUpperBound(0))

            For BreakIdx = 0 To revVBuf.GetUpperBound(0) - 1
                hbIdx = BreakIdx
                Do
                    DeMax2 = Math.Abs(_CoarseInc - Math.Abs(subFBuf(hbIdx) - subFBuf(BreakIdx)))
                    hbIdx += 1
                Loop While hbIdx <= subFBuf.GetUpperBound(0) AndAlso Math.Abs(_CoarseInc - Math.Abs(subFBuf(hbIdx) - subFBuf(BreakIdx))) <= DeMax2
                hbIdx -= 1
                deltarr(BreakIdx) = revVBuf(hbIdx) - revVBuf(BreakIdx)
            Next BreakIdx
            arrAbsHyst = gFrCW.AbsArray(deltarr)

            gFrCW.MaxMin1D(arrAbsHyst, MaxDelta2, BJIdx2, 0, 0, 0, -1)
            'MaxHyst2 is going to be the max delta between forw and reverse mean amps
            'maxf1 is going to have the location of that
            If Math.Abs(MaxDelta1) > Math.Abs(MaxDelta2) Then
                MaxHyst2 = MaxDelta1
                maxf1 = subFBuf(BJIdx1)
            Else
                MaxHyst2 = MaxDelta2
                maxf1 = subFBuf(BJIdx2)
            End If
            ' Pk-pk 0 leaves the percentage at 0.
            If deltV1 > 0 Then pctArea1 = (MaxHyst2 * 100) / deltV1 'ratio of maxHyst to pkpk
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJ, CStr(Math.Round(MaxHyst2, 3)), cycle, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJPerc, CStr(Math.Round(pctArea1, 3)), cycle, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJAt, CStr(Math.Round(maxf1, 3)), cycle, True)

            If _IBias = 0 Then DrRVal = 0
            If _IBias = 0 Then
                MeasAmpMicroV = 0.000001
                MRRes = 1000000
            Else
                MeasAmpMicroV = _IBias
                MRRes = 1000 * tv.MRV(curchan_) / _IBias
            End If
            ' mV example: pk-pk 0.5 with IBias 50 gives 0.5 / 0.05 = 10; with MRRes = 1000 × 5 /
            ' 50 = 100 the result is 10 %. In Ohm units pk-pk is divided by MRRes alone.
            If _AmpUnits = UnitsEnum.uV Then
                If MRRes <> 0 Then DrRVal = 100 * (deltV1 / MeasAmpMicroV) / MRRes

            ElseIf _AmpUnits = UnitsEnum.mV Then
                If MRRes <> 0 Then DrRVal = 100 * (deltV1 / (MeasAmpMicroV / 1000.0)) / MRRes

            Else
                If MRRes <> 0 Then DrRVal = 100 * (deltV1 / MRRes)
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.drr, CStr(Math.Round(DrRVal, 3)), cycle, True)

        Catch ex As Exception
            UTILS.ExceptionHandler("CalcSubset", ex, ErrModID)
        End Try
    End Sub
#Region " Record Functions "
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        ' Checks this test's table in the given database through the base class's generic check.
        Return MyBase.GenericCheckRecords(NewDBase, MyTableName)
    End Function
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        MyBase.RaiseResultsCleared(doRefreshPlot)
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
    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 119
        End Get
    End Property
    ''' <summary>
    ''' Deletes the setup row, then the stress, preconditioning, result-definition and iterator
    ''' records that SetDBase tied to this test and setup.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        Try
            MyBase.GenericRemoveRecord(Dbptr, MyTableName)
            If Stress IsNot Nothing Then Stress.DeleteStressFromDB()
            If Precond IsNot Nothing Then Precond.DeleteStressFromDB()
            ResultDefs.DeleteTestFromDB()
            Iterator.RemoveRecord()
            Dbptr = Nothing
        Catch ex As Exception
            UTILS.ExceptionHandler("RemoveRecord", ex, ErrModID)

        End Try
    End Sub
    ''' <summary>
    ''' Reads the row for this setup, inserting a default row first if none exists. It then loads
    ''' all parameters and restores stress, preconditioning, result definitions and iterator
    ''' settings.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim DRReader As OleDb.OleDbDataReader
        Dim RemoveRecord As Boolean = False
        If Dbptr IsNot Nothing Then
            Try
                Dbptr.Open()
                Dim cmd As New OleDb.OleDbCommand(
                    "SELECT * FROM " & MyTableName & " WHERE Setup=" & CStr(Me.Setup),
                    Dbptr)
                cmd.ExecuteScalar()

                DRReader = cmd.ExecuteReader
                ' With no row for this setup, one holding only the setup number is inserted and
                ' read back.
                If Not DRReader.Read() Then
                    DRReader.Close()
                    Dim insertCmd As New OleDb.OleDbCommand(
                           "INSERT INTO " & MyTableName & " (Setup) VALUES (" & CStr(Me.Setup) & ")", Dbptr)
                    insertCmd.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                    DRReader = cmd.ExecuteReader()
                    DRReader.Read()
                End If

                If DRReader IsNot Nothing Then
                    ' Most values go straight to backing fields and skip the setter checks.
                    ' ChartOption, MeasureRange, ForwardCurveOption, PreconAfterDeviceSelect,
                    ' BridgeCircuit and XYField go through properties that have no checks.
                    _Cycles = DRReader("Cycles")
                    _Average = DRReader("Averages")
                    ChartOption = DRReader("ChartOption")

                    _CoarseSweep = DRReader("CoarseSweep")
                    _CoarseInc = DRReader("CoarseInc")
                    _FineSweep = DRReader("FineSweep")
                    _FineInc = DRReader("FineInc")
                    _SweepCenter = DRReader("SweepCenter")
                    _AmpUnits = DRReader("AmpUnits")
                    MeasureRange = DRReader("MeasureRange")
                    _DeviceType = DRReader("DeviceType")
                    _DevicelName = DRReader("DeviceName")
                    _IBias = DRReader("IBias")

                    _MeasureMRRat = DRReader("MeasureMRRAt")
                    ForwardCurveOption = DRReader("ForwCurveOpt")
                    PreconAfterDeviceSelect = DRReader("StressAfterDeviceSelect")
                    BridgeCircuit = DRReader("BridgeCircuit")
                    _vBias = DRReader("VBias")

                    _UseBestRange = DRReader("UseBestRange")
                    _ThermalComp = DRReader("ThermalComp")
                    XYField = DRReader("XYField")
                    _XYAngle = DRReader("XYAngle")
                    _MRChan = DRReader("MRChan")
                    Dim dt As Short
                    dt = _DeviceType
                    ' The stored device name is matched against the current channel list, which
                    ' may change _DeviceType. A failed match sets RemoveRecord, and Finally then
                    ' stores the parameters again.
                    RemoveRecord = Not ReMatchChnlType(dt, _DevicelName, 1, 6, True, MuxChnlTypes, ErrModID)
                    _DeviceType = dt
                End If


                Precond.RestoreParameters(TestID, Setup)
                Stress.RestoreParameters(TestID, Setup)

                ResultDefs.RestoreParameters()
                ' Re-registered after ResultDefs has loaded, so the unit suffixes follow the
                ' restored AmpUnits.
                ResultDefs.RegisterResults(colResultNames)
                RaiseRestoreParams()
                Iterator.RestoreParameters()

            Catch ex As Exception
                UTILS.ExceptionHandler("RestoreParameters", ex, ErrModID)
            Finally
                ' The connection is closed before StoreParameters reopens it.
                If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
                If RemoveRecord Then Me.StoreParameters()

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs the whole test. It checks preconditions, saves hardware state, selects device, range
    ''' and bias, then runs the per-cycle sweeps, stores the results and restores everything in
    ''' Finally. IBias is overridden for the run when ParameterList carries a WorkingRange value,
    ''' and savedMute puts the user's value back on every exit path.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim haveStress, havePrecond As Boolean
        Dim DevTypeisNotValid As Boolean
        Dim qstHw As Quasi97.QST2001Plus
        Dim notbool As Boolean
        Dim sws As Boolean
        Dim savedFieldChan As Single
        Dim vr(1), af(1) As Single
        Dim cycle As Short
        Dim pchan As Short
        ' iterFound ends True only when a caller-supplied ParameterList contains a WorkingRange
        ' entry.
        Dim iterFound As Boolean = ParameterList IsNot Nothing
        If iterFound AndAlso ParameterList.ContainsKey(Quasi97.iQSTControlledParameters.Parameters.WorkingRange) Then
            iterFound = True
        Else
            iterFound = False
        End If

        Dim savedMute As Single
        Dim FieldSetupInfo As TransvFieldSetup
        Dim savedRange As Short = -1
        Dim int_chan As Short
        savedMute = iBias
        If iterFound Then
            iBias = ParameterList(Quasi97.iQSTControlledParameters.Parameters.WorkingRange)
        End If
        ' The test runs only if CheckMuxMode accepts the device type. If it sets
        ' DevTypeisNotValid, the run uses the aux type with the stored channel name, and both are
        ' put back in Finally.
        If CheckMuxMode(_DeviceType, 6, _DevicelName, ErrModID, DevTypeisNotValid) Then
            Dim savedDevType As Application.eDevices = _DeviceType
            Dim savedChnlName As String = qst.ChannelManager.CurrentCustomChannel
            If Not CBool(FieldSplit.GetCustom("ZAvailable", Nothing)) Then
                qst.UserMsgBox("The current magnet hardware/configuration does not support the test.", MsgBoxStyle.OkOnly, "Magnetic Sensor: " & SharedTestID, 0)
                iBias = savedMute : ParameterList = Nothing
                Return
            End If

            If AbortTest Then iBias = savedMute : ParameterList = Nothing : Return
            If qst.QuasiParameters.CurrentHead = -1 Then iBias = savedMute : ParameterList = Nothing : Exit Sub
            ' Thermal compensation assumes the Spliced extraction, so this combination stops the
            ' run before any hardware is touched.
            If ThermalComp And ForwardCurveOption = eForwCurveOpt.Continuous Then
                qst.UserMsgBox("Thermal Compensation cannot be used with Continuous FORW Curve option." & vbCrLf &
                               "Please disable one of them and restart the test.",
                                 MsgBoxStyle.OkOnly, "Magnetic Sensor: " & SharedTestID, 0)
                iBias = savedMute : ParameterList = Nothing
                Return
            End If
            qstHw = qst.QSTHardware

            With qstHw
                ' Sensor enable, current field, static X/Y field and dual-channel mode are
                ' captured here for the Finally block.
                sws = .SensorsEnabled
                savedFieldChan = qstHw.GetField(qstHw.FieldChannel)
                vr(0) = FieldSplit.StaticFieldX
                vr(1) = FieldSplit.StaticFieldY
                notbool = .DualChanMode

                Try


                    If FSPresent Then FieldSplit.GetFieldAngle(af(0), af(1))
                    ' Both channels are biased when capture of both is requested and the hardware
                    ' is not in dual-channel mode.
                    Dim doDualChan As Boolean = qst.QuasiParameters.CaptureBothChannels And Not qst.Hardware.DualChanMode

                    .SensorsEnabled = False
                    ' Must be set before any result calculation, because resistance values pass
                    ' through this delegate.
                    RemoveBleedOff = UTILS.BleedOffRemovalFunction()

                    algStep.sw.Reset()
                    If qst.OptionsParameters.AutoClearResults Then ClearResults(False)

                    qst.Normalization.InitTest2(TestID, Setup)

                    qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)


                    Stress.EnableDualChannel = DualChannelCapable
                    Precond.EnableDualChannel = DualChannelCapable

                    haveStress = Stress.HasEnabledStressItems
                    havePrecond = Precond.HasEnabledStressItems

                    Try
                        int_chan = MRChan
                        pchan = .MRChannel
                        ' An exception for a disabled channel is logged and sets AbortTest. The
                        ' run still continues to InitResult, as the comment below requires.
                        Select Case MRChan
                            Case eMRChan.CH0
                                If Not qst.Barx2G3Parameters.ChannelEnabled(0) Then
                                    Throw New Exception("Cannot run on CH0 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                                Else
                                    .MRChannel = MR1
                                End If
                            Case eMRChan.CH1
                                If Not qst.Barx2G3Parameters.ChannelEnabled(1) Then
                                    Throw New Exception("Cannot run on CH1 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                                Else
                                    .MRChannel = MR2
                                End If
                            Case eMRChan.Selected
                        End Select
                    Catch ex As Exception
                        UTILS.ExceptionHandler("RunTest", ex, ErrModID)
                        AbortTest = True
                    End Try
                    algStep.CurChan = .MRChannel
                    ' notCurChan is the other channel: CurChan 0 gives 1, and 1 gives 0.
                    algStep.notCurChan = 1 - algStep.CurChan

                    'prepare the results container (colResults)
                    Iterator.InitResultList(Of clsTempVar)(colResults)
                    'this has to happen to even if Abort test has been set true, because the iterators runs the test by rigorously
                    'calling RunTest until the IterationState becomes <nodata> Therefore, this piece of code
                    'should always be the first one to run within RunTest
                    Iterator.IterateAction(AddressOf InitResult, True)


                    If DevTypeisNotValid Then
                        _DeviceType = Application.eDevices.aux
                        qst.ChannelManager.CurrentCustomChannel = _DevicelName

                    End If


                    'trap not setting head
                    If _CoarseSweep <> 0 Then
                        ' When the heads on the two channels have opposite field polarity,
                        ' dual-channel mode is switched off for this run; notbool holds the
                        ' earlier mode for Finally.
                        If qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.CurChan)) _
                            <> qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.notCurChan)) Then
                            qstHw.DualChanMode = False
                        End If
                    End If


                    ' Waits, pumping the message loop, until pre-heating has finished.
                    While qst.GetMainModNew.tmrPreHeatEnabled
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    ' Picks the sweep mode from XYAngle, XYField and preconditioning, and switches
                    ' the field splitter into sweep mode. Finally switches it back to Singleton.
                    SwMode = DetermineTransMode(XYAngle, XYField, Precond, ErrModID, FieldSetupInfo)
                    FieldSplit.SetCustom("SweepFieldMode", True, SwMode)
                    If FSPresent Then
                        FieldSplit.SetFieldAngle(XYAngle, 90)
                        ' The static field is split by angle. 100 Oe at 30° gives X = 100 ×
                        ' 0.86603 = 86.603 and Y = 100 × 0.5 = 50.
                        Dim rad As Single = CSng(XYAngle / 180 * Math.PI)
                        FieldSplit.StaticFieldX = CSng(XYField * Math.Round(Math.Cos(rad), 5))
                        FieldSplit.StaticFieldY = CSng(XYField * Math.Round(Math.Sin(rad), 5))
                    End If
                    If Not qstHw.DualChanMode Then
                        ' Preconditioning without PreconAfterDeviceSelect runs before the device
                        ' is routed.
                        If havePrecond And Not PreconAfterDeviceSelect Then
                            Precond.RunStress2(Quasi97.clsStress.StressMode.strStoreParams)
                            Precond.RunStress2(Quasi97.clsStress.StressMode.strRunStress)
                        End If
                        savedRange = -1
                        ' The order matters: route the device with zero bias, then set the gain
                        ' range (saving the old one in savedRange), then apply the bias.
                        SelectDeviceUnderTest(_DeviceType, SavedVals, False, BridgeCircuit)
                        ' savedRange receives the previous gain, which is restored at the end of
                        ' the test or in Finally.
                        SelectMeasRange(savedRange)
                        ' The applied range starts as the nominal one; UseBestRange may change it
                        ' in cycle 1.
                        UsedMeasureRange = MeasureRange
                        If doDualChan Then
                            ' Chan 2 biases both channels, through the masks (2+1) And 1 and (2+1)
                            ' And 2.
                            SetIBias(CShort(2))
                        Else
                            SetIBias(algStep.CurChan)
                        End If
                        If havePrecond And PreconAfterDeviceSelect Then
                            Precond.RunStress2(Quasi97.clsStress.StressMode.strStoreParams)
                            Precond.RunStress2(Quasi97.clsStress.StressMode.strRunStress)
                        End If

                        ' State saved here is restored in Finally.
                        Iterator.SaveState()
                        ' When started through myIteratorListener, the callback runs once setup is
                        ' done, and AbortTest then makes the cycle loop exit before any sweep.
                        If AbortAfterStartTestFunc IsNot Nothing Then AbortAfterStartTestFunc.Invoke() : AbortTest = True
                        If haveStress Then
                            Stress.RunStress2(Quasi97.clsStress.StressMode.strStoreParams)
                        End If


                    End If
                    ' Both sweep ends, SweepCenter ± CoarseSweep, must pass ValidateField. For
                    ' example, centre 50 with sweep 250 checks -200 and 300.
                    If Not ValidateField(_SweepCenter - _CoarseSweep) Or Not ValidateField(_SweepCenter + _CoarseSweep) Then
                        AbortTest = True
                        Exit Sub
                    End If
                    For cycle = 1 To _Cycles
                        If AbortTest Then Exit Sub
                        ' Every callback reads the current cycle from algStep, so it is set before
                        ' anything else in the loop.
                        algStep.Cycle = cycle
                        If haveStress Then Stress.RunStress2(Quasi97.clsStress.StressMode.strRunStress)


                        .PreampABHV(True)
                        If Not qstHw.DualChanMode Then
                            ' The field pattern, offsets and buffers are prepared only in cycle 1
                            ' and reused by later cycles, which only reselect the mux.
                            If cycle = 1 Then
                                Dim patSetup As New TransvPatSetup 'defined in pFields
                                patSetup.CoarseSweep = _CoarseSweep
                                patSetup.CoarseInc = _CoarseInc
                                patSetup.FineSweep = _FineSweep
                                patSetup.FineInc = _FineInc
                                patSetup.SweepCenter = _SweepCenter
                                patSetup.Polarity = qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.CurrentHead)

                                ' Range-finding pass: the highest gain is set, offsets are taken
                                ' at MeasureMRRAt, and a full sweep is captured.
                                ' SelectBestMeasRange2 then picks the range from its extremes, and
                                ' the used range is noted in the result parameters.
                                If UseBestRange Then
                                    .SetField(.FieldChannel, _MeasureMRRat)
                                    qst.Barx2G3Parameters.ResistanceGainSelect = 4
                                    qst.Barx2G3Parameters.AmplitudeGainSelect = 4

                                    UsedMeasureRange = 6500
                                    algStep.dataRow = -1
                                    Iterator.IterateAction(AddressOf AdjustOffsetMeasureR, False)
                                    .TCSplitSelectInput(UsedMeasureRange < LowRangeThreshold)

                                    If Not GenNProgTCFieldPattern(patSetup, FieldSetupInfo, True, algStep.FieldBuf, SwMode = QPSSplitLib.iSweepFieldIntrf.SweepMode.Single) Then AbortTest = True : Exit Sub
                                    .TCSplitSetAvg(_Average)
                                    Iterator.IterateAction(AddressOf ReDimPDBuffer2, True)
                                    DoRunTransfer(cycle)
                                    Iterator.IterateAction(AddressOf SelectBestMeasRange2, True)
                                    Iterator.IterateAction(AddressOf ModifyMeasRangeColParameter, True)
                                End If
                                ' Offsets and the field pattern are prepared again for the real
                                ' sweep, now at the chosen range.
                                .SetField(.FieldChannel, _MeasureMRRat)
                                algStep.dataRow = -1
                                Iterator.IterateAction(AddressOf AdjustOffsetMeasureR, False)
                                .TCSplitSelectInput(UsedMeasureRange < LowRangeThreshold)

                                If Not GenNProgTCFieldPattern(patSetup, FieldSetupInfo, False, algStep.FieldBuf, SwMode = QPSSplitLib.iSweepFieldIntrf.SweepMode.Single) Then AbortTest = True : Exit Sub
                                .TCSplitSetAvg(_Average)
                                Iterator.IterateAction(AddressOf ReDimPDBuffer2, True)

                            Else
                                Dim savedMux As Short, savedISO As Short
                                SelectMux(_DeviceType, savedMux, savedISO)
                            End If

                        End If 'Not qstHw.DualChanMode then


                        ' Each sweep starts from the low end of the coarse range, SweepCenter -
                        ' CoarseSweep.
                        If Not qstHw.DualChanMode Then .SetField(.FieldChannel, -_CoarseSweep + _SweepCenter)
                        ' An empty algStep.FileName, its default, means measure. A name loads the
                        ' curve from file into the first result instead.
                        If algStep.FileName <> "" Then
                            TransferFromFile(colResults(0), cycle, algStep.FileName)
                        Else
                            If qstHw.Present OrElse dbgAlwaysRun Then DoRunTransfer(cycle) 'This needs to enter ExtractXMan to populate voltBuf
                        End If

                        ' Stores and evaluates this cycle's curve for every iterator result.
                        Iterator.IterateAction(AddressOf endofcycle, True)
                        UTILS.QSTProgress(Me) = cycle / _Cycles
                    Next cycle
                    ' The flags are cleared after restoring, so Finally does not restore a second
                    ' time.
                    If haveStress Then
                        Stress.RunStress2(Quasi97.clsStress.StressMode.strrestoreparams)
                        haveStress = False
                    End If
                    If havePrecond Then
                        Precond.RunStress2(Quasi97.clsStress.StressMode.strrestoreparams)
                        havePrecond = False
                    End If
                    Iterator.IterateAction(AddressOf endoftest, True)

                    ' Normal-path cleanup restores gain, device routing and the original field.
                    ' savedRange is then set to -1 so that Finally skips the range and device
                    ' restore.
                    If Not qstHw.DualChanMode Then
                        SelectMeasRange(savedRange)

                        SelectDeviceUnderTest(_DeviceType, SavedVals, True, False)
                        savedRange = -1
                        .SetField(.FieldChannel, savedFieldChan)
                    End If


                Catch ex As Exception 'This is the end try block for the Main state code
                    UTILS.ExceptionHandler("RunTest", ex, ErrModID)

                Finally

                    'NOTE: this code runs on ABORT as well, so it has to be prepared for resources not available.

                    FieldSplit.SetCustom("SweepFieldMode", False, QPSSplitLib.iSweepFieldIntrf.SweepMode.Singleton)
                    ' Also runs after an early Exit Sub inside the Try. It restores the iterator
                    ' state, any stress not yet restored and the field angle, and it restores
                    ' range and device only if the normal path did not.
                    Iterator.RestoreState()
                    'restore the Iterator state.

                    If haveStress Then Stress.RunStress2(Quasi97.clsStress.StressMode.strrestoreparams)
                    If havePrecond Then Precond.RunStress2(Quasi97.clsStress.StressMode.strrestoreparams)
                    If FSPresent Then
                        FieldSplit.SetFieldAngle(af(0), af(1))
                        FieldSplit.StaticFieldX = vr(0)
                        FieldSplit.StaticFieldY = vr(1)

                    End If
                    If savedRange >= 0 Then
                        SelectMeasRange(savedRange)
                        SelectDeviceUnderTest(_DeviceType, SavedVals, True, False)
                    End If
                    ' Modes, channel, bias, parameter list and device type go back to their values
                    ' from before the run.
                    qstHw.DualChanMode = notbool
                    qstHw.SensorsEnabled = sws
                    MRChan = int_chan
                    .MRChannel = pchan
                    iBias = savedMute
                    ParameterList = Nothing
                    If DevTypeisNotValid Then
                        _DeviceType = savedDevType
                        qst.ChannelManager.CurrentCustomChannel = savedChnlName

                    End If
                End Try
            End With
        Else
            iBias = savedMute : ParameterList = Nothing
        End If

    End Sub
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)

        Try
            ' Links stress, preconditioning, result definitions and iterator to this test ID and
            ' setup before pointing them at the new database.
            MyBase.GenericSetDBase(Dbptr, NewDBase)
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
            UTILS.ExceptionHandler("SetDBase", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the row for this setup, adds one if none exists, writes every parameter and saves it
    ''' through the command builder, which quotes column names in brackets. Stress, preconditioning,
    ''' result definitions and iterator settings are saved after the row.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr IsNot Nothing Then
            Dim dtTemp As New DataTable
            Dim DAdptr As New OleDb.OleDbDataAdapter("SELECT * FROM " & MyTableName & " WHERE Setup=" & CStr(Me.Setup), Dbptr)
            Dim DCB As New OleDb.OleDbCommandBuilder(DAdptr)
            DCB.QuotePrefix = "["
            DCB.QuoteSuffix = "]"

            Try
                Dbptr.Open()
                DAdptr.UpdateCommand = DCB.GetUpdateCommand
                ' Fill returning 0 means there is no row for this setup yet, so an empty one is
                ' added and then filled.
                If DAdptr.Fill(dtTemp) = 0 Then dtTemp.Rows.Add()
                dtTemp.Rows(0).Item("Setup") = Me.Setup
                dtTemp.Rows(0).Item("Cycles") = _Cycles
                dtTemp.Rows(0).Item("Averages") = _Average
                dtTemp.Rows(0).Item("ChartOption") = ChartOption
                dtTemp.Rows(0).Item("CoarseSweep") = _CoarseSweep
                dtTemp.Rows(0).Item("CoarseInc") = _CoarseInc
                dtTemp.Rows(0).Item("FineSweep") = _FineSweep
                dtTemp.Rows(0).Item("FineInc") = _FineInc
                dtTemp.Rows(0).Item("SweepCenter") = _SweepCenter
                dtTemp.Rows(0).Item("IBias") = _IBias
                dtTemp.Rows(0).Item("DeviceType") = _DeviceType
                dtTemp.Rows(0).Item("DeviceName") = _DevicelName
                dtTemp.Rows(0).Item("MeasureRange") = MeasureRange
                dtTemp.Rows(0).Item("AmpUnits") = _AmpUnits
                dtTemp.Rows(0).Item("MeasureMRRAt") = _MeasureMRRat
                dtTemp.Rows(0).Item("ForwCurveOpt") = ForwardCurveOption
                dtTemp.Rows(0).Item("StressAfterDeviceSelect") = PreconAfterDeviceSelect
                dtTemp.Rows(0).Item("BridgeCircuit") = BridgeCircuit
                dtTemp.Rows(0).Item("VBias") = _vBias

                dtTemp.Rows(0).Item("UseBestRange") = _UseBestRange
                dtTemp.Rows(0).Item("ThermalComp") = _ThermalComp

                dtTemp.Rows(0).Item("XYField") = XYField
                dtTemp.Rows(0).Item("XYAngle") = _XYAngle
                dtTemp.Rows(0).Item("MRChan") = _MRChan

            Catch ex As Exception
                UTILS.ExceptionHandler("StoreParameters", ex, ErrModID)

            End Try
            Try
                DAdptr.Update(dtTemp)
                Stress.StoreParametersNew(TestID, Setup)

                Precond.StoreParametersNew(TestID, Setup)
                ResultDefs.StoreParameters()
                Iterator.StoreParameters()

            Catch ex As Exception
                UTILS.ExceptionHandler("StoreParameters2", ex, ErrModID)

            Finally
                If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
            End Try
        End If
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

#End Region
    Private Function charttypestr(ByVal idx) As String
        Return ChartOptAr(idx)
    End Function
    Public Function ampunitstr(ByVal idx) As String
        Return AmpUnitLabels(idx)
    End Function

    ''' <summary>
    ''' Computes the slope results centred on this cycle's measured HOffs, using FineSweep as the
    ''' range, in a scratch table. It then copies the enabled HOffs-prefixed rows into rsOut. It
    ''' returns early when no HOffs row exists or no such result is enabled.
    ''' </summary>
    Private Sub addHoffsSlopeResult(ByVal rsOut As ResultNet, ByVal fbuf() As Double, ByVal vbuf(,) As Double, ByVal cycleNum As Short)
        With ResultDefs
            Dim rsSlope As New Quasi97.ResultNet
            Dim Idx As Integer

            Dim Rw As DataRow = rsOut.Results.Rows.Find(myNV.HOffs)
            If Rw Is Nothing Then Return
            ' The HOffs value is read from column 7 + cycleNum, the same layout used in
            ' CalculateUserResults.
            Dim HOffs As Single = Rw(7 + cycleNum) 'HOFFS
            While rsSlope.Results.Columns.Count < rsOut.Results.Columns.Count
                rsSlope.Results.Columns.Add()
            End While

            Dim rType As clsResultsDefinition.RsltType = .ResultTypes(myRsType.slp)
            Dim rl As List(Of String) = rType.RsList 'local copy

            For Idx = 0 To rl.Count - 1
                If .NativeResultsEnabled(HOffsPrefix & " " & rl(Idx)) Then Exit For
            Next Idx
            If Idx >= rl.Count Then Return 'a check for no results (dictionary result nothing enabled).

            SkipUnitSet = True  'this code changes the resultname and does not set the units list. Hence we disable unit check here.
            ' HOffs is passed both as the sweep centre and as the HOffs argument, so the slope
            ' window is centred on the measured offset field.
            CalcSlope(rType.TypeName, CStr(_FineSweep), HOffsPrefix, fbuf, vbuf, 1, ResultDefs, HOffs, HOffs, rsSlope)
            SkipUnitSet = False
            For Idx = 0 To rsSlope.Results.Rows.Count - 1
                If .NativeResultsEnabled(rsSlope.Results.Rows(Idx).Item(0)) Then
                    .AddNativeResult(rsOut, rsSlope.Results.Rows(Idx).Item(0), rsSlope.Results.Rows(Idx).Item(1), cycleNum)
                End If
            Next Idx

        End With 'ResDef
    End Sub


    ''' <summary>
    ''' Holds one result per iterator state. Each callback passed to IterateAction runs once per
    ''' state with that state's ResultNet and clsTempVar.
    ''' </summary>
    Public Property Iterator As New clsIterator(0) Implements iMultiChannel.Iterator

    Private _CtrlParameterList As Dictionary(Of Quasi97.iQSTControlledParameters.Parameters, Single)
    Public Property ParameterList As Dictionary(Of Quasi97.iQSTControlledParameters.Parameters, Single) Implements Quasi97.iQSTControlledParameters.ParameterList
        Get
            Return _CtrlParameterList
        End Get
        Set(ByVal value As Dictionary(Of Quasi97.iQSTControlledParameters.Parameters, Single))
            _CtrlParameterList = value
        End Set
    End Property


    ''' <summary>
    ''' Set only while myIteratorListener is running RunTest. RunTest invokes it after setup and
    ''' then aborts the sweep.
    ''' </summary>
    Private AbortAfterStartTestFunc As System.Windows.Forms.MethodInvoker

    ''' <summary>
    ''' Lets the iterator run the test with a callback that fires after setup. The callback is
    ''' cleared when RunTest returns.
    ''' </summary>
    Private Sub myIteratorListener(ByVal fc As System.Windows.Forms.MethodInvoker)
        AbortAfterStartTestFunc = fc
        RunTest()
        AbortAfterStartTestFunc = Nothing
    End Sub

    ''' <summary>
    ''' Builds the data columns Field (Oe) and then a For n / Rev n pair per cycle; with 2 cycles in
    ''' mV that is For 1(mV), Rev 1(mV), For 2(mV), Rev 2(mV). It also adds result columns C2 to Cn
    ''' and attaches parameters, preconditioning and stress.
    ''' </summary>
    Private Sub InitResult(ByVal rslt As ResultNet, ByVal tempvar As Object, ByVal stateChanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempvar, clsTempVar)
        Dim buf As Short
        Dim NewTable As DataColumnCollection = rslt.Data.Columns

        NewTable.Clear()

        NewTable.Add("Field (Oe)", GetType(Single))
        For buf = 1 To _Cycles
            NewTable.Add("For " & buf.ToString & "(" & AmpUnitLabels(_AmpUnits) & ")", GetType(Single))
            NewTable.Add("Rev " & buf.ToString & "(" & AmpUnitLabels(_AmpUnits) & ")", GetType(Single))
        Next
        For buf = 2 To _Cycles
            rslt.Results.Columns.Add("C" & buf.ToString, GetType(Single))
        Next

        NewTable = Nothing

        rslt.AddParameters(colParameters)
        rslt.AddStressParameters(Precond, Precond.ID)
        rslt.AddStressParameters(Stress, Stress.ID)

    End Sub
    ''' <summary>
    ''' At the current field it reads the DC voltage, runs the offset adjustment with the field step
    ''' skipped, reads the baseline amplitude of both channels, and stores the offsets for MeasAmp.
    ''' Each baseline is negated when its channel's bias is negative, then scaled by 1000000 into
    ''' BaseAmp, which RescaleY subtracts.
    ''' </summary>
    Private Sub AdjustOffsetMeasureR(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal stateChanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim savedSkipField As Boolean
        Threading.Thread.Sleep(5)
        Dim ReverseV As Single = 1
        If Iterator.Enabled And Iterator.invertADC Then ReverseV = -1
        MeasureV(_DeviceType, tv)
        savedSkipField = qst.QSTHardware.SkipFieldinAdjustoffset
        ' The field-skip flag is set only around the offset adjustment and then set back.
        qst.QSTHardware.SkipFieldinAdjustoffset = True
        qst.QSTHardware.AdjustOffsetSmart(2, False)
        qst.QSTHardware.SkipFieldinAdjustoffset = savedSkipField
        qst.QSTHardware.HReadAmpDual(100, tv.AMR(0), tv.AMR(1), UsedMeasureRange < LowRangeThreshold)
        tv.HGOffset(0) = qst.QSTHardware.GetOffset(0)
        tv.HGOffset(1) = qst.QSTHardware.GetOffset(1)
        If qst.QSTHardware.GetBias(0) < 0 Then tv.AMR(0) = -tv.AMR(0)
        If qst.QSTHardware.GetBias(1) < 0 Then tv.AMR(1) = -tv.AMR(1)
        tv.BaseAmp(algStep.CurChan) = ReverseV * 1000000 * tv.AMR(algStep.CurChan)
        tv.BaseAmp(algStep.notCurChan) = ReverseV * 1000000 * tv.AMR(algStep.notCurChan)

    End Sub
    ''' <summary>
    ''' The Avg argument includes the wasted samples, so each field point gets room for its full
    ''' sample group.
    ''' </summary>
    Private Sub ReDimPDBuffer2(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        ReDimPDBuffer(algStep.FieldBuf, qst.QSTHardware.TCSplitWastedSamples + _Average, _Cycles, tv.pdBufferSub)
    End Sub

    ''' <summary>
    ''' Reads one averaged ADC value per channel at the current field, divides by the gain stored by
    ''' getGain, scales by 1000000 (the same scale as TCSplitScaleWaveform) and stores it at the
    ''' current data row and cycle column.
    ''' </summary>
    Private Sub MeasAmp(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        'Called in a loop with various fields.
        'Here we do not have other loops.
        Dim AMr(1) As Single
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim ReverseV As Single = 1
        If Iterator.Active And Iterator.invertADC Then ReverseV = -1
        qst.Barx2G3Parameters.ResetDCGain(UsedMeasureRange < LowRangeThreshold)
        ' When statechanged is True, the offsets stored for this result by AdjustOffsetMeasureR
        ' are loaded back, with a 5 ms pause before reading.
        If statechanged Then
            qst.QSTHardware.SetOffset(0, tv.HGOffset(0))
            qst.QSTHardware.SetOffset(1, tv.HGOffset(1))
            Threading.Thread.Sleep(5)
        End If
        qst.QSTHardware.HReadADCRet(_Average, 0, AMr(0), AMr(1))
        AMr(0) /= tv.VGain(0)
        AMr(1) /= tv.VGain(1)
        tv.pdBufferSub(0, algStep.dataRow, algStep.Cycle - 1) = ReverseV * 1000000 * AMr(0)
        tv.pdBufferSub(1, algStep.dataRow, algStep.Cycle - 1) = ReverseV * 1000000 * AMr(1)
    End Sub

    ''' <summary>
    ''' Stores the gains MeasAmp divides by. Below range 100 they are main amplifier gain times
    ''' board DC gain; otherwise they are the tester DC gain, the same split TCSplitScaleWaveform
    ''' uses.
    ''' </summary>
    Private Sub getGain(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        qst.Barx2G3Parameters.ResetDCGain(UsedMeasureRange < LowRangeThreshold)
        If UsedMeasureRange >= LowRangeThreshold Then
            tv.VGain(0) = qst.QSTHardware.DCVGain(0)
            tv.VGain(1) = qst.QSTHardware.DCVGain(1)
        Else
            tv.VGain(0) = CSng(qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0))
            tv.VGain(1) = CSng(qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1))
        End If
    End Sub

    ''' <summary>
    ''' Captures the programmed waveform for this cycle, scales it and averages it into rawVoltBuf
    ''' through ExtractX. In non-dual mode both MR channels are captured when the conditions below
    ''' allow, and the previous channel is set back afterwards.
    ''' </summary>
    Private Sub FastMeasureAmp(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim hw As Quasi97.QST2001Plus = qst.QSTHardware
        Dim pch As Short
        pch = hw.MRChannel
        If Not hw.DualChanMode Then
            ' Without an HSA configuration and with no pin mux, or with a pin mux in state 0, both
            ' channels are captured.
            If hw.TesterConfig <> CONFIGHSA AndAlso Not qst.Barx2G3Parameters.PinMuxPresent Then hw.MRChannel = MR1MR2

            If qst.Barx2G3Parameters.PinMuxPresent AndAlso qst.Barx2G3Parameters.PinMux.State = 0 Then
                hw.MRChannel = MR1MR2
            End If
            hw.TCSplitSetAvg(_Average)
            hw.TCSplitCaptureWaveform(tv.pdBufferSub, algStep.Cycle, 1)
            TCSplitScaleWaveform(tv.pdBufferSub, algStep.Cycle - 1, UsedMeasureRange < LowRangeThreshold)
            hw.MRChannel = pch
        End If
        ExtractX(algStep.FieldBuf, algStep.Cycle - 1, tv.pdBufferSub, tv.rawVoltBuf)

    End Sub
    ''' <summary>
    ''' Splits the raw sweep into forward and reverse curves. MaxPoint is the end of the opening run
    ''' that approaches the last field value. LfEIdx ends the increasing segment and RgEIdx the
    ''' decreasing one. VoltBuf gets RowCnt = RgEIdx - LfEIdx + 1 rows, with column 0 forward and
    ''' column 1 reverse, aligned to the fields in ExtractedFBuf.
    ''' </summary>
    Private Sub postSweepExtractData(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim Idx1, MaxPoint, Index As Integer
        Dim FixedField As Double
        Dim v1 As Single
        Dim LfStIdx, LfEIdx, RgStIdx, RgEIdx, dataRowMax As Integer
        Dim ShiftV, OffsetV As Single
        Dim hw As Quasi97.QST2001Plus = qst.QSTHardware
        OffsetV = 0
        dataRowMax = algStep.FieldBuf.GetUpperBound(0) + 1
        FixedField = algStep.FieldBuf(dataRowMax - 1)

        MaxPoint = 0 'Index of Max Amp

        ' The scan stops at the first point that is not closer to the final field than the best so
        ' far. If point 1 is not closer, MaxPoint stays 0.
        For Idx1 = 1 To dataRowMax - 1
            If Math.Abs(algStep.FieldBuf(Idx1) - FixedField) < Math.Abs(algStep.FieldBuf(MaxPoint) - FixedField) Then
                MaxPoint = Idx1
            Else
                Exit For
            End If
        Next Idx1

        ' Compensation runs before the segments are cut, over the points from MaxPoint to the end.
        If _ThermalComp Then DoThermalComp(tv.rawVoltBuf, MaxPoint)


        LfStIdx = MaxPoint + 1

        For Idx1 = LfStIdx To dataRowMax - 2
            If Not algStep.FieldBuf(Idx1) > algStep.FieldBuf(Idx1 - 1) Then Exit For
        Next Idx1
        LfEIdx = Idx1 - 1 'Stop index of increasing segment

        RgStIdx = LfEIdx + 1

        For Idx1 = RgStIdx To dataRowMax - 2
            If Not algStep.FieldBuf(Idx1) < algStep.FieldBuf(Idx1 - 1) Then Exit For
        Next Idx1
        RgEIdx = Idx1 - 1

        'such a case definitely has an inductive pickup. We need to subtract this from the collected wave form
        OffsetV = 0
        If Not AbortTest Then
            ' The inductive pickup is added to the forward curve and subtracted from the reverse
            ' curve. Its sign depends on field polarity.
            Select Case hw.FieldPolarity
                Case 0
                    ShiftV = -hw.GetInductivePickup
                Case 1
                    ShiftV = hw.GetInductivePickup

            End Select
            Dim RowCnt As Integer

            Dim tbl1 As DataTable = rslt.Data
            RowCnt = 1 + RgEIdx - LfEIdx

            ReDim tv.VoltBuf(0 To RowCnt - 1, 0 To 1)
            ReDim algStep.ExtractedFBuf(0 To RowCnt - 1)
            Idx1 = 0
            ' The forward part must fill exactly RowCnt rows, because the reverse loop below
            ' counts Idx1 down from there and ends at row 0.
            If ForwardCurveOption = eForwCurveOpt.Spliced Then
                For Index = RgEIdx To dataRowMax - 2
                    algStep.ExtractedFBuf(Idx1) = algStep.FieldBuf(Index)
                    v1 = tv.rawVoltBuf(Index) - OffsetV
                    tv.VoltBuf(Idx1, 0) = v1 + ShiftV
                    Idx1 += 1
                Next Index
                For Index = MaxPoint To LfEIdx
                    algStep.ExtractedFBuf(Idx1) = algStep.FieldBuf(Index)
                    v1 = tv.rawVoltBuf(Index) - OffsetV
                    tv.VoltBuf(Idx1, 0) = v1 + ShiftV
                    Idx1 += 1
                Next Index
            Else ' we get all the field for forw curve
                For Index = 0 To LfEIdx
                    algStep.ExtractedFBuf(Idx1) = algStep.FieldBuf(Index)
                    v1 = tv.rawVoltBuf(Index) - OffsetV
                    tv.VoltBuf(Idx1, 0) = v1 + ShiftV
                    Idx1 += 1
                Next Index
            End If

            ' Reverse values go in backwards: the value at LfEIdx lands in the last row and the
            ' value at RgEIdx in row 0, so each row pairs a forward and a reverse value.
            For Index = LfEIdx To RgEIdx
                v1 = tv.rawVoltBuf(Index) - OffsetV
                Idx1 -= 1
                tv.VoltBuf(Idx1, 1) = v1 - ShiftV
            Next
        End If 'AbortTest
    End Sub
    ''' <summary>
    ''' Finishes one cycle for one result. Live data is optionally mirrored, rescaled to AmpUnits
    ''' and written into the For/Rev columns of the cycle. File data is read back from the table
    ''' instead. Both paths then compute built-in and user results. Cycle 3 uses Vc1 = 5 and Vc11 =
    ''' 6.
    ''' </summary>
    Private Sub endofcycle(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim cycle As Short = algStep.Cycle
        Dim TC5 As Integer
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim Vc1 As Integer = 1 + 2 * (cycle - 1)
        Dim Vc11 As Integer = Vc1 + 1
        If algStep.FileName = "" Then
            ' The software field reverse is applied before rescaling.
            If qst.SystemParameters.SoftwareFieldReverse Then MirrorTransfer(tv.VoltBuf)

            RescaleY(tv.VoltBuf, tv)

            ' Field rows are created only in cycle 1. Later cycles write into the existing rows,
            ' so each cycle must yield the same number of points.
            If cycle = 1 Then
                For TC5 = 0 To CShort(algStep.ExtractedFBuf.GetUpperBound(0))
                    rslt.Data.Rows.Add(algStep.ExtractedFBuf(TC5))
                Next TC5
            End If
            For TC5 = 0 To CShort(tv.VoltBuf.GetUpperBound(0))
                With rslt.Data.Rows(TC5)
                    ' Infinite values, for example from a zero divisor in the Ohm conversion, are
                    ' stored as NaN.
                    .Item(Vc1) = IIf(Double.IsInfinity(tv.VoltBuf(TC5, 0)), Double.NaN, tv.VoltBuf(TC5, 0))
                    .Item(Vc11) = IIf(Double.IsInfinity(tv.VoltBuf(TC5, 1)), Double.NaN, tv.VoltBuf(TC5, 1))
                End With
            Next TC5
        Else
            ' In file mode VoltBuf and the field axis are rebuilt from the loaded table for this
            ' cycle's column pair.
            ReDim algStep.ExtractedFBuf(rslt.Data.Rows.Count - 1)
            ReDim tv.VoltBuf(rslt.Data.Rows.Count - 1, 1)
            For TC5 = 0 To CShort(algStep.ExtractedFBuf.GetUpperBound(0))
                algStep.ExtractedFBuf(TC5) = rslt.Data.Rows(TC5).Item(0)
                tv.VoltBuf(TC5, 0) = rslt.Data.Rows(TC5).Item(Vc1)
                tv.VoltBuf(TC5, 1) = rslt.Data.Rows(TC5).Item(Vc11)
            Next TC5

        End If

        CalcTransferNew(rslt, algStep.ExtractedFBuf, tv)
        CalculateUserResults(rslt, algStep.ExtractedFBuf, tv)

        'we do not preview results - they are all discared during run
        If Iterator.Active Then Return

        ' In Multi mode both curves of this cycle are published as soon as it completes.
        If _ChartOption = eChartOptions.Multi Then
            Dim rsltCount As Integer = Iterator.colResultCount(rsltIDX)
            RaiseNewDataAvailable(rsltCount, Vc1, -1, Vc1 - 1)
            RaiseNewDataAvailable(rsltCount, Vc11, -1, Vc11 - 1)
        End If
    End Sub

    ''' <summary>
    ''' Publishes the chart chosen by ChartOption, then computes statistics, normalisation, grading
    ''' and run info for the result. Results are logged only when the test was not aborted; in
    ''' production mode only results after the first (rsltIDX &gt; 0) are logged.
    ''' </summary>
    Private Sub endoftest(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim myCount As Integer = Iterator.colResultCount(rsltIDX)


        If _ChartOption = eChartOptions.AvgCurve Then
            Dim Chn As Short = 0
            ' With several cycles the averaged curve is built before columns 1 and 2 are
            ' published; with one cycle the single curve is shown.
            If _Cycles > 1 Then rslt.GetRawAvg(Chn + 2)
            RaiseNewDataAvailable(myCount, Chn + 1, -1, 0)
            RaiseNewDataAvailable(myCount, Chn + 2, -1, 1)
        ElseIf _ChartOption = eChartOptions.RangeCurve Then
            Dim Chn As Short = 0
            If _Cycles > 1 Then
                ' After GetRawRange the first four data columns are published and relabelled as
                ' forward/reverse minimum and maximum in the current units.
                UTILS.GetRawRange(rslt, Chn + 2)
                RaiseNewDataAvailable(myCount, Chn + 1, -1, 0) 'these count on the result number (to access the Data set)
                RaiseNewDataAvailable(myCount, Chn + 2, -1, 1)
                RaiseNewDataAvailable(myCount, Chn + 3, -1, 2)
                RaiseNewDataAvailable(myCount, Chn + 4, -1, 3)
                Dim amptag As String = "(" & AmpUnitLabels(_AmpUnits) & ")"
                'set the name of the columns
                rslt.Data.Columns(1).ColumnName = "Fmin " & amptag
                rslt.Data.Columns(2).ColumnName = "Rmin " & amptag
                rslt.Data.Columns(3).ColumnName = "Fmax " & amptag
                rslt.Data.Columns(4).ColumnName = "Rmax " & amptag


            Else
                RaiseNewDataAvailable(myCount, Chn + 1, -1, 0)
                RaiseNewDataAvailable(myCount, Chn + 2, -1, 1)
            End If

        ElseIf Iterator.Active And _ChartOption = eChartOptions.Multi Then
            Dim Chn As Integer
            For Chn = 1 To rslt.Data.Columns.Count - 1 Step 2
                RaiseNewDataAvailable(myCount, Chn, -1, Chn - 1) 'these count on the result number (to access the Data set)
                RaiseNewDataAvailable(myCount, Chn + 1, -1, Chn)
            Next Chn
        End If


        rslt.CalcStats2(False, 1)

        qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rslt)
        RaiseNewResultsAvailable(New Integer() {rsltIDX})
        qst.GradingParameters.GradeTestNet2(Me, rsltIDX)


        rslt.AddInfo2(Me, algStep.sw.ElapsedTimems() / 1000, qst.QuasiParameters.CurInfo)
        RaiseNewInfoAvailable()
        If Not AbortTest AndAlso (rsltIDX > 0 Or Not qst.QuasiParameters.ProductionMode) Then qst.QuasiParameters.LogResults2(Me, rsltIDX, 1, 1, True)

    End Sub
    ''' <summary>
    ''' Copies the current cycle's column for the current MR channel out of pdBufferSub into
    ''' rawVoltBuf, one value per field point, for postSweepExtractData.
    ''' </summary>
    Private Sub ExtractXManual(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)

        Try

            Dim RowCnt As Integer
            Dim Idx1, col As Integer
            Dim chanVal As Short

            chanVal = qst.QSTHardware.MRChannel

            RowCnt = algStep.FieldBuf.GetUpperBound(0) + 1

            ReDim tv.rawVoltBuf(0 To RowCnt - 1)
            col = algStep.Cycle - 1
            For Idx1 = 0 To RowCnt - 1
                tv.rawVoltBuf(Idx1) = tv.pdBufferSub(chanVal, Idx1, col)
            Next Idx1

        Catch ex As Exception
            UTILS.ExceptionHandler("ExtractXManual", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Shows IBias with one decimal only outside bridge mode; otherwise it shows NaN. vbiasCond
    ''' does the opposite.
    ''' </summary>
    Private Function ibiasCond(ByVal v) As String
        If Not BridgeCircuit Then
            Return iBias.ToString("F1")
        Else
            Return Single.NaN.ToString()
        End If
    End Function
    Private Function vbiasCond(ByVal v) As String
        If BridgeCircuit Then
            Return Me.VBias.ToString("F1")
        Else
            Return Single.NaN.ToString()
        End If
    End Function
    Private Function GetVoltages() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' When UseBestRange changed the range, the stored Measure Range parameter of the result
    ''' becomes "nominal {used}". For example, 3000 with 1000 used is shown as "3000 {1000}".
    ''' </summary>
    Private Sub ModifyMeasRangeColParameter(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim i As Integer = 0
        Dim FoundKVP As New List(Of KeyValuePair(Of String, Object))
        If MeasureRange <> UsedMeasureRange Then
            For i = 0 To CType(rslt.Parameters, List(Of KeyValuePair(Of String, Object))).Count - 1
                FoundKVP = New List(Of KeyValuePair(Of String, Object))
                FoundKVP.Add(CType(rslt.Parameters, List(Of KeyValuePair(Of String, Object)))(i))
                For Each KVP As KeyValuePair(Of String, Object) In FoundKVP
                    If KVP.Key = "Measure Range" Then
                        CType(rslt.Parameters, List(Of KeyValuePair(Of String, Object)))(i) = New KeyValuePair(Of String, Object)("Measure Range", MeasureRange & " {" & UsedMeasureRange & "}")
                    End If
                Next KVP
            Next i
        End If
    End Sub

#Region " Thermal Comp Code "
    ''' <summary>
    ''' Removes a linear drift over the points from index0 to the end. voltspan is the gap between
    ''' the first and last value, and each point moves by voltspan/2 minus one volIncrement per
    ''' step. With 10 at index0, 14 at the end and 11 points: increment 4/11 ≈ 0.364, the first
    ''' point gets +2 and the last 2 - 3.64 = -1.64.
    ''' </summary>
    Private Sub DoThermalComp(ByRef voltVals() As Double, ByVal index0 As Integer)
        Dim index1 As Integer = voltVals.Length - 1
        Dim reverse As Boolean

        reverse = voltVals(index1) > voltVals(index0)
        Dim voltspan As Single = Math.Abs(CSng(voltVals(index0) - voltVals(index1)))
        Dim volIncrement As Single = voltspan / (voltVals.Length - index0)
        Dim cntr As Integer
        Dim Index As Integer
        cntr = 0
        If reverse Then
            For Index = index0 To index1
                voltVals(Index) += (voltspan / 2 - cntr * volIncrement)
                cntr += 1
            Next
        Else
            For Index = index0 To index1
                voltVals(Index) -= (voltspan / 2 - cntr * volIncrement)
                cntr += 1
            Next
        End If

    End Sub

#End Region
#Region " iChannels Interface "

    Public Sub RebuildChannels()
        ' Refills both channel lists in place, ByRef, so ChannelTypes and DeviceTypeStr see the
        ' new names.
        modMain.RebuildChannels(mvarChnlTypes, MuxChnlTypes)
    End Sub

#End Region

#Region " Structs and Classes "

    ''' <summary>
    ''' Result names used as keys throughout the class. The unit suffix is added by CheckUnits, not
    ''' stored in these strings.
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
        Public DrRavg As String = "dR/Ravg (%)"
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
    ''' Result-type names used when registering types and when choosing the calculator in
    ''' CalculateUserResults.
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
        Public FieldParams As String = "FieldParams"
        Public STTMRAM As String = "STT"
        Public PeakAveraging As String = "Peak Averaging"
    End Class

    Public Class clsAlgState
        'This class holds the variables that are in clsTempvar, but do not need to be a pointer
        'I.e. Must be accurate at all times. This make it always on top of the stack when things are calling each other.
        Public FileName As String = ""
        ''' <summary>
        ''' FieldBuf is the programmed field pattern in sweep order, filled by
        ''' GenNProgTCFieldPattern in cycle 1. ExtractedFBuf is the field axis of the stored curve,
        ''' built by postSweepExtractData or read back in file mode.
        ''' </summary>
        Public FieldBuf() As Double
        Public ExtractedFBuf() As Double
        Public Cycle As Short
        ''' <summary>
        ''' Row of pdBufferSub that MeasAmp fills. RunTest sets it to -1 before offset measurement.
        ''' </summary>
        Public dataRow As Integer
        ''' <summary>
        ''' CurChan is the MR channel used for the run, and notCurChan is the other channel, 1 -
        ''' CurChan.
        ''' </summary>
        Public CurChan, notCurChan As Short
        Friend sw As New CStopWatchMM

    End Class
    Private Class clsTempVar
        ''' <summary>
        ''' Two channels by (field points × samples) rows by one column per cycle, in the 1000000
        ''' scale used before RescaleY.
        ''' </summary>
        Public pdBufferSub(,,) As Single
        ''' <summary>
        ''' DC voltages per channel from MeasureV, times 1000, used for the voltage, resistance and
        ''' ratio results.
        ''' </summary>
        Public MRV(1) As Single

        ''' <summary>
        ''' Forward and reverse crossing fields from CalcTransferNew, used for HOffs and Hc and
        ''' passed on to CalcHSat.
        ''' </summary>
        Public HCs(1) As Double

        ''' <summary>
        ''' Baseline amplitude per channel from AdjustOffsetMeasureR, which RescaleY subtracts from
        ''' the curve.
        ''' </summary>
        Public BaseAmp(1) As Single
        Public AMR(1) As Double
        Public VoltBuf(,) As Double = Nothing

        ''' <summary>
        ''' Per-channel gains from getGain that MeasAmp divides by.
        ''' </summary>
        Public VGain(1) As Single
        ''' <summary>
        ''' Offsets recorded by AdjustOffsetMeasureR and loaded back by MeasAmp when the state
        ''' changes.
        ''' </summary>
        Public HGOffset(1) As Single

        ''' <summary>
        ''' One averaged value per field point in sweep order, before it is split into forward and
        ''' reverse curves.
        ''' </summary>
        Friend rawVoltBuf() As Double

    End Class

#End Region

End Class
