' Runs a popcorn-noise count test, either as one measurement or as a sweep of one or two
' parameters, and keeps its settings per setup in the OLE DB "Popcorn" table. RunTest saves the
' current hardware and parameter values, validates, waits for preheat, sets up the synth board,
' thresholds and a DC or AC triangle field, then calls DoRunPopcornTest directly or through
' DoRunSweep. Each measurement appends a row of count plus the two sweep values to a ResultNet.
' SetSweepValArray must run before DoRunSweep, because it fills SweepValArray and the series
' counts that drive progress and plot colouring. The duration properties depend on each other:
' ReadDuration and DelayDuration setters can lengthen WriteDuration, and their maximums depend on
' DigitizePulse. RunTest's Finally block puts back saved state, including every preamp register
' when a register sweep ran.
Imports NoiseApp.NoiseAppFunctions
Imports Quasi97
Imports Quasi97.Quasi
Imports System.Data.OleDb
Public Class clsPopcornTest
    Inherits clsQSTTestNET

    ''' <summary>
    ''' Labels of the built-in sweep parameters; any sweep parameter name not in this list is
    ''' handled as an external custom stress parameter.
    ''' </summary>
    Private Class PopSweep
        Public Const WRITECURRENT As String = "Write Current (mA)"
        Public Const FREQUENCY As String = "Frequency (MHz)"
        Public Const READBIAS As String = "Read Bias (mA)"
        Public Const AMPTHR As String = "Amp Threshold (uV)"
        Public Const SETREGVAL As String = "Set Register (Addr,Val)"
        Public Const FIELD As String = "Field (Oe)"
        Public Const WRITEDURATION As String = "Write Duration (us)"
        Public Const DELAYDURATION As String = "Delay Duration (us)"
        Public Const READDURATION As String = "Read Duration (us)"
        Public Const NOWRITE As String = "Do Not Write"

        ''' <summary>
        ''' The order matters: RestoreParameters maps a stored sweep index below 10 to
        ''' myLabels(index), so index 2 gives "Read Bias (mA)", and UpdatePopSweepLabel puts these
        ''' labels at the head of the choices it returns.
        ''' </summary>
        Public Shared myLabels As New List(Of String)(New String() {WRITECURRENT, FREQUENCY, READBIAS, AMPTHR, SETREGVAL, FIELD, WRITEDURATION, DELAYDURATION, READDURATION, NOWRITE})
    End Class


    ''' <summary>
    ''' Prefix handed to ExceptionHandler so error reports name this class.
    ''' </summary>
    Private Const ErrModID As String = "clsPopcornTest: "
    ''' <summary>
    ''' Result names given to RegisterResults in New; pop takes TableName, which is also the header
    ''' of the count column that RunTest creates in the result table.
    ''' </summary>
    Public Class NVRes
        Public pop As String
        Public MRRStart As String
        Public MRREnd As String
        Public MRDelta As String
        Public MaxSw1, MaxSw2 As String
        Sub New()
            pop = TableName
            MRRStart = "Start Resistance (Ohm)"
            MRREnd = "End Resistance (Ohm)"
            MRDelta = "Resistance Change (Ohm)"
            MaxSw1 = "Max Count Sweep Item 1"
            MaxSw2 = "Max Count Sweep Item 2"
        End Sub
    End Class

    ''' <summary>
    ''' Indexed by the numeric TestMode value, so POPCORNSINGLE (0) maps to "Popcorn" and
    ''' POPCORNSWEEP (1) maps to "Sweep Popcorn".
    ''' </summary>
    Public PopcornModes() As String = {TableName, "Sweep Popcorn"}

    ''' <summary>
    ''' Label function given to the "Test Mode" parameter in New; a mode value outside 0..1 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Function TestModeLabel(ByVal tmode As Object) As String
        Return PopcornModes(CInt(tmode))
    End Function

    ''' <summary>
    ''' Used as the record key for GenericCheckRecords and GenericRemoveRecord, and as the first
    ''' result column name; the SQL text in this class spells "Popcorn" out separately.
    ''' </summary>
    Private Const TableName = "Popcorn"
    Private myNV As New NVRes

    ''' <summary>
    ''' FieldType values: DC sets the magnet once with SetField, while AC builds a triangle wave
    ''' through GenerateACFieldSweep and drives the pattern generator during each run.
    ''' </summary>
    Private Const FIELDTYPEDC As Short = 0
    Private Const FIELDTYPEAC As Short = 1
    ''' <summary>
    ''' Numerator for counting how many test cycles fit one AC field pass, dividing it by the
    ''' per-cycle time in microseconds; with 50+10+10+0 that is CShort(100300/70) = 1433.
    ''' </summary>
    Private Const ACFIELDDURATION As Integer = 100300

    ''' <summary>
    ''' Two stress sets with distinct IDs, which keep their database entries and result snapshot
    ''' entries apart; Stress also runs before every measurement in DoRunPopcornTest when it has
    ''' enabled items.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    Public PreConditioning As New clsStress With {.ID = "PreConditioning"}
    Public Property NoWrite As Boolean = False
    Public Property MeasureResistance As Boolean = False
    Public Property MultiEventsPerCycle As Boolean = False


    ''' <summary>
    ''' Also changes the Cycles limit in ValidateTestParameter: in AC mode Cycles may not exceed
    ''' three field passes.
    ''' </summary>
    Public Property FieldType() As Short = 0 ' 0-DC, 1-AC
    Public Enum PopTestMode As Byte
        POPCORNSINGLE = 0
        POPCORNSWEEP = 1
    End Enum

    ''' <summary>
    ''' Chooses whether RunTest does one DoRunPopcornTest call or builds and runs the sweep; it also
    ''' decides whether rows record the sweep values or zeros.
    ''' </summary>
    Public Property TestMode() As PopTestMode = PopTestMode.POPCORNSINGLE

    Public Property AmpQualify() As Boolean = True
    Public Property RateQualify() As Boolean = False
    ''' <summary>
    ''' When True, the read plus delay durations must share one 250 us capture window (see
    ''' ReadDurationMax), and DoRunPopcornTest captures a waveform after each run.
    ''' </summary>
    Public Property DigitizePulse As Boolean = True
    Public Property AcquireDuringDelay As Boolean = True
    ''' <summary>
    ''' Stored as the "Filter" column and applied to UnivInterf.Filter by RunTest; fltName supplies
    ''' its label.
    ''' </summary>
    Public Property UnivFilter As Short = 1
    Public Property PlotOption() As Byte = 0 'what data to plot 
    ''' <summary>
    ''' RunTest raises this with Nothing arrays to clear the raw plot; DoRunPopcornTest raises it
    ''' after each capture with the waveform, the event table, its count, and a Y limit of MaxUV or
    ''' 0.
    ''' </summary>
    Public Event NewRawDataAvailable(ByVal Events As Integer(,), ByVal Points As Integer, ByVal xdat() As Single, ByVal ydat() As Single, ByVal MaxX As Single, ByVal MaxY As Single)
    Public Delegate Sub delOnNewrawData(ByVal Events As Integer(,), ByVal points As Integer, ByVal xdat() As Single, ByVal ydat() As Single, ByVal maxx As Single, ByVal maxy As Single)

    ''' <summary>
    ''' Shadows the base field so every instance reports "Popcorn" through TestID.
    ''' </summary>
    Public Shared Shadows SharedTestID As String = TableName

    ''' <summary>
    ''' Backing fields with their starting defaults; units follow the parameter labels registered in
    ''' New (mA, uV, MHz, us, Oe).
    ''' </summary>
    Private mvarCycles As Integer = 1000
    Private mvarWriteCurrent As Single = 40
    Private mvarThreshold As Single = 100
    Private mvarRateThreshold As Single = 50
    Private mvarFrequency As Single = 25
    Private mvarWriteDuration As Single = 50
    Private mvarDelayDuration As Single = 10
    Private mvarReadDuration As Single = 10
    Private mvarCycleDelayDuration As Single = 0
    Private mvarField As Single = 0
    Private mvarBiasOnDuringWrite As Boolean = False


    ''' <summary>
    ''' Set by GenericSetDBase in SetDBase; RestoreParameters and StoreParameters do nothing while
    ''' it is Nothing, and open and close it around each use.
    ''' </summary>
    Private Dbptr As OleDbConnection
    ''' <summary>
    ''' RunTest stores the custom stress settings into this layer before testing and restores them
    ''' afterwards; DoRunSweep passes it when sweeping an external stress parameter.
    ''' </summary>
    Private lStressParamLayer As New clsParamLayer

    ''' <summary>
    ''' Exactly two entries are created in New, and the code reads entries 0 and 1 without checks:
    ''' entry 0 is the inner sweep (first value column), entry 1 the outer sweep (second value
    ''' column).
    ''' </summary>
    Public SweepArray As New List(Of swArrayItem)
    ''' <summary>
    ''' Concrete values for each sweep, filled by SetSweepValArray; ValidateDiscreteParameters
    ''' declares a local array of the same name, so its parsing never touches this one.
    ''' </summary>
    Dim SweepValArray() As List(Of Object) = {New List(Of Object), New List(Of Object)}

    ''' <summary>
    ''' Filled by ReadRegImgNET inside ValidateDiscreteParameters; column 0 holds a register address
    ''' and column 1 its value, both as hex text. It is used to check swept addresses and to rewrite
    ''' every register after a register sweep.
    ''' </summary>
    Private PopPreampRegImg As DataTable

#Region "sub New"
    ''' <summary>
    ''' Registers result names, seeds both sweeps as Off so sweep mode does nothing until one is
    ''' enabled, and lists the user-editable parameters; the second argument of each clsTestParam
    ''' matches a property of this class.
    ''' </summary>
    Public Sub New()
        Try

            RegisterResults(myNV)
            SweepArray.Clear()
            ' Sweep 0 defaults to amp threshold 10..100 uV in steps of 10, and sweep 1 to write
            ' current 20..40 mA in steps of 5.
            SweepArray.Add(New swArrayItem With {.GenParameter = "Amp Threshold (uV)", .GenFrom = 10, .GenTo = 100, .GenInc = 10, .GenSweepOption = swArrayItem.SwOption.Off})
            SweepArray.Add(New swArrayItem With {.GenParameter = "Write Current (mA)", .GenFrom = 20, .GenTo = 40, .GenInc = 5, .GenSweepOption = swArrayItem.SwOption.Off})

            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Me.mvarCycles.GetType))
            ' The extra delegate supplies display labels, in the same way that TestModeLabel does
            ' for the test mode.
            colParameters.Add(New clsTestParam("Filter", "UnivFilter", Me, Me.UnivFilter.GetType, False, False, Nothing, AddressOf fltName))
            colParameters.Add(New clsTestParam("Field (Oe)", "Field", Me, Me.mvarField.GetType))
            colParameters.Add(New clsTestParam("Digitize", "DigitizePulse", Me, DigitizePulse.GetType, False, False))
            colParameters.Add(New clsTestParam("Test Mode", "TestMode", Me, TestMode.GetType, False, False, Nothing, AddressOf TestModeLabel))
            colParameters.Add(New clsTestParam("Amp Qualify", "AmpQualify", Me, AmpQualify.GetType, False, False))
            colParameters.Add(New clsTestParam("Rate Qualify", "RateQualify", Me, RateQualify.GetType, False, False))
            colParameters.Add(New clsTestParam("Amp Threshold (uV)", "Threshold", Me, Me.mvarThreshold.GetType))
            colParameters.Add(New clsTestParam("Rate Threshold (uV)", "RateThreshold", Me, Me.mvarRateThreshold.GetType))
            colParameters.Add(New clsTestParam("Frequency (MHz)", "Frequency", Me, Me.mvarFrequency.GetType))
            colParameters.Add(New clsTestParam("Write Current (mA)", "WriteCurrent", Me, Me.mvarWriteCurrent.GetType))
            colParameters.Add(New clsTestParam("Write Duration (us)", "WriteDuration", Me, Me.mvarWriteDuration.GetType))
            colParameters.Add(New clsTestParam("Delay Duration (us)", "DelayDuration", Me, Me.mvarDelayDuration.GetType))
            colParameters.Add(New clsTestParam("Read Duration (us)", "ReadDuration", Me, Me.mvarReadDuration.GetType))
            colParameters.Add(New clsTestParam("Cycle Delay (us)", "CycleDelayDuration", Me, Me.mvarCycleDelayDuration.GetType))
            colParameters.Add(New clsTestParam("Do Not Write", "NoWrite", Me, Me.NoWrite.GetType, False))
            colParameters.Add(New clsTestParam("Multi Events Per Cycle", "MultiEventsPerCycle", Me, MultiEventsPerCycle.GetType, False, False))
            colParameters.Add(New clsTestParam("Measure Resistance", "MeasureResistance", Me, MeasureResistance.GetType, False, False))
            ' The Gain property only reports the rounded preamp gain; its setter has an empty
            ' body, so assigning through this parameter has no effect.
            colParameters.Add(New clsTestParam("Gain", "Gain", Me, Gain.GetType, False, False))

            ' Declares the channel interface this test needs from the host.
            RequiredChannelInterface = New String() {"iACChannel"}

        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Refuses False on hardware that cannot turn bias off during write; the user is told, and True
    ''' is stored instead. RestoreParameters writes mvarBiasOnDuringWrite directly and so skips this
    ''' check.
    ''' </summary>
    Public Property BiasOnDuringWrite() As Boolean
        Get
            Return mvarBiasOnDuringWrite
        End Get
        Set(ByVal Value As Boolean)
            ' VB And does not short-circuit, so hdwBiasOFFDuringWriteSupport is called even when
            ' Value is True.
            If Not Value And Not hdwBiasOFFDuringWriteSupport() Then

                MyMesgBox("Bias Off During Popcorn Test Not available for this hardware.", MsgBoxStyle.SystemModal, "NoiseApp")
                Value = True
            End If
            mvarBiasOnDuringWrite = Value
        End Set
    End Property
    ''' <summary>
    ''' While digitizing, read and delay share a 250 us window: delay 10 allows read up to 240,
    ''' while a delay of 300 falls to the plain 250 branch. Without digitizing, the limit is 100000.
    ''' </summary>
    Public Function ReadDurationMax() As Single
        If DigitizePulse Then
            If DelayDuration <= 250 Then '250us
                ReadDurationMax = 250 - DelayDuration
            Else
                ReadDurationMax = 250
            End If
        Else
            ReadDurationMax = 100000
        End If
    End Function
    ''' <summary>
    ''' While digitizing, read plus delay must fit the same 250 us window, so read 10 gives a delay
    ''' limit of 240. Without digitizing, the limit is 100000.
    ''' </summary>
    Public Function DelayDurationMax() As Single
        If DigitizePulse Then
            ' A read already longer than the window gives 250 rather than a negative limit.
            If ReadDuration <= 250 Then
                DelayDurationMax = 250 - ReadDuration
            Else
                DelayDurationMax = 250
            End If
        Else
            DelayDurationMax = 100000
        End If
    End Function
    ''' <summary>
    ''' ValidateTestParameter checks the new value against ReadDurationMax, which depends on the
    ''' current DelayDuration; a rejected value leaves mvarReadDuration unchanged.
    ''' </summary>
    Public Property ReadDuration() As Single
        Get
            Return mvarReadDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("ReadDuration", Value) Then mvarReadDuration = Value
            ' Runs whether or not the value was accepted: while digitizing, write 15 with delay 10
            ' and read 10 becomes 20, so the write phase covers delay plus read.
            If mvarWriteDuration < mvarDelayDuration + mvarReadDuration And DigitizePulse Then mvarWriteDuration = mvarReadDuration + mvarDelayDuration
        End Set
    End Property

    ''' <summary>
    ''' Mirror of ReadDuration: the limit comes from DelayDurationMax, and the write duration can be
    ''' raised in the same way afterwards.
    ''' </summary>
    Public Property DelayDuration() As Single
        Get
            Return mvarDelayDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("DelayDuration", Value) Then mvarDelayDuration = Value
            If mvarWriteDuration < mvarDelayDuration + mvarReadDuration And DigitizePulse Then mvarWriteDuration = mvarReadDuration + mvarDelayDuration
        End Set
    End Property
    ''' <summary>
    ''' Limited to 0..DelayDurationMax, so while digitizing the cycle delay may not exceed 250 minus
    ''' the read duration.
    ''' </summary>
    Public Property CycleDelayDuration() As Single
        Get
            Return mvarCycleDelayDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("CycleDelayDuration", Value) Then mvarCycleDelayDuration = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepted range is plus or minus the absolute MaximumField; RestoreParameters assigns through
    ''' this setter, so a stored value outside that range leaves mvarField unchanged.
    ''' </summary>
    Public Property Field() As Single
        Get
            Return mvarField
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("Field", Value) Then
                mvarField = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' No automatic adjustment here; the lower bound in ValidateTestParameter is the read plus
    ''' delay time while digitizing.
    ''' </summary>
    Public Property WriteDuration() As Single
        Get
            Return mvarWriteDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("WriteDuration", Value) Then mvarWriteDuration = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero means DC write and passes validation only on synth hardware whose EEGetReadField(1)
    ''' ends in a character at or after "I"; any other value must lie in 12.5..400.
    ''' </summary>
    Public Property Frequency() As Single
        Get
            Return mvarFrequency
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("Frequency", Value) Then mvarFrequency = Value

        End Set
    End Property
    ''' <summary>
    ''' Held in microvolts; RunTest converts it to the hardware threshold by multiplying by the
    ''' preamp gain and dividing by 1e6.
    ''' </summary>
    Public Property Threshold() As Single
        Get
            Return mvarThreshold
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("Threshold", Value) Then mvarThreshold = Value
        End Set
    End Property
    ''' <summary>
    ''' Converted in the same way as Threshold, but against RateThresholdMax, and applied to
    ''' Popcrn.RateThreshold in RunTest.
    ''' </summary>
    Public Property RateThreshold() As Single
        Get
            Return mvarRateThreshold
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("RateThreshold", Value) Then mvarRateThreshold = Value
        End Set
    End Property
    ''' <summary>
    ''' Limited to the current preamp's WriteCurrentMin..WriteCurrentMax.
    ''' </summary>
    Public Property WriteCurrent() As Single
        Get
            Return mvarWriteCurrent
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("WriteCurrent", Value) Then mvarWriteCurrent = Value
        End Set
    End Property
    Public Property Gain As Short
        Get
            ' Math.Round returns a Double, which is narrowed to Short on return.
            Return Math.Round(Popcrn.PreampRdxRdyGain)
        End Get
        Set(ByVal value As Short)

        End Set
    End Property

    ''' <summary>
    ''' 1..65000 with a DC field; with an AC field at most three passes' worth of cycles, for
    ''' example 4299 with the default durations.
    ''' </summary>
    Public Overrides Property Cycles() As Integer

        Get
            Return mvarCycles
        End Get
        Set(ByVal Value As Integer)
            If ValidateTestParameter("Cycles", Value) Then mvarCycles = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs through SweepValArray(SwpIdx), applies each value to hardware, and replaces it with the
    ''' value read back, so rows record what the hardware really took. With MultiSweep this is the
    ''' outer sweep and calls itself for the inner sweep 0 once per outer value; otherwise it
    ''' measures once per value.
    ''' </summary>
    Private Sub DoRunSweep(ByRef rslt As ResultNet, ByRef SwpIdx As Short, ByVal MultiSweep As Boolean, ByVal savedcycles As Short, Optional ByVal sw2 As Object = Nothing)

        Dim SweepValue As Object
        Dim myModeStr As String = ""
        Dim myResValStr As String = ""
        Try
            Dim x As Short = 0


            ' Decimal places matching the threshold resolution, so the recorded threshold shows
            ' the hardware's step size and no more.
            Dim DigitsAfterDecimal As Short = gMath.DigitsAfterDecimal(Popcrn.GetAmpThresholdResolution)
            SetStatusMessage("Sweeping " & SweepArray(SwpIdx).GenParameter)
            ' The Short counter limits a sweep to 32767 values.
            For i As Short = 0 To SweepValArray(SwpIdx).Count - 1


                SweepValue = SweepValArray(SwpIdx).Item(i)

                ' DoEvents lets the UI set AbortTest; leaving here skips the remaining values but
                ' keeps rows already added.
                System.Windows.Forms.Application.DoEvents()
                If AbortTest Then Exit Sub
                Select Case SweepArray(SwpIdx).GenParameter

                    Case PopSweep.WRITECURRENT
                        QST.Normalization.GetAdaptParam(TestID, Setup, "WriteCurrent", SweepValue)
                        ' ValidateOption is 1 only around this property assignment and is reset to
                        ' 0 right after, so other setters keep the default mode.
                        ValidateOption = 1
                        WriteCurrent = SweepValue
                        ValidateOption = 0
                        ' The current is pushed to hardware and then read back, so the row holds
                        ' the achieved value rather than the requested one.
                        QST.Hardware.PrWriteCurrent = SweepValue
                        SweepValue = QST.Hardware.PrWriteCurrent

                    Case PopSweep.FREQUENCY
                        QST.Normalization.GetAdaptParam(TestID, Setup, "Frequency", SweepValue)
                        ' A nonzero value is sent to the synth and read back; 0 leaves the synth
                        ' untouched and only sets DCWrite, which makes DoRunPopcornTest open the
                        ' oscillator switch. So "25" gives DCWrite False and "0" gives True.
                        If Val(SweepValue) Then
                            QST.SynthBoardParameters.Frequency = SweepValue
                            SweepValue = QST.SynthBoardParameters.Frequency
                        End If
                        DCWrite = Val(SweepValue) = 0

                    Case PopSweep.AMPTHR
                        QST.Normalization.GetAdaptParam(TestID, Setup, "Threshold", SweepValue)
                        ValidateOption = 1
                        Threshold = SweepValue
                        ValidateOption = 0

                        ' The microvolt threshold is scaled by the preamp gain to the hardware
                        ' value: 100 uV at gain 200 gives 0.02. The next line converts it back and
                        ' rounds it to the resolution.
                        Popcrn.AmpThreshold = Threshold * Popcrn.PreampRdxRdyGain / 1000000.0
                        SweepValue = Math.Round(Popcrn.AmpThreshold * 1000000.0 / Popcrn.PreampRdxRdyGain, DigitsAfterDecimal)


                    Case PopSweep.READBIAS
                        ' Bias above 20 is set with PreampABHV(True) around SetBias;
                        ' SetSweepValArray has already removed values of 20 or less from sweeps
                        ' whose ends go past 20.
                        If CSng(SweepValue) > 20 Then QST.Hardware.PreampABHV(True)
                        QST.Hardware.SetBias(QST.Hardware.MRChannel, SweepValue)
                        If CSng(SweepValue) > 20 Then QST.Hardware.PreampABHV(False)
                        SweepValue = QST.Hardware.GetBias(QST.Hardware.MRChannel)
                    Case PopSweep.SETREGVAL
                        'this is cpld register - NOT in the popcorn DLL
                        myModeStr = SweepValue
                        ' The swept text is "address,value" in hex: ParseNext takes the address
                        ' and leaves the value in myModeStr, so "1A,FF" writes FF to register 1A
                        ' and records 255.
                        myResValStr = ParseNext(myModeStr, ",")

                        QST.CurPreampParameters.InterfaceObj.SetRegister(Int32.Parse(myResValStr, System.Globalization.NumberStyles.HexNumber), Int32.Parse(myModeStr, System.Globalization.NumberStyles.HexNumber))
                        SweepValue = Int32.Parse(myModeStr, System.Globalization.NumberStyles.HexNumber)
                    Case PopSweep.FIELD
                        QST.Normalization.GetAdaptParam(TestID, Setup, "Field", SweepValue)
                        ValidateOption = 1
                        Field = SweepValue
                        ValidateOption = 0
                        ' DC sets the magnet directly; AC rebuilds the triangle wave, which also
                        ' overwrites mvarCycles with the sample count.
                        If FieldType = FIELDTYPEDC Then
                            QST.Hardware.SetField(0, SweepValue)
                        Else
                            GenerateACFieldSweep(SweepValue)
                        End If
                    Case PopSweep.WRITEDURATION
                        QST.Normalization.GetAdaptParam(TestID, Setup, "WriteDuration", SweepValue)
                        ValidateOption = 1
                        WriteDuration = SweepValue
                        ValidateOption = 0
                        ' The AC sample count depends on the cycle time, so the wave is
                        ' regenerated before the synth sequence is rebuilt with the new duration.
                        If FieldType = FIELDTYPEAC Then
                            GenerateACFieldSweep(Field)
                        End If
                        QST.SynthBoardParameters.GenerateRunSeqNew(Me)
                        ' Records the property value, so a value the setter rejected shows up as
                        ' the duration still in force.
                        SweepValue = WriteDuration
                    Case PopSweep.DELAYDURATION
                        QST.Normalization.GetAdaptParam(TestID, Setup, "DelayDuration", SweepValue)
                        ValidateOption = 1
                        DelayDuration = SweepValue
                        ValidateOption = 0
                        If FieldType = FIELDTYPEAC Then
                            GenerateACFieldSweep(Field)
                        End If
                        QST.SynthBoardParameters.GenerateRunSeqNew(Me)
                        SweepValue = DelayDuration
                    Case PopSweep.READDURATION
                        QST.Normalization.GetAdaptParam(TestID, Setup, "ReadDuration", SweepValue)
                        ValidateOption = 1
                        ReadDuration = SweepValue
                        ValidateOption = 0
                        If FieldType = FIELDTYPEAC Then
                            GenerateACFieldSweep(Field)
                        End If
                        QST.SynthBoardParameters.GenerateRunSeqNew(Me)
                        SweepValue = ReadDuration
                    Case PopSweep.NOWRITE
                        ' Any nonzero value turns NoWrite on; the recorded Boolean becomes -1 for
                        ' True and 0 for False once stored as Single.
                        NoWrite = CShort(SweepValue)
                        SweepValue = NoWrite
                    Case Else
                        ' Any parameter not handled above is treated as an external custom stress
                        ' and given its value as text.
                        QST.CustomStressParameters.RunExternalCustomStress(lStressParamLayer, SweepArray(SwpIdx).GenParameter, CStr(SweepValue))
                End Select

                ' Single-level sweep: the swept value goes into the column that belongs to its
                ' index, and sw2 fills the other column.
                If Not MultiSweep Then
                    If SwpIdx = 0 Then
                        DoRunPopcornTest(rslt, SweepValue, sw2)
                    ElseIf SwpIdx = 1 Then
                        DoRunPopcornTest(rslt, sw2, SweepValue)
                    End If
                    Dim CurPnt As Integer = rslt.Data.Rows.Count - 1
                    ' Passes the new row index and points per series so the plot can place the
                    ' point; progress is the points measured over TotalSamples, for example 6 of
                    ' 15 gives 0.4.
                    RaiseNewDataAvailable(colResults.Count, CurPnt, NumPointsPerSeries, -1)
                    prBarPoint += 1
                    QST.QstStatus.ProgressDual(Me) = 1.0F * prBarPoint / TotalSamples()
                Else
                    ' Nested sweep: a full pass of sweep 0 for this outer value, which is passed
                    ' on as sw2 so it lands in the second value column.
                    DoRunSweep(rslt, 0, False, savedcycles, SweepValue)
                End If
                x += 1
            Next

            Exit Sub
        Catch ex As Exception
            ExceptionHandler("DoRunSweep", ex, ErrModID)
        Finally
            ' Runs at the end of every call, including each nested inner call, so the status is
            ' cleared after each inner pass.
            QST.QstStatus.Clear()
        End Try
    End Sub


    ''' <summary>
    ''' Reset to 0 by RunTest and increased once per measured sweep point to drive the dual progress
    ''' bar.
    ''' </summary>
    Private prBarPoint As Integer


    ''' <summary>
    ''' Y-axis limit for the scaled capture modes: 1000 when Popcrn.GainSelect is 1, otherwise 3500.
    ''' </summary>
    Public Function MaxUV() As Single

        If Popcrn.GainSelect = 1 Then
            Return 1000
        Else
            Return 3500

        End If
    End Function



    ''' <summary>
    ''' One measurement: sets bias control and the oscillator, prepares an AC field when needed,
    ''' runs any stress, runs mvarCycles synth cycles, waits out their time, captures a waveform if
    ''' configured, and appends one row. It returns the popcorn count, or 0 after an exception.
    ''' </summary>
    Private Function DoRunPopcornTest(ByRef rslt As ResultNet, ByVal sw1 As Single, ByVal sw2 As Single) As Integer

        Dim i As Integer, points As Integer
        Dim xarray As Single(), yarray As Single()
        Dim newx As Single(), newy As Single()
        Dim CycleTimeMM As Single
        Dim maxx As Single, maxy As Single
        Dim StopwatchMM As New CStopWatchMM
        Dim StopwatchHeat As Single = 0

        Dim Events As Integer(,), index As Integer

        Dim AnLayer2, AcLayer2 As Short
        Dim BACtrl As Boolean

        Try
            ReDim xarray(0)
            ReDim yarray(0)
            ReDim Events(1, 0)
            StopwatchMM.Reset()

            ' The analog switch states are read once and passed to SetSynthBiasControl both when
            ' enabling and again in Finally.
            AnLayer2 = CShort(QST.Hardware.AnalogSwitchMR1)
            AcLayer2 = CShort(QST.Hardware.AnalogSwitchMR2)

            ' Saved so Finally can put the hardware flag back after this run's setting is applied.
            BACtrl = QST.Hardware.BiasOnDuringWrite
            QST.Hardware.BiasOnDuringWrite = mvarBiasOnDuringWrite
            QST.SynthBoardParameters.SetSynthBiasControl(True, mvarBiasOnDuringWrite, AnLayer2, AcLayer2)

            ' The oscillator is switched off for DC write, whether that comes from a zero synth
            ' frequency or from the DCWrite flag.
            If QST.SynthBoardParameters.Frequency = 0 Or DCWrite Then QST.Hardware.OscSwitch = False Else QST.Hardware.OscSwitch = True


            ' In AC mode the pattern generator transmit is set and cleared, then the field driver
            ' and its output are enabled; they are turned off again after the sequence.
            If FieldType = 1 Then 'AC 
                QST.PatGenBoardParameters.PGRETransmit(True)
                QST.PatGenBoardParameters.PGRETransmit(False)
                QST.PatGenBoardParameters.FieldDriverOn = True
                QST.PatGenBoardParameters.EnablePGOut = True
            End If

            ' Stress can change the operating point, so read bias and the system default
            ' frequency, field and write current are applied again after it.
            If Stress.HasEnabledStressItems Then
                Dim prevreadbias = QST.Hardware.GetReadBias(QST.Hardware.MRChannel)
                Dim prevwritefreq = QST.SystemParameters.DefaultWriteFrequency
                Dim prevfield = QST.SystemParameters.DefaultField
                Dim prevwritecurrent = QST.SystemParameters.DefaultWriteCurrent
                Stress.RunStress(3)
                QST.Hardware.SetBias(QST.Hardware.MRChannel, prevreadbias)
                QST.SynthBoardParameters.Frequency = prevwritefreq
                QST.Hardware.SetField(0, prevfield)
                QST.Hardware.PrWriteCurrent = prevwritecurrent
            End If
            ' Expected run time in microseconds: sequence time multiplied by cycles, so 70 us
            ' times 1000 cycles gives 70000 us.
            CycleTimeMM = (QST.SynthBoardParameters.SequenceTime_uS * mvarCycles)
            If FieldType = 1 Then 'AC
                QST.PatGenBoardParameters.DelayCounter = 255
                QST.PatGenBoardParameters.SampleCounter = 0
                QST.PatGenBoardParameters.PGRunSequence(True)
                ' In AC mode the pattern sequence starts about 25 ms ahead of the synth run; the
                ' remaining wait is the whole pattern length less that head start, so 151 ms gives
                ' 151000 - 25075 = 125925 us.
                GTimer.WaitDoEvents(25.075)
                CycleTimeMM = 1000 * PatGenSeqLengthMS - 25075

            End If
            QST.SynthBoardParameters.RunSequence(mvarCycles)
            ' Converts microseconds to milliseconds and adds the I/O hold-off, so 70000 us waits
            ' 70 ms plus IOHoldOffTimeMS.
            GTimer.WaitDoEvents((CycleTimeMM * 0.001) + IOHoldOffTimeMS)
            If FieldType = 1 Then 'AC 
                QST.PatGenBoardParameters.PGRunSequence(False)
                QST.PatGenBoardParameters.FieldDriverOn = False
                QST.PatGenBoardParameters.EnablePGOut = False
            End If

            ' The low four bits of EE field 5 choose the capture mode, and each mode needs
            ' DigitizePulse. Modes 1 and 4 scale the plot to MaxUV, while 2, 3, 5 and 6 pass a
            ' zero Y limit. Any other value captures nothing and raises no event.
            Select Case Val(Popcrn.popEE.EEGetField(5)) And 15
                Case 1
                    If Not DigitizePulse Then
                        Exit Select
                    End If
                    Popcrn.CaptureWaveformNew(xarray, yarray, Events, index, 3, Me)
                    RaiseEvent NewRawDataAvailable(Events, index, xarray, yarray, 0, MaxUV)
                Case 4 '2X rawdata 
                    If Not DigitizePulse Then
                        Exit Select
                    End If
                    Popcrn.CaptureWaveform2New(xarray, yarray, Events, index, 3, Me)
                    RaiseEvent NewRawDataAvailable(Events, index, xarray, yarray, 0, MaxUV)
                Case 2 'extremely raw 1x data 
                    If Not DigitizePulse Then
                        Exit Select
                    End If
                    Popcrn.CaptureWaveformRaw(xarray, yarray, Events, index, 3)
                    RaiseEvent NewRawDataAvailable(Events, index, xarray, yarray, 0, 0)

                Case 3 '1x rawdata FIFO 
                    If Not DigitizePulse Then
                        Exit Select
                    End If
                    Popcrn.CaptureWaveformRawFifo(xarray, yarray, Events, index, 3)
                    RaiseEvent NewRawDataAvailable(Events, index, xarray, yarray, 0, 0)
                Case 6
                    If Not DigitizePulse Then
                        Exit Select
                    End If
                    Popcrn.CaptureWaveformNew(xarray, yarray, Events, index, 3, Me)

                    ' Mode 6 keeps the even-indexed samples, xarray(0), xarray(2) and so on,
                    ' halving the points plotted.
                    ReDim newx(UBound(xarray) \ 2)
                    ReDim newy(UBound(yarray) \ 2)

                    For i = 0 To UBound(newx) - 1
                        newx(i) = xarray(i * 2)
                        newy(i) = yarray(i * 2)
                    Next
                    RaiseEvent NewRawDataAvailable(Events, index, newx, newy, 0, 0)
                Case 5
                    If Not DigitizePulse Then
                        Exit Select
                    End If
                    Popcrn.CaptureWaveformNew(xarray, yarray, Events, index, 3, Me)

                    ' Mode 5 keeps the odd-indexed samples, xarray(1), xarray(3) and so on.
                    ReDim newx(UBound(xarray) \ 2)
                    ReDim newy(UBound(yarray) \ 2)

                    For i = 0 To UBound(newx) - 1
                        newx(i) = xarray(i * 2 + 1)
                        newy(i) = yarray(i * 2 + 1)
                    Next
                    RaiseEvent NewRawDataAvailable(Events, index, newx, newy, 0, 0)
            End Select


            ' The count is read only after the whole sequence has run and any capture is done.
            i = Popcrn.GetPopcornCount()

            ' Single mode records zeros in both sweep columns even though RunTest passes the write
            ' current and frequency.
            Select Case TestMode
                Case PopTestMode.POPCORNSINGLE

                    rslt.Data.Rows.Add(i, 0, 0)
                Case PopTestMode.POPCORNSWEEP

                    rslt.Data.Rows.Add(i, sw1, sw2)

            End Select
            DoRunPopcornTest = i

            Exit Function
        Catch ex As Exception
            ExceptionHandler("DoRunPopcornTest", ex, ErrModID)
            DoRunPopcornTest = 0

            Exit Function
        Finally
            ' Runs after success and after an exception: the bias control is released with the
            ' same switch states, and the saved BiasOnDuringWrite flag is put back.
            QST.QstStatus.Progress = 0
            QST.SynthBoardParameters.SetSynthBiasControl(False, mvarBiasOnDuringWrite, AnLayer2, AcLayer2)
            QST.Hardware.BiasOnDuringWrite = BACtrl
        End Try

    End Function

    ''' <summary>
    ''' The nested chain is True only if all nine parameters pass; it stops at the first failure, so
    ''' only that one is reported. In sweep mode both the step and the discrete checks run, and
    ''' either one failing makes the result False.
    ''' </summary>
    Private Function ValidateTestParameters() As Boolean

        ' This only warns; frequency 0 on such hardware then fails the Frequency check below
        ' because 0 is outside 12.5..400.
        If Frequency = 0 And Microsoft.VisualBasic.Right(QST.SynthBoardParameters.SynthEE.EEGetReadField(1), 1) < "I" Then MyMesgBox("Popcorn Test: Hardware Does not support DC Write.")
        If ValidateTestParameter("WriteDuration", mvarWriteDuration) Then
            If ValidateTestParameter("WriteCurrent", mvarWriteCurrent) Then
                If ValidateTestParameter("Threshold", mvarThreshold) Then
                    If ValidateTestParameter("RateThreshold", mvarRateThreshold) Then
                        If ValidateTestParameter("Frequency", mvarFrequency) Then
                            If ValidateTestParameter("Field", mvarField) Then
                                If ValidateTestParameter("DelayDuration", mvarDelayDuration) Then
                                    If ValidateTestParameter("Cycles", mvarCycles) Then
                                        If ValidateTestParameter("ReadDuration", mvarReadDuration) Then
                                            ValidateTestParameters = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        If TestMode = PopTestMode.POPCORNSWEEP Then
            If Not ValidateSweepParameters() Then
                ValidateTestParameters = False
            End If
            If Not ValidateDiscreteParameters() Then
                ValidateTestParameters = False
            End If
        End If
    End Function

 
    ''' <summary>
    ''' Pushes the qualify options to the synth board and the popcorn unit; RunTest calls it after
    ''' validation and before the run.
    ''' </summary>
    Public Sub SetPopcornParams()

        QST.SynthBoardParameters.AmpQualify = AmpQualify
        Popcrn.MultiEventsPerCycle = MultiEventsPerCycle
        QST.SynthBoardParameters.RateQualify = RateQualify
    End Sub


    ''' <summary>
    ''' Set by RunTest from a zero frequency and by frequency sweep points of 0; read by
    ''' DoRunPopcornTest for the oscillator switch and by DetermineSw2.
    ''' </summary>
    Private DCWrite As Boolean = False
    ''' <summary>
    ''' Set by GenerateACFieldSweep and used to size the AC wait in DoRunPopcornTest.
    ''' </summary>
    Private PatGenSeqLengthMS As Integer

    ''' <summary>
    ''' Product of both sweeps' value counts, for example 5 times 3 gives 15; an empty product
    ''' becomes 1 so the progress divisor is never 0.
    ''' </summary>
    Private Function TotalSamples() As Integer
        TotalSamples = SweepValArray(0).Count * SweepValArray(1).Count
        If TotalSamples = 0 Then TotalSamples = 1
    End Function
    ''' <summary>
    ''' Value counts of sweep 1 (series) and sweep 0 (points per series), held at 1 or more; RunTest
    ''' stores NumSeries in the result Tag for GetSeriesColor.
    ''' </summary>
    Private NumSeries, NumPointsPerSeries As Short

    ''' <summary>
    ''' Builds the value lists for both sweeps: FixedStep generates from GenFrom to GenTo, Discrete
    ''' splits GenDiscrete on ";", and Off leaves the list empty.
    ''' </summary>
    Private Sub SetSweepValArray()
        Dim sweepincr, vstart, vfinish, sweepval As Single
        Try
            SweepValArray(0).Clear()
            SweepValArray(1).Clear()
            NumPointsPerSeries = 0
            NumSeries = 0

            For j As Short = 0 To 1
                Dim i As Integer

                If SweepArray(j).GenSweepOption = swArrayItem.SwOption.FixedStep Then

                    vstart = SweepArray(j).GenFrom
                    vfinish = SweepArray(j).GenTo
                    ' The sign of the increment comes from the start and finish values, not from
                    ' GenInc.
                    sweepincr = Math.Abs(SweepArray(j).GenInc)

                    ' Threshold sweeps step no finer than the hardware resolution and stop at the
                    ' largest threshold the gain allows, in microvolts.
                    If SweepArray(j).GenParameter = PopSweep.AMPTHR Then
                        If sweepincr < Popcrn.GetAmpThresholdResolution Then sweepincr = Popcrn.GetAmpThresholdResolution

                        If vfinish > Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0 Then
                            vfinish = Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0
                        End If

                    End If


                    ' From 40 to 20 with increment 5 steps by -5, giving 40, 35, 30, 25, 20.
                    If vstart > vfinish Then
                        sweepincr = -sweepincr
                    Else
                        sweepincr = sweepincr
                    End If

                    SetStatusMessage("Sweeping " & SweepArray(j).GenParameter)

                    i = 0
                    ' Each value is computed as start + i * increment rather than added up step by
                    ' step; an increment of 0 makes both conditions false, so no values are
                    ' produced.
                    While (sweepincr > 0 And vstart + (i * sweepincr) <= vfinish) Or (sweepincr < 0 And vstart + (i * sweepincr) >= vfinish)
                        sweepval = vstart + (i * sweepincr)

                        If SweepArray(j).GenParameter = PopSweep.READBIAS Then
                            ' If either end passes 20 in magnitude, values of 20 or less are
                            ' dropped: 10 to 30 step 5 keeps only 25 and 30.
                            If ((Math.Abs(vstart) > 20 Or Math.Abs(vfinish) > 20) And Math.Abs(sweepval) <= 20) Then

                            Else
                                SweepValArray(j).Add(sweepval)
                            End If
                        Else
                            SweepValArray(j).Add(sweepval)
                        End If
                        i += 1
                    End While

                ElseIf SweepArray(j).GenSweepOption = swArrayItem.SwOption.Discrete Then
                    ' "1;2;5" gives three entries, kept as text and converted where each is
                    ' applied.
                    Dim str As String = SweepArray(j).GenDiscrete
                    i = 0
                    While str <> ""
                        SweepValArray(j).Add(ParseNext(str, ";"))
                        i += 1
                    End While

                End If

                If j = 0 Then 'save counts based on times we have points, not the values themselves.
                    NumPointsPerSeries = SweepValArray(j).Count
                Else
                    NumSeries = SweepValArray(j).Count
                End If

            Next
            ' At least 1 so progress, plotting and the colour step in GetSeriesColor never divide
            ' by zero.
            If NumPointsPerSeries < 1 Then NumPointsPerSeries = 1
            If NumSeries < 1 Then NumSeries = 1

        Catch ex As Exception
            ExceptionHandler("SetSweepValArray", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Registers each sweep parameter that is not built in as a custom stress parameter, then
    ''' returns the built-in labels followed by every external stress name, with disabled ones in
    ''' square brackets.
    ''' </summary>
    Public Function UpdatePopSweepLabel() As ArrayList

        Dim pNaN() As String = {""}
        Dim sweepParams() As String = {"", ""}



        Dim sweepitem As String
        Dim res As ArrayList

        Try

            For j As Short = 0 To 1
                If PopSweep.myLabels.Contains(SweepArray(j).GenParameter) Then
                    sweepParams(j) = SweepArray(j).GenParameter
                Else
                    sweepParams(j) = SweepArray(j).GenParameter
                    ' Removes the brackets added for disabled items, so "[name.param]" becomes
                    ' "name.param"; ParseNext then splits off the stress name before the first
                    ' ".".
                    If Left(sweepParams(j), 1) = "[" Then sweepParams(j) = Mid(sweepParams(j), 2, Len(sweepParams(j)) - 2)

                    sweepitem = ParseNext(sweepParams(j), ".")

                    QST.CustomStressParameters.RegisterStressParameter(sweepitem, sweepParams(j), pNaN, False, False)
                End If
            Next

            res = New ArrayList(PopSweep.myLabels.ToArray)
            For j As Short = 0 To QST.CustomStressParameters.CountStress

                If QST.CustomStressParameters.IsExternal(j) Then
                    sweepitem = QST.CustomStressParameters.GetName(j)
                    If Not QST.CustomStressParameters.IsEnabled(j) Then 'this stress items is disabled
                        sweepitem = "[" & sweepitem & "]"
                    End If
                    res.Add(sweepitem)
                End If
            Next


            Return res

        Catch ex As Exception
            ExceptionHandler("UpdatePopSweepLabel", ex, ErrModID)
            ' Nothing signals failure; RestoreParameters ignores the returned list.
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Checks every discrete sweep value against its parameter's range, stopping at the first
    ''' failure and showing one message. An empty discrete list also fails.
    ''' </summary>
    Public Function ValidateDiscreteParameters() As Boolean
        Try
            Dim i As Short
            Dim ndx, ndx2 As Short
            Dim tstr As String

            Dim vstart, vfinish As Double
            Dim SweepValArray(1) As List(Of Object)


            Dim checkkeyword As Boolean

            ' The register image is read first because both the register check below and RunTest's
            ' later register restore use it.
            QST.CurPreampParameters.ReadRegImgNET(PopPreampRegImg)

            Dim adjstr As String
            ValidateDiscreteParameters = True

            SweepValArray(0) = New List(Of Object)
            SweepValArray(1) = New List(Of Object)

            SweepValArray(0).Clear()
            SweepValArray(1).Clear()

            For ndx = 0 To 1

                If SweepArray(ndx).GenSweepOption = swArrayItem.SwOption.Discrete Then
                    Dim str As String = SweepArray(ndx).GenDiscrete
                    ndx2 = 0
                    If str = "" Then ValidateDiscreteParameters = False

                    While str <> ""
                        SweepValArray(ndx).Add(ParseNext(str, ";"))
                        ndx2 += 1

                    End While

                    For i = 0 To SweepValArray(ndx).Count - 1
                        ' Entries with empty text are skipped rather than range-checked.
                        If SweepValArray(ndx).Item(i).ToString <> "" Then
                            Select Case SweepArray(ndx).GenParameter
                                Case PopSweep.READBIAS

                                    If Not ValidateItem(SweepValArray(ndx).Item(i), QST.QuasiParameters.MinReadBias, QST.QuasiParameters.MaxReadBias, SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If

                                Case PopSweep.WRITECURRENT
                                    If QST.CurPreampParameters Is Nothing Then Exit Select
                                    If Not ValidateItem(SweepValArray(ndx).Item(i), QST.CurPreampParameters.WriteCurrentMin, QST.CurPreampParameters.WriteCurrentMax, SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If
                                    If Not ValidateItem(SweepValArray(ndx).Item(i), QST.CurPreampParameters.WriteCurrentMin, QST.CurPreampParameters.WriteCurrentMax, SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If
                                    If Not ValidateItem(SweepValArray(ndx).Item(i), 1, QST.CurPreampParameters.WriteCurrentMax, SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If
                                Case PopSweep.FREQUENCY
                                    ' Skipped when no synth board is present; otherwise 12.5..400,
                                    ' so a discrete frequency of 0 is not accepted here even
                                    ' though the Frequency property accepts 0 on suitable
                                    ' hardware.
                                    If Not QST.SynthBoardParameters.Present Then Exit Select
                                    If Not ValidateItem(SweepValArray(ndx).Item(i), 12.5, 400, SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If


                                Case PopSweep.AMPTHR
                                    ' The limit is 100 times the rounded largest threshold in
                                    ' microvolts; with AmpThresholdMax 0.2 and gain 250 that is
                                    ' 100 times 800, or 80000.
                                    If Not ValidateItem(SweepValArray(ndx).Item(i), 0, 100 * Math.Round(Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0), SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If

                                    If Not ValidateItem(SweepValArray(ndx).Item(i), 0, 100 * Math.Round(Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0), SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If

                                Case PopSweep.SETREGVAL
                                    adjstr = SweepValArray(ndx).Item(i)
                                    tstr = ParseNext(adjstr, ",")
                                    checkkeyword = False
                                    ' The value part must be hex no larger than 7FFF, and the
                                    ' address must match column 0 of the register image as text,
                                    ' so "01A" does not match "1A". Hex that does not parse
                                    ' throws, and the handler returns False.
                                    If Int32.Parse(adjstr, System.Globalization.NumberStyles.HexNumber) <= 32767 Then


                                        For j As Short = 0 To PopPreampRegImg.Rows.Count - 1
                                            If tstr = CStr(PopPreampRegImg.Rows(j).Item(0)) Then
                                                checkkeyword = True
                                                Exit For
                                            End If

                                        Next
                                    End If

                                    If checkkeyword = False Then
                                        MyMesgBox("Check Set Register values - such address does not exist.")
                                        ValidateDiscreteParameters = False
                                    End If
                                Case PopSweep.WRITEDURATION
                                    If DigitizePulse Then
                                        ' The lower bound is read plus delay while digitizing,
                                        ' otherwise 1; with writing on and bias off it is raised
                                        ' to at least 6, and the upper bound is 10000 instead of
                                        ' 100000.
                                        vstart = mvarReadDuration + mvarDelayDuration  'don't need to deal with case where delay duration sweep
                                    Else
                                        vstart = 1
                                    End If

                                    If Not NoWrite And Not BiasOnDuringWrite Then
                                        If vstart < 6 Then vstart = 6
                                        vfinish = 10000
                                    Else
                                        vfinish = 100000
                                    End If

                                    If Not ValidateItem(SweepValArray(ndx).Item(i), vstart, vfinish, SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If

                                Case PopSweep.DELAYDURATION
                                    ' Discrete delay and read durations start at 1 and stop at the
                                    ' digitizing window limits computed from the current settings.
                                    If Not ValidateItem(SweepValArray(ndx).Item(i), 1, DelayDurationMax, SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If

                                Case PopSweep.READDURATION
                                    If Not ValidateItem(SweepValArray(ndx).Item(i), 1, ReadDurationMax, SweepArray(ndx).GenParameter) Then
                                        ValidateDiscreteParameters = False
                                    End If
                            End Select
                        End If
                        ' The first out-of-range value ends both loops.
                        If Not ValidateDiscreteParameters Then
                            Exit For
                        End If

                    Next

                    If Not ValidateDiscreteParameters Then
                        Exit For
                    End If
                End If

            Next

            If Not ValidateDiscreteParameters Then
                MyMesgBox("Discrete Parameters Out of Range. Test Aborted.")

            End If

            Exit Function
        Catch ex As Exception
            ExceptionHandler("ValidateDiscreteParameters", ex, ErrModID)
            ValidateDiscreteParameters = False
            Exit Function
        End Try


    End Function

    ''' <summary>
    ''' Checks only FixedStep sweeps, testing From, To and Inc for each parameter; every check runs,
    ''' so several messages can appear.
    ''' </summary>
    Public Function ValidateSweepParameters() As Boolean

        Dim vstart As Double

        Try
            Dim ndx As Short
            Dim samplesAvail As Integer


            Dim NonPgWrDur, sweepwritedur, sweepreaddur, sweepdelaydur As Double

            ValidateSweepParameters = True

            ' Duration checks start from the current settings; a duration sweep in slot 0 replaces
            ' its value with its largest end, which slot 1's cycle check then uses.
            sweepwritedur = WriteDuration
            sweepreaddur = ReadDuration
            sweepdelaydur = DelayDuration


            For ndx = 0 To 1

                If SweepArray(ndx).GenSweepOption = swArrayItem.SwOption.FixedStep Then
                    Select Case SweepArray(ndx).GenParameter
                        Case PopSweep.READBIAS


                            ' HSA testers check the start with ValidateHSABias and the end from
                            ' ReadBiasRes up to 1000; other configurations use the
                            ' MinReadBias..MaxReadBias window for both ends.
                            Select Case QST.Hardware.TesterConfig
                                Case CONFIGHSA
                                    If QST.CurPreampParameters Is Nothing Then Exit Select
                                    If Not ValidateHSABias(SweepArray(ndx).GenFrom, QST.CurPreampParameters.ReadBiasMin, 1000, Math.Abs(QST.SystemParameters.MaximumBiasCurrent), SweepArray(ndx).GenParameter) Then
                                        ValidateSweepParameters = False
                                    End If
                                    If Not ValidateItem(SweepArray(ndx).GenTo, QST.CurPreampParameters.ReadBiasRes, 1000, SweepArray(ndx).GenParameter) Then
                                        ValidateSweepParameters = False
                                    End If

                                Case Else
                                    If Not ValidateItem(SweepArray(ndx).GenFrom, QST.QuasiParameters.MinReadBias, QST.QuasiParameters.MaxReadBias, SweepArray(ndx).GenParameter) Then
                                        ValidateSweepParameters = False
                                    End If
                                    If Not ValidateItem(SweepArray(ndx).GenTo, QST.QuasiParameters.MinReadBias, QST.QuasiParameters.MaxReadBias, SweepArray(ndx).GenParameter) Then
                                        ValidateSweepParameters = False
                                    End If

                            End Select
                        Case PopSweep.WRITECURRENT
                            If QST.CurPreampParameters Is Nothing Then Exit Select


                            If Not ValidateItem(SweepArray(ndx).GenFrom, QST.CurPreampParameters.WriteCurrentMin, QST.CurPreampParameters.WriteCurrentMax, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If
                            If Not ValidateItem(SweepArray(ndx).GenTo, QST.CurPreampParameters.WriteCurrentMin, QST.CurPreampParameters.WriteCurrentMax, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If
                            If Not ValidateItem(SweepArray(ndx).GenInc, 1, QST.CurPreampParameters.WriteCurrentMax, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If

                        Case PopSweep.FREQUENCY
                            If Not QST.SynthBoardParameters.Present Then
                                Exit Select
                            End If
                            ' A nonzero start must lie in 12.5..400 and may step 0.5..100. A start
                            ' of 0 (DC write) needs synth hardware at or after "I" and a step of
                            ' 12.5..100, so the second point is a valid frequency.
                            If SweepArray(ndx).GenFrom Then
                                If Not ValidateItem(SweepArray(ndx).GenFrom, 12.5, 400, SweepArray(ndx).GenParameter) Then
                                    ValidateSweepParameters = False
                                End If
                            Else
                                If Microsoft.VisualBasic.Right(QST.SynthBoardParameters.SynthEE.EEGetReadField(1), 1) < "I" Then
                                    ValidateSweepParameters = False
                                End If

                            End If
                            If Not ValidateItem(SweepArray(ndx).GenTo, 12.5, 400, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If
                            If SweepArray(ndx).GenFrom Then
                                If Not ValidateItem(SweepArray(ndx).GenInc, 0.5, 100, SweepArray(ndx).GenParameter) Then
                                    ValidateSweepParameters = False
                                End If
                            Else
                                If Not ValidateItem(SweepArray(ndx).GenInc, 12.5, 100, SweepArray(ndx).GenParameter) Then
                                    ValidateSweepParameters = False

                                End If
                            End If

                        Case PopSweep.AMPTHR

                            ' From and To may reach 100 times the largest threshold rounded to 0.1
                            ' uV; the increment may reach that largest value rounded to 0.01.
                            If Not ValidateItem(SweepArray(ndx).GenFrom, 0, 100 * Math.Round(Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0, 1), SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If

                            If Not ValidateItem(SweepArray(ndx).GenTo, 0, 100 * Math.Round(Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0, 1), SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If
                            If Not ValidateItem(SweepArray(ndx).GenInc, 0, Math.Round(Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0, 2), SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If

                        Case PopSweep.FIELD
                            ' Both ends lie within plus or minus MaximumField, and the step must
                            ' be 1 or more.
                            If Not ValidateItem(SweepArray(ndx).GenFrom, -QST.SystemParameters.MaximumField, QST.SystemParameters.MaximumField, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If
                            If Not ValidateItem(SweepArray(ndx).GenTo, -QST.SystemParameters.MaximumField, QST.SystemParameters.MaximumField, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If
                            If Not ValidateItem(SweepArray(ndx).GenInc, 1, QST.SystemParameters.MaximumField, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If
                        Case PopSweep.WRITEDURATION
                            ' NonPgWrDur is the lower bound (read plus delay while digitizing,
                            ' otherwise 1, and at least 6 with writing on and bias off); vstart
                            ' here holds the upper bound, 10000 or 100000.
                            If DigitizePulse Then
                                NonPgWrDur = mvarReadDuration + mvarDelayDuration  'don't need to deal with case where delay duration sweep
                            Else
                                NonPgWrDur = 1
                            End If
                            If Not NoWrite And Not BiasOnDuringWrite Then
                                If NonPgWrDur < 6 Then NonPgWrDur = 6
                                vstart = 10000
                            Else
                                vstart = 100000
                            End If
                            If SweepArray(ndx).GenFrom > SweepArray(ndx).GenTo Then
                                sweepwritedur = SweepArray(ndx).GenFrom
                            Else
                                sweepwritedur = SweepArray(ndx).GenTo
                            End If
                            ' Uses the longer end of the sweep: write 200, delay 10, read 10 and
                            ' cycle delay 0 give CShort(100300/220) = 456, so Cycles may be at
                            ' most 1368. This check runs whatever FieldType is.
                            samplesAvail = CShort((ACFIELDDURATION) / (sweepwritedur + sweepdelaydur + sweepreaddur + CycleDelayDuration))
                            If Not ValidateItem(mvarCycles, 1, samplesAvail * 3, "Sweep: Write Duration too long for desired number of cycles.") Then
                                ValidateSweepParameters = False
                            End If

                            If Not ValidateItem(SweepArray(ndx).GenFrom, NonPgWrDur, vstart, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If

                            If Not ValidateItem(SweepArray(ndx).GenTo, NonPgWrDur, vstart, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If

                            ' Ascending sweeps need a step from 0.5 up to the span; descending
                            ' ones need a step from the negative span up to 0.5, so 100 down to 50
                            ' allows -50..0.5.
                            If SweepArray(ndx).GenTo - SweepArray(ndx).GenFrom > 0 Then
                                If Not ValidateItem(SweepArray(ndx).GenInc, 0.5, SweepArray(ndx).GenTo - SweepArray(ndx).GenFrom, SweepArray(ndx).GenParameter) Then
                                    ValidateSweepParameters = False
                                End If
                            Else
                                If Not ValidateItem(SweepArray(ndx).GenInc, SweepArray(ndx).GenTo - SweepArray(ndx).GenFrom, 0.5, SweepArray(ndx).GenParameter) Then
                                    ValidateSweepParameters = False
                                End If
                            End If
                        Case PopSweep.DELAYDURATION

                            If SweepArray(ndx).GenFrom > SweepArray(ndx).GenTo Then
                                sweepdelaydur = SweepArray(ndx).GenFrom
                            Else
                                sweepdelaydur = SweepArray(ndx).GenTo
                            End If
                            samplesAvail = CShort((ACFIELDDURATION) / (sweepwritedur + sweepdelaydur + sweepreaddur + CycleDelayDuration))
                            If Not ValidateItem(mvarCycles, 1, samplesAvail * 3, "Sweep: Delay Duration too long for desired number of cycles.") Then
                                ValidateSweepParameters = False
                            End If
                            ' Step delay sweeps may start at 0, while discrete ones must be at
                            ' least 1.
                            If Not ValidateItem(SweepArray(ndx).GenFrom, 0, DelayDurationMax, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If

                            If Not ValidateItem(SweepArray(ndx).GenTo, 0, DelayDurationMax, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If

                            If SweepArray(ndx).GenTo - SweepArray(ndx).GenFrom > 0 Then
                                If Not ValidateItem(SweepArray(ndx).GenInc, 0.5, SweepArray(ndx).GenTo - SweepArray(ndx).GenFrom, SweepArray(ndx).GenParameter) Then
                                    ValidateSweepParameters = False
                                End If
                            Else
                                If Not ValidateItem(SweepArray(ndx).GenInc, SweepArray(ndx).GenTo - SweepArray(ndx).GenFrom, 0.5, SweepArray(ndx).GenParameter) Then
                                    ValidateSweepParameters = False
                                End If
                            End If
                        Case PopSweep.READDURATION

                            If SweepArray(ndx).GenFrom > SweepArray(ndx).GenTo Then
                                sweepreaddur = SweepArray(ndx).GenFrom
                            Else
                                sweepreaddur = SweepArray(ndx).GenTo
                            End If
                            samplesAvail = CShort((ACFIELDDURATION) / (sweepwritedur + sweepdelaydur + sweepreaddur + CycleDelayDuration))
                            If Not ValidateItem(mvarCycles, 1, samplesAvail * 3, "Sweep: Read Duration too long for desired number of cycles.") Then
                                ValidateSweepParameters = False
                            End If
                            ' Read sweeps run from 1 to ReadDurationMax, which is computed from
                            ' the current delay.
                            If Not ValidateItem(SweepArray(ndx).GenFrom, 1, ReadDurationMax, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If

                            If Not ValidateItem(SweepArray(ndx).GenTo, 1, ReadDurationMax, SweepArray(ndx).GenParameter) Then
                                ValidateSweepParameters = False
                            End If

                            If SweepArray(ndx).GenTo - SweepArray(ndx).GenFrom > 0 Then
                                If Not ValidateItem(SweepArray(ndx).GenInc, 0.5, SweepArray(ndx).GenTo - SweepArray(ndx).GenFrom, SweepArray(ndx).GenParameter) Then
                                    ValidateSweepParameters = False
                                End If
                            Else
                                If Not ValidateItem(SweepArray(ndx).GenInc, SweepArray(ndx).GenTo - SweepArray(ndx).GenFrom, 0.5, SweepArray(ndx).GenParameter) Then
                                    ValidateSweepParameters = False
                                End If
                            End If
                    End Select
                End If
            Next

            Exit Function
        Catch ex As Exception
            ExceptionHandler("ValidateSweepParameters", ex, ErrModID)
            ValidateSweepParameters = False
            Exit Function
        End Try


    End Function 

    ''' <summary>
    ''' Range check for one named parameter, with messages labelled "TestID.UserName : name"; names
    ''' not listed return True, and an exception returns False.
    ''' </summary>
    Public Function ValidateTestParameter(ByVal paramname As String, ByRef thisParam As Object) As Boolean
        Dim maxperiod, maxwritedur As Double

        Try
            'using property set to validate the variable
            ValidateTestParameter = True
            Select Case paramname

                    Case "ReadDuration"
                        ValidateTestParameter = ValidateItem(thisParam, 1, ReadDurationMax, TestID & "." & UserName & " : " & paramname)
                    Case "WriteDuration"

                        ' The lower bound is read plus delay while digitizing; with writing on and
                        ' bias off it is raised to a tenth of MinimumWriteTime, so 60 gives 6. The
                        ' upper bound is 10000 in that case, otherwise 100000.
                        If DigitizePulse Then
                            maxperiod = mvarReadDuration + mvarDelayDuration  'don't need to deal with case where delay duration sweep
                        Else
                            maxperiod = 1
                        End If

                        If Not NoWrite And Not BiasOnDuringWrite Then
                            If maxperiod < (QST.TimingParameters.MinimumWriteTime / 10) Then maxperiod = (QST.TimingParameters.MinimumWriteTime / 10)


                            maxwritedur = 10000
                        Else
                            maxwritedur = 100000
                        End If
                        ValidateTestParameter = ValidateItem(thisParam, maxperiod, maxwritedur, TestID & "." & UserName & " : " & paramname)

                    Case "DelayDuration"
                        ValidateTestParameter = ValidateItem(thisParam, 0, DelayDurationMax, TestID & "." & UserName & " : " & paramname)

                    Case "WriteCurrent"
                        ValidateTestParameter = ValidateItem(thisParam, QST.CurPreampParameters.WriteCurrentMin, QST.CurPreampParameters.WriteCurrentMax, TestID & "." & UserName & " : " & paramname)
                    Case "Threshold"
                        ' maxwritedur is reused as the threshold limit: 800 uV without the popcorn
                        ' hardware, otherwise the largest hardware threshold converted to uV and
                        ' rounded to 0.1.
                        If Not Popcrn.Present Then
                            maxwritedur = 800
                        Else
                            maxwritedur = Math.Round(Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0, 1)
                        End If

                        ValidateTestParameter = ValidateItem(thisParam, 0, maxwritedur, TestID & "." & UserName & " : " & paramname)

                    Case "Field"
                        ValidateTestParameter = ValidateItem(thisParam, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)

                    Case "RateThreshold"
                        If Not Popcrn.Present Then
                            maxwritedur = 800
                        Else
                            maxwritedur = Math.Round(Popcrn.RateThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0, 1)
                        End If

                        ValidateTestParameter = ValidateItem(thisParam, 0, maxwritedur, TestID & "." & UserName & " : " & paramname)

                    Case "Cycles"
                        ' Default durations give CShort(100300/70) = 1433 per field pass, so the
                        ' AC limit is 4299. If the durations add up to less than about 3.07 us the
                        ' Short conversion overflows, and the handler returns False.
                        If FieldType = FIELDTYPEAC Then
                            Dim samplesAvail As Integer = CShort((ACFIELDDURATION) / (mvarWriteDuration + mvarDelayDuration + mvarReadDuration + CycleDelayDuration))
                            ValidateTestParameter = ValidateItem(thisParam, 1, samplesAvail * 3, TestID & "." & UserName & " : " & paramname)
                        Else
                            ValidateTestParameter = ValidateItem(thisParam, 1, 65000, TestID & "." & UserName & " : " & paramname)
                        End If
                    Case "Frequency"
                        ' Zero is accepted without a range check on synth hardware at or after
                        ' "I"; otherwise 12.5..400 applies, and 0 fails.
                        If CSng(thisParam) = 0 And Microsoft.VisualBasic.Right(QST.SynthBoardParameters.SynthEE.EEGetReadField(1), 1) >= "I" Then
                            ValidateTestParameter = True
                        Else
                            ValidateTestParameter = ValidateItem(thisParam, 12.5, 400, TestID & "." & UserName & " : " & paramname)
                        End If
                    Case "CycleDelayDuration"
                        ' Uses the same limit as the delay duration.
                        ValidateTestParameter = ValidateItem(thisParam, 0, DelayDurationMax, TestID & "." & UserName & " : " & paramname)

                End Select

        Catch ex As Exception
            ExceptionHandler("ValidateTestParameter", ex, ErrModID)
            ValidateTestParameter = False
            Exit Function
        End Try

    End Function

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, TableName)
    End Function

    ''' <summary>
    ''' Clears every stored result, then lets listeners redraw if requested.
    ''' </summary>
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            ' True narrowed to Short gives -1.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 119
        End Get
    End Property

    ''' <summary>
    ''' Removes this setup's row and the database entries of both stress sets.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, TableName)

        If Not Stress Is Nothing Then
            Stress.DeleteStressFromDB()
        End If
        If Not PreConditioning Is Nothing Then
            PreConditioning.DeleteStressFromDB()
        End If
    End Sub

    ''' <summary>
    ''' Loads this setup's row, first inserting a row with only Setup filled if none exists. Most
    ''' values go straight into backing fields without validation, while Field passes through its
    ''' setter. Stress sets and external sweep parameters are then set up, and RaiseRestoreParams
    ''' tells listeners.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim adaptcol(0) As String
        Dim drpop As OleDbDataReader
        Dim exname As String
        Dim stressName As String
        If Not Dbptr Is Nothing Then
            Try
                Dbptr.Open()
                ' Setup is put into the SQL as an integer.
                Dim ExecQuery As New OleDbCommand("SELECT * FROM Popcorn WHERE Setup=" & CInt(Setup), Dbptr)
                Dim buildexparam As Boolean
                ExecQuery.ExecuteScalar()
                drpop = ExecQuery.ExecuteReader
                ' A new row holds only Setup, so its other columns come from the table's defaults
                ' when the row is read back.
                If Not drpop.Read Then
                    drpop.Close()
                    Dim ExecQuery2 As New OleDbCommand("INSERT INTO Popcorn (Setup) VALUES (" & CInt(Setup) & ")", Dbptr)

                    ExecQuery2.ExecuteNonQuery()
                    ExecQuery.ExecuteNonQuery()
                    drpop = ExecQuery.ExecuteReader
                    drpop.Read()
                End If

                If Not drpop Is Nothing Then
                    mvarCycles = drpop("Cycles")
                    UnivFilter = drpop("Filter")
                    TestMode = drpop.Item("TestMode")
                    mvarWriteCurrent = drpop.Item("WriteCurrent")
                    mvarThreshold = drpop.Item("Threshold")
                    mvarFrequency = drpop.Item("Frequency")
                    mvarWriteDuration = drpop.Item("WriteDuration")
                    mvarDelayDuration = drpop.Item("DelayDuration")
                    mvarReadDuration = drpop.Item("ReadDuration")
                    mvarCycleDelayDuration = drpop.Item("CycleDelayDuration")
                    mvarRateThreshold = drpop.Item("RateThreshold")
                    RateQualify = drpop.Item("RateQualify")
                    AmpQualify = drpop.Item("AmpQualify")
                    MultiEventsPerCycle = drpop.Item("MultiEventsPerCycle")
                    DigitizePulse = drpop.Item("DigitizePulse")
                    Field = drpop.Item("Field")
                    NoWrite = drpop.Item("NoWrite")
                    mvarBiasOnDuringWrite = drpop.Item("BiasOnDuringWrite")
                    MeasureResistance = drpop.Item("MeasureResistance")
                    FieldType = drpop.Item("FieldType")
                    PlotOption = drpop.Item("PlotOption")

                    ' Stored indexes below 10 select a built-in label; otherwise the text column
                    ' is used, and an empty name results when that is null.
                    If CSng(drpop.Item("Sweep1Param")) < 10 Then
                        SweepArray(0).GenParameter = PopSweep.myLabels(drpop("Sweep1Param"))
                    ElseIf Not IsDBNull(drpop.Item("Sweep1ParamText")) Then
                        SweepArray(0).GenParameter = drpop.Item("Sweep1ParamText")
                    Else
                        SweepArray(0).GenParameter = ""
                    End If

                    ' Discrete wins when both flags are set; Enable alone means FixedStep, and
                    ' neither means Off.
                    If CBool(drpop.Item("Sweep1Enable")) And Not CBool(drpop.Item("Sweep1DiscreteEnable")) Then
                        SweepArray(0).GenSweepOption = swArrayItem.SwOption.FixedStep
                    ElseIf drpop.Item("Sweep1DiscreteEnable") Then
                        SweepArray(0).GenSweepOption = swArrayItem.SwOption.Discrete
                    Else
                        SweepArray(0).GenSweepOption = swArrayItem.SwOption.Off
                    End If

                    SweepArray(0).GenFrom = drpop.Item("Sweep1From")
                    SweepArray(0).GenTo = drpop.Item("Sweep1To")
                    SweepArray(0).GenInc = drpop.Item("Sweep1Inc")
                    SweepArray(0).GenDiscrete = drpop("Sweep1Discrete")

                    If CSng(drpop.Item("Sweep2Param")) < 10 Then
                        SweepArray(1).GenParameter = PopSweep.myLabels(drpop.Item("Sweep2Param"))
                    ElseIf Not IsDBNull(drpop.Item("Sweep2ParamText")) Then
                        SweepArray(1).GenParameter = drpop.Item("Sweep2ParamText")
                    Else
                        SweepArray(1).GenParameter = ""
                    End If

                    If CBool(drpop.Item("Sweep2Enable")) And Not CBool(drpop.Item("Sweep2DiscreteEnable")) Then
                        SweepArray(1).GenSweepOption = swArrayItem.SwOption.FixedStep
                    ElseIf drpop.Item("Sweep2DiscreteEnable") Then
                        SweepArray(1).GenSweepOption = swArrayItem.SwOption.Discrete
                    Else
                        SweepArray(1).GenSweepOption = swArrayItem.SwOption.Off
                    End If

                    SweepArray(1).GenFrom = drpop.Item("Sweep2From")
                    SweepArray(1).GenTo = drpop.Item("Sweep2To")
                    SweepArray(1).GenInc = drpop.Item("Sweep2Inc")
                    SweepArray(1).GenDiscrete = drpop.Item("Sweep2Discrete")
                End If


                ' External sweep parameters must be registered before UpdatePopSweepLabel and the
                ' run can refer to them.
                For j As Short = 0 To 1
                    If Not PopSweep.myLabels.Contains(SweepArray(j).GenParameter) Then
                        exname = SweepArray(j).GenParameter
                        If Left(exname, 1) = "[" Then exname = Mid(exname, 2, Len(exname) - 2)

                        stressName = ParseNext(exname, ".")

                        QST.CustomStressParameters.RegisterStressParameter(stressName, exname, adaptcol, False, False)
                    End If
                Next

                UpdatePopSweepLabel()
                PreConditioning.RestoreParameters(TestID, Setup)
                Stress.RestoreParameters(TestID, Setup)
                If buildexparam Then  'haven't store any parameters #s yet
                    StoreParameters()
                End If
                RaiseRestoreParams()
                Exit Sub
            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModID)

                Exit Sub
            Finally
                ' Closes the connection on every path, including the early Exit Sub statements
                ' inside the Try.
                If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Only runs when a head is selected. It saves the defaults and the working fields, validates,
    ''' waits for preheat, builds the result table, sets up hardware and runs single or sweep mode.
    ''' It then records count statistics, best-point sweep values and resistance, grades, logs, and
    ''' restores everything in Finally.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim SWatch As New CStopWatchMM
        ' These locals hide the properties with the same names, so inside RunTest Frequency,
        ' Field, WriteCurrent and the durations mean the saved values, not the test settings.
        Dim ReadBias, Frequency, Field, WriteCurrent, Threshold, MRStart, MREnd, WriteDuration, DelayDuration, ReadDuration As Single
        Dim OrigWriteCurrent As Single
        Dim OrigField As Single
        Dim OrigNoWrite As Boolean
        Dim savedOscSwitch As Boolean
        Dim savedDualChanMode As Boolean
        Dim savedSystemChanged As Boolean
        Dim SWatch2 As New CStopWatchMM
        Dim ocyc As Short
        Dim step0MaxSw1, step0MaxSw2 As Single
        Dim rc As New ResultNet
        Dim rc2 As New ResultNet
        Dim i As Short
        Dim bestsamp As Short
        Dim mcols As DataColumnCollection

        If QST.QuasiParameters.CurrentHead <> -1 Then

            ReadBias = QST.Hardware.GetReadBias(QST.Hardware.MRChannel)
            Frequency = QST.SystemParameters.DefaultWriteFrequency
            Field = QST.SystemParameters.DefaultField
            WriteCurrent = QST.SystemParameters.DefaultWriteCurrent
            OrigWriteCurrent = mvarWriteCurrent
            OrigField = mvarField
            OrigNoWrite = NoWrite
            Threshold = mvarThreshold
            savedOscSwitch = QST.Hardware.OscSwitch
            WriteDuration = mvarWriteDuration
            DelayDuration = mvarDelayDuration
            ReadDuration = mvarReadDuration

            ' Saves the cycle count because GenerateACFieldSweep rewrites mvarCycles during the
            ' run.
            ocyc = mvarCycles
            Try

                SWatch2.Reset()
                QST.Normalization.InitTest(TestID, -1)
                QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)

                savedSystemChanged = QST.SystemParameters.SystemChanged
                savedDualChanMode = QST.Hardware.DualChanMode
                ' Saved here and restored in Finally, since external stress sweeps change these
                ' settings.
                QST.CustomStressParameters.StoreCustomStressParameters(lStressParamLayer)
                ' An Exit Sub inside this Try still runs the Finally block, so stress and hardware
                ' state are restored even when validation fails.
                If Not ValidateTestParameters() Then Exit Sub
                QST.Hardware.DualChanMode = False

                SetPopcornParams()

                'waiting for preheat to complete


                Do

                    System.Windows.Forms.Application.DoEvents()

                Loop While QST.GetMainModNew.tmrPreHeatEnabled


                ' Result columns are the count and then the two sweep parameter names; a repeated
                ' name gets "_" added because a DataColumnCollection cannot hold two columns with
                ' the same name.
                mcols = rc.Data.Columns
                mcols.Clear()
                mcols.Add(TableName, GetType(Integer))
                mcols.Add(SweepArray(0).GenParameter, GetType(Single))
                If SweepArray(0).GenParameter = SweepArray(1).GenParameter Then
                    mcols.Add(SweepArray(1).GenParameter & "_", GetType(Single))
                Else
                    mcols.Add(SweepArray(1).GenParameter, GetType(Single))
                End If
                mcols = Nothing
                mcols = rc2.Data.Columns
                mcols.Clear()
                mcols.Add(TableName, GetType(Integer))
                mcols.Add(SweepArray(0).GenParameter, GetType(Single))
                If SweepArray(0).GenParameter = SweepArray(1).GenParameter Then
                    mcols.Add(SweepArray(1).GenParameter & "_", GetType(Single))
                Else
                    mcols.Add(SweepArray(1).GenParameter, GetType(Single))
                End If
                mcols = Nothing


                If QST.OptionsParameters.AutoClearResults Then ClearResults()

                Stress.RunStress(1)
                PreConditioning.RunStress(1)

                QST.QstStatus.Message = "Running " & TestIDandSetup

                ' Sensors are off during the measurement and turned back on in Finally.
                QST.Hardware.SensorsEnabled = False
                SWatch.Reset()

                'start test
                PreConditioning.RunStress(3)

                If MeasureResistance Then
                    MRStart = QST.QSTHardware.HReadRes(QST.SystemParameters.MRChannel, 10)
                End If
                ' High-voltage preamp mode is off for the test and turned back on afterwards.
                QST.Hardware.PreampABHV(False)

                ' A zero frequency leaves the synth frequency unchanged and marks the run as DC
                ' write.
                If Not mvarFrequency = 0 Then
                    QST.SynthBoardParameters.Frequency = mvarFrequency
                    DCWrite = False
                Else
                    DCWrite = True
                End If


                UnivInterf.Filter = UnivFilter
                QST.Hardware.PrWriteCurrent = mvarWriteCurrent

                ' Thresholds are converted from uV using the preamp gain, so 50 uV at gain 200
                ' gives 0.01; with a gain of 0 the previous hardware thresholds stay in place.
                If Popcrn.PreampRdxRdyGain Then Popcrn.RateThreshold = (mvarRateThreshold / 1000000.0) * Popcrn.PreampRdxRdyGain

                If Popcrn.PreampRdxRdyGain Then Popcrn.AmpThreshold = (mvarThreshold / 1000000.0) * Popcrn.PreampRdxRdyGain

                SetProperClampDelay(NoWrite)

                Popcrn.OperMode = 3


                ' The field is set before GenerateRunSeqNew, so an AC field has already updated
                ' mvarCycles when the sequence is built.
                If FieldType = FIELDTYPEDC Then
                    QST.Hardware.SetField(0, mvarField)
                Else
                    GenerateACFieldSweep(mvarField)
                End If

                Dim maxAmpRes As Short = gMath.DigitsAfterDecimal(Popcrn.GetAmpThresholdResolution)
                ' The snapshot records the parameters as set before any sweep changes them.
                TakeParameterSnapShot(rc)

                QST.SynthBoardParameters.GenerateRunSeqNew(Me)
                ' Nothing arrays clear the raw-data plot before the first capture.
                RaiseEvent NewRawDataAvailable(Nothing, 0, Nothing, Nothing, 0, 0)

                ' The newest result goes to index 0, which GetSeriesColor reaches as Ridx 1.
                colResults.Insert(0, rc)
                prBarPoint = 0
                Select Case TestMode
                    Case PopTestMode.POPCORNSINGLE

                        rc.Tag = 1
                        DoRunPopcornTest(rc, QST.Hardware.PrWriteCurrent, QST.SynthBoardParameters.Frequency)
                    Case PopTestMode.POPCORNSWEEP

                        ' Must run before DoRunSweep; Tag holds the series count used for
                        ' colouring.
                        SetSweepValArray()
                        rc.Tag = NumSeries
                        ' With both sweeps Off nothing is measured and Finally runs. With one
                        ' sweep, DetermineSw2 fills the other column with the current value of its
                        ' parameter. With both, sweep 1 drives sweep 0.
                        If SweepArray(0).GenSweepOption = swArrayItem.SwOption.Off And SweepArray(1).GenSweepOption = swArrayItem.SwOption.Off Then
                            Exit Sub
                        ElseIf CBool(SweepArray(0).GenSweepOption) And SweepArray(1).GenSweepOption = swArrayItem.SwOption.Off Then
                            DoRunSweep(rc, 0, False, ocyc, DetermineSw2(1))
                        ElseIf SweepArray(0).GenSweepOption = swArrayItem.SwOption.Off And CBool(SweepArray(1).GenSweepOption) Then
                            DoRunSweep(rc, 1, False, ocyc, DetermineSw2(0))
                        ElseIf CBool(SweepArray(0).GenSweepOption) And CBool(SweepArray(1).GenSweepOption) Then
                            DoRunSweep(rc, 1, True, ocyc)
                        End If


                        If Not AbortTest Then
                            RaiseNewDataAvailable(colResults.Count, 0, -1, 0)
                        End If

                End Select


                QST.Hardware.PreampABHV(True)
                ' Adds the count statistics from data column 0 before the best point is looked up.
                rc.AddResult(myNV.pop, 0, 1, True)
                rc.CalcStats("data")

                Stress.RunStress(2)

                QST.Hardware.SetBias(QST.Hardware.MRChannel, ReadBias)
                QST.Hardware.SetField(0, Field)
                If TestMode = PopTestMode.POPCORNSWEEP Then
                    ' After a register sweep, every register in the image read during validation
                    ' is written back; Finally does this again.
                    If (SweepArray(0).GenParameter = PopSweep.SETREGVAL And CBool(SweepArray(0).GenSweepOption)) Or (SweepArray(1).GenParameter = PopSweep.SETREGVAL And CBool(SweepArray(1).GenSweepOption)) Then

                        For i = 0 To PopPreampRegImg.Rows.Count - 1
                            QST.CurPreampParameters.InterfaceObj.SetRegister(Int32.Parse(PopPreampRegImg.Rows(i)(0).ToString, System.Globalization.NumberStyles.HexNumber), Int32.Parse(PopPreampRegImg.Rows(i)(1).ToString, System.Globalization.NumberStyles.HexNumber))

                        Next
                    End If
                End If
                If MeasureResistance Then
                    MREnd = QST.Hardware.HReadRes(QST.SystemParameters.MRChannel, 10)
                End If

                ' Finds the row with the highest count (the first one on ties), then replaces the
                ' count with that row's sweep values: rows (3,20,0), (7,25,0), (5,30,0) give
                ' MaxSw1 25 and MaxSw2 0.
                step0MaxSw1 = rc.Data.Rows(0)(0)

                For i = 0 To rc.Data.Rows.Count - 1
                    If CSng(rc.Data.Rows(i)(0)) > step0MaxSw1 Then
                        step0MaxSw1 = rc.Data.Rows(i)(0)
                        bestsamp = i
                    End If
                Next
                If IsDBNull(rc.Data.Rows(bestsamp).Item(1)) = False Then step0MaxSw1 = rc.Data.Rows(bestsamp).Item(1)
                If IsDBNull(rc.Data.Rows(bestsamp).Item(2)) = False Then step0MaxSw2 = rc.Data.Rows(bestsamp).Item(2)

                ' Without MeasureResistance both readings stay 0, so all three resistance results
                ' are 0.
                rc.AddResult(myNV.MRRStart, Math.Round(MRStart, 2), 1, False)
                rc.AddResult(myNV.MRREnd, Math.Round(MREnd, 2), 1, False)
                rc.AddResult(myNV.MRDelta, Math.Round(MREnd - MRStart, 3), 1, False)

                rc.AddResult(myNV.MaxSw1, Math.Round(step0MaxSw1, 3), 1, False)
                rc.AddResult(myNV.MaxSw2, Math.Round(step0MaxSw2, 3), 1, False)

                QST.Normalization.AddResultforRecordNET(TestID, Setup, "", rc)

                QST.GradingParameters.GradeTestNet(Me, 0)


                rc.AddInfo(Me, SWatch.ElapsedMilliseconds * 0.001, QST.QuasiParameters.CurInfo)

                RaiseNewInfoAvailable()
                RaiseNewDataAvailable(colResults.Count, 0, -1, 0)

                RaiseNewResultsAvailable(New Integer(0) {})
                QST.SystemParameters.SystemChanged = savedSystemChanged

                ' Results are logged only for a run that was not aborted and outside production
                ' mode.
                If Not AbortTest Then
                    If Not QST.QuasiParameters.ProductionMode Then
                        QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
                    End If
                End If
                Exit Sub
            Catch ex As Exception
                ExceptionHandler("RunTest", ex, ErrModID)
                Exit Sub
            Finally
                ' Restores state on every path after the head check. Stress end handling runs
                ' again here, and the hardware gets the default bias, frequency, field and write
                ' current saved at the start.
                Try
                    PreConditioning.RunStress(2)
                    Stress.RunStress(2)
                    QST.CustomStressParameters.RestoreCustomStressParameters(lStressParamLayer)

                    QST.Hardware.PreampABHV(True)
                    QST.Hardware.DualChanMode = savedDualChanMode
                    Popcrn.ClampDelay = 0
                    QST.Hardware.SetBias(QST.Hardware.MRChannel, ReadBias)

                    QST.SynthBoardParameters.Frequency = Frequency
                    QST.Hardware.SetField(0, Field)


                    QST.Hardware.PrWriteCurrent = WriteCurrent

                    ' Sweeps and the AC field setup change these fields directly, so the values
                    ' saved at the start are written back without validation.
                    mvarWriteDuration = WriteDuration
                    mvarDelayDuration = DelayDuration
                    mvarReadDuration = ReadDuration
                    mvarThreshold = Threshold
                    mvarCycles = ocyc
                    mvarWriteCurrent = OrigWriteCurrent
                    mvarField = OrigField
                    NoWrite = OrigNoWrite
                    QST.Hardware.OscSwitch = savedOscSwitch
                    QST.Hardware.SensorsEnabled = True
                    If TestMode = PopTestMode.POPCORNSWEEP Then
                        If (SweepArray(0).GenParameter = PopSweep.SETREGVAL And CBool(SweepArray(0).GenSweepOption)) Or (SweepArray(1).GenParameter = PopSweep.SETREGVAL And CBool(SweepArray(1).GenSweepOption)) Then

                            For i = 0 To PopPreampRegImg.Rows.Count - 1
                                QST.CurPreampParameters.InterfaceObj.SetRegister(Int32.Parse(PopPreampRegImg.Rows(i)(0).ToString, System.Globalization.NumberStyles.HexNumber), Int32.Parse(PopPreampRegImg.Rows(i)(1).ToString, System.Globalization.NumberStyles.HexNumber))

                            Next
                        End If
                    End If

                    QST.SystemParameters.SystemChanged = savedSystemChanged

                Catch ex As Exception
                    ExceptionHandler("RunTest2", ex, ErrModID)
                End Try

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Records all registered parameters, the settings of each enabled sweep, and both stress sets
    ''' under their IDs.
    ''' </summary>
    Public Sub TakeParameterSnapShot(ByVal rslt As ResultNet)
        rslt.AddParameters(colParameters)
        If SweepArray(0).GenSweepOption = swArrayItem.SwOption.FixedStep Then
            rslt.AddParameter("Sweep1 Parameter", SweepArray(0).GenParameter)
            rslt.AddParameter("Sweep1 From", SweepArray(0).GenFrom)
            rslt.AddParameter("Sweep1 To", SweepArray(0).GenTo)
            rslt.AddParameter("Sweep1 Inc", SweepArray(0).GenInc)

        ElseIf SweepArray(0).GenSweepOption = swArrayItem.SwOption.Discrete Then
            rslt.AddParameter("Sweep1 Parameter", SweepArray(0).GenParameter)
            rslt.AddParameter("Sweep1 Discrete Vals", SweepArray(0).GenDiscrete)

        End If
        If SweepArray(1).GenSweepOption = swArrayItem.SwOption.FixedStep Then
            rslt.AddParameter("Sweep2 Parameter", SweepArray(1).GenParameter)
            rslt.AddParameter("Sweep2 From", SweepArray(1).GenFrom)
            rslt.AddParameter("Sweep2 To", SweepArray(1).GenTo)
            rslt.AddParameter("Sweep2 Inc", SweepArray(1).GenInc)

        ElseIf SweepArray(1).GenSweepOption = swArrayItem.SwOption.Discrete Then
            rslt.AddParameter("Sweep2 Parameter", SweepArray(1).GenParameter)
            rslt.AddParameter("Sweep2 Discrete Vals", SweepArray(1).GenDiscrete)

        End If


        rslt.AddStressParameters(Stress, Stress.ID)
        rslt.AddStressParameters(PreConditioning, PreConditioning.ID)

    End Sub
    ''' <summary>
    ''' Both stress sets take this test's setup number and ID before they bind to the new database.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try

            GenericSetDBase(Dbptr, NewDBase)
            Stress.OwnerSetupNumber = Setup
            Stress.OwnerTestID = TestID
            Stress.SetDBase(NewDBase)
            PreConditioning.OwnerSetupNumber = Setup
            PreConditioning.OwnerTestID = TestID

            PreConditioning.SetDBase(NewDBase)

        Catch ex As Exception
            ExceptionHandler("SetDBase", ex, ErrModID)
        End Try

    End Sub


    ''' <summary>
    ''' True only when tester hardware is present but the popcorn unit or the synth board is
    ''' missing; without tester hardware it reports False.
    ''' </summary>
    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            Return (QST.QSTHardware.Present And (Not Popcrn.Present Or Not QST.SynthBoardParameters.Present))
        End Get
    End Property

    ''' <summary>
    ''' Writes the current settings into this setup's row, adding one if the fill finds none, then
    ''' saves both stress sets. The update runs in its own Try, so it is still attempted after a
    ''' failure while filling the row.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Not Dbptr Is Nothing Then
            Dim adapt As New DataTable
            Dim dradapt As New OleDbDataAdapter("SELECT * FROM Popcorn WHERE Setup=" & CInt(Setup), Dbptr)
            Dim builder As New OleDbCommandBuilder(dradapt)
            ' Brackets quote column names in the generated commands; the builder also supplies the
            ' insert command used for a newly added row.
            builder.QuotePrefix = "["
            builder.QuoteSuffix = "]"
            Dim drow As DataRow
            Try
                Dbptr.Open()
                dradapt.UpdateCommand = builder.GetUpdateCommand
                If dradapt.Fill(adapt) = 0 Then adapt.Rows.Add()
                drow = adapt.Rows(0)
                drow("Setup") = Setup

                drow("Cycles") = Cycles
                drow("Filter") = UnivFilter
                drow("TestMode") = TestMode
                drow("WriteCurrent") = WriteCurrent
                drow("Threshold") = Threshold
                drow("Frequency") = Frequency
                drow("WriteDuration") = WriteDuration
                drow("DelayDuration") = DelayDuration
                drow("CycleDelayDuration") = CycleDelayDuration
                drow("ReadDuration") = ReadDuration
                drow("RateThreshold") = RateThreshold
                drow("AmpQualify") = AmpQualify
                drow("RateQualify") = RateQualify
                drow("DigitizePulse") = DigitizePulse
                drow("MultiEventsPerCycle") = MultiEventsPerCycle

                drow("Field") = Field
                drow("RateThreshold") = RateThreshold
                drow("NoWrite") = NoWrite
                drow("BiasOnDuringWrite") = BiasOnDuringWrite

                drow("MeasureResistance") = MeasureResistance

                ' Storing 10 makes RestoreParameters take the name from the text column rather
                ' than from a myLabels index.
                drow("Sweep1Param") = 10
                drow("Sweep1ParamText") = SweepArray(0).GenParameter
                ' At most one of the Enable and DiscreteEnable flags is True, matching how
                ' RestoreParameters reads them back.
                drow("Sweep1Enable") = SweepArray(0).GenSweepOption = swArrayItem.SwOption.FixedStep
                drow("Sweep1From") = SweepArray(0).GenFrom
                drow("Sweep1To") = SweepArray(0).GenTo
                drow("Sweep1Inc") = SweepArray(0).GenInc
                drow("Sweep1Discrete") = SweepArray(0).GenDiscrete
                drow("Sweep1DiscreteEnable") = SweepArray(0).GenSweepOption = swArrayItem.SwOption.Discrete
                drow("Sweep2Param") = 10
                drow("Sweep2ParamText") = SweepArray(1).GenParameter
                drow("Sweep2Enable") = SweepArray(1).GenSweepOption = swArrayItem.SwOption.FixedStep
                drow("Sweep2From") = SweepArray(1).GenFrom
                drow("Sweep2To") = SweepArray(1).GenTo
                drow("Sweep2Inc") = SweepArray(1).GenInc
                drow("Sweep2Discrete") = SweepArray(1).GenDiscrete
                drow("Sweep2DiscreteEnable") = SweepArray(1).GenSweepOption = swArrayItem.SwOption.Discrete

                drow("FieldType") = FieldType
                drow("PlotOption") = PlotOption


            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModID)
            End Try

            Try
                dradapt.Update(adapt)

                PreConditioning.StoreParametersNew(TestID, Setup)
                Stress.StoreParametersNew(TestID, Setup)
            Catch ex As Exception
                ExceptionHandler("StoreParameters2", ex, ErrModID)
                Exit Sub
            Finally
                Dbptr.Close()
            End Try
        End If
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Colours series by luminosity: Ridx is 1-based, and the result's Tag (its series count)
    ''' divides 240 into steps for dataColIDX, with hue and saturation fixed.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        Dim BaseColorArray() As System.Drawing.Color
        Dim RColor As Integer
        Dim sCol As UInt32
        Dim luminosity, saturation, hue As Byte
        Try
            ReDim BaseColorArray(5)

            BaseColorArray(0) = Drawing.Color.Blue
            BaseColorArray(1) = Drawing.Color.Lime
            BaseColorArray(2) = Drawing.Color.Red
            BaseColorArray(3) = Drawing.Color.Orange
            BaseColorArray(4) = Drawing.Color.Cyan
            BaseColorArray(5) = Drawing.Color.Turquoise

            Ridx = Ridx - 1


            Dim vert As Short = colResults.Item(Ridx).Tag

            sCol = BitConverter.ToUInt32(BitConverter.GetBytes(gMath.RGBtoHLS(BaseColorArray(Ridx Mod 6).ToArgb)), 0)


            hue = sCol And 255L
            saturation = (sCol >> 8) And 255L
            luminosity = (sCol >> 16) And 255L


            ' A Tag of 4 and dataColIDX 2 give luminosity 120; hue 240 and saturation 80 replace
            ' the values taken from the base colour.
            luminosity = 240.0 / (vert) * dataColIDX
            saturation = 80
            hue = 240


            RColor = gMath.HLStoRGB(luminosity, saturation, hue)
            cl = System.Drawing.Color.FromArgb(RColor)

            LineType = 0


        Catch ex As Exception
            ExceptionHandler("GetSeriesColor", ex, ErrModID)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Reports the current value of the parameter that is not being swept, so the fixed column of
    ''' each row shows the real setting. NoWrite gives -1 or 0, and register and external parameters
    ''' give 0.
    ''' </summary>
    Private Function DetermineSw2(ByVal swpIdx As Integer) As Single
        Dim Sw2 As Single

        Select Case SweepArray(swpIdx).GenParameter
            Case PopSweep.WRITECURRENT

                Sw2 = QST.Hardware.PrWriteCurrent

            Case PopSweep.FREQUENCY
                If Not DCWrite Then
                    Sw2 = QST.SynthBoardParameters.Frequency
                Else
                    Sw2 = 0
                End If


            Case PopSweep.AMPTHR
                Dim DigitsAfterDecimal As Short = gMath.DigitsAfterDecimal(Popcrn.GetAmpThresholdResolution)
                Sw2 = Math.Round(Popcrn.AmpThreshold * 1000000.0 / Popcrn.PreampRdxRdyGain, DigitsAfterDecimal)

            Case PopSweep.READBIAS

                Sw2 = QST.Hardware.GetBias(QST.Hardware.MRChannel)

            Case PopSweep.WRITEDURATION
                Sw2 = WriteDuration

            Case PopSweep.DELAYDURATION
                Sw2 = DelayDuration

            Case PopSweep.READDURATION
                Sw2 = ReadDuration
            Case PopSweep.NOWRITE
                Sw2 = NoWrite
            Case PopSweep.SETREGVAL
                Sw2 = 0
            Case Else
                Sw2 = 0
        End Select

        Return Sw2

    End Function


    Public Property AmpQualDelay As Single = 0
    Public Property TotCurves As Integer

    ''' <summary>
    ''' Adds whole field passes of CShort(100300 / cycle time) samples until they cover mvarCycles,
    ''' returning the pass count and giving the total back through popcycles. At 70 us per cycle,
    ''' 1000 cycles needs one pass and 1433 samples, and 3000 cycles needs three passes and 4299
    ''' samples.
    ''' </summary>
    Private Function Calcfieldcycles(ByRef popcycles As Integer) As Single
        Dim ACFieldCycles As Short = 1
        Dim ACsamplecycles As Integer
        'This code basically determines the number of field cycles and the number of sequence runs
        'The field cyles determines the time of the triangle wave and the number of events recorded.
        ACsamplecycles = CShort((ACFIELDDURATION) / (mvarWriteDuration + mvarDelayDuration + mvarReadDuration + CycleDelayDuration))
        ACFieldCycles = 1

        Do While ACsamplecycles < mvarCycles
            ACFieldCycles = ACFieldCycles + 1
            ACsamplecycles = ACsamplecycles + CShort((ACFIELDDURATION) / (mvarWriteDuration + mvarDelayDuration + mvarReadDuration + CycleDelayDuration))
        Loop
        If ACFieldCycles > 3 Then ACFieldCycles = 3 'max 10 sec triangle wait b/c of 10s max req bleed off time
        ' popcycles keeps the full total even when the pass count is capped at 3.
        popcycles = ACsamplecycles


        Return ACFieldCycles
    End Function
    ''' <summary>
    ''' Sets mvarCycles to the rounded-up sample count and drives a triangle wave at passes + 0.51,
    ''' with the polarity of the current head. One pass gives 1.51 and a pattern length of CInt(151)
    ''' = 151 ms; three give 3.51 and 351 ms.
    ''' </summary>
    Private Sub GenerateACFieldSweep(ByVal FieldMag As Single)
        Dim ACsamplecycles As Integer

        Dim ACFieldCycles As Integer
        Dim Fieldfrequency As Double ' this is in cycles per second 10 is the smallest one can make it.  
        Dim HalfPeriodMS As Double = 180 'this depends on the sample at hand
        ACFieldCycles = CInt(Calcfieldcycles(ACsamplecycles))
        ' RunTest restores the original cycle count from its saved copy in Finally.
        mvarCycles = ACsamplecycles
        Fieldfrequency = ACFieldCycles + 0.51
        QST.Hardware.GenerateTriangleWaveFreq(Fieldfrequency, FieldMag, 10, HalfPeriodMS, QST.QuasiParameters.GetFieldPolarity(QST.QuasiParameters.CurrentHead))
        PatGenSeqLengthMS = CInt(1000 * Fieldfrequency / 10)
    End Sub
End Class
