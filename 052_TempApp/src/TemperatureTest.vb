' Runs a temperature test: it drives a temperature controller through one of four profiles
' (stepped sweep, pulsed dwells, constant hold with timed sampling, or a temperature sweep with a
' bias sweep at each step) and at each point runs other tests on each selected head. Each profile
' calls GenerateListOfHeads and ConfigureResults, then per point SetTempWait, WaitSoakTime,
' WaitBiasDelay and DoRunAllHeads, which sets the bias and calls RunAllTests to fill one data row.
' TestFailOn then disables heads that break the fail-on limits. Settings persist over OleDb in a
' main row per setup plus a fail-on table.
Imports Quasi97
Public Class TemperatureTest
    Inherits clsQSTTestNET

    ''' <summary>
    ''' Returned by TestID and passed to the exception handler, so it also names this test in error
    ''' reports.
    ''' </summary>
    Public Shared SharedTestID As String = "Temperature"
    ''' <summary>
    ''' Set by SetDBase through GenericSetDBase; each database method opens it and closes it in its
    ''' Finally, and a Nothing value makes RestoreParameters and StoreParameters return at once.
    ''' RemoveRecord sets it back to Nothing.
    ''' </summary>
    Dim DBPtr As System.Data.OleDb.OleDbConnection
    Const ErrModID As String = "TemperatureTest: "
    ''' <summary>
    ''' The main table holds one settings row per Setup; the fail-on table below holds one row per
    ''' fail-on item of that Setup, kept in list order by SortOrder.
    ''' </summary>
    Const mymaintable As String = "TempCont"
    Const FailOnsTable As String = "TempCont_FailOns"
    ''' <summary>
    ''' Its settings are stored and restored under this test's ID and setup; RunTest runs it before
    ''' the profile and restores its saved parameters afterwards.
    ''' </summary>
    Public Preconditioning As clsStress = New clsStress With {.ID = "Preconditioning"}

    ''' <summary>
    ''' Starts on setup 1, registers the Time/Temp/Bias names and exposes the mode-dependent wrapper
    ''' properties as test parameters; the SamplingTime parameter is bound to the SampleInterval
    ''' property, so a parameter name and its property need not match.
    ''' </summary>
    Public Sub New()
        Setup = 1
        UserName = ""
        RegisterResults2(myNV)
        colParameters.Add(New clsTestParam("SweepFrom", "SweepFrom", Me, SweepFrom.GetType, True, True, Nothing, Nothing))
        colParameters.Add(New clsTestParam("SweepTo", "SweepTo", Me, SweepTo.GetType, True, True, Nothing, Nothing))
        colParameters.Add(New clsTestParam("SweepInc", "SweepInc", Me, SweepInc.GetType, True, True, Nothing, Nothing))
        colParameters.Add(New clsTestParam("TotalTestTime", "TotalTestTime", Me, TotalTestTime.GetType, True, True, Nothing, Nothing))
        colParameters.Add(New clsTestParam("SamplingTime", "SampleInterval", Me, SampleInterval.GetType, True, True, Nothing, Nothing))
        colParameters.Add(New clsTestParam("TestMode", "TestMode", Me, TestMode.GetType, True, True, Nothing, Nothing))
        colParameters.Add(New clsTestParam("KeepBiasOn", "KeepBiasOn", Me, KeepBiasOn.GetType, False, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("SoakTime", "SoakTime", Me, SoakTime.GetType, True, True, Nothing, Nothing))
        colParameters.Add(New clsTestParam("BiasOnDuringSoak", "BiasOnDuringSoak", Me, BiasOnDuringSoak.GetType, False, False, Nothing, Nothing))
        colParameters.Add(New clsTestParam("BiasOffAtEnd", "BiasOffAtEnd", Me, BiasOffAtEnd.GetType, False, False, Nothing, Nothing))
    End Sub

    ''' <summary>
    ''' Called when another test's key changes or goes away. First every fail-on item without a key
    ''' gets one from its TestID and TestSetup; then each item pointing at TestUniqueKey is removed
    ''' when Substitute is empty, or retargeted to Substitute otherwise. The changed list is stored
    ''' at once.
    ''' </summary>
    Public Overrides Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)
        'Handle test key assignments
        Dim r As Short
        For Each itm As FailOnItem In Me.FailOnParams
            If itm.TestKey = "" Then
                Dim T As TestShell
                T = QST.QuasiParameters.TestObj(itm.TestID, itm.TestSetup)
                If Not T Is Nothing Then
                    itm.TestKey = T.Key
                End If
            End If
        Next
        r = 0
        ' r only advances when nothing was removed, because RemoveAt shifts the next item into
        ' slot r. Example: keys {X, X, B} with X removed: r = 0 removes the first X, the second
        ' slides into slot 0 and is removed too, then B is checked at 0 and r becomes 1.
        Do While r < Me.FailOnParams.Count 'substitute out keys
            ' An empty TestUniqueKey matches nothing, so only the key fill-in and the store
            ' happen.
            If TestUniqueKey <> "" And FailOnParams(r).TestKey = TestUniqueKey Then
                If Substitute = "" Then
                    FailOnParams.RemoveAt(r)
                Else
                    FailOnParams(r).TestKey = Substitute
                    r = r + 1
                End If
            Else
                r += 1
            End If
        Loop
        Me.StoreParameters()
    End Sub
    ''' <summary>
    ''' True only when tester hardware is present and no temperature controller was found; without
    ''' hardware the test still counts as available.
    ''' </summary>
    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            'True = test does not run because of current hardware config
            TestNotAvailable = QST.QSTHardware.Present And gTempContPresent = False
        End Get
    End Property

#Region " Wrapper functions "
    'test variables
    ' stress params that are dependent on test mode
    Dim _ConstantSweepTo, _constantSweepFrom, _ConstantSampleIntervalB, _ConstantSampleIntervalA As Single
    ''' <summary>
    ''' The A fields are the main constant-mode hold time and sampling interval; the B fields are a
    ''' second sampling phase that DoRunConstTemperature switches to after the A time has passed.
    ''' </summary>
    Dim _ConstantTotalTestTimeB, _ConstantTotalTestTimeA As Single

    ''' <summary>
    ''' Per-mode stores: SweepFrom, SweepTo, SweepInc, TotalTestTime and SampleInterval read and
    ''' write one of these sets chosen by TestMode, so each mode keeps its own values.
    ''' </summary>
    Dim _PulsedSweepTo, _PulsedSweepFrom, _PulsedSweepInc As Single
    Dim _dbaseName As String = ""
    Private _PulsedSampleInterval As Single
    ''' <summary>
    ''' PulsedBaseDuration is the hours waited after each return to the start temperature;
    ''' PulsedMeasureAtPeak makes DoRunPulseTemperature also measure at the swept temperature and
    ''' plot against measurement count instead of temperature.
    ''' </summary>
    Public PulsedBaseDuration As Single
    Public PulsedMeasureAtPeak As Boolean

    Dim _RampingSweepFrom, _RampingSweepTo, _RampingSweepInc As Single
    Dim _RampingBiasFrom, _RampingBiasto, _RampingBiasInc As Single

    Dim _BiasDelay, _SoakTime As Single
    ''' <summary>
    ''' Averages passed to MeasureR by PollResistance; default 10, accepted range 1 to 1000.
    ''' </summary>
    Private _Average As Short = 10

    ''' <summary>
    ''' Raised by every profile once its results are configured, with NumResultsToDisplay, which
    ''' GenerateListOfHeads caps at 3.
    ''' </summary>
    Public Event StartingTest(ByVal numResToDisp As Short)
    Public NumofBiases As Short = 1   'set to 1 if N/A, otherwise set to number of bias passes during test

    Public NumResultsToDisplay As Short ' how many (maybe plots) the test will generate (used to predict number of plots to display)

    ''' <summary>
    ''' Values double as indexes into the arrays built by the SweepFrom, SweepTo and SweepInc
    ''' getters, so the order TempSweep, Pulsed, Constant, Ramping must match those arrays.
    ''' </summary>
    Public Enum etestModes As Byte
        TempSweep = 0
        Pulsed = 1
        Constant = 2
        Ramping = 3
    End Enum
    Private _TestMode As etestModes = etestModes.TempSweep
    Public Property DeltaResDir() As Short = 0
        '0 = delta(controlled)
        '1 = delta (+)only
        '2 = delta(-)only
    Public Property DeltaAmpDir() As Short = 0
        '0 = delta(controlled)
        '1 = delta (+)only
        '2 = delta(-)only


    Public Property BiasOffAtEnd() As Boolean = False
    ''' <summary>
    ''' Off by default: SetTempWait then turns the bias off before each temperature change and
    ''' WaitSoakTime turns it back on. When True, the bias is left alone during changes and soaks.
    ''' </summary>
    Public Property BiasOnDuringSoak() As Boolean = False
    ''' <summary>
    ''' When False only the current head is tested; when True GenerateListOfHeads builds the list
    ''' from the head selection table. Saved and restored, but not a test parameter.
    ''' </summary>
    Friend Property RunAllHeads() As Boolean = False
    ''' <summary>
    ''' When False, each measurement point switches the bias on, waits BiasDelay and switches it off
    ''' afterwards; when True the switch is left as it is between points, though QCM and Wafer
    ''' configurations still switch it on per head in DoRunAllHeads.
    ''' </summary>
    Public Property KeepBiasOn() As Boolean = True

    '=================================================================  Constant mode  =========================================================================

    Public Property ConstantSweepTo() As Single
        Get
            ConstantSweepTo = _ConstantSweepTo
        End Get
        Set(ByVal Value As Single)
            ' Setters throughout keep the old value when UTILS.ValidateItem returns False; here
            ' the accepted range is 5 to 250, while the SweepTo wrapper accepts 0 to 250.
            If UTILS.ValidateItem(Value, 5, 250) Then
                _ConstantSweepTo = Value
            End If
        End Set

    End Property


    Public Property ConstantSweepFrom() As Single
        Get
            ConstantSweepFrom = _constantSweepFrom
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 5, 250) Then
                _constantSweepFrom = Value
            End If
        End Set

    End Property

    Public Property ConstantSampleIntervalB() As Single
        Get
            ConstantSampleIntervalB = _ConstantSampleIntervalB
        End Get
        Set(ByVal Value As Single)
            Dim ValMin As Single = 0
            ' The lower bound rises above zero only when a switchover time is set, and the upper
            ' bound is the switchover time itself. Example: with ConstantTotalTestTimeB = 0 the
            ' range is 0 to 0, so only 0 is accepted; with 10, any value from 0.00027 to 10.
            If _ConstantTotalTestTimeB > 0 Then ' lower limit if switchover
                ValMin = 0.00027
            End If

            If UTILS.ValidateItem(Value, ValMin, _ConstantTotalTestTimeB) Then
                _ConstantSampleIntervalB = Value
            End If
        End Set

    End Property

    Public Property ConstantSampleIntervalA() As Single
        Get
            ConstantSampleIntervalA = _ConstantSampleIntervalA
        End Get
        Set(ByVal Value As Single)
            ' The upper bound is the current total test time A, so set the total before the
            ' interval; with a total of 2, a value of 3 is rejected and the old interval kept.
            If UTILS.ValidateItem(Value, 0.00027!, _ConstantTotalTestTimeA) Then
                _ConstantSampleIntervalA = Value
            End If
        End Set

    End Property

    Public Property ConstantTotalTestTimeB() As Single
        Get
            ConstantTotalTestTimeB = _ConstantTotalTestTimeB
        End Get
        Set(ByVal Value As Single)
            ' 0 turns off the switchover phase in DoRunConstTemperature.
            If UTILS.ValidateItem(Value, 0, 1000) Then
                _ConstantTotalTestTimeB = Value
            End If
        End Set

    End Property

    Public Property ConstantTotalTestTimeA() As Single
        Get
            ConstantTotalTestTimeA = _ConstantTotalTestTimeA
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 0.00027!, 1000, "ConstantTotalTestTime") Then
                _ConstantTotalTestTimeA = Value
            End If
        End Set

    End Property

#Region " Pulsed "

    Public Property PulsedSweepTo() As Single
        Get
            PulsedSweepTo = _PulsedSweepTo
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 5, 250) Then
                _PulsedSweepTo = Value
            End If
        End Set

    End Property

    Public Property PulsedSweepFrom() As Single
        Get
            PulsedSweepFrom = _PulsedSweepFrom
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 5, 250) Then
                _PulsedSweepFrom = Value
            End If
        End Set

    End Property

    Public Property PulsedSweepInc() As Single
        Get
            PulsedSweepInc = _PulsedSweepInc
        End Get
        Set(ByVal Value As Single)
            ' The increment may be as low as -100 here, while the SweepInc wrapper only accepts
            ' 0.1 to 250.
            If UTILS.ValidateItem(Value, -100, 250) Then
                _PulsedSweepInc = Value
            End If
        End Set

    End Property

    Public Property PulsedSampleInterval() As Single
        Get
            PulsedSampleInterval = _PulsedSampleInterval
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 0.00027!, 1000) Then
                _PulsedSampleInterval = Value
            End If
        End Set

    End Property

#End Region

#Region " Ramping "

    Public Property RampingSweepTo() As Single
        Get
            RampingSweepTo = _RampingSweepTo
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 5, 250) Then
                _RampingSweepTo = Value
            End If
        End Set

    End Property

    Public Property RampingSweepFrom() As Single
        Get
            RampingSweepFrom = _RampingSweepFrom
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 5, 250) Then
                _RampingSweepFrom = Value
            End If
        End Set

    End Property

    Public Property RampingSweepInc() As Single
        Get
            RampingSweepInc = _RampingSweepInc
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, -100, 250) Then
                _RampingSweepInc = Value
            End If
        End Set

    End Property

    Public Property RampingBiasFrom() As Single
        Get
            RampingBiasFrom = _RampingBiasFrom
        End Get
        Set(ByVal Value As Single)
            ' Limited to plus or minus the system's maximum bias current, read at the moment of
            ' the set.
            If UTILS.ValidateItem(Value, -QST.SystemParameters.MaximumBiasCurrent, QST.SystemParameters.MaximumBiasCurrent) Then
                _RampingBiasFrom = Value
            End If
        End Set

    End Property

    Public Property RampingBiasTo() As Single
        Get
            RampingBiasTo = _RampingBiasto
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, -QST.SystemParameters.MaximumBiasCurrent, QST.SystemParameters.MaximumBiasCurrent) Then
                _RampingBiasto = Value
            End If
        End Set

    End Property

    Public Property RampingBiasInc() As Single
        Get
            RampingBiasInc = _RampingBiasInc
        End Get
        Set(ByVal Value As Single)
            ' The smallest step is twice the maximum bias current divided by 16384, rounded to two
            ' decimals: a maximum of 100 gives 200 / 16384 = 0.0122, rounded to 0.01. The upper
            ' bound is the span between To and From, so set both ends before the increment.
            Dim minInc As Single = Math.Round(QST.SystemParameters.MaximumBiasCurrent * 2 / 16384, 2)
            If UTILS.ValidateItem(Value, minInc, Math.Abs(_RampingBiasto - _RampingBiasFrom)) Then
                _RampingBiasInc = Value
            End If
        End Set

    End Property

#End Region

#Region " Sweep "

    Public Property SweepSweepTo() As Single
        Get
            SweepSweepTo = _SweepSweepTo
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 5, 250) Then
                _SweepSweepTo = Value
            End If
        End Set

    End Property

    Public Property SweepSweepFrom() As Single
        Get
            SweepSweepFrom = _SweepSweepFrom
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 5, 250) Then
                _SweepSweepFrom = Value
            End If
        End Set

    End Property

    Public Property SweepSweepInc() As Single
        Get
            SweepSweepInc = _SweepSweepInc
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, -100, 250) Then
                _SweepSweepInc = Value
            End If
        End Set

    End Property

    Private _SweepSweepFrom, _SweepSweepTo, _SweepSweepInc As Single
#End Region
    ''' <summary>
    ''' Minutes to wait after the bias is switched on; WaitBiasDelay divides elapsed seconds by 60
    ''' before comparing.
    ''' </summary>
    Public Property BiasDelay() As Single
        Get
            BiasDelay = _BiasDelay
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 0, 100) Then
                _BiasDelay = Value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Minutes to wait after the controller settles; WaitSoakTime checks it the same way.
    ''' </summary>
    Public Property SoakTime() As Single
        Get
            SoakTime = _SoakTime
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 0, 100) Then
                _SoakTime = Value
            End If
        End Set

    End Property

    Public Property Average() As Short
        Get
            Average = _Average
        End Get
        Set(ByVal Value As Short)
            If UTILS.ValidateItem(Value, 1S, 1000S) Then
                _Average = Value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Changing the mode changes which fields the wrappers below read and write, and the column
    ''' order ConfigureResults builds; the setter also raises RefreshLogHeader. No range check is
    ''' done here.
    ''' </summary>
    Public Property TestMode() As etestModes
        Get
            TestMode = _TestMode
        End Get
        Set(ByVal Value As etestModes)
            _TestMode = Value
            RefreshLogHeader = True
        End Set

    End Property

    Public Property SweepFrom() As Single
        Get
            ' Picks the current mode's value by indexing with the enum; Constant (2) returns
            ' _constantSweepFrom.
            Dim V() As Single = {_SweepSweepFrom, _PulsedSweepFrom, _constantSweepFrom, _RampingSweepFrom}
            SweepFrom = V(_TestMode)
        End Get
        Set(ByVal Value As Single)
            ' Accepts 0 to 250, wider than the 5 to 250 of the mode-specific properties, then
            ' writes only the current mode's field.
            If UTILS.ValidateItem(Value, 0, 250) Then
                Select Case _TestMode
                    Case etestModes.TempSweep : _SweepSweepFrom = Value
                    Case etestModes.Pulsed : _PulsedSweepFrom = Value
                    Case etestModes.Constant : _constantSweepFrom = Value
                    Case etestModes.Ramping : _RampingSweepFrom = Value
                End Select
            End If
        End Set

    End Property

    Public Property SweepTo() As Single
        Get
            Dim V() As Single = {_SweepSweepTo, _PulsedSweepTo, _ConstantSweepTo, _RampingSweepTo}
            SweepTo = V(_TestMode)
        End Get
        Set(ByVal Value As Single)
            If UTILS.ValidateItem(Value, 0, 250) Then
                Select Case _TestMode
                    Case etestModes.TempSweep : _SweepSweepTo = Value
                    Case etestModes.Pulsed : _PulsedSweepTo = Value
                    Case etestModes.Constant : _ConstantSweepTo = Value
                    Case etestModes.Ramping : _RampingSweepTo = Value
                End Select
            End If
        End Set

    End Property

    Public Property SweepInc() As Single
        Get
            ' Constant mode has no increment, so its slot is 0 and the setter below drops a value
            ' set in that mode.
            Dim V() As Single = {_SweepSweepInc, _PulsedSweepInc, 0, _RampingSweepInc}
            SweepInc = V(_TestMode)
        End Get
        Set(ByVal Value As Single)
            ' Values below 0.1 are rejected here, so a negative increment can only come from the
            ' mode-specific properties or from the database.
            If UTILS.ValidateItem(Value, 0.1!, 250) Then
                Select Case _TestMode
                    Case etestModes.TempSweep : _SweepSweepInc = Value
                    Case etestModes.Pulsed : _PulsedSweepInc = Value
                    Case etestModes.Constant
                    Case etestModes.Ramping : _RampingSweepInc = Value
                End Select
            End If
        End Set

    End Property

#End Region

    ''' <summary>
    ''' Only Constant mode has a total time (the A value); other modes read 0 and drop writes. The
    ''' setter writes the field directly, without the range check of ConstantTotalTestTimeA.
    ''' </summary>
    Public Property TotalTestTime() As Single
        Get
            If _TestMode = etestModes.Constant Then
                TotalTestTime = _ConstantTotalTestTimeA
            Else
                TotalTestTime = 0
            End If
        End Get
        Set(ByVal Value As Single)
            If _TestMode = etestModes.Constant Then
                _ConstantTotalTestTimeA = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Maps to the constant A interval or the pulsed interval by mode; other modes read 0 and drop
    ''' writes. No range check is applied here.
    ''' </summary>
    Public Property SampleInterval() As Single
        Get
            If _TestMode = etestModes.Constant Then
                SampleInterval = _ConstantSampleIntervalA
            ElseIf _TestMode = etestModes.Pulsed Then
                SampleInterval = _PulsedSampleInterval
            Else
                SampleInterval = 0
            End If
        End Get
        Set(ByVal Value As Single)
            If _TestMode = etestModes.Constant Then
                _ConstantSampleIntervalA = Value
            ElseIf _TestMode = etestModes.Pulsed Then
                _PulsedSampleInterval = Value
            End If
        End Set
    End Property

#Region " Fail On Results "
    ''' <summary>
    ''' One fail-on rule: which test (TestID and TestSetup, resolved to TestKey), which result and
    ''' statistic to record, whether to plot it, and the limits that disable a head. The arrays hold
    ''' one value per ListOfHeads entry, indexed by list position, not head number.
    ''' </summary>
    Public Class FailOnItem
        Public Property TestKey As String = ""
        ''' <summary>
        ''' PollResistance matches this name by substring: any result name containing "Resistance"
        ''' is measured directly during constant-mode waits.
        ''' </summary>
        Public Property eResult As String = "Resistance (Ohm)"
        Public Property ePlot As Boolean = True
        Public Property eEnable As Boolean = False
        Public Property eDelta As Double = 0
        ''' <summary>
        ''' Chooses how eDelta becomes a limit in TestMyResultsNew.
        ''' </summary>
        Public Property DeltaDir As eDeltaDir
        Enum eDeltaDir As Byte
            plusminus = 0
            plus = 1
            minus = 2
        End Enum
        Public Property eMax As Double = 0
        Public Property eMin As Double = 0
        ''' <summary>
        ''' Stored as a byte in the fail-on table and turned into a column name by
        ''' RegisterAllResults.
        ''' </summary>
        Public Property eStat As Result.ResultStats = Result.ResultStats.AVG
        ''' <summary>
        ''' Number of out-of-limit readings, counted separately for delta, min and max, before the
        ''' head fails.
        ''' </summary>
        Public Property eRetry As Short = 1
        Public MeasVals() As Double
        Public InitVals() As Double
        Public FailCountDelta() As Double
        Public FailCountMax() As Double
        Public FailCountMin() As Double
        Public Property TestID As String = "Transverse"
        Public Property TestSetup As Short = 1
        Public Sub New()
            ' Sized for one head until GenerateListOfHeads resizes the arrays for the real head
            ' count.
            InitResultLists(1)
        End Sub
        ''' <summary>
        ''' ReDim allocates fresh zeroed arrays, so baselines, measured values and all fail counts
        ''' start at zero for the run; a numHeads of 0 gives empty arrays.
        ''' </summary>
        Public Sub InitResultLists(ByVal numHeads As Short)
            ReDim InitVals(numHeads - 1)
            ReDim MeasVals(numHeads - 1)
            ReDim FailCountDelta(numHeads - 1)
            ReDim FailCountMax(numHeads - 1)
            ReDim FailCountMin(numHeads - 1)
            For I As Short = 0 To UBound(FailCountDelta)
                FailCountDelta(I) = 0
                FailCountMax(I) = 0
                FailCountMin(I) = 0
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Order matters: item r writes data column 3 + r in RunAllTests and is stored with SortOrder
    ''' r.
    ''' </summary>
    Public FailOnParams As New Generic.List(Of FailOnItem)

    ''' <summary>
    ''' Checks every fail-on item for the head at list position HdIdx and returns "" as soon as one
    ''' enabled item reaches eRetry out-of-limit readings of one kind; otherwise "Completed". The
    ''' delta is the percent change of MeasVals from InitVals: initial 50 and measured 55 give |1 -
    ''' 1.1| * 100 = 10.
    ''' </summary>
    Public Function TestMyResultsNew(ByRef HdIdx As Short) As String
        Dim DeltaPct, DeltaLimit As Single
        Dim H, r As Short
        For r = 0 To FailOnParams.Count - 1
            Dim itm As FailOnItem = FailOnParams(r)
            ' Computed only when the baseline is non-zero, which keeps the division away from
            ' zero.
            If itm.InitVals(HdIdx) <> 0 Then
                DeltaPct = Math.Abs(1 - itm.MeasVals(HdIdx) / itm.InitVals(HdIdx)) * 100
            End If
            If FailOnParams(r).eEnable Then
                For H = HdIdx To HdIdx
                    ' plusminus uses |eDelta|; plus uses eDelta as given; minus keeps only a
                    ' negative eDelta as its size, so -5 gives 5 and +5 gives 0. All three compare
                    ' against the unsigned DeltaPct.
                    Select Case FailOnParams(r).DeltaDir
                        Case FailOnItem.eDeltaDir.plusminus
                            DeltaLimit = Math.Abs(FailOnParams(r).eDelta)
                        Case FailOnItem.eDeltaDir.plus
                            DeltaLimit = FailOnParams(r).eDelta
                        Case FailOnItem.eDeltaDir.minus
                            DeltaLimit = FailOnParams(r).eDelta
                            If DeltaLimit > 0 Then DeltaLimit = 0
                            DeltaLimit = Math.Abs(DeltaLimit)
                    End Select
                    ' Counts persist across calls until InitResultLists, so with eRetry 3 the
                    ' third out-of-limit reading of this kind fails the head, even if good
                    ' readings came in between.
                    If DeltaPct.CompareTo(DeltaLimit) > 0 Then
                        itm.FailCountDelta(HdIdx) += 1
                        If itm.FailCountDelta(HdIdx) >= FailOnParams(r).eRetry Then Return ""
                    End If
                    If itm.MeasVals(HdIdx).CompareTo(FailOnParams(r).eMin) < 0 Then
                        itm.FailCountMin(HdIdx) += 1
                        If itm.FailCountMin(HdIdx) >= FailOnParams(r).eRetry Then Return ""
                    End If
                    If itm.MeasVals(HdIdx).CompareTo(FailOnParams(r).eMax) > 0 Then
                        itm.FailCountMax(HdIdx) += 1
                        If itm.FailCountMax(HdIdx) >= FailOnParams(r).eRetry Then Return ""
                    End If
                Next
            End If
        Next
        Return "Completed"
    End Function

    ''' <summary>
    ''' Runs TestMyResultsNew on every enabled head and disables each head that fails. Returns True
    ''' only when it finds no enabled head at entry, an empty list included, so callers end the
    ''' profile on the check after the last head has been disabled.
    ''' </summary>
    Private Function TestFailOn() As Boolean
        Dim H As Short
        Try
            TestFailOn = True
            For H = 0 To ListOfHeads.Count - 1
                If ListOfHeads(H).enab Then
                    TestFailOn = False
                    If TestMyResultsNew(H) <> "Completed" Then
                        ListOfHeads(H).enab = False
                    End If
                End If
            Next
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "TestFailOn", SharedTestID)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Holds the three result names used as Data column names; RunAllTests looks up the row's Time
    ''' and Temp values by these names.
    ''' </summary>
    Public Class nv
        Public Time As String = "Time (Hrs)"
        Public Temp As String = "Temp (C)"
        Public Bias As String = "Bias (mA)"
    End Class

    Friend myNV As New nv
    ''' <summary>
    ''' Heads of the current run, in order; filled by GenerateListOfHeads, and TestFailOn clears an
    ''' entry's enab to skip that head for the rest of the run.
    ''' </summary>
    Friend ListOfHeads As New Generic.List(Of HdRec)
    ''' <summary>
    ''' HdNum is the head number set as CurrentHead; enab tells whether the head is still tested.
    ''' </summary>
    Friend Class HdRec
        Public Property HdNum() As Short
        Public Property enab() As Boolean
        Public Sub New()

        End Sub
        Public Sub New(ByVal H As Short, ByVal e As Boolean)
            HdNum = H
            enab = e
        End Sub
    End Class

    ''' <summary>
    ''' Start of the current timing interval: the sweep modes measure elapsed hours from it, while
    ''' the pulsed and constant modes reset it for each dwell or sampling wait.
    ''' </summary>
    Private StartInterval As DateTime
    Private Const mintemp As Short = 5

    ''' <summary>
    ''' Bit flags combined with Or and passed to LogResultsCustom in DoRunAllHeads.
    ''' </summary>
    Private Enum CustomLogEnum As Integer
        LastRawDataOnly = &H1
        SkipStats = &H2
        SkipRawResults = &H4
        SkipPlots = &H8
        ForceHeader = &H10
        SkipRawData = &H20
    End Enum


    Private XDataAll() As Double
    Private YDataAll() As Double
    Private FailCountRes() As Short, FailCountAmp() As Short
    Private TempColIDX As Integer = 0, TimeColIDX As Integer = 1

    ''' <summary>
    ''' Deletes this setup's rows from both tables and the preconditioning stress, then drops the
    ''' connection so later store and restore calls return at once.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        Me.GenericRemoveRecord(DBPtr, mymaintable)
        Me.GenericRemoveRecord(DBPtr, FailOnsTable)
        Preconditioning.DeleteStressFromDB()
        DBPtr = Nothing
    End Sub

    Public Overrides Sub RestoreParameters()
        Dim W As Boolean = False
        If DBPtr Is Nothing Then Exit Sub
        Try
            DBPtr.Open()
            ' If no row exists for this setup, one is inserted with only Setup and DBType 2 and
            ' the query is rerun, so the other columns come from the table's defaults; W records
            ' this so a default fail-on item can be added below.
            Dim CMD As New System.Data.OleDb.OleDbCommand("SELECT * FROM TempCont WHERE Setup=" & Me.Setup, DBPtr)
            Dim RS As System.Data.OleDb.OleDbDataReader = CMD.ExecuteReader
            If Not RS.HasRows Then
                RS.Close()
                Dim CMD2 As New System.Data.OleDb.OleDbCommand("INSERT INTO TempCont (Setup,DBType) VALUES (" & Setup.ToString & ",2)", DBPtr)
                W = True
                CMD2.ExecuteNonQuery()
                RS = CMD.ExecuteReader
            End If
            ' Most values go straight into the fields, without the setters' range checks; SoakTime
            ' goes through its setter, so a stored value outside 0 to 100 leaves the previous soak
            ' time.
            RS.Read()

            _TestMode = RS("Mode")

            KeepBiasOn = RS("KeepBiasOn")
            _Average = RS("Averages")
            RunAllHeads = RS("RunAllHeads")

            _BiasDelay = RS("BiasDelay")
            SoakTime = RS("SoakTime")
            BiasOnDuringSoak = RS("BiasOnDuringSoak")
            BiasOffAtEnd = RS("BiasOffAtEnd")

            _SweepSweepFrom = RS("SweepSweepFrom")
            _SweepSweepTo = RS("SweepSweepTo")
            _SweepSweepInc = RS("SweepSweepInc")

            _PulsedSweepFrom = RS("PulsedSweepFrom")
            _PulsedSweepTo = RS("PulsedSweepTo")
            _PulsedSweepInc = RS("PulsedSweepInc")
            _PulsedSampleInterval = RS("PulsedSamplingTime")
            PulsedMeasureAtPeak = RS("PulsedMeasureAtPeak")
            PulsedBaseDuration = RS("PulsedBaseDuration")

            _constantSweepFrom = RS("ConstantSweepFrom")
            _ConstantSweepTo = RS("ConstantSweepTo")
            _ConstantTotalTestTimeA = RS("ConstantTotalTestTime")
            _ConstantSampleIntervalA = RS("ConstantSamplingTime")

            _ConstantTotalTestTimeB = RS("ConstantTotalTestTimeB")
            _ConstantSampleIntervalB = RS("ConstantSamplingTimeB")

            _RampingSweepFrom = RS("RampingSweepFrom")
            _RampingSweepTo = RS("RampingSweepTo")
            _RampingSweepInc = RS("RampingSweepInc")
            _RampingBiasFrom = RS("RampingBiasFrom")
            _RampingBiasInc = RS("RampingBiasInc")
            _RampingBiasto = RS("RampingBiasTo")

            ' DBType below 2 is the older layout with five fixed column groups FailOn0 to FailOn4
            ' in the main row; 2 uses the separate fail-on table.
            If RS("DBTYPE") < 2 Then
                Me.FailOnParams.Clear()
                For r As Integer = 0 To 4
                    Dim itm As New FailOnItem
                    ' Quotes around stored names are trimmed from both ends.
                    itm.TestID = RS("FailOn" & r & "TestName").ToString.Trim(""""c) 'strip off "
                    itm.TestSetup = RS("FailOn" & r & "TestSetup")
                    itm.eResult = RS("FailOn" & r & "Name").ToString.Trim(""""c) 'strip off "
                    itm.ePlot = RS("FailOn" & r & "PlotEnab")
                    itm.eEnable = RS("FailOn" & r & "Enab")
                    itm.eDelta = (RS("FailOn" & r & "Delta"))
                    itm.eMax = (RS("FailOn" & r & "Max"))
                    itm.eMin = (RS("FailOn" & r & "Min"))
                    ' The old layout stores the statistic one below the enum value, hence the + 1.
                    itm.eStat = CByte(RS("FailOn" & r & "Statistic")) + 1
                    itm.eRetry = RS("FailOn" & r & "Retry")
                    itm.DeltaDir = RS("FailOn" & r & "DeltaDir")
                    Me.FailOnParams.Add(itm)
                Next
            Else 'new format
                Dim RS2 As System.Data.OleDb.OleDbDataReader
                ' Rows come back in SortOrder, which StoreParameters writes as the list index, so
                ' list order survives a round trip.
                Dim CMD2 As New System.Data.OleDb.OleDbCommand("SELECT * FROM TempCont_FailOns WHERE Setup=" & Me.Setup.ToString & " ORDER BY SortOrder", DBPtr)
                RS2 = CMD2.ExecuteReader()
                Me.FailOnParams.Clear()

                Do While RS2.Read
                    Dim itm As New FailOnItem
                    itm.TestID = RS2("TestName").ToString.Trim(""""c) 'strip off "
                    itm.TestSetup = RS2("TestSetup")
                    ' Only trailing quotes are trimmed from the result name here, unlike the test
                    ' name.
                    itm.eResult = RS2("ResultName").ToString.TrimEnd(""""c) 'strip off "


                    itm.ePlot = RS2("PlotEnab")
                    itm.eEnable = RS2("Enab")
                    itm.eDelta = RS2("Delta")
                    itm.eMax = RS2("Max")
                    itm.eMin = RS2("Min")
                    itm.eStat = RS2("Statistic")
                    itm.eRetry = RS2("Retry")
                    itm.DeltaDir = RS2("DeltaDir")
                    ' Keys are resolved now; an item whose test is not found keeps an empty key
                    ' until QuasiTestsUpdated or TestActionPending tries again.
                    Dim ts As TestShell = QST.QuasiParameters.TestObj(itm.TestID, itm.TestSetup)
                    If Not ts Is Nothing Then itm.TestKey = ts.Key
                    Me.FailOnParams.Add(itm)
                Loop
            End If

            ' A freshly created row gets one default item, so a new setup starts with a disabled
            ' rule on the Transverse test's average resistance.
            If W AndAlso FailOnParams.Count = 0 Then FailOnParams.Add(New FailOnItem)

            Preconditioning.RestoreParameters(Me.TestID, Me.Setup)


            ' Rebuilds the result names from the restored fail-on list.
            RegisterAllResults()

        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "RestoreParameters", ErrModID)
        Finally
            ' The connection is closed whether or not reading failed; errors go to the handler,
            ' and fields read before the error keep their new values.
            If DBPtr.State <> Data.ConnectionState.Closed Then DBPtr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the path for the table conversion in StoreParameters and points this test and its
    ''' preconditioning stress at the same database, tagging the stress with this test's ID and
    ''' setup first.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        _dbaseName = NewDBase
        GenericSetDBase(DBPtr, NewDBase)
        Preconditioning.OwnerTestID = Me.TestID
        Preconditioning.OwnerSetupNumber = Setup
        Preconditioning.SetDBase(NewDBase)
    End Sub

    ''' <summary>
    ''' Rewrites this setup's settings from scratch: old rows are deleted, one main row is written
    ''' through a data adapter, and the fail-on items are inserted one by one in list order.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If DBPtr Is Nothing Then Exit Sub
        Try
            DBPtr.Open()

            Dim CMD As New System.Data.OleDb.OleDbCommand("SELECT [DBTYPE] FROM TempCont WHERE Setup=" & Me.Setup.ToString, DBPtr)
            Dim RS As System.Data.OleDb.OleDbDataReader = CMD.ExecuteReader
            ' Read comes before HasRows, so a setup with no row simply skips the conversion.
            RS.Read()
            ' An old-format row starts a one-time conversion: TempCont is dropped and rebuilt by
            ' synchronizing from the TempApp template under AppDataPath, with the connection
            ' closed around the synchronization. A failure there is reported and the store goes
            ' on.
            If RS.HasRows AndAlso CInt(RS("DBTYPE")) < 2 Then 'converting from old
                MyMesgBox("TempCont table has been converted to the new format", MsgBoxStyle.OkOnly, "TempApp")
                RS.Close()
                CMD = Nothing
                Try
                    Dim DropCMD As New System.Data.OleDb.OleDbCommand("DROP TABLE TempCont", DBPtr)
                    DropCMD.ExecuteNonQuery()
                    'ADO doesn't recognize dropping tables so do it manually
                    DBPtr.Close()
                    Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath & "\TempApp.mda", _dbaseName)
                    DBPtr.Open()
                Catch ex As Exception
                    UTILS.ExceptionHandler(ex, "StoreParameters Drop", ErrModID)
                End Try
            End If
            RS.Close()
            DBPtr.Close()
            ' Deleting this setup's rows in both tables first means the adapter below inserts a
            ' fresh row rather than updating one.
            Me.GenericRemoveRecord(DBPtr, mymaintable)
            Me.GenericRemoveRecord(DBPtr, FailOnsTable)
            DBPtr.Open()
            Dim AD As New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM TempCont WHERE Setup=" & Me.Setup.ToString, DBPtr)
            ' Bracket quoting lets the builder emit column names that are SQL keywords; the update
            ' and insert commands are taken from the builder before AD.Update.
            Dim DBcmd As System.Data.OleDb.OleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(AD) With {.QuotePrefix = "[", .QuoteSuffix = "]"}
            Dim DT As New DataTable
            AD.Fill(DT)
            AD.UpdateCommand = DBcmd.GetUpdateCommand
            AD.InsertCommand = DBcmd.GetInsertCommand
            ' After the delete the fill normally returns no row, so a new row is added and Update
            ' inserts it.
            If DT.Rows.Count = 0 Then DT.Rows.Add()
            With DT.Rows(0)
                .Item("Setup") = Setup
                .Item("Mode") = _TestMode
                .Item("KeepBiasOn") = KeepBiasOn
                .Item("RunAllHeads") = RunAllHeads
                .Item("BiasDelay") = _BiasDelay
                .Item("SoakTime") = _SoakTime
                .Item("BiasOnDuringSoak") = BiasOnDuringSoak
                .Item("BiasOffAtEnd") = BiasOffAtEnd
                .Item("Averages") = _Average

                .Item("SweepSweepFrom") = _SweepSweepFrom
                .Item("SweepSweepTo") = _SweepSweepTo
                .Item("SweepSweepInc") = _SweepSweepInc

                .Item("PulsedSweepFrom") = _PulsedSweepFrom
                .Item("PulsedSweepTo") = _PulsedSweepTo
                .Item("PulsedSweepInc") = _PulsedSweepInc
                .Item("PulsedSamplingTime") = _PulsedSampleInterval
                .Item("PulsedBaseDuration") = PulsedBaseDuration
                ' VB converts True to -1, so Math.Abs stores 1 for True and 0 for False.
                .Item("PulsedMeasureAtPeak") = Math.Abs(CShort(PulsedMeasureAtPeak))

                .Item("ConstantSweepFrom") = _constantSweepFrom
                .Item("ConstantSweepTo") = _ConstantSweepTo
                .Item("ConstantTotalTestTime") = _ConstantTotalTestTimeA
                .Item("ConstantSamplingTime") = _ConstantSampleIntervalA

                .Item("ConstantTotalTestTimeB") = _ConstantTotalTestTimeB
                .Item("ConstantSamplingTimeB") = _ConstantSampleIntervalB

                .Item("RampingSweepFrom") = _RampingSweepFrom
                .Item("RampingSweepTo") = _RampingSweepTo
                .Item("RampingSweepInc") = _RampingSweepInc
                .Item("RampingBiasFrom") = _RampingBiasFrom
                .Item("RampingBiasInc") = _RampingBiasInc
                .Item("RampingBiasTo") = _RampingBiasto
                ' Marks the row as new format, so RestoreParameters reads the fail-on table.
                .Item("DBType") = 2
            End With
            AD.Update(DT)
            'new style FailOns

            Dim CMD2 As New System.Data.OleDb.OleDbCommand("", DBPtr)
            For r As Integer = 0 To Me.FailOnParams.Count - 1
                Dim itm As FailOnItem = Me.FailOnParams(r)
                ' The item's test name and setup are refreshed from its key before saving, so a
                ' retargeted key is saved as the test it now points to.
                If itm.TestKey <> "" Then
                    Dim ts As TestShell = QST.QuasiParameters.TestListLegacy(itm.TestKey)
                    If Not ts Is Nothing Then
                        itm.TestID = ts.TestID
                        itm.TestSetup = ts.Setup
                    End If
                End If
                ' OleDb binds ? placeholders by position, so the AddWithValue calls must follow
                ' this column order; the parameter names are only labels.
                CMD2.CommandText = "INSERT INTO TempCont_FailOns (Setup,SortOrder,TestName,TestSetup,ResultName,Enab,Delta,[Max],[Min],PlotEnab,Statistic,[Retry],DeltaDir) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                CMD2.Parameters.Clear()
                CMD2.Parameters.AddWithValue("@Setup", Me.Setup)
                ' The list index, read back through RestoreParameters' ORDER BY.
                CMD2.Parameters.AddWithValue("@SortOrder", r)
                CMD2.Parameters.AddWithValue("@TestName", If(itm.TestID, ""))
                CMD2.Parameters.AddWithValue("@TestSetup", itm.TestSetup)
                CMD2.Parameters.AddWithValue("@ResultName", If(itm.eResult, ""))
                CMD2.Parameters.AddWithValue("@Enab", itm.eEnable)
                CMD2.Parameters.AddWithValue("@Delta", itm.eDelta)
                CMD2.Parameters.AddWithValue("@Max", itm.eMax)
                CMD2.Parameters.AddWithValue("@Min", itm.eMin)
                CMD2.Parameters.AddWithValue("@PlotEnab", itm.ePlot)
                CMD2.Parameters.AddWithValue("@Statistic", CByte(itm.eStat))
                CMD2.Parameters.AddWithValue("@Retry", itm.eRetry)
                CMD2.Parameters.AddWithValue("@DeltaDir", CByte(itm.DeltaDir))
                CMD2.ExecuteNonQuery()
            Next

            Preconditioning.StoreParametersNew(Me.TestID, Me.Setup)
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "StoreParameters", ErrModID)
        Finally
            If DBPtr.State <> Data.ConnectionState.Closed Then DBPtr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Tells whether any fail-on item references the given test key, after resolving missing keys
    ''' the same way QuasiTestsUpdated does. An exception leaves the result False.
    ''' </summary>
    Public Overrides Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Try
            For Each itm As FailOnItem In Me.FailOnParams
                If itm.TestKey = "" Then
                    Dim T As TestShell = QST.QuasiParameters.TestObj(itm.TestID, itm.TestSetup)
                    If Not T Is Nothing Then
                        itm.TestKey = T.Key
                    End If
                End If
            Next
            For r As Short = 0 To FailOnParams.Count - 1
                If FailOnParams(r).TestKey = TestUniqueKey Then
                    Return True
                End If
            Next
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "TestActionPending", SharedTestID)
        End Try
    End Function

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        CheckRecords = GenericCheckRecords(NewDBase, mymaintable)
    End Function

    ''' <summary>
    ''' Colours cycle through VividColors by result index: with five colours, index 7 takes colour
    ''' 2. Every series uses line type 0.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        LineType = 0
        cl = VividColors(Ridx Mod VividColors.Length)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Removes every result and raises the cleared event, optionally asking for a plot refresh.
    ''' </summary>
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub
    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return False
        End Get
    End Property


#Region " Wrapper functions "


    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector() As UInt32
        Get
            Return 64
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Result names are the Time, Temp and Bias names from myNV, then one name per fail-on item
    ''' made of its result name, a dash and the statistic's column name, in list order.
    ''' ConfigureResults turns the names from index 2 on into Data columns.
    ''' </summary>
    Public Sub RegisterAllResults()

        colResultNames.Clear()
        RegisterResults2(Me.myNV)
        For r As Short = 0 To FailOnParams.Count - 1
            colResultNames.Add(New ResultName(FailOnParams(r).eResult & "-" & ResultNet.GetStatColumnNameByIDX(FailOnParams(r).eStat)))
        Next
    End Sub
#Region " Do Run Functions "

    ''' <summary>
    ''' Runs each fail-on item's test for one head and one data row, stamps that test's results with
    ''' this row's time, temperature and bias, and copies the chosen statistic of the chosen result
    ''' into column 3 + r and into MeasVals for the head. A test named by several items runs only
    ''' once per row; later items read the same results.
    ''' </summary>
    Private Sub RunAllTests(ByRef DRow As DataRow, ByVal hdIDX As Int16)

        Dim RunList As New Generic.List(Of String) ' list of test ids already run
        Dim Loglstats As Boolean, LogRawResults As Boolean, LogRawData As Boolean, LogTransferRawData As Boolean, LogPlots As Boolean
        Dim NumCyc As Int16
        LogRawData = QST.OptionsParameters.LogRawData
        Loglstats = QST.OptionsParameters.LogStatistics
        LogRawResults = QST.OptionsParameters.LogRawResults
        LogTransferRawData = QST.OptionsParameters.LogTransferRawData
        LogPlots = QST.OptionsParameters.LogPlots
        Try


            ' Logging options are switched off so the tests run here do not log on their own; the
            ' saved values are put back in the Finally, even after an exception.
            QST.OptionsParameters.LogTransferRawData = False
            QST.OptionsParameters.LogRawData = False
            QST.OptionsParameters.LogRawResults = False
            QST.OptionsParameters.LogStatistics = False
            QST.OptionsParameters.LogPlots = False

            RunList.Clear()
            For r As Integer = 0 To FailOnParams.Count - 1
                ' An item whose key finds no test raises an exception below, which skips the rest
                ' of this row's items and goes to the handler.
                Dim TestShell As TestShell = QST.QuasiParameters.TestListLegacy(FailOnParams(r).TestKey)
                Dim T As clsQSTTestNET = TestShell.TestPtr
                If Not RunList.Contains(FailOnParams(r).TestKey) Then
                    TestShell.RunTest()

                    With TestShell
                        ' Tests with per-cycle results get the three values on every cycle; others
                        ' only on cycle 1.
                        If T.ContainsResultPerCycle Then
                            NumCyc = T.Cycles
                        Else
                            NumCyc = 1
                        End If
                        For Q As Short = 1 To NumCyc
                            .AddResult(1, myNV.Time, DRow(myNV.Time), Q)
                            .AddResult(1, myNV.Temp, DRow(myNV.Temp), Q)
                            ' The bias is read by position: column 2 holds the bias written by
                            ' DoRunAllHeads.
                            .AddResult(1, myNV.Bias, DRow(2), Q)
                        Next

                    End With
                    ' With individual logging on, the saved options are put back only for this
                    ' LogResults2 call and switched off again afterwards.
                    If QST.OptionsParameters.LogIndividualInProduction Then
                        QST.OptionsParameters.LogStatistics = Loglstats
                        QST.OptionsParameters.LogRawResults = LogRawResults
                        QST.OptionsParameters.LogRawData = LogRawData
                        QST.OptionsParameters.LogTransferRawData = LogTransferRawData
                        QST.OptionsParameters.LogPlots = LogPlots
                        QST.QuasiParameters.LogResults2(T, 0, 1, 1, True)
                        QST.OptionsParameters.LogStatistics = False
                        QST.OptionsParameters.LogRawResults = False
                        QST.OptionsParameters.LogRawData = False
                        QST.OptionsParameters.LogTransferRawData = False
                        QST.OptionsParameters.LogPlots = False
                    End If
                    RunList.Add(FailOnParams(r).TestKey)

                End If
                Dim R1 As String = FailOnParams(r).eResult

                ' The value is written to the row first and read back from it, so MeasVals holds
                ' the same number that is logged.
                DRow(3 + r) = T.colResults(0).GetResultStatistic(R1, FailOnParams(r).eStat - 1)

                FailOnParams(r).MeasVals(hdIDX) = CDbl(DRow(3 + r))
            Next

        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "RunAllTests", ErrModID)
        Finally
            ' Resets the status text after the child tests have changed it.
            SetStatusMessage("Running " & TestID)
            QST.OptionsParameters.LogStatistics = Loglstats
            QST.OptionsParameters.LogRawResults = LogRawResults
            QST.OptionsParameters.LogRawData = LogRawData
            QST.OptionsParameters.LogTransferRawData = LogTransferRawData
            QST.OptionsParameters.LogPlots = LogPlots
        End Try
    End Sub

    ''' <summary>
    ''' Measures data row dataRowIDX for every enabled head and every bias pass: sets CurrentHead
    ''' and the bias, writes xval, x2Val and the bias into columns 0 to 2, calls RunAllTests, then
    ''' records, plots, grades and logs the row. TimeElapsed is added to the result's test time in
    ''' its info.
    ''' </summary>
    Private Sub DoRunAllHeads(ByRef dataRowIDX As Int16, ByRef xval As Single, ByVal x2Val As Single, ByVal TimeElapsed As Single)


        Dim NumofBiasPasses As Single()
        Dim readBias As Single
        ' With one bias the pass list is {readBias, readBias, 1}, which runs exactly once at the
        ' current read bias; otherwise it is {From, To, step}, with the step's sign pointing from
        ' From toward To.
        If NumofBiases = 1 Then
            readBias = QST.QSTHardware.GetReadBias(QST.QSTHardware.MRChannel)
            NumofBiasPasses = New Single() {readBias, readBias, 1.0}
        Else
            NumofBiasPasses = New Single() {_RampingBiasFrom, _RampingBiasto, If(_RampingBiasto < _RampingBiasFrom, -_RampingBiasInc, _RampingBiasInc)}
        End If

        Try
            QST.Hardware.DualChanMode = False
            For iHead As Short = 0 To ListOfHeads.Count - 1
                If AbortTest Then Exit For
                If ListOfHeads(iHead).enab Then
                    QST.QuasiParameters.CurrentHead = ListOfHeads(iHead).HdNum
                    If Not KeepBiasOn Or QST.SystemParameters.TesterConfig = TesterConfigEnum.QCM Or QST.SystemParameters.TesterConfig = TesterConfigEnum.Wafer Then
                        QST.Hardware.BiasSwitch = True
                        WaitBiasDelay()
                    End If
                    Dim sn As Short = 0
                    ' Runs while the bias has not passed To in the step's direction. Example: From
                    ' 3, To 1, step -1: sn 0, 1, 2 give (2, 1, 0) * -1 <= 0, and sn 3 gives 1,
                    ' which stops.
                    Do While (NumofBiasPasses(0) + sn * NumofBiasPasses(2) - NumofBiasPasses(1)) * Math.Sign(NumofBiasPasses(2)) <= 0
                        Dim cb As Single = NumofBiasPasses(0) + sn * NumofBiasPasses(2)
                        QST.Hardware.SetBias(QST.SystemParameters.MRChannel, cb)

                        ' ConfigureResults made NumofBiases × head-count results, so this is the
                        ' head count. It inserted each at index 0, so the list is reversed: with 2
                        ' biases and 3 heads (6 results), sn 1 and iHead 2 give 1 * 3 + 2 = 5, and
                        ' 6 - 1 - 5 = 0, the last one created.
                        Dim dataColCount As Short = colResults.Count \ NumofBiases
                        Dim resIdx As Short = sn * dataColCount + iHead  ' index into biasidx * numheads + Headidx
                        resIdx = colResults.Count - 1 - resIdx

                        Dim Res As ResultNet = colResults.Item(resIdx)

                        ' Rows are added up to dataRowIDX, so a head skipped at earlier points
                        ' still gets this row at the right index.
                        Do While Res.Data.Rows.Count <= dataRowIDX
                            Res.Data.Rows.Add()
                        Loop

                        With Res.Data.Rows(dataRowIDX)
                            .Item(0) = xval
                            .Item(1) = x2Val
                            ' Column 2 holds the bias read back from the hardware, not the
                            ' requested value cb.
                            .Item(2) = QST.Hardware.GetBias(QST.SystemParameters.MRChannel)
                        End With

                        RunAllTests(Res.Data.Rows(dataRowIDX), iHead)
                        ' The first data row's values become the baseline for the delta check of
                        ' every fail-on item on this head.
                        If dataRowIDX = 0 Then
                            For Each FoParam As FailOnItem In FailOnParams
                                FoParam.InitVals(iHead) = FoParam.MeasVals(iHead)
                            Next
                        End If
                        ' An abort during the child tests ends all heads here; the Catch reports
                        ' it and the Finally turns dual channel mode off.
                        If AbortTest Then Throw New Exception("Test Aborted")
                        CreateMyResult(Res, CInt(dataRowIDX), dataRowIDX = 0)

                        ' cycle thru params and search for plotables to raise events
                        Dim ItemIDX As Integer = 0
                        ' Only plotted items raise a data event; ItemIDX counts plotted items
                        ' while 3 + Q is their data column, and colResults.Count - resIdx turns
                        ' the reversed index back into 1-based creation order.
                        For Q As Integer = 0 To FailOnParams.Count - 1
                            If FailOnParams(Q).ePlot Then


                                RaiseNewDataAvailable(colResults.Count - resIdx, 3 + Q, dataRowIDX, ItemIDX)
                                ItemIDX += 1
                            End If
                        Next


                        QST.GradingParameters.GradeTestNet2(Me, resIdx)

                        ' Adds the run's elapsed time to the result's own test time in its info.
                        Res.AddInfo2(Me, CType(Res, InfoCols).TestTime + TimeElapsed, QST.QuasiParameters.CurInfo)

                        ' The header is forced only once per run: for the first result created
                        ' (bias pass 0, first head) on data row 0.
                        If resIdx = colResults.Count - 1 And dataRowIDX = 0 Then
                            QST.QuasiParameters.LogResultsCustom(Me, resIdx, dataRowIDX, 1, True, CustomLogEnum.LastRawDataOnly Or CustomLogEnum.SkipRawResults Or CustomLogEnum.SkipPlots Or CustomLogEnum.ForceHeader Or CustomLogEnum.SkipRawData)
                        Else
                            QST.QuasiParameters.LogResultsCustom(Me, resIdx, dataRowIDX, 1, True, CustomLogEnum.LastRawDataOnly Or CustomLogEnum.SkipRawResults Or CustomLogEnum.SkipPlots Or CustomLogEnum.SkipRawData)
                        End If
                        sn += 1

                    Loop

                End If
                ' Chooses the channel mode for the next list entry: on QST testers dual channel
                ' mode is set only when this head was enabled and the next entry is the next head
                ' number; on Wafer and QCM it is off.
                Select Case QST.SystemParameters.TesterConfig ' get next head
                    Case TesterConfigEnum.QST
                        If iHead + 1 < ListOfHeads.Count Then
                            If ListOfHeads(iHead).enab Then
                                If ListOfHeads(iHead + 1).HdNum = ListOfHeads(iHead).HdNum + 1 Then
                                    QST.Hardware.DualChanMode = True ' sets enab
                                Else
                                    QST.Hardware.DualChanMode = False ' sets enab
                                End If
                            End If
                        End If

                    Case TesterConfigEnum.Wafer, TesterConfigEnum.QCM
                        If iHead + 1 < ListOfHeads.Count Then
                            QST.Hardware.DualChanMode = False ' sets enab
                        End If

                End Select
            Next

        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "DoRunSweepHeads", ErrModID)
        Finally
            ' Leaves dual channel mode off, even after an abort or error.
            QST.Hardware.DualChanMode = False

        End Try
    End Sub

    ''' <summary>
    ''' Waits SoakTime minutes while keeping the UI responsive, then restores the bias SetTempWait
    ''' switched off. Progress updates once a second: after 30 s of a 2-minute soak it shows 30 / 60
    ''' / 2 * 100 = 25.
    ''' </summary>
    Private Sub WaitSoakTime()
        Dim elapsedSecs As Double
        Dim OldBiasSwitch As Boolean = QST.QSTHardware.BiasSwitch


        Try
            If _SoakTime > 0 Then
                Dim ST As DateTime = Now
                elapsedSecs = DateDiff(DateInterval.Second, ST, Now)
                Do
                    ' An abort returns at once and skips the bias restore; the Finally still
                    ' clears the status.
                    If AbortTest Then Exit Sub
                    System.Windows.Forms.Application.DoEvents()
                    If elapsedSecs <> DateDiff(DateInterval.Second, ST, Now) Then
                        QST.QstStatus.Progress = DateDiff(DateInterval.Second, ST, Now) / 60 / _SoakTime * 100
                        SetStatusMessage("Soaking For " & _SoakTime.ToString & " Minutes")
                        elapsedSecs = DateDiff(DateInterval.Second, ST, Now)
                    End If
                Loop While DateDiff(DateInterval.Second, ST, Now) / 60 < _SoakTime
            End If
            ' With KeepBiasOn False the switch goes back to its state at entry; otherwise it is
            ' forced on. Either way the bias delay follows.
            If BiasOnDuringSoak = False Then 'was turned off while in pass
                If KeepBiasOn = False Then
                    QST.QSTHardware.BiasSwitch = OldBiasSwitch ' turn back on
                Else
                    QST.QSTHardware.BiasSwitch = True
                End If
                WaitBiasDelay()
            End If
            QST.QstStatus.Progress = 0
            SetStatusMessage("")
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "WaitSoakTime", ErrModID)
        Finally
            QST.QstStatus.Clear()
        End Try

    End Sub
    ''' <summary>
    ''' Waits BiasDelay minutes the same way as WaitSoakTime. An abort throws, but the Catch here
    ''' takes it, so the caller carries on and must check AbortTest itself.
    ''' </summary>
    Private Sub WaitBiasDelay()
        Dim elapsedSecs As Double
        Try
            If _BiasDelay > 0 Then
                Dim ST As DateTime = Now
                elapsedSecs = DateDiff(DateInterval.Second, ST, Now)
                Do
                    If AbortTest Then Throw New Exception("Test Aborted")
                    System.Windows.Forms.Application.DoEvents()
                    If elapsedSecs <> DateDiff(DateInterval.Second, ST, Now) Then
                        QST.QstStatus.Progress = DateDiff(DateInterval.Second, ST, Now) / 60 / _BiasDelay * 100
                        SetStatusMessage("Bias Settling Delay For " & _BiasDelay.ToString & " Minutes")
                        elapsedSecs = DateDiff(DateInterval.Second, ST, Now)
                    End If
                Loop While DateDiff(DateInterval.Second, ST, Now) / 60 < _BiasDelay
            End If
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "WaitBiasDelay", ErrModID)

        End Try
    End Sub

    ''' <summary>
    ''' Runs the profile of the current TestMode (sweep, pulsed, constant or ramping) on the heads of
    ''' GenerateListOfHeads. Results start empty each run, because DoRunAllHeads indexes colResults
    ''' by bias pass and head of this run only. The preconditioning stress runs first and its saved
    ''' parameters are put back at the end.
    ''' </summary>
    Public Overrides Sub RunTest()
        ' Exiting before the Try skips the Finally, so neither the stress restore nor the bias
        ' switch-off runs.
        If QST.QuasiParameters.CurrentHead = -1 Then Exit Sub
        Try
            ClearResults()
            QST.Normalization.InitTest(TestID, -1)
            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)
            ' Stress parameters are saved before the stress runs so the Finally can put them back.
            If Preconditioning.HasEnabledStressItems Then
                Preconditioning.RunStress2(clsStress.StressMode.strStoreParams)
                Preconditioning.RunStress2(clsStress.StressMode.strRunStress)
            End If
            ' The heater is switched on only when a controller was detected and created.
            If gTempContPresent AndAlso spTempCont IsNot Nothing Then spTempCont.HeaterOn()
            SetStatusMessage("Running " & TestID)
            Select Case _TestMode
                Case etestModes.TempSweep : DoRunSweepTemperature()
                Case etestModes.Pulsed : DoRunPulseTemperature()
                Case etestModes.Constant : DoRunConstTemperature()
                Case etestModes.Ramping : DoRunSweepTempBias()
            End Select
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "RunTest", ErrModID)
        Finally
            If Preconditioning.HasEnabledStressItems Then Preconditioning.RunStress2(clsStress.StressMode.strrestoreparams)
            ' Runs in the Finally, so the bias is switched off at the end even after an error or
            ' abort.
            If BiasOffAtEnd Then QST.Hardware.BiasSwitch = False
            SetStatusMessage("")
        End Try
    End Sub

    ''' <summary>
    ''' Steps the temperature from SweepFrom to SweepTo and measures all heads at each step, with
    ''' the actual controller temperature as x and hours since the start as the second column.
    ''' </summary>
    Private Sub DoRunSweepTemperature()

        Dim TR As Single, xval As Single, TestRunTime As Single
        Dim cptr As Short
        Try
            NumofBiases = 1
            GenerateListOfHeads()
            ConfigureResults()

            RaiseEvent StartingTest(NumResultsToDisplay)
            StartInterval = Now
            If KeepBiasOn = False Then QST.Hardware.BiasSwitch = False ' fold
            cptr = 0
            TR = _SweepSweepFrom
            ' Each step is From + count × Inc, recomputed from the count so rounding does not
            ' build up; From 25, To 85, Inc 20 gives 25, 45, 65, 85, and 105 ends the loop.
            Do Until TR > (_SweepSweepTo)
                If AbortTest Then Exit Do
                SetTempWait(TR)

                xval = TR
                ' Without a present controller the set point is recorded instead.
                If Not spTempCont Is Nothing Then
                    If spTempCont.Present Then ' get ACTUAL TEMP
                        xval = spTempCont.GetTemperature()
                    End If
                End If


                WaitSoakTime()
                If KeepBiasOn = False Then
                    QST.Hardware.BiasSwitch = True ' turn bias on
                    WaitBiasDelay()
                End If
                TestRunTime = DateDiff(DateInterval.Second, StartInterval, Now) / 3600 ' time elapsed in hrs
                DoRunAllHeads(cptr, xval, TestRunTime, TestRunTime)
                ' Thrown once no head is left enabled; the Catch reports it and the run ends.
                If TestFailOn() Then Throw New Exception("Test Fail Occured")

                If KeepBiasOn = False Then QST.Hardware.BiasSwitch = False ' fold
                cptr += 1
                TR = _SweepSweepFrom + cptr * _SweepSweepInc
            Loop
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "DoRunSweepTemp", ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' For each swept temperature xval, dwell 0 goes to xval and dwell 1 back to SweepFrom; dwell 1
    ''' always measures, dwell 0 only with PulsedMeasureAtPeak, and each dwell then waits
    ''' pulseperiod(i) hours. Example: From 50, To 100, Inc 25 visits 50, 75 and 100, each followed
    ''' by a return to 50.
    ''' </summary>
    Private Sub DoRunPulseTemperature()
        'this routine takes a pulsing step with high and low dwell temperatures and also repeats the high dwell
        Dim xval As Single, delta As Long
        Dim ca As Int32
        Dim cptr As Short
        Dim ST As DateTime
        Dim bias() As Boolean
        Dim pulseperiod() As Single
        Dim currentsweepVal() As Single
        Dim currentTemp As Single
        Dim runXVal As Single, HPToffset As Single

        Try
            NumofBiases = 1
            GenerateListOfHeads()
            ConfigureResults()

            RaiseEvent StartingTest(NumResultsToDisplay)
            If KeepBiasOn = False Then QST.Hardware.BiasSwitch = False 'turned on for first bias pass and off for subsequent pass
            StartInterval = Now 'test starting time
            ST = Now 'time starting high dwell
            cptr = 0
            ReDim currentsweepVal(1)
            ReDim pulseperiod(1)
            ReDim bias(1)
            currentsweepVal = New Single() {_PulsedSweepFrom, _PulsedSweepFrom} 'split low temp and hot temp
            pulseperiod = New Single() {_PulsedSampleInterval, PulsedBaseDuration} 'timing of low dwell and high dwell
            bias = New Boolean() {PulsedMeasureAtPeak, True} ' find at peak mode, must be false for low temp
            xval = _PulsedSweepFrom 'xaxis (temp) value
            ca = 0 'loop index for passes
            Do Until xval > _PulsedSweepTo 'sweepTo is top of sweep range
                currentsweepVal(0) = xval
                For i As Integer = 0 To UBound(currentsweepVal)
                    If AbortTest Then Exit For
                    SetTempWait(currentsweepVal(i))

                    If spTempCont.Present Then
                        currentTemp = spTempCont.GetTemperature()
                    Else
                        currentTemp = 0
                    End If

                    WaitSoakTime()
                    If bias(i) = True Then
                        If KeepBiasOn = False Then
                            QST.Hardware.BiasSwitch = True
                            WaitBiasDelay() ' bias settling time
                        End If
                        ' Adds the length of the last completed dwell wait, the span from
                        ' StartInterval to ST; at the first measurement both were set together, so
                        ' it adds about 0.
                        HPToffset += DateDiff(DateInterval.Second, StartInterval, ST) / 3600 ' end of test time of current run hours
                        If PulsedMeasureAtPeak = True Then
                            ' At-peak mode plots against measurement number (1, 2, 3 ...) instead
                            ' of temperature.
                            runXVal = cptr + 1
                        Else
                            runXVal = xval
                        End If
                        DoRunAllHeads(cptr, runXVal, HPToffset, HPToffset) ' hardware manager - runall results
                        If TestFailOn() Then Throw New Exception("Test Fail Occured")
                        If KeepBiasOn = False Then QST.Hardware.BiasSwitch = False 'bias turned on for first pass and off for subsequent pass
                        cptr += 1
                    End If
                    StartInterval = Now 'time of end of high dwell period (next pass)
                    ' The dwell is in hours; the status refreshes when the elapsed whole-second
                    ' count changes, tracked through delta.
                    Do Until DateDiff(DateInterval.Second, StartInterval, Now) >= 3600 * pulseperiod(i)
                        System.Windows.Forms.Application.DoEvents()
                        If AbortTest Then Throw New Exception("Test Aborted")
                        If DateDiff(DateInterval.Second, StartInterval, Now) <> delta Then
                            QST.QstStatus.Progress = DateDiff(DateInterval.Second, StartInterval, Now) / 3600 / pulseperiod(i) * 100
                            Dim msg As String = "Delay For " & pulseperiod(i).ToString & " Hours"
                            SetStatusMessage(msg)
                        End If
                        delta = DateDiff(DateInterval.Second, StartInterval, Now)
                    Loop
                    ST = Now 'time of end of low dwell period (next pass)
                    QST.QstStatus.Progress = 0
                    SetStatusMessage("")
                Next i
                ca = ca + 1
                ' The temperature is computed from the pass count ca, as in the sweep mode.
                xval = _PulsedSweepFrom + _PulsedSweepInc * ca 'xsweep variable update
            Loop
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "DoRunSweepTemp", ErrModID)
        End Try
    End Sub

    Private Sub DoRunSweepTempBias()
        'sweep is temperature and each temp cycle a sweep of bias is made resulting in a family of curves

        Dim xval, TimeElapsed As Single
        Dim cptr As Short
        Try
            ' An invalid bias ends the test by setting AbortTest and returning before any result
            ' is created.
            If Not ValidateBias(_RampingBiasFrom) Or Not ValidateBias(_RampingBiasto) Then
                QST.QuasiParameters.AbortTest = True
                Exit Sub
            End If
            ' A zero increment is replaced by 1 in the field itself, so the new value is also
            ' saved by a later store.
            If _RampingBiasInc = 0 Then _RampingBiasInc = 1
            Try  ' integer overflow must be caught here
                ' Number of bias passes, rounded by CShort: From -2, To 2, Inc 1 gives 4 / 1 + 1 =
                ' 5. A result beyond Short range is reported and NumofBiases keeps its previous
                ' value.
                NumofBiases = CShort(Math.Abs((_RampingBiasto - _RampingBiasFrom) / _RampingBiasInc)) + 1
            Catch ex As Exception
                UTILS.ExceptionHandler(ex, "DoRunSweepTempBias", ErrModID)
            End Try


            If NumofBiases <= 0 Then NumofBiases = 1
            GenerateListOfHeads()
            ConfigureResults()

            RaiseEvent StartingTest(NumResultsToDisplay)

            StartInterval = Now
            cptr = 0
            xval = _RampingSweepFrom
            Do Until xval > _RampingSweepTo
                If AbortTest Then Throw New Exception("Test Aborted")
                If KeepBiasOn = False Then QST.QSTHardware.BiasSwitch = False
                SetTempWait(xval)
                WaitSoakTime()
                ' Actual temperature and hours since the start go into columns 0 and 1;
                ' DoRunAllHeads then sweeps the bias at this temperature.
                Dim t1 As Single = spTempCont.GetTemperature() ' get ACTUAL TEMP
                Dim t2 As Single = DateDiff(DateInterval.Second, StartInterval, Now) / 3600 ' time elapsed in hrs
                DoRunAllHeads(cptr, t1, t2, t2)

                If TestFailOn() Then Throw New Exception("Test Fail Occured")

                cptr += 1
                xval = _RampingSweepFrom + cptr * _RampingSweepInc
            Loop
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "DoRunSweepTemp", ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Holds ConstantSweepTo and samples every ConstantSampleIntervalA hours for
    ''' ConstantTotalTestTimeA hours, then switches to the B interval if one is set. When From
    ''' differs from To it also measures at From before and after the hold. Between samples it
    ''' measures resistance and checks the fail-ons.
    ''' </summary>
    Private Sub DoRunConstTemperature()
        Dim TestHours As Single, delta As Long
        Dim samplingRate As Single = _ConstantSampleIntervalA
        Dim numSamplesInSwitchOver As Int16
        Dim numsamples As Int16
        Dim ST As DateTime
        Dim StartTemp As Boolean
        Dim src As Int16, cptr As Int16
        Try
            If _ConstantTotalTestTimeB <> 0 And _ConstantSampleIntervalB <> 0 Then
                numSamplesInSwitchOver = _ConstantTotalTestTimeB / _ConstantSampleIntervalB
            End If
            ' The loop below runs numsamples - 2 times, that is TimeA / IntervalA plus the
            ' switchover count plus 1. Example: TimeA 10, IntervalA 2, no B: numsamples 5 + 3 = 8,
            ' src 0 to 5 gives 6 samples at about 0, 2, 4, 6, 8 and 10 hours. Assigning a Single
            ' to Int16 rounds.
            numsamples = _ConstantTotalTestTimeA / _ConstantSampleIntervalA + numSamplesInSwitchOver
            numsamples += 3
            NumofBiases = 1
            cptr = 0 'data array rowcounter
            GenerateListOfHeads()
            ConfigureResults()

            RaiseEvent StartingTest(NumResultsToDisplay)
            If KeepBiasOn = False Then QST.QSTHardware.BiasSwitch = False 'turned on for first bias pass and off for subsequent pass
            If _constantSweepFrom <> _ConstantSweepTo Then 'do first zero time point only if necessary
                SetTempWait(_constantSweepFrom) 'tell tempcont to go to beginning of range
                Dim temperature As Single
                If spTempCont.Present Then 'get beginning temperature at zero hours
                    temperature = spTempCont.GetTemperature()
                Else
                    temperature = 0
                End If
                WaitSoakTime() ' wait soaktime with timer
                If KeepBiasOn = False Then
                    QST.Hardware.BiasSwitch = True
                    WaitBiasDelay()
                End If
                ' The first point is plotted at time 0 with the starting temperature, and cptr
                ' becomes 1 so the hold samples follow it.
                DoRunAllHeads(cptr, 0, temperature, 0) ' hardware manager - runall results
                cptr += 1
                If KeepBiasOn = False Then QST.Hardware.BiasSwitch = False
            End If
            SetTempWait(_ConstantSweepTo) 'go to final temperature and wait for settle
            WaitSoakTime() 'wait soak time
            ' Hold time is counted from here, after the final temperature has settled and soaked.
            ST = Now 'start time 
            For src = 0 To numsamples - 3
                If AbortTest Then Throw New Exception("Test Aborted")
                StartInterval = Now 'start of current pass  
                If KeepBiasOn = False Then 'turned on for first bias pass and off for subsequent pass 
                    QST.Hardware.BiasSwitch = True
                    WaitBiasDelay()
                End If
                Dim temperature As Single
                If spTempCont.Present Then
                    temperature = spTempCont.GetTemperature() ' get Actual Temp
                Else
                    temperature = 0
                End If

                TestHours = DateDiff(DateInterval.Second, ST, Now) / 3600
                DoRunAllHeads(cptr, TestHours, temperature, TestHours)
                cptr += 1

                If KeepBiasOn = False Then QST.Hardware.BiasSwitch = False 'turned on for first bias pass and off for subsequent pass

                StartTemp = True

                ' Waits out the current interval in hours; each time round it measures resistance
                ' and checks the fail-ons, so a head can fail between samples.
                Do Until src = numsamples Or DateDiff(DateInterval.Second, StartInterval, Now) >= 3600 * samplingRate 'loop for time offset of sampling rate
                    System.Windows.Forms.Application.DoEvents()
                    If AbortTest Then Return
                    PollResistance() ' hardware manager - poll resistance
                    If StartTemp Then
                        If TestFailOn() Then Throw New Exception("Test Fail Occured")
                        StartTemp = False
                    Else
                        If TestFailOn() Then Throw New Exception("Test Fail Occured")
                    End If
                    ' Once more than TimeA hours have passed since ST and a B interval is set, the
                    ' wait uses the B interval; otherwise the A interval.
                    If DateDiff(DateInterval.Second, ST, Now) > 3600 * _ConstantTotalTestTimeA And _ConstantSampleIntervalB > 0 Then
                        samplingRate = _ConstantSampleIntervalB 'when samples taken are less frequent then switch to lower sampling rate
                    Else
                        samplingRate = _ConstantSampleIntervalA 'if sampling rate is slower then set to normal
                    End If
                    If DateDiff(DateInterval.Second, StartInterval, Now) <> delta Then 'status messages
                        QST.QstStatus.Progress = DateDiff(DateInterval.Second, StartInterval, Now) / 3600 / samplingRate * 100
                        Dim msg As String = "Delay For " & samplingRate.ToString & " Hours"
                        SetStatusMessage(msg)
                    End If
                    delta = DateDiff(DateInterval.Second, StartInterval, Now)
                Loop 'loop for time offset of sampling rate
                QST.QstStatus.Progress = 0
                SetStatusMessage("")
            Next
            ' Closing point back at the start temperature, timed in hours since ST.
            If _constantSweepFrom <> _ConstantSweepTo Then 'do final zero time point if necessary
                SetTempWait(_constantSweepFrom) ' go back to original
                WaitSoakTime() 'wait time
                Dim temperature As Single
                If spTempCont.Present Then
                    temperature = spTempCont.GetTemperature()
                Else
                    temperature = 0

                End If
                If KeepBiasOn = False Then 'turned on for first bias pass and off for subsequent pass
                    QST.Hardware.BiasSwitch = True
                    WaitBiasDelay()
                End If
                TestHours = DateDiff(DateInterval.Second, ST, Now) / 3600

                DoRunAllHeads(cptr, TestHours, temperature, TestHours) 'back to beginning time
            End If


        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "DoRunSweepTemp", ErrModID)
        Finally
            QST.QstStatus.Progress = 0
            SetStatusMessage("")
        End Try

    End Sub
    ''' <summary>
    ''' Measures every fail-on item whose result name contains Resistance on each enabled head, with
    ''' _Average averages on the MR channel, storing into MeasVals by list position. Sensors are off
    ''' during measuring and back on in the Finally; with KeepBiasOn False the bias is switched on
    ''' (after the delay) and off again.
    ''' </summary>
    Public Sub PollResistance()

        Dim I As Short
        Dim t As Short
        Try
            If KeepBiasOn = False Then
                QST.Hardware.BiasSwitch = True
                WaitBiasDelay()
            End If
            QST.Hardware.SensorsEnabled = False
            For I = 0 To ListOfHeads.Count - 1
                If ListOfHeads(I).enab = True Then
                    QST.QuasiParameters.CurrentHead = ListOfHeads(I).HdNum
                    For t = 0 To FailOnParams.Count - 1 ' set resistance(s)
                        If FailOnParams(t).eResult.Contains("Resistance") Then
                            FailOnParams(t).MeasVals(I) = QST.ChannelManager.DCChannel.MeasureR(QST.SystemParameters.MRChannel, _Average, 0)
                        End If
                    Next
                End If
                If AbortTest Then Exit Sub
            Next
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "PollResistance", ErrModID)
        Finally
            QST.Hardware.SensorsEnabled = True
            If KeepBiasOn = False Then QST.Hardware.BiasSwitch = False ' fold
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Builds ListOfHeads and resizes every fail-on item's per-head arrays, which resets their fail
    ''' counts and baselines for the run.
    ''' </summary>
    Private Sub GenerateListOfHeads()
        Try
            ListOfHeads.Clear()
            Dim dt As DataTable = QST.OptionsParameters.hdSelect.Table
            If RunAllHeads Then
                Select Case UTILS.QST.SystemParameters.TesterConfig
                    Case TesterConfigEnum.QST
                        For X As Int16 = 0 To dt.Rows.Count - 1
                            ' On QST testers the head number is the selection table's row index,
                            ' added when column 1 is set.
                            If CBool(dt.Rows(X).Item(1)) Then ' enab flag
                                ListOfHeads.Add(New HdRec(X, True)) ' index into dt.row is same as headnum + 1 (0 based)
                            End If
                        Next
                    Case TesterConfigEnum.Wafer, TesterConfigEnum.QCM
                        ' On Wafer and QCM the rows are visited in order of their column 3 value,
                        ' from the lowest to the highest found; the row index found for each value
                        ' becomes the head number.
                        Dim LowVal As Int16 = 1000, MaxVal As Int16 = 0
                        For X As Int16 = 0 To dt.Rows.Count - 1
                            If CShort(dt.Rows(X).Item(3)) > MaxVal Then MaxVal = CShort(dt.Rows(X).Item(3))
                            If CShort(dt.Rows(X).Item(3)) < LowVal Then LowVal = CShort(dt.Rows(X).Item(3))
                        Next
                        For X As Int16 = LowVal To MaxVal
                            Dim retidx As Int16 = UTILS.QST.OptionsParameters.hdSelect.Find(0, 3, X.ToString)
                            If retidx > -1 Then
                                If CBool(dt.Rows(retidx).Item(1)) Then ' enab flag
                                    ListOfHeads.Add(New HdRec(retidx, True)) ' index into dt.row is same as headnum + 1 (0 based)
                                End If
                            End If
                        Next
                End Select
                ' The Catch here reports it and the list stays empty, so the profile's first
                ' TestFailOn call ends the run.
                If ListOfHeads.Count = 0 Then Throw New Exception("No heads selected")
            Else
                ListOfHeads.Add(New HdRec(QST.QuasiParameters.CurrentHead, True))

            End If
            ' At most three results are announced for display.
            NumResultsToDisplay = ListOfHeads.Count
            If NumResultsToDisplay > 3 Then NumResultsToDisplay = 3
            Dim d As FailOnItem
            For Each d In FailOnParams
                d.InitResultLists(ListOfHeads.Count)
            Next
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "GenerateListOfHeads", ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Creates one ResultNet per bias pass and head, each inserted at index 0, so colResults ends
    ''' in reverse creation order. Data columns are the two axis names (time first in Constant mode,
    ''' temperature first otherwise), then the registered names from index 2 on; each column also
    ''' gets a row in Results for CreateMyResult to fill.
    ''' </summary>
    Public Sub ConfigureResults() 'Call after determining each result point
        RegisterAllResults()    'registers the names
        Dim T As ResultNet

        For r As Short = 0 To NumofBiases - 1
            For r2 As Short = 0 To ListOfHeads.Count - 1
                T = New ResultNet
                With T.Data
                    With .Columns
                        .Clear()
                        If Me._TestMode = etestModes.Constant Then
                            .Add(myNV.Time)
                            .Add(myNV.Temp)
                        Else
                            .Add(myNV.Temp)
                            .Add(myNV.Time)
                        End If
                        For I As Integer = 2 To Me.colResultNames.Count - 1
                            .Add(Me.colResultNames(I).ResultID)
                        Next

                        For I As Integer = 0 To .Count - 1
                            T.Results.Rows.Add(New Object() {.Item(I).ColumnName})
                        Next
                    End With
                End With
                colResults.Insert(0, T)
                ' Sets CurrentHead so the added info belongs to this head; it is left at the last
                ' head when the loops end.
                QST.QuasiParameters.CurrentHead = ListOfHeads(r2).HdNum
                T.AddInfo2(Me, 0, QST.QuasiParameters.CurInfo)
                T.AddParameters(colParameters)

                'add stress params
                T.AddStressParameters(Preconditioning, Preconditioning.ID)
            Next
        Next
        RaiseNewInfoAvailable()
        RaiseNewResultsAvailable(New Int32() {0}) ' first column
    End Sub

#Region " Temperature Functions "


    ''' <summary>
    ''' Switches the bias off unless BiasOnDuringSoak, even without a controller, then sends the set
    ''' point and waits, UI responsive, until the controller reports settled. On abort it tells the
    ''' controller to abort; the Catch here takes the exception, so callers go on to their own abort
    ''' checks.
    ''' </summary>
    Public Sub SetTempWait(ByVal temp As Single)
        Try
            If Not BiasOnDuringSoak Then
                QST.Hardware.BiasSwitch = False
            End If
            If spTempCont Is Nothing Then Exit Sub
            If Not spTempCont.Present Then Exit Sub

            spTempCont.SetTemperature(temp) ' issues command to temp controller
            Do
                System.Windows.Forms.Application.DoEvents()
                If AbortTest Then
                    spTempCont.Abort = True
                    Throw New Exception("Test Aborted")
                End If
            Loop Until spTempCont.IsSettled Or AbortTest
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "SetTempWait", ErrModID)

        End Try
    End Sub

#End Region

#Region " Logging Functions "

    ''' <summary>
    ''' Copies one data row into the Results table, one Results row per Data column, with the value
    ''' in columns 1 and 2. On the first row the Results rows are rebuilt from the column names;
    ''' later rows overwrite the values, so Results holds the latest point.
    ''' </summary>
    Public Sub CreateMyResult(ByRef ThisRSLT As ResultNet, ByRef dataRowIDX As Int32, ByVal FirstRun As Boolean)
        Try
            Dim Tbl As DataTable = ThisRSLT.Results
            With ThisRSLT
                If FirstRun Then

                    Tbl.Rows.Clear()
                    For Q As Int16 = 0 To .Data.Columns.Count - 1
                        Tbl.Rows.Add(New Object() {.Data.Columns(Q).ColumnName})
                    Next
                End If

                If .Data.Rows.Count > 0 Then

                    For Q As Int16 = 0 To .Data.Columns.Count - 1

                        Tbl.Rows(Q).Item(1) = .Data.Rows(dataRowIDX).Item(Q)
                        Tbl.Rows(Q).Item(2) = .Data.Rows(dataRowIDX).Item(Q)
                    Next

                End If


            End With
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "CreateMyResult", ErrModID)
        End Try
    End Sub

#End Region


End Class
