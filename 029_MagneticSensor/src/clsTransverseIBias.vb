' Runs a field-sweep transfer test: it biases a selected device with a current (or a voltage in
' bridge mode), sweeps the field through a programmed pattern, and records amplitude against field
' as a forward and a reverse curve for each cycle. RunTest saves the hardware state and sets up
' channel, device, range and bias. Each cycle it calls DoRunTransfer, which captures amplitudes
' and hands each result's raw buffer to postSweepExtractData. The iterator then runs endofcycle
' per result to rescale, store and evaluate the curves, and endoftest after the last cycle. Run
' state lives in algStep, per-result buffers in clsTempVar, and setup values in one table row per
' Setup.
Imports Quasi97

Public Class clsTransverseIBias
    Inherits clsQSTTestNET
    Implements iMultiChannel, iQSTControlledParameters

    ''' <summary>
    ''' Prefix passed to UTILS.ExceptionHandler with each method name, so logged errors show both
    ''' the class and the failing routine.
    ''' </summary>
    Const ErrModID As String = "clsTransverseIBias: "
    ''' <summary>
    ''' Connection used by StoreParameters, RestoreParameters and RemoveRecord. It is set through
    ''' GenericSetDBase in SetDBase, and while it is Nothing the store and restore routines do
    ''' nothing.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection
    ''' <summary>
    ''' Stress items run between cycles. Precond runs once before the sweeps, either before or after
    ''' device selection. Their IDs become the names under which InitResult adds their parameters to
    ''' each result.
    ''' </summary>
    Public Stress As clsStress = New clsStress() With {.ID = "Stress"}
    Public Precond As clsStress = New clsStress() With {.ID = "Preconditioning"}

    ''' <summary>
    '''  User defined result storage. For slope the prefix
    '''  will be "fine" for wA as defined by the user.
    ''' </summary>
    ''' <remarks>This particular test has the following 
    ''' result definitions with their NRs:
    ''' <list type="bullet">
    ''' <item>Slope with "Fine" prefix. The forward and reverse
    ''' curves are designated as FWD and REV.
    ''' These two prefixes used together with the 
    ''' respective native result designation are:
    ''' <list type="bullet">
    ''' <item>Fine FWD ...</item>
    ''' <item>Fine REV ...</item>
    ''' </list>.
    ''' </item>
    ''' </list>
    ''' </remarks>
    Public WithEvents ResultDefs As clsResultsDefinition
    ''' <summary>
    ''' Prepended with a space to native result names to form the "Fine ..." variants registered in
    ''' MyRegisterResults. ResultDefs_CheckUnits strips it again so the base name can pick its unit
    ''' suffix.
    ''' </summary>
    Private FinePrefix As String = "Fine"
    ''' <summary>
    ''' Prefix for the slope results computed around the measured HOffs field by
    ''' addHoffsSlopeResult. Only names from the Slope result type are registered with it.
    ''' </summary>
    Private HOffsPrefix As String = "HOffs"
    'Native results are defined with the following prefixes
    'in the native result name:
    '<list type="bullet">
    '<item>FORW (or FOR as in FORW Volt) for Forward curve</item>
    '<item>REV (or REVagainst) for Reverse</item>
    '</list>
    'These designations are sort of necessary as the default
    'result filter will sort the layout order based on the
    'alphabetical order of the native result names
    'suggesting that the Forward result should be ordered before
    'the Reverse result
    Const MyTableName As String = "TransverseIBias_MagSNSR"

	''' <summary>
	''' Assigned at the start of each RunTest from UTILS.BleedOffRemovalFunction. It is applied to
	''' every resistance value in CalcTransferNew and to the Ohm rescale in RescaleY, so those need
	''' a RunTest to have set it first.
	''' </summary>
	Dim RemoveBleedOff As UTILS.dRemoveBleedOff = Nothing
	''' <summary>
	''' Filled by SelectDeviceUnderTest when it switches to the device under test, and read back by
	''' the same method in restore mode at the end of RunTest.
	''' </summary>
	Dim SavedVals As UTILS.ELGSaveT
	''' <summary>
	''' While True, ResultDefs_CheckUnits leaves result names without a unit suffix.
	''' CalculateUserResults and addHoffsSlopeResult set it while building intermediate tables, so
	''' their names still match the registered names.
	''' </summary>
	Dim SkipUnitSet As Boolean
	''' <summary>
	''' Bias values that SetIBias read from the hardware before overwriting them. The restore branch
	''' of SetIBias writes them back.
	''' </summary>
	Dim SavedBias(1) As Single
	''' <summary>
	''' Sweep mode chosen by DetermineTransMode in RunTest and read by DoRunTransfer. Classic
	''' captures during a continuous sweep, Split steps the field point by point, and DC is
	''' rejected.
	''' </summary>
	Dim SwMode As QPSSplitLib.iSweepFieldIntrf.SweepMode

	''' <summary>
	''' Display names of the native results. They also serve as lookup keys, for example
	''' Rows.Find(myNV.HOffs) in CalculateUserResults, so renaming one changes which result rows are
	''' found.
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
	''' Names of the user-defined result types. MyRegisterResults registers them, and
	''' CalculateUserResults and ResultDefs_ValidateParameter dispatch on them.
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
	Dim myNV As New NV
	Dim myRsType As New rsTypes
    ''' <summary>
    ''' State of the running test shared by all iterator callbacks. A single instance, algStep,
    ''' serves every result, so cycle, data row and channel are the same for all results in a pass.
    ''' </summary>
    Public Class clsAlgState
        Public FileName As String = ""
        ''' <summary>
        ''' Complete field sweep pattern
        ''' </summary>
        ''' <remarks></remarks>
        Public FieldBuf() As Double
        ''' <summary>
        ''' Holds the extraced field or X in the Current cycle
        ''' this must be dimensioned in the call that extracts
        ''' the X axis for each channel BEFORE Y extraction
        ''' </summary>
        ''' <remarks>Needed for setup purposed only when multiple
        ''' series exists (like Sneak analysis)</remarks>
        Public ExtractedFBuf() As Double

        ''' <summary>
        ''' Current Cycle
        ''' </summary>
        ''' <remarks></remarks>
        Public Cycle As Short
        ''' <summary>
        ''' The current data row to which
        ''' the data is entered, used to optimize
        ''' the base for average calculations
        ''' </summary>
        ''' <remarks></remarks>
        Public dataRow As Integer
        ''' <summary>
        ''' Set from QSTHardware.MRChannel in RunTest. notCurChan is 1 - CurChan, so both index the
        ''' two-element per-channel arrays in clsTempVar.
        ''' </summary>
        Public CurChan As Short
        Public notCurChan As Short
        ''' <summary>
        ''' Reset at the start of RunTest, and its elapsed time is written into each result's info
        ''' by endoftest.
        ''' </summary>
        Friend sw As New CStopWatchMM()
    End Class

    Dim algStep As New clsAlgState

    ''' <summary>
    ''' Per-result scratch data. Iterator.InitResultList(Of clsTempVar) creates one instance per
    ''' result, and the iterator passes it to each callback as tempVars.
    ''' </summary>
    Private Class clsTempVar
        ''' <summary>
        ''' Raw samples indexed as (channel 0..1, sample row, cycle column). ReDimPDBuffer sizes it,
        ''' and FastMeasureAmp or MeasAmp fill the column of the current cycle.
        ''' </summary>
        Public pdBufferSub(,,) As Single
        ''' <summary>
        ''' One value per field step for the measured channel. ExtractX fills it in classic mode and
        ''' ExtractXManual in split mode. postSweepExtractData splits it into VoltBuf.
        ''' </summary>
        Friend rawVoltBuf() As Double
        ''' <summary>
        ''' DC voltage per channel, stored as 1000 times the value returned by
        ''' Barx2G3Parameters.MeasureV. It is the base level in RescaleY and the numerator of every
        ''' resistance calculation.
        ''' </summary>
        Public MRV(1) As Single
        ''' <summary>
        ''' Fields where the forward (0) and reverse (1) curves cross their mean level.
        ''' CalcTransferNew computes them and CalcHSat receives them.
        ''' </summary>
        Public HCs(1) As Double
        ''' <summary>
        ''' Amplitude at the MeasureMRRAt field, scaled by 1e6 like pdBufferSub. RescaleY subtracts
        ''' it so each curve is relative to that baseline.
        ''' </summary>
        Public BaseAmp(1) As Single
        ''' <summary>
        ''' Amplitudes read by HReadAmpDual in AdjustOffsetMeasureR. Each sign is flipped when that
        ''' channel's bias is negative.
        ''' </summary>
        Public AMR(1) As Double
        ''' <summary>
        ''' If MR not available, store the volt buffer
        ''' for specific use in other calculations
        ''' </summary>
        ''' <remarks></remarks>
        Public VoltBuf(,) As Double = Nothing
        ''' <summary>
        ''' Gain per channel chosen by getGain for the current range. MeasAmp divides every ADC
        ''' reading by it.
        ''' </summary>
        Public VGain(1) As Single
        ''' <summary>
        ''' Offsets captured after AdjustOffsetSmart. MeasAmp writes them back whenever the iterator
        ''' reports a state change, so every mux state starts from the same offsets.
        ''' </summary>
        Public HGOffset(1) As Single
    End Class

    Private _Average As Short = 10
    Private _Cycles As Short = 1
    Private _CoarseSweep As Single = 250
    Private _CoarseInc As Single = 1
    Private _FineSweep As Single = 250
    Private _FineInc As Single = 1

    ''' <summary>
    ''' Corresponds to the transfer direction, i.e. pos low or high,
    ''' for example reader, elga, elga, etc.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _DeviceType As Application.eDevices = Application.eDevices.Reader
    ''' <summary>
    ''' The name of the selected device as listed in the
    ''' combo box for the custom channels, or value
    ''' returned by MillSettings.RDChnlName for noncustom channels
    ''' </summary>
    ''' <remarks></remarks>
    Dim _DevicelName As String = ""
    ''' <summary>
    ''' Bias current in uA, as the "IBias (uA)" parameter label shows. It is multiplied by 0.001
    ''' wherever it is compared with or sent to the hardware.
    ''' </summary>
    Private _IBias As Single = 50
    ''' <summary>
    ''' The enum values 1..3 index AmpUnitLabels directly, so label index 0, "uA", is not reachable
    ''' through this enum.
    ''' </summary>
    Public Enum UnitsEnum As Byte
        uV = 1
        mV = 2
        Ohm = 3
    End Enum
    Private _AmpUnits As UnitsEnum
    Private _SweepCenter As Single
    ''' <summary>
    ''' Field at which AdjustOffsetMeasureR takes the DC voltage and baseline amplitude before the
    ''' sweep.
    ''' </summary>
    Private _MeasureMRRat As Single
    Private _UseBestRange As Boolean = False
    Private _ThermalComp As Boolean = False
    ''' <summary>
    ''' Selected keeps the hardware's current MR channel. CH0 and CH1 make RunTest switch to MR1 or
    ''' MR2 for the run.
    ''' </summary>
    Enum eMRChan As Short
        Selected = 0
        CH0 = 1
        CH1 = 2
    End Enum
    Private _MRChan As eMRChan = eMRChan.Selected
    ''' <summary>
    ''' Channel lists filled by modMain.RebuildChannels. mvarChnlTypes backs ChannelTypes and
    ''' DeviceTypeStr, and MuxChnlTypes is passed to ReMatchChnlType on restore.
    ''' </summary>
    Private MuxChnlTypes As New List(Of String)
    Private mvarChnlTypes() As String
    ''' <summary>
    ''' Indexed by the UnitsEnum value in column headers and unit suffixes; for example, mV (2)
    ''' gives "mV".
    ''' </summary>
    Private AmpUnitLabels() As String = {"uA", "uV", "mV", "Ohm"}
    ''' <summary>
    ''' Indexed by the eChartOptions value by charttypestr when the Chart Option parameter is
    ''' displayed.
    ''' </summary>
    Private ChartOptAr() As String = {"All", "AvgCurve", "RangeCurve"}


    ''' <summary>
    ''' This is the threshold below which the low gain range
    ''' selector is used, typically 300-1000Ohm (Should still be sallower than 
    ''' 100 because the VGAIN is calibrated for 100)
    ''' </summary>
    ''' <remarks></remarks>
    Const LowRangeThreshold As Single = 100

	''' <summary>
	''' Column indexes into VoltBuf: column 0 holds the forward curve and column 1 the reverse
	''' curve.
	''' </summary>
	Const NORMAL As Short = 0
	Const REVERSE As Short = 1

    ''' <summary>
    ''' Selects how postSweepExtractData builds the forward curve. Spliced joins the pattern's tail
    ''' to its first rising segment, and Continuous takes the pattern from its first point up to the
    ''' peak.
    ''' </summary>
    Public Enum eForwCurveOpt As Byte
        Spliced = 0
        Continuous = 1
    End Enum

    Private _ForwardCurveOption As eForwCurveOpt

    ''' <summary>
    ''' Indicates if the precond stress is to be applied
    ''' prior to selection of device under test reconfiguration
    ''' </summary>
    Private _PreconAfterDeviceSelect As Boolean
	''' <summary>
	''' When True, the device is biased by _vBias in voltage mode and the resistance result is NaN.
	''' ibiasCond and vbiasCond display only the active bias kind.
	''' </summary>
	Private _BridgeCircuit As Boolean
	Private _vBias As Single
	Private _OffsetField As Single
	Private _XYField As Single
	Private _XYAngle As Single
	Private _EnbSideField As Boolean
    ''' <summary>
    ''' MeasureRange is the configured range. UsedMeasureRange is the range in effect during the
    ''' run, and values below LowRangeThreshold select the low-range input.
    ''' </summary>
    Private _MeasureRange As Single
    Private _UsedMeasureRange As Single

    Public Enum eChartOptions As Byte
        ''' <summary>
        ''' Select all results if only one cycle
        ''' Select Average Amplitude and Average Resistance result if more than
        ''' one cycle
        ''' </summary>
        Multi = 0

        ''' <summary>
        ''' Select Average Amplitude and Average Resistance result regardless
        ''' of the number of cycles
        ''' </summary>
        AvgCurve = 1

        ''' <summary>
        ''' Create four series: Fmin Amplitude, Fmin Resistance, 
        ''' Fmax Amplitude Fmax Resistance.
        ''' Use only the first two series if one cycle was selected.
        ''' </summary>
        RangeCurve = 2
    End Enum

    Private _ChartOption As eChartOptions

	''' <summary>
	''' When True, RunTest calls DoRunTransfer even if qst2001.Present is False.
	''' </summary>
	Private dbgAlwaysRun As Boolean

#Region "Sharable properties"
	''' <summary>
	''' Returned by TestID and used in message box titles. Being Shared, it has the same value for
	''' every instance.
	''' </summary>
	Public Shared SharedTestID As String = "Transverse IBias"
#End Region

	Public Property ForwardCurveOption() As eForwCurveOpt
		Get
			Return _ForwardCurveOption
		End Get
		Set(ByVal Value As eForwCurveOpt)
			_ForwardCurveOption = Value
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
		Set(ByVal Value As eMRChan)
			_MRChan = Value
		End Set
	End Property
	''' <summary>
	''' Measure voltage bridge circuit with differential or
	''' single channel amplifier (like the INA confiugration for example)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property BridgeCircuit() As Boolean
		Get
			Return _BridgeCircuit
		End Get
		Set(ByVal Value As Boolean)
			_BridgeCircuit = Value
		End Set
	End Property
	''' <summary>
	''' Output Voltage in mV selection for Bridge Circuitry
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property VBias() As Single
        Get
            Return _vBias
        End Get
        Set(ByVal Value As Single)
            ' The magnitude is checked against the aux2 voltage-mode limit. Out-of-range values
            ' are dropped without a message, so the old value stays.
            If Math.Abs(Value) <= qst.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.aux2, cls2xBarG3.EAuxMode.Voltage) Then
                _vBias = Value
            End If
        End Set
	End Property
	''' <summary>
	''' Data columns alternate For/Rev from column 1, so (dataColIDX - 1) Mod 2 is 0 for forward
	''' curves; for example, column 1 is red and column 2 is lime.
	''' </summary>
	Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
		If (dataColIDX - 1) Mod 2 = 0 Then
			cl = System.Drawing.Color.Red
		Else
			cl = System.Drawing.Color.Lime
		End If
		LineType = 0
	End Sub
	Public Property MeasureMRRAt() As Single
		Get
			Return _MeasureMRRat
		End Get
		Set(ByVal Value As Single)
			Dim validated As Single
			' The value is stored only when it is a valid field in the XY sweep plane. The
			' validated output is not used.
			If modMain.ValidateSweepPlaneField(eGSweepPlane.XY, Value, validated) Then
				_MeasureMRRat = Value
			End If
		End Set
	End Property
    Public Property CoarseSweep() As Single
		Get
			Return _CoarseSweep
		End Get
		Set(ByVal Value As Single)
			' A negative entry is taken by magnitude, for example -250 becomes 250. A value below
			' 10 produces a warning but is still stored if the field validates.
			If Value < 0 Then Value *= -1
			If Value < 10 Then qst.UserMsgBox("Sweep must be larger than 10.", MsgBoxStyle.OkOnly, "Magnetic Sensor: " & SharedTestID, 0)

            Dim validated As Single
            If modMain.ValidateSweepPlaneField(eGSweepPlane.XY, Value, validated) Then
                _CoarseSweep = Value
            End If
		End Set
	End Property
    Public Property CoarseInc() As Single
		Get
			Return _CoarseInc
		End Get
		Set(ByVal Value As Single)
			Dim maxC As Single
			' The upper limit depends on the field gain: at most 5 Oe when FieldGain is below
			' 1000, otherwise at most 50 Oe.
			If qst.QSTHardware.FieldGain < 1000 Then
                maxC = 5
            Else
                maxC = 50
            End If
            If UTILS.ValidateItem(Value, 0.001F, maxC, TestID & ": CoarseInc") Then
				_CoarseInc = Value
			End If
		End Set
	End Property
    Public Property FineSweep() As Single
		Get
			Return _FineSweep
		End Get
		Set(ByVal Value As Single)
			If Value < 0 Then Value *= -1
			' Limited to 0.._CoarseSweep as it is at the time of setting. A later change to
			' CoarseSweep does not recheck it.
			If UTILS.ValidateItem(Value, 0.0F, _CoarseSweep, TestID & ": Fine Sweep") Then
				_FineSweep = Value
			End If
		End Set
	End Property
    Public Property FineInc() As Single
		Get
			Return _FineInc
		End Get
		Set(ByVal Value As Single)

			Dim qst2001 = qst.QSTHardware
			Dim minResol As Single
			minResol = 0.001

			' Limited to 0.001.._CoarseInc. As with FineSweep, it is not revalidated when
			' CoarseInc changes later.
			If UTILS.ValidateItem(Value, minResol, _CoarseInc, TestID & ": Fine Inc") Then
				_FineInc = Value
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
	Public Property XYField() As Single
		Get
			Return _XYField
		End Get
		Set(ByVal Value As Single)
			_XYField = Value
		End Set
	End Property
	Public Property XYAngle() As Single
		Get
			Return _XYAngle
		End Get
		Set(ByVal Value As Single)
			_XYAngle = Value
		End Set
	End Property

	Public Property EnbSideField() As Boolean
		Get
			Return _EnbSideField
		End Get
		Set(ByVal Value As Boolean)
			_EnbSideField = Value
		End Set
	End Property
	''' <summary>
	''' Measure Range
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MeasureRange() As Single
		Get
			Return _MeasureRange
		End Get
		Set(ByVal Value As Single)
			_MeasureRange = Value
		End Set
	End Property
    ''' <summary>
    ''' This is set by RunTest to allow display tool tips indicating
    ''' the actual range assigned
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UsedMeasureRange() As Single
        Get
            Return _UsedMeasureRange
        End Get
        Set(ByVal Value As Single)
            _UsedMeasureRange = Value
        End Set
    End Property

    Public Property DeviceType() As Application.eDevices
		Get
			Return _DeviceType
		End Get
		Set(ByVal Value As Application.eDevices)

            ' Only indexes inside ChannelTypes are accepted, and DeviceName is updated to match.
            ' RestoreParameters writes _DeviceType directly and bypasses this check.
            If Value >= 0 And Value <= ChannelTypes.Length - 1 Then
                _DeviceType = Value
                DeviceName = ChannelTypes(Value)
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
    Public ReadOnly Property ChannelTypes As String() Implements iMultiChannel.ChannelTypes
        Get
            ChannelTypes = mvarChnlTypes

        End Get
    End Property

    ''' <summary>
    ''' Used as the display formatter of the Device Type parameter registered in New.
    ''' </summary>
    Public Function DeviceTypeStr(ByVal dt As Object) As String Implements iMultiChannel.DeviceTypeStr
        Return mvarChnlTypes(dt)
    End Function
	Public Property iBias() As Single
		Get
			Return _IBias
		End Get
		Set(ByVal Value As Single)
			' The uA value times 0.001 is compared with the aux2 20 mA-mode limit; for example, 50
			' uA gives 0.05. Out-of-range values are dropped without a message.
			If Math.Abs(Value * 0.001) <= qst.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.aux2, cls2xBarG3.EAuxMode.Current20mA) Then
				_IBias = Value
			End If
		End Set
	End Property


	Public Overrides Property Cycles() As Int32
		Get
			Return _Cycles
		End Get
		Set(ByVal Value As Int32)
			' Accepts 1..1000, although the backing field is a Short.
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
			If UTILS.ValidateItem(Value, CShort(1), CShort(100), TestID & ": Averages") Then
				_Average = Value
			End If
		End Set
	End Property
	Public Property AmpUnits() As UnitsEnum
		Get
			Return _AmpUnits
		End Get
		Set(ByVal Value As UnitsEnum)
			' Only 1..3 are accepted. Registering the results again lets ResultDefs_CheckUnits
			' rewrite the unit suffixes for the new unit.
			If (Value >= 1 And Value <= 3) Then
				_AmpUnits = Value
				ResultDefs.RegisterResults(Me.colResultNames)
			End If
		End Set
	End Property
	Public Property SweepCenter() As Single
		Get
			Return _SweepCenter
		End Get
		Set(ByVal Value As Single)
            Dim validated As Single
            If modMain.ValidateSweepPlaneField(eGSweepPlane.XY, Value, validated) Then
                _SweepCenter = Value
            End If
		End Set
	End Property
    Public Property UseBestRange() As Boolean
        Get
            Return _UseBestRange
        End Get
        Set(ByVal Value As Boolean)
            _UseBestRange = Value
        End Set
    End Property
    Public Property ThermalComp() As Boolean
        Get
            Return _ThermalComp
        End Get
        Set(ByVal Value As Boolean)
            _ThermalComp = Value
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
    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            ' The test is unavailable when the QST hardware is present but the Barx2G3 board is
            ' not.
            TestNotAvailable = qst.QSTHardware.Present And Not qst.Barx2G3Parameters.Present
        End Get
    End Property
	''' <summary>
	''' Loads curve data from a text file into the result table instead of measuring. One pass
	''' counts lines, the table is grown to fit, and a second pass parses the values. A line
	''' containing a comma is split on commas, otherwise on tabs.
	''' </summary>
	Private Sub TransferFromFile(ByRef Rslt1 As ResultNet, ByRef Cycle As Short, ByVal FileName As String)
		Try
			Dim MyCols As Short
			Dim line As String
			Dim deli As String
			Dim i As Integer
			Dim datalines As Integer
			Dim DBTable As DataTable
			DBTable = Rslt1.Data
			'Count lines
			Using ptr1 As New System.IO.StreamReader(FileName)
				While Not ptr1.EndOfStream
					line = ptr1.ReadLine()
					datalines += 1
				End While
			End Using

			' Add columns until the column index Cycle exists. For example, cycle 2 needs at least
			' three columns (0..2).
			While Rslt1.Data.Columns.Count - 1 < Cycle
				Rslt1.Data.Columns.Add()
			End While

			'Read Data values
			While Rslt1.Data.Rows.Count < datalines
				Rslt1.Data.Rows.Add()
			End While
			Using ptr1 As New System.IO.StreamReader(FileName)
				While Not ptr1.EndOfStream
					line = ptr1.ReadLine()
					If line.IndexOf(",") >= 0 Then
						deli = ","
					Else
						deli = vbTab
					End If
					'Parse first cycle
					DBTable.Rows(i).Item(0) = UTILS.myVal(UTILS.ParseNext(line, deli))
					' Every existing column after the field column is filled from the line, not
					' only the current cycle's column.
					For MyCols = 1 To Rslt1.Data.Columns.Count - 1
						DBTable.Rows(i).Item(MyCols) = UTILS.myVal(UTILS.ParseNext(line, deli))
                    Next
                    i += 1

                End While

			End Using
		Catch ex As Exception
            UTILS.ExceptionHandler("TransferFromFile", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Drives one sweep for all results. Classic mode captures a waveform during a continuous
    ''' sweep. Split mode sets each field step and measures every result at it. Both paths end with
    ''' postSweepExtractData for each result.
    ''' </summary>
    Private Sub DoRunTransfer(ByVal Cycle As Short)

        Dim qst2001 = qst.QSTHardware
        Try
            Dim actualmode = SwMode
            ' An enabled iterator forces Split mode, because each field step must then be measured
            ' in every mux state.
            If Iterator.Enabled() Then actualmode = QPSSplitLib.iSweepFieldIntrf.SweepMode.Split

            Select Case actualmode
                Case QPSSplitLib.iSweepFieldIntrf.SweepMode.Classic
                    'Continuously sweep the field while reading
                    'the voltage
                    Iterator.IterateAction(AddressOf FastMeasureAmp, False)
                Case QPSSplitLib.iSweepFieldIntrf.SweepMode.Split

                    'Stop the field at each step and do a fast
                    'amplitude measurement
                    Dim ox As Object = Nothing
                    Dim ofs As QPSSplitLib.iSweepFieldIntrf = Nothing
                    ' When FieldSplit implements iSweepFieldIntrf, its
                    ' BeginTest/OptSetField/EndTest sequence is used; otherwise each step calls
                    ' plain SetField.
                    If TypeOf modMain.FieldSplit Is QPSSplitLib.iSweepFieldIntrf Then
                        ofs = CType(modMain.FieldSplit, QPSSplitLib.iSweepFieldIntrf)
                    End If
                    ' Gains are read once per result before stepping, since MeasAmp divides every
                    ' reading by tv.VGain.
                    Iterator.IterateAction(AddressOf getGain, False)
                    ' In dual-channel mode the stepped loop is skipped and only the extraction
                    ' steps below run.
                    If Not qst2001.DualChanMode Then
                        Dim b = modMain.qst.QSTHardware.SkipAutoLoGainCal
                        ' SkipAutoLoGainCal is held True while stepping and set back to the saved
                        ' value afterwards.
                        modMain.qst.QSTHardware.SkipAutoLoGainCal = True
                        If (Not (ofs Is Nothing)) Then ox = ofs.BeginTest(actualmode)
                        For row As Integer = 0 To algStep.FieldBuf.GetUpperBound(0)
                            ' MeasAmp writes into row dataRow of pdBufferSub, so this row index
                            ' must match the field step just set.
                            algStep.dataRow = row
                            If (Not (ofs Is Nothing)) Then
                                ofs.OptSetField(ox, algStep.FieldBuf(row))
                            Else
                                FieldSplit.SetField(algStep.FieldBuf(row))
                            End If
                            Iterator.IterateAction(AddressOf MeasAmp, False)
                        Next
                        If (Not (ofs Is Nothing)) Then ofs.EndTest(ox)
                        modMain.qst.QSTHardware.SkipAutoLoGainCal = b
                    End If
                    'Now capture the sweep data
                    Iterator.IterateAction(AddressOf ExtractXManual, True)
                Case QPSSplitLib.iSweepFieldIntrf.SweepMode.DC
                    ' The DC mode is rejected here; the exception goes to the handler below, so no
                    ' data is extracted for that sweep.
                    Throw New NotSupportedException()
            End Select
            Iterator.IterateAction(AddressOf postSweepExtractData, True)
        Catch ex As Exception
            UTILS.ExceptionHandler("DoRunTransfer", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Converts one cycle column of the captured waveform by multiplying each sample by 1e6 divided
    ''' by the channel gain. The high-gain path uses the main-board amplifier gain times the Barx2
    ''' DC gain, the other path the QST DC gain.
    ''' </summary>
    Private Sub TCSplitScaleWaveform(ByRef pdBuffer(,,) As Single, _
                    ByRef pdColNum As Short, Optional ByVal HighGain As Boolean = True)

        Dim ch As Short
        Dim r(1) As Single
        Dim i As Integer
        Dim VG(1) As Single
        'Back calculate Gain at HiGH AMPLIFICATION transformer side
        Dim qst2001 = qst.QSTHardware
        If Not qst2001.DualChanMode Then

            If HighGain Then
                VG(0) = qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0)
                VG(1) = qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1)
            Else
                VG(0) = qst2001.DCVGain(0)
                VG(1) = qst2001.DCVGain(1)
            End If

            'Trk5525: added conversion from V to uV
            r(0) = 1000000 / VG(0)
            r(1) = 1000000 / VG(1)
            For ch = 0 To 1

                ' Bit test on the channel selection: MRChannel 0 gives 1 (only ch0), 1 gives 2
                ' (only ch1), and 2 gives 3 (both channels).
                If (qst2001.MRChannel + 1) And (ch + 1) Then
                    For i = 0 To pdBuffer.GetUpperBound(1)
                        pdBuffer(ch, i, pdColNum) = pdBuffer(ch, i, pdColNum) * r(ch)
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Saves the current mux and ISO mux addresses into the ByRef arguments, then sets the address
    ''' for the device type. Only elgd also changes the ISO mux, and a type not listed leaves the
    ''' addresses unchanged.
    ''' </summary>
    Private Sub SelectMux(ByVal devtype As Application.eDevices, _
                       ByRef savedMux As Short, _
                       ByRef savedISO As Short)

        Dim myBarG As cls2xBarG3 = qst.Barx2G3Parameters
        savedMux = myBarG.MuxAddr
        savedISO = myBarG.ISOMuxAddr
        Select Case devtype
            Case Application.eDevices.Reader
                'Reader slider and reader polaris
                If myBarG.SliderType = 0 Then
                    myBarG.MuxAddr = 84
                Else
                    myBarG.MuxAddr = 50
				End If
			Case Application.eDevices.aux
				myBarG.MuxAddr = 153
			Case Application.eDevices.elga
				myBarG.MuxAddr = 186
			Case Application.eDevices.elgb
				myBarG.MuxAddr = 219
			Case Application.eDevices.elgc
				myBarG.MuxAddr = 102
			Case Application.eDevices.elgd
                'We typically measure amplitude
                ' at SD2 because the bright line is a
                'bit closer
                myBarG.MuxAddr = 152
                myBarG.ISOMuxAddr = 48
		End Select
    End Sub


    ''' <summary>
    ''' Measures the DC voltage of the device into tv.MRV. Outside an iterator run it selects the
    ''' device mux itself and restores it afterwards. Inside one, the iterator owns the mux and only
    ''' the ADC inversion is applied.
    ''' </summary>
    Private Sub MeasureV(ByVal devtype As Application.eDevices, ByVal tv As clsTempVar)

        Dim mybarG As cls2xBarG3
        Dim ch As Short
        Dim savedISOMux As Short
        Dim savedMux As Short
        Dim savedADCFlag As Boolean

        If Not qst.QSTHardware.DualChanMode Then
			mybarG = qst.Barx2G3Parameters

			ch = qst.QSTHardware.MRChannel
			If Not Iterator.Active Then SelectMux(devtype, savedMux, savedISOMux)

            'Measure voltage
            savedADCFlag = mybarG.UseQSTADC
            ' The QST ADC flag is turned off for the measurement and set back to its saved value
            ' afterwards.
            mybarG.UseQSTADC = False
            If qst.QuasiParameters.CaptureBothChannels Then
                tv.MRV(0) = 1000 * mybarG.MeasureV(0, 10)
                tv.MRV(1) = 1000 * mybarG.MeasureV(1, 10)
			Else
                ' Same channel bit test as in TCSplitScaleWaveform: only the selected channel or
                ' channels are measured unless CaptureBothChannels is set.
                If ch + 1 And 1 Then tv.MRV(0) = 1000 * mybarG.MeasureV(0, 10)
                If ch + 1 And 2 Then tv.MRV(1) = 1000 * mybarG.MeasureV(1, 10)
			End If
			mybarG.UseQSTADC = savedADCFlag

            If Iterator.Active Then
                If Iterator.invertADC Then
                    tv.MRV(0) = -1 * tv.MRV(0)
                    tv.MRV(1) = -1 * tv.MRV(1)
                End If
            Else
                mybarG.MuxAddr = savedMux

                mybarG.ISOMuxAddr = savedISOMux

            End If

		End If
	End Sub

	''' <summary>
	''' Computes the native results for one cycle from the rescaled forward and reverse curves.
	''' ConvertTC_2Dto1D joins them into one X/Y series, and the code treats the first half as
	''' forward and the second half as reverse. All values go into the current cycle's column.
	''' </summary>
	Private Sub CalcTransferNew(ByVal rslt As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar)
        Dim ch As Short

        Dim yMin As Double
        Dim yMax As Double
        Dim PkPkAsymPercent As Double
        Dim asymDenom As Double
        Dim drRFerr As Double
        Dim drrrminerr As Double
        Dim drrravgerr As Double
        Dim lbjErr As Single
        Dim bjPerc As Double
        Dim lbjErrPer As Double
        Dim lbjErrLocation As Double
        Dim rMHerrLoc As Double
        Dim rBJ(), BJ() As Double
        Dim X1D() As Double = Nothing
        Dim Y1D() As Double = Nothing
        Dim FrontX1D(), FrontY1D(), BackY1D() As Double
        Dim ArrayTmp() As Double = Nothing

        Dim avgRho As Double
        Dim lbjErrR As Double
        Dim lbjErrI As Integer
        Dim LMhIdx As Integer
        Dim Mhyst2, MhystP As Double
        Dim maxPos, minPos As Integer
        Dim dumMin As Double
        Dim dumIdx As Integer
        ' ch indexes tv.MRV, so the DC-based results use the hardware's measured channel.
        ch = qst.QSTHardware.MRChannel

        Dim outIdx As Integer
        Dim maxGap As Integer

        Dim FwRevMnHC As Double
        Dim fineSlope As Double
        Dim amp As Double
        Dim lhc As Double
        Dim meanV As Double
        Dim myc As Short = algStep.Cycle
        Dim searchval As Double
        Dim idxOnSearchval As Integer
        Dim idxofNextVal As Integer
        Dim nextvalminusSearchval As Double
		Dim minIdx, maxIdx As Integer

		Try
            'Overflow result
            ResultDefs.AddNativeResult(rslt, myNV.[OF], CheckOverflow(tv.MRV(ch)), myc)

			'TRK9021 - round voltage to 3 digits
			ResultDefs.AddNativeResult(rslt, myNV.volt, Math.Round(tv.MRV(ch), 3), myc)
			'N1 change from I(4pts) to current set
			ResultDefs.AddNativeResult(rslt, myNV.cur, Math.Round(_IBias, 3), myc)
			Dim ValRes As Double
            If BridgeCircuit Then
                ValRes = Double.NaN
            Else
                ' Resistance is 1000 * MRV / iBias, passed through the bleed-off removal. For
                ' example, MRV 25 with iBias 50 gives 500 before that step.
                ValRes = RemoveBleedOff(1000 * tv.MRV(ch) / iBias)
            End If
            ResultDefs.AddNativeResult(rslt, myNV.res, ValRes.ToString("F2"), myc)
            ' An abort keeps the DC results already added but skips every curve-based result
            ' below.
            If AbortTest Then Exit Sub


            UTILS.ConvertTC_2Dto1D(fBuf, tv.VoltBuf, X1D, Y1D)

			maxPos = 0
			minPos = 0
			gFrCW.MaxMin1D(Y1D, yMax, maxPos, yMin, minPos, 0, -1)
			ResultDefs.AddNativeResult(rslt, myNV.Min, Math.Round(yMin, 3), myc)
            ResultDefs.AddNativeResult(rslt, myNV.Max, Math.Round(yMax, 3), myc)
            lbjErr = yMax - yMin
            ResultDefs.AddNativeResult(rslt, myNV.PkpKAmp, Math.Round(lbjErr, 3), myc)
            ' maxGap is the size of the forward half. The two loops below find, in each half, the
            ' point nearest SweepCenter.
            maxGap = Y1D.Length \ 2
            For outIdx = 0 To maxGap - 1
                If Math.Abs(X1D(outIdx) - _SweepCenter) < Math.Abs(X1D(minIdx) - _SweepCenter) Then
                    minIdx = outIdx
                End If
            Next
            For outIdx = maxGap To X1D.GetUpperBound(0)
                If Math.Abs(X1D(outIdx) - _SweepCenter) < Math.Abs(X1D(maxIdx) - _SweepCenter) Then
                    maxIdx = outIdx
                End If
            Next
            ' Mean of the forward and reverse amplitudes at the point nearest SweepCenter. It is
            ' the reference level for the asymmetry.
            FwRevMnHC = (Y1D(minIdx) + Y1D(maxIdx)) * 0.5

            If yMax = 0 Then
                yMax = 0.0000000001
            End If

            asymDenom = Math.Abs(yMax - FwRevMnHC) + Math.Abs(yMin - FwRevMnHC)
            PkPkAsymPercent = 0
            If asymDenom <> 0 Then
                ' Asymmetry compares the swing above and below the center level. For example, yMax
                ' 10, yMin -6 and center 0 give (10 - 6) / 16 * 100 = 25 %.
                PkPkAsymPercent = (Math.Abs(yMax - FwRevMnHC) - Math.Abs(yMin - FwRevMnHC)) / asymDenom * 100
            End If

            ResultDefs.AddNativeResult(rslt, myNV.PkPkAsym, Math.Round(PkPkAsymPercent, 3), myc)


			If ResultDefs.NativeResultsEnabled(myNV.Hyst, myNV.HystPerc, myNV.MaxHyst, myNV.MaxHystAt) Then

                ' The reverse half is reversed so that point k of BackY1D lines up with point k of
                ' FrontX1D/FrontY1D before the curves are subtracted.
                FrontX1D = gFrCW.Subset1D(X1D, 0, maxGap)
                FrontY1D = gFrCW.Subset1D(Y1D, 0, maxGap)
                BackY1D = gFrCW.Reverse1D(gFrCW.Subset1D(Y1D, maxGap, maxGap))
                ArrayTmp = gFrCW.SubArray(FrontY1D, BackY1D) 'Difference between two curves
                ArrayTmp = gFrCW.AbsArray(ArrayTmp) 'Absolute value
                Mhyst2 = 0
                ' Rectangle sum of |forward - reverse| times the field step to the previous point.
                ' The first and the last difference are left out of the sum.
                For outIdx = 1 To ArrayTmp.GetUpperBound(0) - 1
                    Mhyst2 += (ArrayTmp(outIdx) * (FrontX1D(outIdx) - FrontX1D(outIdx - 1)))
                Next
                ResultDefs.AddNativeResult(rslt, myNV.Hyst, Math.Round(Mhyst2, 3), myc)

                ' The denominator is the area of the summed curves after LinEvArray with 0.5 and
                ' -yMin. HystPerc is 0 when that area is 0.
                FrontY1D = gFrCW.AddArray(FrontY1D, BackY1D)
                FrontY1D = gFrCW.LinEvArray(FrontY1D, 0.5, -yMin)
                avgRho = 0
                For outIdx = 1 To ArrayTmp.GetUpperBound(0) - 1
                    avgRho += (Math.Abs(FrontY1D(outIdx)) * (FrontX1D(outIdx) - FrontX1D(outIdx - 1)))
                Next
                If avgRho <> 0 Then
                    MhystP = Mhyst2 / avgRho * 100
                Else
                    MhystP = 0
                End If
                ResultDefs.AddNativeResult(rslt, myNV.HystPerc, Math.Round(MhystP, 3), myc)
            End If
            'TRK9021 - round Max Hyst to 3 digits
            If ResultDefs.NativeResultsEnabled(myNV.MaxHyst, myNV.MaxHystAt) Then
				dumMin = 0
				dumIdx = 0
				' Uses ArrayTmp from the hysteresis block; both conditions include MaxHyst and
				' MaxHystAt. The position of the largest difference is looked up in X1D.
				gFrCW.MaxMin1D(ArrayTmp, MhystP, LMhIdx, dumMin, dumIdx, 0, -1)

				rMHerrLoc = X1D(LMhIdx)
				ResultDefs.AddNativeResult(rslt, myNV.MaxHyst, MhystP.ToString("F3"), myc)
                ResultDefs.AddNativeResult(rslt, myNV.MaxHystAt, Math.Round(rMHerrLoc, 2), myc)
            End If

			' Barkhausen jump: for each point, the scan moves ahead while the field distance gets
			' closer to CoarseInc. It then takes the amplitude change over that distance. The loop
			' bound is VoltBuf's row count, so only indexes in the first half of the 1D arrays are
			' scanned.
			If ResultDefs.NativeResultsEnabled(myNV.BJump, myNV.BJumpAt, myNV.BJumpPerc) Then
				ReDim rBJ(tv.VoltBuf.GetUpperBound(0))
				For outIdx = 0 To tv.VoltBuf.GetUpperBound(0) - 1
					idxOnSearchval = outIdx
					' Worked case with 1 Oe steps and CoarseInc 1: searchval starts at 1, the next
					' point gives 0, the one after gives 1 and ends the scan. The step back then
					' makes rBJ = Y(i+1) - Y(i).
					searchval = _CoarseInc - Math.Abs(X1D(idxOnSearchval) - X1D(outIdx))
					For idxofNextVal = idxOnSearchval To X1D.GetUpperBound(0)
						nextvalminusSearchval = Math.Abs(_CoarseInc - Math.Abs(X1D(idxofNextVal) - X1D(outIdx)))
						If nextvalminusSearchval > searchval Then Exit For
						searchval = nextvalminusSearchval
					Next
					idxofNextVal -= 1
					rBJ(outIdx) = Y1D(idxofNextVal) - Y1D(outIdx)
				Next
				BJ = gFrCW.AbsArray(rBJ)
				dumMin = 0
				dumIdx = 0
				gFrCW.MaxMin1D(BJ, lbjErrR, lbjErrI, dumMin, dumIdx, 0, -1)
                lbjErrPer = lbjErrR
                lbjErrLocation = X1D(lbjErrI)
                ' The jump is also given as a percent of the peak-to-peak amplitude, and as 0 when
                ' that amplitude is not positive.
                If lbjErr > 0 Then
                    bjPerc = lbjErrPer * 100 / lbjErr
                Else
                    bjPerc = 0
                End If
				'TRK9021 - round BJump to 3 digits
				ResultDefs.AddNativeResult(rslt, myNV.BJump, Math.Round(lbjErrPer, 3), myc)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpPerc, Math.Round(bjPerc, 3), myc)
                ResultDefs.AddNativeResult(rslt, myNV.BJumpAt, Math.Round(lbjErrLocation, 3), myc)
            End If
            If _IBias = 0 Then drRFerr = 0
            ' With zero bias, amp and lhc are given placeholder values so the divisions below do
            ' not divide by zero.
            If _IBias = 0 Then
                amp = 0.000001
                lhc = 1000000
            Else
                amp = _IBias
                lhc = RemoveBleedOff(1000 * tv.MRV(ch) / amp)
            End If
            ' The dR/R variants depend on the amplitude unit. uV values are scaled by 0.001 first,
            ' mV values are used as they are, and Ohm values are already resistances, so only
            ' lbjErr over lhc or yMin remains.
            If _AmpUnits = UnitsEnum.uV Then
                If lhc <> 0 Then
                    drRFerr = 100 * RemoveBleedOff(lbjErr * 0.001F / amp) / lhc
                End If

                drrrminerr = CSng(100 * (0.001 * yMax - 0.001 * yMin) / (0.001 * yMin + tv.MRV(ch)))     'delta R/R with respect to Rmin
                drrravgerr = CSng(LowRangeThreshold * lbjErr / ((yMax + yMin) / 2 + 1000 * tv.MRV(ch)))

            ElseIf _AmpUnits = UnitsEnum.mV Then

                If lhc <> 0 Then
                    drRFerr = 100 * RemoveBleedOff(lbjErr / amp) / lhc
                End If

                drrrminerr = CSng(100 * (yMax - yMin) / yMin)     'delta R/R with respect to Rmin
                drrravgerr = CSng(LowRangeThreshold * lbjErr / ((yMax + yMin) / 2))
            ElseIf _AmpUnits = UnitsEnum.Ohm Then

				If lhc <> 0 Then
                    drRFerr = 100 * RemoveBleedOff(lbjErr / lhc)
                End If

                'TRK2959: Error in calculation of Delta R/R ohm
                drrrminerr = 100 * (lbjErr / yMin)

                drrravgerr = LowRangeThreshold * lbjErr / ((yMax + yMin) / 2)
            End If

            ResultDefs.AddNativeResult(rslt, myNV.Drr, drRFerr, myc)
            ResultDefs.AddNativeResult(rslt, myNV.DrRmin, drrrminerr, myc)
            ResultDefs.AddNativeResult(rslt, myNV.DrRavg, drrravgerr, myc)
            'TRK9021 - Round Mean Amp to 3 digits
            ResultDefs.AddNativeResult(rslt, myNV.MeanAmp, Math.Round((yMax + yMin) / 2, 3), myc)


			' Forward Hc is the first crossing of the mean level in the forward half. It is
			' linearly interpolated between the two points around the sign change.
			meanV = (yMax + yMin) / 2
			'-----Hc for Forward sweep
			For outIdx = 1 To maxGap - 2
				If UTILS.Sign(Y1D(outIdx - 1) - meanV) <> UTILS.Sign(Y1D(outIdx) - meanV) Then Exit For
            Next
            ' Equal neighbours would make the interpolation divide by zero, so the later point's
            ' field is used. For example, Y 2 then -2 at X 10 and 11 with mean 0 gives 10.5.
            If Y1D(outIdx - 1) = Y1D(outIdx) Then
                tv.HCs(0) = X1D(outIdx)
            Else
                fineSlope = (X1D(outIdx) - X1D(outIdx - 1)) / (Y1D(outIdx) - Y1D(outIdx - 1))
                tv.HCs(0) = X1D(outIdx - 1) + fineSlope * (meanV - Y1D(outIdx - 1))
            End If

            'Hc for reverse sweep
            For outIdx = maxGap To Y1D.GetUpperBound(0) - 2
                If UTILS.Sign(Y1D(outIdx - 1) - meanV) <> UTILS.Sign(Y1D(outIdx) - meanV) Then Exit For
            Next
            If Y1D(outIdx - 1) = Y1D(outIdx) Then
                tv.HCs(1) = X1D(outIdx)
            Else
                fineSlope = (X1D(outIdx) - X1D(outIdx - 1)) / (Y1D(outIdx) - Y1D(outIdx - 1))
                tv.HCs(1) = X1D(outIdx - 1) + fineSlope * (meanV - Y1D(outIdx - 1))
            End If

            ' HOffs is the midpoint of the two crossings and Hc half their separation. For
            ' example, 10.5 and -5.5 give HOffs 2.5 and Hc 8.
            ResultDefs.AddNativeResult(rslt, myNV.HOffs, Math.Round((tv.HCs(0) + tv.HCs(1)) / 2, 3), myc)
            ResultDefs.AddNativeResult(rslt, myNV.HC, Math.Round(Math.Abs(tv.HCs(0) - tv.HCs(1)) / 2, 3), myc)

            ' The spin-flop result is also computed as a native result with a fixed 2.5 threshold
            ' and no prefix.
            CalcHsf(myRsType.HSf, "2.5", "", fBuf, tv.VoltBuf, myc, Me.ResultDefs, _SweepCenter, rslt, True)

        Catch ex As Exception
			UTILS.ExceptionHandler("CalcTransferNew", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' With RestoreVal &gt;= 0 it reapplies that gain selection. Otherwise it chooses a selection
    ''' from MeasureRange and returns the previous one through RestoreVal. RunTest calls it once
    ''' with -1 and later with the returned value.
    ''' </summary>
    Private Sub SelectMeasRange(Optional ByRef RestoreVal As Short = -1)
        Dim mr As Single

        If RestoreVal >= 0 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = RestoreVal
        Else
            ' A range below the threshold is held divided by 100, so it is scaled back up before
            ' the table lookup. For example, 2 becomes 200, which selects 2.
            If MeasureRange < LowRangeThreshold Then
                mr = MeasureRange * LowRangeThreshold
            Else
                mr = MeasureRange
            End If
            RestoreVal = qst.Barx2G3Parameters.ResistanceGainSelect
            Select Case mr
                Case Is <= LowRangeThreshold
                    qst.Barx2G3Parameters.ResistanceGainSelect = 3
                Case Is <= 300
                    qst.Barx2G3Parameters.ResistanceGainSelect = 2
                Case Is <= 1000
                    qst.Barx2G3Parameters.ResistanceGainSelect = 1
                Case Is <= 3000
                    qst.Barx2G3Parameters.ResistanceGainSelect = 0
                Case Else
                    qst.Barx2G3Parameters.ResistanceGainSelect = 4
            End Select
        End If
		' The amplitude gain always follows the resistance gain, and ResetDCGain applies the new
		' pair.
		qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
		qst.Barx2G3Parameters.ResetDCGain(False)
	End Sub
	''' <summary>
	''' Picks the smallest range above the measured value plus 5 % and returns it through
	''' RangeSelected. For example, 950 becomes 997.5, which selects 1 and range 1000.
	''' </summary>
	Private Sub SelectBestMeasRange(ByVal MeasuredV As Single, Optional ByRef RangeSelected As Single = 6500)
		Dim vtc As Single
        vtc = Math.Abs(MeasuredV) * 1.05

        Select Case vtc
            Case Is > 3000
                qst.Barx2G3Parameters.ResistanceGainSelect = 4
                RangeSelected = 6500
            Case Is > 1000
                qst.Barx2G3Parameters.ResistanceGainSelect = 0
				RangeSelected = 3000
			Case Is > 300
				qst.Barx2G3Parameters.ResistanceGainSelect = 1
				RangeSelected = 1000
            Case Is > LowRangeThreshold
                qst.Barx2G3Parameters.ResistanceGainSelect = 2
                RangeSelected = 300
            Case Else
                qst.Barx2G3Parameters.ResistanceGainSelect = 3
                RangeSelected = LowRangeThreshold
        End Select
		qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
		qst.Barx2G3Parameters.ResetDCGain(False)
	End Sub

    ''' <summary>
    ''' Chooses the gain from the largest magnitude in VoltBuf. At this point VoltBuf holds the
    ''' best-range sweep in the 1e6-scaled units of pdBufferSub, because RescaleY has not run, which
    ''' is why the value is divided by 1000. 5 % headroom is added: a peak of 250000 gives 262.5,
    ''' range 300 and select 2.
    ''' </summary>
    Private Sub SelectBestMeasRange2(ByVal rslt As ResultNet, ByVal tempVars As Object, ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)

        Dim vbuf As Double(,) = DirectCast(tempVars, clsTempVar).VoltBuf
        Dim vtc2 As Double
        vtc2 = vbuf(0, 0)  ' Start with first data
        ' Despite the names, vtc2 ends as the largest value in either column and maxVtc as the
        ' smallest.
        Dim maxVtc As Double = vtc2 ' Start with first data
        Dim i As Integer
        For i = 0 To vbuf.GetUpperBound(0)
            If vbuf(i, 0) > vtc2 Then vtc2 = vbuf(i, 0)
            If vbuf(i, 1) > vtc2 Then vtc2 = vbuf(i, 1)
            If vbuf(i, 0) < maxVtc Then maxVtc = vbuf(i, 0)
            If vbuf(i, 1) < maxVtc Then maxVtc = vbuf(i, 1)
        Next

        Dim alv1 As Double = Math.Abs(vtc2)
        Dim alv2 As Double = Math.Abs(maxVtc)

        ' Distance of each extreme from the channel's DC level, after dividing by 1000 as the
        ' summary explains. The larger distance plus 5 % decides below whether the low range is
        ' used.
        Dim vtc1 As Double = Math.Abs(vtc2 / 1000 - DirectCast(tempVars, clsTempVar).MRV(algStep.CurChan))
        Dim vtc3 As Double = Math.Abs(DirectCast(tempVars, clsTempVar).MRV(algStep.CurChan) - maxVtc / 1000)
        Dim vtcalv As Double = Math.Max(vtc1, vtc3) * 1.05
        Dim vtc As Double
        vtc = Math.Max(alv1, alv2) / 1000 * 1.05

        Select Case vtc
            Case Is > 3000
                qst.Barx2G3Parameters.ResistanceGainSelect = 4
                UsedMeasureRange = 6500
            Case Is > 1000
                qst.Barx2G3Parameters.ResistanceGainSelect = 0
                UsedMeasureRange = 3000
            Case Is > 300
                qst.Barx2G3Parameters.ResistanceGainSelect = 1
                UsedMeasureRange = 1000
            Case Is > LowRangeThreshold
                qst.Barx2G3Parameters.ResistanceGainSelect = 2
                UsedMeasureRange = 300
            Case Else
                qst.Barx2G3Parameters.ResistanceGainSelect = 3
                UsedMeasureRange = LowRangeThreshold
        End Select
		qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect

        ' When the swing of the extremes around the measured channel's MRV, plus 5 % headroom, fits below the chosen
        ' range divided by LowRangeThreshold, the range switches to its scaled low form. A swing
        ' of 2 under range 300 makes UsedMeasureRange 3, which later selects the low-range input.
        If vtcalv < UsedMeasureRange / LowRangeThreshold Then
            UsedMeasureRange /= LowRangeThreshold
        End If

        ' Makes the new gain selection take effect before the next sweep.
        qst.Barx2G3Parameters.ResetDCGain(False)
    End Sub


    ''' <summary>
    ''' Saves the mux, pin, bias-mode and bias state, then routes bias and measurement to the chosen
    ''' device. With Restoreparams True it writes the saved state back instead. The aux device uses
    ''' DAC channel aux0 and all others aux2.
    ''' </summary>
    Friend Sub SelectDeviceUnderTest(ByVal devtype As Application.eDevices, ByRef Saved As UTILS.ELGSaveT, _
            Optional ByVal Restoreparams As Boolean = False, Optional ByVal Bridge As Boolean = False)


        If Not qst.QSTHardware.DualChanMode Then

            Dim myBarG As cls2xBarG3
            Dim DACChan As cls2xBarG3.eDACCHAN
            Dim ch As Short


            myBarG = qst.Barx2G3Parameters

            ch = qst.QSTHardware.MRChannel
            If devtype = Application.eDevices.aux Then
                DACChan = cls2xBarG3.eDACCHAN.aux0
            Else
                DACChan = cls2xBarG3.eDACCHAN.aux2
            End If


            If Restoreparams Then
                modMain.qst.Barx2G3Parameters.MuxAddr = (Saved.SavedMuxAddr)
                modMain.qst.Barx2G3Parameters.ISOMuxAddr = (Saved.SavedIsoMux)
                modMain.qst.Barx2G3Parameters.SafeSwitch(DACChan, Saved.SavedELGPins, Saved.SavedBiasMode, Saved.SavedELGBias(0), Saved.SavedELGBias(1), Saved.SavedAuxBiasON)
                If devtype = Application.eDevices.Reader Then
                    modMain.qst.QSTHardware.SetBias(ch, Saved.SavedRBias)
                End If
            Else

                Saved.SavedMuxAddr = modMain.qst.Barx2G3Parameters.MuxAddr
                Saved.SavedIsoMux = modMain.qst.Barx2G3Parameters.ISOMuxAddr
                ' The pin setting is read at DACChan offset by the current MR channel.
                Saved.SavedELGPins = modMain.qst.Barx2G3Parameters.ELGPins(DACChan + ch)
                Saved.SavedBiasMode = modMain.qst.Barx2G3Parameters.AuxBiasMode(DACChan)
                Saved.SavedELGBias(0) = modMain.qst.Barx2G3Parameters.AuxBias(DACChan)
                Saved.SavedELGBias(1) = modMain.qst.Barx2G3Parameters.AuxBias(DACChan + 1)
                Saved.SavedAuxBiasON = modMain.qst.Barx2G3Parameters.AuxBiasEnable(DACChan)
                Saved.SavedRBias = modMain.qst.QSTHardware.GetBias(ch)

                Dim mode As cls2xBarG3.EAuxMode = cls2xBarG3.EAuxMode.Current

                ' Bridge mode biases with voltage. Otherwise BestBiasRange picks the smallest
                ' current mode that holds _IBias.
                If Bridge Then
                    mode = cls2xBarG3.EAuxMode.Voltage
                Else
                    mode = BestBiasRange(_IBias)
                End If

                Select Case devtype
                    Case Application.eDevices.Reader
                        ' SafeSwitch is called with zero bias values; SetIBias sets the real bias
                        ' afterwards.
                        myBarG.SafeSwitch(DACChan, cls2xBarG3.eELGPins.Reader, mode, 0, 0, 1)
                        If myBarG.SliderType = 0 Then
                            myBarG.MuxAddr = 84
                        Else
                            myBarG.MuxAddr = 50
                        End If

                    Case Application.eDevices.aux
                        myBarG.SafeSwitch(DACChan, cls2xBarG3.eELGPins.AUX, mode, 0, 0, 1)
                        myBarG.MuxAddr = 153    'set by calib
                    Case Application.eDevices.elga
                        myBarG.SafeSwitch(DACChan, cls2xBarG3.eELGPins.AUX, mode, 0, 0, 1)
                        myBarG.MuxAddr = 186
                    Case Application.eDevices.elgb
                        myBarG.SafeSwitch(DACChan, cls2xBarG3.eELGPins.ELGB, mode, 0, 0, 1)
                        myBarG.MuxAddr = 219
                    Case Application.eDevices.elgc
                        myBarG.SafeSwitch(DACChan, cls2xBarG3.eELGPins.ELGC, mode, 0, 0, 1)
                        myBarG.MuxAddr = 102
                    Case Application.eDevices.elgd
                        myBarG.SafeSwitch(DACChan, cls2xBarG3.eELGPins.ELGD, mode, 0, 0, 1)
                        'We typically measure amplitude
                        ' at SD2 because the bright line is a
                        'bit closer 
                        myBarG.MuxAddr = 152
                        myBarG.ISOMuxAddr = 48
                End Select
                myBarG.AuxBiasOnInReadMode(DACChan) = 1
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the channel list, then registers each editable setting as a test parameter by display
    ''' name and property name. Some entries get a formatter such as charttypestr or ampunitstr.
    ''' ResultDefs must exist before MyRegisterResults, and the iterator's PreviewStartTestEvent is
    ''' routed to RunTest through myIteratorListener.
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
            colParameters.Add(New clsTestParam("IBias (uA)", "iBias", Me, iBias.GetType, True, True, Nothing, AddressOf ibiasCond))
            colParameters.Add(New clsTestParam("Device Type", "DeviceType", Me, DeviceType.GetType, False, False, Nothing, AddressOf DeviceTypeStr))
            colParameters.Add(New clsTestParam("Measure Range", "MeasureRange", Me, MeasureRange.GetType, True, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Amp Units", "AmpUnits", Me, AmpUnits.GetType, False, False, Nothing, AddressOf ampunitstr))
            colParameters.Add(New clsTestParam("Measure MRR At (Oe)", "MeasureMRRAt", Me, MeasureMRRAt.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("StressAfterDeviceSelect", "PreconAfterDeviceSelect", Me, PreconAfterDeviceSelect.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Offset Field (Oe)", "OffsetField", Me, OffsetField.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("XY Offset Field (Oe)", "XYField", Me, XYField.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("XY Plane Angle (deg)", "XYAngle", Me, XYAngle.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Bridge Circuit", "BridgeCircuit", Me, BridgeCircuit.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("VBias (mV)", "VBias", Me, VBias.GetType, True, True, Nothing, AddressOf vbiasCond))
            ResultDefs = New clsResultsDefinition
            MyRegisterResults()
            AddHandler Iterator.PreviewStartTestEvent, AddressOf myIteratorListener
        Catch ex As Exception
            UTILS.ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Registers the user result types with their parameter help, then the native results. It then
    ''' adds a "Fine" variant of every result name of five types and an "HOffs" variant of the slope
    ''' names. RebuildNRDict runs last, after all names exist.
    ''' </summary>
    Private Sub MyRegisterResults()

        Try
            With ResultDefs
                'Register User Defined results =====================================
				.RegisterResultType(myRsType.slp, "Enter a single value for +/- Oe range " & _
					"(around Sweep Center Oe) for measuring slope; " & _
						"or two values separated by ',' From_Field, To_Field " & _
						"around center field; or three values From_Field,To_Field,CenterField.", _
					modMain.AllFields(gurSlope))
				.RegisterResultType(myRsType.atTest, "Enter a single value for +/- Oe range where to generate subset results." & _
					" Or two values separate by ',' - this will be measured around " & _
					"Sweep Center.", _
					modMain.AllFields(GurAtTest))
				.RegisterResultType(myRsType.HcMax, "Enter a single value for +/- Oe range (around Sweep Center Oe) for measuring slope; " & _
					"or two values separated by ','.", _
					modMain.AllFields(gurHCMax))
                .RegisterResultType(myRsType.HSAt, "no parameters are required", _
                    modMain.AllFields(gurHSAT))
				.RegisterResultType(myRsType.CycleRep, "Analyzes Repeatability of results. " & _
					"Enter a single value for +/- Oe range (from " & _
					"Sweep Center Oe) for measuring slope; or two values separated by ','.", modMain.AllFields(gurCycleRep))
				.RegisterResultType(myRsType.MaxSlope, "Enter 3 values separated by ',': (1) +/- range in Oe around Sweep Center, " & _
					"(2) window size in Oe and (3) step size in Oe", modMain.AllFields(gUrMaxSlope))
                .RegisterResultType(myRsType.HSf, "Determines the spin flop (field location of Rmax rolloff) " & _
                    "at user defined threshold: specify %PkPk for example 2.5", modMain.AllFields(gurHSF))
                .RegisterResultType(myRsType.AmpAtoe, "Returns amplitude at specified field. Two parameters separated by ',' FieldRange and ['CENTER','HOFFS' or 0]", _
                    modMain.AllFields(gurAmpat))
                .RegisterResultType(myRsType.FieldParams, "Returns different parameters that have a field result " & _
                    "',' From_Field, To_Field around center field; or three values From_Field,To_Field,CenterField.", _
                    modMain.AllFields(gurFieldParams))
                .RegisterResultType(myRsType.PeakAveraging, "Additional calculation of crest and trough values. No parameters are required", _
                    modMain.AllFields(gurPeakAveraging))


                'Register native results
                .RegisterNativeResult(myNV.[OF], "1 if measuring close or over the channel saturation limit")
                .RegisterNativeResult(myNV.volt, "Voltage measured across the device")
                .RegisterNativeResult(myNV.cur, "IBias set during the test")
                .RegisterNativeResult(myNV.res, "Resistance measured using 4pts, invalid on bridge measurement")
                .RegisterNativeResult(myNV.Min, "Absolute minimum found on the curve")
                .RegisterNativeResult(myNV.Max, "Absolute maximum found on the curve")
                .RegisterNativeResult(myNV.PkpKAmp, "Max-Min")
                .RegisterNativeResult(myNV.PkPkAsym, "Difference between max and min data points")
                .RegisterNativeResult(myNV.Hyst, "Area between forward and reverse curves")
                .RegisterNativeResult(myNV.HystPerc, "Ratio of hysteresis to the area under curve pkpk")
                .RegisterNativeResult(myNV.MaxHyst, "Maximum hysteresis")
                .RegisterNativeResult(myNV.Drr, "PkPk over resistance or TMR")
                .RegisterNativeResult(myNV.DrRmin, "Delta R over Rmin")
                .RegisterNativeResult(myNV.DrRavg, "Delta R over Ravg")
                .RegisterNativeResult(myNV.BJump, "The difference between two adjacent data points")
                .RegisterNativeResult(myNV.BJumpPerc, "Ratio of Barkhausen jump to pkpkAmplitude")
                .RegisterNativeResult(myNV.BJumpAt, "Location of the BJ")
                .RegisterNativeResult(myNV.MaxHystAt, "Location of the largest delta between Forw and Reverse Curves")
                .RegisterNativeResult(myNV.MeanAmp, "The average between min and max points. Ampunits " & _
                    "determine the unit for this result")
                .RegisterNativeResult(myNV.HOffs, "Mean Amp @ (average of Forward and Reverse)")
                .RegisterNativeResult(myNV.HC, "Difference of H at ForwMeanAmp and RevMeanAmp")
                .RegisterNativeResult(gurHSF.forw, "Spin Flop - 2.5% of dR rolloff from RMax " & _
                    "on Forward sweep")
                .RegisterNativeResult(gurHSF.Rev, "Spin Flop - 2.5% of dR rolloff from RMax " & _
                    "on Reverse sweep")
                .RegisterNativeResult(gurHSF.Avg, "Spin Flop - 2.5% of dR rolloff from RMax " & _
                    "on Avg curve")


                Dim natives As List(Of String)
                Dim i As Integer
                'Register native result arguments for user defined results
                For Each rsName As String In New String() {myRsType.slp, _
                        myRsType.atTest, _
                        myRsType.HcMax, myRsType.HSAt, _
                        myRsType.CycleRep}
                    ' RsList holds the result names that a type produces; each gets a prefixed
                    ' native copy.
                    natives = .ResultTypes(rsName).RsList
                    For i = 0 To natives.Count - 1
                        .RegisterNativeResult(FinePrefix & " " & natives(i), "")
                    Next
                Next
                natives = .ResultTypes(myRsType.slp).RsList
                For i = 0 To natives.Count - 1
                    .RegisterNativeResult(HOffsPrefix & " " & natives(i), "")
                Next
                .RebuildNRDict()
            End With
        Catch ex As Exception
            UTILS.ExceptionHandler("MyRegisterResults", ex, ErrModID)
        End Try
    End Sub

	''' <summary>
	''' Flags a reading above 95 % of the range in use. A low range is held divided by 100, so its
	''' limit is 95 * range; for example, range 3 and range 300 both give 285.
	''' </summary>
	Private Function CheckOverflow(ByRef maxV As Single) As String
		Dim overflowLimit As Double
		If UsedMeasureRange < LowRangeThreshold Then
			overflowLimit = Math.Abs(95 * UsedMeasureRange)
		Else
			overflowLimit = Math.Abs(0.95 * UsedMeasureRange)
		End If
		If Math.Abs(maxV) > overflowLimit Then
			CheckOverflow = "1"
		Else
			CheckOverflow = "0"
		End If
	End Function
	''' <summary>
	''' Reverses the row order of both VoltBuf columns in place. With five rows it swaps 0 with 4
	''' and 1 with 3 and leaves row 2.
	''' </summary>
	Private Sub MirrorTransfer(ByRef vbuf(,) As Double)
		Dim sw As Double
		Dim indxb As Short
		Dim indxe As Short
		indxb = 0

		For indxe = vbuf.GetUpperBound(0) To 0 Step -1
			If indxb >= indxe Then Exit For
			sw = vbuf(indxb, 0)
			vbuf(indxb, 0) = vbuf(indxe, 0)
			vbuf(indxe, 0) = sw

			sw = vbuf(indxb, 1)
			vbuf(indxb, 1) = vbuf(indxe, 1)
			vbuf(indxe, 1) = sw

			indxb += 1

		Next
	End Sub

	''' <summary>
	''' Appends a unit suffix to amplitude-based result names, for example "Min (mV)", "Hysteresis
	''' (Oe*mV)" or "Slope (mV/Oe)". A leading "Fine " is stripped only for the match, and the full
	''' name keeps its prefix.
	''' </summary>
	Private Sub ResultDefs_CheckUnits(ByRef resName As String, ByVal rsltType As String) Handles ResultDefs.CheckUnits
		Dim sResName As String
        If Not SkipUnitSet Then
            If InStr(1, resName, FinePrefix & " ") = 1 Then
                sResName = Right(resName, resName.Length - (FinePrefix & " ").Length)
            Else
                sResName = resName
            End If
            Select Case sResName
                Case myNV.Min, myNV.Max, myNV.PkpKAmp, myNV.BJump, myNV.MaxHyst, GurAtTest.PkPk, _
                        gUrMaxSlope.MaxForwSlope, gUrMaxSlope.MaxRevSlope, gUrMaxSlope.MinForwSlope, gUrMaxSlope.MinRevSlope, myNV.MeanAmp, _
                        gurSlope.SlpDev, gurCycleRep.MaxVarFWD, gurCycleRep.MaxVarRev

                    resName &= " (" & ampunitstr(_AmpUnits) & ")"
                Case myNV.Hyst, GurAtTest.Hyst
                    resName &= " (Oe*" & ampunitstr(_AmpUnits) & ")"
                Case gurSlope.Slope
                    resName &= " (" & ampunitstr(_AmpUnits) & "/Oe)"
                Case gurSlope.uSlope
                    resName &= " (" & AmpUnitLabels(_AmpUnits) & "/Oe)*10^6"
            End Select
        End If
	End Sub

	''' <summary>
	''' An empty parameter for Slope or At Test becomes "10". Max Slope needs three comma-separated
	''' values, otherwise it becomes "100,10,5". Both cases report the entry as invalid.
	''' </summary>
	Private Sub ResultDefs_ValidateParameter(ByRef rsltType As String, ByRef ParamValue As String, ByRef rtnValidFlag As Boolean) Handles ResultDefs.ValidateParameter
		Select Case rsltType
			Case myRsType.slp, myRsType.atTest
				If ParamValue = "" Then
					ParamValue = "10" : rtnValidFlag = False
				End If
			Case myRsType.MaxSlope
				If ParamValue.Split(","c).GetUpperBound(0) < 2 Then
					ParamValue = "100,10,5"
					rtnValidFlag = False
                End If
        End Select
	End Sub

    ''' <summary>
    ''' Sizes the raw buffer as 2 channels by (field points * Avg) samples by cycles. For example,
    ''' 501 points, Avg 12 and 3 cycles give (1, 6011, 2).
    ''' </summary>
    Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, ByVal Avg As Short, ByRef TotCycle As Short, ByRef pdBuffer(,,) As Single)
        If Not qst.QSTHardware.DualChanMode Then
            Dim PointCount As Integer = aFieldBuf.GetUpperBound(0) + 1
            ReDim pdBuffer(1, PointCount * Avg - 1, TotCycle - 1)
        End If

    End Sub

    ''' <summary>
    ''' Each field step holds _Average + TCSplitWastedSamples samples. The first wasted samples of
    ''' each group are skipped and the rest averaged, so PointCount equals the number of field
    ''' steps.
    ''' </summary>
    Private Sub ExtractX(ByRef lfieldBuf() As Double, _
                                    ByVal Col As Short, _
                                    ByRef pdBuff(,,) As Single, ByRef VoltBuf() As Double)
        Try
            Dim idx As Integer
            Dim idxout As Integer
            Dim i As Integer
            Dim extractChan As Short
            Dim wastedBar As Short
            Dim paddedBar As Short
            Dim PointCount As Integer
            extractChan = qst.QSTHardware.MRChannel

            wastedBar = qst.QSTHardware.TCSplitWastedSamples
            paddedBar = _Average + qst.QSTHardware.TCSplitWastedSamples
            PointCount = ((lfieldBuf.GetUpperBound(0) + 1) * (paddedBar - wastedBar)) \ _Average
            ReDim VoltBuf(PointCount - 1)
            idx = 0 'real data index
            For idxout = 0 To PointCount - 1
                ' With _Average 10 and 2 wasted samples, step k averages samples 12k+2 through
                ' 12k+11.
                For i = idx + wastedBar To idx + paddedBar - 1
                    VoltBuf(idxout) += pdBuff(extractChan, i, Col)
                Next
                VoltBuf(idxout) /= _Average
                idx += paddedBar
            Next
        Catch ex As Exception
            UTILS.ExceptionHandler("ExtractX", ex, ErrModID)
        End Try

    End Sub
	''' <summary>
	''' Converts the 1e6-scaled amplitudes into the selected unit. uV subtracts the baseline
	''' amplitude. mV adds the baseline-relative value times 0.001 to the DC level. Ohm then divides
	''' by the bias in mA.
	''' </summary>
	Private Sub RescaleY(ByRef yVals(,) As Double, ByVal tv As clsTempVar)
		Try
			Dim i As Integer
			Dim lhc As Single
            Dim chanBaseAmp As Single = tv.BaseAmp(algStep.CurChan)
            Select Case _AmpUnits
                Case UnitsEnum.mV, UnitsEnum.Ohm
                    Dim AvgVoltage As Single
                    AvgVoltage = tv.MRV(algStep.CurChan)
                    Dim c As Integer
                    For c = 0 To 1
                        For i = 0 To yVals.GetUpperBound(0)
                            ' For example, MRV 25, baseline 1000 and a sample of 3000 give 25 +
                            ' 2000 * 0.001 = 27; in Ohm with 50 uA bias that becomes 27 / 0.05 =
                            ' 540 before bleed-off removal.
                            yVals(i, c) = AvgVoltage + (yVals(i, c) - chanBaseAmp) * 0.001
                        Next
                    Next
                    If UnitsEnum.Ohm = _AmpUnits Then
                        lhc = _IBias * 0.001
                        ' Zero bias is replaced by 1e-6 so the Ohm conversion does not divide by
                        ' zero.
                        If lhc = 0 Then lhc = 0.000001
                        For i = 0 To yVals.GetUpperBound(0)
                            yVals(i, 0) = RemoveBleedOff(yVals(i, 0) / lhc)
                            yVals(i, 1) = RemoveBleedOff(yVals(i, 1) / lhc)
                        Next
                    End If
                Case Else
                    For c As Integer = 0 To 1
                        For i = 0 To yVals.GetUpperBound(0)
                            yVals(i, c) = yVals(i, c) - chanBaseAmp
                        Next
                    Next
            End Select

        Catch ex As Exception
            UTILS.ExceptionHandler("RescaleY", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the bias to the selected channels of the device's bias source, or the saved values
    ''' when doRestore is True. chan 2 sets both, because chan + 1 = 3 passes both bit tests.
    ''' Previous values are saved before a new bias is set.
    ''' </summary>
    Private Sub SetIBias(ByRef chan As Short, Optional ByRef doRestore As Boolean = False)
        Dim lbias(1) As Single
        If doRestore Then
            lbias(0) = SavedBias(0)
            lbias(1) = SavedBias(1)
        Else
            If BridgeCircuit Then
                ' In bridge mode the voltage bias is sent. Otherwise the uA value is converted to
                ' mA, and both channels receive the same value.
                lbias(0) = _vBias
            Else
                lbias(0) = _IBias * 0.001
            End If
            lbias(1) = lbias(0)
        End If
        If DeviceType = Application.eDevices.aux Then
            If Not doRestore Then
                SavedBias(0) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux0)
                SavedBias(1) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux1)
            End If
            If chan + 1 And 1 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux0) = lbias(0)
            If chan + 1 And 2 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux1) = lbias(1)
        ElseIf DeviceType = Application.eDevices.Reader Then
            If Not doRestore Then
                SavedBias(0) = qst.QSTHardware.GetReadBias(0)
                SavedBias(1) = qst.QSTHardware.GetReadBias(1)
            End If
            If chan + 1 And 1 Then qst.QSTHardware.SetBias(0, lbias(0))
            If chan + 1 And 2 Then qst.QSTHardware.SetBias(1, lbias(1))
        Else
            If Not doRestore Then
                SavedBias(0) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux2)
                SavedBias(1) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux3)
            End If
            If chan + 1 And 1 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux2) = lbias(0)
            If chan + 1 And 2 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux3) = lbias(1)
        End If
    End Sub
    ''' <summary>
    ''' Converts uA to mA and picks the smallest current mode above it: over 20 gives the 20 mA
    ''' mode, over 5 the general current mode, over 2 the 5 mA mode, else the 1 mA mode. For
    ''' example, 50 uA gives 0.05 and the 1 mA mode.
    ''' </summary>
    Private Function BestBiasRange(ByVal biasuA As Single) As cls2xBarG3.EAuxMode
        Dim vb As Single = Math.Abs(biasuA * 0.001)
        If vb > 20 Then
            Return cls2xBarG3.EAuxMode.Current20mA
        ElseIf vb > 5 Then
            Return cls2xBarG3.EAuxMode.Current
        ElseIf vb > 2 Then
            Return cls2xBarG3.EAuxMode.Current5mA
        Else
            Return cls2xBarG3.EAuxMode.Current1mA
        End If
    End Function

    ''' <summary>
    ''' Computes the built-in "Fine" results and the user-defined results for the current cycle.
    ''' Fine results are first built in madeResults and then copied into rsOut under the current
    ''' cycle. User results are written straight into rsOut.
    ''' </summary>
    Private Sub CalculateUserResults(ByVal rsOut As ResultNet, ByRef fBuf() As Double, ByVal tv As clsTempVar)
        Dim i As Integer
        Dim madeResults As New ResultNet
        Dim v As String
        Dim row As DataRow
        Dim HOffs As Single
        Dim cycle As Short = Me.algStep.Cycle

        Try
            row = rsOut.Results.Rows.Find(myNV.HOffs)
            HOffs = 0
            ' HOffs is read from this cycle's column of the HOffs result row (index 7 + cycle). It
            ' stays 0 if that result row is missing.
            If Not row Is Nothing Then HOffs = row(7 + cycle)

            With ResultDefs
                'For each test
                For Each v In New String() {myRsType.slp, _
                        myRsType.atTest, _
                        myRsType.HcMax, myRsType.CycleRep, myRsType.HSAt}

                    'make the madeResults and result table to the same count of columns
                    While madeResults.Results.Columns.Count < rsOut.Results.Columns.Count
                        madeResults.Results.Columns.Add()
                    End While

                    'Check if the result is defined by the user
                    With .ResultTypes(v)
                        Dim col As List(Of String)
                        col = .RsList

                        ' The loop stops at the first enabled "Fine" name; i < col.Count
                        ' afterwards means at least one is enabled.
                        For i = 0 To col.Count - 1
                            If Me.ResultDefs.NativeResultsEnabled(FinePrefix & " " & col(i)) Then Exit For
                        Next
                        If i < col.Count Then
                            SkipUnitSet = True

                            Select Case .TypeName
                                Case myRsType.slp
                                    CalcSlope(.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, Me.ResultDefs, _SweepCenter, HOffs, madeResults)
                                Case myRsType.atTest
                                    CalcSubset(madeResults, .TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv)
                                Case myRsType.MaxSlope
                                    CalcMaxSlope(.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, Me.ResultDefs, _SweepCenter, madeResults)
                                Case myRsType.HcMax
                                    CalcHCMax(.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, Me.ResultDefs, _SweepCenter, madeResults)
                                Case myRsType.HSAt
                                    CalcHSat(.TypeName, CStr(_FineSweep), FinePrefix, fBuf, tv.VoltBuf, 1, Me.ResultDefs, _SweepCenter, madeResults, tv.HCs)
                                Case myRsType.CycleRep
                                    ' Cycle repeatability needs every cycle's data, so it runs
                                    ' only on the last cycle. Each value is then written into all
                                    ' cycle columns.
                                    If cycle = _Cycles Then
                                        madeResults.Results.Rows.Clear()
                                        CalcCycleRep(.TypeName, CStr(_FineSweep), FinePrefix, rsOut.Data, Me.ResultDefs, _SweepCenter, madeResults)
                                        SkipUnitSet = False
                                        For i = 0 To madeResults.Results.Rows.Count - 1
                                            If Me.ResultDefs.NativeResultsEnabled(CType(madeResults.Results.Rows(i).Item(0), String)) Then
                                                Dim ci As Short
                                                For ci = 1 To _Cycles
                                                    Me.ResultDefs.AddNativeResult(rsOut, CType(madeResults.Results.Rows(i).Item(0), String), CType(madeResults.Results.Rows(i).Item(1), String), ci)
                                                Next
                                            End If
                                        Next
                                    End If
                            End Select

                            ' SkipUnitSet is still True here for every type except Cycle Rep,
                            ' whose branch already copied its rows and reset the flag.
                            If SkipUnitSet Then
                                SkipUnitSet = False
                                For i = 0 To madeResults.Results.Rows.Count - 1
                                    If Me.ResultDefs.NativeResultsEnabled(CType(madeResults.Results.Rows(i).Item(0), String)) Then
                                        Me.ResultDefs.AddNativeResult(rsOut, CType(madeResults.Results.Rows(i).Item(0), String), CType(madeResults.Results.Rows(i).Item(1), String), cycle)
                                    End If
                                Next
                            End If
                        End If
                    End With
                Next
                addHoffsSlopeResult(rsOut, fBuf, tv.VoltBuf, cycle)
            End With

            ' User-defined entries carry their own prefix and parameters. Only enabled entries are
            ' computed.
            Dim ul As List(Of clsResultsDefinition.UsrResultItem) = Me.ResultDefs.UserResults
            For i = 0 To ul.Count - 1
                Dim mi As clsResultsDefinition.UsrResultItem = ul(i)
                If mi.Enable Then
                    Select Case mi.ResultType
                        Case myRsType.slp
                            CalcSlope(mi.ResultType, mi.ResultParameters, mi.Prefix, fBuf, tv.VoltBuf, cycle, Me.ResultDefs, _SweepCenter, HOffs, rsOut)

                        Case myRsType.AmpAtoe
                            calcAmpAt(mi.ResultType, mi.ResultParameters, mi.Prefix, fBuf, tv.VoltBuf, cycle, Me.ResultDefs, _SweepCenter, HOffs, rsOut)
                        Case myRsType.atTest
                            CalcSubset(rsOut, mi.ResultType, mi.ResultParameters, mi.Prefix, fBuf, tv)
                        Case myRsType.MaxSlope
                            CalcMaxSlope(mi.ResultType, mi.ResultParameters, mi.Prefix, fBuf, tv.VoltBuf, cycle, Me.ResultDefs, _SweepCenter, rsOut)
                        Case myRsType.HcMax
                            CalcHCMax(mi.ResultType, mi.ResultParameters, mi.Prefix, fBuf, tv.VoltBuf, cycle, Me.ResultDefs, _SweepCenter, rsOut)
                        Case myRsType.HSAt
                            CalcHSat(mi.ResultType, mi.ResultParameters, mi.Prefix, fBuf, tv.VoltBuf, cycle, Me.ResultDefs, _SweepCenter, rsOut, tv.HCs)
                        Case myRsType.CycleRep
                            If cycle = _Cycles Then
                                CalcCycleRep(mi.ResultType, mi.ResultParameters, mi.Prefix, rsOut.Data, Me.ResultDefs, _SweepCenter, rsOut)
                            End If
                        Case myRsType.HSf
                            CalcHsf(mi.ResultType, mi.ResultParameters, mi.Prefix, fBuf, tv.VoltBuf, cycle, Me.ResultDefs, _SweepCenter, rsOut, False)
                        Case myRsType.FieldParams
                            CalcFieldParams(mi.ResultType, mi.ResultParameters, mi.Prefix, fBuf, tv.VoltBuf, cycle, Me.ResultDefs, _SweepCenter, rsOut)
                        Case myRsType.PeakAveraging
                            CalcPeakAveraging(mi.ResultType, mi.ResultParameters, mi.Prefix, fBuf, tv.VoltBuf, cycle, Me.ResultDefs, rsOut)


                    End Select
                End If
            Next
        Catch ex As Exception
            UTILS.ExceptionHandler("CalculateUserResults", ex, ErrModID)
        Finally
            ' Resetting the flag here keeps unit suffixes on for later name registrations even if
            ' a calculation throws.
            SkipUnitSet = False
        End Try
    End Sub

    ''' <summary>
    ''' Computes the At Test results over a field window: pk-pk, max, min, asymmetry, hysteresis,
    ''' Barkhausen jump and dR/R. Forward and reverse indexes are found in the forward half and
    ''' mirrored into the reverse half.
    ''' </summary>
    Private Sub CalcSubset(ByRef rslt As ResultNet, ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, _
                             ByRef fBuf2() As Double, ByVal tv As clsTempVar)
        Dim fromF, toF As Double
        Dim breakupAt() As String
        Dim idxLow(1), idxHigh(1) As Integer
        Dim X1D2() As Double = Nothing
        Dim Y1D2() As Double = Nothing
        Dim gWidth As Integer
        Dim rsDrr As Integer
        Dim windowMin, windowMax, windowPkPk, swapTmp As Double
        Dim CoorVal As Single
        Dim FirstIdx, LastIdx As Short
        Dim FirstVal As Double
        Dim curError As Double
        Dim asymPct As Double
        Dim FrontX1D(), FrontY1D(), BackY1D(), ArrayTmp(), SumY1D() As Double
        Dim hystArea, avgRho, HystPerc As Double
        Dim r() As Double
        Dim fwdJump, revJump As Double
        Dim fwdJumpIdx, revJumpIdx As Integer
        Dim dumMin As Double
        Dim dumIdx As Integer
        Dim bjVal, bjAt, bjPerc, drrVal As Double
        Dim chanI, amp As Single
        Dim maxIdxTmp As Integer
        Dim cyclNum As Short = algStep.Cycle
        Dim ch As Short = qst.QSTHardware.MRChannel
        Dim idxOnSearchval As Integer
        Dim idxofNextVal As Integer
        Dim nextvalminusSearchval As Double
        Dim searchval As Double

        Try
            UTILS.ConvertTC_2Dto1D(fBuf2, tv.VoltBuf, X1D2, Y1D2)

            gWidth = X1D2.Length \ 2 - 1

            ' If the whole argument does not parse as one number, the window covers the entire
            ' forward half. Otherwise the first value sets a half-width of at least 10 Oe; for
            ' example, "5" gives -10..+10 around SweepCenter.
            If Not Double.TryParse(FuncArg, fromF) Then
                fromF = X1D2(0)
                toF = X1D2(gWidth)
            Else
                breakupAt = FuncArg.Split(","c)
                fromF = -Math.Abs(UTILS.myVal(breakupAt(0)))
                If fromF > -10 Then fromF = -10
                If breakupAt.GetUpperBound(0) > 0 Then
                    toF = Math.Abs(UTILS.myVal(breakupAt(1)))
                Else
                    toF = Math.Abs(fromF)
                End If
                fromF += _SweepCenter
                toF += _SweepCenter
            End If
            idxLow(0) = UTILS.BinarySearch(X1D2, fromF, gWidth, 0)
            idxHigh(0) = UTILS.BinarySearch(X1D2, toF, gWidth, 0)

            ' The reverse-half indexes are the forward indexes shifted by the forward length
            ' (gWidth + 1).
            idxLow(1) = gWidth + 1 + idxLow(0)
            idxHigh(1) = gWidth + 1 + idxHigh(0)


            rsDrr = idxHigh(0) - idxLow(0) + 1

            ' Each window extreme averages one forward end with the reverse point at the opposite
            ' end. The swap below puts the smaller value in windowMin.
            windowMin = (Y1D2(idxLow(0)) + Y1D2(idxHigh(1))) / 2
            windowMax = (Y1D2(idxHigh(0)) + Y1D2(idxLow(1))) / 2
            If windowMin > windowMax Then
                swapTmp = windowMax
                windowMax = windowMin
                windowMin = swapTmp
            End If

            windowPkPk = windowMax - windowMin

            'Max Res

            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.PkPk, windowPkPk.ToString("F3"), cyclNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Max, windowMax.ToString("F3"), cyclNum, True)

            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Min, windowMin.ToString("F3"), cyclNum, True)

            'Calculate asymmetry percentage
            CoorVal = (fromF + toF) / 2
            ' As in CalcTransferNew, the point nearest the window center is found in each half,
            ' and their mean is the asymmetry reference.
            For maxIdxTmp = 0 To X1D2.GetUpperBound(0) \ 2
                If Math.Abs(X1D2(maxIdxTmp) - CoorVal) < Math.Abs(X1D2(FirstIdx) - CoorVal) Then
                    FirstIdx = maxIdxTmp
                End If
            Next
            For maxIdxTmp = X1D2.GetUpperBound(0) \ 2 To X1D2.GetUpperBound(0)
                If Math.Abs(X1D2(maxIdxTmp) - CoorVal) < Math.Abs(X1D2(LastIdx) - CoorVal) Then
                    LastIdx = maxIdxTmp
                End If
            Next
            FirstVal = (Y1D2(FirstIdx) + Y1D2(LastIdx)) / 2
            curError = Math.Abs(windowMax - FirstVal) + Math.Abs(windowMin - FirstVal)
            If curError <> 0 Then
                asymPct = (Math.Abs(windowMax - FirstVal) - Math.Abs(windowMin - FirstVal)) / curError * 100
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.AsymPerc, CStr(Math.Round(asymPct, 3)), cyclNum, True)

            FrontX1D = gFrCW.Subset1D(X1D2, idxLow(0), rsDrr)
            FrontY1D = gFrCW.Subset1D(Y1D2, idxLow(0), rsDrr)
            BackY1D = gFrCW.Reverse1D(gFrCW.Subset1D(Y1D2, idxLow(1), rsDrr))
            ArrayTmp = gFrCW.SubArray(FrontY1D, BackY1D)
            ArrayTmp = gFrCW.AbsArray(ArrayTmp)
            hystArea = 0
            For maxIdxTmp = 1 To ArrayTmp.GetUpperBound(0) - 1
                hystArea += (ArrayTmp(maxIdxTmp) * (FrontX1D(maxIdxTmp) - FrontX1D(maxIdxTmp - 1)))
            Next

            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.Hyst, CStr(Math.Round(hystArea, 3)), cyclNum, True)

            SumY1D = gFrCW.AddArray(FrontY1D, BackY1D)
            SumY1D = gFrCW.LinEvArray(SumY1D, 0.5, -windowMin)
            avgRho = 0
            For maxIdxTmp = 1 To ArrayTmp.GetUpperBound(0) - 1
                avgRho += (Math.Abs(SumY1D(maxIdxTmp)) * (FrontX1D(maxIdxTmp) - FrontX1D(maxIdxTmp - 1)))
            Next
            If avgRho <> 0 Then
                HystPerc = hystArea / avgRho * 100
            Else
                HystPerc = 0
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.HystP, CStr(Math.Round(HystPerc, 3)), cyclNum, True)

            ReDim r(FrontY1D.GetUpperBound(0))
            For maxIdxTmp = 0 To FrontY1D.GetUpperBound(0) - 1
                idxOnSearchval = maxIdxTmp
                searchval = _CoarseInc - Math.Abs(FrontX1D(idxOnSearchval) - FrontX1D(maxIdxTmp))
                For idxofNextVal = idxOnSearchval To FrontX1D.GetUpperBound(0)
                    nextvalminusSearchval = Math.Abs(_CoarseInc - Math.Abs(FrontX1D(idxofNextVal) - FrontX1D(maxIdxTmp)))
                    If nextvalminusSearchval > searchval Then Exit For
                    searchval = nextvalminusSearchval
                Next
                idxofNextVal -= 1
                r(maxIdxTmp) = FrontY1D(idxofNextVal) - FrontY1D(maxIdxTmp)
            Next

            ArrayTmp = gFrCW.AbsArray(r)
            dumMin = 0
            dumIdx = 0
            gFrCW.MaxMin1D(ArrayTmp, fwdJump, fwdJumpIdx, dumMin, dumIdx, 0, -1)

            ReDim r(BackY1D.GetUpperBound(0))
            For maxIdxTmp = 0 To BackY1D.GetUpperBound(0) - 1
                idxOnSearchval = maxIdxTmp
                ' The reverse jump scan also uses FrontX1D for field spacing, which is valid
                ' because BackY1D was reversed to line up with it.
                searchval = _CoarseInc - Math.Abs(FrontX1D(idxOnSearchval) - FrontX1D(maxIdxTmp))
                For idxofNextVal = idxOnSearchval To FrontX1D.GetUpperBound(0)
                    nextvalminusSearchval = Math.Abs(_CoarseInc - Math.Abs(FrontX1D(idxofNextVal) - FrontX1D(maxIdxTmp)))
                    If nextvalminusSearchval > searchval Then Exit For
                    searchval = nextvalminusSearchval
                Next
                idxofNextVal -= 1
                r(maxIdxTmp) = BackY1D(idxofNextVal) - BackY1D(maxIdxTmp)
            Next
            ArrayTmp = gFrCW.AbsArray(r)
            dumMin = 0
            dumIdx = 0
            gFrCW.MaxMin1D(ArrayTmp, revJump, revJumpIdx, dumMin, dumIdx, 0, -1)

            ' The larger of the forward and reverse jumps is reported, with its field taken from
            ' FrontX1D.
            If Math.Abs(fwdJump) > Math.Abs(revJump) Then
                bjVal = fwdJump
                bjAt = FrontX1D(fwdJumpIdx)
            Else
                bjVal = revJump
                bjAt = FrontX1D(revJumpIdx)
            End If

            If windowPkPk > 0 Then
                bjPerc = bjVal * 100 / windowPkPk
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJ, CStr(Math.Round(bjVal, 3)), cyclNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJPerc, CStr(Math.Round(bjPerc, 3)), cyclNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.BJAt, CStr(Math.Round(bjAt, 3)), cyclNum, True)

            If _IBias = 0 Then drrVal = 0

            ' amp here is the DC resistance in Ohm. With zero bias, placeholders replace the
            ' current and resistance so the divisions stay finite.
            If _IBias = 0 Then
                chanI = 0.000001 : amp = 1000000
            Else
                chanI = _IBias : amp = 1000 * tv.MRV(ch) / _IBias
            End If
            If _AmpUnits = UnitsEnum.uV Then
                If amp <> 0 Then
                    drrVal = 100 * (windowPkPk / chanI) / amp
                End If

            ElseIf _AmpUnits = UnitsEnum.mV Then

                If amp <> 0 Then
                    drrVal = 100 * (windowPkPk / (chanI / 1000.0)) / amp
                End If
            Else
                If amp <> 0 AndAlso amp <> 0 Then
                    drrVal = 100 * (windowPkPk / amp)
                End If

            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, GurAtTest.drr, CStr(Math.Round(drrVal, 3)), cyclNum, True)
        Catch ex As Exception
            UTILS.ExceptionHandler("CalcSubset", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Record checking is delegated to the base class with this test's table name.
    ''' </summary>
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
		Return MyBase.GenericCheckRecords(NewDBase, MyTableName)
	End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        Me.colResults.Clear()
        MyBase.RaiseResultsCleared(doRefreshPlot)
	End Sub
    Public Overrides ReadOnly Property ContainsGraph As Short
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

#Region "Sharable properties"

    ''' <summary>
    ''' The value is the sum of the listed bits, 119; bit value 8 is not set.
    ''' </summary>
    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Const BIT_STRESS As Integer = 1
            Const BIT_MEASRANGE As Integer = 2
            Const BIT_SWEEPCNTR As Integer = 4
            Const BIT_AVERAGE As Integer = 16
            Const BIT_SWEEPATTERN As Integer = 32
            Const BIT_CHARTOPTION As Integer = 64

            Return BIT_STRESS Or BIT_MEASRANGE Or BIT_SWEEPCNTR Or BIT_AVERAGE Or BIT_SWEEPATTERN Or BIT_CHARTOPTION
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Removes this setup's row, then its stress, result-definition and iterator records. Dbptr is
    ''' cleared, so Store and Restore do nothing until SetDBase runs again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        Try
            MyBase.GenericRemoveRecord(Dbptr, MyTableName)
            If Stress IsNot Nothing Then
                Stress.DeleteStressFromDB()
            End If
            If Precond IsNot Nothing Then
                Precond.DeleteStressFromDB()
            End If
            Me.ResultDefs.DeleteTestFromDB()
            Iterator.RemoveRecord()
            Dbptr = Nothing
        Catch ex As Exception
            UTILS.ExceptionHandler("RemoveRecord", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reads this setup's row into the backing fields, mostly bypassing property validation. It
    ''' then restores Precond, Stress, ResultDefs and the iterator. If ReMatchChnlType has to change
    ''' the stored device, the row is written back in Finally after the connection closes.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim reader As OleDb.OleDbDataReader
        Dim FixDeviceName As Boolean = False
        Dim invdn As Short
        If Not Dbptr Is Nothing Then
            Try
                Dbptr.Open()
                Dim cmd As New OleDb.OleDbCommand("SELECT * FROM TransverseIBias_MagSNSR" _
                                                       & " WHERE Setup=" & CType(Setup, String), Dbptr)
                cmd.ExecuteScalar()
                reader = cmd.ExecuteReader
                ' If the setup has no row yet, an empty one is inserted and the query is run
                ' again.
                If Not reader.Read() Then
                    'no setup parameters stored, should never happen after StoreParameters is called
                    reader.Close()
                    'Cross - protect by inserting one empty record
                    Dim cmd2 As New OleDb.OleDbCommand("INSERT INTO TransverseIBias_MagSNSR (Setup)" _
                                                        & " VALUES (" & CType(Setup, String) & ")", Dbptr)
                    cmd2.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()  '20090411
                    reader = cmd.ExecuteReader
                    reader.Read()
                End If
                If Not reader Is Nothing Then
                    _Cycles = reader("Cycles")
                    _Average = reader("Averages")
                    ChartOption = CType(reader("ChartOption"), Byte)
                    _CoarseSweep = reader("CoarseSweep")
                    _CoarseInc = reader("CoarseInc")
                    _FineSweep = reader("FineSweep")
                    _FineInc = reader("FineInc")
                    _SweepCenter = reader("SweepCenter")

                    _AmpUnits = CType(reader("AmpUnits"), Byte)
                    MeasureRange = CSng(reader("MeasureRange"))
                    _DeviceType = CType(reader("DeviceType"), Short)
                    _DevicelName = CStr(reader("DeviceName"))
                    _IBias = reader("IBias")
                    _MeasureMRRat = reader("MeasureMRRAt")
                    ForwardCurveOption = CType(reader("ForwCurveOpt"), Byte)
                    PreconAfterDeviceSelect = reader("StressAfterDeviceSelect")
                    BridgeCircuit = CType(reader("BridgeCircuit"), Boolean)
					_vBias = reader("VBias")
					_UseBestRange = reader("UseBestRange")
                    _ThermalComp = reader("ThermalComp")
                    OffsetField = CType(reader("OffsetField"), Single)
                    XYField = CType(reader("XYField"), Single)
                    XYAngle = CType(reader("XYAngle"), Single)
                    EnbSideField = CType(reader("EnbSideField"), Boolean)
                    _MRChan = CType(CShort(reader("MRChan")), eMRChan)

                    invdn = _DeviceType
                    ' ReMatchChnlType may move the device index to the entry matching the stored
                    ' name. A False result makes FixDeviceName True.
                    FixDeviceName = Not ReMatchChnlType(invdn, _DevicelName, 1, 6, True, MuxChnlTypes, ErrModID)
                    _DeviceType = CType(invdn, Application.eDevices)
                End If
                Precond.RestoreParameters(TestID, Setup)
                Stress.RestoreParameters(TestID, Setup)
                ResultDefs.RestoreParameters()
				' Registering again after the restore lets the unit suffixes follow the restored
				' AmpUnits.
				ResultDefs.RegisterResults(colResultNames)
                MyBase.RaiseRestoreParams()
                Iterator.RestoreParameters()
            Catch ex As Exception
                UTILS.ExceptionHandler("RestoreParameters", ex, ErrModID)
                Exit Sub
            Finally
                If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
                ' Finally runs even after the Exit Sub in the Catch, so a corrected device name is
                ' still stored.
                If FixDeviceName Then StoreParameters()
            End Try
		End If
	End Sub
	''' <summary>
	''' Set only by myIteratorListener for the length of an iterator-started run. RunTest calls it
	''' after saving the iterator state and then sets AbortTest, so that run ends without sweeping.
	''' </summary>
	Private AbortAfterStartTestFunc As System.Windows.Forms.MethodInvoker

	Public Sub RebuildChannels()
		modMain.RebuildChannels(mvarChnlTypes, MuxChnlTypes)
	End Sub

    Public Overrides Sub RunTest()


        Dim s1 As Single
        Dim ReaderSelected As Boolean
        Dim i As Short
        Dim amplbuf(1) As Single
        Dim Cbuf(2) As Single
        Dim savedDualChanMode As Boolean
        Dim qst2001 As QST2001Plus
        Dim savedCh As Boolean
        Dim deviceTypeSaved As Application.eDevices
        Dim devicenameSaved As String
        Dim chan As Short
        Dim MRchanSaved2 As Short
        Dim TSF As TransvFieldSetup
        Dim StressNeeedPrecond, StressNeedStress As Boolean
        Dim ibiasSaved As Single
        Dim overrideCurrent As Boolean
        Dim cycle As Short
        ' A controller-supplied iBias replaces the setup value for this run. ParameterList is
        ' cleared here and the Finally puts the saved value back, so each override lasts exactly one run.
        overrideCurrent = (ParameterList IsNot Nothing) AndAlso ParameterList.ContainsKey(iQSTControlledParameters.Parameters.iBias)
        ' Restored through the iBias setter in Finally, so an override changes only one run.
        ibiasSaved = iBias
        Dim overrideBias As Single
        If overrideCurrent Then
            overrideBias = ParameterList(iQSTControlledParameters.Parameters.iBias)
        End If
        ParameterList = Nothing

		' CheckMuxMode decides whether the test can run for this device and reports through
		' ReaderSelected whether the reader case needs the aux path.
		If CheckMuxMode(DeviceType, 6, DeviceName, ErrModID, ReaderSelected) Then
			deviceTypeSaved = _DeviceType
			devicenameSaved = qst.ChannelManager.CurrentCustomChannel
			If AbortTest Then Exit Sub

            If qst.QuasiParameters.CurrentHead <> -1 Then


				' This check runs before any hardware state is saved or changed, so exiting here
				' needs no restore.
				If ThermalComp And ForwardCurveOption = eForwCurveOpt.Continuous Then
					qst.UserMsgBox("Thermal Compensation cannot be used with Continuous FORW Curve option." & vbCrLf & _
						"Please disable one of them and restart the test.", MsgBoxStyle.OkOnly, "Magnetic Sensor: " & SharedTestID, 0)
					Exit Sub
				End If
				qst2001 = qst.QSTHardware
				savedCh = qst2001.SensorsEnabled
				' The field, field angle, static fields and dual-channel mode are saved so the
				' Finally block can restore them.
				s1 = qst2001.GetField(qst2001.FieldChannel)
                FieldSplit.GetFieldAngle(amplbuf(0), amplbuf(1))

				Cbuf(0) = FieldSplit.StaticFieldX
				Cbuf(1) = FieldSplit.StaticFieldY
				Cbuf(2) = FieldSplit.StaticFieldZ
				savedDualChanMode = qst2001.DualChanMode
				Try
                    Dim CaptureBothChannels As Boolean = qst.QuasiParameters.CaptureBothChannels And Not qst.Hardware.DualChanMode
                    ' The override goes through the iBias setter, so a value over the limit is
                    ' ignored and the setup value stays in effect.
                    If overrideCurrent Then iBias = overrideBias

					qst2001.SensorsEnabled = False
					RemoveBleedOff = UTILS.BleedOffRemovalFunction()

					algStep.sw.Reset()

					If qst.OptionsParameters.AutoClearResults Then ClearResults(False) 'Run test again or continue?
					'Networking setup
					qst.Normalization.InitTest2(TestID, Setup)
                    qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
					'Stress Setup

                    Stress.EnableDualChannel = DualChannelCapable
                    Precond.EnableDualChannel = DualChannelCapable
                    StressNeedStress = Stress.HasEnabledStressItems()
                    StressNeeedPrecond = Precond.HasEnabledStressItems()


                    ' A disabled channel raises an error that is logged and sets AbortTest. Setup
                    ' continues, but the cycle loop exits at once.
                    Try
                        MRchanSaved2 = MRChan

                        chan = qst.QSTHardware.MRChannel
                        Select Case MRChan
                            Case eMRChan.CH0
                                'existing barx2 check
                                If Not qst.Barx2G3Parameters.ChannelEnabled(0) Then Throw New Exception("Cannot run on CH0 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)


                                qst.QSTHardware.MRChannel = MR1
                            Case eMRChan.CH1
                                'existing barx2 check
                                If Not qst.Barx2G3Parameters.ChannelEnabled(1) Then Throw New Exception("Cannot run on CH1 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                                qst.QSTHardware.MRChannel = MR2

                            Case eMRChan.Selected

                        End Select
                    Catch ex As Exception
                        UTILS.ExceptionHandler("RunTest", ex, ErrModID)
                        AbortTest = True
                    End Try
                    algStep.CurChan = qst.QSTHardware.MRChannel
					algStep.notCurChan = 1 - algStep.CurChan


					' Creates one clsTempVar per result, then InitResult builds each result's
					' column layout.
					Iterator.InitResultList(Of clsTempVar)(colResults)
					Iterator.IterateAction(AddressOf InitResult, True)
					' The reader case runs on the aux path under the reader's custom channel name.
					' Both are put back in Finally.
					If ReaderSelected Then
						_DeviceType = Application.eDevices.aux
						qst.ChannelManager.CurrentCustomChannel = DeviceName
                    End If
                    ' Dual-channel mode is turned off when a coarse sweep is set and the two heads
                    ' have different field polarity.
                    If Not (_CoarseSweep = 0 OrElse qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.CurChan)) = qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.notCurChan))) Then
                        qst2001.DualChanMode = False
                    End If
                    While (qst.GetMainModNew.tmrPreHeatEnabled)
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    ' DetermineTransMode chooses the sweep mode from the side-field settings and
                    ' fills TSF for the pattern generator.
                    SwMode = DetermineTransMode(EnbSideField, XYAngle, XYField, OffsetField, Precond, ErrModID, TSF)

                    FieldSplit.SetCustom("SweepFieldMode", False, SwMode)

                    FieldSplit.StaticFieldZ = OffsetField
					' At 0 degrees the XY offset goes to Y, at 90 degrees to X. Other angles zero
					' both static components and only set the angle.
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
                    If Not qst.QSTHardware.DualChanMode Then
                        'Need to apply the stress immediately BEFORE
                        ' going to the batch select
                        If StressNeeedPrecond And Not PreconAfterDeviceSelect Then
                            Precond.RunStress2(clsStress.StressMode.strStoreParams)
                            Precond.RunStress2(clsStress.StressMode.strRunStress)
                        End If
                        ' i = -1 makes SelectMeasRange return the previous gain selection in i.
                        ' SelectMeasRange(i) after the cycles restores it.
                        i = -1
                        SelectDeviceUnderTest(_DeviceType, SavedVals, False, BridgeCircuit)
                        SelectMeasRange(i)
                        ' UsedMeasureRange starts as the configured range. The best-range pass may
                        ' replace it.
                        UsedMeasureRange = MeasureRange
                        If CaptureBothChannels Then 'Set for both channels
                            SetIBias(CShort(2), False)
                        Else
                            SetIBias(algStep.CurChan, False)
                        End If
                        If StressNeeedPrecond And PreconAfterDeviceSelect Then
                            Precond.RunStress2(clsStress.StressMode.strStoreParams)
                            Precond.RunStress2(clsStress.StressMode.strRunStress)
                        End If

                        ' Pairs with Iterator.RestoreState in Finally.
                        Iterator.SaveState()

                        If Not AbortAfterStartTestFunc Is Nothing Then
                            AbortAfterStartTestFunc()
                            AbortTest = True
                        End If
                        ' Stress parameters are stored once here; the stress itself runs at the
                        ' start of every cycle.
                        If StressNeedStress Then Stress.RunStress2(clsStress.StressMode.strStoreParams)

                    End If
                    ' Both ends of the coarse sweep must be valid fields. Otherwise the cycle loop
                    ' exits before any sweep, and the state is restored.
                    If Not modMain.ValidateField(_SweepCenter - _CoarseSweep) Or Not modMain.ValidateField(_SweepCenter + _CoarseSweep) Then
                        AbortTest = True
                    End If
                    ' When the loop completes, cycle ends at _Cycles + 1. An early exit leaves it
                    ' lower, so endoftest runs only after a full set of cycles.
                    For cycle = 1 To _Cycles
                        If AbortTest Then Exit For
                        algStep.Cycle = cycle

                        'Go stress between cycles
                        If StressNeedStress Then
                            Stress.RunStress2(clsStress.StressMode.strRunStress)
                        End If

                        qst2001.PreampABHV(True)

                        If Not qst.QSTHardware.DualChanMode Then
                            ' The pattern and buffers are built on the first cycle only. Later
                            ' cycles reuse FieldBuf, and pdBufferSub has one column per cycle.
                            If cycle = 1 Then
                                Dim tu As TransvPatSetup
                                tu = New TransvPatSetup
                                tu.CoarseSweep = _CoarseSweep
                                tu.CoarseInc = _CoarseInc
                                tu.FineSweep = _FineSweep
                                tu.FineInc = _FineInc
                                tu.SweepCenter = _SweepCenter
                                tu.Polarity = qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.CurrentHead)

                                ' Best range: a full sweep at the largest range (select 4, 6500)
                                ' measures the swing. SelectBestMeasRange2 then picks the range,
                                ' and ModifyMeasRangeColParameter records it in the results.
                                If UseBestRange Then
                                    'Run a series of sweeps with large range
                                    'to determine the best range parameters

                                    qst2001.SetField(qst2001.FieldChannel, _MeasureMRRat)
                                    qst.Barx2G3Parameters.ResistanceGainSelect = 4 'confirm
                                    qst.Barx2G3Parameters.AmplitudeGainSelect = 4 'confirm
                                    UsedMeasureRange = 6500
                                    ' No data row is active during the baseline measurement.
                                    algStep.dataRow = -1
                                    Iterator.IterateAction(AddressOf AdjustOffsetMeasureR, False)
                                    ' The low-range input is selected when the range in use is
                                    ' below the threshold.
                                    qst2001.TCSplitSelectInput(UsedMeasureRange < LowRangeThreshold)
                                    'generate trapezoidal pattern

                                    If Not GenNProgTCFieldPattern(tu, TSF, _
                                            True, algStep.FieldBuf, _
                                            SwMode = QPSSplitLib.iSweepFieldIntrf.SweepMode.Classic) _
                                    Then AbortTest = True : Exit For
                                    qst2001.TCSplitSetAvg(_Average)
                                    Iterator.IterateAction(AddressOf ReDimPDBuffer2, True)
                                    DoRunTransfer(cycle)
                                    'Now that we know what the voltage is, lets select the best
                                    'range
                                    Iterator.IterateAction(AddressOf SelectBestMeasRange2, True)

                                    'Now modify the first column parameter of the coll group

                                    Iterator.IterateAction(AddressOf ModifyMeasRangeColParameter, True)

                                End If

                                ' The baseline DC voltage and amplitude are measured at
                                ' MeasureMRRAt with the final range; RescaleY subtracts this
                                ' baseline from every sweep.
                                qst2001.SetField(qst2001.FieldChannel, _MeasureMRRat)
                                algStep.dataRow = -1
                                Iterator.IterateAction(AddressOf AdjustOffsetMeasureR, False)
                                'Move to Field at measuring at ResistanceAt Field

                                qst2001.TCSplitSelectInput(UsedMeasureRange < LowRangeThreshold)
                                If Not GenNProgTCFieldPattern(tu, TSF, _
                                    False, algStep.FieldBuf, _
                                    SwMode = QPSSplitLib.iSweepFieldIntrf.SweepMode.Classic) _
                                Then AbortTest = True : Exit For           '15% run time

                                qst2001.TCSplitSetAvg(_Average)
                                Iterator.IterateAction(AddressOf ReDimPDBuffer2, True)
                            Else
                                ' On later cycles without dual-channel mode the mux address is
                                ' applied again; the saved addresses are discarded.
                                SelectMux(_DeviceType, Nothing, Nothing)
                            End If
                        End If


                        'Escape - the path does not exist until PreHeat is terminated

                        If Not qst2001.DualChanMode Then
                            ' The field is moved to the low end of the coarse sweep before the
                            ' transfer starts.
                            qst2001.SetField(qst2001.FieldChannel, -_CoarseSweep + _SweepCenter)
                        End If

                        ' A non-empty FileName loads data from that file instead of measuring.
                        If algStep.FileName <> "" Then
                            TransferFromFile(colResults(0), cycle, algStep.FileName)
                        Else
                            If qst2001.Present OrElse Me.dbgAlwaysRun Then DoRunTransfer(cycle)
                        End If
                        ' Every result is rescaled, stored and evaluated for this cycle before the
                        ' next stress and sweep.
                        Iterator.IterateAction(AddressOf endofcycle, True)

                        UTILS.QSTProgress(Me) = CSng(cycle / _Cycles)

                    Next


                    'Go stress between cycles
                    If StressNeedStress Then
                        Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                        StressNeedStress = False
                    End If
                    If StressNeeedPrecond Then
                        Precond.RunStress2(clsStress.StressMode.strrestoreparams)
                        StressNeeedPrecond = False
                    End If
                    If cycle > _Cycles Then Iterator.IterateAction(AddressOf endoftest, True)
                    'Restore values
                    If Not qst.QSTHardware.DualChanMode Then
                        SelectMeasRange(i)

                        ' Bias mode, pins, mux and reader bias are written back from SavedVals.
                        SelectDeviceUnderTest(_DeviceType, SavedVals, True, False)
                        qst2001.SetField(qst2001.FieldChannel, s1)

                    End If
                Catch ex As Exception
                    UTILS.ExceptionHandler("RunTest", ex, ErrModID)
                Finally
                    ' The sweep mode is set to the mode with numeric value 1 whatever mode the run
                    ' used.
                    FieldSplit.SetCustom("SweepFieldMode", False, CType(1, QPSSplitLib.iSweepFieldIntrf.SweepMode))

                    Iterator.RestoreState()

                    ' These flags are still set only if the restore above was not reached, for
                    ' example after an exception.
                    If StressNeedStress Then
                        Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                    End If

                    If StressNeeedPrecond Then
                        Precond.RunStress2(clsStress.StressMode.strrestoreparams)
                    End If
                    qst2001.DualChanMode = savedDualChanMode
                    qst2001.SensorsEnabled = savedCh
                    FieldSplit.StaticFieldX = Cbuf(0)
                    FieldSplit.StaticFieldY = Cbuf(1)
                    FieldSplit.StaticFieldZ = Cbuf(2)
                    FieldSplit.SetFieldAngle(amplbuf(0), amplbuf(1))
                    MRChan = MRchanSaved2
                    qst.QSTHardware.MRChannel = chan

                    ' ParameterList is cleared again so a list set during the run does not carry
                    ' into the next run.
                    iBias = ibiasSaved
                    ParameterList = Nothing
                    If ReaderSelected Then
                        _DeviceType = deviceTypeSaved
                        qst.ChannelManager.CurrentCustomChannel = devicenameSaved
                    End If

                End Try
            End If
        End If
	End Sub

    ''' <summary>
    ''' Gives the stress, preconditioning and result-definition objects this test's ID and setup
    ''' number before opening their storage, so their records are tied to this setup.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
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
    ''' Writes every setup value into this setup's row, adding the row if none exists, then stores
    ''' the sub-objects. The two try blocks are separate, so the update still runs if filling the
    ''' row fails.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Not Dbptr Is Nothing Then

            Dim dat As New DataTable
            Dim adp As New OleDb.OleDbDataAdapter("SELECT * FROM TransverseIBias_MagSNSR" _
                      & " WHERE Setup=" & CType(Setup, String), Dbptr)
            ' Bracket quoting lets the generated commands handle column names with spaces or
            ' reserved words. The command builder also supplies the insert for a new row.
            Dim cb As New OleDb.OleDbCommandBuilder(adp) With {.QuotePrefix = "[", .QuoteSuffix = "]"}
            Try
                Dbptr.Open()
                adp.UpdateCommand = cb.GetUpdateCommand
                If (adp.Fill(dat) = 0) Then
                    dat.Rows.Add()
                End If
                dat.Rows(0).Item("Setup") = Setup
                dat.Rows(0).Item("Cycles") = _Cycles
                dat.Rows(0).Item("Averages") = _Average
                dat.Rows(0).Item("ChartOption") = ChartOption
                dat.Rows(0).Item("CoarseSweep") = _CoarseSweep
                dat.Rows(0).Item("CoarseInc") = _CoarseInc
                dat.Rows(0).Item("FineSweep") = _FineSweep
                dat.Rows(0).Item("FineInc") = _FineInc
                dat.Rows(0).Item("SweepCenter") = _SweepCenter
                dat.Rows(0).Item("IBias") = _IBias
                dat.Rows(0).Item("DeviceType") = _DeviceType
                dat.Rows(0).Item("DeviceName") = _DevicelName
                dat.Rows(0).Item("MeasureRange") = MeasureRange
                dat.Rows(0).Item("AmpUnits") = _AmpUnits
                dat.Rows(0).Item("MeasureMRRAt") = _MeasureMRRat
                dat.Rows(0).Item("ForwCurveOpt") = ForwardCurveOption
                dat.Rows(0).Item("StressAfterDeviceSelect") = Me.PreconAfterDeviceSelect
                dat.Rows(0).Item("BridgeCircuit") = Me.BridgeCircuit
                dat.Rows(0).Item("VBias") = _vBias
                dat.Rows(0).Item("UseBestRange") = _UseBestRange
                dat.Rows(0).Item("ThermalComp") = _ThermalComp

                dat.Rows(0).Item("OffsetField") = OffsetField
                dat.Rows(0).Item("XYField") = XYField
                dat.Rows(0).Item("XYAngle") = XYAngle
                dat.Rows(0).Item("EnbSideField") = EnbSideField
                dat.Rows(0).Item("MRChan") = _MRChan

            Catch ex As Exception
                UTILS.ExceptionHandler("StoreParameters", ex, ErrModID)
            End Try

            Try
                adp.Update(dat)
                Me.Stress.StoreParametersNew(TestID, Setup)
                Me.Precond.StoreParametersNew(TestID, Setup)
                Me.ResultDefs.StoreParameters()
                Me.Iterator.StoreParameters()
            Catch ex As Exception
                UTILS.ExceptionHandler("StoreParameters2", ex, ErrModID)
            Finally
                If Dbptr.State <> ConnectionState.Closed Then
                    Dbptr.Close()
                End If

            End Try
        End If

    End Sub
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Display formatters for the Chart Option and Amp Units parameters. They index their label
    ''' arrays by the enum value.
    ''' </summary>
    Private Function charttypestr(ByVal idx As Object) As String

        Return ChartOptAr(idx)

    End Function
    Public Function ampunitstr(ByVal idx As Object) As String

        Return AmpUnitLabels(idx)

    End Function
    ''' <summary>
    ''' Computes the slope results centered on this cycle's measured HOffs instead of SweepCenter.
    ''' It builds them in madeResults with SkipUnitSet True and copies the enabled "HOffs" names
    ''' into rsOut under cycleNum. Nothing happens if the HOffs row is missing.
    ''' </summary>
    Private Sub addHoffsSlopeResult(ByVal rsOut As ResultNet, _
        ByVal fbuf() As Double, ByVal vbuf(,) As Double, ByVal cycleNum As Short)
        With ResultDefs
            Dim madeResults = New ResultNet
            Dim HOffs As Single
            Dim row As DataRow
            row = rsOut.Results.Rows.Find(myNV.HOffs)
            If Not row Is Nothing Then
                HOffs = row(7 + cycleNum)

                'make the madeResults and result table to the same count of columns
                While madeResults.Results.Columns.Count < rsOut.Results.Columns.Count
                    madeResults.Results.Columns.Add()
                End While

                'Check if the result is defined by the user
                Dim slopeType As clsResultsDefinition.RsltType = .ResultTypes(myRsType.slp)
                Dim col As List(Of String)
                Dim i, col_c As Integer
                col = slopeType.RsList

                For col_c = 0 To col.Count - 1
                    If .NativeResultsEnabled(HOffsPrefix & " " & col(col_c)) Then Exit For
                Next
                If col_c < col.Count Then
                    SkipUnitSet = True
                    'Hoffs column
                    CalcSlope(slopeType.TypeName, CStr(_FineSweep), HOffsPrefix, fbuf, vbuf, 1, Me.ResultDefs, HOffs, HOffs, madeResults)
                    SkipUnitSet = False
                    For i = 0 To madeResults.Results.Rows.Count - 1
                        If .NativeResultsEnabled(CType(madeResults.Results.Rows(i).Item(0), String)) Then
                            .AddNativeResult(rsOut, CType(madeResults.Results.Rows(i).Item(0), String), CType(madeResults.Results.Rows(i).Item(1), String), cycleNum)
                        End If
                    Next
                End If
            End If
        End With
    End Sub

    Public Property Iterator As clsIterator = New clsIterator(0) Implements iMultiChannel.Iterator

    ''' <summary>
    ''' Set by an outside controller before a run. RunTest reads the iBias entry once and clears the
    ''' list.
    ''' </summary>
    Private _CtrlParameterList As System.Collections.Generic.Dictionary(Of iQSTControlledParameters.Parameters, Single)
    Public Property ParameterList As System.Collections.Generic.Dictionary(Of iQSTControlledParameters.Parameters, Single) Implements iQSTControlledParameters.ParameterList
        Get
            Return _CtrlParameterList
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of iQSTControlledParameters.Parameters, Single))
            _CtrlParameterList = value
        End Set
    End Property


    ''' <summary>
    ''' Runs a complete RunTest for an iterator preview, keeping the callback only while that run
    ''' lasts.
    ''' </summary>
    Private Sub myIteratorListener(fc As System.Windows.Forms.MethodInvoker)
        AbortAfterStartTestFunc = fc
        RunTest()
        AbortAfterStartTestFunc = Nothing
    End Sub
    ''' <summary>
    ''' Column 0 holds field, followed by a For/Rev pair per cycle. For example, 3 cycles give For
    ''' 1, Rev 1 .. For 3, Rev 3, and endofcycle writes cycle n at 2n-1 and 2n. The results table
    ''' gets C2..Cn for cycles after the first.
    ''' </summary>
    Private Sub InitResult(ByVal rslt As ResultNet, ByVal tempvar As Object, _
  ByVal stateChanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim rs As DataColumnCollection
        Dim c As Integer

        rs = rslt.Data.Columns
        rs.Clear()
        Dim tv As clsTempVar = CType(tempvar, clsTempVar)
        rs.Add("Field (Oe)", GetType(Single))

        For c = 1 To _Cycles
            rs.Add("For " & c.ToString & "(" & AmpUnitLabels(_AmpUnits) & ")", GetType(Single))
            rs.Add("Rev " & c.ToString & "(" & AmpUnitLabels(_AmpUnits) & ")", GetType(Single))
        Next
        For c = 2 To _Cycles
            rslt.Results.Columns.Add("C" + c.ToString(), GetType(Single))
        Next
        rs = Nothing
        rslt.AddParameters(colParameters)
        rslt.AddStressParameters(Precond, Precond.ID)
        rslt.AddStressParameters(Stress, Stress.ID)
    End Sub
    ''' <summary>
    ''' Measures the DC voltage, rebalances offsets while skipping the field step, then reads the
    ''' baseline amplitude over 100 samples. BaseAmp is scaled by 1e6 to match pdBufferSub and
    ''' negated when the iterator inverts the ADC.
    ''' </summary>
    Private Sub AdjustOffsetMeasureR(ByVal rslt As ResultNet, ByVal tempVars As Object, _
    ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)

        ' Short 5 ms wait before measuring at the new field.
        System.Threading.Thread.Sleep(5)
        Dim inv As Single = 1
        If Iterator.Enabled And Iterator.invertADC Then inv = -1
        MeasureV(_DeviceType, tv)

        Dim save1 As Boolean = qst.QSTHardware.SkipFieldinAdjustoffset
        qst.QSTHardware.SkipFieldinAdjustoffset = True
        qst.QSTHardware.AdjustOffsetSmart(2, False)
        qst.QSTHardware.SkipFieldinAdjustoffset = save1
        qst.QSTHardware.HReadAmpDual(100, tv.AMR(0), tv.AMR(1), UsedMeasureRange < LowRangeThreshold)
        tv.HGOffset(0) = qst.QSTHardware.GetOffset(0)
        tv.HGOffset(1) = qst.QSTHardware.GetOffset(1)
        If (qst.QSTHardware.GetBias(0) < 0) Then tv.AMR(0) *= -1
        If (qst.QSTHardware.GetBias(1) < 0) Then tv.AMR(1) *= -1

        tv.BaseAmp(algStep.CurChan) = inv * 1000000 * tv.AMR(algStep.CurChan)
        tv.BaseAmp(algStep.notCurChan) = inv * 1000000 * tv.AMR(algStep.notCurChan)
    End Sub

    Private Sub ReDimPDBuffer2(ByVal rslt As ResultNet, ByVal tempVars As Object, _
      ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)

        ' Each field step needs room for the wasted samples plus the averaged ones.
        ReDimPDBuffer(algStep.FieldBuf, qst.QSTHardware.TCSplitWastedSamples + _Average, _Cycles, tv.pdBufferSub)
    End Sub

    ''' <summary>
    ''' Split-mode reading for one field step and one result. It sets the gain for the range,
    ''' restores offsets after a mux change, and reads the ADC averaged. Each channel is divided by
    ''' its gain and stored times 1e6 at row dataRow of the cycle column.
    ''' </summary>
    Private Sub MeasAmp(ByVal rslt As ResultNet, ByVal tempVars As Object, _
      ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim amplbuf(1) As Single
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim invt As Single = 1
        If Iterator.Active And Iterator.invertADC Then invt = -1
        qst.Barx2G3Parameters.ResetDCGain(UsedMeasureRange < LowRangeThreshold)
        If statechanged Then
            qst.QSTHardware.SetOffset(0, tv.HGOffset(0))
            qst.QSTHardware.SetOffset(1, tv.HGOffset(1))
            System.Threading.Thread.Sleep(5)
        End If
        qst.QSTHardware.HReadADCRet(_Average, 0, amplbuf(0), amplbuf(1))

        amplbuf(0) /= tv.VGain(0)
        amplbuf(1) /= tv.VGain(1)

        tv.pdBufferSub(0, algStep.dataRow, algStep.Cycle - 1) = invt * 1000000 * amplbuf(0)
        tv.pdBufferSub(1, algStep.dataRow, algStep.Cycle - 1) = invt * 1000000 * amplbuf(1)
    End Sub
    ''' <summary>
    ''' In the low range the gain is the main-board amplifier gain times the Barx2 DC gain,
    ''' otherwise the QST DC gain. This matches the two paths in TCSplitScaleWaveform.
    ''' </summary>
    Private Sub getGain(ByVal rslt As ResultNet, ByVal tempVars As Object, _
      ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        qst.Barx2G3Parameters.ResetDCGain(UsedMeasureRange < LowRangeThreshold)

        If (Me.UsedMeasureRange >= LowRangeThreshold) Then
            tv.VGain(0) = qst.QSTHardware.DCVGain(0)
            tv.VGain(1) = qst.QSTHardware.DCVGain(1)
        Else
            tv.VGain(0) = qst.MainBoardParameters.AmpGain(0) * qst.Barx2G3Parameters.DCVGain(0)
            tv.VGain(1) = qst.MainBoardParameters.AmpGain(1) * qst.Barx2G3Parameters.DCVGain(1)
        End If
    End Sub

    ''' <summary>
    ''' Classic-mode capture. When needed the hardware channel is set to MR1MR2 for the capture and
    ''' restored afterwards. The capture call receives the 1-based cycle number, while scaling and
    ''' extraction use column Cycle - 1.
    ''' </summary>
    Private Sub FastMeasureAmp(ByVal rslt As ResultNet, ByVal tempVars As Object, _
        ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim qt As QST2001Plus = qst.QSTHardware
        Dim SaveCh As Short
        SaveCh = qt.MRChannel
        If Not qt.DualChanMode Then
            If qt.TesterConfig <> CONFIGHSA AndAlso Not qst.Barx2G3Parameters.PinMuxPresent Then qt.MRChannel = MR1MR2

            If qst.Barx2G3Parameters.PinMuxPresent AndAlso qst.Barx2G3Parameters.PinMux.State = iPinMuxControl.MuxState.MVX Then qt.MRChannel = MR1MR2
            qt.TCSplitSetAvg(_Average)

            qt.TCSplitCaptureWaveform(tv.pdBufferSub, algStep.Cycle, 1)
            TCSplitScaleWaveform(tv.pdBufferSub, algStep.Cycle - 1, UsedMeasureRange < LowRangeThreshold)

            qt.MRChannel = SaveCh
        End If
        ExtractX(algStep.FieldBuf, algStep.Cycle - 1, tv.pdBufferSub, tv.rawVoltBuf)
    End Sub
    ''' <summary>
    ''' Finds the rise and fall in FieldBuf and fills VoltBuf with the forward curve in column 0 and
    ''' the reverse curve in column 1, row-aligned by field. Example: FieldBuf
    ''' -2,-1,0,1,2,1,0,-1,-2,-1,0 gives iter1 2, SweepSide 4 and maxidx 8. Both curves then cover
    ''' -2..2, the reverse written backwards.
    ''' </summary>
    Private Sub postSweepExtractData(ByVal rslt As ResultNet, ByVal tempVars As Object, _
    ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim h1, leng, maxidx, iter1, iter2, iter3, SweepSide As Integer

        Dim qst2001 = qst.QSTHardware
        Dim rsltVR As Single
        'voltage values only
        Dim tmpmr As Single = 0


        leng = Me.algStep.FieldBuf.GetUpperBound(0) + 1


        ' iter1 advances while each point is closer to the final field value than the one before,
        ' ending where the pattern first reaches that level.
        Dim comp As Double = Me.algStep.FieldBuf(leng - 1)
        iter1 = 0
        For iter2 = 1 To leng - 1
            If Math.Abs(Me.algStep.FieldBuf(iter2) - comp) < Math.Abs(Me.algStep.FieldBuf(iter1) - comp) Then
                iter1 = iter2
            Else
                Exit For
            End If
        Next
        If ThermalComp = True Then
            ' Thermal compensation runs on the raw buffer from iter1 on, before the curves are
            ' split.
            DoThermalComp(tv.rawVoltBuf, iter1)
        End If

        'Find the first Low Max curve relative to the HighMaxVoltage
        For iter2 = iter1 + 1 To leng - 2
            If Me.algStep.FieldBuf(iter2) <= Me.algStep.FieldBuf(iter2 - 1) Then Exit For
        Next

        SweepSide = iter2 - 1

        'Find end of loop
        For iter3 = SweepSide + 1 To leng - 2
            If Me.algStep.FieldBuf(iter3) >= Me.algStep.FieldBuf(iter3 - 1) Then Exit For
        Next
        maxidx = iter3 - 1

        tmpmr = 0
        If Not AbortTest Then
            Select Case qst2001.FieldPolarity
                Case 1
                    ' The inductive pickup is added to the forward and subtracted from the reverse
                    ' curve. Its sign follows the field polarity, and any other polarity value
                    ' leaves it 0.
                    rsltVR = qst2001.GetInductivePickup
                Case 0
                    rsltVR = -qst2001.GetInductivePickup
            End Select
            Dim idx As Integer
            Dim r1 As Integer
            Dim tmpV As Single
            With rslt.Data
                'calculate total number of samples
                r1 = maxidx - SweepSide + 1

                ReDim tv.VoltBuf(0 To r1 - 1, 1)
                ReDim Me.algStep.ExtractedFBuf(0 To r1 - 1)

                idx = 0
                If Me.ForwardCurveOption = eForwCurveOpt.Spliced Then
                    ' Spliced forward curve: the tail after the trough up to the next-to-last
                    ' point, then the rising segment from iter1 to the peak.
                    For h1 = maxidx To leng - 2
                        Me.algStep.ExtractedFBuf(idx) = Me.algStep.FieldBuf(h1)

                        tmpV = tv.rawVoltBuf(h1) - tmpmr
                        tv.VoltBuf(idx, NORMAL) = tmpV + rsltVR
                        idx += 1
                    Next
                    For h1 = iter1 To SweepSide
                        Me.algStep.ExtractedFBuf(idx) = Me.algStep.FieldBuf(h1)
                        tmpV = tv.rawVoltBuf(h1) - tmpmr
                        tv.VoltBuf(idx, NORMAL) = tmpV + rsltVR
                        idx += 1
                    Next
                Else
                    For h1 = 0 To SweepSide
                        Me.algStep.ExtractedFBuf(idx) = Me.algStep.FieldBuf(h1)
                        tmpV = tv.rawVoltBuf(h1) - tmpmr
                        tv.VoltBuf(idx, NORMAL) = tmpV + rsltVR
                        idx += 1
                    Next
                End If

                ' The reverse curve is written from the last forward row down to row 0, so row k
                ' of both columns refers to the same field.
                For h1 = SweepSide To maxidx
                    tmpV = tv.rawVoltBuf(h1) - tmpmr
                    idx -= 1
                    tv.VoltBuf(idx, REVERSE) = tmpV - rsltVR
                Next


            End With
        End If
    End Sub
    ''' <summary>
    ''' Turns this cycle's buffer into stored data and results. Measured data is mirrored if needed,
    ''' rescaled and written to this cycle's For/Rev columns, with infinities stored as NaN. File
    ''' data is read back from those columns. The native and user results are computed after that.
    ''' </summary>
    Private Sub endofcycle(ByVal rslt As ResultNet, ByVal tempVars As Object, _
        ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)

        Dim i As Short = algStep.Cycle

        Dim idx As Integer, idxF, idxR As Integer

        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        idxF = 1 + (2 * (i - 1))
        idxR = idxF + 1

        If Me.algStep.FileName = "" Then


            If qst.SystemParameters.SoftwareFieldReverse Then
                MirrorTransfer(tv.VoltBuf)
            End If


            RescaleY(tv.VoltBuf, tv)

            'Voltage primary result storage
            If (i = 1) Then
                ' Field rows are added only on the first cycle; later cycles fill their columns in
                ' the same rows.
                For idx = 0 To algStep.ExtractedFBuf.GetUpperBound(0)
                    rslt.Data.Rows.Add(algStep.ExtractedFBuf(idx))
                Next
            End If

            For idx = 0 To tv.VoltBuf.GetUpperBound(0)
                With rslt.Data.Rows(idx)
                    .Item(idxF) = IIf(Double.IsInfinity(tv.VoltBuf(idx, 0)), Double.NaN, tv.VoltBuf(idx, 0))
                    .Item(idxR) = IIf(Double.IsInfinity(tv.VoltBuf(idx, 1)), Double.NaN, tv.VoltBuf(idx, 1))
                End With
            Next
        Else
            ReDim algStep.ExtractedFBuf(rslt.Data.Rows.Count - 1)
            ReDim tv.VoltBuf(rslt.Data.Rows.Count - 1, 1)
            For idx = 0 To algStep.ExtractedFBuf.GetUpperBound(0)
                algStep.ExtractedFBuf(idx) = rslt.Data.Rows(idx).Item(0)
                tv.VoltBuf(idx, NORMAL) = rslt.Data.Rows(idx).Item(idxF)
                tv.VoltBuf(idx, REVERSE) = rslt.Data.Rows(idx).Item(idxR)
            Next
        End If

        CalcTransferNew(rslt, algStep.ExtractedFBuf, tv)

        CalculateUserResults(rslt, algStep.ExtractedFBuf, tv)

        ' In the Multi chart outside iterator runs, each cycle's pair is plotted as soon as it is
        ' ready.
        If Not Iterator.Active AndAlso ChartOption = eChartOptions.Multi Then
            Dim rcnt As Integer = Iterator.colResultCount(rsltIDX)

            RaiseNewDataAvailable(rcnt, idxF, -1, idxF - 1)

            RaiseNewDataAvailable(rcnt, idxR, -1, idxR - 1)
        End If
    End Sub

    ''' <summary>
    ''' Runs after all cycles for each result. It publishes the chart series for the chart option,
    ''' computes statistics, normalization, grading and run info, and logs the result. The log step
    ''' is skipped after an abort, and in production mode also for result index 0.
    ''' </summary>
    Private Sub endoftest(ByVal rslt As ResultNet, ByVal tempVars As Object, _
            ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim idx As Integer
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        idx = Iterator.colResultCount(rsltIDX)

        If ChartOption = eChartOptions.AvgCurve Then
            'Select Average Amplitude and Average Resistance result regardless
            'of the number of cycles
            If _Cycles > 1 Then
                ' With several cycles the raw data is averaged first, so columns 1 and 2 hold the
                ' averaged curves.
                Call rslt.GetRawAvg(2)
            End If
            RaiseNewDataAvailable(idx, 1, -1, 0)
            RaiseNewDataAvailable(idx, 2, -1, 1)
        ElseIf ChartOption = eChartOptions.RangeCurve Then
            'Create four series: Fmin Amplitude, Fmin Resistance, 
            'Fmax Amplitude Fmax Resistance.
            'Use only the first two series if one cycle was selected.
            If _Cycles > 1 Then
                UTILS.GetRawRange(rslt, 2)
                RaiseNewDataAvailable(idx, 1, -1, 0)
                RaiseNewDataAvailable(idx, 2, -1, 1)
                RaiseNewDataAvailable(idx, 3, -1, 2)
                RaiseNewDataAvailable(idx, 4, -1, 3)
                Dim un As String = "(" & AmpUnitLabels(_AmpUnits) & ")"
                ' After GetRawRange the first four data columns hold the range curves, so they are
                ' renamed to match.
                rslt.Data.Columns(1).ColumnName = "Fmin " & un
                rslt.Data.Columns(2).ColumnName = "Rmin " & un
                rslt.Data.Columns(3).ColumnName = "Fmax " & un
                rslt.Data.Columns(4).ColumnName = "Rmax " & un
            Else
                RaiseNewDataAvailable(idx, 1, -1, 0)
                RaiseNewDataAvailable(idx, 2, -1, 1)
            End If
		ElseIf Iterator.Active And ChartOption = eChartOptions.Multi Then
			For i As Integer = 1 To rslt.Data.Columns.Count - 1 Step 2
				RaiseNewDataAvailable(idx, i, -1, i - 1)
				RaiseNewDataAvailable(idx, i + 1, -1, i)
			Next

        End If
        rslt.CalcStats2(False, 1)
		modMain.qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rslt)
		RaiseNewResultsAvailable(New Integer() {rsltIDX})
        qst.GradingParameters.GradeTestNet2(Me, rsltIDX)
		rslt.AddInfo2(Me, algStep.sw.ElapsedTimems / 1000, qst.QuasiParameters.CurInfo)

		RaiseNewInfoAvailable()

        If Not AbortTest Then
            If rsltIDX > 0 Or Not qst.QuasiParameters.ProductionMode Then
                qst.QuasiParameters.LogResults2(Me, rsltIDX, 1, 1, True)
            End If
        End If

    End Sub
    'Extract X axis for multi field
    Private Sub ExtractXManual(ByVal rslt As ResultNet, ByVal tempVars As Object, _
            ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)
        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Try
            Dim idx, col, rowcount As Integer
            Dim ch As Short
            ' The hardware's MR channel selects which channel's samples become the curve.
            ch = qst.QSTHardware.MRChannel
            rowcount = Me.algStep.FieldBuf.GetUpperBound(0) + 1
            ReDim tv.rawVoltBuf(rowcount - 1)
            col = algStep.Cycle - 1
            For idx = 0 To rowcount - 1
                tv.rawVoltBuf(idx) = tv.pdBufferSub(ch, idx, col)
            Next

        Catch ex As Exception
            UTILS.ExceptionHandler("ExtractXManual", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' In bridge mode the current is not used, so it displays as NaN; vbiasCond does the same for
    ''' the voltage otherwise.
    ''' </summary>
    Private Function ibiasCond(ByVal v As Object) As String
        If _BridgeCircuit Then
            Return Single.NaN.ToString
        End If
        Return iBias.ToString("F1")
    End Function
    Private Function vbiasCond(ByVal v As Object) As String
        If Not _BridgeCircuit Then
            Return Single.NaN.ToString
        End If
        Return VBias.ToString("F1")
    End Function
	Private Function GetVoltages() As Boolean

		Return False
	End Function

	''' <summary>
	''' When best range picked a different range, the "Measure Range" parameter of the result
	''' becomes "configured {used}", for example "1000 {300}".
	''' </summary>
	Private Sub ModifyMeasRangeColParameter(ByVal rslt As ResultNet, ByVal tempVars As Object, _
			 ByVal statechanged As Boolean, ByVal rsltIDX As Short, ByVal mux As clsMuxState)

        Dim tv As clsTempVar = CType(tempVars, clsTempVar)
        Dim idx As Integer = 0
        Dim lValu As New List(Of KeyValuePair(Of String, Object))
        If MeasureRange <> UsedMeasureRange Then
            For idx = 0 To rslt.Parameters.Count - 1
                lValu = New List(Of KeyValuePair(Of String, Object))
                lValu.Add(rslt.Parameters(idx))
                For Each par In lValu
                    If par.Key = "Measure Range" Then
                        rslt.Parameters(idx) = New KeyValuePair(Of String, Object)("Measure Range", MeasureRange & " {" & UsedMeasureRange & "}")
                    End If
                Next
            Next

        End If
	End Sub

    ''' <summary>
    ''' Removes a linear drift between vb(index0) and the last point. It adds a ramp that starts at
    ''' DR/2 and falls by DR/count per point. For example, index0 0 and five points from 0 to 10
    ''' give offsets 5, 3, 1, -1, -3.
    ''' </summary>
    Private Sub DoThermalComp(ByRef vb() As Double, ByVal index0 As Integer)
        Dim DR As Single
        Dim j As Integer
        Dim tLen As Single
        Dim lasIdx, i As Integer
        Dim mStart As Boolean

        lasIdx = vb.Length - 1

        mStart = vb(lasIdx) > vb(index0)
        DR = Math.Abs(CSng(vb(index0) - vb(lasIdx)))
        tLen = DR / (vb.Length - index0)
        j = 0
        ' When the end is higher than the start the ramp is added, otherwise it is subtracted.
        If mStart Then
            For i = index0 To lasIdx
                vb(i) += DR / 2 - (j * tLen)
                j += 1
            Next
        Else
            For i = index0 To lasIdx
                vb(i) -= (DR / 2 - (j * tLen))
                j += 1
            Next

        End If
    End Sub
End Class
