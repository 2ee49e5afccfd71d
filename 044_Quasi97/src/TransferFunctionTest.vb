' Runs a magnetic transfer-curve test. The field is swept between SweepFrom and SweepTo in
' SweepInc steps and back again, and each cycle's readings are stored in Data as a field column
' plus a forward (F) and a reverse (R) column. For each cycle, RunTestCustom applies stress,
' measures bias and fills the curve through DoRunFastTransferSplit, DoRunTransfer or
' TransferFromFile. It then rescales the curve for AmpUnits and runs the matching CalcTransfer
' method and EvaluateUserFunctions. Parameters persist in one row per Setup and TestID, so
' SetDBase must come before RestoreParameters and StoreParameters. The sweep setters round to
' SweepInc, so set SweepInc first.
Option Strict On
Option Explicit On

Public Class TransferFunctionTest
    Inherits clsQSTTestNET
    ''' <summary>
    ''' Module prefix handed to ExceptionHandler, together with the method name, in each catch block
    ''' of this class.
    ''' </summary>
    Const ErrModId As String = "TransferFunctionTest: "
    ''' <summary>
    ''' Connection set by SetDBase through GenericSetDBase. RestoreParameters, StoreParameters and
    ''' RemoveRecord do nothing while it is Nothing, and RemoveRecord sets it back to Nothing after
    ''' deleting the row.
    ''' </summary>
    Protected DBPtr As OleDb.OleDbConnection
    ''' <summary>
    ''' Table name for the parameter row. It equals SharedTestID, so the same text serves as the
    ''' table name and as the TestID key value in the WHERE clauses.
    ''' </summary>
    Protected MyTable As String = SharedTestID

    ''' <summary>
    ''' Backing fields for the public parameters. The property setters validate and round these
    ''' values, but RestoreParameters loads them straight from the database. Stored values therefore
    ''' skip those checks until ValidateSlopeRanges and the MeasureAt clamp in RunTestCustom run.
    ''' </summary>
    Protected mvarAverages As Short
    ''' <summary>
    ''' Starts at 0; the constructor sets it to 1, and the Cycles setter keeps it between 1 and
    ''' 1000.
    ''' </summary>
    Protected mvarCycles As Short = 0
    Protected mvarMeasureAt As Single
    Protected mvarSlopeFieldRange As Single
    Protected mvarSweepFrom As Single
    Protected mvarSweepInc As Single
    Protected mvarSweepTo As Single
    Protected mvarSymmetrical As Boolean

    'added for bj derivative variation
    Protected mvarMaxSlopeFieldRange As Single

    ''' <summary>
    ''' Point count written by GetMAxFieldBuff: the larger of twice the sweep's point count and the
    ''' longest Data table held in colResults.
    ''' </summary>
    Protected MAxFieldBuff As Short
    ''' <summary>
    ''' Window step in Oe for the max-slope scan. GetMaxSlopeStep reads it only when
    ''' UseDefaultMaxSlopeStep is False.
    ''' </summary>
    Protected mvarMaxSlopeStep As Single
    ''' <summary>
    ''' Half-width in Oe around zero field. Inside it, the max-slope scan also tracks the largest
    ''' deviation of a window slope from the zero-field slope.
    ''' </summary>
    Protected mvarMaxSlopeVariationFieldRange As Single

    ''' <summary>
    ''' Selects three things: the result labels written by UpdateResultUnits, the rescaling of raw
    ''' data in RunTestCustom, and which CalcTransfer method runs. It is stored as a byte in the
    ''' AmpUnits column.
    ''' </summary>
    Protected mvarAmpUnits As eAmpUnits

    ''' <summary>
    ''' Two DC offsets indexed by channel number (0 or 1). On cycle 1, RunTestCustom fills them with
    ''' HReadAmp times 1,000,000 when AmpUnits is Ohm or mV. In those units, DoRunFastTransferSplit
    ''' then subtracts the entry for MRChannel And 1 from every point.
    ''' </summary>
    Protected AmpDCOffs(1) As Double

    ''' <summary>
    ''' Holds the display name of each native result. UpdateResultUnits rewrites the names for the
    ''' current AmpUnits and ResDef registers them. The CalcTransfer methods pass these same strings
    ''' as result keys, so the names must be refreshed and re-registered together.
    ''' </summary>
    Protected NR As New NRStructure

    Private pdBuffercol As New Collection
    ''' <summary>
    ''' Capture buffer. ReDimPDBuffer2 sizes it on cycle 1, TCSplitCaptureWaveform fills it, and
    ''' DoRunFastTransferSplit turns it into VoltBuf through ExtractWaveform.
    ''' </summary>
    Private pdBufferSub(,,) As Single
    ''' <summary>
    ''' Passed to GenerateTriangleWave in RunTestCustom and to ExtractWaveform in
    ''' DoRunFastTransferSplit. After extraction it is read as one amplitude per point, indexed in
    ''' step with FieldBufFull and FieldBuf.
    ''' </summary>
    Private VoltBuf() As Double

    Public Const NumberOfSetupsRun As Short = 1

    ''' <summary>
    ''' Declared WithEvents so that ResDef_ValidateParameter can handle its ValidateParameter event.
    ''' It is created in the constructor, and the AmpUnits setter needs it to exist.
    ''' </summary>
    Public WithEvents ResDef As clsResultsDefinition

    ''' <summary>
    ''' Stress conditions for the test. RunTestCustom stores the current conditions, applies stress
    ''' before cycle 1 or before every cycle, and afterwards restores what it stored. Its records
    ''' follow this test's Setup and TestID.
    ''' </summary>
    Public Stress As New clsStress

    ''' <summary>
    ''' When True, GetMaxSlopeStep returns half of MaxSlopeFieldRange, and the MaxSlopeStep setter
    ''' stores values without range checks.
    ''' </summary>
    Public Property UseDefaultMaxSlopeStep As Boolean

    ''' <summary>
    ''' Gates the windowed max-slope scan in the CalcTransfer methods. When False, the max slope,
    ''' its percentages, the slope variation and their field positions are all reported as 0.
    ''' </summary>
    Public Property MaxSlopeEnable As Boolean

    ''' <summary>
    ''' When True, plot events are raised after each cycle. When False, they are raised once after
    ''' all cycles, following GetRawAvg when there is more than one cycle.
    ''' </summary>
    Public Property CurvePerCycle As Boolean
    ''' <summary>
    ''' When True and stress is enabled, stress is run before every cycle; otherwise it runs only
    ''' before cycle 1.
    ''' </summary>
    Public Property StressEachCycle As Boolean

    ''' <summary>
    ''' Returned by TestID and used as the database table name through MyTable.
    ''' </summary>
    Public Const SharedTestID As String = "Transverse"

    ''' <summary>
    ''' Shared across all instances. When True, ConvertRawData replaces each run's Data with one
    ''' amplitude column per cycle, holding the forward points followed by the reverse points.
    ''' </summary>
    Public Shared LegacyRawDataFormat As Boolean = False

    ''' <summary>
    ''' True when the current amplifier gain value is negative. DoRunFastTransferSplit passes the
    ''' inverse of this flag to the split input selection and to the scaling. In the Ohm and mV
    ''' rescaling in RunTestCustom, this flag drops the BiasR times bias offset term.
    ''' </summary>
    Private ReadOnly Property UseLowGain As Boolean
        Get
            Return SysParams.SysVolatileCurrent.AmpGain < 0
        End Get
    End Property

    ''' <summary>
    ''' The setter accepts only uV, Ohm and mV (Volts shares uV's value); any other value is ignored
    ''' without a message.
    ''' </summary>
    Public Property AmpUnits As eAmpUnits
        Get
            Return mvarAmpUnits
        End Get
        Set(value As eAmpUnits)
            Select Case value
                Case eAmpUnits.uV, eAmpUnits.Ohm, eAmpUnits.mV
                    mvarAmpUnits = value
                    ' The result definitions are stored, the native result names are re-registered
                    ' with the new unit labels, and the definitions are restored. colResultNames
                    ' is then refilled from them, so this setter needs ResDef to exist.
                    ResDef.StoreParameters()
                    UpdateResultUnits(NR)
                    ResDef.RegisterAllNativeResults(NR)
                    ResDef.RestoreParameters()
                    ResDef.FillColResultNames(colResultNames)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the absolute value only when it lies between MaxSlopeFieldRange and the
    ''' smaller of |SweepFrom| and SweepTo. Example: with SweepFrom -300, SweepTo 200 and
    ''' MaxSlopeFieldRange 20, -50 is stored as 50, while 250 is rejected and the old value kept.
    ''' </summary>
    Public Property MaxSlopeVariationFieldRange As Single
        Get
            Return mvarMaxSlopeVariationFieldRange
        End Get
        Set(value As Single)
            'added to meet slope variation requirement [test 63]
            Dim tmp = ValidateItemExcep(Math.Abs(value), MaxSlopeFieldRange, Math.Min(Math.Abs(SweepFrom), SweepTo), TestID & ": MaxSlopeFieldRange")
            If tmp Then mvarMaxSlopeVariationFieldRange = Math.Abs(value)
        End Set
    End Property

    ''' <summary>
    ''' With UseDefaultMaxSlopeStep set, the value is kept as given, though GetMaxSlopeStep then
    ''' ignores it. Otherwise it must lie between SweepInc and MaxSlopeFieldRange, and a rejected
    ''' value is replaced by SweepInc rather than kept. Example: with SweepInc 1 and
    ''' MaxSlopeFieldRange 20, a value of 30 stores 1.
    ''' </summary>
    Public Property MaxSlopeStep() As Single
        Get
            Return mvarMaxSlopeStep
        End Get
        Set(value As Single)
            If UseDefaultMaxSlopeStep Then
                mvarMaxSlopeStep = value
            Else
                If modMain.ValidateItemExcep(value, mvarSweepInc, mvarMaxSlopeFieldRange, TestID & ": Max Slope Step") Then
                    mvarMaxSlopeStep = value
                Else
                    mvarMaxSlopeStep = mvarSweepInc
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Turning this on sets SweepTo to -SweepFrom directly, bypassing the SweepTo checks; turning
    ''' it off leaves SweepTo as it is. Example: SweepFrom -300 makes SweepTo 300.
    ''' </summary>
    Public Property Symmetrical As Boolean
        Get
            Return mvarSymmetrical
        End Get
        Set(value As Boolean)
            mvarSymmetrical = value
            If mvarSymmetrical Then
                mvarSweepTo = (mvarSweepFrom * -1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Negative input is made positive and validated between 10 Oe and the hardware maximum. It is
    ''' then cut to a whole number of SweepInc steps by integer division in thousandths, which is
    ''' why SweepInc must be set first. Example: SweepInc 2.5 and value 301.2 give 301200 \ 2500 =
    ''' 120 steps, stored as 300. Finally, MeasureAt is pulled down to the smaller sweep end if it
    ''' exceeds it.
    ''' </summary>
    Public Property SweepTo As Single
        Get
            Return mvarSweepTo
        End Get
        Set(value As Single)
            If value < 0 Then value *= -1
            If modMain.ValidateItemExcep(value, 10, CurHdw.MaxField, TestID & ": Sweep To") Then
                mvarSweepTo = (CLng((1000 * value)) \ CLng((1000 * mvarSweepInc))) * mvarSweepInc
                If mvarMeasureAt > Math.Min(Math.Abs(mvarSweepFrom), Math.Abs(mvarSweepTo)) Then
                    mvarMeasureAt =
                        Math.Min(Math.Abs(mvarSweepFrom), Math.Abs(mvarSweepTo))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The lower bound is field gain times field DAC resolution. The upper bound depends on
    ''' hardware feature bits: 50 with bits 4 and 64, 5 with bit 4 alone, otherwise the whole sweep
    ''' span. Example: SweepFrom -300 and SweepTo 300 without bit 4 allow up to 600. SweepFrom and
    ''' SweepTo are not re-rounded when this changes.
    ''' </summary>
    Public Overridable Property SweepInc As Single
        Get
            Return mvarSweepInc
        End Get
        Set(value As Single)
            Dim fg As Single = CurHdw.FieldGain * CurHdw.FieldDacRes
            Dim maxInc As Single
            If (CurHdw.CheckFeatureBit(4)) Then
                If (CurHdw.CheckFeatureBit(64)) Then
                    maxInc = 50
                Else
                    maxInc = 5
                End If
            Else
                maxInc = Math.Abs(mvarSweepTo - mvarSweepFrom)
            End If
            If modMain.ValidateItemExcep(value, fg, maxInc, TestID & ": Sweep Inc") Then
                mvarSweepInc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Positive input is made negative and validated between the hardware minimum field and -10 Oe.
    ''' It is cut to whole SweepInc steps by integer division in hundredths, where SweepTo uses
    ''' thousandths. Integer division truncates toward zero, so the magnitude never grows. Example:
    ''' SweepInc 2.5 and value -301.2 give -30120 \ 250 = -120, stored as -300. MeasureAt is then
    ''' clamped, and with Symmetrical set, SweepTo becomes 300 without its own validation.
    ''' </summary>
    Public Property SweepFrom As Single
        Get
            Return mvarSweepFrom
        End Get
        Set(value As Single)
            If value > 0 Then value *= -1
            If modMain.ValidateItemExcep(value, CurHdw.MinField, -10, TestID & ": Sweep From") Then
                mvarSweepFrom = (CLng((100 * value)) \ CLng((100 * mvarSweepInc))) * mvarSweepInc
                If mvarMeasureAt > Math.Min(Math.Abs(mvarSweepFrom), Math.Abs(mvarSweepTo)) Then
                    mvarMeasureAt =
                        Math.Min(Math.Abs(mvarSweepFrom), Math.Abs(mvarSweepTo))
                End If
                If mvarSymmetrical Then
                    mvarSweepTo = (mvarSweepFrom * -1)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepted only between the sweep ends as currently stored. Changing the sweep later may clamp
    ''' this value again inside the sweep setters.
    ''' </summary>
    Public Property MeasureAt As Single
        Get
            Return mvarMeasureAt
        End Get
        Set(value As Single)
            If modMain.ValidateItemExcep(value, Math.Min(mvarSweepFrom, mvarSweepTo), Math.Max(mvarSweepTo, mvarSweepFrom),
                                         TestID & ": Measure At") Then
                mvarMeasureAt = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Validated between the smallest of |SweepTo|, |SweepFrom| and 10, and the larger sweep
    ''' magnitude. Example: SweepFrom -300 and SweepTo 200 allow 10 to 300; ValidateSlopeRanges
    ''' later caps the value at 200 before a run.
    ''' </summary>
    Public Property SlopeFieldRange As Single
        Get
            Return mvarSlopeFieldRange
        End Get
        Set(value As Single)
            Dim minRange As Single = Math.Min(Math.Abs(mvarSweepTo), 10)
            minRange = Math.Min(Math.Abs(mvarSweepFrom), minRange)
            If modMain.ValidateItemExcep(value, minRange, Math.Max(Math.Abs(mvarSweepTo), Math.Abs(mvarSweepFrom)),
                                         TestID & ": Slope Field Range") Then
                mvarSlopeFieldRange = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same bounds as SlopeFieldRange. It sets the width of each max-slope window and, through
    ''' GetMaxSlopeStep, the default window step.
    ''' </summary>
    Public Property MaxSlopeFieldRange As Single
        Get
            Return mvarMaxSlopeFieldRange
        End Get
        Set(value As Single)
            Dim minRange As Single = Math.Min(Math.Abs(mvarSweepTo), 10)
            minRange = Math.Min(Math.Abs(mvarSweepFrom), minRange)
            If modMain.ValidateItemExcep(value, minRange, Math.Max(Math.Abs(mvarSweepTo), Math.Abs(mvarSweepFrom)),
                                         TestID & ": Max Slope Field Range") Then
                mvarMaxSlopeFieldRange = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts 1 to 1000 and narrows the value to Short. It sets how many F/R column pairs and
    ''' result columns RunTestCustom creates.
    ''' </summary>
    Public Overrides Property Cycles As Integer
        Get
            Return mvarCycles
        End Get
        Set(value As Integer)
            If modMain.ValidateItemExcep(value, 1, 1000, TestID & ": Cycles") Then
                mvarCycles = CShort(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Number of readings averaged per point, from 1 to 100. It is also passed as the averaging
    ''' count to the split capture and to the resistance measurement.
    ''' </summary>
    Public Property Average As Short
        Get
            Return mvarAverages
        End Get
        Set(value As Short)
            If modMain.ValidateItemExcep(value, 1, 100, TestID & ": Averages") Then
                mvarAverages = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Names that carry no amplitude unit are written first; the amplitude-dependent names follow,
    ''' chosen by AmpUnits. Slope labels stay in uV/Oe for mV and use mOhm/Oe for Ohm, because
    ''' CalcTransfermV and CalcTransferRes multiply slopes by 1000 before reporting them.
    ''' </summary>
    Private Sub UpdateResultUnits(ByRef unVar As NRStructure)
        unVar.Bias = "Bias Current (mA)"
        unVar.Resistance = "Resistance (Ohm)"
        unVar.PkPkAsym = "Pk-Pk Asym (%)"
        unVar.BJumpPerc = "Barkh. Jump (%)"
        unVar.BJAt = "Barkh. Jump At (Oe)"
        unVar.HystPerc = "Hysteresis (%)"
        unVar.MaxHystAt = "Max Hyst At (Oe)"
        unVar.AsymAtTest = "Asym At Test (%)"
        unVar.HystAtTestPerc = "Hyst. At Test (%)"
        unVar.BJAtTestoAmp = "Barkh. At Test/Amp At Test (%)"
        unVar.BJAtTestPerc = "Barkh. Jump At Test (%)"
        unVar.MeasAt = "Measure At (Oe)"
        unVar.BiasPt = "Bias Point (%)"
        unVar.DeltaR = "Delta R/R (%)"
        unVar.BiasAngle = "Bias Angle (Deg)"
        unVar.MaxSlopePerc = "Max Slope (%)"
        unVar.MaxSlopeAt = "Max Slope At (Oe)"
        unVar.PreampAmpAtTest = "Preamp Amp At Test (mV)"
        unVar.MinAmpAtTest = "Min Amp At Test (mV)"
        unVar.MaxAmpAtTest = "Max Amp At Test (mV)"
        unVar.MSSignedPerc = "Max Slope (Signed) (%)"
        unVar.BJFwdAt = "Barkh. Jump Fwd At (Oe)"
        unVar.BJRevAt = "Barkh. Jump Rev At (Oe)"
        unVar.MSlopeVarAt = "Max Slope Variation At (Oe)"

        ' Besides the AmpUnits setter, this runs from the constructor and from RestoreParameters.
        Select Case mvarAmpUnits
            Case eAmpUnits.uV
                unVar.MinAmp = "Min (uV)"
                unVar.MaxAmp = "Max (uV)"
                unVar.PkPkAmp = "Pk-Pk Amp (uV)"
                unVar.BJ = "Barkh. Jump (uV)"
                unVar.Hyst = "Hysteresis (uV*Oe)"
                unVar.MaxHyst = "Max Hyst (uV)"
                unVar.AmpAtTest = "Amp At Test (uV)"
                unVar.HystAtTest = "Hyst. At Test (uV*Oe)"
                unVar.BJAtTest = "Barkh. Jump At Test (uV)"
                unVar.slope = "Slope (uV/Oe)"
                unVar.MS = "Max Slope (uV/Oe)"
                unVar.MSAmp = "Max Slope Amp (uV)"
                unVar.MSSigned = "Max Slope (Signed) (uV/Oe)"
                unVar.BJFwd = "Barkh. Jump Fwd (uV)"
                unVar.BJRev = "Barkh. Jump Rev (uV)"
                unVar.MSSlopeVar = "Max Slope Variation (uV/Oe)"
                unVar.BJSigned = "Barkh Jump (Signed) (uV)"
                unVar.MaxHystAtTest = "Max Hyst At Test (uV)"
                unVar.BJRMS = "BJ RMS (uV)"

            Case eAmpUnits.Ohm
                unVar.MinAmp = "Min (Ohm)"
                unVar.MaxAmp = "Max (Ohm)"
                unVar.PkPkAmp = "Pk-Pk Amp (Ohm)"
                unVar.BJ = "Barkh. Jump (Ohm)"
                unVar.Hyst = "Hysteresis (Ohm*Oe)"
                unVar.MaxHyst = "Max Hyst (Ohm)"
                unVar.AmpAtTest = "Amp At Test (Ohm)"
                unVar.HystAtTest = "Hyst. At Test (Ohm*Oe)"
                unVar.BJAtTest = "Barkh. Jump At Test (Ohm)"
                unVar.slope = "Slope (mOhm/Oe)"
                unVar.MS = "Max Slope (mOhm/Oe)"
                unVar.MSAmp = "Max Slope Amp (Ohm)"
                unVar.MSSigned = "Max Slope (Signed) (mOhm/Oe)"
                unVar.BJFwd = "Barkh. Jump Fwd (Ohm)"
                unVar.BJRev = "Barkh. Jump Rev (Ohm)"
                unVar.MSSlopeVar = "Max Slope Variation (mOhm/Oe)"
                unVar.BJSigned = "Barkh Jump (Signed) (Ohm)"
                unVar.MaxHystAtTest = "Max Hyst At Test (Ohm)"
                unVar.BJRMS = "BJ RMS (Ohm)"

            Case eAmpUnits.mV
                unVar.MinAmp = "Min (mV)"
                unVar.MaxAmp = "Max (mV)"
                unVar.PkPkAmp = "Pk-Pk Amp (mV)"
                unVar.BJ = "Barkh. Jump (mV)"
                unVar.Hyst = "Hysteresis (mV*Oe)"
                unVar.MaxHyst = "Max Hyst (mV)"
                unVar.AmpAtTest = "Amp At Test (mV)"
                unVar.HystAtTest = "Hyst. At Test (mV*Oe)"
                unVar.BJAtTest = "Barkh. Jump At Test (mV)"
                unVar.slope = "Slope (uV/Oe)"
                unVar.MS = "Max Slope (uV/Oe)"
                unVar.MSAmp = "Max Slope Amp (mV)"
                unVar.MSSigned = "Max Slope (Signed) (uV/Oe)"
                unVar.BJFwd = "Barkh. Jump Fwd (mV)"
                unVar.BJRev = "Barkh. Jump Rev (mV)"
                unVar.MSSlopeVar = "Max Slope Variation (uV/Oe)"
                unVar.BJSigned = "Barkh Jump (Signed) (mV)"
                unVar.MaxHystAtTest = "Max Hyst At Test (mV)"
                unVar.BJRMS = "BJ RMS (mV)"

            ' For any other unit value, the amplitude names keep whatever they held before, which
            ' on a fresh NRStructure is Nothing.
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Counts back from the end of colResults. Example: with three stored runs, ColResultsCount 1
    ''' picks index 2. If that table has the field column plus F1, R1, F2 and R2, four events are
    ''' raised for data columns 1 to 4, skipping the field column.
    ''' </summary>
    Public Overrides Sub AddTestRun(ColResultsCount As Integer)
        Dim col As Integer

        col = colResults.Count - ColResultsCount
        For i As Integer = 1 To colResults(col).Data.Columns.Count - 1
            RaiseNewDataAvailable(ColResultsCount, i, -1, -1)
        Next
    End Sub

    ''' <summary>
    ''' Empties every stored run, then signals listeners, passing on whether the plot should
    ''' refresh.
    ''' </summary>
    Public Overrides Sub ClearResults(Optional ByVal RefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(RefreshPlot)
    End Sub

    ''' <summary>
    ''' Example: SweepFrom -300, SweepTo 300 and SweepInc 1, not symmetrical, give (600 / 1 + 1) * 2
    ''' = 1202. The result is then raised to the largest row count among stored runs. CShort throws
    ''' OverflowException for counts above 32767.
    ''' </summary>
    Private Sub GetMAxFieldBuff()
        Dim tempcnt As Integer

        'in order to avoid stack overflow we need to make buffers large enough to read data in
        '(note that we allocate a 2x buffer in the new call so that we can handle enmass midstream parameter changes)

        If mvarSymmetrical Then
            MAxFieldBuff = CShort(((Math.Abs((mvarSweepFrom * 2) / mvarSweepInc) + 1) * 2))
        Else
            MAxFieldBuff = CShort(((Math.Abs((mvarSweepTo - mvarSweepFrom) / mvarSweepInc) + 1) * 2))
        End If
        Dim maxStoredItems As Integer = 0
        Dim itemCount As Integer
        ' colResults is indexed from 0 here, matching the Insert(0) in RunTestCustom.
        For tempcnt = 0 To colResults.Count - 1
            itemCount = colResults(tempcnt).Data.Rows.Count
            If (maxStoredItems < itemCount) Then maxStoredItems = itemCount
        Next
        If MAxFieldBuff < maxStoredItems Then
            MAxFieldBuff = CShort((maxStoredItems))
        End If

    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Slow point-by-point sweep, used by DoRunFastTransferSplit when hardware feature bit 4 is
    ''' absent. A baseline reading is taken at zero field, then the field is stepped through each
    ''' phase with one averaged reading per step. A final zero-field reading measures drift. Any
    ''' offset readjustment during the sweep restarts it from the baseline. The drift is spread
    ''' linearly over all points and removed, and readings are written into rslt scaled by
    ''' 1,000,000.
    ''' </summary>
    Protected Overridable Sub DoRunTransfer(ByRef rslt As ResultNet, ByRef TotCnt As Integer, ByRef cycle As Short)
        'runs a transfer test as if it where run in a fast transfer config (note assumes a composite field)
        Dim Field As Single
        Dim tmpres As Double
        Dim fieldto As Single
        Dim FieldFrom As Single
        Dim fieldinc As Single
        Dim OffsetChanged As Boolean
        Dim RevAdd As Integer
        Dim idx As Integer
        Dim preres As Double
        Dim HylsisStep As Double
        Dim Rcnt As Integer
        Dim FieldArr(,) As Double
        Dim FAp(,) As Double
        Dim RAp(,) As Double = Nothing
        Try
            ' Arrays are sized for twice the sweep's point count; RAp, for the third phase, exists
            ' only for symmetrical sweeps. Example: -300 to 300 by 1 gives TotCnt (600 + 1) * 2 =
            ' 1202.
            If mvarSymmetrical Then
                TotCnt = CInt(Math.Abs(mvarSweepFrom * 2 / mvarSweepInc) + 1) * 2
                ReDim FieldArr(2, TotCnt)
                ReDim FAp(2, TotCnt)
                ReDim RAp(2, TotCnt)
            Else
                TotCnt = CInt(Math.Abs((mvarSweepTo - mvarSweepFrom) / mvarSweepInc) + 1) * 2
                ReDim FieldArr(2, TotCnt)
                ReDim FAp(2, TotCnt)
            End If
            ' The field starts at zero so that the baseline reading preres is taken there.
            CurHdw.SetField(CurHdw.FieldChannel, 0)

            Dim Fcnt As Integer
            Dim tottmpcnt As Integer
            Dim RevCnt As Integer
            Dim Interrupted As Boolean = False
            Dim SweepDone As Boolean
            Do
                Interrupted = False
                ' Repeats the baseline reading until AdjustOffsetandRestart reports that no offset
                ' change was needed.
                Do
                    'take a baseline reading before starting to write the field
                    CurHdw.ADCSaturatedFlag = False
                    preres = CurHdw.HReadAmp(CurHdw.MRChannel, mvarAverages)
                Loop While CurHdw.AdjustOffsetandRestart(CurHdw.MRChannel, OffsetChanged)

                ' All counters are reset on each pass of the outer loop, so a restarted sweep
                ' overwrites the arrays from the start.
                Rcnt = 0
                idx = 0
                Fcnt = 0
                tottmpcnt = 0
                RevCnt = 0
                SweepDone = False
                Do
                    '0=forward, 1=reverse, 2=return to zero
                    If mvarSymmetrical Then
                        ' Symmetrical sweeps start at zero and run three phases: up to
                        ' |SweepFrom|, down to -|SweepFrom|, then back up to one step below zero.
                        ' Example: SweepFrom -300 with step 1 gives 301, 601 and 300 points.
                        Select Case Rcnt
                            Case 0
                                FieldFrom = 0
                                fieldto = Math.Abs(mvarSweepFrom)
                                fieldinc = mvarSweepInc
                            Case 1
                                ' After a For loop, Field holds one step past the last point, so
                                ' Field - fieldinc is the last field written. The next phase
                                ' starts there and repeats that point. Example: phase 0 ends with
                                ' Field at 301, so phase 1 starts at 300.
                                FieldFrom = Field - fieldinc
                                fieldto = -Math.Abs(mvarSweepFrom)
                                fieldinc = -mvarSweepInc
                            Case 2
                                FieldFrom = Field - fieldinc
                                fieldto = -mvarSweepInc
                                fieldinc = mvarSweepInc
                            Case 3
                                SweepDone = True
                        End Select
                    Else
                        ' Other sweeps run two phases: SweepFrom up to SweepTo, then from the last
                        ' point back down to SweepFrom. Example: -300 to 300 by 1 gives 601 points
                        ' each way.
                        Select Case Rcnt
                            Case 0
                                FieldFrom = mvarSweepFrom
                                fieldto = mvarSweepTo
                                fieldinc = mvarSweepInc
                            Case 1
                                FieldFrom = Field - fieldinc
                                fieldto = mvarSweepFrom
                                fieldinc = -mvarSweepInc
                            Case 2
                                SweepDone = True
                        End Select
                    End If

                    If Not SweepDone Then
                        ' Sets the field one step before the phase start, so the first point is
                        ' also reached by a step in the sweep direction.
                        CurHdw.SetField(CurHdw.FieldChannel, FieldFrom - fieldinc)
                        ' Single-precision loop variable; the phase ends once Field passes fieldto
                        ' in the direction of fieldinc.
                        For Field = FieldFrom To fieldto Step fieldinc
                            If AbortTest Then Exit For
                            CurHdw.SetField(CurHdw.FieldChannel, Field)
                            Select Case Rcnt
                                Case 0
                                    FieldArr(0, Fcnt) = CurHdw.GetField(CurHdw.FieldChannel)
                                    FieldArr(1, Fcnt) = CurHdw.HReadAmp(CurHdw.MRChannel, mvarAverages)
                                    ' An offset readjustment invalidates the sweep. Exit Do leaves
                                    ' the phase loop, and the outer loop starts again with a fresh
                                    ' baseline. Each phase follows the same pattern.
                                    If CurHdw.AdjustOffsetandRestart(CurHdw.MRChannel, OffsetChanged) Then
                                        Interrupted = True
                                        Exit Do
                                    End If
                                    Fcnt += 1
                                Case 1
                                    FAp(0, tottmpcnt) = CurHdw.GetField(CurHdw.FieldChannel)
                                    FAp(1, tottmpcnt) = CurHdw.HReadAmp(CurHdw.MRChannel, mvarAverages)
                                    If CurHdw.AdjustOffsetandRestart(CurHdw.MRChannel, OffsetChanged) Then
                                        Interrupted = True
                                        Exit Do
                                    End If
                                    tottmpcnt += 1
                                Case 2
                                    RAp(0, RevCnt) = CurHdw.GetField(CurHdw.FieldChannel)
                                    RAp(1, RevCnt) = CurHdw.HReadAmp(CurHdw.MRChannel, mvarAverages)
                                    If CurHdw.AdjustOffsetandRestart(CurHdw.MRChannel, OffsetChanged) Then
                                        Interrupted = True
                                        Exit Do
                                    End If
                                    RevCnt += 1
                            End Select
                            ' Sweeps of more than 100 steps update progress only on every 100th
                            ' point; shorter sweeps update on each point. Progress is idx as a
                            ' percentage of TotCnt.
                            If Math.Abs(mvarSweepFrom - mvarSweepTo) / mvarSweepInc > 100 Then
                                If (idx Mod 100) = 0 Then UTILS.SetProgressStatus(idx * (100.0 / TotCnt))
                            Else
                                UTILS.SetProgressStatus(idx * (100.0 / TotCnt))
                            End If
                            idx += 1
                        Next Field
                        Rcnt += 1
                    End If
                Loop While Not SweepDone
                ' After a complete sweep, the field returns to zero for the closing reading. An
                ' offset change here also restarts everything.
                If Not Interrupted Then
                    CurHdw.SetField(CurHdw.FieldChannel, 0)
                    tmpres = CurHdw.HReadAmp(CurHdw.MRChannel, mvarAverages)
                    If CurHdw.AdjustOffsetandRestart(CurHdw.MRChannel, OffsetChanged) Then
                        Interrupted = True
                    End If
                End If
            Loop While Interrupted
            ' Drift between the opening and closing zero-field readings, to be removed linearly
            ' over the sweep.
            Dim dHyst = (tmpres - preres)
            ' Returned to the caller as the number of points actually read, or 1 when none were
            ' read, which also keeps the division below defined.
            TotCnt = Fcnt + tottmpcnt + RevCnt

            If TotCnt = 0 Then TotCnt = 1

            ' Per-point share of the drift. Example: preres 0.010, tmpres 0.012 and 1000 points
            ' give 0.000002 per point, so the 500th point has 0.010 + 0.001 removed before
            ' scaling.
            HylsisStep = dHyst / TotCnt

            ' F/R pairs are added only when the table has too few columns for this cycle. When
            ' RunTestCustom has already created them, the column loop does not run.
            With rslt
                'add column enteries for FWD field
                For RevAdd = .Data.Columns.Count To 2 * cycle - 1 Step 2
                    .Data.Columns.Add("F" & (RevAdd \ 2))
                    .Data.Columns.Add("R" & (RevAdd \ 2))
                Next

                ' Appends TotCnt new rows on each call, after any rows already present.
                For i As Integer = 0 To TotCnt - 1
                    .Data.Rows.Add()
                Next

                ' Symmetrical layout: the third phase (negative fields back to zero) fills the
                ' first RevCnt rows of the R column. The first phase follows in the F column, and
                ' the second phase comes after it in the R column. Each point's drift index is its
                ' position in time order, not its row.
                If mvarSymmetrical Then
                    For idx = 0 To Fcnt - 1
                        If AbortTest Then Exit For
                        .Data.Rows(idx + RevCnt)(0) = FieldArr(0, idx)
                        .Data.Rows(idx + RevCnt)((2 * cycle) - 1) = (FieldArr(1, idx) - preres - (HylsisStep * idx)) * 1000000
                    Next

                    For idx = 0 To tottmpcnt - 1
                        If AbortTest Then Exit For
                        .Data.Rows(idx + Fcnt + RevCnt)(0) = FAp(0, idx)
                        .Data.Rows(idx + Fcnt + RevCnt)(2 * cycle) = (FAp(1, idx) - preres - (HylsisStep * (idx + Fcnt))) * 1000000
                    Next

                    For idx = 0 To RevCnt - 1
                        If AbortTest Then Exit For
                        .Data.Rows(idx)(0) = RAp(0, idx)
                        .Data.Rows(idx)(2 * cycle) = (RAp(1, idx) - preres - (HylsisStep * (idx + Fcnt + tottmpcnt))) * 1000000
                    Next
                Else
                    ' Other sweeps: forward points fill the first Fcnt rows of the F column, and
                    ' reverse points fill the following rows of the R column.
                    For idx = 0 To Fcnt - 1
                        If AbortTest Then Exit For
                        .Data.Rows(idx)(0) = FieldArr(0, idx)
                        .Data.Rows(idx)((cycle * 2) - 1) = (FieldArr(1, idx) - preres - (HylsisStep * idx)) * 1000000
                    Next

                    For idx = 0 To tottmpcnt - 1
                        If AbortTest Then Exit For
                        .Data.Rows(idx + Fcnt)(0) = FAp(0, idx)
                        .Data.Rows(idx + Fcnt)((cycle * 2)) = (FAp(1, idx) - preres - (HylsisStep * (idx + Fcnt))) * 1000000
                    Next
                End If
            End With

        Catch ex As Exception
            ExceptionHandler("DoRunTransfer", ex, ErrModId)
        Finally
            ' Runs even after an exception, returning the field to the system default and the
            ' progress display to 0.
            CurHdw.SetField(CurHdw.FieldChannel, SysParams.DefaultField)
            UTILS.SetProgressStatus(0)
        End Try

    End Sub

    ''' <summary>
    ''' Loads a curve from a text file instead of the hardware. DoRunFastTransferSplit calls it when
    ''' given a file name on hardware with feature bit 4. Each line holds the field at position 0,
    ''' and the F and R values at the same positions as this cycle's table columns. Cycle 1 adds
    ''' rows; later cycles fill existing rows by line number. TotCnt is left unchanged.
    ''' </summary>
    Protected Sub TransferFromFile(ByRef rslt As ResultNet, ByRef TotCnt As Integer, ByRef cycle As Short,
                                   FileName As String)

        Try
            Dim Fcnt As Integer

            ' On cycle 1, missing F/R columns are added. When RunTestCustom has already created
            ' them, the loop does not run.
            If cycle = 1 Then
                With rslt
                    For idx As Integer = .Data.Columns.Count To 2 * cycle Step 2
                        .Data.Columns.Add("F" & (idx \ 2))
                        .Data.Columns.Add("R" & (idx \ 2))
                    Next
                End With
            End If

            Fcnt = 0
            ' The column index and the split position coincide. Example: cycle 2 reads split
            ' entries 3 and 4 into columns F2 and R2.
            Dim colidx As Integer = (1 + ((cycle - 1) * 2))
            Dim addidx As Integer = colidx + 1

            Using StrtLne As New System.IO.StreamReader(FileName)

                Do While (Not StrtLne.EndOfStream)

                    'iterate through the file

                    Dim ItStr As String = StrtLne.ReadLine()

                    Dim ch1 As Char

                    ' The delimiter is chosen per line: a comma if the line contains one,
                    ' otherwise a tab.
                    If InStr(ItStr, ",") <> 0 Then

                        ch1 = ","c

                    Else

                        ch1 = ControlChars.Tab

                    End If

                    Dim resrow As DataRow
                    If cycle > 1 Then
                        ' Later cycles overwrite the row with the same line number, so the files
                        ' for every cycle must list the fields in the same order and count.
                        resrow = rslt.Data.Rows(Fcnt)
                    Else
                        resrow = rslt.Data.Rows.Add()
                    End If

                    ' A line with too few fields, or an entry that does not convert, throws.
                    ' ExceptionHandler then ends the read, and rows already loaded stay in the
                    ' table.
                    Dim MyStringArr As String() = ItStr.Split(ch1)
                    resrow(0) = MyStringArr(0)
                    resrow(colidx) = MyStringArr(colidx)
                    resrow(addidx) = CDbl(MyStringArr(addidx))

                    Fcnt += 1

                Loop
            End Using

        Catch ex As Exception
            ExceptionHandler("TransferFromFile", ex, ErrModId)
        End Try

    End Sub

    ''' <summary>
    ''' Fast capture path. Without feature bit 4 it falls back to DoRunTransfer, and with a file
    ''' name it uses TransferFromFile. Otherwise it captures a triangle-wave sweep in one block and
    ''' extracts VoltBuf. It then estimates a zero-field offset and a linear drift. Finally it
    ''' writes field, forward and reverse amplitudes into rslt, adding the inductive pickup to
    ''' forward points and subtracting it from reverse points.
    ''' </summary>
    Protected Overridable Sub DoRunFastTransferSplit(ByRef rslt As ResultNet, ByRef TotCnt As Integer, ByRef cycle As Short, ByRef SetupNum As Short,
                                                 Optional FileName As String = "")

        ' TotCnt is taken from FieldBuf's upper bound and later halved to give the row count.
        TotCnt = UBound(FieldBuf)
        Dim i As Integer
        Dim idx2 As Integer
        Dim TestAmp As Double
        Dim Bias As Double
        Dim BAvg As Double
        Dim FieldOff As Double
        Dim FieldFrom As Integer
        Dim BiasIdx As Integer
        Dim BiasMid As Integer
        Dim goodBias As Double
        Dim PickupValue As Double
        Dim SaveCh As Short
        Dim startidx As Integer
        Dim FieldBuffIdx As Integer
        ' FieldBuffIdx is the number of entries in FieldBufFull; the symmetrical index arithmetic
        ' below is based on it.
        FieldBuffIdx = UBound(FieldBufFull) + 1

        'this does not work if field changes in the middle of the data, use slow then
        If Not CurHdw.CheckFeatureBit(4) Then
            DoRunTransfer(rslt, TotCnt, cycle)
            Return
        Else
            If FileName <> "" Then
                TransferFromFile(rslt, TotCnt, cycle, FileName)
                Exit Sub
            End If
        End If

        Try
            Dim tmpAmp As Single

            ' The pickup sign follows the field polarity: 0 negates it, 1 keeps it, and any other
            ' value leaves it at 0.
            Select Case CurHdw.FieldPolarity
                Case 0 ' MinusOutput
                    PickupValue = -CurHdw.GetInductivePickup
                Case 1 'PlusOutput
                    PickupValue = CurHdw.GetInductivePickup
            End Select

            ' In single-channel mode the split capture runs here. With dual-channel tooling the
            ' channel is switched to 2 and restored afterwards; averaging and input gain are set,
            ' and this cycle's waveform is captured and scaled. In dual-channel mode only the
            ' extraction below runs.
            If Not CurHdw.DualChanMode Then
                SaveCh = CurHdw.MRChannel
                If TConfig.Feat.DualChannelTooling Then
                    CurHdw.MRChannel = 2
                End If
                CurHdw.TCSplitSetAvg(CByte((mvarAverages)))
                CurHdw.TCSplitSelectInput(Not UseLowGain)

                ' Capture takes the cycle number as given, while scaling takes the zero-based
                ' cycle number.
                CurHdw.TCSplitCaptureWaveform(pdBufferSub, cycle, 1)
                CurHdw.TCSplitScaleWaveform2(pdBufferSub, CShort(cycle - 1), Not UseLowGain)
                CurHdw.MRChannel = SaveCh
            End If
            CurHdw.ExtractWaveform(VoltBuf, mvarAverages, cycle, pdBufferSub)

            ' The start, end and base indices come straight from the buffer length. Example with a
            ' length of 1201: a symmetrical sweep gives startidx 240, FieldFrom 239, and BAvg is
            ' the last value. Otherwise startidx is 0, FieldFrom is 299, and BAvg is the
            ' second-to-last value.
            If mvarSymmetrical Then
                startidx = FieldBuffIdx \ 5
                FieldFrom = (FieldBuffIdx - 2) \ 5
                BAvg = VoltBuf(FieldBuffIdx - 1)
            Else
                startidx = 0
                FieldFrom = (FieldBuffIdx - 2) \ 4
                BAvg = VoltBuf(FieldBuffIdx - 2)
            End If
            ' Bias is the value at startidx; TestAmp first becomes the change from there to BAvg.
            Bias = VoltBuf(startidx)
            goodBias = 100000
            BiasIdx = startidx
            ' Scans FieldBufFull from startidx for the point closest to zero field. Because the
            ' test uses <=, a later tie replaces an earlier one, and BiasMid keeps the previous
            ' best index. So when zero field occurs twice, BiasIdx and BiasMid end on those two
            ' points.
            For i = startidx To FieldBuffIdx - 2
                If Math.Abs(FieldBufFull(i)) <= Math.Abs(goodBias) Then
                    BiasMid = BiasIdx
                    goodBias = FieldBufFull(i)
                    BiasIdx = i
                End If
            Next

            TestAmp = (BAvg - Bias)

            ' The per-point drift is applied only to symmetrical sweeps, and only while
            ' DiagnosticVector bit 8 is clear. Example: a TestAmp of 0.6 over 1201 - 1 - 240 = 960
            ' points gives 0.000625 per point.
            If ((CurHdw.DiagnosticVector And 8) <> 0) Or Not mvarSymmetrical Then
                FieldOff = 0
            Else
                FieldOff = TestAmp / (FieldBuffIdx - 1 - startidx)
            End If

            ' In uV, the zero offset is the mean of the two drift-corrected readings nearest zero
            ' field. In Ohm and mV, the DC offset measured in RunTestCustom is used instead.
            If mvarAmpUnits = eAmpUnits.uV Then
                TestAmp = ((VoltBuf(BiasIdx) - (FieldOff * BiasIdx)) +
                              (VoltBuf(BiasMid) - (FieldOff * BiasMid))) /
                             2
            Else
                TestAmp = AmpDCOffs(CurHdw.MRChannel And 1)
            End If

            ' Abort is checked before any rows are written, so an aborted cycle leaves its cells
            ' unwritten.
            If AbortTest Then Return

            With rslt.Data

                ' Adds rows until the table holds TotCnt \ 2. Each new row's first column gets the
                ' index, which is later overwritten with the field.
                For i = .Rows.Count To (TotCnt \ 2) - 1
                    .Rows.Add(i)
                Next

                ' Symmetrical fill: the forward column is written from row 0 in two passes. The
                ' first pass takes FieldFrom points from the buffer tail; the second continues
                ' from index (FieldBuffIdx - 2) \ 5 until every row is filled. The reverse column
                ' then continues through VoltBuf from the last row upward. Each Do ... Loop While
                ' pass writes at least one row.
                If mvarSymmetrical Then
                    idx2 = FieldBuffIdx - FieldFrom - 1

                    Dim fidx As Short = 0
                    Dim ampCol As Integer = (cycle * 2) - 1

                    Do
                        .Rows(fidx)(0) = FieldBufFull(idx2)
                        ' Each point has the zero offset removed plus the drift share for its
                        ' distance from startidx; pickup is then added in the forward column.
                        tmpAmp = CSng(VoltBuf(idx2) - TestAmp - (FieldOff * (idx2 - startidx)))
                        .Rows(fidx)(ampCol) = tmpAmp + PickupValue
                        idx2 += 1
                        fidx += 1S
                    Loop While fidx < FieldFrom

                    idx2 = (FieldBuffIdx - 2) \ 5
                    Do
                        .Rows(fidx)(0) = FieldBufFull(idx2)
                        tmpAmp = CSng(VoltBuf(idx2) - TestAmp - (FieldOff * (idx2 - startidx)))
                        .Rows(fidx)(ampCol) = tmpAmp + PickupValue
                        idx2 += 1
                        fidx += 1S
                    Loop While fidx < .Rows.Count

                    ampCol += 1

                    For fidx = CShort(.Rows.Count - 1) To 0 Step -1
                        tmpAmp = CSng(VoltBuf(idx2) - TestAmp - (FieldOff * (idx2 - startidx)))
                        .Rows(fidx)(ampCol) = tmpAmp - PickupValue
                        idx2 += 1
                    Next

                Else
                    ' Other sweeps: the first half of the buffer fills rows top-down in the F
                    ' column, with fields rounded to 0.1 Oe. The second half fills rows bottom-up
                    ' in the R column, so each row pairs forward and reverse readings at the same
                    ' field. Example: TotCnt 1200 puts point i of the second half on row 1199 - i.
                    Dim concolIdx As Integer = 0
                    Dim idxCol As Short = CShort(cycle * 2 - 1)
                    For i = 0 To (TotCnt \ 2) - 1
                        .Rows(concolIdx)(0) = Math.Round(FieldBuf(i), 1)
                        ' FieldOff is 0 on this path, because only symmetrical sweeps get a drift
                        ' correction.
                        tmpAmp = CSng(VoltBuf(i) - TestAmp - (FieldOff * i))
                        .Rows(concolIdx)(idxCol) = tmpAmp + PickupValue
                        concolIdx += 1
                    Next
                    idxCol += 1S
                    For i = (TotCnt \ 2) To TotCnt - 1
                        concolIdx -= 1
                        tmpAmp = CSng(VoltBuf(i) - TestAmp - (FieldOff * i))
                        .Rows(concolIdx)(idxCol) = tmpAmp - PickupValue
                    Next
                End If
            End With

        Catch ex As Exception
            ExceptionHandler("DoRunFastTransferSplit", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Derives uV results for one cycle from its F and R columns, spliced in time order: forward
    ''' rows top-down, then reverse rows bottom-up, so the array traces the full loop. From that
    ''' array it takes hysteresis, Barkhausen jumps, amplitude at the MeasureAt fields, the slope
    ''' near zero field and, optionally, the max slope. Each result is added to rslt under its NR
    ''' name.
    ''' </summary>
    Private Sub CalcTransferuV(ByRef rslt As ResultNet,
                              ByVal Bias As Single,
                              ByRef RES As Single,
                              ByRef cycle As Short)
        Dim ymax As Double
        Dim ymin As Double
        Dim MaxHyst As Double
        Dim MaxHystIdx As Integer
        Dim AmpAtTest As Double
        Dim BJAtTest As Double
        Dim MaxHystAt As Double
        Dim HystPercent As Double
        Dim BJPercent As Double
        Dim Asymmetry As Double
        Dim ampPkPk As Double
        Dim BJAt As Double
        Dim AsymAtTest As Double
        Dim BarkhausenJumpPK As Double
        Dim HystAtTest As Double
        Dim TotalHyst As Double
        Dim Hyst As Double
        Dim BJAtTestPerc As Object
        Dim HystAtTestPerc As Object
        Dim BJAtTestoAmp As Object
        Dim MeasField As Double
        Dim slope As Double
        Dim DeltaR As Double
        Dim MaxSlope As Double
        Dim MaxSlopeAt As Double
        Dim SubF() As Double
        Dim SubR() As Double
        Dim MSAmp As Object
        Dim BiasAngle As Object
        Dim BiasPtPercent As Object
        Dim MaxSlopePercent As Object
        Dim MSSignedPercent As Double
        Dim MSSigned As Double
        Dim FAmp() As Double
        Dim Fields() As Double
        Dim RAmp() As Double
        Dim Rev() As Double
        Dim rindex As Integer
        Dim cindex2 As Integer
        Dim MidFieldCol As Integer
        Dim cindex As Integer
        Dim Index1 As Integer
        Dim R() As Double
        Dim Fsplit() As Double
        Dim HystArr() As Double
        Dim i As Integer
        Dim PeakVal As Double
        Dim PeakVal2 As Double
        Dim PeakIdx As Integer
        Dim PeakIdx2 As Integer
        Dim MaxAmpAtTest As Double
        Dim MinAmpAtTest As Double
        Dim Hysterisis2 As Double
        Dim AveBark As Double
        Dim TotalHystAtTest As Double
        Dim MinX As Double
        Dim MaxY As Double
        Dim MinY As Double
        Dim MaxX As Double
        Dim FRev() As Double
        Dim RRev() As Double
        Dim RegY() As Double
        Dim RegX() As Double
        Dim ffieldidx As Short
        Dim variationidx As Integer
        Dim revidx As Integer
        Dim FieldLowStart As Short
        Dim FieldBuff As Short
        Dim SlopeVals() As Double
        Dim SlopeFields() As Double
        Dim yInt2 As Double
        Dim slopeFit As Double
        Dim FieldStep As Integer
        Dim ovlpAt As Double
        Dim GoodVar As Double
        Dim BJRev As Double
        Dim BJFwd As Double
        Dim BJFwdAt As Double
        Dim BJRevAt As Double
        Dim signedbjat As Short
        Dim signedbj As Integer
        Dim yIntScan As Double
        Dim SlopeFwd As Double
        Dim SlopeRev As Double
        Dim slopeMid As Double
        Dim MidField As Double
        Dim testidx As Short = 0
        Dim FieldNum As Integer
        Dim FieldZeroIdx As Integer
        Dim MeasOffs As Integer
        Dim MaxHystAtTest As Double

        Try
            ' Without hardware, or after an abort, no results are added for this cycle.
            If Not HardwarePresent Then Exit Sub
            If AbortTest Then Exit Sub

            'build temporary arrays, forward and reverse sweeps are spliced into one composite set
            ReDim Fields(2 * rslt.Data.Rows.Count - 1)
            ReDim FAmp(UBound(Fields))
            ReDim RAmp(UBound(Fields))
            ReDim Rev(UBound(RAmp))
            Dim PGF As String
            With rslt.Data.Rows
                ' Rev holds the step-to-step change along the composite, and its entry 0 stays 0.
                ' The entry at the join compares the last forward point with the first reverse
                ' point, at the same field.
                Dim Col As Integer = (cycle * 2) - 1
                testidx = 1
                Fields(0) = CDbl(.Item(0).Item(0))
                FAmp(0) = CDbl(.Item(0).Item(Col))
                For i = 1 To .Count - 1
                    Fields(testidx) = CDbl(.Item(i).Item(0))
                    FAmp(testidx) = CDbl(.Item(i).Item(Col))
                    Rev(testidx) = FAmp(testidx) - FAmp(testidx - 1)
                    testidx += 1S
                Next

                Col += 1
                For i = .Count - 1 To 0 Step -1
                    Fields(testidx) = CDbl(.Item(i).Item(0))
                    FAmp(testidx) = CDbl(.Item(i).Item(Col))
                    Rev(testidx) = FAmp(testidx) - FAmp(testidx - 1)
                    testidx += 1S
                Next
            End With

            FieldNum = (UBound(FAmp) + 1) \ 2
            modArrayFunc.Subset1D(Fields, 0, FieldNum)
            modArrayFunc.Reverse1D(modArrayFunc.Subset1D(Fields, FieldNum, FieldNum))
            ' F is the forward half and R the reverse half flipped back, so F(k) and R(k) share
            ' the field of row k.
            Dim F() As Double = modArrayFunc.Subset1D(FAmp, 0, (UBound(FAmp) + 1) \ 2)
            R = modArrayFunc.Reverse1D(modArrayFunc.Subset1D(FAmp, FieldNum, FieldNum))
            modArrayFunc.MaxMin1D(FAmp, ymax, 0, ymin, 0, 0, -1)

            ' Hyst is the summed gap between branches times SweepInc, an area between them.
            ' TotalHyst is the same kind of sum over Fsplit, built from F + R with 0.5 and -ymin
            ' passed to LinEvArray. HystPercent divides the two.
            HystArr = modArrayFunc.SubArray(F, R)
            HystArr = modArrayFunc.AbsArray(HystArr)

            Fsplit = modArrayFunc.AddArray(F, R)
            Fsplit = modArrayFunc.LinEvArray(Fsplit, 0.5, -ymin)
            Hyst = modArrayFunc.SumArray(HystArr) * mvarSweepInc

            If IsDBNull(Hyst) Then Hyst = 0

            TotalHyst = modArrayFunc.SumArray(modArrayFunc.AbsArray(Fsplit)) * mvarSweepInc

            modArrayFunc.MaxMin1D(HystArr, MaxHyst, MaxHystIdx, 0, 0, 0, -1)
            MaxHystAt = Fields(MaxHystIdx)

            'find measure field idx
            FieldZeroIdx = CInt(Math.Abs(mvarSweepFrom / mvarSweepInc))
            ' Zero field is taken to lie |SweepFrom| / SweepInc rows from the top. Example:
            ' SweepFrom -300, SweepInc 1, MeasureAt 50 and 601 rows put zero at index 300,
            ' MidFieldCol at 350 (+50) and rindex at 250 (-50). The reverse zero is 1201 - 300 =
            ' 901, with cindex2 at 851 (+50) and cindex at 951 (-50).
            MeasOffs = CInt(mvarMeasureAt / mvarSweepInc)
            Index1 = FieldZeroIdx
            Dim RevZeroIdx As Integer = UBound(FAmp) - FieldZeroIdx
            MidFieldCol = Index1 + MeasOffs
            rindex = Index1 - MeasOffs
            cindex2 = RevZeroIdx - MeasOffs
            cindex = RevZeroIdx + MeasOffs
            MeasField = Fields(MidFieldCol)
            ' Each side is the mean of the forward and reverse readings at one MeasureAt field.
            ' AmpAtTest is the larger of the +MeasureAt and -MeasureAt means minus the smaller.
            MaxAmpAtTest = Math.Max((FAmp(MidFieldCol) + FAmp(cindex2)) / 2, (FAmp(cindex) + FAmp(rindex)) / 2)
            MinAmpAtTest = Math.Min((FAmp(MidFieldCol) + FAmp(cindex2)) / 2, (FAmp(cindex) + FAmp(rindex)) / 2)
            AmpAtTest = MaxAmpAtTest - MinAmpAtTest

            'Barkhausen jumps from point to point differences
            Dim AbsRev() As Double = modArrayFunc.AbsArray(Rev)
            ' The largest absolute step anywhere gives the Barkhausen jump, its field and, through
            ' Rev, its sign.
            modArrayFunc.MaxMin1D(AbsRev, PeakVal, PeakIdx, 0, 0, 0, -1)
            BarkhausenJumpPK = PeakVal
            BJAt = Fields(PeakIdx)
            signedbj = UTILS.Sign(Rev(PeakIdx))
            ' The composite is split in the middle. Example: an upper bound of 1201 gives forward
            ' entries 0 to 600, and the reverse search covers entries 602 to 1200. Its index is
            ' shifted by 602 to find BJRevAt.
            SubF = modArrayFunc.Subset1D(AbsRev, 0, CShort(UBound(Fields) / 2 + 0.5))
            modArrayFunc.MaxMin1D(SubF, PeakVal, PeakIdx, 0, 0, 0, -1)
            BJFwd = PeakVal
            BJFwdAt = Fields(PeakIdx)
            SubF = modArrayFunc.Subset1D(AbsRev, CShort(UBound(Fields) / 2 + 0.5) + 1, UBound(Fields) - CShort(UBound(Fields) / 2 + 0.5) - 1)
            modArrayFunc.MaxMin1D(SubF, PeakVal, PeakIdx, 0, 0, 0, -1)
            BJRev = PeakVal
            BJRevAt = Fields(PeakIdx + CShort(UBound(Fields) / 2 + 0.5) + 1)
            ' signedbjat is +1 when the overall peak equals the forward peak and -1 otherwise; it
            ' feeds the sign of BJSigned.
            If BarkhausenJumpPK = BJFwd Then
                signedbjat = 1
            Else
                signedbjat = -1
            End If

            ' Jumps within ±MeasureAt: the forward window starts at rindex and the reverse window
            ' at cindex2, each spanning the measure range.
            SubF = modArrayFunc.Subset1D(AbsRev, rindex, MidFieldCol - rindex)
            modArrayFunc.MaxMin1D(SubF, PeakVal, PeakIdx, 0, 0, 0, -1)
            SubF = modArrayFunc.Subset1D(AbsRev, cindex2, cindex - cindex2)
            modArrayFunc.MaxMin1D(SubF, PeakVal2, PeakIdx2, 0, 0, 0, -1)
            BJAtTest = Math.Max(PeakVal, PeakVal2)

            'hysteresis within the measure range
            SubF = modArrayFunc.Subset1D(FAmp, rindex, MidFieldCol - rindex + 1)
            ' Once the reverse slice is flipped, both windows run from -MeasureAt to +MeasureAt in
            ' field. The gap at each field gives HystAtTest, and its largest value gives
            ' MaxHystAtTest. TotalHystAtTest is floored at 1e-10 to keep the percentage finite.
            SubR = modArrayFunc.Reverse1D(modArrayFunc.Subset1D(FAmp, cindex2, cindex - cindex2 + 1))
            HystArr = modArrayFunc.SubArray(SubF, SubR)
            HystArr = modArrayFunc.AbsArray(HystArr)
            HystAtTest = modArrayFunc.SumArray(HystArr) * mvarSweepInc
            modArrayFunc.MaxMin1D(HystArr, MaxHystAtTest, 0, 0, 0, 0, -1)
            HystArr = modArrayFunc.AddArray(SubF, SubR)
            Fsplit = modArrayFunc.LinEvArray(HystArr, 0.5, -MinAmpAtTest)
            TotalHystAtTest = modArrayFunc.SumArray(modArrayFunc.AbsArray(Fsplit)) * mvarSweepInc
            If TotalHystAtTest = 0 Then TotalHystAtTest = 0.0000000001
            HystAtTestPerc = 100 * HystAtTest / TotalHystAtTest

            ' Peak-to-peak is taken before ymax is nudged off zero; the 1e-10 nudges keep the
            ' asymmetry denominators from being 0. Example: ymax 600 and ymin -400 give an
            ' asymmetry of (600 - 400) / (600 + 400) * 100 = 20.
            ampPkPk = ymax - ymin
            If ymax = 0 Then ymax = 0.0000000001
            Asymmetry = ((Math.Abs(ymax) - Math.Abs(ymin)) / (Math.Abs(ymax) + Math.Abs(ymin))) * 100

            If MaxAmpAtTest = 0 Then MaxAmpAtTest = 0.0000000001
            ' Percentages relative to AmpAtTest are computed only when AmpAtTest is positive;
            ' otherwise they report 0.
            If AmpAtTest > 0 Then
                AsymAtTest = ((Math.Abs(MaxAmpAtTest) - Math.Abs(MinAmpAtTest)) / (Math.Abs(MaxAmpAtTest) + Math.Abs(MinAmpAtTest))) * 100
                BJAtTestPerc = (BarkhausenJumpPK * 100) / AmpAtTest
                BJAtTestoAmp = (BJAtTest * 100) / AmpAtTest
            Else
                AsymAtTest = 0
                BJAtTestPerc = 0
                BJAtTestoAmp = 0
            End If

            Hysterisis2 = (ymax - ymin)

            If TotalHyst <> 0 Then
                HystPercent = (Hyst / TotalHyst) * 100
            Else
                HystPercent = 0
            End If

            ' Hysterisis2 is the peak-to-peak amplitude. It is floored at 0.0001 only after
            ' BJPercent is decided, so a flat curve reports 0 instead of dividing.
            If Hysterisis2 > 0 Then
                BJPercent = (BarkhausenJumpPK * 100) / Hysterisis2
            Else
                BJPercent = 0
            End If

            If Hysterisis2 = 0 Then Hysterisis2 = 0.0001

            BiasPtPercent = ((ymax - AveBark) / Hysterisis2) * 100

            BiasAngle = Math.Acos(Math.Sqrt(Math.Abs(AveBark - ymin) / Hysterisis2))

            ' DeltaR divides the peak-to-peak by 1000, then by the bias (bias over resistance in
            ' current-sense mode) and by the resistance. Example without current sense:
            ' peak-to-peak 5000, Bias 5 and RES 50 give 100 * (5 / 5) / 50 = 2. A RES of 0 reports
            ' 0.
            DeltaR = Hysterisis2 / 1000

            If RES <> 0 Then
                If CurHdw.CurrentSenseMode Then
                    DeltaR = (100 * (DeltaR / (Bias / RES))) / RES
                Else
                    DeltaR = (100 * (DeltaR / Bias)) / RES
                End If
            Else
                DeltaR = 0
            End If

            'set up to use multiple slope values
            FieldLowStart = CShort(Index1 - mvarSlopeFieldRange / mvarSweepInc)
            ' The slope fit uses a window of ±SlopeFieldRange around zero on both branches.
            ' Example: range 20, step 1 and zero index 300 give 41 points starting at 280. The
            ' reverse slice starts at 901 - 20 = 881 and is flipped so both arrays share the same
            ' fields. The mean of the two is regressed against field.
            FieldBuff = CShort(mvarSlopeFieldRange / mvarSweepInc * 2 + 1)

            SlopeFields = modArrayFunc.Subset1D(Fields, FieldLowStart, FieldBuff)
            SlopeVals = modArrayFunc.Subset1D(FAmp, FieldLowStart, FieldBuff)

            FieldLowStart = CShort(RevZeroIdx - mvarSlopeFieldRange / mvarSweepInc)
            SubF = modArrayFunc.Reverse1D(modArrayFunc.Subset1D(FAmp, FieldLowStart, FieldBuff))

            SlopeVals = modArrayFunc.AddArray(SlopeVals, SubF)
            SlopeVals = modArrayFunc.LinEvArray(SlopeVals, 0.5, 0)

            regress.RegressionLin2(SlopeFields, SlopeVals, UBound(SlopeFields), yInt2, slope, slopeFit)

            MaxSlope = 0
            MaxSlopePercent = 0
            MSAmp = 0
            MaxSlopeAt = 0

            If MaxSlopeEnable Then
                '    don't remove this comment
                '    Code taken from AFW script. Performs max slope calc by analyzing multi forward
                '    and reverse fields with different center points, then finding median point between
                '    centers with max slope. Varaiation of max slope and Secondary deriavative are determinded
                '    from this point.
                FieldBuff = CShort(mvarMaxSlopeFieldRange / mvarSweepInc)
                ' Each window spans FieldBuff + 1 points and moves FieldStep points at a time
                ' across the forward half. Example: MaxSlopeFieldRange 20, step 10 and SweepInc 1
                ' give windows ending at indices 20, 30 and so on up to 600. The first window
                ' covers -300 to -280, with its centre at -290.
                FieldStep = CShort(GetMaxSlopeStep / mvarSweepInc)
                If (FieldStep = 0) Then FieldStep = 1
                ReDim FRev(FieldBuff)
                ReDim RRev(FieldBuff)
                ReDim RegY(FieldBuff)
                ReDim RegX(FieldBuff)
                For i = FieldBuff To UBound(Fields) \ 2 Step FieldStep
                    MinY = 10000000
                    MinX = 10000000
                    MaxY = -10000000
                    MaxX = -10000000
                    For ffieldidx = 0 To FieldBuff
                        variationidx = i - FieldBuff + ffieldidx
                        ' revidx mirrors variationidx across the composite, so the reverse window
                        ' covers the same fields on the other branch.
                        revidx = UBound(Fields) - ffieldidx - (i - FieldBuff)
                        FRev(ffieldidx) = Fields(variationidx)
                        RegY(ffieldidx) = FAmp(variationidx)
                        RRev(ffieldidx) = Fields(revidx)
                        RegX(ffieldidx) = FAmp(revidx)
                        If RegY(ffieldidx) < MinY Then MinY = RegY(ffieldidx)
                        If RegX(ffieldidx) < MinX Then MinX = RegX(ffieldidx)
                        If RegY(ffieldidx) > MaxY Then MaxY = RegY(ffieldidx)
                        If RegX(ffieldidx) > MaxX Then MaxX = RegX(ffieldidx)
                    Next
                    regress.RegressionLin2(FRev, RegY, FieldBuff, yIntScan, SlopeFwd, slopeMid)
                    regress.RegressionLin2(RRev, RegX, FieldBuff, yIntScan, SlopeRev, slopeMid)
                    ' Keeps the steeper slope of the two branches, with its window centre and
                    ' amplitude span; a tie keeps the earlier slope. Since MaxSlope starts at 0, a
                    ' scan that finds only zero slopes leaves these results at 0.
                    If Math.Abs(SlopeFwd) > Math.Abs(MaxSlope) Then
                        MaxSlope = SlopeFwd
                        MaxSlopeAt = FRev(FieldBuff \ 2)
                        MSAmp = MaxY - MinY
                    End If

                    If Math.Abs(SlopeRev) > Math.Abs(MaxSlope) Then
                        MaxSlope = SlopeRev
                        MaxSlopeAt = RRev(FieldBuff \ 2)
                        MSAmp = MaxX - MinX
                    End If

                    ' Only windows centred within ±MaxSlopeVariationFieldRange count toward the
                    ' slope variation. The code keeps the signed difference from the zero-field
                    ' slope with the largest size, together with its centre field.
                    If Math.Abs(FRev(FieldBuff \ 2)) <= mvarMaxSlopeVariationFieldRange Then
                        If Math.Abs(SlopeFwd - slope) > Math.Abs(GoodVar) Then
                            GoodVar = SlopeFwd - slope
                            ovlpAt = FRev(FieldBuff \ 2)
                        End If

                        If Math.Abs(SlopeRev - slope) > Math.Abs(GoodVar) Then
                            GoodVar = SlopeRev - slope
                            ovlpAt = FRev(FieldBuff \ 2)
                        End If
                    End If
                Next

                ' Percent change of the steepest slope relative to the zero-field slope, with a
                ' zero slope replaced by 0.0001. Example: slope 2.0 and MaxSlope 2.5 give 25.
                MidField = slope

                If MidField = 0 Then MidField = 0.0001

                MaxSlopePercent = Math.Abs((MaxSlope - slope) / MidField) * 100

                MSSignedPercent = ((MaxSlope - slope) / MidField) * 100

                MSSigned = MaxSlope

                MaxSlope = Math.Abs(MaxSlope)

            End If

            ' Every native result is added per cycle, keyed by the same NR strings that
            ' RegisterAllNativeResults received.
            ResDef.AddNativeResult(rslt, NR.MinAmp, ymin, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxAmp, ymax, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.PkPkAmp, ampPkPk, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.PkPkAsym, Asymmetry, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJ, BarkhausenJumpPK, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJumpPerc, BJPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAt, BJAt, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.Hyst, Hyst, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.HystPerc, HystPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxHyst, MaxHyst, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxHystAt, MaxHystAt, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.AmpAtTest, AmpAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.AsymAtTest, AsymAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.HystAtTestPerc, HystAtTestPerc, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.HystAtTest, HystAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAtTest, BJAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAtTestoAmp, BJAtTestoAmp, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAtTestPerc, BJAtTestPerc, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MeasAt, Math.Abs(MeasField), cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BiasPt, BiasPtPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.DeltaR, DeltaR, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BiasAngle, BiasAngle, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.slope, slope, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MS, MaxSlope, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxSlopePerc, MaxSlopePercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSAmp, MSAmp, cycle, Nothing)
            ' Only this uV variant reports MaxHystAtTest as text, rounded to a whole number.
            ResDef.AddNativeResult(rslt, NR.MaxHystAtTest, Math.Round(MaxHystAtTest, 0).ToString("F0"), cycle, Nothing)

            ' Preamp-scaled results are added only when a gain formula is configured. The
            ' formula's result is divided by 1000, and any exception falls back to a gain of 1.
            PGF = TConfig.PreampGainFormula()
            If PGF <> "" Then
                Dim preampgain As Double
                Try
                    preampgain = (CurHdw.ExePreampGainFormula2(PGF, RES, Bias)) / 1000
                Catch
                    preampgain = 1
                End Try
                ResDef.AddNativeResult(rslt, NR.PreampAmpAtTest, AmpAtTest * preampgain, cycle, Nothing)
                ResDef.AddNativeResult(rslt, NR.MinAmpAtTest, MinAmpAtTest * preampgain, cycle, Nothing)
                ResDef.AddNativeResult(rslt, NR.MaxAmpAtTest, MaxAmpAtTest * preampgain, cycle, Nothing)
            End If
            ResDef.AddNativeResult(rslt, NR.MSSigned, MSSigned, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSSignedPerc, MSSignedPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSSlopeVar, GoodVar, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSlopeVarAt, ovlpAt, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxSlopeAt, MaxSlopeAt, cycle, Nothing)

            ResDef.AddNativeResult(rslt, NR.BJFwd, BJFwd, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJFwdAt, BJFwdAt, cycle, Nothing)

            ResDef.AddNativeResult(rslt, NR.BJRev, BJRev, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJRevAt, BJRevAt, cycle, Nothing)

            ' The size of the largest jump, signed by the slope's sign, by whether the jump lies
            ' on the forward half, and by the sign of the step itself.
            ResDef.AddNativeResult(rslt, NR.BJSigned, Math.Abs(BarkhausenJumpPK) * UTILS.Sign(slope) * signedbjat * signedbj, cycle, Nothing)

            ' BJRMS is computed only when that result is enabled, and is rounded to 1 decimal
            ' here.
            If ResDef.NativeResultsEnabled({NR.BJRMS}) Then
                ResDef.AddNativeResult(rslt, NR.BJRMS, Math.Round(CalcBJrms(Rev), 1), cycle, Nothing)
            End If

        Catch ex As Exception
            ExceptionHandler("CalcTransferuV ", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Root mean square of the step differences. It skips entry 0, which Rev always leaves at 0,
    ''' and divides by the upper bound, the count of real steps. Example: {0, 3, -4} gives sqrt((9 +
    ''' 16) / 2), about 3.54. A one-element array divides by zero in single precision and returns
    ''' NaN.
    ''' </summary>
    Private Function CalcBJrms(SignedBarkArr As Double()) As Double
        Dim idx As Integer
        Dim bjrms As Double = 0
        For idx = 1 To UBound(SignedBarkArr)
            bjrms += Math.Pow(SignedBarkArr(idx), 2)
        Next
        bjrms *= (1.0F / (UBound(SignedBarkArr) + 1 - 1))
        bjrms = Math.Sqrt(bjrms)
        Return bjrms
    End Function

    ''' <summary>
    ''' Ohm variant of the cycle analysis, using the same composite, windows and index arithmetic as
    ''' CalcTransferuV. The differences: DeltaR is 100 times the peak-to-peak over the resistance,
    ''' and slopes are reported times 1000. MaxHystAtTest stays numeric, and BJRMS is rounded to 4
    ''' decimals. AmpAtTest is rescaled by the bias before the preamp results.
    ''' </summary>
    Private Sub CalcTransferRes(ByRef rslt As ResultNet,
                                ByVal Bias As Single,
                                ByRef RES As Single,
                                ByRef cycle As Short)
        Dim ymax As Double
        Dim ymin As Double
        Dim MaxHyst As Double
        Dim MaxHystIdx As Integer
        Dim AmpAtTest As Double
        Dim BJAtTest As Double
        Dim MaxHystAt As Double
        Dim HystPercent As Double
        Dim BJPercent As Double
        Dim Asymmetry As Double
        Dim ampPkPk As Double
        Dim BJAt As Double
        Dim AsymAtTest As Double
        Dim BarkhausenJumpPK As Double
        Dim HystAtTest As Double
        Dim TotalHyst As Double
        Dim Hyst As Double
        Dim BJAtTestPerc As Double
        Dim HystAtTestPerc As Double
        Dim BJAtTestoAmp As Double
        Dim MeasField As Double
        Dim slope As Double
        Dim DeltaR As Double
        Dim MaxSlope As Double
        Dim MaxSlopeAt As Double
        Dim SubF() As Double
        Dim SubR() As Double
        Dim MSAmp As Double
        Dim BiasAngle As Double
        Dim BiasPtPercent As Double
        Dim MaxSlopePercent As Double
        Dim MSSignedPercent As Double
        Dim MSSigned As Double
        Dim FAmp() As Double
        Dim Fields() As Double
        Dim RAmp() As Double
        Dim Rev() As Double
        Dim rindex As Integer
        Dim cindex2 As Integer
        Dim MidFieldCol As Integer
        Dim cindex As Integer
        Dim Index1 As Integer
        Dim R() As Double
        Dim Fsplit() As Double
        Dim HystArr() As Double
        Dim i As Integer
        Dim PeakVal As Double
        Dim PeakVal2 As Double
        Dim PeakIdx As Integer
        Dim PeakIdx2 As Integer
        Dim MaxAmpAtTest As Double
        Dim MinAmpAtTest As Double
        Dim Hysterisis2 As Double
        Dim AveBark As Double
        Dim TotalHystAtTest As Double
        Dim MinX As Double
        Dim MaxY As Double
        Dim MinY As Double
        Dim MaxX As Double
        Dim FRev() As Double
        Dim RRev() As Double
        Dim RegY() As Double
        Dim RegX() As Double
        Dim ffieldidx As Short
        Dim variationidx As Integer
        Dim revidx As Integer
        Dim FieldLowStart As Short
        Dim FieldBuff As Short
        Dim SlopeVals() As Double
        Dim SlopeFields() As Double
        Dim yInt2 As Double
        Dim slopeFit As Double
        Dim FieldStep As Short
        Dim ovlpAt As Double
        Dim GoodVar As Double
        Dim BJRev As Double
        Dim BJFwd As Double
        Dim BJFwdAt As Double
        Dim BJRevAt As Double
        Dim signedbjat As Integer
        Dim signedbj As Integer
        Dim yIntScan As Double
        Dim SlopeFwd As Double
        Dim SlopeRev As Double
        Dim slopeMid As Double
        Dim MidField As Double
        Dim testidx As Short
        Dim FieldNum As Integer
        Dim FieldZeroIdx As Integer
        Dim MeasOffs As Integer
        Dim MaxHystAtTest As Double

        Try
            If Not HardwarePresent Then Exit Sub
            If AbortTest Then Exit Sub

            'We are going to splice together the long column data set a sinlge composite set with forward reverse data merged
            ReDim Fields(2 * rslt.Data.Rows.Count - 1)
            ReDim FAmp(UBound(Fields))
            ReDim RAmp(UBound(Fields))
            ReDim Rev(UBound(RAmp))
            Dim PGF As String
            With rslt.Data.Rows
                Dim Col As Integer = (cycle * 2) - 1
                testidx = 1
                Fields(0) = CDbl(.Item(0).Item(0))
                FAmp(0) = CDbl(.Item(0).Item(Col))
                For i = 1 To .Count - 1
                    Fields(testidx) = CDbl(.Item(i).Item(0))
                    FAmp(testidx) = CDbl(.Item(i).Item(Col))
                    Rev(testidx) = FAmp(testidx) - FAmp(testidx - 1)
                    testidx += 1S
                Next

                Col += 1
                ' Reading the R column from the last row upward keeps the composite in time order,
                ' so consecutive entries are consecutive readings along the loop.
                For i = .Count - 1 To 0 Step -1
                    Fields(testidx) = CDbl(.Item(i).Item(0))
                    FAmp(testidx) = CDbl(.Item(i).Item(Col))
                    Rev(testidx) = FAmp(testidx) - FAmp(testidx - 1)
                    testidx += 1S
                Next
            End With

            ' FieldNum equals the row count; F and R are the forward half and the flipped reverse
            ' half, each FieldNum long.
            FieldNum = (UBound(FAmp) + 1) \ 2
            modArrayFunc.Subset1D(Fields, 0, FieldNum)
            modArrayFunc.Reverse1D(modArrayFunc.Subset1D(Fields, FieldNum, FieldNum))
            Dim F() As Double = modArrayFunc.Subset1D(FAmp, 0, FieldNum)
            'these fields are constructed in the reverse order to match the indexing in Fields
            R = modArrayFunc.Reverse1D(modArrayFunc.Subset1D(FAmp, FieldNum, FieldNum))
            modArrayFunc.MaxMin1D(FAmp, ymax, 0, ymin, 0, 0, -1)

            HystArr = modArrayFunc.SubArray(F, R)
            HystArr = modArrayFunc.AbsArray(HystArr)

            Fsplit = modArrayFunc.AddArray(F, R)
            Fsplit = modArrayFunc.LinEvArray(Fsplit, 0.5, -ymin)
            Hyst = modArrayFunc.SumArray(HystArr) * mvarSweepInc

            TotalHyst = modArrayFunc.SumArray(modArrayFunc.AbsArray(Fsplit)) * mvarSweepInc

            modArrayFunc.MaxMin1D(HystArr, MaxHyst, MaxHystIdx, 0, 0, 0, -1)
            MaxHystAt = Fields(MaxHystIdx)

            'find measure field idx
            FieldZeroIdx = CInt(Math.Abs(mvarSweepFrom / mvarSweepInc))
            ' Measure indices are derived as in CalcTransferuV: zero field at |SweepFrom| /
            ' SweepInc and its mirror RevZeroIdx, each offset by ±MeasureAt / SweepInc.
            MeasOffs = CInt(mvarMeasureAt / mvarSweepInc)
            Index1 = FieldZeroIdx
            Dim RevZeroIdx As Integer = UBound(FAmp) - FieldZeroIdx
            MidFieldCol = Index1 + MeasOffs
            cindex2 = RevZeroIdx - MeasOffs
            cindex = RevZeroIdx + MeasOffs
            rindex = Index1 - MeasOffs
            MeasField = Fields(MidFieldCol)
            MaxAmpAtTest = Math.Max((FAmp(MidFieldCol) + FAmp(cindex2)) / 2, (FAmp(cindex) + FAmp(rindex)) / 2)
            MinAmpAtTest = Math.Min((FAmp(MidFieldCol) + FAmp(cindex2)) / 2, (FAmp(cindex) + FAmp(rindex)) / 2)
            AmpAtTest = MaxAmpAtTest - MinAmpAtTest

            'Barkhausen jumps from point to point differences
            Dim AbsRev() As Double = modArrayFunc.AbsArray(Rev)
            modArrayFunc.MaxMin1D(AbsRev, PeakVal, PeakIdx, 0, 0, 0, -1)
            BarkhausenJumpPK = PeakVal
            BJAt = Fields(PeakIdx)
            signedbj = UTILS.Sign(Rev(PeakIdx))
            ' CShort(UBound / 2 + 0.5) is the length of the forward half; the reverse search skips
            ' one extra entry past the join.
            SubF = modArrayFunc.Subset1D(AbsRev, 0, CShort(UBound(Fields) / 2 + 0.5))
            modArrayFunc.MaxMin1D(SubF, PeakVal, PeakIdx, 0, 0, 0, -1)
            BJFwd = PeakVal
            BJFwdAt = Fields(PeakIdx)
            SubF = modArrayFunc.Subset1D(AbsRev, CShort(UBound(Fields) / 2 + 0.5) + 1, UBound(Fields) - CShort(UBound(Fields) / 2 + 0.5) - 1)
            modArrayFunc.MaxMin1D(SubF, PeakVal, PeakIdx, 0, 0, 0, -1)
            BJRev = PeakVal
            BJRevAt = Fields(PeakIdx + CShort(UBound(Fields) / 2 + 0.5) + 1)
            If BarkhausenJumpPK = BJFwd Then
                signedbjat = 1
            Else
                signedbjat = -1
            End If

            SubF = modArrayFunc.Subset1D(AbsRev, rindex, MidFieldCol - rindex)
            modArrayFunc.MaxMin1D(SubF, PeakVal, PeakIdx, 0, 0, 0, -1)
            SubF = modArrayFunc.Subset1D(AbsRev, cindex2, cindex - cindex2)
            modArrayFunc.MaxMin1D(SubF, PeakVal2, PeakIdx2, 0, 0, 0, -1)
            BJAtTest = Math.Max(PeakVal, PeakVal2)

            'hysteresis within the measure range
            SubF = modArrayFunc.Subset1D(FAmp, rindex, MidFieldCol - rindex + 1)
            SubR = modArrayFunc.Reverse1D(modArrayFunc.Subset1D(FAmp, cindex2, cindex - cindex2 + 1))
            HystArr = modArrayFunc.SubArray(SubF, SubR)
            HystArr = modArrayFunc.AbsArray(HystArr)
            HystAtTest = modArrayFunc.SumArray(HystArr) * mvarSweepInc
            modArrayFunc.MaxMin1D(HystArr, MaxHystAtTest, 0, 0, 0, 0, -1)
            HystArr = modArrayFunc.AddArray(SubF, SubR)
            Fsplit = modArrayFunc.LinEvArray(HystArr, 0.5, -MinAmpAtTest)
            TotalHystAtTest = modArrayFunc.SumArray(modArrayFunc.AbsArray(Fsplit)) * mvarSweepInc
            If TotalHystAtTest = 0 Then TotalHystAtTest = 0.0000000001
            HystAtTestPerc = 100 * HystAtTest / TotalHystAtTest

            ampPkPk = ymax - ymin
            If ymax = 0 Then ymax = 0.0000000001
            Asymmetry = ((Math.Abs(ymax) - Math.Abs(ymin)) / (Math.Abs(ymax) + Math.Abs(ymin))) * 100

            If MaxAmpAtTest = 0 Then MaxAmpAtTest = 0.0000000001
            If AmpAtTest > 0 Then
                AsymAtTest = ((Math.Abs(MaxAmpAtTest) - Math.Abs(MinAmpAtTest)) / (Math.Abs(MaxAmpAtTest) + Math.Abs(MinAmpAtTest))) * 100
                BJAtTestPerc = (BarkhausenJumpPK * 100) / AmpAtTest
                BJAtTestoAmp = (BJAtTest * 100) / AmpAtTest
            Else
                AsymAtTest = 0
                BJAtTestPerc = 0
                BJAtTestoAmp = 0
            End If

            Hysterisis2 = (ymax - ymin)

            ' A zero TotalHyst reports 0 percent instead of dividing.
            If TotalHyst <> 0 Then
                HystPercent = (Hyst / TotalHyst) * 100
            Else
                HystPercent = 0
            End If

            If Hysterisis2 > 0 Then
                BJPercent = (BarkhausenJumpPK * 100) / Hysterisis2
            Else
                BJPercent = 0
            End If

            If Hysterisis2 = 0 Then Hysterisis2 = 0.0001

            BiasPtPercent = ((ymax - AveBark) / Hysterisis2) * 100

            BiasAngle = Math.Acos(Math.Sqrt(Math.Abs(AveBark - ymin) / Hysterisis2))

            ' Example: a peak-to-peak of 2.5 with RES 50 gives 100 * 2.5 / 50 = 5. A zero
            ' resistance reports 0.
            If RES <> 0 Then
                DeltaR = 100 * Hysterisis2 / RES
            Else
                DeltaR = 0
            End If

            'set up to use multiple slope values
            FieldLowStart = CShort(Index1 - mvarSlopeFieldRange / mvarSweepInc)
            ' The slope window must fit inside the sweep; ValidateSlopeRanges caps SlopeFieldRange
            ' at the smaller sweep magnitude before each run.
            FieldBuff = CShort(mvarSlopeFieldRange / mvarSweepInc * 2 + 1)

            SlopeFields = modArrayFunc.Subset1D(Fields, FieldLowStart, FieldBuff)
            SlopeVals = modArrayFunc.Subset1D(FAmp, FieldLowStart, FieldBuff)

            FieldLowStart = CShort(RevZeroIdx - mvarSlopeFieldRange / mvarSweepInc)
            SubF = modArrayFunc.Reverse1D(modArrayFunc.Subset1D(FAmp, FieldLowStart, FieldBuff))

            SlopeVals = modArrayFunc.AddArray(SlopeVals, SubF)
            SlopeVals = modArrayFunc.LinEvArray(SlopeVals, 0.5, 0)

            regress.RegressionLin2(SlopeFields, SlopeVals, UBound(SlopeFields), yInt2, slope, slopeFit)

            MaxSlope = 0
            MaxSlopePercent = 0
            MSAmp = 0
            MaxSlopeAt = 0

            If MaxSlopeEnable Then
                '    don't remove this comment
                '    Code taken from AFW script. Performs max slope calc by analyzing multi forward
                '    and reverse fields with different center points, then finding median point between
                '    centers with max slope. Varaiation of max slope and Secondary deriavative are determinded
                '    from this point.
                FieldBuff = CShort(mvarMaxSlopeFieldRange / mvarSweepInc)
                ' GetMaxSlopeStep gives the step in Oe, and dividing by SweepInc turns it into
                ' points. A step of half a point or less rounds to 0 and is raised to 1.
                FieldStep = CShort(GetMaxSlopeStep / mvarSweepInc)
                If (FieldStep = 0) Then FieldStep = 1
                ReDim FRev(FieldBuff)
                ReDim RRev(FieldBuff)
                ReDim RegY(FieldBuff)
                ReDim RegX(FieldBuff)
                ' The scan walks only the forward half; the reverse branch is reached through the
                ' mirrored index.
                For i = FieldBuff To UBound(Fields) \ 2 Step FieldStep
                    MinY = 10000000
                    MinX = 10000000
                    MaxY = -10000000
                    MaxX = -10000000
                    For ffieldidx = 0 To FieldBuff
                        variationidx = i - FieldBuff + ffieldidx
                        revidx = UBound(Fields) - ffieldidx - (i - FieldBuff)
                        FRev(ffieldidx) = Fields(variationidx)
                        RegY(ffieldidx) = FAmp(variationidx)
                        RRev(ffieldidx) = Fields(revidx)
                        RegX(ffieldidx) = FAmp(revidx)
                        If RegY(ffieldidx) < MinY Then MinY = RegY(ffieldidx)
                        If RegX(ffieldidx) < MinX Then MinX = RegX(ffieldidx)
                        If RegY(ffieldidx) > MaxY Then MaxY = RegY(ffieldidx)
                        If RegX(ffieldidx) > MaxX Then MaxX = RegX(ffieldidx)
                    Next
                    regress.RegressionLin2(FRev, RegY, FieldBuff, yIntScan, SlopeFwd, slopeMid)
                    regress.RegressionLin2(RRev, RegX, FieldBuff, yIntScan, SlopeRev, slopeMid)
                    If Math.Abs(SlopeFwd) > Math.Abs(MaxSlope) Then
                        MaxSlope = SlopeFwd
                        MaxSlopeAt = FRev(FieldBuff \ 2)
                        MSAmp = MaxY - MinY
                    End If

                    If Math.Abs(SlopeRev) > Math.Abs(MaxSlope) Then
                        MaxSlope = SlopeRev
                        MaxSlopeAt = RRev(FieldBuff \ 2)
                        MSAmp = MaxX - MinX
                    End If

                    If Math.Abs(FRev(FieldBuff \ 2)) <= mvarMaxSlopeVariationFieldRange Then
                        If Math.Abs(SlopeFwd - slope) > Math.Abs(GoodVar) Then
                            GoodVar = SlopeFwd - slope
                            ovlpAt = FRev(FieldBuff \ 2)
                        End If

                        If Math.Abs(SlopeRev - slope) > Math.Abs(GoodVar) Then
                            GoodVar = SlopeRev - slope
                            ovlpAt = FRev(FieldBuff \ 2)
                        End If
                    End If
                Next

                MidField = slope

                If MidField = 0 Then MidField = 0.0001

                MaxSlopePercent = Math.Abs((MaxSlope - slope) / MidField) * 100

                MSSignedPercent = ((MaxSlope - slope) / MidField) * 100

                MSSigned = MaxSlope

                MaxSlope = Math.Abs(MaxSlope)

            End If

            ResDef.AddNativeResult(rslt, NR.MinAmp, ymin, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxAmp, ymax, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.PkPkAmp, ampPkPk, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.PkPkAsym, Asymmetry, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJ, BarkhausenJumpPK, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJumpPerc, BJPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAt, BJAt, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.Hyst, Hyst, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.HystPerc, HystPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxHyst, MaxHyst, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxHystAt, MaxHystAt, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.AmpAtTest, AmpAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.AsymAtTest, AsymAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.HystAtTestPerc, HystAtTestPerc, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.HystAtTest, HystAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAtTest, BJAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAtTestoAmp, BJAtTestoAmp, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAtTestPerc, BJAtTestPerc, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MeasAt, Math.Abs(MeasField), cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BiasPt, BiasPtPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.DeltaR, DeltaR, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BiasAngle, BiasAngle, cycle, Nothing)
            ' Slope, max slope, signed max slope and slope variation are multiplied by 1000 to
            ' match the mOhm/Oe labels.
            ResDef.AddNativeResult(rslt, NR.slope, 1000 * slope, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MS, 1000 * MaxSlope, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxSlopePerc, MaxSlopePercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSAmp, MSAmp, cycle, Nothing)
            ' Rounded to a whole number but kept numeric, unlike the uV variant.
            ResDef.AddNativeResult(rslt, NR.MaxHystAtTest, Math.Round(MaxHystAtTest, 0), cycle, Nothing)

            ' AmpAtTest is rescaled by the bias after its own result has been added, so only the
            ' preamp result uses the rescaled value. Example without current sense: 0.5 with Bias
            ' 5 gives 0.5 * 5 * 1000 = 2500. In current-sense mode the factor is Bias / RES, with
            ' RES floored at 0.001.
            If CurHdw.CurrentSenseMode Then
                If RES = 0 Then RES = 0.001F
                AmpAtTest = AmpAtTest * (Bias / RES) * 1000
            Else
                AmpAtTest = AmpAtTest * Bias * 1000
            End If

            PGF = TConfig.PreampGainFormula()
            If PGF <> "" Then
                Dim preampgain As Double
                Try
                    preampgain = (CurHdw.ExePreampGainFormula2(PGF, RES, Bias)) / 1000
                Catch
                    preampgain = 1
                End Try
                ResDef.AddNativeResult(rslt, NR.PreampAmpAtTest, AmpAtTest * preampgain, cycle, Nothing)
                ResDef.AddNativeResult(rslt, NR.MinAmpAtTest, MinAmpAtTest * preampgain, cycle, Nothing)
                ResDef.AddNativeResult(rslt, NR.MaxAmpAtTest, MaxAmpAtTest * preampgain, cycle, Nothing)
            End If
            ResDef.AddNativeResult(rslt, NR.MSSigned, 1000 * MSSigned, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSSignedPerc, MSSignedPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSSlopeVar, 1000 * GoodVar, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSlopeVarAt, ovlpAt, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxSlopeAt, MaxSlopeAt, cycle, Nothing)

            ResDef.AddNativeResult(rslt, NR.BJFwd, BJFwd, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJFwdAt, BJFwdAt, cycle, Nothing)

            ResDef.AddNativeResult(rslt, NR.BJRev, BJRev, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJRevAt, BJRevAt, cycle, Nothing)

            ResDef.AddNativeResult(rslt, NR.BJSigned, Math.Abs(BarkhausenJumpPK) * UTILS.Sign(slope) * signedbjat * signedbj, cycle, Nothing)

            If ResDef.NativeResultsEnabled({NR.BJRMS}) Then
                ' Rounded to 4 decimals in Ohm, against 1 decimal in uV.
                ResDef.AddNativeResult(rslt, NR.BJRMS, Math.Round(CalcBJrms(Rev), 4), cycle, Nothing)
            End If

        Catch ex As Exception
            ExceptionHandler("CalcTransferRes ", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same composite layout and windows as CalcTransferuV. DeltaR follows CalcTransferRes
    ''' (100 * pk-pk / RES), and the slopes (slope, max slope, signed max slope and slope variation)
    ''' are multiplied by 1000 on output, from mV/Oe to the uV/Oe of their labels.
    ''' </summary>
    Private Sub CalcTransfermV(ByRef rslt As ResultNet,
                         ByVal Bias As Single,
                         ByRef RES As Single,
                              ByRef cycle As Short)
        Dim ymax As Double
        Dim ymin As Double
        Dim MaxHyst As Double
        Dim MaxHystIdx As Integer
        Dim AmpAtTest As Double
        Dim BJAtTest As Double
        Dim MaxHystAt As Double
        Dim HystPercent As Double
        Dim BJPercent As Double
        Dim Asymmetry As Double
        Dim ampPkPk As Double
        Dim BJAt As Double
        Dim AsymAtTest As Double
        Dim BarkhausenJumpPK As Double
        Dim HystAtTest As Double
        Dim TotalHyst As Double
        Dim Hyst As Double
        Dim BJAtTestPerc As Double
        Dim HystAtTestPerc As Double
        Dim BJAtTestoAmp As Double
        Dim MeasField As Double
        Dim slope As Double
        Dim DeltaR As Double
        Dim MaxSlope As Double
        Dim MaxSlopeAt As Double
        Dim SubF() As Double
        Dim SubR() As Double
        Dim MSAmp As Double
        Dim BiasAngle As Double
        Dim BiasPtPercent As Double
        Dim MaxSlopePercent As Double
        Dim MSSignedPercent As Double
        Dim MSSigned As Double
        Dim FAmp() As Double
        Dim Fields() As Double
        Dim RAmp() As Double
        Dim Rev() As Double
        Dim rindex As Integer
        Dim cindex2 As Integer
        Dim MidFieldCol As Integer
        Dim cindex As Integer
        Dim Index1 As Integer
        Dim R() As Double
        Dim Fsplit() As Double
        Dim HystArr() As Double
        Dim i As Integer
        Dim PeakVal As Double
        Dim PeakVal2 As Double
        Dim PeakIdx As Integer
        Dim PeakIdx2 As Integer
        Dim MaxAmpAtTest As Double
        Dim MinAmpAtTest As Double
        Dim Hysterisis2 As Double
        Dim AveBark As Double
        Dim TotalHystAtTest As Double
        Dim MinX As Double
        Dim MaxY As Double
        Dim MinY As Double
        Dim MaxX As Double
        Dim FRev() As Double
        Dim RRev() As Double
        Dim RegY() As Double
        Dim RegX() As Double
        Dim ffieldidx As Short
        Dim variationidx As Integer
        Dim revidx As Integer
        Dim FieldLowStart As Short
        Dim FieldBuff As Short
        Dim SlopeVals() As Double
        Dim SlopeFields() As Double
        Dim yInt2 As Double
        Dim slopeFit As Double
        Dim FieldStep As Short
        Dim ovlpAt As Double
        Dim GoodVar As Double
        Dim BJRev As Double
        Dim BJFwd As Double
        Dim BJFwdAt As Double
        Dim BJRevAt As Double
        Dim signedbjat As Integer
        Dim signedbj As Integer
        Dim yIntScan As Double
        Dim SlopeFwd As Double
        Dim SlopeRev As Double
        Dim slopeMid As Double
        Dim MidField As Double
        Dim testidx As Short
        Dim FieldNum As Integer
        Dim FieldZeroIdx As Integer
        Dim MeasOffs As Integer
        Dim MaxHystAtTest As Double

        Try
            If Not HardwarePresent Then Exit Sub
            If AbortTest Then Exit Sub

            'We are going to splice together the long column data set a sinlge composite set with forward reverse data merged
            ReDim Fields(2 * rslt.Data.Rows.Count - 1)
            ReDim FAmp(UBound(Fields))
            ReDim RAmp(UBound(Fields))
            ReDim Rev(UBound(RAmp))
            Dim PGF As String
            With rslt.Data.Rows
                Dim Col As Integer = (cycle * 2) - 1
                testidx = 1
                Fields(0) = CDbl(.Item(0).Item(0))
                FAmp(0) = CDbl(.Item(0).Item(Col))
                For i = 1 To .Count - 1
                    Fields(testidx) = CDbl(.Item(i).Item(0))
                    FAmp(testidx) = CDbl(.Item(i).Item(Col))
                    Rev(testidx) = FAmp(testidx) - FAmp(testidx - 1)
                    testidx += 1S
                Next

                Col += 1
                For i = .Count - 1 To 0 Step -1
                    Fields(testidx) = CDbl(.Item(i).Item(0))
                    FAmp(testidx) = CDbl(.Item(i).Item(Col))
                    Rev(testidx) = FAmp(testidx) - FAmp(testidx - 1)
                    testidx += 1S
                Next
            End With

            ' FieldNum is taken from Fields here, which has the same length as FAmp.
            FieldNum = (UBound(Fields) + 1) \ 2
            modArrayFunc.Subset1D(Fields, 0, FieldNum)
            modArrayFunc.Reverse1D(modArrayFunc.Subset1D(Fields, FieldNum, FieldNum))
            Dim F() As Double = modArrayFunc.Subset1D(FAmp, 0, FieldNum)
            'these fields are constructed in the reverse order to match the indexing in Fields
            R = modArrayFunc.Reverse1D(modArrayFunc.Subset1D(FAmp, FieldNum, FieldNum))
            modArrayFunc.MaxMin1D(FAmp, ymax, 0, ymin, 0, 0, -1)

            HystArr = modArrayFunc.SubArray(F, R)
            HystArr = modArrayFunc.AbsArray(HystArr)

            Fsplit = modArrayFunc.AddArray(F, R)
            Fsplit = modArrayFunc.LinEvArray(Fsplit, 0.5, -ymin)
            Hyst = modArrayFunc.SumArray(HystArr) * mvarSweepInc

            If IsDBNull(Hyst) Then Hyst = 0

            TotalHyst = modArrayFunc.SumArray(modArrayFunc.AbsArray(Fsplit)) * mvarSweepInc

            modArrayFunc.MaxMin1D(HystArr, MaxHyst, MaxHystIdx, 0, 0, 0, -1)
            MaxHystAt = Fields(MaxHystIdx)

            'find measure field idx
            FieldZeroIdx = CInt(Math.Abs(mvarSweepFrom / mvarSweepInc))
            MeasOffs = CInt(mvarMeasureAt / mvarSweepInc)
            Index1 = FieldZeroIdx
            Dim RevZeroIdx As Integer = UBound(FAmp) - FieldZeroIdx
            MidFieldCol = Index1 + MeasOffs
            cindex2 = RevZeroIdx - MeasOffs
            cindex = RevZeroIdx + MeasOffs
            rindex = Index1 - MeasOffs
            MeasField = Fields(MidFieldCol)
            MaxAmpAtTest = Math.Max((FAmp(MidFieldCol) + FAmp(cindex2)) / 2, (FAmp(cindex) + FAmp(rindex)) / 2)
            MinAmpAtTest = Math.Min((FAmp(MidFieldCol) + FAmp(cindex2)) / 2, (FAmp(cindex) + FAmp(rindex)) / 2)
            AmpAtTest = MaxAmpAtTest - MinAmpAtTest

            'Barkhausen jumps from point to point differences
            Dim AbsRev() As Double = modArrayFunc.AbsArray(Rev)
            modArrayFunc.MaxMin1D(AbsRev, PeakVal, PeakIdx, 0, 0, 0, -1)
            BarkhausenJumpPK = PeakVal
            BJAt = Fields(PeakIdx)
            signedbj = UTILS.Sign(Rev(PeakIdx))
            SubF = modArrayFunc.Subset1D(AbsRev, 0, CShort(UBound(Fields) / 2 + 0.5))
            modArrayFunc.MaxMin1D(SubF, PeakVal, PeakIdx, 0, 0, 0, -1)
            BJFwd = PeakVal
            BJFwdAt = Fields(PeakIdx)
            SubF = modArrayFunc.Subset1D(AbsRev, CShort(UBound(Fields) / 2 + 0.5) + 1, UBound(Fields) - CShort(UBound(Fields) / 2 + 0.5) - 1)
            modArrayFunc.MaxMin1D(SubF, PeakVal, PeakIdx, 0, 0, 0, -1)
            BJRev = PeakVal
            BJRevAt = Fields(PeakIdx + CShort(UBound(Fields) / 2 + 0.5) + 1)
            If BarkhausenJumpPK = BJFwd Then
                signedbjat = 1
            Else
                signedbjat = -1
            End If

            SubF = modArrayFunc.Subset1D(AbsRev, rindex, MidFieldCol - rindex)
            modArrayFunc.MaxMin1D(SubF, PeakVal, PeakIdx, 0, 0, 0, -1)
            SubF = modArrayFunc.Subset1D(AbsRev, cindex2, cindex - cindex2)
            modArrayFunc.MaxMin1D(SubF, PeakVal2, PeakIdx2, 0, 0, 0, -1)
            BJAtTest = Math.Max(PeakVal, PeakVal2)

            'hysteresis within the measure range
            SubF = modArrayFunc.Subset1D(FAmp, rindex, MidFieldCol - rindex + 1)
            SubR = modArrayFunc.Reverse1D(modArrayFunc.Subset1D(FAmp, cindex2, cindex - cindex2 + 1))
            HystArr = modArrayFunc.SubArray(SubF, SubR)
            HystArr = modArrayFunc.AbsArray(HystArr)
            HystAtTest = modArrayFunc.SumArray(HystArr) * mvarSweepInc
            modArrayFunc.MaxMin1D(HystArr, MaxHystAtTest, 0, 0, 0, 0, -1)
            HystArr = modArrayFunc.AddArray(SubF, SubR)
            Fsplit = modArrayFunc.LinEvArray(HystArr, 0.5, -MinAmpAtTest)
            TotalHystAtTest = modArrayFunc.SumArray(modArrayFunc.AbsArray(Fsplit)) * mvarSweepInc
            If TotalHystAtTest = 0 Then TotalHystAtTest = 0.0000000001
            HystAtTestPerc = 100 * HystAtTest / TotalHystAtTest

            ampPkPk = ymax - ymin
            If ymax = 0 Then ymax = 0.0000000001
            Asymmetry = ((Math.Abs(ymax) - Math.Abs(ymin)) / (Math.Abs(ymax) + Math.Abs(ymin))) * 100

            If MaxAmpAtTest = 0 Then MaxAmpAtTest = 0.0000000001
            If AmpAtTest > 0 Then
                AsymAtTest = ((Math.Abs(MaxAmpAtTest) - Math.Abs(MinAmpAtTest)) / (Math.Abs(MaxAmpAtTest) + Math.Abs(MinAmpAtTest))) * 100
                BJAtTestPerc = (BarkhausenJumpPK * 100) / AmpAtTest
                BJAtTestoAmp = (BJAtTest * 100) / AmpAtTest
            Else
                AsymAtTest = 0
                BJAtTestPerc = 0
                BJAtTestoAmp = 0
            End If

            Hysterisis2 = (ymax - ymin)

            If TotalHyst <> 0 Then
                HystPercent = (Hyst / TotalHyst) * 100
            Else
                HystPercent = 0
            End If

            If Hysterisis2 > 0 Then
                BJPercent = (BarkhausenJumpPK * 100) / Hysterisis2
            Else
                BJPercent = 0
            End If

            If Hysterisis2 = 0 Then Hysterisis2 = 0.0001

            BiasPtPercent = ((ymax - AveBark) / Hysterisis2) * 100

            BiasAngle = Math.Acos(Math.Sqrt(Math.Abs(AveBark - ymin) / Hysterisis2))

            If RES <> 0 Then
                DeltaR = 100 * Hysterisis2 / RES
            Else
                DeltaR = 0
            End If

            'set up to use multiple slope values
            FieldLowStart = CShort(Index1 - mvarSlopeFieldRange / mvarSweepInc)
            FieldBuff = CShort(mvarSlopeFieldRange / mvarSweepInc * 2 + 1)

            SlopeFields = modArrayFunc.Subset1D(Fields, FieldLowStart, FieldBuff)
            SlopeVals = modArrayFunc.Subset1D(FAmp, FieldLowStart, FieldBuff)

            FieldLowStart = CShort(RevZeroIdx - mvarSlopeFieldRange / mvarSweepInc)
            SubF = modArrayFunc.Reverse1D(modArrayFunc.Subset1D(FAmp, FieldLowStart, FieldBuff))

            SlopeVals = modArrayFunc.AddArray(SlopeVals, SubF)
            SlopeVals = modArrayFunc.LinEvArray(SlopeVals, 0.5, 0)

            regress.RegressionLin2(SlopeFields, SlopeVals, UBound(SlopeFields), yInt2, slope, slopeFit)

            MaxSlope = 0
            MaxSlopePercent = 0
            MSAmp = 0
            MaxSlopeAt = 0

            If MaxSlopeEnable Then
                '    don't remove this comment
                '    Code taken from AFW script. Performs max slope calc by analyzing multi forward
                '    and reverse fields with different center points, then finding median point between
                '    centers with max slope. Varaiation of max slope and Secondary deriavative are determinded
                '    from this point.
                FieldBuff = CShort(mvarMaxSlopeFieldRange / mvarSweepInc)
                FieldStep = CShort(GetMaxSlopeStep / mvarSweepInc)
                If (FieldStep = 0) Then FieldStep = 1
                ReDim FRev(FieldBuff)
                ReDim RRev(FieldBuff)
                ReDim RegY(FieldBuff)
                ReDim RegX(FieldBuff)
                ' Window ends run from FieldBuff up to the middle of the composite. FRev and RRev
                ' hold the window fields of the forward branch and of the mirrored reverse branch,
                ' and their middle entry gives the window's field position.
                For i = FieldBuff To UBound(Fields) \ 2 Step FieldStep
                    MinY = 10000000
                    MinX = 10000000
                    MaxY = -10000000
                    MaxX = -10000000
                    For ffieldidx = 0 To FieldBuff
                        variationidx = i - FieldBuff + ffieldidx
                        revidx = UBound(Fields) - ffieldidx - (i - FieldBuff)
                        FRev(ffieldidx) = Fields(variationidx)
                        RegY(ffieldidx) = FAmp(variationidx)
                        RRev(ffieldidx) = Fields(revidx)
                        RegX(ffieldidx) = FAmp(revidx)
                        If RegY(ffieldidx) < MinY Then MinY = RegY(ffieldidx)
                        If RegX(ffieldidx) < MinX Then MinX = RegX(ffieldidx)
                        If RegY(ffieldidx) > MaxY Then MaxY = RegY(ffieldidx)
                        If RegX(ffieldidx) > MaxX Then MaxX = RegX(ffieldidx)
                    Next
                    regress.RegressionLin2(FRev, RegY, FieldBuff, yIntScan, SlopeFwd, slopeMid)
                    regress.RegressionLin2(RRev, RegX, FieldBuff, yIntScan, SlopeRev, slopeMid)
                    If Math.Abs(SlopeFwd) > Math.Abs(MaxSlope) Then
                        MaxSlope = SlopeFwd
                        MaxSlopeAt = FRev(FieldBuff \ 2)
                        MSAmp = MaxY - MinY
                    End If

                    If Math.Abs(SlopeRev) > Math.Abs(MaxSlope) Then
                        MaxSlope = SlopeRev
                        MaxSlopeAt = RRev(FieldBuff \ 2)
                        MSAmp = MaxX - MinX
                    End If

                    If Math.Abs(FRev(FieldBuff \ 2)) <= mvarMaxSlopeVariationFieldRange Then
                        If Math.Abs(SlopeFwd - slope) > Math.Abs(GoodVar) Then
                            GoodVar = SlopeFwd - slope
                            ovlpAt = FRev(FieldBuff \ 2)
                        End If

                        If Math.Abs(SlopeRev - slope) > Math.Abs(GoodVar) Then
                            GoodVar = SlopeRev - slope
                            ovlpAt = FRev(FieldBuff \ 2)
                        End If
                    End If
                Next

                MidField = slope

                If MidField = 0 Then MidField = 0.0001

                MaxSlopePercent = Math.Abs((MaxSlope - slope) / MidField) * 100

                MSSignedPercent = ((MaxSlope - slope) / MidField) * 100

                MSSigned = MaxSlope

                MaxSlope = Math.Abs(MaxSlope)

            End If

            ResDef.AddNativeResult(rslt, NR.MinAmp, ymin, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxAmp, ymax, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.PkPkAmp, ampPkPk, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.PkPkAsym, Asymmetry, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJ, BarkhausenJumpPK, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJumpPerc, BJPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAt, BJAt, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.Hyst, Hyst, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.HystPerc, HystPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxHyst, MaxHyst, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxHystAt, MaxHystAt, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.AmpAtTest, AmpAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.AsymAtTest, AsymAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.HystAtTestPerc, HystAtTestPerc, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.HystAtTest, HystAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAtTest, BJAtTest, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAtTestoAmp, BJAtTestoAmp, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJAtTestPerc, BJAtTestPerc, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MeasAt, Math.Abs(MeasField), cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BiasPt, BiasPtPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.DeltaR, DeltaR, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BiasAngle, BiasAngle, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.slope, 1000 * slope, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MS, 1000 * MaxSlope, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxSlopePerc, MaxSlopePercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSAmp, MSAmp, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxHystAtTest, Math.Round(MaxHystAtTest, 0), cycle, Nothing)

            ' In current-sense mode, a zero RES is raised to 0.001 before it reaches the preamp
            ' gain formula. AmpAtTest itself is reported without rescaling.
            If CurHdw.CurrentSenseMode Then
                If (RES = 0) Then RES = 0.001F
            End If

            PGF = TConfig.PreampGainFormula()
            If PGF <> "" Then
                Dim preampgain As Double
                Try
                    preampgain = (CurHdw.ExePreampGainFormula2(PGF, RES, Bias)) / 1000
                Catch
                    preampgain = 1
                End Try
                ResDef.AddNativeResult(rslt, NR.PreampAmpAtTest, AmpAtTest * preampgain, cycle, Nothing)
                ResDef.AddNativeResult(rslt, NR.MinAmpAtTest, MinAmpAtTest * preampgain, cycle, Nothing)
                ResDef.AddNativeResult(rslt, NR.MaxAmpAtTest, MaxAmpAtTest * preampgain, cycle, Nothing)
            End If
            ResDef.AddNativeResult(rslt, NR.MSSigned, 1000 * MSSigned, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSSignedPerc, MSSignedPercent, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSSlopeVar, 1000 * GoodVar, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MSlopeVarAt, ovlpAt, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.MaxSlopeAt, MaxSlopeAt, cycle, Nothing)

            ResDef.AddNativeResult(rslt, NR.BJFwd, BJFwd, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJFwdAt, BJFwdAt, cycle, Nothing)

            ResDef.AddNativeResult(rslt, NR.BJRev, BJRev, cycle, Nothing)
            ResDef.AddNativeResult(rslt, NR.BJRevAt, BJRevAt, cycle, Nothing)

            ResDef.AddNativeResult(rslt, NR.BJSigned, Math.Abs(BarkhausenJumpPK) * UTILS.Sign(slope) * signedbjat * signedbj, cycle, Nothing)

            If ResDef.NativeResultsEnabled({NR.BJRMS}) Then
                ' Rounded to 4 decimals, as in the Ohm variant.
                ResDef.AddNativeResult(rslt, NR.BJRMS, Math.Round(CalcBJrms(Rev), 4), cycle, Nothing)
            End If

        Catch ex As Exception
            ExceptionHandler("CalcTransfermV ", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Window step in Oe for the max-slope scan. By default it is half of MaxSlopeFieldRange (20
    ''' gives 10); otherwise it is the stored MaxSlopeStep.
    ''' </summary>
    Public ReadOnly Property GetMaxSlopeStep() As Single
        Get
            If UseDefaultMaxSlopeStep Then
                Return mvarMaxSlopeFieldRange / 2
            Else
                Return mvarMaxSlopeStep
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds one display name per native result. The same strings act as the keys passed to
    ''' ResDef.AddNativeResult, so each field must be set before RegisterAllNativeResults is called.
    ''' </summary>
    Protected Structure NRStructure
        Public Bias As String
        Public Resistance As String
        Public PkPkAsym As String
        Public BJumpPerc As String
        Public BJAt As String
        Public HystPerc As String
        Public MaxHystAt As String
        Public AsymAtTest As String
        Public HystAtTestPerc As String
        Public BJAtTestoAmp As String
        Public BJAtTestPerc As String
        Public MeasAt As String
        Public BiasPt As String
        Public DeltaR As String
        Public BiasAngle As String
        Public MaxSlopePerc As String
        Public MaxSlopeAt As String
        Public PreampAmpAtTest As String
        Public MinAmpAtTest As String
        Public MaxAmpAtTest As String
        Public MSSignedPerc As String
        Public BJFwdAt As String
        Public BJRevAt As String
        Public MSlopeVarAt As String

        Public MinAmp As String
        Public MaxAmp As String
        Public PkPkAmp As String
        Public BJ As String
        Public Hyst As String
        Public MaxHyst As String
        Public AmpAtTest As String
        Public HystAtTest As String
        Public BJAtTest As String
        Public slope As String
        Public MS As String
        Public MSAmp As String
        Public MSSigned As String
        Public BJFwd As String
        Public BJRev As String
        Public MSSlopeVar As String
        Public BJSigned As String
        Public MaxHystAtTest As String
        Public BJRMS As String

    End Structure

    ''' <summary>
    ''' Stored as a byte. Volts has the same value as uV, so it selects the uV labels and
    ''' CalcTransferuV.
    ''' </summary>
    Public Enum eAmpUnits As Byte
        uV = 0
        Ohm = 1
        mV = 2
        Volts = uV 'the reading as a voltage (in uV), as against a resistance
    End Enum

    ''' <summary>
    ''' Sets a default sweep of -300 to 300 Oe by 1, MeasureAt 50, 10 averages and 1 cycle. It
    ''' registers each editable parameter by its property name, builds the NR names and creates
    ''' ResDef. ResDef must exist before AmpUnits is set, because that setter calls into it.
    ''' </summary>
    Public Sub New()
        Try

            mvarCycles = 1
            mvarAverages = 10
            mvarSweepFrom = -300
            mvarSweepTo = 300
            mvarSweepInc = 1
            mvarMeasureAt = 50
            Stress.ID = "Stress"
            RequiredChannelInterface = {"iResChannel"}
            ' The first seven parameters pass True for both flags and the rest pass False. Each
            ' names the property that reads and writes it.
            colParameters.Add(New clsTestParam("Average", "Average", Me, mvarAverages.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, mvarCycles.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep From", "SweepFrom", Me, mvarSweepFrom.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep To", "SweepTo", Me, mvarSweepTo.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep Inc", "SweepInc", Me, mvarSweepInc.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Measure At", "MeasureAt", Me, mvarMeasureAt.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Symmetrical", "Symmetrical", Me, mvarSymmetrical.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Curve Per Cycle", "CurvePerCycle", Me, CurvePerCycle.GetType(), False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Slope Field Range (Oe)", "SlopeFieldRange", Me,
                                               mvarSlopeFieldRange.GetType(), False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Max Slope Field Range", "MaxSlopeFieldRange", Me,
                                               mvarMaxSlopeFieldRange.GetType(), False, False, Nothing, Nothing))
            ' Amp Unit is displayed through ConvAmpUnits, which maps the stored value to its enum
            ' name.
            colParameters.Add(New clsTestParam("Amp Unit", "AmpUnits", Me, mvarAmpUnits.GetType(), False, False, Nothing,
                                               AddressOf ConvAmpUnits))
            colParameters.Add(New clsTestParam("Stress Every Cycle", "StressEachCycle", Me,
                                               StressEachCycle.GetType(), False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Use Default Max Slope Step", "UseDefaultMaxSlopeStep", Me,
                                               UseDefaultMaxSlopeStep.GetType(), False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Max Slope Enable", "MaxSlopeEnable", Me, MaxSlopeEnable.GetType(), False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Max Slope Step (Oe)", "MaxSlopeStep", Me, MaxSlopeStep.GetType(), False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Max Slope Variation Field Range (Oe)", "MaxSlopeVariationFieldRange", Me,
                                               MaxSlopeFieldRange.GetType(), False, False, Nothing, Nothing))
            ' NR is filled before ResDef exists, while mvarAmpUnits still has its default value,
            ' uV.
            UpdateResultUnits(NR)
            ResDef = New clsResultsDefinition
            ResDef.RegisterAllNativeResults(NR)
            ' Registers the user-definable Slope result. Its two parameters are checked in
            ' ResDef_ValidateParameter and evaluated by CalcSlope.
            ResDef.RegisterResultType("Slope",
                                      "Finds slope in specified field range. For parameter specify +/- field range to use.",
                                      {"Slope"})

        Catch ex As Exception
            ExceptionHandler("New ", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the eAmpUnits member name for v through Enum.GetName.
    ''' </summary>
    Private Function ConvAmpUnits(v As Object) As String
        Return [Enum].GetName(AmpUnits.GetType(), v)
    End Function

    ''' <summary>
    ''' Flips one cycle's F and R columns top to bottom in place, leaving the field column as it is.
    ''' Two indices move in from both ends and stop when they meet. Example: 5 rows swap row 0 with
    ''' 4 and row 1 with 3, leaving row 2. Values pass through CSng, so swapped cells hold Single
    ''' values.
    ''' </summary>
    Private Sub MirrorTransfer(RsltData As DataTable, cycleNum As Short)
        Dim i As Short
        Dim j As Short
        Dim SavePnt As Single
        Dim RevCol As Integer

        RevCol = 2 * cycleNum - 1
        i = 0
        For j = CShort(RsltData.Rows.Count - 1) To 0 Step -1
            If i >= j Then Exit For
            'swap field axis
            SavePnt = CSng(RsltData.Rows(i).Item(RevCol))
            RsltData.Rows(i).Item(RevCol) = RsltData.Rows(j).Item(RevCol)
            RsltData.Rows(j).Item(RevCol) = SavePnt
            'swap FR fields

            SavePnt = CSng(RsltData.Rows(i).Item(RevCol + 1))
            RsltData.Rows(i).Item(RevCol + 1) = RsltData.Rows(j).Item(RevCol + 1)
            RsltData.Rows(j).Item(RevCol + 1) = SavePnt
            i += 1S
        Next j
    End Sub

    ''' <summary>
    ''' Runs before each run's cycles. It clamps both slope ranges into [min(|SweepFrom|, |SweepTo|,
    ''' 10), min(|SweepFrom|, |SweepTo|)], applying the upper bound first. It then caps the
    ''' variation range at the smaller sweep magnitude and raises it to at least MaxSlopeFieldRange.
    ''' Example: with SweepFrom -300 and SweepTo 200, a SlopeFieldRange of 250 becomes 200, and one
    ''' of 5 becomes 10.
    ''' </summary>
    Friend Sub ValidateSlopeRanges()
        Dim tmp As Single
        tmp = Math.Min(Math.Abs(mvarSweepTo), 10)
        tmp = Math.Min(Math.Abs(mvarSweepFrom), tmp)

        If mvarSlopeFieldRange > Math.Abs(mvarSweepFrom) Then mvarSlopeFieldRange = Math.Abs(mvarSweepFrom)
        If mvarSlopeFieldRange > Math.Abs(mvarSweepTo) Then mvarSlopeFieldRange = Math.Abs(mvarSweepTo)
        If mvarMaxSlopeFieldRange > Math.Abs(mvarSweepFrom) Then mvarMaxSlopeFieldRange = Math.Abs(mvarSweepFrom)
        If mvarMaxSlopeFieldRange > Math.Abs(mvarSweepTo) Then mvarMaxSlopeFieldRange = Math.Abs(mvarSweepTo)

        If mvarSlopeFieldRange < tmp Then mvarSlopeFieldRange = tmp
        If mvarMaxSlopeFieldRange < tmp Then mvarMaxSlopeFieldRange = tmp

        If mvarMaxSlopeVariationFieldRange > Math.Abs(mvarSweepFrom) Then mvarMaxSlopeVariationFieldRange = Math.Abs(mvarSweepFrom)
        If mvarMaxSlopeVariationFieldRange > Math.Abs(mvarSweepTo) Then mvarMaxSlopeVariationFieldRange = Math.Abs(mvarSweepTo)

        If mvarMaxSlopeVariationFieldRange < mvarMaxSlopeFieldRange Then mvarMaxSlopeVariationFieldRange = mvarMaxSlopeFieldRange
    End Sub

    ''' <summary>
    ''' This test reports no pending action, ignores updates to other tests and is always available.
    ''' </summary>
    Public Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Return False
    End Function

    Public Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)

    End Sub

    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to GenericCheckRecords with this test's table.
    ''' </summary>
    Public Overrides Function CheckRecords(NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, MyTable)
    End Function

    ''' <summary>
    ''' Deletes the stress and result-definition records first, then this test's row. It then clears
    ''' DBPtr, so later store and restore calls do nothing until SetDBase runs again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        If DBPtr IsNot Nothing Then
            Stress.DeleteStressFromDB()
            ResDef.DeleteTestFromDB()
            GenericRemoveRecord(DBPtr, MyTable)
            DBPtr = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Loads this test's row by Setup and TestID, inserting a key-only row first if none exists.
    ''' Fields are assigned directly, skipping setter validation, and the result names are rebuilt
    ''' for the loaded AmpUnits. A DBNull or unconvertible value throws at its cast; fields read so
    ''' far keep their new values, and the later restore steps are skipped. The connection is closed
    ''' either way.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim NewRecord As Boolean
        Dim DBReader As System.Data.OleDb.OleDbDataReader
        Dim DBCmd As System.Data.OleDb.OleDbCommand

        If DBPtr IsNot Nothing Then
            Try
                DBPtr.Open()

                ' Setup and TestID are bound as positional OleDb parameters, in the order of the
                ' question marks.
                DBCmd = New System.Data.OleDb.OleDbCommand("SELECT * FROM " & MyTable _
                 & " WHERE Setup=? AND TestID=?", DBPtr)
                DBCmd.Parameters.AddWithValue("@Setup", CInt(Setup))
                DBCmd.Parameters.AddWithValue("@TestID", TestID)
                DBCmd.ExecuteScalar()
                DBReader = DBCmd.ExecuteReader
                If DBReader.Read = False Then
                    DBReader.Close()
                    'the record doesn't exist, so insert the record
                    Dim InsertCmd As OleDb.OleDbCommand
                    ' After the key row is inserted, the select runs again and the reader advances
                    ' to that row.
                    InsertCmd = New OleDb.OleDbCommand("INSERT INTO " & MyTable _
                     & " (Setup,TestID) VALUES (?,?)", DBPtr)
                    InsertCmd.Parameters.AddWithValue("@Setup", CInt(Setup))
                    InsertCmd.Parameters.AddWithValue("@TestID", TestID)
                    InsertCmd.ExecuteNonQuery()
                    DBCmd.ExecuteNonQuery()
                    DBReader = DBCmd.ExecuteReader
                    DBReader.Read()
                End If

                ' Columns are read by name, so each must exist in the table and match the names
                ' written by StoreParameters.
                If DBReader IsNot Nothing Then
                    mvarCycles = CShort(DBReader.Item("Cycles"))
                    mvarAverages = CShort(DBReader.Item("Averages"))
                    mvarSweepFrom = CSng(DBReader.Item("FromField"))
                    mvarSweepTo = CSng(DBReader.Item("ToField"))
                    mvarSweepInc = CSng(DBReader.Item("IncField"))
                    mvarSymmetrical = CBool(DBReader.Item("Symmetrical"))
                    mvarMeasureAt = CSng(DBReader.Item("MeasAt"))
                    mvarSlopeFieldRange = CSng(DBReader.Item("SlopeFieldRange"))
                    CurvePerCycle = CBool(DBReader.Item("CurvePerCycle"))
                    StressEachCycle = CBool(DBReader.Item("StressEveryCycle"))
                    mvarMaxSlopeFieldRange = CSng(DBReader.Item("MaxSlopeFieldRange"))
                    UseDefaultMaxSlopeStep = CBool(DBReader.Item("UseDefaultMaxSlopeStep"))
                    MaxSlopeEnable = CBool(DBReader.Item("MaxSlopeEnable"))
                    mvarMaxSlopeStep = CSng(DBReader.Item("MaxSlopeStep"))
                    'added to meet slope variation requirement [test 63]
                    mvarMaxSlopeVariationFieldRange = CSng(DBReader.Item("MaxSlopeVariationFieldRange"))
                    ' The unit is stored as a byte and cast back to eAmpUnits.
                    mvarAmpUnits = CType(CByte(DBReader.Item("AmpUnits")), eAmpUnits)
                    'updates results unit fields to reflect amp units
                    UpdateResultUnits(NR)
                    ResDef.RegisterAllNativeResults(NR)
                End If

                ' Stress and result definitions are restored after the names are registered.
                ' colResultNames is refilled next, and listeners are told last.
                Stress.RestoreParameters(TestID, Setup)
                ResDef.RestoreParameters()
                ResDef.FillColResultNames(colResultNames)

                If NewRecord Then StoreParameters()

                RaiseRestoreParams()

            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModId)
            End Try
            If DBPtr.State = ConnectionState.Open Then DBPtr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fixed capability answers: one graph, results per cycle, and dual-channel capable.
    ''' </summary>
    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return 1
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

    ''' <summary>
    ''' Fixed feature mask, returned as is.
    ''' </summary>
    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 375
        End Get
    End Property

    ''' <summary>
    ''' Must run before RestoreParameters or StoreParameters. It sets DBPtr and points ResDef and
    ''' Stress at the same database, under this test's Setup and TestID.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidparam As Object = Nothing)
        Try
            GenericSetDBase(DBPtr, NewDBase)
            ResDef.OwnerSetupNumber = Setup
            ResDef.OwnerTestID = TestID
            ResDef.SetDBase(NewDBase)

            Stress.OwnerTestID = TestID
            Stress.OwnerSetupNumber = Setup
            Stress.SetDBase(NewDBase, Nothing)

        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every parameter into this test's row, creating the row when the select returns none.
    ''' The command builder quotes names with brackets and derives the update from the select.
    ''' Stress and ResDef are stored alongside. Column names must match those in RestoreParameters,
    ''' such as StressEveryCycle for StressEachCycle and MeasAt for MeasureAt.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        Dim DBData As DataTable
        Dim DBAdapt As OleDb.OleDbDataAdapter
        Dim DBCmdB As OleDb.OleDbCommandBuilder
        If DBPtr IsNot Nothing Then

            'defines a new data table
            DBData = New DataTable

            'create a new command builder and adapter
            'this is used to update the main table
            '[] are used to support special characters in the names like %
            DBAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM " & MyTable & " WHERE Setup=? AND TestID=?", DBPtr)
            DBAdapt.SelectCommand.Parameters.AddWithValue("@Setup", CInt(Setup))
            DBAdapt.SelectCommand.Parameters.AddWithValue("@TestID", TestID)
            DBCmdB = New OleDb.OleDbCommandBuilder(DBAdapt) With {
                .QuotePrefix = "[",
                .QuoteSuffix = "]"
            }
            'update code
            Try
                DBPtr.Open()
                DBAdapt.UpdateCommand = DBCmdB.GetUpdateCommand()
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModId)
            End Try

            ' Fill returns the number of rows read. When there are none, a blank row is added, and
            ' Update then inserts it.
            If DBAdapt.Fill(DBData) = 0 Then
                DBData.Rows.Add()
            End If
            DBData.Rows(0)("Setup") = Setup
            DBData.Rows(0)("TestID") = TestID
            DBData.Rows(0)("Cycles") = mvarCycles
            DBData.Rows(0)("Averages") = mvarAverages
            DBData.Rows(0)("FromField") = mvarSweepFrom
            DBData.Rows(0)("ToField") = mvarSweepTo
            DBData.Rows(0)("IncField") = mvarSweepInc

            DBData.Rows(0)("Symmetrical") = mvarSymmetrical
            DBData.Rows(0)("MeasAt") = mvarMeasureAt
            DBData.Rows(0)("SlopeFieldRange") = mvarSlopeFieldRange
            DBData.Rows(0)("CurvePerCycle") = CurvePerCycle
            DBData.Rows(0)("MaxSlopeFieldRange") = mvarMaxSlopeFieldRange
            DBData.Rows(0)("StressEveryCycle") = StressEachCycle
            DBData.Rows(0)("UseDefaultMaxSlopeStep") = UseDefaultMaxSlopeStep
            DBData.Rows(0)("MaxSlopeEnable") = MaxSlopeEnable
            DBData.Rows(0)("MaxSlopeStep") = mvarMaxSlopeStep
            'added to meet slope variation requirement [test 63]
            DBData.Rows(0)("MaxSlopeVariationFieldRange") = mvarMaxSlopeVariationFieldRange
            DBData.Rows(0)("AmpUnits") = mvarAmpUnits
            Stress.StoreParametersNew(TestID, Setup)
            Try
                DBAdapt.Update(DBData)
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModId)
            Finally
                ' Closed in Finally, whether or not Update succeeds.
                DBPtr.Close()
            End Try
            ResDef.StoreParameters()
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole test, taking the curve from FileName when it is not empty. It sets up the
    ''' result tables and stress and measures bias once, on cycle 1. Then, per cycle, it captures,
    ''' rescales and analyses the curve; afterwards it grades, logs and raises events. Sensors are
    ''' disabled for the run, and dual-channel mode is put back on the abort paths and at the end.
    ''' </summary>
    Public Sub RunTestCustom(FileName As String)
        Dim j As Short
        ' Static locals keep their values between calls on this instance. They are set only when
        ' both channels are captured in single-channel mode, and in dual-channel mode cycle 1
        ' takes BiasV and BiasR from them.
        Static ustmp As Double
        Static utmp As Double
        Dim BiasV As Double
        Dim BiasR As Double
        Dim pointcount As Integer
        Dim StressEnabled As Boolean
        Dim lowch As Short
        Dim highch As Short
        Dim AmpDigits As Short
        Dim ColInsertAt As Integer
        Dim smallSweep As Single

        Dim timer As New Stopwatch

        If AbortTest Then Exit Sub

        ' Without a current head, the test does not run.
        If Quasi.CurrentHead = -1 Then Exit Sub

        Try
            CurHdw.SensorsEnabled = False

            Dim DualChanMode As Boolean
            Dim Results As ResultNet

            'set up for dual channel cycle
            Select Case CurHdw.MRChannel
                ' lowch is the active MR channel and highch the other one; channel values other
                ' than 0 and 1 leave both at 0.
                Case 0
                    lowch = 0
                    highch = 1
                Case 1
                    lowch = 1
                    highch = 0
            End Select

            ' Saved so the run can restore dual-channel mode after forcing single-channel
            ' operation.
            DualChanMode = CurHdw.DualChanMode

            timer.Start()

            'General Initialization stuff
            NormParams.InitTest2(TestID, Setup)

            'Make all new result columns
            Results = New ResultNet

            'need to set # of cycles if cycles>1
            For i As Short = 2 To mvarCycles
                ' One extra results column per cycle beyond the first, named C2, C3 and so on.
                Results.Results.Columns.Add("C" & CStr(i))
            Next i

            'add adaptive parameters
            NormParams.GetAdaptParam2(TestID, Setup, "", 0)

            Results.AddParameters(colParameters)

            'generate triangle wave data
            CurHdw.GenerateTriangleWave(mvarSweepFrom, mvarSweepTo, mvarSweepInc, mvarSymmetrical,
              TConfig.GetFieldPolarity(Quasi.CurrentHead), VoltBuf)

            ' With AutoClearResults set, earlier runs are dropped before this run is inserted at
            ' index 0 of colResults.
            If OptParams.AutoClearResults Then ClearResults(False)

            'validate that the slope calc fields are not larger than the sweep range
            ValidateSlopeRanges()

            ''force single channel if sweep is not tested to both polarities for the heater
            ''and divide by zero handling
            If Math.Abs(mvarSweepFrom) <> Math.Abs(mvarSweepTo) AndAlso
               TConfig.GetFieldPolarity(Quasi.HeadByChannel(lowch)) <> TConfig.GetFieldPolarity(
                    Quasi.HeadByChannel(highch)) Then
                CurHdw.DualChanMode = False
            End If

            ''all new data put in column first for easy plotting
            colResults.Insert(0, Results)

            gModMain.PreHeatTimerJoin()

            'Get the stress conditions if any
            Stress.EnableDualChannel = DualChannelCapable

            StressEnabled = Stress.HasEnabledStressItems()
            If StressEnabled Then
                Stress.RunStress2(clsStress.StressMode.strStoreParams)
            End If

            ' Validates one Oe beyond each sweep end, and the step. On failure the run aborts with
            ' dual-channel mode restored, and the code after the Try still restores stress, the
            ' field and the sensors.
            If Not ValidateField(mvarSweepFrom - 1) Or
               Not ValidateField(mvarSweepTo + 1) Or
               Not ValidateField(mvarSweepInc) Then
                modMain.gUserMsgBox(
                    "TransferFunctionTest: Parameter Validation failed", MsgBoxStyle.Information, "Quasi 97", 0)
                AbortTest = True
                CurHdw.DualChanMode = DualChanMode
                Exit Try
            End If

            Results.Data.Columns(0).ColumnName = "Field (Oe)"
            Results.Data.Columns(0).DataType = GetType(Single)

            With Results.Data.Columns
                ' Adds one F/R pair per cycle, numbered from 1. Example: with only the field
                ' column and 2 cycles, ColInsertAt takes 1 and 3, adding F1, R1, F2 and R2.
                For ColInsertAt = .Count To (mvarCycles * 2) Step 2
                    .Add("F" & CStr((ColInsertAt \ 2) + 1), GetType(Single))
                    .Add("R" & CStr((ColInsertAt \ 2) + 1), GetType(Single))
                Next
            End With

            With Results.Results.Columns
                ' The first six result columns are typed Single.
                For ColInsertAt = 1 To 6
                    .Item(ColInsertAt).DataType = GetType(Single)
                Next
            End With

            For j = 1 To mvarCycles

                If AbortTest Then Exit For

                If (StressEachCycle Or j = 1) And StressEnabled Then
                    Stress.RunStress2(clsStress.StressMode.strRunStress)
                End If

                'force resetting the waveform if stress alters it
                If j = 1 Then
                    CurHdw.GenerateTriangleWave(mvarSweepFrom, mvarSweepTo, mvarSweepInc, mvarSymmetrical,
                      TConfig.GetFieldPolarity(Quasi.CurrentHead), VoltBuf)
                    CurHdw.ReDimPDBuffer2(mvarAverages, mvarCycles, pdBufferSub)
                End If

                CurHdw.PreampABHV(True)

                ' Bias voltage, resistance and DC offsets are measured once, on cycle 1, and
                ' reused for every cycle.
                If j = 1 Then
                    If Quasi.CaptureBothChannels And Not CurHdw.DualChanMode Then
                        utmp = ChanMan.DCChannel.SRC.Measure(highch, 1)
                        ustmp = ChanMan.DCChannel.MeasureR(highch, mvarAverages, utmp)
                        CurHdw.AdjustOffsetSmart(2, False)

                        ' Offsets are recorded only for Ohm and mV, whose enum values are above 0;
                        ' in uV, DoRunFastTransferSplit takes its offset from the curve itself.
                        If mvarAmpUnits > 0 Then
                            AmpDCOffs(highch) = (1000 * 1000) * CurHdw.HReadAmp(highch, 10)
                        End If
                    End If

                    If Not CurHdw.DualChanMode Then
                        BiasV = ChanMan.DCChannel.SRC.Measure(lowch, 1)
                        BiasR = ChanMan.DCChannel.MeasureR(lowch, mvarAverages, BiasV)
                        CurHdw.AdjustOffsetSmart(2, False)

                        If mvarAmpUnits > 0 Then
                            AmpDCOffs(lowch) = (1000 * 1000) * CurHdw.HReadAmp(lowch, 10)
                        End If
                    Else
                        BiasV = utmp
                        BiasR = ustmp
                    End If

                    ' Number of digits used to round the resistance result, derived from ADC
                    ' resolution, DC gain, averaging and bias voltage.
                    AmpDigits = clsMathFunc.DigitsAfterDecimal(
                        1.0F / CurHdw.MeasADCRes / TConfig.DCVGain(lowch) / 2.0 / mvarAverages / BiasV)

                End If

                If Not CurHdw.DualChanMode Then
                    CurHdw.SetField(CurHdw.FieldChannel, mvarSweepFrom)
                End If

                ' The bias is scaled by 1000 and rounded to the number of decimals in the source
                ' resolution.
                Dim newbias As Double = 1000 * BiasV
                ResDef.AddNativeResult(Results, NR.Bias,
                    Math.Round(newbias, clsMathFunc.DigitsAfterDecimal(ChanMan.DCChannel.SRC.Resolution)), j, Nothing)

                ResDef.AddNativeResult(Results, NR.Resistance, Math.Round(BiasR, AmpDigits), j, Nothing)

                'protect against bad "measure at" value..
                smallSweep = Math.Min(Math.Abs(mvarSweepFrom), Math.Abs(mvarSweepTo))
                ' The clamp works on magnitude, against the smaller sweep end, which keeps the
                ' measure indices inside the data.
                If Math.Abs(mvarMeasureAt) > smallSweep Then mvarMeasureAt = smallSweep

                DoRunFastTransferSplit(Results, pointcount, j, 1, FileName)

                With Results.Data
                    Dim iCol = 2 * j - 1
                    Dim addPolar As Single = 1
                    If (newbias < 0) Then addPolar = -1
                    ' Ohm: each reading is divided by 1000, signed by the bias polarity, then
                    ' offset and divided to give a resistance. Example without current sense:
                    ' BiasR 50 and bias 5 give an offset of 250, and a reading of 1000 becomes
                    ' (250 + 1) / 5 = 50.2. In current-sense mode the divider is bias over BiasR,
                    ' rounded to 4 decimals, with BiasR floored at 0.001.
                    If (mvarAmpUnits = eAmpUnits.Ohm) Then
                        If (CurHdw.CurrentSenseMode) Then
                            If (BiasR = 0) Then BiasR = 0.001
                            Dim divider As Double = System.Math.Round(newbias / BiasR, 4)
                            For Each rw As System.Data.DataRow In .Rows
                                rw(iCol) = (newbias + addPolar * CSng(rw(iCol)) / 1000.0) / divider
                                rw(iCol + 1) = (newbias + addPolar * CSng(rw(iCol + 1)) / 1000.0) / divider
                            Next
                        Else
                            Dim addVal As Double
                            ' With the low-gain input, the offset term is 0.
                            If UseLowGain Then addVal = 0 Else addVal = Math.Round(BiasR * newbias, 1)
                            For Each rw As System.Data.DataRow In .Rows
                                rw(iCol) = (addVal + addPolar * CSng(rw(iCol)) / 1000.0) / newbias
                                rw(iCol + 1) = (addVal + addPolar * CSng(rw(iCol + 1)) / 1000.0) / newbias
                            Next
                        End If
                    ElseIf (mvarAmpUnits = eAmpUnits.mV) Then
                        'this may need to be a function of the bias size
                        Dim iAdd As Single = addPolar
                        If newbias < 0 Then iAdd = -1
                        ' mV: each reading divided by 1000 is added to the bias (in current-sense
                        ' mode) or to BiasR times bias, signed by the bias polarity. uV data is
                        ' left unchanged.
                        If (CurHdw.CurrentSenseMode) Then
                            If (BiasR = 0) Then BiasR = 0.001
                            For Each rw As System.Data.DataRow In .Rows
                                rw(iCol) = (iAdd * newbias) + (CSng(rw(iCol)) / 1000.0)
                                rw(iCol + 1) = (iAdd * newbias) + (CSng(rw(iCol + 1)) / 1000.0)
                            Next
                        Else
                            Dim addVal As Double
                            If UseLowGain Then addVal = 0 Else addVal = Math.Round(BiasR * newbias, 1)
                            For Each rw As System.Data.DataRow In .Rows
                                rw(iCol) = (iAdd * addVal) + (CSng(rw(iCol)) / 1000.0)
                                rw(iCol + 1) = (iAdd * addVal) + (CSng(rw(iCol + 1)) / 1000.0)
                            Next
                        End If
                    End If
                End With

                'Grow max data array for BJ, HYS curve plots
                GetMAxFieldBuff()
                'Reverse machine code to compenstate field reversal at test software level
                If (SysParams.SoftwareFieldReverse) Then MirrorTransfer(Results.Data, j)

                ' Volts shares uV's value and takes this branch; any other unit falls through to
                ' the mV analysis.
                If (mvarAmpUnits = eAmpUnits.uV) Then
                    CalcTransferuV(Results, CSng(newbias), CSng(BiasR), j)
                ElseIf (mvarAmpUnits = eAmpUnits.Ohm) Then
                    CalcTransferRes(Results, CSng(newbias), CSng(BiasR), j)
                Else
                    CalcTransfermV(Results, CSng(newbias), CSng(BiasR), j)
                End If

                ' User-defined results are computed after the native ones, from the same rescaled
                ' curve.
                EvaluateUserFunctions(Results, j)

                If CurvePerCycle Then
                    'raise event to update graph display
                    RaiseNewDataAvailable(colResults.Count, 2 * j - 1, -1, -1)
                    ' Per-cycle plotting raises one event for the F column and one for the R
                    ' column; DoEvents runs only when this test is the current one.
                    RaiseNewDataAvailable(colResults.Count, 2 * j, -1, -1)
                    If gModMain.CurTestNet Is Me Then
                        System.Windows.Forms.Application.DoEvents()
                    End If

                End If
                ' Progress is passed as the fraction of cycles completed.
                UTILS.SetProgressStatus(j / mvarCycles)
            Next j

            ' An abort inside the cycles skips grading and logging; stress, the field and the
            ' sensors are restored after the Try.
            If AbortTest Then
                CurHdw.DualChanMode = DualChanMode
                Exit Try
            End If

            Results.AddStressParameters(Stress, Stress.ID)

            Results.CalcStats2(False, 1)

            'Add test result per cycle if enable
            If Not CurvePerCycle Then
                ' Without per-cycle plotting, multi-cycle runs are averaged by GetRawAvg before
                ' columns 1 and 2 are announced.
                If mvarCycles > 1 Then
                    Results.GetRawAvg(2)
                End If
                RaiseNewDataAvailable(colResults.Count, 1, -1, -1)
                RaiseNewDataAvailable(colResults.Count, 2, -1, -1)

            End If
            'grade results
            NormParams.AddResultforRecordNET2(TestID, Setup, "", Results)
            ' Grading and the info block come before ConvertRawData, so they see the F/R layout.
            GradeParams.GradeTestNet2(Me, 0)
            Results.AddInfo2(Me, timer.ElapsedMilliseconds / 1000.0F, Quasi.CurInfo)

            'convert amps file into legacy format
            ConvertRawData(Results)

            'update the info and fire events
            RaiseNewInfoAvailable()
            RaiseNewResultsAvailable(New Integer(0) {})

            'write the updated data
            If Not AbortTest And Not Quasi.ProductionMode Then _
                 Quasi.LogResults2(Me, 0, 1, 1, True)

            'restore the stress conditions if necessary
            If StressEnabled Then
                Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                ' Clearing the flag stops the restore after the Try from running a second time;
                ' that restore runs only after a failed field validation or an abort in the cycles, or an
                ' exception that came after stress was stored.
                StressEnabled = False
            End If

            CurHdw.DualChanMode = DualChanMode

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModId)
        End Try

        'restore the stress conditions if necessary
        If StressEnabled Then
            Stress.RunStress2(clsStress.StressMode.strrestoreparams)
        End If

        'replace with default/last
        CurHdw.SetField(CurHdw.FieldChannel, SysParams.DefaultField)
        ' Reached after normal completion, a failed field validation, an abort in the cycles or a
        ' caught exception.
        CurHdw.SensorsEnabled = True
    End Sub

    ''' <summary>
    ''' Live run: an empty file name makes DoRunFastTransferSplit capture from the hardware.
    ''' </summary>
    Public Overrides Sub RunTest()
        RunTestCustom("")
    End Sub

    ''' <summary>
    ''' Checks the two Slope parameters: there must be exactly two values, each within SweepFrom to
    ''' SweepTo, and the first must not be above the second. Other result types leave rtnValidFlag
    ''' untouched. Example: with a sweep of -300 to 300, "-20" and "20" pass, while "20" and "-20"
    ''' fail.
    ''' </summary>
    Private Sub ResDef_ValidateParameter(ByRef rsltType As String, ByRef ParamValues() As String, ByRef rtnValidFlag As Boolean) _
         Handles ResDef.ValidateParameter
        Select Case rsltType
            Case "Slope"
                If ParamValues.Count <> 2 Then
                    RootMsgBox("You need to specify two parameters for the slope function", MsgBoxStyle.OkOnly, "Quasi97")
                    rtnValidFlag = False
                Else
                    Dim paramValue1 = CDbl(ParamValues(0))
                    Dim paramValue2 = CDbl(ParamValues(1))
                    rtnValidFlag = ValidateItemExcep(paramValue1, mvarSweepFrom, mvarSweepTo, "Slope From")
                    rtnValidFlag = rtnValidFlag And
                                   ValidateItemExcep(paramValue2, mvarSweepFrom, mvarSweepTo, "Slope To")
                    If rtnValidFlag Then
                        If paramValue1 > paramValue2 Then
                            RootMsgBox("Slope to can not be bigger than slope from", MsgBoxStyle.OkOnly, "Quasi97")
                            rtnValidFlag = False
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Copies the cycle's field, F and R columns into arrays, then evaluates each enabled user
    ''' result and adds it for this cycle. Only Slope has a calculation, and its parameter string is
    ''' split on semicolons.
    ''' </summary>
    Private Sub EvaluateUserFunctions(ByRef rslt As ResultNet, ByRef cyclenum As Short)
        Dim idx As Integer
        Dim UserResValue As Double
        Dim FieldLst() As Double = New Double(rslt.Data.Rows.Count - 1) {}
        Dim Fwd() As Double = New Double(rslt.Data.Rows.Count - 1) {}
        Dim Rev() As Double = New Double(rslt.Data.Rows.Count - 1) {}
        Try
            For idx = 0 To UBound(FieldLst)
                FieldLst(idx) = CDbl(rslt.Data.Rows(idx).Item(0))
                Fwd(idx) = CDbl(rslt.Data.Rows(idx).Item(2 * cyclenum - 1))
                Rev(idx) = CDbl(rslt.Data.Rows(idx).Item(2 * cyclenum))
            Next

            For Each UserRes As clsResultsDefinition.UserResult In ResDef.UserResults
                If UserRes.rsEnable Then
                    Select Case UserRes.rsType
                        Case "Slope"
                            Dim slopeParams() As String = UserRes.rsParameter.Split(";"c)
                            UserResValue = CalcSlope(FieldLst, Fwd, Rev, slopeParams)
                        Case Else

                    End Select
                    rslt.AddResult2(UserRes.rsName, UserResValue, cyclenum, False)
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("EvaluateUserFunctions ", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Least-squares slope of the mean of the two branches over a field range. The first row with
    ''' field at or above the start and the last row at or below the end bound the slice, so fields
    ''' must ascend down the rows. Example: fields -300 to 300 by 1 and parameters -20;20 use rows
    ''' 280 to 320, 41 points.
    ''' </summary>
    Private Function CalcSlope(ByVal Fields() As Double, ByRef FAmp() As Double, ByRef RAmp() As Double, slopeParams() As String) As Double
        Dim fieldStart, fieldEnd As Double

        fieldStart = myCDbl(slopeParams(0))
        fieldEnd = myCDbl(slopeParams(1))

        Dim fromIdx As Integer = Array.FindIndex(Fields, Function(o As Double) o >= fieldStart)
        Dim toIdx As Integer = Array.FindLastIndex(Fields, Function(o As Double) o <= fieldEnd)
        Dim mfields(toIdx - fromIdx) As Double
        Dim mAmps(toIdx - fromIdx) As Double
        Dim idx As Integer
        Dim jdx As Integer = 0
        Dim yint As Double
        Dim slope As Double
        Dim slope3 As Double

        For idx = fromIdx To toIdx
            mfields(jdx) = Fields(idx)
            mAmps(jdx) = (FAmp(idx) + RAmp(idx)) / 2
            jdx += 1
        Next

        ' RegressionLin2 is given the last index, not the count, matching the other calls in this
        ' class.
        regress.RegressionLin2(mfields, mAmps, mAmps.Count - 1, yint, slope, slope3)

        Return slope
    End Function

    ''' <summary>
    ''' Legacy layout: a field column plus one Amp column per cycle. Rows are first copied top-down
    ''' with the F values, then bottom-up with the R values, so the table doubles in length and runs
    ''' forward then back. Example: 601 rows and 2 cycles become 1202 rows with Field, Amp C1 and
    ''' Amp C2. Nothing changes unless LegacyRawDataFormat is set.
    ''' </summary>
    Private Sub ConvertRawData(rslt As ResultNet)
        Dim cnvrtdData As New DataTable
        If LegacyRawDataFormat Then
            Try
                System.Windows.Forms.Application.DoEvents()
                With cnvrtdData.Columns
                    .Add(rslt.Data.Columns(0).ColumnName, GetType(Single))

                    Dim cycnum As Integer = 1
                    For i As Integer = 1 To rslt.Data.Columns.Count - 1 Step 2
                        .Add("Amp C" & cycnum, GetType(Single))
                        cycnum += 1
                    Next
                End With

                For rowIny As Integer = 0 To rslt.Data.Rows.Count - 1
                    Dim tmpDRw As System.Data.DataRow = rslt.Data.Rows(rowIny)
                    Dim cnvrtColIdx = 1
                    Dim cnvrtDRw As DataRow = cnvrtdData.Rows.Add(tmpDRw(0))
                    For toColIdx As Integer = 1 To rslt.Data.Columns.Count - 1 Step 2
                        cnvrtDRw(cnvrtColIdx) = tmpDRw(toColIdx)
                        cnvrtColIdx = cnvrtColIdx + 1
                    Next
                Next
                For rowIny As Integer = rslt.Data.Rows.Count - 1 To 0 Step -1
                    Dim tmpDRw As System.Data.DataRow = rslt.Data.Rows(rowIny)
                    Dim cnvrtColIdx = 1
                    Dim cnvrtDRw As DataRow = cnvrtdData.Rows.Add(tmpDRw(0))
                    For toColIdx As Integer = 2 To rslt.Data.Columns.Count - 1 Step 2
                        cnvrtDRw(cnvrtColIdx) = tmpDRw(toColIdx)
                        cnvrtColIdx = cnvrtColIdx + 1
                    Next
                Next
                ' Replaces the run's Data table, so later consumers see only the legacy layout.
                rslt.Data = cnvrtdData
            Catch ex As Exception
                ExceptionHandler("ConvertRawData", ex, ErrModId)
            End Try
        End If
    End Sub
End Class
