' Runs a resistance sampling test. It repeatedly measures one element for Cycles samples and
' writes each sample as a row of sample number, resistance, voltage, current and contact into a
' ResultNet table. The element is a 14- or 16-bit reader, an aux point, an ELG, the writer, a DC
' channel or a custom pin-mux channel. RunTest saves the board's ADC, gain and mux state, builds
' the table, and dispatches on TestType to one of four Measure routines; the routines change bias,
' pins and mux and put them back. It then computes stats, grades and logs, and restores the saved
' state in Finally. Parameters persist per Setup in an OleDb table; setup 0 never touches the
' database.
Option Explicit On
Imports System.Data.OleDb
Imports Quasi97.cls2xBarG3
Imports Q97Shared
Public Class clsRSamplingTest
    Inherits Quasi97.clsQSTTestNET
    ''' <summary>
    ''' Table holding one parameter row per setup, keyed by its Setup column; every SQL statement
    ''' and the shared generic record helpers use it.
    ''' </summary>
    Private myTable As String = "2xBarG3_RSampling"
    ''' <summary>
    ''' Values 0 to 8 index BaseTestTypes. TypeName (9) is the first slot of the custom pin-mux
    ''' channels that RebuildTypes appends, so type 9 + k names MuxTestTypes(k).
    ''' </summary>
    Public Enum eTestTypes As Byte
        reader14 = 0
        reader16 = 1
        aux = 2
        elga = 3
        elgb = 4
        WriterRes = 5
        elgc = 6
        elgd = 7
        channel = 8
        TypeName = 9
    End Enum

    ''' <summary>
    ''' Column order of every result row: the Measure routines fill tmprow.Item(0) to Item(4) in
    ''' exactly this order, matching the columns RunTest creates.
    ''' </summary>
    Private Enum RawDataCols As Int16
        Sample = 0
        Res = 1
        Volt = 2
        Cur = 3
        Contact = 4
    End Enum

    ''' <summary>
    ''' Indices into BiasRanges. The extr aliases share values with r50 to r2, so the 100/40/10/4 mA
    ''' labels shown when feature bit 16 is set map to the same stored indices and the same
    ''' NewBiasRange modes.
    ''' </summary>
    Public Enum eBiasranges As Byte
        rSystem = 0
        r50 = 1
        r20 = 2
        r5 = 3
        r2 = 4
        r5V = 5
        extr100 = r50
        extr40 = r20
        extr10 = r5
        extr4 = r2
    End Enum
    ''' <summary>
    ''' Setup and MeasureGain values of the static writer resistance test: setup 0 keeps no record and
    ''' skips grading and logging; gain 3 (+/- 1000 mV) is the ResistanceGainSelect 1 that
    ''' MeasureWriterResistance selects.
    ''' </summary>
    Public Enum eSetup As Int16
        SingleSided = 0
    End Enum
    Public Enum eGain As Int16
        G150u = 3
    End Enum
    ''' <summary>
    ''' Prefix passed to Main.ExceptionHandler so logged errors can be traced to this class.
    ''' </summary>
    Private Const ErrModID As String = "clsRSampling: "
    ''' <summary>
    ''' Column captions and result names. The single instance is registered through
    ''' RegisterResults2, used as the DataTable column names and passed to AddResult2, so all three
    ''' uses must keep the same strings.
    ''' </summary>
    Public Class NVRes
        Public Res As String = "Resistance (Ohm)"
        Public Volt As String = "Voltage (mV)"
        Public Curr As String = "Current (mA)"
        Public Cont As String = "Contact (Ohm)"
    End Class
    Private nvResObj As New NVRes
    Private Dbptr As OleDbConnection
    ''' <summary>
    ''' Stress steps that RunTest runs at stages 1, 3 and 2, and that are stored, restored and
    ''' deleted together with this test's parameter row.
    ''' </summary>
    Public Stress As New Quasi97.clsStress With {.ID = "Stress"}
    Private mvarBias As Single 'bias current or voltage
    ''' <summary>
    ''' Index into BiasRanges. 0 (system default) means the Measure routines leave the hardware bias
    ''' range and bias as they are.
    ''' </summary>
    Private mvarBiasRange As Int16    'bias current range
    ''' <summary>
    ''' Index into measGains. 0 leaves ResistanceGainSelect untouched; 1 to 5 are mapped to a
    ''' hardware gain select by each Measure routine.
    ''' </summary>
    Private mvarMeasureGain As Int16
    Private mvarTestType As eTestTypes
    Private mvarTestTypeName As String = ""
    Private mvarAverages As Int16
    Private mvarField As Single
    Private mvarCycles As Int16
    Private mvarCycleDelay As Single
    ''' <summary>
    ''' Order must match eTestTypes 0 to 8, because TestType values index the TestTypes list built
    ''' from this array.
    ''' </summary>
    Private BaseTestTypes() As String = {"Read Head (14-Bit)", "Read Head (16-Bit)", "Aux Point", "ELG A", "ELG B", "Write Head", _
      "ELG C", "ELG D (G3B)", "Channel"}
    ''' <summary>
    ''' User names of custom channels, in ChannelManager order; position k belongs to test type
    ''' TypeName + k.
    ''' </summary>
    Private MuxTestTypes As New List(Of String)
    Public TestTypes() As String
    Public BiasRanges() As String
    Public measGains() As String = {"System Default", "+/- 6500 mV", "+/- 3000 mV", "+/- 1000 mV", "+/- 300 mV", _
                                    "+/- 100 mV"}
    ''' <summary>
    ''' When True, the aux/ELG and reader routines take an extra 2-point reading per sample and fill
    ''' the contact column; the writer and channel routines always write 0 there.
    ''' </summary>
    Public Use2PT As Boolean
    ''' <summary>
    ''' Selects what Bias means: 0 is a current setpoint checked against hardware bias limits, 1 is
    ''' a voltage target from 1 to MaxVoltage that the routines reach by iterating the bias.
    ''' </summary>
    Public voltcurSelect As Int16 = 0    'use voltage bias when 1
    ''' <summary>
    ''' Wait before the first sample, compared against the same stopwatch ElapsedTime as CycleDelay,
    ''' so it is in the same units.
    ''' </summary>
    Public FirstPtDelay As Single = 30
    ''' <summary>
    ''' When True, RunTest neither applies Field before measuring nor returns to the system default
    ''' field afterwards.
    ''' </summary>
    Public DontChangeField As Boolean = False
    ''' <summary>
    ''' Shared ID returned by TestID and given to Stress as its owner test ID, so all instances
    ''' share one name in the database and normalization.
    ''' </summary>
    Public Shared SharedTestID As String = "R-Sampling Test"
    Public Property CycleDelay() As Single
        Get
            Return mvarCycleDelay
        End Get
        Set(ByVal value As Single)
            ' Accepts 0 to 100; if ValidateItem rejects a value, the previous delay is kept.
            If ValidateItem(value, 0, 100) Then
                mvarCycleDelay = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting the type also sets the channel interface the framework must provide ("iResChannel"
    ''' only for the channel type) and refreshes TestTypeName from TestTypes. TestTypes must already
    ''' be built and the value must be within it, or the lookup throws.
    ''' </summary>
    Public Property TestType() As eTestTypes
        Get
            Return mvarTestType
        End Get
        Set(ByVal value As eTestTypes)
            mvarTestType = value
            ' RestoreParameters writes mvarTestType directly, so this interface requirement is set
            ' only when the property itself is assigned.
            If value = eTestTypes.channel Then
                RequiredChannelInterface = New String() {"iResChannel"}
            Else
                RequiredChannelInterface = New String() {}
            End If
            TestTypeName = TestTypes(value)
        End Set
    End Property

    Public Property TestTypeName() As String
        Get
            Return mvarTestTypeName
        End Get
        Set(ByVal value As String)
            mvarTestTypeName = value
        End Set
    End Property

    Public Property BiasRange() As Int16
        Get
            Return mvarBiasRange
        End Get
        Set(ByVal value As Int16)
            ' The 14-bit reader accepts only 0 or 1: for example 3 becomes 1. Every other type
            ' accepts 0 to 4 and keeps the old range on rejection.
            Select Case mvarTestType
                Case eTestTypes.reader14
                    mvarBiasRange = value Mod 2
                Case Else
                    If ValidateItem(value, 0, 4) Then
                        mvarBiasRange = value
                    End If
            End Select
        End Set
    End Property

    Public Property Bias() As Single
        Get
            Return mvarBias
        End Get
        Set(ByVal value As Single)
            ' The allowed range depends on the current test type, voltcurSelect, BiasRange
            ' (through NewBiasRange) and, in voltage mode, MeasureGain through MaxVoltage. Those
            ' must be set first, or a valid value can be rejected. A rejected value leaves the
            ' previous bias in place.
            Select Case mvarTestType
                Case eTestTypes.reader14
                    If voltcurSelect = 0 Then
                        If ValidateItem(value, -20, 20) Then
                            mvarBias = value
                        End If
                    Else
                        If ValidateItem(value, 1, MaxVoltage) Then
                            mvarBias = value
                        End If
                    End If

                ' Aux points and all custom mux types (which RunTest measures as aux) are limited
                ' to plus or minus the HeadA aux bias maximum for the selected range.
                Case eTestTypes.aux, Is >= eTestTypes.TypeName
                    If voltcurSelect = 0 Then
                        If ValidateItem(value, -Main.QST.Barx2G3Parameters.AuxBiasMaxVal(eDACCHAN.HeadACoarse, NewBiasRange(mvarBiasRange)), Main.QST.Barx2G3Parameters.AuxBiasMaxVal(eDACCHAN.HeadACoarse, NewBiasRange(mvarBiasRange)), "") Then
                            mvarBias = value
                        End If
                    Else
                        If ValidateItem(value, 1, MaxVoltage) Then
                            mvarBias = value
                        End If
                    End If

                Case eTestTypes.reader16
                    If voltcurSelect = 0 Then
                        If ValidateItem(value, -Main.QST.Barx2G3Parameters.AuxBiasMaxVal(eDACCHAN.ELGACoarse, NewBiasRange(mvarBiasRange)), Main.QST.Barx2G3Parameters.AuxBiasMaxVal(eDACCHAN.HeadACoarse, NewBiasRange(mvarBiasRange))) Then
                            mvarBias = value
                        End If
                    Else
                        If ValidateItem(value, 1, MaxVoltage) Then
                            mvarBias = value
                        End If
                    End If
                Case eTestTypes.elga, eTestTypes.elgb, eTestTypes.elgc, eTestTypes.elgd
                    If voltcurSelect = 0 Then
                        If ValidateItem(value, -Main.QST.Barx2G3Parameters.AuxBiasMaxVal(eDACCHAN.ELGACoarse, NewBiasRange(mvarBiasRange)), Main.QST.Barx2G3Parameters.AuxBiasMaxVal(eDACCHAN.HeadACoarse, NewBiasRange(mvarBiasRange))) Then
                            mvarBias = value
                        End If
                    Else
                        If ValidateItem(value, 1, MaxVoltage) Then
                            mvarBias = value
                        End If
                    End If
                ' The channel type asks the live iResChannel registered under this test's Key to
                ' validate the bias, so that channel must exist in ChannelManager when Bias is
                ' set.
                Case eTestTypes.channel
                    If voltcurSelect = 0 Then
                        If DirectCast(Main.QST.ChannelManager.myChannel(Key), Q97Shared.iResChannel).ValidateBias(value, "") Then
                            mvarBias = value
                        End If
                    Else
                        If ValidateItem(value, 1, MaxVoltage) Then
                            mvarBias = value
                        End If
                    End If
            End Select
        End Set
    End Property

    Public Property Averages() As Int16
        Get
            Return mvarAverages
        End Get
        Set(ByVal value As Int16)
            ' Averages per hardware read, from 10 to 255; the value is passed directly to every
            ' HReadLoGain and MeasureR call.
            If ValidateItem(value, 10, 255, "Averages") Then
                mvarAverages = value
            End If
        End Set
    End Property

    Public Overrides Property Cycles() As Integer
        Get
            Return mvarCycles
        End Get
        Set(ByVal value As Integer)
            ' Values above 16000 are clamped before the narrowing to Int16, so large counts such
            ' as 20000 become 16000 instead of overflowing; ValidateItem then checks 1 to 16000.
            If value > 16000 Then
                value = 16000
            End If
            Dim val As Int16 = value
            If ValidateItem(val, 1, 16000) Then
                mvarCycles = val
            End If
        End Set
    End Property
    Public Property Field() As Single
        Get
            Return mvarField
        End Get
        Set(ByVal value As Single)
            ' Field in Oe, limited to plus or minus the system MaximumField.
            If ValidateItem(value, -Main.QST.SystemParameters.MaximumField, Main.QST.SystemParameters.MaximumField, "Magnetic Field") Then
                mvarField = value
            End If
        End Set
    End Property
    Public Property MeasureGain() As Int16
        Get
            Return mvarMeasureGain
        End Get
        Set(ByVal value As Int16)
            ' 0 to 5, matching the six measGains labels.
            If ValidateItem(value, 0, 5) Then
                mvarMeasureGain = value
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            ' Reported unavailable only when QST hardware is present but the 2xBar G3 board is
            ' not; with no hardware present the test stays available.
            Return Main.QST.QSTHardware.Present And Not Main.QST.Barx2G3Parameters.Present
        End Get
    End Property

    ''' <summary>
    ''' Full-scale limit for voltage mode and for the iteration tolerance. With an explicit gain 1
    ''' to 5 it returns 5000, 3000, 1000, 300 or 100; with gain 0 it maps the system ResGain 0 to 4
    ''' to 3000, 1000, 300, 100 or 5000. Anything else gives 0, which makes the voltage-mode Bias
    ''' range 1 to 0. Example: MeasureGain 3 gives 1000, so the routines' deltaV is 1000/32768 ≈
    ''' 0.0305.
    ''' </summary>
    Private Function MaxVoltage() As Single
        If MeasureGain > 0 Then
            Select Case MeasureGain
                Case 1
                    Return 5000
                Case 2
                    Return 3000
                Case 3
                    Return 1000
                Case 4
                    Return 300
                Case 5
                    Return 100
                Case Else
                    Return 0
            End Select
        Else
            Select Case Main.QST.SystemParameters.ResGain
                Case 0
                    Return 3000
                Case 1
                    Return 1000
                Case 2
                    Return 300
                Case 3
                    Return 100
                Case 4
                    Return 5000
                Case Else
                    Return 0
            End Select
        End If
    End Function
    ''' <summary>
    ''' RebuildTypes must run before any TestType assignment, because the setter and the lookups
    ''' index TestTypes. The bias range labels depend on board feature bit 16. Enum-like parameters
    ''' get lookup delegates so the UI shows labels instead of numbers. Any exception goes to
    ''' ExceptionHandler and leaves a partly built object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Try
            RebuildTypes()
            If Main.QST.Barx2G3Parameters.CheckFeatureBit(16) Then
                BiasRanges = {"System Default", "100mA", "40mA", "10mA", "4mA"}
            Else
                BiasRanges = {"System Default", "50mA", "20mA", "5mA", "2mA"}
            End If
            colParameters.Add(New Quasi97.clsTestParam("Cycles", "Cycles", Me, GetType(Int16)))
            colParameters.Add(New Quasi97.clsTestParam("Averages", "Averages", Me, GetType(Int16)))
            colParameters.Add(New Quasi97.clsTestParam("Cycle Delay (ms)", "CycleDelay", Me, GetType(Single)))
            colParameters.Add((New Quasi97.clsTestParam("Bias", "Bias", Me, GetType(Single))))
            colParameters.Add(New Quasi97.clsTestParam("Magnetic Field (Oe)", "Field", Me, GetType(Single)))
            colParameters.Add(New Quasi97.clsTestParam("Test Type", "TestType", Me, GetType(Int16), False, False, , AddressOf ttypeLookup))
            colParameters.Add(New Quasi97.clsTestParam("Measure Gain", "MeasureGain", Me, GetType(Int16), False, False, , AddressOf measGainLookup))
            colParameters.Add(New Quasi97.clsTestParam("Bias Range", "BiasRange", Me, GetType(Int16), False, False, , AddressOf BRangeLookup))

            RegisterResults2(nvResObj)
        Catch ex As Exception
            Main.ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The 14-bit reader always shows "20mA", because its BiasRange is reduced to 0 or 1. For other
    ''' types v indexes BiasRanges directly, so values outside 0 to 4 throw.
    ''' </summary>
    Public Function BRangeLookup(ByVal v As Object) As String
        If TestType = eTestTypes.reader14 Then
            Return "20mA"
        Else
            Return BiasRanges(CInt(v))
        End If

    End Function

    ''' <summary>
    ''' Deletes this setup's parameter row and then its stress records.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        Try
            GenericRemoveRecord(Dbptr, myTable)
            If Stress IsNot Nothing Then Stress.DeleteStressFromDB()
        Catch ex As Exception
            Main.ExceptionHandler("RemoveRecord", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Measures the writer's resistance. It sets the gain select to 1, turns the oscillator switch
    ''' off, picks the mux by slider type and sets PrWrRdMode 0 for the loop. Each sample gives R =
    ''' 1000 * reading / write current. When EEPROM field 21 holds a nonzero calibration factor, the
    ''' write current comes from WriteCalibrationFactor(2, 0) and the quadratic correction is
    ''' applied to R; otherwise it is applied to the current. The catch blocks swallow errors, so
    ''' the closing mode and current restore always run.
    ''' </summary>
    Private Sub MeasureWriterResistance(ByRef rslt As Quasi97.ResultNet, ByRef CurChan As Int16)
        Dim c As Int16, PrCurSet As Single
        Dim PrevPrCurrent As Single
        Dim Swatch As New PreampBaseNET.clsStopWatch
        Try
            PrevPrCurrent = Main.QST.QSTHardware.PrWriteCurrent
            Main.QST.QSTHardware.OscSwitch = False
            Main.QST.Barx2G3Parameters.ResistanceGainSelect = 1
            If Main.QST.Barx2G3Parameters.SliderType = 1 Then
                Main.QST.Barx2G3Parameters.MuxAddr = 84
            Else
                Main.QST.Barx2G3Parameters.MuxAddr = 50
            End If
        Catch ex As Exception
            Main.ExceptionHandler("MeasureWriterRes0", ex, ErrModID)
        End Try

        Dim HaveCalFact As Boolean
        Try
            ' A missing, non-numeric or failing EEPROM field counts as no calibration factor.
            HaveCalFact = CDbl(Main.QST.Barx2G3Parameters.Bar2xWriterEE.EEGetField(21)) <> 0
        Catch
            HaveCalFact = False
        End Try
        Try
            Dim curval As Single
            If HaveCalFact Then
                Main.QST.QSTHardware.PrWriteCurrent = Main.QST.Barx2G3Parameters.WriteCalibrationFactor(2, 0)
            End If
            curval = Main.QST.QSTHardware.PrWriteCurrent
            Dim measR As Single
            Dim mult As Int16 = 1
            Main.QST.QSTHardware.PrWrRdMode = 0
            Swatch.Reset()
            For c = 1 To Cycles
                Dim tmprow As System.Data.DataRow = rslt.Data.NewRow
                PrCurSet = curval
                tmprow.Item(0) = c      'sample
                If Not HaveCalFact Then
                    PrCurSet = Main.QST.Barx2G3Parameters.WriteCalibrationFactor(CurChan, 2) * PrCurSet ^ 2 + Main.QST.Barx2G3Parameters.WriteCalibrationFactor(CurChan, 1) * PrCurSet + Main.QST.Barx2G3Parameters.WriteCalibrationFactor(CurChan, 0)
                    measR = mult * 1000 * Main.QST.QSTHardware.HReadLoGain(CurChan, Averages) / PrCurSet
                    ' Voltage is R times the same current, which works out to 1000 * reading
                    ' rounded to a whole number.
                    tmprow.Item(2) = Math.Round(measR * PrCurSet)
                Else
                    measR = mult * 1000 * Main.QST.QSTHardware.HReadLoGain(CurChan, Averages) / PrCurSet
                    tmprow.Item(2) = Math.Round(measR * PrCurSet)
                    ' Calibrated path: the quadratic corrects the resistance itself, with the
                    ' squared term on signed R and the linear term on |R|. For example, k2 = 0, k1
                    ' = 0.98, k0 = 0 turns R = 10 into 9.8; the voltage column keeps the
                    ' uncorrected product.
                    measR = Main.QST.Barx2G3Parameters.WriteCalibrationFactor(CurChan, 2) * (measR) ^ 2 + Main.QST.Barx2G3Parameters.WriteCalibrationFactor(CurChan, 1) * Math.Abs(measR) ^ 1 + Main.QST.Barx2G3Parameters.WriteCalibrationFactor(CurChan, 0)
                End If
                tmprow.Item(1) = Math.Round(Math.Abs(measR), 3)        'resistance
                ' Current is taken from the rounded voltage and the final R, so in the calibrated
                ' path it reflects the corrected resistance; contact is not measured here.
                tmprow.Item(3) = Math.Round(CSng(tmprow.Item(2)) / measR)
                tmprow.Item(4) = 0
                rslt.Data.Rows.Add(tmprow)
                ' Waits CycleDelay after every sample, rather than keeping a fixed schedule from
                ' the start as the read routines do.
                Swatch.Wait(CycleDelay)
            Next
        Catch ex As Exception
            Main.ExceptionHandler("MeasureWriterResistance", ex, ErrModID)
        End Try

        ' Set back to 1, not to the mode that was active before.
        Main.QST.QSTHardware.PrWrRdMode = 1
        Main.QST.QSTHardware.PrWriteCurrent = PrevPrCurrent
    End Sub

    ''' <summary>
    ''' Maps the test type to a board mux combination. for2pt selects the 2-point (contact) path,
    ''' and False the normal 4-point path used for the resistance reading. Custom mux types arrive
    ''' here as aux, because RunTest switches mvarTestType during the run; unknown types return 0.
    ''' </summary>
    Private Function ProperMuxAddr(Optional ByRef for2pt As Boolean = False) As Int16
        Select Case TestType
            Case eTestTypes.aux
                If for2pt Then
                    Return MUXCOMBO.DFH2PT
                Else
                    Return MUXCOMBO.DFH4PT
                End If
            Case eTestTypes.elga
                If for2pt Then
                    Return MUXCOMBO.ELGA2PT
                Else
                    Return MUXCOMBO.ELGA4PT
                End If
            Case eTestTypes.elgb
                If for2pt Then
                    Return MUXCOMBO.ELGB2PT
                Else
                    Return MUXCOMBO.ELGb4PT
                End If
            Case eTestTypes.elgc
                If for2pt Then
                    Return MUXCOMBO.ELGC2PT
                Else
                    Return MUXCOMBO.ELGC4PT
                End If
            Case eTestTypes.elgd
                If for2pt Then 'send zero or explicit steering to board
                    Return MUXCOMBO.ELGD2Pt    'new to G3-2000
                Else
                    Return MUXCOMBO.ELGD4Pt
                End If
            Case eTestTypes.reader14, eTestTypes.reader16
                If for2pt Then
                    ' The reader's 2-point path depends on the bar interface schematic revision
                    ' read from EEPROM field 1, compared as a string against "D".
                    If GetSchRev(Main.QST.Barx2G3Parameters.BarInterfEE.EEGetField(1)) < "D" Then
                        Return MUXCOMBO.rd2pt
                    Else
                        Return 231
                    End If
                Else
                    If Main.QST.Barx2G3Parameters.SliderType = 1 Then
                        Return MUXCOMBO.rdup
                    Else
                        Return MUXCOMBO.rddown
                    End If
                End If
            Case eTestTypes.WriterRes
                ' Same addresses that MeasureWriterResistance sets directly.
                If Main.QST.Barx2G3Parameters.SliderType = 1 Then
                    Return 84
                Else
                    Return 50
                End If
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Measures an aux point or ELG through the aux bias DAC. It picks the DAC address for CurChan,
    ''' saves pins, mode, both pair voltages, the enable and the read-mode flag, and switches the
    ''' pins. It then applies either a direct bias or a voltage target reached by iteration. Each
    ''' sample divides the reading by the bias read back once at the start; with Use2PT it also
    ''' takes a 2-point reading for contact. Finally always restores the saved switch state.
    ''' </summary>
    Private Sub MeasureAuxELGResistance(ByRef rslt As Quasi97.ResultNet, ByRef CurChan As Int16)
        Dim cc As Int16, OppChan As Int16, dcCurSet As Single, ShVolt As Single
        Dim AuxAddr As eDACCHAN, PinMux As eELGPins
        Dim Swatch As New PreampBaseNET.clsStopWatch
        Dim avolt(1), AppVolt As Single
        ' Damping per iteration, indexed by tries. The first two steps apply 50% and 90% of the
        ' computed bias to avoid overshoot. The loop stops once tries exceeds 5, so the six
        ' entries cover every index used.
        Dim VoltIterFactor() As Single = {0.5, 0.9, 1, 1, 1, 1}    'Divide by voltage ratio to get approximate voltage to apply to bias to get desired current

        Dim MeasVolt As Single, aux2pt As Single, nxtV As Single = 0, curDelta As Single, voltpol As Int16
        Dim tries As Int16

        Dim VoltGain As Single, swAuxBiasEnable As Int16, swAuxBiasOnInReadMode As Int16
        Dim PinMuxOverride As Boolean
        Dim UseNormalELGSwitch As eELGPins, UseAuxMode As EAuxMode
        Dim Hw As Quasi97.QST2001Plus = Main.QST.QSTHardware
        With Main.QST.Barx2G3Parameters
            Try

                ' Gain 1 selects hardware gain 4, and gain n > 1 selects n - 2. For example, 3
                ' (+/- 1000 mV) selects 1 and 5 selects 3. 0 keeps the current selection; RunTest
                ' restores the original afterwards.
                Select Case MeasureGain
                    Case 0
                        'do nothing
                    Case 1
                        .ResistanceGainSelect = 4    'mvarReadGain
                    Case Is > 1
                        .ResistanceGainSelect = (MeasureGain - 1) - 1
                End Select
                ' Aux points use the HeadA DAC pair and always the ELGA switch; the saved values
                ' are restored in Finally.
                If TestType = eTestTypes.aux Then        'aux bias
                    AuxAddr = eDACCHAN.HeadACoarse + CurChan
                    OppChan = 1 - CurChan
                    PinMux = .ELGPins(AuxAddr)
                    UseNormalELGSwitch = eELGPins.ELGA
                    swAuxBiasEnable = .AuxBiasEnable(AuxAddr)
                    swAuxBiasOnInReadMode = .AuxBiasOnInReadMode(AuxAddr)
                Else    'AuxBias = false
                    ' ELGs use the ELGA DAC pair offset by channel, and the switch is chosen per
                    ' ELG type below.
                    AuxAddr = eDACCHAN.ELGACoarse + CurChan
                    OppChan = 3 - CurChan
                    PinMux = .ELGPins(AuxAddr)
                    swAuxBiasEnable = .AuxBiasEnable(AuxAddr)
                    swAuxBiasOnInReadMode = .AuxBiasOnInReadMode(AuxAddr)
                    '2XU2 - if possible, save and restore iso switches
                    Select Case mvarTestType
                        Case eTestTypes.elga
                            UseNormalELGSwitch = eELGPins.ELGA
                        Case eTestTypes.elgb
                            UseNormalELGSwitch = eELGPins.ELGB
                        Case eTestTypes.elgc
                            UseNormalELGSwitch = eELGPins.WriteC
                        Case eTestTypes.elgd
                            ' Only ELG D changes the ISO mux; Finally puts it back to 0 for this
                            ' type.
                            .ISOMuxAddr = 48    'boost enable
                            UseNormalELGSwitch = eELGPins.ELGD
                    End Select
                    ' Marks that the pins must be rewritten, so the bias voltage is applied after
                    ' switching even when no range change is requested.
                    If .ELGPins(AuxAddr) <> UseNormalELGSwitch Then
                        PinMuxOverride = True    'no assumption - set after Mux addr is set in case muxaddr change by pinmux overrides ELGpins
                    End If

                End If
                'switch to next higher increment of bias channel - bias channel is always first of pair
                .MuxAddr = ProperMuxAddr(False)
                Dim PairAddr As eDACCHAN
                ' Clearing bit 0 gives the first DAC of the channel's pair, for example 5 becomes
                ' 4, so both voltages of the pair can be saved and restored together.
                PairAddr = AuxAddr And (Not 1)

                avolt(0) = .AuxBias(PairAddr)
                avolt(1) = .AuxBias(PairAddr + 1)

                UseAuxMode = .AuxBiasMode(AuxAddr)
                'For AuxBias = False, BiasRan is only 100 or 50mA, not both at the same time
                If BiasRange > 0 Then
                    ' With a bias range chosen, the pins switch to the mapped mode with both pair
                    ' voltages at 0 and the bias enabled. Bias then becomes either the voltage
                    ' target to iterate to (MeasVolt) or the value applied directly (AppVolt).
                    .SafeSwitch(AuxAddr, UseNormalELGSwitch, NewBiasRange(mvarBiasRange), 0, 0, 1)
                    PinMuxOverride = True
                    If voltcurSelect = 1 Then
                        MeasVolt = Bias
                    Else
                        AppVolt = Bias
                    End If
                    If .AuxBiasOnInReadMode(AuxAddr) = 0 Then .AuxBiasOnInReadMode(AuxAddr) = 1 'enable if necessary and disable at end of test
                Else 'no bias range change (bias current or voltage)
                    ' With no range chosen, the existing mode is kept and only the enables are
                    ' forced on; Finally puts back the saved enable and read-mode flag.
                    If .AuxBiasEnable(AuxAddr) = 0 Then .AuxBiasEnable(AuxAddr) = 1    'enable if necessary and disable at end of test
                    If .AuxBiasOnInReadMode(AuxAddr) = 0 Then .AuxBiasOnInReadMode(AuxAddr) = 1
                    'option exists to measure current at presently set voltage
                    If .AuxBiasMode(AuxAddr) = 1 Then
                        PinMuxOverride = True
                        MeasVolt = .AuxBias(AuxAddr)
                        .SafeSwitch(AuxAddr, UseNormalELGSwitch, 2, 0, 0, 1)
                    Else
                        .SafeSwitch(AuxAddr, UseNormalELGSwitch, .AuxBiasMode(AuxAddr), 0, 0, 1)
                        PinMuxOverride = True 'bias not present immediately - switch on with mux for instant current ?
                        AppVolt = avolt(AuxAddr Mod 2)
                    End If
                End If
                ' Board feature bit 4 decides whether resistance is the reading divided by the
                ' bias or by the bias reduced by reading/500000.
                Dim jfFB As Boolean = .CheckFeatureBit(4)
                ' A zero target means direct bias, and AppVolt is written only when the pins were
                ' switched. Otherwise the loop searches for the bias whose measured drop matches
                ' MeasVolt.
                If MeasVolt = 0# Then
                    If PinMuxOverride Then  'set the voltage
                        .AuxBias(AuxAddr) = AppVolt
                    End If
                Else 'set the current 
                    ' VoltGain is one DAC step, the full scale over 32768. deltaV is one step of
                    ' the measuring range, and the loop accepts plus or minus 3 such steps around
                    ' the target.
                    VoltGain = .AuxBiasMaxVal(AuxAddr, -1) / 32768
                    Dim deltaV As Single, maxV As Single
                    maxV = MaxVoltage()
                    deltaV = maxV / 32768
                    If MeasVolt > 0 Then
                        voltpol = 1
                    Else
                        voltpol = -1
                    End If
                    nxtV = Main.QST.SystemParameters.VIBias    'An estimate of the applied voltage
                    ' Each pass writes nxtV only if it differs from the last read-back by more
                    ' than half a DAC step, reads R = 1000 * reading / bias, and sets the next
                    ' bias to target / R times the damping factor. That value is clamped to at
                    ' least 0.001 with the target's sign and at most full scale. Example: target
                    ' 100, VIBias 1, R = 50 gives 1, then 1.8, then 2, where 50 * 2 = 100 meets
                    ' the tolerance. The loop also stops above maxV or after six passes.
                    Do
                        If (Math.Abs(nxtV - aux2pt) > VoltGain / 2) Then
                            .AuxBias(AuxAddr) = nxtV
                        End If
                        aux2pt = .AuxBias(AuxAddr)
                        curDelta = 1000 * Hw.HReadLoGain(CurChan, Averages) / aux2pt    'current delta in reading
                        nxtV = (MeasVolt / curDelta) * VoltIterFactor(tries)
                        If Math.Abs(nxtV) < 0.001 Then nxtV = voltpol * 0.001
                        If Math.Abs(nxtV) > VoltGain * 32768 Then nxtV = voltpol * VoltGain * 32768
                        tries += 1
                    Loop Until curDelta * aux2pt < (MeasVolt + deltaV * 3) And curDelta * aux2pt > (MeasVolt - deltaV * 3) Or curDelta * aux2pt > maxV Or tries > 5
                End If

                ' The bias is read back once and used for every sample, so a drift during sampling
                ' is not followed.
                ShVolt = .AuxBias(AuxAddr)
                If FirstPtDelay > 0 Then
                    Swatch.Wait(FirstPtDelay)
                End If
                Swatch.Reset()
                For cc = 1 To Cycles
                    Dim tmprow As System.Data.DataRow = rslt.Data.NewRow
                    'Read 1, calibrate apparent voltage and subtract contact resistance
                    dcCurSet = 1000 * Hw.HReadLoGain(CurChan, Averages)
                    ' Example without the feature bit: reading 0.1 gives 100, and with a bias of 1
                    ' it becomes 100 / (1 - 0.0002) ≈ 100.02.
                    If jfFB Then
                        dcCurSet /= ShVolt
                    Else
                        dcCurSet /= (ShVolt - dcCurSet / 500000)
                    End If
                    If cc > 0 Then
                        tmprow.Item(0) = cc
                        tmprow.Item(1) = Math.Round(dcCurSet, 3)
                        ' Voltage is resistance times bias, and the bias value itself fills the
                        ' current column.
                        tmprow.Item(2) = Math.Round(dcCurSet * ShVolt, 2)
                        tmprow.Item(3) = Math.Round(ShVolt, 2)
                    End If
                    'Both reads must switch bias on if necessary
                    If Use2PT Then
                        ' Switches to the 2-point path, converts the reading the same way as the
                        ' 4-point one, and stores 2-point minus 4-point as contact. It returns to
                        ' the 4-point path before the next sample.
                        .MuxAddr = ProperMuxAddr(True)
                        aux2pt = 1000 * Hw.HReadLoGain(CurChan, Averages)
                        If UseNormalELGSwitch = eELGPins.WriteC Then 'in G3B, contact on C is different than B, so get inverse for difference
                            aux2pt = -aux2pt
                        End If
                        If jfFB Then
                            aux2pt /= ShVolt
                        Else
                            aux2pt /= (ShVolt - aux2pt / 500000)
                        End If
                        If cc > 0 Then
                            tmprow.Item(4) = Math.Round(aux2pt - dcCurSet, 2)
                        End If
                        .MuxAddr = ProperMuxAddr(False)
                    Else
                        tmprow.Item(4) = 0
                    End If
                    ' Waits after each sample, so the row is added only after the delay.
                    Swatch.Wait(CycleDelay)
                    rslt.Data.Rows.Add(tmprow)
                Next

            Catch ex As Exception
                Main.ExceptionHandler("MeasureAuxELGRes", ex, ErrModID)
            Finally
                'ensure reset after test - problem if channel switched
                If mvarTestType = eTestTypes.elgd Then
                    .ISOMuxAddr = 0
                End If
                .SafeSwitch(AuxAddr, PinMux, UseAuxMode, avolt(0), avolt(1), swAuxBiasEnable)
                .AuxBiasOnInReadMode(AuxAddr) = swAuxBiasOnInReadMode
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Measures through the generic DC channel. It applies Bias only when a bias range is chosen,
    ''' waits FirstPtDelay, reads the applied bias once, then takes Cycles MeasureR samples. Finally
    ''' restores the channel bias saved at the start.
    ''' </summary>
    Private Sub MeasureOnCurChannel(ByRef rslt As Quasi97.ResultNet, ByRef CurChan As Int16)
        Dim c As Int16, dcCurSet As Single
        Dim Swatch As New Quasi97.CStopWatchMM
        Dim measR As Single
        Dim oldBias As Double

        Try

            Select Case MeasureGain
                Case 0
                    'do nothing
                Case 1
                    Main.QST.Barx2G3Parameters.ResistanceGainSelect = 4    'mvarReadGain
                Case Is > 1
                    Main.QST.Barx2G3Parameters.ResistanceGainSelect = (MeasureGain - 1) - 1
            End Select
            oldBias = Main.QST.ChannelManager.DCChannel.Bias(CurChan)
            Dim BiasChangeWasMade As Boolean
            If BiasRange > 0 Then
                Main.QST.ChannelManager.DCChannel.Bias(CurChan) = Bias
                BiasChangeWasMade = True
            End If

            ' Busy-waits on the stopwatch instead of sleeping.
            If FirstPtDelay > 0 Then
                Swatch.Reset()
                Do
                Loop While Swatch.ElapsedTime < FirstPtDelay
            End If

            dcCurSet = Main.QST.QSTHardware.GetBias(CurChan)
            Swatch.Reset()
            Dim sampleCount As Int16 = Cycles
            For c = 1 To sampleCount
                Dim tmprow As System.Data.DataRow = rslt.Data.NewRow
                ' The row is added to the table before it is filled, so a failing read leaves a
                ' partly filled row.
                rslt.Data.Rows.Add(tmprow)
                measR = Main.QST.ChannelManager.DCChannel.MeasureR(CurChan, Averages, 0)

                tmprow.Item(0) = c      'sample
                tmprow.Item(1) = Math.Round(measR, 3)        'resistance
                ' In current-sense mode the bias is a voltage, so current = V / R. Otherwise it is
                ' a current and voltage = R * I; for example, R = 50 and I = 2 give 100.
                If Main.QST.QSTHardware.CurrentSenseMode Then
                    tmprow.Item(2) = Math.Round(dcCurSet)           'voltage
                    tmprow.Item(3) = Math.Round(dcCurSet / measR, 3)        'current
                Else
                    tmprow.Item(2) = Math.Round(measR * dcCurSet)           'voltage
                    tmprow.Item(3) = Math.Round(dcCurSet, 3)        'current
                End If
                tmprow.Item(4) = 0
                ' Waits until c * CycleDelay from the reset, so samples follow a fixed schedule
                ' and a slow sample shortens the next wait.
                Do
                Loop While Swatch.ElapsedTime < c * CycleDelay
            Next
            dcCurSet = Main.QST.QSTHardware.GetBias(CurChan)
        Catch ex As Exception
            Main.ExceptionHandler("MeasureReadResistance", ex, ErrModID)
        Finally
            Main.QST.ChannelManager.DCChannel.Bias(CurChan) = oldBias 'always restore bias upon exit of this function
        End Try
    End Sub
    ''' <summary>
    ''' Measures a read head. It saves both read biases of the pair and the device type. For the
    ''' 16-bit reader it also saves the ELGA aux state and switches the pins to ReadERes; for the
    ''' 14-bit reader it turns the other channel off. It then applies a bias, or iterates to a
    ''' voltage target, and samples like MeasureOnCurChannel, with an optional 2-point contact
    ''' reading. Finally always restores the biases, the aux state and the device type.
    ''' </summary>
    Private Sub MeasureReadResistance(ByRef rslt As Quasi97.ResultNet, ByRef CurChan As Int16)
        Dim c As Int16, dcCurSet As Single
        Dim Swatch As New Quasi97.CStopWatchMM
        Dim saveBias(1) As Single, rsaux(1) As Single, AuxAddr As eDACCHAN, AuxPinMux As eELGPins, AuxBiasMode As EAuxMode
        Dim readRes2pt As Single
        Dim MeasVolt As Single, aux2pt As Single, nxtV As Single = 0, curDelta As Single, voltpol As Int16
        Dim VoltIterFactor() As Single = {0.5, 0.9, 1, 1, 1, 1}    'Divide by voltage ratio to get approximate voltage to apply to bias to get desired current
        Dim VoltGain As Single, measR As Single, tries As Int16, auxBiasEn As Int16, NewAuxMode As Boolean
        Dim lastDeviceType As Int16 = Main.QST.Barx2G3Parameters.DeviceType
        Try

            Select Case MeasureGain
                Case 0
                    'do nothing
                Case 1
                    Main.QST.Barx2G3Parameters.ResistanceGainSelect = 4    'mvarReadGain
                Case Is > 1
                    Main.QST.Barx2G3Parameters.ResistanceGainSelect = (MeasureGain - 1) - 1
            End Select
            ' Shifting right then left clears bit 0, giving the pair's first channel; for example,
            ' CurChan 3 saves channels 2 and 3.
            saveBias(0) = Main.QST.QSTHardware.GetReadBias(CurChan >> 1 << 1)
            saveBias(1) = Main.QST.QSTHardware.GetReadBias((CurChan >> 1 << 1) + 1)
            AuxAddr = eDACCHAN.ELGACoarse + CurChan ' if using aux bias
            AuxPinMux = Main.QST.Barx2G3Parameters.ELGPins(AuxAddr)
            ' The 16-bit reader is measured through the ELGA aux path, so that state is saved for
            ' the restore in Finally before the pins are switched.
            If TestType = eTestTypes.reader16 Then
                Main.QST.Barx2G3Parameters.DeviceType = 0
                rsaux(0) = Main.QST.Barx2G3Parameters.AuxBias(eDACCHAN.ELGACoarse)
                rsaux(1) = Main.QST.Barx2G3Parameters.AuxBias(eDACCHAN.ELGACoarse + 1)
                AuxBiasMode = Main.QST.Barx2G3Parameters.AuxBiasMode(AuxAddr)
                auxBiasEn = Main.QST.Barx2G3Parameters.AuxBiasEnable(eDACCHAN.ELGACoarse)
                Dim ELGPinsOverride As eELGPins = eELGPins.ReadERes
                Dim tmpMode As EAuxMode
                ' Without a chosen range, mode 0 (bias current) is used.
                If BiasRange > 0 Then
                    tmpMode = NewBiasRange(mvarBiasRange)
                Else
                    tmpMode = 0   'Bias current
                End If
                Main.QST.Barx2G3Parameters.SafeSwitch(AuxAddr, ELGPinsOverride, tmpMode, 0, 0, 1)
                NewAuxMode = True
            ElseIf TestType = eTestTypes.reader14 Then
                Main.QST.Barx2G3Parameters.DeviceType = 0
                ' The other channel's bias is set to 0 during the test and restored from saveBias
                ' in Finally.
                Main.QST.QSTHardware.SetBias(1 - CurChan, 0)    'turn bias off for lower current reader
            Else
            End If
            'now set the bias
            If BiasRange > 0 Then
                ' Current mode writes the setpoint directly.
                If voltcurSelect = 0 Then
                    Main.QST.QSTHardware.SetBias(CurChan, Bias)
                    NewAuxMode = True
                Else
                    If TestType = eTestTypes.reader16 Then
                        VoltGain = Main.QST.Barx2G3Parameters.AuxBiasMaxVal(AuxAddr, -1) / 32768
                    Else
                        VoltGain = 0.0012207031 '40V/32768
                    End If
                    Dim deltaV As Single, maxV As Single
                    maxV = MaxVoltage()
                    deltaV = maxV / 32768
                    MeasVolt = Bias
                    If MeasVolt > 0 Then
                        voltpol = 1
                    Else
                        voltpol = -1
                    End If
                    nxtV = Main.QST.SystemParameters.VIBias    'An estimate of the applied voltage
                    ' Unlike the aux routine, this loop always writes the new bias, corrects
                    ' readings for the read sense resistor, and also clamps to MaximumBiasCurrent.
                    ' It stops once a step would change the bias by less than half a DAC step,
                    ' hits the tolerance, exceeds maxV, or after six passes.
                    Do
                        aux2pt = nxtV
                        Main.QST.QSTHardware.SetBias(CurChan, aux2pt)
                        curDelta = 1000 * Main.CorrectForReadSenseResistor(Main.QST.QSTHardware.HReadLoGain(CurChan, Averages)) / aux2pt    'current delta in reading

                        nxtV = (MeasVolt / curDelta) * VoltIterFactor(tries)
                        If Math.Abs(nxtV) < 0.001 Then nxtV = voltpol * 0.001
                        If Math.Abs(nxtV) > Main.QST.SystemParameters.MaximumBiasCurrent Then nxtV = voltpol * Main.QST.SystemParameters.MaximumBiasCurrent
                        If Math.Abs(nxtV) > VoltGain * 32768 Then nxtV = voltpol * VoltGain * 32768
                        tries += 1
                    Loop Until Math.Abs(nxtV - aux2pt) < VoltGain / 2 Or curDelta * aux2pt < (MeasVolt + deltaV * 3) And curDelta * aux2pt > (MeasVolt - deltaV * 3) Or curDelta * aux2pt > maxV Or tries > 5
                End If
            Else
                'write aux voltage if necessary
                If NewAuxMode Then
                    ' Without a new range, the saved bias is rewritten only when the 16-bit path
                    ' switched the aux mode, so the new mode starts from the previous value.
                    Main.QST.QSTHardware.SetBias(CurChan, saveBias(CurChan))    'reducing iterations of dither to 2
                End If
            End If
            If FirstPtDelay > 0 Then
                Swatch.Reset()
                Do
                Loop While Swatch.ElapsedTime < FirstPtDelay
            End If

            ' The applied bias is read once and used for the voltage and current columns of every
            ' sample.
            dcCurSet = Main.QST.QSTHardware.GetBias(CurChan)
            Swatch.Reset()
            For c = 1 To Cycles
                Dim tmprow As System.Data.DataRow = rslt.Data.NewRow
                rslt.Data.Rows.Add(tmprow)
                measR = CSng(Main.QST.ChannelManager.DCChannel.MeasureR(CurChan, Averages, 0))
                tmprow.Item(0) = c      'sample
                tmprow.Item(1) = Math.Round(measR, 3)        'resistance
                If Main.QST.QSTHardware.CurrentSenseMode Then
                    tmprow.Item(2) = Math.Round(dcCurSet)           'voltage
                    tmprow.Item(3) = Math.Round(dcCurSet / measR, 3)        'current
                Else
                    tmprow.Item(2) = Math.Round(measR * dcCurSet)           'voltage
                    tmprow.Item(3) = Math.Round(dcCurSet, 3)        'current
                End If
                If Use2PT Then
                    Main.QST.Barx2G3Parameters.MuxAddr = ProperMuxAddr(True)
                    readRes2pt = 1000 * Main.CorrectForReadSenseResistor(Main.QST.QSTHardware.HReadLoGain(CurChan, Averages))
                    ' The 2-point reading is converted like the aux path without feature bit 4.
                    ' Example: reading 0.06 gives 60 / (1 - 0.00012) ≈ 60.007, and with measR 50
                    ' the contact is about 10.007.
                    readRes2pt /= dcCurSet - readRes2pt / 500000
                    tmprow.Item(4) = Math.Round(readRes2pt - measR, 3)
                    Main.QST.Barx2G3Parameters.MuxAddr = ProperMuxAddr(False)
                Else
                    tmprow.Item(4) = 0
                End If
                Do
                Loop While Swatch.ElapsedTime < c * CycleDelay
            Next
            dcCurSet = Main.QST.QSTHardware.GetBias(CurChan)
        Catch ex As Exception
            Main.ExceptionHandler("MeasureReadResistance", ex, ErrModID)
        Finally
            ' Only the 16-bit reader changed the aux switch, so only it is switched back.
            If TestType = eTestTypes.reader16 Then   'put back previous state of things
                Main.QST.Barx2G3Parameters.SafeSwitch(AuxAddr, AuxPinMux, AuxBiasMode, rsaux(0), rsaux(1), auxBiasEn)
            End If

            Main.QST.QSTHardware.SetBias(CurChan, saveBias(CurChan))
            Main.QST.QSTHardware.SetBias(1 - CurChan, saveBias(1 - CurChan))

            Main.QST.Barx2G3Parameters.DeviceType = lastDeviceType
        End Try
    End Sub

    ''' <summary>
    ''' Converts a bias range list index to an aux mode: r50 to 2, r20 to 0, r5 to 3, r2 to 4, r5V
    ''' to 1; system default also gives 0. For example, BiasRange 1 ("50mA", or "100mA" with bit 16)
    ''' selects mode 2.
    ''' </summary>
    Private Function NewBiasRange(ByVal mybiaslistidx As eBiasranges) As Quasi97.cls2xBarG3.EAuxMode
        Select Case mybiaslistidx
            Case eBiasranges.r50
                Return 2   '50mA
            Case eBiasranges.r20
                Return 0  '20mA
            Case eBiasranges.r5
                Return 3
            Case eBiasranges.r2
                Return 4
            Case eBiasranges.r5V
                Return 1 '5V
            Case Else
                Return 0
        End Select
    End Function

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As System.Collections.Generic.List(Of Short)
        ' Delegates to the shared helper for this test's table.
        Return GenericCheckRecords(NewDBase, myTable)
    End Function

    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        ' Empties the result list before raising the cleared event, so listeners already see no
        ' results.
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
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property FeatureVector() As UInt32
        Get
            Return &H20 Or &H10 Or &H1 Or &H4
        End Get
    End Property
    Public Overrides Sub RestoreParameters()
        ' Setup 0 and a missing connection leave the in-memory values untouched.
        If Setup = 0 Then Exit Sub
        Dim needsSaving As Boolean
        Try
            If Dbptr Is Nothing Then Exit Sub
            Dbptr.Open()
            Dim dbRead As OleDbDataReader
            Dim dbCommand As OleDbCommand = New OleDbCommand("SELECT * FROM " & myTable & " WHERE Setup=" & Setup, Dbptr)
            dbCommand.ExecuteScalar()
            dbRead = dbCommand.ExecuteReader()

            ' When no row exists for the setup, one with only Setup is inserted and read back; its
            ' other columns take whatever defaults the table defines.
            If dbRead.Read = False Then
                dbRead.Close()
                Dim nDbCommand As New OleDbCommand("INSERT INTO " & myTable & " (Setup) VALUES (" & Setup & ")", Dbptr)
                nDbCommand.ExecuteNonQuery()
                dbCommand.ExecuteNonQuery()
                dbRead = dbCommand.ExecuteReader()
                dbRead.Read()
            End If
            If Not (dbRead Is Nothing) Then
                ' Test type, gain, bias and type name go straight to the backing fields, bypassing
                ' validation and the TestType setter. Averages, Field, Cycles and CycleDelay use
                ' their setters, so stored values out of range are ignored.
                mvarTestType = dbRead.Item("TestType")
                mvarMeasureGain = dbRead.Item("MeasureGain")
                ' Mod 5 keeps the index within 0 to 4; for example, a stored 7 becomes 2.
                mvarBiasRange = Val(dbRead.Item("BiasRange")) Mod 5
                mvarBias = dbRead.Item("Bias")
                Averages = dbRead.Item("Averages")
                Field = dbRead.Item("Field")
                Cycles = dbRead.Item("Cycles")
                CycleDelay = dbRead.Item("CycleDelay")
                voltcurSelect = dbRead.Item("VoltCurSelect")
                Use2PT = dbRead.Item("Use2PT")
                mvarTestTypeName = dbRead.Item("TestTypeName")
                ' A saved custom channel that no longer exists is reset to aux, and that change is
                ' stored. If the channel was found under a new index, the new index is not saved
                ' here.
                needsSaving = Not ReMatchTestType(True)
            End If
            Stress.RestoreParameters(TestID, Setup)
        Catch ex As Exception
            Main.ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            If Dbptr IsNot Nothing AndAlso Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
            ' Runs after the connection is closed, because StoreParameters opens it again.
            If needsSaving Then StoreParameters()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the board's ADC, gain and mux settings, prepares the result table and stress, and
    ''' selects a custom channel if needed. It then dispatches to a Measure routine, computes stats,
    ''' grades and logs, and restores the saved settings and channel in Finally.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim Swatch As New PreampBaseNET.clsStopWatch
        Dim ResGain0 As Int16, muxaddr0 As Int16, DoMicroAmp0 As Boolean
        Try
            DoMicroAmp0 = Main.QST.Barx2G3Parameters.UseQSTADC
            ResGain0 = Main.QST.Barx2G3Parameters.ResistanceGainSelect
            muxaddr0 = Main.QST.Barx2G3Parameters.MuxAddr
        Catch ex As Exception
            Main.ExceptionHandler("RunTest0", ex, ErrModID)
        End Try
        Dim ResultX As Quasi97.ResultNet
        Dim HRChan As Int16
        Dim OldTestType As eTestTypes
        Dim OldTestTypeName As String
        ' Type values from TypeName up name custom pin-mux channels. A missing one stops the test
        ' before any hardware state is changed.
        Dim IsMux As Boolean = mvarTestType >= eTestTypes.TypeName
        Dim hasStressItems As Boolean
        If IsMux Then
            Dim x As Quasi97.clsChannelManager.CustomChannel = Main.QST.ChannelManager.GetChannel(mvarTestTypeName)
            If x Is Nothing Then
                Main.MyMesgBox("[clsRSampling: ] Test '" & mvarTestTypeName & "' is not available in current configuration.", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        Else
            If Main.QST.Barx2G3Parameters.PinMuxPresent Then
                Main.QST.Barx2G3Parameters.PinMux.State = 0
            End If
        End If
        OldTestType = mvarTestType
        OldTestTypeName = Main.QST.ChannelManager.CurrentCustomChannel
        Try
            ' Setup 0 always clears previous results; other setups clear only when the option is
            ' set.
            If Setup = 0 Or Main.QST.OptionsParameters.AutoClearResults Then
                ClearResults()
            End If
            If Setup <> 0 Then Main.QST.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
            Swatch.Reset()
            ResultX = New Quasi97.ResultNet
            ' The column order must match the Item(0) to Item(4) indices written by every Measure
            ' routine.
            ResultX.Data.Columns.Clear()
            With ResultX.Data.Columns
                .Clear()
                .Add("Sample #", GetType(Int16))
                .Add(nvResObj.Res, GetType(Single))
                .Add(nvResObj.Volt, GetType(Single))
                .Add(nvResObj.Curr, GetType(Single))
                .Add(nvResObj.Cont, GetType(Single))
            End With
            hasStressItems = Stress.HasEnabledStressItems
            'measurement loop
            colResults.Insert(0, ResultX)
            Main.QST.Barx2G3Parameters.UseQSTADC = False
            If hasStressItems Then Stress.RunStress2(1)
            ResultX.AddParameters(colParameters)
            ResultX.AddStressParameters(Stress, Stress.ID)

            ' Custom channels are measured as aux on the selected channel. The switch happens
            ' after the parameters are recorded, so the result still shows the original type, and
            ' Finally restores both.
            If IsMux Then
                mvarTestType = eTestTypes.aux
                Main.QST.ChannelManager.CurrentCustomChannel = mvarTestTypeName
            End If
            If hasStressItems Then
                Stress.RunStress2(3)
            End If
            If Not DontChangeField Then Main.QST.QSTHardware.SetField(0, Field)

            ResultX.AddResult2(nvResObj.Res, 0, 1, True)
            ResultX.AddResult2(nvResObj.Volt, 0, 1, True)
            ResultX.AddResult2(nvResObj.Curr, 0, 1, True)
            ResultX.AddResult2(nvResObj.Cont, 0, 1, True)
            'set the new head
            HRChan = Main.QST.QSTHardware.MRChannel
            Select Case TestType
                Case eTestTypes.channel
                    MeasureOnCurChannel(ResultX, HRChan)
                Case eTestTypes.reader14, eTestTypes.reader16
                    MeasureReadResistance(ResultX, HRChan)
                Case eTestTypes.aux, eTestTypes.elga, eTestTypes.elgb, eTestTypes.elgc, eTestTypes.elgd
                    MeasureAuxELGResistance(ResultX, HRChan)
                Case eTestTypes.WriterRes
                    MeasureWriterResistance(ResultX, HRChan)
            End Select

            RaiseNewDataAvailable(colResults.Count, 1, -1, 0)

            ' Stats are computed before the result is handed to normalization and grading, which
            ' rely on them.
            ResultX.CalcStats2(True, 1)
            Main.QST.Normalization.AddResultforRecordNET2(TestID, Setup, "", ResultX)

            'grade the test
            If Setup <> 0 Then
                Main.QST.GradingParameters.GradeTestNet2(Me, 0)
            End If

            ' Elapsed stopwatch time is divided by 1000 for the info record.
            ResultX.AddInfo2(Me, Swatch.ElapsedTime / 1000, Main.QST.QuasiParameters.CurInfo)

            If Not DontChangeField Then Main.QST.QSTHardware.SetField(0, Main.QST.SystemParameters.DefaultField)
            ' An aborted test gets no result events and no logging, though stats and grading above
            ' have already run.
            If Main.QST.QuasiParameters.AbortTest = False Then
                RaiseNewResultsAvailable(New Integer() {0})
                RaiseNewInfoAvailable()
                If Not Setup = 0 Then
                    If Not Main.QST.QuasiParameters.ProductionMode Then Main.QST.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
                End If
            End If

            If hasStressItems Then Stress.RunStress2(2)
        Catch ex As Exception
            Main.ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            ' Runs even after an exception, so later tests start with the saved mux, gain and ADC
            ' settings.
            Main.QST.Barx2G3Parameters.MuxAddr = muxaddr0
            Main.QST.Barx2G3Parameters.ResistanceGainSelect = ResGain0
            Main.QST.Barx2G3Parameters.UseQSTADC = DoMicroAmp0
            Main.QST.QstStatus.Clear()
            If IsMux Then
                mvarTestType = OldTestType
                Main.QST.ChannelManager.CurrentCustomChannel = OldTestTypeName
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current values into this setup's row. An empty select adds a new row, which
    ''' Update then inserts through the command builder's generated insert. Stress parameters are
    ''' stored before this row is updated.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Setup = 0 Then Exit Sub
        If Dbptr Is Nothing Then Exit Sub
        Dim RSamplingTable As New DataTable
        Dim RSamplingAdapter As New OleDbDataAdapter("SELECT * FROM " & myTable & " WHERE Setup=" & Setup, Dbptr)
        Dim CommandBuilder As New OleDbCommandBuilder(RSamplingAdapter)
        ' Brackets quote the column names in the generated commands.
        CommandBuilder.QuotePrefix = "["
        CommandBuilder.QuoteSuffix = "]"
        Try
            Dbptr.Open()
            RSamplingAdapter.UpdateCommand = CommandBuilder.GetUpdateCommand
        Catch ex As Exception
            ' A failure while opening or building the update command is only shown, and the update
            ' is still attempted below.
            Main.MyMesgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try

        Try
            If RSamplingAdapter.Fill(RSamplingTable) = 0 Then
                RSamplingTable.Rows.Add()
            End If
            ' Bias, Averages, Field, Cycles and MeasureGain are read through their properties; the
            ' rest come from backing fields.
            RSamplingTable.Rows(0).Item("Bias") = Bias
            RSamplingTable.Rows(0).Item("Averages") = Averages
            RSamplingTable.Rows(0).Item("Field") = Field
            RSamplingTable.Rows(0).Item("Cycles") = Cycles
            RSamplingTable.Rows(0).Item("MeasureGain") = MeasureGain
            RSamplingTable.Rows(0).Item("TestType") = mvarTestType
            RSamplingTable.Rows(0).Item("BiasRange") = mvarBiasRange
            RSamplingTable.Rows(0).Item("CycleDelay") = mvarCycleDelay
            RSamplingTable.Rows(0).Item("Setup") = Setup
            RSamplingTable.Rows(0).Item("VoltCurSelect") = voltcurSelect
            RSamplingTable.Rows(0).Item("Use2Pt") = Use2PT
            RSamplingTable.Rows(0).Item("TestTypeName") = mvarTestTypeName
            Stress.StoreParametersNew(TestID, Setup)
            RSamplingAdapter.Update(RSamplingTable)
        Catch ex As Exception
            Main.ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            ' The setup number and test ID must be set on Stress before its database is set, since
            ' Stress keys its records by them.
            GenericSetDBase(Dbptr, NewDBase)
            Stress.OwnerSetupNumber = Setup
            Stress.OwnerTestID = SharedTestID
            Stress.SetDBase(NewDBase, voidParam)
        Catch ex As Exception
            Main.ExceptionHandler("SetDbAse", ex, ErrModID)
        End Try
    End Sub
    Private Function ttypeLookup(ByVal v As Object) As String
        ' v must be within TestTypes, which includes the custom channels.
        Return TestTypes(v)
    End Function
    Private Function measGainLookup(ByVal mgIDX As Object) As String
        Return measGains(mgIDX)
    End Function

    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Drawing.Color, ByRef LineType As Integer)
        ' Indices below 1 are treated as 1. Colors repeat through VividColors: with 8 colors, Ridx
        ' 10 uses index 1.
        If Ridx < 1 Then Ridx = 1
        LineType = 5
        cl = VividColors(((Ridx - 1) Mod VividColors.Length))
    End Sub
    ''' <summary>
    ''' Builds the type list from the base types plus every custom channel implementing
    ''' iPinMuxChannel. Adding or removing channels shifts the custom type values, which is why
    ''' ReMatchTestType matches by name.
    ''' </summary>
    Public Sub RebuildTypes()
        Dim L As New List(Of String)(BaseTestTypes)
        Dim ctest As List(Of Quasi97.clsChannelManager.CustomChannel) = Main.QST.ChannelManager.GetCustomChannels(GetType(Quasi97.iPinMuxChannel))
        MuxTestTypes.Clear()
        For Each cuChan As Quasi97.clsChannelManager.CustomChannel In ctest
            MuxTestTypes.Add(cuChan.UserName)
        Next
        L.AddRange(MuxTestTypes)
        TestTypes = L.ToArray
    End Sub
    ''' <summary>
    ''' Base types always match. A custom type matches when its index still names the saved channel.
    ''' If it does not, the saved name is searched and the type renumbered; for example, a stored
    ''' type 10 whose channel now sits first becomes 9. If the name is gone and update is True, the
    ''' type falls back to aux with a message. The result says whether a match was found; with no
    ''' custom channels it is False.
    ''' </summary>
    Private Function ReMatchTestType(ByVal update As Boolean) As Boolean
        Dim found As Boolean
        If mvarTestType < eTestTypes.TypeName Then
            found = True
        Else
            If MuxTestTypes.Count > 0 Then
                Dim index As Integer = (mvarTestType - eTestTypes.TypeName)
                If index < MuxTestTypes.Count Then
                    found = MuxTestTypes.Item(index) = mvarTestTypeName
                End If
                If Not found Then
                    If MuxTestTypes.Contains(mvarTestTypeName) Then
                        mvarTestType = CByte(MuxTestTypes.IndexOf(mvarTestTypeName) + eTestTypes.TypeName)
                        found = True
                    End If
                End If
            End If
            If Not found Then
                If update Then
                    mvarTestType = eTestTypes.aux
                    Main.MyMesgBox("[clsRSampling: ] Saved Test '" & mvarTestTypeName & "' is not available.  Changed to '" & BaseTestTypes(mvarTestType) & "'", MsgBoxStyle.OkOnly)
                End If
            End If
        End If
        Return found
    End Function


End Class
