' Runs a noise test over a sweep of magnetic fields. At each field from FromField toward ToField
' it takes Duration captures of RMS readings, one per TimeResolution-wide time window. It then
' sorts those windows into high- and low-noise states around the midpoint of that field's RMS
' range. RunTest drives the whole sequence: it validates the parameters, builds one data column
' and one result column per field, and sets up the hardware. For each field it calls DoRunSMANTest
' once per capture to fill a Results accumulator, then calls CalculateResultsPerField to turn that
' accumulator into named results. Parameters move between the private fields, the colParameters
' list (by fixed index) and the NoiseStability table. RestoreParameters and StoreParameters do
' nothing until SetDBase has supplied a connection.
Imports Quasi97

Public Class clsNoiseStability
    Inherits clsQSTTestNET

    ' The following is used primarily for external (VBA) automation.
    Public Shared SharedTestID As String = "Noise Stability Test"

    ''' <summary>
    ''' Column positions in the statistics rows returned by the capture. DoRunSMANTest reads columns
    ''' 2, 3 and 4 by literal index, which match MaxADC, minadc and RMSADC.
    ''' </summary>
    Private Enum PopStatCols As Integer
        GateNum = 0
        quals = 1
        MaxADC = 2
        minadc = 3
        RMSADC = 4
        OVRFlow = 5
    End Enum

    ''' <summary>
    ''' Set by SetDBase. While it is Nothing, RemoveRecord, RestoreParameters and StoreParameters
    ''' all do nothing.
    ''' </summary>
    Private Dbptr As OleDb.OleDbConnection

    ''' <summary>
    ''' The SQL in RestoreParameters and StoreParameters spells this table name out literally, so a
    ''' rename has to change those strings as well.
    ''' </summary>
    Private Const TableName As String = "NoiseStability"
    Private Const ErrModID As String = "clsNoiseStability: "
    ''' <summary>
    ''' Wraps the test: RunTest calls RunStress(1) before measuring and RunStress(3) after recording
    ''' parameters. RunStress(2) sits in the Finally, so it runs even after an early exit or an
    ''' exception.
    ''' </summary>
    Public PreConditioning As New clsStress With {.ID = "PreConditioning"}
    Private Const RMSthreshold As Single = 0.5

    Public Event NewRawDataAvailable(ByVal ColResultsCount As Int32, ByVal dataCol As Int32)
    Public Event NewRsltAvailable(ByVal ColResultsCount As Int32, ByVal DataPointNum As Int32, ByVal xval() As Single)

    Public Delegate Sub delOnNewrawData(ByVal ColResultsCount As Int32, ByVal dataCol As Int32)

#Region "Algorithm Parameters"

    ''' <summary>
    ''' RunTest sets this to True before the run sequence is generated. Nothing in this class sets
    ''' it back.
    ''' </summary>
    Property NoWrite As Boolean

#End Region

#Region "Test Parameters"
    ''' <summary>
    ''' Copied to UnivInterf.Filter at the start of each run and saved as the Filter column.
    ''' </summary>
    Public UnivFilter As Int16
    Property AcquireDuringDelay As Boolean = False
    ''' <summary>
    ''' When True the sweep collapses to the single field FromField, whatever ToField and IncField
    ''' hold.
    ''' </summary>
    Public EnableFixedField As Boolean

    ''' <summary>
    ''' Number of time windows in one capture. RunTest sets it to CInt(35000 / TimeResolution).
    ''' </summary>
    Private mvarMyCycles As Int32

    ''' <summary>
    ''' Number of captures taken at each field; it also sets the number of row blocks in the data
    ''' table.
    ''' </summary>
    Private mvarDuration As Single
    ''' <summary>
    ''' Total windows per field (MyCycles × Duration). It is the divisor for the average RMS, the
    ''' average amplitude and the time percentages.
    ''' </summary>
    Private mvarSamples As Int32

    ''' <summary>
    ''' Width of one time window in microseconds. It also sets ReadDuration in RunTest, so it must
    ''' lie in 3..251 for validation to pass.
    ''' </summary>
    Private mvarTimeResolutionus As Single

    ''' <summary>
    ''' Shortest high-noise run, in microseconds, that counts toward the High Noise State Count.
    ''' </summary>
    Private mvarTimeThresholdus As Single
    Private mvarDelayDuration As Single
    Private mvarReadDuration As Single
    Private mvarWriteDuration As Single

    Private mvarBiasOnDuringWrite As Boolean

#Region "Analysis Parameters"
    ''' <summary>
    ''' Percent of the minimum RMS that the RMS spread must exceed before any high/low
    ''' classification is done.
    ''' </summary>
    Private mvarRMSdeltaThreshold As Single
#End Region

#End Region

#Region "Test Result Variables"

    ''' <summary>
    ''' Sweep endpoints and step in Oe. Each is bounded by ±MaximumField through the validating
    ''' setters.
    ''' </summary>
    Private mvarFromField As Single
    Private mvarToField As Single
    Private mvarIncField As Single


#End Region

#Region "Result Variables"
    Private myNV As New NV()

    ''' <summary>
    ''' Result names registered in the constructor. They serve as keys in AddEmptyResults and
    ''' CalculateResultsPerField, so all three places must use the same set.
    ''' </summary>
    Private Class NV
        Public namp As String = "Data Point Amp (uV)"
        Public nRMS As String = "Data Point RMS (uV)"
        Public nRMSmin As String = "RMS Min (uV)"
        Public nRMSdelta As String = "RMS Delta (uV)"
        Public nRMSthr As String = "High Noise Threshold % Above Min RMS"
        Public nLTimeHighNS As String = "Longest Time High Noise State (us)"
        Public nLTimeLowNS As String = "Longest Time Low Noise State (us)"
        Public nTimeLowNS As String = "Low Noise State Time (%)"
        Public nTimeHighNS As String = "High Noise State Time (%)"
        Public nHighNSCount As String = "High Noise State Count"
        Public nAvgRMSHNLong As String = "Avg RMS Longest Time High Noise State (uV)"
        Public nAvgRMSLNLong As String = "Avg RMS Longest Time Low Noise State (uV)"
        Public nRMSratio As String = "RMS Ratio Longest Time"
    End Class

#End Region

    Property CycleDelayDuration As Single = 0
    Property TotCurves As Int32

#Region "Properties"
    Public Property AmpQualDelay As Single
        Get
            ' Reports 1 whenever the Popcorn clamp delay is nonzero and 0 otherwise. The setter
            ' discards its value.
            If Popcrn.ClampDelay <> 0 Then Return 1 Else Return 0
        End Get
        Set(value As Single)
        End Set
    End Property
    Public ReadOnly Property LegacyMode As Boolean
        Get
            ' True for a sampling rate of 160 or when no Popcorn2 board is present.
            Return (QST.Popcorn2Parameters.SamplingRate = 160) Or Not Popcrn.Popcorn2Present
        End Get
    End Property

#Region "Test Result Properties"
    Public Property FromField As Single
        Get
            Return mvarFromField
        End Get
        Set(ByVal Value As Single)
            ' A value that fails validation is dropped and the old one kept, with no error
            ' returned to the caller. The other validated setters below behave the same way.
            If ValidateTestParameter("FromField", Value) Then mvarFromField = Value
        End Set
    End Property

    Public Property ToField As Single
        Get
            Return mvarToField
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("ToField", Value) Then mvarToField = Value
        End Set
    End Property

    Public Property IncField As Single
        Get
            Return mvarIncField
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("IncField", Value) Then mvarIncField = Value
        End Set
    End Property

    Public Property TimeResolution As Single
        Get
            Return mvarTimeResolutionus
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("TimeResolution", Value) Then mvarTimeResolutionus = Value
        End Set
    End Property

    Public Property TimeThreshold As Single
        Get
            Return mvarTimeThresholdus
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("TimeThreshold", Value) Then mvarTimeThresholdus = Value
        End Set
    End Property

#End Region

    Public Property BiasOnDuringWrite() As Boolean
        Get
            ' Reads the live hardware setting. Writes through this property are ignored.
            Return QST.Hardware.BiasOnDuringWrite
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property RateQualify As Boolean
        Get
            ' Fixed values: RateQualify always reads False and AmpQualify always reads True.
            ' SetSMANTestParams pushes the same choice to the synth board.
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Property AmpQualify() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public ReadOnly Property ReadDurationMax As Single
        Get
            Return 250
        End Get
    End Property

    Public ReadOnly Property DelayDurationMax As Single
        Get
            Return 100000.0
        End Get
    End Property

    Public Property ReadDuration As Single
        Get
            Return mvarReadDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("ReadDuration", Value) Then mvarReadDuration = Value
            ' Runs even when validation rejected the new value, comparing against the kept one.
            ' This keeps the write-duration field at least as large as ReadDuration.
            If mvarWriteDuration < mvarReadDuration Then mvarWriteDuration = mvarReadDuration
        End Set
    End Property

    Public Property DelayDuration As Single
        Get
            ' Fixed at 0, and writes are ignored. WriteDuration below is likewise fixed at 1,
            ' which RunTest uses to derive ReadDuration.
            Return 0
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property

    Public Property WriteDuration As Single
        Get
            Return 1
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property

    ' From here on: PUBLIC VARIABLES

    Public Property Duration As Single
        Get
            Return mvarDuration
        End Get
        Set(ByVal Value As Single)
            ' Stored without a range check. The 1..100 limit only applies when
            ' ValidateTestParameters runs at the start of RunTest.
            mvarDuration = Value
        End Set
    End Property
    ' number of data points per time window
    Public Property MyCycles As Int32
        Get
            ' Assigned only inside RunTest, so it reads 0 until a test has run. The setter ignores
            ' its value.
            Return mvarMyCycles
        End Get
        Set(value As Int32)
        End Set
    End Property

    ' Added for compatibility with iPopTest
    Public Overrides Property Cycles As Int32
        Get
            ' Always 1 for the base class. The real per-capture count is MyCycles.
            Return 1
        End Get
        Set(ByVal Value As Int32)
        End Set
    End Property

#Region "Analysis Parameters"
    Public Property RMSdeltaThreshold As Single
        Get
            Return mvarRMSdeltaThreshold
        End Get
        Set(ByVal Value As Single)
            ' Accepts 0..1000 percent. At 0 any nonzero RMS spread triggers classification.
            If ValidateTestParameter("RMSdeltaThreshold", Value) Then mvarRMSdeltaThreshold = Value
        End Set
    End Property
#End Region

#End Region

    Public Sub New()
        Try
            ' Registers the NV result names before any result is added.
            RegisterResults(CObj(myNV))

            ' The order of these Add calls defines the indexes that RefreshParameters writes to (0
            ' Filter through 6 IncField). Reordering one requires reordering the other.
            colParameters.Add(New clsTestParam("Filter", "UnivFilter", Me, UnivFilter.GetType(), False, False, UnivFilter, Nothing))
            colParameters.Add(New clsTestParam("Duration", "Duration", Me, Duration.GetType(), True, False, mvarDuration, Nothing))
            colParameters.Add(New clsTestParam("Noise Width Min (uS)", "TimeThreshold", Me, mvarTimeThresholdus.GetType(), True, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("High Noise Threshold (%)", "RMSdeltaThreshold", Me, mvarRMSdeltaThreshold.GetType(), True, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Field From(Oe)", "FromField", Me, FromField.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Field To(Oe)", "ToField", Me, ToField.GetType(), True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Field Inc(Oe)", "IncField", Me, IncField.GetType(), True, True, Nothing, Nothing))

            RequiredChannelInterface = New String() {"iACChannel"}
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    Public Sub RefreshParameters()
        ' Copies the backing fields into the parameter list by index so that AddParameters in
        ' RunTest records the current values.
        colParameters(0).Value = UnivFilter
        colParameters(1).Value = mvarDuration
        colParameters(2).Value = mvarTimeThresholdus
        colParameters(3).Value = mvarRMSdeltaThreshold
        colParameters(4).Value = mvarFromField
        colParameters(5).Value = mvarToField
        colParameters(6).Value = mvarIncField
    End Sub

    Public Function ValidateTestParameters() As Boolean
        ' AndAlso stops at the first failure, so only the first bad parameter is reported.
        ValidateTestParameters = ValidateTestParameter("Duration", mvarDuration) AndAlso
            ValidateTestParameter("TimeThreshold", mvarTimeThresholdus) AndAlso
            ValidateTestParameter("ReadDuration", mvarReadDuration)
    End Function

    ''' <summary>
    ''' Each case passes a name-specific range to UTILS.ValidateItem. Unknown names and any
    ''' exception return False.
    ''' </summary>
    Public Function ValidateTestParameter(ByVal paramname As String, ByRef thisParam As Object) As Boolean
        Try
            Select Case paramname
                Case "ReadDuration"
                    ValidateTestParameter = UTILS.ValidateItem(thisParam, 2, ReadDurationMax, TestID & "." & UserName & " : " & paramname)
                Case "TimeThreshold"
                    ValidateTestParameter = UTILS.ValidateItem(thisParam, 50, 1000, TestID & "." & UserName & " : " & paramname)
                Case "RMSdeltaThreshold"
                    ValidateTestParameter = UTILS.ValidateItem(thisParam, 0, 1000, TestID & "." & UserName & " : " & paramname)
                Case "Duration"
                    ValidateTestParameter = UTILS.ValidateItem(thisParam, 1, 100, TestID & "." & UserName & " : " & paramname)
                Case "IncField"
                    Dim isValid As Boolean
                    isValid = UTILS.ValidateItem(thisParam, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                    ' A zero step passes the ±MaximumField check, so it is checked a second time
                    ' against a 10..|MaximumField| range.
                    If isValid And CSng(thisParam) = 0 Then
                        ValidateTestParameter = UTILS.ValidateItem(thisParam, 10, Math.Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                    Else
                        ValidateTestParameter = isValid
                    End If
                Case "FromField", "ToField"
                    ValidateTestParameter = UTILS.ValidateItem(thisParam, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                Case Else
                    ValidateTestParameter = False
            End Select
        Catch ex As Exception
            ExceptionHandler("ValidateTestParameter", ex, ErrModID)
            ValidateTestParameter = False
        End Try
    End Function

    Public Sub SetSMANTestParams()
        ' this test is based on min, max, and # of qualified points
        QST.SynthBoardParameters.AmpQualify = True
        Popcrn.MultiEventsPerCycle = True
        QST.SynthBoardParameters.RateQualify = False
    End Sub


    Public Sub AddEmptyResults()
        Dim ResultsTemplate As New ResultNet

        ' Produces one result set of all-zero values so that callers still receive a result when
        ' the hardware cannot run the test.
        If QST.OptionsParameters.AutoClearResults Then colResults.Clear()

        With ResultsTemplate
            .AddResult(myNV.nRMS, 0, 1)
            .AddResult(myNV.namp, 0, 1)
            .AddResult(myNV.nRMSmin, 0, 1)
            .AddResult(myNV.nRMSdelta, 0, 1)
            .AddResult(myNV.nRMSthr, 0, 1)
            .AddResult(myNV.nHighNSCount, 0, 1)
            .AddResult(myNV.nLTimeHighNS, 0, 1)
            .AddResult(myNV.nLTimeLowNS, 0, 1)
            .AddResult(myNV.nTimeHighNS, 0, 1)
            .AddResult(myNV.nTimeLowNS, 0, 1)
            .AddResult(myNV.nAvgRMSHNLong, 0, 1)
            .AddResult(myNV.nAvgRMSLNLong, 0, 1)
            .AddResult(myNV.nRMSratio, 0, 1)
            ' Inserted at position 0, so the newest result set is always first in colResults.
            colResults.Insert(0, ResultsTemplate)
            .AddInfo(Me, 0, QST.QuasiParameters.CurInfo)
        End With

        RaiseNewInfoAvailable()
        RaiseNewResultsAvailable({0})
    End Sub

    ' We assume here that we can allocate the resultDataArray with these values, else crash.
    Public Overrides Sub RunTest()
        Dim i As Int16
        Dim MyWatch, IdleWatch As New CStopWatchMM
        Dim ResultsTemplate As ResultNet
        Dim dataResults() As Results
        Dim Field, FieldSteps, CurField As Single
        Dim jdx As Int16
        Dim incr As Single
        Dim FieldIdx As Int16
        Dim ijdx As Int32
        Dim timeArray() As Single

        Try

            ' This Exit Sub and the other early exits inside the Try still run the Finally block,
            ' which restores the preamp, clamp delay, sensors and stress stage.
            If QST.QuasiParameters.CurrentHead = -1 Then Exit Sub

            If Not (Popcrn.Popcorn2Present()) Then
                QST.UserMsgBox("Noise Stability Test Not available for this hardware.", MsgBoxStyle.OkOnly, "NoiseApp", 0)
                AddEmptyResults()
                Exit Sub
            End If

            IdleWatch.Reset()

            ' NEW: The following MUST be completed before InitTest because in this call the normalization code is filling in default values for wasN if the normalization 
            ' record does not exist for the current head.  However, if we read the DB for the current head before writing these default values, the current head will contain NO
            ' value for wasN, which in turn will break the code when the missing value is interpreted as a number!!!!
            QST.Normalization.InitTest(TestID)


            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)

            mvarWriteDuration = WriteDuration
            ' The read window is the time resolution minus the fixed 1 µs write. For example, 10
            ' µs gives ReadDuration 9, which falls in the 2..250 range checked next.
            mvarReadDuration = mvarTimeResolutionus - mvarWriteDuration

            ' This call caches all the parameters for this setup and establishes the sysNewLim value.
            ' If out of range => exit without doing the test!
            If Not ValidateTestParameters() Then Exit Sub

            MyWatch.Reset()

            ' This goes through the validating setter, so a zero step becomes 1 Oe before the step
            ' count is computed.
            If IncField = 0 Then IncField = 1
            ' Fixed mode measures FromField only. Otherwise the step count is taken from the span
            ' between ToField and FromField.
            If EnableFixedField Then
                Field = mvarFromField
                FieldSteps = 1
            Else
                Field = mvarToField
                FieldSteps = mvarIncField
            End If

            ' Index of the last field point, e.g. From -100, To 100, Inc 50 gives 4, so five
            ' fields 0..4. With a fixed field, Field equals FromField and this is 0. It rounds down,
            ' so no field goes past ToField; the 0.001 step margin keeps a whole number of steps
            ' whole in Single. CShort throws OverflowException past 32767 steps, which ends in the
            ' Catch below.
            jdx = CShort(Math.Floor(Math.Abs((Field - FromField) / FieldSteps) + 0.001))

            ' One Results accumulator per field, indexed like the field columns.
            ReDim dataResults(jdx)


            ' Allocate and pel out the data array.
            ReDim timeArray(jdx)

            ' Sets the direction of the sweep. For example, From 100, To -100 with Inc 50 gives
            ' incr -50 and fields 100, 50, 0, -50, -100.
            If ToField > FromField Then
                incr = Math.Abs(FieldSteps)
            Else
                incr = -Math.Abs(FieldSteps)
            End If

            UnivInterf.Filter = UnivFilter

            SetSMANTestParams()

            ' Wait for preheat to finish, else Popcrn.ClampDelay = 0 and 
            ' Popcrn.ResetPulsWidth = 0 => system hang!!
            While QST.GetMainModNew.tmrPreHeatEnabled
                ' DoEvents keeps the UI responsive while this loop polls the preheat timer.
                System.Windows.Forms.Application.DoEvents()
            End While

            '''''''''''''''''''''''''' Test Specific COde Comes here

            ' This was missing, and here it goes again... because we are changing the setting_ampQualify parameter
            If QST.OptionsParameters.AutoClearResults Then ClearResults()

            UTILS.SetStatusMessage("Running " & TestIDandSetup)

            QST.Hardware.SensorsEnabled = False

            ResultsTemplate = New ResultNet()

            ' Make sure these calls are after the ClearResults call
            ResultsTemplate.Results.Columns.RemoveAt(8)

            With ResultsTemplate.Data.Columns
                .Clear()

                ' Column 0 holds the window number. Data column 1 + k holds the RMS trace for
                ' field k, which is where CalculateResultsPerField writes it.
                .Add("Time Windows", GetType(System.Int32))

                For i = 0 To jdx
                    CurField = FromField + i * incr
                    .Add("Fld " & CurField, GetType(System.Single))
                    ResultsTemplate.Results.Columns.Add("Fld " & CurField, GetType(System.Single))
                    ' The field values are kept in order and later sent as the x values of
                    ' NewRsltAvailable.
                    timeArray(i) = CurField
                Next i

            End With

            ResultsTemplate.UseAllDataValues = False
            ResultsTemplate.DataValueToIgnore = 0


            '''''''''''''''''''''' AUTOMATIC PRECONDITIONING/RECONDITIONING
            ' STRESS AND PRECONDITIONING

            Dim OriginalField1 As Single

            ' The default field is saved here and restored once the sweep ends.
            OriginalField1 = QST.SystemParameters.DefaultField

            ' this performs all preconditioning or NOP
            PreConditioning.RunStress(1)

            ' The preamp setting is switched off for the measurement and switched back on in the
            ' Finally.
            QST.Hardware.PreampABHV(False)

            ' Must come before AddParameters so that the stored parameter snapshot reflects the
            ' current fields and not older list values.
            RefreshParameters()

            ResultsTemplate.AddParameters(colParameters)


            ResultsTemplate.AddStressParameters(PreConditioning, PreConditioning.ID)

            i = CShort(QST.Hardware.AnalogSwitchMR1)
            i = CShort(QST.Hardware.AnalogSwitchMR2)
            PreConditioning.RunStress(3)


            ' Here we can add other test specific params
            ResultsTemplate.AddParameter("Gain", Popcrn.PreampRdxRdyGain)

            NoWrite = True

            ' These hardware settings are applied before GenerateRunSeqNew, and the sequence is
            ' generated before DoRunSMANTest first calls RunSequence.
            SetProperClampDelay(True)

            Popcrn.OperMode = 3           ' Set PopCorn to MULTI PULSE MODE

            QST.SynthBoardParameters.GenerateRunSeqNew(Me)

            ' Each capture covers about 35000 µs. For example, TimeResolution 10 gives 3500
            ' windows, and Duration 4 then gives 14000 samples. CInt rounds to the nearest whole
            ' number, so 30 µs gives 1167.
            mvarMyCycles = CInt(35000 / mvarTimeResolutionus)
            mvarSamples = CInt(mvarMyCycles * mvarDuration)

            ResultsTemplate.Data.Rows.Clear()

            ' The table holds Duration blocks of MyCycles rows each. Row ijdx × MyCycles + i
            ' belongs to window i of capture ijdx, and the window number restarts at 0 in every
            ' block.
            For ijdx = 0 To CInt(mvarDuration - 1)
                Dim idx1 As Int32

                idx1 = ijdx * mvarMyCycles

                For i = 0 To mvarMyCycles - 1
                    ResultsTemplate.Data.Rows.Add()
                    ResultsTemplate.Data.Rows(idx1 + i).Item(0) = i
                Next
            Next

            For i = 0 To jdx
                ' Holds [window, capture] for one field. The min is seeded high and the max at 0
                ' so that the first reading replaces both.
                ReDim dataResults(i).DataRMS(mvarMyCycles - 1, CInt(mvarDuration - 1))
                dataResults(i).nRMSmax = 0
                dataResults(i).nRMSmin = 1000000
            Next i

            ' Inserted before the sweep starts, so fields finished before an abort or exception
            ' stay visible in the result set.
            colResults.Insert(0, ResultsTemplate)

            For FieldIdx = 0 To jdx
                ' Set the Field
                CurField = FromField + FieldIdx * incr
                QST.QSTHardware.SetField(0, CurField)

                ' Fill in the data array.
                For i = 0 To CShort(Duration - 1)
                    ' Each call runs one capture and adds its readings to this field's
                    ' accumulator. The array element is passed ByRef, so updates to the structure
                    ' persist.
                    DoRunSMANTest(dataResults(FieldIdx), i, mvarMyCycles)
                Next

                CalculateResultsPerField(ResultsTemplate, dataResults(FieldIdx), FieldIdx)

                ' Reports the share of fields done before this one. For example, FieldIdx 2 of 5
                ' fields reports 0.4.
                QST.QstStatus.ProgressDual(Me) = FieldIdx / (jdx + 1)

                ' Checked only after a field has completed, so an abort leaves the later field
                ' columns empty.
                If AbortTest Then Exit For
            Next FieldIdx

            ' Returns to the saved default field without waiting for it to settle.
            QST.QSTHardware.SetFieldNoDelay(0, OriginalField1)
            ResultsTemplate.CalcStats("Result")

            QST.Normalization.AddResultforRecordNET(TestID, Setup, String.Empty, ResultsTemplate)

            QST.GradingParameters.GradeTestNet(Me, 0)
            ResultsTemplate.AddInfo(Me, MyWatch.ElapsedMilliseconds * 0.001F, QST.QuasiParameters.CurInfo)

            ' NewRsltAvailable carries the number of fields and their values so that listeners can
            ' plot results against field.
            RaiseNewRsltAvailable(colResults.Count, jdx + 1, timeArray)
            RaiseNewInfoAvailable()
            RaiseNewDataAvailable(colResults.Count, 0, -1, 0)
            RaiseNewResultsAvailable({0})

            ' Results are logged only for a run that was not aborted and only outside production
            ' mode.
            If Not AbortTest Then
                If QST.QuasiParameters.ProductionMode = False Then _
                    QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
            End If

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            ' Undoes the settings made for the test whether it finished, aborted, exited early or
            ' threw.
            QST.Hardware.PreampABHV(True)

            UTILS.SetStatusMessage("")
            QST.QstStatus.Progress = 0

            PreConditioning.RunStress(2)

            Popcrn.ClampDelay = 0
            QST.Hardware.SensorsEnabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Turns one field's accumulator into data-table values and named results in column idy + 1. It
    ''' divides nRMS and nAmp in place, so it must run once per field, after all captures. It
    ''' returns 1, or 0 after an exception.
    ''' </summary>
    Function CalculateResultsPerField(ByRef rslt As ResultNet,
                                      ByRef myResults As Results,
                                      ByVal idy As Int16) As Int32
        Dim meanHRMS, qualThreshold As Single 'define mean noise state between low noise & high noise states
        Dim qualPeakNS, qualTroughNS, tmpHighRMS, tmpLowRMS, ijdx, i As Int32
        Dim prevAmp, ThresholdmV As Single
        Dim IdxDataColStart, qualPeakNSTotal, qualTroughNSTotal, LongestTimeHighNS, LongestTimeLowNS As Int32
        Dim LongestHNSTimeRMS, LongestLNSTimeRMS, RMSRatio As Single
        Dim highNSCount As Int32

        Try

            ' Worked example: min 10 and max 16 give a spread of 6. A 20% threshold gives a
            ' required spread of 2, and the midpoint is 13. TimeThreshold 100 with TimeResolution
            ' 10 makes a qualifying high run 10 windows long.
            ThresholdmV = (myResults.nRMSmax - myResults.nRMSmin)
            prevAmp = myResults.nRMSmin * (mvarRMSdeltaThreshold / 100)
            meanHRMS = myResults.nRMSmin + ThresholdmV * 0.5F
            qualThreshold = mvarTimeThresholdus / mvarTimeResolutionus

            qualPeakNS = 0
            qualTroughNS = 0
            LongestHNSTimeRMS = 0.0
            LongestLNSTimeRMS = 0.0

            ' Here we pel out the noise date into the result object
            For ijdx = 0 To CInt(Duration - 1)
                ' Writes each capture's block into this field's data column, rounded to three
                ' decimals.
                IdxDataColStart = ijdx * mvarMyCycles
                For i = 0 To mvarMyCycles - 1
                    rslt.Data.Rows(IdxDataColStart + i).Item(1 + idy) = Math.Round(CDbl(myResults.DataRMS(i, ijdx)), 3)
                Next
            Next

            ' Pel Out peak and trough values in nRMS data array.
            If ThresholdmV > prevAmp Then
                ' This runs only when the spread exceeds the percentage of the minimum. Otherwise
                ' every count, run and average stays 0 and the ratio falls back to the 1000000
                ' value below.
                For ijdx = 0 To CInt(Duration - 1)
                    For i = 0 To mvarMyCycles - 1

                        ' A window above the midpoint is high noise. A window exactly at the
                        ' midpoint counts as low noise.
                        If (myResults.DataRMS(i, ijdx) > meanHRMS) Then
                            qualPeakNS = qualPeakNS + 1
                            ' Each RMS value is rounded to a whole number by CInt before it is
                            ' summed, so the run averages are averages of rounded values.
                            tmpHighRMS = tmpHighRMS + CInt(myResults.DataRMS(i, ijdx))

                            ' A high window ends any low run. A run replaces the longest only if
                            ' strictly longer, so the first of two equal runs is kept along with
                            ' its average.
                            If (qualTroughNS > LongestTimeLowNS) Then
                                LongestTimeLowNS = qualTroughNS
                                LongestLNSTimeRMS = tmpLowRMS / qualTroughNS
                            End If

                            qualTroughNSTotal = qualTroughNSTotal + qualTroughNS
                            qualTroughNS = 0
                            tmpLowRMS = 0

                            ' A run is closed at the last window of each capture, so no run spans
                            ' two captures.
                            If (i = mvarMyCycles - 1) Then
                                If (qualPeakNS > LongestTimeHighNS) Then
                                    LongestTimeHighNS = qualPeakNS
                                    LongestHNSTimeRMS = tmpHighRMS / qualPeakNS
                                End If

                                ' qualThreshold is always positive because TimeThreshold is at
                                ' least 50, so the zero-length runs closed at every change of
                                ' state are never counted.
                                If qualPeakNS >= qualThreshold Then
                                    highNSCount = highNSCount + 1
                                End If

                                qualPeakNSTotal = qualPeakNSTotal + qualPeakNS
                                qualPeakNS = 0
                                tmpHighRMS = 0
                            End If
                        Else
                            ' This mirrors the high branch: it extends the low run, closes any
                            ' open high run and counts that run if it is long enough.
                            qualTroughNS = qualTroughNS + 1
                            tmpLowRMS = tmpLowRMS + CInt(myResults.DataRMS(i, ijdx))

                            If (qualPeakNS > LongestTimeHighNS) Then
                                LongestTimeHighNS = qualPeakNS
                                LongestHNSTimeRMS = tmpHighRMS / qualPeakNS
                            End If

                            If (qualPeakNS >= qualThreshold) Then
                                highNSCount = highNSCount + 1
                            End If

                            qualPeakNSTotal = qualPeakNSTotal + qualPeakNS
                            qualPeakNS = 0
                            tmpHighRMS = 0

                            If (i = mvarMyCycles - 1) Then
                                If (qualTroughNS > LongestTimeLowNS) Then
                                    LongestTimeLowNS = qualTroughNS
                                    LongestLNSTimeRMS = tmpLowRMS / qualTroughNS
                                End If

                                qualTroughNSTotal = qualTroughNSTotal + qualTroughNS
                                qualTroughNS = 0
                                tmpLowRMS = 0
                            End If
                        End If

                    Next i
                Next ijdx
            End If

            ' Turns the sums gathered over all captures into averages per window over mvarSamples.
            myResults.nRMS = myResults.nRMS / mvarSamples
            rslt.AddResult(myNV.nRMS, Math.Round(myResults.nRMS, 3), CShort(idy + 1))

            myResults.nAmp = myResults.nAmp / mvarSamples
            rslt.AddResult(myNV.namp, Math.Round(myResults.nAmp, 3), CShort(idy + 1))
            rslt.AddResult(myNV.nRMSmin, Math.Round(myResults.nRMSmin, 3), CShort(idy + 1))

            myResults.nRMSdelta = ThresholdmV

            rslt.AddResult(myNV.nRMSdelta, Math.Round(myResults.nRMSdelta, 3), CShort(idy + 1))
            ' The spread as a percentage of the minimum, for example 6 × 100 / 10 = 60. The
            ' division is floating point, so a zero minimum gives an infinite or NaN value instead
            ' of an exception.
            rslt.AddResult(myNV.nRMSthr, Math.Round(ThresholdmV * 100 / myResults.nRMSmin, 3), CShort(idy + 1))
            rslt.AddResult(myNV.nHighNSCount, highNSCount, CShort(idy + 1))
            ' Run lengths are converted from windows to microseconds. For example, 12 windows at
            ' 10 µs gives 120 µs.
            rslt.AddResult(myNV.nLTimeHighNS, LongestTimeHighNS * mvarTimeResolutionus, CShort(idy + 1))
            rslt.AddResult(myNV.nLTimeLowNS, LongestTimeLowNS * mvarTimeResolutionus, CShort(idy + 1))

            ' The share of all samples that fell in closed high or low runs. For example, 700 of
            ' 3500 gives 20%.
            rslt.AddResult(myNV.nTimeHighNS, qualPeakNSTotal * 100 / mvarSamples, CShort(idy + 1))
            rslt.AddResult(myNV.nTimeLowNS, qualTroughNSTotal * 100 / mvarSamples, CShort(idy + 1))
            rslt.AddResult(myNV.nAvgRMSHNLong, Math.Round(LongestHNSTimeRMS, 3), CShort(idy + 1))
            rslt.AddResult(myNV.nAvgRMSLNLong, Math.Round(LongestLNSTimeRMS, 3), CShort(idy + 1))

            ' Ratio of the average RMS in the longest high run to that in the longest low run.
            ' 1000000 marks the case with no low-run average.
            If LongestLNSTimeRMS <> 0 Then
                RMSRatio = LongestHNSTimeRMS / LongestLNSTimeRMS
            Else
                RMSRatio = 1000000.0
            End If

            rslt.AddResult(myNV.nRMSratio, Math.Round(RMSRatio, 3), CShort(idy + 1))

            Return 1
        Catch ex As Exception
            ExceptionHandler("CalculateResults", ex, ErrModID)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Runs one capture of Cycles windows and adds it to myRslts as column idx of DataRMS. The
    ''' running min, max, RMS sum and amplitude sum carry over across calls for the same field. It
    ''' returns 1, or 0 after an exception.
    ''' </summary>
    Function DoRunSMANTest(ByRef myRslts As Results, ByVal idx As Integer, ByRef Cycles As Integer) As Single
        Dim IdleWatch As New CStopWatchMM
        Dim triggerRMSqual As Int16
        Dim datax(,) As Double
        Dim rms, tmpAmp As Single


        Try

            triggerRMSqual = QST.Popcorn2Parameters.HDWStatCalcPreference
            Popcrn.AmpThreshold = 0

            ' Waits for the whole sequence plus the I/O holdoff. For example, a 10 µs sequence
            ' time over 3500 cycles waits 35 ms plus IOHoldOffTimeMS.
            Synth.RunSequence(Cycles)

            GTimer.Wait((QST.SynthBoardParameters.SequenceTime_uS * Cycles / 1000) + IOHoldOffTimeMS)

            ReDim datax(0, 6)
            QST.Popcorn2Parameters.CaptureStats(datax)


            ' Covers however many rows datax holds after the capture. Row i is stored as window i,
            ' so a row past MyCycles - 1 throws and ends this capture with 0.
            For i = 0 To UBound(datax)
                ' The amplitude is the larger magnitude of the max and min ADC columns.
                If (Math.Abs(datax(i, 2)) > Math.Abs(datax(i, 3))) Then
                    tmpAmp = CSng(Math.Abs(datax(i, 2)))
                Else
                    tmpAmp = CSng(Math.Abs(datax(i, 3)))
                End If

                rms = CSng(datax(i, 4))
                myRslts.DataRMS(i, idx) = rms
                myRslts.nAmp += tmpAmp
                myRslts.nRMS += rms

                ' The min and max cover every capture at this field and set the midpoint used for
                ' classification.
                If rms > myRslts.nRMSmax Then
                    myRslts.nRMSmax = rms
                End If

                If rms < myRslts.nRMSmin Then
                    myRslts.nRMSmin = rms
                End If
            Next

            Return 1
        Catch ex As Exception
            ExceptionHandler("DoRunSMANTest", ex, ErrModID)
            Return 0
        End Try

    End Function

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, TableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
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
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 119
        End Get
    End Property

    ''' <summary>
    ''' Deletes the setup's row and its stress data, then drops the connection so later store and
    ''' restore calls do nothing until SetDBase is called again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        If Dbptr IsNot Nothing Then
            GenericRemoveRecord(Dbptr, TableName)
            If PreConditioning IsNot Nothing Then PreConditioning.DeleteStressFromDB()
            Dbptr = Nothing
        End If
    End Sub

    Public Overrides Sub RestoreParameters()
        If Dbptr IsNot Nothing Then
            Try
                Dbptr.Open()
                Dim reader As OleDb.OleDbDataReader
                Dim cmd As New OleDb.OleDbCommand("SELECT * FROM NoiseStability WHERE Setup=?") With {.Connection = Dbptr}
                cmd.Parameters.AddWithValue("Setup", Setup)
                cmd.ExecuteScalar()
                reader = cmd.ExecuteReader()

                ' When no row exists for this setup, a row holding only Setup is inserted and read
                ' back.
                If Not reader.Read() Then
                    reader.Close()
                    Dim insertCmd As New OleDb.OleDbCommand("INSERT INTO NoiseStability (Setup) VALUES (?)", Dbptr)
                    insertCmd.Parameters.AddWithValue("Setup", Setup)
                    insertCmd.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                    reader = cmd.ExecuteReader()
                    reader.Read()
                End If

                If reader IsNot Nothing Then
                    ' Converting a DBNull column throws. That skips the remaining reads, the
                    ' preconditioning restore and the RestoreParams event.
                    UnivFilter = CShort(reader("Filter"))
                    mvarDuration = CSng(reader("Duration"))
                    mvarTimeResolutionus = CSng(reader("TimeResolution"))
                    mvarTimeThresholdus = CSng(reader("TimeThreshold"))
                    mvarRMSdeltaThreshold = CSng(reader("RMSdeltaThreshold"))
                    ' The three field values go through their validating setters, so stored values
                    ' out of range are dropped. The other columns are assigned without checks.
                    FromField = CSng(reader("FromField"))
                    ToField = CSng(reader("ToField"))
                    IncField = CSng(reader("IncField"))
                    EnableFixedField = CBool(reader("EnableFixedField"))
                End If

                PreConditioning.RestoreParameters(TestID, Setup)

                RaiseRestoreParams()
            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModID)
            Finally
                If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
            End Try
        End If
    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            GenericSetDBase(Dbptr, NewDBase)
            ' Owner ID and setup are set before PreConditioning.SetDBase so that call already sees
            ' them.
            PreConditioning.OwnerTestID = TestID
            PreConditioning.OwnerSetupNumber = Setup
            PreConditioning.SetDBase(NewDBase, Nothing)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Sub StoreParameters()
        If Dbptr IsNot Nothing Then
            Dim dt As New DataTable
            Dim adapter As New OleDb.OleDbDataAdapter("SELECT * FROM NoiseStability WHERE Setup=?", Dbptr)
            adapter.SelectCommand.Parameters.AddWithValue("Setup", Setup)
            ' The bracket quoting applies to the column names in the commands generated by the
            ' builder.
            Dim builder As New OleDb.OleDbCommandBuilder(adapter) With {.QuotePrefix = "[", .QuoteSuffix = "]"}

            Try
                Dbptr.Open()
                adapter.UpdateCommand = builder.GetUpdateCommand()
                ' With no row for the setup a new one is added. Because the command builder is
                ' attached to the adapter, Update inserts it.
                If adapter.Fill(dt) = 0 Then dt.Rows.Add()

                dt.Rows(0)("Setup") = Setup
                ' Values are written through the property getters, so they match what the
                ' properties currently report.
                dt.Rows(0)("Duration") = Duration
                dt.Rows(0)("Filter") = UnivFilter
                dt.Rows(0)("TimeResolution") = TimeResolution
                dt.Rows(0)("TimeThreshold") = TimeThreshold
                dt.Rows(0)("RMSdeltaThreshold") = RMSdeltaThreshold
                dt.Rows(0)("FromField") = FromField
                dt.Rows(0)("ToField") = ToField
                dt.Rows(0)("IncField") = IncField
                dt.Rows(0)("EnableFixedField") = EnableFixedField
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModID)
            End Try

            Try
                ' The update runs in its own Try, so it is still attempted after an error while
                ' filling the row. The connection is closed in every case.
                adapter.Update(dt)
                PreConditioning.StoreParametersNew(TestID, Setup)
            Catch ex As Exception
                ExceptionHandler("StoreParameters2", ex, ErrModID)
            Finally
                Dbptr.Close()
            End Try
        End If
    End Sub

    Public Overrides ReadOnly Property TestID As String
        Get
            Return "Noise Stability Test"
        End Get
    End Property

    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            ' The test is reported unavailable only when the QST hardware is present but the
            ' Popcorn board or the synth board is missing.
            Return QST.QSTHardware.Present And (Not Popcrn.Present Or Not QST.SynthBoardParameters.Present)
        End Get
    End Property

    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)
        Try
            Dim colors() As Color = {Color.Blue, Color.Lime, Color.Red, Color.Orange, Color.Cyan, Color.Turquoise}
            ' Ridx arrives 1-based and is made 0-based for colResults and the six-colour palette.
            Ridx = Ridx - 1
            ' The Tag holds the curve count. A Tag of Nothing gives 0, which keeps the palette
            ' hue.
            Dim curveCount As Short = CShort(colResults(Ridx).Tag)
            ' The packed HLS value has saturation in the low byte, luminance in the next byte and
            ' hue above that.
            Dim hls As UInteger = BitConverter.ToUInt32(BitConverter.GetBytes(gMath.RGBtoHLS(colors(Ridx Mod 6).ToArgb())), 0)
            Dim sat As Byte = CByte(hls And 255UL)
            Dim lum As Byte = CByte((hls >> 8) And 255UL)
            Dim hue As Byte = CByte((hls >> 16) And 255UL)

            ' Spreads the curves over hues 0..240. For example, 4 curves give hues 0, 60, 120 and
            ' 180. A hue over 255 overflows CByte and is caught below.
            If curveCount <> 0 Then hue = CByte(240 / curveCount * dataColIDX)
            ' Luminance and saturation are always fixed, so only the hue varies between series.
            lum = 80
            sat = 240

            Dim rgb As Integer = gMath.HLStoRGB(hue, lum, sat)
            cl = Color.FromArgb(rgb)
            LineType = 0
        Catch ex As Exception
            ExceptionHandler("GetSeriesColor", ex, ErrModID)
        End Try
    End Sub

    Private Sub RaiseNewRsltAvailable(ByVal ColResultsCount As Int32, ByVal DataPointNum As Int32, ByVal xval() As Single)
        RaiseEvent NewRsltAvailable(ColResultsCount, DataPointNum, xval)
    End Sub

    ''' <summary>
    ''' Per-field accumulator. Because it is a structure, the methods that fill it take it ByRef so
    ''' their changes reach the array element.
    ''' </summary>
    Public Structure Results
        Public nAmp As Single
        Public nRMS As Single
        Public nRMSmax As Single
        Public nRMSmin As Single
        ''' <summary>
        ''' Sized [MyCycles - 1, Duration - 1] in RunTest before the first capture.
        ''' </summary>
        Public DataRMS(,) As Single
        ''' <summary>
        ''' Set to the RMS spread (max minus min) by CalculateResultsPerField.
        ''' </summary>
        Public nRMSdelta As Single
    End Structure
End Class
